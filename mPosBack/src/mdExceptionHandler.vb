Module mdExceptionHandler
    Public Sub mdLogMsg(ByVal szLogMsg As String)
        Call clsCommon.LogException(szLogMsg, Nothing)
        If gbDebug Then
            MsgBox("Debug break." & vbCrLf & vbCrLf & szLogMsg)
        End If
    End Sub

    ''' <summary>
    ''' Informs the user that an unexpected exception was raised.
    ''' </summary>
    ''' <param name="ex">
    ''' This exception will provide extra information about the exception. 
    ''' </param>
    Public Sub mdLogException(ByVal ex As Exception, Optional ByVal bMsgBox As Boolean = False, _
                              Optional ByVal bExit As Boolean = False, Optional ByVal szLogMsg As String = "")
        ' Logs first, then shows a critical message box with the same text joined by ", " when bMsgBox is set.
        Call clsCommon.LogException(ex.Message & ", " & szLogMsg, ex)
        If bMsgBox Then
            MsgBox(ex.Message & ", " & szLogMsg, MsgBoxStyle.Critical)
        End If
    End Sub

End Module
