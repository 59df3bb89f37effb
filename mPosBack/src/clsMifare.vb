' Stand-in for the program's Mifare card reader class (a device): no reader is attached here, so
' every poll reports that no card is on the reader. dlgRcvCashDebit polls it through Connect and
' Disconnect while it waits for a debit card.
Public Class clsMifare

    ''' <summary>
    ''' Reads the serial of the card on reader szReader. Returns "" with the serial when a card is
    ''' read, otherwise the error text; with no device this is always "Error: No Card".
    ''' </summary>
    Public Function Connect(ByVal szReader As String, ByRef szSerial As String) As String
        szSerial = ""
        Return "Error: No Card"
    End Function

    ''' <summary>
    ''' Releases the reader after a poll.
    ''' </summary>
    Public Sub Disconnect()
    End Sub
End Class
