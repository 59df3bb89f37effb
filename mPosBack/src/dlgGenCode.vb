''' <summary>
''' Builds a licence code from company details and options chosen on the form. The company name and
''' address are lowercased, trimmed and joined to derive an id. That id goes to
''' clsKeyCode.Encrypt_mPosCode with the type, terminal counts, trial flag, expiry and startup type,
''' and the result is shown in txtCode.
''' </summary>
Public Class dlgGenCode
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim sCode As String = ""
        Dim sId As String = ""
        Dim sComp As String = txtComp.Text.ToLower.Trim
        Dim sFullAddr As String = txtFullAddr.Text.ToLower.Trim
        ' Lowercasing and trimming means letter case and outer spaces do not change the id.
        Dim sAllAddr As String = sComp + sFullAddr
        sId = clsKeyCode.GetCompanyAddrLicenceName(sAllAddr)
        Dim iTerminal As Integer = mdUtil.mdVal(txtTerminal.Text)
        Dim iAndroid As Integer = mdUtil.mdVal(txtAndroid.Text)
        Dim sDes As String
        ' Both combo indices are shifted by one, so, for example, picking RetailBasic at index 2
        ' sends type 3.
        sCode = clsKeyCode.Encrypt_mPosCode(sId, cbType.SelectedIndex + 1, iTerminal, iAndroid, ckTry.Checked, dpExpDate.Value, cbStartupType.SelectedIndex + 1, 0, sDes, "")
        txtCode.Text = sCode
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgGenCode_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The order of these entries sets the numbers passed at OK, so reordering them changes the
        ' generated codes.
        cbType.Items.Add("FnbBasic")
        cbType.Items.Add("FnbPro")
        cbType.Items.Add("RetailBasic")
        cbType.Items.Add("RetailPro")

        cbStartupType.Items.Add("mPos Rtl With PLU")
        cbStartupType.Items.Add("mPos Barcode")
        cbStartupType.Items.Add("mPos Retail")
        cbStartupType.Items.Add("mPos With Properties")
        cbStartupType.Items.Add("mPos Retail Barcode")
        cbStartupType.Items.Add("mPos MSSG")
    End Sub
End Class
