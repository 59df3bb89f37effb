''' <summary>
''' Column helpers for the grids of the list and report windows.
''' </summary>
Public Class clsSQLColumn
    ''' <summary>
    ''' The fields a grid shows while no layout of it is saved, as "field=Caption"; a field with no
    ''' caption is one its window reads from the rows (an id to open, a value to work out another)
    ''' without showing it, or fills and shows in a column of its own. Grids not named here show
    ''' every column of their table.
    ''' </summary>
    Private Shared ReadOnly _aStoItm As String() = {"stoitmid=", "stoitmCode=Code", "stoitmName=Name", "stoitmBarCode=Barcode", "stoitmCatName=Category", "itmtypeName=Type", "itmgrpName=Group", "cstsprDisp=Supplier", "unitName=Unit", "stoitmCostPrice=Cost", "stoitmPrice=Price"}
    Private Shared ReadOnly _htDefault As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"frmSprList", {"cstsprid=", "cstsprName=Name", "cstsprDisp=Display", "cstsprDebtorCode=Debtor Code", "cstsprCmpRegNo=Registration No", "cstsprGSTNo=GST No", "cstsprTel=Tel", "cstsprFax=Fax", "cstsprEmail=E-mail",
                        "cstsprInvAddr1=Address 1", "cstsprInvAddr2=Address 2", "cstsprInvAddr3=Address 3", "cstsprInvAddr4=Address 4", "cstsprInvAddr5=Address 5", "cstsprActive=Active"}},
        {"frmSalesReport", {"trnhdrid=", "bchid=", "cstPriceGroup=", "trnhdrCreateDate=Date", "trnhdrRcpStr=Receipt No", "trnhdrRefNo=Ref No", "cstDispName=Customer", "Creator=Cashier", "trnhdrGrossAmt=Gross Amount", "trnhdrMinusAmtBeforeTax=Discount",
                            "trnhdrServiceFee=Service Charge", "trnhdrTaxFee=GST", "trnhdrTotalAmt=Total Amount", "trnhdrRounding=Rounding", "trnhdrRoundAmt=Rounded Amount", "trnhdrPymRecvAmt=Paid", "trnhdrPymChgAmt=Change", "trnhdrVoidDate=Void Date"}},
        {"frmSalesItemReport", {"trndtlLineType=", "trndtlPropAddAmt=", "trndtlPropMinusAmt=", "trndtlPropMinusPercent=", "trnhdrCstSchType=", "trnhdrCreateDate=Date", "trnhdrRcpStr=Receipt No", "stoitmCode=Code", "trndtlDesp1=Description",
                                "CatName=Category", "CreatedUserName=Cashier", "trndtlOrderByUser=Sales Person", "trndtlQty=Qty", "trndtlPrice=Price", "trndtlLineAmt=Amount", "trndtlSvcAmt=Service Charge", "trndtlGSTAmt=GST", "trndtlRcpLineAmt=Net Amount",
                                "trndtlCost=Cost", "trndtlProfit=Profit", "trndtlCommission=Commission"}},
        {"frmInvBalReportByTrans", {"trnhdrCreateDate=Date", "trnhdrRcpStr=Invoice No", "trnhdrRefNo=Ref No", "cstDispName=Customer", "trnhdrRoundAmt=Amount"}},
        {"frmReportClosingReport", {"chrtrnCreateTime=Date", "chrtrnType=Type", "chrtrnBatch=Batch", "chrtrnUserName=Cashier", "MachineName=Machine", "chrtrnAmount=Amount", "chrtrnMemo=Memo"}},
        {"frmStoAdjustList", {"stoadthdrDocDate=Date", "stoadthdrRefDocNo=Document No", "stoadthdrRefNo=Ref No", "stoadthdrMemo=Memo", "stoadthdrAmt=Amount"}},
        {"frmCustList", {"cstid=", "cstCardNum=Card No.", "cstName=Name", "cstDispName=Display Name", "cstIC=IC No.", "cstTel=Tel", "cstAddr4=City", "cstActive=Active"}},
        {"frmStoPurchaseInOutTransaction", {"gdRcvhdrid=", "gdRcvhdrLineType=", "bchid=", "gdRcvhdrDocDate=Date", "gdRcvhdrRcpStr=Receive No.", "gdRcvhdrRefNo=Ref No.", "gdRcvhdrInvNo=Inv No.", "cstsprDisp=Supplier",
                                            "gdRcvhdrMemo=Memo", "gdRcvhdrQty=Qty", "gdRcvhdrGSTAmt=GST", "gdRcvhdrAmt=Total", "gdRcvhdrVoidDate=Void Date"}},
        {"frmSalesTransactionReport", {"trnhdrid=", "bchid=", "cstPriceGroup=", "trnhdrCstSchType=", "trnhdrCreateDate=Date", "trnhdrRcpStr=Receipt No", "trnhdrRefNo=Ref No", "cstDispName=Customer",
                                       "trnhdrGrossAmt=Gross Amount", "trnhdrServiceFee=Service Charge", "trnhdrTaxFee=GST", "trnhdrTotalAmt=Total Amount", "trnhdrRounding=Rounding", "trnhdrRoundAmt=Rounded Amount",
                                       "trnhdrPymRecvAmt=Paid", "trnhdrPymChgAmt=Change"}},
        {"frmAxisDpstList", {"trnhdrid=", "bchid=", "trnhdrCreateDate=Date", "trnhdrRcpStr=Receive No.", "trnhdrRefNo=Ref No.", "cstDispName=Customer", "trnhdrRoundAmt=Deposit", "trnhdrTotalAmt=Balance"}},
        {"frmC2B_IbInfoList", {"ibinfoid=", "cstid=", "bchid=", "ibinfoLot=Lot", "ibinfoMemo=Memo", "ibinfoShare=Bonus Amt", "cstName=Name", "cstTel=Tel No", "cstCardNum=Card Num"}},
        {"frmC2B_IbTransList", {"ibtrnType=", "ibtrnCreateDate=Date", "ibtrnCreateUser=Creator", "ibtrnDebit=Amount", "ibtrnRcpNo=Receipt No", "ibtrnRemarks=Remarks", "cstName=Customer Name", "bchinfoName=Company"}},
        {"frmCustPoint_TransHistory", {"cstpointType=", "cstpointCreateDate=Date", "cstpointCreateuser=Creator", "cstpointCredit=Credit (-)", "cstpointDebit=Debit (+)", "cstpointRcpNo=Receipt No", "cstpointRemarks=Remarks"}},
        {"frmMemberTransactionHistory", {"cstpymType=", "cstpymCreateDate=Date", "cstpymCreateuser=Creator", "cstpymDeposit=Deposit", "cstpymDocStr=Receipt No", "cstpymPay=Spend"}},
        {"frmKnockOffList", {"trnknkoffid=", "trnknkoffType=", "bchid=", "trnknkoffDocDate=Doc Date", "trnknkoffDocNo=Doc No", "cstDispName=Customer", "trnknkoffRemarks=Remarks", "trnknkoffTotalAmt=Pay Amount"}},
        {"frmStoCommLvlList", {"stocommlvlid=", "stocommlvlActive=Active", "stocommlvlLevel1=Comm. Level 1", "stocommlvlLevel2=Comm. Level 2", "stocommlvlLevel3=Comm. Level 3", "stocommlvlName=Name"}},
        {"frmStoBranchesPurchaseInOut", {"grbuffhdrid=", "grbuffhdrLineType=", "grbuffhdrLineTypeStr=", "bchid=", "grbuffhdrDocDate=Date", "grbuffhdrRcpStr=Receive No.", "grbuffhdrRefNo=Ref No.", "grbuffhdrInvNo=Inv No.",
                                         "grbuffhdrMemo=Memo", "grbuffhdrQty=Qty", "grbuffhdrGSTAmt=GST", "grbuffhdrAmt=Total", "grbuffhdrVoidDate=Void Date"}},
        {"frmStoIssList", {"stoisshdrType=", "stoisshdrRetunType=", "bchid=", "stoisshdrDocDate=Date", "stoisshdrRefDocNo=Auto No.", "stoisshdrRefNo=Ref No.", "stoisshdrRefInvNo=Ref Inv No.", "stoisshdrMemo=Memo",
                           "stoisshdrQty=Qty", "stoisshdrAmt=Total", "stoisshdrVoidRefNo=Void Ref No."}},
        {"frmStoIssDtlList", {"stoisshdrType=", "stoisshdrDocDate=Date", "stoisshdrRefDocNo=Auto No.", "stoisshdrRefNo=Ref No.", "stoissdtlItemName=Item Name", "stoissdtlQty=Qty", "stoissdtlUnitAmt=Unit Cost", "stoissdtlLineAmt=Total"}},
        {"frmStoRequestList", {"storeqhdrid=", "storeqhdrDateCreated=Date", "storeqhdrDocNo=Doc No", "storeqhdrRefNo=Ref No", "storeqhdrMemo=Memo"}},
        {"frmStoDpstList", {"stodpsthdrid=", "stodpsthdrType=", "stodpsthdrStockType=", "bchid=", "stodpsthdrDocDate=Date", "stodpsthdrDocNo=Auto No.", "stodpsthdrRefNo=Ref No.", "stodpsthdrMemo=Memo",
                            "stodpsthdrTotalQty=Total Qty", "stodpsthdrDateExpired=Date Expired", "stodpsthdrVoidRefNo=Void Ref No"}},
        {"frmStoDpstTransactionHistory", {"stodpsttrnType=", "stodpsttrnCreateDate=Date", "stodpsttrnCreateuser=Creator", "stodpsttrnDocStr=Auto No.", "stodpsttrnIn=Deposit", "stodpsttrnOut=Release"}},
        {"frmPmtSchdSetupList", {"pmtschdrefid=", "pmtschdrefBuyType=", "pmtschdrefFreeType=", "pmtschdrefBuyTypeStr=", "pmtschdrefFreeTypeStr=", "pmtschdrefName=Promotion Name", "pmtschdrefBuyVal=Buy Condition", "pmtschdrefFreeVal=Free Condition"}},
        {"frmStockItemsReport", _aStoItm}, {"frmStockItemsQtyReport", _aStoItm}, {"frmStockNegativeReport", _aStoItm}}

    ''' <summary>
    ''' Shows the sum of the column in the grid's footer, formatted with szFormat ("{0:c2}").
    ''' </summary>
    Public Shared Sub SetSumColumnFooter(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal szFieldName As String, ByVal szFormat As String)
        gv.Columns(szFieldName).Summary.Add(DevExpress.Data.SummaryItemType.Sum, szFieldName, szFormat)
        gv.OptionsView.ShowFooter = True
    End Sub

    ''' <summary>
    ''' Gives the fields the grid szGridName shows from the table or view szTable, as field name to
    ''' caption in htField: the columns of it that the grid's layout in TSqlCol names, or with no
    ''' layout saved the grid's default ones (each column when it has none). The fields its window
    ''' reads without showing them go into lstUserField. No field formats (htFormat) are kept. A
    ''' rowversion (the HQ sync's, which the views take with their tables' columns) is no field a grid
    ''' shows, and the report queries built on the views select none (Sales Analysis' #tempfull).
    ''' </summary>
    Public Shared Sub GetField(ByVal szTable As String, ByVal htField As Hashtable, ByVal szGridName As String, _
                               ByVal lstUserField As List(Of String), Optional ByVal htFormat As Hashtable = Nothing)
        Dim ds As New DataSet
        Using conn As New SqlClient.SqlConnection(mdConst.mdGetSQLConnectString)
            Using cmd As New SqlClient.SqlCommand("SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@table AND DATA_TYPE<>'timestamp' ORDER BY ORDINAL_POSITION; SELECT sqlcolTblColName FROM TSqlCol WHERE sqlcolGridCtrlName=@grid", conn)
                cmd.Parameters.AddWithValue("@table", szTable)
                cmd.Parameters.AddWithValue("@grid", szGridName)
                Using da As New SqlClient.SqlDataAdapter(cmd)
                    da.Fill(ds)
                End Using
            End Using
        End Using
        Dim lstLayout As List(Of String) = ds.Tables(1).AsEnumerable().Select(Function(r) CStr(r(0)).ToLower()).ToList()
        Dim htCaption As New Hashtable(StringComparer.OrdinalIgnoreCase)
        Dim aDefault As String() = Nothing
        If _htDefault.TryGetValue(szGridName, aDefault) Then
            For Each szField As String In aDefault
                htCaption(szField.Split("="c)(0)) = szField.Split("="c)(1)
            Next
        End If
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim szCol As String = dr("COLUMN_NAME")
            Dim szCaption As String = If(htCaption(szCol), szCol)
            If szCaption = "" Then
                lstUserField.Add(szCol)
            ElseIf If(lstLayout.Count > 0, lstLayout.Contains(szCol.ToLower()), aDefault Is Nothing OrElse htCaption.ContainsKey(szCol)) Then
                htField(szCol) = szCaption
            End If
        Next
    End Sub
End Class
