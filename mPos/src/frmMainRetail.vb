' Holds the shared state of a main retail sales form: the tables for the current order, its
' transaction header, payments and GST, the running totals and flags, and the controls the form
' shows. Most order tables and total fields are Public, so other code working with this form can
' read and change the current order directly. The helper dialogs and lists are built by field
' initializers, which run inside New before InitializeComponent. Dispose releases the designer's
' component container and then hands off to the base form.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Threading
Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports mPOSService

Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Imports CtrlDrawerNs
Imports CtrlReceiptPrinterNs
Imports CDll
Imports Newtonsoft

Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraPrinting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "ENUM & CONSTANT"

#End Region

#Region "Class Defination"

    ''' <summary>
    ''' Each of these three tables gets a fixed name when it is constructed, while the row-version,
    ''' payment and GST tables get none.
    ''' </summary>
    Public _dtOdrDtl As New DataTable("OdrDtl")
    Public _dtOdrHdr As New DataTable("OdrHdr")
    Public _dtTrnHdr As New DataTable("TrnHdr")
    Public _dtOdrDtlRowVer As New DataTable
    Private _dtPmt As New DataTable
    Private _dtGST As New DataTable

    ''' <summary>
    ''' Starts False, so code that tests it sees the form as not yet initialised until something
    ''' sets it.
    ''' </summary>
    Private _bInit As Boolean = False

    ''' <summary>
    ''' Stays Nothing until it is assigned, so any use of it must check for Nothing first.
    ''' </summary>
    Private _clsCommPort As clsCommPort = Nothing

    ''' <summary>
    ''' These objects are created once for each form instance, when it is constructed, not each time
    ''' they are shown.
    ''' </summary>
    Private _PopupMenu As New dlgPopupMain
    Private _dlgWait As New dlgOrder_Wait
    Private _lstShortcutKey As New List(Of clsShortcutKey)
    Private _clsGelato As clsZGelato

    ''' <summary>
    ''' The integer mode fields start at 0, so code that branches on them takes the 0 case until
    ''' they are set.
    ''' </summary>
    Public _nUIShowTotalItem As Integer = 0
    Public _nUIShowCustDlg As Integer = 0
    Private _nItmPriceType As Integer = 0
    Private _szMenuButton As String
    Private _nNegativeTotalAmt As enumNegativeTotalAmout
    Public _nTrnDtlFormat As enumTrnDtlDesp2Format
    Public _bUseDiscountButton As Boolean = False
    Private _bUseUOM As Boolean = False
    Private _bUseGSTCode As Boolean = False
    Private _nCatPage As Integer = 0
    Private _sizeWindow As Size
#End Region

#Region "Init Variable"
    Private _bExit As Boolean = False
    Private _lstCatBtn As New List(Of Button)
    Private m_ImageWidth As Integer = 40
    Private m_ImageHeight As Integer = 40
    Private _dtMnCmb As DataTable = Nothing
    Private _dtMnCmbOdrDtl As DataTable = Nothing 'Use for display combo meal dialog, not store into DB
    Private _nMnCmbGpLevel As Integer = 0 '0 mean not sub layer
    Private _nMnCmbGpID As Integer = 0

    'Customer Display
    Private _lbCstDispLine1 As Label
    Private _lbCstDispLine2 As Label

    Public _nCashCstid As Integer = 0
    ''' <summary>
    ''' New Decimal is zero, so every total starts at 0 before an order is priced.
    ''' </summary>
    Public _decGrossAmount As Decimal = New Decimal
    Public _decGrossBeforeTaxAmount As Decimal = New Decimal
    Public _decSvcChgAmt As Decimal = New Decimal
    Public _decGovTaxAmt As Decimal = New Decimal
    Public _decGrossAfterTaxAmount As Decimal = New Decimal
    Public _decRoundAmount As Decimal = New Decimal
    Public _bTaxError As Boolean = False
    Public _dtDepositPym As DataTable = Nothing
    ''' <summary>
    ''' This field has no initializer, but as a Decimal it still starts at zero, like the totals
    ''' above it.
    ''' </summary>
    Public _decDepositAmt As Decimal
    Private _dlgItmExtraInfo As dlgStoItmExtraInfo
    Private _nItmId As Integer = 0
    Private _decActualUnitAmt As Decimal = New Decimal
    Private _decActualQty As Decimal = New Decimal
    Private _bMultiPricing As Boolean = False
    Private _btCmdAry As Button
    Private _bIsMember As Boolean = False
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string checks on it need no null test.
    ''' </summary>
    Public _szOpenTableName As String = ""
    Public _bIsAutoLogout As Boolean = False

    ''' <summary>
    ''' Both start cleared: the flag False and the row counter 0.
    ''' </summary>
    Private _bWinMsg_EnterMenuLoop As Boolean = False
    Private _nLVDirtyRow As Integer = 0


#End Region

    ''' <summary>
    ''' InitializeComponent creates and lays out the WithEvents controls declared below, so none of
    ''' them can be used before this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), and only if a
            ' container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to each control as soon as the field is
    ''' assigned.
    ''' </summary>
    Friend WithEvents dgOrder As System.Windows.Forms.DataGridView
    Friend WithEvents btCash As System.Windows.Forms.Button
    Friend WithEvents btOther As System.Windows.Forms.Button
    Friend WithEvents btDelRow As System.Windows.Forms.Button
    Friend WithEvents btAddDiscount As System.Windows.Forms.Button
    Friend WithEvents btExit As System.Windows.Forms.Button
    Friend WithEvents btOpenDrawer As System.Windows.Forms.Button
    Friend WithEvents btRpt As System.Windows.Forms.Button

    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents lbBarcodeError As System.Windows.Forms.Label
    Friend WithEvents lbLoginUser As System.Windows.Forms.Label
    Friend WithEvents btFormReturn As System.Windows.Forms.Button

    Friend WithEvents lbTime As System.Windows.Forms.Label
    Friend WithEvents lbTotalPrice As System.Windows.Forms.Label
    Friend WithEvents lbHdrTaxFee As System.Windows.Forms.Label
    ''' <summary>
    ''' The three timers raise Tick events on the UI thread, so their handlers can touch these
    ''' controls directly.
    ''' </summary>
    Friend WithEvents tmLogout As System.Windows.Forms.Timer
    Friend WithEvents tmClock As System.Windows.Forms.Timer

    Friend WithEvents lbTotalTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btFind As System.Windows.Forms.Button
    Friend WithEvents btOpenItem As System.Windows.Forms.Button

    Friend WithEvents lbCst As System.Windows.Forms.Label
    Friend WithEvents lbQty As System.Windows.Forms.Label
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents lblRefNo As System.Windows.Forms.Label
    Friend WithEvents panelDeposit As System.Windows.Forms.Panel
    Friend WithEvents lbDepositTitle As System.Windows.Forms.Label
    Friend WithEvents lblDepositAmt As System.Windows.Forms.Label
    Friend WithEvents btCstDlg As System.Windows.Forms.Button
    Friend WithEvents lbBalanceTitle As System.Windows.Forms.Label
    Friend WithEvents lblBalanceAmt As System.Windows.Forms.Label
    Friend WithEvents btInvoice As System.Windows.Forms.Button
    Friend WithEvents tmCst As System.Windows.Forms.Timer
    Friend WithEvents btStoItmInfo As System.Windows.Forms.Button
    Friend WithEvents btCstList As System.Windows.Forms.Button
    Friend WithEvents pbxImage As System.Windows.Forms.PictureBox
    Friend WithEvents imgStoItem As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PnlFooter As System.Windows.Forms.Panel

End Class
