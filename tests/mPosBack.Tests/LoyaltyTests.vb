' Checks two Loyalty jobs that need no member web service: saving the receipt message dialog into
' TCommon, and listing the receipt codes the POS queues in a text file. The constructor creates
' the database only for the first instance, tracked by a shared flag, and on every instance points
' mdConst.gszDBName at it, so later tests reuse the same data. The upload list test writes the
' queue file itself and deletes it in a Finally block, so the temporary folder is left as it was
' found.
Imports System.IO
Imports Xunit
Imports mPosBack

' The Loyalty menu's jobs that run without the member web service: the receipt message the member
' slips print, and the list of receipt codes waiting for upload.
Public Class LoyaltyTests

    Private Const DBName As String = "mPosBackLoyaltyTest"
    ''' <summary>
    ''' Shared across all instances of the class, so the fresh database is made once per test run
    ''' rather than once per test.
    ''' </summary>
    Private Shared _bMade As Boolean

    Public Sub New()
        If Not _bMade Then UseNewDatabase(DBName)
        _bMade = True
        ' Set on every instance, because other test classes can switch the global database name
        ' between tests.
        mdConst.gszDBName = DBName
    End Sub

    <Fact>
    Public Sub ReceiptMessageIsSavedWithItsLineBreaks()
        Dim dlg As New dlgMbRcpMsg
        ' ShowDialog blocks until the dialog closes, so the fields are filled and OK pressed from
        ' its Shown event.
        AddHandler dlg.Shown, Sub()
                                  dlg.txtMsgTop.Text = "Welcome" & vbNewLine & "member"
                                  dlg.txtMsgBtm.Text = "Thank you"
                                  dlg.txtMsgInstruct.Text = "Scan to collect points"
                                  dlg.OK_Button.PerformClick()
                              End Sub
        Assert.Empty(MessagesOf(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog())))
        ' The vbNewLine typed into the top message is stored as the escaped text written in this
        ' literal; VB strings have no backslash escapes, so the expected value is exactly these
        ' characters.
        Assert.Equal("Welcome\\nmember", ExecSQL(" SELECT comString FROM TCommon WHERE comid=63 "))
        Assert.Equal("Scan to collect points", ExecSQL(" SELECT comString FROM TCommon WHERE comid=65 "))
    End Sub

    <Fact>
    Public Sub CodeUploadListShowsTheQueuedReceiptCodes()
        ' The queue the POS keeps of receipts still to send to the member service (clsMbUploadRcpTrn).
        Dim szFile As String = Path.Combine(clsCommon.GetTmpFolder().Replace("\", "/"), "mb", "mbuploadrcptrn.txt")
        ' The tmp folder's mb subfolder may not exist yet, and WriteAllText does not create
        ' folders.
        Directory.CreateDirectory(Path.GetDirectoryName(szFile))
        ' Each queued line holds fields a, b and c joined by "|#!"; the list's Key column shows
        ' the a value, 1001 and 1002 here.
        File.WriteAllText(szFile, "a=1001|#!b=R00001|#!c=M1" & vbCrLf & "a=1002|#!b=R00002|#!c=M1" & vbCrLf)
        Try
            Dim frm As New frmMbUploadCodeList
            Dim lstAll As New List(Of String), lstFound As New List(Of String)
            Assert.Empty(MessagesOf(Sub()
                                        frm.Show()
                                        ' The full list is read as the form opens, before any
                                        ' search.
                                        lstAll.AddRange(frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Key").Value)))
                                        frm.txtCode.Text = "1002"
                                        ' The search on 1002 must narrow the grid to the one
                                        ' matching key.
                                        frm.btGO.PerformClick()
                                        lstFound.AddRange(frm.dgLV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Key").Value)))
                                        frm.Close()
                                    End Sub))
            Assert.Equal({"1001", "1002"}, lstAll)
            Assert.Equal({"1002"}, lstFound)
        Finally
            ' Runs even when an assertion fails, so the queued codes never leak into other tests.
            File.Delete(szFile)
        End Try
    End Sub

End Class
