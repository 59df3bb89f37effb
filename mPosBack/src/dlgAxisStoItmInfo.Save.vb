' Validates the stock item dialog's fields and saves the item by building one T-SQL batch that
' runs as a single transaction through mdSQLTransEndRet. The batch takes an application lock and
' sets or checks the item id. It rejects a duplicate barcode, code or name by returning a message
' row. Otherwise it inserts a new item, with its moving-average row and, when given, an opening
' stock transaction, or updates an existing one, for one branch or for each branch in _dtGrpEdit.
' Its last statement selects the item id, so an Integer result means success and a string result
' is the message of whichever check rolled back. An edit whose short code matches patterned codes
' can be handed to UpdateLens instead.
Partial Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the batch returns an Integer id or when UpdateLens succeeds. Each
    ''' validation failure shows a message and leaves while the result is still False, before
    ''' mdWait(True) is reached.
    ''' </summary>
    Private Function Save() As Boolean
        Dim szSQLCmd As String, cnt%
        Dim szInstName As String, szInstValue As String
        Dim szGrpInstName As String, szGrpInstValue As String, szGrpSet As String
        Dim szUpdStk As String, nInt%, objRet
        Save = False
        Dim Tmp As String

        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "ProductNameCannotEmpty", "Product Name Cannot Empty"), vbExclamation)
            Exit Function
        End If
        If sluCat.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "CategoryCannotEmpty", "Category Cannot Empty"), vbExclamation)
            Exit Function
        End If
        If cbUnit.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "UnitCannotEmpty", "Unit Cannot Empty"), vbExclamation)
            Exit Function
        End If
        If txtQtyInStore.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "QtyInStoreCannotEmpty", "QtyInStore Cannot Empty"), vbExclamation)
            Exit Function
        End If
        ' The selling price is required only while its box is enabled.
        If txtSellPrice.Enabled = True Then
            If txtSellPrice.Text.Trim = "" Then
                MsgBox(mdTools.mdGetLangString(Me.Name, "SellingPriceCannotEmpty", "Selling Price Cannot Empty"), vbExclamation)
                Exit Function
            End If

        End If

        ' A new item that opens with a non-zero quantity needs a cost in txtMvAvg, because that
        ' value becomes the moving average, the cost price and the cost of the opening stock
        ' transaction.
        If (_nId = 0) Then
            If mdVal(txtQtyInStore.Text) <> 0 AndAlso mdVal(txtMvAvg.Text) = 0 Then
                MsgBox(mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CostPriceCannotBeEmpty", "Cost Cannot Be Empty")), MsgBoxStyle.Exclamation)
                Exit Function
            End If

        End If

        ' For anything but a stock item, the quantity, reorder and order-quantity boxes are
        ' blanked. The reorder and order quantities are then written as null, and no opening stock
        ' transaction is added.
        If cbStoItmType.Text <> "Stock Item" Then
            txtQtyInStore.Text = ""
            txtReOrder.Text = ""
            txtOrderQty.Text = ""
        End If

        ' The pattern is the entered code, then anything, then a dash, four single characters, a
        ' dash and three characters. For example, code "AB" matches "AB12-ABCD-XYZ". If such rows
        ' exist and the user agrees, UpdateLens replaces the normal save and its result is
        ' returned directly. If the user declines, the normal save continues.
        If _nId <> 0 Then
            If txtCode.Text.Trim.Length <= _nCodeLength Then
                Tmp = "SELECT COUNT(*) FROM TStoItmAcc WHERE stoitmCode LIKE '" & mdSQLMkStr(txtCode.Text.Trim) & "%-____-___' AND bchid=" & _nRefBchid
                Dim dt As DataTable = New DataTable
                mdSQLFillData(Tmp, dt, Nothing)
                If dt(0)(0) > 0 Then
                    If MsgBox("Are you sure to UPDATE ALL Lens Records? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        If UpdateLens() Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            End If
        End If

        szInstName = ""
        szInstValue = ""
        szSQLCmd = ""
        szUpdStk = ""
        mdWait(True)

        ' All variables are declared before the transaction starts so that every later statement
        ' in the same batch can use them.
        szUpdStk = szUpdStk + " declare @dbid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @stoitmid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @Count int " & vbCrLf
        szUpdStk = szUpdStk + " declare @subid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @cstsprid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @itmtypeid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @itmgrpid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @docUserNameid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @stoitmCatid int " & vbCrLf
        szUpdStk = szUpdStk + " declare @StoTransid int " & vbCrLf

        szUpdStk = szUpdStk + " begin transaction " & vbCrLf
        ' The exclusive lock is owned by the transaction and waits up to 10000 ms. It serializes
        ' concurrent saves, so the max+1 ids computed below cannot be taken twice. A negative
        ' result means the lock was not granted, and the batch rolls back and returns a message.
        szUpdStk = szUpdStk + " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexStockItem',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szUpdStk = szUpdStk + " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' For a new item the id is one more than the branch's highest id below a fixed ceiling.
        ' For example, a highest id of 120 gives 121, and an empty branch gives 0+1 = 1.
        If (_nId = 0) Then
            szUpdStk = szUpdStk + " select @stoitmid=(ISNULL((Select max(stoitmid) From TStoItmAcc where bchid=" & _nRefBchid & " AND stoitmid<CAST(0x7FFFFBFF as int)),0)) " & vbCrLf
            szUpdStk = szUpdStk + " select @stoitmid=@stoitmid + 1 " & vbCrLf
        Else
            szUpdStk = szUpdStk + " select @stoitmid= " & _nId & vbCrLf
            ' If no row still carries the stored row version _nRowVer, the item changed after it
            ' was loaded, and the batch rolls back with a refresh message.
            szUpdStk = szUpdStk + " select @Count=(Select count(*) From TStoItmAcc Where stoitmRowVer=" & _nRowVer & " and bchid=" & _nRefBchid & " ) " & vbCrLf
            szUpdStk = szUpdStk + " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "Item Updated Need Refresh")) & "' RETURN END " & vbCrLf

        End If

        If sluSpr.EditValue Is Nothing Then
            szUpdStk = szUpdStk + " select @cstsprid=0; " & vbCrLf
        Else
            szUpdStk = szUpdStk + (" select @cstsprid=(" & sluSpr.EditValue & "); " & vbCrLf)
        End If

        ' The barcode must be unique only among sellable items of the branch, and only when this
        ' item is itself sellable. Excluding @stoitmid lets an item keep its own barcode.
        If txtBarcode1.Text.Trim <> "" And ckCanSell.Checked = True Then
            szUpdStk = szUpdStk & " select @Count=(Select count(*) From TStoItmAcc Where stoitmCanSell=1 and stoitmBarCode=N'" & mdSQLMkStr(txtBarcode1.Text.Trim) & "' and stoitmid<>@stoitmid and bchid=" & _nRefBchid & " ) " & vbCrLf
            szUpdStk = szUpdStk + " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "SQLBarcodeAlreadyInUse", "SQL Barcode Already In Use")) & "' RETURN END " & vbCrLf

        End If
        ' The type id is looked up within the branch. If no type matches, the subquery gives null,
        ' not 0.
        If sluType.EditValue IsNot Nothing Then
            szUpdStk = szUpdStk + (" select @itmtypeid=(Select itmtypeid From TItmType Where itmtypeid=" & sluType.EditValue & " and bchid=" & _nRefBchid & " ) " & vbCrLf)
        Else
            szUpdStk = szUpdStk + " set @itmtypeid=0; " & vbCrLf
        End If

        If sluGrp.EditValue IsNot Nothing Then
            szUpdStk = szUpdStk + (" select @itmgrpid=" & sluGrp.EditValue & "; " & vbCrLf)
        Else
            szUpdStk = szUpdStk + " set @itmgrpid=0; " & vbCrLf
        End If

        ' Code and name uniqueness is checked per ktnid and branch. The messages are the literal
        ' keys ItemCodeAlreadyExist and ItemNameAlreadyExist, not translated text, so the result
        ' can be compared with "ItemCodeAlreadyExist" after execution.
        szUpdStk = szUpdStk & " select @Count=(Select count(*) From TStoItmAcc Where " _
            & " stoitmCode=N'" & mdSQLMkStr(txtCode.Text.Trim) & "' and ktnid=" & _nKtnId _
            & " and stoitmid<>@stoitmid and bchid=" & _nRefBchid & ") " & vbCrLf
        szUpdStk = szUpdStk & " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'ItemCodeAlreadyExist' RETURN END " & vbCrLf

        szUpdStk = szUpdStk & " select @Count=(Select count(*) From TStoItmAcc Where " _
                     & " stoitmName=N'" & mdSQLMkStr(txtName.Text.Trim) & "' and ktnid=" & _nKtnId _
                     & " and stoitmid<>@stoitmid and bchid=" & _nRefBchid & ") " & vbCrLf
        szUpdStk = szUpdStk & " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'ItemNameAlreadyExist' RETURN END " & vbCrLf

        ' The category is accepted only if it belongs to the same ktnid and branch. Otherwise
        ' @stoitmCatid stays null.
        szUpdStk = szUpdStk + (" select @stoitmCatid=(Select stoitmCatid From TStoItmCat Where " _
                            & " stoitmCatid=" & sluCat.EditValue _
                            & " and ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & "); " & vbCrLf)
        ' The next stock transaction id is computed on every save, although only a new stock item
        ' with a quantity uses it.
        szUpdStk = szUpdStk + " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & _nRefBchid & " ),0))+1; " & vbCrLf
        ' Each call adds a column to the insert name and value lists and to the update set list in
        ' szSQLCmd. Calls whose value is a T-SQL variable, null or GETDATE() pass True, and those
        ' with plain field values pass False.
        Call mdDBInstString(szInstName, szInstValue, "stoitmid", "@stoitmid", szSQLCmd, True)
        Call mdDBInstString(szInstName, szInstValue, "stoitmName", txtName.Text.Trim, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmRcpName", txtName.Text.Trim, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmKtnName", "", szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCode", txtCode.Text.Trim, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmBarCode", txtBarcode1.Text.Trim, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmPLU", "", szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCommission", mdVal(txtCommission.Text), szSQLCmd, False)
        ' Each commission type flag stores 1 when the first combo entry is selected and 0 for any
        ' other entry.
        Call mdDBInstString(szInstName, szInstValue, "stoitmTypeCommissionPercent", If(Me.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCommission2", mdVal(txtCommission2.Text), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmTypeCommissionPercent2", If(Me.cbTypeCommissionPercent2.SelectedIndex = 0, 1, 0), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCommission3", mdVal(txtCommission3.Text), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmTypeCommissionPercent3", If(Me.cbTypeCommissionPercent3.SelectedIndex = 0, 1, 0), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmPmtCommission", mdVal(txtPmtComm.Text), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmTypePmtCommPercent", If(Me.cbTypePmtCommPercent.SelectedIndex = 0, 1, 0), szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmPointPrice", 0, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmTypePointPricePercent", 0, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmSvcChg", False, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmGovTax", ckGovTax.Checked, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmHide", ckHide.Checked, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCanSell", ckCanSell.Checked, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmCanPrint", ckCanPrint.Checked, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmActive", ckActive.Checked, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmBackColor", 0, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmForeColor", 0, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "cstsprid", "@cstsprid", szSQLCmd, True)
        Call mdDBInstString(szInstName, szInstValue, "itmtypeid", "@itmtypeid", szSQLCmd, True)
        Call mdDBInstString(szInstName, szInstValue, "itmgrpid", "@itmgrpid", szSQLCmd, True)
        Call mdDBInstString(szInstName, szInstValue, "stoitmMemo", txtMemo.Text.Trim, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmMemo1", txtMemo1.Text.Trim, szSQLCmd, False)
        If txtReOrder.Text.Trim = "" Then
            Call mdDBInstString(szInstName, szInstValue, "stoitmReOrder", "null", szSQLCmd, True)
        Else
            Call mdDBInstString(szInstName, szInstValue, "stoitmReOrder", mdVal(txtReOrder.Text), szSQLCmd, False)
        End If
        If txtOrderQty.Text.Trim = "" Then
            Call mdDBInstString(szInstName, szInstValue, "stoitmOrderQty", "null", szSQLCmd, True)
        Else
            Call mdDBInstString(szInstName, szInstValue, "stoitmOrderQty", mdVal(txtOrderQty.Text), szSQLCmd, False)
        End If
        If txtSellPrice.Text.Trim = "" Then
            Call mdDBInstString(szInstName, szInstValue, "stoitmPrice", "null", szSQLCmd, True)
        Else
            Call mdDBInstString(szInstName, szInstValue, "stoitmPrice", mdVal(txtSellPrice.Text), szSQLCmd, False)
        End If
        If (txtMinSellPrice.Text.Trim = "") Then
            Call mdDBInstString(szInstName, szInstValue, "stoitmMinPrice", "null", szSQLCmd, True)
        Else
            Call mdDBInstString(szInstName, szInstValue, "stoitmMinPrice", mdVal(txtMinSellPrice.Text), szSQLCmd, False)
        End If
        Call mdDBInstString(szInstName, szInstValue, "stoitmCatid", "@stoitmCatid", szSQLCmd, True)
        Call mdDBInstString(szInstName, szInstValue, "stoitmUnitID", cbUnit.SelectedValue, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmSyncFlag", 0, szSQLCmd, False)

        ' The type comes from the combo box when it is visible, and otherwise from the read-only
        ' text box. Both map "Stock Item" to StoItmSto and anything else to StoItmSvc.
        If cbStoItmType.Visible = True Then
            If cbStoItmType.Text = "Stock Item" Then
                Call mdDBInstString(szInstName, szInstValue, "stoitmType", mdConst.enumStoItmType.StoItmSto, szSQLCmd, False)
            Else
                Call mdDBInstString(szInstName, szInstValue, "stoitmType", mdConst.enumStoItmType.StoItmSvc, szSQLCmd, False)
            End If
        Else
            If txtStoItmType.Text = "Stock Item" Then
                Call mdDBInstString(szInstName, szInstValue, "stoitmType", mdConst.enumStoItmType.StoItmSto, szSQLCmd, False)
            Else
                Call mdDBInstString(szInstName, szInstValue, "stoitmType", mdConst.enumStoItmType.StoItmSvc, szSQLCmd, False)
            End If
        End If

        Call mdDBInstString(szInstName, szInstValue, "stoitmGSTPchid", 12, szSQLCmd, False)
        Call mdDBInstString(szInstName, szInstValue, "stoitmGSTSpyid", 1, szSQLCmd, False)

        ' The commission level is written only under this key code and when a level is chosen. On
        ' an edit, the existing value is otherwise left unchanged.
        If clsKeyCode.GetKeyCode = "pKhG54" AndAlso sluCommLvl.EditValue IsNot Nothing Then
            Call mdDBInstString(szInstName, szInstValue, "stocommlvlid", sluCommLvl.EditValue, szSQLCmd, False)
        End If
        ' Only a new item gets ktnid, cost price and create date. An edit updates the moving
        ' average but keeps those stored values.
        If _nId = 0 Then
            Call mdDBInstString(szInstName, szInstValue, "ktnid", _nKtnId, szSQLCmd, False)
            Call mdDBInstString(szInstName, szInstValue, "stoitmMvAvg", mdVal(txtMvAvg.Text), szSQLCmd, False)
            Call mdDBInstString(szInstName, szInstValue, "stoitmCostPrice", mdVal(txtMvAvg.Text), szSQLCmd, False)
            Call mdDBInstString(szInstName, szInstValue, "stoitmCreateDate", "GETDATE()", szSQLCmd, True)
            ' bchid is passed with "|" instead of szSQLCmd, so it is added to the insert lists but
            ' not to the update set list.
            If (_szGrpEditName = "") Then
                Call mdDBInstString(szInstName, szInstValue, "bchid", _nRefBchid, "|", False)
                Call mdSQLTransInsert(szUpdStk, "TStoItmAcc", szInstName, szInstValue)
                ' Deleting before inserting ensures that exactly one moving-average row exists for
                ' the id and branch.
                szUpdStk += (" DELETE FROM TStoItmMvg where stoitmid=@stoitmid AND bchid=" & _nRefBchid & vbCrLf)
                szUpdStk += " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                szUpdStk += (" Values (@stoitmid," & mdVal(txtMvAvg.Text) & "," & mdVal(txtMvAvg.Text) & "," & _nRefBchid & ") ; ") & vbCrLf
            Else
                ' The insert lists are copied fresh for each branch, so each row receives only its
                ' own bchid. Every branch gets the same @stoitmid, computed from _nRefBchid alone.
                For nInt = 0 To _dtGrpEdit.Rows.Count - 1
                    szGrpInstName = szInstName
                    szGrpInstValue = szInstValue
                    Call mdDBInstString(szGrpInstName, szGrpInstValue, "bchid", _dtGrpEdit.Rows(nInt).Item("bchid"), "|", False)
                    Call mdSQLTransInsert(szUpdStk, "TStoItmAcc", szGrpInstName, szGrpInstValue)
                    szUpdStk += (" DELETE FROM TStoItmMvg where stoitmid=@stoitmid AND bchid=" & _dtGrpEdit.Rows(nInt).Item("bchid") & vbCrLf)
                    szUpdStk += " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                    szUpdStk += (" Values (@stoitmid," & mdVal(txtMvAvg.Text) & "," & mdVal(txtMvAvg.Text) & "," & _dtGrpEdit.Rows(nInt).Item("bchid") & ") ; ") & vbCrLf
                Next
            End If
        Else    'edit, no more insert
            Call mdDBInstString(szInstName, szInstValue, "stoitmMvAvg", mdVal(txtMvAvg.Text), szSQLCmd, False)
            If (_szGrpEditName = "") Then
                Call mdSQLTransSet(szUpdStk, "TStoItmAcc", szSQLCmd, "stoitmid=@stoitmid and bchid=" & _nRefBchid)
                szUpdStk += (" Update TStoItmMvg SET stoitmMvAvg=" & mdVal(txtMvAvg.Text) & " where stoitmid=@stoitmid and bchid=" & _nRefBchid & vbCrLf)
            Else
                ' szSQLCmd is copied for each branch, so each UPDATE starts from the same set list
                ' and differs only in its bchid filter.
                For nInt = 0 To _dtGrpEdit.Rows.Count - 1
                    szGrpSet = szSQLCmd
                    Call mdSQLTransSet(szUpdStk, "TStoItmAcc", szGrpSet, "stoitmid=@stoitmid and bchid=" & _dtGrpEdit.Rows(nInt).Item("bchid"))
                    szUpdStk += (" Update TStoItmMvg SET stoitmMvAvg=" & mdVal(txtMvAvg.Text) & " where stoitmid=@stoitmid and bchid=" & _dtGrpEdit.Rows(nInt).Item("bchid") & vbCrLf)
                Next
            End If
        End If

        ' Under this key code no opening stock transaction is written.
        If clsKeyCode.GetKeyCode = "pKhG54" Then

        Else
            If _nId = 0 Then
                If mdVal(txtQtyInStore.Text) <> 0 AndAlso cbStoItmType.Text = "Stock Item" = True Then
                    ' This fills @docUserNameid for glUsrName before the INSERT references it.
                    Call clsDBExec.SQLGetDocName(szUpdStk, "@docUserNameid", glUsrName, False)
                    szUpdStk += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                    szUpdStk += " VALUES (@StoTransid," & CStr(mdVal(txtQtyInStore.Text)) _
                                & ", " & CStr(mdVal(txtMvAvg.Text)) _
                                & " ,@stoitmid,0, 0, 0," _
                                & CStr(16) & ",0,GetDate()," _
                                & CStr(_nKtnId) & ",@docUserNameid," _
                                & CStr(_nRefBchid) & " ) " & vbCrLf
                End If
            End If
        End If

        'add comid 45 TStoItmAcc comint32 in this tran
        szUpdStk = szUpdStk + (" Update TCommon set comDateTime=GetDate() where comid=" & 6) + vbCrLf
        ' These TCommon updates run inside the same transaction, so they commit or roll back
        ' together with the item.
        szUpdStk = szUpdStk + (" Update TCommon set comInt32=comInt32+1 where comid=" & 45) + vbCrLf

        szUpdStk = szUpdStk & " COMMIT TRANSACTION " & vbCrLf
        ' The item id is selected only after the commit. Every earlier exit returns a text row
        ' instead, which is how the two outcomes are told apart below.
        szUpdStk = szUpdStk & " Select @stoitmid " & vbCrLf
        objRet = mdSQLTransEndRet(szUpdStk)
        ' Storing the returned id makes a later call to Save update this item instead of inserting
        ' it again.
        If TypeOf objRet Is Integer Then
            _nId = objRet
            Save = True
        Else
            ' In purchase in/out mode, a duplicate code can instead queue the existing item, with
            ' the entered quantity, in _lstInfo and set _bMultiId. Save still returns False in
            ' that case.
            If _bIsPurchaseInOut = True AndAlso objRet = "ItemCodeAlreadyExist" Then
                If MsgBox("Item Code Already Exist, Do you want Add Qty into Purchase In/Out? ", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Dim szSQLCmd1 As String = ""
                    szSQLCmd1 = "Select stoitmid from TStoItmAcc Where stoitmCode=N'" & mdSQLMkStr(txtCode.Text.Trim) & "' and ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & " " & vbCrLf
                    Dim dtSTOITMAERC As New DataTable
                    mdSQLFillData(szSQLCmd1, dtSTOITMAERC, Nothing)
                    If dtSTOITMAERC.Rows.Count > 0 Then
                        Dim objStoItmUnit As clsStoItmInfo
                        objStoItmUnit = New clsStoItmInfo
                        objStoItmUnit.nStoItmId = dtSTOITMAERC(0)(0)
                        objStoItmUnit.nStockQty = mdVal(txtQtyInStore.Text)
                        _lstInfo.Add(objStoItmUnit)
                        _bMultiId = True
                    End If
                End If

            Else
                ' Any other text is one of the localized rollback messages from the batch.
                MsgBox(objRet, MsgBoxStyle.Exclamation)
            End If
        End If

        ' mdWait(False) is reached on every path that passed mdWait(True).
        mdWait(False)
    End Function

End Class
