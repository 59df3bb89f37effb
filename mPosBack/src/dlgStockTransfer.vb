''' <summary>
''' Lets the user move stock of the item named by _szItmName from the other kitchens into the
''' kitchen named by _szKtnName. On load the grid gets one row per stock account of that item in a
''' kitchen other than the target, with its current quantity summed from TStoTrans and the target's
''' quantity _decQtyTo. The user types a transfer quantity per row, and CellEndEdit keeps the
''' displayed source and target quantities in step. On OK, Save builds one SQL batch that checks row
''' versions, updates moving-average costs and writes paired TStoTrans rows inside a transaction.
''' The public fields must be set before the form loads; _nstoidRef is the destination item id and
''' is reset to 0 when nothing is transferred.
''' </summary>
Public Class dlgStockTransfer

    ''' <summary>
    ''' Backs the grid through a DataView; its columns are created in InitListItem and its rows come
    ''' from DispDetail, so both must run before any edit or save.
    ''' </summary>
    Public lcdtList As New DataTable                             '--list for grid
    Public _szItmName As String
    Public _szKtnName As String
    ''' <summary>
    ''' Destination stock item id written into every inbound TStoTrans row and moving-average
    ''' update; Save sets it to 0 when no row has a nonzero transfer, which the caller can read
    ''' after the dialog closes.
    ''' </summary>
    Public _nstoidRef As Int32
    ''' <summary>
    ''' Quantity already held at the destination, copied into every row's QtyTo and then shifted by
    ''' each edit.
    ''' </summary>
    Public _decQtyTo As Decimal
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save returns early without setting DialogResult, so the dialog stays open and
        ' the user can correct or retry.
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgStockTransfer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Order matters: columns must exist before DispDetail fills rows and writes ktnTo, QtyTo,
        ' QtyFromOrg and QtyTransPrev.
        InitListStyle()
        InitListItem()
        DispDetail()
    End Sub
    Private Sub InitListStyle()
        Me.dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.RowHeadersVisible = False
        Me.dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        Me.dgLV.AllowUserToResizeRows = False


        Me.dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
        Me.dgLV.MultiSelect = False
        Me.dgLV.AllowUserToOrderColumns = True
        Me.dgLV.StandardTab = False
        Me.dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        Me.dgLV.ShowCellToolTips = False
        Me.dgLV.AllowUserToDeleteRows = False
        Me.dgLV.AllowUserToAddRows = False
        Me.dgLV.ReadOnly = False
    End Sub
    Private Sub InitListItem()
        ' The view is created before the columns are added; it still sees them because a DataView
        ' reads its table's live schema.
        Dim dv As New DataView(lcdtList)
        lcdtList.Columns.Add("stoitmidFrom", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmidTo", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnidFrom", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnFrom", Type.GetType("System.String"))
        lcdtList.Columns.Add("QtyFrom", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyFromOrg", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("KtnTo", Type.GetType("System.String"))
        lcdtList.Columns.Add("ktnidTo", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("QtyTo", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("QtyTrans", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("QtyTransPrev", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("stoitmRowVer64", Type.GetType("System.Int64"))

        dv.AllowNew = True
        Me.dgLV.DataSource = dv

        ' Set after DataSource, so the columns already generated from lcdtList stay and can be
        ' looked up by name below; only QtyTrans is left editable.
        Me.dgLV.AutoGenerateColumns = False

        ' Ids, the original quantity, the previous transfer and the row version are hidden but
        ' kept because CellEndEdit and Save read them.
        Me.dgLV.Columns("stoitmidFrom").Visible = False
        Me.dgLV.Columns("stoitmidTo").Visible = False
        Me.dgLV.Columns("QtyFromOrg").Visible = False
        Me.dgLV.Columns("QtyTransPrev").Visible = False
        Me.dgLV.Columns("stoitmRowVer64").Visible = False
        Me.dgLV.Columns("ktnidFrom").Visible = False
        Me.dgLV.Columns("ktnidTo").Visible = False

        Me.dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "")
        Me.dgLV.Columns("stoitmName").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("stoitmName").ReadOnly = True

        Me.dgLV.Columns("ktnFrom").HeaderText = mdTools.mdGetLangString(Me.Name, "ktnFrom", "")
        Me.dgLV.Columns("ktnFrom").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("ktnFrom").ReadOnly = True

        Me.dgLV.Columns("QtyFrom").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyFrom", "")
        Me.dgLV.Columns("QtyFrom").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("QtyFrom").DefaultCellStyle.Format = "##0.####"
        Me.dgLV.Columns("QtyFrom").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("QtyFrom").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("QtyFrom").ReadOnly = True


        Me.dgLV.Columns("ktnTo").HeaderText = mdTools.mdGetLangString(Me.Name, "ktnTo", "")
        Me.dgLV.Columns("ktnTo").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("ktnTo").ReadOnly = True

        Me.dgLV.Columns("QtyTo").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyTo", "")
        Me.dgLV.Columns("QtyTo").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("QtyTo").DefaultCellStyle.Format = "##0.####"
        Me.dgLV.Columns("QtyTo").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("QtyTo").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("QtyTo").ReadOnly = True

        Me.dgLV.Columns("QtyTrans").HeaderText = mdTools.mdGetLangString(Me.Name, "QtyTrans", "")
        Me.dgLV.Columns("QtyTrans").SortMode = DataGridViewColumnSortMode.NotSortable
        Me.dgLV.Columns("QtyTrans").DefaultCellStyle.Format = "##0.####"
        Me.dgLV.Columns("QtyTrans").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgLV.Columns("QtyTrans").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter


        Me.dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    Private Sub DispDetail()

        Dim lcSQL As String
        Dim WhereSQL As String = ""
        txtKtnName.Text = _szKtnName
        txtItmName.Text = _szItmName
        ' Matches the item by name, then excludes the destination kitchen so only other kitchens
        ' are offered as sources.
        WhereSQL = " stoitmName =N'" & mdDBUtil.mdSQLMkStr(_szItmName) & "'"
        WhereSQL += " AND  ktnid<>(select ktnid from TKitchen where ktnName=N'" & mdDBUtil.mdSQLMkStr(_szKtnName) & "') "
        ' QtyFrom is the running stock level, the sum of all TStoTrans quantities for that stock
        ' item, or 0 when it has none; the row version is cast to bigint so Save can compare it
        ' later.
        lcSQL = "select stoitmid as stoitmidFrom,stoitmName,ktnName as ktnFrom, ktnid as ktnidFrom, ISNULL((Select SUM(StoTransQty) From TStoTrans Where stoitmid=sia.stoitmid),0) as QtyFrom, CAST(stoitmRowVer  AS bigint) as stoitmRowVer64 " &
        " from VStoItmAcc sia " &
              " where " & WhereSQL &
              " Order by stoitmIndex,stoitmName"
        ' Clearing first means a reload replaces rather than appends rows.
        lcdtList.Clear()
        mdSqlComm.mdSQLFillData(lcSQL, lcdtList, Nothing)

        ' QtyFromOrg keeps the loaded level so QtyFrom can be recomputed from it, and QtyTransPrev
        ' starts at 0 so the first edit adds its whole amount to QtyTo.
        For lintIndex As Integer = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(lintIndex)("ktnTo") = _szKtnName
            lcdtList.Rows(lintIndex)("QtyTo") = _decQtyTo
            lcdtList.Rows(lintIndex)("QtyFromOrg") = lcdtList.Rows(lintIndex)("QtyFrom")
            lcdtList.Rows(lintIndex)("QtyTransPrev") = 0
        Next
        clsLV.LVAutoColumn(Me.dgLV)
    End Sub
    Private Sub dgLV_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        ' An emptied cell is treated as a transfer of 0.
        Dim lcQtyTrans As Decimal = If(IsDBNull(Me.dgLV.Rows(e.RowIndex).Cells("QtyTrans").Value), 0, Me.dgLV.Rows(e.RowIndex).Cells("QtyTrans").Value)
        ' Recomputed from the original level rather than the shown one, so repeated edits don't
        ' accumulate: original 20 and transfer 5 shows 15, then changing to 2 shows 18.
        Me.dgLV.Rows(e.RowIndex).Cells("QtyFrom").Value = Me.dgLV.Rows(e.RowIndex).Cells("QtyFromOrg").Value - lcQtyTrans
        ' All rows share one destination, so QtyTo moves by the change from this row's previous
        ' value in every row: starting at 8, entering 5 gives 13, then changing to 2 adds -3
        ' giving 10.
        For lintIndex As Integer = 0 To lcdtList.Rows.Count - 1
            lcdtList.Rows(lintIndex)("QtyTo") = lcdtList.Rows(lintIndex)("QtyTo") + (lcQtyTrans - Me.dgLV.Rows(e.RowIndex).Cells("QtyTransPrev").Value)
        Next

        ' Stored after the loop so the loop uses the old value for the delta; the next edit of
        ' this row is measured from here.
        Me.dgLV.Rows(e.RowIndex).Cells("QtyTransPrev").Value = lcQtyTrans
    End Sub
    Private Sub dgLV_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Only a text editing control is handled; its non-empty text is replaced by what
        ' mdUtil.mdVal returns for it, so the value committed to the decimal column is that
        ' result.
        If (Me.dgLV.EditingControl Is Nothing) Then Exit Sub
        If (TypeOf Me.dgLV.EditingControl Is System.Windows.Forms.TextBox) Then
            If (Me.dgLV.EditingControl.Text.Length <> 0) Then
                Me.dgLV.EditingControl.Text = mdUtil.mdVal(Me.dgLV.EditingControl.Text)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns True when nothing needed saving or the batch reported success; returns False,
    ''' leaving the grid as is, when the server returns anything else, such as the stale-data
    ''' message.
    ''' </summary>
    Private Function Save() As Boolean
        Dim lcSQLstr As String
        Dim lcCount As Integer
        Dim lcExpr As String
        Dim blnChg As Boolean

        Dim lcdQtyFrom As Decimal = 0
        Dim lcStockIn As String = ""
        Dim lcStockOut As String = ""


        Save = False
        blnChg = False
        ' Only looks for any row with a nonzero QtyTrans; null, Nothing and 0 are all treated as
        ' no transfer.
        For lcCount = Me.dgLV.RowCount - 1 To 0 Step -1
            If (Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value Is DBNull.Value) Then Continue For
            If Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value Is Nothing Then
                Continue For
            Else
                If mdUtil.mdVal(Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value) = 0 Then Continue For
            End If
            blnChg = True
            Exit For
        Next lcCount
        If Not blnChg Then
            _nstoidRef = 0
            Save = True
            Exit Function
        End If
        lcExpr = ""
        lcStockIn = ""
        lcStockOut = ""
        lcSQLstr = ""
        lcSQLstr += " declare @Count int " & vbCrLf
        lcSQLstr += " declare @stoitmidFrom int " & vbCrLf
        lcSQLstr += " declare @stoitmidTo int " & vbCrLf
        lcSQLstr += " declare @StoTransid int " & vbCrLf
        lcSQLstr += " declare @ktnidFrom integer" & vbCrLf
        lcSQLstr += " declare @ktnidTo integer " & vbCrLf
        lcSQLstr += " declare @docUserNameid int " & vbCrLf


        lcSQLstr += " declare @TotalCost money " & vbCrLf
        lcSQLstr += " declare @CostFrom money " & vbCrLf
        lcSQLstr += " declare @CostTo money " & vbCrLf
        lcSQLstr += " declare @NewstoitmMvAvg money " & vbCrLf
        lcSQLstr += " declare @QtyLeft float " & vbCrLf
        lcSQLstr += " declare @QtyTotal float " & vbCrLf

        ' Every loaded row's version is checked, not just edited ones; if any account changed
        ' since loading, the batch returns the localized refresh message before the transaction
        ' starts and nothing is written.
        For lcCount = 0 To lcdtList.Rows.Count - 1
            lcSQLstr += " select @Count=(Select count(*) From TStoItmAcc Where stoitmRowVer=" & lcdtList.Rows(lcCount)("stoitmRowVer64") & ") " & vbCrLf
            lcSQLstr += " if @Count=0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) & "' RETURN END " & vbCrLf
        Next
        ' The next free id is taken once and then incremented after each insert, so each transfer
        ' uses two consecutive ids.
        lcSQLstr += " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
        lcSQLstr += " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(lcSQLstr, "@docUserNameid", glUsrName, False)

        lcSQLstr += " select @TotalCost=0 " & vbCrLf
        ' Skips rows with no transfer using the same tests as the change check above.
        For lcCount = 0 To Me.dgLV.RowCount - 1
            If (Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value Is DBNull.Value) Then Continue For
            If Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value Is Nothing Then
                Continue For
            Else
                If mdUtil.mdVal(Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value) = 0 Then Continue For
            End If

            lcSQLstr += " select @ktnidTo=(select ktnid from TKitchen where ktnName=N'" & mdDBUtil.mdSQLMkStr(_szKtnName) & "')" & vbCrLf

            lcSQLstr += " select @ktnidFrom=(select ktnid from TKitchen where ktnName=N'" & mdDBUtil.mdSQLMkStr(Me.dgLV.Rows(lcCount).Cells("ktnFrom").Value) & "')" & vbCrLf



            lcSQLstr += " select @stoitmidFrom=(" & Me.dgLV.Rows(lcCount).Cells("stoitmidFrom").Value & ")" & vbCrLf
            ' Every inbound movement goes to the single destination item, whichever kitchen it
            ' comes from.
            lcSQLstr += " select @stoitmidTo=(" & _nstoidRef & ")" & vbCrLf
            lcSQLstr += " select @CostFrom=(select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmidFrom)" & vbCrLf
            lcSQLstr += " select @CostTo=(select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmidTo)" & vbCrLf


            ' A negative transfer moves stock back to the source, so the source's average cost is
            ' recalculated instead of the destination's, using the magnitude as the incoming
            ' quantity.
            If Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value < 0 Then
                lcdQtyFrom = -(Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value)



                lcSQLstr += " select @QtyTotal=(@QtyLeft+(" & lcdQtyFrom & "))"
                lcSQLstr += " select @QtyLeft=ISNULL((Select SUM(StoTransQty) From TStoTrans Where stoitmid=@stoitmidFrom),0) " & vbCrLf
                lcSQLstr += " if @QtyLeft<0 BEGIN select @QtyLeft=0 END " & vbCrLf
                lcSQLstr += " select @QtyTotal=(@QtyLeft+(" & lcdQtyFrom & "))"
                ' Weighted average of the existing stock at its cost and the incoming quantity at
                ' the other side's cost; current stock below 0 is counted as 0.
                lcSQLstr += " select @NewstoitmMvAvg=(((@CostFrom*@QtyLeft)+((" & lcdQtyFrom & ") * @CostTo))/@QtyTotal)"

                ' The update is applied only when the result is positive, so a null or
                ' non-positive average leaves TStoItmMvg unchanged.
                lcSQLstr += " if @NewstoitmMvAvg>0 BEGIN " & vbCrLf
                mdSqlTSql.mdSQLTransSet(lcSQLstr, "TStoItmMvg", "stoitmMvAvg=@NewstoitmMvAvg,stoitmCostPrice=@CostFrom", "stoitmid=@stoitmidFrom")
                lcSQLstr += " END " & vbCrLf

            Else


                lcSQLstr += " select @QtyTotal=(@QtyLeft+(" & Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value & "))"

                lcSQLstr += " select @QtyLeft=ISNULL((Select SUM(StoTransQty) From TStoTrans Where stoitmid=@stoitmidTo),0) " & vbCrLf
                lcSQLstr += " if @QtyLeft<0 BEGIN select @QtyLeft=0 END " & vbCrLf

                lcSQLstr += " select @QtyTotal=(@QtyLeft+(" & Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value & "))"
                ' Example: destination holds 10 at cost 2 and 5 arrive at source cost 4, giving
                ' (2*10 + 5*4)/15, about 2.67, with the cost price set to the previous destination
                ' cost.
                lcSQLstr += " select @NewstoitmMvAvg=(((@CostTo*@QtyLeft)+((" & Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value & ") * @CostFrom))/@QtyTotal)"

                lcSQLstr += " if @NewstoitmMvAvg>0 BEGIN " & vbCrLf
                mdSqlTSql.mdSQLTransSet(lcSQLstr, "TStoItmMvg", "stoitmMvAvg=@NewstoitmMvAvg,stoitmCostPrice=@CostTo", "stoitmid=@stoitmidTo")
                lcSQLstr += " END " & vbCrLf
            End If

            lcSQLstr += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf

            ' Outbound row: the transfer is negated against the source item and kitchen at the
            ' source cost; with a negative transfer this becomes a positive quantity.
            lcSQLstr += " VALUES (@StoTransid, -(" & Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value & "), @CostFrom ,@stoitmidFrom,0,0, 0, 0," & mdConst.enumStoTransType.StoTransSrc & ",0,GetDate(),@ktnidFrom,@docUserNameid," & mdConst.gnBchid & " ) " & vbCrLf
            lcSQLstr += " select @StoTransid=@StoTransid + 1; " & vbCrLf

            lcSQLstr += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
            ' Inbound row: the same quantity is added to the destination item and kitchen at the
            ' destination cost, so the pair nets to zero overall.
            lcSQLstr += " VALUES (@StoTransid, " & Me.dgLV.Rows(lcCount).Cells("QtyTrans").Value & ", @CostTo ,@stoitmidTo,0,0, 0, 0," & mdConst.enumStoTransType.StoTransDst & ",0,GetDate(),@ktnidTo,@docUserNameid," & mdConst.gnBchid & " ) " & vbCrLf
            lcSQLstr += " select @StoTransid=@StoTransid + 1; " & vbCrLf

        Next
        lcSQLstr += " COMMIT TRANSACTION " & vbCrLf
        ' Returns 1 only when the whole batch reached the commit; the early stale-data exit
        ' returns a string instead.
        lcSQLstr += " select 1 " & vbCrLf


        mdUtil.mdWait(True)
        ' The wait state is turned off again before the result is examined, whether or not the
        ' save succeeded.
        Dim lcResult As Object = mdSqlComm.mdSQLTransEndRet(lcSQLstr)
        mdUtil.mdWait(False)
        ' An Integer result means the batch completed; any other value is shown to the user as the
        ' error text and Save stays False.
        If TypeOf lcResult Is Integer Then
        Else
            MsgBox(lcResult, MsgBoxStyle.Exclamation)
            Exit Function
        End If
        Save = True
    End Function

End Class
