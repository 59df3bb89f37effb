''' <summary>
''' Lets the user switch a daily scheduled backup on or off and choose its time. On load it reads
''' the TCommon row for enumTCommon.ScheduleBackup: a null or empty comString means the schedule is
''' off, and any other value is parsed as the backup time. OK calls Save, which writes the time (or
''' NULL) back to that row and then registers or removes a Windows Task Scheduler task that runs
''' mPosBack.exe with "-schedulebackup" every day. The dialog closes with OK only when Save
''' succeeds, while a read failure or a missing row closes it as Cancel.
''' </summary>
Public Class dlgScheduleBackup

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Save returns False after it has logged and shown an error, so the dialog stays open and
        ' the user can retry or cancel.
        If Save() = False Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnPriceEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim SQLStr As String
            Dim tb As DataTable
            SQLStr = " SELECT * FROM TCommon WHERE comid=" & enumTCommon.ScheduleBackup
            tb = New DataTable
            Using cSQLConn As New clsSQLConn(mdGetSQLConnectString)
                cSQLConn.FillData(SQLStr, tb, Nothing)
            End Using
            ' Without this row Save's UPDATE would match nothing, so the user is warned and the
            ' dialog is closed as cancelled.
            If tb.Rows.Count = 0 Then
                MsgBox("Record Not Found", MsgBoxStyle.Exclamation)
                GoTo FormCancel
            End If
            If tb.Rows(0).Item("comString") Is DBNull.Value OrElse tb.Rows(0).Item("comString") = "" Then
                Me.ckUseSchBackup.Checked = False
                Me.tpSchdBackup.EditValue = Nothing
            Else
                Me.ckUseSchBackup.Checked = True
                Me.tpSchdBackup.EditValue = CDate(tb.Rows(0).Item("comString"))
            End If

            ' Exit Sub skips the FormCancel label. Only the missing-row GoTo and the Catch block
            ' reach it, so a read error also closes the dialog as cancelled.
            Exit Sub
        Catch ex As Exception
            clsCommon.LogException("dlgScheduleBackup.Load ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
FormCancel:
        Cancel_Button_Click(Cancel_Button, EventArgs.Empty)
    End Sub

    Private Sub ckUseSchBackup_CheckedChanged(sender As Object, e As EventArgs) Handles ckUseSchBackup.CheckedChanged
        ' Keeps the time picker editable only while the schedule is switched on.
        Me.tpSchdBackup.Enabled = Me.ckUseSchBackup.Checked
    End Sub

    Private Function Save() As Boolean
        Save = False
        Try
            Dim SQLStr As String
            SQLStr = ""
            ' The row is written before the task is touched. If the task step then throws, the row
            ' already holds the new value but Save still returns False.
            If Me.ckUseSchBackup.Checked Then
                ' Only the picker's Time value is stored, and Load reads it back with CDate.
                SQLStr = " UPDATE TCommon SET comString=" & mdSQLDateTime(Me.tpSchdBackup.Time, True) & _
                        " WHERE comid=" & enumTCommon.ScheduleBackup
            Else
                SQLStr = " UPDATE TCommon SET comString=NULL" & _
                        " WHERE comid=" & enumTCommon.ScheduleBackup
            End If
            Using cSQLConn As New clsSQLConn(mdGetSQLConnectString)
                cSQLConn.ExecString(SQLStr)
            End Using
            If Me.ckUseSchBackup.Checked Then
                CreateSchedule()
            Else
                DeleteSchedule()
            End If

            Return True
        Catch ex As Exception
            clsCommon.LogException("dlgScheduleBackup.Save ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Function

    ''' <summary>
    ''' Both CreateSchedule and DeleteSchedule use this name in the root folder to find the same
    ''' task. Renaming it would leave tasks that are already registered under the old name in place.
    ''' </summary>
    Const _taskName As String = "Schedule Backup For mPos System"


    ''' <summary>
    ''' There is no Try here, so any Task Scheduler error goes up to Save's Catch and is reported
    ''' there.
    ''' </summary>
    Public Sub CreateSchedule()
        Dim pService As TaskScheduler.ITaskService
        Dim pTask As TaskScheduler.ITaskDefinition
        Dim pExecActionAs As TaskScheduler.IExecAction
        Dim pFolder As TaskScheduler.ITaskFolder
        Dim tgr As TaskScheduler.IDailyTrigger

        pService = New TaskScheduler.TaskScheduler

        Dim triggerStartTime As String

        ' Connect to the task service.
        pService.Connect()

        pTask = pService.NewTask(0)

        ' Set the configuration setting to ignore the new task 
        ' if there is already an instance running.
        pTask.Settings.MultipleInstances = TaskScheduler._TASK_INSTANCES_POLICY.TASK_INSTANCES_IGNORE_NEW

        pTask.RegistrationInfo.Description = _taskName

        pTask.Principal.LogonType = TaskScheduler._TASK_LOGON_TYPE.TASK_LOGON_GROUP

        ' Set the task to be visible.
        pTask.Settings.Hidden = False

        ' Add a daily trigger to the task.
        tgr = pTask.Triggers.Create(TaskScheduler._TASK_TRIGGER_TYPE2.TASK_TRIGGER_DAILY)
        ' The string has no time-zone suffix, so it is read as local time. For example, a picker
        ' time of 02:30 gives a start boundary ending in "T02:30:00". With DaysInterval 1, the
        ' task runs at 02:30 every day from that start on.
        triggerStartTime = Me.tpSchdBackup.Time.ToString("yyyy-MM-ddTHH:mm:ss")

        tgr.StartBoundary = triggerStartTime
        tgr.DaysInterval = 1

        ' Add an action to the task. 
        pExecActionAs = pTask.Actions.Create(TaskScheduler._TASK_ACTION_TYPE.TASK_ACTION_EXEC)
        pExecActionAs.Path = Application.StartupPath & "\mPosBack.exe"
        pExecActionAs.Arguments = "-schedulebackup"

        ' Get the folder to which to register the task.
        pFolder = pService.GetFolder("\")

        ' TASK_CREATE_OR_UPDATE makes saving repeatable, because a later save replaces the task of
        ' the same name instead of failing.
        pFolder.RegisterTaskDefinition(_taskName, _
                                        pTask, CInt(TaskScheduler._TASK_CREATION.TASK_CREATE_OR_UPDATE), Nothing, Nothing, _
                                        TaskScheduler._TASK_LOGON_TYPE.TASK_LOGON_NONE)
        ' Each COM wrapper is released in a loop until its count reaches zero, so the scheduler
        ' objects are freed at once. The final GC calls then collect any wrappers that are left.
        While (System.Runtime.InteropServices.Marshal.IsComObject(pFolder) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pFolder) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pFolder = Nothing

        While (System.Runtime.InteropServices.Marshal.IsComObject(tgr) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(tgr) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        tgr = Nothing

        While (System.Runtime.InteropServices.Marshal.IsComObject(pExecActionAs) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pExecActionAs) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pExecActionAs = Nothing

        While (System.Runtime.InteropServices.Marshal.IsComObject(pTask) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pTask) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pTask = Nothing

        While (System.Runtime.InteropServices.Marshal.IsComObject(pService) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pService) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pService = Nothing

        GC.Collect()
        GC.WaitForPendingFinalizers()

    End Sub

    Public Sub DeleteSchedule()
        Dim pService As TaskScheduler.ITaskService
        Dim pFolder As TaskScheduler.ITaskFolder

        pService = New TaskScheduler.TaskScheduler

        pService.Connect()

        pFolder = pService.GetFolder("\")

        Try
            ' Removing a task that was never registered is tolerated, so switching off a schedule
            ' that never existed still lets Save return True.
            pFolder.DeleteTask(_taskName, 0)
        Catch ex As System.IO.FileNotFoundException
            ' No task of this name is registered, so there is nothing to delete.
        End Try

        ' The same release loop as in CreateSchedule frees the folder before the service.
        While (System.Runtime.InteropServices.Marshal.IsComObject(pFolder) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pFolder) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pFolder = Nothing

        While (System.Runtime.InteropServices.Marshal.IsComObject(pService) AndAlso System.Runtime.InteropServices.Marshal.ReleaseComObject(pService) <> 0)
            System.Windows.Forms.Application.DoEvents()
        End While
        pService = Nothing

    End Sub

End Class
