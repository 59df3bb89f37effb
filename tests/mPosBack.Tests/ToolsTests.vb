' Tests of the back office's Tools menu, each driving a real dialog or form by clicking its
' buttons and then checking what it left in the database, the registry, the thread culture or the
' Task Scheduler XML. A dialog is answered from its own Shown handler or through the MessagesOf
' and WhenShown helpers, and each test asserts on the message texts MessagesOf returns. All tests
' share one database that the first instance creates. Tests that count rows therefore delete their
' table first or insert only what is missing.
Imports System.IO
Imports Xunit
Imports mPosBack

' The Tools menu: the scheduled backup, Manage DB, reindex, the language, and the time-attendance
' records kept from the back office.
Public Class ToolsTests

    Private Const DBName As String = "mPosBackToolsTest"
    ''' <summary>
    ''' Shared across instances because xUnit builds a new instance for every test; without it each
    ''' test would recreate the database.
    ''' </summary>
    Private Shared _bMade As Boolean

    Public Sub New()
        If Not _bMade Then UseNewDatabase(DBName)
        _bMade = True
        ' Set on every instance so the program's global connection points at the test database
        ' whatever ran before.
        mdConst.gszDBName = DBName
    End Sub

    <Fact>
    Public Sub ScheduleBackupRegistersTheDailyTask()
        Dim dlg As New dlgScheduleBackup
        AddHandler dlg.Shown, Sub()
                                  dlg.ckUseSchBackup.Checked = True
                                  ' Today plus 23.5 hours is 23:30 today, the value read back from
                                  ' TCommon and from the task's StartBoundary below.
                                  dlg.tpSchdBackup.EditValue = Today.AddHours(23.5)
                                  dlg.OK_Button.PerformClick()
                              End Sub
        Assert.Empty(MessagesOf(Sub() Assert.Equal(DialogResult.OK, dlg.ShowDialog())))
        Assert.Equal(Today.AddHours(23.5), CDate(ExecSQL(" SELECT comString FROM TCommon WHERE comid=194 ")))
        ' The task definition is read as XML from the TaskScheduler folder under local application
        ' data, by the task's name.
        Dim xTask As XElement = XElement.Load(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler", "Schedule Backup For mPos System.xml"))
        Assert.EndsWith("T23:30:00", xTask...<StartBoundary>.Value)
        Assert.Equal("-schedulebackup", xTask...<Arguments>.Value)
    End Sub

    <Fact>
    Public Sub ManageDBDeletesTheTransactions()
        AddStoItem(1, "TEA", "Tea", 3D, 1D)
        AddSale(1, 1, Now, 1, 1, 1D, 3D, 1D, "SR", 0D, 0D, 1)
        Dim dlg As New dlgDBManage
        AddHandler dlg.Shown, Sub()
                                  dlg.btDelTrans.PerformClick()
                                  dlg.Cancel_Button.PerformClick()
                              End Sub
        ' The question comes first and the confirmation second; both strings must match the
        ' program's texts exactly.
        Assert.Equal({"Are you sure to delete all tansaction?", "Delete Successful."}, MessagesOf(Sub() dlg.ShowDialog()))
        Assert.Equal(0, ExecSQL(" SELECT COUNT(*) FROM TTrnHdr "))
        Assert.Equal(0, ExecSQL(" SELECT COUNT(*) FROM TTrnPym "))
        ' The stock item's row outlives the transaction delete.
        Assert.Equal(1, ExecSQL(" SELECT COUNT(*) FROM TStoItmAcc WHERE stoitmid=1 "))
    End Sub

    <Fact>
    Public Sub ReindexRunsAfterTheQuestion()
        ' The expected texts come from the language strings, so the test holds whichever language
        ' is loaded.
        Assert.Equal({mdTools.mdGetLangString("Global", "AreYouSureToReindexDatabase", ""), mdTools.mdGetLangString("Global", "ReindexCompleted", "")},
                     MessagesOf(Sub() clsCommon.ReindexDatabase()))
    End Sub

    <Fact>
    Public Sub LanguageMenuSwitchesTheCulture()
        Dim frm As New frmMain
        Try
            frm.MnMainLanguageChinese.PerformClick()
            Assert.Equal("zh-CHS", mdRegistry.mdRegGetString("Language", ""))
            Assert.Equal("zh-CHS", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            ' In Finally so English is restored even when an assert fails, keeping later tests on
            ' en-US.
            frm.MnMainLanguageEnglish.PerformClick()
        End Try
        Assert.Equal("en-US", Threading.Thread.CurrentThread.CurrentUICulture.Name)
    End Sub

    <Fact>
    Public Sub TimeAttendanceShowsThePunchesAddedForTheDay()
        ' Conditional because the shared database may already hold user 2 from an earlier run of
        ' this test.
        ExecSQL(" IF NOT EXISTS(SELECT * FROM TUser WHERE usrid=2) INSERT INTO TUser(usrid,usrName,usrFullName,usrPassword,usrActive,usrLevel,bchid) VALUES(2,N'bob',N'Bob Lee',N'',1,0,0) ")
        ' Cleared so only this test's punches are read back.
        ExecSQL(" DELETE FROM TTmAttLog ")
        Dim frm As New frmTimeAttList
        ' Two punches through Add: in at 09:00, out at 18:00.
        Dim punch = Sub(dlg As dlgTmAttInfo)
                        dlg.sluUser.EditValue = 2
                        dlg.ckClockIn.Checked = True
                        dlg.timeTime.EditValue = Today.AddHours(9)
                        dlg.OK_Button.PerformClick()
                        dlg.ckClockIn.Checked = False
                        dlg.timeTime.EditValue = Today.AddHours(18)
                        dlg.OK_Button.PerformClick()
                        dlg.Cancel_Button.PerformClick()
                    End Sub
        Dim lstMsg As List(Of String) = MessagesOf(Sub()
                                                       frm.Show()
                                                       frm.btAdd.PerformClick()
                                                       ' Selecting bob's row refills the day grid for user
                                                       ' 2, where the punches were added.
                                                       frm.dgLV.Rows.Cast(Of DataGridViewRow).Single(Function(g) CStr(g.Cells("UserName").Value) = "bob").Selected = True
                                                   End Sub, Sub(f) punch(f))
        ' Finds the row for today's day number: on the 14th the filter is "Day=14".
        Dim r As DataRow = frm._dtDtlList.Select("Day=" & Today.Day)(0)
        ' The day grid, filled again for the user picked, still shows its columns and values.
        Assert.Equal("09:00 AM **", frm.dgDtlList.Rows(frm._dtDtlList.Rows.IndexOf(r)).Cells("TimeInStr").FormattedValue)
        frm.Close()
        Assert.Equal(2, lstMsg.Count)
        ' The DataRow is still readable after the form is closed.
        Assert.Equal("09:00 AM **", r("TimeInStr"))
        Assert.Equal("06:00 PM **", r("TimeOutStr"))
    End Sub

    <Fact>
    Public Sub TimeScheduleStartsWithTheWeekAndAddsADay()
        ExecSQL(" DELETE FROM TTmAttSchd ")
        Dim frm As New frmTmtSchd
        Assert.Empty(MessagesOf(Sub()
                                    frm.Show()
                                    frm.btAdd.PerformClick()
                                    frm.Close()
                                End Sub, Sub(f) CType(f, dlgTmAttDefSchd).btOK.PerformClick()))
        ' A new schedule lists the seven days of the week.
        Assert.Equal(7, frm._dtList.Rows.Count)
        ' The only dated row is tomorrow, the date the dialog offered when OK was clicked
        ' unchanged.
        Dim r As DataRow = Assert.Single(frm._dtSchd.Rows.Cast(Of DataRow))
        Assert.Equal(Today.AddDays(1), CDate(r("tmattschdDate")))
        ' Eight rows in all: the seven week days plus the added date.
        Assert.Equal(8, ExecSQL(" SELECT COUNT(*) FROM TTmAttSchd "))
    End Sub

    <Fact>
    Public Sub DeletedScheduleDayLeavesTheListToTheNext()
        ExecSQL(" DELETE FROM TTmAttSchd ")
        Using frm As New frmTmtSchd
            frm.Show()
            For Each nDay As Integer In {1, 2}
                WhenShown(Of dlgTmAttDefSchd)(Sub(dlg)
                                                  dlg.dpDate.Value = Today.AddDays(nDay)
                                                  dlg.btOK.PerformClick()
                                              End Sub, Sub() frm.btAdd.PerformClick())
            Next
            ' Row 0 is tomorrow, so deleting it leaves only the day after.
            SetupListTests.ClickCell(frm.dgLVSchd, 0, "tmattschdDate")
            frm.btDelete.PerformClick()
            Assert.Equal({Today.AddDays(2)}, frm.dgLVSchd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDate(r.Cells("tmattschdDate").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub ScheduleDayMovedToAnotherDateIsListedThereWhenReopened()
        ExecSQL(" DELETE FROM TTmAttSchd ")
        Using frm As New frmTmtSchd
            frm.Show()
            ' Delete with no dated day listed does nothing.
            frm.btDelete.PerformClick()
            WhenShown(Of dlgTmAttDefSchd)(Sub(dlg)
                                              dlg.dpDate.Value = Today.AddDays(1)
                                              dlg.btOK.PerformClick()
                                          End Sub, Sub() frm.btAdd.PerformClick())
            ' The day is opened with a double-click and moved two days on.
            SetupListTests.ClickCell(frm.dgLVSchd, 0, "tmattschdDate")
            WhenShown(Of dlgTmAttDefSchd)(Sub(dlg)
                                              dlg.dpDate.Value = Today.AddDays(3)
                                              dlg.btOK.PerformClick()
                                          End Sub, Sub() GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.dgLVSchd, {New DataGridViewCellEventArgs(frm.dgLVSchd.Columns("tmattschdDate").Index, 0)}))
        End Using
        ' A fresh form reloads from the database, so the moved date shows it was saved.
        Using frm As New frmTmtSchd
            frm.Show()
            Assert.Equal({Today.AddDays(3)}, frm.dgLVSchd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CDate(r.Cells("tmattschdDate").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub PatchGSTCodeThatFailsIsNotReportedComplete()
        ' Account > GST Code Listing: the two zero-rated codes the patch offers first, ES to ZRL.
        For Each szCode As String In {"ES", "ZRL"}
            ShowAndAnswer(New dlgGSTAccInfo, Sub(dlgAcc)
                                                 dlgAcc.txtCode.Text = szCode
                                                 dlgAcc.btOK.PerformClick()
                                             End Sub)
        Next
        AddStoItem(2, "RICE", "Rice", 5D, 4D)
        AddSale(2, 1, Now, 1, 2, 1D, 5D, 4D, "ES", 0D, 0D, 1)
        ' Another till holds the sale's line for longer than the program's SQL waits.
        Using conn As New Data.SqlClient.SqlConnection(mdConst.mdGetSQLConnectString())
            conn.Open()
            Dim tr As Data.SqlClient.SqlTransaction = conn.BeginTransaction()
            Call New Data.SqlClient.SqlCommand(" UPDATE TTrnDtl SET trndtlQty=1 WHERE trnhdrid=2 ", conn, tr).ExecuteNonQuery()
            Dim dlg As New dlgPatchGSTCode
            AddHandler dlg.Shown, Sub()
                                      dlg.OK_Button.PerformClick()
                                      ' Cancel closes the dialog if it is still open after OK, so
                                      ' ShowDialog returns.
                                      If dlg.Visible Then dlg.Cancel_Button.PerformClick()
                                  End Sub
            Try
                ' A two-second timeout makes the patch give up on the locked line; Finally puts
                ' back 210.
                mdRegistry.mdRegSetLocalMachineString("SQLExecTimeout", "2")
                Assert.Equal({"Patch Fail"}, MessagesOf(Sub() dlg.ShowDialog()))
            Finally
                mdRegistry.mdRegSetLocalMachineString("SQLExecTimeout", "210")
            End Try
        End Using
        ' The failed patch left the line's code unchanged.
        Assert.Equal("ES", ExecSQL(" SELECT trndtlGSTCode FROM TTrnDtl WHERE trnhdrid=2 "))
    End Sub

End Class
