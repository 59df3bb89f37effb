' A Windows Forms dialog, declared as a partial class, whose constructor builds its controls
' through InitializeComponent and whose Dispose override releases the designer's component
' container before base cleanup. It declares its WinForms and DevExpress controls as WithEvents
' fields, so event handlers can bind to them with Handles clauses. It also holds working state:
' data tables, flags, ids and Decimal totals, all initialised when the instance is created.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because until it does every WithEvents control field is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the container throws.
        Try
            ' When disposing is False, Dispose was called from the finalizer, so managed objects
            ' are left alone. The components container can also be Nothing if no non-control
            ' components were added.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every WithEvents field below is assigned by InitializeComponent, and any handler bound to it
    ''' with Handles is reattached whenever the field is reassigned.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents dpInvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents txtRounding As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' This SearchLookUpEdit shows its popup list through the GridView declared on the next line.
    ''' </summary>
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluSprView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTtlQty As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btSaveTemp As System.Windows.Forms.Button
    Friend WithEvents txtVoidRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVoidRef As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGSTAmt As System.Windows.Forms.TextBox
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PnlRefund As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPymAmt As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtPymNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PnlKnkOff As DevExpress.XtraEditors.PanelControl
    Friend WithEvents dgKnkOff As System.Windows.Forms.DataGridView
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbKnkOffType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents sluPymMth As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluPymMthView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbUnApplyAmt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUnApplyAmt As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btPurHistory As System.Windows.Forms.Button
    Friend WithEvents btDel As System.Windows.Forms.Button

    ''' <summary>
    ''' These tables are created with New, so they exist but are empty; _dtPym starts as Nothing
    ''' instead, so code must check it before use.
    ''' </summary>
    Dim lcdtList As New DataTable
    Dim _dtKnkOff As New DataTable
    Dim _dtGST As New DataTable
    Dim _dtPym As DataTable = Nothing
    Dim _dtCst As New DataTable
    Dim _bInit As Boolean = False
    Dim _bLoadXml As Boolean = False
    Dim _bVoid As Boolean = False
    ''' <summary>
    ''' gnBchid is copied here once, when the form is constructed, so later changes to gnBchid do
    ''' not reach this field.
    ''' </summary>
    Dim _Refbchid As Integer = gnBchid
    Dim _szTempFolder As String = ""
    Dim _bUseUOM As Boolean = False
    ''' <summary>
    ''' With no initialiser, these Integer ids default to 0.
    ''' </summary>
    Dim _nKnkOffPymId As Integer
    Dim _nRefundPymId As Integer
    Dim _nknkoffid As Integer = 0
    ''' <summary>
    ''' Being Public, this field can be set from outside the class before the dialog is shown.
    ''' </summary>
    Public _trnhdrid As Integer = 0

    ''' <summary>
    ''' Until it is assigned, the field holds the enum's zero value.
    ''' </summary>
    Public _nViewType As dlgSalesInvoice.ViewType

    ''' <summary>
    ''' Decimal keeps base-10 amounts exact, so 0.1 + 0.2 gives 0.3, whereas Double would give
    ''' 0.30000000000000004.
    ''' </summary>
    Dim _decGrossAmount As Decimal = 0
    Dim _decTotalAmt As Decimal = 0
    Dim _decRoundAmt As Decimal = 0
    Dim _decGSTAmt As Decimal = 0
    Dim _szVoidReason As String = ""
    Dim _nPriceGroup As Integer = 0
    Dim _decPymRecvAmt As Decimal = 0
    Dim _decPymChgAmt As Decimal = 0
    Dim _szCardNum As String = ""
    Dim _PymTypeid As Integer = 0
    Dim _decApplyAmt As Decimal = 0
    Dim _decUnApplyAmt As Decimal = 0
End Class
