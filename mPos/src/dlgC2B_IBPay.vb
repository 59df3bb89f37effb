''' <summary>
''' Pays a member's bill from the C2B accounts: _nType 0 takes _decTotalAmt from the investor-bonus
''' (IBPay) account, which the caller books with clsCustPoint_C2B.InsertIBPay; _nType 1 redeems the
''' member's points at the TSyncCommon redeem rate and returns them in _nCustRedeemPoint with the
''' branch's "Redeem" payment type. It shares its result members with dlgPym_SmsPay.
''' </summary>
Public Class dlgC2B_IBPay
    ''' <summary>
    ''' Callers set the customer, the mode and the bill total before showing the dialog, and read
    ''' the public result fields after OK. Load runs one three-part query and rounds the total in
    ''' place. Mode 0 stops there, and any other mode goes on to work out the points and the payment
    ''' type. Submit then copies the rounded total into the payment fields.
    ''' </summary>
    Public _nCstid As Integer = 0
    Public _nType As Integer = 0
    Public _decTotalAmt As Decimal = 0
    Public _decRoundAmt As Decimal = 0
    Public _decPaymentAmt As Decimal = 0
    Public _nCustRedeemPoint As Integer = 0
    Public _decCustPointRedeemRate As Decimal = 0
    Public _nCustRedeemPymtypeid As Integer = 0
    Public _PymTypeid As Integer = enumPymType.Cash
    Public _dtPym As DataTable = Nothing

    Private Sub dlgC2B_IBPay_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The three result sets arrive as Tables(0) to Tables(2). Only the redeem path reads
        ' Tables(1) and Tables(2), and the ORDER BY makes the lowest Redeem pymtypeid come first.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " SELECT cstName FROM TCst WHERE cstid=@p0; " & _
            " SELECT comMoney FROM TSyncCommon WHERE comid=@p1 AND bchid=@p2; " & _
            " SELECT pymtypeid FROM TPymType WHERE bchid=@p2 AND pymtypeName=N'Redeem' ORDER BY pymtypeid; ", _
            _nCstid, CInt(enumTSyncCommon.CutomerPointRedeemRate), gnBchid)
        ' An unknown customer cancels the dialog before anything is shown or rounded.
        If ds.Tables(0).Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, "Customer Not Found", MsgBoxStyle.OkOnly)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        txtCstName.Text = ds.Tables(0).Rows(0)("cstName").ToString
        ' The rounded value replaces the caller's total, so the display, the point count and the
        ' submitted amounts all use it.
        _decTotalAmt = clsCommon.GetRoundAmt(_decTotalAmt)
        txtPaymentAmt.Text = _decTotalAmt.ToString("#,##0.00;-#,##0.00")

        ' Only 0 takes this path, which leaves Submit enabled. Every other value redeems points.
        If _nType = 0 Then
            lbTitle.Text = "IB Pay"
            lbPoint.Visible = False
            txtPointRedeem.Visible = False
            lbAvailPoint.Visible = False
            txtAvailPoint.Visible = False
            Exit Sub
        End If

        lbTitle.Text = "Point Redeem"
        ' Redemption needs the Redeem payment type and a rate; the points must cover the bill.
        If ds.Tables(1).Rows.Count = 0 OrElse ds.Tables(2).Rows.Count = 0 OrElse mdUtil.mdVal(ds.Tables(1).Rows(0)(0)) <= 0 Then
            dlgMsgBox.ShowMsg(Me, "No Redeem payment type or redeem rate.", MsgBoxStyle.OkOnly)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        _decCustPointRedeemRate = mdUtil.mdVal(ds.Tables(1).Rows(0)(0))
        _nCustRedeemPymtypeid = ds.Tables(2).Rows(0)(0)
        _nCustRedeemPoint = clsCustPoint_C2B.ConvertAmountToPoint(_decTotalAmt, _decCustPointRedeemRate)
        Dim nBalancePoint As Integer, nFloatPoint As Integer
        clsCustPoint_C2B.CheckBalancePoint(_nCstid, nBalancePoint, nFloatPoint)
        txtPointRedeem.Text = _nCustRedeemPoint.ToString
        txtAvailPoint.Text = nBalancePoint.ToString
        ' Submit stays off while the balance is short, e.g. 80 available against 100 needed. An
        ' equal balance is enough.
        btSubmit.Enabled = nBalancePoint >= _nCustRedeemPoint
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btSubmit_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btSubmit.ClickButtonArea
        ' Both fields get the same rounded total, so no change is implied.
        _decRoundAmt = _decTotalAmt
        _decPaymentAmt = _decTotalAmt
        ' In mode 0 the payment type keeps whatever the caller set, which is Cash by default.
        If _nType <> 0 Then _PymTypeid = _nCustRedeemPymtypeid
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
