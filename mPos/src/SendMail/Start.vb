' Sends one plain-text email built from four arguments in order (recipients, sender, subject,
' body) through a fixed SMTP host. MainRun prints send failures to the console, shows usage text
' when arguments are missing, and reports any other error through an outer handler.
Imports System.Net.Mail

Namespace SendMail
Public Class usage
    Public Sub DisplayUsage()
        Console.WriteLine("Usage SendMail.exe <to> <from> <subject> <body>")
        Console.WriteLine("<to> the addresses of the email recipients")
        Console.WriteLine("<from> your email address")
        Console.WriteLine("<subject> subject of your email")
        Console.WriteLine("<body> the text of the email")
        Console.WriteLine("Example:")
        Console.WriteLine("SendMail.exe SomeOne@contoso.com;SomeOther@contoso.com Me@contoso.com Hi hello")
    End Sub
End Class

Public Class Start

    ''' <summary>
    ''' Recipients in args(0) may be separated by semicolons; they are turned into commas because
    ''' MailMessage takes a comma-separated address list. The from address is also set as the
    ''' Sender.
    ''' </summary>
    Public Shared Sub MainRun(ByVal args() As String)
        Try
            Try
                ' Instantiate the message block.
                Using mailMsg As MailMessage = New MailMessage(args(1), args(0).Replace(";", ","))
                ' Now set the details of the message.
                Dim sender As MailAddress = New MailAddress(args(1))
                mailMsg.Subject = args(2)
                mailMsg.Body = args(3)
                mailMsg.Sender = sender

                ' Instantiate the client that points at the SMTP server.
                Try
                    Using smtpMessage As SmtpClient = New SmtpClient("smtp.streamyx.com")
                    ' Send the message.
                    smtpMessage.Send(mailMsg)
                    End Using
                Catch ex As Exception
                    ' Error handling
                    Console.WriteLine("{0}", ex.Message)
                    Console.WriteLine("Here is the full error message")
                    Console.Write("{0}", ex.ToString())
                End Try
                End Using
            Catch aoore As IndexOutOfRangeException
                ' Reached when fewer than four arguments are given: indexing args throws before
                ' any send is attempted.
                Dim sgUsage As usage = New usage
                sgUsage.DisplayUsage()
            End Try
        Catch ee As Exception
            ' Catches, for example, a FormatException from a malformed address in the MailMessage
            ' or MailAddress constructor.
            Console.WriteLine("Unknown Exception occurred {0}", ee.Message)
            Console.WriteLine("Here is the Full Error Message")
            Console.WriteLine("{0}", ee.ToString())
        End Try
    End Sub

End Class
End Namespace
