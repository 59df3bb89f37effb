' Stand-in for System.Printing, the print-queue classes of .NET on Windows, which Mono lacks.
' Written from its callers (001 clsPntMon, which watches the kitchen printers for stuck jobs, and
' 002 clsPrintShare, which looks for network printers), with only the members they use. Under
' Mono, System.Drawing prints through CUPS, so the queues and their jobs are read from CUPS
' (libcups, which the runtime maps to the system's library).
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices

Public Enum EnumeratedPrintQueueTypes
    Connections
End Enum

Public Class PrintServer
    Implements IDisposable

    ''' <summary>
    ''' The queues are read from CUPS on each call, so there is nothing to release.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>
    ''' Connections are the queues that print on another machine (CUPS remote printers).
    ''' </summary>
    Public Function GetPrintQueues(ByVal enumerationFlag() As EnumeratedPrintQueueTypes) As PrintQueueCollection
        Dim lst As New List(Of PrintQueue)
        If enumerationFlag.Contains(EnumeratedPrintQueueTypes.Connections) Then
            For Each szName As String In Cups.GetRemoteDestinations()
                lst.Add(New PrintQueue(szName))
            Next
        End If
        Return New PrintQueueCollection(lst)
    End Function
End Class

Public Class LocalPrintServer
    Inherits PrintServer

    Public Function GetPrintQueue(ByVal printQueueName As String) As PrintQueue
        Return New PrintQueue(printQueueName)
    End Function
End Class

Public Class PrintQueueCollection
    Inherits ReadOnlyCollection(Of PrintQueue)
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Friend Sub New(ByVal lst As IList(Of PrintQueue))
        MyBase.New(lst)
    End Sub
End Class

Public Class PrintQueue
    Implements IDisposable

    Private ReadOnly _szName As String

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    Friend Sub New(ByVal szName As String)
        _szName = szName
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return _szName
        End Get
    End Property

    ''' <summary>
    ''' CUPS names a queue the same way wherever it prints, so the full name is the name.
    ''' </summary>
    Public ReadOnly Property FullName As String
        Get
            Return _szName
        End Get
    End Property

    ''' <summary>
    ''' The jobs still waiting or printing on this queue.
    ''' </summary>
    Public Function GetPrintJobInfoCollection() As PrintJobInfoCollection
        Return New PrintJobInfoCollection(Cups.GetJobs(_szName))
    End Function
End Class

Public Class PrintJobInfoCollection
    Inherits ReadOnlyCollection(Of PrintSystemJobInfo)

    Friend Sub New(ByVal lst As IList(Of PrintSystemJobInfo))
        MyBase.New(lst)
    End Sub
End Class

Public Class PrintSystemJobInfo
    Private ReadOnly _szQueue As String
    Private ReadOnly _nJobID As Integer
    Private ReadOnly _szName As String
    Private ReadOnly _dtSubmitted As DateTime

    Friend Sub New(ByVal szQueue As String, ByVal nJobID As Integer, ByVal szName As String, ByVal dtSubmitted As DateTime)
        _szQueue = szQueue
        _nJobID = nJobID
        _szName = szName
        _dtSubmitted = dtSubmitted
    End Sub

    ''' <summary>
    ''' The document name the job was printed under.
    ''' </summary>
    Public ReadOnly Property Name As String
        Get
            Return _szName
        End Get
    End Property

    ''' <summary>
    ''' When the job was submitted, in UTC.
    ''' </summary>
    Public ReadOnly Property TimeJobSubmitted As DateTime
        Get
            Return _dtSubmitted
        End Get
    End Property

    Public Sub Cancel()
        If Cups.cupsCancelJob(_szQueue, _nJobID) = 0 Then
            Throw New InvalidOperationException("Cannot cancel print job " & _nJobID & " on " & _szQueue)
        End If
    End Sub
End Class

Friend Class Cups
    <StructLayout(LayoutKind.Sequential)>
    Private Structure cups_job_t
        Public id As Integer
        Public dest, title, user, format As IntPtr
        Public state, size, priority As Integer
        Public completed_time, creation_time, processing_time As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Private Structure cups_dest_t
        Public name, instance As IntPtr
        Public is_default, num_options As Integer
        Public options As IntPtr
    End Structure

    Private Const CUPS_WHICHJOBS_ACTIVE As Integer = 0
    Private Const CUPS_PRINTER_REMOTE As Integer = 2

    <DllImport("libcups")> Private Shared Function cupsGetJobs(ByRef jobs As IntPtr, ByVal name As String, ByVal myjobs As Integer, ByVal whichjobs As Integer) As Integer
    End Function
    <DllImport("libcups")> Private Shared Sub cupsFreeJobs(ByVal num_jobs As Integer, ByVal jobs As IntPtr)
    End Sub
    <DllImport("libcups")> Friend Shared Function cupsCancelJob(ByVal name As String, ByVal job_id As Integer) As Integer
    End Function
    <DllImport("libcups")> Private Shared Function cupsGetDests(ByRef dests As IntPtr) As Integer
    End Function
    <DllImport("libcups")> Private Shared Sub cupsFreeDests(ByVal num_dests As Integer, ByVal dests As IntPtr)
    End Sub
    <DllImport("libcups")> Private Shared Function cupsGetOption(ByVal name As String, ByVal num_options As Integer, ByVal options As IntPtr) As IntPtr
    End Function

    Friend Shared Function GetJobs(ByVal szQueue As String) As List(Of PrintSystemJobInfo)
        Dim lst As New List(Of PrintSystemJobInfo)
        Dim pJobs As IntPtr = IntPtr.Zero
        Dim nCount As Integer = cupsGetJobs(pJobs, szQueue, 0, CUPS_WHICHJOBS_ACTIVE)
        Dim nSize As Integer = Marshal.SizeOf(GetType(cups_job_t))
        For i As Integer = 0 To nCount - 1
            Dim job As cups_job_t = CType(Marshal.PtrToStructure(pJobs + i * nSize, GetType(cups_job_t)), cups_job_t)
            lst.Add(New PrintSystemJobInfo(szQueue, job.id, Marshal.PtrToStringAnsi(job.title), _
                                           DateTimeOffset.FromUnixTimeSeconds(job.creation_time.ToInt64()).UtcDateTime))
        Next
        If nCount > 0 Then cupsFreeJobs(nCount, pJobs)
        Return lst
    End Function

    ''' <summary>
    ''' The names of the CUPS destinations that print on another machine. Without CUPS there are
    ''' none.
    ''' </summary>
    Friend Shared Function GetRemoteDestinations() As List(Of String)
        Dim lst As New List(Of String)
        Dim pDests As IntPtr = IntPtr.Zero
        Dim nCount As Integer
        Try
            nCount = cupsGetDests(pDests)
        Catch ex As DllNotFoundException
            Return lst
        End Try
        Dim nSize As Integer = Marshal.SizeOf(GetType(cups_dest_t))
        For i As Integer = 0 To nCount - 1
            Dim dest As cups_dest_t = CType(Marshal.PtrToStructure(pDests + i * nSize, GetType(cups_dest_t)), cups_dest_t)
            If dest.instance <> IntPtr.Zero Then Continue For
            Dim nType As Integer = 0
            Dim pType As IntPtr = cupsGetOption("printer-type", dest.num_options, dest.options)
            If pType <> IntPtr.Zero Then Integer.TryParse(Marshal.PtrToStringAnsi(pType), nType)
            If (nType And CUPS_PRINTER_REMOTE) <> 0 Then lst.Add(Marshal.PtrToStringAnsi(dest.name))
        Next
        If nCount > 0 Then cupsFreeDests(nCount, pDests)
        Return lst
    End Function
End Class
