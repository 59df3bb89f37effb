' Designer half of a form that lays out six DataGridView panes, each with a label and CButton
' refresh and select buttons, inside nested split containers, plus a refresh timer and navigation
' buttons. It also holds six-slot arrays and display flags shared by the form's other code; the
' constructor builds the controls and Dispose releases their container.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmKtnMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' The container is only disposed on an explicit Dispose call (disposing True), and it
            ' may be Nothing if no component needed one.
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
    ''' Because these are WithEvents, any Handles-bound event handlers attach whenever a control is
    ''' assigned to the field.
    ''' </summary>
    Friend WithEvents dgLV2 As System.Windows.Forms.DataGridView
    Friend WithEvents dgLV3 As System.Windows.Forms.DataGridView
    Friend WithEvents lbTbl3 As System.Windows.Forms.Label
    Friend WithEvents spcUp02 As System.Windows.Forms.SplitContainer
    Friend WithEvents spcUp01 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgLV1 As System.Windows.Forms.DataGridView
    Friend WithEvents tmRefresh As System.Windows.Forms.Timer
    Friend WithEvents btDeptSel As CButtonLib.CButton
    Friend WithEvents btTblSel3 As CButtonLib.CButton
    Friend WithEvents btRefresh3 As CButtonLib.CButton
    Friend WithEvents btTblSel2 As CButtonLib.CButton
    Friend WithEvents btRefresh2 As CButtonLib.CButton
    Friend WithEvents lbTbl2 As System.Windows.Forms.Label
    Friend WithEvents btTblSel1 As CButtonLib.CButton
    Friend WithEvents btRefresh1 As CButtonLib.CButton
    Friend WithEvents lbTbl1 As System.Windows.Forms.Label
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btNext As CButtonLib.CButton
    Friend WithEvents spcUpDn As System.Windows.Forms.SplitContainer
    Friend WithEvents spcDn01 As System.Windows.Forms.SplitContainer
    Friend WithEvents btTblSel4 As CButtonLib.CButton
    Friend WithEvents btRefresh4 As CButtonLib.CButton
    Friend WithEvents lbTbl4 As System.Windows.Forms.Label
    Friend WithEvents dgLV4 As System.Windows.Forms.DataGridView
    Friend WithEvents spcDn02 As System.Windows.Forms.SplitContainer
    Friend WithEvents btTblSel5 As CButtonLib.CButton
    Friend WithEvents btRefresh5 As CButtonLib.CButton
    Friend WithEvents lbTbl5 As System.Windows.Forms.Label
    Friend WithEvents dgLV5 As System.Windows.Forms.DataGridView
    Friend WithEvents btTblSel6 As CButtonLib.CButton
    Friend WithEvents btRefresh6 As CButtonLib.CButton
    Friend WithEvents lbTbl6 As System.Windows.Forms.Label
    Friend WithEvents dgLV6 As System.Windows.Forms.DataGridView
    Friend WithEvents btSmlRow As CButtonLib.CButton
    Friend WithEvents btShowUp As CButtonLib.CButton

    ''' <summary>
    ''' A VB array bound of 5 gives six elements, indices 0 to 5, one per grid field declared above.
    ''' </summary>
    Dim _nOdrHdr(5) As Integer
    ''' <summary>
    ''' Public, so code outside the form can read or replace these tables.
    ''' </summary>
    Public lcdtList(5) As DataTable
    Public _nKtnid As Integer

    Dim _bShowWeight As Boolean = False
    Dim _bShowDept As Boolean = False

    Dim _dgLV(5) As DataGridView
    Dim _lbTbl(5) As Label
    ''' <summary>
    ''' Bound 1 gives two colours, indices 0 and 1.
    ''' </summary>
    Dim _colorRefresh(1) As Color


#Region "Init Form"
    ''' <summary>
    ''' Control fields are Nothing until assigned, so any code that uses them belongs after this
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

End Class
