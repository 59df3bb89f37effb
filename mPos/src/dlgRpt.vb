' Declares the designer half of a Windows Forms dialog: a print preview control, a bank of
' CButtonLib.CButton buttons, a checkbox, two private dates, two private flags and a public page
' counter. The constructor and the Dispose override manage the lifetime of the component
' container.
Imports mPos.clsUtil

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgRpt
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these controls' events with Handles clauses,
    ''' and reassigning a field moves those bindings to the new instance.
    ''' </summary>
    Friend WithEvents ctrlPrintPreview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents btRptSales As CButtonLib.CButton
    Friend WithEvents btPrint As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents btRptFinancial As CButtonLib.CButton
    Friend WithEvents btRptCashier As CButtonLib.CButton
    Friend WithEvents btRptCashier2 As CButtonLib.CButton
    Friend WithEvents btRptSales2 As CButtonLib.CButton
    Friend WithEvents btRptFinancialChr As CButtonLib.CButton
    Friend WithEvents btRptCashier3 As CButtonLib.CButton
    Friend WithEvents brRptLog As CButtonLib.CButton
    Friend WithEvents btSalesItemByCaptainOrder As CButtonLib.CButton
    Friend WithEvents btRptCashier4 As CButtonLib.CButton
    Friend WithEvents btRptCashier5 As CButtonLib.CButton
    Friend WithEvents btSalesItemByCat As CButtonLib.CButton
    Friend WithEvents btCategoryByCaptainOrder As CButtonLib.CButton
    Friend WithEvents btRptCashier6 As CButtonLib.CButton
    Friend WithEvents btComissionByCaptainDetail As CButtonLib.CButton
    Friend WithEvents btComissionByCaptainSum As CButtonLib.CButton
    Friend WithEvents btBillByUser As CButtonLib.CButton
    Friend WithEvents btRptCashier7 As CButtonLib.CButton
    Friend WithEvents btRptEOD As CButtonLib.CButton
    Friend WithEvents btRptEOD2 As CButtonLib.CButton
    Friend WithEvents btRptEOD3 As CButtonLib.CButton
    Friend WithEvents btRptEOD4 As CButtonLib.CButton
    Friend WithEvents btRptEOD5 As CButtonLib.CButton
    Friend WithEvents btRptEOD6 As CButtonLib.CButton
    Friend WithEvents btRptEOD7 As CButtonLib.CButton
    Friend WithEvents btRptSales3 As CButtonLib.CButton
    Friend WithEvents btRptCashier8 As CButtonLib.CButton
    Friend WithEvents btRptEOD8 As CButtonLib.CButton
    Friend WithEvents btRptSales4 As CButtonLib.CButton
    Friend WithEvents btPhyStoWksheet As CButtonLib.CButton
    Friend WithEvents ckSendToPostchat As System.Windows.Forms.CheckBox
    Friend WithEvents btStoMoving As CButtonLib.CButton

    ''' <summary>
    ''' Unset Date fields hold the Date default of midnight, 1 January 0001, and unset Booleans hold
    ''' False.
    ''' </summary>
    Private _dtFrom As Date
    Private _dtTo As Date
    Private _bTo As Boolean
    Private _bSchTime As Boolean = False
    ''' <summary>
    ''' Public and starting at 0, so code outside the form can read or set the page total directly.
    ''' </summary>
    Public _nTotalPage As Integer = 0

    ''' <summary>
    ''' The constructor only calls InitializeComponent, so any further setup has to follow that
    ''' call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' The container is released only when disposing is True and it exists. When disposing
            ' is False, only base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
