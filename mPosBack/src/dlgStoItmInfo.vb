' Partial part of a Windows Forms dialog class that declares its controls as WithEvents fields,
' mixing standard WinForms controls with DevExpress editors, plus the private and public state
' fields the dialog works with. Dispose releases the designer's component container before handing
' off to the base Form. The constructor calls InitializeComponent, and until that call returns
' every control field below is Nothing. The field initializers run before the constructor body, so
' the state fields already hold their starting values when InitializeComponent runs.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the Form's own cleanup is never skipped.
        Try
            ' Managed components are touched only when disposing is True, meaning Dispose was
            ' called explicitly rather than from finalization; components may also be Nothing,
            ' which the check tolerates.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed on so the base Form chooses between full and
            ' finalizer-only cleanup consistently with this override.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a control to a WithEvents field attaches any Handles-clause handlers in the class,
    ''' and reassigning detaches them from the old control; Friend scope lets other code in the
    ''' assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbCat As System.Windows.Forms.Label
    Friend WithEvents lbQtyInStore As System.Windows.Forms.Label
    Friend WithEvents txtQtyInStore As System.Windows.Forms.TextBox
    Friend WithEvents cbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents txtReOrder As System.Windows.Forms.TextBox
    Friend WithEvents lbReOrder As System.Windows.Forms.Label
    Friend WithEvents lbOrderQty As System.Windows.Forms.Label
    Friend WithEvents txtOrderQty As System.Windows.Forms.TextBox
    Friend WithEvents txtCostPrice As System.Windows.Forms.TextBox
    Friend WithEvents lbCostPrice As System.Windows.Forms.Label
    Friend WithEvents txtSellPrice As System.Windows.Forms.TextBox
    Friend WithEvents lbSellPrice As System.Windows.Forms.Label
    Friend WithEvents txtPLU As System.Windows.Forms.TextBox
    Friend WithEvents lbPLU As System.Windows.Forms.Label
    Friend WithEvents ckCanSell As System.Windows.Forms.CheckBox
    Friend WithEvents ckCanPrint As System.Windows.Forms.CheckBox
    Friend WithEvents txtMvAvg As System.Windows.Forms.TextBox
    Friend WithEvents lbMvAvg As System.Windows.Forms.Label
    Friend WithEvents lbUnit As System.Windows.Forms.Label
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents btMvAvg As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRcpName As System.Windows.Forms.TextBox
    Friend WithEvents lbCommission As System.Windows.Forms.Label
    Friend WithEvents txtCommission As System.Windows.Forms.TextBox
    Friend WithEvents lbKtnName As System.Windows.Forms.Label
    Friend WithEvents txtKtnName As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBarcode1 As System.Windows.Forms.TextBox
    Friend WithEvents lbBarcode1 As System.Windows.Forms.Label
    Friend WithEvents cbTypeCommissionPercent As System.Windows.Forms.ComboBox
    Friend WithEvents cbTypePointPricePercent As System.Windows.Forms.ComboBox
    Friend WithEvents lbPoint As System.Windows.Forms.Label
    Friend WithEvents txtPointPrice As System.Windows.Forms.TextBox
    Friend WithEvents ckSvcChg As System.Windows.Forms.CheckBox
    Friend WithEvents ckGovTax As System.Windows.Forms.CheckBox
    Friend WithEvents ckHide As System.Windows.Forms.CheckBox
    Friend WithEvents lbSpr As System.Windows.Forms.Label
    ''' <summary>
    ''' cbSpr, cbGroup, cbType, cbCat and cbStoItmType are DevExpress ComboBoxEdit editors while
    ''' cbUnit and cbDept are WinForms ComboBoxes, so code reading or filling them must use each
    ''' type's own members.
    ''' </summary>
    Friend WithEvents cbSpr As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbGroup As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cbType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbDept As System.Windows.Forms.ComboBox
    Friend WithEvents cbCat As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtMinSellPrice As System.Windows.Forms.TextBox
    Friend WithEvents lbMinSellPrice As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbStoItmType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtStoItmType As System.Windows.Forms.TextBox
    Friend WithEvents txtMemo1 As System.Windows.Forms.TextBox
    Friend WithEvents lbMemo1 As System.Windows.Forms.Label
    Friend WithEvents cbTypePmtCommPercent As System.Windows.Forms.ComboBox
    Friend WithEvents lbPmtComm As System.Windows.Forms.Label
    Friend WithEvents txtPmtComm As System.Windows.Forms.TextBox
    Friend WithEvents btSaveAndNew As System.Windows.Forms.Button
    Friend WithEvents lbGSTSalesCode As System.Windows.Forms.Label
    Friend WithEvents lbGSTPchCode As System.Windows.Forms.Label
    ''' <summary>
    ''' The two SearchLookUpEdit editors and the two GridView fields are declared in pairs, but
    ''' sluGSTSpyCodeView's name does not follow the sluGSTSalesCode pattern, so refer to it by its
    ''' exact name.
    ''' </summary>
    Friend WithEvents sluGSTSalesCode As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluGSTSpyCodeView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents sluGSTPchCode As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluGSTPchCodeView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbSellPrice1 As System.Windows.Forms.Label
    Friend WithEvents txtSellPrice1 As System.Windows.Forms.TextBox
    Friend WithEvents lbSellPrice2 As System.Windows.Forms.Label
    Friend WithEvents txtSellPrice2 As System.Windows.Forms.TextBox
    Friend WithEvents lbSellPrice3 As System.Windows.Forms.Label
    Friend WithEvents txtSellPrice3 As System.Windows.Forms.TextBox
    Friend WithEvents lbSellPrice4 As System.Windows.Forms.Label
    Friend WithEvents txtSellPrice4 As System.Windows.Forms.TextBox
    Friend WithEvents btUOM As System.Windows.Forms.Button
    Friend WithEvents btBOM As System.Windows.Forms.Button
    Friend WithEvents btColor As System.Windows.Forms.Button
    Friend WithEvents lstGrpEdit As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbSstCode As System.Windows.Forms.Label
    Friend WithEvents cbSSTCode As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btImage As System.Windows.Forms.Button

  ''' <summary>
  ''' Public fields can be set or read by any code holding the form; until something assigns them
  ''' they keep these initial values, such as 0 for the integer ids and False for the flags.
  ''' </summary>
  Public _nId As Integer = 0
  Public _nKtnId As Integer = 0
  ''' <summary>
  ''' Class-level Dim is Private in VB, so _nRowVer, _bInit, _nRefBchid, _dtUOM and _dtBOM are
  ''' reachable only inside this class.
  ''' </summary>
  Dim _nRowVer As Int64 = 0
  Dim _bInit As Boolean = False
  Public _bNewCopy As Boolean = False
  Public _szCatName As String = ""
  Public _bNewItem As Boolean = False
  Public _nNewKtnId As Integer = 0
  Public _bMultiId As Boolean = False
  Public _nSprId As Integer = 0
  Public _bIsPurchaseInOut As Boolean = False
  ''' <summary>
  ''' Created at construction, so _lstInfo starts as an empty list rather than Nothing; because it
  ''' is Public, outside code may add to it or replace it.
  ''' </summary>
  Public _lstInfo As New List(Of clsStoItmInfo)
  Dim _nRefBchid As Integer = 0
  Private _dtGrpEdit As DataTable
  Public _szGrpEditName As String = ""
  ''' <summary>
  ''' _dtUOM and _dtBOM start as Nothing, so any read before assignment needs a Nothing check.
  ''' </summary>
  Dim _dtUOM As DataTable = Nothing
  Dim _dtBOM As DataTable = Nothing
  ''' <summary>
  ''' No initializer, so both heights start at 0.
  ''' </summary>
  Private _nFormHeight As Integer
  Private _nPanelHeight As Integer
  ''' <summary>
  ''' The defaults 100 and "%" are set when the form is constructed and can only change from inside
  ''' the class.
  ''' </summary>
  Private _decDefaultPointAmt As Decimal = 100
  Private _szDefaultPointType As String = "%"

    ''' <summary>
    ''' InitializeComponent must run before any code touches a control field, because each one stays
    ''' Nothing until then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
