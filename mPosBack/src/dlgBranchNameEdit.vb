' Shows the current branch's TBchInfo rows in an editable grid where only the branch name can be
' changed, and writes edited names back when OK is pressed. On load the grid is styled, a
' four-column table is bound through a DataView, and the query result for gnBchid is merged into
' that table. Save gathers every row whose state is Modified into one transaction batch of updates
' keyed by bchinfoid and runs it. The dialog closes with OK only when Save returns True.
Imports CtrlLlsen.ClsSQL
Imports CtrlLlsen.CtrlCls
Imports System.ComponentModel
Imports System.Printing
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet
Imports DevExpress.Office
Imports DevExpress.Office.Utils
Imports DevExpress.Office.Export


Public Class dlgBranchNameEdit
    ''' <summary>
    ''' Backs the grid through a DataView; Save reads each row's RowState here to pick out edited
    ''' names.
    ''' </summary>
    Dim lcdtList As New DataTable
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save leaves the dialog open so the user can retry or cancel.
        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPostAccSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The columns must exist and be bound before DispDetail merges data into the table.
        InitListStyle()
        InitListItem()

        DispDetail()
    End Sub

    Private Sub InitListStyle()
        With dgLV
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            .RowHeadersVisible = False
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

            .AllowUserToResizeRows = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = False

            .AllowUserToOrderColumns = True
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            .ShowCellToolTips = False

            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = False
        End With
    End Sub

    Private Sub InitListItem()
        Dim lcdv As New DataView(lcdtList)
        With lcdtList
            .Columns.Add("bchinfoid", System.Type.GetType("System.Int32"))
            .Columns.Add("bchinfoCode", System.Type.GetType("System.String"))
            .Columns.Add("bchinfoName", System.Type.GetType("System.String"))
            .Columns.Add("bchid", System.Type.GetType("System.Int32"))
        End With

        With dgLV
            ' Binding while AutoGenerateColumns is still at its default creates one grid column
            ' per table column, which the lines below then look up by name.
            .DataSource = lcdv

            .AutoGenerateColumns = False
            .Columns("bchid").Visible = False

            .Columns("bchinfoid").HeaderText = "Branch ID"
            .Columns("bchinfoid").ReadOnly = True
            .Columns("bchinfoCode").HeaderText = "Branch Code"
            .Columns("bchinfoCode").ReadOnly = True
            .Columns("bchinfoName").HeaderText = "Branch Name"
            .Columns("bchinfoName").ReadOnly = False

            .AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
        End With


    End Sub

    Private Function DispDetail() As Boolean
        Dim lcds As New DataSet

        Dim lcsql As String = " Select * from TBchInfo where bchid=" & gnBchid & " ; " + vbCrLf
        mdSqlComm.mdSQLFillData(lcsql, lcds)

        ' MissingSchemaAction.Ignore drops any query columns beyond the four defined in
        ' InitListItem.
        lcdtList.Merge(lcds.Tables(0), False, MissingSchemaAction.Ignore)

        clsLV.LVAutoColumn(dgLV)

        Return True
    End Function

    Private Function Save() As Boolean
        Dim lcHas As Boolean = False

        Dim lcSql As String
        Dim lcRet As Object

        ' Mono's grid leaves the row being edited uncommitted when OK is pressed.
        clsLV.LVEndEdit(dgLV)
        mdUtil.mdWait(True)
        lcSql = ""
        Dim lcFName As String = ""
        Dim lcValue As String = ""

        Dim lcSQLComm As String = ""
        ' The whole update is built as one SQL batch string, which gets COMMIT only when there are
        ' changes.
        lcSQLComm += " begin transaction " + vbCrLf

        With lcdtList

            For lnLop As Integer = 0 To .Rows.Count - 1
                lcSql = ""
                lcFName = ""
                lcValue = ""
                ' If no row was edited, no SQL runs and Save still returns True.
                If .Rows(lnLop).RowState = DataRowState.Modified Then
                    lcHas = True

                    mdDBUtil.mdDBInstString(lcSql, lcFName, "bchinfoName", If(.Rows(lnLop).Item("bchinfoName") Is DBNull.Value, "", .Rows(lnLop).Item("bchinfoName")), lcValue, False)
                    ' Each statement targets one row by its bchinfoid, so two edited rows give two
                    ' updates in the same transaction.
                    Call mdSQLTransSet(lcSQLComm, "TBchInfo", lcValue, "bchinfoid=" & .Rows(lnLop).Item("bchinfoid"))
                End If
            Next
        End With

        If lcHas Then
            ' When gnBchid is 9999, lcSQLComm is also passed to mdDBUpdateChangeTable with the
            ' table name before COMMIT is appended.
            If gnBchid = 9999 Then
                mdDBUtil.mdDBUpdateChangeTable(lcSQLComm, "TBchInfo")
            End If

            lcSQLComm += " COMMIT TRANSACTION " + vbCrLf
            ' The trailing select 1 gives the success result; any non-Integer return is shown to
            ' the user as an error message.
            lcSQLComm += " select 1 " + vbCrLf

            lcRet = mdSQLTransEndRet(lcSQLComm)
            If Not TypeOf lcRet Is Integer Then
                MsgBox(lcRet, MsgBoxStyle.Exclamation)
                ' Skipping the assignment leaves Save False, so the dialog stays open; ExitLine
                ' still ends the wait state on both paths.
                GoTo ExitLine
            End If
        End If

        Save = True

ExitLine:
        mdUtil.mdWait(False)
    End Function

End Class
