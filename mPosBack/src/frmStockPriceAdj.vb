' Declares the fields of a form that pairs a list grid (gcList with gvList) with editor rows for
' adjusting several price values, plus filter and search inputs, report buttons and an export
' choice. Each price row has a value TextEdit, a type ComboBoxEdit and a sign ComboBoxEdit.
' Private fields hold the working DataTables, a Hashtable, a clsGcClass reference and an
' initialisation flag. Every WithEvents control stays Nothing until something assigns it, and the
' constructor's only step is InitializeComponent.
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.Base

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls InitializeComponent first, because each control field below is Nothing until it has
    ''' been assigned.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure MyBase.Dispose still runs when disposing components throws.
        Try
            ' When disposing is False, no managed objects are touched here. The Nothing check
            ' covers a form whose components container was never created.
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
    ''' The export combo, button and label are declared together as one group.
    ''' </summary>
    Friend WithEvents cbExport As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbExport As System.Windows.Forms.Label

    Friend WithEvents gcList As DevExpress.XtraGrid.GridControl

    Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btReportPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportDesign As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btReportManage As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' The selling-price row. The rows for txtValPrice1 through txtValPrice4, min price, point
    ''' price and NorCom follow the same pattern of a value TextEdit with type and sign
    ''' ComboBoxEdits. The NorCom row is the one with no type combo next to its sign combo.
    ''' </summary>
    Friend WithEvents lbSellPrice As System.Windows.Forms.Label
    Friend WithEvents txtValPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbTypePrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignPrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbMinPrice As System.Windows.Forms.Label
    Friend WithEvents txtValMinPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbTypeMinPrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignMinPrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbNorCom As System.Windows.Forms.Label
    Friend WithEvents txtValNorCom As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbSignNorCom As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btGenNewPrice As System.Windows.Forms.Button
    Friend WithEvents lbGroup As System.Windows.Forms.Label
    Friend WithEvents lbSellPrice1 As System.Windows.Forms.Label
    Friend WithEvents cbKtn As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValPrice1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbType As System.Windows.Forms.Label
    Friend WithEvents cbTypePrice1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbDept As System.Windows.Forms.Label
    Friend WithEvents cbSignPrice1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbCat As System.Windows.Forms.Label
    Friend WithEvents lbSellPrice2 As System.Windows.Forms.Label
    Friend WithEvents lbGrpEdit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtValPrice2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbTypePrice2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignPrice2 As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' A CheckedComboBoxEdit lets the user tick more than one item, unlike the plain ComboBoxEdit
    ''' fields. cbType is the same kind of control.
    ''' </summary>
    Friend WithEvents cbGrp As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents lbSellPrice3 As System.Windows.Forms.Label
    Friend WithEvents txtValPrice3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbType As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents cbTypePrice3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignPrice3 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbSellPrice4 As System.Windows.Forms.Label
    Friend WithEvents txtValPrice4 As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' sluCatView is the grid view that the sluCat SearchLookUpEdit shows in its search popup.
    ''' </summary>
    Friend WithEvents sluCat As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCatView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cbTypePrice4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignPrice4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbStokType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents cbStockType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbGrpEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbNorComPercent As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' txtFromPrice and txtToPrice give a price range. dpFrom and dpTo give a date range, with the
    ''' ckDate check box declared next to them.
    ''' </summary>
    Friend WithEvents txtFromPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtToPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dpFrom As DevExpress.XtraEditors.DateEdit
    Friend WithEvents dpTo As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ckDate As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btSch As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSch As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbTypeNorCom As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbPointPricePercent As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbSignPointPrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbTypePointPrice As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtValPointPrice As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbPointPrice As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are Private. _dtList and _gcClass are Nothing until code assigns
    ''' them, so anything that reads them must run after that.
    ''' </summary>
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    ''' <summary>
    ''' _htDept is created with New, so it starts as an empty Hashtable rather than Nothing.
    ''' </summary>
    Dim _htDept As New Hashtable
    ''' <summary>
    ''' Starts as False.
    ''' </summary>
    Dim _bInit As Boolean = False

    ''' <summary>
    ''' _dtGrpEdit and _dtCommLvl start as empty DataTables with no columns. _szGrpEdit starts as an
    ''' empty string.
    ''' </summary>
    Dim _dtGrpEdit As New DataTable
    Dim _szGrpEdit As String = ""
    Dim _dtCommLvl As New DataTable

End Class
