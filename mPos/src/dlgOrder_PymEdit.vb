''' <summary>
''' Changes the payment types of a posted bill (_nId is its trnhdrid). Each TTrnPym row can be moved
''' to another active payment type; the header's trnhdrPymType follows (Mix for several rows).
''' Deposit, invoice, member-card, points and card-terminal rows keep their type, since balances or
''' a terminal record hang on them. Returns OK once a change is saved.
''' </summary>
Public Class dlgOrder_PymEdit
    Public _nId As Integer = 0
    ''' <summary>
    ''' Bound to the grid, so btChange edits its rows in place; btOK saves only the rows whose
    ''' RowState is then Modified.
    ''' </summary>
    Private _dtPym As New DataTable
    Private _dtPymType As New DataTable

    Private Sub dlgOrder_PymEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One call returns two result sets. The first is the bill's payment rows with type names;
        ' the LEFT JOIN keeps a row even if its type has no match in this branch. The second is
        ' the branch's active, non-internal types in display order, for the picker.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " SELECT p.trnpymid, p.trnpymType, t.pymtypeName, p.trnpymAmt, p.trnpymNo, p.trnpymPoint, p.trnpymInvNo FROM TTrnPym p" & _
            " LEFT JOIN TPymType t ON t.pymtypeid=p.trnpymType AND t.bchid=p.bchid WHERE p.trnhdrid=@p0 ORDER BY p.trnpymid; " & _
            " SELECT pymtypeid, pymtypeName, pymtypeActive FROM TPymType WHERE pymtypeActive=1 AND pymtypeInternalUse=0 AND bchid=@p1 ORDER BY pymtypeIndex; ", _
            _nId, gnBchid)
        _dtPym = ds.Tables(0)
        _dtPymType = ds.Tables(1)
        dgLV.DataSource = _dtPym
        ' These columns are hidden but still read by btChange and btOK.
        For Each szCol As String In New String() {"trnpymid", "trnpymType", "trnpymPoint", "trnpymInvNo"}
            dgLV.Columns(szCol).Visible = False
        Next
        dgLV.Columns("pymtypeName").HeaderText = "Payment"
        dgLV.Columns("trnpymAmt").HeaderText = "Amount"
        dgLV.Columns("trnpymAmt").DefaultCellStyle.Format = "#,##0.00"
        dgLV.Columns("trnpymNo").HeaderText = "No"
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btChange_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btChange.ClickButtonArea
        If dgLV.SelectedRows.Count = 0 Then Exit Sub
        ' The grid row maps back to the DataRow in _dtPym, so the edits below change the table
        ' itself.
        Dim dr As DataRow = CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Row
        Select Case CInt(dr("trnpymType"))
            Case enumPymType.Deposit, enumPymType.PymType_Inv, enumPymType.MemberCard
                Exit Sub
        End Select
        ' Points and an invoice number are checked on the row itself, so a row of any type that
        ' carries them stays locked.
        If mdUtil.mdVal(dr("trnpymPoint")) <> 0 OrElse dr("trnpymInvNo").ToString <> "" Then Exit Sub

        Dim dlg As New dlgSelUserName
        dlg._FormType = dlgSelUserName.enumFormType.TypePymType
        dlg._dtPymType = _dtPymType
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Changing the row marks it Modified. The name is looked up in the same list the picker
        ' showed, and it is for display only.
        dr("trnpymType") = dlg._idRet
        dr("pymtypeName") = _dtPymType.Select("pymtypeid=" & dlg._idRet)(0)("pymtypeName")
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        Dim szSQL As String = " BEGIN TRANSACTION " & vbCrLf
        Dim lstVal As New List(Of Object)
        lstVal.Add(_nId)
        For Each dr As DataRow In _dtPym.Rows
            If dr.RowState <> DataRowState.Modified Then Continue For
            ' lstVal already holds _nId at index 0, so the first changed row uses @p1 for its type
            ' and @p2 for its id, and the second uses @p3 and @p4. One parameter fills both type
            ' columns.
            szSQL &= " UPDATE TTrnPym SET trnpymType=@p" & lstVal.Count & ", pymtypeid=@p" & lstVal.Count & " WHERE trnpymid=@p" & lstVal.Count + 1 & vbCrLf
            lstVal.Add(dr("trnpymType"))
            lstVal.Add(dr("trnpymid"))
        Next
        ' With only _nId in the list, nothing changed, so the dialog closes as Cancel and nothing
        ' is written.
        If lstVal.Count = 1 Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        ' A single row gives its own type; two or more give Mix, even if all now share one type.
        ' With two changed rows this value lands at index 5, so @p5.
        lstVal.Add(If(_dtPym.Rows.Count = 1, _dtPym.Rows(0)("trnpymType"), CObj(CInt(enumPymType.Mix))))
        szSQL &= " UPDATE TTrnHdr SET trnhdrPymType=@p" & lstVal.Count - 1 & " WHERE trnhdrid=@p0 " & vbCrLf
        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        mdSqlComm.mdSQLFillParam(szSQL, lstVal.ToArray())
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
