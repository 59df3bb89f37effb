' Handles the field-level events of the stock item dialog: toggling price controls, unlocking
' fields, and opening helper dialogs for units, bill of materials, colour and images. When a new
' group, type or category name is typed into its combo box, the handler builds one T-SQL batch
' that checks for a duplicate, takes the next id and inserts the row, then runs it with
' mdSQLTransEndRet. The name is then added to the combo list so the same text is not sent again.
' Form state shared across handlers includes _bInit, _nId, _nRefBchid, _nKtnId, _dtUOM, _dtBOM and
' the global gnBchid.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls

Partial Public Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub ckCanSell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCanSell.CheckedChanged
        ' Changes made before _bInit is set are ignored, so the control states set during setup
        ' are left alone.
        If Not _bInit Then
            Exit Sub
        End If

        ' One flag drives every selling-related control, so unticking "can sell" disables all
        ' price, commission and point fields together.
        Dim bEnable As Boolean

        If ckCanSell.Checked Then
            bEnable = True
        Else
            bEnable = False
        End If

        txtSellPrice.Enabled = bEnable
        txtSellPrice1.Enabled = bEnable
        txtSellPrice2.Enabled = bEnable
        txtSellPrice3.Enabled = bEnable
        txtSellPrice4.Enabled = bEnable
        txtMinSellPrice.Enabled = bEnable
        ckCanPrint.Enabled = bEnable
        txtCommission.Enabled = bEnable
        cbTypeCommissionPercent.Enabled = bEnable
        txtPointPrice.Enabled = bEnable
        cbTypePointPricePercent.Enabled = bEnable

        ' Service charge is only toggled when gnBchid is 9999 or 0; for any other value it keeps
        ' whatever state it already had. Government tax below is toggled for every value.
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            ckSvcChg.Enabled = bEnable
        End If
        ckGovTax.Enabled = bEnable
    End Sub
    Private Sub btMvAvg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMvAvg.Click
        ' Lets the user type into the moving average field after it was locked.
        txtMvAvg.ReadOnly = False
    End Sub

    Private Sub cbGroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGroup.LostFocus
        Dim ds As DataSet
        Dim dr As DataRow
        Dim dt As DataTable
        Dim szSQL As String
        Dim nCnt As Integer
        Dim nLmt As Integer
        Dim szTSql As String
        Dim szSQLFld As String    '---Field Part
        Dim szSQLVal As String    '---Value Part
        Dim lRetVal As Object

        ' Blank text is ignored; only a name missing from the current list starts the insert.
        If cbGroup.Text.Trim = "" Then
            Exit Sub
        End If
        '---Check if exist
        If Not cbGroup.Properties.Items.Contains(cbGroup.Text.Trim) Then
            ds = New DataSet

            szSQLFld = ""
            szSQLVal = ""

            ' The whole insert runs as one T-SQL batch sent in a single call, so the duplicate
            ' check, the id choice and the inserts all run on the server in that order.
            szTSql = " declare @itmgrpid int " & vbCrLf
            szTSql += " declare @Count int " & vbCrLf

            szTSql += " select @Count=(Select count(*) From TItmGrp Where itmgrpName=N'" & mdSQLMkStr(cbGroup.Text.Trim) & "') " & vbCrLf

            ' If the name already exists in the table, the batch returns 0 and stops before the
            ' transaction is opened, so nothing is inserted.
            szTSql += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf

            ' The new id is the table's highest id plus one, with ISNULL giving 0 for an empty
            ' table; with ids up to 7 the new group gets 8, and on an empty table it gets 1.
            szTSql += " select @itmgrpid=(ISNULL((Select max(itmgrpid) From TItmGrp),0)) " & vbCrLf
            szTSql += " select @itmgrpid=@itmgrpid + 1 " & vbCrLf

            szTSql += " begin transaction " & vbCrLf
            ' The id is passed as the batch variable @itmgrpid with the last argument True, while
            ' the name and description are passed as the typed text with False.
            mdDBInstString(szSQLFld, szSQLVal, "itmgrpid", "@itmgrpid", , True)
            mdDBInstString(szSQLFld, szSQLVal, "itmgrpName", cbGroup.Text.Trim, , False)
            mdDBInstString(szSQLFld, szSQLVal, "itmgrpDesp", cbGroup.Text.Trim, , False)
            If gnBchid = 9999 Then
                '---Select all outlet
                dt = New DataTable
                ' With gnBchid equal to 9999, one row is inserted for each active branch listed in
                ' TBchInfo, and each inserted row carries that row's bchinfoid as bchid.
                szSQL = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 ; "
                mdSQLFillData(szSQL, dt)

                nLmt = dt.Rows.Count - 1
                For nCnt = 0 To nLmt
                    ' The shared field and value lists are copied on each pass, so each insert
                    ' adds only its own bchid and no bchid from an earlier pass.
                    Dim szSQLFld2 As String = szSQLFld
                    Dim szSQLVal2 As String = szSQLVal

                    ' mdDBUpdateChangeTable is also called for each branch after its insert, with
                    ' that branch's id.
                    mdDBInstString(szSQLFld2, szSQLVal2, "bchid", dt.Rows(nCnt)("bchid"), , False)
                    '---Insert the table
                    mdSQLTransInsert(szTSql, "TItmGrp", szSQLFld2, szSQLVal2)
                    dr = dt.Rows(nCnt)
                    '---Change table
                    mdDBUpdateChangeTable(szTSql, "TItmGrp", dr("bchid"))
                Next
            Else
                ' For any other gnBchid, a single row is inserted with the current branch id.
                mdDBInstString(szSQLFld, szSQLVal, "bchid", gnBchid, , False)
                '---Insert the table
                mdSQLTransInsert(szTSql, "TItmGrp", szSQLFld, szSQLVal)
            End If

            szTSql += " COMMIT TRANSACTION " & vbCrLf
            ' The batch ends by returning the new id, or 0 from the early exit above.
            szTSql += " Select @itmgrpid " & vbCrLf
            lRetVal = mdSQLTransEndRet(szTSql)

            ' The text is added to the list after the batch has run, whatever value it returned,
            ' so leaving the field again with the same text does not resend the batch.
            cbGroup.Properties.Items.Add(cbGroup.Text.Trim)
        End If
    End Sub

    Private Sub cbType_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbType.LostFocus
        Dim ds As DataSet
        Dim dr As DataRow
        Dim dt As DataTable
        Dim szSQL As String
        Dim nCnt As Integer
        Dim nLmt As Integer
        Dim szTSql As String
        Dim szSQLFld As String    '---Field Part
        Dim szSQLVal As String    '---Value Part
        Dim lRetVal As Object

        If cbType.Text.Trim = "" Then
            Exit Sub
        End If
        '---Check if exist
        If Not cbType.Properties.Items.Contains(cbType.Text.Trim) Then
            ds = New DataSet

            szSQLFld = ""
            szSQLVal = ""

            szTSql = " declare @itmtypeid int " & vbCrLf
            szTSql += " declare @Count int " & vbCrLf

            szTSql += " select @Count=(Select count(*) From TItmType Where itmtypeName=N'" & mdSQLMkStr(cbType.Text.Trim) & "') " & vbCrLf

            ' A name already in TItmType makes the batch return 0 without inserting.
            szTSql += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf

            szTSql += " select @itmtypeid=(ISNULL((Select max(itmtypeid) From TItmType),0)) " & vbCrLf
            szTSql += " select @itmtypeid=@itmtypeid + 1 " & vbCrLf

            szTSql += " begin transaction " & vbCrLf
            mdDBInstString(szSQLFld, szSQLVal, "itmtypeid", "@itmtypeid", , True)
            mdDBInstString(szSQLFld, szSQLVal, "itmtypeName", cbType.Text.Trim, , False)

            ' Unlike groups, item types store no description column, only id, name and bchid.
            If gnBchid = 9999 Then
                '---Select all outlet
                dt = New DataTable
                szSQL = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 ; "
                mdSQLFillData(szSQL, dt)

                nLmt = dt.Rows.Count - 1
                For nCnt = 0 To nLmt
                    Dim szSQLFld2 As String = szSQLFld
                    Dim szSQLVal2 As String = szSQLVal

                    mdDBInstString(szSQLFld2, szSQLVal2, "bchid", dt.Rows(nCnt)("bchid"), , False)
                    '---Insert the table
                    mdSQLTransInsert(szTSql, "TItmType", szSQLFld2, szSQLVal2)
                    dr = dt.Rows(nCnt)
                    '---Change table
                    mdDBUpdateChangeTable(szTSql, "TItmType", dr("bchid"))
                Next
            Else
                mdDBInstString(szSQLFld, szSQLVal, "bchid", gnBchid, , False)
                '---Insert the table
                mdSQLTransInsert(szTSql, "TItmType", szSQLFld, szSQLVal)
            End If


            szTSql += " COMMIT TRANSACTION " & vbCrLf
            szTSql += " Select @itmtypeid " & vbCrLf
            lRetVal = mdSQLTransEndRet(szTSql)

            cbType.Properties.Items.Add(cbType.Text.Trim)
        End If
    End Sub
    Private Sub cbSpr_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSpr.LostFocus
        Dim szSprDisp As String
        Dim dlg As dlgSprInfo

        ' A blank entry is ignored; an unknown supplier name opens the supplier editor and is not
        ' inserted directly.
        If cbSpr.Text.Trim = "" Then
            Exit Sub
        End If
        '---Check if exist
        If Not cbSpr.Properties.Items.Contains(cbSpr.Text.Trim) Then
            szSprDisp = cbSpr.Text.Trim
            ' The box is cleared before the editor opens, so if the editor is cancelled the
            ' unknown name does not stay in the field.
            cbSpr.Text = ""

            dlg = New dlgSprInfo
            ' _bCst is set to False before the editor is shown; the typed text is passed in as its
            ' starting name.
            dlg._szSprDisp = szSprDisp
            dlg._bCst = False
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The list and the box both get the name confirmed by the editor.
                cbSpr.Properties.Items.Add(dlg._szSprDisp)
                cbSpr.Text = dlg._szSprDisp
            End If
        End If
    End Sub

    Private Sub cbCat_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCat.LostFocus
        Dim ds As DataSet
        Dim dr As DataRow
        Dim dt As DataTable
        Dim szSQL As String
        Dim nCnt As Integer
        Dim nLmt As Integer
        Dim szTSql As String
        Dim szSQLFld As String    '---Field Part
        Dim szSQLVal As String    '---Value Part
        Dim lRetVal As Object

        If cbCat.Text.Trim = "" Then
            Exit Sub
        End If
        '---Check if exist
        If Not cbCat.Properties.Items.Contains(cbCat.Text.Trim) Then
            ds = New DataSet

            szSQLFld = ""
            szSQLVal = ""

            szTSql = " declare @stoitmCatid int " & vbCrLf
            szTSql += " declare @Count int " & vbCrLf

            ' Duplicate category names are checked only within the current _nKtnId, so the same
            ' name can exist under another ktnid.
            szTSql += " select @Count=(Select count(*) From TStoItmCat Where stoitmCatName=N'" & mdSQLMkStr(Me.cbCat.Text.Trim) & "' and ktnid=" & _nKtnId & ") " & vbCrLf

            szTSql += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf

            ' The id is still the highest stoitmCatid across the whole table plus one, not per
            ' ktnid.
            szTSql += " select @stoitmCatid=(ISNULL((Select max(stoitmCatid) From TStoItmCat),0)) " & vbCrLf
            szTSql += " select @stoitmCatid=@stoitmCatid + 1 " & vbCrLf

            szTSql += " begin transaction " & vbCrLf
            mdDBInstString(szSQLFld, szSQLVal, "ktnid", _nKtnId, , False)
            mdDBInstString(szSQLFld, szSQLVal, "stoitmCatName", cbCat.Text.Trim, , False)
            ' The sort index is given the same value as the new id, so a new category sorts after
            ' those with lower ids.
            mdDBInstString(szSQLFld, szSQLVal, "stoitmCatIndex", "@stoitmCatid", , True)
            mdDBInstString(szSQLFld, szSQLVal, "stoitmCatid", "@stoitmCatid", , True)
            mdDBInstString(szSQLFld, szSQLVal, "stoitmCatDesp", cbCat.Text.Trim, , False)
            If gnBchid = 9999 Then
                '---Select all outlet
                dt = New DataTable
                szSQL = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 ; "
                mdSQLFillData(szSQL, dt)

                nLmt = dt.Rows.Count - 1
                For nCnt = 0 To nLmt
                    Dim szSQLFld2 As String = szSQLFld
                    Dim szSQLVal2 As String = szSQLVal

                    mdDBInstString(szSQLFld2, szSQLVal2, "bchid", dt.Rows(nCnt)("bchid"), , False)
                    '---Insert the table
                    mdSQLTransInsert(szTSql, "TStoItmCat", szSQLFld2, szSQLVal2)
                    dr = dt.Rows(nCnt)
                    '---Change table
                    mdDBUpdateChangeTable(szTSql, "TStoItmCat", dr("bchid"))
                Next
            Else
                mdDBInstString(szSQLFld, szSQLVal, "bchid", gnBchid, , False)
                '---Insert the table
                mdSQLTransInsert(szTSql, "TStoItmCat", szSQLFld, szSQLVal)
            End If

            szTSql += " COMMIT TRANSACTION " & vbCrLf
            ' As in the other handlers, the result is 0 for an existing name or the new category
            ' id otherwise.
            szTSql += " Select @stoitmCatid " & vbCrLf
            lRetVal = mdSQLTransEndRet(szTSql)

            cbCat.Properties.Items.Add(cbCat.Text.Trim)
        End If
    End Sub

    Private Sub cbStoItmType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbStoItmType.SelectedIndexChanged
        ' Changing the stock item type re-runs InitFormLayout.
        InitFormLayout()
    End Sub

    Private Sub DisplayPricingGroupName()
        Dim ds As New DataSet
        Dim szSQL As String
        Dim lRetVal As String
        Dim szArr() As String

        ' Reads comString for comid 1 and the current branch, a "|"-separated list of up to five
        ' price level names.
        szSQL = " Select comString from TSyncCommon where bchid=" & gnBchid & " AND comid=" & 1
        mdSQLFillData(szSQL, ds)

        ' If no row is found, the price labels keep their current text.
        If ds.Tables(0).Rows.Count > 0 Then
            lRetVal = ds.Tables(0)(0)(0).ToString
            szArr = lRetVal.Split(New Char() {"|"c})

            ' Each Try catches the index error when the list has fewer parts; for "Retail||Member"
            ' the labels read "SP - Retail", "SP - Non", "SP - Member", then "Selling Price 3" and
            ' "Selling Price 4".
            Try
                lbSellPrice.Text = "SP - " + If(szArr(0).Trim = "", "Non", szArr(0))
            Catch ex As Exception
                lbSellPrice.Text = "Selling Price"
            End Try

            Try
                lbSellPrice1.Text = "SP - " + If(szArr(1).Trim = "", "Non", szArr(1))
            Catch ex As Exception
                lbSellPrice1.Text = "Selling Price 1"
            End Try

            Try
                lbSellPrice2.Text = "SP - " + If(szArr(2).Trim = "", "Non", szArr(2))
            Catch ex As Exception
                lbSellPrice2.Text = "Selling Price 2"
            End Try

            Try
                lbSellPrice3.Text = "SP - " + If(szArr(3).Trim = "", "Non", szArr(3))
            Catch ex As Exception
                lbSellPrice3.Text = "Selling Price 3"
            End Try

            Try
                lbSellPrice4.Text = "SP - " + If(szArr(4).Trim = "", "Non", szArr(4))
            Catch ex As Exception
                lbSellPrice4.Text = "Selling Price 4"
            End Try
        End If
    End Sub

    Private Sub SetControlReadOnly(ByVal bReadOnly As Boolean)
        ' The cost price label and box are shown only to users whose glUsrLevel includes the
        ' purchase-cost bit.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            lbCostPrice.Visible = False
            txtCostPrice.Visible = False
        Else
            lbCostPrice.Visible = True
            txtCostPrice.Visible = True
        End If

        ' Without the moving-average edit bit, the button that unlocks that field is disabled.
        If ((glUsrLevel And enumUsrLevel.LevelCanEditStockItemMvAvgPrice)) = 0 Then
            btMvAvg.Enabled = False
        Else
            txtMvAvg.ReadOnly = Not bReadOnly
        End If

        txtReOrder.ReadOnly = Not bReadOnly
        txtOrderQty.ReadOnly = Not bReadOnly
        txtCostPrice.ReadOnly = Not bReadOnly

        ' The four extra price levels are locked or unlocked only when the multi-pricing module
        ' bit is set in gModuleType; otherwise their state is left unchanged.
        If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
            txtSellPrice1.ReadOnly = bReadOnly
            txtSellPrice2.ReadOnly = bReadOnly
            txtSellPrice3.ReadOnly = bReadOnly
            txtSellPrice4.ReadOnly = bReadOnly
        End If

        txtName.ReadOnly = bReadOnly
        txtRcpName.ReadOnly = bReadOnly
        txtCode.ReadOnly = bReadOnly
        txtMemo.ReadOnly = bReadOnly
        txtMemo1.ReadOnly = bReadOnly
        txtQtyInStore.ReadOnly = bReadOnly
        txtSellPrice.ReadOnly = bReadOnly
        txtMinSellPrice.ReadOnly = bReadOnly

        cbCat.Properties.ReadOnly = bReadOnly
        cbGroup.Properties.ReadOnly = bReadOnly
        cbSpr.Properties.ReadOnly = bReadOnly
        cbType.Properties.ReadOnly = bReadOnly
        ' Controls that use Enabled instead of ReadOnly take the inverted flag.
        cbDept.Enabled = Not bReadOnly
        cbUnit.Enabled = Not bReadOnly

        sluGSTSalesCode.Properties.ReadOnly = bReadOnly
        sluGSTPchCode.Properties.ReadOnly = bReadOnly

        cbSSTCode.Properties.ReadOnly = bReadOnly
        cbSpr.Properties.ReadOnly = bReadOnly

        txtKtnName.ReadOnly = bReadOnly
        txtBarcode1.ReadOnly = bReadOnly
        txtPLU.ReadOnly = bReadOnly

        ckCanSell.Enabled = Not bReadOnly
        ckSvcChg.Enabled = Not bReadOnly

        ckActive.Enabled = Not bReadOnly

        txtCommission.ReadOnly = bReadOnly
        cbTypeCommissionPercent.Enabled = Not bReadOnly
        txtPointPrice.ReadOnly = bReadOnly
        cbTypePointPricePercent.Enabled = Not bReadOnly
    End Sub


    Private Sub btUOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUOM.Click
        Dim dlg As New dlgStoItmUom()
        Dim dr As DataRow

        ' The unit editor gets the item id, the reference branch and the item name, with the
        ' selected unit shown as the base unit at rate 1.
        dlg._stoitmid = _nId
        dlg._nRefBchid = _nRefBchid

        dlg.txtItemName.Text = txtName.Text
        ' A unit must be selected: the cast expects cbUnit's selected item to be a DataRowView
        ' whose row has a unitName column.
        dr = CType(cbUnit.SelectedItem, DataRowView).Row
        dlg.txtBaseUnit.Text = dr("unitName")
        dlg.txtBaseRate.Text = 1

        ' An existing unit list is passed in only when it has rows; otherwise the editor starts
        ' with no list.
        If Not _dtUOM Is Nothing AndAlso _dtUOM.Rows.Count > 0 Then
            dlg._dtRefList = _dtUOM
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' On OK the old table is disposed and replaced by the editor's list; on Cancel _dtUOM
            ' is kept as it was.
            If Not _dtUOM Is Nothing Then
                _dtUOM.Dispose()
                _dtUOM = Nothing
            End If
            _dtUOM = dlg._dtRefList
        End If
    End Sub

    Private Sub btBOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBOM.Click
        Dim dlg As New dlgStoItmBom()

        dlg._stoitmid = _nId
        dlg._nRefBchid = _nRefBchid

        dlg.txtItemName.Text = txtName.Text

        ' Unlike the unit editor, an existing BOM table is passed in even when it has no rows.
        If Not _dtBOM Is Nothing Then
            dlg._dtRefList = _dtBOM
        End If

        ' On OK _dtBOM is replaced by the editor's list after the old one is disposed; on Cancel
        ' it is left unchanged.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If Not _dtBOM Is Nothing Then
                _dtBOM.Dispose()
                _dtBOM = Nothing
            End If
            _dtBOM = dlg._dtRefList
        End If
    End Sub


    Private Sub btColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btColor.Click
        Dim dlg As New dlgColor

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' If no button was chosen in the colour dialog, the button takes back the form's own
            ' fore and back colours.
            If dlg._btActive Is Nothing Then
                btColor.ForeColor = ForeColor
                btColor.BackColor = BackColor
            Else
                btColor.ForeColor = dlg._btActive.ForeColor
                btColor.BackColor = dlg._btActive.BackColor
            End If
        End If
    End Sub


    Private Sub btImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btImage.Click
        ' Images are linked through the item id, so an unsaved item (_nId = 0) is stopped with a
        ' message.
        If _nId = 0 Then
            MsgBox("New Item Cannot Add Image. Please save item first.", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim dlg As New dlgMnMapImage()
        ' The image mapper is opened for the stock item: the menu item id is set to 0 and the
        ' stock item id to _nId.
        dlg._mnitmid = 0
        dlg._stoitmid = _nId
        dlg._szItemName = txtName.Text

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
        End If

    End Sub


End Class
