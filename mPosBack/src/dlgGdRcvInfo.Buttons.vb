' Handles the buttons and the closing of a goods-receive dialog, as part of a partial class whose
' other members hold its state and provide Save, Void, PrintInvoice and InitForm. A header id of
' zero marks an unsaved document. In that state OK and Print save it first, Save Temp is allowed,
' and both void buttons do nothing. Saving a document loaded from the XML template deletes the
' template file at _szTempFolder, while Save Temp rewrites that file from the current form. The
' void buttons check the user level by password, choose the void date, call Void, and then either
' close the form or reset it for a new entry.
Imports mPosBack.mdTools
Imports mPosBack.mdConst
Imports mPosBack.mdUtil

Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When Save returns False the dialog stays open so the input can be corrected, and the
        ' template file is removed only after a successful save.
        If Save() = False Then Exit Sub
        ' _bLoadXml marks a document that was filled from the template, so the template file is
        ' deleted once that document has been stored.
        If _bLoadXml AndAlso System.IO.File.Exists(_szTempFolder) Then
            System.IO.File.Delete(_szTempFolder)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Only sets DialogResult; the FormClosing handler below then asks for confirmation and can
        ' still keep the form open.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub


    Private Sub btVoid_Click(sender As System.Object, e As System.EventArgs) Handles btVoid.Click
        ' An unsaved document (id zero) or one already voided cannot be voided.
        If _gdRcvHdrid = 0 Then Exit Sub
        If _bVoid Then Exit Sub
        If MsgBox(mdGetLangString("Global", "AreYouSureToVoidThisDocument"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim dlgChkVoidPch As New dlgPasswordInput
        Dim bUseDateToday As Boolean
        dlgChkVoidPch._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidPurchaseInOut
        If dlgChkVoidPch.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        bUseDateToday = True
        ' With this key code the date dialog is skipped and the void always uses today's date;
        ' otherwise the choice made in dlgGdRcvDate is used, and cancelling it aborts the void.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            bUseDateToday = True
        Else
            Dim dlgToday As New dlgGdRcvDate
            If dlgToday.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            bUseDateToday = dlgToday._bUseDateToday
        End If
        ' A document whose branch differs from the logged-in branch gnBchid is treated as a branch
        ' purchase, which skips printing after the void.
        If gnBchid <> _bchid Then _bIsBchPur = True
        If Void(bUseDateToday) = False Then Exit Sub
        If _bIsBchPur Then

        Else
            PrintInvoice()
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the same void flow as btVoid_Click but does not close the dialog. Afterwards it clears
    ''' the header id, the void and template flags and the date, then calls InitForm so the dialog
    ''' continues as a new, unsaved document.
    ''' </summary>
    Private Sub btVoidNew_Click(sender As System.Object, e As System.EventArgs) Handles btVoidNew.Click
        If _gdRcvHdrid = 0 Then Exit Sub
        If _bVoid Then Exit Sub
        If MsgBox(mdGetLangString("Global", "AreYouSureToVoidThisDocument"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim dlgChkVoidPch As New dlgPasswordInput
        Dim bUseDateToday As Boolean
        dlgChkVoidPch._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidPurchaseInOut
        If dlgChkVoidPch.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        bUseDateToday = True
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            bUseDateToday = True
        Else
            Dim dlgToday As New dlgGdRcvDate
            If dlgToday.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
            bUseDateToday = dlgToday._bUseDateToday
        End If
        If gnBchid <> _bchid Then _bIsBchPur = True
        If Void(bUseDateToday) = False Then Exit Sub
        If _bIsBchPur Then

        Else
            PrintInvoice()
        End If
        _gdRcvHdrid = 0
        _bVoid = False
        _bLoadXml = False
        dpInvDate.Value = Now
        ' For a branch purchase the branch selector is shown and set to the voided document's
        ' branch.
        If _bIsBchPur Then
            lbBch.Visible = True
            sluBch.Visible = True
            sluBch.EditValue = _bchid
        End If
        InitForm()
    End Sub

    Private Sub btSaveTemp_Click(sender As System.Object, e As System.EventArgs) Handles btSaveTemp.Click
        ' Only an unsaved document (id zero) can be stored as a template.
        If _gdRcvHdrid > 0 Then Exit Sub
        Dim drData As DataRow
        Dim dsExport As New DataSet("PurchaseInOut")
        Try
            ' Commits pending edits in lcdtList before the table is copied into the export set.
            lcdtList.AcceptChanges()
            dsExport.Tables.Add("gvRcvHdr")
            ' The export set holds table 0, gvRcvHdr, with one header row, and table 1, a copy of
            ' the detail list renamed gvRcvDtl.
            dsExport.Tables.Add(lcdtList.Copy)
            dsExport.Tables(1).TableName = "gvRcvDtl"
            'gvRcvHdr
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrDocDate", Type.GetType("System.DateTime"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrRefNo", Type.GetType("System.String"))
            dsExport.Tables("gvRcvHdr").Columns.Add("Sprid", Type.GetType("System.Int32"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrMemo", Type.GetType("System.String"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrLineType", Type.GetType("System.Int32"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrRetunType", Type.GetType("System.Int32"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrInvNo", Type.GetType("System.String"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrGSTInclusive", Type.GetType("System.Boolean"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrGSTCostInclusive", Type.GetType("System.Boolean"))
            dsExport.Tables("gvRcvHdr").Columns.Add("gdRcvhdrRounding", Type.GetType("System.Decimal"))
            dsExport.Tables("gvRcvHdr").Columns.Add("bchid", Type.GetType("System.Int32"))
            drData = dsExport.Tables("gvRcvHdr").NewRow
            drData("gdRcvhdrDocDate") = dpInvDate.Value
            drData("gdRcvhdrRefNo") = txtRefNo.Text.Trim
            ' Sprid is left as DBNull when nothing is selected.
            If sluSpr.EditValue IsNot Nothing Then drData("Sprid") = sluSpr.EditValue
            drData("gdRcvhdrMemo") = txtMemo.Text.Trim
            drData("gdRcvhdrLineType") = _Type
            drData("gdRcvhdrRetunType") = cbReturnType.SelectedIndex
            drData("gdRcvhdrInvNo") = txtInvNo.Text.Trim
            drData("gdRcvhdrGSTInclusive") = ckLineAmtInclusive.Checked
            drData("gdRcvhdrGSTCostInclusive") = ckCostInclusive.Checked
            drData("gdRcvhdrRounding") = mdVal(txtRounding.Text)
            ' The branch id comes from the branch selector for a branch purchase, otherwise from
            ' the logged-in branch.
            If _bIsBchPur Then
                drData("bchid") = sluBch.EditValue
            Else
                drData("bchid") = gnBchid
            End If
            dsExport.Tables("gvRcvHdr").Rows.Add(drData)
            ' A failure to delete the old file is ignored; if WriteXml then fails, the outer Catch
            ' logs the error and no success message is shown.
            Try
                If System.IO.File.Exists(_szTempFolder) Then
                    System.IO.File.Delete(_szTempFolder)
                End If
            Catch ex As Exception
            End Try
            dsExport.WriteXml(_szTempFolder)
            MsgBox(mdGetLangString("Global", "SaveTempleteSuccessful"), MsgBoxStyle.Information)
        Catch ex As Exception
            mdLogException(ex, True, True, "Error on Purchase In Out - Save Templete ")
        End Try
    End Sub

    Private Sub btPrint_Click(sender As System.Object, e As System.EventArgs) Handles btPrint.Click
        ' For an unsaved document this saves, removes the template, prints and closes with OK; for
        ' a saved document it only reprints and leaves the dialog open.
        If _gdRcvHdrid = 0 Then
            If Save() = False Then Exit Sub
            If _bLoadXml AndAlso System.IO.File.Exists(_szTempFolder) Then
                System.IO.File.Delete(_szTempFolder)
            End If
            PrintInvoice()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice()
        End If
    End Sub

    Private Sub dlgGdRcvInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Confirmation is asked only after initialisation, when the close is not forced and the
        ' result is Cancel; answering No sets e.Cancel so the form stays open.
        If _bInit And _bForceClose = False Then
            If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                If MsgBox(mdGetLangString("Global", "AreYouSureToCancel"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

End Class
