' Declares, for the Windows Forms Designer, the controls of a dialog and the fields that hold its
' working state. There are two numbered runs of fifteen text boxes, txtCmbDesp and txtMaxPerItem,
' among labels, plus one check box. The remaining fields hold an id, a name, a DataTable and
' clsItem references for the dialog's other code to share.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgMnCmbInfo
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method declared with a Handles clause on one of these fields attach to
    ''' its events automatically. The text box numbers fall from 15 to 1 in declaration order, and
    ''' the label numbers do not follow the box numbers, so a label cannot be matched to a box by
    ''' its number.
    ''' </summary>
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp15 As System.Windows.Forms.TextBox
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp14 As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp13 As System.Windows.Forms.TextBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp12 As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp11 As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp10 As System.Windows.Forms.TextBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp9 As System.Windows.Forms.TextBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp8 As System.Windows.Forms.TextBox
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp7 As System.Windows.Forms.TextBox
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp6 As System.Windows.Forms.TextBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp5 As System.Windows.Forms.TextBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp4 As System.Windows.Forms.TextBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp3 As System.Windows.Forms.TextBox
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp2 As System.Windows.Forms.TextBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents txtCmbDesp1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The only check box, declared between the two runs of text boxes.
    ''' </summary>
    Friend WithEvents ckAdvCmbItem As System.Windows.Forms.CheckBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    ''' <summary>
    ''' Fifteen text boxes numbered 15 down to 1, like the txtCmbDesp run. Their Text is a string,
    ''' so a limit read from one must be parsed to a number before use.
    ''' </summary>
    Friend WithEvents txtMaxPerItem15 As System.Windows.Forms.TextBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem14 As System.Windows.Forms.TextBox
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem13 As System.Windows.Forms.TextBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem12 As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem11 As System.Windows.Forms.TextBox
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem10 As System.Windows.Forms.TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem9 As System.Windows.Forms.TextBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem8 As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem7 As System.Windows.Forms.TextBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem6 As System.Windows.Forms.TextBox
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem5 As System.Windows.Forms.TextBox
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem4 As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem3 As System.Windows.Forms.TextBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem2 As System.Windows.Forms.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents txtMaxPerItem1 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Public, so code outside the form can read or set it directly, unlike the Private fields
    ''' beside it. With no initializer it starts at 0.
    ''' </summary>
    Public _mnitmid As Integer
    Private _nRefBchid As Integer
    ''' <summary>
    ''' Starts as Nothing because it has no initializer, so it must be assigned before its rows or
    ''' columns are used.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    Public _szGrpEditName As String
    ''' <summary>
    ''' One clsItem reference, kept apart from the array below.
    ''' </summary>
    Private _cItemActive As clsItem
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until assigned or ReDim'd, and indexing it before
    ''' then throws a NullReferenceException.
    ''' </summary>
    Private _cItem() As clsItem

End Class
