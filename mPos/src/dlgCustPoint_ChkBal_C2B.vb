' Dialog that shows a chosen customer's name, available points and floating points, and loads a
' redeem rate for the current branch. Loading and each customer pick both run DoSch to refresh the
' display. OK and Cancel only set DialogResult, so the caller reads the public fields after the
' dialog closes.
Imports CButtonLib.CButton

Public Class dlgCustPoint_ChkBal_C2B
    ''' <summary>
    ''' Ids of 1 or less count as no customer, so DoSch blanks the text boxes instead of querying.
    ''' </summary>
    Public _nCstid As Integer = 0
    Public _nBalancePoint As Integer = 0
    Public _nFloatPoint As Integer = 0
    ''' <summary>
    ''' Only the rate query sets this, and it is never shown on screen.
    ''' </summary>
    Public _nRedeemRate As Decimal = 0

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCustPoint_ChkBal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCustPoint_ChkBal_C2B))
        Call DoSch()
    End Sub

    Private Function DoSch() As Boolean
        If _nCstid > 1 Then
            Dim szSQL As String = ""
            ' Both statements go in one batch, so ds.Tables(0) holds the rate and ds.Tables(1)
            ' holds the name, in this order.
            szSQL &= " SELECT comMoney FROM TSyncCommon WHERE comid=" & 6 & " AND bchid=" & mdConst.gnBchid & ";"
            szSQL &= " SELECT cstName FROM TCst WHERE cstid=" & _nCstid & ";"
            Dim ds As New DataSet
            mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

            Call clsCustPoint_C2B.CheckBalancePoint(_nCstid, _nBalancePoint, _nFloatPoint)
            ' If no rate row matches this branch, the rate keeps its default of zero. The name
            ' query must return a row.
            If ds.Tables(0).Rows.Count > 0 Then _nRedeemRate = CDec(mdUtil.mdVal((ds.Tables(0))(0)(0)))
            txtCustName.Text = (ds.Tables(1))(0)(0)
            txtAvailPoint.Text = _nBalancePoint
            txtFloatPoint.Text = _nFloatPoint
        Else
            txtCustName.Text = ""
            txtAvailPoint.Text = ""
            txtFloatPoint.Text = ""
        End If
        ' Every path returns True, and both callers ignore the result.
        Return True
    End Function

    Private Sub btSelCust_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSelCust.ClickButtonArea
        Dim nOrderCst As New dlgOrderCst
        ' If the picker is cancelled, the current customer and its display stay unchanged.
        If nOrderCst.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _nCstid = nOrderCst._id
            Call DoSch()
        End If
    End Sub
End Class
