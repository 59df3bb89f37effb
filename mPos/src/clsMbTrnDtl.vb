' Transactions are stored as lines appended to trndtl.txt in the common app-data folder, each
' holding tagged fields "a=" amount, "b=" message, "c=" date and "d=" key, joined by "|#!". The
' shared SaveTrn appends a line and ClrTrn deletes the file. An instance reads the file once, on
' the first accessor call, into three lists that share a row index. Lines saved after that load
' are not seen by that instance.
Imports System.IO
Public Class clsMbTrnDtl
    Public m_szMsg As String
    Public m_decAmt As Decimal
    Public m_dateCreate As Date
    ''' <summary>
    ''' The three lists stay aligned by row; m_lstAmt being Nothing marks "not loaded yet".
    ''' </summary>
    Private m_lstAmt As List(Of Decimal)
    Private m_lstMsg As List(Of String)
    Private m_lstCreateDate As List(Of Date)

    Private Shared Function GetRcpTrnFileName() As String
        Return clsMbCom.GetCommonAppDataPath() + "\trndtl.txt"
    End Function
    Public Function LoadData() As Boolean
        Dim fn As String = GetRcpTrnFileName()
        Dim iY As Integer

        Dim bRtn As Boolean = False
        ' With no file the lists stay Nothing, so every accessor tries loading again.
        If Not File.Exists(fn) Then Return bRtn

        Dim szContent As String() = File.ReadAllLines(fn)

        ' A second call does not re-read the file and returns False.
        If m_lstAmt Is Nothing Then
            m_lstAmt = New List(Of Decimal)(szContent.Length)
            m_lstMsg = New List(Of String)(szContent.Length)
            m_lstCreateDate = New List(Of Date)(szContent.Length)

            'deLimit by '\n'
            Dim szY As String
            Dim ss() As String
            Dim szHdr As String
            For iY = 0 To szContent.Length - 1
                szY = szContent(iY)

                ' "a=12.5|#!b=Tip|#!d=7" splits into three fields, and stripping the two-character
                ' tag gives "12.5", "Tip" and "7"; the "d=" field matches no branch and is
                ' dropped.
                ss = szY.Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
                For iX As Integer = 0 To ss.Length - 1
                    szHdr = ss(iX).Substring(2, ss(iX).Length - 2)
                    If ss(iX).StartsWith("a=") Then
                        m_lstAmt.Add(CDec(mdUtil.mdVal(szHdr)))
                    ElseIf ss(iX).StartsWith("b=") Then
                        m_lstMsg.Add(szHdr)
                    ElseIf ss(iX).StartsWith("c=") Then
                        ' The pattern must match the one SaveTrn writes, or ParseExact throws
                        ' FormatException.
                        m_lstCreateDate.Add(Date.ParseExact(szHdr, "yyyy-MM-dd HH:mm:ss", Nothing))
                    End If
                Next iX
            Next iY
            bRtn = True
        End If
        Return bRtn
    End Function
    Public Function GetTotalAmt() As Decimal
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then Return 0

        Dim decTotal As Decimal = CDec(0)
        For iY As Integer = 0 To m_lstAmt.Count - 1
            decTotal = decTotal + m_lstAmt(iY)
        Next iY

        Return decTotal
    End Function
    Public Function GetRowCount() As Integer
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then Return 0
        Return m_lstAmt.Count
    End Function
    Public Function GetRowMsg(ByVal nRow As Integer) As String
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then Return ""
        ' nRow must lie between 0 and GetRowCount() - 1.
        Return m_lstMsg(nRow)
    End Function
    Public Function GetRowAmt(ByVal nRow As Integer) As Decimal
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then Return 0
        Return m_lstAmt(nRow)
    End Function
    Public Function GetRowDate(ByVal nRow As Integer) As Date
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then Return Date.MinValue
        Return m_lstCreateDate(nRow)
    End Function
    '-----------------
    Public Shared Sub SaveTrn(ByVal decAmt As Decimal, ByVal szMsg As String, ByVal dateCreate As DateTime, ByVal nUniqueKey As Integer)
        ' vbCrLf ends the record so ReadAllLines yields one row per save.
        Dim szY As String = "a=" & decAmt & "|#!b=" & szMsg & "|#!c=" & dateCreate.ToString("yyyy-MM-dd HH:mm:ss") & "|#!d=" & nUniqueKey.ToString & vbCrLf
        File.AppendAllText(GetRcpTrnFileName(), szY)
    End Sub
    Public Shared Sub ClrTrn()
        ' Instances that are already loaded keep their old rows.
        File.Delete(GetRcpTrnFileName())
    End Sub
End Class
