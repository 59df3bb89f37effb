''' <summary>
''' Scans ready removable drives, in GetDrives order, for a named file in the drive root and reads
''' its first two comma-separated fields. Each function stops at the first such file with at least
''' two fields and returns True. Otherwise it returns False and leaves its ByRef arguments
''' unchanged. CheckPendrive converts the two fields with mdVal, while CheckTransAdj returns them as
''' plain strings.
''' </summary>
Public Class clsPendrive
    Public Shared Function CheckPendrive(ByRef nCount As Integer, ByRef nSkip As Integer) As Boolean
        Dim bFound As Boolean = False
        Dim drives As IO.DriveInfo() = IO.DriveInfo.GetDrives()
        For Each drive As System.IO.DriveInfo In drives
            If drive.IsReady AndAlso drive.DriveType = IO.DriveType.Removable Then
                Dim szFileName As String
                ' drive.Name already ends in a backslash, e.g. "E:\" gives "E:\singapore.gat".
                szFileName = drive.Name & "singapore.gat"
                If System.IO.File.Exists(szFileName) Then
                    Using sr As New System.IO.StreamReader(szFileName)
                        Dim szData As String = ""
                        szData = sr.ReadToEnd()
                        ' The whole file is split on commas, so any trailing line break stays in
                        ' the second field, e.g. "12,3" plus CRLF gives "3" plus CRLF.
                        Dim aData() As String = szData.Split(","c)
                        ' A file without a comma yields one field, and the scan moves on to the
                        ' next drive.
                        If aData.Length > 1 Then
                            nCount = mdVal(aData(0))
                            nSkip = mdVal(aData(1))
                            bFound = True
                            Exit For
                        End If
                    End Using
                End If
            End If
        Next
        CheckPendrive = bFound
    End Function

    Public Shared Function CheckTransAdj(ByRef szAccToken As String, ByRef szSenderToken As String) As Boolean
        Dim bFound As Boolean = False
        Dim drives As IO.DriveInfo() = IO.DriveInfo.GetDrives()
        For Each drive As System.IO.DriveInfo In drives
            If drive.IsReady AndAlso drive.DriveType = IO.DriveType.Removable Then
                Dim szFileName As String
                szFileName = drive.Name & "apple.txt"
                If System.IO.File.Exists(szFileName) Then
                    Using sr As New System.IO.StreamReader(szFileName)
                        Dim szData As String = ""
                        szData = sr.ReadToEnd()
                        Dim aData() As String = szData.Split(","c)
                        If aData.Length > 1 Then
                            ' Fields are kept verbatim, spaces and line breaks included; fields
                            ' after the second are ignored.
                            szAccToken = aData(0)
                            szSenderToken = aData(1)
                            bFound = True
                            Exit For
                        End If
                    End Using
                End If
            End If
        Next
        CheckTransAdj = bFound
    End Function
End Class
