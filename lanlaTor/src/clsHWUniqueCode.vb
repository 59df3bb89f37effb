' Builds a per-machine fingerprint from WMI properties of the processor, BIOS and base board, then
' reduces its MD5 digest either to a dashed hex string or to a small integer. GetuniqueStr joins
' cpuId, biosId and baseId, which all read through identifier, and GetHash and GetValue append
' clsMbCom.GetCompName before hashing. Both results are cached in shared fields, so WMI is queried
' at most once per result for the life of the process, except as noted at GetValue.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Management
Public Class clsHWUniqueCode
    ''' <summary>
    ''' Cached result of GetHash; an empty string means it has not been computed yet.
    ''' </summary>
    Shared _szHash As String = ""
    ''' <summary>
    ''' Cached result of GetValue; zero means it has not been computed yet.
    ''' </summary>
    Shared _nVal As Integer = 0
    Shared Function GetHash() As String

        If _szHash = "" Then
            Dim Hasher As MD5CryptoServiceProvider = New _
                MD5CryptoServiceProvider()
            Dim Encoder As ASCIIEncoding = New ASCIIEncoding
            Dim MyStringAsByteArray As Byte()
            ' ASCIIEncoding turns any non-ASCII character into '?', so names differing only in
            ' such characters hash alike.
            MyStringAsByteArray = Encoder.GetBytes(GetuniqueStr() & clsMbCom.GetCompName)
            Dim MyHash() As Byte
            MyHash = Hasher.ComputeHash(MyStringAsByteArray)
            ' MD5 gives 16 bytes, so the result is 8 dash-separated groups of 4 upper-case hex
            ' digits.
            _szHash = ByteArrayToHex(MyHash)
        End If
        Return _szHash
    End Function

    Shared Function GetValue() As Integer
        ' A byte sum of exactly 0 cannot be told apart from the unset cache, so that value would
        ' be recomputed on every call.
        If _nVal = 0 Then
            Dim Hasher As MD5CryptoServiceProvider = New _
                MD5CryptoServiceProvider()
            Dim Encoder As ASCIIEncoding = New ASCIIEncoding
            Dim MyStringAsByteArray As Byte()
            MyStringAsByteArray = Encoder.GetBytes(GetuniqueStr() & clsMbCom.GetCompName)
            Dim MyHash() As Byte
            MyHash = Hasher.ComputeHash(MyStringAsByteArray)
            ' The sum of the 16 digest bytes falls between 0 and 4080.
            _nVal = CalValue(MyHash)
        End If
        Return _nVal
    End Function

    ''' <summary>
    ''' Returns the first non-empty value in the order Name, MaxClockSpeed, Manufacturer, or "" when
    ''' all three are empty.
    ''' </summary>
    Shared Function GetProcessor() As String
        Dim szInfo As String = ""
        szInfo = identifier("Win32_Processor", "Name")
        If szInfo = "" Then szInfo = identifier("Win32_Processor", "MaxClockSpeed")
        If szInfo = "" Then szInfo = identifier("Win32_Processor", "Manufacturer")
        Return szInfo

    End Function
    Private Shared Function CalValue(ByRef ByteArray() As Byte) As Integer

        Dim nValue As Integer = 0
        For i As Long = LBound(ByteArray) To UBound(ByteArray)
            ' At most 16 × 255 for an MD5 digest, so the Integer cannot overflow.
            nValue = nValue + Convert.ToInt32(ByteArray(i))
        Next
        CalValue = nValue

    End Function

    Private Shared Function ByteArrayToHex(ByRef ByteArray() As Byte) As String
        Dim hexString As String = ""
        Dim hexValue As String
        For i As Long = LBound(ByteArray) To UBound(ByteArray)
            ' Hex returns upper-case digits without padding, so bytes below 16 come back as one
            ' digit and are padded next.
            hexValue = Hex(ByteArray(i))
            If hexValue.Length = 1 Then
                hexValue = "0" & hexValue
            End If
            If hexValue.Length = 0 Then
                hexValue = "00"
            End If

            'Output a "-" after every second byte.
            If i > 0 And (i Mod 2 = 0) Then
                hexString = hexString & "-"
            End If

            hexString = hexString & hexValue
        Next
        ByteArrayToHex = hexString
    End Function

    Shared Function GetuniqueStr() As String
        ' The order of the three parts is part of the fingerprint; reordering them changes every
        ' hash and value.
        Return cpuId() & biosId() & baseId()

    End Function

    ''' <summary>
    ''' Returns the property of the first instance whose value converts to a string. A null value
    ''' throws on ToString, is swallowed, and the next instance is tried. Returns "" if none
    ''' succeeds, and where there is no WMI (Mono's System.Management), as for a class without
    ''' instances.
    ''' </summary>
    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result As String = ""
        Dim mc As System.Management.ManagementClass
        Try
            mc = New System.Management.ManagementClass(wmiClass)
        Catch ex As NotImplementedException
            Return result
        End Try
        Dim moc As System.Management.ManagementObjectCollection = mc.GetInstances()
        ' The Exit For and the empty-result check together keep the first instance that yields a
        ' value.
        For Each mo As System.Management.ManagementObject In moc
            If (result = "") Then
                Try
                    result = mo(wmiProperty).ToString
                    Exit For
                Catch
                End Try
            End If

        Next

        Return result
    End Function
    Private Shared Function cpuId() As String
        Dim retVal As String = identifier("Win32_Processor", "UniqueId")
        ' Falls back UniqueId, then ProcessorId, then Name, then Manufacturer.
        If retVal = "" Then 'if no UniqueID, use ProcessorID
            retVal = identifier("Win32_Processor", "ProcessorId")
            If retVal = "" Then 'if no ProcessorId, use Name
                retVal = identifier("Win32_Processor", "Name")
                If retVal = "" Then 'if no Name, use Manufacturer
                    retVal = identifier("Win32_Processor", "Manufacturer")
                End If
                'Add clock speed for extra security
                retVal = retVal + identifier("Win32_Processor", "MaxClockSpeed")
            End If
        End If
        Return retVal

    End Function
    Private Shared Function biosId() As String
        ' Missing properties add "", so the string still forms but holds less of the machine.
        Return identifier("Win32_BIOS", "Manufacturer") _
        + identifier("Win32_BIOS", "SMBIOSBIOSVersion") _
        + identifier("Win32_BIOS", "IdentificationCode") _
        + identifier("Win32_BIOS", "SerialNumber") _
        + identifier("Win32_BIOS", "ReleaseDate") _
        + identifier("Win32_BIOS", "Version")

    End Function
    Private Shared Function baseId() As String
        ' Same as biosId: every property is concatenated whether or not it is empty.
        Return identifier("Win32_BaseBoard", "Model") _
        + identifier("Win32_BaseBoard", "Manufacturer") _
        + identifier("Win32_BaseBoard", "Name") _
        + identifier("Win32_BaseBoard", "SerialNumber")

    End Function
End Class
