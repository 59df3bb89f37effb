<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlCustInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lbDispName = New System.Windows.Forms.Label()
        Me.txtDispName = New System.Windows.Forms.TextBox()
        Me.lbCstType = New System.Windows.Forms.Label()
        Me.cbCstType = New System.Windows.Forms.ComboBox()
        Me.lbIC = New System.Windows.Forms.Label()
        Me.txtIC = New System.Windows.Forms.TextBox()
        Me.lbCmpRegNo = New System.Windows.Forms.Label()
        Me.txtCmpRegNo = New System.Windows.Forms.TextBox()
        Me.lbGSTNo = New System.Windows.Forms.Label()
        Me.txtGSTNo = New System.Windows.Forms.TextBox()
        Me.lbGender = New System.Windows.Forms.Label()
        Me.cbGender = New System.Windows.Forms.ComboBox()
        Me.lbBirthday = New System.Windows.Forms.Label()
        Me.dpBirthday = New System.Windows.Forms.DateTimePicker()
        Me.lbRace = New System.Windows.Forms.Label()
        Me.txtRace = New System.Windows.Forms.TextBox()
        Me.lbCitizen = New System.Windows.Forms.Label()
        Me.txtCitizen = New System.Windows.Forms.TextBox()
        Me.lbTel = New System.Windows.Forms.Label()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.lbSMS = New System.Windows.Forms.Label()
        Me.txtSMS = New System.Windows.Forms.TextBox()
        Me.lbEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lbCardNum = New System.Windows.Forms.Label()
        Me.txtCardNum = New System.Windows.Forms.TextBox()
        Me.lbExpired = New System.Windows.Forms.Label()
        Me.dpExpired = New System.Windows.Forms.DateTimePicker()
        Me.lbPriceGroup = New System.Windows.Forms.Label()
        Me.cbPriceGroup = New System.Windows.Forms.ComboBox()
        Me.lbAddr1 = New System.Windows.Forms.Label()
        Me.txtAddr1 = New System.Windows.Forms.TextBox()
        Me.txtAddr2 = New System.Windows.Forms.TextBox()
        Me.txtAddr3 = New System.Windows.Forms.TextBox()
        Me.lbCity = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.lbPostcode = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.lbState = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.lbCountry = New System.Windows.Forms.Label()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.lbDebtorCode = New System.Windows.Forms.Label()
        Me.txtDebtorCode = New System.Windows.Forms.TextBox()
        Me.lbMemo = New System.Windows.Forms.Label()
        Me.txtMemo = New System.Windows.Forms.TextBox()
        Me.ckActive = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lbName
        '
        Me.lbName.AutoSize = True
        Me.lbName.Location = New System.Drawing.Point(8, 13)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(100, 13)
        Me.lbName.TabIndex = 0
        Me.lbName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(130, 10)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.txtName.TabIndex = 1
        '
        'lbDispName
        '
        Me.lbDispName.AutoSize = True
        Me.lbDispName.Location = New System.Drawing.Point(8, 40)
        Me.lbDispName.Name = "lbDispName"
        Me.lbDispName.Size = New System.Drawing.Size(100, 13)
        Me.lbDispName.TabIndex = 2
        Me.lbDispName.Text = "Display Name"
        '
        'txtDispName
        '
        Me.txtDispName.Location = New System.Drawing.Point(130, 37)
        Me.txtDispName.Name = "txtDispName"
        Me.txtDispName.Size = New System.Drawing.Size(300, 20)
        Me.txtDispName.TabIndex = 3
        '
        'lbCstType
        '
        Me.lbCstType.AutoSize = True
        Me.lbCstType.Location = New System.Drawing.Point(8, 67)
        Me.lbCstType.Name = "lbCstType"
        Me.lbCstType.Size = New System.Drawing.Size(100, 13)
        Me.lbCstType.TabIndex = 4
        Me.lbCstType.Text = "Type"
        '
        'cbCstType
        '
        Me.cbCstType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCstType.FormattingEnabled = True
        Me.cbCstType.Location = New System.Drawing.Point(130, 64)
        Me.cbCstType.Name = "cbCstType"
        Me.cbCstType.Size = New System.Drawing.Size(300, 21)
        Me.cbCstType.TabIndex = 5
        '
        'lbIC
        '
        Me.lbIC.AutoSize = True
        Me.lbIC.Location = New System.Drawing.Point(8, 94)
        Me.lbIC.Name = "lbIC"
        Me.lbIC.Size = New System.Drawing.Size(100, 13)
        Me.lbIC.TabIndex = 6
        Me.lbIC.Text = "IC No."
        '
        'txtIC
        '
        Me.txtIC.Location = New System.Drawing.Point(130, 91)
        Me.txtIC.Name = "txtIC"
        Me.txtIC.Size = New System.Drawing.Size(300, 20)
        Me.txtIC.TabIndex = 7
        '
        'lbCmpRegNo
        '
        Me.lbCmpRegNo.AutoSize = True
        Me.lbCmpRegNo.Location = New System.Drawing.Point(8, 121)
        Me.lbCmpRegNo.Name = "lbCmpRegNo"
        Me.lbCmpRegNo.Size = New System.Drawing.Size(100, 13)
        Me.lbCmpRegNo.TabIndex = 8
        Me.lbCmpRegNo.Text = "Company Reg. No."
        '
        'txtCmpRegNo
        '
        Me.txtCmpRegNo.Location = New System.Drawing.Point(130, 118)
        Me.txtCmpRegNo.Name = "txtCmpRegNo"
        Me.txtCmpRegNo.Size = New System.Drawing.Size(300, 20)
        Me.txtCmpRegNo.TabIndex = 9
        '
        'lbGSTNo
        '
        Me.lbGSTNo.AutoSize = True
        Me.lbGSTNo.Location = New System.Drawing.Point(8, 148)
        Me.lbGSTNo.Name = "lbGSTNo"
        Me.lbGSTNo.Size = New System.Drawing.Size(100, 13)
        Me.lbGSTNo.TabIndex = 10
        Me.lbGSTNo.Text = "GST No."
        '
        'txtGSTNo
        '
        Me.txtGSTNo.Location = New System.Drawing.Point(130, 145)
        Me.txtGSTNo.Name = "txtGSTNo"
        Me.txtGSTNo.Size = New System.Drawing.Size(300, 20)
        Me.txtGSTNo.TabIndex = 11
        '
        'lbGender
        '
        Me.lbGender.AutoSize = True
        Me.lbGender.Location = New System.Drawing.Point(8, 175)
        Me.lbGender.Name = "lbGender"
        Me.lbGender.Size = New System.Drawing.Size(100, 13)
        Me.lbGender.TabIndex = 12
        Me.lbGender.Text = "Gender"
        '
        'cbGender
        '
        Me.cbGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGender.FormattingEnabled = True
        Me.cbGender.Location = New System.Drawing.Point(130, 172)
        Me.cbGender.Name = "cbGender"
        Me.cbGender.Size = New System.Drawing.Size(300, 21)
        Me.cbGender.TabIndex = 13
        '
        'lbBirthday
        '
        Me.lbBirthday.AutoSize = True
        Me.lbBirthday.Location = New System.Drawing.Point(8, 202)
        Me.lbBirthday.Name = "lbBirthday"
        Me.lbBirthday.Size = New System.Drawing.Size(100, 13)
        Me.lbBirthday.TabIndex = 14
        Me.lbBirthday.Text = "Birthday"
        '
        'dpBirthday
        '
        Me.dpBirthday.CustomFormat = "dd/MM/yyyy"
        Me.dpBirthday.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpBirthday.ShowCheckBox = True
        Me.dpBirthday.Location = New System.Drawing.Point(130, 199)
        Me.dpBirthday.Name = "dpBirthday"
        Me.dpBirthday.Size = New System.Drawing.Size(300, 21)
        Me.dpBirthday.TabIndex = 15
        '
        'lbRace
        '
        Me.lbRace.AutoSize = True
        Me.lbRace.Location = New System.Drawing.Point(8, 229)
        Me.lbRace.Name = "lbRace"
        Me.lbRace.Size = New System.Drawing.Size(100, 13)
        Me.lbRace.TabIndex = 16
        Me.lbRace.Text = "Race"
        '
        'txtRace
        '
        Me.txtRace.Location = New System.Drawing.Point(130, 226)
        Me.txtRace.Name = "txtRace"
        Me.txtRace.Size = New System.Drawing.Size(300, 20)
        Me.txtRace.TabIndex = 17
        '
        'lbCitizen
        '
        Me.lbCitizen.AutoSize = True
        Me.lbCitizen.Location = New System.Drawing.Point(8, 256)
        Me.lbCitizen.Name = "lbCitizen"
        Me.lbCitizen.Size = New System.Drawing.Size(100, 13)
        Me.lbCitizen.TabIndex = 18
        Me.lbCitizen.Text = "Citizen"
        '
        'txtCitizen
        '
        Me.txtCitizen.Location = New System.Drawing.Point(130, 253)
        Me.txtCitizen.Name = "txtCitizen"
        Me.txtCitizen.Size = New System.Drawing.Size(300, 20)
        Me.txtCitizen.TabIndex = 19
        '
        'lbTel
        '
        Me.lbTel.AutoSize = True
        Me.lbTel.Location = New System.Drawing.Point(8, 283)
        Me.lbTel.Name = "lbTel"
        Me.lbTel.Size = New System.Drawing.Size(100, 13)
        Me.lbTel.TabIndex = 20
        Me.lbTel.Text = "Tel"
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(130, 280)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(300, 20)
        Me.txtTel.TabIndex = 21
        '
        'lbSMS
        '
        Me.lbSMS.AutoSize = True
        Me.lbSMS.Location = New System.Drawing.Point(8, 310)
        Me.lbSMS.Name = "lbSMS"
        Me.lbSMS.Size = New System.Drawing.Size(100, 13)
        Me.lbSMS.TabIndex = 22
        Me.lbSMS.Text = "SMS No."
        '
        'txtSMS
        '
        Me.txtSMS.Location = New System.Drawing.Point(130, 307)
        Me.txtSMS.Name = "txtSMS"
        Me.txtSMS.Size = New System.Drawing.Size(300, 20)
        Me.txtSMS.TabIndex = 23
        '
        'lbEmail
        '
        Me.lbEmail.AutoSize = True
        Me.lbEmail.Location = New System.Drawing.Point(8, 337)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(100, 13)
        Me.lbEmail.TabIndex = 24
        Me.lbEmail.Text = "Email"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(130, 334)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(300, 20)
        Me.txtEmail.TabIndex = 25
        '
        'lbCardNum
        '
        Me.lbCardNum.AutoSize = True
        Me.lbCardNum.Location = New System.Drawing.Point(8, 364)
        Me.lbCardNum.Name = "lbCardNum"
        Me.lbCardNum.Size = New System.Drawing.Size(100, 13)
        Me.lbCardNum.TabIndex = 26
        Me.lbCardNum.Text = "Card No."
        '
        'txtCardNum
        '
        Me.txtCardNum.Location = New System.Drawing.Point(130, 361)
        Me.txtCardNum.Name = "txtCardNum"
        Me.txtCardNum.Size = New System.Drawing.Size(300, 20)
        Me.txtCardNum.TabIndex = 27
        '
        'lbExpired
        '
        Me.lbExpired.AutoSize = True
        Me.lbExpired.Location = New System.Drawing.Point(8, 391)
        Me.lbExpired.Name = "lbExpired"
        Me.lbExpired.Size = New System.Drawing.Size(100, 13)
        Me.lbExpired.TabIndex = 28
        Me.lbExpired.Text = "Expiry Date"
        '
        'dpExpired
        '
        Me.dpExpired.CustomFormat = "dd/MM/yyyy"
        Me.dpExpired.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dpExpired.ShowCheckBox = True
        Me.dpExpired.Location = New System.Drawing.Point(130, 388)
        Me.dpExpired.Name = "dpExpired"
        Me.dpExpired.Size = New System.Drawing.Size(300, 21)
        Me.dpExpired.TabIndex = 29
        '
        'lbPriceGroup
        '
        Me.lbPriceGroup.AutoSize = True
        Me.lbPriceGroup.Location = New System.Drawing.Point(8, 418)
        Me.lbPriceGroup.Name = "lbPriceGroup"
        Me.lbPriceGroup.Size = New System.Drawing.Size(100, 13)
        Me.lbPriceGroup.TabIndex = 30
        Me.lbPriceGroup.Text = "Price Group"
        '
        'cbPriceGroup
        '
        Me.cbPriceGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPriceGroup.FormattingEnabled = True
        Me.cbPriceGroup.Location = New System.Drawing.Point(130, 415)
        Me.cbPriceGroup.Name = "cbPriceGroup"
        Me.cbPriceGroup.Size = New System.Drawing.Size(300, 21)
        Me.cbPriceGroup.TabIndex = 31
        '
        'lbAddr1
        '
        Me.lbAddr1.AutoSize = True
        Me.lbAddr1.Location = New System.Drawing.Point(8, 445)
        Me.lbAddr1.Name = "lbAddr1"
        Me.lbAddr1.Size = New System.Drawing.Size(100, 13)
        Me.lbAddr1.TabIndex = 32
        Me.lbAddr1.Text = "Address"
        '
        'txtAddr1
        '
        Me.txtAddr1.Location = New System.Drawing.Point(130, 442)
        Me.txtAddr1.Name = "txtAddr1"
        Me.txtAddr1.Size = New System.Drawing.Size(300, 20)
        Me.txtAddr1.TabIndex = 33
        '
        'txtAddr2
        '
        Me.txtAddr2.Location = New System.Drawing.Point(130, 469)
        Me.txtAddr2.Name = "txtAddr2"
        Me.txtAddr2.Size = New System.Drawing.Size(300, 20)
        Me.txtAddr2.TabIndex = 34
        '
        'txtAddr3
        '
        Me.txtAddr3.Location = New System.Drawing.Point(130, 496)
        Me.txtAddr3.Name = "txtAddr3"
        Me.txtAddr3.Size = New System.Drawing.Size(300, 20)
        Me.txtAddr3.TabIndex = 35
        '
        'lbCity
        '
        Me.lbCity.AutoSize = True
        Me.lbCity.Location = New System.Drawing.Point(8, 526)
        Me.lbCity.Name = "lbCity"
        Me.lbCity.Size = New System.Drawing.Size(100, 13)
        Me.lbCity.TabIndex = 36
        Me.lbCity.Text = "City"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(130, 523)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(300, 20)
        Me.txtCity.TabIndex = 37
        '
        'lbPostcode
        '
        Me.lbPostcode.AutoSize = True
        Me.lbPostcode.Location = New System.Drawing.Point(8, 553)
        Me.lbPostcode.Name = "lbPostcode"
        Me.lbPostcode.Size = New System.Drawing.Size(100, 13)
        Me.lbPostcode.TabIndex = 38
        Me.lbPostcode.Text = "Postcode"
        '
        'txtPostcode
        '
        Me.txtPostcode.Location = New System.Drawing.Point(130, 550)
        Me.txtPostcode.Name = "txtPostcode"
        Me.txtPostcode.Size = New System.Drawing.Size(300, 20)
        Me.txtPostcode.TabIndex = 39
        '
        'lbState
        '
        Me.lbState.AutoSize = True
        Me.lbState.Location = New System.Drawing.Point(8, 580)
        Me.lbState.Name = "lbState"
        Me.lbState.Size = New System.Drawing.Size(100, 13)
        Me.lbState.TabIndex = 40
        Me.lbState.Text = "State"
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(130, 577)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(300, 20)
        Me.txtState.TabIndex = 41
        '
        'lbCountry
        '
        Me.lbCountry.AutoSize = True
        Me.lbCountry.Location = New System.Drawing.Point(8, 607)
        Me.lbCountry.Name = "lbCountry"
        Me.lbCountry.Size = New System.Drawing.Size(100, 13)
        Me.lbCountry.TabIndex = 42
        Me.lbCountry.Text = "Country"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(130, 604)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(300, 20)
        Me.txtCountry.TabIndex = 43
        '
        'lbDebtorCode
        '
        Me.lbDebtorCode.AutoSize = True
        Me.lbDebtorCode.Location = New System.Drawing.Point(8, 634)
        Me.lbDebtorCode.Name = "lbDebtorCode"
        Me.lbDebtorCode.Size = New System.Drawing.Size(100, 13)
        Me.lbDebtorCode.TabIndex = 44
        Me.lbDebtorCode.Text = "Debtor Code"
        '
        'txtDebtorCode
        '
        Me.txtDebtorCode.ReadOnly = True
        Me.txtDebtorCode.Location = New System.Drawing.Point(130, 631)
        Me.txtDebtorCode.Name = "txtDebtorCode"
        Me.txtDebtorCode.Size = New System.Drawing.Size(300, 20)
        Me.txtDebtorCode.TabIndex = 45
        '
        'lbMemo
        '
        Me.lbMemo.AutoSize = True
        Me.lbMemo.Location = New System.Drawing.Point(8, 661)
        Me.lbMemo.Name = "lbMemo"
        Me.lbMemo.Size = New System.Drawing.Size(100, 13)
        Me.lbMemo.TabIndex = 46
        Me.lbMemo.Text = "Memo"
        '
        'txtMemo
        '
        Me.txtMemo.Multiline = True
        Me.txtMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMemo.Location = New System.Drawing.Point(130, 658)
        Me.txtMemo.Name = "txtMemo"
        Me.txtMemo.Size = New System.Drawing.Size(300, 60)
        Me.txtMemo.TabIndex = 47
        '
        'ckActive
        '
        Me.ckActive.AutoSize = True
        Me.ckActive.Location = New System.Drawing.Point(130, 726)
        Me.ckActive.Name = "ckActive"
        Me.ckActive.Size = New System.Drawing.Size(80, 17)
        Me.ckActive.TabIndex = 48
        Me.ckActive.Text = "Active"
        '
        'ctrlCustInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Size = New System.Drawing.Size(450, 756)
        Me.Controls.Add(Me.ckActive)
        Me.Controls.Add(Me.txtMemo)
        Me.Controls.Add(Me.lbMemo)
        Me.Controls.Add(Me.txtDebtorCode)
        Me.Controls.Add(Me.lbDebtorCode)
        Me.Controls.Add(Me.txtCountry)
        Me.Controls.Add(Me.lbCountry)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.lbState)
        Me.Controls.Add(Me.txtPostcode)
        Me.Controls.Add(Me.lbPostcode)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lbCity)
        Me.Controls.Add(Me.txtAddr3)
        Me.Controls.Add(Me.txtAddr2)
        Me.Controls.Add(Me.txtAddr1)
        Me.Controls.Add(Me.lbAddr1)
        Me.Controls.Add(Me.cbPriceGroup)
        Me.Controls.Add(Me.lbPriceGroup)
        Me.Controls.Add(Me.dpExpired)
        Me.Controls.Add(Me.lbExpired)
        Me.Controls.Add(Me.txtCardNum)
        Me.Controls.Add(Me.lbCardNum)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lbEmail)
        Me.Controls.Add(Me.txtSMS)
        Me.Controls.Add(Me.lbSMS)
        Me.Controls.Add(Me.txtTel)
        Me.Controls.Add(Me.lbTel)
        Me.Controls.Add(Me.txtCitizen)
        Me.Controls.Add(Me.lbCitizen)
        Me.Controls.Add(Me.txtRace)
        Me.Controls.Add(Me.lbRace)
        Me.Controls.Add(Me.dpBirthday)
        Me.Controls.Add(Me.lbBirthday)
        Me.Controls.Add(Me.cbGender)
        Me.Controls.Add(Me.lbGender)
        Me.Controls.Add(Me.txtGSTNo)
        Me.Controls.Add(Me.lbGSTNo)
        Me.Controls.Add(Me.txtCmpRegNo)
        Me.Controls.Add(Me.lbCmpRegNo)
        Me.Controls.Add(Me.txtIC)
        Me.Controls.Add(Me.lbIC)
        Me.Controls.Add(Me.cbCstType)
        Me.Controls.Add(Me.lbCstType)
        Me.Controls.Add(Me.txtDispName)
        Me.Controls.Add(Me.lbDispName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lbName)
        Me.AutoScroll = True
        Me.Name = "ctrlCustInfo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbDispName As System.Windows.Forms.Label
    Friend WithEvents txtDispName As System.Windows.Forms.TextBox
    Friend WithEvents lbCstType As System.Windows.Forms.Label
    Friend WithEvents cbCstType As System.Windows.Forms.ComboBox
    Friend WithEvents lbIC As System.Windows.Forms.Label
    Friend WithEvents txtIC As System.Windows.Forms.TextBox
    Friend WithEvents lbCmpRegNo As System.Windows.Forms.Label
    Friend WithEvents txtCmpRegNo As System.Windows.Forms.TextBox
    Friend WithEvents lbGSTNo As System.Windows.Forms.Label
    Friend WithEvents txtGSTNo As System.Windows.Forms.TextBox
    Friend WithEvents lbGender As System.Windows.Forms.Label
    Friend WithEvents cbGender As System.Windows.Forms.ComboBox
    Friend WithEvents lbBirthday As System.Windows.Forms.Label
    Friend WithEvents dpBirthday As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbRace As System.Windows.Forms.Label
    Friend WithEvents txtRace As System.Windows.Forms.TextBox
    Friend WithEvents lbCitizen As System.Windows.Forms.Label
    Friend WithEvents txtCitizen As System.Windows.Forms.TextBox
    Friend WithEvents lbTel As System.Windows.Forms.Label
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents lbSMS As System.Windows.Forms.Label
    Friend WithEvents txtSMS As System.Windows.Forms.TextBox
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lbCardNum As System.Windows.Forms.Label
    Friend WithEvents txtCardNum As System.Windows.Forms.TextBox
    Friend WithEvents lbExpired As System.Windows.Forms.Label
    Friend WithEvents dpExpired As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbPriceGroup As System.Windows.Forms.Label
    Friend WithEvents cbPriceGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lbAddr1 As System.Windows.Forms.Label
    Friend WithEvents txtAddr1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr3 As System.Windows.Forms.TextBox
    Friend WithEvents lbCity As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lbPostcode As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents lbState As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents lbCountry As System.Windows.Forms.Label
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents lbDebtorCode As System.Windows.Forms.Label
    Friend WithEvents txtDebtorCode As System.Windows.Forms.TextBox
    Friend WithEvents lbMemo As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox

End Class
