Imports Xunit

' The update pass (clsUpdateSQL) when one of its scripts fails: the error is shown and the program
' ends, where under Mono the wait dialog's close never finished once the worker had ended the program.
Public Class UpdateSqlTests

    <Fact>
    Public Sub FailedScriptIsShownAndThePassEnds()
        StartPos("mPosUpdateFailTest", enumStartUpType.POS_Rtl_PLU)
        ' A database one version behind, with a table where the view script drops a view.
        Sql(" DROP VIEW VGRBuffHdr; CREATE TABLE VGRBuffHdr(id int); UPDATE TCommon SET comInt32=1436 WHERE comid=10 ")
        Dim oUpdateSQL As New clsUpdateSQL
        Dim lstMsg As New List(Of String)
        ' On a thread of its own, so that a pass that never ends fails this test, not the run.
        Dim thPass As New Threading.Thread(Sub() lstMsg = RunJob(Sub() oUpdateSQL.Run())) With {.IsBackground = True}
        thPass.SetApartmentState(Threading.ApartmentState.STA)
        thPass.Start()
        Assert.True(thPass.Join(60000), "The update pass did not end after its failed script.")
        Assert.Contains(lstMsg, Function(s) s.IndexOf("VGRBuffHdr", StringComparison.OrdinalIgnoreCase) >= 0)
        ' The worker's end (RunComplete) is posted to this thread: it runs here, not in the next test.
        Do While oUpdateSQL.bgwkCreateBackup.IsBusy
            Application.DoEvents()
        Loop
    End Sub

End Class
