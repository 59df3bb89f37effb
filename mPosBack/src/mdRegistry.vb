' Reads and writes application settings in the Windows registry, picking one of two fixed key
' paths in mdRegGetPath by probing HKEY_LOCAL_MACHINE and then using that path under
' HKEY_CURRENT_USER or HKEY_LOCAL_MACHINE. Getters return the caller's default when the key or the
' value is absent. Setters create a missing key before writing and return False only when no key
' could be opened or created. Overloads that take szKeyPath skip the probed path, and dates are
' stored as formatted text through the string setter.
Imports Microsoft.Win32

Module mdRegistry
    Public Const REG_PATH_1 = "Software\\Fenleria\\Restant\\1.0"
    Public Const REG_PATH_2 = "Software\\Fenleria\\mPos\\1.0"

    ''' <summary>
    ''' Prefers REG_PATH_2 when it exists under HKEY_LOCAL_MACHINE and falls back to REG_PATH_1 when
    ''' only that one exists. When neither exists it returns REG_PATH_2, so a first write creates
    ''' that path. The probe always looks in HKEY_LOCAL_MACHINE, even though most callers open the
    ''' result under HKEY_CURRENT_USER, and it runs again on every call.
    ''' </summary>
    Public Function mdRegGetPath() As String
        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(REG_PATH_2, False)
        If rkApp IsNot Nothing Then
            rkApp.Close()
            Return REG_PATH_2
        Else
            rkApp = Registry.LocalMachine.OpenSubKey(REG_PATH_1, False)
            If rkApp IsNot Nothing Then
                rkApp.Close()
                Return REG_PATH_1
            Else
                Return REG_PATH_2
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns lDefault when the user key is missing and also when the value is absent, because
    ''' GetValue falls back to it; a stored value that CLng cannot convert raises an exception
    ''' instead.
    ''' </summary>
    Public Function mdRegGetValue(ByVal szName As String, ByVal lDefault As Long) As Long
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(mdRegGetPath, False)
        If rkApp IsNot Nothing Then
            mdRegGetValue = CLng(rkApp.GetValue(szName, lDefault))
            rkApp.Close()
        Else
            mdRegGetValue = lDefault
        End If
    End Function
    Public Function mdRegSetValue(ByVal szName As String, ByVal lVal As Long) As Boolean
        ' The key is opened writable so that SetValue can succeed on it.
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(mdRegGetPath, True)

        If rkApp Is Nothing Then
            ' Creates the key on first save, including any missing parent levels, so a fresh
            ' profile can still store a setting.
            rkApp = Registry.CurrentUser.CreateSubKey(mdRegGetPath)
        End If
        If rkApp IsNot Nothing Then
            rkApp.SetValue(szName, lVal)
            rkApp.Close()
            Return True
        Else
            Return False
        End If
    End Function

    Public Function mdRegGetString(ByVal szName As String, ByVal szDefault As String) As String
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(mdRegGetPath, False)
        If rkApp IsNot Nothing Then
            mdRegGetString = CStr(rkApp.GetValue(szName, szDefault))
            rkApp.Close()
        Else
            mdRegGetString = szDefault
        End If
    End Function
    Public Function mdRegSetString(ByVal szName As String, ByVal szData As String) As Boolean
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(mdRegGetPath, True)

        If rkApp Is Nothing Then
            rkApp = Registry.CurrentUser.CreateSubKey(mdRegGetPath)
        End If
        If rkApp IsNot Nothing Then
            rkApp.SetValue(szName, szData)
            rkApp.Close()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the user hive first and falls back to HKEY_LOCAL_MACHINE under the same probed path.
    ''' For example, with szDefault "" and no user value, the machine-wide value is returned if one
    ''' exists.
    ''' </summary>
    Public Function mdRegGetLocalMachineString(ByVal szName As String, ByVal szDefault As String) As String
        Dim tmpStr As String = mdRegGetString(szName, szDefault)
        ' A user value that happens to equal szDefault is treated as missing, so the machine hive
        ' is consulted.
        If tmpStr <> szDefault Then
            Return tmpStr
        End If

        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(mdRegGetPath, False)
        If rkApp IsNot Nothing Then
            mdRegGetLocalMachineString = CStr(rkApp.GetValue(szName, szDefault))
            rkApp.Close()
        Else
            mdRegGetLocalMachineString = szDefault
        End If
    End Function
    ''' <summary>
    ''' Reads only from a child key of the probed path in the machine hive. nDefault arrives as a
    ''' String and goes through CInt, so it must be numeric text such as "0".
    ''' </summary>
    Public Function mdRegGetLocalMachineSubKeyInt(ByVal szSubkey As String, ByVal szName As String, ByVal nDefault As String) As Integer
        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(mdRegGetPath & "\\" & szSubkey, False)
        If rkApp IsNot Nothing Then
            mdRegGetLocalMachineSubKeyInt = CInt(rkApp.GetValue(szName, nDefault))
            rkApp.Close()
        Else
            mdRegGetLocalMachineSubKeyInt = CInt(nDefault)
        End If
    End Function

    ''' <summary>
    ''' Takes an explicit key path relative to HKEY_CURRENT_USER instead of the probed path.
    ''' </summary>
    Public Function mdRegGetString(ByVal szKeyPath As String, ByVal szName As String, ByVal szDefault As String) As String
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(szKeyPath, False)
        If rkApp IsNot Nothing Then
            mdRegGetString = CStr(rkApp.GetValue(szName, szDefault))
            rkApp.Close()
        Else
            mdRegGetString = szDefault
        End If
    End Function
    ''' <summary>
    ''' Applies the same user-then-machine fallback as the two-argument version, using szKeyPath in
    ''' both hives.
    ''' </summary>
    Public Function mdRegGetLocalMachineString(ByVal szKeyPath As String, ByVal szName As String, ByVal szDefault As String) As String
        Dim tmpStr As String = mdRegGetString(szKeyPath, szName, szDefault)
        If tmpStr <> szDefault Then
            Return tmpStr
        End If

        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(szKeyPath, False)
        If rkApp IsNot Nothing Then
            mdRegGetLocalMachineString = CStr(rkApp.GetValue(szName, szDefault))
            rkApp.Close()
        Else
            mdRegGetLocalMachineString = szDefault
        End If
    End Function
    ''' <summary>
    ''' Returns False only when no key was obtained; permission problems on the machine hive raise
    ''' exceptions rather than returning False.
    ''' </summary>
    Public Function mdRegSetLocalMachineString(ByVal szKeyPath As String, ByVal szName As String, ByVal szData As String) As Boolean
        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(szKeyPath, True)

        If rkApp Is Nothing Then
            rkApp = Registry.LocalMachine.CreateSubKey(szKeyPath)
        End If
        If rkApp IsNot Nothing Then
            rkApp.SetValue(szName, szData)
            rkApp.Close()
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Machine-hive counterpart of mdRegSetString that writes under the probed path.
    ''' </summary>
    Public Function mdRegSetLocalMachineString(ByVal szName As String, ByVal szData As String) As Boolean
        Dim rkApp As RegistryKey = Registry.LocalMachine.OpenSubKey(mdRegGetPath, True)

        If rkApp Is Nothing Then
            rkApp = Registry.LocalMachine.CreateSubKey(mdRegGetPath)
        End If
        If rkApp IsNot Nothing Then
            rkApp.SetValue(szName, szData)
            rkApp.Close()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' User-hive setter for an explicit key path that creates the key when it is missing.
    ''' </summary>
    Public Function mdRegSetString(ByVal szKeyPath As String, ByVal szName As String, ByVal szData As String) As Boolean
        Dim rkApp As RegistryKey = Registry.CurrentUser.OpenSubKey(szKeyPath, True)

        If rkApp Is Nothing Then
            rkApp = Registry.CurrentUser.CreateSubKey(szKeyPath)
        End If
        If rkApp IsNot Nothing Then
            rkApp.SetValue(szName, szData)
            rkApp.Close()
            Return True
        Else
            Return False
        End If
    End Function
    Public Function mdRegSetLastDate(ByVal szName As String, ByVal dtDate As DateTime) As Boolean
        ' Stores the day, abbreviated month name, year and 24-hour time to the second, so
        ' fractions of a second are lost; the month name follows the current culture.
        Return mdRegSetString(szName, dtDate.ToString("dd-MMM-yyyy HH:mm:ss"))
    End Function
    Public Function mdRegGetLastDate(ByVal szName As String) As DateTime
        Dim tmpStr As String
        ' An empty or missing value yields Date.MinValue as the not-set result.
        tmpStr = mdRegGetString(szName, "")
        If tmpStr = "" Then
            Return Date.MinValue
        Else
            ' Parses with the current culture, so reading back relies on the same culture that
            ' mdRegSetLastDate used when writing.
            Return DateTime.Parse(tmpStr)
        End If
    End Function


End Module
