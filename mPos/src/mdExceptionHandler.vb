Module mdExceptionHandler
    Public Sub mdLogMsg(ByVal szLogMsg As String)
        clsCommon.LogException(szLogMsg, Nothing)
        ' In debug mode the message is also shown on screen, not only logged.
        If gbDebug Then
            MsgBox("Debug break." & vbCrLf & vbCrLf & szLogMsg)
        End If
    End Sub

    Public Sub mdLogException(ByVal ex As Exception, Optional ByVal bMsgBox As Boolean = False, Optional ByVal bExit As Boolean = False,
                              Optional ByVal szLogMsg As String = "")
        ' Without an exception only szLogMsg is logged and shown; otherwise the exception message
        ' comes first, e.g. "Timeout, . File:x.vb. Line:30", and is shown only when bMsgBox is set.
        If ex Is Nothing Then
            clsCommon.LogException(szLogMsg, ex)
            MsgBox(szLogMsg, MsgBoxStyle.Critical)
        Else
            clsCommon.LogException(ex.Message & ", " & szLogMsg, ex)
            If bMsgBox Then MsgBox(ex.Message & ", " & szLogMsg, MsgBoxStyle.Critical)
        End If
    End Sub
End Module
