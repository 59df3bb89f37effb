' A modal dialog shows orders from the second table of a supplied DataSet in a read-only grid and
' returns the chosen order's id. On load it clears the show-all toggle image, styles the grid,
' defines the backing table's columns and binds them through a DataView, then fills the rows. The
' show-all button asks the owning main form for a fresh DataSet, passing a flag taken from the
' toggle's image, swaps it in and refills the grid. _ds and _fKtnMain must be set before the
' dialog loads, and the caller reads _odrhdrid after an OK result.
Imports System.Data.SqlClient
Imports System.Drawing
Public Class dlgPCKtnSelTbl
    ''' <summary>
    ''' Only Tables(1) is read, so the DataSet must hold at least two tables.
    ''' </summary>
    Public _ds As DataSet
    Public lcdtList As New DataTable
    Public _odrhdrid As Integer
    Public _fKtnMain As frmKtnMain

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' With no selection the dialog stays open and _odrhdrid keeps its earlier value.
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        ' The id comes from the hidden odrhdrid column. MultiSelect is off, so at most one row is
        ' selected.
        _odrhdrid = dgLV.SelectedRows.Item(0).Cells("odrhdrid").Value
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKtnSelTbl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Whether SideImage is present is the show-all toggle state, so clearing it here makes the
        ' dialog start unchecked.
        If (btShowAll.SideImage IsNot Nothing) Then
            btShowAll.SideImage.Dispose()
            btShowAll.SideImage = Nothing
        End If
        ' InitListItem must run before DispDetail because the table's columns are created there.
        InitListStyle()
        InitListItem()
        DispDetail()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub
    Private Sub DispDetail()
        Dim ldrRowDest As DataRow
        Dim ldt As DataTable = _ds.Tables(1)
        Dim lnCnt As Integer
        ' Clear drops rows but keeps the columns, so refilling after show-all works.
        lcdtList.Clear()
        For lnCnt = 0 To ldt.Rows.Count - 1
            ldrRowDest = lcdtList.NewRow
            ldrRowDest("odrhdrid") = ldt.Rows(lnCnt).Item("odrhdrid")
            ldrRowDest("odrhdrOrderNo") = ldt.Rows(lnCnt).Item("odrhdrOrderNo")
            ' The three counts are joined into one text cell, for example 3, 2 and 1 give "3 / 2 /
            ' 1".
            ldrRowDest("Qty") = ldt.Rows(lnCnt).Item("ItemQty") & " / " & ldt.Rows(lnCnt).Item("QtyOn") & " / " & ldt.Rows(lnCnt).Item("QtyEnd")
            ldrRowDest("Table") = ldt.Rows(lnCnt).Item("odrhdrOrderNo")
            ldrRowDest("odrdtlCreateTime") = ldt.Rows(lnCnt).Item("odrdtlCreateTime")
            ' A KtnEnd of 1 becomes "P", drawn in the Wingdings 2 font set on this column. Any
            ' other value leaves the cell empty.
            ldrRowDest("KtnEndStr") = If(ldt.Rows(lnCnt).Item("KtnEnd") = 1, "P", "")
            lcdtList.Rows.Add(ldrRowDest)
        Next
        ' Widths are resized after the rows are added so the new content is measured.
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Sub InitListStyle()
        'dg style
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        'cell style
        Dim ldtsNew As New DataGridViewCellStyle(dgLV.DefaultCellStyle)
        ' Keeps the grid's font face but uses 17 point bold for every cell.
        ldtsNew.Font = New Font(dgLV.DefaultCellStyle.Font.Name, 17, FontStyle.Bold)
        dgLV.DefaultCellStyle.ApplyStyle(ldtsNew)
    End Sub

    Private Sub InitListItem()
        ' The view is created before the columns exist and reflects them as they are added.
        Dim ldvSource As New DataView(lcdtList)
        'columns
        lcdtList.Columns.Add("odrhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrhdrOrderNo", Type.GetType("System.String"))
        lcdtList.Columns.Add("Table", Type.GetType("System.String"))
        lcdtList.Columns.Add("ItemQty", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("QtyOn", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Qty", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("KtnEnd", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("KtnEndStr", Type.GetType("System.String"))
        ldvSource.AllowNew = True
        ' AutoGenerateColumns is still on when the source is assigned, so grid columns are
        ' generated from the table. Turning it off afterwards keeps those columns.
        dgLV.DataSource = ldvSource
        dgLV.AutoGenerateColumns = False

        Dim ldtsDef As DataGridViewCellStyle = dgLV.Columns("KtnEndStr").DefaultCellStyle
        ' The column style may inherit its font and have none of its own, so the grid font is
        ' copied in.
        If ldtsDef.Font Is Nothing Then
            ldtsDef.Font = CType(dgLV.Font.Clone(), Font)
        End If
        ' The symbol font is five points larger than the column's current font.
        Dim lnewProfileFont As New Font("Wingdings 2", ldtsDef.Font.Size + 5, FontStyle.Bold, ldtsDef.Font.Unit)
        ' A copy of the column style keeps its other settings while the font and alignment change.
        ldtsDef = New DataGridViewCellStyle(dgLV.Columns("KtnEndStr").DefaultCellStyle)
        ldtsDef.Font = lnewProfileFont
        ldtsDef.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns("KtnEndStr").DefaultCellStyle = ldtsDef
        dgLV.Columns("KtnEndStr").HeaderText = mdGetLangString(Name, "KtnEndStr", "End")
        dgLV.Columns("KtnEndStr").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Hidden columns still carry values. The OK handler reads odrhdrid from them.
        dgLV.Columns("odrhdrid").Visible = False
        dgLV.Columns("odrhdrOrderNo").Visible = False
        dgLV.Columns("KtnEnd").Visible = False
        dgLV.Columns("ItemQty").Visible = False
        dgLV.Columns("QtyOn").Visible = False
        dgLV.Columns("Qty").HeaderText = mdGetLangString(Name, "Qty", "Qty")
        dgLV.Columns("odrdtlCreateTime").DefaultCellStyle.Format = gszTimeFormat
        dgLV.Columns("odrdtlCreateTime").HeaderText = "Time"
        dgLV.Columns("odrdtlCreateTime").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    Private Sub btShowAll_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btShowAll.ClickButtonArea
        ' No image means unchecked, so the request passes True. The image is then set, and a
        ' second click passes False and removes it.
        Dim lnChk As Integer = If(btShowAll.SideImage Is Nothing, 1, 0)
        Dim ldsNew As DataSet = _fKtnMain.SQLRefreshMenu(_fKtnMain._nKtnid, _odrhdrid, lnChk <> 0)
        ' The old DataSet is disposed only after the replacement has been fetched.
        _ds.Dispose()
        _ds = ldsNew
        DispDetail()
        If (btShowAll.SideImage Is Nothing) Then
            btShowAll.SideImage = My.Resources.checkbox_56
        Else
            btShowAll.SideImage.Dispose()
            btShowAll.SideImage = Nothing
        End If
    End Sub

End Class
