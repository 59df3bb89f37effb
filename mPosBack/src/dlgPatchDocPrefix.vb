''' <summary>
''' A dialog for renaming document-number prefixes. On load it reads the current issue and receive
''' prefixes from TCommon. On OK it checks the new prefixes, builds one batch of UPDATE statements
''' and sends it through mdSqlComm. The batch swaps the prefix in the stock and DO tables and saves
''' the new value back to TCommon, so the next time the dialog opens it shows the new prefix as the
''' old one. When gnBchid is 9999 the HQ prefix ids are used, and otherwise the branch ids.
''' </summary>
Public Class dlgPatchDocPrefix


    ''' <summary>
    ''' The dialog closes with OK only when Save returns True, so a declined or rejected save leaves
    ''' the form open for editing.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        If Save() = False Then
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub dlgPatchDocPrefix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        mdTools.mdChgCulture(Me, GetType(dlgPatchDocPrefix))
        ' The issue query comes first and the receive query second, because the reads below take
        ' the issue prefix from Tables(0) and the receive prefix from Tables(1).
        Dim SQL As String = ""

        Try
            If gnBchid = 9999 Then
                SQL += " SELECT comString FROM TCommon where comid=" & enumTCommon.DocPrefixStockHQIssue & vbCrLf
                SQL += " SELECT comString FROM TCommon where comid=" & enumTCommon.DocPrefixStockHQRecv & vbCrLf
            Else
                SQL += " SELECT comString FROM TCommon where comid=" & enumTCommon.DocPrefixStockBchIssue & vbCrLf
                SQL += " SELECT comString FROM TCommon where comid=" & enumTCommon.DocPrefixStockBchRecv & vbCrLf
            End If

            Dim ds As DataSet = New DataSet
            mdSqlComm.mdSQLFillData(SQL, ds, Nothing)

            ' If either query returns no row, this indexing throws and the Catch closes the dialog
            ' with Cancel.
            txtOldIssue.Text = ds.Tables(0)(0).Item(0)
            txtOldReceive.Text = ds.Tables(1)(0).Item(0)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds the whole SQL batch and runs it in one call. Any early exit returns False and runs
    ''' nothing, including statements already built for the issue prefix.
    ''' </summary>
    Private Function Save() As Boolean

        Dim blValue As Boolean = False

        If MsgBox(mdGetLangString("Global", "AreYouSureToPatchDocumentPrefix", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Return blValue
        End If

        Dim sCommand As String = ""
        Dim sNewDP, sOldDP As String

        sNewDP = txtNewIssue.Text.Trim
        sOldDP = txtOldIssue.Text.Trim

        If sNewDP <> "" Then

            ' The check allows up to 8 characters, even though the message key names 7.
            If sNewDP.Length > 8 Then
                MsgBox(mdGetLangString("Global", "CannotOver7Characters", ""), MsgBoxStyle.Exclamation)
                GoTo Itm_exit
            End If

            ' An empty old prefix ends the save, because the LIKE pattern below would then match
            ' every reference number.
            If sOldDP = "" Then GoTo Itm_exit

            ' Single quotes are doubled so each value stays inside its SQL string literal.
            sNewDP = sNewDP.Replace("'", "''")
            sOldDP = sOldDP.Replace("'", "''")

            ' Keeps the last 6 characters and puts the new prefix in front. For example, with old
            ' "AB" and new "XY", "AB000123" becomes "XY000123".
            sCommand += " UPDATE TStoIssHdr SET stoisshdrRefDocNo='" & sNewDP & "'+RIGHT(stoisshdrRefDocNo,6) where stoisshdrRefDocNo like '" & sOldDP & "%' and bchid=" & gnBchid & vbCrLf
            sCommand += " UPDATE TStoIssDtl SET stoisshdrRefDocNo='" & sNewDP & "'+RIGHT(stoisshdrRefDocNo,6) where stoisshdrRefDocNo like '" & sOldDP & "%' and bchid=" & gnBchid & vbCrLf
            ' The DO transfer tables are updated only when gnBchid is not 9999, and these
            ' statements have no bchid filter.
            If gnBchid <> 9999 Then
                sCommand += " UPDATE TDOTrnHdr SET dotrnhdrRefDocNo='" & sNewDP & "'+RIGHT(dotrnhdrRefDocNo,6) where dotrnhdrRefDocNo like '" & sOldDP & "%'" & vbCrLf
                sCommand += " UPDATE TDOTrnDtl SET dotrnhdrRefDocNo='" & sNewDP & "'+RIGHT(dotrnhdrRefDocNo,6) where dotrnhdrRefDocNo like '" & sOldDP & "%'" & vbCrLf
            End If

            If gnBchid = 9999 Then
                sCommand += " UPDATE TCommon SET comString='" & sNewDP & "' where comid=" & enumTCommon.DocPrefixStockHQIssue & vbCrLf
            Else
                sCommand += " UPDATE TCommon SET comString='" & sNewDP & "' where comid=" & enumTCommon.DocPrefixStockBchIssue & vbCrLf
            End If
        End If

        ' The receive prefix goes through the same steps as the issue prefix but is stored under
        ' the receive comid.
        sNewDP = txtNewReceive.Text.Trim
        sOldDP = txtOldReceive.Text.Trim
        If sNewDP <> "" Then

            If sNewDP.Length > 8 Then
                MsgBox(mdGetLangString("Global", "CannotOver7Characters", ""), MsgBoxStyle.Exclamation)
                GoTo Itm_exit
            End If

            If sOldDP = "" Then GoTo Itm_exit

            sNewDP = sNewDP.Replace("'", "''")
            sOldDP = sOldDP.Replace("'", "''")

            sCommand += " UPDATE TStoIssHdr SET stoisshdrRefDocNo='" & sNewDP & "'+RIGHT(stoisshdrRefDocNo,6) where stoisshdrRefDocNo like '" & sOldDP & "%' and bchid=" & gnBchid & vbCrLf
            sCommand += " UPDATE TStoIssDtl SET stoisshdrRefDocNo='" & sNewDP & "'+RIGHT(stoisshdrRefDocNo,6) where stoisshdrRefDocNo like '" & sOldDP & "%' and bchid=" & gnBchid & vbCrLf
            If gnBchid <> 9999 Then
                sCommand += " UPDATE TDOTrnHdr SET dotrnhdrRefDocNo='" & sNewDP & "'+RIGHT(dotrnhdrRefDocNo,6) where dotrnhdrRefDocNo like '" & sOldDP & "%'" & vbCrLf
                sCommand += " UPDATE TDOTrnDtl SET dotrnhdrRefDocNo='" & sNewDP & "'+RIGHT(dotrnhdrRefDocNo,6) where dotrnhdrRefDocNo like '" & sOldDP & "%'" & vbCrLf
            End If

            If gnBchid = 9999 Then
                sCommand += " UPDATE TCommon SET comString='" & sNewDP & "' where comid=" & enumTCommon.DocPrefixStockHQRecv & vbCrLf
            Else
                sCommand += " UPDATE TCommon SET comString='" & sNewDP & "' where comid=" & enumTCommon.DocPrefixStockBchRecv & vbCrLf
            End If
        End If

        ' If both new-prefix boxes are blank, nothing runs and Save returns False.
        If sCommand <> "" Then
            ' The trailing SELECT 1 supplies the value checked below, so a result of 1 marks the
            ' batch as completed.
            sCommand += " SELECT 1 " & vbCrLf
            mdUtil.mdWait(True)
            Dim obj = mdSqlComm.mdSQLTransEndRet(sCommand)
            mdUtil.mdWait(False)
            If obj = 1 Then
                blValue = True
            End If
        End If

Itm_exit:

        Return blValue

    End Function

End Class
