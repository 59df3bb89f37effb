Public Class frmMbRdmMenuList
    Public _szPhoneNumber As String = ""
    ''' <summary>
    ''' This is a typed table, so rows follow the dsMMember schema.
    ''' </summary>
    Private lcdtList As New dsMMember.TMchtRdmInfoDataTable
    Private _bExit As Boolean = False
End Class
