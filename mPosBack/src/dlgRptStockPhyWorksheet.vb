''' <summary>
''' Lets the user pick a kitchen and a zero-item view, then prints a physical stock worksheet
''' through clsPrintPOS when OK is pressed. On load the view choices are filled and active TKitchen
''' rows are bound to cbKtn. Each kitchen change reloads cbCat from TStoItmCat for that kitchen.
''' _bInit keeps that reload from running until InitVal has finished binding the kitchen list.
''' </summary>
Public Class dlgRptStockPhyWorksheet

    ''' <summary>
    ''' Stays False until InitVal finishes, so selection events raised while cbKtn is being bound
    ''' are ignored.
    ''' </summary>
    Private _bInit As Boolean = False
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' PrintData always returns True here, so the dialog closes with OK after printing.
        If PrintData() = False Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoAdjPhyQty_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgRptStockPhyWorksheet))
        cbView.Items.Add("Hide Zero Item")
        cbView.Items.Add("Show All")
        ' The order of these Add calls matters: index 0 becomes report type 1 in PrintData, and
        ' index 1 becomes type 2.
        cbView.SelectedIndex = 0

        InitVal()
    End Sub

    Private Sub InitVal()
        Dim ds As New DataTable
        Dim sqls As String
        sqls = "select * from TKitchen where ktnActive=1 Order by ktnIndex,ktnName"
        mdSqlComm.mdSQLFillData(sqls, ds, Nothing)

        cbKtn.DataSource = ds
        cbKtn.DisplayMember = "ktnName"
        cbKtn.ValueMember = "ktnid"
        _bInit = True

    End Sub

    ''' <summary>
    ''' Prints the worksheet the POS prints (its report screen), for the chosen department on this
    ''' PC's receipt printer: "Hide Zero Item" lists the items whose balance is not zero (type 1),
    ''' "Show All" every item (type 2).
    ''' </summary>
    Private Function PrintData() As Boolean
        Dim cPrint As New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
        ' cbKtn.Text is the displayed ktnName, not the ktnid value, so the report receives the
        ' kitchen name.
        cPrint.Rpt_PhysicalStockWorksheet(Me, If(cbView.SelectedIndex = 0, 1, 2), New List(Of String) From {cbKtn.Text}, "Physical Stock Worksheet")
        Return True

    End Function


    Private Sub cbKtn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbKtn.SelectedIndexChanged
        If _bInit = False Then Exit Sub
        Dim ds As New DataTable
        Dim ktnId As Long
        ' Skips the reload when SelectedValue is not a whole number, for example when nothing is
        ' selected.
        If Not Long.TryParse(CStr(cbKtn.SelectedValue), ktnId) Then Exit Sub
        Dim s As String = "select * from TStoItmCat where ktnid=" & ktnId & " Order by stoitmCatName"
        mdSqlComm.mdSQLFillData(s, ds, Nothing)

        cbCat.DataSource = ds
        cbCat.DisplayMember = "stoitmCatName"
        cbCat.ValueMember = "stoitmCatid"

    End Sub
End Class
