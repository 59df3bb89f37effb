' Lists payment schedule headers from TPmtSchdHdr in the dgLV grid and lets the user add, open or
' delete them. On load the form styles the grid, adds typed columns to _dtList and binds the grid
' to a view over that table. DispDetail then fills the table from the database. The add and edit
' dialogs trigger the same reload when they return OK. Deletion removes a header and its
' TPmtSchdDtl rows in one SQL batch, then drops the selected grid row instead of reloading.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Drawing.Printing

Public Class frmPmtSchd

    ''' <summary>
    ''' _dtList keeps one schema for the life of the form: InitListItem adds its columns once, and
    ''' DispDetail only clears and refills its rows, so the grid binding built on it stays valid.
    ''' </summary>
    Public _dtList As New DataTable
    Dim _bFirstLoad As Boolean = True


    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click


        Dim dlg As New dlgPmtSchdInfo
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail()
        End If

    End Sub

    Private Sub btEdit_Click(sender As System.Object, e As System.EventArgs) Handles btEdit.Click
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        Dim dlg As New dlgPmtSchdInfo
        ' Only the first selected row is used, even though MultiSelect is on; the dialog receives
        ' that header's id, while btAdd leaves _pmtschdhdrid unset.
        dlg._pmtschdhdrid = dgLV.SelectedRows(0).Cells("pmtschdhdrid").Value
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Call DispDetail()
        End If
    End Sub


    Private Sub frmPmtSchd_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(frmPmtSchd))

        ' Add and Delete stay visible only when gnBchid is 9999 or 0; every other branch can still
        ' open schedules through btEdit, captioned View.
        If gnBchid = 9999 Or gnBchid = 0 Then
            btAdd.Visible = True
            btDel.Visible = True
        Else
            btAdd.Visible = False
            btDel.Visible = False
            btEdit.Text = "View"
        End If


        ' InitListItem must run before DispDetail, because the grid columns that InitListItem
        ' hides and renames by name exist only once the typed columns are added and bound.
        Call InitListStyle()
        Call InitListItem()

        _bFirstLoad = True

        lbBch.Visible = False
        sluBch.Visible = False

        Call DispDetail()

        _bFirstLoad = False

    End Sub
    
    Private Sub DispDetail()
        Dim sSql As String
        
        Dim sCriteria As String = ""
        If sCriteria <> "" Then sCriteria = " WHERE " & sCriteria
        _dtList.Clear()
                ' The subquery takes the branch name whose bchinfoid matches the row's bchid,
                ' limited to TBchInfo rows with the current gnBchid; with no match, BranchName is
                ' null. sCriteria is always empty here, so every header is listed, ordered by
                ' name.
                sSql = " SELECT pmtschdhdrid,pmtschdhdrName,pmtschdhdrActive,pmtschdhdrDateFrom,pmtschdhdrDateTo,bchid, " & _
                       " (SELECT bchinfoName FROM TBchInfo WHERE TBchInfo.bchinfoid=TPmtSchdHdr.bchid AND TBchInfo.bchid=" & gnBchid & ")" & _
                       " as BranchName FROM TPmtSchdHdr " & sCriteria & " order by pmtschdhdrName"
        mdSQLFillData(sSql, _dtList, Nothing)
        Call LVAutoColumn(dgLV)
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
        dgLV.ReadOnly = True
    End Sub
    Private Sub InitListItem()
        Dim dvList As New DataView(_dtList)

        _dtList.Columns.Add("pmtschdhdrid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("pmtschdhdrActive", Type.GetType("System.String"))
        _dtList.Columns.Add("pmtschdhdrName", Type.GetType("System.String"))
        _dtList.Columns.Add("pmtschdhdrDateFrom", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("pmtschdhdrDateTo", Type.GetType("System.DateTime"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("BranchName", Type.GetType("System.String"))

        dvList.AllowNew = True


        dgLV.DataSource = dvList

        ' Turning AutoGenerateColumns off after binding keeps the columns already generated from
        ' the schema of _dtList, which the next lines look up by name.
        dgLV.AutoGenerateColumns = False
        dgLV.Columns("pmtschdhdrid").Visible = False
        dgLV.Columns("pmtschdhdrActive").Visible = False
        dgLV.Columns("bchid").Visible = False


        dgLV.Columns("pmtschdhdrDateFrom").HeaderText = mdGetLangString(Me.Name, "From", "")
        ' Both date columns use a fixed day, month, year order.
        dgLV.Columns("pmtschdhdrDateFrom").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("pmtschdhdrDateTo").HeaderText = mdGetLangString(Me.Name, "To", "")
        dgLV.Columns("pmtschdhdrDateTo").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("pmtschdhdrName").HeaderText = mdGetLangString(Me.Name, "Name", "")
        dgLV.Columns("BranchName").HeaderText = mdGetLangString(Me.Name, "BranchName", "")

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub


    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click
        Dim dtExist As New DataTable
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If
        ' Only a No answer stops here; with YesNo buttons the only other result is Yes.
        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim nID As Integer = dgLV.SelectedRows(0).Cells("pmtschdhdrid").Value
        Dim sSql As String
        ' Both statements go into one string, so the header and its detail rows are sent together
        ' as a single batch.
        sSql = " delete from TPmtSchdHdr where pmtschdhdrid=" & nID
        sSql = sSql & " delete from TPmtSchdDtl where pmtschdhdrid=" & nID

        ' The same two-statement batch is passed once for each table name before it is executed
        ' below.
        Call mdDBUpdateChangeTable(sSql, "TPmtSchdHdr", "")
        Call mdDBUpdateChangeTable(sSql, "TPmtSchdDtl", "")


        ' The delete batch is run through mdSQLFillData, and dtExist receives whatever the batch
        ' returns.
        mdSQLFillData(sSql, dtExist, Nothing)
        ' The selected grid row is removed directly rather than calling DispDetail to reload the
        ' list.
        Call mdDeleteSelRow(dgLV)
    End Sub


End Class
