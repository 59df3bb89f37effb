Option Strict Off
Option Explicit On

Public Class dlgSalesTarget
    Dim _dtList As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' On failure the dialog stays open so the user can correct the targets.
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

    Private Sub dlgKitchenSel_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' Only when gnBchid is 9999 is a branch picker shown; its list leaves out bchinfoid 9999
        ' itself.
        If gnBchid = 9999 Then
            Dim ds As New DataSet
            Dim ssql As String
            ssql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 and bchinfoid<>9999; "
            mdSQLFillData(ssql, ds, Nothing)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoName"
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Else
            ' Any other nonzero gnBchid hides OK, so those users can only view. With gnBchid 0, OK
            ' stays and Save writes under bchid 0.
            If gnBchid <> 0 Then
                OK_Button.Visible = False
            End If
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitListStyle()
        InitListItem()
        ' This first load uses gnBchid, so with the picker shown the grid holds gnBchid's own rows
        ' until a branch is picked.
        DispDetail(gnBchid)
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
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = True
        dgLV.ReadOnly = False

    End Sub

    Private Sub InitListItem()
        Dim otable As DataView
        otable = New DataView(_dtList)
        ' Columns are added before binding so the grid generates them by these names, which the
        ' lookups below need.
        _dtList.Columns.Add("salestrgAmount", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("salestrgNormalRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("salestrgPromotionRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))

        otable.AllowNew = True
        dgLV.DataSource = otable

        ' Set after DataSource, so the columns already generated remain.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("bchid").Visible = False

        dgLV.Columns("salestrgAmount").HeaderText = "Amount"
        dgLV.Columns("salestrgAmount").DefaultCellStyle.Format = _
            "#,##0.00;-#,##0.00"
        dgLV.Columns("salestrgAmount").DefaultCellStyle.Alignment = _
            DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("salestrgAmount").HeaderCell.Style.Alignment = _
             DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("salestrgNormalRate").HeaderText = "Normal Rate"
        dgLV.Columns("salestrgNormalRate").DefaultCellStyle.Format = _
            "#,##0.00;-#,##0.00"
        dgLV.Columns("salestrgNormalRate").DefaultCellStyle.Alignment = _
            DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("salestrgNormalRate").HeaderCell.Style.Alignment = _
             DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("salestrgPromotionRate").HeaderText = "Promotion Rate"
        dgLV.Columns("salestrgPromotionRate").DefaultCellStyle.Format = _
            "#,##0.00;-#,##0.00"
        dgLV.Columns("salestrgPromotionRate").DefaultCellStyle.Alignment = _
            DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("salestrgPromotionRate").HeaderCell.Style.Alignment = _
             DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = _
                        System.Drawing.Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub DispDetail(ByVal bchid As Integer)
        Dim ssql As String
        ssql = " Select * from TSalesTrg"
        ssql = ssql & " Where bchid=" & bchid
        ssql = ssql & " Order by salestrgAmount"

        ' Without Clear, switching branches would append rows onto the previous branch's list.
        ' Rows coming into an empty list make Mono's grid add rows of its own (see clsLV.LVEndEdit): the
        ' new-row placeholder is off while the list loads.
        dgLV.AllowUserToAddRows = False
        _dtList.Clear()
        Call mdSQLFillData(ssql, _dtList, Nothing)
        dgLV.AllowUserToAddRows = True

        Call LVAutoColumn(dgLV)
    End Sub

    Private Sub sluBch_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles sluBch.EditValueChanged
        ' The Nothing check must come first, since the late-bound comparison below runs on
        ' EditValue.
        If IsNothing(sluBch.EditValue) Then Exit Sub
        If sluBch.EditValue <= 0 Then Exit Sub

        DispDetail(sluBch.EditValue)
    End Sub

    Private Function Save() As Boolean
        Save = False
        ' Mono's grid leaves the row being edited uncommitted when OK is pressed, and adds blank rows.
        clsLV.LVEndEdit(dgLV)
        Dim bchid As Integer
        Dim ssql, sfld, sval, sset As String

        ' Head office must have a branch picked before saving.
        If gnBchid <> 0 Then
            If IsNothing(sluBch.EditValue) Then Exit Function
            If sluBch.EditValue <= 0 Then Exit Function
        End If

        ' An empty list is never saved, so the dialog stays open with no message.
        If _dtList.Rows.Count = 0 Then Exit Function

        sfld = ""
        sval = ""
        sset = ""
        ssql = ""

        ' Every exit before this point skips mdWait, so the mdWait(False) at the end always pairs
        ' with this call.
        Call mdWait(True)

        ssql = ssql & " declare @ntmp int " & vbCrLf
        ssql = ssql & " begin transaction " & vbCrLf

        If gnBchid = 0 Then
            bchid = gnBchid
        Else
            bchid = sluBch.EditValue
        End If

        ' The branch's rows are deleted and the grid's rows inserted in one transaction, so the
        ' saved set always matches the grid.
        ssql = ssql & " DELETE FROM TSalesTrg WHERE bchid=" & bchid & vbCrLf

        Dim i As Integer

        For i = 0 To _dtList.Rows.Count - 1
            ' A row deleted with the Delete key is left out.
            If _dtList.Rows(i).RowState = DataRowState.Deleted Then Continue For
            sfld = ""
            sval = ""
            sset = ""

            Call mdDBInstString(sfld, sval, "salestrgAmount", _dtList.Rows(i).Item("salestrgAmount"), sset, False)
            Call mdDBInstString(sfld, sval, "salestrgNormalRate", _dtList.Rows(i).Item("salestrgNormalRate"), sset, False)
            Call mdDBInstString(sfld, sval, "salestrgPromotionRate", _dtList.Rows(i).Item("salestrgPromotionRate"), sset, False)
            Call mdDBInstString(sfld, sval, "bchid", bchid, sset, False)
            Call mdSQLTransInsert(ssql, "TSalesTrg", sfld, sval)
        Next
        ' This call receives the batch before COMMIT.
        Call mdDBUpdateChangeTable(ssql, "TSalesTrg", bchid)

        ssql = ssql & " COMMIT TRANSACTION " & vbCrLf
        ' The batch returns 1 only if it reaches this point; any other result is shown to the
        ' user.
        ssql = ssql & " Select 1 " & vbCrLf
        Dim rt
        rt = mdSQLTransEndRet(ssql)
        If TypeOf rt Is Integer Then
            If rt = 1 Then
                Save = True
            Else
                MsgBox(rt, MsgBoxStyle.Exclamation)

            End If
        Else
            MsgBox(rt, MsgBoxStyle.Exclamation)

        End If

        Call mdWait(False)
    End Function

    Private Sub dgLV_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles dgLV.KeyUp
        ' AllowUserToDeleteRows is off, so Delete is handled here. MultiSelect is off, so only one
        ' row is removed.
        If e.KeyCode = Keys.Delete Then
            If dgLV.SelectedCells.Count = 0 Then Exit Sub
            ' The blank new-row placeholder cannot be removed.
            If dgLV.Rows(dgLV.SelectedCells.Item(0).RowIndex).IsNewRow Then Exit Sub
            ' Deleted through clsLV.LVEndEdit, which shows the rows that stand again: Mono's grid would keep its
            ' current cell on the removed row ("Index was out of range" at the next click and at OK).
            clsLV.LVEndEdit(dgLV, dgLV.Rows(dgLV.SelectedCells.Item(0).RowIndex).DataBoundItem)
        End If
    End Sub

    ''' <summary>
    ''' Mono's grid, moving on from a typed row into its new row (Enter), cancels the list's current edit and then
    ''' holds its current cell. The row is committed as its cell's edit ends, and the grid's rows are put right
    ''' after, as in Advance Setting (clsLV.LVEndEdit).
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        clsLV.LVEndRowEdit(dgLV, e.RowIndex)
    End Sub

    ''' <summary>
    ''' The new row clsLV.LVEndEdit begins after Enter in the last row is still pending: a click or a key that moves
    ''' the current cell would make Mono's grid cancel it on the way. It is committed first, as in Advance Setting.
    ''' </summary>
    Private Sub dgLV_MouseDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.MouseDown, dgLV.PreviewKeyDown
        clsLV.LVEndNewRow(dgLV)
    End Sub

    ''' <summary>
    ''' A click on the current cell begins its edit, and Mono's grid, ending it, reads the cell's text back even when
    ''' untouched, which it can't for an amount shown with a thousands separator ("1,000.00"): the cell would hold
    ''' its edit, and OK fail ("Index was out of range"). An untouched cell's edit is cancelled, as .NET's grid
    ''' leaves it.
    ''' </summary>
    Private Sub dgLV_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgLV.DataError
        If Not dgLV.IsCurrentCellDirty Then dgLV.CancelEdit()
    End Sub
End Class
