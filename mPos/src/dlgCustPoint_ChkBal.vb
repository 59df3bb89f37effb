''' <summary>
''' Shows a customer's loyalty-point balance both as points and as a money amount. On load, and
''' again after a customer is picked from a list or by card scan, DoSch loads this branch's redeem
''' rate and the customer's name in one query batch. It then asks clsCustPoint for the balance and
''' converts it with that rate. The three public fields hold that shared state, and a caller can set
''' _nCstid before showing the dialog.
''' </summary>
Public Class dlgCustPoint_ChkBal
    Public _nCstid As Integer = 0
    Public _nBalancePoint As Integer = 0
    Public _nRedeemRate As Decimal = 0

    Private Sub btOK_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btOK.ClickButtonArea
        ' Both buttons only set DialogResult, so the fields still hold the last loaded customer
        ' when the dialog closes.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCustPoint_ChkBal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCustPoint_ChkBal))
        Call DoSch()
    End Sub

    Private Function DoSch() As Boolean
        Dim mySql As String
        Dim ds As DataSet
        ' An id of 0 or 1 counts as no customer: only the text boxes are cleared, and the rate and
        ' balance fields keep their earlier values.
        If _nCstid > 1 Then
            mySql = ""
            ' The two statements return two tables, in order: index 0 holds the rate and index 1
            ' holds the name.
            mySql = mySql & " SELECT comMoney FROM TSyncCommon WHERE comid=" & 6 & " AND bchid=" & gnBchid & ";"
            mySql = mySql & " SELECT cstName FROM TCst WHERE cstid=" & _nCstid & ";"
            ds = New DataSet
            Call mdSqlComm.mdSQLFillData(mySql, ds, Nothing)
            ' If no rate row matches this branch, the rate keeps its default of zero. The customer
            ' query must return a row.
            If ds.Tables(0).Rows.Count > 0 Then _nRedeemRate = mdUtil.mdVal(ds.Tables(0)(0)(0))
            _nBalancePoint = clsCustPoint.CheckBalancePoint(_nCstid)

            txtCustName.Text = ds.Tables(1)(0)(0)
            txtBalInPoint.Text = _nBalancePoint
            txtBalInAmt.Text = clsCustPoint.ConvertPointToAmount(_nBalancePoint, _nRedeemRate)
        Else
            txtCustName.Text = ""
            txtBalInAmt.Text = ""
            txtBalInPoint.Text = ""
        End If

        ' The result is always True, so it does not tell whether a customer was found.
        DoSch = True
    End Function

    Private Sub btSelCust_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btSelCust.ClickButtonArea
        Using dlg As New dlgCstListSel
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' A new pick replaces the current customer, and cancelling keeps it.
                _nCstid = dlg._id
                Call DoSch()
            End If
        End Using
    End Sub

    Private Sub btScanCard_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btScanCard.ClickButtonArea
        Using dlg As New dlgOrderCst
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                _nCstid = dlg._id
                Call DoSch()
            End If
        End Using
    End Sub

End Class
