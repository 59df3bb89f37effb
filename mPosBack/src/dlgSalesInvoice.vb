' The designer-generated half of a Windows Forms dialog class. It declares the dialog's controls,
' a Dispose override that releases the designer's component container, and a constructor that
' builds the controls. It also holds the form's working state: data tables, flags, branch and
' transaction ids, running decimal amounts, and void and payment values, all set to their starting
' values when an instance is created. Every WithEvents control is Nothing until the constructor
' has called InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs if disposing the
        ' component container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing is True). The
            ' Nothing check covers a form whose designer created no components.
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
    ''' WithEvents lets Handles clauses attach event handlers to these controls. Each field holds
    ''' Nothing until InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents btItmDelete As System.Windows.Forms.Button
    Friend WithEvents btItmAdd As System.Windows.Forms.Button
    Friend WithEvents dpInvDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents txtRounding As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluSprView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTtlQty As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btSaveTemp As System.Windows.Forms.Button
    Friend WithEvents btVoidNew As System.Windows.Forms.Button
    Friend WithEvents txtVoidRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVoidRef As System.Windows.Forms.Label
    Friend WithEvents lbGSTAmt As System.Windows.Forms.Label
    Friend WithEvents txtGSTAmt As System.Windows.Forms.TextBox
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents CtrlItemScan1 As mPosBack.ctrlItemScan

    ''' <summary>
    ''' These tables start out empty, but _dtPym starts as Nothing, so any code that reads it must
    ''' check for Nothing first.
    ''' </summary>
    Dim lcdtList As New DataTable
    Dim _dtGST As New DataTable
    Dim _dtPym As DataTable = Nothing
    Dim _dtCst As New DataTable
    Dim _bInit As Boolean = False
    Dim _bLoadXml As Boolean = False
    Dim _bVoid As Boolean = False
    ''' <summary>
    ''' The initializer copies gnBchid when the instance is created, so a later change to gnBchid
    ''' does not reach an open dialog.
    ''' </summary>
    Dim _Refbchid As Integer = gnBchid
    Dim _szTempFolder As String = ""
    Dim _bUseUOM As Boolean = False
    Public _trnhdrid As Integer = 0
    Public _nViewType As ViewType


    ''' <summary>
    ''' The running amounts start at zero and use Decimal, which keeps currency sums exact where
    ''' Double would round in binary.
    ''' </summary>
    Dim _decGrossAmount As Decimal = 0.0
    Dim _decTotalAmt As Decimal = 0.0
    Dim _decRoundAmt As Decimal = 0.0
    Dim _decGSTAmt As Decimal = 0.0
    Dim _szVoidReason As String = ""
    Dim _szPriceCol As String = ""
    Dim _decPymRecvAmt As Decimal = 0.0
    Dim _decPymChgAmt As Decimal = 0.0
    Dim _szCardNum As String = ""
    Dim _PymTypeid As Integer = 0

    ''' <summary>
    ''' Field initializers have already run by the time this body executes, so only the controls are
    ''' still unset here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
