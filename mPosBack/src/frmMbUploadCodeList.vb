' Shows the unique keys returned by clsMbUploadRcpTrn.GetAllUniqueKey in a read-only grid,
' optionally narrowed by the text in txtCode. On load, the grid is styled, a single "Key" column
' is added to the shared table lcdtList and bound through a DataView, and then the list is filled.
' Each later click of btGO refills that same table. InitListItem must run before GetList, because
' GetList writes to the "Key" column it creates.
Imports System.Data
Imports System.Data.SqlClient
Imports Newtonsoft

Public Class frmMbUploadCodeList

    Dim lcdtList As New DataTable
    Dim _bExit As Boolean = False

    Private Sub frmMbUploadCodeList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        InitListStyle()
        InitListItem()

        ' Calling the click handler directly fills the grid when the form opens, exactly as a
        ' click would.
        btGO_Click(btGO, EventArgs.Empty)
    End Sub

    Private Sub InitListStyle() 'dgLV
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLV.AllowUserToResizeRows = True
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
        'init dgLV
        Dim lcDV As DataView = New DataView(lcdtList)
        lcdtList.Columns.Add("Key", Type.GetType("System.String"))
        lcDV.AllowNew = True


        dgLV.DataSource = lcDV
        ' This is set after binding, so the "Key" column already generated from the table stays in
        ' the grid and its header can be renamed below.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("Key").HeaderText = mdTools.mdGetLangString(Me.Name, "Key", "Code")
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub GetList()
        Dim lbAdd As Boolean
        Dim lcRow As DataRow
        Dim lstUniqueKey As New List(Of String)
        clsMbUploadRcpTrn.GetAllUniqueKey(lstUniqueKey)

        ' Clear removes only the rows and keeps the column, so repeated searches reuse the same
        ' schema and binding.
        lcdtList.Clear()
        For ll As Integer = 0 To lstUniqueKey.Count - 1
            lbAdd = False

            ' A blank filter keeps every key. Otherwise the match is a case-sensitive substring
            ' test, so "12" keeps "A123" but not "A13".
            If txtCode.Text.Trim <> "" Then
                If lstUniqueKey(ll).Contains(txtCode.Text.Trim) = True Then
                    lbAdd = True
                End If
            Else
                lbAdd = True
            End If

            If lbAdd = True Then
                lcRow = lcdtList.NewRow
                lcRow("Key") = lstUniqueKey(ll)
                lcdtList.Rows.Add(lcRow)
            End If
        Next
    End Sub

    Private Sub btGO_Click(sender As System.Object, e As System.EventArgs) Handles btGO.Click
        GetList()
    End Sub

End Class
