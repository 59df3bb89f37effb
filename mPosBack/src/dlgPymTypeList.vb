' Lets the user browse, add, edit, delete and reorder the payment types of the current branch. On
' load, the grid columns are built over the local table lcdtList, which is then filled from
' TPymType in stored order. Add and edit go through dlgPymTypeInfo and reload the list when it
' returns OK. Delete runs its own SQL batch at once, while up/down only swap rows in memory. The
' new order is written back as pymtypeIndex by Save, which runs when Cancel_Button is clicked.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing

Public Class dlgPymTypeList

    ''' <summary>
    ''' Holds the raw TPymType columns plus the text columns the grid displays; row position here is
    ''' the display order that Save persists.
    ''' </summary>
    Dim lcdtList As New DataTable

    Public _id As Int32
    Public _ktnid As Int32
    Public _szitmName As String
    Public _szUnitName As String
    Public _szCode As String

    ''' <summary>
    ''' Branch id captured from gnBchid at load; DispDetail uses it to pick which branch's payment
    ''' types to list.
    ''' </summary>
    Dim _nBchid As Int32
    Dim _dtGrpEdit As DataTable

    Dim _bDirty As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saving comes before closing, so any reordering is written out whenever this button closes
    ''' the dialog. If Save returned False the dialog would stay open.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters: InitListItem must define the table's columns and bind the grid before
    ''' DispDetail fills rows and LVRefreshHeader writes the display columns.
    ''' </summary>
    Private Sub dlgItmListSel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgPymTypeList))

        ' When the global branch id is 9999, this loads into _dtGrpEdit the active branch-info ids
        ' recorded under branch 9999.
        If mdConst.gnBchid = 9999 Then
            Dim szSQL As String
            szSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999 and bchinfoActive=1"
            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(szSQL, _dtGrpEdit, Nothing)
        End If

        _nBchid = gnBchid

        InitListStyle()
        InitListItem()
        DispDetail()
    End Sub

    ''' <summary>
    ''' The grid is read-only, so edits go through dlgPymTypeInfo. Full-row selection makes
    ''' SelectedRows usable by the edit and delete handlers.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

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

    ''' <summary>
    ''' Restyles an already generated column to show its text in bold Wingdings 2, centred, at the
    ''' column's current font size. If the column has no font of its own, the grid font is cloned
    ''' first so the size and unit can be read.
    ''' </summary>
    Private Sub LVAddCol(ByVal szName As String, ByVal szHeaderName As String)
        Dim dgvColStyle As DataGridViewCellStyle = dgLV.Columns(szName).DefaultCellStyle
        If dgvColStyle.Font Is Nothing Then
            dgvColStyle.Font = dgLV.Font.Clone
        End If
        Dim fntCheck As Font = New Font("Wingdings 2", dgvColStyle.Font.Size, FontStyle.Bold, dgvColStyle.Font.Unit)

        ' A fresh style is built from the column's current one, so that only the font and
        ' alignment change before it is assigned back.
        dgvColStyle = New DataGridViewCellStyle(dgLV.Columns(szName).DefaultCellStyle)
        dgvColStyle.Font = fntCheck
        dgvColStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgLV.Columns(szName).DefaultCellStyle = dgvColStyle
        dgLV.Columns(szName).HeaderText = szHeaderName
        dgLV.Columns(szName).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

    ''' <summary>
    ''' Declares every column of lcdtList before any data arrives, then binds the grid through a
    ''' DataView. The grid generates one column per table column at binding; turning
    ''' AutoGenerateColumns off afterwards keeps those columns and lets them be hidden or restyled
    ''' by name.
    ''' </summary>
    Private Sub InitListItem()
        Dim dv As DataView
        dv = New DataView(lcdtList)
        'pymtypeid,pymtypeName,pymtypeActive,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee
        'pymtypeExpenses,pymtypeSignBill,pymtypeShowCardName
        lcdtList.Columns.Add("pymtypeid", System.Type.GetType("System.Int32"))
        lcdtList.Columns.Add("pymtypeName", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("pymtypeActive", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeOpenDrw", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeGovTax", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeSvcTax", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeAllowMultipym", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeInternalUse", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeValue", System.Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("pymtypeExFee", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeExpenses", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeSignBill", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeShowCardName", System.Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("pymtypeCardPrefixNo", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("Active", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("OpenDrw", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("GovTax", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("SvcTax", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("AllowMultipym", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("Expenses", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("SignBill", System.Type.GetType("System.String"))
        lcdtList.Columns.Add("ShowCardName", System.Type.GetType("System.String"))
        dv.AllowNew = True
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False
        ' Only the text mirror columns get the symbol font; their boolean sources are hidden
        ' below, so each flag is shown once.
        LVAddCol("Active", mdTools.mdGetLangString(Me.Name, "Active", ""))
        LVAddCol("OpenDrw", mdTools.mdGetLangString(Me.Name, "OpenDrawer", ""))
        dgLV.Columns("GovTax").Visible = False
        dgLV.Columns("SvcTax").Visible = False
        LVAddCol("AllowMultipym", mdTools.mdGetLangString(Me.Name, "MultiPayment", ""))
        LVAddCol("Expenses", mdTools.mdGetLangString(Me.Name, "Expenses", ""))
        LVAddCol("SignBill", mdTools.mdGetLangString(Me.Name, "SignBill", ""))
        LVAddCol("ShowCardName", mdTools.mdGetLangString(Me.Name, "DisplayCardName", ""))
        dgLV.Columns("pymtypeid").Visible = False
        dgLV.Columns("pymtypeActive").Visible = False
        dgLV.Columns("pymtypeOpenDrw").Visible = False
        dgLV.Columns("pymtypeGovTax").Visible = False
        dgLV.Columns("pymtypeSvcTax").Visible = False
        dgLV.Columns("pymtypeAllowMultipym").Visible = False
        dgLV.Columns("pymtypeInternalUse").Visible = False
        dgLV.Columns("pymtypeValue").Visible = False
        dgLV.Columns("pymtypeExFee").Visible = False
        dgLV.Columns("pymtypeExpenses").Visible = False
        dgLV.Columns("pymtypeSignBill").Visible = False
        dgLV.Columns("pymtypeShowCardName").Visible = False

        dgLV.Columns("pymtypeName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "Name")
        dgLV.Columns("pymtypeCardPrefixNo").HeaderText = mdTools.mdGetLangString(Me.Name, "CardPrefixNo", "Card Prefix No")

        ' Header text comes from mdGetLangString; the name and card-prefix columns pass an English
        ' fallback, while the symbol columns pass an empty one.
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Each text column is set from its boolean source column. The result is "P" when the source is
    ''' True and empty when it is False or DBNull; for example, a row with pymtypeActive = True and
    ''' pymtypeOpenDrw = DBNull gets Active "P" and OpenDrw "".
    ''' </summary>
    Private Sub LVRefreshHeader()
        Dim i As Int32

        For i = 0 To lcdtList.Rows.Count - 1
            ' The DBNull test must come first: AndAlso skips the comparison for null values, which
            ' would otherwise fail to convert.
            lcdtList.Rows(i)("Active") = If(Not lcdtList.Rows(i)("pymtypeActive") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeActive") = True, "P", "")
            lcdtList.Rows(i)("OpenDrw") = If(Not lcdtList.Rows(i)("pymtypeOpenDrw") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeOpenDrw") = True, "P", "")
            lcdtList.Rows(i)("GovTax") = If(Not lcdtList.Rows(i)("pymtypeGovTax") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeGovTax") = True, "P", "")
            lcdtList.Rows(i)("SvcTax") = If(Not lcdtList.Rows(i)("pymtypeSvcTax") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeSvcTax") = True, "P", "")
            lcdtList.Rows(i)("AllowMultipym") = If(Not lcdtList.Rows(i)("pymtypeAllowMultipym") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeAllowMultipym") = True, "P", "")
            lcdtList.Rows(i)("Expenses") = If(Not lcdtList.Rows(i)("pymtypeExpenses") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeExpenses") = True, "P", "")
            lcdtList.Rows(i)("SignBill") = If(Not lcdtList.Rows(i)("pymtypeSignBill") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeSignBill") = True, "P", "")
            lcdtList.Rows(i)("ShowCardName") = If(Not lcdtList.Rows(i)("pymtypeShowCardName") Is DBNull.Value AndAlso lcdtList.Rows(i)("pymtypeShowCardName") = True, "P", "")
        Next

        clsLV.LVAutoColumn(dgLV)
    End Sub

    ''' <summary>
    ''' Reloads the list from the database. Clear removes rows but keeps the column set from
    ''' InitListItem. Internal-use types are excluded, and rows arrive sorted by pymtypeIndex so
    ''' their positions match the stored order.
    ''' </summary>
    Private Sub DispDetail()
        Dim szSQL As String
        Dim szFilter As String = ""

        lcdtList.Clear()
        'pymtypeid,pymtypeName,pymtypeActive,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee
        'pymtypeExpenses,pymtypeSignBill,pymtypeShowCardName
        szSQL = "select * From TPymType where pymtypeInternalUse=0 and bchid=" & CStr(_nBchid) & "  Order by pymtypeIndex "
        mdSqlComm.mdSQLFillData(szSQL, lcdtList, Nothing)

        LVRefreshHeader()
    End Sub

    ''' <summary>
    ''' Builds a single T-SQL batch inside one transaction. For each remaining row, it appends a
    ''' TPymType statement, keyed by that row's pymtypeid, that sets pymtypeIndex. It then updates
    ''' the TCommon rows with comid 6 and 45, and sends the whole batch in one call.
    ''' </summary>
    Private Function Save() As Boolean
        Dim szSQL As String
        Dim Result As Object

        Save = False

        szSQL = ""

        Dim szCol As String = ""
        Dim szKey As String = ""
        Dim szVal As String = ""

        'pymtypeid,pymtypeName,pymtypeActive,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee
        'pymtypeExpenses,pymtypeSignBill,pymtypeShowCardName
        szVal += " DECLARE @id int " & vbCrLf
        szVal += " begin transaction " & vbCrLf
        Dim i As Int32
        For i = 0 To lcdtList.Rows.Count - 1
            ' Fields of a row in Deleted state cannot be read, so such rows are skipped rather
            ' than read for pymtypeid.
            If Not lcdtList.Rows(i).RowState = DataRowState.Deleted Then
                szSQL = ""
                szKey = ""
                szCol = ""
                ' The saved index is the row position plus one, so it is 1-based. Deleted rows are
                ' skipped but still use up a position: with four rows in the table and the second marked deleted, the
                ' indexes written are 1, 3 and 4.
                mdDBUtil.mdDBInstString(szSQL, szKey, "pymtypeIndex", i + 1, szCol, False)
                mdSqlTSql.mdSQLTransSet(szVal, "TPymType", szCol, "pymtypeid=" & CInt(lcdtList.Rows(i).Item("pymtypeid")))
            End If
        Next

        ' Sets the timestamp of TCommon row 6 to the server time and increments the counter in row
        ' 45 by one, in the same transaction as the index changes.
        szVal += " Update TCommon set comDateTime=GetDate() where comid=" & CStr(6) & vbCrLf
        szVal += " Update TCommon set comInt32=comInt32+1 where comid=" & CStr(45) & vbCrLf

        szVal += " COMMIT TRANSACTION " & vbCrLf

        ' The wait indicator is switched on only while the batch call runs.
        mdUtil.mdWait(True)
        Result = mdSqlComm.mdSQLTransEndRet(szVal)
        mdUtil.mdWait(False)

        Save = True
    End Function

    ''' <summary>
    ''' A zero id opens dlgPymTypeInfo for a new entry; the list is reloaded only when that dialog
    ''' returns OK.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click
        Dim bModify As Boolean = False

        Dim dlgPymTD As New dlgPymTypeInfo
        dlgPymTD._nId = 0
        If dlgPymTD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail()
        End If
    End Sub

    Private Sub btEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEdit.Click
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' The payment type whose pymtypeid is 1 cannot be edited; the message names it as cash.
        ' With several rows selected, only the first selected row is edited.
        If dgLV.SelectedRows(0).Cells("pymtypeid").Value = 1 Then
            MsgBox("Cash payment type are not allow to edit.", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If
        Dim dlgPymTD As New dlgPymTypeInfo
        dlgPymTD._nId = dgLV.SelectedRows(0).Cells("pymtypeid").Value
        If dlgPymTD.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            DispDetail()
        End If
    End Sub

    ''' <summary>
    ''' Deletes one payment type immediately on the server, but only if no TTrnPym row refers to it.
    ''' The batch returns -1 when such a row exists; otherwise it deletes the row and returns 0.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        Dim ds As DataSet
        Dim szSQL As String
        Dim Result As Object

        Dim SQL_DEL As String = <a><![CDATA[


declare @pymtypeid int 
declare @Count integer


set @pymtypeid={0}
SET @Count = (select COUNT(*) from TTrnPym where pymtypeid=@pymtypeid) 
if(@Count > 0) begin select -1 return end

delete from TPymType where pymtypeid=@pymtypeid
select 0

     ]]></a>.Value

        ' Deletion needs exactly one selected row, although the grid allows multiple selection.
        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Nothing) = MsgBoxResult.No Then
            Exit Sub
        End If

        ds = New DataSet
        szSQL = ""
        ' The id is passed through CInt before being substituted for {0}, so only an integer
        ' reaches the batch text.
        szSQL += String.Format(SQL_DEL, CInt(dgLV.SelectedRows(0).Cells("pymtypeid").Value))
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        If ds.Tables(0).Rows(0)(0) = -1 Then
            MsgBox(mdTools.mdGetLangString("Global", "DeleteFailItemAlreadyInUse", ""), MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        ' After the server delete, the row is also removed locally. AcceptChanges then drops any
        ' row left in Deleted state, so the next Save numbers only the remaining rows. For
        ' example, deleting the second of five rows leaves four rows, saved with indexes 1 to 4.
        mdTools.mdDeleteSelRow(dgLV)
        lcdtList.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Serves both the up and down buttons, choosing the direction from sender. It swaps the
    ''' selected row with its neighbour in lcdtList, then moves the selection and current cell so
    ''' they follow the row, keeping the same column.
    ''' </summary>
    Private Sub btUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btUp.Click, btDn.Click
        If lcdtList.Rows.Count < 2 Then Exit Sub

        ' The row of the first selected cell is used, and its grid index is taken as its position
        ' in lcdtList.
        Dim nIdx As Int32 = dgLV.SelectedCells.Item(0).RowIndex
        If sender.Equals(btUp) Then
            If nIdx < 1 Then
                Exit Sub
            End If
            clsCommon.RowExchange(lcdtList, nIdx, nIdx - 1, False)
            dgLV.Rows(nIdx - 1).Selected = True
            dgLV.CurrentCell = dgLV.Rows(nIdx - 1).Cells(dgLV.CurrentCell.ColumnIndex)
        Else
            ' With four rows, index 3 is the last row and cannot move down, so the handler exits.
            ' Likewise, index 0 cannot move up.
            If nIdx >= lcdtList.Rows.Count - 1 Then
                Exit Sub
            End If
            clsCommon.RowExchange(lcdtList, nIdx, nIdx + 1, False)
            dgLV.Rows(nIdx + 1).Selected = True
            dgLV.CurrentCell = dgLV.Rows(nIdx + 1).Cells(dgLV.CurrentCell.ColumnIndex)
        End If
        ' The swap only changes table row positions; nothing reaches the database until Save runs.
        dgLV.Invalidate()
        _bDirty = True
    End Sub

End Class
