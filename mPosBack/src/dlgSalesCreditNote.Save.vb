' Saves a new sales credit note by building one long T-SQL batch in a string and running it in a
' single call. Save checks the form, calls CalTotal and CashRecv, and then appends SQL for several
' steps in order: variable declarations, a version check, id allocation inside a transaction, one
' TTrnDtl row per grid line (plus a TStoTrans row for stock items), a TTrnHdr row, a TTrnPym row,
' a TTrnKnkOff row, and then either knock-off or refund payment rows. Amounts taken from the form
' are written negated. On success the returned header id and knock-off id are stored in _trnhdrid
' and _nknkoffid.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports SecuGen.FDxSDKPro.Windows
Imports CtrlLlsen
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors


Partial Public Class dlgSalesCreditNote
    Inherits Form

#Region "SAVE"

    ''' <summary>
    ''' Returns True only when the batch answers with a positive integer header id. Every validation
    ''' failure shows a message and returns False before any SQL is built. Exceptions raised while
    ''' building or running the batch are rethrown, wrapped in a new exception.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bComplete As Boolean = False

        lcdtList.AcceptChanges() 'Flush out the last input and cause a data source update.

        ''-------------------------Calculate Total Amount--------------------------------
        CalTotal()

        ' A positive _trnhdrid, which a successful save below sets, skips all of the work here, so
        ' a second call on the same dialog returns False and writes nothing.
        If _trnhdrid > 0 Then

        Else
            ' A customer is required because cstid for the TTrnKnkOff row is later read straight
            ' from sluCst.EditValue.
            If sluCst.EditValue Is Nothing Then
                MsgBox(mdTools.mdGetLangString("Global", "CustomerCannotEmpty", ""), MsgBoxStyle.Exclamation)
                Return False
            End If

            ' An empty grid is rejected, because the credit note would otherwise have a header
            ' with no detail lines.
            If lcdtList.Rows.Count = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "CannotEmptyItem", ""), MsgBoxStyle.Exclamation)
                Return False
            End If

            ' A zero total only asks for confirmation. Only a No answer stops the save; Yes
            ' carries on.
            If mdUtil.mdVal(txtTotalAmt.Text) = 0 Then
                Select Case MsgBox(mdTools.mdGetLangString("Global", "TotalAmountIsEmptyDoYouWantToContinue", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
                    Case MsgBoxResult.No
                        Return False
                End Select
            End If

            ' Index 0 is the knock-off path, which is marked KNOCK OFF further down. There the
            ' whole credit must be applied, so any unapplied amount stops the save. Every other
            ' index is the refund path, and that path needs a payment method because the refund
            ' TTrnPym row takes its type from sluPymMth.EditValue.
            Select Case cbKnkOffType.SelectedIndex
                Case 0
                    If Not mdUtil.mdVal(txtUnApplyAmt.Text) = 0 Then
                        MsgBox(mdTools.mdGetLangString("Global", "UnappliedAmountMustZero", ""), MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Case Else
                    If sluPymMth.EditValue Is Nothing Then
                        MsgBox(mdTools.mdGetLangString("Global", "MustSelectPaymentMethod", ""), MsgBoxStyle.Exclamation)
                        Return False
                    End If
            End Select

            ' CashRecv is the last check. A False from it ends the save after all the field checks
            ' above have passed.
            If Not CashRecv() Then
                Return False
            End If

            ' szSql collects the whole batch. szFld and szVal collect one insert's column list and
            ' value list through mdDBInstString, and mdSQLTransInsert turns them into an INSERT.
            ' All three, together with szIns, are reset before each new insert.
            Dim szSql As String = ""
            Dim szFld As String = ""
            Dim szVal As String = ""
            Dim szIns As String = ""

            '--------------------------------------------------------------

            mdUtil.mdWait(True)

            Try
                Dim dNow As DateTime = Now
                ' dCreatetime keeps the date chosen in dpInvDate but takes its time of day from
                ' the clock. For example, a picked date with the clock at 14:05:09.250 gives that
                ' date at 14:05:09.250. It is used for the header create date, the stock
                ' transaction date and the knock-off document date.
                Dim dCreatetime As New DateTime(dpInvDate.Value.Year, dpInvDate.Value.Month, dpInvDate.Value.Day, dNow.Hour, dNow.Minute, dNow.Second, dNow.Millisecond)
                Dim dtTmp As DataTable
                Dim nRow As Integer

                ''-------------------------------START SAVE Credit Note-----------------------------

                szSql += " declare @Count int " + vbCrLf
                ' All T-SQL variables are declared once at the top, because a batch cannot declare
                ' the same variable twice. The per-line code inside the loop therefore only SETs
                ' them again on each pass.
                szSql += " declare @dtlid int " + vbCrLf
                szSql += " declare @hdrid int " + vbCrLf
                szSql += " declare @docid1 int " + vbCrLf
                szSql += " declare @trndtlRcpNameid int " + vbCrLf
                szSql += " declare @docid2 int " + vbCrLf
                szSql += " declare @docid3 int " + vbCrLf
                szSql += " declare @docCardNumid int " + vbCrLf
                szSql += " declare @trnhdrid int " + vbCrLf
                szSql += " declare @trnhdrRcpid int " + vbCrLf
                szSql += " declare @trndtlid int " + vbCrLf
                szSql += " declare @trndtlIndex int " + vbCrLf
                szSql += " declare @TrnInvid int " + vbCrLf
                szSql += " declare @StoTransid int " + vbCrLf
                szSql += " declare @ktnid int " + vbCrLf
                szSql += " declare @mnitmid int " + vbCrLf
                szSql += " declare @stoitmid int " + vbCrLf
                szSql += " declare @catitmid int " + vbCrLf
                szSql += " declare @docUserNameid int " + vbCrLf
                szSql += " DECLARE @tmpBit bit " + vbCrLf
                szSql += " declare @docOrderNoid int " + vbCrLf
                szSql += " declare @stoitmMvAvg money " + vbCrLf
                szSql += " declare @Cost money " + vbCrLf
                szSql += " declare @TotalCost money " + vbCrLf
                szSql += " declare @docKtnNameid int " + vbCrLf
                szSql += " declare @KtnName nvarchar(4000) " + vbCrLf
                szSql += " declare @trndtlRcpName nvarchar(100) " + vbCrLf
                szSql += " declare @catNameid int " + vbCrLf
                szSql += " declare @catName nvarchar(250) " + vbCrLf
                szSql += " declare @TimeShiftHour int " + vbCrLf
                szSql += " declare @docBillUserid int " + vbCrLf
                szSql += " declare @trndtlCommission money " + vbCrLf
                szSql += " declare @trndtlTypeCommissionPercent bit " + vbCrLf
                szSql += " declare @docMachineNameid int " + vbCrLf
                szSql += " declare @docidRdmPhoneNumber int " + vbCrLf
                szSql += " declare @docidCreateUser int " + vbCrLf
                szSql += " declare @trndtlPointPrice money " + vbCrLf
                szSql += " declare @trndtlTypePointPricePercent bit " + vbCrLf
                szSql += " declare @trnhdrPointPrice money " + vbCrLf
                szSql += " declare @bchid int " + vbCrLf
                szSql += " declare @docPrefix nvarchar(10) " + vbCrLf
                szSql += " declare @trndtlLineAmt money " + vbCrLf
                szSql += " declare @trndtlGSTLineAmt money " + vbCrLf
                szSql += " declare @trndtlGSTAmt money " + vbCrLf
                szSql += " declare @trndtlGSTCode nvarchar(12) " + vbCrLf
                szSql += " declare @trndtlGSTPercent money " + vbCrLf
                szSql += " declare @trndtlQty money " + vbCrLf
                szSql += " declare @TotalSvcAmt money " + vbCrLf
                szSql += " declare @TotalGSTAmt money " + vbCrLf
                szSql += " declare @bGSTInclusive int " + vbCrLf
                szSql += " declare @bUseGST int " + vbCrLf
                szSql += " declare @trnpymid int " + vbCrLf
                szSql += " declare @trndtlUOM nvarchar(12) " + vbCrLf
                szSql += " declare @docUomid int " + vbCrLf
                szSql += " declare @uomrate float " + vbCrLf
                szSql += " declare @knkoffid int " + vbCrLf

                ' The refund number variables are always computed, but only the refund branch of
                ' the TTrnKnkOff insert reads them.
                szSql += " declare @refundPrefix nvarchar(10) " + vbCrLf
                szSql += " declare @refundId int " + vbCrLf
                szSql += " declare @refundDocNo nvarchar(20) " + vbCrLf

                ' T-SQL variables start as NULL, and NULL plus any number stays NULL. Without
                ' these zero starts, the header cost, tax, service and point totals that are
                ' summed in the loop would all be NULL.
                szSql += " Set @TotalCost=0 " & vbCrLf
                szSql += " Set @TotalSvcAmt=0 " & vbCrLf
                szSql += " Set @TotalGSTAmt=0 " & vbCrLf

                szSql += " Set @trnhdrPointPrice=0 " & vbCrLf

                ' This stops the batch before the transaction opens unless TCommon row comid 10
                ' holds 1000 (when gnBchid is 9999) or 1437 (otherwise). The message it selects is
                ' text, so the result check after the batch runs shows it as a failure instead of
                ' reading it as a header id.
                szSql += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(mdConst.gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " + vbCrLf
                szSql += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

                ' These branch and GST settings are read before the lock is taken. @bGSTInclusive
                ' later decides how each line's GST is split.
                szSql += " SET @bchid=(Select bchid  from TCompany); "
                szSql += " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); "
                szSql += " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & 85 & "); "

                ' @docPrefix starts the credit note's receipt string and its knock-off document
                ' number. @refundPrefix starts refund document numbers.
                szSql += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 107 & ")" & vbCrLf
                szSql += " SET @refundPrefix=(SELECT comString from TCommon where comid=" & 119 & ")" & vbCrLf

                ' Everything from here to COMMIT runs as one transaction, so a failure leaves none
                ' of the inserts or counter updates behind.
                szSql += " begin transaction " + vbCrLf
                ' This is an exclusive application lock owned by the transaction. Every save that
                ' asks for 'mutexSQL' waits here, up to 10000 ms, until this one commits, so the
                ' counter reads and MAX()+1 ids below are taken one save at a time. The settings
                ' reads above are taken before the lock.
                szSql += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " + vbCrLf
                ' A negative result from sp_getapplock, such as after the 10000 ms timeout, rolls
                ' back and returns a localized text. That text has no integer type, so the result
                ' check shows it in a message box.
                szSql += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " + vbCrLf
                ' The refund number is the highest refund reference in this branch plus one,
                ' left-padded to eight digits. For example, a maximum of 41 gives 42, and
                ' RIGHT('00000000' + '42', 8) gives the prefix followed by 00000042. CAST to
                ' varchar(8) limits this format to eight digits.
                szSql += " SET @refundId=ISNULL((SELECT MAX(trnknkoffRefid) from TTrnKnkOff where bchid=" & mdConst.gnBchid & " AND trnknkoffType=" & 2 & "),0)" & vbCrLf
                szSql += " SET @refundId=@refundId + 1; " & vbCrLf
                szSql += " SET @refundDocNo=@refundPrefix + RIGHT('00000000' + CAST(@refundId AS varchar(8)), 8)" + vbCrLf
                ' Only the hour part of the comid 4 datetime is kept. It sets where the business
                ' day changes for trnhdrDateTrans.
                szSql += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " + vbCrLf

                ' The header id is the counter in comid 188 plus one. If that row is absent or
                ' NULL, the sum is NULL and the id falls back to the table-wide MAX(trnhdrid) + 1.
                ' For example, a counter of 500 gives 501, and the counter is set back to 501 at
                ' the end.
                szSql += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " + vbCrLf
                szSql += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " + vbCrLf
                ' Detail ids follow the same counter rule using comid 189. For example, a counter
                ' of 900 and three grid lines give ids 901, 902 and 903; @trndtlid ends at 904,
                ' and the counter is stored as 903.
                szSql += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " + vbCrLf
                szSql += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " + vbCrLf
                ' The receipt id counts per branch and only over headers with trnhdrType 8. It is
                ' padded into trnhdrRcpStr further down.
                szSql += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where bchid=" & mdConst.gnBchid & " and trnhdrType=" & 8 & "),0)+1); " + vbCrLf
                ' The index is raised before each detail insert, so the first line gets index 1.
                szSql += " Set @trndtlIndex=(0); " + vbCrLf
                ' StoTransid starts at this branch's maximum plus one and is raised once per grid
                ' line. Lines without a stock item also use up a number, even though no stock row
                ' is written for them.
                szSql += " SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans where bchid=" & mdConst.gnBchid & "),0)); " & vbCrLf
                szSql += " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                ' @trnpymid is only written into TTrnPym, and only raised, when gnBchid is 9999.
                ' For other branches the payment inserts leave the trnpymid column out.
                szSql += " Set @trnpymid=(ISNULL((select MAX(trnpymid) from TTrnPym where bchid=" & mdConst.gnBchid & "),0)); " & vbCrLf
                szSql += " SET @trnpymid=@trnpymid + 1; " & vbCrLf
                ' One knock-off id is taken for the whole save. The single TTrnKnkOff row and
                ' every payment row written after it use this id.
                szSql += " SET @knkoffid=(ISNULL((select MAX(trnknkoffid) from TTrnKnkOff where bchid=" & mdConst.gnBchid & "),0)); " & vbCrLf
                szSql += " SET @knkoffid=@knkoffid + 1; " & vbCrLf

                ' SQLGetDocName appends SQL that sets the named variable for the value given.
                ' Across this file its last argument is True exactly where the value is itself a
                ' T-SQL variable name, such as @trndtlUOM, and False where it is a literal.
                clsDBExec.SQLGetDocName(szSql, "@docUserNameid", mdConst.glUsrName, False)

                '----------------------Save Item-------------------------------------------------------

                For nRow = 0 To lcdtList.Rows.Count - 1

                    ' Grid quantities are positive and are stored negated, so a quantity of 2
                    ' becomes -2 in the detail row, the commission and point math, and the cost.
                    Dim trndtlQty As Decimal = -1 * mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlQty"))
                    Dim UomRate As Decimal
                    ' A line with no UOM rate is treated as rate 1, so stock quantity and cost
                    ' fall back to plain units.
                    If Not lcdtList.Rows(nRow)("trndtlUomRate") Is DBNull.Value Then
                        UomRate = lcdtList.Rows(nRow)("trndtlUomRate")
                    Else
                        UomRate = 1
                    End If

                    If Not lcdtList.Rows(nRow)("trndtlUOM") Is DBNull.Value Then
                        ' The UOM name is embedded as an N'' literal after mdSQLMkStr. A DBNull
                        ' UOM becomes an empty name.
                        szSql += " SET @trndtlUOM=N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(nRow)("trndtlUOM") & "") & "'; " + vbCrLf
                    Else
                        szSql += " SET @trndtlUOM=N''; " + vbCrLf
                    End If

                    ' This guard makes sure SQLGetDocName never receives NULL for @trndtlUOM.
                    szSql += " if (@trndtlUOM is null) BEGIN " + vbCrLf
                    szSql += " SET @trndtlUOM=N'' " + vbCrLf
                    szSql += " END  " + vbCrLf

                    clsDBExec.SQLGetDocName(szSql, "@docUomid", "@trndtlUOM", True)

                    clsDBExec.SQLGetDocName(szSql, "@docid1", lcdtList.Rows(nRow)("trndtlDesp1"), False)

                    clsDBExec.SQLGetDocName(szSql, "@docid2", lcdtList.Rows(nRow)("trndtlDesp2"), False)
                    ' These two ids are resolved for an empty string and for 0 on every pass, just
                    ' like the user-name id below them. All three give the same values on every
                    ' line.
                    clsDBExec.SQLGetDocName(szSql, "@docid3", "", False)
                    clsDBExec.SQLGetDocName(szSql, "@docidRdmPhoneNumber", 0, False)
                    clsDBExec.SQLGetDocName(szSql, "@docidCreateUser", mdConst.glUsrName, False)

                    ' The column buffers must be emptied for each line. Otherwise this line's
                    ' INSERT would repeat the previous line's columns.
                    szFld = ""
                    szVal = ""
                    szIns = ""

                    szSql += " SET @trndtlIndex=(@trndtlIndex+1) " + vbCrLf
                    szSql += " SET @mnitmid=0 " & vbCrLf
                    ' The ids are written as invariant-culture integers, so no thousands separator
                    ' can reach the SQL. A DBNull in either column fails the CLng cast, and the
                    ' catch block below reports it.
                    szSql += " SET @stoitmid=" & CLng(lcdtList.Rows(nRow)("stoitmid")).ToString(Globalization.CultureInfo.InvariantCulture) & " " & vbCrLf
                    szSql += " SET @ktnid=" & CLng(lcdtList.Rows(nRow)("ktnid")).ToString(Globalization.CultureInfo.InvariantCulture) & " " & vbCrLf
                    ' A kitchen id of 0 means no kitchen, and its name becomes ''. Otherwise the
                    ' name is looked up under _Refbchid, while the rows themselves are stored
                    ' under @bchid.
                    szSql += " if(@ktnid=0) begin set @KtnName='' end else begin " + vbCrLf
                    szSql += " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " END " + vbCrLf
                    clsDBExec.SQLGetDocName(szSql, "@docKtnNameid", "@KtnName", True)

                    ' Stock lines read their recipe name, commission, point price and category
                    ' from the TStoItmAcc and TStoItmCat records of _Refbchid. Non-stock lines use
                    ' the first description as recipe name and zero for the rest.
                    szSql += " IF (@stoitmid >0) BEGIN " + vbCrLf
                    ' Cost is the negative quantity × UOM rate × moving average, e.g. -2 × 1 × 3.50 = -7.00. With
                    ' no moving-average row the cost is 0.
                    szSql += " SET @Cost=ISNULL((SELECT SUM( " & (trndtlQty * UomRate) & " * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=" & _Refbchid & "),0) " + vbCrLf
                    szSql += " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=" & _Refbchid & ") " + vbCrLf
                    szSql += " END ELSE BEGIN " + vbCrLf
                    szSql += " SET @trndtlRcpName=N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(nRow)("trndtlDesp1")) & "'" + vbCrLf
                    szSql += " SET @catitmid=0 " + vbCrLf
                    szSql += " SET @catName='' " + vbCrLf
                    szSql += " SET @Cost=0 " + vbCrLf
                    szSql += " SET @trndtlCommission=0 " + vbCrLf
                    szSql += " SET @trndtlTypeCommissionPercent=0 " + vbCrLf
                    szSql += " SET @trndtlPointPrice=0 " + vbCrLf
                    szSql += " SET @trndtlTypePointPricePercent=0 " + vbCrLf
                    szSql += " END  " + vbCrLf

                    ' The GST code and percent come straight from the grid line. mdVal turns the
                    ' percent into a number that is written into the SQL.
                    szSql += " SET @trndtlGSTCode=(N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(nRow)("trndtlGSTCode") & "") & "'); " + vbCrLf
                    szSql += " SET @trndtlGSTPercent=(" & mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlGSTPercent")) & "); " + vbCrLf

                    clsDBExec.SQLGetDocName(szSql, "@trndtlRcpNameid", "@trndtlRcpName", True)

                    ' A stock item with no category record leaves @catName NULL, so it is replaced
                    ' with '' before the name id is resolved.
                    szSql += " if (@catName is null) BEGIN " + vbCrLf
                    szSql += " SET @catName='' " + vbCrLf
                    szSql += " END  " + vbCrLf

                    clsDBExec.SQLGetDocName(szSql, "@catNameid", "@catName", True)

                    ' The grid line amount is negated, so 10.00 becomes -10.00. Commission, points
                    ' and GST below all work from this negative figure.
                    szSql += " SET @trndtlLineAmt=(" & -1 * mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlLineAmt")) & "); " + vbCrLf

                    ' A percent commission is the line amount divided by 100 times the rate, so
                    ' -10.00 at 5 gives -0.50. A fixed commission is the rate times the negative
                    ' quantity, so 0.30 at quantity -2 gives -0.60. A NULL flag fails the IF and
                    ' takes the fixed branch.
                    szSql += " if (@trndtlTypeCommissionPercent=1) BEGIN " + vbCrLf
                    szSql += " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " + vbCrLf
                    szSql += " END ELSE BEGIN " + vbCrLf
                    szSql += " SET @trndtlCommission=(@trndtlCommission*" & trndtlQty & "); " + vbCrLf
                    szSql += " END  " + vbCrLf

                    ' Point price uses the same percent-or-fixed rule as commission. Each line's
                    ' result is added to @trnhdrPointPrice, which later goes into the header.
                    szSql += " if (@trndtlTypePointPricePercent=1) BEGIN " + vbCrLf
                    szSql += " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " + vbCrLf
                    szSql += " END ELSE BEGIN " + vbCrLf
                    szSql += " SET @trndtlPointPrice=(@trndtlPointPrice*" & trndtlQty & "); " + vbCrLf
                    szSql += " END  " + vbCrLf
                    szSql += " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " + vbCrLf

                    ' Values passed as variable names are resolved only when the INSERT built from
                    ' these lists runs. So the SET statements appended before mdSQLTransInsert,
                    ' including the GST split further down, decide the stored values, and the
                    ' order in which the pairs are listed does not.
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlDesp1id", "@docid1", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRcpNameid", "@trndtlRcpNameid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlDesp2id", "@docid2", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlDesp3id", "@docid3", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlIndex", "@trndtlIndex", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", "@trnhdrid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlid", "@trndtlid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlQty", trndtlQty, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlTakeAway", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "odrdtlid", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "odrhdrid", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlCost", "@Cost", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "ktnid", "@ktnid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlKtnNameid", "@docKtnNameid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "stoitmid", "@stoitmid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "mnitmid", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "catitmid", "@catitmid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlCatNameid", "@catNameid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlPointPrice", "@trndtlPointPrice", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlCommission", "@trndtlCommission", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlPropAddAmt", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlPropMinusAmt", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlPropMinusPercent", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlPrice", mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlPrice")), szIns, False)
                    ' Every credit note line is written as a non-item special category with the
                    ' stock line type, whether or not it has a stock item.
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlSpCat", mdConst.enumSpCat.NonItem, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlLineType", mdConst.enumTrnDtlLineType.LineSto, szIns, False)
                    ' GetDate() is passed as T-SQL text, so the order time is the database
                    ' server's clock, not dCreatetime.
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlOrderTime", "GetDate()", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlOrderByUserDocid", "@docidCreateUser", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRdmPoint", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRdmMbinfid", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRdmPsvid", 0, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", szIns, True)
                    ' trndtlRcpLineAmt keeps the negated grid amount as entered. trndtlLineAmt may
                    ' be reduced by the GST split before the insert runs.
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlRcpLineAmt", -1 * mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlLineAmt")), szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTCode", "@trndtlGSTCode", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTPercent", "@trndtlGSTPercent", szIns, True)
                    ' When the client-side gbUseGST is on, the column takes the server's
                    ' @bGSTInclusive. Otherwise it is written as literal False.
                    If mdConst.gbUseGST Then mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTInclusive", "@bGSTInclusive", szIns, True) Else mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTInclusive", False, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlSvcAmt", 0, szIns, False)

                    ' Inclusive GST is taken out of the amount: -10.60 at 6 percent gives GST
                    ' -0.60, a GST line amount of -10.60 and a net of -10.00. Exclusive GST is
                    ' added on top: -10.00 at 6 percent gives GST -0.60 and a GST line amount of
                    ' -10.60, with the net unchanged. A NULL setting takes the exclusive branch.
                    szSql += " if @bGSTInclusive=1 begin " + vbCrLf
                    szSql += " SET @trndtlGSTAmt=(@trndtlLineAmt*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " + vbCrLf
                    szSql += " SET @trndtlGSTLineAmt=(@trndtlLineAmt); " + vbCrLf
                    szSql += " SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt); " + vbCrLf
                    szSql += " END ELSE BEGIN " + vbCrLf
                    szSql += " SET @trndtlGSTAmt=(@trndtlLineAmt*(@trndtlGSTPercent/100)); " + vbCrLf
                    szSql += " SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " + vbCrLf
                    szSql += " END  " + vbCrLf
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlLineAmt", "@trndtlLineAmt", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlGSTAmt", "@trndtlGSTAmt", szIns, True)

                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlUOMDocid", "@docUomid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlUOMRate", UomRate, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlIsGovTax", 1, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trndtlIsSvcChg", 1, szIns, False)

                    mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)

                    ' A line that carries a positive trndtlid from an earlier transaction records
                    ' it as trndtlCNRefid. Lines without one leave the column out of the insert.
                    If Not lcdtList.Rows(nRow)("trndtlid") Is DBNull.Value AndAlso _
                    mdUtil.mdVal(lcdtList.Rows(nRow)("trndtlid")) > 0 Then
                        mdDBUtil.mdDBInstString(szFld, szVal, "trndtlCNRefid", lcdtList.Rows(nRow)("trndtlid"), szIns, False)
                    End If

                    ' The detail INSERT is appended only after all of this line's SET statements,
                    ' so every variable in its value list already holds this line's value.
                    mdSqlTSql.mdSQLTransInsert(szSql, "TTrnDtl", szFld, szVal)

                    ' For stock items, the negated quantity is negated again to put stock back.
                    ' For example, grid quantity 2 at UOM rate 12 gives trndtlQty -2 and a
                    ' StoTransQty of 24. The unit moving average is written as the cost, and
                    ' dCreatetime is embedded as a formatted string.
                    szSql += " if (@stoitmid >0) BEGIN " + vbCrLf
                    szSql += " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=" & _Refbchid & " and stoitmid=@stoitmid),0) " + vbCrLf
                    szSql += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " + vbCrLf
                    szSql += " VALUES (@StoTransid, " & -trndtlQty * UomRate & ", @stoitmMvAvg ,@stoitmid,0,0, " + _
                                       "@trnhdrid, @trndtlid,14,@docid2,'" & Format(dCreatetime, "yyyy-MM-dd HH:mm:ss") & "',@ktnid,@docUserNameid,@bchid ) " + vbCrLf
                    szSql += " END  " + vbCrLf
                    ' The totals add each line's cost and GST after its insert. @TotalCost is 0
                    ' for non-stock lines because @Cost is set to 0 for them.
                    szSql += " SET @TotalCost=(@Cost+@TotalCost) " + vbCrLf
                    szSql += " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " + vbCrLf
                    ' Both ids are raised on every pass, so the next line gets fresh stock and
                    ' detail ids. This is also why the detail counter is later stored as @trndtlid
                    ' - 1.
                    szSql += " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                    szSql += " SET @trndtlid=@trndtlid + 1 " + vbCrLf
                Next

                '-------------------------Save Header------------------------------

                szFld = ""
                szVal = ""
                szIns = ""

                ' Header document ids are resolved for an empty order number, the card number in
                ' _szCardNum, the current user and the cashier machine name.
                clsDBExec.SQLGetDocName(szSql, "@docOrderNoid", "", False)
                clsDBExec.SQLGetDocName(szSql, "@docCardNumid", _szCardNum, False)
                clsDBExec.SQLGetDocName(szSql, "@docBillUserid", mdConst.glUsrName, False)
                clsDBExec.SQLGetDocName(szSql, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPointPrice", "@trnhdrPointPrice", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrOrderNoDocid", "@docOrderNoid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrCreateDate", dCreatetime, szIns, False)
                ' Header amounts are stored negated, just like the lines. trnhdrRoundAmt and
                ' trnhdrRounding are parsed from the text boxes, while the payment row uses
                ' _decRoundAmt.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrTotalAmt", -_decTotalAmt, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRemarks", txtMemo.Text.Trim, szIns, False)
                ' Tax comes from the summed line GST. @TotalSvcAmt is never changed after its zero
                ' start, so the service fee stored here is 0.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrTaxFee", "@TotalGSTAmt", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrServiceFee", "@TotalSvcAmt", szIns, True)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrServicePercent", 0, szIns, False)

                '--------------------
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrTaxPercent", mdConst.gdecTaxFee, szIns, False)
                '---------------------

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrGrossAmt", -_decGrossAmount, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRoundAmt", -mdUtil.mdVal(txtTotalAmt.Text), szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRounding", -mdUtil.mdVal(txtRounding.Text), szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrHide", 0, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPax", 0, szIns, False)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrMinusAmtBeforeTax", 0, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrMinusAmtAfterTax", 0, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrDiscountAmtBeforeTax", 0, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrDiscountAmtAfterTax", 0, szIns, False)

                ' The text null goes in as raw T-SQL, so the void date is stored as SQL NULL
                ' rather than as text.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrVoidDate", "null", szIns, True)


                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrCreateUserDocid", "@docUserNameid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrBillUserDocid", "@docBillUserid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrMachineNameid", "@docMachineNameid", szIns, True)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrVoidUserDocid", 0, szIns, False)

                ' The header cost is the summed negative line cost. The business date after it
                ' uses the server clock: before @TimeShiftHour it is the previous day at midnight,
                ' otherwise the current day at midnight. For example, shift hour 6 and a server
                ' time of 02:30 give the previous day.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrCost", "@TotalCost", szIns, True)

                '---------------------
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szIns, True)
                '-----------------------------------------
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrType", mdConst.enumTrnHdrLineType.HdrLineCreditNote, szIns, False)
                ' The reference text is trimmed, and the collect date is written as SQL NULL. A
                ' fresh unique key comes from clsUtil.GetRcpUniqueCode for each save.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRefNo", txtRefNo.Text.Trim, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrCollectDate", "NULL", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szIns, False)
                ' The receipt string is @docPrefix plus the receipt id padded to eight digits, so
                ' receipt id 57 gives the prefix followed by 00000057. The knock-off path reuses
                ' this same expression for its document number and payment numbers.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", "@trnhdrid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRcpid", "@trnhdrRcpid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrDvAddr", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrDvMemo", "", szIns, False)

                mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)

                ' cstid and trnhdrFranchiseId are added only when the view type is Customer. For
                ' any other view type the header insert leaves both columns out.
                If _nViewType = dlgSalesInvoice.ViewType.Customer Then
                    If sluCst.EditValue Is Nothing Then
                        mdDBUtil.mdDBInstString(szFld, szVal, "cstid", 0, szIns, False)
                    Else
                        mdDBUtil.mdDBInstString(szFld, szVal, "cstid", sluCst.EditValue, szIns, False)
                    End If

                    '-----------------------------------------------
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrFranchiseId", 0, szIns, False)
                    '-----------------------------------------------
                End If

                ' Received and change amounts, unlike the other header amounts, are written as
                ' held in the fields, not negated.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPymRecvAmt", _decPymRecvAmt, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPymChgAmt", _decPymChgAmt, szIns, False)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPymNoDocid", "@docCardNumid", szIns, True)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrPymType", _PymTypeid, szIns, False)

                mdSqlTSql.mdSQLTransInsert(szSql, "TTrnHdr", szFld, szVal)

                '------------------------Save Payment--------------------------------------
                szFld = ""
                szVal = ""
                szIns = ""

                ' The trnpymid column is included only for branch 9999, the same rule by which
                ' @trnpymid is raised.
                If mdConst.gnBchid = 9999 Then mdDBUtil.mdDBInstString(szFld, szVal, "trnpymid", "@trnpymid", "|", True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", "@trnhdrid", "|", True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymType", _PymTypeid, "|", False)
                mdDBUtil.mdDBInstString(szFld, szVal, "pymtypeid", _PymTypeid, "|", False)
                ' This payment row belongs to the new credit note header and records the negated
                ' _decRoundAmt under _PymTypeid, with the card number as its payment number.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymAmt", -_decRoundAmt, "|", False)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymNo", _szCardNum, "|", False)

                mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymCreateDate", "GETDATE()", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymUniqueId", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTerminalId", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymApprovalCode", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymInvNo", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerId", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerName", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTranId", "", szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnpymRefNo", "", szIns, False)

                mdSqlTSql.mdSQLTransInsert(szSql, "TTrnPym", szFld, szVal)

                ' @trnpymid is raised only when the row just inserted actually used it.
                If mdConst.gnBchid = 9999 Then szSql += " SET @trnpymid=@trnpymid + 1; " & vbCrLf

                '--------------------------------------------------------------------------------------------------------------------
                szFld = ""
                szVal = ""
                szIns = ""

                ' The knock-off record has type CNKnockOff, the credit note's own receipt string
                ' and receipt id, and a positive _decRoundAmt. The refund record has type Refund,
                ' the refund number and id allocated under the lock, and a negated _decRoundAmt.
                If cbKnkOffType.SelectedIndex = 0 Then
                    'KNOCK OFF
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffType", mdConst.enumKnockOffType.CNKnockOff, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffRefid", "@trnhdrRcpid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffTotalAmt", mdUtil.mdVal(_decRoundAmt), szIns, False)
                Else
                    'REFUND
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffType", mdConst.enumKnockOffType.Refund, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffDocNo", "@refundDocNo", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffRefid", "@refundid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffTotalAmt", -mdUtil.mdVal(_decRoundAmt), szIns, False)
                End If

                ' cstid is read here without a null check, since the validation at the start
                ' already requires a customer.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffDocDate", dCreatetime, szIns, False)

                mdDBUtil.mdDBInstString(szFld, szVal, "cstid", sluCst.EditValue, szIns, False)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffRemarks", "", szIns, False)


                ' Both timestamps use the server clock, while the document date uses dCreatetime
                ' from the client.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffLsUpdateDate", "GETDATE()", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffCreateDate", "GETDATE()", szIns, True)

                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffLsUpUserDocid", "@docUserNameid", szIns, True)
                mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", "@trnhdrid", szIns, True)
                ' All payment rows inserted below carry this same @knkoffid, which ties them to
                ' this one knock-off record.
                mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffid", "@knkoffid", szIns, True)

                mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)

                mdSqlTSql.mdSQLTransInsert(szSql, "TTrnKnkOff", szFld, szVal)

                ' The knock-off path writes one payment row for each selected invoice in
                ' _dtKnkOff. Each row is attached to that invoice's trnhdrid and uses the
                ' invoice's trnhdrPayAmt as the amount, _nKnkOffPymId as the type, and this credit
                ' note's receipt string as the payment number. With nothing selected, no rows are
                ' written here.
                If cbKnkOffType.SelectedIndex = 0 Then
                    'KNOCK OFF
                    For j As Integer = 0 To _dtKnkOff.Rows.Count - 1
                        If _dtKnkOff(j).Item("Select") = False Then
                            Continue For
                        End If

                        ' The buffers are reset for each selected invoice, so each INSERT carries
                        ' only that invoice's columns.
                        szFld = ""
                        szVal = ""
                        szIns = ""

                        mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", _dtKnkOff(j).Item("trnhdrid"), szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymType", _nKnkOffPymId, szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "pymtypeid", _nKnkOffPymId, szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymAmt", _dtKnkOff(j).Item("trnhdrPayAmt"), szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szIns, True)

                        mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffid", "@knkoffid", szIns, True)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymCreateDate", "GETDATE()", szIns, True)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymUniqueId", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTerminalId", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymApprovalCode", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymInvNo", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerId", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerName", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTranId", "", szIns, False)
                        mdDBUtil.mdDBInstString(szFld, szVal, "trnpymRefNo", "", szIns, False)

                        mdSqlTSql.mdSQLTransInsert(szSql, "TTrnPym", szFld, szVal)

                        If mdConst.gnBchid = 9999 Then szSql += " SET @trnpymid=@trnpymid + 1; " & vbCrLf
                    Next
                Else
                    'REFUND
                    szFld = ""
                    szVal = ""
                    szIns = ""

                    mdDBUtil.mdDBInstString(szFld, szVal, "trnhdrid", "@trnhdrid", "|", True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymType", sluPymMth.EditValue, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "pymtypeid", sluPymMth.EditValue, szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymAmt", -mdUtil.mdVal(txtPymAmt.Text), szIns, False)

                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymNo", txtPymNo.Text, szIns, False)

                    mdDBUtil.mdDBInstString(szFld, szVal, "bchid", "@bchid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnknkoffid", "@knkoffid", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymCreateDate", "GETDATE()", szIns, True)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymUniqueId", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTerminalId", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymApprovalCode", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymInvNo", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerId", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymIssuerName", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymTranId", "", szIns, False)
                    mdDBUtil.mdDBInstString(szFld, szVal, "trnpymRefNo", "", szIns, False)

                    mdSqlTSql.mdSQLTransInsert(szSql, "TTrnPym", szFld, szVal)

                    If mdConst.gnBchid = 9999 Then szSql += " SET @trnpymid=@trnpymid + 1; " & vbCrLf
                End If

                ' Both counters move forward inside the transaction: comid 188 to the header id
                ' just used, and comid 189 to the last detail id used. If those TCommon rows are
                ' absent, the updates change nothing and the MAX fallback is used again next time.
                szSql += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & vbCrLf
                szSql += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189 & vbCrLf

                ' After COMMIT, the final SELECT returns the new header id and knock-off id as the
                ' batch result.
                szSql += " COMMIT TRANSACTION " + vbCrLf
                szSql += " Select @trnhdrid,@knkoffid " + vbCrLf

                dtTmp = New DataTable

                ' mdSQLFillData runs the whole batch. The first column of the first returned row
                ' is either the new integer header id or a message text from one of the early
                ' RETURN paths.
                mdSqlComm.mdSQLFillData(szSql, dtTmp, Nothing)
                If dtTmp.Rows.Count > 0 Then
                    ' Only an integer above 0 counts as success and is copied, with the knock-off
                    ' id, into the dialog's fields. A text result, or an integer of 0 or less, is
                    ' shown as a message, and an empty result shows the generic save error.
                    If TypeOf (dtTmp.Rows(0)(0)) Is Integer Then
                        If dtTmp.Rows(0)(0) > 0 Then
                            _trnhdrid = dtTmp.Rows(0)(0)
                            _nknkoffid = dtTmp.Rows(0)(1)
                            bComplete = True
                        Else
                            MsgBox(dtTmp.Rows(0)(0), MsgBoxStyle.Exclamation)
                        End If
                    Else
                        MsgBox(dtTmp.Rows(0)(0), MsgBoxStyle.Exclamation)
                    End If
                Else
                    MsgBox(mdTools.mdGetLangString("Global", "SaveError", ""), MsgBoxStyle.Exclamation)
                End If

                ''-------------------------------END SAVE Credit Note---------------------------

            Catch ex As Exception
                ' The wait cursor is turned off before the exception is rethrown. The new
                ' exception adds the line number from the top stack frame and keeps the caught
                ' exception as its InnerException.
                mdUtil.mdWait(False)
                Dim st As StackTrace = New StackTrace(ex, True)
                Throw New Exception("Save Sales Invoice - mdSQLFillData - " & "Line: " & st.GetFrame(0).GetFileLineNumber().ToString() & " - " + ex.Message, ex)
            End Try

            ' This runs only on the normal path. The catch block turns the wait cursor off itself
            ' before it rethrows.
            mdUtil.mdWait(False)
        End If

        Return bComplete
    End Function

#End Region

End Class
