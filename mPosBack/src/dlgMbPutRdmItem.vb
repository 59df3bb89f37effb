' Builds one redemption-item record from the form and sends it, with an optional extra table, as
' schema-bearing XML to the member web service. On load the inputs are reset, the item name is
' read from the menu-item or stock-item view for whichever id the caller set, and the date or
' event group is shown to match the type combo. OK closes the dialog with an OK result only when
' Save passes validation and the service call does not return an error. The day-option sub-dialog
' edits _dtRdmEx, which Save sends as a second table.
Imports System.IO

Public Class dlgMbPutRdmItem

    ''' <summary>
    ''' The caller sets one of these ids before showing the dialog. DispDetail checks _mnitmid
    ''' first, and Save writes both ids into the row.
    ''' </summary>
    Public _mnitmid As Integer = 0
    Public _stoitmid As Integer = 0

    ''' <summary>
    ''' Nothing means only the main record table is sent. Set by the day-option sub-dialog.
    ''' </summary>
    Public _dtRdmEx As dsMMember.TMchtRdmInfoExDataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub dlgMbPutRdmItem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call InitVal()
        Call DispDetail()

        ' Makes the visible group match the type that InitVal selected.
        Call cbRdmType_SelectedIndexChanged(Nothing, Nothing)
    End Sub


    Sub InitVal()

        txtDesp.Text = ""
        txtItemName.Text = ""
        txtPoint.Text = ""
        txtItemValue.Text = ""

        cbRdmType.Items.Add("Daily")
        cbRdmType.Items.Add("Event")
        cbRdmType.SelectedIndex = 0

        ' Both groups sit at the same spot, and the type combo decides which one is visible.
        gpDate.Top = gpEvent.Top

        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = mdConst.gszTimeFormat
        ' Save reads only the hour and minute of dpFrom and dpTo, so only the default times of
        ' 09:00 to 22:00 matter here.
        dpTo.Value = New Date(2000, 1, 1, 22, 0, 0)

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = mdConst.gszTimeFormat
        dpFrom.Value = New Date(2000, 1, 1, 9, 0, 0)


        dpDate.Format = DateTimePickerFormat.Custom
        dpDate.CustomFormat = "dd/MM/yyyy"
    End Sub

    Sub DispDetail()
        ' A new item with neither id positive has no name to load.
        If _mnitmid <= 0 And _stoitmid <= 0 Then Exit Sub

        Dim ds As New DataSet
        Dim dt As DataTable

        Dim szSQL As String

        If _mnitmid > 0 Then
            szSQL = " Select * from VMnItem where  mnitmid=" & _mnitmid & " " & vbCrLf
        ElseIf _stoitmid > 0 Then
            szSQL = " Select * from VStoItmAcc where  stoitmid=" & _stoitmid & " "
        Else
            Exit Sub
        End If

        Call mdSQLFillData(szSQL, ds, Nothing)
        dt = ds.Tables(0)

        If _mnitmid > 0 Then
            ' Requires the view to return a row for the id; the name column is copied straight
            ' into the text box.
            txtItemName.Text = dt.Rows(0)("mnitmRcpName")
        ElseIf _stoitmid > 0 Then
            txtItemName.Text = dt.Rows(0)("stoitmRcpName")
        End If


    End Sub

    Private Sub cbRdmType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbRdmType.SelectedIndexChanged
        If cbRdmType.SelectedIndex = 0 Then
            gpEvent.Visible = False
            gpDate.Visible = True

        Else
            gpEvent.Visible = True
            gpDate.Visible = False
        End If

    End Sub

    Private Function Save() As Boolean
        Save = False

        ' Negative points are rejected. Positive points need a positive max quantity, and zero
        ' points force the max quantity to 0.
        If mdUtil.mdVal(txtPoint.Text) < 0 Then
            MsgBox("'Point Error.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If mdUtil.mdVal(txtPoint.Text) > 0 Then
            If mdUtil.mdVal(txtMaxQty.Text) <= 0 Then
                MsgBox("'Max Qty/Day' Error.", MsgBoxStyle.Exclamation)
                Exit Function
            End If
        ElseIf mdUtil.mdVal(txtPoint.Text) = 0 Then
            txtMaxQty.Text = "0"
        End If

        Dim szImg As String = ""
        If picImg.BackgroundImage IsNot Nothing Then
            szImg = mPosBack.clsMMemberCom.ConvertImageToString(picImg.BackgroundImage)
        End If

        Dim dateDate As Date = dpDate.Value
        ' Both times are moved to the same base date so the compare below looks only at time of
        ' day.
        Dim dateFrom As Date = New DateTime(2000, 1, 1, dpFrom.Value.Hour, dpFrom.Value.Minute, 0)
        Dim dateTo As Date = New DateTime(2000, 1, 1, dpTo.Value.Hour, dpTo.Value.Minute, 0)

        ' A from-time later than the to-time means the window crosses midnight. For example, 22:00
        ' to 02:00 on 05/03 becomes 05/03 22:00 to 06/03 02:00. Equal times take the same-day
        ' branch.
        If DateTime.Compare(dateFrom, dateTo) > 0 Then
            dateFrom = New DateTime(dateDate.Year, dateDate.Month, dateDate.Day, dpFrom.Value.Hour, dpFrom.Value.Minute, 0)

            dateDate = dateDate.AddDays(1)
            dateTo = New DateTime(dateDate.Year, dateDate.Month, dateDate.Day, dpTo.Value.Hour, dpTo.Value.Minute, 0)

        Else
            dateFrom = New DateTime(dateDate.Year, dateDate.Month, dateDate.Day, dpFrom.Value.Hour, dpFrom.Value.Minute, 0)
            dateTo = New DateTime(dateDate.Year, dateDate.Month, dateDate.Day, dpTo.Value.Hour, dpTo.Value.Minute, 0)
        End If


        Dim dtRdm As New dsMMember.TMchtRdmInfoDataTable
        Dim drowRdm As dsMMember.TMchtRdmInfoRow
        drowRdm = dtRdm.NewRow

        drowRdm.mnitmid = _mnitmid
        drowRdm.stoitmid = _stoitmid

        ' Combo index 0 (Daily) is stored as 1, and Event is stored as 2.
        drowRdm.mchtrdminfType = If(cbRdmType.SelectedIndex = 0, 1, 2)

        drowRdm.mchtrdminfMaxQtyRedim = mdUtil.mdVal(txtMaxQty.Text)

        drowRdm.mchtrdminfItemName = txtItemName.Text.Trim
        drowRdm.mchtrdminfDesp = txtDesp.Text.Trim
        drowRdm.mchtrdminfPoint = mdUtil.mdVal(txtPoint.Text)
        drowRdm.mchtrdminfRdmAmt = mdUtil.mdVal(txtItemValue.Text)

        drowRdm.mchtrdminfDateFrom = dateFrom
        drowRdm.mchtrdminfDateTo = dateTo

        drowRdm.mchtrdminfDow1 = ckDow1.Checked
        drowRdm.mchtrdminfDow2 = ckDow2.Checked
        drowRdm.mchtrdminfDow3 = ckDow3.Checked
        drowRdm.mchtrdminfDow4 = ckDow4.Checked
        drowRdm.mchtrdminfDow5 = ckDow5.Checked
        drowRdm.mchtrdminfDow6 = ckDow6.Checked
        drowRdm.mchtrdminfDow7 = ckDow7.Checked

        drowRdm.szImage = szImg

        dtRdm.AddTMchtRdmInfoRow(drowRdm)

        Dim ds As New DataSet
        ds.Tables.Add(dtRdm)
        ' A copy is added because a DataTable can belong to only one DataSet, which keeps the
        ' field's table free for later edits.
        If Not _dtRdmEx Is Nothing Then
            ds.Tables.Add(_dtRdmEx.Copy)
        End If

        Dim sw As New StringWriter
        ' Writing the schema lets the receiver rebuild the typed tables from the XML.
        ds.WriteXml(sw, XmlWriteMode.WriteSchema)
        Dim xmlmchtInfo As String = sw.ToString()

        Dim ws As New MemberWebSvc.Service1
        ws.Url = mdGetMemberWebSvcURL(ws.Url)

        Dim szResult As String = ws.MMMchtRdmInfoSet("0.0.0.0", clsCommon.GetMchtCode(), xmlmchtInfo)
        ' The service reports failure with an "Error:" prefix. Returning False keeps the dialog
        ' open.
        If szResult.StartsWith("Error:") Then
            MsgBox(szResult, MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Save = True

    End Function


    Private Sub btImg_Click(sender As Object, e As EventArgs) Handles btImg.Click

        Dim dialog As New OpenFileDialog()

        If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' The chosen file is resized before display, and Save later encodes the shown image
            ' into szImage.
            Dim image As Image = mPosBack.clsMMemberCom.ResizeImage(New Bitmap(dialog.FileName), 600)
            picImg.BackgroundImageLayout = ImageLayout.Zoom
            picImg.BackgroundImage = image
        End If
    End Sub

    Private Sub btDayOptional_Click(sender As Object, e As EventArgs) Handles btDayOptional.Click

        Dim dlg As New dlgMbPutRdmItmDayOpt

        If _dtRdmEx IsNot Nothing Then
            ' The sub-dialog gets the current table by reference, so it can start from the
            ' existing entries.
            dlg._dtRdmExRef = _dtRdmEx
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' A copy is kept only on OK, so Cancel leaves the previous table unchanged.
            _dtRdmEx = CType(dlg._dtRdmEx.Copy, dsMMember.TMchtRdmInfoExDataTable)
        End If

    End Sub
End Class
