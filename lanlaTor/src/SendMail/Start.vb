Imports System.Net.Mail

Namespace SendMail
''' <summary>
''' Sends a mail message built from the command line arguments.
''' </summary>
''' <remarks></remarks>
Public Class Start
    ''' <summary>
    ''' Fewer than four arguments raise IndexOutOfRangeException before anything is sent, which
    ''' shows usage instead.
    ''' </summary>
    Public Shared Sub MainRun(ByVal args() As String)
        Try
            Try
                'create messages
                ' args(0) is receiver's address
                ' args(1) is sender's address
                ' args(2) is the subject
                ' args(3) is the body
                'compose a message
                Dim mail As New MailMessage(args(1), args(0).Replace(";", ","))
                Dim mailFrom As New MailAddress(args(1))


                mail.Subject = args(2)
                mail.Body = args(3)

                ' Sender is set to the same address as From.
                mail.Sender = mailFrom
                'get it to smtp server
                Try
                    'specify which smtp server to use
                    Dim smtp As New SmtpClient("smtp.streamyx.com")
                    ' Send failures are only written to the console and not rethrown, so the
                    ' caller cannot tell whether the mail went out.
                    smtp.Send(mail)

                Catch ex As Exception
                    ' errors are written to the console
                    Console.WriteLine("{0}", ex.Message)
                    Console.WriteLine("Here is the full error message")
                    Console.Write("{0}", ex.ToString())
                End Try
            Catch e As IndexOutOfRangeException
                ' Display info on usage for the user
                Dim use As New usage
                use.DisplayUsage()
            End Try
        Catch e As Exception
            ' there was some unknown major exception
            Console.WriteLine("Unknown Exception occurred {0}", e.Message)
            Console.WriteLine("Here is the Full Error Message")
            Console.WriteLine("{0}", e.ToString())
        End Try

    End Sub

End Class

End Namespace
