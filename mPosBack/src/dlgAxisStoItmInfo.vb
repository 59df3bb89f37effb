' Holds the designer-generated half of a Windows Forms dialog: the disposal logic, the WinForms
' and DevExpress controls it hosts, and the state fields the rest of the class and its callers
' share. The constructor builds the controls through InitializeComponent, and Dispose releases
' them. Public fields can be set by callers before the form is shown. Private fields keep values
' only within this form.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone. The Nothing check covers a form whose component container was never
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form call releases the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in any part of this partial class bind to these controls'
    ''' events, and Friend opens the controls to code in the same assembly.
    ''' </summary>
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbTypePmtCommPercent As System.Windows.Forms.ComboBox
    Friend WithEvents lblPmtComm As System.Windows.Forms.Label
    Friend WithEvents txtPmtComm As System.Windows.Forms.TextBox
    Friend WithEvents txtStoItmType As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This combo box is a DevExpress ComboBoxEdit, unlike the standard WinForms ComboBox controls
    ''' around it.
    ''' </summary>
    Friend WithEvents cbStoItmType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ckGovTax As System.Windows.Forms.CheckBox
    Friend WithEvents lbMemo1 As System.Windows.Forms.Label
    Friend WithEvents txtMemo1 As System.Windows.Forms.TextBox
    Friend WithEvents cbTypeCommissionPercent As System.Windows.Forms.ComboBox
    Friend WithEvents lbCommission As System.Windows.Forms.Label
    Friend WithEvents txtCommission As System.Windows.Forms.TextBox
    Friend WithEvents btMvAvg As System.Windows.Forms.Button
    Friend WithEvents ckHide As System.Windows.Forms.CheckBox
    Friend WithEvents ckActive As System.Windows.Forms.CheckBox
    Friend WithEvents ckCanPrint As System.Windows.Forms.CheckBox
    Friend WithEvents ckCanSell As System.Windows.Forms.CheckBox
    Friend WithEvents cbDept As System.Windows.Forms.ComboBox
    Friend WithEvents cbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents txtQtyInStore As System.Windows.Forms.TextBox
    Friend WithEvents lbGroup As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbMvAvg As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbSellPrice As System.Windows.Forms.Label
    Friend WithEvents lbMinSellPrice As System.Windows.Forms.Label
    Friend WithEvents lbCostPrice As System.Windows.Forms.Label
    Friend WithEvents lbOrderQty As System.Windows.Forms.Label
    Friend WithEvents lbReOrder As System.Windows.Forms.Label
    Friend WithEvents lbUnit As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents txtMvAvg As System.Windows.Forms.TextBox
    Friend WithEvents txtSellPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSellPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtCostPrice As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderQty As System.Windows.Forms.TextBox
    Friend WithEvents txtReOrder As System.Windows.Forms.TextBox
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtBarcode1 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbQtyInStore As System.Windows.Forms.Label
    Friend WithEvents lbCat As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lbName As System.Windows.Forms.Label
    ''' <summary>
    ''' Each SearchLookUpEdit has a paired GridView field that lays out its drop-down list, so the
    ''' lookup and its view go together.
    ''' </summary>
    Friend WithEvents sluGrp As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluGrpView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents sluCat As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCatView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents sluType As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluTypeView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btSaveNew As System.Windows.Forms.Button
    Friend WithEvents sluSpr As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluSprView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cbTypeCommissionPercent2 As System.Windows.Forms.ComboBox
    Friend WithEvents lbCommission2 As System.Windows.Forms.Label
    Friend WithEvents txtCommission2 As System.Windows.Forms.TextBox
    Friend WithEvents cbTypeCommissionPercent3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbCommission3 As System.Windows.Forms.Label
    Friend WithEvents txtCommission3 As System.Windows.Forms.TextBox
    Friend WithEvents sluCommLvl As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCommLvlView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbCommLvl As System.Windows.Forms.Label

    ''' <summary>
    ''' Public fields like this start at zero, False or an empty string, so a form whose fields are
    ''' never set runs with those values.
    ''' </summary>
    Public _nId As Integer = 0
    Public _nKtnId As Integer = 0
    Public _nCatId As Integer = 0
    ''' <summary>
    ''' A class-level Dim is Private, so these fields are visible only inside this form, unlike the
    ''' Public ones around them.
    ''' </summary>
    Dim _nRowVer As Long = 0
    Dim _bInit As Boolean = False
    Public _bNewCopy As Boolean = False
    Public _szCatName As String = ""
    Public _bNewItem As Boolean = False
    Public _nNewKtnId As Integer = 0
    ''' <summary>
    ''' Created at declaration, so this Hashtable is never Nothing when the form's code first reads
    ''' it.
    ''' </summary>
    Dim _htItemType As New Hashtable
    Public _bMultiId As Boolean = False
    Public _bIsSaveNew As Boolean = False
    Public _nSprId As Integer = 0
    ''' <summary>
    ''' Created at declaration, so this list starts empty rather than Nothing.
    ''' </summary>
    Public _lstInfo As New List(Of clsStoItmInfo)
    Dim _nRefBchid As Integer = 0
    ''' <summary>
    ''' No New here, so this DataTable stays Nothing until code assigns it, and any use before then
    ''' raises a NullReferenceException.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    Public _szGrpEditName As String = ""
    Public _bIsPurchaseInOut As Boolean = False
    ''' <summary>
    ''' Starts at 5 unless code in the class changes it.
    ''' </summary>
    Dim _nCodeLength As Integer = 5
    ''' <summary>
    ''' Like _dtGrpEdit, this DataTable starts as Nothing.
    ''' </summary>
    Dim _dtCommLevel As DataTable

    ''' <summary>
    ''' InitializeComponent must run first, since every control field above is Nothing until it
    ''' creates them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
