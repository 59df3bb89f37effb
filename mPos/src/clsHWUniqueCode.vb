' Derives a machine fingerprint by reading processor, BIOS and baseboard properties through WMI,
' appending clsMbCom.GetCompName, and hashing the ASCII bytes with MD5. GetHash formats the digest
' as grouped hex and GetValue sums its bytes. Each caches its result in a shared field, so later
' calls skip the WMI queries.
Imports System.Text
Imports System.Security.Cryptography
Imports System.Management
Public Class clsHWUniqueCode

    ''' <summary>
    ''' An empty string means not yet computed; a formatted digest is never empty, so it is computed
    ''' once.
    ''' </summary>
    Shared _szHash As String = ""
    Shared _nVal As Integer = 0

    ''' <summary>
    ''' The digest is formatted by ByteArrayToHex, e.g. 39 characters for MD5's 16 bytes.
    ''' </summary>
    Public Shared Function GetHash() As String
        If _szHash = "" Then
            Dim des As MD5 = New MD5CryptoServiceProvider
            Dim asc2 As ASCIIEncoding = New ASCIIEncoding
            Dim bytes() As Byte = asc2.GetBytes(GetuniqueStr() + clsMbCom.GetCompName)
            Dim pash() As Byte = des.ComputeHash(bytes)
            _szHash = ByteArrayToHex(pash)

        End If
        Return _szHash
    End Function
    ''' <summary>
    ''' The byte sum of a 16-byte digest lies between 0 and 4080.
    ''' </summary>
    Public Shared Function GetValue() As Integer
        If _nVal = 0 Then
            Dim des As MD5 = New MD5CryptoServiceProvider
            Dim asc2 As ASCIIEncoding = New ASCIIEncoding
            Dim bytes() As Byte = asc2.GetBytes(GetuniqueStr() + clsMbCom.GetCompName)
            Dim pash() As Byte = des.ComputeHash(bytes)
            _nVal = CalValue(pash)
        End If
        Return _nVal
    End Function

    ''' <summary>
    ''' Returns the first non-empty value of Name, MaxClockSpeed or Manufacturer; the fingerprint
    ''' does not use this method.
    ''' </summary>
    Public Shared Function GetProcessor() As String
        Dim s As String = ""
        s = identifier("Win32_Processor", "Name")
        If s = "" Then
            s = identifier("Win32_Processor", "MaxClockSpeed")
        End If
        If s = "" Then
            s = identifier("Win32_Processor", "Manufacturer")
        End If
        Return s
    End Function

    ''' <summary>
    ''' Plain sum of the byte values, e.g. bytes 1, 2 and 255 give 258.
    ''' </summary>
    Private Shared Function CalValue(ByRef ByteArray() As Byte) As Integer
        Dim result As Integer = 0
        Dim i As Long = 0

        For i = LBound(ByteArray) To UBound(ByteArray)
            result = result + Convert.ToInt32(ByteArray(i))
        Next
        Return result
    End Function

    Private Shared Function ByteArrayToHex(ByRef ByteArray() As Byte) As String
        Dim result As String = ""
        Dim i As Long = 0

        For i = LBound(ByteArray) To UBound(ByteArray)
            Dim hx As String = Hex(ByteArray(i))
            If hx.Length = 1 Then
                hx = "0" + hx
            End If
            If hx.Length = 0 Then
                hx = "00"
            End If
            ' A dash goes before each even index after zero, so bytes 0A FF 3C give "0AFF-3C",
            ' splitting output into 2-byte groups.
            If i > 0 And i Mod 2 = 0 Then
                result = result + "-"
            End If
            result = result + hx
        Next
        Return result
    End Function
    ''' <summary>
    ''' Parts are joined with no separator, and empty properties add nothing, so the order of the
    ''' calls determines the hash.
    ''' </summary>
    Public Shared Function GetuniqueStr() As String
        Return cpuId() + biosId() + baseId()
    End Function
    ''' <summary>
    ''' Returns the property of the first instance whose value converts without throwing; a null
    ''' property throws, is swallowed, and the next instance is tried, giving "" if none succeeds.
    ''' </summary>
    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result As String = ""
        Dim mc As New System.Management.ManagementClass(wmiClass)
        Dim moc As Management.ManagementObjectCollection = mc.GetInstances()

        For Each mo As Management.ManagementObject In moc
            If result = "" Then
                Try
                    result = mo(wmiProperty).ToString()
                    Exit For
                Catch
                End Try

            End If

        Next
        Return result
    End Function

    ''' <summary>
    ''' Fallback order is UniqueId, then ProcessorId, then Name (or Manufacturer if Name is empty)
    ''' followed by MaxClockSpeed, e.g. empty Name, Manufacturer "X" and speed "3000" give "X3000".
    ''' </summary>
    Private Shared Function cpuId() As String
        Dim retVal As String = identifier("Win32_Processor", "UniqueId")
        If retVal = "" Then
            retVal = identifier("Win32_Processor", "ProcessorId")
            If retVal = "" Then
                retVal = identifier("Win32_Processor", "Name")
                If retVal = "" Then
                    retVal = identifier("Win32_Processor", "Manufacturer")
                End If
                retVal = retVal + identifier("Win32_Processor", "MaxClockSpeed")
            End If
        End If
        Return retVal
    End Function

    Private Shared Function biosId() As String
        ' Six BIOS properties are concatenated in fixed order; reordering them changes every
        ' resulting hash.
        Return identifier("Win32_BIOS", "Manufacturer") _
        + identifier("Win32_BIOS", "SMBIOSBIOSVersion") _
        + identifier("Win32_BIOS", "IdentificationCode") _
        + identifier("Win32_BIOS", "SerialNumber") _
        + identifier("Win32_BIOS", "ReleaseDate") _
        + identifier("Win32_BIOS", "Version")
    End Function

    '' Motherboard ID
    Private Shared Function baseId() As String
        Return identifier("Win32_BaseBoard", "Model") _
        + identifier("Win32_BaseBoard", "Manufacturer") _
        + identifier("Win32_BaseBoard", "Name") _
        + identifier("Win32_BaseBoard", "SerialNumber")
    End Function
End Class
