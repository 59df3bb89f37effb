' Adjusts stock counts for the current branch. It loads every active stock item with its stock on
' hand, which is the sum of its stock transactions. The user types a new quantity per row, and
' Save writes one adjustment transaction per changed row plus one TStoAdj header in a single SQL
' batch. The kitchen, category, group and type combos and the barcode box only narrow the grid
' through a DataView RowFilter. Load must fill the combos and lookup tables, define the columns
' and load the rows before _bInit is set, because the filter and kitchen handlers do nothing until
' then.
Imports CButtonLib.CButton

Public Class dlgStoAdj
    ''' <summary>
    ''' Backs the grid through a DataView. Cell edits land here, and IsDirty and Save walk all of
    ''' its rows, so rows hidden by the filter are still checked and saved.
    ''' </summary>
    Public lcdtList As New DataTable
    ''' <summary>
    ''' Stays False during Load so that combo events fired while the form is being built skip
    ''' DoFilter and the category reload.
    ''' </summary>
    Dim _bInit As Boolean = False
    ''' <summary>
    ''' Set from the chosen kitchen on each kitchen change and written as the ktnid of the TStoAdj
    ''' header. Each TStoTrans row takes its own row's ktnid instead.
    ''' </summary>
    Dim _nKtnid As Integer
    Dim _nCatid As Integer
    Public _bIntProcess As Boolean = False
    ''' <summary>
    ''' Maps a kitchen's display name to its ktnid. Unlike the category, group and type tables, it
    ''' has no "-" entry.
    ''' </summary>
    Dim _htDept As New Hashtable
    ''' <summary>
    ''' Maps a category name to its id. It is rebuilt per kitchen, and "-" maps to 0, which DoFilter
    ''' reads as no filter.
    ''' </summary>
    Dim _htCat As New Hashtable
    Dim _htType As New Hashtable
    Dim _htGroup As New Hashtable

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If IsDirty() = True Then
            ' AbortRetryIgnore (2) Or YesNoCancel (3) gives 3, so the box offers Yes, No and
            ' Cancel. Yes closes only if Save succeeds, No discards the edits, and Cancel keeps
            ' the dialog open.
            Dim nRes As MsgBoxResult = MsgBox(mdTools.mdGetLangString(Me.Name, "IsDirtyDoYouWantToSave", ""), MsgBoxStyle.Exclamation Or _
                                                MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.YesNoCancel)
            If nRes = MsgBoxResult.Yes Then
                If Save() = False Then Exit Sub
            ElseIf nRes = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If IsDirty() = True Then
            ' A failed save keeps the dialog open with the edits intact.
            If Save() = False Then Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub dlgStoAdj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgStoAdj))
        Call InitKitchen()
        Call InitListStyle()
        ' The columns are declared here, before DispDetail fills the table, so the quantity
        ' columns exist with the types set here.
        Call InitListItem()
        Call DispDetail()
        _bInit = True
        ' Setting SelectedIndex in InitKitchen fired the kitchen handler while _bInit was False.
        ' This manual call builds the category list, sets _nKtnid and applies the first filter.
        Call cbKtn_SelectedIndexChanged(Nothing, Nothing)
        Call DispDetail()
    End Sub
    Private Sub dlgStoAdj_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        dgLV.Focus()
        If dgLV.Rows.Count > 0 Then
            ' Puts the cursor on the editable quantity cell of the first row; CellEnter then opens
            ' it for editing.
            dgLV.Rows(0).Cells("QtyNew").Selected = True
        End If
    End Sub
    Private Sub InitKitchen()
        Dim oRs As DataSet = New DataSet
        Dim oRow As DataRow
        ' Three result sets come back in one batch: table 0 holds the kitchens, table 1 the item
        ' groups and table 2 the item types, each in name order. The loops below index them in
        ' that order.
        Dim sSQL As String = " select * from TKitchen where ktnActive=1 and bchid=" & gnBchid & _
                                " Order by ktnName;"
        sSQL &= " select * from TItmGrp  where bchid=" & gnBchid & " order by itmgrpName;"
        sSQL &= " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;"
        mdSQLFillData(sSQL, oRs, Nothing)
        ' "-" maps to 0 so DoFilter adds no group clause. Hashtable.Add throws on a duplicate key,
        ' so two groups with the same name would stop the load.
        _htGroup.Add("-", 0)
        cbGrp.Properties.Items.Add("-")
        For Each oRow In oRs.Tables(1).Rows
            _htGroup.Add(oRow("itmgrpName"), oRow("itmgrpid"))
            cbGrp.Properties.Items.Add(oRow("itmgrpName"))
        Next
        cbGrp.SelectedText = "-"
        _htType.Add("-", 0)
        cbType.Properties.Items.Add("-")
        For Each oRow In oRs.Tables(2).Rows
            _htType.Add(oRow("itmtypeName"), oRow("itmtypeid"))
            cbType.Properties.Items.Add(oRow("itmtypeName"))
        Next
        cbType.SelectedText = "-"
        _htDept.Clear()
        cbKtn.Properties.Items.Clear()
        For Each oRow In oRs.Tables(0).Rows
            _htDept.Add(oRow("ktnName"), oRow("ktnid"))
            cbKtn.Properties.Items.Add(oRow("ktnName"))
        Next
        ' Picks the first kitchen by name. The handler this fires returns at once because _bInit
        ' is still False.
        cbKtn.SelectedIndex = 0
    End Sub
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        ' The DataView's AllowNew = False, set in InitListItem, keeps the grid from showing a
        ' new-item row even though adding is allowed here.
        dgLV.AllowUserToAddRows = True
        dgLV.ReadOnly = False
    End Sub
    Private Sub InitListItem()
        ' The view is live over lcdtList, so the columns added after it and the rows filled later
        ' still show through it.
        Dim odv As DataView = New DataView(lcdtList)

        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("itmtypeName", Type.GetType("System.String"))
        lcdtList.Columns.Add("itmgrpName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmBarCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmCostPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("unitName", Type.GetType("System.String"))
        lcdtList.Columns.Add("stoitmReOrder", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmOrderQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))
        lcdtList.Columns.Add("QtyStock", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyNew", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyDiff", Type.GetType("System.Decimal"))

        lcdtList.Columns("QtyNew").AllowDBNull = True

        odv.AllowNew = False
        dgLV.DataSource = odv
        ' The columns were already generated when DataSource was assigned, so the column lookups
        ' by name below succeed. The hidden ones still carry the ids and row version that Save
        ' uses.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stoitmCatid").Visible = False
        dgLV.Columns("stoitmReOrder").Visible = False
        dgLV.Columns("stoitmOrderQty").Visible = False
        dgLV.Columns("stoitmRowVer64").Visible = False
        dgLV.Columns("stoitmCostPrice").Visible = False
        dgLV.Columns("ktnid").Visible = False

        dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmName", "")
        dgLV.Columns("stoitmName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmName").ReadOnly = True

        dgLV.Columns("stoitmBarCode").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmBarCode", "")
        dgLV.Columns("stoitmBarCode").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("stoitmBarCode").ReadOnly = True

        dgLV.Columns("unitName").HeaderText = mdTools.mdGetLangString(Me.Name, "stoitmUnit", "")
        dgLV.Columns("unitName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("unitName").ReadOnly = True

        dgLV.Columns("itmtypeName").HeaderText = mdTools.mdGetLangString(Me.Name, "Type", "Type")
        dgLV.Columns("itmtypeName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("itmtypeName").ReadOnly = True

        dgLV.Columns("itmgrpName").HeaderText = mdTools.mdGetLangString(Me.Name, "Group", "Group")
        dgLV.Columns("itmgrpName").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("itmgrpName").ReadOnly = True

        dgLV.Columns("QtyStock").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyStock", "")
        dgLV.Columns("QtyStock").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("QtyStock").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyStock").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Shows up to four decimals with none forced. For example, 12.5 shows as 12.5 and 3 shows
        ' as 3.
        dgLV.Columns("QtyStock").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("QtyStock").ReadOnly = True

        dgLV.Columns("QtyNew").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyNew", "")
        dgLV.Columns("QtyNew").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("QtyNew").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyNew").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyNew").DefaultCellStyle.Format = "##0.####"

        dgLV.Columns("QtyDiff").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyDiff", "")
        dgLV.Columns("QtyDiff").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("QtyDiff").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyDiff").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("QtyDiff").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("QtyDiff").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Drawing.Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub DispDetail()
        ' QtyStock is the item's summed StoTransQty in its branch, or 0 when it has none. The row
        ' version is cast to bigint so Save can embed it as a plain number in its stale-row check.
        Dim sSQL As String = "select *, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid),0) as QtyStock," & _
                             "ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=sia.bchid and stoitmid=sia.stoitmid)*sia.stoitmMvAvg,0) as ValueStock, " & _
                             "CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 from VStoItmAcc sia where stoitmActive=1 and bchid=" & gnBchid & _
                             " Order by stoitmName"
        ' Clearing drops any typed quantities, so a reload discards unsaved edits.
        lcdtList.Clear()
        mdSQLFillData(sSQL, lcdtList, Nothing)

        clsLV.LVAutoColumn(dgLV)
    End Sub
    ''' <summary>
    ''' A row counts as dirty once QtyNew holds any non-blank value, even one equal to QtyStock. In
    ''' that case Save finds no nonzero QtyDiff and returns True without writing anything.
    ''' </summary>
    Private Function IsDirty() As Boolean
        Dim i As Integer
        For i = lcdtList.Rows.Count - 1 To 0 Step -1
            If lcdtList.Rows(i)("QtyNew") IsNot System.DBNull.Value Then
                If lcdtList.Rows(i)("QtyNew") Is Nothing Then Continue For
                If CStr(lcdtList.Rows(i)("QtyNew")).Trim = "" Then Continue For
                Return True
            End If
        Next
        Return False
    End Function
    Private Function Save() As Boolean
        Dim bValidData As Boolean = False
        Dim i As Integer
        ' First pass: if no row has a nonzero QtyDiff, nothing is written and Save reports success
        ' so the dialog can close.
        For i = lcdtList.Rows.Count - 1 To 0 Step -1
            If lcdtList.Rows(i)("QtyDiff") IsNot System.DBNull.Value Then
                If lcdtList.Rows(i)("QtyDiff") Is Nothing Then Continue For
                If mdVal(lcdtList.Rows(i)("QtyDiff")) = 0 Then Continue For
                bValidData = True
                Exit For
            End If
        Next
        If bValidData = False Then Return True
        Dim sValueList As String
        Dim sFieldList As String
        Dim sSQLInsert As String
        Dim nRes As Object
        sValueList = ""
        sFieldList = ""
        sSQLInsert = ""

        Dim sSQLs As String = ""
        sSQLs &= " declare @Count int " & vbCrLf
        sSQLs &= " declare @stoitmid int " & vbCrLf
        sSQLs &= " declare @stoadjid int " & vbCrLf
        sSQLs &= " declare @StoTransid int " & vbCrLf
        sSQLs &= " declare @Cost float " & vbCrLf
        sSQLs &= " declare @TotalCost float " & vbCrLf
        sSQLs &= " declare @docUserNameid int " & vbCrLf
        Dim dRow As Integer
        ' The version check covers every loaded row, not only the changed ones. If any item has
        ' changed since DispDetail, the batch selects a localized message and returns before the
        ' transaction starts, so nothing is written.
        For dRow = 0 To lcdtList.Rows.Count - 1
            sSQLs &= " select @Count=(Select count(*) From TStoItmAcc Where stoitmRowVer=" & lcdtList.Rows(dRow)("stoitmRowVer64") & ") " & vbCrLf
            sSQLs &= " if @Count=0 BEGIN select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbCrLf
        Next dRow
        ' Both ids are taken as the current maximum plus 1. StoTransid then rises by 1 for each
        ' inserted row, and all rows share one stoadjid.
        sSQLs &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
        sSQLs &= " select @stoadjid=(ISNULL((Select max(stoadjid) From TStoAdj),0)) " & vbCrLf
        sSQLs &= " select @stoadjid=@stoadjid + 1 " & vbCrLf
        sSQLs &= " begin transaction " & vbCrLf
        sSQLs &= " select @TotalCost=0 " & vbCrLf
        clsDBExec.SQLGetDocName(sSQLs, "@docUserNameid", glUsrName, False)

        For dRow = 0 To lcdtList.Rows.Count - 1
            If lcdtList.Rows(dRow)("QtyDiff") IsNot System.DBNull.Value Then
                If lcdtList.Rows(dRow)("QtyDiff") Is Nothing Then Continue For
                ' Unchanged rows are skipped, so only nonzero differences become stock
                ' transactions.
                If mdVal(lcdtList.Rows(dRow)("QtyDiff")) = 0 Then Continue For
                sSQLs &= " select @stoitmid=(" & lcdtList.Rows(dRow)("stoitmid") & ");" & vbCrLf
                ' The cost per unit is the item's moving average for this branch, read at save
                ' time.
                sSQLs &= " select @Cost=(select stoitmMvAvg from TStoItmMvg where bchid=" & gnBchid & " and stoitmid=@stoitmid);" & vbCrLf
                sSQLs &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType," & _
                         "StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                ' The invariant culture keeps '.' as the decimal separator in the SQL text
                ' whatever the UI culture is. For example, a QtyDiff of -3.5 is written as -3.5.
                sSQLs &= " VALUES (@StoTransid, " & CDec(lcdtList.Rows(dRow)("QtyDiff")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ", @Cost" & _
                                      " ,@stoitmid,0,@stoadjid, 0, 0," & mdConst.enumStoTransType.StoAdj & ",0,GetDate(),"
                sSQLs &= lcdtList.Rows(dRow)("ktnid") & ",@docUserNameid," & mdConst.gnBchid & " ) " & vbCrLf

                sSQLs &= " select @StoTransid=@StoTransid + 1; " & vbCrLf
                ' For example, stock 10 counted as 7 gives QtyDiff -3. At a cost of 2.5 this adds
                ' -7.5 to @TotalCost, which becomes the header's stoadjAmtDiff.
                sSQLs &= " select @TotalCost=(@TotalCost+ (@Cost*" & CDec(lcdtList.Rows(dRow)("QtyDiff")).ToString(System.Globalization.CultureInfo.InvariantCulture) & ")); " & vbCrLf
            End If
        Next dRow
        sFieldList = ""
        sValueList = ""
        sSQLInsert = ""
        ' The final flag is True for SQL variables and GetDate(), and False for plain values such
        ' as ids and the memo text.
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "stoadjid", "@stoadjid", sSQLInsert, True)

        mdDBUtil.mdDBInstString(sFieldList, sValueList, "stoadjCreateDate", "GetDate()", sSQLInsert, True)
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "trnhdrCreateUserDocid", "@docUserNameid", sSQLInsert, True)

        mdDBUtil.mdDBInstString(sFieldList, sValueList, "ktnid", _nKtnid, sSQLInsert, False)
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "stoadjVoidUserDocid", 0, sSQLInsert, False)
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "stoadjAmtDiff", "@TotalCost", sSQLInsert, True)
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "stoadjMemo", txtMemo.Text.Trim(), sSQLInsert, False)
        mdDBUtil.mdDBInstString(sFieldList, sValueList, "bchid", mdConst.gnBchid, sSQLInsert, False)
        mdSqlTSql.mdSQLTransInsert(sSQLs, "TStoAdj", sFieldList, sValueList)
        sSQLs &= " COMMIT TRANSACTION " & vbCrLf
        ' The batch ends by selecting the new stoadjid. Any result that is not an Integer, such as
        ' the stale-row message, is shown to the user and the save fails.
        sSQLs &= " select @stoadjid " & vbCrLf
        mdUtil.mdWait(True)
        nRes = mdSQLTransEndRet(sSQLs)
        mdUtil.mdWait(False)
        If Not TypeOf nRes Is Integer Then
            MsgBox(nRes, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function
    Private Sub dgLV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEnter
        ' BeginEdit(True) selects the cell text, so typing replaces the old value instead of
        ' appending to it.
        dgLV.BeginEdit(True)
    End Sub
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If dgLV.Columns(e.ColumnIndex).Name = "QtyNew" Then
            If dgLV.Rows(e.RowIndex).Cells("QtyNew").Value Is System.DBNull.Value Then
                dgLV.Rows(e.RowIndex).Cells("QtyNew").Value = System.DBNull.Value
                dgLV.Rows(e.RowIndex).Cells("QtyDiff").Value = System.DBNull.Value
            Else
                ' QtyDiff = QtyNew - QtyStock. For example, stock 10 and a typed 7 give -3.
                ' Clearing QtyNew nulls both columns, so the row stops counting as dirty.
                dgLV.Rows(e.RowIndex).Cells("QtyDiff").Value = dgLV.Rows(e.RowIndex).Cells("QtyNew").Value - dgLV.Rows(e.RowIndex).Cells("QtyStock").Value
            End If
        ElseIf dgLV.Columns(e.ColumnIndex).Name = "QtyDiff" Then
            If dgLV.Rows(e.RowIndex).Cells("QtyDiff").Value Is System.DBNull.Value Then
                dgLV.Rows(e.RowIndex).Cells("QtyNew").Value = System.DBNull.Value
                dgLV.Rows(e.RowIndex).Cells("QtyDiff").Value = System.DBNull.Value
            Else
                dgLV.Rows(e.RowIndex).Cells("QtyNew").Value = dgLV.Rows(e.RowIndex).Cells("QtyDiff").Value - dgLV.Rows(e.RowIndex).Cells("QtyStock").Value
            End If
        End If
    End Sub
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        If dgLV.EditingControl Is Nothing Then Exit Sub
        If TypeOf dgLV.EditingControl Is TextBox Then
            ' An empty editor is left alone so that the cell can become DBNull and the row can be
            ' cleared.
            If dgLV.EditingControl.Text.Length = 0 Then Exit Sub
            ' Rewrites the typed text as mdVal's numeric result before the grid parses it into the
            ' Decimal column.
            dgLV.EditingControl.Text = CStr(mdVal(dgLV.EditingControl.Text))
        End If
    End Sub
    Private Sub txtBarcode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call DoFilter()
    End Sub
    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKtn.SelectedIndexChanged
        If _bInit = False Then Exit Sub

        Dim otb As DataTable = New DataTable
        ' A kitchen name that is not in the table, such as typed text, leaves the category list
        ' and _nKtnid as they were.
        If _htDept.Contains(cbKtn.Text) = False Then Exit Sub
        Dim sSQL As String = "select * from TStoItmCat where ktnid=" & _htDept(cbKtn.Text) & " and bchid=" & gnBchid & " Order by stoitmCatName"
        mdSQLFillData(sSQL, otb, Nothing)
        Dim oRow As DataRow
        _htCat.Clear()
        cbCat.Properties.Items.Clear()
        ' The category list is rebuilt for each kitchen, with "-" as its first entry.
        _htCat.Add("-", 0)
        cbCat.Properties.Items.Add("-")
        For Each oRow In otb.Rows
            _htCat.Add(oRow("stoitmCatName"), oRow("stoitmCatid"))
            cbCat.Properties.Items.Add(oRow("stoitmCatName"))
        Next
        _nKtnid = CInt(_htDept(cbKtn.Text))
        Call DoFilter()
    End Sub

    Private Sub DoFilter()
        If _bInit = False Then Exit Sub
        Dim sFilter As String = ""
        Dim odt As DataTable = New DataTable
        Dim odv As DataView
        ' Each combo's text is looked up in its table and only nonzero ids add an AND clause. "-"
        ' gives 0, and a name that is not a key gives Nothing, which compares equal to 0, so
        ' neither adds a clause.
        If _htCat(cbCat.Text) <> 0 Then
            sFilter += "  stoitmCatid=" & _htCat(cbCat.Text)
        End If
        If _htDept(cbKtn.Text) <> 0 Then
            If sFilter <> "" Then sFilter += " AND "
            sFilter += "  ktnid=" & _htDept(cbKtn.Text)
        End If
        If _htGroup(cbGrp.Text) <> 0 Then
            If sFilter <> "" Then sFilter += " AND "
            sFilter += "  itmgrpid=" & _htGroup(cbGrp.Text)
        End If
        If _htType(cbType.Text) <> 0 Then
            If sFilter <> "" Then sFilter += " AND "
            sFilter += "  itmtypeid=" & _htType(cbType.Text)
        End If
        ' Filtering only hides rows in the view; lcdtList still holds all of them.
        odv = dgLV.DataSource
        If txtBarcode.Text <> "" Then
            If sFilter <> "" Then sFilter += " AND "
            Dim sLike As String = ""
            ' Escapes the text for a DataView LIKE. The characters [, ], * and % are wrapped in
            ' brackets so they match literally, and a quote is doubled. For example, 5%'A becomes
            ' 5[%]''A.
            For Each c As Char In txtBarcode.Text
                Select Case c
                    Case "["c, "]"c, "*"c, "%"c
                        sLike &= "[" & c & "]"
                    Case "'"c
                        sLike &= "''"
                    Case Else
                        sLike &= c
                End Select
            Next
            ' Matches the text anywhere in either the barcode or the item name.
            sFilter += "  (stoitmBarCode LIKE '%" & sLike & "%' or stoitmName LIKE '%" & sLike & "%')"
        End If
        odv.RowFilter = sFilter
    End Sub

    ''' <summary>
    ''' One handler serves the group, type and category combos, since each change only needs the
    ''' filter rebuilt.
    ''' </summary>
    Private Sub cbGrp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGrp.SelectedIndexChanged, cbType.SelectedIndexChanged, cbCat.SelectedIndexChanged
        Call DoFilter()
    End Sub

    Private Sub txtBarcode_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBarcode.EditValueChanged
        ' Refilters on every edit of the barcode box, so the grid narrows as the user types.
        Call DoFilter()
    End Sub
End Class
