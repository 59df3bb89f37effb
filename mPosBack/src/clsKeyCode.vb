''' <summary>
''' Validates and records the program's registration by checking a stored system key code and an
''' encrypted registration string, both kept in TCommon, against the company row in TCompany. A
''' registration string is a set of "||"-separated fields run through clsAESEncrypt.
''' Encrypt_mPosCode always writes the version 3 layout, and Decrypt_mPosCode reads versions 1 to 3
''' into ByRef outputs. IsRegMatch compares the decrypted address and company name with values
''' derived from TCompany. If decryption fails or a value doesn't match, it drops to trial settings,
''' unless more than 300 transactions exist. Results go into the shared globals gLicenseNumMobile,
''' gStartUpType and gModuleType, and PresetPkgModule then adds a default package bit; RegisterCode
''' writes a new registration inside one SQL transaction.
''' </summary>
Public Class clsKeyCode
    ''' <summary>
    ''' Of this table, this class reads only element 0, as an always-accepted key code in
    ''' IsKeyCodeValid and as the fallback value in GetKeyCode.
    ''' </summary>
    Private Shared gszAryKeyCode() As String = { _
     "Zz99Aa11", "JK5d6", "pKhG54", "Sd46eW", _
     "K3yHt6", "Kjh89W", "jAfD6T", _
     "xGb5Yt", "qkg8E6c", "ChkE46", "jKK89h", _
     "RtR78e", "mNt78y", "AhF7R4", "We5h9H", _
     "KpP9W", "Qkp9rT", "Qwh95r", _
     "kJh8Qr5", "9R5kdf", "8tYre", _
     "6QknM", "Wey6w", "8Qwk", "8yCx", _
     "Xd3A", "Af5d", "Hjk7W", _
     "k8KtE", "Erw5M", "Mwt7", "AxY7y", _
      "6GhRe", "3mNy", _
      "6W3eT", "kP83d", "7Yhj", "yK9W", _
      "j9Hg3", "kTr7", _
      "bH4Thk", "jGhTr3", "k7Tye", "7Yfde", "hWe4T", _
      "dQw5Yt", "tr8G", _
      "Hj9K", "pT8D", "Dfg7w", "aHk7Gy", _
      "kHg8W", "eWmY5n", _
      "N7Re", "mY7W", "Mha3Dw", "BkJ8", "C7yR", "cD5JP", _
      "K5YqH", "Hke6D", "Wa7jK", "Fg4weR" _
      , "My8dQ3", "Kny6W"}


    ''' <summary>
    ''' A key is accepted when it equals the decoded stored key from GetKeyCode or the first table
    ''' entry; szMerchantCode is not consulted.
    ''' </summary>
    Public Shared Function IsKeyCodeValid(ByVal szKeyCode As String, ByVal szMerchantCode As String) As Boolean
        If szKeyCode = clsKeyCode.GetKeyCode() Then Return True
        If szKeyCode = gszAryKeyCode(0) Then Return True

        Return False
    End Function


    ''' <summary>
    ''' Loads the key once and keeps it in the shared gszKeyCode, so later calls return the cached
    ''' value without querying the database.
    ''' </summary>
    Public Shared Function GetKeyCode() As String
        If gszKeyCode = "" Then

            Dim dt As New DataTable
            Dim sql As String = _
                " Select comString " & _
                " from TCommon where comid=" & enumCommon.SystemKeyCode & "; "

            Call mdSQLFillData(sql, dt, Nothing)

            ' Expects the SystemKeyCode row to exist in TCommon; with no row, Rows(0) throws.
            gszKeyCode = dt.Rows(0)(0)
            ' RegisterCode stores the key shifted by EncryptKeyCode(..., True), so decoding with
            ' False adds 3 back to each byte and restores the typed key.
            Call EncryptKeyCode(gszKeyCode, False)
            ' An empty stored key falls back to table element 0, so after the first call the cache
            ' is never empty.
            If gszKeyCode = "" Then gszKeyCode = gszAryKeyCode(0)
        End If
        Return gszKeyCode
    End Function

#Region " Company Register Code v1.0 Genenration "

    ''' <summary>
    ''' Result is "A#" plus characters 2-3 and 6-9 of the encrypted, normalised name, in upper case;
    ''' for example, encrypted text "abcdefghij..." gives "A#CDGHIJ". The encrypted text must be at
    ''' least 10 characters long, or Substring throws.
    ''' </summary>
    Public Shared Function GetCompanyRegCode(ByVal input As String) As String
        If input.Length = 0 Then Return ""
        ' "test company" in any letter case gets no code.
        If input.ToLower.Equals("test company") Then Return ""

        ' Normalisation removes line breaks, commas, doubled single quotes, periods, hyphens and
        ' spaces after lowercasing, so "Ab-C. d" and "abcd" produce the same code.
        Dim s As String = input.Replace(vbNewLine, "")
        s = s.ToLower
        s = s.Replace(",", "")
        s = s.Replace("''", "")
        s = s.Replace(".", "")
        s = s.Replace("-", "")
        s = s.Replace(" ", "")

        Dim szEncrypt As String = clsAESEncrypt.AES_Encrypt_mPos(s)

        Dim szKeyCode As String = "A#" & szEncrypt.Substring(2, 2) & szEncrypt.Substring(6, 4)

        Return szKeyCode.ToUpper
    End Function

    ''' <summary>
    ''' Builds the string that IsRegMatch compares with the address field of a decrypted
    ''' registration; lines are split on vbNewLine, and empty lines are dropped.
    ''' </summary>
    Public Shared Function GetCompanyAddrLicenceName(ByVal input As String) As String
        If input.Length = 0 Then Return ""
        If input.ToLower.Equals("test company") Then Return ""

        Dim szPartAddr() As String = input.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)

        Dim s As String
        ' A single-line input is used whole.
        If szPartAddr.Length = 1 Then
            s = szPartAddr(0)
        Else
            If szPartAddr.Length >= 5 Then
                s = szPartAddr(0) & szPartAddr(1) & szPartAddr(2)
            Else
                s = szPartAddr(0) & szPartAddr(1)
            End If


            s = szPartAddr(0) & szPartAddr(1)

        End If

        ' Normalisation matches GetCompanyRegCode and also removes "|", which keeps the "||" field
        ' separator out of the result. For example, "Shop A," and "Lot 1-2" on two lines give
        ' "shopalot12".
        s = s.ToLower
        s = s.Replace(",", "")
        s = s.Replace("''", "")
        s = s.Replace(".", "")
        s = s.Replace("-", "")
        s = s.Replace(" ", "")
        s = s.Replace("|", "")

        Return s
    End Function


    ''' <summary>
    ''' Decrypts szRefCode and splits it on "||"; field 0 picks the layout. Version 1 has 7 fields
    ''' (version, address, licence type, terminals, mobiles, trial flag, expiry). Version 2 adds
    ''' startup type, module type and company name, and version 3 adds the merchant code. Outputs
    ''' that the layout doesn't include keep whatever value the caller passed in. A string with too
    ''' few fields, or an unparsable date, throws instead of returning False.
    ''' </summary>
    Public Shared Function Decrypt_mPosCode(ByVal szRefCode As String, _
                                            ByRef nVer As Integer, _
                                            ByRef szAddr As String, _
                                            ByRef LicenseType As Integer, _
                                            ByRef nNumTerminal As Integer, _
                                            ByRef nNumMobile As Integer, _
                                            ByRef bTry As Boolean, _
                                            ByRef dtExpDate As Date, _
                                            ByRef nStartupType As enumStartUpType, _
                                            ByRef nModuleType As Integer, _
                                            ByRef szComName As String, _
                                            ByRef szEOrderMchtCode As String) As Boolean

        Dim szPlainCode As String = clsAESEncrypt.AES_Decrypt_mPos(szRefCode)

        ' An empty result from the AES helper is the failure signal.
        If szPlainCode = "" Then Return False

        ' StringSplitOptions.None keeps empty fields, such as a blank company name, so each field
        ' stays at its fixed position.
        Dim szPlainAry() As String = szPlainCode.Split({"||"}, StringSplitOptions.None)

        If szPlainAry(0) = "1" Then
            nVer = mdVal(szPlainAry(0))
            szAddr = szPlainAry(1)
            LicenseType = mdVal(szPlainAry(2))
            nNumTerminal = mdVal(szPlainAry(3))
            nNumMobile = mdVal(szPlainAry(4))
            ' Any value other than "0" marks a trial registration.
            bTry = IIf(szPlainAry(5) = "0", False, True)
            ' The expiry is parsed as a date at midnight; Encrypt_mPosCode writes it as
            ' yyyy-MM-dd.
            dtExpDate = Date.Parse(szPlainAry(6))

        ElseIf szPlainAry(0) = "2" Then

            nVer = mdVal(szPlainAry(0))
            szAddr = szPlainAry(1)
            LicenseType = mdVal(szPlainAry(2))
            nNumTerminal = mdVal(szPlainAry(3))
            nNumMobile = mdVal(szPlainAry(4))
            bTry = IIf(szPlainAry(5) = "0", False, True)
            dtExpDate = Date.Parse(szPlainAry(6))

            nStartupType = mdVal(szPlainAry(7))
            nModuleType = mdVal(szPlainAry(8))
            szComName = szPlainAry(9)

        ElseIf szPlainAry(0) = "3" Then

            nVer = mdVal(szPlainAry(0))
            szAddr = szPlainAry(1)
            LicenseType = mdVal(szPlainAry(2))
            nNumTerminal = mdVal(szPlainAry(3))
            nNumMobile = mdVal(szPlainAry(4))
            bTry = IIf(szPlainAry(5) = "0", False, True)
            dtExpDate = Date.Parse(szPlainAry(6))

            nStartupType = mdVal(szPlainAry(7))
            nModuleType = mdVal(szPlainAry(8))
            szComName = szPlainAry(9)
            szEOrderMchtCode = szPlainAry(10)

        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Always produces the version 3 layout, so Decrypt_mPosCode reads back 11 fields; a value that
    ''' itself contains "||" would break into extra fields on decrypt.
    ''' </summary>
    Public Shared Function Encrypt_mPosCode(ByVal szAddr As String, _
                                            ByVal LicenseType As Integer, _
                                            ByVal nNumTerminal As Integer, _
                                            ByVal nNumMobile As Integer, _
                                            ByVal bTry As Boolean, _
                                            ByVal dtExpDate As Date, _
                                            ByVal nStartupType As enumStartUpType, _
                                            ByVal nModuleType As Integer, _
                                            ByVal szComName As String, _
                                            ByVal szEOrderMchtCode As String) As String

        ' The trial flag is written as "1" or "0", the expiry as yyyy-MM-dd, and the enum and
        ' integer values as plain numbers, in the same order that Decrypt_mPosCode's version 3
        ' branch reads them.
        Dim szPlainTxt As String = "3||" & szAddr _
                                    & "||" & LicenseType _
                                    & "||" & nNumTerminal _
                                    & "||" & nNumMobile _
                                    & "||" & IIf(bTry = True, "1", "0") _
                                    & "||" & dtExpDate.ToString("yyyy-MM-dd") _
                                    & "||" & nStartupType _
                                    & "||" & nModuleType _
                                    & "||" & szComName _
                                    & "||" & szEOrderMchtCode

        Dim szEncrypt As String = clsAESEncrypt.AES_Encrypt_mPos(szPlainTxt)

        Return szEncrypt

    End Function


    ''' <summary>
    ''' Shifts each UTF-8 byte of the string down by 3 when encrypting and up by 3 when decrypting;
    ''' for example, "D" (68) becomes "A" (65) and back again. Byte arithmetic is overflow-checked
    ''' by default, so a byte below 3 or above 252 throws in that direction.
    ''' </summary>
    Public Shared Sub EncryptKeyCode(ByRef szKeyCode As String, ByVal bEncrypt As Boolean)

        Dim szTempTxt As String = szKeyCode
        Dim Value() As Byte = System.Text.Encoding.UTF8.GetBytes(szTempTxt)

        For i As Integer = 0 To Value.Length - 1
            If bEncrypt = True Then
                Value(i) -= 3
            Else
                Value(i) += 3
            End If
        Next i

        szTempTxt = System.Text.Encoding.ASCII.GetString(Value)

        szKeyCode = szTempTxt
    End Sub

    ''' <summary>
    ''' Returns cmpName from the first TCompany row, or "" when the table is empty.
    ''' </summary>
    Public Shared Function GetCompName() As String

        Dim dtCmp As DataRow
        Dim ds As New DataSet
        Dim dt As DataTable

        Dim sql As String = " Select * from TCompany; "

        Call mdSQLFillData(sql, ds, Nothing)

        dt = ds.Tables(0)

        If dt.Rows.Count = 0 Then Return ""

        dtCmp = dt.Rows(0)

        Return dtCmp("cmpName")
    End Function

    ''' <summary>
    ''' Returns True for a full licence or trial mode, with szErr set to "TrialVersion" in trial
    ''' mode. Returns False with an error text when the licence has expired, the terminal count is
    ''' too high, or a registration mismatch occurs after more than 300 transactions.
    ''' </summary>
    Public Shared Function IsRegMatch(ByRef szErr As String) As Boolean

        Dim nRet As Boolean
        Dim bTry As Boolean
        Dim dtExpDate As Date
        Dim dtCmp As DataRow
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim szCompName As String
        Dim szAddr As String
        Dim szComReg As String
        Dim VerCode As Integer
        Dim nNumTerminal As Integer
        Dim nNumMobile As Integer
        Dim LicenseType As Integer

        Dim szKeyCode As String
        Dim szComNameKeyCode As String
        Dim szAddrKeyCode As String
        Dim szLicenceName As String
        Dim szEOrderMchtCode As String

        Dim nStartupType As Integer
        Dim nModuleType As Integer

        Dim sql As String
        sql = " Select * from TCompany; "
        ' The four statements run as one batch, and the code later relies on the order of the
        ' results: Tables(1) is the key row, Tables(2) is the package row holding the registration
        ' string, and Tables(3) is the POS terminal count.
        sql = sql & " Select comString, comInt32 from TCommon where  comid=" & enumCommon.SystemKeyCode & ";"
        sql = sql & " Select comString, comInt32 from TCommon where  comid=" & enumCommon.SysPkgModule & ";"
        sql = sql & " Select count(*) from TPntInfo where  piType=" & enumPntType.POS & ";"

        Call mdSQLFillData(sql, ds, Nothing)

        dt = ds.Tables(0)
        If dt.Rows.Count = 0 Then Return False   ' No Reg Company Name, Address...

        ' Same decoding as GetKeyCode.
        szKeyCode = ds.Tables(1).Rows(0)("comString")
        Call EncryptKeyCode(szKeyCode, False)

        ' RegisterCode stores the encrypted registration in the comString of the SysPkgModule row.
        szComReg = ds.Tables(2).Rows(0)("comString")

        dtCmp = dt.Rows(0)

        szCompName = ""
        szAddr = ""
        szAddrKeyCode = ""
        szLicenceName = ""
        dtExpDate = Nothing
        szComNameKeyCode = ""
        szEOrderMchtCode = ""

        ' The expected address value is built from the company name and full address together, so
        ' it matches only a registration issued for that same name-plus-address text.
        szLicenceName = GetCompanyAddrLicenceName(dtCmp("cmpName").ToLower.Trim & dtCmp("cmpFullAddr").ToLower.Trim)
        nRet = Decrypt_mPosCode(szComReg, VerCode, szAddrKeyCode, LicenseType, nNumTerminal, nNumMobile, bTry, dtExpDate, nStartupType, nModuleType, szComNameKeyCode, szEOrderMchtCode)


        ' Checked once up front because each of the three mismatch branches below relies on it.
        Dim bIsTransOverLimit As Boolean = CheckTransRecordOverLimit()

        ' Trial fallback, repeated in the two checks below: over the transaction limit it fails;
        ' otherwise it allows 3 mobiles, takes the stored startup type (1 when null) and module
        ' type (0 when null), and returns True.
        If nRet = False Then
            If bIsTransOverLimit = True Then
                szErr = "Error: Register"
                Return False
            End If
            szErr = "TrialVersion"
            gLicenseNumMobile = 3
            gStartUpType = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")), 1, ds.Tables(1).Rows(0)("comInt32"))
            gModuleType = If(IsDBNull(ds.Tables(2).Rows(0)("comInt32")), 0, ds.Tables(2).Rows(0)("comInt32"))
            PresetPkgModule()
            Return True
        End If


        ' The decrypted address field must equal the value derived from TCompany.
        If szLicenceName <> szAddrKeyCode Then
            If bIsTransOverLimit = True Then
                szErr = "Error: Register"
                Return False
            End If
            szErr = "TrialVersion"
            gLicenseNumMobile = 3
            gStartUpType = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")), 1, ds.Tables(1).Rows(0)("comInt32"))
            gModuleType = If(IsDBNull(ds.Tables(2).Rows(0)("comInt32")), 0, ds.Tables(2).Rows(0)("comInt32"))
            PresetPkgModule()
            Return True
        End If

        ' Only version 2 and later carry a company name, which is compared case-insensitively and
        ' trimmed against cmpActComName.
        If VerCode >= 2 Then
            If szComNameKeyCode.ToLower.Trim <> dtCmp("cmpActComName").ToLower.Trim Then
                If bIsTransOverLimit = True Then
                    szErr = "Error: Register"
                    Return False
                End If
                szErr = "TrialVersion"
                gLicenseNumMobile = 3
                gStartUpType = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")), 1, ds.Tables(1).Rows(0)("comInt32"))
                gModuleType = If(IsDBNull(ds.Tables(2).Rows(0)("comInt32")), 0, ds.Tables(2).Rows(0)("comInt32"))
                PresetPkgModule()
                Return True
            End If
        End If


        ' When this registry value reads "1", the expiry and terminal checks are skipped; the same
        ' value makes CheckTransRecordOverLimit return False.
        If mdRegistry.mdRegGetLocalMachineString("xxxxxxxxxx", "0") = "1" Then
        Else
            If bTry = True Then
                ' Only trial registrations expire. Because the expiry is midnight, registration
                ' fails from the start of the expiry day.
                If Now > dtExpDate Then

                    szErr = "Error: Register Already Expired"
                    Return False
                End If
            End If

            ' For example, a licence for 2 terminals with 3 POS rows in TPntInfo fails with
            ' "License is 2 Terminal. Current have 3 Terminal."
            If ds.Tables(3)(0)(0) > nNumTerminal Then
                szErr = "Error: License is " & nNumTerminal & " Terminal. Current have " & ds.Tables(3)(0)(0) & " Terminal."
                Return False
            End If
        End If

        Dim sqllit As String = ""
        Dim dtup As New DataTable

        ' For version 2 and later, the registration overrides the stored values, and each comInt32
        ' that differs is queued for update.
        If VerCode >= 2 Then

            If nStartupType <> mdVal(ds.Tables(1).Rows(0)("comInt32")) Then
                sqllit = sqllit & " Update TCommon Set comInt32=" & nStartupType & " where comid=" & enumCommon.SystemKeyCode & ";"
            End If

            If nModuleType <> mdVal(ds.Tables(2).Rows(0)("comInt32")) Then
                sqllit = sqllit & " Update TCommon Set comInt32=" & nModuleType & " where comid=" & enumCommon.SysPkgModule & ";"
            End If

        Else

            ' For version 1, the startup type comes from the database, then from the registry
            ' value "StartupType", then defaults to 1, and the result is written back. nModuleType
            ' is not set by a version 1 decode, so gModuleType ends up 0.
            nStartupType = If(IsDBNull(ds.Tables(1).Rows(0)("comInt32")) = True, 0, ds.Tables(1).Rows(0)("comInt32"))
            If nStartupType = 0 Then
                nStartupType = mdVal(mdRegistry.mdRegGetLocalMachineString("StartupType", "0"))
                If nStartupType = 0 Then nStartupType = 1
                sqllit = sqllit & " Update TCommon Set comInt32=" & nStartupType & " where comid=" & enumCommon.SystemKeyCode & ";"
            End If

            If IsDBNull(ds.Tables(2).Rows(0)("comInt32")) = True Then
                sqllit = sqllit & " Update TCommon Set comInt32=0 where comid=" & enumCommon.SysPkgModule & ";"
            End If

        End If


        ' The queued updates run in one call, and only when something changed.
        If sqllit <> "" Then
            Call mdSQLFillData(sqllit, dtup, Nothing)

        End If


        ' The globals are set from the licence only on this success path.
        gLicenseNumMobile = nNumMobile
        gStartUpType = nStartupType

        gModuleType = nModuleType

        ' Must run after gStartUpType and gModuleType are assigned, because it reads both.
        PresetPkgModule()

        Return True

    End Function


    ''' <summary>
    ''' For the four retail-style startup types, adds PkgOfflinePro when gnBchid is 0 and
    ''' PkgCloudPro otherwise, but only if none of the seven package bits is already set; other
    ''' startup types and any existing bits are left as they are.
    ''' </summary>
    Public Shared Sub PresetPkgModule()
        Select Case gStartUpType
            Case enumStartUpType.POS_Rtl_PLU, enumStartUpType.POS_Barcode, enumStartUpType.POS_Retail, enumStartUpType.POS_WithProp
                If (gModuleType And enumModuleType.PkgCloudStarter) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgCloudLite) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgCloudStandard) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgCloudPro) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgOfflineLite) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgOfflineStandard) = 0 AndAlso _
                    (gModuleType And enumModuleType.PkgOfflinePro) = 0 Then
                    If gnBchid = 0 Then
                        gModuleType = gModuleType Or enumModuleType.PkgOfflinePro
                    Else
                        gModuleType = gModuleType Or enumModuleType.PkgCloudPro
                    End If

                End If

        End Select
    End Sub

    ''' <summary>
    ''' Reports whether the stored registration is a trial and its expiry date; an empty
    ''' registration string counts as a trial with no date. A failed decrypt returns False and
    ''' leaves IsTryVer and DateExpired unchanged.
    ''' </summary>
    Public Shared Function GetRegExpDate(ByRef IsTryVer As Boolean, ByRef DateExpired As Date, ByRef nModuleType As Integer) As Boolean

        Dim bTry As Boolean
        Dim dtExpDate As Date
        Dim dtCmp As DataRow
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim szComReg As String
        Dim VerCode As Integer
        Dim nNumTerminal As Integer
        Dim nNumMobile As Integer
        Dim LicenseType As Integer

        Dim szComNameKeyCode As String
        Dim szAddrKeyCode As String
        Dim szLicenceName As String
        Dim szEOrderMchtCode As String

        Dim nStartupType As Integer

        Dim sql As String
        sql = " Select * from TCompany; "
        sql = sql & " Select comString, comInt32 from TCommon where  comid=" & enumCommon.SysPkgModule & ";"

        Call mdSQLFillData(sql, ds, Nothing)

        dt = ds.Tables(0)
        If dt.Rows.Count = 0 Then Return False   ' No Reg Company Name, Address...

        ' Here Tables(1) is the SysPkgModule row, because this batch has only two statements.
        szComReg = ds.Tables(1).Rows(0)("comString")
        If szComReg = "" Then
            IsTryVer = True
            DateExpired = Nothing
            Return True
        End If

        dtCmp = dt.Rows(0)

        szAddrKeyCode = ""
        szLicenceName = ""
        dtExpDate = Nothing
        szComNameKeyCode = ""
        szEOrderMchtCode = ""

        szLicenceName = GetCompanyAddrLicenceName(dtCmp("cmpName").ToLower.Trim & dtCmp("cmpFullAddr").ToLower.Trim)
        Dim nRet As Boolean = Decrypt_mPosCode(szComReg, VerCode, szAddrKeyCode, nNumTerminal, LicenseType, nNumMobile, bTry, dtExpDate, nStartupType, nModuleType, szComNameKeyCode, szEOrderMchtCode)
        If nRet = False Then Return False

        If bTry = True Then
            IsTryVer = True
            DateExpired = dtExpDate
        Else
            IsTryVer = False
            DateExpired = Nothing
        End If


        Return True

    End Function

    ''' <summary>
    ''' The registry override comes first, so the transaction count is not queried when the override
    ''' is set.
    ''' </summary>
    Public Shared Function CheckTransRecordOverLimit() As Boolean
        If mdRegistry.mdRegGetLocalMachineString("xxxxxxxxxx", "0") = "1" Then Return False

        Dim sql As String
        Dim dt As DataTable

        sql = " Select count(*) from TTrnHdr ; "
        dt = New DataTable
        Call mdSQLFillData(sql, dt, Nothing)
        ' The limit is strict: exactly 300 headers still returns False.
        If mdVal(dt(0)(0)) > 300 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Maps each ASCII byte b of szVal to two characters, gdcPassword(b Mod 58) followed by
    ''' gdcPasswordKey(b Mod 55). For example, "A" (65) gives 65 Mod 58 = 7 → "K" and 65 Mod 55 = 10
    ''' → "S", so "KS". The output is twice the input length and cannot be reversed, because
    ''' different bytes can map to the same pair.
    ''' </summary>
    Public Shared Function GetPasswordEncrypt(ByVal szVal As String) As String
        Dim gdcPassword(59) As String

        gdcPassword(0) = "M"
        gdcPassword(1) = "P"
        gdcPassword(2) = "0"
        gdcPassword(3) = "2"
        gdcPassword(4) = "6"
        gdcPassword(5) = "T"
        gdcPassword(6) = "3"
        gdcPassword(7) = "K"
        gdcPassword(8) = "J"
        gdcPassword(9) = "N"
        gdcPassword(10) = "8"
        gdcPassword(11) = "H"
        gdcPassword(12) = "B"
        gdcPassword(13) = "7"
        gdcPassword(14) = "Y"
        gdcPassword(15) = "G"
        gdcPassword(16) = "Q"
        gdcPassword(17) = "M"
        gdcPassword(18) = "9"
        gdcPassword(19) = "F"
        gdcPassword(20) = "C"
        gdcPassword(21) = "5"
        gdcPassword(22) = "R"
        gdcPassword(23) = "D"
        gdcPassword(24) = "X"
        gdcPassword(25) = "4"
        gdcPassword(26) = "E"
        gdcPassword(27) = "S"
        gdcPassword(28) = "W"
        gdcPassword(29) = "A"
        gdcPassword(30) = "O"
        gdcPassword(31) = "0"
        gdcPassword(32) = "Q"
        gdcPassword(33) = "W"
        gdcPassword(34) = "E"
        gdcPassword(35) = "R"
        gdcPassword(36) = "T"
        gdcPassword(37) = "Y"
        gdcPassword(38) = "U"
        gdcPassword(39) = "I"
        gdcPassword(40) = "O"
        gdcPassword(41) = "P"
        gdcPassword(42) = "I"
        gdcPassword(43) = "Z"
        gdcPassword(44) = "A"
        gdcPassword(45) = "S"
        gdcPassword(46) = "D"
        gdcPassword(47) = "F"
        gdcPassword(48) = "G"
        gdcPassword(49) = "H"
        gdcPassword(50) = "J"
        gdcPassword(51) = "K"
        gdcPassword(52) = "L"
        gdcPassword(53) = "Z"
        gdcPassword(54) = "X"
        gdcPassword(55) = "C"
        gdcPassword(56) = "V"
        gdcPassword(57) = "B"
        gdcPassword(58) = "N"
        gdcPassword(59) = "M"

        Dim gdcPasswordKey(56) As String

        gdcPasswordKey(0) = "0"
        gdcPasswordKey(1) = "9"
        gdcPasswordKey(2) = "F"
        gdcPasswordKey(3) = "C"
        gdcPasswordKey(4) = "5"
        gdcPasswordKey(5) = "R"
        gdcPasswordKey(6) = "D"
        gdcPasswordKey(7) = "X"
        gdcPasswordKey(8) = "4"
        gdcPasswordKey(9) = "E"
        gdcPasswordKey(10) = "S"
        gdcPasswordKey(11) = "W"
        gdcPasswordKey(12) = "A"
        gdcPasswordKey(13) = "Q"
        gdcPasswordKey(14) = "W"
        gdcPasswordKey(15) = "E"
        gdcPasswordKey(16) = "R"
        gdcPasswordKey(17) = "T"
        gdcPasswordKey(18) = "Y"
        gdcPasswordKey(19) = "U"
        gdcPasswordKey(20) = "I"
        gdcPasswordKey(21) = "O"
        gdcPasswordKey(22) = "P"
        gdcPasswordKey(23) = "I"
        gdcPasswordKey(24) = "Z"
        gdcPasswordKey(25) = "A"
        gdcPasswordKey(26) = "S"
        gdcPasswordKey(27) = "D"
        gdcPasswordKey(28) = "F"
        gdcPasswordKey(29) = "G"
        gdcPasswordKey(30) = "H"
        gdcPasswordKey(31) = "J"
        gdcPasswordKey(32) = "K"
        gdcPasswordKey(33) = "L"
        gdcPasswordKey(34) = "Z"
        gdcPasswordKey(35) = "X"
        gdcPasswordKey(36) = "C"
        gdcPasswordKey(37) = "V"
        gdcPasswordKey(38) = "B"
        gdcPasswordKey(39) = "N"
        gdcPasswordKey(40) = "M"
        gdcPasswordKey(41) = "P"
        gdcPasswordKey(42) = "2"
        gdcPasswordKey(43) = "6"
        gdcPasswordKey(44) = "T"
        gdcPasswordKey(45) = "3"
        gdcPasswordKey(46) = "K"
        gdcPasswordKey(47) = "J"
        gdcPasswordKey(48) = "N"
        gdcPasswordKey(49) = "8"
        gdcPasswordKey(50) = "H"
        gdcPasswordKey(51) = "B"
        gdcPasswordKey(52) = "7"
        gdcPasswordKey(53) = "Y"
        gdcPasswordKey(54) = "G"
        gdcPasswordKey(55) = "Q"
        gdcPasswordKey(56) = "M"

        If szVal = "" Then Return ""

        Dim szEncodeCode As String = ""
        ' ASCII encoding turns any non-ASCII character into "?" (63) before mapping.
        Dim bb() As Byte = System.Text.Encoding.ASCII.GetBytes(szVal)
        Dim b As Integer
        Dim i As Integer
        Dim sizeOfGdcPassword, sizeOfGdcPasswordKey As Integer
        ' The divisors are UBound minus 1, that is 58 and 55, not the array lengths of 60 and 57.
        sizeOfGdcPassword = UBound(gdcPassword, 1) - 1
        sizeOfGdcPasswordKey = UBound(gdcPasswordKey, 1) - 1
        For i = 0 To bb.Length - 1
            b = Convert.ToInt32(bb(i))
            szEncodeCode = szEncodeCode + gdcPassword(b Mod sizeOfGdcPassword)
            szEncodeCode = szEncodeCode + gdcPasswordKey(b Mod sizeOfGdcPasswordKey)
        Next

        Return szEncodeCode
    End Function

    ''' <summary>
    ''' Builds "A#" followed by the mapped characters of: the date as yyMMdd, the hex codes of the
    ''' company and address characters, and a two-digit checksum.
    ''' </summary>
    Public Shared Function GenTryDate(ByRef dateRet As Date, _
                                      ByRef szCompChr As String, ByRef szAddrChr As String) As String

        Dim gdc(15) As String
        gdc(0) = "A"
        gdc(1) = "9"
        gdc(2) = "F"
        gdc(3) = "C"
        gdc(4) = "5"
        gdc(5) = "R"
        gdc(6) = "D"
        gdc(7) = "X"
        gdc(8) = "4"
        gdc(9) = "E"
        gdc(10) = "3"
        gdc(11) = "H"
        gdc(12) = "2"
        gdc(13) = "7"
        gdc(14) = "Y"
        gdc(15) = "G"

        Dim i As Integer
        Dim sum As Integer = 0
        Dim szHexCode As String = dateRet.ToString("yyMMdd")

        szHexCode = szHexCode & Data_Asc_Hex(szCompChr & szAddrChr)
        For i = 0 To szHexCode.Length - 1
            sum = sum + Asc(szHexCode(i))
        Next

        ' The checksum is the sum of the character codes modulo 100, padded to two digits; for
        ' example, "1A" gives 49 + 65 = 114, which becomes "14".
        sum = sum Mod 100
        szHexCode = szHexCode & sum.ToString("00")

        Dim szRet As String = ""
        For i = 0 To szHexCode.Length - 1
            ' Each character is read as one hex digit (0-F) and used as an index into gdc; for
            ' example, "B" is 11 and maps to gdc(11) = "H". Every character here is a digit or an
            ' uppercase hex letter, so the index stays in the range 0 to 15.
            szRet = szRet & gdc(Val("&h" & szHexCode(i)))
        Next

        szRet = "A#" & szRet

        Return szRet


    End Function

    ''' <summary>
    ''' Appends each character's Asc value in hex without padding, so "A" becomes "41" but a tab (9)
    ''' becomes the single digit "9".
    ''' </summary>
    Public Shared Function Data_Asc_Hex(ByVal Data As String) As String
        Dim byt_Asc As String
        Data_Asc_Hex = ""
        While Data.Length > 0
            byt_Asc = (Hex(Asc(Data.Substring(0, 1).ToString)))
            Data = Data.Substring(1, Data.Length - 1)
            Data_Asc_Hex = Data_Asc_Hex & byt_Asc
        End While
    End Function

    ''' <summary>
    ''' Reads two hex digits at a time, so "4142" becomes "AB"; an odd-length input makes the final
    ''' Substring throw.
    ''' </summary>
    Public Shared Function Data_Hex_Asc(ByVal Data As String) As String
        Data_Hex_Asc = ""
        Dim byt_Asc_Mid As String
        While Data.Length > 0
            byt_Asc_Mid = (Chr(Val("&h" & Data.Substring(0, 2))))
            Data = Data.Substring(2, Data.Length - 2)
            Data_Hex_Asc = Data_Hex_Asc & byt_Asc_Mid
        End While
    End Function

#End Region

    ''' <summary>
    ''' Returns the constant 100 and ignores its argument.
    ''' </summary>
    Public Shared Function GetNumberMobile(ByVal szDirtyEncrypt As String) As Integer
        Return 100
    End Function

#Region " RegisterCode Dialog "

    ''' <summary>
    ''' Decrypts the supplied registration; on success, writes the company fields and both TCommon
    ''' rows in one transaction, then updates gModuleType and gStartUpType. Returns True only when
    ''' the trailing SELECT 1 comes back as an Integer; a decrypt failure sets szErrorMsg to
    ''' "Register Error" and returns False.
    ''' </summary>
    Public Shared Function RegisterCode(ByVal szCmpActName As String, ByVal szCmpRcpName As String, ByVal szCmpAddr As String, _
                                        ByVal szKeyCode As String, ByVal szRegisterCode As String, ByVal szSmsKeyCode As String, ByRef szErrorMsg As String) As Boolean

        Dim bTry As Boolean
        Dim dtExpDate As Date
        Dim NumMobile As Integer

        Dim TerminalLicenseNum As Integer
        Dim sql As String
        Dim sqlCmpUpd As String

        Dim nResult As Boolean = False
        Dim dtTemp As New DataTable

        Dim szComNamcm As String = ""
        Dim szAddrcm As String = ""

        Dim nVer As Integer
        Dim nLicenseType As Integer

        Dim bErr As Boolean

        Dim nStartupType As enumStartUpType
        Dim nModuleType As Integer

        Dim szEOrderMchtCode As String = ""

        bErr = Decrypt_mPosCode(szRegisterCode, nVer, szAddrcm, TerminalLicenseNum, nLicenseType, NumMobile, bTry, dtExpDate, nStartupType, nModuleType, szComNamcm, szEOrderMchtCode)

        If bErr = False Then
            szErrorMsg = "Register Error"
        Else
            ' The key is shifted down before storage so that GetKeyCode's decode restores the
            ' typed value.
            Call clsKeyCode.EncryptKeyCode(szKeyCode, True)

            Dim sqlCmp As String = ""
            Dim sqlCmpVal As String = ""
            sqlCmpUpd = ""

            sql = ""
            sql = sql & " begin transaction " & vbNewLine
            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpActComName", szCmpActName, sqlCmpUpd, False)
            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpName", szCmpRcpName, sqlCmpUpd, False)
            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpFullAddr", szCmpAddr, sqlCmpUpd, False)
            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpEOrderMchtCode", szEOrderMchtCode, sqlCmpUpd, False)

            ' cmpGSTNo is always cleared, while cmpSSTNo is cleared only when the PkgCloudPro bit
            ' is absent from the new module type.
            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpGSTNo", "", sqlCmpUpd, False)
            If (nModuleType And enumModuleType.PkgCloudPro) = 0 Then
                Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpSSTNo", "", sqlCmpUpd, False)
            End If

            Call mdDBInstString(sqlCmp, sqlCmpVal, "cmpSmsKey", szSmsKeyCode, sqlCmpUpd, False)

            Call mdSQLTransSet(sql, "TCompany", sqlCmpUpd, "")

            ' Single quotes are doubled inside the N'' literals. The registration string goes into
            ' the SysPkgModule row, where IsRegMatch and GetRegExpDate read it back.
            sql = sql & " Update TCommon SET comInt32=" & nStartupType & ", comString=N'" & szKeyCode.Replace("'", "''") & "' where  comid=" & enumCommon.SystemKeyCode & ";"
            sql = sql & " Update TCommon SET comInt32=" & nModuleType & ", comString=N'" & szRegisterCode.Replace("'", "''") & "' where  comid=" & enumCommon.SysPkgModule & ";"

            sql = sql & " COMMIT TRANSACTION " & vbNewLine
            ' The row from this SELECT after COMMIT is what the Integer check below relies on to
            ' confirm that the batch ran through.
            sql = sql & " SELECT 1 " & vbNewLine

            Call mdSQLFillData(sql, dtTemp, Nothing)

            If TypeOf dtTemp.Rows(0)(0) Is Integer Then
                szErrorMsg = "Completed"
                gModuleType = nModuleType
                gStartUpType = nStartupType

                ' Called only after a successful write, once the new module and startup types are
                ' in the globals.
                Call clsCommon.GetSSTTax()

                Return True
            End If
        End If

        Return nResult
    End Function

#End Region

End Class
