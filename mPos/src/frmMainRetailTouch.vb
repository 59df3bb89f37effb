' Holds the shared state of a partial Windows Forms class as fields: named DataTables for order
' detail, order header and transaction header, further unnamed tables, dialogs, amount totals and
' mode flags, so every method of the class works on the same instances. Field initializers run
' before the constructor body, so the tables and dialogs already exist when InitializeComponent is
' called. Dispose releases the components container and then always hands off to the base form.
Imports System.Windows.Forms.ListView
Imports CButtonLib
Imports DevExpress.XtraGrid.Views.Base
Imports System.Drawing.Image

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the container throws.
        Try
            ' The container is only released on an explicit dispose, because managed objects must
            ' not be touched when disposing is False, and it is skipped when it was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public _dtOdrDtl As New DataTable("OdrDtl")
    Public _dtOdrHdr As New DataTable("OdrHdr")
    Public _dtTrnHdr As New DataTable("TrnHdr")
    Public _dtOdrDtlRowVer As New DataTable
    Private _dtPmt As New DataTable
    Private _dtGST As New DataTable
    Private _dtStoCat As New DataTable
    Private _bInit As Boolean = False
    Private _clsCommPort As clsCommPort = Nothing
    ''' <summary>
    ''' Both dialogs are built with the form, before InitializeComponent, rather than at the time
    ''' they are shown.
    ''' </summary>
    Private _PopupMenu As New dlgPopupMain()
    Private _dlgWait As New dlgOrder_Wait()
    Private _lstShortcutKey As New List(Of clsShortcutKey)
    Private _clsGelato As clsZGelato

    Public _nUIShowTotalItem As Int32 = 0
    Public _nUIShowCustDlg As Int32 = 0
    Private _nItmPriceType As Int32 = 0
    Private _szMenuButton As String
    Private _nNegativeTotalAmt As mdConst.enumNegativeTotalAmout
    Public _nTrnDtlFormat As mdConst.enumTrnDtlDesp2Format
    Public _bUseDiscountButton As Boolean = False

    Private _bUseUOM As Boolean = False                 ' RefBilling : use UOM module
    Private _bUseGSTCode As Boolean = False             ' RefBilling : use GST code

    Private _nCatPage As Int32 = 0

    Private _sizeWindow As Size
    Private _bExit As Boolean = False

    Private _lstCatBtn As New List(Of Button)
    Private m_ImageWidth As Integer = 40
    Private m_ImageHeight As Integer = 40

    Private _dtMnCmb As DataTable = Nothing
    Private _dtMnCmbOdrDtl As DataTable = Nothing
    Private _nMnCmbGpLevel As Int32 = 0
    Private _nMnCmbGpID As Int32 = 0
    Private _lbCstDispLine1 As Label
    Private _lbCstDispLine2 As Label
    Public _nCashCstid As Int32 = 0

    ''' <summary>
    ''' Money totals are Decimal and start at zero, so the form begins with an empty sale.
    ''' </summary>
    Public _decGrossAmount As Decimal = 0
    Public _decGrossBeforeTaxAmount As Decimal = 0
    Public _decSvcChgAmt As Decimal = 0
    Public _decGovTaxAmt As Decimal = 0
    Public _decGrossAfterTaxAmount As Decimal = 0
    Public _decRoundAmount As Decimal = 0
    Public _bTaxError As Boolean = False

    Public _dtDepositPym As DataTable = Nothing
    Public _decDepositAmt As Decimal = 0

    Private _dlgItmExtraInfo As dlgStoItmExtraInfo
    Private _nItmId As Int32 = 0
    Private _decActualUnitAmt As Decimal = 0
    Private _decActualQty As Decimal = 0
    Private _bMultiPricing As Boolean = False
    Private _btCmdAry As Button
    Private _bIsMember As Boolean = False
    Public _szOpenTableName As String = ""
    Public _bIsAutoLogout As Boolean = False
    Private _bWinMsg_EnterMenuLoop As Boolean = False
    Private _nLVDirtyRow As Int32 = 0

    ''' <summary>
    ''' Runs the designer layout after every field initializer above has already run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
