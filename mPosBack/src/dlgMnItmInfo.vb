' Declares the menu-item editing dialog as a Windows Forms class: its controls (name, PLU,
' commission, pricing, loyalty-point and flag fields, plus price, property and category grids with
' their add buttons), the DataTables and state fields behind them, and cleanup of designer
' components on dispose. The constructor only builds the controls through InitializeComponent.
' Public fields such as _nId, _bNewCopy, _nKtnId and _nCatId can be assigned by the caller after
' construction and before the dialog is used, while the private tables and dirty flags start empty
' or False.
Imports DevExpress.XtraSplashScreen
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs, and releases its own handles,
        ' even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components is also Nothing when the designer added no container-owned
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents dgLVItmPrice As System.Windows.Forms.DataGridView
    Friend WithEvents dgLVItmProp As System.Windows.Forms.DataGridView
    Friend WithEvents btAddItmPrice As System.Windows.Forms.Button
    Friend WithEvents btAddItmProp As System.Windows.Forms.Button
    Friend WithEvents txtPLU As System.Windows.Forms.TextBox
    Friend WithEvents lbPLU As System.Windows.Forms.Label
    Friend WithEvents dgLVMnCat As System.Windows.Forms.DataGridView
    Friend WithEvents gpPrice As System.Windows.Forms.GroupBox
    Friend WithEvents gpProperty As System.Windows.Forms.GroupBox
    Friend WithEvents gpCat As System.Windows.Forms.GroupBox
    Friend WithEvents btAddMnCat As System.Windows.Forms.Button
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents btStock As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRcpName As System.Windows.Forms.TextBox
    Friend WithEvents lbCommission As System.Windows.Forms.Label
    Friend WithEvents txtCommission As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtKtnName As System.Windows.Forms.TextBox
    Friend WithEvents ckSplitKtnPnt As System.Windows.Forms.CheckBox
    Friend WithEvents lbPriceUseRate As System.Windows.Forms.Label
    Friend WithEvents txtPriceUseRate As System.Windows.Forms.TextBox
    Friend WithEvents btColor As System.Windows.Forms.Button
    Friend WithEvents txtStyle As System.Windows.Forms.TextBox
    Friend WithEvents lbPriceUseBase As System.Windows.Forms.Label
    Friend WithEvents txtPriceUseBase As System.Windows.Forms.TextBox
    Friend WithEvents lbPriceUseUnit As System.Windows.Forms.Label
    Friend WithEvents txtPriceUseUnit As System.Windows.Forms.TextBox
    Friend WithEvents lbStyle As System.Windows.Forms.Label
    Friend WithEvents cbTypeCommissionPercent As System.Windows.Forms.ComboBox
    Friend WithEvents cbTypePointPricePercent As System.Windows.Forms.ComboBox
    Friend WithEvents lbLoyaltyPoint As System.Windows.Forms.Label
    Friend WithEvents txtPointPrice As System.Windows.Forms.TextBox
    Friend WithEvents ckGovTax As System.Windows.Forms.CheckBox
    Friend WithEvents ckSvcChg As System.Windows.Forms.CheckBox
    Friend WithEvents btCopyItmProp As System.Windows.Forms.Button
    Friend WithEvents ckHide As System.Windows.Forms.CheckBox
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents lbDuration As System.Windows.Forms.Label
    Friend WithEvents btSaveAndNew As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstGrpEdit As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbPriceGrp As System.Windows.Forms.Label
    Friend WithEvents cbPriceGrp As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lbSstCode As System.Windows.Forms.Label
    Friend WithEvents cbSSTCode As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cbPriceType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btWebInfo As System.Windows.Forms.Button
    Friend WithEvents btImage As System.Windows.Forms.Button

    ''' <summary>
    ''' Each DataTable is created at field initialization, so it is never Nothing once the form
    ''' exists and starts with no columns or rows.
    ''' </summary>
    Private _dtItmProp As New DataTable
    Private _dtItmPrice As New DataTable
    Private _dtItmCat As New DataTable
    Private _dtMapMnItmStoItm As New DataTable
    ''' <summary>
    ''' The RowVer tables are separate instances from the data tables above, so filling one never
    ''' changes the other.
    ''' </summary>
    Private _dtMapItmPriceRowVer As New DataTable
    Private _dtMapItmPropRowVer As New DataTable
    Private _dtMapItmCatRowVer As New DataTable
    Private _dtMapMnItmStoItmRowVer As New DataTable
    Private _dtMnPriceRowVer As New DataTable
    Private _dtMnPropRowVer As New DataTable
    Private _dtMnCatRowVer As New DataTable
    Private _dtRowVer2 As New DataTable

    Private _dtMnItem As New DataTable

    ''' <summary>
    ''' The four dirty flags start False for every new dialog instance, whether it is created for a
    ''' new item or a copy.
    ''' </summary>
    Private _DirtyProp As Boolean = False
    Private _DirtyCat As Boolean = False
    Private _DirtyPrice As Boolean = False
    Private _DirtyStore As Boolean = False

    ''' <summary>
    ''' A value of 0 is the default for a freshly constructed dialog until the caller assigns an id.
    ''' </summary>
    Public _nId As Integer = 0
    ''' <summary>
    ''' Public so the caller can mark the dialog as a copy before showing it; it defaults to False.
    ''' </summary>
    Public _bNewCopy As Boolean = False
    Private _nRefBchid As Integer = 0
    Private _dtGrpEdit As DataTable
    Public _szGrpEditName As String = ""
    Public _nKtnId As Integer = 0
    Public _nCatId As Integer = 0
    ''' <summary>
    ''' Declared Int64, so it can hold 64-bit values, and it starts at 0.
    ''' </summary>
    Private _nRowVer As Int64 = 0

    Private _nPriceType As mdConst.enumMnItmPriceType
    ''' <summary>
    ''' The default point amount 100 and point type "%" are the starting values for every instance.
    ''' </summary>
    Private _decDefaultPointAmt As Decimal = 100
    Private _szDefaultPointType As String = "%"
    ''' <summary>
    ''' True at construction; nothing in this class sets it to another value.
    ''' </summary>
    Private _bCanUseNewLineInItemName As Boolean = True

    ''' <summary>
    ''' InitializeComponent must run before any declared control is read or written, because until
    ''' then each WithEvents control field is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
