' Turns menu-button clicks into order lines for the order held in _dtOdrHdr and _dtOdrDtl.
' InitItem caches the categories and builds the top-level category buttons through AddBtItm.
' MnCatClick lists a category's sub-categories and items, and MnItmClick sends an item to
' DoMnCmbNew. DoMnCmbNew handles items that have combo children and returns False for the rest,
' which then go through MnItmSel. A combo becomes one parent line plus child lines that share a
' group number from GetNextMnCmbGpID. Each change ends in LVRefresh, which redraws the grid, sets
' button states and shows the deposit, balance or total quantity.
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    'covert to odrdtl, check for free items. if zero free item, no need have line.
    Public Function DoMnCmbNew(ByVal sender As System.Object, ByVal idParent As Integer) As Boolean
        '<Argument>: sender               : parent calling obj
        '<Argument>: idParent             : (ref ctrlBtnAry.cls)
        'frmOrder_Combo._bTakeAway                   : (ref form var)
        'frmOrder_Combo._dtOdrDtl                     : (ref form var)
        'frmOrder_Combo._dtOdrHdr                     : (ref form var)
        'LVRefresh()                            : subs

        'check item changed or not
        Dim dtCmbItem As DataTable
        ' Returning False when the item has no combo rows lets MnItmClick add it as a plain item
        ' instead.
        dtCmbItem = GetCmbItem(idParent)
        If dtCmbItem.Rows.Count = 0 Then
            Return False
        End If

        Dim f As New frmOrder_Combo
        f._nMnItmID = idParent
        ' An order counts as take-away when the header's TableNo starts with "TA", and every line
        ' of the combo inherits that flag.
        f._bTakeAway = If(CStr(_dtOdrHdr.Rows(0).Item("TableNo")).StartsWith("TA"), 1, 0)
        f.lbCmbTitle.Text = CType(CType(sender, Button).Tag, ctrlBtnAry.clsBtItm)._szText

        'call popup window
        clsShare.MaximizedWindow(f)
        ' Cancel still returns True, so the caller does not fall back to adding the item as a
        ' plain line.
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Return True
        End If

        Dim dtodrdtlTemp As DataTable
        dtodrdtlTemp = _dtOdrDtl.Copy 'create a new copy to add all qty lines. if failed to commit, cancel
        dtodrdtlTemp.Clear()

        Dim drTmp As DataRow
        Dim nCmbGrpID As Integer
        ' The parent line and all its child lines carry this same group number, which ties the
        ' combo together in the order.
        nCmbGrpID = GetNextMnCmbGpID()

        Dim ds As DataSet
        ds = New DataSet

        Dim sz As String

        'item checking
        sz = " Select * from VMnItem " & _
             " where  ktnOpen=1 and mnitmid=" & idParent & "; "
        sz += " Select * from VMapItmPrice " & _
              " where mnitmid=" & idParent & " AND mapItmPriceDefault=1; "
        sz += " Select * from VMapItmCat " & _
              " where mnitmid=" & idParent & "; "
        mdSqlComm.mdSQLFillData(sz, ds, Nothing)

        ' If the item is gone or its kitchen is closed, the user is told to refresh and nothing is
        ' added. The return value is still True, so no plain line is added either.
        If ds.Tables(0).Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", ""), MsgBoxStyle.OkOnly)
            Return True
        End If

        ' The parent line has quantity 1 and carries the default price. The children chosen in the
        ' dialog follow it with their own prices.
        drTmp = dtodrdtlTemp.NewRow

        drTmp("odrdtlDesp1") = ds.Tables(0).Rows(0)("mnitmName")
        drTmp("odrdtlDesp2") = ""
        drTmp("odrdtlDesp3") = ds.Tables(1).Rows(0)("mnPriceName")
        drTmp("odrdtlDisp") = GenDisp(drTmp("odrdtlDesp1"), drTmp("odrdtlDesp2"), drTmp("odrdtlDesp3"))
        drTmp("odrdtlQty") = 1
        drTmp("odrdtlPropAddAmt") = 0
        drTmp("odrdtlPrice") = mdVal(ds.Tables(1).Rows(0)("mapItmPricePrice"))
        drTmp("odrdtlTakeAway") = f._bTakeAway
        drTmp("TakeAway") = If(f._bTakeAway, "P", "")
        drTmp("odrdtlcatMaxPrice") = 0
        drTmp("stoitmid") = 0
        ' The first category mapping is used, or 0 when the item has no category.
        drTmp("catitmid") = If(ds.Tables(2).Rows.Count = 0, 0, ds.Tables(2).Rows(0)("mncatid"))        'HIDDEN 
        drTmp("odrdtlBillNo") = 0
        drTmp("odrdtlSpCat") = 0
        drTmp("odrdtlid") = 0
        drTmp("odrdtlQtyPaid") = 0
        drTmp("pnthdrid") = 0
        drTmp("pntdtlIndex") = 0
        drTmp("odrdtlIndex") = 0
        drTmp("odrdtlRowVer64") = 0
        drTmp("Select") = False
        drTmp("ktnid") = ds.Tables(0).Rows(0)("ktnid")
        drTmp("mnitmid") = ds.Tables(0).Rows(0)("mnitmid")
        drTmp("odrdtlKtnTime") = DBNull.Value
        drTmp("odrdtlCreateTime") = DBNull.Value
        drTmp("odrdtlKtnEnd") = False
        drTmp("odrdtlKtnPrepared") = 0
        drTmp("odrdtlCreateUserDocid") = 0
        drTmp("odrdtlPropMinusAmt") = 0
        drTmp("odrdtlPropMinusPercent") = 0
        ' The line type and odrdtlCmbParent flag mark this row as the head of the group. The child
        ' rows below get the child type and False.
        drTmp("odrdtlLineType") = enumTrnDtlLineType.LineCmbParent
        drTmp("odrdtlCreateUser") = glUsrName  'HIDDEN 
        drTmp("odrdtlCmbParent") = True
        drTmp("odrdtlCmbGp") = nCmbGrpID
        drTmp("odrdtlRdmPoint") = 0
        drTmp("odrdtlRdmPhoneNumber") = ""
        drTmp("odrdtlRdmMbinfid") = 0
        drTmp("odrdtlRdmPsvid") = 0

        drTmp("odrdtlIsSvcChg") = ds.Tables(0).Rows(0)("mnitmSvcChg")
        drTmp("odrdtlIsGovTax") = ds.Tables(0).Rows(0)("mnitmGovTax")
        drTmp("odrdtlSvcChgPercent") = 0
        drTmp("odrdtlSvcChgAmt") = 0
        drTmp("odrdtlSSTCode") = ds.Tables(0).Rows(0)("sstaccCode")
        drTmp("odrdtlSSTPercent") = ds.Tables(0).Rows(0)("sstaccPercent")
        drTmp("odrdtlSSTAmt") = 0
        drTmp("odrdtlSvcTaxPercent") = 0
        drTmp("odrdtlSvcTaxAmt") = 0

        dtodrdtlTemp.Rows.Add(drTmp)


        Dim dsMnItm As DataSet
        ' Each group and each button item chosen in the combo window is visited, and items left at
        ' quantity 0 are skipped.
        For n As Integer = 0 To f._lstCmbGrp.Count - 1
            For i As Integer = 0 To f._lstCmbGrp(n)._cBtItm.Count - 1
                If f._lstCmbGrp(n)._cBtItm(i)._decQty = 0 Then
                    Continue For
                End If

                dsMnItm = New DataSet

                sz = " Select * from VMnItem " & _
                     " where ktnOpen=1 and mnitmid=" & f._lstCmbGrp(n)._cBtItm(i)._nID & "; "
                sz += " Select * from VMapItmCat " & _
                      " where mnitmid=" & f._lstCmbGrp(n)._cBtItm(i)._nID & "; "
                mdSqlComm.mdSQLFillData(sz, dsMnItm, Nothing)

                ' A missing child aborts the whole combo, including the parent line. That happens
                ' before the merge, so _dtOdrDtl stays unchanged.
                If dsMnItm.Tables(0).Rows.Count = 0 Then
                    dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", ""), MsgBoxStyle.OkOnly)
                    Return True
                End If

                ' Assigning Nothing to the decimal sets the free count to 0. A zero-priced child
                ' therefore goes wholly into the charged-line branch below at price 0.
                If f._lstCmbGrp(n)._cBtItm(i)._decPrice = 0 Then
                    f._lstCmbGrp(n)._cBtItm(i)._decFreeItem = Nothing
                End If


                ' The free part of a child becomes its own line priced 0, with the free count as
                ' its quantity.
                If f._lstCmbGrp(n)._cBtItm(i)._decFreeItem > 0 Then
                    drTmp = dtodrdtlTemp.NewRow

                    drTmp("odrdtlDesp1") = f._lstCmbGrp(n)._cBtItm(i)._szDesp1
                    drTmp("odrdtlDesp2") = f._lstCmbGrp(n)._cBtItm(i)._szDesp2
                    drTmp("odrdtlDesp3") = f._lstCmbGrp(n)._cBtItm(i)._szDesp3
                    drTmp("odrdtlDisp") = GenDisp(drTmp("odrdtlDesp1"), drTmp("odrdtlDesp2"), drTmp("odrdtlDesp3"))
                    drTmp("odrdtlQty") = f._lstCmbGrp(n)._cBtItm(i)._decFreeItem
                    drTmp("odrdtlPropAddAmt") = f._lstCmbGrp(n)._cBtItm(i)._decPropAmt
                    drTmp("odrdtlPrice") = 0
                    drTmp("odrdtlTakeAway") = f._bTakeAway
                    drTmp("TakeAway") = If(f._bTakeAway, "P", "")
                    drTmp("odrdtlcatMaxPrice") = 0
                    drTmp("stoitmid") = 0
                    drTmp("catitmid") = If(dsMnItm.Tables(1).Rows.Count = 0, 0, dsMnItm.Tables(1).Rows(0)("mncatid"))        'HIDDEN 
                    drTmp("odrdtlBillNo") = 0
                    drTmp("odrdtlSpCat") = 0
                    drTmp("odrdtlid") = 0
                    drTmp("odrdtlQtyPaid") = 0
                    drTmp("pnthdrid") = 0
                    drTmp("pntdtlIndex") = 0
                    drTmp("odrdtlIndex") = 0
                    drTmp("odrdtlRowVer64") = 0
                    drTmp("Select") = False
                    drTmp("ktnid") = f._lstCmbGrp(n)._cBtItm(i)._nKtnID
                    drTmp("mnitmid") = f._lstCmbGrp(n)._cBtItm(i)._nID
                    drTmp("odrdtlKtnTime") = DBNull.Value
                    drTmp("odrdtlCreateTime") = DBNull.Value
                    drTmp("odrdtlKtnEnd") = False
                    drTmp("odrdtlKtnPrepared") = 0
                    drTmp("odrdtlCreateUserDocid") = 0
                    drTmp("odrdtlPropMinusAmt") = 0
                    drTmp("odrdtlPropMinusPercent") = 0
                    drTmp("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild
                    drTmp("odrdtlCreateUser") = glUsrName 'HIDDEN 
                    drTmp("odrdtlCmbParent") = False
                    drTmp("odrdtlCmbGp") = nCmbGrpID
                    drTmp("odrdtlRdmPoint") = 0
                    drTmp("odrdtlRdmPhoneNumber") = ""
                    drTmp("odrdtlRdmMbinfid") = 0
                    drTmp("odrdtlRdmPsvid") = 0

                    drTmp("odrdtlIsSvcChg") = dsMnItm.Tables(0).Rows(0)("mnitmSvcChg")
                    drTmp("odrdtlIsGovTax") = dsMnItm.Tables(0).Rows(0)("mnitmGovTax")
                    drTmp("odrdtlSvcChgPercent") = 0
                    drTmp("odrdtlSvcChgAmt") = 0
                    drTmp("odrdtlSSTCode") = dsMnItm.Tables(0).Rows(0)("sstaccCode")
                    drTmp("odrdtlSSTPercent") = dsMnItm.Tables(0).Rows(0)("sstaccPercent")
                    drTmp("odrdtlSSTAmt") = 0
                    drTmp("odrdtlSvcTaxPercent") = 0
                    drTmp("odrdtlSvcTaxAmt") = 0

                    dtodrdtlTemp.Rows.Add(drTmp)
                End If

                ' The rest of the quantity becomes a second line at the chosen price. For example,
                ' quantity 3 with 1 free at 2.50 gives a free line of qty 1 at 0 and a line of qty
                ' 2 at 2.50. When the free count covers the whole quantity, no priced line is
                ' made.
                If f._lstCmbGrp(n)._cBtItm(i)._decQty - f._lstCmbGrp(n)._cBtItm(i)._decFreeItem > 0 Then
                    drTmp = dtodrdtlTemp.NewRow

                    drTmp("odrdtlDesp1") = f._lstCmbGrp(n)._cBtItm(i)._szDesp1
                    drTmp("odrdtlDesp2") = f._lstCmbGrp(n)._cBtItm(i)._szDesp2
                    drTmp("odrdtlDesp3") = f._lstCmbGrp(n)._cBtItm(i)._szDesp3
                    drTmp("odrdtlDisp") = GenDisp(drTmp("odrdtlDesp1"), drTmp("odrdtlDesp2"), drTmp("odrdtlDesp3"))
                    drTmp("odrdtlQty") = f._lstCmbGrp(n)._cBtItm(i)._decQty - f._lstCmbGrp(n)._cBtItm(i)._decFreeItem
                    drTmp("odrdtlPropAddAmt") = f._lstCmbGrp(n)._cBtItm(i)._decPropAmt
                    drTmp("odrdtlPrice") = f._lstCmbGrp(n)._cBtItm(i)._decPrice
                    drTmp("odrdtlTakeAway") = f._bTakeAway
                    drTmp("TakeAway") = If(f._bTakeAway, "P", "")
                    drTmp("odrdtlcatMaxPrice") = 0
                    drTmp("stoitmid") = 0
                    drTmp("catitmid") = If(dsMnItm.Tables(1).Rows.Count = 0, 0, dsMnItm.Tables(1).Rows(0)("mncatid"))        'HIDDEN 
                    drTmp("odrdtlBillNo") = 0
                    drTmp("odrdtlSpCat") = 0
                    drTmp("odrdtlid") = 0
                    drTmp("odrdtlQtyPaid") = 0
                    drTmp("pnthdrid") = 0
                    drTmp("pntdtlIndex") = 0
                    drTmp("odrdtlIndex") = 0
                    drTmp("odrdtlRowVer64") = 0
                    drTmp("Select") = False
                    drTmp("ktnid") = f._lstCmbGrp(n)._cBtItm(i)._nKtnID
                    drTmp("mnitmid") = f._lstCmbGrp(n)._cBtItm(i)._nID
                    drTmp("odrdtlKtnTime") = DBNull.Value
                    drTmp("odrdtlCreateTime") = DBNull.Value
                    drTmp("odrdtlKtnEnd") = False
                    drTmp("odrdtlKtnPrepared") = 0
                    drTmp("odrdtlCreateUserDocid") = 0
                    drTmp("odrdtlPropMinusAmt") = 0
                    drTmp("odrdtlPropMinusPercent") = 0
                    drTmp("odrdtlLineType") = enumTrnDtlLineType.LineCmbChild
                    drTmp("odrdtlCreateUser") = glUsrName  'HIDDEN 
                    drTmp("odrdtlCmbParent") = False
                    drTmp("odrdtlCmbGp") = nCmbGrpID
                    drTmp("odrdtlRdmPoint") = 0
                    drTmp("odrdtlRdmPhoneNumber") = ""
                    drTmp("odrdtlRdmMbinfid") = 0
                    drTmp("odrdtlRdmPsvid") = 0

                    drTmp("odrdtlIsSvcChg") = dsMnItm.Tables(0).Rows(0)("mnitmSvcChg")
                    drTmp("odrdtlIsGovTax") = dsMnItm.Tables(0).Rows(0)("mnitmGovTax")
                    drTmp("odrdtlSvcChgPercent") = 0
                    drTmp("odrdtlSvcChgAmt") = 0
                    drTmp("odrdtlSSTCode") = dsMnItm.Tables(0).Rows(0)("sstaccCode")
                    drTmp("odrdtlSSTPercent") = dsMnItm.Tables(0).Rows(0)("sstaccPercent")
                    drTmp("odrdtlSSTAmt") = 0
                    drTmp("odrdtlSvcTaxPercent") = 0
                    drTmp("odrdtlSvcTaxAmt") = 0

                    dtodrdtlTemp.Rows.Add(drTmp)
                End If

            Next
        Next

        ' All the new lines are appended to the order in one step, only after every item has been
        ' checked.
        _dtOdrDtl.Merge(dtodrdtlTemp, True)

        ' The grid, totals and button states are redrawn so the new combo shows at once.
        LVRefresh()
        Return True
    End Function

    ''' <summary>
    ''' Redraws the order grid and totals through clsMain.LVRefresh, then sets which action buttons
    ''' are usable and fills the deposit and balance labels.
    ''' </summary>
    Private Sub LVRefresh()
        ' The shared refresh routine needs one more label than this form shows, so a throwaway one
        ' is passed.
        Dim lbTemp As New Label
        clsMain.LVRefresh(Me, dgOrder, lbHdrTaxFee, lbTotalPrice, lbHdrClosed, lbItemMsg, _
                  lbCst, lbTableNo, lbTblRefNo, lbTemp)

        Dim bCheckClose As Boolean
        If dgOrder.Rows.Count > 0 Then
            bCheckClose = True
            For Each dr As DataRow In _dtOdrDtl.Rows
                If bCheckClose = True Then
                    bCheckClose = (dr("odrdtlQtyPaid") = dr("odrdtlQty"))
                End If
            Next
            lbHdrClosed.Visible = bCheckClose

            ' When GetKeyCode returns this code, table control is enabled whatever the user level.
            If clsKeyCode.GetKeyCode() = "Kny6W" Then
                btTblCtrl.Enabled = True
            Else
                ' glUsrLevel is a bit mask, and each permission is tested by And-ing it with its
                ' flag.
                If (glUsrLevel And enumUsrLevel.LevelCanSplitAndMoveTable) = 0 Then
                    btTblCtrl.Enabled = False
                Else
                    btTblCtrl.Enabled = True
                End If
            End If

            ' A finished order is locked through EnableTable(False) rather than button by button.
            If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then
                EnableTable(False)
            Else
                bCheckClose = lbHdrClosed.Visible
                btAddDiscount.Enabled = True
                btDelRow.Enabled = True
                btDelRowOpt.Enabled = True
                btQty.Enabled = True
                btEdit.Enabled = True
                If (glUsrLevel And enumUsrLevel.LevelCanDoSalesInvoice) = 0 Then
                    btInvoice.Enabled = False
                    btKnockOff.Enabled = False
                Else
                    btInvoice.Enabled = Not bCheckClose
                    btKnockOff.Enabled = True
                End If

                ' Without the permission these buttons are not touched here, so they keep whatever
                ' state they already had.
                If (glUsrLevel And enumUsrLevel.LevelCanPrintBill) <> 0 Then
                    btBill.Enabled = Not bCheckClose
                End If
                If (glUsrLevel And enumUsrLevel.LevelCanPayCash) <> 0 Then
                    btCash.Enabled = Not bCheckClose
                    btCashOpt.Enabled = Not bCheckClose
                    btPaidDebitCard.Enabled = Not bCheckClose
                End If
            End If
        Else
            ' With an empty grid nothing can be edited, discounted or paid, so every action button
            ' is disabled.
            If clsKeyCode.GetKeyCode() = "Kny6W" Then
                btTblCtrl.Enabled = True
            Else
                btTblCtrl.Enabled = False
            End If
            btAddDiscount.Enabled = False
            btDelRow.Enabled = False
            btDelRowOpt.Enabled = False
            btCash.Enabled = False
            btPaidDebitCard.Enabled = False
            btInvoice.Enabled = False
            btBill.Enabled = False
            btCashOpt.Enabled = False
            btQty.Enabled = False
            btEdit.Enabled = False
        End If

        'display total amount
        If _dtOdrHdr.Rows.Count = 0 Then
            lbDpstTitle.Visible = False
            lbDpstAmt.Visible = False
            lbDpstAmt.Text = ""
            lbBalAmt.Text = ""
        Else
            Dim decDepositAmt As Decimal
            Dim nTotalQty As Decimal

            decDepositAmt = 0
            ' In the barcode start-up type, a positive odrhdrMoney1 is the deposit alone, and the
            ' balance is the deposit minus the rounded total. For example, 100.00 deposit on 80.00
            ' shows 20.00.
            If gStartUpType = enumStartUpType.POS_MSSGWithBarcode AndAlso mdVal(_dtOdrHdr.Rows(0)("odrhdrMoney1")) > 0 Then
                decDepositAmt = CDec(mdVal(_dtOdrHdr.Rows(0)("odrhdrMoney1")))
                lbDpstTitle.Visible = True
                lbDpstAmt.Visible = True
                lbDpstAmt.Text = decDepositAmt.ToString("#,##0.00;-#,##0.00")
                lbBalTitle.Text = mdTools.mdGetLangString(Me.Name, "lbBalTitle", "")
                lbBalAmt.Text = (decDepositAmt - _decRoundAmount).ToString("#,##0.00;-#,##0.00")
            Else
                ' Otherwise the deposit is the form's deposit plus odrhdrMoney2 when present, and
                ' the balance is the rounded total minus it. For example, 80.00 total less 30.00
                ' deposit shows 50.00.
                decDepositAmt += _decDepositAmt

                If _dtOdrHdr.Rows(0)("odrhdrMoney2") IsNot DBNull.Value Then decDepositAmt += mdVal(_dtOdrHdr.Rows(0)("odrhdrMoney2"))

                If decDepositAmt > 0 Then
                    lbDpstTitle.Visible = True
                    lbDpstAmt.Visible = True
                    lbDpstAmt.Text = decDepositAmt.ToString("#,##0.00;-#,##0.00")
                    lbBalTitle.Text = mdTools.mdGetLangString(Me.Name, "lbBalTitle", "")
                    lbBalAmt.Text = (_decRoundAmount - decDepositAmt).ToString("#,##0.00;-#,##0.00")
                Else
                    lbDpstTitle.Visible = False
                    lbDpstAmt.Visible = False
                    lbDpstAmt.Text = ""
                    ' With no deposit, the balance label shows the total quantity of all lines
                    ' instead. For example, 3.5 shows as "3.5" and 2 as "2", and a zero total
                    ' leaves the label blank.
                    nTotalQty = mdVal(_dtOdrDtl.Compute("SUM(odrdtlQty)", ""))
                    lbBalTitle.Text = mdTools.mdGetLangString(Me.Name, "TotalQuantity", "")
                    If nTotalQty = 0 Then
                        lbBalAmt.Text = ""
                    Else
                        lbBalAmt.Text = nTotalQty.ToString("##0.####")
                    End If
                End If
            End If
        End If

        ' The header labels are refreshed last, after the line data has been redrawn.
        RefreshHeader()
    End Sub

    ''' <summary>
    ''' Builds the grid text for a line. The name comes first, then the property codes converted for
    ''' display, then the third text. A line break is added before the second or third part only
    ''' when that part's raw text is non-empty.
    ''' </summary>
    Private Function GenDisp(ByVal sz1 As String, ByVal sz2 As String, ByVal sz3 As String) As String
        GenDisp = sz1
        If sz2 <> "" Then GenDisp &= vbCrLf
        GenDisp &= clsCommon.PropCodeToView(sz2, enumPropListType.Comma)
        If sz3 <> "" Then GenDisp &= vbCrLf
        GenDisp &= sz3
    End Function

    ''' <summary>The combo items offered with menu item nMnItmID (none for an item without combo).</summary>
    Private Function GetCmbItem(ByVal nMnItmID As Integer) As DataTable
        ' Rows come sorted by child group and then by index within the group, and the same
        ' parameter is bound as @p0.
        Return mdSqlComm.mdSQLFillParam(" SELECT * FROM VMapMnCmb WHERE mncmbParentid=@p0 ORDER BY mncmbChildGrp, mncmbChildIndex ", nMnItmID).Tables(0)
    End Function

    ''' <summary>
    ''' Caches the menu and store categories and the promotion schedule, and shows the top-level menu
    ''' categories as buttons; a category opens its items (MnCatClick), an item goes into the order
    ''' (MnItmClick).
    ''' </summary>
    Private Sub InitItem()
        ' Categories, store categories and the active promotion schedule lines are fetched in one
        ' call as three result sets.
        Dim ds As New DataSet
        mdSQLFillData(" Select * from VMnCatOrder where mncatActive<>0 Order by mncatIndex; " & _
                      " SELECT *, N'' AS mncatPrefix FROM VStoItmCat WHERE stoitmCatActive=1 ORDER BY stoitmCatIndex; " & _
                      " Select * from VPmtSchdDtl where pmtschdhdrActive=1 and pmtschdhdrDateFrom<Getdate(); ", ds, Nothing)
        ' The category tables merge with Ignore, so they keep only their own columns and DispName
        ' must already be one of them. The promotion table takes any new columns with Add.
        _dtMnCat.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)
        _dtStoCat.Merge(ds.Tables(1), False, MissingSchemaAction.Ignore)
        _dtPmt.Merge(ds.Tables(2), False, MissingSchemaAction.Add)
        For Each dr As DataRow In _dtStoCat.Rows
            dr("DispName") = dr("stoitmCatName")
        Next

        ctlBtnAryCat.Clear()
        For Each dr As DataRow In _dtMnCat.Rows
            dr("DispName") = dr("mncatName")
            ' Only top-level categories get a button here. Sub-categories stay in _dtMnCat and
            ' show up when their parent is clicked.
            If mdVal(dr("mncatParentid")) > 0 Then Continue For
            AddBtItm(ctlBtnAryCat, ctrlBtnAry.enumBtnType.Cat, dr("mncatName"), dr("mncatid"), dr("mncatid"), dr("ktnid"), dr("mncatBackColor"), dr("mncatForeColor"), dr("mncatTN"))
        Next
        ctlBtnAryCat.ArrangeBtn()
    End Sub

    ''' <summary>
    ''' The id, colour and image arguments arrive as Object because they come straight from data
    ''' rows, and they are converted through mdVal or checked for DBNull.
    ''' </summary>
    Private Sub AddBtItm(ByVal ctlAry As ctrlBtnAry, ByVal nType As ctrlBtnAry.enumBtnType, ByVal szText As String, ByVal nID As Integer, ByVal nCatid As Integer, _
                         ByVal ktnid As Object, ByVal nBackColor As Object, ByVal nForeColor As Object, ByVal bImg As Object)
        Dim btm As New ctrlBtnAry.clsBtItm
        btm._nType = nType
        ' "&" is doubled so the button shows it instead of underlining the next letter.
        btm._szText = szText.Replace("&", "&&")
        btm._nID = nID
        btm._nSpCatid = nCatid
        btm._ktnid = mdVal(ktnid)
        btm._nBackColor = mdVal(nBackColor)
        btm._nForeColor = mdVal(nForeColor)
        If bImg IsNot Nothing AndAlso bImg IsNot DBNull.Value Then btm._imgButton = clsCommon.ConvertByteArrayToImage(bImg)
        ' Each button item keeps a link to the list it belongs to and is appended to it, so the
        ' array lays buttons out in the order they are added.
        btm._cParentBtItm = ctlAry._cParentBtItm
        ctlAry._cParentBtItm.Add(btm)
    End Sub

    ''' <summary>Shows the items and sub-categories of the category clicked.</summary>
    Public Sub MnCatClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The clicked button's tag holds the category id, which is used as @p0 in both queries.
        Dim nCatid As Integer = CType(sender.Tag, ctrlBtnAry.clsBtItm)._nID
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " Select * from VMapCatItmOrder where mncatid=@p0 and mnitmActive<>0 and mnitmHide=0 Order by mnitmSortOrder; " & _
            " Select * from VMnCatOrder where mncatParentid=@p0 and mncatActive<>0 Order by mncatIndex; ", nCatid)
        ' An empty category leaves the current buttons as they are.
        If ds.Tables(0).Rows.Count = 0 AndAlso ds.Tables(1).Rows.Count = 0 Then Exit Sub

        ctlBtnAryItm.Clear()
        ' The category button that was clicked is recorded on the item array.
        ctlBtnAryItm._cParentBtItm._btFromBtn = CType(sender, Button)
        ' In swap mode the items cover the categories, so a Back button comes first.
        If gbcatItmSwap Then
            AddBtItm(ctlBtnAryItm, ctrlBtnAry.enumBtnType.MnItm, "Back", 0, 0, 0, 0, 0, Nothing)
            ctlBtnAryItm._cParentBtItm._lstBtItm(0)._nBtnBit = ctrlBtnAry.enumBtnBit.BitBack
        End If
        ' Sub-categories are placed before the items, each in its own sort order.
        For Each dr As DataRow In ds.Tables(1).Rows
            AddBtItm(ctlBtnAryItm, ctrlBtnAry.enumBtnType.Cat, dr("mncatName"), dr("mncatid"), dr("mncatid"), dr("ktnid"), dr("mncatBackColor"), dr("mncatForeColor"), dr("mncatTN"))
        Next
        For Each dr As DataRow In ds.Tables(0).Rows
            AddBtItm(ctlBtnAryItm, ctrlBtnAry.enumBtnType.MnItm, dr("mnitmName"), dr("mnitmid"), nCatid, dr("ktnid"), dr("mnitmBackColor"), dr("mnitmForeColor"), dr("mnitmTN"))
        Next
        ctlBtnAryItm.ArrangeBtn()
        ' In swap mode the item buttons replace the category buttons until Back is pressed.
        If gbcatItmSwap Then
            ctlBtnAryCat.Visible = False
            ctlBtnAryItm.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Adds the clicked menu item to the order: a combo item through the combo window, any other
    ''' one through MnItmSel. Back returns to the categories.
    ''' </summary>
    Public Sub MnItmClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim btm As ctrlBtnAry.clsBtItm = CType(sender.Tag, ctrlBtnAry.clsBtItm)
        If btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitBack Then
            ctlBtnAryCat.Visible = True
            ctlBtnAryItm.Visible = False
            Exit Sub
        End If
        ' Nothing is added when every line is already paid or when there is no order header.
        If lbHdrClosed.Visible OrElse _dtOdrHdr.Rows.Count = 0 Then Exit Sub
        ' DoMnCmbNew returns False only for an item without combo rows. Combo orders, cancelled
        ' dialogs and out-of-date items all return True, so none of them falls through to
        ' MnItmSel.
        If DoMnCmbNew(sender, btm._nID) = False Then
            MnItmSel(btm._nID, 0, btm._nSpCatid, "", False, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' One more than the highest odrdtlCmbGp in the order, as in frmEOrder_AutoSend, so a new combo
    ''' never shares a group; 1 on an empty order.
    ''' </summary>
    Private Function GetNextMnCmbGpID() As Integer
        Dim nCmbGpID As Integer = 0
        For i As Integer = 0 To _dtOdrDtl.Rows.Count - 1
            ' A scan of all lines finds the highest group number. For example, groups 0, 3 and 1
            ' give 4.
            If _dtOdrDtl.Rows(i).Item("odrdtlCmbGp") > nCmbGpID Then nCmbGpID = _dtOdrDtl.Rows(i).Item("odrdtlCmbGp")
        Next
        Return nCmbGpID + 1
    End Function
End Class
