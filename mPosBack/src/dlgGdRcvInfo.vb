' Declares the per-instance state and control references for a Windows Forms dialog that mixes
' standard controls with DevExpress editors and grid views. Public fields hold values that outside
' code can set or read directly on the instance. Private flags and tables start empty or False for
' each new instance. The constructor runs InitializeComponent, and Dispose releases the component
' container before handing off to the base form.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, so any code holding the form can assign these directly; each starts at a neutral
    ''' default: 0, the Non member, an empty string or False.
    ''' </summary>
    Public _gdRcvHdrid As Int32 = 0
    Public _bchid As Integer = 0
    Public _Type As mdConst.enumRcvhdrLineType = mdConst.enumRcvhdrLineType.Non
    Public _RefDocNo As String = ""
    Public _bIsBchPur As Boolean = False

    ''' <summary>
    ''' Each form instance creates its own empty DataTable here at construction, so the field is not
    ''' Nothing when the constructor body starts.
    ''' </summary>
    Dim lcdtList As New DataTable
    Dim _bVoid As Boolean = False
    Dim _bIsLock As Boolean = False
    Dim _szTempFolder As String = ""
    Private _bLoadXml As Boolean = False

    Dim _dtGST As New DataTable
    ''' <summary>
    ''' Unlike _dtGST, which is created empty with the instance, this row starts as Nothing until
    ''' something assigns it.
    ''' </summary>
    Dim _drGST As DataRow

    Private _bInit As Boolean = False

    Private _bUseUOM As Boolean = False

    Private _bForceClose As Boolean = False

    ''' <summary>
    ''' The control fields below hold Nothing until something assigns them, so InitializeComponent
    ''' runs first in the constructor.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes MyBase.Dispose run even if disposing the container throws, so the
        ' form's own resources are released either way.
        Try
            ' The container is disposed only on an explicit Dispose call, when disposing is True,
            ' and only if it was created; during finalization other managed objects may already be
            ' gone.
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
    ''' These fields are declared WithEvents so Handles clauses can attach to them; assigning a new
    ''' control to one of them moves those handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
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
    Friend WithEvents lbTotalAmt As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents txtRounding As System.Windows.Forms.TextBox
    Friend WithEvents lbRounding As System.Windows.Forms.Label
    Friend WithEvents lblReturnType As System.Windows.Forms.Label
    Friend WithEvents cbReturnType As System.Windows.Forms.ComboBox
    Friend WithEvents sluSpr As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluSprView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTtlQty As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtInvNo As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btSaveTemp As System.Windows.Forms.Button
    Friend WithEvents btVoidNew As System.Windows.Forms.Button
    Friend WithEvents txtVoidRef As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVoidRef As System.Windows.Forms.Label
    Friend WithEvents ckLineAmtInclusive As System.Windows.Forms.CheckBox
    Friend WithEvents lbGSTAmt As System.Windows.Forms.Label
    Friend WithEvents txtGSTAmt As System.Windows.Forms.TextBox
    Friend WithEvents ckCostInclusive As System.Windows.Forms.CheckBox
    Friend WithEvents cmsTools As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsPchHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btUnlock As System.Windows.Forms.Button
    Friend WithEvents btLock As System.Windows.Forms.Button
    Friend WithEvents txtLockUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbLockBy As System.Windows.Forms.Label
    Friend WithEvents sluBch As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluBchView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbBch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents CtrlItemScan1 As ctrlItemScan

End Class
