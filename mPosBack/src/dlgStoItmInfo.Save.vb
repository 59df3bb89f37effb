' Validates the stock item dialog, then builds a single T-SQL batch that saves the item, its
' per-branch cost rows, unit-of-measure rows, bill-of-materials rows and any opening stock, and
' runs it through mdSQLTransEndRet. The batch holds an exclusive application lock inside its own
' transaction, so id allocation and duplicate checks see a stable table. Every server-side check
' that fails rolls back and selects a message string, while success selects the item id. Save
' tells the two outcomes apart by the type of the returned scalar. SaveStoItmMvg is a separate
' parameterized update that touches only the login branch's reorder figures.
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraReports.UI
Imports Newtonsoft.Json

Partial Public Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the batch comes back with an Int32 item id. Every validation failure,
    ''' an unknown item type or a server-side rollback leaves the result False. _nID = 0 selects the
    ''' insert path, and any other value selects the update path.
    ''' </summary>
    Private Function Save() As Boolean
        ' Sets the default result up front, so each early Exit Function or GoTo TransEnd below
        ' reports failure without assigning it again.
        Save = False

        Dim szSQL As String = ""
        Dim nCount As Integer = 0

        ' The client-side checks below all run before mdWait(True), so leaving through Exit
        ' Function here never leaves the wait state switched on.
        If Me.txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "ProductNameCannotEmpty", ""), vbExclamation)
            Exit Function
        End If
        ' Category is required only when the startup flags do not include the retail touch-screen
        ' bit. Even then, items named exactly DISCOUNT or EXTRA CHARGES are exempt, through the
        ' empty Then branch.
        If (gStartUpType And enumStartUpType.POS_RetailTouchScreen) = 0 Then
            If txtName.Text.Trim = "DISCOUNT" Or txtName.Text.Trim = "EXTRA CHARGES" Then
            Else
                If Me.cbCat.Text.Trim = "" Then
                    MsgBox(mdTools.mdGetLangString(Me.Name, "CategoryCannotEmpty", ""), vbExclamation)
                    Exit Function
                End If
            End If
        End If
        If Me.cbUnit.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "UnitCannotEmpty", ""), vbExclamation)
            Exit Function
        End If
        ' Quantity and selling price are required only while their boxes are shown. The selling
        ' price must also be enabled. A hidden box is therefore never blocked for being blank.
        If Me.txtQtyInStore.Visible Then
            If Me.txtQtyInStore.Text.Trim = "" Then
                MsgBox(mdTools.mdGetLangString(Me.Name, "QtyInStoreCannotEmpty", ""), vbExclamation)
                Exit Function
            End If
        End If
        If Me.txtSellPrice.Visible AndAlso Me.txtSellPrice.Enabled Then
            If Me.txtSellPrice.Text.Trim = "" Then
                MsgBox(mdTools.mdGetLangString(Me.Name, "SellingPriceCannotEmpty", ""), vbExclamation)
                Exit Function
            End If
        End If

        ' The item type text comes from whichever control is visible. It drives the BOM checks,
        ' the stoitmType mapping and the BOM section further down.
        Dim szStoItmType As String
        If Me.cbStoItmType.Visible Then
            szStoItmType = cbStoItmType.Text
        Else
            szStoItmType = txtStoItmType.Text
        End If

        ' A GST code lookup that is visible but has no selection blocks the save. A hidden lookup
        ' is not checked here and later falls back to a fixed default id.
        If sluGSTPchCode.Visible AndAlso sluGSTPchCode.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "GSTPurchaseCodeCannotEmpty", "GST Purchase Code Cannot Empty"), vbExclamation)
            Exit Function
        End If
        If sluGSTSalesCode.Visible AndAlso sluGSTSalesCode.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "GSTSupplyCodeCannotEmpty", "GST Supply Code Cannot Empty"), vbExclamation)
            Exit Function
        End If
        ' For the SST combo, both Nothing and an EditValue of 0 count as no selection.
        If cbSSTCode.Visible AndAlso (cbSSTCode.EditValue Is Nothing OrElse cbSSTCode.EditValue = 0) Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "SSTCodeCannotEmpty", "SST Code Cannot Empty"), vbExclamation)
            Exit Function
        End If

        ' A new item that starts with stock must carry a cost price. For example, quantity 5 with
        ' cost 0 is refused, while quantity 0 with cost 0 passes.
        If _nID = 0 Then
            If mdVal(txtQtyInStore.Text) <> 0 AndAlso mdVal(txtCostPrice.Text) = 0 Then
                MsgBox(mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CostPriceCannotBeEmpty", "")), vbExclamation)
                Exit Function
            End If

            ' A new BOM item needs at least one component row, and a missing table fails the same
            ' way as an empty one.
            If szStoItmType = "BOM" Then
                If _dtBOM Is Nothing OrElse _dtBOM.Rows.Count = 0 Then
                    MsgBox(mdTools.mdGetLangString("Global", "ErrorTypeBOMMustHaveItem", ""), vbExclamation)
                    Exit Function
                End If
            End If
        Else
            ' When editing, a BOM table that is Nothing passes this check, so only a table that
            ' exists with zero rows is refused.
            If szStoItmType = "BOM" Then
                If _dtBOM IsNot Nothing Then
                    If _dtBOM.Rows.Count = 0 Then
                        MsgBox(mdTools.mdGetLangString("Global", "ErrorTypeBOMMustHaveItem", ""), vbExclamation)
                        Exit Function
                    End If
                End If
            End If
        End If

        ' An empty receipt name is filled from the trimmed item name before the field list is
        ' built, so the stored receipt name is never blank.
        If Me.txtRcpName.Text.Trim = "" Then
            Me.txtRcpName.Text = Me.txtName.Text.Trim
        End If

        ' These branches read cbStoItmType directly. Service clears the stock-level boxes.
        ' Expenses also clears selling, service-charge, commission and point-price inputs, so the
        ' fields built below store blanks, NULLs or zeros for them.
        If Me.cbStoItmType.Text = "Service" Then
            txtQtyInStore.Text = ""
            txtReOrder.Text = ""
            txtOrderQty.Text = ""
        ElseIf Me.cbStoItmType.Text = "Expenses" Then
            txtQtyInStore.Text = ""
            txtReOrder.Text = ""
            txtOrderQty.Text = ""
            ckCanSell.Checked = False
            ckSvcChg.Checked = False
            txtCommission.Text = ""
            txtPointPrice.Text = ""
        End If

        ' szField and szValue collect the column and value lists for an INSERT, and szWhere
        ' collects the SET clause for an UPDATE. All three are filled together by each
        ' mdDBInstString call.
        Dim szField As String = ""
        Dim szValue As String = ""
        Dim szWhere As String = ""

        szSQL = ""
        ' The wait indicator stays on from here until the TransEnd label. Any exit from this point
        ' onward must go through TransEnd rather than Exit Function.
        mdUtil.mdWait(True)

        ' Every T-SQL variable the batch uses is declared once at its top, because later fragments
        ' assign and test them in whatever order the branches below emit.
        szSQL += " declare @dbid int " & vbNewLine
        szSQL += " declare @stoitmid int " & vbNewLine
        szSQL += " declare @Count int " & vbNewLine
        szSQL += " declare @subid int " & vbNewLine
        szSQL += " declare @cstsprid int " & vbNewLine
        szSQL += " declare @itmtypeid int " & vbNewLine
        szSQL += " declare @itmgrpid int " & vbNewLine
        szSQL += " declare @docUserNameid int " & vbNewLine
        szSQL += " declare @stoitmCatid int " & vbNewLine
        szSQL += " declare @StoTransid int " & vbNewLine
        szSQL += " declare @gstaccid int " & vbNewLine
        szSQL += " declare @stoitmuomid int " & vbNewLine
        szSQL += " declare @stoitmbomid int " & vbNewLine

        ' Everything the batch writes sits inside one transaction. Each failing check below rolls
        ' back the lot and RETURNs before any later statement runs.
        szSQL += " begin transaction " & vbNewLine
        ' The lock is owned by the transaction and requested in Exclusive mode with a 10000 ms
        ' timeout. It is therefore released at COMMIT or ROLLBACK, and it serializes every batch
        ' that asks for the same resource name.
        szSQL += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexStockItem',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbNewLine
        ' sp_getapplock returns a negative code when the lock is not granted, for example on
        ' timeout. The batch then selects the localized refresh message instead of an id, and Save
        ' shows it.
        szSQL += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbNewLine

        If _nID = 0 Then
            ' A new id is the largest existing stoitmid below the literal cap, plus one. ISNULL
            ' covers an empty table. For example, with ids 1, 2 and 7 the new item gets 8, and
            ' with no rows it gets 1.
            szSQL += " select @stoitmid=(ISNULL((Select max(stoitmid) From TStoItmAcc WHERE stoitmid<CAST(0x7FFFFBFF as int)),0)) " & vbNewLine
            szSQL += " select @stoitmid=@stoitmid + 1 " & vbNewLine
        Else
            ' On edit, the id is fixed to the loaded item. The row-version count checks that some
            ' row of the reference branch still carries the version captured at load. If none
            ' does, the batch rolls back with the item-updated message.
            szSQL += " select @stoitmid= " & _nID & vbNewLine
            szSQL += " select @Count=(Select count(*) From TStoItmAcc Where stoitmRowVer=" & _nRowVer & " and bchid=" & _nRefBchid & " ) " & vbNewLine
            szSQL += " if @Count=0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbNewLine
        End If

        ' The PLU uniqueness checks run unless the local-machine registry value AllowDuplicatePLU
        ' is set to something other than "0". A missing value reads as "0", so the checks are on
        ' by default.
        If mdRegistry.mdRegGetLocalMachineString("AllowDuplicatePLU", "0") = "0" Then
            If Me.txtPLU.Text.Trim <> "" Then
                ' The item itself is excluded through stoitmid<>@stoitmid, so re-saving an item
                ' with its own PLU passes.
                szSQL += " select @Count=(Select count(*) From TStoItmAcc Where stoitmPLU=N'" & mdSQLMkStr(Me.txtPLU.Text) & "' and stoitmid<>@stoitmid and bchid=" & _nRefBchid & ") " & vbNewLine
                szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLPLUAlreadyInUse", "")) & "' RETURN END " & vbNewLine

                ' The same PLU is also refused if any TMnItem row in the reference branch already
                ' uses it.
                szSQL += " select @Count=(Select count(*) From TMnItem Where mnitmPLU=N'" & mdSQLMkStr(Me.txtPLU.Text) & "' and bchid=" & _nRefBchid & ") " & vbNewLine
                szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLPLUAlreadyInUse", "")) & "' RETURN END " & vbNewLine
            End If
        End If

        ' An empty supplier stores 0. A named supplier must resolve to a TCstSpr row in the
        ' reference branch, because the scalar subquery yields NULL when nothing matches and that
        ' triggers the rollback.
        If Me.cbSpr.Text = "" Then
            szSQL += " select @cstsprid=0; " & vbNewLine
        Else
            szSQL += " select @cstsprid=(Select cstsprid From TCstSpr Where cstsprName=N'" & mdSQLMkStr(Me.cbSpr.Text) & "' and bchid=" & _nRefBchid & "); " & vbNewLine
            szSQL += " if @cstsprid is null BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "SupplierNotExist", "Supplier not exist.")) & "' RETURN END; " & vbNewLine
        End If

        ' Barcode clashes are checked only for sellable items. The check covers other sellable
        ' items in the branch and every UOM barcode in the branch.
        If txtBarcode1.Text.Trim <> "" And ckCanSell.Checked Then
            szSQL += " select @Count=(Select count(*) From TStoItmAcc Where stoitmCanSell=1 and stoitmBarCode=N'" & mdSQLMkStr(txtBarcode1.Text.Trim) & "' and stoitmid<>@stoitmid and bchid=" & _nRefBchid & " ) " & vbNewLine
            szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbNewLine

            szSQL += " select @Count=(Select count(*) From TStoItmUom Where stoitmuomBarCode=N'" & mdSQLMkStr(txtBarcode1.Text.Trim) & "' and bchid=" & _nRefBchid & " ) " & vbNewLine
            szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbNewLine
        End If

        ' Item type and group names are resolved to ids inside the batch. An empty box stores 0.
        If Me.cbType.Text.Trim <> "" Then
            szSQL += " select @itmtypeid=(Select itmtypeid From TItmType Where itmtypeName='" & mdSQLMkStr(Me.cbType.Text.Trim) & "' and bchid=" & _nRefBchid & " ) " & vbNewLine
        Else
            szSQL += " set @itmtypeid=0; " & vbNewLine
        End If

        If Me.cbGroup.Text.Trim <> "" Then
            szSQL += " select @itmgrpid=(Select itmgrpid From TItmGrp Where itmgrpName='" & mdSQLMkStr(Me.cbGroup.Text.Trim) & "' and bchid=" & _nRefBchid & " ) " & vbNewLine
        Else
            szSQL += " set @itmgrpid=0; " & vbNewLine
        End If

        ' The item code must be unique among other items with the same ktnid in the reference
        ' branch.
        If Me.txtCode.Text.Trim <> "" Then
            szSQL += " select @Count=(Select count(*) From TStoItmAcc Where  stoitmCode=N'" & mdSQLMkStr(Me.txtCode.Text.Trim) & "' and ktnid=" & _nKtnId & " and stoitmid<>@stoitmid and bchid=" & _nRefBchid & ") " & vbNewLine
            szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "ItemCodeAlreadyExist", "'Item Code' Already Exist")) & "' RETURN END " & vbNewLine
        End If

        ' The category name must match exactly one TStoItmCat row for this ktnid and branch. Both
        ' zero matches and duplicate names roll back, and only then is the id read.
        If Me.cbCat.Text.Trim <> "" Then
            szSQL += " select @Count=(Select count(*) From TStoItmCat Where  stoitmCatName=N'" & mdSQLMkStr(Me.cbCat.Text.Trim) & "' and ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & "); " & vbNewLine
            szSQL += " if @Count<>1 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "CategoryError", "Category Error")) & "' RETURN END " & vbNewLine
            szSQL += " select @stoitmCatid=(Select stoitmCatid From TStoItmCat Where  stoitmCatName=N'" & mdSQLMkStr(Me.cbCat.Text.Trim) & "' and ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & "); " & vbNewLine
        Else
            szSQL += " SET @stoitmCatid=0 ; " & vbNewLine
        End If

        ' This is the next StoTransid for the login branch gnBchid, read under the lock. Only the
        ' opening-stock insert uses it.
        szSQL += " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & " ),0))+1; " & vbNewLine

        ' A final True is passed wherever the value is a SQL variable or expression (@stoitmid,
        ' null, GETDATE()) rather than a literal taken from the form.
        mdDBInstString(szField, szValue, "stoitmid", "@stoitmid", szWhere, True)

        mdDBInstString(szField, szValue, "stoitmName", Me.txtName.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmRcpName", Me.txtRcpName.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmKtnName", Me.txtKtnName.Text.Trim, szWhere) 'stoitmKtnName kot new added
        mdDBInstString(szField, szValue, "stoitmCode", Me.txtCode.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmBarCode", Me.txtBarcode1.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmPLU", Me.txtPLU.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmCommission", mdVal(Me.txtCommission.Text), szWhere)
        mdDBInstString(szField, szValue, "stoitmTypeCommissionPercent", If(Me.cbTypeCommissionPercent.SelectedIndex = 0, 1, 0), szWhere) '0ABS 1PER
        mdDBInstString(szField, szValue, "stoitmPmtCommission", mdVal(Me.txtPmtComm.Text), szWhere)
        mdDBInstString(szField, szValue, "stoitmTypePmtCommPercent", If(Me.cbTypePmtCommPercent.SelectedIndex = 0, 1, 0), szWhere) '0ABS 1PER
        mdDBInstString(szField, szValue, "stoitmPointPrice", mdVal(Me.txtPointPrice.Text), szWhere)    'stoitmPointPrice kot new added
        mdDBInstString(szField, szValue, "stoitmTypePointPricePercent", If(Me.cbTypePointPricePercent.SelectedIndex = 0, 1, 0), szWhere) '0ABS 1PER 
        ' Check boxes pass their Boolean state straight to mdDBInstString.
        mdDBInstString(szField, szValue, "stoitmSvcChg", Me.ckSvcChg.Checked, szWhere)
        mdDBInstString(szField, szValue, "stoitmGovTax", Me.ckGovTax.Checked, szWhere)
        mdDBInstString(szField, szValue, "stoitmHide", Me.ckHide.Checked, szWhere)
        mdDBInstString(szField, szValue, "stoitmCanSell", Me.ckCanSell.Checked, szWhere)
        mdDBInstString(szField, szValue, "stoitmCanPrint", Me.ckCanPrint.Checked, szWhere)
        mdDBInstString(szField, szValue, "stoitmActive", Me.ckActive.Checked, szWhere)
        mdDBInstString(szField, szValue, "cstsprid", "@cstsprid", szWhere, True)
        mdDBInstString(szField, szValue, "itmtypeid", "@itmtypeid", szWhere, True)
        mdDBInstString(szField, szValue, "itmgrpid", "@itmgrpid", szWhere, True)
        If sluGSTPchCode.Visible AndAlso sluGSTPchCode.EditValue IsNot Nothing Then
            mdDBInstString(szField, szValue, "stoitmGSTPchid", sluGSTPchCode.EditValue, szWhere) 'Goods and Services Tax Pch Id
        Else
            mdDBInstString(szField, szValue, "stoitmGSTPchid", 12, szWhere) '12 as Default EX-STS Code.
        End If
        If sluGSTSalesCode.Visible AndAlso sluGSTSalesCode.EditValue IsNot Nothing Then
            mdDBInstString(szField, szValue, "stoitmGSTSpyid", sluGSTSalesCode.EditValue, szWhere) 'Goods and Services Tax Spy Id
        Else
            mdDBInstString(szField, szValue, "stoitmGSTSpyid", 1, szWhere) '1 as Default EX-STS Code.
        End If
        If cbSSTCode.EditValue IsNot Nothing Then
            mdDBInstString(szField, szValue, "sstaccid", cbSSTCode.EditValue, szWhere) 'Service Tax (Sales)
        End If
        ' Leaving the button in the form's own colours stores 0 in both columns. Any other colour
        ' is stored as its ARGB integer.
        If btColor.ForeColor = Me.ForeColor AndAlso btColor.BackColor = Me.BackColor Then
            mdDBInstString(szField, szValue, "stoitmBackColor", 0, szWhere)
            mdDBInstString(szField, szValue, "stoitmForeColor", 0, szWhere)
        Else
            mdDBInstString(szField, szValue, "stoitmBackColor", btColor.BackColor.ToArgb, szWhere)
            mdDBInstString(szField, szValue, "stoitmForeColor", btColor.ForeColor.ToArgb, szWhere)
        End If
        mdDBInstString(szField, szValue, "stoitmMemo", Me.txtMemo.Text.Trim, szWhere)
        mdDBInstString(szField, szValue, "stoitmMemo1", Me.txtMemo1.Text.Trim, szWhere)
        ' A blank reorder box stores SQL NULL, which is different from 0. The order quantity below
        ' follows the same rule.
        If Me.txtReOrder.Text.Trim = "" Then
            mdDBInstString(szField, szValue, "stoitmReOrder", "null", szWhere, True)
        Else
            mdDBInstString(szField, szValue, "stoitmReOrder", mdVal(Me.txtReOrder.Text), szWhere)
        End If

        If Me.txtOrderQty.Text.Trim = "" Then
            mdDBInstString(szField, szValue, "stoitmOrderQty", "null", szWhere, True)
        Else
            mdDBInstString(szField, szValue, "stoitmOrderQty", mdVal(Me.txtOrderQty.Text), szWhere)
        End If

        mdDBInstString(szField, szValue, "stoitmCatid", "@stoitmCatid", szWhere, True)
        ' The unit is stored by the combo's SelectedValue, not by its displayed text.
        mdDBInstString(szField, szValue, "stoitmUnitID", cbUnit.SelectedValue, szWhere)

        ' Every save resets the sync flag to 0, whether it inserts or updates.
        mdDBInstString(szField, szValue, "stoitmSyncFlag", 0, szWhere)

        ' Only these four type strings map to enum values. Any other text shows an error and jumps
        ' to TransEnd, so the partly built batch is never sent.
        If szStoItmType = "Stock Item" Then
            mdDBInstString(szField, szValue, "stoitmType", enumStoItmType.StoItmSto, szWhere)
        ElseIf szStoItmType = "Service" Then
            mdDBInstString(szField, szValue, "stoitmType", enumStoItmType.StoItmSvc, szWhere)
        ElseIf szStoItmType = "Expenses" Then
            mdDBInstString(szField, szValue, "stoitmType", enumStoItmType.StoItmExp, szWhere)
        ElseIf szStoItmType = "BOM" Then
            mdDBInstString(szField, szValue, "stoitmType", enumStoItmType.StoItmBOM, szWhere)
        Else
            MsgBox(mdTools.mdGetLangString("Global", "ErrorNonTypeSelected", ""), vbExclamation)
            GoTo TransEnd
        End If

        ' For a new item, prices, ktnid, cost, moving average and create date join the shared
        ' field list, so they go into the same INSERT. On edit they are handled separately below.
        If _nID = 0 Then
            If Me.txtSellPrice.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice", mdVal(Me.txtSellPrice.Text), szWhere)
            End If
            If Me.txtSellPrice1.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice1", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice1", mdVal(Me.txtSellPrice1.Text), szWhere)
            End If
            If Me.txtSellPrice2.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice2", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice2", mdVal(Me.txtSellPrice2.Text), szWhere)
            End If
            If Me.txtSellPrice3.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice3", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice3", mdVal(Me.txtSellPrice3.Text), szWhere)
            End If
            If Me.txtSellPrice4.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice4", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice4", mdVal(Me.txtSellPrice4.Text), szWhere)
            End If

            If Me.txtMinSellPrice.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmMinPrice", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmMinPrice", mdVal(Me.txtMinSellPrice.Text), szWhere)
            End If

            mdDBInstString(szField, szValue, "ktnid", _nKtnId, szWhere)
            ' A new item's moving average starts equal to its cost price.
            mdDBInstString(szField, szValue, "stoitmCostPrice", mdVal(Me.txtCostPrice.Text), szWhere)
            mdDBInstString(szField, szValue, "stoitmMvAvg", mdVal(Me.txtCostPrice.Text), szWhere)
            mdDBInstString(szField, szValue, "stoitmCreateDate", "GETDATE()", szWhere, True)

            ' With no group edit name, one TStoItmAcc row and one TStoItmMvg row are created for
            ' the reference branch. The bchid is added with "|" in place of szWhere, so it never
            ' enters the SET clause.
            If _szGrpEditName = "" Then
                mdDBInstString(szField, szValue, "bchid", _nRefBchid, "|", False)
                mdSQLTransInsert(szSQL, "TStoItmAcc", szField, szValue)

                ' Any TStoItmMvg rows already stored under this id are removed before the insert.
                ' The item then ends up with exactly one cost row for the branch.
                szSQL += " DELETE FROM TStoItmMvg where stoitmid=@stoitmid " & vbNewLine

                szSQL += " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) "
                szSQL += " Values (@stoitmid," & mdVal(txtCostPrice.Text) & "," & mdVal(txtCostPrice.Text) & "," & _nRefBchid & "," & If(Me.txtReOrder.Text.Trim = "", "null", mdVal(txtReOrder.Text)) & "," &
                    If(Me.txtOrderQty.Text.Trim = "", "null", mdVal(txtOrderQty.Text)) & ") ; " & vbNewLine
            Else
                ' In group mode, each branch gets fresh copies of the shared lists. mdDBInstString
                ' appends to the strings it is given, so reusing szFieldBch without resetting it
                ' would carry the previous branch's bchid into the next INSERT.
                Dim szFieldBch As String = szField
                Dim szValueBch As String = szValue
                ' The row for bchid 9999 is always written first in group mode. The loop below
                ' skips 9999 so that branch is not inserted twice.
                mdDBInstString(szFieldBch, szValueBch, "bchid", 9999, "|", False)
                mdSQLTransInsert(szSQL, "TStoItmAcc", szFieldBch, szValueBch)

                szSQL += " DELETE FROM TStoItmMvg where stoitmid=@stoitmid and bchid=9999" & vbNewLine

                szSQL += " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) "
                szSQL += " Values (@stoitmid," & mdVal(txtCostPrice.Text) & "," & mdVal(txtCostPrice.Text) & ",9999," & If(Me.txtReOrder.Text.Trim = "", "null", mdVal(txtReOrder.Text)) & "," &
                    If(Me.txtOrderQty.Text.Trim = "", "null", mdVal(txtOrderQty.Text)) & ") ; " & vbNewLine

                With lstGrpEdit
                    Dim nItemidx As Integer
                    Dim dtRow() As DataRow
                    Dim nRowidx As Integer

                    For nItemidx = 0 To .ItemCount - 1
                        If .GetItemChecked(nItemidx) Then
                            ' Each checked group name selects its branch rows from _dtGrpEdit. A
                            ' branch that appears under two checked groups gets an insert for each
                            ' group.
                            dtRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(nItemidx)) & "'")
                            For nRowidx = 0 To dtRow.Length - 1
                                If dtRow(nRowidx).Item("bchid") = 9999 Then
                                    'Skip bchid 9999 because it already updated prior this.
                                Else
                                    szFieldBch = szField
                                    szValueBch = szValue
                                    mdDBInstString(szFieldBch, szValueBch, "bchid", dtRow(nRowidx).Item("bchid"), "|", False)
                                    mdSQLTransInsert(szSQL, "TStoItmAcc", szFieldBch, szValueBch)

                                    szSQL += " DELETE FROM TStoItmMvg where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                    szSQL += " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) "
                                    szSQL += " Values (@stoitmid," & mdVal(Me.txtCostPrice.Text) & "," & mdVal(Me.txtCostPrice.Text) & "," & dtRow(nRowidx).Item("bchid") & "," & If(Me.txtReOrder.Text.Trim = "", "null", mdVal(Me.txtReOrder.Text)) & "," &
                                          If(Me.txtOrderQty.Text.Trim = "", "null", mdVal(Me.txtOrderQty.Text)) & ") ; " & vbNewLine
                                End If
                            Next
                        End If
                    Next
                End With
            End If
        Else
            ' This first UPDATE applies the shared fields to every TStoItmAcc row with this id, in
            ' any branch, because its condition has no bchid.
            mdSQLTransSet(szSQL, "TStoItmAcc", szWhere, "stoitmid=@stoitmid")

            ' The lists are cleared, so the second UPDATE carries only prices and cost figures.
            ' That UPDATE is limited to particular branches.
            szField = ""
            szValue = ""
            szWhere = ""

            If Me.txtSellPrice.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice", mdVal(Me.txtSellPrice.Text), szWhere)
            End If
            If Me.txtSellPrice1.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice1", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice1", mdVal(Me.txtSellPrice1.Text), szWhere)
            End If
            If Me.txtSellPrice2.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice2", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice2", mdVal(Me.txtSellPrice2.Text), szWhere)
            End If
            If Me.txtSellPrice3.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice3", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice3", mdVal(Me.txtSellPrice3.Text), szWhere)
            End If
            If Me.txtSellPrice4.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmPrice4", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmPrice4", mdVal(Me.txtSellPrice4.Text), szWhere)
            End If
            If Me.txtMinSellPrice.Text.Trim = "" Then
                mdDBInstString(szField, szValue, "stoitmMinPrice", "null", szWhere, True)
            Else
                mdDBInstString(szField, szValue, "stoitmMinPrice", mdVal(Me.txtMinSellPrice.Text), szWhere)
            End If

            ' An editable moving-average box writes its value unless the type is Expenses. For
            ' Expenses, cost and moving average are both set from the cost price instead.
            If Not Me.txtMvAvg.ReadOnly AndAlso cbStoItmType.Text <> "Expenses" Then
                mdDBInstString(szField, szValue, "stoitmMvAvg", mdVal(Me.txtMvAvg.Text), szWhere)
            End If

            If cbStoItmType.Text = "Expenses" Then
                mdDBInstString(szField, szValue, "stoitmCostPrice", mdVal(Me.txtCostPrice.Text), szWhere)
                mdDBInstString(szField, szValue, "stoitmMvAvg", mdVal(Me.txtCostPrice.Text), szWhere)
            End If

            ' Without a group edit name, only the reference branch's prices and TStoItmMvg figures
            ' change.
            If _szGrpEditName = "" Then
                mdSQLTransSet(szSQL, "TStoItmAcc", szWhere, "stoitmid=@stoitmid and bchid=" & _nRefBchid)

                If Not Me.txtMvAvg.ReadOnly Then
                    szSQL += " Update TStoItmMvg SET stoitmMvAvg=" & mdVal(Me.txtMvAvg.Text) & " where stoitmid=@stoitmid and bchid=" & _nRefBchid & vbNewLine
                End If

                If cbStoItmType.Text = "Expenses" Then
                    szSQL += " Update TStoItmMvg SET stoitmCostPrice=" & mdVal(Me.txtCostPrice.Text) & ", stoitmMvAvg=" & mdVal(Me.txtCostPrice.Text) & " where stoitmid=@stoitmid and bchid=" & _nRefBchid & vbNewLine
                End If

                ' A blank reorder or order-quantity box emits no UPDATE, so the stored value is
                ' kept rather than set to NULL.
                If Me.txtReOrder.Text.Trim = "" Then
                Else
                    szSQL += " Update TStoItmMvg SET stoitmReOrder=" & mdVal(Me.txtReOrder.Text) & " where stoitmid=@stoitmid and bchid=" & _nRefBchid & vbNewLine
                End If
                If Me.txtOrderQty.Text.Trim = "" Then
                Else
                    szSQL += " Update TStoItmMvg SET stoitmOrderQty=" & mdVal(Me.txtOrderQty.Text) & " where stoitmid=@stoitmid and bchid=" & _nRefBchid & vbNewLine
                End If
            Else
                ' For a group edit, the price UPDATE goes to every branch of each checked group.
                With lstGrpEdit
                    Dim nItemidx As Integer
                    Dim dtRow() As DataRow
                    Dim nRowidx As Integer

                    For nItemidx = 0 To .ItemCount - 1
                        If .GetItemChecked(nItemidx) Then
                            dtRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(nItemidx)) & "'")
                            For nRowidx = 0 To dtRow.Length - 1
                                ' A copy of the SET clause is passed for each branch, so szWhere
                                ' stays the same for the next branch whatever mdSQLTransSet does
                                ' with its argument.
                                Dim szSetWhere As String = szWhere
                                mdSQLTransSet(szSQL, "TStoItmAcc", szSetWhere, "stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid"))
                                ' Under SimpleCost, the TStoItmMvg figures are updated for every
                                ' branch in the group. Under any other cost type, only the bchid
                                ' 9999 row gets them.
                                If gCalCostType = enumCalCostType.SimpleCost Then
                                    If Not Me.txtMvAvg.ReadOnly Then
                                        szSQL += " Update TStoItmMvg SET stoitmMvAvg=" & mdVal(Me.txtMvAvg.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                    End If

                                    If cbStoItmType.Text = "Expenses" Then
                                        szSQL += " Update TStoItmMvg SET stoitmCostPrice=" & mdVal(Me.txtCostPrice.Text) & ", stoitmMvAvg=" & mdVal(Me.txtCostPrice.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                    End If

                                    If Me.txtReOrder.Text.Trim = "" Then
                                    Else
                                        szSQL += " Update TStoItmMvg SET stoitmReOrder=" & mdVal(Me.txtReOrder.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                    End If
                                    If Me.txtOrderQty.Text.Trim = "" Then
                                    Else
                                        szSQL += " Update TStoItmMvg SET stoitmOrderQty=" & mdVal(Me.txtOrderQty.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                    End If
                                Else
                                    If dtRow(nRowidx).Item("bchid") = 9999 Then
                                        If Not Me.txtMvAvg.ReadOnly Then
                                            szSQL += " Update TStoItmMvg SET stoitmMvAvg=" & mdVal(Me.txtMvAvg.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                        End If

                                        If cbStoItmType.Text = "Expenses" Then
                                            szSQL += " Update TStoItmMvg SET stoitmCostPrice=" & mdVal(Me.txtCostPrice.Text) & ", stoitmMvAvg=" & mdVal(Me.txtCostPrice.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                        End If

                                        If Me.txtReOrder.Text.Trim = "" Then
                                        Else
                                            szSQL += " Update TStoItmMvg SET stoitmReOrder=" & mdVal(Me.txtReOrder.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                        End If
                                        If Me.txtOrderQty.Text.Trim = "" Then
                                        Else
                                            szSQL += " Update TStoItmMvg SET stoitmOrderQty=" & mdVal(Me.txtOrderQty.Text) & " where stoitmid=@stoitmid and bchid=" & dtRow(nRowidx).Item("bchid") & vbNewLine
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End With
            End If
        End If

        ' Opening stock is recorded only for a new item when _bIsPurchaseInOut is False. The
        ' quantity must be nonzero and the combo must read Stock Item.
        If _bIsPurchaseInOut = False Then
            If _nID = 0 Then
                If mdVal(Me.txtQtyInStore.Text) = 0 Then
                Else
                    If Me.cbStoItmType.Text = "Stock Item" Then
                        ' This emits SQL that fills @docUserNameid for the logged-in user name
                        ' before the TStoTrans insert uses it.
                        clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", mdConst.glUsrName, False)
                        ' The movement is stored with the entered quantity and cost and the
                        ' @StoTransid read under the lock. The row goes to the login branch
                        ' gnBchid rather than _nRefBchid, and the transaction type literal is 16.
                        szSQL += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbNewLine
                        szSQL += " VALUES (@StoTransid," & mdVal(Me.txtQtyInStore.Text) & ", " & mdVal(Me.txtCostPrice.Text) & " ,@stoitmid,0, 0, 0," & 16 & ",0,GetDate()," & _nKtnId & ",@docUserNameid," & gnBchid & " ) " & vbNewLine
                    End If
                End If
            End If
        End If

        ' One running @stoitmuomid is seeded from the largest id in the whole TStoItmUom table,
        ' across all branches. It is advanced after each new UOM row.
        If _dtUOM IsNot Nothing AndAlso _dtUOM.Rows.Count > 0 Then
            szSQL += " select @stoitmuomid=(ISNULL((Select max(stoitmuomid) From TStoItmUom),0)) " & vbNewLine
            szSQL += " select @stoitmuomid=@stoitmuomid + 1 " & vbNewLine

            Dim row As DataRow
            Dim rowidx As Integer
            Dim szBarCode As String

            For rowidx = 0 To _dtUOM.Rows.Count - 1
                szField = ""
                szValue = ""
                szWhere = ""
                row = _dtUOM.Rows(rowidx)
                ' Only Added or Modified rows have their values read. Deleted rows are not read
                ' here, because their current values are no longer available.
                If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                    szBarCode = ""
                    ' A DBNull barcode becomes an empty string, which skips both clash checks and
                    ' stores an empty barcode.
                    If row.Item("stoitmuomBarCode") Is DBNull.Value = False Then
                        szBarCode = row.Item("stoitmuomBarCode").ToString.Trim
                    End If
                    If szBarCode <> "" Then
                        ' A UOM barcode may not match any sellable item's barcode in the reference
                        ' branch. It also may not match another UOM row, and the row's own id is
                        ' excluded so re-saving it passes.
                        szSQL += " select @Count=(Select count(*) From TStoItmAcc Where stoitmCanSell=1 and stoitmBarCode=N'" & mdSQLMkStr(szBarCode) & "' and bchid=" & _nRefBchid & " ) " & vbNewLine
                        szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "UOMSQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbNewLine

                        szSQL += " select @Count=(Select count(*) From TStoItmUom Where stoitmuomBarCode=N'" & mdSQLMkStr(szBarCode) & "' AND stoitmuomid<>" & mdVal(row.Item("stoitmuomid")) & " and bchid=" & _nRefBchid & " ) " & vbNewLine
                        szSQL += " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "UOMSQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbNewLine
                    End If

                    mdDBInstString(szField, szValue, "stoitmid", "@stoitmid", szWhere, True)
                    mdDBInstString(szField, szValue, "stoitmuomBarCode", szBarCode, szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomUnit", row.Item("stoitmuomUnit"), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomRate", row.Item("stoitmuomRate"), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomMvAvg", mdVal(row.Item("stoitmuomMvAvg")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomCostPrice", mdVal(row.Item("stoitmuomCostPrice")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPrice", mdVal(row.Item("stoitmuomPrice")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPrice1", mdVal(row.Item("stoitmuomPrice1")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPrice2", mdVal(row.Item("stoitmuomPrice2")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPrice3", mdVal(row.Item("stoitmuomPrice3")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPrice4", mdVal(row.Item("stoitmuomPrice4")), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomActive", row.Item("stoitmuomActive"), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomSpyDefault", row.Item("stoitmuomSpyDefault"), szWhere)
                    mdDBInstString(szField, szValue, "stoitmuomPchDefault", row.Item("stoitmuomPchDefault"), szWhere)
                End If

                ' Outside group mode, a row without an id is inserted for the login branch
                ' gnBchid. A row with an id is updated by id, and a deleted row is removed by id.
                ' Unchanged rows emit nothing.
                If _szGrpEditName = "" Then
                    If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                        If row.Item("stoitmuomid") Is DBNull.Value Then
                            mdDBInstString(szField, szValue, "stoitmuomid", "@stoitmuomid", szWhere, True)
                            mdDBInstString(szField, szValue, "bchid", gnBchid, "|", False)
                            mdSQLTransInsert(szSQL, "TStoItmUom", szField, szValue)

                            ' This increment follows each insert. For example, with a table
                            ' maximum of 40, two new rows get 41 and 42.
                            szSQL += " select @stoitmuomid=@stoitmuomid + 1 " & vbNewLine
                        Else
                            mdSQLTransSet(szSQL, "TStoItmUom", szWhere, "stoitmuomid=" & row.Item("stoitmuomid"))
                        End If
                    ElseIf row.RowState = DataRowState.Deleted Then
                        ' A deleted DataRow throws on its current version, so the id is read from
                        ' DataRowVersion.Original.
                        mdSQLTransDelete(szSQL, "TStoItmUom", "stoitmuomid=" & row.Item("stoitmuomid", DataRowVersion.Original))
                    End If
                Else
                    ' A new item in group mode writes each UOM change first for bchid 9999 and
                    ' then for every other branch of the checked groups. Editing an item in a
                    ' group applies it to the branches of _szGrpEditName.
                    If _nID = 0 Then
                        ' As with the item row, each branch builds from fresh copies of szField
                        ' and szValue, so only one bchid is appended per INSERT.
                        Dim szFieldBch As String = szField
                        Dim szValueBch As String = szValue
                        If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                            If row.Item("stoitmuomid") Is DBNull.Value Then
                                mdDBInstString(szFieldBch, szValueBch, "stoitmuomid", "@stoitmuomid", szWhere, True)
                                mdDBInstString(szFieldBch, szValueBch, "bchid", 9999, "|", False)
                                mdSQLTransInsert(szSQL, "TStoItmUom", szFieldBch, szValueBch)
                            Else
                                mdSQLTransSet(szSQL, "TStoItmUom", szWhere, "stoitmuomid=" & row.Item("stoitmuomid") & " and bchid=9999")
                            End If
                        ElseIf row.RowState = DataRowState.Deleted Then
                            mdSQLTransDelete(szSQL, "TStoItmUom", "stoitmuomid=" & row.Item("stoitmuomid", DataRowVersion.Original) & " and bchid=9999")
                        End If

                        With lstGrpEdit
                            Dim nItemidx As Integer
                            Dim dtRow() As DataRow
                            Dim nRowidx As Integer

                            For nItemidx = 0 To .ItemCount - 1
                                If .GetItemChecked(nItemidx) Then
                                    dtRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(nItemidx)) & "'")
                                    For nRowidx = 0 To dtRow.Length - 1
                                        If dtRow(nRowidx).Item("bchid") = 9999 Then
                                            'Skip bchid 9999 because it already updated prior this.
                                        Else
                                            szFieldBch = szField
                                            szValueBch = szValue
                                            If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                                                If row.Item("stoitmuomid") Is DBNull.Value Then
                                                    mdDBInstString(szFieldBch, szValueBch, "stoitmuomid", "@stoitmuomid", szWhere, True)
                                                    mdDBInstString(szFieldBch, szValueBch, "bchid", dtRow(nRowidx).Item("bchid"), "|", False)
                                                    mdSQLTransInsert(szSQL, "TStoItmUom", szFieldBch, szValueBch)
                                                Else
                                                    mdSQLTransSet(szSQL, "TStoItmUom", szWhere, "stoitmuomid=" & row.Item("stoitmuomid") & " and bchid=" & dtRow(nRowidx).Item("bchid"))
                                                End If
                                            ElseIf row.RowState = DataRowState.Deleted Then
                                                mdSQLTransDelete(szSQL, "TStoItmUom", "stoitmuomid=" & row.Item("stoitmuomid", DataRowVersion.Original) & " and bchid=" & dtRow(nRowidx).Item("bchid"))
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End With
                    Else
                        ' These branches come from the group the item was opened under, not from
                        ' the checked list.
                        Dim dtRow() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(_szGrpEditName) & "'")
                        Dim rowiGrpEdit As Integer
                        For rowiGrpEdit = 0 To dtRow.Length - 1
                            Dim szFieldBch As String = szField
                            Dim szValueBch As String = szValue
                            If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                                If row.Item("stoitmuomid") Is DBNull.Value Then
                                    mdDBInstString(szFieldBch, szValueBch, "stoitmuomid", "@stoitmuomid", szWhere, True)
                                    mdDBInstString(szFieldBch, szValueBch, "bchid", dtRow(rowiGrpEdit).Item("bchid"), "|", False)
                                    mdSQLTransInsert(szSQL, "TStoItmUom", szFieldBch, szValueBch)
                                Else
                                    mdSQLTransSet(szSQL, "TStoItmUom", szWhere, "stoitmuomid=" & row.Item("stoitmuomid") & " and bchid=" & dtRow(rowiGrpEdit).Item("bchid"))
                                End If
                            ElseIf row.RowState = DataRowState.Deleted Then
                                mdSQLTransDelete(szSQL, "TStoItmUom", "stoitmuomid=" & row.Item("stoitmuomid", DataRowVersion.Original) & " and bchid=" & dtRow(rowiGrpEdit).Item("bchid"))
                            End If
                        Next
                    End If

                    ' In group mode the id advances once per UOM row, after all its branch copies.
                    ' For example, with max 40, a new row inserted for 9999 and branch 3 gets 41
                    ' in both, and the next new row gets 42.
                    If row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified Then
                        If row.Item("stoitmuomid") Is DBNull.Value Then
                            szSQL += " select @stoitmuomid=@stoitmuomid + 1 " & vbNewLine
                        End If
                    End If
                End If
            Next
        End If

        'STOK BOM
        If szStoItmType = "BOM" Then
            ' The BOM is rewritten in full on every save. Nothing is written when the table is
            ' missing or empty.
            If _dtBOM IsNot Nothing Then
                If _dtBOM.Rows.Count > 0 Then
                    ' The running @stoitmbomid is seeded the same way as the UOM id, from the
                    ' table-wide maximum plus one.
                    szSQL += " select @stoitmbomid=(ISNULL((Select max(stoitmbomid) From TStoItmBom),0)) " & vbNewLine
                    szSQL += " select @stoitmbomid=@stoitmbomid + 1 " & vbNewLine

                    ' This removes every BOM row for the item in all branches before the component
                    ' rows are inserted again, so a component taken off the list does not survive.
                    szSQL += " DELETE FROM TStoItmBom where stoitmid=@stoitmid " & vbNewLine

                    Dim rowidx As Integer
                    For rowidx = 0 To _dtBOM.Rows.Count - 1
                        szField = ""
                        szValue = ""
                        szWhere = ""

                        ' The component item, its UOM and its quantity come straight from the grid
                        ' row, and the batch variables supply the two ids.
                        mdDBInstString(szField, szValue, "stoitmbomid", "@stoitmbomid", szWhere, True)
                        mdDBInstString(szField, szValue, "stoitmid", "@stoitmid", szWhere, True)
                        mdDBInstString(szField, szValue, "stoitmbomMapItmid", _dtBOM(rowidx).Item("stoitmbomMapItmid"), szWhere)
                        mdDBInstString(szField, szValue, "stoitmbomMapUomid", _dtBOM(rowidx).Item("stoitmbomMapUomid"), szWhere)
                        mdDBInstString(szField, szValue, "stoitmbomQty", _dtBOM(rowidx).Item("stoitmbomQty"), szWhere)

                        ' Unlike the UOM ids, the BOM id advances after every single insert,
                        ' including each branch copy. With max 10, the first row gets 11 for 9999
                        ' and 12 for the next branch.
                        If _szGrpEditName = "" Then
                            mdDBInstString(szField, szValue, "bchid", gnBchid, "|", False)
                            mdSQLTransInsert(szSQL, "TStoItmBom", szField, szValue)
                            szSQL += " select @stoitmbomid=@stoitmbomid + 1 " & vbNewLine
                        Else
                            ' A new item in group mode writes bchid 9999 first, then the other
                            ' branches of the checked groups. An edit writes to the branches of
                            ' _szGrpEditName.
                            If _nID = 0 Then
                                Dim szFieldBch As String = szField
                                Dim szValueBch As String = szValue
                                mdDBInstString(szFieldBch, szValueBch, "bchid", 9999, "|", False)
                                mdSQLTransInsert(szSQL, "TStoItmBom", szFieldBch, szValueBch)
                                szSQL += " select @stoitmbomid=@stoitmbomid + 1 " & vbNewLine

                                With lstGrpEdit
                                    Dim nItemidx As Integer
                                    Dim dtRow() As DataRow
                                    Dim nRowidx As Integer

                                    For nItemidx = 0 To .ItemCount - 1
                                        If .GetItemChecked(nItemidx) Then
                                            dtRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(nItemidx)) & "'")
                                            For nRowidx = 0 To dtRow.Length - 1
                                                If dtRow(nRowidx).Item("bchid") = 9999 Then
                                                    'Skip bchid 9999 because it already updated prior this.
                                                Else
                                                    szFieldBch = szField
                                                    szValueBch = szValue
                                                    mdDBInstString(szFieldBch, szValueBch, "bchid", dtRow(nRowidx).Item("bchid"), "|", False)
                                                    mdSQLTransInsert(szSQL, "TStoItmBom", szFieldBch, szValueBch)
                                                    szSQL += " select @stoitmbomid=@stoitmbomid + 1 " & vbNewLine
                                                End If
                                            Next
                                        End If
                                    Next
                                End With
                            Else
                                Dim dtRow() As DataRow = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(_szGrpEditName) & "'")
                                Dim rowiGrpEdit As Integer
                                For rowiGrpEdit = 0 To dtRow.Length - 1
                                    Dim szFieldBch As String = szField
                                    Dim szValueBch As String = szValue
                                    mdDBInstString(szFieldBch, szValueBch, "bchid", dtRow(rowiGrpEdit).Item("bchid"), "|", False)
                                    mdSQLTransInsert(szSQL, "TStoItmBom", szFieldBch, szValueBch)
                                    szSQL += " select @stoitmbomid=@stoitmbomid + 1 " & vbNewLine
                                Next
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' The last statements before COMMIT stamp the current time on the TCommon row with comid 6
        ' and add 1 to comInt32 on the row with comid 45. Both run inside the same transaction as
        ' the item changes.
        szSQL += " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbNewLine
        szSQL += " Update TCommon set comInt32=comInt32+1 where comid=" & 45 & vbNewLine

        ' Reaching COMMIT means every check passed. The final SELECT then returns the item id,
        ' which is new or unchanged, as the batch result.
        szSQL += " COMMIT TRANSACTION " & vbNewLine
        szSQL += " Select @stoitmid " & vbNewLine

        ' Success yields the id from SELECT @stoitmid, and any rollback yields the message
        ' selected before RETURN. The Int32 type test separates the two cases.
        Dim objReturn As Object = mdSQLTransEndRet(szSQL)
        If TypeOf objReturn Is Int32 Then
            ' Storing the returned id means a later save from the same dialog takes the update
            ' path instead of inserting again.
            Me._nID = objReturn
        Else
            ' A non-integer result is shown as it stands. It is usually the localized message
            ' chosen by the check that rolled back.
            MsgBox(objReturn, vbExclamation)
            GoTo TransEnd
        End If


        Save = True
' Every path after mdWait(True) ends here, so the wait indicator is switched off whether the save
' succeeded or not.
TransEnd:
        mdUtil.mdWait(False)
    End Function

    ''' <summary>
    ''' A branch keeps the item as the head office sent it and saves only its own reorder level and
    ''' order quantity in TStoItmMvg. As in Save, an empty box keeps the stored value.
    ''' </summary>
    Private Function SaveStoItmMvg() As Boolean
        ' ISNULL keeps the stored column whenever the matching parameter is NULL, so only the
        ' boxes that were filled are written. The update is limited to this item's row for the
        ' login branch gnBchid.
        Dim cmd As New SqlCommand(" UPDATE TStoItmMvg SET stoitmReOrder=ISNULL(@ReOrder,stoitmReOrder), stoitmOrderQty=ISNULL(@OrderQty,stoitmOrderQty) WHERE stoitmid=@stoitmid AND bchid=@bchid ")
        ' A blank box sends DBNull. Otherwise mdVal's value goes through CInt, which rounds to the
        ' nearest even integer on .5, so 7.5 stores 8 and 6.5 stores 6.
        cmd.Parameters.Add("@ReOrder", SqlDbType.Int).Value = If(txtReOrder.Text.Trim = "", DBNull.Value, CObj(CInt(mdVal(txtReOrder.Text))))
        ' Order quantity is sent as a Float through CDbl, so fractional quantities are kept.
        cmd.Parameters.Add("@OrderQty", SqlDbType.Float).Value = If(txtOrderQty.Text.Trim = "", DBNull.Value, CObj(CDbl(mdVal(txtOrderQty.Text))))
        cmd.Parameters.Add("@stoitmid", SqlDbType.Int).Value = _nId
        cmd.Parameters.Add("@bchid", SqlDbType.Int).Value = gnBchid
        ' Any exception from connecting or executing is shown to the user and reported as False
        ' instead of being passed to the caller.
        Try
            Using oSC As New clsSQLConn(mdGetSQLConnectString)
                ' The result is whatever ExecuteCommand returns. The Using block disposes the
                ' connection wrapper on both success and exception.
                Return oSC.ExecuteCommand(cmd)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

End Class
