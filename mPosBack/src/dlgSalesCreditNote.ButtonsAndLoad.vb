' Runs the sales credit note dialog's buttons, startup and control states. Load picks the template
' XML path, offers to restore a saved template for a new note, then initialises values, grids and
' detail before setting control states by mode. There are three modes: voided (_bVoid), saved
' (_trnhdrid > 0) and new (_trnhdrid = 0); only a new note can be edited, saved or kept as a
' template. After a successful Save, OK and save-and-print delete the template file only when this
' session loaded it. _bInit is set at the end of Load so that FormClosing asks for confirmation
' only after the form is fully initialised.
Partial Public Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' If Save returns False, the dialog stays open and the template file is not touched.
        If Save() = False Then Exit Sub

        ' The template is removed only when this session restored it. A template that was saved
        ' but not loaded stays on disk for a later session.
        If _bLoadXml = True Then
            If IO.File.Exists(_szTempFolder) = True Then
                IO.File.Delete(_szTempFolder)
            End If
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        ' FormClosing checks for this Cancel result before asking the user to confirm.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDelete.Click
        ' Only a saved document (nonzero header id) can be deleted. A new, unsaved note has
        ' nothing to delete.
        If _trnhdrid = 0 Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisDocument", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical) = MsgBoxResult.No Then
            Exit Sub
        End If

        '---------------------------------------------------
        ' Check Permission
        '---------------------------------------------------
        Dim oPass As dlgPasswordInput
        oPass = New dlgPasswordInput
        ' Deleting needs the same user level as voiding a sales invoice. Cancelling the password
        ' dialog stops the delete before any data changes.
        oPass._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidSalesinvoice
        If oPass.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If DeleteCreditNote() = False Then Exit Sub

        ' When the registry value ExportToSQLAcc is "1", the user is told to delete the same
        ' document number in the external accounting software by hand. The message is also written
        ' to the sales invoice log.
        If mdRegistry.mdRegGetLocalMachineString("ExportToSQLAcc", "0") = "1" Then
            Dim sz As String = ""
            sz = mdTools.mdGetLangString("Global", "PlsManuallyDeleteDocNo", "") & txtRefid.Text & mdTools.mdGetLangString("Global", "OnSQLAccountingSoftwareARCreditNote", "")
            MsgBox(sz, MsgBoxStyle.Information)
            clsCommon.LogSalesInvoiceMsg(sz, 1)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btSaveTemp_Click(sender As System.Object, e As System.EventArgs) Handles btSaveTemp.Click
        ' Templates apply only to new notes, so a saved document is never written to the template
        ' file.
        If _trnhdrid > 0 Then Exit Sub

        Dim oData As DataSet = New DataSet("SalesCreditNote")
        Dim dr As DataRow

        '----------------------------------
        Try
            ' Committing pending edits drops rows marked as deleted, so the copied detail table
            ' holds only current rows.
            lcdtList.AcceptChanges()

            oData.Tables.Add("TrnHdr")
            ' The copy separates the template from the grid's bound table. The header is table 0
            ' and the copied detail becomes table 1, renamed TrnDtl.
            oData.Tables.Add(lcdtList.Copy)
            oData.Tables(1).TableName = "TrnDtl"

            oData.Tables("TrnHdr").Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
            oData.Tables("TrnHdr").Columns.Add("trnhdrRefNo", Type.GetType("System.String"))
            oData.Tables("TrnHdr").Columns.Add("trnhdrFranchiseId", Type.GetType("System.Int32"))
            oData.Tables("TrnHdr").Columns.Add("trnhdrRemarks", Type.GetType("System.String"))

            dr = oData.Tables("TrnHdr").NewRow
            dr.Item("trnhdrCreateDate") = dpInvDate.Value
            dr.Item("trnhdrRefNo") = txtRefNo.Text.Trim
            ' With no customer selected, trnhdrFranchiseId stays DBNull in the saved XML.
            If sluCst.EditValue IsNot Nothing Then
                dr.Item("trnhdrFranchiseId") = sluCst.EditValue
            End If

            dr.Item("trnhdrRemarks") = txtMemo.Text.Trim
            oData.Tables("TrnHdr").Rows.Add(dr)

            ' A failure to delete the old file is ignored here. Any real write problem then
            ' surfaces from WriteXml in the outer handler.
            Try
                If IO.File.Exists(_szTempFolder) = True Then
                    IO.File.Delete(_szTempFolder)
                End If
            Catch ex As Exception

            End Try

            oData.WriteXml(_szTempFolder)

            MsgBox(mdTools.mdGetLangString("Global", "SaveTempleteSuccessful", ""), MsgBoxStyle.Information)

        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, mdTools.mdGetLangString("Global", "ErrorOnSalesCNSaveTemplete", ""))
        End Try
    End Sub

    Private Sub btPrint_Click(sender As System.Object, e As System.EventArgs) Handles btPrint.Click
        ' A new note is saved first, then both documents are printed, the restored template is
        ' cleared and the dialog closes with OK. A saved note is only reprinted, and the dialog
        ' stays open.
        If _trnhdrid = 0 Then
            If Save() = False Then Exit Sub

            PrintInvoice()
            PrintKnockOffInvoice()

            If _bLoadXml = True Then
                If IO.File.Exists(_szTempFolder) = True Then
                    IO.File.Delete(_szTempFolder)
                End If
            End If

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice()
            PrintKnockOffInvoice()
        End If
    End Sub

    Private Sub dlgSalesCreditNote_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' _bInit becomes True only at the end of Load, so closes triggered during Load skip this
        ' prompt. Answering No sets e.Cancel, which keeps the form open.
        If _bInit = True Then
            If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                If MsgBox(mdTools.mdGetLangString("Global", "Are You Sure to Cancel?", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub dlgSalesCreditNote_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgSalesCreditNote))

        ' gModuleType is tested as a bit mask. Any set UOM bit turns on unit-of-measure handling,
        ' whatever other module bits are set.
        If (mdConst.gModuleType And mdConst.enumModuleType.UOM) <> 0 Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If

        ' Only the customer view is handled; any other view type closes the form. The template
        ' file name is fixed per view, so there is one template for customer credit notes.
        If _nViewType = dlgSalesInvoice.ViewType.Customer Then
            Me.Text = "Credit Note"
            lbTitle.Text = mdTools.mdGetLangString(Me.Name, "CreditNoteCustomer", "")

            _szTempFolder = clsCommon.GetTmpFolder() & "CreditNoteCustomer.xml"
        Else
            Me.Close()
        End If

        ' A restore is offered only for a new note when a template file exists. The answer is kept
        ' in _bLoadXml, which OK and print later use to decide whether to delete the file.
        If _trnhdrid = 0 Then
            If IO.File.Exists(_szTempFolder) = True Then
                If MsgBox(mdTools.mdGetLangString("Global", "LoadSavedDataFromTemplete", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    _bLoadXml = True
                End If
            End If
        End If

        '--------------------------------------------------------
        If InitVal() = False Then
            ' If InitVal fails, the form closes before _bInit is set, so the cancel prompt is
            ' skipped.
            Me.Close()
            Exit Sub
        End If

        ' Grid styles and list items are set up before DispDetail fills the form, and InitForm
        ' then applies the mode-dependent control states.
        Call InitListStyle()
        Call InitListItem_KnkOff()
        Call InitListItem()

        Call InitListStyle_KnkOff()

        Call DispDetail()
        Call InitForm()

        _bInit = True
        ' The knock-off type handler is called once with Nothing arguments, after _bInit is set,
        ' so its effects apply to the loaded values.
        Call cbKnkOffType_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub InitForm()
        ' Void is checked before the id, so a voided document stays fully read-only with its void
        ' labels shown, and only reprinting remains.
        If _bVoid = True Then
            btDelete.Visible = False
            btSaveTemp.Visible = False
            OK_Button.Visible = False
            dgLV.ReadOnly = True
            dgKnkOff.ReadOnly = True
            sluCst.Properties.ReadOnly = True
            txtRefNo.ReadOnly = True
            dpInvDate.Enabled = False
            btPurHistory.Enabled = False
            sluPymMth.Properties.ReadOnly = True
            txtPymAmt.Properties.ReadOnly = True
            txtPymNo.Properties.ReadOnly = True
            cbKnkOffType.Properties.ReadOnly = True
            lbVoid.Visible = True
            lblVoidRef.Visible = True
            txtVoidRef.Visible = True
            btPrint.Text = mdTools.mdGetLangString(Me.Name, "RePrint", "")

        ElseIf _trnhdrid > 0 Then
            ' A saved note that is not voided can only be deleted or reprinted. All entry controls
            ' are locked.
            btDelete.Visible = True

            btSaveTemp.Visible = False
            OK_Button.Visible = False
            dgLV.ReadOnly = True
            dgKnkOff.ReadOnly = True
            sluCst.Properties.ReadOnly = True
            txtRefNo.ReadOnly = True
            dpInvDate.Enabled = False
            btPurHistory.Enabled = False
            cbKnkOffType.Properties.ReadOnly = True
            sluPymMth.Properties.ReadOnly = True
            txtPymAmt.Properties.ReadOnly = True
            txtPymNo.Properties.ReadOnly = True
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            btPrint.Text = mdTools.mdGetLangString(Me.Name, "RePrint", "")

        ElseIf _trnhdrid = 0 Then
            btDelete.Visible = False
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            dgLV.ReadOnly = False
            dgKnkOff.ReadOnly = False
            btSaveTemp.Visible = True
            OK_Button.Visible = True

            sluCst.Properties.ReadOnly = False
            txtRefNo.ReadOnly = False
            dpInvDate.Enabled = True
            btPurHistory.Enabled = True
            cbKnkOffType.Properties.ReadOnly = False
            sluPymMth.Properties.ReadOnly = False
            txtPymAmt.Properties.ReadOnly = False
            txtPymNo.Properties.ReadOnly = False

            btPrint.Text = mdTools.mdGetLangString(Me.Name, "SavePrint", "")
            ' A new note starts with an empty reference id. Saving or loading fills it in
            ' elsewhere.
            txtRefid.Text = ""
        End If
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        ' Users may delete detail rows but cannot add them in the grid, so rows come only from
        ' code.
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.AllowUserToOrderColumns = True

    End Sub

End Class
