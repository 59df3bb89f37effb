Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal

''' <summary>
''' Window, folder and button helpers shared by the front end and the back office.
''' </summary>
Public Class clsShare
    ''' <summary>
    ''' Shows the form maximized on the screen the program started on (gptScreenPoint).
    ''' </summary>
    Public Shared Sub MaximizedWindow(ByVal frm As Form)
        frm.StartPosition = FormStartPosition.Manual
        frm.Bounds = Screen.FromPoint(gptScreenPoint).WorkingArea
        frm.WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Gives the NETWORK SERVICE account (the SQL Server service) full control of the folder and
    ''' what it holds, so the server can write and read its backup files there.
    ''' </summary>
    Public Shared Sub SetDirectoryPermission_NetworkService(ByVal szDirectory As String)
        Try
            Dim di As New DirectoryInfo(szDirectory)
            Dim ds As DirectorySecurity = di.GetAccessControl()
            ds.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.NetworkServiceSid, Nothing), FileSystemRights.FullControl, _
                             InheritanceFlags.ContainerInherit Or InheritanceFlags.ObjectInherit, PropagationFlags.None, AccessControlType.Allow))
            di.SetAccessControl(ds)
        Catch ex As Exception
            ' Where the file system keeps no access lists the folder stays as it is; a backup that
            ' then fails reports its own error.
        End Try
    End Sub

    Public Shared Sub SetFilePermission_NetworkService(ByVal szFile As String)
        Try
            Dim fs As FileSecurity = File.GetAccessControl(szFile)
            fs.AddAccessRule(New FileSystemAccessRule(New SecurityIdentifier(WellKnownSidType.NetworkServiceSid, Nothing), FileSystemRights.FullControl, AccessControlType.Allow))
            File.SetAccessControl(szFile, fs)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fills the panel with one button per row of dtBtn (columns btName, btSelect), stacked from
    ''' the hidden template button btRef, whose size and font they take. Each button's Tag is its row.
    ''' </summary>
    Public Shared Sub AssignSelectBtn_Init(ByVal pnl As Panel, ByVal btRef As Button, ByVal dtBtn As DataTable, ByVal evClick As EventHandler)
        btRef.Visible = False
        For i As Integer = pnl.Controls.Count - 1 To 0 Step -1
            If pnl.Controls(i) IsNot btRef Then pnl.Controls(i).Dispose()
        Next
        Dim nTop As Integer = btRef.Top
        For Each dr As DataRow In dtBtn.Rows
            Dim bt As New Button
            bt.Font = btRef.Font
            bt.Size = btRef.Size
            bt.Anchor = btRef.Anchor
            bt.Location = New Point(btRef.Left, nTop)
            bt.Text = dr("btName")
            bt.Tag = dr
            AddHandler bt.Click, evClick
            pnl.Controls.Add(bt)
            nTop += btRef.Height
        Next
        ShowSelectBtn(pnl)
    End Sub

    ''' <summary>
    ''' Makes the clicked button the only selected one.
    ''' </summary>
    Public Shared Sub AssignSelectBtn_Refresh(ByVal dtBtn As DataTable, ByVal btSel As Button)
        For Each dr As DataRow In dtBtn.Rows
            dr("btSelect") = dr Is btSel.Tag
        Next
        ShowSelectBtn(btSel.Parent)
    End Sub

    Private Shared Sub ShowSelectBtn(ByVal pnl As Control)
        For Each bt As Control In pnl.Controls
            If Not TypeOf bt.Tag Is DataRow Then Continue For
            If True.Equals(CType(bt.Tag, DataRow)("btSelect")) Then
                bt.BackColor = SystemColors.Highlight
                bt.ForeColor = SystemColors.HighlightText
            Else
                CType(bt, Button).UseVisualStyleBackColor = True
                bt.ForeColor = SystemColors.ControlText
            End If
        Next
    End Sub
End Class
