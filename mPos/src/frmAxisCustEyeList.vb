''' <summary>
''' Lists the prescription records of eyewear customers, all or one customer's, and opens
''' dlgAxisCustEyeInfo to add or edit one.
''' </summary>
Public Class frmAxisCustEyeList

    Private Sub frmAxisCustEyeList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The customer lookup lists only the active customers of this branch, with cstid as the
        ' value the filter passes to the query.
        sluCst.Properties.DataSource = mdSqlComm.mdSQLFillParam(" Select cstid,cstDispName,cstIC,cstTel from TCst where cstActive=1 and bchid=@p0; ", gnBchid).Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstDispName", "Display name", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstIC", "IC", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstTel", "Tel", True, False)
        DispDetail()
    End Sub

    Private Sub DispDetail()
        ' The selected record's id is taken before the grid is re-bound so that the same record
        ' can be reselected afterwards; it is 0 when nothing is selected.
        Dim nId As Integer = If(dgLV.SelectedRows.Count = 0, 0, dgLV.SelectedRows(0).Cells("axiscsteyeid").Value)
        dgLV.DataSource = mdSqlComm.mdSQLFillParam( _
            " SELECT e.axiscsteyeid, e.axiscsteyeDocDate AS [Date], c.cstDispName AS Customer, e.axiscsteyeRxRef AS [Rx Ref], h.trnhdrRcpStr AS Deposit" & _
            " FROM TAxisCstEye e LEFT JOIN TCst c ON c.cstid=e.cstid LEFT JOIN TTrnHdr h ON h.trnhdrid=e.dpsthdrid" & _
            " WHERE (@p0=0 OR e.cstid=@p0) ORDER BY e.axiscsteyeDocDate DESC ", If(sluCst.EditValue, 0)).Tables(0)
        dgLV.Columns("axiscsteyeid").Visible = False
        dgLV.Columns("Date").DefaultCellStyle.Format = gszDateTimeShortFormat
        For Each row As DataGridViewRow In dgLV.Rows
            ' Every row is set explicitly, so only the row with the remembered id stays selected.
            ' When that record is gone, or the id was 0, no row is selected.
            row.Selected = (row.Cells("axiscsteyeid").Value = nId)
        Next
    End Sub

    Private Sub sluCst_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluCst.EditValueChanged
        DispDetail()
    End Sub

    ''' <summary>
    ''' New, Edit and double-clicking a row share this handler, and only btNew is treated as "new";
    ''' both Edit and the double-click open the selected record.
    ''' </summary>
    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click, btEdit.Click, dgLV.CellDoubleClick
        Dim dlg As New dlgAxisCustEyeInfo
        dlg.Text = Me.Text
        If sender IsNot btNew Then
            If dgLV.SelectedRows.Count = 0 Then Exit Sub
            ' Editing passes the record id to the dialog. A new record instead gets the customer
            ' currently in the filter, if one is chosen, as its starting customer.
            dlg._axiscsteyeid = dgLV.SelectedRows(0).Cells("axiscsteyeid").Value
        ElseIf sluCst.EditValue IsNot Nothing Then
            dlg.sluCst.EditValue = sluCst.EditValue
        End If
        ' The list reloads only when the dialog returns OK, and DispDetail keeps the same row
        ' selected.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then DispDetail()
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub
End Class
