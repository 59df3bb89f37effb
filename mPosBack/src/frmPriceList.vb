' Lets the user edit the rate and price of each active menu item's price entries in a grid, and
' writes each change straight to the database. On load the grid is styled, bound to a DataTable
' whose columns are defined in code, and filled from VMnItemList. CellValidating marks a row as
' pending when a Rate or Price edit changes the value. CellEndEdit then sends one update batch for
' that row and clears the mark, so _nLVDirtyRow is the state the two handlers share.
Imports DevExpress.XtraEditors.Repository

Public Class frmPriceList
    Dim _dtMnItm As New DataTable
    ''' <summary>
    ''' Holds the edited grid row index plus one, so 0 means no update is pending; editing row 0
    ''' stores 1.
    ''' </summary>
    Dim _nLVDirtyRow As Integer = 0

    Private Sub frmPriceList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call mdTools.mdChgCulture(Me, GetType(frmPriceList))
        Call InitListStyle()
        Call InitListItem()
        Call DispDetail()
    End Sub
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub
    Private Sub InitListItem()
        Dim dv As DataView = New DataView(_dtMnItm)
        _dtMnItm.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        _dtMnItm.Columns.Add("mnPriceid", Type.GetType("System.Int32"))

        _dtMnItm.Columns.Add("ktnid", Type.GetType("System.Int32"))                               'Kitchen printer device
        _dtMnItm.Columns.Add("mncatName", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnitmName", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnitmPLU", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mnPriceName", Type.GetType("System.String"))
        _dtMnItm.Columns.Add("mapItmPriceRate", Type.GetType("System.Decimal"))
        _dtMnItm.Columns.Add("mapItmPricePrice", Type.GetType("System.Decimal"))

        _dtMnItm.Columns.Add("mncatid", Type.GetType("System.Int32"))
        _dtMnItm.Columns.Add("mnitmRowVer64", Type.GetType("System.Int64"))

        dv.AllowNew = True
        ' Binding while AutoGenerateColumns is still on creates one grid column per table column,
        ' named after it, which the lookups by name below rely on.
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("mnPriceid").Visible = False
        dgLV.Columns("mnitmid").Visible = False

        dgLV.Columns("mnitmRowVer64").Visible = False
        dgLV.Columns("mncatid").Visible = False

        dgLV.Columns("mnitmName").HeaderText = "Name"
        dgLV.Columns("mnitmName").ReadOnly = True
        dgLV.Columns("mnitmPLU").HeaderText = "PLU"
        dgLV.Columns("mnitmPLU").ReadOnly = True

        dgLV.Columns("mncatName").HeaderText = "Category"
        dgLV.Columns("mncatName").ReadOnly = True

        dgLV.Columns("mnPriceName").HeaderText = "P.Name"
        dgLV.Columns("mnPriceName").ReadOnly = True

        dgLV.Columns("mapItmPriceRate").HeaderText = "Rate"
        ' The two-part format shows positives like 1,234.50 and negatives like -1,234.50.
        dgLV.Columns("mapItmPriceRate").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("mapItmPriceRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mapItmPriceRate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("mapItmPricePrice").HeaderText = "Price"
        dgLV.Columns("mapItmPricePrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("mapItmPricePrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("mapItmPricePrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub DispDetail()
        Dim szInitSQL As String = ""
        Dim szSQL As String

        szSQL = "select * from VMnItemList where mnitmActive=1 Order by mnitmSortOrder "
        ' Cleared first so a reload does not add rows on top of the old ones.
        _dtMnItm.Clear()

        mdSqlComm.mdSQLFillData(szSQL, _dtMnItm, Nothing)
        Call clsLV.LVAutoColumn(dgLV)

    End Sub


    Private Sub dgLV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        Dim dr As DataRow
        Dim ds As DataSet
        Dim row As Integer
        Dim s As String
        Dim sVal As String

        ' Runs only when CellValidating marked a changed Rate or Price cell; edits anywhere else
        ' leave the flag at 0 and send nothing.
        If _nLVDirtyRow > 0 Then
            row = _nLVDirtyRow - 1
            dr = CType(dgLV.Rows(row).DataBoundItem, DataRowView).Row
            s = <a><![CDATA[
declare @mapItmPricePrice smallmoney;
declare @mapItmPriceRate smallmoney;
declare @mnitmid  integer;
declare @mnPriceid  integer;

set @mnitmid ={0};
set @mnPriceid ={1};
set @mapItmPricePrice={2};
set @mapItmPriceRate={3};

Update TMapItmPrice set mapItmPriceRate=@mapItmPriceRate, mapItmPricePrice=@mapItmPricePrice where mnitmid=@mnitmid and mnPriceid=@mnPriceid;
Update TCommon set comDateTime=GetDate() where comid=6;
Update TCommon set comInt32=comInt32+1 where comid=45;

     ]]></a>.Value

            ds = New DataSet
            ' InvariantCulture keeps '.' as the decimal separator, so the SQL still parses where
            ' the culture writes 12,50. Placeholders {0} to {3} take item id, price id, price,
            ' then rate, matching the set lines in the template.
            sVal = String.Format(System.Globalization.CultureInfo.InvariantCulture, s, dr("mnitmid"), dr("mnPriceid"), dr("mapItmPricePrice"), dr("mapItmPriceRate"))

            ' Updates the one TMapItmPrice row for this item and price entry, stamps the time in
            ' TCommon row 6 and increments the counter in row 45; the DataSet only serves as the
            ' call's target.
            mdSqlComm.mdSQLFillData(sVal, ds, Nothing)


            _nLVDirtyRow = 0
        End If
    End Sub


    Private Sub dgLV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating

        Dim quantity As Decimal

        If dgLV.EditingControl Is Nothing Then Return

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "mapItmPriceRate" Or _
           dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "mapItmPricePrice" Then

            ' Stored as index plus one, so editing row 4 sets 5.
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1

            quantity = mdUtil.mdVal(dgLV.EditingControl.Text)
            ' Retyping the value the cell already holds clears the mark, so no update is sent.
            If dgLV.CurrentRow.Cells(dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name).Value = quantity Then
                _nLVDirtyRow = 0
            ElseIf quantity = 0 Then
                ' A value that comes out as 0 is written back as the text "0", so the cell commits
                ' zero rather than whatever was typed.
                dgLV.EditingControl.Text = "0"
            End If
        Else
            Return
        End If
    End Sub



End Class
