' Declares the fields of a designer-built Windows Forms dialog and the state it keeps between
' events. The fields cover the token text boxes, the delivery and reminder inputs, the
' service-charge options and the customer-info checkboxes. The form also holds a dataset, logo and
' banner image buffers with change and delete flags, and a pair of coordinates. The constructor
' must call InitializeComponent first so the controls exist. Dispose releases the component
' container before the base form.
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgEOrder_Setting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    ''' <summary>
    ''' GroupBox3, GroupBox4 and GroupBox5 each hold a sender token box and a chat access token box,
    ''' told apart by the suffixes SO, DI and TA.
    ''' </summary>
    Friend WithEvents txtChatAccTokenTA As System.Windows.Forms.TextBox
    Friend WithEvents txtSenderTokenTA As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtChatAccTokenDI As System.Windows.Forms.TextBox
    Friend WithEvents txtSenderTokenDI As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtChatAccTokenSO As System.Windows.Forms.TextBox
    Friend WithEvents txtSenderTokenSO As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btRefundPolicy As System.Windows.Forms.Button
    Friend WithEvents tpDelivery As System.Windows.Forms.TabPage
    Friend WithEvents txtDvMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtTeleportPwd As System.Windows.Forms.TextBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtTeleportEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    ''' <summary>
    ''' A NumericUpDown's Value is a Decimal kept within its Minimum and Maximum, so any setting
    ''' read from here is already range-limited.
    ''' </summary>
    Friend WithEvents updnDvPrepareTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtDeliveryCharges As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSchdTimeMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents updnReminder As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents ckOdrRevNoShowAmount As System.Windows.Forms.CheckBox
    Friend WithEvents ckDeliveryNoSvcChg As System.Windows.Forms.CheckBox
    Friend WithEvents ckTakeAwayNoSvcChg As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The customer-info checkboxes come in Show and Required pairs for name, email, phone and
    ''' memo.
    ''' </summary>
    Friend WithEvents ckUseCustomInfo As System.Windows.Forms.CheckBox
    Friend WithEvents ckMemoRequired As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowMemo As System.Windows.Forms.CheckBox
    Friend WithEvents ckPhoneRequired As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowPhone As System.Windows.Forms.CheckBox
    Friend WithEvents ckEmailRequired As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowEmail As System.Windows.Forms.CheckBox
    Friend WithEvents ckNameRequired As System.Windows.Forms.CheckBox
    Friend WithEvents ckShowName As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Declared without New, so it stays Nothing until something assigns it.
    ''' </summary>
    Dim dsMcht As DataSet

    Const _szDummyPw As String = "~![}{~%*"

    '#### 20190906 STARTV3.1.0.0_20190906-ChgMerch
    Dim _bIsLogoDirty As Boolean = False
    Dim _bIsBannerDirty As Boolean = False
    ''' <summary>
    ''' Logo and banner each have a dirty flag, a byte buffer, a file name and a delete flag. The
    ''' buffers start as Nothing, the names as empty strings and the flags as False.
    ''' </summary>
    Dim _byteImgLogo() As Byte
    Dim _byteImgBanner() As Byte
    Dim _szLogoFileName As String = ""
    Dim _szBannerFileName As String = ""
    Dim _bIsLogoDel As Boolean = False
    Dim _bIsBannerDel As Boolean = False
    ''' <summary>
    ''' Both coordinates start at zero until set.
    ''' </summary>
    Dim _dblLocX As Double = 0
    Dim _dblLocY As Double = 0
    '#### 20190906 ENDV3.1.0.0_20190906-ChgMerch

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose, when disposing is True, and
            ' only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
