' Returns the MAC address of the first WMI adapter configuration that has one, "" when none does,
' and "Unknown MAC" if WMI throws.
Imports System.Management
Public Class clsHardware

    Public Shared Function GetMACAddress() As String
        Try
            Using mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
                For Each mo As ManagementObject In mc.GetInstances()
                    If Not (mo("MacAddress") Is Nothing) Then

                        Return mo("MacAddress").ToString()
                    End If
                Next
            End Using
            Return ""
        Catch ex As Exception
            Return "Unknown MAC"
        End Try
    End Function
End Class
