' Sends the report email through SSL-enabled SMTP with the account loaded by clsEmailRpt. Also
' reads type-2 charge transactions for a date range from the VChrTrn view.
Imports System.Net.Mail
Public Class clsEmailSmtp

    Private Shared Function GetChrTrn(ByVal dtFrom As DateTime, ByVal dtTo As DateTime) As DataTable
        Dim dt As New DataTable
        Dim sz As String
        ' The upper bound is the day after dtTo, so the whole end day is included; rows come
        ' newest first by chrtrndbid.
        sz = "select chrtrnCreateTime,chrtrnBatch,chrtrndbid,MachineName from VChrTrn where chrtrnType=2 and  chrtrnCreateTime between " & mdDBUtil.mdSQLDateTime(dtFrom, False) & " and " & mdDBUtil.mdSQLDateTime(dtTo.AddDays(1), False) & " order by chrtrndbid desc"

        Using cSQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString())
            cSQLConn.FillData(sz, dt, Nothing)
        End Using

        Return dt

    End Function
    Public Shared Sub SendEmail(ByVal cEmailRpt As clsEmailRpt, ByVal dtFrom As DateTime, ByVal dtTo As DateTime)

        Dim lsRptPaths As New List(Of String)

        Dim szSubject As String = "---"

        Try
            Dim aspSmtpUsername As String = cEmailRpt._szUserName
            Dim ClientSmtp As New SmtpClient(cEmailRpt._szSmtpServer, cEmailRpt._nSmtpPort)
            With ClientSmtp
                ' Order matters: setting UseDefaultCredentials replaces the credentials, so the
                ' NetworkCredential assigned after it is the one used.
                .UseDefaultCredentials = True
                .EnableSsl = True
                .Credentials = New System.Net.NetworkCredential(aspSmtpUsername, cEmailRpt._szPassword)
            End With

            ' The message is sent from and to the configured account itself.
            Dim From As New MailAddress(aspSmtpUsername)
            Dim [To] As New MailAddress(aspSmtpUsername)
            Dim Mail As New MailMessage(From, [To])

            clsCommon.LogException("Send 3-" & aspSmtpUsername, Nothing)

            Dim i As Integer
            For i = 0 To lsRptPaths.Count - 1
                Dim Path As String = lsRptPaths(i)
                ' Paths that do not exist on disk are skipped without notice.
                If IO.File.Exists(Path) Then
                    Dim Attachment_path As New Attachment(Path)
                    Mail.Attachments.Add(Attachment_path)
                End If
            Next i

            ClientSmtp.Send(Mail)
            szSubject = Mail.Subject
        Catch ex As Exception
            ' Failures are logged and not rethrown, so the polling loop moves on to the next
            ' request.
            clsCommon.LogException("Send fail", ex)
            szSubject = ex.Message
        End Try

    End Sub

End Class
