' Stand-in for CtrlLock.CtrlLock, a lock control of the CtrlLock library. Written from its one
' caller (003 mdUtil, which enables and locks input controls), with only the member it adds to a
' control: CtrlEnable.
Public Class CtrlLock
    Inherits UserControl

    ''' <summary>
    ''' Enables or locks the control and everything it holds.
    ''' </summary>
    Public Property CtrlEnable As Boolean
        Get
            Return Enabled
        End Get
        Set(ByVal value As Boolean)
            Enabled = value
        End Set
    End Property
End Class
