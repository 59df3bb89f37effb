' Shows the open batch's cash transactions in three read-only grids: cash in, bank-in (held in
' _dtCashOut) and expenses. On load each grid is styled and then bound to its DataTable through a
' DataView. InitListItem defines the table columns, and LoadDetail then merges query rows into
' those same tables, so the bound grids update in place. The grid column lookups need the bound
' columns to exist, so styling and columns must come before the data.
Imports CButtonLib

Public Class dlgChsList
    Dim _dtCashIn As New DataTable
    Dim _dtCashOut As New DataTable
    Dim _dtExp As New DataTable

    ''' <summary>
    ''' Closes the dialog with a Cancel result; nothing is written back.
    ''' </summary>
    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChsView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgChsList))

        InitListStyle(dgLVCashIn)
        InitListStyle(dgLVCashOut)
        InitListStyle(dgLVExp)

        InitListItem(_dtCashIn, dgLVCashIn)
        InitListItem(_dtCashOut, dgLVCashOut)
        InitListItem(_dtExp, dgLVExp)

        LoadDetail()
    End Sub

    Private Sub Form1_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>
    ''' Read-only grids with single-cell selection and wrapped row text; automatic row sizing is
    ''' off, so rows keep a minimum height of 40.
    ''' </summary>
    Private Sub InitListStyle(dgLV As DataGridView)
        With dgLV
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False

            .AllowUserToAddRows = False
            .ReadOnly = True
            .RowTemplate.MinimumHeight = 40
        End With

    End Sub

    ''' <summary>
    ''' The table is passed ByRef, but only its columns change here. The columns must exist before
    ''' binding so that the grid generates one column per field, which the name lookups below rely
    ''' on.
    ''' </summary>
    Private Sub InitListItem(ByRef lcdtList As DataTable, dgLV As DataGridView)
        ' ColTitle
        Dim dv As System.Data.DataView = New System.Data.DataView(lcdtList)
        lcdtList.Columns.Add("MachineName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("chrtrndbid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("chrtrnCreateTime", System.Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("chrtrnUserName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("chrtrnMemo", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("chrtrnType", System.Type.GetType("System.Byte"))
        lcdtList.Columns.Add("chrtrnAmount", System.Type.GetType("System.Decimal"))


        dv.AllowNew = True
        ' Columns are generated from the view here, while AutoGenerateColumns still has its
        ' default value; switching it off afterwards keeps these columns and their settings when
        ' the data changes.
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("chrtrndbid").Visible = False
        dgLV.Columns("chrtrnType").Visible = False

        ' MachineName is shown only when several cashiers are in use.
        If Not clsCommon.IsMultiCashier() Then
            dgLV.Columns("MachineName").Visible = False
        End If

        dgLV.Columns("MachineName").HeaderText = mdGetLangString(Name, "Cashier", "")
        dgLV.Columns("chrtrnUserName").HeaderText = mdGetLangString(Name, "User", "")
        dgLV.Columns("chrtrnMemo").HeaderText = mdGetLangString(Name, "Memo", "")

        dgLV.Columns("chrtrnCreateTime").HeaderText = mdGetLangString(Name, "Time", "")
        dgLV.Columns("chrtrnCreateTime").DefaultCellStyle.Format = mdConst.gszTimeFormat
        dgLV.Columns("chrtrnCreateTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgLV.Columns("chrtrnCreateTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft


        dgLV.Columns("chrtrnAmount").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("chrtrnAmount").HeaderText = mdGetLangString(Name, "Amount", "")
        ' Two decimals with thousands separators, for example -1234.5 shows as -1,234.50.
        dgLV.Columns("chrtrnAmount").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("chrtrnAmount").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("chrtrnAmount").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("chrtrnAmount").SortMode = DataGridViewColumnSortMode.NotSortable

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Fills the three tables for the open batch; with no open batch (-1) the grids stay empty.
    ''' </summary>
    Private Sub LoadDetail()
        Dim dsx As New DataSet
        Dim sSQL As String
        Dim lcOBN As Integer = clsChrCtrl.GetOpenBatchNo()

        If lcOBN = -1 Then Exit Sub

        ' Three SELECT statements are sent as one batch, and each result arrives as its own table
        ' in statement order: cash in (open plus additional cash) first, then expenses, then
        ' bank-in.
        sSQL = " Select * from VChrTrn where chrtrnBatch=" & lcOBN & " and (chrtrnType=" & enumChrType.TypeOpen & " or chrtrnType=" & enumChrType.TypeAdditionalCash & ") Order by chrtrndbid"

        sSQL = sSQL & " Select * from VChrTrn where chrtrnBatch=" & lcOBN & " and chrtrnType=" & enumChrType.TypeExpenses & " Order by chrtrndbid"
        sSQL = sSQL & " Select * from VChrTrn where chrtrnBatch=" & lcOBN & " and chrtrnType=" & enumChrType.TypeBankIn & " Order by chrtrndbid"

        mdSQLFillData(sSQL, dsx, Nothing)

        ' Result 2 (bank-in) goes to the cash-out grid and result 1 (expenses) to the expense
        ' grid. Merge matches columns by name, and fields outside the defined set are not
        ' displayed because column generation is off.
        _dtCashIn.Merge(dsx.Tables(0), False)
        _dtCashOut.Merge(dsx.Tables(2), False)
        _dtExp.Merge(dsx.Tables(1), False)

        Dim i As Integer
        ' Bank-in and expense amounts are sign-flipped for display, for example a stored -50.00
        ' shows as 50.00.
        For i = 0 To _dtCashOut.Rows.Count - 1
            _dtCashOut.Rows(i).Item("chrtrnAmount") = -(_dtCashOut.Rows(i).Item("chrtrnAmount"))
        Next

        For i = 0 To _dtExp.Rows.Count - 1
            _dtExp.Rows(i).Item("chrtrnAmount") = -(_dtExp.Rows(i).Item("chrtrnAmount"))
        Next

        ' Column widths are fitted only after the data arrives, so they match the loaded content.
        clsLV.LVAutoColumn(dgLVCashIn)
        clsLV.LVAutoColumn(dgLVCashOut)
        clsLV.LVAutoColumn(dgLVExp)
    End Sub
End Class
