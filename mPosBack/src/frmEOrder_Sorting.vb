''' <summary>
''' A form that loads either the menu categories or the menu items of the merchant whose code is
''' configured, and lets the user reorder them. The user can move selected rows with four move
''' buttons, or apply a sort of up to five keys chosen in a sort dialog. The new order is saved as
''' 1-based index values in one SQL transaction. _nViewType must be set before the form loads,
''' because Load uses it to choose the column layout and the query. All reordering rearranges the
''' rows of lcdtList, which the grid shows through a DataView and a BindingSource. SaveIndex then
''' reads the order back from the grid's row positions, and _bDitry records unsaved changes so
''' closing can prompt.
''' </summary>
Public Class frmEOrder_Sorting
    ''' <summary>
    ''' Chooses whether the form works on categories (TOdrMnCat) or items (TOdrMnItm); every data
    ''' method branches on it.
    ''' </summary>
    Enum enumViewType
        Category
        Item
    End Enum
    ''' <summary>
    ''' Public so the caller can set it before the form is shown; changing it after Load leaves the
    ''' columns and rows of the other view in place.
    ''' </summary>
    Public _nViewType As enumViewType = enumViewType.Category

    ''' <summary>
    ''' Backs the grid. Its columns are added by InitListItem_Cat or InitListItem_Item before any
    ''' rows are merged in, and its physical row order is the order that gets saved.
    ''' </summary>
    Dim lcdtList As New DataTable
    ''' <summary>
    ''' Scratch table used only during btSort_Click; it is filled from lcdtList, sorted key by key,
    ''' and cleared again at the end.
    ''' </summary>
    Dim _dtSort As New DataTable
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Set by any move or sort that swaps rows; FormClosing checks it to decide whether to offer a
    ''' save.
    ''' </summary>
    Dim _bDitry As Boolean = False

    ''' <summary>
    ''' The prompt appears only when the order was changed. Cancel keeps the form open, and a chosen
    ''' save that returns False also cancels the close, so the unsaved order stays on screen.
    ''' </summary>
    Sub frmSortOrder_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _bDitry Then
            Dim bAns As MsgBoxResult = MsgBox("Save Changed?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
            If bAns = MsgBoxResult.Cancel Then
                e.Cancel = True
            ElseIf bAns = MsgBoxResult.Yes Then
                If Not SaveIndex() Then e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Columns must exist before the query runs, because the grid's column setup looks columns up
    ''' by name and Merge fills those typed columns.
    ''' </summary>
    Private Sub frmMnItmList_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitListStyle()

        If _nViewType = enumViewType.Category Then
            InitListItem_Cat()
            _bInit = True
            DispDetail_Cat()
        ElseIf _nViewType = enumViewType.Item Then
            InitListItem_Item()
            _bInit = True
            DispDetail_Item()
        End If
    End Sub

    ''' <summary>
    ''' Full-row multi-select is what the move buttons read through SelectedRows, and the grid stays
    ''' read-only so the order can only change through the buttons.
    ''' </summary>
    Private Sub InitListStyle()
        Me.dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.RowHeadersVisible = False
        Me.dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.AllowUserToResizeRows = False
        Me.dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgLV.MultiSelect = True
        Me.dgLV.AllowUserToOrderColumns = True
        Me.dgLV.StandardTab = False
        Me.dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        Me.dgLV.ShowCellToolTips = False
        Me.dgLV.AllowUserToDeleteRows = True
        Me.dgLV.AllowUserToAddRows = False
        Me.dgLV.ReadOnly = True
    End Sub

    ''' <summary>
    ''' The DataView is created before the columns are added. The grid generates its columns when
    ''' DataSource is assigned, and those columns are then configured by their DataTable names.
    ''' Sorting is disabled on the visible columns so the displayed order always matches lcdtList
    ''' row order, which SaveIndex relies on.
    ''' </summary>
    Private Sub InitListItem_Cat()
        Dim dV As New DataView(lcdtList)
        Dim dV_BS As New BindingSource
        dV_BS.DataSource = dV
        lcdtList.Columns.Add("odrmncatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrmncatActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrmncatid", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("odrmncatIndex", Type.GetType("System.Int32"))
        dV.AllowNew = False
        ' AutoGenerateColumns is still True at this assignment, which is what creates the named
        ' columns used below; turning it off afterwards keeps that set fixed.
        Me.dgLV.DataSource = dV_BS
        Me.dgLV.AutoGenerateColumns = False
        ' The hidden id is the key SaveIndex writes against; the hidden index holds the stored
        ' position the rows were loaded in.
        Me.dgLV.Columns("odrmncatid").Visible = False
        Me.dgLV.Columns("odrmncatIndex").Visible = False
        Me.dgLV.Columns("odrmncatActive").HeaderText = "Active"
        Me.dgLV.Columns("odrmncatActive").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("odrmncatActive").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmncatName").HeaderText = "Name"
        Me.dgLV.Columns("odrmncatName").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmncatName").ReadOnly = True
        Me.dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Same pattern as the category layout, with nine columns. Price uses a two-decimal format with
    ''' thousands separators, so 1234.5 shows as 1,234.50.
    ''' </summary>
    Private Sub InitListItem_Item()
        Dim dV As New DataView(lcdtList)
        Dim dV_BS As New BindingSource
        dV_BS.DataSource = dV
        lcdtList.Columns.Add("odrmnitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrmnitmCatName", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrmnprcPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrmnitmActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrmnitmSoldOut", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrmnitmSellFast", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrmnitmHide", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrmnitmid", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("odrmnitmIndex", Type.GetType("System.Int32"))
        dV.AllowNew = False
        Me.dgLV.DataSource = dV_BS
        Me.dgLV.AutoGenerateColumns = False
        Me.dgLV.Columns("odrmnitmid").Visible = False
        Me.dgLV.Columns("odrmnitmIndex").Visible = False
        Me.dgLV.Columns("odrmnitmName").HeaderText = "Item Name"
        Me.dgLV.Columns("odrmnitmName").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmName").ReadOnly = True
        Me.dgLV.Columns("odrmnitmCatName").HeaderText = "Category"
        Me.dgLV.Columns("odrmnitmCatName").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmCatName").ReadOnly = True
        Me.dgLV.Columns("odrmnprcPrice").HeaderText = "Price"
        Me.dgLV.Columns("odrmnprcPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        Me.dgLV.Columns("odrmnprcPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgLV.Columns("odrmnprcPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgLV.Columns("odrmnprcPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnprcPrice").ReadOnly = True
        Me.dgLV.Columns("odrmnitmActive").HeaderText = "Active"
        Me.dgLV.Columns("odrmnitmActive").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("odrmnitmActive").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmActive").ReadOnly = True
        Me.dgLV.Columns("odrmnitmSoldOut").HeaderText = "Sold Out"
        Me.dgLV.Columns("odrmnitmSoldOut").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("odrmnitmSoldOut").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmSoldOut").ReadOnly = True
        Me.dgLV.Columns("odrmnitmSellFast").HeaderText = "Selling Fast"
        Me.dgLV.Columns("odrmnitmSellFast").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("odrmnitmSellFast").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmSellFast").ReadOnly = True
        Me.dgLV.Columns("odrmnitmHide").HeaderText = "Hide"
        Me.dgLV.Columns("odrmnitmHide").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("odrmnitmHide").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("odrmnitmHide").ReadOnly = True
        Me.dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Sends one T-SQL batch that first resolves the active merchant header by code. If there is
    ''' none, the batch returns a single message row instead of category rows. Otherwise it returns
    ''' the merchant's categories ordered by their stored index.
    ''' </summary>
    Private Sub DispDetail_Cat()
        Dim ds As DataSet
        Dim szSQL As String
        Dim szMchtid As String = ""

        szSQL = " DECLARE @odrmchhdrid bigint " & vbCrLf
        ' The configured merchant code passes through mdSQLMkStr before being placed inside the
        ' N'' literal.
        szSQL = szSQL & " SET @odrmchhdrid=(SELECT odrmchhdrid FROM TOdrMchHdr WHERE odrmchhdrCode=N'" & mdDBUtil.mdSQLMkStr(mdConst.gszEOderMchtCode) & "' AND odrmchhdrActive=1) " & vbCrLf
        szSQL &= " IF @odrmchhdrid IS NULL BEGIN SELECT N'Merchant Not Found' RETURN END " & vbCrLf
        szSQL &= " SELECT * FROM TOdrMnCat WHERE odrmchhdrid=@odrmchhdrid ORDER BY odrmncatIndex " & vbCrLf

        ds = New DataSet
        ' Clearing first means a reload never duplicates rows; if the query throws, the exception
        ' is logged and the list stays empty.
        lcdtList.Clear()

        Try

            Using dbMyOweAPI As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                dbMyOweAPI.FillData(szSQL, ds, Nothing)
            End Using

        Catch ex As Exception
            clsCommon.LogException("frmEOrder_Sorting.DispDetail.Cat ", ex)
            Exit Sub
        End Try

        ' The result shape tells the two outcomes apart: a first table without the id column is
        ' the message row, so its first cell is shown and nothing is loaded.
        If ds.Tables.Count > 0 AndAlso Not ds.Tables(0).Columns.Contains("odrmncatid") Then
            MsgBox(ds.Tables(0).Rows(0).Item(0).ToString)
            Exit Sub
        End If

        Try
            ' Merge copies the fetched rows into the pre-typed columns; a conversion failure is
            ' reported to the user rather than logged.
            lcdtList.Merge(ds.Tables(0))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Works like DispDetail_Cat, but the left join adds the price of the item's default price row
    ''' (odrmnprcDefault=1), or null when an item has none.
    ''' </summary>
    Private Sub DispDetail_Item()
        Dim ds As DataSet
        Dim szSQL As String
        Dim szMchtid As String = ""

        szSQL = " DECLARE @odrmchhdrid bigint " & vbCrLf
        szSQL = szSQL & " SET @odrmchhdrid=(SELECT odrmchhdrid FROM TOdrMchHdr WHERE odrmchhdrCode=N'" & mdDBUtil.mdSQLMkStr(mdConst.gszEOderMchtCode) & "' AND odrmchhdrActive=1) " & vbCrLf
        szSQL &= " IF @odrmchhdrid IS NULL BEGIN SELECT N'Merchant Not Found' RETURN END " & vbCrLf
        szSQL &= " SELECT TOdrMnItm.*, odrmnprcName, odrmnprcPrice " & vbCrLf
        szSQL &= " FROM TOdrMnItm Left Join TOdrMnPrc ON TOdrMnItm.odrmnitmid=TOdrMnPrc.odrmnitmid AND TOdrMnPrc.odrmnprcDefault=1 " & vbCrLf
        szSQL &= " WHERE TOdrMnItm.odrmchhdrid=@odrmchhdrid ORDER BY odrmnitmIndex " & vbCrLf

        ds = New DataSet
        lcdtList.Clear()

        Try
            Using dbMyOweAPI As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                dbMyOweAPI.FillData(szSQL, ds, Nothing)
            End Using
        Catch ex As Exception
            clsCommon.LogException("frmEOrder_Sorting.DispDetail.Item ", ex)
            Exit Sub
        End Try

        ' As in the category query, a first table without the id column means the merchant was not
        ' found, and its message is shown instead.
        If ds.Tables.Count > 0 AndAlso Not ds.Tables(0).Columns.Contains("odrmnitmid") Then
            MsgBox(ds.Tables(0).Rows(0).Item(0).ToString)
            Exit Sub
        End If

        Try
            lcdtList.Merge(ds.Tables(0))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' One handler for four buttons: Up and Dn move the selection one step, while UpUp and DnDn
    ''' move it all the way to the top or bottom. Selected indices are sorted so the row nearest the
    ''' direction of travel moves first and never swaps with another selected row. For example, with
    ''' rows 2 and 3 selected, Up swaps 2 with 1 and then 3 with 2, leaving the block at 1 and 2.
    ''' </summary>
    Private Sub btUp_Click(sender As Object, e As EventArgs) Handles btUp.Click, btDn.Click, btUpUp.Click, btDnDn.Click
        Dim nAdv As Integer
        Dim nRow As Integer
        Dim lVals As New List(Of Integer)
        Dim nPos As Integer
        nRow = 0

        ' With fewer than two rows there is nothing to exchange.
        If lcdtList.Rows.Count < 2 Then Exit Sub

        For j As Integer = 0 To dgLV.SelectedRows.Count - 1
            lVals.Add(dgLV.SelectedRows.Item(j).Index)
        Next j
        If lVals.Count = 0 Then Exit Sub

        If sender.Equals(btUp) Then
            lVals.Sort()
            ' If any selected row already sits at the top, the whole move is refused, so the block
            ' keeps its shape.
            If lVals.Item(0) = 0 Then Exit Sub
            nAdv = 1
        ElseIf sender.Equals(btDn) Then
            lVals.Sort()
            ' Reversing puts the largest index first, so both the bottom check and the swap order
            ' start from the lowest selected row.
            lVals.Reverse()
            If lVals.Item(0) = (lcdtList.Rows.Count - 1) Then Exit Sub
            nAdv = 1
        ElseIf sender.Equals(btUpUp) Then
            lVals.Sort()
            If lVals.Item(0) = 0 Then Exit Sub
            ' The number of single steps equals the top selected index. With rows 3 and 5
            ' selected, three passes move them to 0 and 2.
            nAdv = lVals.Item(0)
        ElseIf sender.Equals(btDnDn) Then
            lVals.Sort()
            lVals.Reverse()
            If lVals.Item(0) = (lcdtList.Rows.Count - 1) Then Exit Sub
            ' With 10 rows and rows 6 and 4 selected, nAdv is 9 - 6 = 3, which brings them to 9
            ' and 7.
            nAdv = (lcdtList.Rows.Count - 1) - lVals.Item(0)
        End If

        ' The buttons are disabled while rows move so that a click processed by
        ' Application.DoEvents below cannot start a second move.
        btUp.Enabled = False
        btDn.Enabled = False
        btUpUp.Enabled = False
        btDnDn.Enabled = False

        ' Change notifications are suspended during the swaps, and ResetBindings refreshes the
        ' grid once afterwards instead of once per swap.
        dgLV.SuspendLayout()
        lcdtList.BeginLoadData()
        Dim bsType As BindingSource = dgLV.DataSource
        bsType.RaiseListChangedEvents = False

        For i As Integer = 0 To nAdv - 1
            ' From the second pass on, each index is shifted to where the previous pass left its
            ' row. Up and Dn have nAdv = 1, so they never reach this step.
            If i > 0 Then
                For j As Integer = 0 To lVals.Count - 1
                    If sender.Equals(btUpUp) Then
                        lVals.Item(j) = lVals.Item(j) - 1
                    ElseIf sender.Equals(btDnDn) Then
                        lVals.Item(j) = lVals.Item(j) + 1
                    End If
                Next j
            End If
            For j As Integer = 0 To lVals.Count - 1
                nPos = lVals.Item(j)

                If sender.Equals(btUp) = True Or sender.Equals(btUpUp) = True Then
                    ' GoTo leaves both loops but still runs the code that restores binding,
                    ' selection and buttons.
                    If nPos < 1 Then GoTo EndMove
                    _bDitry = True
                    clsCommon.RowExchange(lcdtList, nPos, nPos - 1, True)
                    ' nRow records the destination of the last row moved, which becomes the
                    ' current cell afterwards.
                    nRow = nPos - 1
                ElseIf sender.Equals(btDn) = True Or sender.Equals(btDnDn) = True Then
                    If nPos >= (lcdtList.Rows.Count - 1) Then GoTo EndMove
                    _bDitry = True
                    clsCommon.RowExchange(lcdtList, nPos, nPos + 1, True)
                    nRow = nPos + 1
                End If
            Next j
        Next i
EndMove:
        lcdtList.EndLoadData()
        bsType.RaiseListChangedEvents = True
        bsType.ResetBindings(False)
        Application.DoEvents()
        dgLV.ResumeLayout()

        ' The current cell keeps its column but moves to the last row moved.
        dgLV.CurrentCell = dgLV.Rows(nRow).Cells(dgLV.CurrentCell.ColumnIndex)
        ' After the loops, lVals holds each row's position before its final step, so adding or
        ' subtracting 1 gives where the row ended up. The old positions are deselected and the new
        ' ones selected.
        For j As Integer = 0 To lVals.Count - 1
            nPos = lVals.Item(j)
            dgLV.Rows(nPos).Selected = False

            If sender.Equals(btUp) = True Or sender.Equals(btUpUp) = True Then
                dgLV.Rows(nPos - 1).Selected = True
            ElseIf sender.Equals(btDn) = True Or sender.Equals(btDnDn) = True Then
                dgLV.Rows(nPos + 1).Selected = True
            End If
        Next j

        btUp.Enabled = True
        btDn.Enabled = True
        btUpUp.Enabled = True
        btDnDn.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds one batch inside begin/commit transaction, with one entry per grid row that sets the
    ''' row's index to its position plus one, keyed by its id. The batch is then run in a single
    ''' ExecString call, so the third grid row gets index 3. Returns True only when no exception is
    ''' thrown; errors are logged and shown, and the calls to mdWait always run in pairs.
    ''' </summary>
    Private Function SaveIndex() As Boolean
        Dim bRet As Boolean = False
        Dim szErrMsg As String = ""
        Dim szKey As String = ""
        Dim szSQL As String
        Dim szTSQL As String = ""

        szSQL = ""
        mdUtil.mdWait(True)

        Try
            szSQL &= " begin transaction " & vbCrLf
            Dim nCount As Integer, szTable As String
            If _nViewType = enumViewType.Category Then
                For nCount = 0 To dgLV.RowCount - 1
                    ' Stops at the grid's placeholder new row, if there is one, so only real data
                    ' rows get an index.
                    If dgLV.Rows(nCount).IsNewRow Then Exit For
                    szTable = "TOdrMnCat"
                    ' Each id value is concatenated straight into the key condition text passed to
                    ' mdSQLTransSet.
                    mdSqlTSql.mdSQLTransSet(szSQL, szTable, "odrmncatIndex=" & nCount + 1, "odrmncatid=" & dgLV.Rows(nCount).Cells("odrmncatid").Value)
                Next

            ElseIf _nViewType = enumViewType.Item Then
                For nCount = 0 To dgLV.RowCount - 1
                    If dgLV.Rows(nCount).IsNewRow Then Exit For
                    szTable = "TOdrMnItm"
                    mdSqlTSql.mdSQLTransSet(szSQL, szTable, "odrmnitmIndex=" & nCount + 1, "odrmnitmid=" & dgLV.Rows(nCount).Cells("odrmnitmid").Value)
                Next
            End If
            szSQL &= " COMMIT TRANSACTION " & vbCrLf

            Using db As New clsSQLConn(mdGetEOrderSQLConnectString("gatethis"))
                db.ExecString(szSQL)
            End Using
            bRet = True

        Catch ex As Exception
            clsCommon.LogException("frmEOrder_Sorting.SaveIndex.Error ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        mdUtil.mdWait(False)

        Return bRet
    End Function

    ''' <summary>
    ''' Sorts _dtSort by one column using an adjacent-swap bubble sort. Swaps happen only when two
    ''' values are strictly out of order, so equal values keep their current relative order.
    ''' btSort_Click relies on that to apply several keys from least to most important.
    ''' </summary>
    Private Sub Sorting(ByVal szColName As String, ByVal bAsc As Boolean)
        Dim nCount As Object
        Dim szCol As String = ""
        Dim Val() As Object
        Dim dId() As Integer
        Dim bChg As Boolean

        If _nViewType = enumViewType.Category Then
            ' Only the display names listed here map to a column; Category and Price apply only to
            ' the item view.
            If szColName = "Name" Then szCol = "odrmncatName"
        Else
            If szColName = "Category" Then szCol = "odrmnitmCatName"
            If szColName = "Name" Then szCol = "odrmnitmName"
            If szColName = "Price" Then szCol = "odrmnprcPrice"
        End If

        ReDim Val(0 To _dtSort.Rows.Count)
        ReDim dId(0 To _dtSort.Rows.Count)

        For i As Integer = 0 To _dtSort.Rows.Count - 1
            Val(i) = _dtSort.Rows(i).Item(szCol)
            ' Null cells are treated as an empty string, so in ascending order they sort before
            ' any text.
            If Val(i) Is DBNull.Value Then Val(i) = ""

            If _nViewType = enumViewType.Category Then
                ' A parallel array of ids is swapped together with the values, so the sorted ids
                ' can later rebuild the rows.
                dId(i) = _dtSort.Rows(i).Item("odrmncatid")
            Else
                dId(i) = _dtSort.Rows(i).Item("odrmnitmid")
            End If
        Next

        If _dtSort.Rows.Count > 1 Then
            For i As Integer = 0 To _dtSort.Rows.Count - 2
                For j As Integer = 0 To _dtSort.Rows.Count - 2
                    bChg = False
                    Dim a = Val(j)
                    Dim b = Val(j + 1)
                    If bAsc = True Then
                        ' Values are compared as numbers only when both sides are numeric.
                        ' Non-numeric values are compared case-insensitively.
                        If IsNumeric(a) AndAlso IsNumeric(b) Then
                            ' Because a and b are Object, the comparison is late-bound; "9" and
                            ' "10" are both numeric, so 9 sorts before 10 rather than after it as
                            ' text.
                            If a > b Then bChg = True
                        Else
                            If String.Compare(a, b, True) = 1 Then bChg = True
                        End If
                    Else
                        If IsNumeric(a) AndAlso IsNumeric(b) Then
                            If a < b Then bChg = True
                        Else
                            If String.Compare(a, b, True) = -1 Then bChg = True
                        End If
                    End If

                    If bChg = True Then
                        ' Any swap marks the list as changed, even if a later key would restore
                        ' the original order.
                        _bDitry = True
                        nCount = Val(j)
                        Val(j) = Val(j + 1)
                        Val(j + 1) = nCount

                        nCount = dId(j)
                        dId(j) = dId(j + 1)
                        dId(j + 1) = nCount
                    End If
                Next
            Next

            ' Rows are rebuilt from a copy, so overwriting row i of _dtSort never destroys a
            ' source row that is still needed. Each target row receives the copy row whose id
            ' matches the sorted id at that position.
            Dim dTmp As DataTable = _dtSort.Copy
            Dim nVal As Integer
            Dim nT As Integer

            For i As Integer = 0 To _dtSort.Rows.Count - 1
                nVal = dId(i)
                For j = 0 To dTmp.Rows.Count - 1
                    If _nViewType = enumViewType.Category Then
                        nT = dTmp.Rows(j).Item("odrmncatid")
                    Else
                        nT = dTmp.Rows(j).Item("odrmnitmid")
                    End If

                    If nVal = nT Then
                        clsCommon.RowCopy(dTmp, j, _dtSort.Rows(i))
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the sort dialog with type 1 for categories or 2 for items, then reads five key combos
    ''' and five direction combos, where direction index 0 means ascending. Keys are applied from
    ''' the fifth down to the first and blank levels are skipped, so the first level ends up as the
    ''' primary order.
    ''' </summary>
    Private Sub btSort_Click(sender As Object, e As EventArgs) Handles btSort.Click
        If lcdtList.Rows.Count < 2 Then Exit Sub

        Dim dlg As New dlgSortOrder

        If _nViewType = enumViewType.Category Then
            dlg._nType = 1
        Else
            dlg._nType = 2
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim cbLV(0 To 4) As System.Windows.Forms.ComboBox
            cbLV(0) = dlg.cbLv1
            cbLV(1) = dlg.cbLv2
            cbLV(2) = dlg.cbLv3
            cbLV(3) = dlg.cbLv4
            cbLV(4) = dlg.cbLv5

            Dim cbAc(0 To 4) As System.Windows.Forms.ComboBox
            cbAc(0) = dlg.cbAc1
            cbAc(1) = dlg.cbAc2
            cbAc(2) = dlg.cbAc3
            cbAc(3) = dlg.cbAc4
            cbAc(4) = dlg.cbAc5

            mdUtil.mdWait(True)
            ' Merging into the empty scratch table brings over the schema and the current rows; it
            ' is cleared at the end so the next sort starts empty.
            _dtSort.Merge(lcdtList)
            _dtSort.BeginLoadData()

            For i As Integer = 4 To 0 Step -1
                If cbLV(i).Text <> "" Then
                    Call Sorting(cbLV(i).Text, If(cbAc(i).SelectedIndex = 0, True, False))
                End If
            Next

            _dtSort.EndLoadData()

            dgLV.SuspendLayout()
            Dim bsType As BindingSource = dgLV.DataSource
            bsType.RaiseListChangedEvents = False
            lcdtList.BeginLoadData()

            ' The sorted order is written back into lcdtList in place, row by row, matched by id
            ' against a snapshot copy. Because the snapshot is the source, rows not yet placed are
            ' never overwritten, and the grid binding stays on the same table.
            Dim dtTmp As DataTable = lcdtList.Copy
            Dim nVal As Integer
            Dim nT As Integer

            For i = 0 To _dtSort.Rows.Count - 1
                If _nViewType = enumViewType.Category Then
                    nVal = _dtSort.Rows(i).Item("odrmncatid")
                Else
                    nVal = _dtSort.Rows(i).Item("odrmnitmid")
                End If

                For j = 0 To dtTmp.Rows.Count - 1
                    If _nViewType = enumViewType.Category Then
                        nT = dtTmp.Rows(j).Item("odrmncatid")
                    Else
                        nT = dtTmp.Rows(j).Item("odrmnitmid")
                    End If

                    If nVal = nT Then
                        clsCommon.RowCopy(dtTmp, j, lcdtList.Rows(i))
                        Exit For
                    End If
                Next
            Next

            lcdtList.EndLoadData()
            bsType.RaiseListChangedEvents = True
            ' With notifications off during the copy, this single reset makes the grid show the
            ' new order.
            bsType.ResetBindings(False)
            Application.DoEvents()

            _dtSort.Clear()
            dgLV.ResumeLayout()
            mdUtil.mdWait(False)
        End If
    End Sub

End Class
