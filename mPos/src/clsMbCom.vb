' Keeps the program's settings in two key/value files inside one shared application-data folder.
' setting.txt holds the shop, printer, window and receipt options, and licence.dat holds the
' passwords and the stored hardware key. Every getter and setter rebuilds the folder path through
' GetCommonAppDataPath and reads or writes one section/key pair through clsIniPf, so nothing is
' cached and each call goes to the file. IsHWKeyOK ties the two files' roles together by comparing
' the stored key with a freshly computed one.
Imports System.Printing
Imports System.IO
Public Class clsMbCom
    ''' <summary>
    ''' Returns True only when the hash from clsHWUniqueCode.GetHash equals the Key value that
    ''' SetHWKey wrote into licence.dat; both are fetched anew on every call.
    ''' </summary>
    Public Shared Function IsHWKeyOK() As Boolean
        Dim szKey As String 'compute hardware lock
        Dim szKeyMb As String 'from licence.dat
        szKey = clsHWUniqueCode.GetHash
        szKeyMb = GetHWKey()
        Return szKey = szKeyMb
    End Function
    Public Shared Function GetCommonAppDataPath() As String
        Dim nPos As Integer
        Dim s As String = Application.CommonAppDataPath
        nPos = s.LastIndexOf(IO.Path.DirectorySeparatorChar)
        s = s.Substring(0, nPos) + "\" + "1.0.0.0"
        If Not Directory.Exists(s) Then
            Directory.CreateDirectory(s)
        End If
        Return s
    End Function
    Public Shared Function GetSettingFileName() As String
        Return GetCommonAppDataPath() + "\setting.txt"
    End Function
    Public Shared Function GetSecureFileName() As String
        Return GetCommonAppDataPath() + "\licence.dat"
    End Function
    ''' <summary>
    ''' Stored under the key name CovRate in section General; 0 is returned when the key or the file
    ''' is absent.
    ''' </summary>
    Public Shared Function GetConvRate() As Integer
        Return clsIniPf.GetInt(GetSettingFileName(), "General", "CovRate", 0)
    End Function
    Public Shared Sub SetConvRate(ByVal nRate As Integer)
        clsIniPf.SetInt(GetSettingFileName(), "General", "CovRate", nRate)
    End Sub
    Public Shared Function GetMchtCode() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "General", "MchtCode", "")
    End Function
    Public Shared Sub SetMchtCode(ByVal szMchtCode As String)
        clsIniPf.SetStr(GetSettingFileName(), "General", "MchtCode", szMchtCode)
    End Sub
    Public Shared Function GetPrinterName() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "General", "PrinterName", "")
    End Function
    Public Shared Sub SetPrinterName(ByVal szPrinterName As String)
        clsIniPf.SetStr(GetSettingFileName(), "General", "PrinterName", szPrinterName)
    End Sub

    Public Shared Function GetCompName() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "General", "CompName", "")
    End Function
    ''' <summary>
    ''' Passwords are read from licence.dat, not setting.txt, and come back as an empty string when
    ''' the key is absent.
    ''' </summary>
    Public Shared Function GetPwAdmin() As String
        Return clsIniPf.GetStr(GetSecureFileName(), "General", "PwAdmin", "")
    End Function
    Public Shared Function GetPwSales() As String
        Return clsIniPf.GetStr(GetSecureFileName(), "General", "PwSales", "")
    End Function
    Public Shared Sub SetPwAdmin(ByVal szPwAdmin As String)
        clsIniPf.SetStr(GetSecureFileName(), "General", "PwAdmin", szPwAdmin)
    End Sub
    Public Shared Sub SetPwSales(ByVal szPwSales As String)
        clsIniPf.SetStr(GetSecureFileName(), "General", "PwSales", szPwSales)
    End Sub
    Public Shared Sub SetCompName(ByVal szCompName As String)
        clsIniPf.SetStr(GetSettingFileName(), "General", "CompName", szCompName)
    End Sub
    ''' <summary>
    ''' Kept as an integer flag under WebTrn, defaulting to 0.
    ''' </summary>
    Public Shared Function GetAllowWebTrn() As Integer
        Return clsIniPf.GetInt(GetSettingFileName(), "General", "WebTrn", 0)
    End Function
    Public Shared Sub SetAllowWebTrn(ByVal nX As Integer)
        clsIniPf.SetInt(GetSettingFileName(), "General", "WebTrn", nX)
    End Sub

    ''' <summary>
    ''' Window position has its own Position section; both coordinates default to 0.
    ''' </summary>
    Public Shared Function GetWinPosX() As Integer
        Return clsIniPf.GetInt(GetSettingFileName(), "Position", "X", 0)
    End Function
    Public Shared Sub SetWinPosX(ByVal nX As Integer)
        clsIniPf.SetInt(GetSettingFileName(), "Position", "X", nX)
    End Sub
    Public Shared Function GetWinPosY() As Integer
        Return clsIniPf.GetInt(GetSettingFileName(), "Position", "Y", 0)
    End Function
    Public Shared Sub SetWinPosY(ByVal nY As Integer)
        clsIniPf.SetInt(GetSettingFileName(), "Position", "Y", nY)
    End Sub
    ''' <summary>
    ''' Unlike the other position getters, the caller supplies the fallback width used when no Width
    ''' has been saved.
    ''' </summary>
    Public Shared Function GetWinPosSize(ByVal nSize As Integer) As Integer
        Return clsIniPf.GetInt(GetSettingFileName(), "Position", "Width", nSize)
    End Function
    Public Shared Sub SetWinPosSize(ByVal nWidth As Integer)
        clsIniPf.SetInt(GetSettingFileName(), "Position", "Width", nWidth)
    End Sub

    ''' <summary>
    ''' Receipt texts sit in the Receipt section and default to empty strings; clsMbPrint reads them
    ''' when building a QR receipt.
    ''' </summary>
    Public Shared Function GetRcpMsgTop() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "Receipt", "RcpMsgTop", "")
    End Function

    Public Shared Sub SetRcpMsgTop(ByVal szMsg As String)
        clsIniPf.SetStr(GetSettingFileName(), "Receipt", "RcpMsgTop", szMsg)
    End Sub


    Public Shared Function GetRcpMsgBtm() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "Receipt", "RcpMsgBtm", "")
    End Function

    Public Shared Sub SetRcpMsgBtm(ByVal szMsg As String)
        clsIniPf.SetStr(GetSettingFileName(), "Receipt", "RcpMsgBtm", szMsg)
    End Sub

    Public Shared Function GetRcpMsgInstruct() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "Receipt", "RcpMsgInstruct", "")
    End Function
    Public Shared Sub SetRcpMsgInstruct(ByVal szMsg As String)
        clsIniPf.SetStr(GetSettingFileName(), "Receipt", "RcpMsgInstruct", szMsg)
    End Sub

    ''' <summary>
    ''' The registration key lives in setting.txt under section Key. It is separate from the
    ''' hardware key, which SetHWKey and GetHWKey keep in licence.dat under General.
    ''' </summary>
    Public Shared Function GetRegKey() As String
        Return clsIniPf.GetStr(GetSettingFileName(), "Key", "RegKey", "")
    End Function
    Public Shared Sub SetRegKey(ByVal szKey As String)
        clsIniPf.SetStr(GetSettingFileName(), "Key", "RegKey", szKey)
    End Sub
    ''' <summary>
    ''' Writes the value that IsHWKeyOK later compares against the computed hardware hash.
    ''' </summary>
    Public Shared Sub SetHWKey(ByVal szKey As String)
        clsIniPf.SetStr(GetSecureFileName(), "General", "Key", szKey)
    End Sub
    Public Shared Function GetHWKey() As String
        Return clsIniPf.GetStr(GetSecureFileName(), "General", "Key", "")
    End Function
End Class
