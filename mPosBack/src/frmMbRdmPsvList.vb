''' <summary>
''' Keeps a private data table and a Boolean exit flag.
''' </summary>
Public Class frmMbRdmPsvList
    Private lcdtList As New DataTable
    Private _bExit As Boolean = False
End Class
