' Looks for marker files in the root of each ready removable drive and returns the first two
' comma-separated values found in one. Both functions scan the drives in the order
' DriveInfo.GetDrives returns them and stop at the first matching file that has at least two
' values. A file with fewer values is passed over, and the scan goes on. When nothing is found
' they return False and leave the ByRef arguments unchanged.
Imports System.IO

Public Class clsPendrive

    ''' <summary>
    ''' Reads two numbers through mdVal: the first value goes to nCount and the second to nSkip. Any
    ''' further values are ignored.
    ''' </summary>
    Public Shared Function CheckPendrive(ByRef nCount As Integer, ByRef nSkip As Integer) As Boolean
        Dim bFound As Boolean = False

        Const ALTPENDRIVE_FILE As String = "singapore.gat"

        Dim drvLst() As DriveInfo = DriveInfo.GetDrives()
        Dim drvCur As DriveInfo
        Dim szPath As String
        Dim Sr As StreamReader
        Dim ln() As String

        For Each drvCur In drvLst
            If drvCur.IsReady = True AndAlso _
                drvCur.DriveType = IO.DriveType.Removable Then

                ' Drive names end in a backslash, such as "E:\", so the file is looked up in the
                ' drive root.
                szPath = drvCur.Name & ALTPENDRIVE_FILE
                If File.Exists(szPath) Then
                    Sr = New StreamReader(szPath)
                    Using Sr
                        ' The whole file is split on commas only, so a line break stays inside the
                        ' field it ends.
                        ln = Sr.ReadToEnd.Split(",")
                        If ln.Length > 1 Then
                            nCount = mdVal(ln(0))
                            nSkip = mdVal(ln(1))
                            bFound = True
                            Exit For
                        End If
                    End Using
                End If
            End If
        Next
        Return bFound
    End Function

    ''' <summary>
    ''' Runs the same scan as CheckPendrive for a different file and returns the first two values as
    ''' text, without conversion.
    ''' </summary>
    Public Shared Function CheckTransAdj(ByRef szAccToken As String, ByRef szSenderToken As String) As Boolean
        Dim bFound As Boolean = False

        Const ADJPENDRIVE_FILE As String = "apple.txt"

        Dim drvLst() As DriveInfo = DriveInfo.GetDrives()
        Dim drvCur As DriveInfo
        Dim szPath As String
        Dim Sr As StreamReader
        Dim ln() As String

        For Each drvCur In drvLst
            If drvCur.IsReady = True AndAlso _
                drvCur.DriveType = IO.DriveType.Removable Then

                szPath = drvCur.Name & ADJPENDRIVE_FILE
                If File.Exists(szPath) Then
                    Sr = New StreamReader(szPath)
                    Using Sr
                        ln = Sr.ReadToEnd.Split(",")
                        If ln.Length > 1 Then
                            szAccToken = ln(0)
                            szSenderToken = ln(1)
                            bFound = True
                            Exit For
                        End If
                    End Using
                End If
            End If
        Next

        Return bFound
    End Function
End Class
