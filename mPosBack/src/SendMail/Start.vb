' Sends one plain-text email built from the command-line arguments to, from, subject and body,
' through a fixed SMTP host. With fewer than four arguments, IndexOutOfRangeException prints the
' usage text. Send failures and other errors are printed with full detail.
Imports System.Net.Mail
Namespace SendMail
Public Class Start
    Public Shared Sub MainRun(ByVal args As String())
        Try
            Try
                ' MailMessage takes recipients as a comma-separated list, so semicolons in args(0)
                ' become commas; for example a;b becomes a,b.
                Dim email As New MailMessage(args(1), args(0).Replace(";", ","))
                Dim fromAddress As New MailAddress(args(1))
                email.Subject = args(2)
                email.Body = args(3)
                email.Sender = fromAddress
                Try
                    Dim smtpClient As New SmtpClient("smtp.streamyx.com")
                    smtpClient.Send(email)
                Catch ex As Exception
                    Console.WriteLine("{0}", ex.Message)
                    Console.WriteLine("Here is the full error message")
                    Console.Write("{0}", ex.ToString())
                End Try
            Catch ex As IndexOutOfRangeException
                Dim usage As New usage()
                usage.DisplayUsage()
            End Try
        Catch ex As Exception
            'Unknown exception occurred
            Console.WriteLine("Unknown Exception occurred {0}", ex.Message)
            Console.WriteLine("Here is the Full Error Message")
            Console.WriteLine("{0}", ex.ToString())
        End Try
    End Sub
End Class
End Namespace
