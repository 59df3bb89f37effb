''' <summary>
''' The web service has no main window. The shared modules read fMain as the program's main form
''' and leave out their window work while it is Nothing.
''' </summary>
Module mdMain
    Public fMain As Form = Nothing

    ''' <summary>
    ''' The web service shows no message box: a message the shared code would show is logged, and the
    ''' box counts as answered OK.
    ''' </summary>
    Public Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        clsCommon.LogException("MsgBox: " & CStr(Prompt), Nothing)
        Return MsgBoxResult.Ok
    End Function
End Module
