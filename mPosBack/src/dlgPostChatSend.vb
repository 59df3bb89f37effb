' Validates a chat account token, a sender token and a message, then passes them to
' clsCommon.SendToPostchat as a text message. SendPost is separate: it serializes a JObject to
' UTF-8 JSON, posts it to a local HTTP endpoint and returns the response body as a string. On load
' the form is passed to mdTools.mdChgCulture.
Imports Newtonsoft.Json.Linq
Public Class dlgPostChatSend

    ''' <summary>
    ''' Send's result is ignored and the dialog is not closed here, so the form stays open after
    ''' both a failed check and a send.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Send()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Only the first empty field, checked in order, is reported, and whitespace-only text counts
    ''' as empty. True comes back only after the send; otherwise the function ends without Return,
    ''' yielding False.
    ''' </summary>
    Private Function Send() As Boolean
        If txtChatAccToken.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "ChatAccountTokenCannotEmpty", ""))
        ElseIf txtSenderToken.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "SenderTokenCannotEmpty", ""))
        ElseIf txtMessage.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "MessageCannotEmpty", ""))
        Else
            ' The tokens go out trimmed, but the message keeps its surrounding whitespace.
            clsCommon.SendToPostchat(txtChatAccToken.Text.Trim, txtSenderToken.Text.Trim, txtMessage.Text, mdConst.enumPostchatMsgType.Text)
            Return True
        End If
    End Function

    Public Function SendPost(ByVal szUrl As String, ByVal objBody As JObject)
        'serialize the body object from the parameters as JSON
        Dim json As String = Newtonsoft.Json.JsonConvert.SerializeObject(objBody)
        'convert the json to bytes
        Dim jsonBuffer As Byte() = System.Text.Encoding.UTF8.GetBytes(json)

        'create a WebRequest for sending the POST
        Dim rqPOST As Net.WebRequest = Net.WebRequest.Create("http://localhost:56981/" + szUrl)
        rqPOST.Method = "POST"
        rqPOST.ContentType = "application/json"
        ' This is the UTF-8 byte count, not the character count, so "é" counts as 2. It must be
        ' set before the request stream is opened.
        rqPOST.ContentLength = jsonBuffer.Length

        'write the payload to the request stream
        Dim rs As IO.Stream = rqPOST.GetRequestStream
        Try
            rs.Write(jsonBuffer, 0, jsonBuffer.Length)
        Finally
            rs.Close()
        End Try

        'send the request
        Dim rpPOST As Net.WebResponse = rqPOST.GetResponse()
        Dim serverresponse As String = Nothing
        Try
            Console.WriteLine(CType(rpPOST, Net.HttpWebResponse).StatusDescription)

            'read back the response
            rs = rpPOST.GetResponseStream()
            Dim sr As New IO.StreamReader(rs)
            serverresponse = sr.ReadToEnd()
            Console.WriteLine(serverresponse)
            sr.Close()
            rs.Close()
        Finally
            ' Closing here releases the response even if reading it throws.
            rpPOST.Close()
        End Try

        Return serverresponse
    End Function

    Private Sub dlgPostChatSend_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgPostChatSend))
    End Sub
End Class
