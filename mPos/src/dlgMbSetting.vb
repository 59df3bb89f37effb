''' <summary>
''' Edits the settings held by clsMbCom. The Load handler copies the stored values into the form,
''' Save checks them and writes them back, and OK closes the dialog only when Save returns True.
''' Stored passwords are never shown: when one exists, both its box and its verify box get a
''' placeholder string, and Save leaves the stored value untouched when that placeholder comes back.
''' Receipt messages are kept in three public fields, which are filled on load, edited through a
''' child dialog, and written on save.
''' </summary>
Public Class dlgMbSetting

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' A False result keeps the dialog open so the user can correct the input.
        If Save() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Placeholder shown in the password boxes while a password is stored; seeing it again on save
    ''' means the password was not changed.
    ''' </summary>
    Dim szDummy As String = "|@^%$"

    Private Function Save() As Boolean
        Save = False

        ' The conversion rate must parse above zero and the merchant code must not be blank; these
        ' two checks return False without showing a message.
        If mdVal(txtConvRate.Text) <= 0 Then
            'Error
        ElseIf txtMchtCode.Text.Trim = "" Then
            'Error
        ElseIf txtPwAdmin.Text.Trim <> "" AndAlso txtPwAdmin.Text.Trim <> txtPwAdminVer.Text.Trim Then
            ' A non-empty password must match its verify box after trimming; an empty one skips
            ' this check and clears the stored password below.
            MessageBox.Show(Me, "Admin Password Error", "mPoint", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf txtPwSales.Text.Trim <> "" AndAlso txtPwSales.Text.Trim <> txtPwSalesVer.Text.Trim Then
            MessageBox.Show(Me, "Sales Password Error", "mPoint", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else

            clsMbCom.SetConvRate(CInt(mdVal(txtConvRate.Text)))
            clsMbCom.SetMchtCode(txtMchtCode.Text.Trim)
            clsMbCom.SetPrinterName(txtPrinterName.Text.Trim)
            clsMbCom.SetCompName(txtCompName.Text.Trim)

            Dim szPwAdmin As String
            ' Three cases: an empty box clears the stored password, the placeholder keeps it, and
            ' any other text is encrypted with clsAESEncrypt before it is stored.
            If txtPwAdmin.Text.Trim = "" Then
                clsMbCom.SetPwAdmin("")
            ElseIf txtPwAdmin.Text.Trim = szDummy Then
                'No changed
            Else
                szPwAdmin = clsAESEncrypt.AES_Encrypt_mPos(txtPwAdmin.Text.Trim)
                clsMbCom.SetPwAdmin(szPwAdmin)
            End If

            Dim szPwSales As String
            If txtPwSales.Text.Trim = "" Then
                clsMbCom.SetPwSales("")
            ElseIf txtPwSales.Text.Trim = szDummy Then
                'No changed
            Else
                szPwSales = clsAESEncrypt.AES_Encrypt_mPos(txtPwSales.Text.Trim)
                clsMbCom.SetPwSales(szPwSales)
            End If

            clsMbCom.SetRcpMsgTop(_szMsgTop)
            clsMbCom.SetRcpMsgBtm(_szMsgBtm)
            clsMbCom.SetRcpMsgInstruct(_szMsgInstruct)

            Dim i As Integer = CInt(mdVal(txtWinSizeW.Text.Trim))
            ' Widths below 25 are raised to 25, so 10 becomes 25 while 40 stays 40.
            i = If(i < 25, 25, i)
            clsMbCom.SetWinPosSize(i)

            clsMbCom.SetAllowWebTrn(If(ckLoyaltyAllowWebRegister.Checked = True, 1, 0))

            Return True
        End If

    End Function

    Private Sub dlgMbSetting_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        txtConvRate.Text = CStr(clsMbCom.GetConvRate())
        txtMchtCode.Text = clsMbCom.GetMchtCode()
        txtPrinterName.Text = clsMbCom.GetPrinterName()
        txtCompName.Text = clsMbCom.GetCompName()
        txtWinSizeW.Text = CStr(clsMbCom.GetWinPosSize(30))
        Dim szPw As String

        szPw = clsMbCom.GetPwAdmin()
        If szPw <> "" Then
            txtPwAdmin.Text = szDummy
            txtPwAdminVer.Text = szDummy
        End If

        szPw = clsMbCom.GetPwSales()
        If szPw <> "" Then
            txtPwSales.Text = szDummy
            txtPwSalesVer.Text = szDummy
        End If

        _szMsgTop = clsMbCom.GetRcpMsgTop()
        _szMsgBtm = clsMbCom.GetRcpMsgBtm()
        _szMsgInstruct = clsMbCom.GetRcpMsgInstruct()

        ' Any non-zero stored value checks the box; Save writes back 1 or 0.
        ckLoyaltyAllowWebRegister.Checked = (clsMbCom.GetAllowWebTrn() <> 0)
    End Sub

    Public _szMsgTop As String
    Public _szMsgBtm As String
    Public _szMsgInstruct As String

    Private Sub txtRcpMsg_Click(sender As System.Object, e As System.EventArgs) Handles txtRcpMsg.Click
        Using dlg As New dlgMbRcpMsg
        dlg._szMsgTop = _szMsgTop
        dlg._szMsgBtm = _szMsgBtm
        dlg._szMsgInstruct = _szMsgInstruct

        ' Edits are copied back only on OK, so Cancel discards them; they reach clsMbCom only when
        ' this dialog's Save runs.
        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            _szMsgTop = dlg._szMsgTop
            _szMsgBtm = dlg._szMsgBtm
            _szMsgInstruct = dlg._szMsgInstruct
        End If
        End Using
    End Sub
End Class
