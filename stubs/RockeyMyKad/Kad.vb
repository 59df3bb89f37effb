' Stand-in for RockeyMyKad.Kad, the MyKad (Malaysian identity card) smart-card reader. A device:
' this plain stand-in reports that no reader or card is there, so the customer screens fall back
' to typing the IC number. Written from its callers (002 ctrlCustList, dlgCstListSel).
Public Class Kad
    ''' <summary>
    ''' The smart-card error the callers read as "no card" (SCARD_E_NO_READERS_AVAILABLE).
    ''' </summary>
    Private Const _nNoCard As Integer = -2146435026

    ''' <summary>
    ''' Fills aReaders with the reader names and returns 0, or returns a smart-card error code.
    ''' </summary>
    Public Function GetReaders(ByRef aReaders As Char()()) As Integer
        aReaders = New Char(-1)() {}
        Return _nNoCard
    End Function

    Public Function SelectReader(ByVal szReader As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads one field of the card, such as "IC"; with no card there is nothing to read.
    ''' </summary>
    Public Function ReadInfo(ByVal szField As String) As String
        Return ""
    End Function
End Class
