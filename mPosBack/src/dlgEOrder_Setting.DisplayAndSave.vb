' Loads the e-order merchant configuration into this settings dialog and writes it back.
' DisplayDetail fetches the merchant record through clsApiSvc and two TCommon rows from the local
' database, then fills the controls. It keeps the record in dsMcht and in the _dblLocX/_dblLocY
' fields, and Save reads those values back, so DisplayDetail must have succeeded before Save runs.
' Option flags are stored as integer bit masks: they are unpacked into checkboxes on load and
' rebuilt with Or on save. Save writes the two TCommon values in one SQL batch and posts the other
' settings as a JSON object to the EditMchtConfig endpoint.
Imports System.IO
Imports System.Net
Imports System.Management
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports System.Math
Imports System.Printing
Imports System.Drawing.Printing
Imports Newtonsoft.Json.Linq
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Design
Imports DevExpress.XtraPrinting
Imports DevExpress.Data.Filtering
Imports DevExpress.Spreadsheet
Imports System.Data.SqlClient

Partial Public Class dlgEOrder_Setting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when every control was filled. A missing merchant record or any exception
    ''' leaves it False, and the Finally block ends the mdWait state on both paths.
    ''' </summary>
    Private Function DisplayDetail() As Boolean
        DisplayDetail = False

        Call mdUtil.mdWait(True)
        Try
            Dim dsTmp As DataSet
            Dim lstrSQL As String
            Dim dtlSet As Long
            Dim uSet As Long

            ' The returned DataSet is kept in the form-level dsMcht so Save can copy back fields
            ' such as kr and tw, which this dialog never shows.
            dsMcht = clsApiSvc.GetMchtConfig(mdConst.gszEOderMchtCode)
            If dsMcht Is Nothing Then
                Exit Function  ' Do nothing
            End If

            lstrSQL = ""

            dsTmp = New DataSet()

            ' Both SELECTs go out in one batch, so the filled DataSet gets one table per
            ' statement: Tables(0) holds comid 176 and Tables(1) holds comid 26. ISNULL makes a
            ' null comInt64 read as 0, which DoEorderSetting turns into both checkboxes cleared.
            lstrSQL = lstrSQL & " SELECT comString FROM TCommon WHERE comid=" & 176
            lstrSQL = lstrSQL & " SELECT ISNULL(comInt64,0) FROM TCommon WHERE comid=" & 26
            mdSqlComm.mdSQLFillData(lstrSQL, dsTmp, Nothing)

            If dsTmp.Tables(0).Rows.Count > 0 Then
                txtOrderRcvPntName.Text = dsTmp.Tables(0).Rows(0)(0)
            End If

            If dsTmp.Tables(1).Rows.Count > 0 Then
                Call DoEorderSetting(dsTmp.Tables(1).Rows(0)(0))
            End If

            ' These two values are shown in no control. They are kept in fields so Save can send
            ' them back unchanged.
            _dblLocX = dsMcht.Tables("ListOfMcht").Rows(0)("bl")
            _dblLocY = dsMcht.Tables("ListOfMcht").Rows(0)("bm")

            ' The stored value is used directly as the combo index, and Save sends SelectedIndex
            ' back, so the combo's item order must match the stored numbers.
            cbRoundAmtType.SelectedIndex = dsMcht.Tables("ListOfMcht").Rows(0)("oy")
            ' The format "##0.#" keeps at most one decimal and drops a zero fraction: 10 shows as
            ' "10" and 6.5 as "6.5".
            txtSvcChr.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("oe")).ToString("##0.#")
            txtTax.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("od")).ToString("##0.#")
            txtWhatappReplyMsg.Text = dsMcht.Tables("ListOfMcht").Rows(0)("rt")
            txtNoItemMsg.Text = dsMcht.Tables("ListOfMcht").Rows(0)("sh")
            txtPriceRateMsg.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ov")

            txtChatAccTokenDI.Text = dsMcht.Tables("ListOfMcht").Rows(0)("jx")
            txtSenderTokenDI.Text = dsMcht.Tables("ListOfMcht").Rows(0)("bp")
            txtChatAccTokenTA.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tn")
            txtSenderTokenTA.Text = dsMcht.Tables("ListOfMcht").Rows(0)("to")
            txtChatAccTokenDV.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tp")
            txtSenderTokenDV.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tq")
            txtChatAccTokenSO.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tr")
            txtSenderTokenSO.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ts")

            txtTitle.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ez")
            txtAboutUs.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ks")
            txtWebsite.Text = dsMcht.Tables("ListOfMcht").Rows(0)("sc")
            txtName.Text = dsMcht.Tables("ListOfMcht").Rows(0)("oz")
            txtEmail.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ly")
            txtPhone.Text = dsMcht.Tables("ListOfMcht").Rows(0)("y")
            txtAddress.Text = dsMcht.Tables("ListOfMcht").Rows(0)("en")
            txtPostcode.Text = dsMcht.Tables("ListOfMcht").Rows(0)("rj")
            txtCity.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ri")
            txtState.Text = dsMcht.Tables("ListOfMcht").Rows(0)("rk")
            txtCountry.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ho")

            ' Enabled is set explicitly after Checked because the CheckedChanged handler runs only
            ' when the value actually changes. If the box already held this value, the text box
            ' would not follow it otherwise.
            ckCanScanAndOrder.Checked = dsMcht.Tables("ListOfMcht").Rows(0)("ok")
            txtBtnNameScanOrder.Text = dsMcht.Tables("ListOfMcht").Rows(0)("si")
            txtBtnNameScanOrder.Enabled = ckCanScanAndOrder.Checked

            ckDineIn.Checked = dsMcht.Tables("ListOfMcht").Rows(0)("mo")
            txtBtnNameDineIn.Text = dsMcht.Tables("ListOfMcht").Rows(0)("se")
            txtBtnNameDineIn.Enabled = ckDineIn.Checked

            ckTakeAway.Checked = dsMcht.Tables("ListOfMcht").Rows(0)("mp")
            txtBtnNameTakeAway.Text = dsMcht.Tables("ListOfMcht").Rows(0)("sf")
            txtBtnNameTakeAway.Enabled = ckTakeAway.Checked

            ckDelivery.Checked = dsMcht.Tables("ListOfMcht").Rows(0)("mq")
            txtBtnNameDelivery.Text = dsMcht.Tables("ListOfMcht").Rows(0)("sg")
            txtBtnNameDelivery.Enabled = ckDelivery.Checked

            ' Amounts use two fixed decimals with thousands separators, so 1234.5 becomes
            ' "1,234.50". Percentages use the same one-decimal format as tax.
            txtMinDsptAmtDineIn.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("ms")).ToString("#,##0.00;-#,##0.00")
            txtMinDsptPerDineIn.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("mt")).ToString("##0.#")
            txtMinDsptAmtTakeAway.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("tc")).ToString("#,##0.00;-#,##0.00")
            txtMinDsptPerTakeAway.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("td")).ToString("##0.#")
            txtMinDsptAmtDelivery.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("te")).ToString("#,##0.00;-#,##0.00")
            txtMinDsptPerDelivery.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("tf")).ToString("##0.#")
            txtMinDsptAmtScanOrder.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("ta")).ToString("#,##0.00;-#,##0.00")
            txtMinDsptPerScanOrder.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("tb")).ToString("##0.#")

            ckPropShowTa.Checked = dsMcht.Tables("ListOfMcht").Rows(0)("tj")
            txtPropTaName.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tk")

            txtTeleportEmail.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ty")
            txtTeleportPwd.Text = dsMcht.Tables("ListOfMcht").Rows(0)("tz")

            txtDvMsg.Text = dsMcht.Tables("ListOfMcht").Rows(0)("rl")

            updnDvPrepareTime.Value = dsMcht.Tables("ListOfMcht").Rows(0)("tx")
            txtDeliveryCharges.Text = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("rs")).ToString("#,##0.00;-#,##0.00")

            txtSchdTimeMsg.Text = dsMcht.Tables("ListOfMcht").Rows(0)("ua")
            updnReminder.Value = dsMcht.Tables("ListOfMcht").Rows(0)("ub")

            ' Both password boxes get the placeholder _szDummyPw instead of a stored password.
            ' Save treats an unchanged placeholder as meaning no new password.
            txtSettingPwd.Text = _szDummyPw
            txtSettingConPwd.Text = _szDummyPw

            ' Each option is one bit of this integer. With late-bound conversion, the And result
            ' becomes True when it is nonzero. A stored value of 5 therefore checks
            ' ckOptNeedPayment (1) and ckOptScanOrderEnterInfo (4) and clears the rest. Save
            ' rebuilds the mask with the same bit values.
            uSet = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("ol"))
            ckOptNeedPayment.Checked = (uSet And 1)
            ckOptAskLogin.Checked = (uSet And 2)
            ckOptScanOrderEnterInfo.Checked = (uSet And 4)
            ckOptFoodCourtMode.Checked = (uSet And 8)
            ckOptCatTabDoNotShowAllBtn.Checked = (uSet And 16)
            ckOptNoReservation.Checked = (uSet And 32)
            ckOptDoNotShowRemarksOnItemDetail.Checked = (uSet And 64)
            ckTakeAwayNoSvcChg.Checked = (uSet And 128)
            ckDeliveryNoSvcChg.Checked = (uSet And 256)

            ' The low four bits choose which customer fields are shown and the next four which are
            ' required. Any nonzero value turns on ckUseCustomInfo; &H15 (21), for example, checks
            ' show-name, show-phone and name-required. When the value is 0, the individual boxes
            ' keep whatever state they already had.
            dtlSet = mdVal(dsMcht.Tables("ListOfMcht").Rows(0)("uh"))
            ckUseCustomInfo.Checked = dtlSet <> 0
            If dtlSet > 0 Then
                ckShowName.Checked = (dtlSet And &H1)
                ckShowEmail.Checked = (dtlSet And &H2)
                ckShowPhone.Checked = (dtlSet And &H4)
                ckShowMemo.Checked = (dtlSet And &H8)

                ckNameRequired.Checked = (dtlSet And &H10)
                ckEmailRequired.Checked = (dtlSet And &H20)
                ckPhoneRequired.Checked = (dtlSet And &H40)
                ckMemoRequired.Checked = (dtlSet And &H80)
            End If

            ' Called directly with Nothing arguments so the dependent controls are updated even
            ' when setting ckUseCustomInfo.Checked above did not change its value and raised no
            ' event.
            Call ckUseCustomInfo_CheckedChanged(Nothing, Nothing)

            ' An empty path skips the download; otherwise the stored path is appended to the base
            ' image URL. A failed download leaves the picture box as it was instead of raising an
            ' error.
            If dsMcht.Tables("ListOfMcht").Rows(0)("mv") <> "" Then
                Dim bmp As System.Drawing.Image = Nothing
                If Me.DownloadImage(mdGetImageURL() & dsMcht.Tables("ListOfMcht").Rows(0)("mv"), bmp) Then
                    pbxCmpLogo.Image = bmp
                End If
            End If

            ' The banner follows the same rule as the logo.
            If dsMcht.Tables("ListOfMcht").Rows(0)("kq") <> "" Then
                Dim bmp As System.Drawing.Image = Nothing
                If Me.DownloadImage(mdGetImageURL() & dsMcht.Tables("ListOfMcht").Rows(0)("kq"), bmp) Then
                    pbxCmpBanner.Image = bmp
                End If
            End If

            DisplayDetail = True
        Catch ex As Exception
            LogException("dlgEOrder_Setting.DisplayDetail.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Call mdUtil.mdWait(False)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only after the image has been copied. On any exception it logs the error,
    ''' returns False and leaves Image as it was passed in.
    ''' </summary>
    Private Function DownloadImage(URL As String, ByRef Image As Bitmap) As Boolean
        DownloadImage = False

        Try
            Dim request = WebRequest.Create(URL)

            Using response = request.GetResponse()
                Using respStream = response.GetResponseStream()
                    Using img = System.Drawing.Image.FromStream(respStream)
                        ' The image is copied into a new Bitmap before the streams are disposed,
                        ' because an Image created by FromStream needs its source stream to stay
                        ' open for its lifetime.
                        Image = New System.Drawing.Bitmap(img)
                    End Using
                    DownloadImage = True
                End Using
            End Using
        Catch ex As Exception
            LogException("frmEOrder_ItemList.DownloadImage.Error : ", ex)
        End Try

    End Function

    ''' <summary>
    ''' Unpacks the comid 26 flag value: bit 1 drives ckAutoSend and bit 2 drives
    ''' ckOdrRevNoShowAmount. GetEorderSetting is the inverse, so a value of 3 checks both boxes,
    ''' and both boxes checked give back 3.
    ''' </summary>
    Private Sub DoEorderSetting(ByVal lType As Long)
        ckAutoSend.Checked = lType And 1
        ckOdrRevNoShowAmount.Checked = lType And 2
    End Sub

    ''' <summary>
    ''' Starts from 0 rather than from the loaded value, so any bits above 1 and 2 in the stored
    ''' comInt64 are dropped on save.
    ''' </summary>
    Private Function GetEorderSetting() As Long
        Dim lRetVal As Long

        lRetVal = 0

        If ckAutoSend.Checked Then lRetVal = lRetVal Or 1
        If ckOdrRevNoShowAmount.Checked Then lRetVal = lRetVal Or 2

        GetEorderSetting = lRetVal
    End Function

    ''' <summary>
    ''' Validates the password fields, writes the two local TCommon settings, then posts the
    ''' merchant config. Returns True only when the service answers with a JSON object. Validation
    ''' failures show a message box, while service failures and exceptions are only logged.
    ''' </summary>
    Private Function Save() As Boolean
        Save = False

        If txtSettingPwd.Text = "" Then
            MsgBox("Setting Password Cannot Empty", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If txtSettingPwd.Text.Trim <> txtSettingConPwd.Text.Trim Then
            MsgBox("Setting Password Verify Error", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Dim lRetVal As Object
        Dim szPass As String

        szPass = ""
        ' When the box still holds the placeholder, an empty string is sent for "on". Any other
        ' text is sent untrimmed as the new password.
        If txtSettingPwd.Text.Trim() <> _szDummyPw Then
            szPass = txtSettingPwd.Text
        End If

        Dim szTSql As String = ""

        Call mdUtil.mdWait(True)
        Try
            Dim lSetting As Long
            Dim dtlSetting As Long

            Dim szRspBuff As Object

            ' These bit values must match the ones DisplayDetail tests, or the options would shift
            ' on the next load.
            lSetting = 0
            If ckOptNeedPayment.Checked Then lSetting = lSetting Or 1
            If ckOptAskLogin.Checked Then lSetting = lSetting Or 2
            If ckOptScanOrderEnterInfo.Checked Then lSetting = lSetting Or 4
            If ckOptFoodCourtMode.Checked Then lSetting = lSetting Or 8
            If ckOptCatTabDoNotShowAllBtn.Checked Then lSetting = lSetting Or 16
            If ckOptNoReservation.Checked Then lSetting = lSetting Or 32
            If ckOptDoNotShowRemarksOnItemDetail.Checked Then lSetting = lSetting Or 64
            If ckTakeAwayNoSvcChg.Checked Then lSetting = lSetting Or 128
            If ckDeliveryNoSvcChg.Checked Then lSetting = lSetting Or 256

            dtlSetting = 0

            ' With ckUseCustomInfo off, the mask stays 0, which DisplayDetail reads back as custom
            ' info off. A disabled box adds no bit even when it is checked.
            If ckUseCustomInfo.Checked Then
                If ckShowName.Enabled AndAlso ckShowName.Checked Then dtlSetting = dtlSetting Or &H1
                If ckShowEmail.Enabled AndAlso ckShowEmail.Checked Then dtlSetting = dtlSetting Or &H2
                If ckShowPhone.Enabled AndAlso ckShowPhone.Checked Then dtlSetting = dtlSetting Or &H4
                If ckShowMemo.Enabled AndAlso ckShowMemo.Checked Then dtlSetting = dtlSetting Or &H8

                If ckNameRequired.Enabled AndAlso ckNameRequired.Checked Then dtlSetting = dtlSetting Or &H10
                If ckEmailRequired.Enabled AndAlso ckEmailRequired.Checked Then dtlSetting = dtlSetting Or &H20
                If ckPhoneRequired.Enabled AndAlso ckPhoneRequired.Checked Then dtlSetting = dtlSetting Or &H40
                If ckMemoRequired.Enabled AndAlso ckMemoRequired.Checked Then dtlSetting = dtlSetting Or &H80
            End If
            ' Both updates are queued into szTSql and run together by mdSQLTransEndRet. The
            ' receive-point name passes through mdSQLMkStr and is wrapped as an N'' literal.
            Call mdSQLTransSet(szTSql, "TCommon", "comString=N'" & mdSQLMkStr(txtOrderRcvPntName.Text.Trim) & "'", "comid=" & 176)
            Call mdSQLTransSet(szTSql, "TCommon", "comInt64=" & GetEorderSetting() & "", "comid=" & 26)

            lRetVal = mdSQLTransEndRet(szTSql)

            ' The values for kr and tw come from the loaded dsMcht row, and bl/bm come from the
            ' fields set in DisplayDetail, so these go back to the service exactly as they were
            ' loaded.
            Dim d1 As New JObject()
            d1.Add("av", "5000")
            d1.Add("kp", gszEOderMchtCode)
            d1.Add("m", -9999)
            d1.Add("ez", txtTitle.Text.Trim)
            d1.Add("ks", txtAboutUs.Text.Trim)
            d1.Add("kr", mdCastVal(dsMcht.Tables("ListOfMcht").Rows(0)("kr")))
            d1.Add("ov", txtPriceRateMsg.Text.Trim)
            ' Numeric text boxes are converted with mdVal rather than sent as text, so the service
            ' receives numbers for these keys.
            d1.Add("oe", mdVal(txtSvcChr.Text.Trim))
            d1.Add("od", mdVal(txtTax.Text.Trim))

            d1.Add("jx", txtChatAccTokenDI.Text.Trim)
            d1.Add("bp", txtSenderTokenDI.Text.Trim)
            d1.Add("tn", txtChatAccTokenTA.Text.Trim)
            d1.Add("to", txtSenderTokenTA.Text.Trim)
            d1.Add("tp", txtChatAccTokenDV.Text.Trim)
            d1.Add("tq", txtSenderTokenDV.Text.Trim)
            d1.Add("tr", txtChatAccTokenSO.Text.Trim)
            d1.Add("ts", txtSenderTokenSO.Text.Trim)

            d1.Add("mo", ckDineIn.Checked)
            d1.Add("mp", ckTakeAway.Checked)
            d1.Add("mq", ckDelivery.Checked)
            d1.Add("ok", ckCanScanAndOrder.Checked)

            d1.Add("ms", mdVal(txtMinDsptAmtDineIn.Text.Trim))
            d1.Add("mt", mdVal(txtMinDsptPerDineIn.Text.Trim))
            d1.Add("tc", mdVal(txtMinDsptAmtTakeAway.Text.Trim))
            d1.Add("td", mdVal(txtMinDsptPerTakeAway.Text.Trim))
            d1.Add("te", mdVal(txtMinDsptAmtDelivery.Text.Trim))
            d1.Add("tf", mdVal(txtMinDsptPerDelivery.Text.Trim))
            d1.Add("ta", mdVal(txtMinDsptAmtScanOrder.Text.Trim))
            d1.Add("tb", mdVal(txtMinDsptPerScanOrder.Text.Trim))

            d1.Add("oy", cbRoundAmtType.SelectedIndex)
            d1.Add("ol", lSetting)
            d1.Add("rs", mdVal(txtDeliveryCharges.Text.Trim))

            d1.Add("rt", txtWhatappReplyMsg.Text.Trim)
            d1.Add("bl", _dblLocX)
            d1.Add("bm", _dblLocY)

            d1.Add("oz", txtName.Text.Trim)
            d1.Add("sc", txtWebsite.Text.Trim)
            d1.Add("ly", txtEmail.Text.Trim)
            d1.Add("y", txtPhone.Text.Trim)
            d1.Add("en", txtAddress.Text.Trim)
            d1.Add("rj", txtPostcode.Text.Trim)
            d1.Add("ri", txtCity.Text.Trim)
            d1.Add("rk", txtState.Text.Trim)
            d1.Add("ho", txtCountry.Text.Trim)

            d1.Add("se", txtBtnNameDineIn.Text.Trim)
            d1.Add("sf", txtBtnNameTakeAway.Text.Trim)
            d1.Add("sg", txtBtnNameDelivery.Text.Trim)
            d1.Add("si", txtBtnNameScanOrder.Text.Trim)
            d1.Add("sh", txtNoItemMsg.Text.Trim)
            d1.Add("tj", ckPropShowTa.Checked)
            d1.Add("tk", txtPropTaName.Text.Trim)
            d1.Add("on", szPass)
            d1.Add("tw", mdCastVal(dsMcht.Tables("ListOfMcht").Rows(0)("tw")))
            d1.Add("tx", updnDvPrepareTime.Value)
            d1.Add("ty", txtTeleportEmail.Text.Trim)
            d1.Add("tz", txtTeleportPwd.Text.Trim)
            d1.Add("rl", txtDvMsg.Text.Trim)
            d1.Add("ua", txtSchdTimeMsg.Text.Trim)
            d1.Add("ub", updnReminder.Value)
            d1.Add("uh", dtlSetting)

            ' The result is judged by the shape of the response text. A JSON array counts as an
            ' error, a JSON object counts as success, and anything else is logged as the error
            ' text itself.
            szRspBuff = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Back/EditMchtConfig", d1)
            If szRspBuff.ToString().StartsWith("[") AndAlso szRspBuff.ToString().EndsWith("]") Then
                Call LogException("dlgEOrder_Setting.EditMchtConfig.Error : Invalid Return Format", Nothing)
                Exit Function   ' Error
            ElseIf szRspBuff.ToString().StartsWith("{") AndAlso szRspBuff.ToString().EndsWith("}") Then
                ' SaveLogo runs only after the config post succeeds, and Save returns True after
                ' it.
                SaveLogo()
                Save = True
            Else
                Call LogException("dlgEOrder_Setting.EditMchtConfig.Error : " & szRspBuff.ToString(), Nothing)
                Exit Function   ' Error
            End If

        Catch ex As Exception
            LogException("dlgEOrder_Setting.Save.Error : ", ex)
        Finally
            Call mdUtil.mdWait(False)
        End Try
    End Function

    ''' <summary>
    ''' One handler serves five checkboxes. The sender identifies which one changed, and only its
    ''' paired text box is enabled or disabled to match.
    ''' </summary>
    Private Sub ckCanScanAndOrder_CheckedChanged(sender As Object, e As EventArgs) Handles ckDineIn.CheckedChanged, ckTakeAway.CheckedChanged, ckDelivery.CheckedChanged, ckCanScanAndOrder.CheckedChanged, ckPropShowTa.CheckedChanged
        If sender.Equals(ckCanScanAndOrder) Then
            txtBtnNameScanOrder.Enabled = ckCanScanAndOrder.Checked
        ElseIf sender.Equals(ckDineIn) Then
            txtBtnNameDineIn.Enabled = ckDineIn.Checked
        ElseIf sender.Equals(ckTakeAway) Then
            txtBtnNameTakeAway.Enabled = ckTakeAway.Checked
        ElseIf sender.Equals(ckDelivery) Then
            txtBtnNameDelivery.Enabled = ckDelivery.Checked
        ElseIf sender.Equals(ckPropShowTa) Then
            txtPropTaName.Enabled = ckPropShowTa.Checked
        End If
    End Sub

End Class
