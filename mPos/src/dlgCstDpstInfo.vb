''' <summary>
''' Dialog that records a customer deposit top-up, or starts a debit-card replacement, depending on
''' _formType, which the caller sets along with _nCstid, _decBalance and _dtTrnHdr before showing
''' it. Load reads the top-up bonus settings and shapes the screen, and DisplayDetail fills the
''' customer name, description and balance. OK sends replacement mode to SaveCardReplacement and
''' every other mode to Save. Save takes payment through a cash dialog and writes a deposit
''' transaction (detail, header and payment rows) in one locked SQL batch. It then prints the
''' receipt and shows the change. The dialog closes with OK only when that save path returns True.
''' </summary>
Public Class dlgCstDpstInfo
	''' <summary>
	''' Customer id used by every query here; btCustomer can replace it, and IsMemberCard treats
	''' values of 1 or less as having no card.
	''' </summary>
	Public _nCstid As Integer = 0
	''' <summary>
	''' Caller-supplied table whose row 0 Save reads and writes, so it must already hold one row
	''' with the trnhdr, CardNum and trnpym columns assigned below.
	''' </summary>
	Public _dtTrnHdr As DataTable
	''' <summary>
	''' Input balance shown in TopUpDebitCard mode; in ReplaceDebitCard mode DisplayDetail
	''' overwrites it with the fetched balance, which goes on to the replacement dialog.
	''' </summary>
	Public _decBalance As Decimal = 0
	''' <summary>
	''' Output of Save: the rounded top-up plus any bonus percentage, which the caller can read
	''' after an OK result.
	''' </summary>
	Public _decTopUpAmt As Decimal = 0
	''' <summary>
	''' Customer creation date read by DisplayDetail in replacement mode and passed on to the
	''' replacement dialog.
	''' </summary>
	Private _dateCreated As DateTime
	''' <summary>
	''' Minimum and bonus percentage loaded from TCommon in Load; they stay 0 when the setting row
	''' is missing, and a 0 percent turns the bonus off.
	''' </summary>
	Dim _decTopupMinAmt As Decimal = 0
	Dim _decTopupFreePercent As Decimal = 0

	''' <summary>
	''' Selects which controls Load shows and which save path OK takes; the default Non only loads
	''' the bonus settings and opens a plain deposit screen.
	''' </summary>
	Public Enum enumFormType
		Non = 0
		DepositPoint = 1
		TopUpDebitCard = 2
		ReplaceDebitCard = 3
		DepositNoItem = 4
	End Enum
	Public _formType As enumFormType = enumFormType.Non

    ''' <summary>
    ''' A failed or cancelled save leaves the dialog open, so the user can correct the amount or
    ''' cancel.
    ''' </summary>
    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea

		If _formType = enumFormType.ReplaceDebitCard Then
			If Not SaveCardReplacement() Then Exit Sub
		Else

			If Not Save() Then Exit Sub
		End If

		Me.DialogResult = Windows.Forms.DialogResult.OK
		Me.Close()

	End Sub

	''' <summary>
	''' Cancel writes nothing to the database and leaves _dtTrnHdr and _decTopUpAmt as they are.
	''' </summary>
	Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea

		Me.DialogResult = Windows.Forms.DialogResult.Cancel
		Me.Close()

	End Sub

	Private Sub dlgCstDpstInfo_Load(sender As Object, e As System.EventArgs) Handles Me.Load

		Dim dt As DataTable
		Dim szSQL As String

		' Applies the current culture's resources before any text is set, so the fixed strings
		' assigned below are not overwritten afterwards.
		mdTools.mdChgCulture(Me, GetType(dlgCstDpstInfo))

		' The bonus setting row holds the minimum amount in comMoney and the percentage in
		' comFloat; Save reads both.
		szSQL = " SELECT * FROM TCommon WHERE comid=" & enumTCommon.DepositTopUpFreePercent

		dt = New DataTable
		mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

		If dt.Rows.Count > 0 Then
			_decTopupMinAmt = mdUtil.mdVal(dt.Rows(0).Item("comMoney"))
			_decTopupFreePercent = mdUtil.mdVal(dt.Rows(0).Item("comFloat"))
		End If

		' In deposit-point mode the detail is filled only when deposit points are enabled and the
		' customer has a card number; otherwise the fields stay blank until a customer is picked.
		If _formType = enumFormType.DepositPoint Then
            If mdConst.mdUseDepositPoint() = True Then
                If IsMemberCard(_nCstid) = True Then
                    DisplayDetail()
                End If
            End If
        ElseIf _formType = enumFormType.TopUpDebitCard Then
            ' The customer is fixed by the caller in debit-card top-up mode, so the picker button
            ' is hidden.
            btCustomer.Visible = False
            DisplayDetail()
        ElseIf _formType = enumFormType.ReplaceDebitCard Then
			' Replacement needs no amount, memo or reference, so those inputs are hidden and the
			' description is locked; SaveCardReplacement never reads them.
			txtDesp.Text = "Card Replacement"
			Me.Label3.Visible = False
			Me.txtAmt.Visible = False
			Me.Label4.Visible = False
			Me.txtMemo.Visible = False
			Me.Label6.Visible = False
			Me.txtRefNo.Visible = False

			txtDesp.Enabled = False
		Else If _formType = enumFormType.DepositNoItem Then

			' Deposit-without-item mode hides the balance; Save then skips writing the balance
			' into the memo, because that memo update depends on the same module flag.
			lbBalance.Visible = False
			txtBalance.Visible = False
		End If

	End Sub

	''' <summary>
	''' Painting is delegated to the shared form painter.
	''' </summary>
	Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
		clsForm.DoPaint(Me, sender, e)
	End Sub

	''' <summary>
	''' Fills the customer name, description and balance for the current _nCstid according to
	''' _formType; an unknown customer clears all three fields, which makes Save refuse to run.
	''' </summary>
	Private Sub DisplayDetail()
		Dim dt As DataTable
		Dim szSQL As String

		' cstDateCreated is fetched only for the replacement branch, which stores it in
		' _dateCreated.
		szSQL = " Select cstid,cstName,cstCardNum,cstDateCreated from TCst where cstid=" & _nCstid

		dt = New DataTable
		mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

		If dt.Rows.Count = 0 Then
			Me.txtDesp.Text = ""
			Me.txtCstName.Text = ""
			Me.txtBalance.Text = ""
		Else
			If _formType = enumFormType.DepositPoint Then
                If mdConst.mdUseDepositPoint() Then
                    ' OrElse checks for DBNull before the string comparison, so a null card number
                    ' never reaches the = "" test.
                    If dt(0).Item("cstCardNum") Is System.DBNull.Value OrElse dt(0).Item("cstCardNum") = "" Then
                        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "MemberCardEmptyCannotTopUp", ""), MsgBoxStyle.OkOnly)

                        Me.txtDesp.Text = ""
                        Me.txtCstName.Text = ""
                        Me.txtBalance.Text = ""
                    Else
                        Dim decCstBalance As Decimal

                        ' When the balance lookup fails, the method returns early and leaves the
                        ' name and description fields untouched.
                        If clsTopic.CheckBalanceAmount(_nCstid, decCstBalance) = False Then Exit Sub

                        Me.txtBalance.Text = decCstBalance.ToString("#,##0.00;-#,##0.00")

                        Me.txtDesp.Text = "Top Up"
                        Me.txtCstName.Text = dt(0).Item("cstName")
                    End If
                End If
            ElseIf _formType = enumFormType.TopUpDebitCard Then

				' Debit-card top-up shows the balance the caller passed in _decBalance instead of
				' querying it, and clears any amount typed earlier.
				Me.txtBalance.Text = _decBalance.ToString("#,##0.00;-#,##0.00")

				Me.txtDesp.Text = "Top Up"
				Me.txtCstName.Text = dt(0).Item("cstName")
				Me.txtAmt.Text = ""

			ElseIf _formType = enumFormType.ReplaceDebitCard Then

				Dim decAmount As Decimal

				' On a failed balance lookup neither _dateCreated nor _decBalance is updated, so
				' SaveCardReplacement would pass on whatever they held before.
				If clsTopic.CheckBalanceAmount(_nCstid, decAmount) = False Then Exit Sub

				Me.txtBalance.Text = decAmount.ToString("#,##0.00;-#,##0.00")

				Me.txtDesp.Text = "Card Replacement"
				Me.txtCstName.Text = dt(0).Item("cstName")

				' These two values are what SaveCardReplacement hands to the replacement dialog.
				_dateCreated = dt(0).Item("cstDateCreated")

				_decBalance = decAmount

			End If
		End If

	End Sub

	''' <summary>
	''' Works out deposit balances from three sums each: deposits, minus taken-back deposits, minus
	''' deposit payments on sales. It ignores voided headers and always returns an empty string.
	''' With both dates at their default value it fills only decBalLastAmt (all time). With both
	''' dates set it also fills the balance before dateFrom and the balance inside the range.
	''' </summary>
	Private Function CalBalance(ByVal cstid As Integer, ByVal dateFrom As Date, ByVal dateTo As Date, ByVal dtIn As DataTable, ByVal dtOut As DataTable, ByRef decBalCarryForware As Decimal, ByRef decBalToAmt As Decimal, ByRef decBalLastAmt As Decimal) As String
		Dim szSQL As String = ""
		Dim ds As DataSet
		ds = New DataSet
		Dim szFilterHdr As String = ""

		szFilterHdr = ""

		' The first three result sets span all dates because szFilterHdr is still empty at this
		' point.
		szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.Deposit & " OR trnhdrType=" & enumTrnType.DepositTxn & ")"
		szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.TakeBackDeposit & " OR trnhdrType=" & enumTrnType.TakeBackDepositTxn & ")"
		szSQL = szSQL + " Select ISNull(SUM(trnpymAmt),0) from VTrnPym where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND trnhdrType=" & enumTrnType.TypeSales & " AND trnpymType=" & enumPymType.Deposit

		' VB's And evaluates both sides; Nothing for a Date means its default value, so this
		' branch needs both dates set.
		If dateFrom <> Nothing And dateTo <> Nothing Then
			szFilterHdr = " AND trnhdrDate<" & mdDBUtil.mdSQLDateTime(dateFrom, False)
			szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.Deposit & " OR trnhdrType=" & enumTrnType.DepositTxn & ")"
			szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.TakeBackDeposit & " OR trnhdrType=" & enumTrnType.TakeBackDepositTxn & ")"
			szSQL = szSQL + " Select ISNull(SUM(trnpymAmt),0) from VTrnPym where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND trnhdrType=" & enumTrnType.TypeSales & " AND trnpymType=" & enumPymType.Deposit
			szFilterHdr = " AND trnhdrDate between " & mdDBUtil.mdSQLDateTime(dateFrom, False) & " AND " & mdDBUtil.mdSQLDateTime(dateTo, False)
			szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.Deposit & " OR trnhdrType=" & enumTrnType.DepositTxn & ")"
			szSQL = szSQL + " Select ISNull(SUM(trnhdrTotalAmt),0) from VTrnHdr where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND (trnhdrType=" & enumTrnType.TakeBackDeposit & " OR trnhdrType=" & enumTrnType.TakeBackDepositTxn & ")"
			szSQL = szSQL + " Select ISNull(SUM(trnpymAmt),0) from VTrnPym where  trnhdrVoidDate is null and cstid=" & cstid & szFilterHdr + " AND trnhdrType=" & enumTrnType.TypeSales & " AND trnpymType=" & enumPymType.Deposit
			mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
			' With results of deposits 500, take-backs 50 and deposit payments 120, the balance is
			' 500 - 50 - 120 = 330; the other two balances use the same pattern on result sets 3
			' to 5 and 6 to 8.
			decBalLastAmt = CDec(ds.Tables(0)(0)(0) - ds.Tables(1)(0)(0) - ds.Tables(2)(0)(0))
			' Result sets 3 to 5 use trnhdrDate < dateFrom, so this is the balance brought forward
			' into the range.
			decBalCarryForware = CDec(ds.Tables(3)(0)(0) - ds.Tables(4)(0)(0) - ds.Tables(5)(0)(0))
			' Result sets 6 to 8 use BETWEEN dateFrom AND dateTo, so this is the movement within
			' the range.
			decBalToAmt = CDec(ds.Tables(6)(0)(0) - ds.Tables(7)(0)(0) - ds.Tables(8)(0)(0))
		Else If Not (dateFrom = Nothing And dateTo <> Nothing) Then

			' This branch runs when both dates are default or only dateFrom is set; when only
			' dateTo is set neither branch runs and the ByRef outputs keep their incoming values.
			mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
			decBalLastAmt = CDec(ds.Tables(0)(0)(0) - ds.Tables(1)(0)(0) - ds.Tables(2)(0)(0))
			decBalCarryForware = 0
			decBalToAmt = 0
		End If

		Return ""

	End Function

	''' <summary>
	''' Delegates the replacement to dlgRcvCashDebit with the customer, creation date and balance
	''' gathered by DisplayDetail; it returns True only when that dialog reports OK.
	''' </summary>
	Private Function SaveCardReplacement() As Boolean
		Dim bSave As Boolean = False

		Dim dlgCardReplacement As dlgRcvCashDebit
		dlgCardReplacement = New dlgRcvCashDebit
		dlgCardReplacement._formType = dlgRcvCashDebit.enumFormType.CardReplacement
		dlgCardReplacement._nCstid = _nCstid
		dlgCardReplacement._dateCreated = _dateCreated
		dlgCardReplacement._decBalanceAmt = _decBalance

		' The completion message is shown only on OK; a cancelled replacement returns False and
		' keeps this dialog open.
		If dlgCardReplacement.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
			dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CardReplacementCompleted", ""), MsgBoxStyle.OkOnly)
			Return True
		End If

		Return bSave

	End Function

	''' <summary>
	''' Takes payment for the typed top-up amount and stores it as a deposit transaction. It then
	''' prints the receipt and shows the change. It returns False when no customer is shown, the
	''' rounded amount is not positive, payment is cancelled, the connection test fails or the batch
	''' returns an error message.
	''' </summary>
	Private Function Save() As Boolean

		Dim bSave As Boolean = False

		' An empty name means DisplayDetail or the customer picker found no valid customer.
		If txtCstName.Text = "" Then
			Return False
		End If

		Dim ds As DataSet
		Dim dlgPym As dlgOrder_CashRecv
		ds = New DataSet
		dlgPym = New dlgOrder_CashRecv
		' The payment dialog charges the rounded amount; the raw typed amount is kept separately
		' as the gross amount below.
		dlgPym._decRoundAmt = clsCommon.GetRoundAmt(mdUtil.mdVal(txtAmt.Text))

        ' Exit Function returns the default False, so OK keeps the dialog open.
        If dlgPym._decRoundAmt <= 0 Then
            dlgMsgBox.ShowMsg(Me, "Top up amount cannot less than or equal zero.", MsgBoxStyle.OkOnly)
            Exit Function
        End If

		' Bonus example: with minimum 100 and 10 percent, a 200 top-up becomes 200 * 110 / 100 =
		' 220, while a 50 top-up stays 50 because it is under the minimum.
		_decTopUpAmt = dlgPym._decRoundAmt

		If _decTopupFreePercent > 0 Then
			If _decTopupMinAmt <= _decTopUpAmt Then

				_decTopUpAmt = (_decTopUpAmt * (100 + _decTopupFreePercent)) / 100
			End If
		End If

		' The customer display shows the amount due, right-aligned in 20 characters.
		If mdMain._gcVFD IsNot Nothing Then
			Dim lwidth As Integer = 20
			Dim sz As String
			sz = "Total:   " + dlgPym._decRoundAmt.ToString(mdConst.gszCurrencyFormat)
			mdMain._gcVFD.MsgLine1 = sz.PadLeft(lwidth, " ")
			mdMain._gcVFD.MsgLine2 = ""
		End If

		dlgPym._decGrossAmt = mdUtil.mdVal(txtAmt.Text)
		dlgPym._decSvcFee = 0
		dlgPym._decTaxFee = 0
		dlgPym._szTblNo = ""
		dlgPym._PymTypeid = 1

		dlgPym.StartPosition = FormStartPosition.CenterParent
		' Nothing is written to the database unless the payment dialog returns OK.
		If dlgPym.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
			Me.Refresh()

			Dim decPymChg As Decimal
			Dim decPaymentAmt As Decimal
			decPaymentAmt = 0
			' decPaymentAmt becomes the rounded amount only when the payment covers it; an
			' underpayment leaves it at 0, and that value feeds the line, header and rounding
			' amounts below.
			If dlgPym._decPaymentAmt >= dlgPym._decRoundAmt Then
				decPaymentAmt = dlgPym._decRoundAmt
			Else If dlgPym._decPaymentAmt < dlgPym._decRoundAmt Then
			End If

			' Copies the payment result into row 0 of the shared table; the single-payment insert
			' and the change dialog read these values back later.
			_dtTrnHdr.Rows(0).Item("trnhdrPymType") = dlgPym._PymTypeid
			_dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt") = dlgPym._decPaymentAmt
			' Change is the amount tendered minus the rounded charge, so 50 tendered against 48.00
			' gives 2.00.
			_dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt") = dlgPym._decPaymentAmt - clsCommon.GetRoundAmt(decPaymentAmt)

			_dtTrnHdr.Rows(0).Item("trnhdrServicePercent") = 0
			_dtTrnHdr.Rows(0).Item("trnhdrServiceFee") = 0

			_dtTrnHdr.Rows(0).Item("trnhdrTaxPercent") = 0
			_dtTrnHdr.Rows(0).Item("trnhdrTaxFee") = 0
			_dtTrnHdr.Rows(0).Item("trnhdrTotalAmt") = dlgPym._decTotalAmt
			_dtTrnHdr.Rows(0).Item("CardNum") = dlgPym._szCardNum
			_dtTrnHdr.Rows(0).Item("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decPaymentAmt)
			_dtTrnHdr.Rows(0).Item("trnhdrGrossAmt") = mdUtil.mdVal(Me.txtAmt.Text)
			_dtTrnHdr.Rows(0).Item("trnhdrHide") = False

			' Card terminal details are kept only when the payment dialog used that payment path;
			' otherwise they are nulled so the single-payment insert writes empty strings.
			If dlgPym._bUseRevPay = True Then
				_dtTrnHdr.Rows(0).Item("trnpymUniqueId") = dlgPym._szUniqueId
				_dtTrnHdr.Rows(0).Item("trnpymTerminalId") = dlgPym._szTerminalId
				_dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = dlgPym._szApprovalCode
				_dtTrnHdr.Rows(0).Item("trnpymInvNo") = dlgPym._szInvNo
				_dtTrnHdr.Rows(0).Item("trnpymIssuerId") = dlgPym._nIssuerId
				_dtTrnHdr.Rows(0).Item("trnpymIssuerName") = dlgPym._szIssuerName
				_dtTrnHdr.Rows(0).Item("trnpymTranId") = dlgPym._szTranId
				_dtTrnHdr.Rows(0).Item("trnpymRefNo") = dlgPym._szRefNo
			Else
				_dtTrnHdr.Rows(0).Item("trnpymUniqueId") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymTerminalId") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymInvNo") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymIssuerId") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymIssuerName") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymTranId") = DBNull.Value
				_dtTrnHdr.Rows(0).Item("trnpymRefNo") = DBNull.Value
			End If
            ' The memo shows the balance after the top-up, bonus included, so a balance of 100
            ' plus a top-up of 220 gives "BALANCE: 320.00" in the configured currency format; it
            ' is saved as trnhdrRemarks.
            If (gModuleType And enumModuleType.DepositNoItem) = 0 Then

                txtMemo.Text = "BALANCE: " + CDec(mdUtil.mdVal(txtBalance.Text) + _decTopUpAmt).ToString(gszCurrencyFormat)
            End If

            Dim lstPntHdrid As List(Of Integer)

			' The whole deposit is built as one T-SQL batch and sent in a single call, so the
			' detail, header and payment inserts commit together.
			Try
				Dim szSQL As String
				Dim szSQLOpt As String
				Dim szSQLFld As String
				Dim szSQLVal As String

				szSQLFld = ""
				szSQLVal = ""
				szSQLOpt = ""
				szSQL = ""
				' Many declared variables are only defined here and never set; the batch declares
				' them all up front.
				szSQL += " declare @Count int " + vbCrLf
				szSQL += " declare @dtlid int " + vbCrLf
				szSQL += " declare @hdrid int " + vbCrLf

				szSQL += " declare @docid1 int " + vbCrLf
				szSQL += " declare @trndtlRcpNameid int " + vbCrLf
				szSQL += " declare @docid2 int " + vbCrLf
				szSQL += " declare @docid3 int " + vbCrLf
				szSQL += " declare @docCardNumid int " + vbCrLf

				szSQL += " declare @trnhdrid int " + vbCrLf
				szSQL += " declare @trndtlid int " + vbCrLf
				szSQL += " declare @trndtlIndex int " + vbCrLf
				szSQL += " declare @TrnInvid int " + vbCrLf

				szSQL += " declare @ktnid int " + vbCrLf
				szSQL += " declare @mnitmid int " + vbCrLf
				szSQL += " declare @stoitmid int " + vbCrLf
				szSQL += " declare @catitmid int " + vbCrLf
				szSQL += " declare @trndtlCommission int " + vbCrLf
				szSQL += " declare @docUserNameid int " + vbCrLf

				szSQL += " DECLARE @tmpBit bit " + vbCrLf

				szSQL += " declare @docOrderNoid int " + vbCrLf
				szSQL += " declare @stoitmMvAvg money " + vbCrLf
				szSQL += " declare @Cost money " + vbCrLf
				szSQL += " declare @TotalCost money " + vbCrLf

				szSQL += " declare @docKtnNameid int " + vbCrLf
				szSQL += " declare @KtnName nvarchar(4000) " + vbCrLf
				szSQL += " declare @trndtlRcpName nvarchar(100) " + vbCrLf
				szSQL += " declare @catNameid int " + vbCrLf
				szSQL += " declare @catName nvarchar(250) " + vbCrLf
				szSQL += " declare @TimeShiftHour int " + vbCrLf
				szSQL += " declare @trnhdrRcpid int " + vbCrLf
				szSQL += " declare @docidRdmPhoneNumber int " + vbCrLf
				szSQL += " declare @bchid int " + vbCrLf
				szSQL += " declare @docMachineNameid int " + vbCrLf
				szSQL += " declare @docPrefix nvarchar(10) " + vbCrLf
				szSQL += " declare @trnhdrRcpStr nvarchar(20) " + vbCrLf
				szSQL += " declare @docBillUserid int " + vbCrLf
				szSQL += " declare @docUomNameid int " + vbCrLf
				szSQL += " declare @docDevNameid int " + vbCrLf
				szSQL += " Set @TotalCost=0 " + vbCrLf
				szSQL += " Set @bchid=(Select bchid  from TCompany); "

				' The version check runs before the transaction starts, so its early RETURN leaves
				' nothing to roll back and sends back a one-column message instead of the
				' three-column success row.
				szSQL += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " + vbCrLf
				szSQL += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf
				szSQL += " begin transaction " + vbCrLf
				szSQL += " DECLARE @getLockRes int " + vbCrLf
				' An exclusive application lock owned by the transaction serialises batches that
				' use the same resource, and it is held until commit. The lock matters because the
				' id counters are read here and updated just before COMMIT; a negative result
				' means the lock was not granted within 10 seconds.
				szSQL += " EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " + vbCrLf
				szSQL += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " + vbCrLf
				' The hour of comid 4's datetime is the business-day cut-off used for
				' trnhdrDateTrans.
				szSQL += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " + vbCrLf
				szSQL += " Set @hdrid=(" & 0 & "); " + vbCrLf
				' The next header id comes from the counter kept in TCommon; if that row is
				' missing, MAX(trnhdrid)+1 is used instead. The counter is written back before
				' commit.
				szSQL += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommColumn.commSVRLastTrnHdrid & ")+1) " + vbCrLf
				szSQL += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " + vbCrLf

				' The detail id follows the same counter-or-MAX rule with its own TCommon row.
				szSQL += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & ")+1) " + vbCrLf
				szSQL += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " + vbCrLf

				szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumTCommon.DocPrefixDeposit & ")" + vbCrLf
				' Receipt numbers count per prefix among deposit headers, so changing the deposit
				' prefix starts the count again at 1.
				szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnType.Deposit & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " + vbCrLf
				' The number is left-padded to 8 digits after the prefix, so receipt 42 with
				' prefix P becomes P00000042.
				szSQL += " SET @trnhdrRcpStr=(@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8))" + vbCrLf

				szSQL += " Set @trndtlIndex=(1) " + vbCrLf

				' These calls fill the @doc variables for the user, description, machine and
				' device names, which the detail and header inserts reference below.
				clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", glUsrName, False)
				clsDBExec.SQLGetDocName(szSQL, "@docid1", txtDesp.Text, False)
				clsDBExec.SQLGetDocName(szSQL, "@docid2", "", False)
				clsDBExec.SQLGetDocName(szSQL, "@docid3", "", False)
				clsDBExec.SQLGetDocName(szSQL, "@docidRdmPhoneNumber", "", False)
				clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)
				clsDBExec.SQLGetDocName(szSQL, "@docDevNameid", Environment.MachineName, False)

				clsDBExec.SQLGetDocName(szSQL, "@docUomNameid", "", False)

				szSQL += " SET @mnitmid=" & 0 & " " & vbCrLf
				szSQL += " SET @stoitmid=" & 0 & " " & vbCrLf
				szSQL += " SET @catitmid=" & 0 & " " & vbCrLf
				szSQL += " SET @ktnid=" & 0 & " " & vbCrLf
				clsDBExec.SQLGetDocName(szSQL, "@docKtnNameid", "", False)

				clsDBExec.SQLGetDocName(szSQL, "@trndtlRcpNameid", txtDesp.Text, False)

				szSQL += " if (@catName is null) BEGIN " + vbCrLf
				szSQL += " SET @catName='' " + vbCrLf
				szSQL += " END  " + vbCrLf

				clsDBExec.SQLGetDocName(szSQL, "@catNameid", "", False)

				' Each call appends one column and value to szSQLFld and szSQLVal; True is used
				' for variables and SQL expressions such as GetDate(), False for plain values.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlDesp1id", "@docid1", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRcpNameid", "@trndtlRcpNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlDesp2id", "@docid2", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlDesp3id", "@docid3", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlIndex", 1, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrid", "@trnhdrid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlid", "@trndtlid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlQty", 1, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlTakeAway", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "odrdtlid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "odrhdrid", 0, szSQLOpt, False)

				'Cost
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlCost", 0, szSQLOpt, False)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "ktnid", "@ktnid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlKtnNameid", "@docKtnNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "stoitmid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "mnitmid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "catitmid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlCatNameid", "@catNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlPointPrice", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlCommission", 0, szSQLOpt, False)
				' The line amount is the rounded amount received, while trndtlPrice keeps the raw
				' typed amount.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlLineAmt", decPaymentAmt, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlPropAddAmt", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlPropMinusAmt", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlPropMinusPercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlPrice", mdUtil.mdVal(txtAmt.Text), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRcpLineAmt", decPaymentAmt, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlSpCat", enumSpCat.NonItem, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlLineType", enumTrnDtlLineType.LineDpstRecv, szSQLOpt, False)

				' The order time is the client's clock, while trnhdrCreateDate uses the server's
				' GetDate().
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlOrderTime", Now, szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlOrderByUserDocid", "@docUserNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRdmPoint", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRdmMbinfid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRdmPsvid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlIsSvcChg", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlIsGovTax", 0, szSQLOpt, False)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "bchid", "@bchid", szSQLOpt, True)

				'GST

				If gbUseSST Then
					' The tax code comes from the first SST account when SST is on, is "SR" under
					' GST, and is empty otherwise; the tax amounts stay 0 either way.
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTCode", "(SELECT sstaccCode FROM TSSTAcc WHERE sstaccid=1)", szSQLOpt, True)
				Else
					If gbUseGST Then
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTCode", "SR", szSQLOpt, False)
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTCode", "", szSQLOpt, False)
					End If
				End If

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTPercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTAmt", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTLineAmt", decPaymentAmt, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlGSTInclusive", gbTaxInclusive, szSQLOpt, False)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlSvcAmt", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlSvcPercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlSvcTaxPercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlSvcTaxAmt", 0, szSQLOpt, False)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlUOMDocid", "@docUomNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trndtlUOMRate", 1, szSQLOpt, False)

				' Appends the detail insert; the detail variables are no longer needed after this.
				mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnDtl", szSQLFld, szSQLVal)

				' The field lists are reset so the header insert starts with fresh columns.
				szSQL += " SET @TotalCost=(0) " + vbCrLf
				szSQLFld = ""
				szSQLVal = ""
				szSQLOpt = ""

				clsDBExec.SQLGetDocName(szSQL, "@docOrderNoid", "0", False)
				clsDBExec.SQLGetDocName(szSQL, "@docCardNumid", _dtTrnHdr.Rows(0).Item("CardNum"), False)
				clsDBExec.SQLGetDocName(szSQL, "@docBillUserid", "", False)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrBillUserDocid", "@docBillUserid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrOrderNoDocid", "@docOrderNoid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrCreateDate", "GetDate()", szSQLOpt, True)

                ' In deposit-without-item mode the header total is stored as 0; otherwise it is
                ' the rounded amount received.
                If (gModuleType And enumModuleType.DepositNoItem) <> 0 Then

                    mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrTotalAmt", 0, szSQLOpt, False)
                Else
                    mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrTotalAmt", decPaymentAmt, szSQLOpt, False)
                End If

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrTaxFee", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrServiceFee", 0, szSQLOpt, False)
				' Received and change amounts come from row 0, which was filled from the payment
				' dialog above.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrPymRecvAmt", _dtTrnHdr.Rows(0).Item("trnhdrPymRecvAmt"), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrPymChgAmt", _dtTrnHdr.Rows(0).Item("trnhdrPymChgAmt"), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrPymNoDocid", "@docCardNumid", szSQLOpt, True)

				' Concatenating with "" turns the payment type into a string before it is passed
				' on.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrPymType", "" & _dtTrnHdr.Rows(0).Item("trnhdrPymType"), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrServicePercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrTaxPercent", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrGrossAmt", mdUtil.mdVal(Me.txtAmt.Text), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRoundAmt", decPaymentAmt, szSQLOpt, False)
				' Rounding is the rounded amount minus the typed amount; if 10.02 was rounded to
				' 10.00, this stores -0.02.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRounding", CDbl(decPaymentAmt) - mdUtil.mdVal(Me.txtAmt.Text), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrHide", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "cstid", _nCstid, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrPax", "0", szSQLOpt, False)
				' The literal null, passed as an expression, leaves the void date empty, which
				' keeps the record in the balance sums of CalBalance.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrVoidDate", "null", szSQLOpt, True)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrCreateUserDocid", "@docUserNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrVoidUserDocid", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrCost", 0, szSQLOpt, False)
				' Before the cut-off hour the transaction date is the previous day at midnight, so
				' with a cut-off of 6 a sale at 03:00 counts toward the day before.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrType", enumTrnHdrLineType.HdrLineDpstRecv, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrMachineNameid", "@docMachineNameid", szSQLOpt, True)
				' A fresh unique code is generated for each header.
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrid", "@trnhdrid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRcpid", "@trnhdrRcpid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "bchid", "@bchid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRefNo", txtRefNo.Text, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRemarks", txtMemo.Text, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRcpStr", "@trnhdrRcpStr", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrRcpPrfx", "@docPrefix", szSQLOpt, True)

				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrCstSchType", 0, szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrDvAddr", "", szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrDvMemo", "", szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrEodrRefNo", "", szSQLOpt, False)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrDevNameDocid", "@docDevNameid", szSQLOpt, True)
				mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrTaxType", 0, szSQLOpt, False)
				' The header insert follows the detail insert in the same batch and transaction,
				' sharing @trnhdrid.
				mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnHdr", szSQLFld, szSQLVal)

				' A split payment from the dialog inserts one payment row per entry, with empty
				' card details; otherwise a single row is built from row 0 of the shared table.
				If dlgPym._dtPym IsNot Nothing AndAlso dlgPym._dtPym.Rows.Count > 0 Then
					For I = 0 To dlgPym._dtPym.Rows.Count - 1
						szSQLFld = ""
						szSQLVal = ""
						szSQLOpt = ""

						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrid", "@trnhdrid", "|", True)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymType", dlgPym._dtPym.Rows(I).Item("trnpymType"), "|", False)
						' The payment type value is stored in both trnpymType and pymtypeid.
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "pymtypeid", dlgPym._dtPym.Rows(I).Item("trnpymType"), "|", False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymAmt", dlgPym._dtPym.Rows(I).Item("trnpymAmt"), "|", False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymNo", dlgPym._dtPym.Rows(I).Item("trnpymNo"), "|", False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "bchid", gnBchid, "|", False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymCreateDate", "GETDATE()", "|", True)

						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymUniqueId", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTerminalId", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymApprovalCode", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymInvNo", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerId", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerName", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTranId", "", szSQLOpt, False)
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymRefNo", "", szSQLOpt, False)

						mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnPym", szSQLFld, szSQLVal)
					Next
				Else
					' The single payment uses the rounded amount and card number from row 0.
					szSQLFld = ""
					szSQLVal = ""
					szSQLOpt = ""

					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnhdrid", "@trnhdrid", "|", True)
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymType", _dtTrnHdr.Rows(0).Item("trnhdrPymType"), "|", False)
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "pymtypeid", _dtTrnHdr.Rows(0).Item("trnhdrPymType"), "|", False)
					' trnhdrRoundAmt in row 0 holds the rounded amount received, so this payment
					' row matches the header total outside deposit-without-item mode.
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymAmt", _dtTrnHdr.Rows(0).Item("trnhdrRoundAmt"), "|", False)
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymNo", _dtTrnHdr.Rows(0).Item("CardNum"), "|", False)
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "bchid", gnBchid, "|", False)
					mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymCreateDate", "GETDATE()", "|", True)

					' Each card field is copied only when the caller's table has the column and
					' the value is not null; missing or null values become empty strings.
					If _dtTrnHdr.Columns.Contains("trnpymUniqueId") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymUniqueId") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymUniqueId", _dtTrnHdr.Rows(0).Item("trnpymUniqueId"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymUniqueId", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymUniqueId", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymTerminalId") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymTerminalId") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTerminalId", _dtTrnHdr.Rows(0).Item("trnpymTerminalId"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTerminalId", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTerminalId", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymApprovalCode") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymApprovalCode") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymApprovalCode", _dtTrnHdr.Rows(0).Item("trnpymApprovalCode"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymApprovalCode", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymApprovalCode", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymInvNo") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymInvNo") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymInvNo", _dtTrnHdr.Rows(0).Item("trnpymInvNo"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymInvNo", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymInvNo", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymIssuerId") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymIssuerId") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerId", _dtTrnHdr.Rows(0).Item("trnpymIssuerId"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerId", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerId", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymIssuerName") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymIssuerName") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerName", _dtTrnHdr.Rows(0).Item("trnpymIssuerName"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerName", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymIssuerName", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymTranId") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymTranId") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTranId", _dtTrnHdr.Rows(0).Item("trnpymTranId"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTranId", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymTranId", "", szSQLOpt, False)
					End If

					If _dtTrnHdr.Columns.Contains("trnpymRefNo") Then
						If Not _dtTrnHdr.Rows(0).Item("trnpymRefNo") Is DBNull.Value Then
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymRefNo", _dtTrnHdr.Rows(0).Item("trnpymRefNo"), szSQLOpt, False)
						Else
							mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymRefNo", "", szSQLOpt, False)
						End If
					Else
						mdDBUtil.mdDBInstString(szSQLFld, szSQLVal, "trnpymRefNo", "", szSQLOpt, False)
					End If

					mdSqlTSql.mdSQLTransInsert(szSQL, "TTrnPym", szSQLFld, szSQLVal)
				End If

				' The counters are written back inside the transaction, so the next batch reads
				' ids that follow these.
				szSQL += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommColumn.commSVRLastTrnHdrid & "" & vbCrLf
				szSQL += " UPDATE TCommon SET comInt32=@trndtlid WHERE comid=" & enumCommColumn.commSVRLastTrndtlid & "" & vbCrLf

				' Commit also releases the transaction-owned lock.
				szSQL += " COMMIT TRANSACTION " + vbCrLf
				' This three-column row is what Save treats as success: column 1 is the new header
				' id and column 2 is the receipt string.
				szSQL += " Select 1,@trnhdrid,@trnhdrRcpStr " + vbCrLf

				' When either condition holds, the database connection is tested before the batch
				' is sent; a failed test returns False with nothing saved.
				Dim bCheck As Boolean = False
				If clsKeyCode.GetKeyCode() = "KEY_CODE_PLACEHOLDER" Then
					bCheck = True
				End If
				If clsCommon.GetCompanyCode() <> "" Then
					bCheck = True
				End If

				If bCheck = True Then
					If clsTopic.TestConnection() = False Then Return False
				End If

				' The DataSet's first table holds whatever the batch selected last: the success
				' row or a one-column message.
				mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

			Catch ex As Exception
				' Any failure while building or running the batch is rethrown with the failing
				' line number and the original exception as its inner exception, so the caller
				' sees it instead of a False result.
				Throw New Exception("SplitCash - mdSQLFillData - Line: " & New StackTrace(ex, True).GetFrame(0).GetFileLineNumber().ToString() & " - " & ex.Message, ex)
			End Try

			' A three-column first table means the batch committed; anything else is a message
			' from the version check, the lock failure or the server.
			If ds.Tables(0).Columns.Count = 3 Then

				If mdConst.mdUseDepositPoint() Then
					' With deposit points, the customer deposit payment is recorded only for ids
					' above 1, passing the typed amount, the bonus-inclusive top-up and the
					' receipt string.
					If _nCstid > 1 Then
						clsTopic.InsertNewDepositCstPym(_nCstid, mdUtil.mdVal(txtAmt.Text), _decTopUpAmt, ds.Tables(0)(0)(2))
					End If
                Else If (gModuleType And enumModuleType.DebitCard) <> 0 Then

                    clsTopic.InsertNewDepositCstPym(_nCstid, mdUtil.mdVal(txtAmt.Text), _decTopUpAmt, ds.Tables(0)(0)(2))
				End If
			Else

				' An integer in the first cell is shown as a generic error; text is shown as it
				' stands, such as the version or lock message.
				If TypeOf ds.Tables(0)(0)(0) Is Integer Then
					dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Error.", ""), MsgBoxStyle.OkOnly)
				Else
					dlgMsgBox.ShowMsg(Me, ds.Tables(0)(0)(0), MsgBoxStyle.OkOnly)
				End If
				Return False
			End If

			' The new header id is passed to both the receipt printer and the change dialog.
			lstPntHdrid = New List(Of Integer)

			lstPntHdrid.Add(ds.Tables(0)(0)(1))

			Try

				clsPrintDoc.PrintEmpty()

				' Printing follows the receipt setting: always, after asking, or not at all. A
				' print failure is reported but does not undo the saved deposit.
				If gnAskPrintReceipt = enumAskPrintReceipt.Print Then
					clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
				Else If gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint Then

					If dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PrintReceipt", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
						clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
					End If
				End If
			Catch ex2 As Exception

				MsgBox(ex2.Message, MsgBoxStyle.Exclamation)
			End Try

			Try
				' Change for the display and dialog is recomputed from the tendered amount minus
				' the rounded charge.
				decPymChg = dlgPym._decPaymentAmt - dlgPym._decRoundAmt

                If mdMain._gcVFD IsNot Nothing Then
                    Dim lwidth As Integer = 20
                    Dim sz As String
                    sz = "Payment:  " + dlgPym._decPaymentAmt.ToString(gszCurrencyFormat)
                    mdMain._gcVFD.MsgLine1 = sz.PadLeft(lwidth, " ")
                    sz = "Change :  " + decPymChg.ToString(gszCurrencyFormat)
                    mdMain._gcVFD.MsgLine2 = sz.PadLeft(lwidth, " ")
                    mdMain._gcVFD.HoldMsg(10000)
                End If

                ' Activate brings this form forward before the modal change dialog opens on top of
                ' it.
                Activate()

                ' The change dialog's amount comes from row 0's rounded amount, and its payment
                ' figure is read back from the payment dialog's text box.
                Dim dlgPymChg As New dlgOrder_PymChg
                dlgPymChg._lstPntHdrid = lstPntHdrid
                dlgPymChg.lbPym.Text = mdUtil.mdVal(dlgPym.txtPaymentAmt.Text).ToString("#,##0.00;-#,##0.00")
                dlgPymChg.lbChg.Text = decPymChg.ToString("#,##0.00;-#,##0.00")
				dlgPymChg.lbAmt.Text = mdUtil.mdVal(_dtTrnHdr.Rows(0).Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
				dlgPymChg._lstPntHdrid = lstPntHdrid
				dlgPymChg.StartPosition = FormStartPosition.CenterParent
				dlgPymChg.ShowDialog(Me)
			Catch ex3 As Exception

				MsgBox(ex3.Message, MsgBoxStyle.Exclamation)
			End Try

			' Card details are cleared after saving so a later use of the shared table does not
			' carry them into another payment.
			_dtTrnHdr.Rows(0).Item("trnpymUniqueId") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymTerminalId") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymApprovalCode") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymInvNo") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymIssuerId") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymIssuerName") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymTranId") = DBNull.Value
			_dtTrnHdr.Rows(0).Item("trnpymRefNo") = DBNull.Value

			Return True

		End If

		' Reached only when the payment dialog is cancelled; the False result keeps this dialog
		' open.
		Return bSave

	End Function

	''' <summary>
	''' Lets the user pick another customer, then refreshes the balance by the rule for the current
	''' mode.
	''' </summary>
	Private Sub btCustomer_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCustomer.ClickButtonArea

		Dim dlgCstChange As dlgCstListSel

		dlgCstChange = New dlgCstListSel
		If dlgCstChange.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

			' _nCstid is replaced before the checks below, so a rejected customer still becomes
			' the current id while the name field is cleared, and Save then refuses to run.
			_nCstid = dlgCstChange._id
			txtCstName.Text = dlgCstChange._szCstName

			' In deposit-point mode the picker's own balance is used for card holders; without
			' deposit points the balance is rebuilt from transactions by CalBalance.
			If _formType = enumFormType.DepositPoint Then
                If mdConst.mdUseDepositPoint() Then
                    If IsMemberCard(_nCstid) = True Then

                        Me.txtBalance.Text = dlgCstChange._decBalanceAmt.ToString("#,##0.00;-#,##0.00")
                        Me.txtDesp.Text = "Top Up"
                    Else
                        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CardNumEmptyCannotTopUp", ""), MsgBoxStyle.OkOnly)

                        Me.txtDesp.Text = ""
                        Me.txtCstName.Text = ""
                        Me.txtBalance.Text = ""
                    End If
                Else
                    Dim decBalCarryForware As Decimal
                    Dim decBalToAmt As Decimal
                    Dim decBalLastAmt As Decimal

                    decBalCarryForware = 0
                    decBalToAmt = 0
                    decBalLastAmt = 0

                    ' Both dates at their default value make CalBalance compute only the all-time
                    ' balance in decBalLastAmt.
                    CalBalance(_nCstid, Nothing, Nothing, Nothing, Nothing, decBalCarryForware, decBalToAmt, decBalLastAmt)

                    Me.txtBalance.Text = decBalLastAmt.ToString("#,##0.00;-#,##0.00")
                End If

			ElseIf _formType = enumFormType.ReplaceDebitCard Then
				' Replacement mode reloads the balance and creation date for the new customer
				' through DisplayDetail.
				DisplayDetail()
			End If
		End If

	End Sub

	''' <summary>
	''' Returns True only when the customer row exists and has a non-empty card number; a missing
	''' row is reported to the user and logged.
	''' </summary>
	Private Function IsMemberCard(ByVal cstid As Integer) As Boolean
		Dim dt As DataTable
		Dim szSQL As String

		Dim bCardHave As Boolean = False

		' Ids of 1 or less return False without a query.
		If cstid <= 1 Then Return bCardHave


		szSQL = "SELECT * FROM TCst where cstid=" & cstid

		dt = New DataTable
		mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

		' The result stays False here, so the callers skip the detail display.
		If dt.Rows.Count = 0 Then
			'--System Error no match cstid
			dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ErrorMemberNotFound", ""), MsgBoxStyle.OkOnly)
			clsCommon.LogException("Error : Member not found in function IsCardMember : cstid=" & cstid, Nothing)

		Else
			' The DBNull test must come first, because comparing DBNull with "" would throw.
			If dt(0).Item("cstCardNum") Is System.DBNull.Value Then
				Return False
			ElseIf dt(0).Item("cstCardNum") = "" Then
				Return False
			End If

			bCardHave = True
		End If

		Return bCardHave
	End Function

End Class
