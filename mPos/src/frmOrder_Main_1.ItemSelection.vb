' Turns one product pick into an order line on this form. The pick can be a menu item id (with or
' without a category), a PLU, barcode or code string, or a stock item id. MnItmSel looks the item
' up in SQL Server and picks a dialog: number entry, quantity, property/price, or stock item. It
' shows that dialog or fills it silently, then copies the dialog values and item columns into a
' new row of _dtOdrDtl or _dtMnCmbOdrDtl, or into a matching unsaved stock line. After that it
' runs DoPromotion and LVRefresh and updates the dual screen, grid selection and customer display.
' The changed row is returned only when the dialog result is OK; every other path returns Nothing.
Imports mPos.mdDBUtil
Imports mPos.mdUtil
Imports System.Data.SqlClient
Imports mPos.mdConst
Imports mPos.mdTools
Imports mPos.mdPrint

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    Private Function MnItmSel(ByVal mnitmid As Integer, ByVal stoitmid As Integer, ByVal catid As Integer, ByVal szPLU As String, ByVal bSchHidden As Boolean, ByVal decRefQty As Decimal, ByVal decRefPrice As Decimal, Optional ByVal szPriceName As String = "", Optional ByVal szPropCode As String = "", Optional ByVal szCmbGp As String = "", Optional ByVal szLineType As String = "", Optional ByVal bFromEOrder As Boolean = False) As DataRow
        Dim szSQL As String
        Dim szPL As String
        Dim bSearchProp As Boolean
        Dim x As DataRowCollection
        Dim dt As DataTable
        Dim ds As New DataSet
        Dim odrdtl As DataTable
        Dim odrdtlrow As DataRow = Nothing
        Dim dlg As DialogResult

        ' The second screen is cleared before any lookup, so a lookup that fails or is cancelled
        ' leaves it blank.
        If mdMain._gfDualScreen IsNot Nothing Then
            mdMain._gfDualScreen.ClearItem()
        End If

        ' The branches run in priority order: menu item with category, then menu item alone, then
        ' PLU text, then stock item id. A category id with no item id or PLU gives no lookup and
        ' returns Nothing. Only this query reads sstaccCode and sstaccPercent through explicit
        ' subqueries. The gbUseSST mapping further down reads those columns.
        If catid > 0 And mnitmid > 0 Then
            szSQL = " Select *, " &
            "(select count(*)" &
            " from TMapItmPrice where mnitmid=mi.mnitmid) as countPrice, " &
            "(select Top 1 mapItmPriceType" &
            " from TMapItmPrice where mnitmid=mi.mnitmid) as mapItmPriceType, " &
            "(select sstaccCode" &
            " from VMnItem where mnitmid=mi.mnitmid) as sstaccCode, " &
            "(select sstaccPercent" &
            " from VMnItem where mnitmid=mi.mnitmid) as sstaccPercent, " &
            "(select count(*)" &
            " from TMapItmProp where mnitmid=mi.mnitmid) as countProp" &
            " from VMapItmCatHierachy mi" &
            " where mnitmActive=1 and mncatHierachyActive=1 and mnitmid=" & mnitmid & " and mncatid=" & catid
        ElseIf mnitmid > 0 Then

            ' With bSchHidden the mnitmActive=1 filter is dropped, so inactive menu items can
            ' still be found, but ktnOpen=1 still applies. mncatid comes from the first TMapItmCat
            ' row with the item's ktnid, and is 0 when there is none.
            If bSchHidden Then
                szSQL = " Select *," &
                    "(select count(*) " &
                    "  from TMapItmPrice where mnitmid=mi.mnitmid)as countPrice, " &
                     " (select Top 1 mapItmPriceType from TMapItmPrice where mnitmid=mi.mnitmid) as mapItmPriceType, " &
                    "ISNULL((select Top 1 mncatid" &
                    " from TMapItmCat where mnitmid=mi.mnitmid AND ktnid=mi.ktnid),0) as mncatid,(select count(*) " &
                    "  from TMapItmProp where mnitmid=mi.mnitmid)as countProp" &
                    " from VMnItem mi" &
                    " where  ktnOpen=1 and mnitmid=" & mnitmid & " "
            Else
                szSQL = " Select *,(select count(*) " &
                        "  from TMapItmPrice where mnitmid=mi.mnitmid)as countPrice, " &
                        " (select Top 1 mapItmPriceType from TMapItmPrice where mnitmid=mi.mnitmid) as mapItmPriceType, " &
                        "ISNULL((select Top 1 mncatid" &
                        " from TMapItmCat where mnitmid=mi.mnitmid AND ktnid=mi.ktnid),0) as mncatid,(select count(*) " &
                        "  from TMapItmProp where mnitmid=mi.mnitmid)as countProp" &
                        " from VMnItem mi" &
                        " where mnitmActive=1 and ktnOpen=1 and mnitmid=" & mnitmid & " "
            End If


        ElseIf szPLU <> "" Then
            ' Only szPL, the result of mdSQLMkStr, is placed inside the N'' literals of the batch
            ' below. The raw szPLU text is never used in the SQL.
            szPL = mdSQLMkStr(szPLU)
            ' The batch tries each match in turn and stops at the first one that is unique. First
            ' it looks for an active menu item by mnitmPLU, returning the item rows plus a
            ' one-column category result. Next it tries a stock item by stoitmPLU or
            ' stoitmBarCode, then a stock item by stoitmCode. If none of these is unique, it
            ' selects -1, which gives a one-column first table.
            szSQL = " declare @Count int "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & " declare @mnitmid int "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & " declare @catid int "
            szSQL = szSQL & vbCrLf
            ' Uniqueness is required: if two active menu items share a PLU, @Count is 2, and the
            ' batch moves on to the stock item checks instead of choosing one.
            szSQL = szSQL & " select @Count=(Select COUNT(*) from VMnItem where  mnitmActive=1 and  ktnOpen=1 and mnitmPLU=N'" & szPL & "') "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & " if @Count=1 BEGIN  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "     SET @mnitmid=(Select mnitmid from VMnItem where  mnitmActive=1 and  ktnOpen=1 and mnitmPLU=N'" & szPL & "') "
            szSQL = szSQL & vbCrLf
            ' The category is the first VMapItmCat mapping with a non-zero ktnid. It is returned
            ' as the second result set by the isnull(@catid,0) select and read back as
            ' ds.Tables(1).
            szSQL = szSQL & "     SET @catid=(select top 1 mncatid from VMapItmCat where mnitmid=@mnitmid and ktnid<>0) "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "           Select *,(select count(*) " &
                "  from TMapItmPrice where mnitmid=mi.mnitmid)as countPrice, "
            szSQL = szSQL & "(select count(*) " &
                "  from TMapItmProp where mnitmid=mi.mnitmid)as countProp from VMnItem mi where  mnitmActive=1 and  ktnOpen=1 and mnitmPLU=N'" & szPL & "' "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "     Select isnull(@catid,0) "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & " END ELSE BEGIN  "
            szSQL = szSQL & vbCrLf
            ' Stock matching accepts either the PLU or the barcode column with the same text, and
            ' needs exactly one sellable, active row with ktnOpen=1.
            szSQL = szSQL & "      select @Count=(Select COUNT(*) from VStoItmAcc where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and (stoitmPLU=N'" & szPL & "' OR stoitmBarCode=N'" & szPL & "')); "
            szSQL = szSQL & "      if @Count=1 BEGIN  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "           Select * from VStoItmAcc where  stoitmActive=1 and stoitmCanSell=1 and  ktnOpen=1 and  (stoitmPLU=N'" & szPL & "' OR stoitmBarCode=N'" & szPL & "'); "
            szSQL = szSQL & "      END ELSE BEGIN;  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "           select @Count=(Select COUNT(*) from VStoItmAcc where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and (stoitmCode=N'" & szPL & "')); "
            szSQL = szSQL & "           if @Count=1 BEGIN  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "               Select * from VStoItmAcc where  stoitmActive=1 and stoitmCanSell=1 and  ktnOpen=1 and  (stoitmCode=N'" & szPL & "'); "
            szSQL = szSQL & "           END ELSE BEGIN;  "
            szSQL = szSQL & vbCrLf
            ' This -1 select, and the one after the inner END, return one-column tables. The
            ' not-found check below recognises them by their column count alone.
            szSQL = szSQL & "               Select -1;  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "           END;  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "           Select -1;  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & "      END  "
            szSQL = szSQL & vbCrLf
            szSQL = szSQL & " END "
        ElseIf stoitmid > 0 Then
            If bSchHidden Then
                ' As with menu items, bSchHidden removes only the active filter for stock items;
                ' ktnOpen=1 is still required.
                szSQL = " Select * from VStoItmAcc where   ktnOpen=1 and stoitmid=" & stoitmid & " "
            Else
                szSQL = " Select * from VStoItmAcc where  stoitmActive=1 and ktnOpen=1 and stoitmid=" & stoitmid & " "

            End If
        ElseIf catid > 0 Then
            ' Both remaining cases return Nothing before any database call. A category id alone is
            ' not a selectable item here.
            Return Nothing
        Else
            Return Nothing
        End If

        ' If the fill fails, Exit Function leaves the function result at its default Nothing, and
        ' no message is shown.
        If Not mdSqlComm.mdSQLFillData(szSQL, ds, Nothing) Then Exit Function
        x = ds.Tables(0).Rows

        dt = ds.Tables(0)

        ' An empty result or a one-column result (the -1 sentinel) counts as not found. Id-based
        ' calls show the refresh-needed message unless they come from an e-order. PLU calls only
        ' write PLUNotExist into lbPLUError.
        If (dt.Rows.Count = 0) OrElse (dt.Columns.Count = 1) Then
            If mnitmid > 0 Or stoitmid > 0 Or catid > 0 Then
                If bFromEOrder = False Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", ""), MsgBoxStyle.OkOnly)
                End If
            ElseIf szPLU <> "" Then
                lbPLUError.Text = mdTools.mdGetLangString("resLang", "PLUNotExist", "")
            End If

            Return Nothing
        End If

        bSearchProp = False

        ' For PLU results, the columns present show which kind of row came back. A stoitmCostPrice
        ' column marks a VStoItmAcc row. An mnitmid column marks a VMnItem row, which also has the
        ' category in table 1.
        If szPLU <> "" Then
            If dt.Columns.Contains("stoitmCostPrice") Then
                stoitmid = x(0)("stoitmid")
            ElseIf dt.Columns.Contains("mnitmid") Then

                mnitmid = x(0)("mnitmid")
                catid = ds.Tables(1)(0)(0)

                ' More than one price mapping, or any property mapping, asks for the property
                ' dialog. gbPropDlgDefaultOpen and the edit arguments can still cancel this
                ' request later.
                If x(0)("countPrice") > 1 Then
                    'Show prop screen for Price Selection
                    bSearchProp = True
                ElseIf x(0)("countProp") > 0 Then
                    bSearchProp = True
                End If
            ElseIf dt.Columns.Contains("mncatid") Then
                catid = x(0)("mncatid")

            End If
        End If


        ' This fallback takes mncatid from the row when no category was passed or resolved. For
        ' the VMnItem queries that value is already 0 when no mapping exists, because of the
        ' ISNULL.
        If catid = 0 Then
            If dt.Columns.Contains("mncatid") Then
                catid = x(0)("mncatid")
            End If
        End If


        ' Lines go to the main order table unless a combo is being built (_dtMnCmb set) and the
        ' pick is a menu item. Stock items always go to _dtOdrDtl.
        odrdtl = _dtOdrDtl

        If mnitmid > 0 Then
            If _dtMnCmb IsNot Nothing Then
                odrdtl = _dtMnCmbOdrDtl
            End If

            ' inSel is never changed from -1 in this method, so the insert further down always
            ' appends. decMaxPrice is passed to the property dialog as 0.
            Dim inSel As Integer = -1
            Dim decMaxPrice As Decimal = 0
            Dim bIsNumberQty As Boolean = False
            ' Only the first TMapItmPrice row's mapItmPriceType is checked. A value of 2 switches
            ' to free price entry through dlgOrder_Number. The PLU menu query adds no
            ' mapItmPriceType subquery of its own.
            If dt.Columns.Contains("mapItmPriceType") Then
                If mdVal(x(0)("mapItmPriceType")) = 2 Then
                    bIsNumberQty = True
                End If
            End If

            ' i is typed Object so the same late-bound member names, such as _decQty, _szItmName
            ' and DispDetail, can be used on whichever dialog class gets created.
            Dim i As Object
            If bIsNumberQty Then
                i = New dlgOrder_Number
                i._bAllowZeroAmt = True
                i.StartPosition = FormStartPosition.CenterParent
                dlg = i.ShowDialog(Me)
            ElseIf _dtMnCmb Is Nothing AndAlso x(0)("countPrice") = 1 AndAlso gbQtyDlgDefaultOpen Then
                i = New dlgOrder_Qty
                i._Type = dlgOrder_Qty.enumFormType.FormQty
                i.StartPosition = FormStartPosition.CenterParent
                dlg = i.ShowDialog(Me)
            Else
                i = New dlgOrder_Prop
                If bFromEOrder Then
                    ' For e-order calls the Cancel button is hidden, so when this dialog is shown
                    ' it can only end with a confirmation.
                    CType(i, dlgOrder_Prop).Cancel_Button.Visible = False
                End If
                If x(0)("countPrice") > 1 Then
                    bSearchProp = True
                End If

                If x(0)("countProp") > 0 Then
                    bSearchProp = True
                End If


                ' A reference quantity of 0 means none was given, so the dialog starts at quantity
                ' 1.
                i._decQty = If(decRefQty = 0, 1, decRefQty)
                i._nCatId = catid
                i._decMaxPrice = decMaxPrice
                i._szItmName = x(0)("mnitmName")
                i._nItmId = x(0)("mnitmid")
                ' The dialog's _bTakeAway flag starts True when the header's TableNo begins with
                ' "TA". The value the dialog returns is what gets written to the line.
                i._bTakeAway = CStr(_dtOdrHdr.Rows(0)("TableNo")).StartsWith("TA")
                i._bNoSend = False

                i.Text = "Menu Item"
                If _clsCommPort IsNot Nothing Then
                    ' When a comm port object exists, the number currently in txtBarcode is handed
                    ' to the dialog as _decWeight.
                    i._decWeight = mdVal(txtBarcode.Text)
                End If

                ' This global setting overrides the price/property checks above, so the dialog is
                ' skipped even for items with several prices or with properties.
                If gbPropDlgDefaultOpen = False Then bSearchProp = False


                ' An existing price name means an edit: the given quantity and price replace the
                ' defaults, including a reference quantity of 0, and the dialog is not shown.
                If szPriceName <> "" Then
                    i._bEdit = True
                    i._szPriceName = szPriceName
                    i._decQty = decRefQty
                    i._decPrice = decRefPrice
                    bSearchProp = False
                End If

                ' A given property code is passed in as both the current and the previous code,
                ' and also suppresses the dialog.
                If szPropCode <> "" Then
                    i._szPropCode = szPropCode
                    i._szPrevPropCode = szPropCode
                    bSearchProp = False
                End If


                ' When the dialog is not shown, DispDetail is called on it and dlg is forced to
                ' OK. The fields read below, such as txtPrice, txtPropPrice and _szSSTCode, then
                ' come from that call instead of from user input.
                If bSearchProp Then
                    i.StartPosition = FormStartPosition.CenterParent

                    dlg = i.ShowDialog(Me)
                Else
                    dlg = DialogResult.OK
                    i.DispDetail()
                End If
            End If

            If dlg = DialogResult.OK Then

                Dim szUser = glUsrName

                ' For the two POS_MSSG startup types, the first line of the table asks DoMsgPerson
                ' for the user. Later lines reuse odrdtlCreateUser from row 0, so the whole order
                ' keeps that first answer.
                If gStartUpType = enumStartUpType.POS_MSSG OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
                    If odrdtl.Rows.Count = 0 Then
                        szUser = DoMsgPerson()
                    Else
                        szUser = odrdtl.Rows(0)("odrdtlCreateUser")
                    End If

                End If
                Dim drow As DataRow
                drow = odrdtl.NewRow()
                ' The three branches fill the same columns, and most counters, ids and points are
                ' zeroed for a new unsaved line. They differ in where quantity, price,
                ' descriptions, tax and line type come from.
                If bIsNumberQty Then

                    drow("odrdtlDesp1") = x(0)("mnitmName")
                    drow("odrdtlDesp2") = ""
                    drow("odrdtlDesp3") = ""
                    drow("odrdtlDisp") = GenDisp(drow("odrdtlDesp1"), drow("odrdtlDesp2"), drow("odrdtlDesp3"))
                    ' A custom-price line always has quantity 1. The price typed into
                    ' dlgOrder_Number becomes the unit price, and the line type is
                    ' LineMnCustomPrice.
                    drow("odrdtlQty") = 1
                    drow("odrdtlPropAddAmt") = 0
                    drow("odrdtlPrice") = mdVal(DirectCast(i, dlgOrder_Number).txtPrice.Text)
                    drow("odrdtlTakeAway") = False 'Reset
                    drow("TakeAway") = ""
                    ' Fixing Iss#1556 item amount is changed in Promo-free item
                    drow("odrdtlcatMaxPrice") = 0
                    drow("stoitmid") = 0
                    drow("catitmid") = catid
                    drow("odrdtlBillNo") = 0
                    drow("odrdtlSpCat") = 0
                    drow("odrdtlid") = 0
                    drow("odrdtlQtyPaid") = 0
                    drow("pnthdrid") = 0
                    drow("pntdtlIndex") = 0
                    drow("odrdtlIndex") = 0
                    drow("odrdtlRowVer64") = 0
                    drow("Select") = False
                    drow("ktnid") = x(0)("ktnid")
                    drow("mnitmid") = x(0)("mnitmid")
                    drow("odrdtlKtnTime") = DBNull.Value
                    drow("odrdtlCreateTime") = DBNull.Value
                    drow("odrdtlKtnEnd") = False
                    drow("odrdtlKtnPrepared") = 0
                    drow("odrdtlCreateUserDocid") = 0
                    drow("odrdtlPropMinusAmt") = 0
                    drow("odrdtlPropMinusPercent") = 0
                    drow("odrdtlCreateUser") = szUser
                    drow("odrdtlRdmPoint") = 0
                    drow("odrdtlRdmPhoneNumber") = ""
                    drow("odrdtlRdmMbinfid") = 0
                    drow("odrdtlRdmPsvid") = 0
                    drow("odrdtlDuration") = x(0)("mnitmDuration")
                    drow("odrdtlIsSvcChg") = x(0)("mnitmSvcChg")
                    drow("odrdtlIsGovTax") = x(0)("mnitmGovTax")
                    drow("odrdtlSvcChgPercent") = 0
                    drow("odrdtlSvcChgAmt") = 0

                    ' Tax columns follow the global mode. With gbUseSST they come from the item
                    ' row. With gbUseGST the code is the literal "SR" with 0 percent. Otherwise
                    ' they are empty and 0. The amount is left at 0 here.
                    If gbUseSST Then
                        drow("odrdtlSSTCode") = x(0)("sstaccCode")
                        drow("odrdtlSSTPercent") = x(0)("sstaccPercent")
                    ElseIf gbUseGST Then
                        drow("odrdtlSSTCode") = "SR"
                        drow("odrdtlSSTPercent") = 0
                    Else
                        drow("odrdtlSSTCode") = ""
                        drow("odrdtlSSTPercent") = 0
                    End If

                    drow("odrdtlSSTAmt") = 0

                    drow("odrdtlSvcTaxPercent") = 0
                    drow("odrdtlSvcTaxAmt") = 0

                    drow("odrdtlLineType") = enumTrnDtlLineType.LineMnCustomPrice

                    'combo
                    If szCmbGp = "" Then
                        drow("odrdtlCmbParent") = False
                        drow("odrdtlCmbGp") = 0
                    Else
                        ' In this branch a combo member is marked as parent when szLineType is
                        ' "1", but the other two menu branches use "5" for that. szCmbGp must be
                        ' numeric, or CInt raises an exception.
                        drow("odrdtlCmbParent") = If(szLineType = "1", True, False)
                        drow("odrdtlCmbGp") = CInt(szCmbGp)
                    End If

                ElseIf _dtMnCmb Is Nothing AndAlso x(0)("countPrice") = 1 AndAlso gbQtyDlgDefaultOpen Then

                    drow("odrdtlDesp1") = x(0)("mnitmName")
                    drow("odrdtlDesp2") = ""
                    drow("odrdtlDesp3") = ""
                    drow("odrdtlDisp") = GenDisp(drow("odrdtlDesp1"), drow("odrdtlDesp2"), drow("odrdtlDesp3"))
                    ' The quantity comes from the typed text and the unit price from GetMnItmPrice
                    ' for the item. Descriptions 2 and 3 stay empty because no property or price
                    ' name is chosen.
                    drow("odrdtlQty") = mdVal(DirectCast(i, dlgOrder_Qty).txtQty.Text)
                    drow("odrdtlPropAddAmt") = 0
                    drow("odrdtlPrice") = GetMnItmPrice(x(0)("mnitmid"))
                    drow("odrdtlTakeAway") = False 'Reset
                    drow("TakeAway") = ""
                    ' Fixing Iss#1556 item amount is changed in Promo-free item
                    drow("odrdtlcatMaxPrice") = 0
                    drow("stoitmid") = 0
                    drow("catitmid") = catid
                    drow("odrdtlBillNo") = 0
                    drow("odrdtlSpCat") = 0
                    drow("odrdtlid") = 0
                    drow("odrdtlQtyPaid") = 0
                    drow("pnthdrid") = 0
                    drow("pntdtlIndex") = 0
                    drow("odrdtlIndex") = 0
                    drow("odrdtlRowVer64") = 0
                    drow("Select") = False
                    drow("ktnid") = x(0)("ktnid")
                    drow("mnitmid") = x(0)("mnitmid")
                    drow("odrdtlKtnTime") = DBNull.Value
                    drow("odrdtlCreateTime") = DBNull.Value
                    drow("odrdtlKtnEnd") = False
                    drow("odrdtlKtnPrepared") = 0
                    drow("odrdtlCreateUserDocid") = 0
                    drow("odrdtlPropMinusAmt") = 0
                    drow("odrdtlPropMinusPercent") = 0
                    drow("odrdtlCreateUser") = szUser
                    drow("odrdtlRdmPoint") = 0
                    drow("odrdtlRdmPhoneNumber") = ""
                    drow("odrdtlRdmMbinfid") = 0
                    drow("odrdtlRdmPsvid") = 0
                    drow("odrdtlDuration") = x(0)("mnitmDuration")
                    drow("odrdtlIsSvcChg") = x(0)("mnitmSvcChg")
                    drow("odrdtlIsGovTax") = x(0)("mnitmGovTax")
                    drow("odrdtlSvcChgPercent") = 0
                    drow("odrdtlSvcChgAmt") = 0

                    If gbUseSST Then
                        drow("odrdtlSSTCode") = x(0)("sstaccCode")
                        drow("odrdtlSSTPercent") = x(0)("sstaccPercent")
                    ElseIf gbUseGST Then
                        drow("odrdtlSSTCode") = "SR"
                        drow("odrdtlSSTPercent") = 0
                    Else
                        drow("odrdtlSSTCode") = ""
                        drow("odrdtlSSTPercent") = 0
                    End If

                    drow("odrdtlSSTAmt") = 0


                    drow("odrdtlSvcTaxPercent") = 0
                    drow("odrdtlSvcTaxAmt") = 0

                    'combo
                    If szCmbGp = "" Then
                        drow("odrdtlLineType") = enumTrnDtlLineType.LineMn
                        drow("odrdtlCmbParent") = False
                        drow("odrdtlCmbGp") = 0
                    Else

                        ' A line type of "0" is stored as 1. Any other numeric szLineType is
                        ' stored unchanged, and only "5" marks the combo parent.
                        drow("odrdtlLineType") = If(CInt(szLineType) = 0, 1, CInt(szLineType))
                        drow("odrdtlCmbParent") = If(szLineType = "5", True, False)
                        drow("odrdtlCmbGp") = CInt(szCmbGp)
                    End If

                Else

                    ' The three description columns take the item name, chosen property code and
                    ' price name from the dialog. GenDisp builds odrdtlDisp from them.
                    drow("odrdtlDesp1") = i._szItmName
                    drow("odrdtlDesp2") = i._szPropCode
                    drow("odrdtlDesp3") = i._szPriceName

                    drow("odrdtlDisp") = GenDisp(drow("odrdtlDesp1"), drow("odrdtlDesp2"), drow("odrdtlDesp3"))

                    drow("odrdtlQty") = mdVal(i._decQty)
                    ' The property surcharge and unit price are read from the dialog's text boxes.
                    ' mdVal turns the text into the numbers stored on the row.
                    drow("odrdtlPropAddAmt") = mdVal(DirectCast(i, dlgOrder_Prop).txtPropPrice.Text)
                    drow("odrdtlPrice") = mdVal(DirectCast(i, dlgOrder_Prop).txtPrice.Text)
                    drow("odrdtlTakeAway") = i._bTakeAway
                    drow("TakeAway") = If(i._bTakeAway, "P", "")
                    ' Fixing Iss#1556 item amount is changed in Promo-free item
                    drow("odrdtlcatMaxPrice") = 0
                    drow("stoitmid") = 0
                    drow("catitmid") = catid
                    drow("odrdtlBillNo") = 0
                    drow("odrdtlSpCat") = 0
                    drow("odrdtlid") = 0
                    drow("odrdtlQtyPaid") = 0
                    drow("pnthdrid") = 0
                    drow("pntdtlIndex") = 0
                    drow("odrdtlIndex") = 0
                    drow("odrdtlRowVer64") = 0
                    drow("Select") = False
                    drow("ktnid") = x(0)("ktnid")
                    drow("mnitmid") = x(0)("mnitmid")
                    drow("odrdtlKtnTime") = DBNull.Value
                    drow("odrdtlCreateTime") = DBNull.Value
                    ' odrdtlKtnEnd takes the dialog's _bNoSend. This was set to False before
                    ' showing, so it becomes True only if the dialog changed it.
                    drow("odrdtlKtnEnd") = i._bNoSend
                    drow("odrdtlKtnPrepared") = 0
                    drow("odrdtlCreateUserDocid") = 0
                    drow("odrdtlPropMinusAmt") = 0
                    drow("odrdtlPropMinusPercent") = 0
                    drow("odrdtlCreateUser") = szUser
                    drow("odrdtlRdmPoint") = 0
                    drow("odrdtlRdmPhoneNumber") = ""
                    drow("odrdtlRdmMbinfid") = 0
                    drow("odrdtlRdmPsvid") = 0
                    drow("odrdtlDuration") = x(0)("mnitmDuration")
                    drow("odrdtlIsSvcChg") = x(0)("mnitmSvcChg")
                    drow("odrdtlIsGovTax") = x(0)("mnitmGovTax")
                    drow("odrdtlSvcChgPercent") = 0
                    drow("odrdtlSvcChgAmt") = 0
                    ' Unlike the other two branches, tax code and percent come from the dialog's
                    ' _szSSTCode and _decSSTPercent, not from the global tax mode.
                    drow("odrdtlSSTCode") = i._szSSTCode
                    drow("odrdtlSSTPercent") = mdVal(i._decSSTPercent)
                    drow("odrdtlSSTAmt") = 0
                    drow("odrdtlSvcTaxPercent") = 0
                    drow("odrdtlSvcTaxAmt") = 0

                    ' Rows added to the combo table become combo parents under the current
                    ' _nMnCmbGpID, whatever szCmbGp holds.
                    If odrdtl.TableName = "MnCmbOdrDtl" Then
                        drow("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent
                        drow("odrdtlCmbParent") = True
                        drow("odrdtlCmbGp") = _nMnCmbGpID

                    Else
                        If szCmbGp = "" Then
                            drow("odrdtlLineType") = enumTrnDtlLineType.LineMn
                            drow("odrdtlCmbParent") = False
                            drow("odrdtlCmbGp") = 0

                        Else
                            drow("odrdtlLineType") = If(CInt(szLineType) = 0, 1, CInt(szLineType))
                            drow("odrdtlCmbParent") = If(szLineType = "5", True, False)
                            drow("odrdtlCmbGp") = CInt(szCmbGp)

                        End If
                    End If

                End If
                If inSel <> -1 Then
                    odrdtl.Rows.InsertAt(drow, inSel + 1)
                Else
                    odrdtl.Rows.Add(drow)
                End If
                odrdtlrow = drow

                If mdMain._gfDualScreen IsNot Nothing Then
                    ' The second screen shows Desp1 and appends ", Desp3" unless Desp3 is empty or
                    ' "-". For example, "Tea" with price name "Large" is shown as "Tea , Large".
                    mdMain._gfDualScreen.DisplayItem(drow("odrdtlDesp1") & If(drow("odrdtlDesp3") <> "" AndAlso drow("odrdtlDesp3") <> "-", " , " & drow("odrdtlDesp3"), ""), drow("odrdtlPrice"))
                End If

                ' Promotions run after the row is in the table and before LVRefresh, so any lines
                ' or prices the promotion changes appear in the same refresh.
                DoPromotion(0, drow("mnitmid"), drow("odrdtlDesp3"), x(0), odrdtlrow, _bIsMember, False)


                LVRefresh()
            End If

        ElseIf stoitmid > 0 Then
            Dim dlgStoItm As New dlgOdrStoItm
            dlgStoItm._szItmName = x(0)("stoitmName")
            dlgStoItm._nItmId = x(0)("stoitmid")

            ' Both statements after Else belong to the Else part. bSearchProp is set only on
            ' menu-item paths, so for stock items it is False here, and DispDetail fills the
            ' dialog without showing it.
            If bSearchProp Then dlg = dlgStoItm.ShowDialog(Me) Else dlg = DialogResult.OK : dlgStoItm.DispDetail()

            If dlg = DialogResult.OK Then
                Dim decQty As Decimal = mdVal(dlgStoItm.txtQty.Text)
                ' With gbCombineOrderItem, the first unsaved line (odrdtlid 0) with the same
                ' stoitmid is updated instead of adding a new line. Lines already saved are never
                ' merged into.
                If gbCombineOrderItem Then
                    Dim nSelRow As Integer = 0

                    For nSelRow = 0 To odrdtl.Rows.Count - 1
                        If odrdtl.Rows(nSelRow)("odrdtlid") <> 0 Then
                            Continue For
                        End If
                        If odrdtl.Rows(nSelRow)("stoitmid") = x(0)("stoitmid") Then
                            If decRefPrice <> 0 And decRefQty <> 0 Then

                                ' With both reference values, decRefPrice counts as an extra line
                                ' amount. For example, qty 2 with line amount 10 plus ref qty 1
                                ' and ref price 6 gives qty 3 and price (10+6)/3 = 5.3333.
                                odrdtl.Rows(nSelRow)("odrdtlQty") += decRefQty.ToString("##0.####")
                                odrdtl.Rows(nSelRow)("odrdtlPrice") = (odrdtl.Rows(nSelRow)("odrdtlLineAmt") + decRefPrice) / odrdtl.Rows(nSelRow)("odrdtlQty")
                            ElseIf decRefPrice <> 0 Then

                                ' A reference price without a quantity adds one unit and replaces
                                ' the unit price with decRefPrice.
                                odrdtl.Rows(nSelRow)("odrdtlQty") += 1
                                odrdtl.Rows(nSelRow)("odrdtlPrice") = decRefPrice
                            ElseIf decRefQty <> 0 Then
                                odrdtl.Rows(nSelRow)("odrdtlQty") += decRefQty.ToString("##0.####")
                                odrdtl.Rows(nSelRow)("odrdtlPrice") = mdVal(dlgStoItm.txtPrice.Text)
                            Else
                                ' With neither reference value the line gains one unit at its
                                ' existing price.
                                odrdtl.Rows(nSelRow)("odrdtlQty") += 1
                            End If
                            odrdtlrow = odrdtl.Rows(nSelRow)
                            Exit For
                        End If

                    Next

                End If
                ' odrdtlrow is still Nothing here when combining is off or no matching unsaved
                ' line was found, so a new stock line is built.
                If odrdtlrow Is Nothing Then
                    Dim drow As DataRow
                    drow = odrdtl.NewRow()
                    drow("odrdtlDesp1") = dlgStoItm.txtName.Text
                    drow("odrdtlDesp2") = ""
                    drow("odrdtlDesp3") = ""
                    drow("odrdtlDisp") = GenDisp(drow("odrdtlDesp1"), drow("odrdtlDesp2"), drow("odrdtlDesp3"))

                    If decRefPrice <> 0 Then
                        drow("odrdtlPrice") = decRefPrice
                    Else
                        drow("odrdtlPrice") = mdVal(dlgStoItm.txtPrice.Text)
                    End If

                    ' When a reference quantity is given, decRefPrice counts as the line total and
                    ' is split per unit. For example, ref qty 2 with ref price 9 stores qty 2 at
                    ' 4.5 each.
                    If decRefQty <> 0 Then
                        drow("odrdtlQty") = decRefQty.ToString("##0.####")
                        If decRefPrice <> 0 Then drow("odrdtlPrice") = drow("odrdtlPrice") / decRefQty
                    Else
                        drow("odrdtlQty") = mdVal(dlgStoItm.txtQty.Text)
                    End If

                    drow("odrdtlTakeAway") = 0
                    drow("TakeAway") = ""
                    drow("odrdtlcatMaxPrice") = 0
                    ' mnitmid 0 together with a non-zero stoitmid marks this row as a stock line
                    ' rather than a menu line.
                    drow("mnitmid") = 0  '0 For StoItm Item Selection  
                    drow("catitmid") = catid
                    drow("odrdtlSpCat") = 0
                    drow("odrdtlBillNo") = 0
                    drow("odrdtlid") = 0
                    drow("odrdtlQtyPaid") = 0
                    drow("pnthdrid") = 0
                    drow("pntdtlIndex") = 0
                    drow("odrdtlIndex") = 0
                    drow("odrdtlRowVer64") = 0
                    drow("Select") = False
                    drow("ktnid") = x(0)("ktnid")
                    drow("stoitmid") = x(0)("stoitmid")
                    drow("odrdtlKtnTime") = DBNull.Value
                    drow("odrdtlCreateTime") = DBNull.Value
                    ' Items that cannot print are stored with odrdtlKtnEnd already True.
                    drow("odrdtlKtnEnd") = (Not CBool(x(0)("stoitmCanPrint")))
                    drow("odrdtlKtnPrepared") = 0
                    drow("odrdtlCreateUserDocid") = 0
                    drow("odrdtlPropAddAmt") = 0
                    drow("odrdtlPropMinusAmt") = 0
                    drow("odrdtlPropMinusPercent") = 0
                    drow("odrdtlLineType") = enumTrnDtlLineType.LineSto
                    ' Stock lines always record glUsrName, even for the POS_MSSG startup types
                    ' that choose the user for menu lines.
                    drow("odrdtlCreateUser") = glUsrName
                    drow("odrdtlCmbParent") = False
                    drow("odrdtlCmbGp") = 0
                    drow("odrdtlRdmPoint") = 0
                    drow("odrdtlRdmPhoneNumber") = ""
                    drow("odrdtlRdmMbinfid") = 0
                    drow("odrdtlRdmPsvid") = 0
                    drow("odrdtlIsSvcChg") = x(0)("stoitmSvcChg")
                    drow("odrdtlIsGovTax") = x(0)("stoitmGovTax")
                    drow("odrdtlDuration") = 0
                    drow("odrdtlSvcChgPercent") = 0
                    drow("odrdtlSvcChgAmt") = 0

                    If gbUseSST Then
                        ' In SST mode a null code becomes an empty string. In GST mode the stock
                        ' item's own GST code and percent are used instead.
                        drow("odrdtlSSTCode") = If(x(0)("sstaccCode") Is DBNull.Value, "", x(0)("sstaccCode")) 'Detail SST Code.Sale Items for now
                        drow("odrdtlSSTPercent") = mdVal(x(0)("sstaccPercent")) 'Detail SST%
                    ElseIf gbUseGST Then
                        drow("odrdtlSSTCode") = If(x(0)("stoitmGSTSpyCode") Is DBNull.Value, "", x(0)("stoitmGSTSpyCode")) 'Detail SST Code.Sale Items for now
                        drow("odrdtlSSTPercent") = mdVal(x(0)("stoitmGSTSpyPercent")) 'Detail SST%
                    Else
                        drow("odrdtlSSTCode") = "" 'Detail SST Code.Sale Items for now
                        drow("odrdtlSSTPercent") = 0 'Detail SST%
                    End If

                    drow("odrdtlSSTAmt") = 0
                    drow("odrdtlSvcTaxPercent") = 0
                    drow("odrdtlSvcTaxAmt") = 0
                    odrdtl.Rows.Add(drow)
                    odrdtlrow = drow
                End If

                ' Promotions run for the new or merged row, and the second screen then shows its
                ' description and current unit price.
                DoPromotion(x(0)("stoitmid"), 0, "", x(0), odrdtlrow, _bIsMember, False)

                If mdMain._gfDualScreen IsNot Nothing Then
                    mdMain._gfDualScreen.DisplayItem(odrdtlrow("odrdtlDesp1"), odrdtlrow("odrdtlPrice"))
                End If

                LVRefresh()

            End If


        End If
        ' After a confirmed pick on the main table, the grid selects and scrolls to the line. With
        ' combining on, the bound row is searched because a merged line may not be last. If no
        ' match is found, id stays 0.
        If dlg = DialogResult.OK Then
            If odrdtl.TableName = "OdrDtl" Then
                Dim id As Integer
                If gbCombineOrderItem Then
                    For nRow As Integer = 0 To dgOrder.Rows.Count - 1
                        If odrdtlrow.Equals(CType(dgOrder.Rows.Item(nRow).DataBoundItem, DataRowView).Row) Then
                            id = nRow
                            Exit For
                        End If
                    Next
                Else
                    id = dgOrder.Rows.Count - 1
                End If
                dgOrder.Rows.Item(id).Selected = True
                dgOrder.FirstDisplayedScrollingRowIndex = id

                SetCustDisp(1, odrdtlrow("odrdtlDesp1"), ContentAlignment.TopLeft)
                ' The second customer display line shows quantity, "x" and the formatted price.
                ' For example, qty 2 at 3.5 shows "2x   3.50".
                SetCustDisp(2, CStr(odrdtlrow("odrdtlQty") & "x   " & CDbl(odrdtlrow("odrdtlPrice")).ToString("#,##0.00;-#,##0.00")), ContentAlignment.TopRight)
            End If
            ' Rows added to the combo table are returned without touching the grid or the customer
            ' display.
            Return odrdtlrow
        End If

    End Function


End Class
