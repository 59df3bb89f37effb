' Keeps a running log of transaction rows (amount, message, creation time, key) in a text file
' under the common application data folder, and reads it back for totals and per-row display.
' SaveTrn appends one line per row and ClrTrn deletes the file; both are shared and touch only the
' file. An instance loads the whole file into three parallel lists the first time any getter needs
' it. From then on it answers from those lists, so rows saved or cleared afterwards are not seen
' by that instance.
Imports lanlaTor.mdConst
Imports System.Data.SqlClient
Imports System.IO
Public Class clsMbTrnDtl
    '=====================================================================================
    'simple is best
    '=====================================================================================
    Public m_szMsg As String
    Public m_decAmt As Decimal
    Public m_dateCreate As Date
    Dim m_lstAmt As List(Of Decimal)
    Dim m_lstMsg As List(Of String)
    Dim m_lstCreateDate As List(Of Date)

    ''' <summary>
    ''' Every append, read and delete goes through this one path, so the three operations always act
    ''' on the same file.
    ''' </summary>
    Private Shared Function GetRcpTrnFileName() As String
        Return clsMbCom.GetCommonAppDataPath() & "\trndtl.txt"
    End Function
    ''' <summary>
    ''' Writes one line of four fields joined by |#!, each with a two-character prefix; for example
    ''' amount 12, message Tip and key 7 give a=12|#!b=Tip|#!c=&lt;time&gt;|#!d=7. The time format
    ''' must match the ParseExact pattern in LoadData. AppendAllText creates the file when it does
    ''' not exist.
    ''' </summary>
    Public Shared Sub SaveTrn(ByVal decAmt As Decimal, ByVal szMsg As String, ByVal dateCreate As Date, ByVal nUniqueKey As Integer)
        Dim szToWrite As String = "a=" & decAmt & "|#!b=" & szMsg & "|#!c=" & dateCreate.ToString("yyyy-MM-dd HH:mm:ss") & "|#!d=" & nUniqueKey.ToString & vbNewLine
        IO.File.AppendAllText(GetRcpTrnFileName(), szToWrite)
    End Sub
    Public Shared Sub ClrTrn()
        Dim szFile As String = GetRcpTrnFileName()
        ' Instances that have already loaded keep their cached rows after this; only new instances
        ' see an empty log.
        File.Delete(szFile)
    End Sub
    ''' <summary>
    ''' Returns True only when it actually fills the lists. It returns False both when the file is
    ''' missing and when the lists are already loaded, which is why the getters call it only while
    ''' m_lstAmt is Nothing.
    ''' </summary>
    Public Function LoadData() As Boolean
        Dim szFile As String = GetRcpTrnFileName()
        LoadData = False
        If Not File.Exists(szFile) Then
            Exit Function
        End If
        Dim AllLine() As String = File.ReadAllLines(szFile)
        If m_lstAmt Is Nothing Then
            m_lstAmt = New List(Of Decimal)(AllLine.Length)
            m_lstMsg = New List(Of String)(AllLine.Length)
            m_lstCreateDate = New List(Of Date)(AllLine.Length)
            Dim nIndex As Integer
            Dim nSplitIndex As Integer
            Dim szTmp As String
            Dim sTmp() As String
            For nIndex = 0 To AllLine.Length - 1
                ' RemoveEmptyEntries drops only zero-length pieces, so a field such as b= with an
                ' empty message survives and yields an empty string once the prefix is cut.
                sTmp = AllLine(nIndex).Split(New String() {"|#!"}, StringSplitOptions.RemoveEmptyEntries)
                For nSplitIndex = 0 To sTmp.Length - 1
                    ' Cuts the two-character prefix, so b=Tip becomes Tip.
                    szTmp = sTmp(nSplitIndex).Substring(2, sTmp(nSplitIndex).Length - 2)

                    ' Fields are matched by prefix, not by position; the d= key is read past and
                    ' never stored.
                    If sTmp(nSplitIndex).StartsWith("a=") Then
                        'remark, dont add more so m_lstAmt.count can be counted
                        m_lstAmt.Add(mdVal(szTmp))
                    ElseIf sTmp(nSplitIndex).StartsWith("b=") Then
                        m_lstMsg.Add(szTmp)
                    ElseIf sTmp(nSplitIndex).StartsWith("c=") Then
                        m_lstCreateDate.Add(Date.ParseExact(szTmp, "yyyy-MM-dd HH:mm:ss", Nothing))
                    End If
                Next

            Next
            LoadData = True
        End If
    End Function
    Public Function GetTotalAmt() As Decimal
        Dim nIndex As Integer
        GetTotalAmt = 0
        ' Lazy load: while the lists are still Nothing and no file exists, the total stays 0.
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then
            Exit Function
        End If
        For nIndex = 0 To m_lstAmt.Count - 1
            GetTotalAmt += m_lstAmt(nIndex)
        Next
    End Function
    Public Function GetRowCount() As Integer
        GetRowCount = 0
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then
            Exit Function
        End If
        GetRowCount = m_lstAmt.Count
    End Function
    ''' <summary>
    ''' nRow is zero-based over rows in file order and must lie between 0 and GetRowCount - 1,
    ''' otherwise the list indexer throws.
    ''' </summary>
    Public Function GetRowMsg(ByVal nRow As Integer) As String
        GetRowMsg = ""
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then
            Exit Function
        End If
        GetRowMsg = m_lstMsg(nRow)
    End Function
    Public Function GetRowAmt(ByVal nRow As Integer) As Decimal
        GetRowAmt = 0
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then
            Exit Function
        End If
        GetRowAmt = m_lstAmt(nRow)
    End Function
    Public Function GetRowDate(ByVal nRow As Integer) As Date
        ' Stays at the default Date value when there is no file to load.
        GetRowDate = Nothing
        If m_lstAmt Is Nothing AndAlso Not LoadData() Then
            Exit Function
        End If
        GetRowDate = m_lstCreateDate(nRow)
    End Function
End Class
