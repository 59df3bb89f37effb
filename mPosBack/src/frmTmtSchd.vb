''' <summary>
''' Lets the user view and edit attendance schedule rows from TTmAttSchd in two grids: dgLVDef shows
''' the rows with no date, which act as a default week, and dgLVSchd shows the dated rows, newest
''' first. On load, both grids are styled and both DataTables get their columns and are bound
''' through DataViews. DispDetail then fills both tables from one two-query batch, and seeds the
''' default rows from a SQL resource when none exist. Edits go through the dlgTmAttDefSchd dialog
''' and are written to the database with built SQL, then copied into the bound rows instead of
''' reloading. LVRefreshHeader must run after every change to recompute the display-only DOW and
''' WorkDay columns from the stored day number, date and work-day flag.
''' </summary>
Public Class frmTmtSchd

    ''' <summary>
    ''' Backs dgLVDef through a DataView and holds the rows whose tmattschdDate is null, plus the
    ''' derived DOW and WorkDay text columns.
    ''' </summary>
    Public _dtList As New DataTable
    ''' <summary>
    ''' Backs dgLVSchd and holds the dated rows in the descending date order they were loaded in,
    ''' with the same derived columns.
    ''' </summary>
    Public _dtSchd As New DataTable


    ''' <summary>
    ''' The order matters: styles come first, then each table's columns and grid binding, and
    ''' DispDetail last. The merge in DispDetail keeps only columns already defined on the tables,
    ''' and LVRefreshHeader writes into DOW and WorkDay.
    ''' </summary>
    Private Sub frmPmtSchd_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmTmtSchd))

        InitListStyle(dgLVDef)
        InitListStyle(dgLVSchd)

        InitListItem()
        InitListItemSchd()

        DispDetail()
    End Sub

    ''' <summary>
    ''' Gives whichever grid is passed in the same look: fixed sizes, no wrapping, no row headers,
    ''' full-row multi-select, and read-only cells so values are not typed in place.
    ''' </summary>
    Private Sub InitListStyle(dgLVDef As System.Windows.Forms.DataGridView)
        dgLVDef.AutoSizeColumnsMode = Windows.Forms.DataGridViewAutoSizeColumnsMode.None
        dgLVDef.RowsDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False
        dgLVDef.ColumnHeadersDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False
        dgLVDef.RowHeadersVisible = False
        dgLVDef.RowHeadersWidthSizeMode = Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLVDef.AutoSizeRowsMode = Windows.Forms.DataGridViewAutoSizeRowsMode.None
        dgLVDef.RowHeadersDefaultCellStyle.WrapMode = Windows.Forms.DataGridViewTriState.False
        dgLVDef.AllowUserToResizeRows = False
        dgLVDef.SelectionMode = Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        dgLVDef.MultiSelect = True
        dgLVDef.AllowUserToOrderColumns = True
        dgLVDef.StandardTab = False
        dgLVDef.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLVDef.ShowCellToolTips = False
        dgLVDef.AllowUserToDeleteRows = True
        dgLVDef.AllowUserToAddRows = False
        dgLVDef.ReadOnly = True
    End Sub



    ''' <summary>
    ''' Defines the columns of _dtSchd and binds it to dgLVSchd. The grid generates its columns from
    ''' the table schema when DataSource is set, because AutoGenerateColumns is switched off only
    ''' afterwards, and every Columns.Item lookup below relies on those generated names.
    ''' </summary>
    Private Sub InitListItemSchd()

        Dim dv As New DataView(_dtSchd)

        _dtSchd.Columns.Add("tmattschdid", Type.GetType("System.Int32"))
        _dtSchd.Columns.Add("tmattschdDate", Type.GetType("System.DateTime"))
        _dtSchd.Columns.Add("tmattschdDefDOW", Type.GetType("System.Int32"))
        _dtSchd.Columns.Add("DOW", Type.GetType("System.String"))
        ' DOW and WorkDay are display text filled by LVRefreshHeader, while tmattschdWorkDay holds
        ' the stored flag they are derived from.
        _dtSchd.Columns.Add("WorkDay", Type.GetType("System.String"))
        _dtSchd.Columns.Add("tmattschdWorkDay", Type.GetType("System.Boolean"))
        _dtSchd.Columns.Add("tmattschdTimeIn", Type.GetType("System.DateTime"))
        _dtSchd.Columns.Add("tmattschdTimeOut", Type.GetType("System.DateTime"))


        'source
        dv.AllowNew = True
        dgLVSchd.DataSource = dv
        dgLVSchd.AutoGenerateColumns = False


        'rename header 
        dgLVSchd.Columns.Item("tmattschdid").Visible = False
        dgLVSchd.Columns.Item("tmattschdWorkDay").Visible = False
        dgLVSchd.Columns.Item("tmattschdDefDOW").Visible = False
        dgLVSchd.Columns.Item("DOW").HeaderText = "DOW"
        dgLVSchd.Columns.Item("tmattschdTimeIn").HeaderText = mdGetLangString(Me.Name, "mnitmCode", "")
        dgLVSchd.Columns.Item("tmattschdTimeIn").HeaderText = "Time in"
        dgLVSchd.Columns.Item("tmattschdTimeIn").DefaultCellStyle.Format = "HH:mm"
        dgLVSchd.Columns.Item("tmattschdTimeIn").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVSchd.Columns.Item("tmattschdTimeIn").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVSchd.Columns.Item("tmattschdTimeOut").HeaderText = "Time out"
        dgLVSchd.Columns.Item("tmattschdTimeOut").DefaultCellStyle.Format = "HH:mm"
        dgLVSchd.Columns.Item("tmattschdTimeOut").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVSchd.Columns.Item("tmattschdTimeOut").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVSchd.Columns.Item("tmattschdDate").HeaderText = "Date"
        dgLVSchd.Columns.Item("tmattschdDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLVSchd.Columns.Item("WorkDay").HeaderText = "WorkDay"
        dgLVSchd.Columns.Item("WorkDay").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' wingdings font
        Dim baseStyle As DataGridViewCellStyle = dgLVSchd.Columns.Item("WorkDay").DefaultCellStyle
        ' The column's own style may have no font, so the grid font is cloned in to supply the
        ' size and unit for the Wingdings 2 font.
        If baseStyle.Font Is Nothing Then
            baseStyle.Font = dgLVSchd.Font.Clone()
        End If
        Dim myfont As Font = New Font("Wingdings 2", baseStyle.Font.Size, FontStyle.Bold, baseStyle.Font.Unit)
        ' A copy of the column style is built and assigned back whole, so WorkDay keeps its other
        ' settings and gains the symbol font and centering.
        Dim myStyle As New DataGridViewCellStyle(dgLVSchd.Columns.Item("WorkDay").DefaultCellStyle)
        myStyle.Font = myfont
        myStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVSchd.Columns.Item("WorkDay").DefaultCellStyle = myStyle

        ' bgcolor
        dgLVSchd.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub


    ''' <summary>
    ''' Same setup as InitListItemSchd, but for _dtList and dgLVDef. Here tmattschdDate is hidden
    ''' because default rows have no date, and LVRefreshHeader takes DOW from tmattschdDefDOW
    ''' instead.
    ''' </summary>
    Private Sub InitListItem()

        Dim dv As New DataView(_dtList)

        _dtList.Columns.Add("tmattschdid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("tmattschdDefDOW", Type.GetType("System.Int32"))
        _dtList.Columns.Add("DOW", Type.GetType("System.String"))
        _dtList.Columns.Add("WorkDay", Type.GetType("System.String"))
        _dtList.Columns.Add("tmattschdDate", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("tmattschdWorkDay", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("tmattschdTimeIn", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("tmattschdTimeOut", Type.GetType("System.DateTime"))


        'source
        dv.AllowNew = True
        dgLVDef.DataSource = dv
        dgLVDef.AutoGenerateColumns = False


        'rename header 
        dgLVDef.Columns.Item("tmattschdid").Visible = False
        dgLVDef.Columns.Item("tmattschdDate").Visible = False
        dgLVDef.Columns.Item("tmattschdWorkDay").Visible = False
        dgLVDef.Columns.Item("tmattschdDefDOW").Visible = False
        dgLVDef.Columns.Item("DOW").HeaderText = "DOW"
        dgLVDef.Columns.Item("tmattschdTimeIn").HeaderText = mdGetLangString(Me.Name, "mnitmCode", "")
        dgLVDef.Columns.Item("tmattschdTimeIn").HeaderText = "Time in"
        dgLVDef.Columns.Item("tmattschdTimeIn").DefaultCellStyle.Format = "HH:mm"
        dgLVDef.Columns.Item("tmattschdTimeIn").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDef.Columns.Item("tmattschdTimeIn").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDef.Columns.Item("tmattschdTimeOut").HeaderText = "Time out"
        dgLVDef.Columns.Item("tmattschdTimeOut").DefaultCellStyle.Format = "HH:mm"
        dgLVDef.Columns.Item("tmattschdTimeOut").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDef.Columns.Item("tmattschdTimeOut").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVDef.Columns.Item("WorkDay").HeaderText = "WorkDay"
        dgLVDef.Columns.Item("WorkDay").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' wingdings font
        Dim baseStyle As DataGridViewCellStyle = dgLVDef.Columns.Item("WorkDay").DefaultCellStyle
        If baseStyle.Font Is Nothing Then
            baseStyle.Font = dgLVDef.Font.Clone()
        End If
        Dim myfont As Font = New Font("Wingdings 2", baseStyle.Font.Size, FontStyle.Bold, baseStyle.Font.Unit)
        Dim myStyle As New DataGridViewCellStyle(dgLVDef.Columns.Item("WorkDay").DefaultCellStyle)
        myStyle.Font = myfont
        myStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLVDef.Columns.Item("WorkDay").DefaultCellStyle = myStyle

        ' bgcolor
        dgLVDef.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub


    ''' <summary>
    ''' Reloads both tables from one batch of two selects. Result table 0 holds the null-date rows
    ''' for the default week, and result table 1 holds the dated rows, newest first.
    ''' </summary>
    Private Sub DispDetail()
        Dim dsData As New DataSet
        Dim sSQL As String

        sSQL = " select * from TTmAttSchd "
        sSQL += " where tmattschdDate is null "
        sSQL += " select * from TTmAttSchd "
        sSQL += " where tmattschdDate is not null order by tmattschdDate desc "

        ' Both tables are cleared first because no primary key is set on them, so Merge would
        ' otherwise append copies of the rows already present.
        _dtList.Clear()
        _dtSchd.Clear()
        mdSQLFillData(sSQL, dsData, Nothing)

        ' MissingSchemaAction.Ignore keeps only the columns defined in InitListItem and
        ' InitListItemSchd and drops any other column the select returns. With preserveChanges
        ' False, the incoming values win.
        _dtList.Merge(dsData.Tables(0), False, MissingSchemaAction.Ignore)
        _dtSchd.Merge(dsData.Tables(1), False, MissingSchemaAction.Ignore)

        ' If there are no default rows yet, the seeding script from resources is appended to the
        ' batch and run, and DispDetail then calls itself to load the new rows. Execution passes
        ' this block only once the default list is non-empty.
        If _dtList.Rows.Count = 0 Then
            Dim dtData As New DataTable
            sSQL += My.Resources.SQL_InitTmtSchd

            mdSQLFillData(sSQL, dtData, Nothing)

            DispDetail()
            Exit Sub
        End If
        ' The derived columns are filled before sizing, so LVAutoColumn measures the day names and
        ' marks.
        LVRefreshHeader()
        LVAutoColumn(dgLVDef)

    End Sub

    ''' <summary>
    ''' Recomputes the display columns of every row in both tables. Call it after each load or edit,
    ''' because nothing else keeps DOW and WorkDay in step with the stored values.
    ''' </summary>
    Private Sub LVRefreshHeader()
        ' The reference date falls on a Monday, so tmattschdDefDOW 1 adds 0 days and gives
        ' Monday's name, and 3 adds 2 days and gives Wednesday's, in the current culture's
        ' language.
        Dim sday As New DateTime(2012, 10, 1)

        dgLVSchd.SuspendLayout()
        dgLVDef.SuspendLayout()

        For i = 0 To _dtList.Rows.Count - 1
            ' WorkDay gets the letter P only for a stored True; DBNull and False both give an
            ' empty cell. The letter is drawn in the column's Wingdings 2 font.
            If Not IsDBNull(_dtList.Rows(i)("tmattschdWorkDay")) AndAlso _dtList.Rows(i)("tmattschdWorkDay") = True Then
                _dtList.Rows(i)("WorkDay") = "P"
            Else
                _dtList.Rows(i)("WorkDay") = ""
            End If
            _dtList.Rows(i)("DOW") = sday.AddDays(_dtList.Rows(i)("tmattschdDefDOW") - 1).ToString("dddd")
        Next

        For i = 0 To _dtSchd.Rows.Count - 1
            If Not IsDBNull(_dtSchd.Rows(i)("tmattschdWorkDay")) AndAlso _dtSchd.Rows(i)("tmattschdWorkDay") = True Then
                _dtSchd.Rows(i)("WorkDay") = "P"
            Else
                _dtSchd.Rows(i)("WorkDay") = ""
            End If
            ' Dated rows take the weekday name from their own tmattschdDate, not from
            ' tmattschdDefDOW.
            _dtSchd.Rows(i)("DOW") = CDate(_dtSchd.Rows(i)("tmattschdDate")).ToString("dddd")
        Next

        dgLVSchd.Refresh()
        dgLVDef.Refresh()
        dgLVSchd.ResumeLayout()
        dgLVDef.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Edits one default-week row. The dialog opens with _bDef True, shows the weekday name as
    ''' text, and preloads the times only when the row is a work day.
    ''' </summary>
    Private Sub dgLVDef_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLVDef.CellDoubleClick
        Dim editform As New dlgTmAttDefSchd
        Dim day As DateTime
        editform._bDef = True
        day = New DateTime(2012, 10, 1)
        editform.txtDOW.Text = day.AddDays(dgLVDef.SelectedRows(0).Cells("tmattschdDefDOW").Value - 1).ToString("dddd")
        editform.ckWorkDay.Checked = dgLVDef.SelectedRows(0).Cells("tmattschdWorkDay").Value
        If editform.ckWorkDay.Checked Then
            editform.dpTimeIn.Value = dgLVDef.SelectedRows(0).Cells("tmattschdTimeIn").Value
            editform.dpTimeOut.Value = dgLVDef.SelectedRows(0).Cells("tmattschdTimeOut").Value
        End If

        If editform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim dtData As New DataTable
            Dim sSQL As String


            ' Inside each branch the If over ckWorkDay has a fixed result: 1 here and 0 in the
            ' Else branch, which also stores null times.
            If editform.ckWorkDay.Checked Then
                sSQL = " update TTmAttSchd" _
                   & " set tmattschdWorkDay=" & If(editform.ckWorkDay.Checked, 1, 0) _
                   & ",tmattschdTimeIn=" & mdSQLDateTime(editform.dpTimeIn.Value, True) _
                   & ",tmattschdTimeOut=" & mdSQLDateTime(editform.dpTimeOut.Value, True) _
                   & "  where tmattschdid=" & dgLVDef.SelectedRows(0).Cells("tmattschdid").Value
            Else
                sSQL = " update TTmAttSchd" _
                  & " set tmattschdWorkDay=" & If(editform.ckWorkDay.Checked, 1, 0) _
                  & ",tmattschdTimeIn=null" _
                  & ",tmattschdTimeOut=null" _
                  & "  where tmattschdid=" & dgLVDef.SelectedRows(0).Cells("tmattschdid").Value
            End If

            ' After the update, the same values are written into the selected grid row, which
            ' passes through the DataView into _dtList, so the grid matches the database without a
            ' reload.
            mdSQLFillData(sSQL, dtData, Nothing)
            If editform.ckWorkDay.Checked Then
                dgLVDef.SelectedRows(0).Cells("tmattschdTimeIn").Value = editform.dpTimeIn.Value
                dgLVDef.SelectedRows(0).Cells("tmattschdTimeOut").Value = editform.dpTimeOut.Value
            Else
                dgLVDef.SelectedRows(0).Cells("tmattschdTimeIn").Value = DBNull.Value
                dgLVDef.SelectedRows(0).Cells("tmattschdTimeOut").Value = DBNull.Value
            End If
            dgLVDef.SelectedRows(0).Cells("tmattschdWorkDay").Value = editform.ckWorkDay.Checked
            LVRefreshHeader()
        End If
        editform.Dispose()
    End Sub

    ''' <summary>
    ''' Same flow as the default grid, but with _bDef False, and the row's date is also loaded into
    ''' the dialog and saved back. Dates go through mdSQLDateTime with False, times with True.
    ''' </summary>
    Private Sub dgLVSchd_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLVSchd.CellDoubleClick
        ' Without a selection, SelectedRows(0) below would fail, so the handler stops here.
        If dgLVSchd.SelectedRows.Count = 0 Then Exit Sub
        Dim editform As New dlgTmAttDefSchd
        Dim day As DateTime
        editform._bDef = False
        day = New DateTime(2012, 10, 1)
        editform.dpDate.Value = dgLVSchd.SelectedRows(0).Cells("tmattschdDate").Value
        editform.ckWorkDay.Checked = dgLVSchd.SelectedRows(0).Cells("tmattschdWorkDay").Value
        If editform.ckWorkDay.Checked Then
            editform.dpTimeIn.Value = dgLVSchd.SelectedRows(0).Cells("tmattschdTimeIn").Value
            editform.dpTimeOut.Value = dgLVSchd.SelectedRows(0).Cells("tmattschdTimeOut").Value
        End If

        If editform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim dtData As New DataTable
            Dim sSQL As String

            If editform.ckWorkDay.Checked Then
                sSQL = " update TTmAttSchd" _
                   & " set tmattschdWorkDay=" & If(editform.ckWorkDay.Checked, 1, 0) _
                   & ",tmattschdTimeIn=" & mdSQLDateTime(editform.dpTimeIn.Value, True) _
                   & ",tmattschdTimeOut=" & mdSQLDateTime(editform.dpTimeOut.Value, True) _
                   & ",tmattschdDate=" & mdSQLDateTime(editform.dpDate.Value, False) _
                   & "  where tmattschdid=" & dgLVSchd.SelectedRows(0).Cells("tmattschdid").Value
            Else
                sSQL = " update TTmAttSchd" _
                  & " set tmattschdWorkDay=" & If(editform.ckWorkDay.Checked, 1, 0) _
                  & ",tmattschdTimeIn=null" _
                  & ",tmattschdTimeOut=null" _
                  & ",tmattschdDate=" & mdSQLDateTime(editform.dpDate.Value, False) _
                  & "  where tmattschdid=" & dgLVSchd.SelectedRows(0).Cells("tmattschdid").Value
            End If

            mdSQLFillData(sSQL, dtData, Nothing)
            If editform.ckWorkDay.Checked Then
                dgLVSchd.SelectedRows(0).Cells("tmattschdTimeIn").Value = editform.dpTimeIn.Value
                dgLVSchd.SelectedRows(0).Cells("tmattschdTimeOut").Value = editform.dpTimeOut.Value
            Else
                dgLVSchd.SelectedRows(0).Cells("tmattschdTimeIn").Value = DBNull.Value
                dgLVSchd.SelectedRows(0).Cells("tmattschdTimeOut").Value = DBNull.Value
            End If
            dgLVSchd.SelectedRows(0).Cells("tmattschdWorkDay").Value = editform.ckWorkDay.Checked
            ' LVRefreshHeader then renames DOW from the new date. The row keeps its place in the
            ' unsorted view even if the new date breaks the descending order.
            dgLVSchd.SelectedRows(0).Cells("tmattschdDate").Value = editform.dpDate.Value
            LVRefreshHeader()
        End If
        editform.Dispose()
    End Sub

    ''' <summary>
    ''' Adds a dated row. The dialog starts at tomorrow as a work day from 09:00 to 17:00, the same
    ''' HH:mm form the grid shows.
    ''' </summary>
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        Dim editform As New dlgTmAttDefSchd
        Dim day As DateTime
        editform._bDef = False
        day = New DateTime(2012, 10, 1)
        editform.dpDate.Value = Now.AddDays(1)
        editform.dpTimeIn.Value = New DateTime(2010, 1, 1, 9, 0, 0)
        editform.dpTimeOut.Value = New DateTime(2010, 1, 1, 17, 0, 0)
        editform.ckWorkDay.Checked = True

        If editform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim dtData As New DataTable
            Dim sSQL As String

            ' The batch inserts the row, reads the new identity into @id through @@IDENTITY and
            ' selects that row back. _dtSchd itself is the fill target, so the returned row
            ' reaches the bound table, and LVRefreshHeader then fills its DOW and WorkDay.
            sSQL = " declare @id int " & vbCrLf
            sSQL += " Insert INTO TTmAttSchd (tmattschdWorkDay,tmattschdTimeIn,tmattschdTimeOut,tmattschdDate) " _
                  & " VALUES(" & If(editform.ckWorkDay.Checked, 1, 0) _
                  & "," & mdSQLDateTime(editform.dpTimeIn.Value, True) _
                  & "," & mdSQLDateTime(editform.dpTimeOut.Value, True) _
                  & "," & mdSQLDateTime(editform.dpDate.Value, False) _
                  & ")"
            sSQL += " select @id=CAST(@@IDENTITY  as int)  " & vbCrLf
            sSQL += " select * from TTmAttSchd where tmattschdid=@id "

            mdSQLFillData(sSQL, _dtSchd, Nothing)
            LVRefreshHeader()
        End If
        editform.Dispose()
    End Sub

    ''' <summary>
    ''' Deletes only the first selected schedule row, even though the grid allows several rows to be
    ''' selected.
    ''' </summary>
    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        Dim dtData As New DataTable
        Dim sSQL As String

        ' Does nothing when no row is selected.
        If dgLVSchd.SelectedRows.Count = 0 Then Exit Sub
        sSQL = " delete from TTmAttSchd where tmattschdid=" & dgLVSchd.SelectedRows(0).Cells("tmattschdid").Value

        mdSQLFillData(sSQL, dtData, Nothing)
        ' The database row is removed first, then its row in _dtSchd, which the grid follows, so
        ' no reload is needed.
        _dtSchd.Rows.Remove(CType(dgLVSchd.SelectedRows(0).DataBoundItem, DataRowView).Row)

    End Sub
End Class
