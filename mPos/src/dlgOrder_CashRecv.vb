''' <summary>
''' The payment dialog. It shows the amount due (_decRoundAmt), offers the active payment types of
''' TPymType as buttons and takes the tendered amount on the number pad.
''' One tender fills _PymTypeid, _szPymTypeName, _szCardNum and _decPaymentAmt and leaves _dtPym
''' Nothing. Split pays part of the due with one type and adds a row to _dtPym (trnpymType,
''' TypeString, trnpymNo, trnpymAmt, trnpymPoint), amounts applied, not tendered; the rows then sum
''' to the due and _PymTypeid is Mix when there is more than one.
''' A card-terminal type ("CC MC" sale, "QR MC" QR payment) is charged through dlgOrder_RevPay, whose
''' reply is kept in the _sz... terminal fields with _bUseRevPay. The "Redeem" type pays with the
''' customer's points, at the TSyncCommon redeem rate, into _nCustRedeemPoint and trnpymPoint.
''' </summary>
Public Class dlgOrder_CashRecv
    Public _decTotalAmt As Decimal = 0
    Public _decRoundAmt As Decimal = 0
    Public _decGrossAmt As Decimal = 0
    Public _decSvcFee As Decimal = 0
    Public _decSvcFeeTbl As Decimal = 0
    Public _decTaxFee As Decimal = 0
    Public _decSvcChgAmt As Decimal = 0
    Public _decGovTaxAmt As Decimal = 0
    Public _odrhdrMinusAmtBeforeTax As Decimal = 0
    Public _odrhdrMinusAmtAfterTax As Decimal = 0
    Public _odrhdrDiscountAmtBeforeTax As Decimal = 0
    Public _odrhdrDiscountAmtAfterTax As Decimal = 0
    Public _szTblNo As String = ""
    Public _nCstid As Integer = 0
    ''' <summary>Offers, and preselects, the Member Card type for a member paying from balance.</summary>
    Public _bUseMemberCard As Boolean = False
    Public _bAllowUseRevPay As Boolean = True

    Public _PymTypeid As Integer = enumPymType.Cash
    Public _szPymTypeName As String = ""
    Public _szCardNum As String = ""
    Public _decPaymentAmt As Decimal = 0
    Public _dtPym As DataTable = Nothing
    Public _nCustRedeemPymtypeid As Integer = 0
    Public _nCustRedeemPoint As Integer = 0

    Public _bUseRevPay As Boolean = False
    Public _szUniqueId As String = ""
    Public _szTerminalId As String = ""
    Public _szApprovalCode As String = ""
    Public _szInvNo As String = ""
    Public _nIssuerId As Integer
    Public _szIssuerName As String = ""
    Public _szTranId As String = ""
    Public _szRefNo As String = ""

    Private _drPymType As DataRow = Nothing
    Private _decRedeemRate As Decimal = 0

    Private Sub dlgOrder_CashRecv_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " SELECT * FROM TPymType WHERE pymtypeActive=1 AND bchid=@p0 ORDER BY pymtypeIndex; " & _
            " SELECT comMoney FROM TSyncCommon WHERE comid=@p1 AND bchid=@p0; ", gnBchid, CInt(enumTSyncCommon.CutomerPointRedeemRate))
        If ds.Tables(1).Rows.Count > 0 Then _decRedeemRate = mdUtil.mdVal(ds.Tables(1).Rows(0)(0))
        Dim bPoint As Boolean = (gModuleType And enumModuleType.CustomerPoint) <> 0 AndAlso _nCstid > 1 AndAlso _decRedeemRate > 0

        For Each dr As DataRow In ds.Tables(0).Rows
            Dim szName As String = dr("pymtypeName").ToString
            If szName = "Redeem" Then
                If Not bPoint Then Continue For
                _nCustRedeemPymtypeid = dr("pymtypeid")
            ElseIf dr("pymtypeid") = enumPymType.MemberCard Then
                If Not _bUseMemberCard Then Continue For
            ElseIf (szName = "CC MC" OrElse szName = "QR MC") AndAlso Not _bAllowUseRevPay Then
                Continue For
            ElseIf CBool(mdUtil.mdVal(dr("pymtypeInternalUse"))) Then
                Continue For
            End If
            Dim bt As New CButtonLib.CButton
            bt.Size = New Size(150, 55)
            bt.Font = New Font("Arial", 12.0!, FontStyle.Bold)
            bt.ForeColor = Color.White
            bt.FillType = CButtonLib.CButton.eFillType.GradientLinearVertical
            bt.Text = szName
            bt.Tag = dr
            AddHandler bt.ClickButtonArea, AddressOf btPymType_ClickButtonArea
            pnlPymType.Controls.Add(bt)
        Next

        If _bUseMemberCard Then _PymTypeid = enumPymType.MemberCard
        For Each bt As Control In pnlPymType.Controls
            If CType(bt.Tag, DataRow)("pymtypeid") = _PymTypeid OrElse _drPymType Is Nothing Then _drPymType = bt.Tag
        Next

        lbSummary.Text = "Gross " & _decGrossAmt.ToString("#,##0.00") & "   Service " & _decSvcChgAmt.ToString("#,##0.00") & _
                         "   Tax " & _decGovTaxAmt.ToString("#,##0.00") & If(_szTblNo = "", "", "   " & _szTblNo)
        lbTotalAmt.Text = _decRoundAmt.ToString("#,##0.00;-#,##0.00")
        CtlPadNum1.TextBoxControl() = txtPaymentAmt
        SelectPymType(_drPymType)
    End Sub

    Private Sub dlgOrder_CashRecv_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtPaymentAmt.Focus()
        txtPaymentAmt.SelectAll()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>What is still due: the due less the split payments taken so far.</summary>
    Private Function GetBalance() As Decimal
        Dim decPaid As Decimal = 0
        If _dtPym IsNot Nothing Then
            For Each dr As DataRow In _dtPym.Rows
                decPaid += dr("trnpymAmt")
            Next
        End If
        Return _decRoundAmt - decPaid
    End Function

    ''' <summary>Marks the chosen type. A type that is not cash pays exactly what is due.</summary>
    Private Sub SelectPymType(ByVal drPymType As DataRow)
        _drPymType = drPymType
        For Each bt As CButtonLib.CButton In pnlPymType.Controls
            bt.ColorFillBlend.iColor = If(bt.Tag Is _drPymType, New Color() {Color.Orange, Color.DarkOrange}, New Color() {Color.SteelBlue, Color.MidnightBlue})
            bt.Invalidate()
        Next
        If _drPymType IsNot Nothing Then
            _PymTypeid = _drPymType("pymtypeid")
            _szPymTypeName = _drPymType("pymtypeName")
            If Not CBool(mdUtil.mdVal(_drPymType("pymtypeCash"))) Then txtPaymentAmt.Text = GetBalance().ToString("0.00")
        End If
        lbPymType.Text = _szPymTypeName
        RefreshAmt()
    End Sub

    Private Sub RefreshAmt()
        Dim decBal As Decimal = GetBalance()
        lbBalance.Text = decBal.ToString("#,##0.00;-#,##0.00")
        lbChange.Text = Math.Max(0, mdUtil.mdVal(txtPaymentAmt.Text) - decBal).ToString("#,##0.00")
    End Sub

    Private Sub btPymType_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SelectPymType(CType(Sender, Control).Tag)
        txtPaymentAmt.Focus()
        txtPaymentAmt.SelectAll()
    End Sub

    Private Sub txtPaymentAmt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPaymentAmt.TextChanged
        RefreshAmt()
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtPaymentAmt.Text = ""
        ElseIf szNum = "back" Then
            If txtPaymentAmt.Text.Length > 0 Then txtPaymentAmt.Text = txtPaymentAmt.Text.Substring(0, txtPaymentAmt.Text.Length - 1)
        Else
            txtPaymentAmt.SelectedText = ""
            txtPaymentAmt.Text += szNum
        End If
    End Sub

    ''' <summary>
    ''' Takes decAmt with the chosen type: asks the card number, charges the card terminal or checks
    ''' and converts the customer's points. False when the cashier cancels or the points are short.
    ''' </summary>
    Private Function TakePym(ByVal decAmt As Decimal, ByRef szNo As String, ByRef nPoint As Integer) As Boolean
        Dim szName As String = _drPymType("pymtypeName").ToString
        szNo = ""
        nPoint = 0
        If (szName = "CC MC" OrElse szName = "QR MC") AndAlso Not _bUseRevPay Then
            Dim dlg As New dlgOrder_RevPay
            dlg._nPayType = If(szName = "QR MC", clsRevPay.TransCode.QRPayment, clsRevPay.TransCode.Sale)
            dlg._decRoundAmt = decAmt
            ' The terminal needs a reference unique to this sale; the time of day to the
            ' millisecond fits the integer column it is saved in.
            dlg._szUniqueId = Now.ToString("HHmmssfff")
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                If dlg._szErrorMsg <> "" Then dlgMsgBox.ShowMsg(Me, dlg._szErrorMsg, MsgBoxStyle.OkOnly)
                Return False
            End If
            _bUseRevPay = True
            _szUniqueId = dlg._szUniqueId
            _szTerminalId = dlg._szTerminalId
            _szApprovalCode = dlg._szApprovalCode
            _szInvNo = dlg._szInvNo
            _nIssuerId = dlg._nIssuerId
            _szIssuerName = dlg._szIssuerName
            _szTranId = dlg._szTranId
            _szRefNo = dlg._szRefNo
            szNo = dlg._szCardNum
        ElseIf _drPymType("pymtypeid") = _nCustRedeemPymtypeid Then
            nPoint = clsCustPoint.ConvertAmountToPoint(decAmt, _decRedeemRate)
            If clsCustPoint.CheckBalancePoint(_nCstid) < _nCustRedeemPoint + nPoint Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "BalanceAmountLessThanPaymentAmount", "Not enough points."), MsgBoxStyle.OkOnly)
                Return False
            End If
            _nCustRedeemPoint += nPoint
        ElseIf CBool(mdUtil.mdVal(_drPymType("pymtypeShowCardName"))) Then
            Dim dlg As New dlgOrder_PymCardNum
            If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return False
            szNo = dlg.txtNum.Text.Trim
        End If
        Return True
    End Function

    Private Sub AddPymRow(ByVal decAmt As Decimal, ByVal szNo As String, ByVal nPoint As Integer)
        If _dtPym Is Nothing Then
            _dtPym = New DataTable
            _dtPym.Columns.Add("trnpymType", GetType(Integer))
            _dtPym.Columns.Add("TypeString", GetType(String))
            _dtPym.Columns.Add("trnpymNo", GetType(String))
            _dtPym.Columns.Add("trnpymAmt", GetType(Decimal))
            _dtPym.Columns.Add("trnpymPoint", GetType(Integer))
            dgPym.DataSource = _dtPym
            dgPym.Columns("trnpymType").Visible = False
            dgPym.Columns("trnpymPoint").Visible = False
            dgPym.Columns("trnpymAmt").DefaultCellStyle.Format = "#,##0.00"
            dgPym.Columns("TypeString").HeaderText = mdTools.mdGetLangString(Me.Name, "PaymentType", "Payment type")
            dgPym.Columns("trnpymNo").HeaderText = mdTools.mdGetLangString(Me.Name, "CardNo", "Card no")
            dgPym.Columns("trnpymAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "Amount", "Amount")
        End If
        _dtPym.Rows.Add(_PymTypeid, _szPymTypeName, szNo, decAmt, nPoint)
    End Sub

    ''' <summary>Pays part of the due with the chosen type, at most what is still due.</summary>
    Private Sub btSplit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btSplit.ClickButtonArea
        If _drPymType Is Nothing Then Exit Sub
        Dim decAmt As Decimal = Math.Min(mdUtil.mdVal(txtPaymentAmt.Text), GetBalance())
        If decAmt <= 0 Then Exit Sub
        Dim szNo As String = "", nPoint As Integer
        If Not TakePym(decAmt, szNo, nPoint) Then Exit Sub
        AddPymRow(decAmt, szNo, nPoint)
        txtPaymentAmt.Text = GetBalance().ToString("0.00")
        RefreshAmt()
    End Sub

    ''' <summary>Removes a split payment; a terminal or points payment cannot be taken back here.</summary>
    Private Sub btDelPym_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btDelPym.ClickButtonArea
        If dgPym.SelectedRows.Count = 0 Then Exit Sub
        Dim dr As DataRow = CType(dgPym.SelectedRows(0).DataBoundItem, DataRowView).Row
        If dr("trnpymPoint") <> 0 OrElse dr("TypeString") = "CC MC" OrElse dr("TypeString") = "QR MC" Then Exit Sub
        _dtPym.Rows.Remove(dr)
        RefreshAmt()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        ' Split payments already charged to the card terminal or to points must be finished.
        If _bUseRevPay OrElse _nCustRedeemPoint > 0 Then Exit Sub
        _dtPym = Nothing
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If _drPymType Is Nothing Then Exit Sub
        Dim decBal As Decimal = GetBalance()
        Dim decTender As Decimal = mdUtil.mdVal(txtPaymentAmt.Text)
        If Not CBool(mdUtil.mdVal(_drPymType("pymtypeCash"))) Then decTender = decBal
        ' Cash must cover what is due; the rest is change.
        If decTender < decBal Then Exit Sub

        If decBal > 0 Then
            Dim szNo As String = "", nPoint As Integer
            If Not TakePym(decBal, szNo, nPoint) Then Exit Sub
            If _dtPym Is Nothing Then
                _szCardNum = szNo
            Else
                AddPymRow(decBal, szNo, nPoint)
            End If
        End If

        _decPaymentAmt = _decRoundAmt - decBal + decTender
        If _dtPym IsNot Nothing Then
            If _dtPym.Rows.Count > 1 Then
                _PymTypeid = enumPymType.Mix
                _szCardNum = ""
            Else
                _PymTypeid = _dtPym.Rows(0)("trnpymType")
                _szCardNum = _dtPym.Rows(0)("trnpymNo").ToString
            End If
        End If
        txtPaymentAmt.Text = _decPaymentAmt.ToString("0.00")
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
