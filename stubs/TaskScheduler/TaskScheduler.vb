' Stand-in for the Task Scheduler COM interop (namespace TaskScheduler) that the scheduled-backup
' dialog (002 dlgScheduleBackup) uses to register and delete its daily backup task. Written from
' that dialog, with only the members it calls. There is no Windows scheduler here: a registered
' task is kept as an XML file, one per task name, in the user's local application data folder
' under TaskScheduler, and deleting the task deletes the file. Nothing runs the task.
Imports System.IO

Public Enum _TASK_INSTANCES_POLICY
    TASK_INSTANCES_IGNORE_NEW
End Enum

Public Enum _TASK_LOGON_TYPE
    TASK_LOGON_NONE
    TASK_LOGON_GROUP
End Enum

Public Enum _TASK_TRIGGER_TYPE2
    TASK_TRIGGER_DAILY
End Enum

Public Enum _TASK_ACTION_TYPE
    TASK_ACTION_EXEC
End Enum

Public Enum _TASK_CREATION
    TASK_CREATE_OR_UPDATE
End Enum

Public Interface ITaskService
    Sub Connect(Optional ByVal serverName As Object = Nothing, Optional ByVal user As Object = Nothing, _
                Optional ByVal domain As Object = Nothing, Optional ByVal password As Object = Nothing)
    Function NewTask(ByVal flags As Integer) As ITaskDefinition
    Function GetFolder(ByVal Path As String) As ITaskFolder
End Interface

Public Interface ITaskDefinition
    ReadOnly Property Settings As ITaskSettings
    ReadOnly Property RegistrationInfo As IRegistrationInfo
    ReadOnly Property Principal As IPrincipal
    ReadOnly Property Triggers As ITriggerCollection
    ReadOnly Property Actions As IActionCollection
End Interface

Public Interface ITaskSettings
    Property MultipleInstances As _TASK_INSTANCES_POLICY
    Property Hidden As Boolean
End Interface

Public Interface IRegistrationInfo
    Property Description As String
End Interface

Public Interface IPrincipal
    Property LogonType As _TASK_LOGON_TYPE
End Interface

Public Interface ITriggerCollection
    Function Create(ByVal Type As _TASK_TRIGGER_TYPE2) As IDailyTrigger
End Interface

Public Interface IDailyTrigger
    Property StartBoundary As String
    Property DaysInterval As Short
End Interface

Public Interface IActionCollection
    Function Create(ByVal Type As _TASK_ACTION_TYPE) As IExecAction
End Interface

Public Interface IExecAction
    Property Path As String
    Property Arguments As String
End Interface

Public Interface ITaskFolder
    Sub RegisterTaskDefinition(ByVal Path As String, ByVal pDefinition As ITaskDefinition, ByVal flags As Integer, _
                               ByVal UserId As Object, ByVal password As Object, ByVal LogonType As _TASK_LOGON_TYPE, _
                               Optional ByVal sddl As Object = Nothing)
    Sub DeleteTask(ByVal Name As String, ByVal flags As Integer)
End Interface

Public Class TaskScheduler
    Implements ITaskService

    Public Sub Connect(Optional ByVal serverName As Object = Nothing, Optional ByVal user As Object = Nothing, _
                       Optional ByVal domain As Object = Nothing, Optional ByVal password As Object = Nothing) Implements ITaskService.Connect
        ' Connect ignores its server, user, domain and password arguments and only creates the
        ' folder that the task files are kept in, whereas the real TaskScheduler connects to the
        ' Task Scheduler service.
        Directory.CreateDirectory(TaskFolder.szRoot)
    End Sub

    Public Function NewTask(ByVal flags As Integer) As ITaskDefinition Implements ITaskService.NewTask
        Return New TaskDefinition
    End Function

    Public Function GetFolder(ByVal Path As String) As ITaskFolder Implements ITaskService.GetFolder
        ' The path is ignored, so every folder is the same store, whereas the real GetFolder fails
        ' for a folder that does not exist.
        Return New TaskFolder
    End Function
End Class

Friend Class TaskFolder
    Implements ITaskFolder

    Friend Shared ReadOnly szRoot As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler")

    Private Shared Function FileOf(ByVal szName As String) As String
        For Each ch As Char In Path.GetInvalidFileNameChars()
            szName = szName.Replace(ch, "_"c)
        Next
        Return Path.Combine(szRoot, szName & ".xml")
    End Function

    ''' <summary>
    ''' Writes the task, replacing one of the same name.
    ''' </summary>
    Public Sub RegisterTaskDefinition(ByVal Path As String, ByVal pDefinition As ITaskDefinition, ByVal flags As Integer, _
                                      ByVal UserId As Object, ByVal password As Object, ByVal LogonType As _TASK_LOGON_TYPE, _
                                      Optional ByVal sddl As Object = Nothing) Implements ITaskFolder.RegisterTaskDefinition
        ' The flags, user, password and logon-type arguments are not used, and nothing is
        ' returned, whereas the real method returns the registered task.
        Dim td As TaskDefinition = CType(pDefinition, TaskDefinition)
        Dim xTask As New XElement("Task", New XAttribute("Name", Path), _
            New XElement("Description", td.RegistrationInfo.Description), _
            New XElement("LogonType", td.Principal.LogonType.ToString()), _
            New XElement("Hidden", td.Settings.Hidden), _
            New XElement("MultipleInstances", td.Settings.MultipleInstances.ToString()), _
            td.lstTrigger.Select(Function(o) New XElement("DailyTrigger", New XElement("StartBoundary", o.StartBoundary), _
                                                          New XElement("DaysInterval", o.DaysInterval))), _
            td.lstAction.Select(Function(o) New XElement("Exec", New XElement("Command", o.Path), _
                                                         New XElement("Arguments", o.Arguments))))
        Directory.CreateDirectory(szRoot)
        xTask.Save(FileOf(Path))
    End Sub

    Public Sub DeleteTask(ByVal Name As String, ByVal flags As Integer) Implements ITaskFolder.DeleteTask
        ' Deleting a task that was never registered does nothing here, since File.Delete ignores a
        ' missing file, whereas the real DeleteTask throws.
        File.Delete(FileOf(Name))
    End Sub
End Class

Friend Class TaskDefinition
    Implements ITaskDefinition, ITaskSettings, IRegistrationInfo, IPrincipal, ITriggerCollection, IActionCollection

    Friend ReadOnly lstTrigger As New List(Of TaskItem)
    Friend ReadOnly lstAction As New List(Of TaskItem)

    Public Property MultipleInstances As _TASK_INSTANCES_POLICY Implements ITaskSettings.MultipleInstances
    Public Property Hidden As Boolean Implements ITaskSettings.Hidden
    Public Property Description As String = "" Implements IRegistrationInfo.Description
    Public Property LogonType As _TASK_LOGON_TYPE Implements IPrincipal.LogonType

    Public ReadOnly Property Settings As ITaskSettings Implements ITaskDefinition.Settings
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property RegistrationInfo As IRegistrationInfo Implements ITaskDefinition.RegistrationInfo
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Principal As IPrincipal Implements ITaskDefinition.Principal
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Triggers As ITriggerCollection Implements ITaskDefinition.Triggers
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Actions As IActionCollection Implements ITaskDefinition.Actions
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The trigger type is ignored, so every trigger made here is a daily one.
    ''' </summary>
    Public Function CreateTrigger(ByVal Type As _TASK_TRIGGER_TYPE2) As IDailyTrigger Implements ITriggerCollection.Create
        Dim o As New TaskItem
        lstTrigger.Add(o)
        Return o
    End Function

    Public Function CreateAction(ByVal Type As _TASK_ACTION_TYPE) As IExecAction Implements IActionCollection.Create
        Dim o As New TaskItem
        lstAction.Add(o)
        Return o
    End Function
End Class

''' <summary>
''' A daily trigger or a program to start: the task's two kinds of items.
''' </summary>
Friend Class TaskItem
    Implements IDailyTrigger, IExecAction

    Public Property StartBoundary As String = "" Implements IDailyTrigger.StartBoundary
    Public Property DaysInterval As Short = 1 Implements IDailyTrigger.DaysInterval
    Public Property Path As String = "" Implements IExecAction.Path
    Public Property Arguments As String = "" Implements IExecAction.Arguments
End Class
