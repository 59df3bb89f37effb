Imports System.ComponentModel
Imports Microsoft.AspNet.SignalR.Client
Imports CtrlLlsen
Imports DevExpress.XtraEditors
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer added no non-visual components. When
            ' disposing is False (the finalizer path), the managed components are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base Form release its handle and child controls even when
            ' disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btCheckBalance As CButtonLib.CButton
    Friend WithEvents btNewCust As CButtonLib.CButton
    Friend WithEvents btPaidDebitCard As CButtonLib.CButton
    Friend WithEvents btReplaceCard As CButtonLib.CButton
    Friend WithEvents lbBalTitle As System.Windows.Forms.Label
    Friend WithEvents lbBalAmt As System.Windows.Forms.Label
    Friend WithEvents btSvcFee01 As System.Windows.Forms.Button
    Friend WithEvents btSvcFeeReset As System.Windows.Forms.Button
    Friend WithEvents btDeposit As CButtonLib.CButton
    Friend WithEvents tmAlterRcp As System.Windows.Forms.Timer
    Friend WithEvents lbTblRefNo As System.Windows.Forms.Label
    Friend WithEvents btQtyX9 As System.Windows.Forms.Button
    Friend WithEvents btQtyX8 As System.Windows.Forms.Button
    Friend WithEvents btQtyX7 As System.Windows.Forms.Button
    Friend WithEvents btQtyX6 As System.Windows.Forms.Button
    Friend WithEvents btQtyX5 As System.Windows.Forms.Button
    Friend WithEvents btQtyX4 As System.Windows.Forms.Button
    Friend WithEvents btQtyX10 As System.Windows.Forms.Button
    Friend WithEvents tmMenu As System.Windows.Forms.Timer
    Friend WithEvents tmSignalR As System.Windows.Forms.Timer
    Friend WithEvents lbSignalrStatus As System.Windows.Forms.Label
    Friend WithEvents tmQueue As System.Windows.Forms.Timer

    ''' <summary>
    ''' Master Table of order detail
    ''' </summary>
    ''' <remarks></remarks>
    Public _dtOdrDtl As New DataTable("OdrDtl")      ' Data cache contain the New Order Detail, and retrieve Table and pass Trndtl
    Public _dtOdrHdr As New DataTable("OdrHdr")      ' Data cache contain the New Order hdr
    Public _dtTrnHdr As New DataTable("TrnHdr")      ' Data queue contain the Bill to be Print
    Public _dtOdrDtlRowVer As New DataTable()        ' Cache contain the order detail rowversion id wheh item post and pa
    Private _dtPmt As New DataTable()                ' Cache contain the payment mode and exchange rates
    Private _dtMnCat As New DataTable()              ' Cache contain Menu Category
    Private _dtStoCat As New DataTable()             ' Cache contain Store/Chain Category
    Private _bInit As Boolean = False                ' Flag contain Menu Order Module Initialized
    Private _clsCommPort As clsCommPort = Nothing    ' get the logging in comm port
    ''' <summary>
    ''' These dialogs are built once, when the form instance is constructed and before
    ''' InitializeComponent runs in New. Every popup then reuses them. They are not added to
    ''' components, so the Dispose above does not release them.
    ''' </summary>
    Private _PopupMenu As dlgPopupMain = New dlgPopupMain()
    Private _dlgWait As New dlgOrder_Wait()

    Public _nUIShowTotalItem As Integer = 0              'decide whether show Total Item or Net Total (0 show Total Item, 1 show Net Total)
    Public _nUIShowCustDlg As Integer = 0                'decide which screen for customer Display (0 Member, 1 Order) 
    ''--- End
    Dim _nItmPriceType As Integer = 0                        'Item filter for price
    Dim _szMenuButton As String                              'Item filter for Price
    Dim _nNegativeTotalAmt As mdConst.enumNegativeTotalAmout 'Negative toal amount
    Public _nTrnDtlFormat As mdConst.enumTrnDtlDesp2Format   'Kitchen Report and Display
    Public _bUseDiscountButton As Boolean = False            'option to toggle to just use 1 discount button as the discount button
    ''--- End

    ' Items Page
    Private _nCatPage As Integer = 0       'Hold current Category Page
    ''' <summary>
    ''' Holds Size.Empty until the original size is recorded.
    ''' </summary>
    Private _sizeWindow As Size            'Keep the Window original size and position       
    Private _bExit As Boolean = False      'Hold exit form status
    ''' <summary>
    ''' Created empty with the form, so it is never Nothing after construction.
    ''' </summary>
    Private _lstCatBtn As New List(Of Button) 'hold button collection
    Private m_ImageWidth As Integer = 40   ' Hold Category Image Width
    Private m_ImageHeight As Integer = 40  ' Hold Category Image Height
    ''' <summary>
    ''' Starts as Nothing, unlike the caches above that are created empty, so it has to be checked
    ''' before use.
    ''' </summary>
    Private _dtMnCmb As DataTable = Nothing         ' Combo Meal group cache
    Private _dtMnCmbOdrDtl As DataTable = Nothing   ' Cache for add Combo items 
    Private _nMnCmbGpLevel As Integer = 0           ' Hold current select row combo group level
    Private _nMnCmbGpID As Integer = 0              ' Hold current select row combo group id
    ' Customer Display 
    Private _lbCstDispLine1 As Label                ' Customer Display Line 1 label
    Private _lbCstDispLine2 As Label                ' Customer Display Line 2 label
    ' Pricing Class
    Public _nCashCstid As Integer = 0               'Hold Customer ID for cash sales
    Public _decGrossAmount As Decimal = 0           'Hold Charge Including Tax on Order
    Public _decGrossBeforeTaxAmount As Decimal = 0  'Hold Charge Before Tax on Order
    Public _decSvcChgAmt As Decimal = 0             'Hold Service Charge on Order
    Public _decGovTaxAmt As Decimal = 0             'Hold Tax Only on Order
    Public _decGrossAfterTaxAmount As Decimal = 0   'Hold Charge Incl .. on Order + rounding
    Public _decRoundAmount As Decimal = 0           'Hold rounding on order
    Public _bTaxError As Boolean = False            'Hold tax indicator for cash sales that charge taxes
    Public _decDepositAmt As Decimal = 0            'Hold deposit amount for FB&D Session 
    Public _szDepositRcpStr As String = ""          'Hold Receipt String for deposit on the bill
    ' Extra Info Object
    Private _dlgItmExtraInfo As dlgStoItmExtraInfo  'Item Extra info object

    Private _nItmId As Integer = 0                  'Hold current item id of the Items Detail
    ''' <summary>
    ''' Assigning Nothing to a Decimal gives 0D, so this starts at zero, not as a missing value. A
    ''' zero amount and an unset one cannot be told apart.
    ''' </summary>
    Private _decActualUnitAmt As Decimal = Nothing  'hold the actual unit amounnt - to be used when updating order detail
    ''' <summary>
    ''' Nothing here also makes this 0D, so a zero quantity and an unset one look the same.
    ''' </summary>
    Private _decActualQty As Decimal = Nothing      'hold the actual quantity - to be used when refunding
    ''' <summary>
    ''' Nothing assigned to a Boolean is False, so multi-pricing starts switched off.
    ''' </summary>
    Private _bMultiPricing As Boolean = Nothing     'Hold Multi-Pricing of the item selected
    Private _btCmdAry As Button                     'hold button array

    ' Cash Sales
    Public _bIsMember As Boolean = Nothing 'if is member

    ' Hold table name
    Public _szOpenTableName As String = ""
    Public _bIsAutoLogout As Boolean = False

    Private _bWinMsg_EnterMenuLoop As Boolean = False  'Show FORM as Modaless, but now show as modal dialog

    Private nBtCatWidth As Integer = 0          ' Current Column Width for Main Menu Category
    Private _bFromEOrder As Boolean = False     ' Hold the Order is from E-Ordering if TRUE
    ''' <summary>
    ''' Holds DateTime.MinValue until a disconnect time is stored.
    ''' </summary>
    Private dateDisconnected As DateTime        'hold disconnected datetime

    ''' <summary>
    ''' The field initializers above have already run by this point. The WithEvents controls stay
    ''' Nothing until InitializeComponent returns, so no code here can touch them before that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
