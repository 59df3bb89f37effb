' Decides which optional features the current product package allows, using a shared table built
' once when the class is first used: for each feature, a map from a short package key to True or
' False. GetPkgVal does the yes/no lookup for a module type and feature. ChkPkg wraps that lookup
' with the global module type and can pop up a message naming the packages that do include the
' feature. The two extraction helpers turn module-type flags into a table key or a display name.
' SetModuleStartupType settles the stored startup type first, because GetPkgVal reads
' gStartUpType, and then turns off stored settings the package does not allow.
Imports Newtonsoft

Public Class clsPkgCtrl
    ''' <summary>
    ''' Short keys used as property names in every feature row of _jsonPkg; GetPkgValExtracted
    ''' returns these same constants, so a key can be changed here without breaking the lookups.
    ''' </summary>
    Private Const PkgCloudStarter As String = "CldStr"
    Private Const PkgCloudLite As String = "CldLite"
    Private Const PkgCloudStandard As String = "CldStd"
    Private Const PkgCloudPro As String = "CldPro"
    Private Const PkgOfflineLite As String = "OflLite"
    Private Const PkgOfflineStandard As String = "OflStd"
    Private Const PkgOfflinePro As String = "OflPro"

    ''' <summary>
    ''' Filled by LoadVal during shared initialization, before any shared member runs, and only read
    ''' afterwards in the shown code.
    ''' </summary>
    Private Shared _jsonPkg As Json.Linq.JObject = LoadVal()

    ''' <summary>
    ''' Builds the feature-by-package table, keyed by the feature enum converted to text, which
    ''' matches the CStr(nSubPkg) lookups. JObject.Add throws on a duplicate property name, so two
    ''' features with the same enum value would make type initialization fail. A feature with no row
    ''' here is treated as not allowed by GetPkgVal.
    ''' </summary>
    Private Shared Function LoadVal() As Json.Linq.JObject
        Dim jsonPkg As New Json.Linq.JObject()
        jsonPkg.Add(enumSubPkg.StockNoInventory, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        ' StockWithInventory is the only row where Cloud Starter alone is True.
        jsonPkg.Add(enumSubPkg.StockWithInventory, New Json.Linq.JObject() From {{PkgCloudStarter, True}, {PkgCloudLite, False}, {PkgCloudStandard, False}, {PkgCloudPro, False}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, False}})
        jsonPkg.Add(enumSubPkg.StockTransfer, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.Voucher, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.StockAdjust, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, False}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.Purchasing, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.Debtor, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.Creditor, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.AccountingReportAndPeriod, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.AccountingPrintVoucher, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.AccountingCheque, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.AccountingInterfaceOuter, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.EmpCommission, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.EmpFingerPrintSupport, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.ItmInclusiveTax, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, False}})
        jsonPkg.Add(enumSubPkg.ItmCustomizeSKUNo, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, False}})
        ' ItmBarcode is True for every package except Cloud Starter.
        jsonPkg.Add(enumSubPkg.ItmBarcode, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, True}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, True}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.POSHotkey, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbDualScreen, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbKanbanDisplayScreen, New Json.Linq.JObject() From {{PkgCloudStarter, True}, {PkgCloudLite, True}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbKitchenDisplayScreen, New Json.Linq.JObject() From {{PkgCloudStarter, True}, {PkgCloudLite, True}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbTablePlanLayout, New Json.Linq.JObject() From {{PkgCloudStarter, True}, {PkgCloudLite, True}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbWaiterOrCashierCommission, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbSplitOrMergeBills, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.FnbOpenAndCloseCashAndEOD, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, True}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, True}, {PkgOfflinePro, True}})
        jsonPkg.Add(enumSubPkg.CRMFollowUp, New Json.Linq.JObject() From {{PkgCloudStarter, False}, {PkgCloudLite, False}, {PkgCloudStandard, False}, {PkgCloudPro, True}, {PkgOfflineLite, False}, {PkgOfflineStandard, False}, {PkgOfflinePro, True}})

        Return jsonPkg
    End Function

    ''' <summary>
    ''' Queries four TCommon settings in one batch, fills in or resets those the package does not
    ''' allow, and writes every change back in a single batch at the end.
    ''' </summary>
    Public Shared Sub SetModuleStartupType()
        clsCommon.GetModuleStartupType()
        Dim ds As New DataSet
        ' The code reads Tables(0) to Tables(3) in the same order as these SELECTs, so adding or
        ' reordering a query shifts every index below.
        Dim st As String = " Select comInt32 from TCommon where comid=" & enumComId.ComId43_POSStartupType & ";"
        st += " Select comInt32 from TCommon where comid=" & enumComId.ComId53_StkWithoutInventory & ";"
        st += " Select comInt32 from TCommon where comid=" & enumComId.ComId69_FNBShowCommission & ";"
        st += " Select comInt32 from TCommon where comid=" & enumComId.ComId41_OCCash & ";"
        mdSQLFillData(st, ds, Nothing)
        ' The query text is no longer needed, so st is reused to collect UPDATE statements; they
        ' run only if at least one was added.
        st = ""
        ' A null or 0 value means no startup type is stored. The code then uses the registry
        ' StartupType value, defaulting to "0", and falls back to POS_Rtl_PLU when that gives Non.
        ' The chosen value is written back so TCommon holds it from then on. This has to happen
        ' before the ChkPkg calls below, because GetPkgVal allows every feature for the retail,
        ' MSSG and eyewear startup types.
        If IsDBNull(ds.Tables(0).Rows(0).Item(0)) OrElse ds.Tables(0).Rows(0).Item(0) = 0 Then
            gStartUpType = mdVal(mdRegGetLocalMachineString("StartupType", "0"))
            If gStartUpType = enumStartUpType.Non Then
                gStartUpType = enumStartUpType.POS_Rtl_PLU
            End If
            st += " Update TCommon Set comInt32=" & gStartUpType & " where comid=" & enumComId.ComId43_POSStartupType & vbCrLf
        End If

        ' Only a null value is replaced with 0; any stored number is left as it is.
        If IsDBNull(ds.Tables(1).Rows(0).Item(0)) Then
            st += " Update TCommon Set comInt32=0 where comid=" & enumComId.ComId53_StkWithoutInventory & vbCrLf
        End If

        ' ChkPkg with no parent and bShowError False only does the lookup and shows no message. If
        ' the package lacks waiter or cashier commission, a nonzero stored show-commission setting
        ' is reset to 0. The Rows.Count test skips the reset when the setting has no row.
        If Not ChkPkg(Nothing, enumSubPkg.FnbWaiterOrCashierCommission, False) Then
            If ds.Tables(2).Rows.Count > 0 AndAlso mdVal(ds.Tables(2).Rows(0).Item(0)) <> 0 Then
                st += " Update TCommon Set comInt32=0 where comid=" & enumComId.ComId69_FNBShowCommission & vbCrLf
            End If
        End If

        ' Same rule for the open-and-close-cash setting, tied to the FnbOpenAndCloseCashAndEOD
        ' feature.
        If Not ChkPkg(Nothing, enumSubPkg.FnbOpenAndCloseCashAndEOD, False) Then
            If ds.Tables(3).Rows.Count > 0 AndAlso mdVal(ds.Tables(3).Rows(0).Item(0)) <> 0 Then
                st += " Update TCommon Set comInt32=0 where comid=" & enumComId.ComId41_OCCash & vbCrLf
            End If
        End If

        ' Only the in-memory flag is cleared; nothing is written to TCommon for fingerprint
        ' support.
        If Not ChkPkg(Nothing, enumSubPkg.EmpFingerPrintSupport, False) Then
            gbFingetPnt = False
        End If

        ' All queued updates go in one call, separated by line breaks, and the connection is
        ' disposed when the Using block ends.
        If st <> "" Then
            Using conSQL As New clsSQLConn(mdGetSQLConnectString)
                conSQL.ExecString(st)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns GetPkgVal for the global gModuleType, so True means the current package includes the
    ''' feature. When the result is False and bShowError is set, it shows a message listing every
    ''' package whose row for the feature is True.
    ''' </summary>
    Public Shared Function ChkPkg(ByVal fParent As System.Windows.Forms.Form, nSubPkg As enumSubPkg, bShowError As Boolean) As Boolean
        Dim bDisabled As Boolean = GetPkgVal(gModuleType, nSubPkg)
        If bShowError AndAlso Not bDisabled Then
            Try


                ' If the feature has no row, the function leaves silently and returns the default
                ' False.
                Dim vTemp As Json.Linq.JToken = _jsonPkg(CStr(nSubPkg))
                If vTemp Is Nothing Then Exit Function
                Dim oStr As String = ""
                Dim oStr2 As String = ""

                ' Each block checks one package, in the fixed order Cloud Starter to Offline Pro,
                ' and adds its display name with "/" between names. For FnbSplitOrMergeBills the
                ' message reads "This feature is only available in Cloud Standard/Cloud
                ' Pro/Offline Standard/Offline Pro version."
                Dim bTemp As Object = vTemp(GetPkgValExtracted(enumModuleType.PkgCloudStarter))
                ' A package key missing from the row gives Nothing, which counts as not included.
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgCloudStarter)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgCloudLite))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgCloudLite)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgCloudStandard))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgCloudStandard)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgCloudPro))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgCloudPro)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgOfflineLite))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgOfflineLite)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgOfflineStandard))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgOfflineStandard)
                End If

                bTemp = vTemp(GetPkgValExtracted(enumModuleType.PkgOfflinePro))
                If If((Not (bTemp Is Nothing)) AndAlso CBool(bTemp), True, False) Then
                    If oStr2 <> "" Then oStr2 += "/"
                    oStr2 += GetPkgName(enumModuleType.PkgOfflinePro)
                End If

                ' If the row has no True entry, oStr stays empty and no message box is shown.
                If oStr2 <> "" Then
                    oStr = "This feature is only available in " & oStr2 & " version."
                End If

                If oStr <> "" Then
                    MsgBox(oStr, MsgBoxStyle.OkOnly, "Information")
                End If
            Catch ex As Exception

            End Try
        End If
        ' Any exception while building the message is swallowed, and the lookup result is still
        ' returned.
        Return bDisabled
    End Function

    ''' <summary>
    ''' Returns whether the given module type's package includes the feature. Some startup types
    ''' bypass the table; all other startup types read the feature's row and the package's entry in
    ''' it.
    ''' </summary>
    Public Shared Function GetPkgVal(nModule As enumModuleType, nSubPkg As enumSubPkg) As Boolean
        Dim bPkgChk As Boolean = False
        Try
            ' For these retail, MSSG and eyewear startup types, every feature is allowed whatever
            ' the module type.
            Select Case gStartUpType
                Case enumStartUpType.POS_RetailTouchScreen, enumStartUpType.POS_RetailTouchScreenNoInventory, enumStartUpType.POS_RetailBarcode, enumStartUpType.POS_RetailNoInventory
                    bPkgChk = True
                Case enumStartUpType.POS_MSSG, enumStartUpType.POS_MSSGWithBarcode
                    bPkgChk = True
                Case enumStartUpType.POS_Eyewear
                    bPkgChk = True
                Case Else

                    ' Exit Function here returns the default False. That means an unmapped module
                    ' type, a feature with no row, or a package key missing from the row all count
                    ' as not allowed.
                    If GetPkgValExtracted(nModule) = "" Then Exit Function

                    Dim vTemp As Json.Linq.JToken = _jsonPkg(CStr(nSubPkg))
                    If vTemp Is Nothing Then Exit Function

                    Dim nPkgFilter = vTemp(GetPkgValExtracted(nModule))
                    If nPkgFilter Is Nothing Then Exit Function

                    ' The JToken is converted to Boolean. If the conversion throws, the Catch
                    ' below swallows it and the result stays False.
                    bPkgChk = nPkgFilter
            End Select
        Catch ex As Exception

        End Try
        Return bPkgChk
    End Function

    ''' <summary>
    ''' Maps module-type flags to a table key by testing each package bit with And; comparing with
    ''' Nothing is a comparison with zero. The first match in this order wins, so a value with both
    ''' the PkgCloudLite and PkgOfflinePro bits gives "CldLite". A value with no package bit gives
    ''' "".
    ''' </summary>
    Private Shared Function GetPkgValExtracted(nModule As enumModuleType) As String
        Dim strPkgVal As String = ""

        If (nModule And enumModuleType.PkgCloudStarter) <> Nothing Then Return PkgCloudStarter
        If (nModule And enumModuleType.PkgCloudLite) <> Nothing Then Return PkgCloudLite
        If (nModule And enumModuleType.PkgCloudStandard) <> Nothing Then Return PkgCloudStandard
        If (nModule And enumModuleType.PkgCloudPro) <> Nothing Then Return PkgCloudPro
        If (nModule And enumModuleType.PkgOfflineLite) <> Nothing Then Return PkgOfflineLite
        If (nModule And enumModuleType.PkgOfflineStandard) <> Nothing Then Return PkgOfflineStandard
        If (nModule And enumModuleType.PkgOfflinePro) <> Nothing Then Return PkgOfflinePro

        Return strPkgVal
    End Function
    ''' <summary>
    ''' Uses the same bit tests in the same order as GetPkgValExtracted but returns the display name
    ''' used in ChkPkg's message. Both lists must be kept in step, or the message will name the
    ''' wrong package. It returns "" when no package bit is set.
    ''' </summary>
    Public Shared Function GetPkgName(ByVal nModule As enumModuleType) As String
        Dim strPkgVal As String = ""

        If (nModule And enumModuleType.PkgCloudStarter) <> Nothing Then Return "Cloud Starter"
        If (nModule And enumModuleType.PkgCloudLite) <> Nothing Then Return "Cloud Lite"
        If (nModule And enumModuleType.PkgCloudStandard) <> Nothing Then Return "Cloud Standard"
        If (nModule And enumModuleType.PkgCloudPro) <> Nothing Then Return "Cloud Pro"
        If (nModule And enumModuleType.PkgOfflineLite) <> Nothing Then Return "Offline Lite"
        If (nModule And enumModuleType.PkgOfflineStandard) <> Nothing Then Return "Offline Standard"
        If (nModule And enumModuleType.PkgOfflinePro) <> Nothing Then Return "Offline Pro"

        Return strPkgVal
    End Function

End Class
