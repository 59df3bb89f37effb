''' <summary>
''' Adds or edits one promotion schedule: the header (TPmtSchdHdr: name, dates, hours, weekdays,
''' member conditions and either item pricing or a buy/free scheme of TPmtSchdRef) and its items
''' (TPmtSchdDtl, edited through dlgPmtSchdDtl), as the POS reads them back through VPmtSchdDtl.
''' _pmtschdhdrid 0 adds a schedule. The head office (gnBchid 9999) writes it for every branch.
''' </summary>
Public Class dlgPmtSchdInfo
    ''' <summary>
    ''' 0 adds a schedule; after a successful Save it holds the id the database returned, which the
    ''' caller can read after OK.
    ''' </summary>
    Public _pmtschdhdrid As Integer = 0

    ''' <summary>
    ''' The lines in memory, bound to the grid and handed to dlgPmtSchdDtl, which edits or adds rows
    ''' in this same table; nothing reaches the database until Save.
    ''' </summary>
    Private _dtDtl As New dsCom.TPmtSchdDtlDataTable
    ''' <summary>
    ''' Save builds both the insert's column list and the order of its parameters from this array,
    ''' so they always line up; each name must be a column of _dtDtl and of TPmtSchdDtl.
    ''' </summary>
    Private Shared ReadOnly _arrDtlCol() As String = {"mncatid", "mnitmid", "stoitmid", "itmgrpid", "itmtypeid", "stoitmCatid", "pmtschdItmType", "pmtschdItmPricingType", _
        "pmtschdItmPriceBookQty1", "pmtschdItmPriceBookPrice1", "pmtschdItmPriceBookQty2", "pmtschdItmPriceBookPrice2", "pmtschdItmPriceBookQty3", "pmtschdItmPriceBookPrice3", _
        "pmtschdItmPriceBookQty4", "pmtschdItmPriceBookPrice4", "pmtschdItmSinglePrice", "pmtschdItmPriceBookUseDiscount", "pmtschdItmSinglePriceUseDiscount", "pmtschdAllItem"}

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPmtSchdInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgPmtSchdInfo))
        ' Index = pmtschdhdrGender: 1 and 2 narrow a member promotion to one gender.
        cbGender.Items.AddRange(New String() {"All", "Male", "Female"})
        cbGender.SelectedIndex = 0
        ' Scheme 0 prices the items themselves; any other is a buy/free scheme.
        cbPmtRef.DisplayMember = "pmtschdrefName"
        cbPmtRef.ValueMember = "pmtschdrefid"
        ' The fixed row 0 stands for pricing the items themselves and sorts ahead of any positive
        ' scheme id.
        cbPmtRef.DataSource = mdSqlComm.mdSQLFillParam(" SELECT 0 AS pmtschdrefid, N'Item Price' AS pmtschdrefName UNION ALL SELECT pmtschdrefid, pmtschdrefName FROM TPmtSchdRef WHERE bchid=@p0 ORDER BY pmtschdrefid ", gnBchid).Tables(0)

        ckActive.Checked = True
        dpDateFrom.Value = Today
        ' A new schedule defaults to active from today for one month, with both times at midnight
        ' and every weekday ticked.
        dpDateTo.Value = Today.AddMonths(1)
        dpTimeFrom.Value = Today
        dpTimeTo.Value = Today
        For Each ck As CheckBox In DowBoxes()
            ck.Checked = True
        Next

        dgLV.AllowUserToAddRows = False
        ' The grid is read-only; lines change only through the Add, Edit and Delete buttons.
        dgLV.ReadOnly = True
        dgLV.RowHeadersVisible = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        ' The shown columns are moved ahead of the ids, in this order, before the grid makes its columns
        ' from the table: Mono's grid scrolls by the widths of all columns before a column, hidden ones too.
        Dim arrShow() As String = {"DispType", "DispName", "pmtschdItmSinglePriceUseDiscount", "pmtschdItmSinglePrice", "pmtschdItmPriceBookUseDiscount", _
            "pmtschdItmPriceBookQty1", "pmtschdItmPriceBookPrice1", "pmtschdItmPriceBookQty2", "pmtschdItmPriceBookPrice2", _
            "pmtschdItmPriceBookQty3", "pmtschdItmPriceBookPrice3", "pmtschdItmPriceBookQty4", "pmtschdItmPriceBookPrice4"}
        For i As Integer = 0 To arrShow.Length - 1
            ' SetOrdinal(i) moves each listed column to position i, so after the loop the shown
            ' columns are 0 to 12 in arrShow order and the ids follow.
            _dtDtl.Columns(arrShow(i)).SetOrdinal(i)
        Next
        dgLV.DataSource = _dtDtl
        For Each col As DataGridViewColumn In dgLV.Columns
            ' Every column not listed is hidden; each shown header is the language string keyed by
            ' the form's name and the column name.
            col.Visible = arrShow.Contains(col.Name)
            If col.Visible Then col.HeaderText = mdTools.mdGetLangString(Me.Name, col.Name)
        Next

        ' Only the head office (9999) or branch id 0 may save; any other branch can view a
        ' schedule but OK stays disabled, so only Cancel closes.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then OK_Button.Enabled = False
        If _pmtschdhdrid <> 0 Then DispDetail()
        Call clsLV.LVAutoColumn(dgLV)
    End Sub

    Private Function DowBoxes() As CheckBox()
        ' The order matters: index i is the weekday value 1 << i in pmtschdhdrDOW, so ckDow1 is 1
        ' and ckDow7 is 64.
        Return New CheckBox() {ckDow1, ckDow2, ckDow3, ckDow4, ckDow5, ckDow6, ckDow7}
    End Function

    Private Sub DispDetail()
        ' Save writes one header row per branch under the same id, so this prefers the current
        ' branch's row and otherwise takes another branch's copy.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam(" SELECT TOP 1 * FROM TPmtSchdHdr WHERE pmtschdhdrid=@p0 ORDER BY CASE WHEN bchid=@p1 THEN 0 ELSE 1 END ", _pmtschdhdrid, gnBchid)
        ' An id with no header row leaves the defaults set at Load.
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub
        Dim dr As DataRow = ds.Tables(0).Rows(0)
        txtName.Text = dr("pmtschdhdrName").ToString
        ckActive.Checked = Not IsDBNull(dr("pmtschdhdrActive")) AndAlso CBool(dr("pmtschdhdrActive"))
        If Not IsDBNull(dr("pmtschdhdrDateFrom")) Then dpDateFrom.Value = dr("pmtschdhdrDateFrom")
        If Not IsDBNull(dr("pmtschdhdrDateTo")) Then dpDateTo.Value = dr("pmtschdhdrDateTo")
        ' Only the time of day is kept from the stored value, and it is put on today's date for
        ' the picker.
        If Not IsDBNull(dr("pmtschdhdrTimeFrom")) Then dpTimeFrom.Value = Today.Add(CDate(dr("pmtschdhdrTimeFrom")).TimeOfDay)
        If Not IsDBNull(dr("pmtschdhdrTimeTo")) Then dpTimeTo.Value = Today.Add(CDate(dr("pmtschdhdrTimeTo")).TimeOfDay)
        ' pmtschdhdrDOW: bit 1 Monday up to bit 64 Sunday.
        Dim nDOW As Integer = CInt(mdUtil.mdVal(dr("pmtschdhdrDOW")))
        Dim arrCk() As CheckBox = DowBoxes()
        For i As Integer = 0 To 6
            ' For example, nDOW 65 (1 + 64) ticks ckDow1 and ckDow7 and clears the other five.
            arrCk(i).Checked = (nDOW And (1 << i)) <> 0
        Next
        cbPmtRef.SelectedValue = CInt(mdUtil.mdVal(dr("pmtschdrefid")))
        ckIsMbrPmt.Checked = Not IsDBNull(dr("pmtschdhdrIsMbrPmt")) AndAlso CBool(dr("pmtschdhdrIsMbrPmt"))
        ' The gender is clamped to 0..2, so a stored value outside the three items still gives a
        ' valid index.
        cbGender.SelectedIndex = Math.Min(2, Math.Max(0, CInt(mdUtil.mdVal(dr("pmtschdhdrGender")))))
        dpBirthFrom.Checked = Not IsDBNull(dr("pmtschdhdrBirthDateFrom"))
        ' An unticked birth picker means no limit; Save then writes NULL for it.
        If dpBirthFrom.Checked Then dpBirthFrom.Value = dr("pmtschdhdrBirthDateFrom")
        dpBirthTo.Checked = Not IsDBNull(dr("pmtschdhdrBirthDateTo"))
        If dpBirthTo.Checked Then dpBirthTo.Value = dr("pmtschdhdrBirthDateTo")

        ' DispName is the name of what the line points at, by its type (dlgPmtSchdDtl.enumPmtItemType).
        Dim dtDtl As DataTable = mdSqlComm.mdSQLFillParam(" SELECT d.*, CASE d.pmtschdItmType " & _
            " WHEN 1 THEN (SELECT TOP 1 stoitmName FROM TStoItmAcc WHERE stoitmid=d.stoitmid AND bchid=d.bchid) " & _
            " WHEN 2 THEN (SELECT TOP 1 stoitmCatName FROM TStoItmCat WHERE stoitmCatid=d.stoitmCatid AND bchid=d.bchid) " & _
            " WHEN 3 THEN (SELECT TOP 1 itmtypeName FROM TItmType WHERE itmtypeid=d.itmtypeid AND bchid=d.bchid) " & _
            " WHEN 4 THEN (SELECT TOP 1 itmgrpName FROM TItmGrp WHERE itmgrpid=d.itmgrpid AND bchid=d.bchid) " & _
            " WHEN 5 THEN (SELECT TOP 1 mnitmName FROM TMnItem WHERE mnitmid=d.mnitmid AND bchid=d.bchid) " & _
            " WHEN 6 THEN (SELECT TOP 1 mncatName FROM TMnCat WHERE mncatid=d.mncatid AND bchid=d.bchid) " & _
            " ELSE N'All Item' END AS DispName FROM TPmtSchdDtl d WHERE d.pmtschdhdrid=@p0 AND d.bchid=@p1 ORDER BY d.pmtschddtlid ", _
            _pmtschdhdrid, dr("bchid")).Tables(0)
        ' The lines are read from the branch of the header row found above (dr("bchid")), which
        ' may differ from gnBchid; only columns both tables share are copied, and DispType is
        ' filled next.
        For Each drSrc As DataRow In dtDtl.Rows
            Dim drNew As dsCom.TPmtSchdDtlRow = _dtDtl.NewTPmtSchdDtlRow
            For Each col As DataColumn In _dtDtl.Columns
                If dtDtl.Columns.Contains(col.ColumnName) Then drNew(col.ColumnName) = drSrc(col.ColumnName)
            Next
            drNew.DispType = dlgPmtSchdDtl.GetTypeName(CInt(mdUtil.mdVal(drSrc("pmtschdItmType"))))
            _dtDtl.Rows.Add(drNew)
        Next
        ' Loaded rows become Unchanged, so a later Delete marks them Deleted instead of removing
        ' them; Save's CurrentRows filter leaves them out in both cases.
        _dtDtl.AcceptChanges()
    End Sub

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Call EditDtl(Nothing)
    End Sub

    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click, dgLV.DoubleClick
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        ' The grid row's DataRowView gives the typed row itself, which dlgPmtSchdDtl edits in
        ' place.
        Call EditDtl(CType(CType(dgLV.CurrentRow.DataBoundItem, DataRowView).Row, dsCom.TPmtSchdDtlRow))
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        If dgLV.CurrentRow Is Nothing Then Exit Sub
        ' The row is only marked here; the database is untouched until OK, and Cancel drops the
        ' change along with the rest.
        CType(dgLV.CurrentRow.DataBoundItem, DataRowView).Row.Delete()
    End Sub

    ''' <summary>
    ''' drDtl Nothing adds a line; dlgPmtSchdDtl puts a new line into _dtDtl itself.
    ''' </summary>
    Private Sub EditDtl(ByVal drDtl As dsCom.TPmtSchdDtlRow)
        Dim dlg As New dlgPmtSchdDtl
        dlg._dtPmtSchdDtl = _dtDtl
        dlg._dr = drDtl
        dlg._bNew = (drDtl Is Nothing)
        dlg._nBchid = gnBchid
        dlg._bIsMbrPmt = ckIsMbrPmt.Checked
        ' The line dialog is told a buy/free scheme is in use when the selected scheme id is not
        ' 0; it reads the combo at the moment the dialog opens.
        dlg._bIsBuyFreePmt = (CInt(mdUtil.mdVal(cbPmtRef.SelectedValue)) <> 0)
        dlg.ShowDialog(Me)
        ' An added or edited line may be longer than the columns were sized for at Load.
        Call clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Replaces the schedule and its lines for each branch it is written to. A new schedule gets the
    ''' highest pmtschdhdrid plus one; the lines are numbered from 1 in list order.
    ''' </summary>
    Private Function Save() As Boolean
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "PromotionNameCannotEmpty", "Promotion Name Cannot Empty"), MsgBoxStyle.Exclamation)
            Return False
        End If
        If dpDateFrom.Value.Date > dpDateTo.Value.Date Then
            MsgBox(mdTools.mdGetLangString("Global", "DateFromCannotAfterDateTo", "Date From Cannot Be After Date To"), MsgBoxStyle.Exclamation)
            Return False
        End If
        ' CurrentRows leaves out deleted lines; their order here becomes the line numbers written
        ' below.
        Dim arrRow() As DataRow = _dtDtl.Select("", "", DataViewRowState.CurrentRows)
        If arrRow.Length = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItem", "No Item"), MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim lstBchid As New List(Of Integer)
        If gnBchid = 9999 Then
            ' The head office writes one copy for each bchinfoid listed under bchid 9999; if that
            ' query returns no rows, no branch's rows are deleted or inserted.
            For Each dr As DataRow In mdSqlComm.mdSQLFillParam(" SELECT bchinfoid FROM TBchInfo WHERE bchid=9999 ").Tables(0).Rows
                lstBchid.Add(dr("bchinfoid"))
            Next
        Else
            lstBchid.Add(gnBchid)
        End If

        Dim nDOW As Integer = 0
        Dim arrCk() As CheckBox = DowBoxes()
        For i As Integer = 0 To 6
            ' For example, with only ckDow1 and ckDow7 ticked, nDOW is 1 Or 64 = 65.
            If arrCk(i).Checked Then nDOW = nDOW Or (1 << i)
        Next
        ' Entries 0 to 12 are @p0 to @p12 and must stay in the order of the header insert's VALUES
        ' list. Times go on 1900-01-01 with seconds dropped, so 14:35:20 is stored as 1900-01-01
        ' 14:35.
        Dim lstPrm As New List(Of Object) From {_pmtschdhdrid, txtName.Text.Trim, ckActive.Checked, dpDateFrom.Value.Date, dpDateTo.Value.Date, _
            New DateTime(1900, 1, 1).Add(New TimeSpan(dpTimeFrom.Value.Hour, dpTimeFrom.Value.Minute, 0)), _
            New DateTime(1900, 1, 1).Add(New TimeSpan(dpTimeTo.Value.Hour, dpTimeTo.Value.Minute, 0)), _
            nDOW, ckIsMbrPmt.Checked, CInt(mdUtil.mdVal(cbPmtRef.SelectedValue)), cbGender.SelectedIndex, _
            If(dpBirthFrom.Checked, CObj(dpBirthFrom.Value.Date), Nothing), If(dpBirthTo.Checked, CObj(dpBirthTo.Value.Date), Nothing)}

        ' Each line's values are parameters once; every branch's inserts use the same ones.
        Dim lstDtlVal As New List(Of String)
        For n As Integer = 0 To arrRow.Length - 1
            Dim szVal As String = (n + 1).ToString
            For Each szCol As String In _arrDtlCol
                szVal &= ",@p" & lstPrm.Count
                lstPrm.Add(If(IsDBNull(arrRow(n)(szCol)), Nothing, arrRow(n)(szCol)))
            Next
            lstDtlVal.Add(szVal)
        Next

        ' An existing id is kept; a new one is MAX + 1 over every branch, taken inside the
        ' transaction, so each branch's copy gets the same id.
        Dim szSQL As String = " DECLARE @id int " & vbCrLf & " SET @id=@p0 " & vbCrLf & " BEGIN TRANSACTION " & vbCrLf & _
                              " IF @id=0 SET @id=ISNULL((SELECT MAX(pmtschdhdrid) FROM TPmtSchdHdr),0)+1 " & vbCrLf
        For Each nBchid As Integer In lstBchid
            ' Branch ids come after all line parameters; with two lines, the first branch is @p53.
            Dim szBch As String = "@p" & lstPrm.Count
            lstPrm.Add(nBchid)
            ' Deleting and then inserting replaces the branch's header and every line, so removed
            ' lines vanish and the rest are renumbered from 1.
            szSQL &= " DELETE FROM TPmtSchdHdr WHERE pmtschdhdrid=@id AND bchid=" & szBch & vbCrLf & _
                     " DELETE FROM TPmtSchdDtl WHERE pmtschdhdrid=@id AND bchid=" & szBch & vbCrLf & _
                     " INSERT INTO TPmtSchdHdr(pmtschdhdrid,pmtschdhdrName,pmtschdhdrActive,pmtschdhdrDateFrom,pmtschdhdrDateTo,pmtschdhdrTimeFrom,pmtschdhdrTimeTo,pmtschdhdrDOW," & _
                     "pmtschdhdrIsMbrPmt,pmtschdrefid,pmtschdhdrGender,pmtschdhdrBirthDateFrom,pmtschdhdrBirthDateTo,bchid) VALUES(@id,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12," & szBch & ")" & vbCrLf
            For Each szVal As String In lstDtlVal
                ' szVal is split at its first comma to put @id after the line number: "1,@p13,..."
                ' becomes "1,@id,@p13,...", matching pmtschddtlid, pmtschdhdrid and then the
                ' _arrDtlCol columns.
                szSQL &= " INSERT INTO TPmtSchdDtl(pmtschddtlid,pmtschdhdrid," & String.Join(",", _arrDtlCol) & ",bchid) VALUES(" & szVal.Substring(0, szVal.IndexOf(","c)) & ",@id" & szVal.Substring(szVal.IndexOf(","c)) & "," & szBch & ")" & vbCrLf
            Next
        Next
        ' Both calls come before COMMIT is appended, so anything they add to the batch runs inside
        ' the transaction.
        mdDBUpdateChangeTable(szSQL, "TPmtSchdHdr", "")
        mdDBUpdateChangeTable(szSQL, "TPmtSchdDtl", "")
        szSQL &= " COMMIT TRANSACTION " & vbCrLf & " SELECT @id "

        Try
            ' The batch ends with SELECT @id, so the first cell is the id that was saved.
            _pmtschdhdrid = mdSqlComm.mdSQLFillParam(szSQL, lstPrm.ToArray).Tables(0).Rows(0)(0)
        Catch ex As Exception
            ' On an error the message is shown, Save returns False and the dialog stays open with
            ' its entries.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        Return True
    End Function
End Class
