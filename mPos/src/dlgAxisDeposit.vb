' A dialog for creating and viewing a customer deposit. On load it fills the customer lookup, the
' tax rate, button captions and the buttons each user right allows, then starts a blank deposit or
' shows a saved one through DispDetail. OK runs Save, which checks the lines and the cashier,
' takes the amount due through dlgOrder_CashRecv, and writes the header, lines and payments in one
' locked SQL batch whose values travel as numbered parameters. _nTrnhdrid is the shared key: zero
' means a new deposit, a set id makes DispDetail load that record, and Save sets it to the new id
' before printing. _dtList holds the grid lines that DispDetail fills and Save reads.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Partial Public Class dlgAxisDeposit
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents btItmDelete As System.Windows.Forms.Button
    Friend WithEvents btItmAdd As System.Windows.Forms.Button
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCstView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dateDocDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtRefNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btRefund As System.Windows.Forms.Button
    Friend WithEvents txtBalanceAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDepositAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents lbGST As System.Windows.Forms.Label
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtItmName As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtQty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtItmCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dateCollect As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btNewCst As System.Windows.Forms.Button
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents btTopUp As System.Windows.Forms.Button
    Friend WithEvents sluEyesInfo As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluDepositView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbEyeInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btAddEyesInfo As System.Windows.Forms.Button

#Region "Automatic Generate by Visual Basic.Net"
    ''' <summary>
    ''' Save shows its own message when it fails, so the dialog just stays open; only a saved
    ''' deposit closes it with OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal dialog starts closing it, which runs the confirmation in
    ''' FormClosing.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public _nBchid As Integer ' the deposit's branch, set by the deposit list (frmAxisDpstList); 0 is the log-in branch, gnBchid
    ''' <summary>
    ''' The refund payment type read at load from TCommon; it keeps 0 when that setting has no row.
    ''' </summary>
    Private _nRefundPymType As Integer

    ''' <summary>
    ''' Saves the new deposit as the deposit list and VoidDeposit read it back: a Deposit header
    ''' (trnhdrRoundAmt the deposit, trnhdrTotalAmt the balance), its lines and the payment taken in
    ''' dlgOrder_CashRecv; links the eye record and prints the receipt. A top-up first closes the old
    ''' deposit through VoidDeposit's Topup path, which pays its payments back, so the new deposit
    ''' carries them and the dialog takes only what the deposit grows by. When nothing can be saved
    ''' it says why and returns False, and a closed old deposit is opened again.
    ''' </summary>
    Private Function Save() As Boolean
        ' CalTotal runs first because the header written below reads _decGrossAmt, _decTaxAmt and
        ' _decTotalAmt.
        CalTotal()
        Dim lstLine As New List(Of DataRow)
        ' Deleted rows are skipped because their field values can no longer be read; only live
        ' lines count toward the empty check and get written.
        For Each dr As DataRow In _dtList.Rows
            If dr.RowState <> DataRowState.Deleted Then lstLine.Add(dr)
        Next
        If lstLine.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "ItemCannotEmpty", "Item cannot empty"), MsgBoxStyle.OkOnly)
            Return False
        End If
        ' Both checks run before the payment dialog opens, so a failed check stops the save before
        ' any money is taken.
        If CheckCashierStatus() = False Then Return False
        If SetSalesPerson() = False Then Return False

        ' For a top-up, the amount due is the new deposit less what the old deposit already
        ' collected. A deposit of 300 with old payments of 100 and 50 leaves 150 to take. A
        ' deposit of 120 against 150 already paid gives -30, and the message reports 120 - (-30) =
        ' 150 as the lowest deposit allowed.
        Dim decDepositAmt As Decimal = CDec(mdVal(txtDepositAmt.Text))
        Dim decDue As Decimal = decDepositAmt
        Dim dtOldPym As New DataTable
        If _bIsTopUp Then
            dtOldPym = mdSqlComm.mdSQLFillParam(" Select * From TTrnPym Where trnhdrid=@p0 ", _nVoidtrnhdrId).Tables(0)
            For Each dr As DataRow In dtOldPym.Rows
                decDue -= CDec(mdVal(dr("trnpymAmt")))
            Next
        End If
        If decDue < 0 Then
            dlgMsgBox.ShowMsg(Me, "Deposit cannot be less than " & (decDepositAmt - decDue).ToString("#,##0.00") & ".", MsgBoxStyle.OkOnly)
            Return False
        End If

        ' The dialog object is created even when nothing is due, because its card number, payment
        ' amount, type and split table are still read when the header and payments are written.
        Dim frmCashRecv As New dlgOrder_CashRecv
        frmCashRecv._bAllowUseRevPay = False
        ' When nothing is due (a top-up whose deposit equals what was already paid), no payment is
        ' taken. A cancel in the dialog returns before the old deposit is touched.
        If decDue > 0 Then
            With frmCashRecv
                ._decRoundAmt = decDue
                ._decGrossAmt = decDue
                ._szTblNo = ""
                ._PymTypeid = enumPymType.Cash
                .StartPosition = FormStartPosition.CenterParent
            End With
            If frmCashRecv.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return False
        End If

        ' _nTrnhdrid is read straight after VoidDeposit; a non-zero value lets a failed insert
        ' below hand it to DeleteVoidedDeposit.
        Dim nVoidhdrid As Integer = 0
        If _bIsTopUp Then
            If VoidDeposit(_nVoidtrnhdrId, btTopUp.Text, enumDepositType.Topup) = False Then Return False
            nVoidhdrid = _nTrnhdrid
        End If

        ' Every value goes in as the next parameter; fnPrm gives its name.
        Dim lstVal As New List(Of Object)
        ' Placeholder numbers follow call order: the first call gives @p0 and the third gives @p2.
        ' lstVal must therefore be passed whole and in order when the batch runs, and a value used
        ' twice gets two parameters.
        Dim fnPrm As Func(Of Object, String) = Function(o)
                                                   lstVal.Add(o)
                                                   Return "@p" & (lstVal.Count - 1)
                                               End Function
        Dim tSQL As String = "", tTSQL As String = "", tTSET As String = ""
        Dim szSQLCmd As String = ""
        szSQLCmd += " declare @trnhdrid int, @trndtlid int, @trnhdrRcpid int, @bchid int, @TimeShiftHour int, @docPrefix nvarchar(10) " & vbCrLf
        szSQLCmd += " declare @docUserNameid int, @docBillUserid int, @docMachineNameid int, @docOrderNoid int, @docCardNumid int " & vbCrLf
        szSQLCmd += " declare @docid1 int, @docid2 int, @catNameid int, @docOrderByid int, @docVerifyid int, @docUomid int " & vbCrLf
        ' @bchid comes from TCompany and is stamped on every line, on the header and on every
        ' payment.
        szSQLCmd += " Set @bchid=(Select bchid  from TCompany); "
        ' When the version row is missing, the batch selects one text column and stops before any
        ' transaction starts; the result check after execution turns that text into the message
        ' shown.
        szSQLCmd += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
        szSQLCmd += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf
        szSQLCmd += " begin transaction " & vbCrLf
        szSQLCmd += " DECLARE @getLockRes int " & vbCrLf
        ' sp_getapplock with a transaction owner holds an exclusive lock named mutexSQL until
        ' commit or rollback. Savers that take the same lock therefore read and advance the id
        ' counters one at a time. Waiting longer than 10000 ms gives a negative result.
        szSQLCmd += " EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        szSQLCmd += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' @TimeShiftHour is the hour at which the business day starts; it decides trnhdrDateTrans
        ' below.
        szSQLCmd += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf
        ' New ids are the TCommon counters plus one, or MAX+1 from the table when a counter is
        ' null; the counters are written back just before commit.
        szSQLCmd += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnHdrid & ")+1) " & vbCrLf
        szSQLCmd += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
        szSQLCmd += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & enumCommon.comTrnDtlid & ")+1) " & vbCrLf
        szSQLCmd += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
        ' Deposits are numbered after the deposit prefix, within the Deposit type.
        szSQLCmd += " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumCommon.comRcpPrefixDpst & ")" & vbCrLf
        ' Numbering runs per prefix within deposits: if the highest number under the prefix is 41,
        ' the new one is 42.
        szSQLCmd += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & enumTrnHdrType.Deposit & " AND trnhdrRcpPrfx=@docPrefix),0)+1); " & vbCrLf
        ' Header-level names are resolved once here; the line loop refills its own name variables
        ' for each row.
        clsDBExec.SQLGetDocName(szSQLCmd, "@docUserNameid", fnPrm(glUsrName), True)
        clsDBExec.SQLGetDocName(szSQLCmd, "@docBillUserid", fnPrm(If(_szSalesPerson, "")), True)
        clsDBExec.SQLGetDocName(szSQLCmd, "@docid2", fnPrm(""), True)
        clsDBExec.SQLGetDocName(szSQLCmd, "@docMachineNameid", fnPrm(clsCommon.GetCashierMachineName("")), True)
        clsDBExec.SQLGetDocName(szSQLCmd, "@docOrderNoid", fnPrm("0"), True)
        clsDBExec.SQLGetDocName(szSQLCmd, "@docCardNumid", fnPrm(frmCashRecv._szCardNum), True)

        ' The lines as the grid holds them; tax is worked out as CalTotal works it for the whole list.
        For I As Integer = 0 To lstLine.Count - 1
            Dim dr As DataRow = lstLine(I)
            Dim decAmt As Decimal = CDec(mdVal(dr("trndtlRcpLineAmt")))
            ' With SST, each line uses its own percent and the tax sits on top: 100 at 6% gives
            ' tax 6, net 100 and a taxed line of 106. Without SST, the form-wide percent is used.
            ' When prices include tax, the net is the amount less the tax, so net plus tax equals
            ' the amount entered.
            Dim decPercent As Decimal = If(gbUseSST, CDec(mdVal(dr("trndtlGSTPercent"))), _decGovTaxPercent)
            Dim decTax As Decimal = If(gbUseSST, decAmt * decPercent / 100, CalGSTAmt(decAmt, decPercent, gbTaxInclusive))
            Dim decNet As Decimal = If(gbTaxInclusive AndAlso Not gbUseSST, decAmt - decTax, decAmt)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docid1", fnPrm(dr("Desp1").ToString), True)
            clsDBExec.SQLGetDocName(szSQLCmd, "@catNameid", fnPrm(dr("CatName").ToString), True)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docOrderByid", fnPrm(dr("OrderByUser").ToString), True)
            clsDBExec.SQLGetDocName(szSQLCmd, "@docUomid", fnPrm(dr("unitName").ToString), True)
            ' Reset on every line so that a line without an approver does not inherit the previous
            ' line's @docVerifyid.
            szSQLCmd += " SET @docVerifyid=null " & vbCrLf
            If dr("ApprovalUser").ToString <> "" Then clsDBExec.SQLGetDocName(szSQLCmd, "@docVerifyid", fnPrm(dr("ApprovalUser").ToString), True)
            tSQL = "" : tTSQL = "" : tTSET = ""
            ' Values passed with True are SQL text (a variable, an expression or an @p name);
            ' those passed with False are plain constants.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp1id", "@docid1", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpNameid", "@docid1", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp2id", "@docid2", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlDesp3id", "@docid2", tTSET, True)
            ' A 1-based position; DispDetail reads the lines back ordered by trndtlIndex.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIndex", fnPrm(I + 1), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlid", "@trndtlid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlQty", fnPrm(mdVal(dr("trndtlQty"))), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrdtlid", 0, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "odrhdrid", 0, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "ktnid", fnPrm(CInt(mdVal(dr("ktnid")))), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlKtnNameid", "@docid2", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "stoitmid", fnPrm(CInt(mdVal(dr("stoitmid")))), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "mnitmid", 0, tTSET, False)
            ' The category comes from the item's account row for this branch, or 0 when there is
            ' none.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "catitmid", "ISNULL((SELECT stoitmCatid FROM TStoItmAcc WHERE stoitmid=" & fnPrm(CInt(mdVal(dr("stoitmid")))) & " AND bchid=@bchid),0)", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlCatNameid", "@catNameid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineAmt", fnPrm(decNet), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlPrice", fnPrm(CDec(mdVal(dr("trndtlPrice")))), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlRcpLineAmt", fnPrm(decAmt), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSpCat", enumSpCat.NonItem, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlLineType", enumTrnDtlLineType.LineDpstRecv, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderTime", "GetDate()", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlOrderByUserDocid", "@docOrderByid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlVerifyUserDocid", "@docVerifyid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlVerifyMethod", fnPrm(CInt(mdVal(dr("trndtlVerifyMethod")))), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsSvcChg", 1, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlIsGovTax", 1, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTCode", fnPrm(dr("trndtlGSTCode").ToString), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTPercent", fnPrm(decPercent), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTAmt", fnPrm(decTax), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTInclusive", gbTaxInclusive, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlGSTLineAmt", fnPrm(decNet + decTax), tTSET, True)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcPercent", 0, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlSvcTaxPercent", 0, tTSET, False)
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMDocid", "@docUomid", tTSET, True)
            ' A null unit rate is stored as 1.
            mdDBUtil.mdDBInstString(tSQL, tTSQL, "trndtlUOMRate", fnPrm(If(IsDBNull(dr("trndtlUomRate")), 1, dr("trndtlUomRate"))), tTSET, True)
            mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnDtl", tSQL, tTSQL)
            ' After the loop, @trndtlid is one past the last line written, which is why the
            ' counter is saved as @trndtlid-1. With a counter at 500 and two lines, the ids are
            ' 501 and 502 and the counter becomes 502.
            szSQLCmd += " SET @trndtlid=@trndtlid +1 " & vbCrLf
        Next

        ' The header: gross before tax, so that gross, tax and rounding add up to the total shown.
        Dim decGross As Decimal = If(gbTaxInclusive AndAlso Not gbUseSST, _decGrossAmt - _decTaxAmt, _decGrossAmt)
        tSQL = "" : tTSQL = "" : tTSET = ""
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrOrderNoDocid", "@docOrderNoid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCreateDate", "GetDate()", tTSET, True)
        ' The collect date comes from dateCollect, which DispDetail sets one day ahead for a new
        ' deposit.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCollectDate", fnPrm(dateCollect.EditValue), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrServiceFee", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrServicePercent", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymRecvAmt", fnPrm(frmCashRecv._decPaymentAmt), tTSET, True)
        ' Change is what was handed over beyond the amount due: due 150 and paid 200 gives 50. It
        ' never goes below 0.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymChgAmt", fnPrm(Math.Max(0, frmCashRecv._decPaymentAmt - decDue)), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymNoDocid", "@docCardNumid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPymType", fnPrm(frmCashRecv._PymTypeid), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrHide", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "cstid", fnPrm(CInt(mdVal(sluCst.EditValue))), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrPax", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCreateUserDocid", "@docUserNameid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrBillUserDocid", "@docBillUserid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrVoidUserDocid", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCost", 0, tTSET, False)
        ' Before @TimeShiftHour, the transaction is dated the previous day, and the time of day is
        ' dropped. With hour 6, a save at 02:30 falls on the day before and one at 06:00 on the
        ' same day. A null hour makes the comparison unknown, so the same day is used.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrMachineNameid", "@docMachineNameid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrMbUniqueKey", fnPrm(clsUtil.GetRcpUniqueCode()), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpid", "@trnhdrRcpid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRefNo", fnPrm(txtRefNo.Text), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRemarks", fnPrm(txtMemo.Text), tTSET, True)
        ' The receipt string is the prefix plus the number padded to eight digits, so 42 becomes
        ' the prefix followed by 00000042.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRcpPrfx", "@docPrefix", tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrCstSchType", 0, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDvAddr", "", tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrDvMemo", "", tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrType", enumTrnHdrType.Deposit, tTSET, False)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrGrossAmt", fnPrm(decGross), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxFee", fnPrm(_decTaxAmt), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTaxPercent", fnPrm(_decGovTaxPercent), tTSET, True)
        ' Rounding takes up whatever gross and tax leave of the total: a total of 106.05 with
        ' gross 100 and tax 6 gives 0.05.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRounding", fnPrm(_decTotalAmt - decGross - _decTaxAmt), tTSET, True)
        ' A deposit of 200 on a total of 500 stores 200 here and a balance of 300 in
        ' trnhdrTotalAmt; DispDetail shows these as the deposit and the balance.
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrRoundAmt", fnPrm(decDepositAmt), tTSET, True)
        mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrTotalAmt", fnPrm(_decTotalAmt - decDepositAmt), tTSET, True)
        mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnHdr", tSQL, tTSQL)

        ' The payments: a top-up's old ones, then the dialog's split rows or its one tender.
        Dim subAddPym As Action(Of Object, Object, Object, Object) = Sub(nType, nPymTypeid, decAmt, szNo)
                                                                         tSQL = "" : tTSQL = ""
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnhdrid", "@trnhdrid", "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymType", fnPrm(nType), "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "pymtypeid", fnPrm(nPymTypeid), "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymAmt", fnPrm(decAmt), "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymNo", fnPrm(szNo), "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "bchid", "@bchid", "|", True)
                                                                         mdDBUtil.mdDBInstString(tSQL, tTSQL, "trnpymCreateDate", "GETDATE()", "|", True)
                                                                         mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TTrnPym", tSQL, tTSQL)
                                                                     End Sub
        ' A top-up's old payments are copied with their own type, payment type, amount and number.
        For Each dr As DataRow In dtOldPym.Rows
            subAddPym(dr("trnpymType"), dr("pymtypeid"), dr("trnpymAmt"), dr("trnpymNo"))
        Next
        If decDue > 0 Then
            If frmCashRecv._dtPym IsNot Nothing AndAlso frmCashRecv._dtPym.Rows.Count > 0 Then
                For Each dr As DataRow In frmCashRecv._dtPym.Rows
                    subAddPym(dr("trnpymType"), dr("trnpymType"), dr("trnpymAmt"), dr("trnpymNo"))
                Next
            Else
                ' A single tender is recorded at the amount due, not at what was handed over, so
                ' change stays out of the payments: due 150 paid with 200 records 150.
                subAddPym(frmCashRecv._PymTypeid, frmCashRecv._PymTypeid, decDue, frmCashRecv._szCardNum)
            End If
        End If

        ' The chosen eye record is pointed at the new header; DispDetail finds it again through
        ' dpsthdrid.
        If sluEyesInfo.EditValue IsNot Nothing AndAlso Not IsDBNull(sluEyesInfo.EditValue) Then
            szSQLCmd += " UPDATE TAxisCstEye SET dpsthdrid=@trnhdrid WHERE axiscsteyeid=" & fnPrm(sluEyesInfo.EditValue) & vbCrLf
        End If
        ' The counters are written in the same transaction as the rows, while the application lock
        ' is held.
        szSQLCmd += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & enumCommon.comTrnHdrid & "" & vbCrLf
        szSQLCmd += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & enumCommon.comTrnDtlid & "" & vbCrLf
        szSQLCmd += " COMMIT TRANSACTION " & vbCrLf
        szSQLCmd += " Select 1,@trnhdrid " & vbCrLf

        ' Only the last SELECT gives two columns; a batch that stopped early gives its message or nothing.
        Dim nNewid As Integer = 0, szErr As String = "Error."
        Try
            Dim ds As DataSet = mdSqlComm.mdSQLFillParam(szSQLCmd, lstVal.ToArray())
            ' Success needs the final two-column SELECT; a one-column text row is the version or
            ' lock message from the batch.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Columns.Count = 2 Then
                nNewid = ds.Tables(0).Rows(0)(1)
            ElseIf ds.Tables.Count > 0 AndAlso TypeOf ds.Tables(0).Rows(0)(0) Is String Then
                szErr = ds.Tables(0).Rows(0)(0)
            End If
        Catch ex As Exception
            szErr = ex.Message
        End Try
        ' With no new id, a top-up's voided old deposit goes to DeleteVoidedDeposit and _nTrnhdrid
        ' is cleared, so the id of a failed save is not left behind.
        If nNewid = 0 Then
            If nVoidhdrid > 0 Then DeleteVoidedDeposit(nVoidhdrid)
            _nTrnhdrid = 0
            dlgMsgBox.ShowMsg(Me, szErr, MsgBoxStyle.OkOnly)
            Return False
        End If
        ' The print calls below read the saved deposit by this id.
        _nTrnhdrid = nNewid

        ' Printed as a refund prints its receipt; the deposit is saved whether or not it prints.
        Try
            ' That key code or the eyewear start-up type prints the deposit receipt layout; all
            ' others go through the general receipt print.
            If GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                clsPrintShare.PrintDepositReceipt(Me, _nTrnhdrid, 0)
            Else
                clsPrintShare.PrintRcp(Me, _nTrnhdrid, glUsrName, enumReceiptPaperType.UseDefault, 0, False, "", enumSendPostchatType.PostchatAndPrint, "")
            End If
        Catch ex As Exception
            ' A print error is shown, but Save still returns True because the rows are already
            ' committed.
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Only a close with a Cancel result asks for confirmation; answering No sets e.Cancel and
    ''' keeps the dialog open. A close after a successful save skips the question.
    ''' </summary>
    Private Sub dlgAxisDeposit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            If MsgBox("Are You Sure to Cancel? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region


    Private Sub dlgBchDOInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            btRefund.Text = "HQ Issue Cheque"
        End If

        ' Makes the customer lookup's search match text anywhere in its columns.
        Dim clsdev As New clsDevEx
        clsdev.DoSearchLookUpEditViewColumnFilterContain(sluCst, sluCstView)

        Dim ds As New DataSet
        'Cst

        Dim strSQL = " Select cstid,cstDispName,cstIC,cstTel,cstSMS from TCst where cstActive=1 and bchid=" & If(_nBchid = 0, gnBchid, _nBchid) & "; "
        strSQL &= " Select gstaccPercent from TGSTAcc where  gstaccCode='SR' ; "
        strSQL &= " Select comString from TSyncCommon where comid=" & 5 & " and bchid=" & gnBchid & " ; "
        strSQL &= " Select comInt32 from TCommon where comid=" & enumTCommon.ReceiptRefundPaymentType & " ; "
        mdSQLFillData(strSQL, ds, Nothing)

        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstDispName", "Display name", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstIC", "IC", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstTel", "Tel", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstSMS", "SMS", True, False)


        ' Without GST, the tax percent is 0, the tax row is hidden and the grid is made taller to
        ' use the space.
        If gbUseGST Then
            _decGovTaxPercent = CDec(mdVal((ds.Tables(1)(0)(0))))
            lbGST.Text = "GST @ " & _decGovTaxPercent.ToString("##0.#") & "%:"

            lbGST.Visible = True
            txtTaxAmt.Visible = True
        Else
            _decGovTaxPercent = 0
            lbGST.Visible = False
            txtTaxAmt.Visible = False
            dgLV.Height = 300
        End If

        If ds.Tables(3).Rows.Count > 0 Then
            _nRefundPymType = CInt(mdVal(ds.Tables(3)(0)(0)))
        End If

        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        dateCollect.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateCollect.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateCollect.Properties.EditMask = "dd/MM/yyyy"

        ' DispDetail runs after the list and form set-up; it merges saved lines into _dtList and
        ' sizes the dgLV columns.
        InitListStyle()
        InitListItem()

        InitForm()
        DispDetail()

        ' A null or missing caption keeps the caption the button already has.
        If ds.Tables(2).Rows.Count <> 0 AndAlso ds.Tables(2)(0)(0) IsNot DBNull.Value Then
            btVoid.Text = CStr(ds.Tables(2)(0)(0))
        End If

        ' Rights are bit flags in glUsrLevel, and a zero AND means the right is missing. These
        ' checks come after DispDetail so that they override the buttons it shows.
        If (glUsrLevel And enumUsrLevel.LevelCanVoidDepositTransferCashSales) = 0 Then
            btVoid.Visible = False
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanRefundDeposit) = 0 Then
            btRefund.Visible = False
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanTopUpDeposit) = 0 Then
            btTopUp.Visible = False
        End If

        ' Eye details can only be added while the deposit is unsaved.
        If _nTrnhdrid > 0 Then
            btAddEyesInfo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' The status is checked only when gbMustOpenCash is set. A cashier that is not initialised or
    ''' not open blocks the save with a message; any other status passes.
    ''' </summary>
    Private Function CheckCashierStatus() As Boolean
        Dim blnOK As Boolean = False

        If gbMustOpenCash = True Then
            Dim nStatus As Integer
            nStatus = CInt(clsChrCtrl.GetCashierStatus(""))
            If nStatus = clsChrCtrl.enumChrStatus.ChrNotInit Or nStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Then
                dlgMsgBox.ShowMsg(Me, "Cash not yet open.", MsgBoxStyle.OkOnly)
                Return blnOK
            End If
        End If

        blnOK = True
        Return blnOK
    End Function

    Private Function DispDetail() As Boolean

        Dim ds As New DataSet
        ' For a new deposit, the document date is set to now and the collect date to one day
        ' ahead, and the rounding column is added to _dtTrnHdr when that table exists without it.
        If _nTrnhdrid = 0 Then
            If _dtTrnHdr IsNot Nothing AndAlso (Not _dtTrnHdr.Columns.Contains("trnhdrRounding")) Then
                _dtTrnHdr.Columns.Add("trnhdrRounding", Type.GetType("System.Decimal"))
            End If

            Me.dateDocDate.DateTime = Now
            Me.dateCollect.EditValue = Now.AddDays(1)

            Return True

        End If

        Dim dr As DataRow
        Dim strSQL As String
        ' The branch filter is added only when a branch was set; with 0, the deposit is looked up
        ' by id alone.
        Dim szBch As String = If(_nBchid = 0, "", " and bchid=" & _nBchid)
        strSQL = " Select * from VTrnHdr where trnhdrid=" & _nTrnhdrid & szBch & "; "
        ' The aliases unitName and ApprovalUser match the column names Save reads from each line.
        strSQL &= " Select *, trndtlUOM AS unitName, VerifyByUser AS ApprovalUser from VTrnDtl where trnhdrid=" & _nTrnhdrid & szBch & " order by trndtlIndex; "
        strSQL &= " Select axiscsteyeid from TAxisCstEye where dpsthdrid=" & _nTrnhdrid & "; "
        mdSQLFillData(strSQL, ds, Nothing)

        _dtTrnHdr = New DataTable
        _dtTrnHdr.Merge(ds.Tables(0))
        ' With preserveChanges False and MissingSchemaAction.Ignore, rows take the loaded values
        ' and any view column that _dtList lacks is dropped.
        _dtList.Merge(ds.Tables(1), False, MissingSchemaAction.Ignore)

        dr = ds.Tables(0).Rows(0)

        If dr.Item("trnhdrRemarks") Is DBNull.Value Then
            txtMemo.Text = ""
        Else
            txtMemo.Text = CStr(dr.Item("trnhdrRemarks"))
        End If

        txtRefid.Text = CStr(dr.Item("trnhdrRcpStr"))
        sluCst.EditValue = dr.Item("cstid")
        If dr.Item("trnhdrCreateDate") IsNot DBNull.Value Then dateDocDate.DateTime = CDate(dr.Item("trnhdrCreateDate"))
        If dr.Item("trnhdrCollectDate") IsNot DBNull.Value Then dateCollect.DateTime = CDate(dr.Item("trnhdrCollectDate"))

        ' A null or zero trnhdrDpstRefid means the deposit is still open; OrElse keeps DBNull out
        ' of the comparison with 0. Otherwise the void label shows and the refund, void and top-up
        ' buttons are hidden.
        If dr.Item("trnhdrDpstRefid") Is DBNull.Value OrElse dr.Item("trnhdrDpstRefid") = 0 Then
            lbVoid.Visible = False
            btRefund.Visible = True

            If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                btVoid.Visible = True
                btTopUp.Visible = True
            Else
                btRefund.Text = "Refund"
            End If

        Else
            lbVoid.Visible = True
            btRefund.Visible = False
            btVoid.Visible = False
            btTopUp.Visible = False
        End If

        txtTaxAmt.Text = CDec(dr.Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
        ' The total is rebuilt from gross, tax and rounding as Save split it: 100 + 6 + 0.05 shows
        ' 106.05.
        txtTotalAmt.Text = CDec(dr.Item("trnhdrGrossAmt") + dr.Item("trnhdrTaxFee") + dr.Item("trnhdrRounding")).ToString("#,##0.00;-#,##0.00")
        txtDepositAmt.Text = CDec(dr.Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
        txtBalanceAmt.Text = CDec(dr.Item("trnhdrTotalAmt")).ToString("#,##0.00;-#,##0.00")


        If dr.Item("trnhdrRefNo") Is DBNull.Value Then
            txtRefNo.Text = ""
        Else
            txtRefNo.Text = CStr(dr.Item("trnhdrRefNo"))
        End If

        ' Only the first eye record linked to this deposit is shown.
        If ds.Tables(2).Rows.Count > 0 Then
            sluEyesInfo.EditValue = ds.Tables(2).Rows(0).Item(0)
        End If


        clsLV.LVAutoColumn(dgLV)
        CalTotal()

        Return True
    End Function
End Class
