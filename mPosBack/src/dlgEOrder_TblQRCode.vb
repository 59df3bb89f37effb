' Gets a QR token for a table number from the API service and prints or designs a report that
' shows it. Generate calls GetTableQRCode first; if that leaves a non-empty value in psd, the user
' must pass a password dialog before GenTableQRCode runs and its result fills txtToken. Design and
' Print both refuse to run while the token is blank. Both build the same DataSet through
' ReportDataSet, which turns the token into a bitmap through GenQRCodeImg. Editing the table
' number clears the token, so an old token is not printed against a new number.
Imports DevExpress.XtraReports.UI

Public Class dlgEOrder_TblQRCode

    ''' <summary>
    ''' Must be set before the dialog loads, because Load reads it once to enable Generate and the
    ''' click handler checks it again. Only Add allows generation.
    ''' </summary>
    Public _nViewType As enumViewType = enumViewType.View
    Public Enum enumViewType
        View
        Add
    End Enum


    Private Sub dlgEOrderTmSsn_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If _nViewType = enumViewType.View Then
            btGenerate.Enabled = False
        Else
            btGenerate.Enabled = True
        End If
    End Sub

    Private Sub btGenerate_Click(sender As System.Object, e As System.EventArgs) Handles btGenerate.Click
        Dim psd As String

        If _nViewType = enumViewType.View Then Exit Sub

        If txtTblNo.Text.Trim = "" Then Exit Sub
        Try

            ' psd is reset here and tested after GetTableQRCode; a non-empty value means a
            ' password check is needed.
            psd = ""
            mdUtil.mdWait(True)

            If clsApiSvc.GetTableQRCode(txtTblNo.Text.Trim, psd) = False Then
                ' Exit Try and the Catch both fall through to the final mdWait(False), so the wait
                ' indicator is turned off on every path after it was turned on.
                Exit Try
            End If

            If psd <> "" Then
                mdUtil.mdWait(False)
                Dim dlgPsdInput As New dlgPasswordInput
                dlgPsdInput._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanDoEorderTableQRcode
                If dlgPsdInput.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Try

                mdUtil.mdWait(True)
            End If

            If clsApiSvc.GenTableQRCode(txtTblNo.Text.Trim, psd) Then

                ' The token shown is whatever psd holds after GenTableQRCode returns True.
                txtToken.Text = psd

            End If

        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_TblQRCode.Generate.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        mdUtil.mdWait(False)
    End Sub

    Private Sub btDesign_Click(sender As System.Object, e As System.EventArgs) Handles btDesign.Click
        Dim rptDsn As clsRptDesigner

        If txtToken.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemTodesign", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptDsn = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderTableQRCode, 0)

        If rptDsn.SelectReportid(dlgRptSelect.enumAction.Design) = False Then Exit Sub

        rptDsn.Run(ReportDataSet)
    End Sub

    Private Sub btPrint_Click(sender As System.Object, e As System.EventArgs) Handles btPrint.Click
        Dim rptView As clsRptDesigner
        Dim rpt As DevExpress.XtraReports.UI.XtraReport

        If txtToken.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToPrint", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rptView = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeEorderTableQRCode, 0)

        If rptView.SelectReportid(dlgRptSelect.enumAction.Print) = False Then Exit Sub

        rpt = rptView.LoadRpt

        ' Data is rebuilt at print time, so the current table number and token are read when Print
        ' is clicked.
        rpt.DataSource = ReportDataSet()

        rpt.ShowPreview()
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Function ReportDataSet() As DataSet
        Dim ds As New DataSet
        Dim rowMain As DataRow
        Dim szSQL As String

        szSQL = ""
        ' Single quotes in the user name are doubled so it can sit inside a SQL string literal.
        ' Each TCompany row also carries the server time and the user name.
        szSQL = szSQL & " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon from TCompany ; " & vbCrLf

        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' Takes the first result set as given and names it TCompany.
        ds.Tables(0).TableName = "TCompany"

        ds.Tables.Add("TableInfo")
        ds.Tables("TableInfo").Columns.Add("TableNo", Type.GetType("System.String"))
        ds.Tables("TableInfo").Columns.Add("QRCodeStr", Type.GetType("System.String"))
        ds.Tables("TableInfo").Columns.Add("QRCodeImg", Type.GetType("System.Byte[]"))

        ' TableInfo always holds exactly one row, for the current table.
        rowMain = ds.Tables("TableInfo").NewRow
        rowMain("TableNo") = txtTblNo.Text.Trim
        rowMain("QRCodeStr") = txtToken.Text.Trim
        rowMain("QRCodeImg") = GenQRCodeImg(txtToken.Text.Trim)
        ds.Tables("TableInfo").Rows.Add(rowMain)

        Return ds
    End Function


    Private Function GenQRCodeImg(szToken As String) As Byte()
        Dim result As Byte() = Nothing


        Try
            Dim encoder As ThoughtWorks.QRCode.Codec.QRCodeEncoder, encImg As Image
            Dim ms As System.IO.MemoryStream

            encoder = New ThoughtWorks.QRCode.Codec.QRCodeEncoder
            encImg = Nothing
            ms = New System.IO.MemoryStream

            encoder.QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
            ' Scale 10 draws each module as 10 pixels. Version 5 fixes the symbol at 37 by 37
            ' modules, so the code is 370 pixels wide. At level L in byte mode, version 5 holds
            ' 106 bytes of UTF-8 text.
            encoder.QRCodeScale = 10
            encoder.QRCodeVersion = 5
            encoder.QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L

            encImg = encoder.Encode(szToken, System.Text.Encoding.UTF8)

            ' The image is saved to memory as BMP before it is disposed. ms.ToArray then returns
            ' those bytes, or the result stays Nothing if any step throws.
            encImg.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp)
            encImg.Dispose()

            result = ms.ToArray
        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_TblQRCode.GenQRCodeImg.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return result
    End Function

    Private Sub txtTblNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtTblNo.TextChanged
        ' Any token belongs to the previous table number, so it is cleared.
        txtToken.Text = ""
    End Sub

End Class
