' Prints the command-line help for the mail sender, shown when fewer than four arguments are
' given.
Namespace SendMail
Public Class usage
    Public Sub DisplayUsage()
        System.Console.WriteLine("Usage SendMail.exe <to> <from> <subject> <body>")
        System.Console.WriteLine("<to> the addresses of the email recipients")
        System.Console.WriteLine("<from> your email address")
        System.Console.WriteLine("<subject> subject of your email")
        System.Console.WriteLine("<body> the text of the email")
        System.Console.WriteLine("Example:")
        ' Recipients are separated by semicolons, which the sender turns into commas before
        ' building the message.
        System.Console.WriteLine("SendMail.exe SomeOne@contoso.com;SomeOther@contoso.com Me@contoso.com Hi hello")
    End Sub
End Class
End Namespace
