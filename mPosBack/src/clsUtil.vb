' Produces a pseudo-random integer seeded from the process id, a call counter and the clock, and
' round-trips a DataTable through an XML string held in an in-memory stream.
Imports System.IO

Public Class clsUtil

    Public Shared Function GetRcpUniqueCode() As Integer
        ' Random.Next excludes the upper bound, so results fall in 4095 to Integer.MaxValue - 1.
        Return GetRandom(&HFFF, Integer.MaxValue)
    End Function

    Public Shared Function GetRandom(ByVal nMin As Integer, ByVal nMax As Integer) As Integer
        Static s_num As Integer = 0
        If s_num = 0 Then
            s_num = Now.Millisecond
        End If

        s_num = s_num + 1
        Dim iPid As Integer = Process.GetCurrentProcess.Id
        If s_num > 255 Then
            s_num = 1
        End If
        ' The pid (11 bits), counter (8 bits), millisecond (8 bits) and the hour added below (4
        ' bits) fill separate bit ranges, so even all maxima sum to exactly Integer.MaxValue
        ' without overflow.
        Dim nRepeat As Integer = (((((iPid And &H7FF) * &H100000) + (s_num * &H1000)) + ((Now.Millisecond And &HFF) * &H10)))
        Dim nRandomSeed As Integer = (nRepeat + (Now.Hour And &HF))
        Dim rd As Random = New Random(nRandomSeed)
        Return rd.Next(nMin, nMax)
    End Function

    Public Shared Function GetDataTableXML(ByVal dt As DataTable) As String
        Dim xmlStr As String

        Using stm As New MemoryStream()
            dt.WriteXml(stm)
            stm.Flush()
            stm.Position = 0

            Dim sr As New StreamReader(stm)
            xmlStr = sr.ReadToEnd()
        End Using

        Return xmlStr
    End Function

    Public Shared Function SetDataTableXML(ByVal dt As DataTable, ByVal szXML As String) As Boolean
        Using stm As New MemoryStream()
            Dim sw As New StreamWriter(stm)
            sw.Write(szXML)
            ' Flush pushes the writer's buffered text into the stream before it is rewound for
            ' ReadXml; failures propagate as exceptions, so True is the only return value.
            sw.Flush()
            stm.Position = 0

            dt.ReadXml(stm)
        End Using

        Return True

    End Function

End Class
