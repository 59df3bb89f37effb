' Saves a new goods receive, goods return or expense document from the dialog's grid table,
' lcdtList, after checking the user's input. Branch purchases hand off to SaveBuffer; every other
' save builds one T-SQL batch that runs as a single transaction under an application lock. The
' batch allocates ids and inserts each grid row as a detail line, plus a stock movement except for
' expenses. It then inserts the header, can mark a referenced transfer accepted and stamp a voided
' document, commits, and selects the new header id. A successful save stores that id in
' _gdRcvHdrid, so a later call skips the whole save and returns False.
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the batch ran and returned a positive Integer; every validation exit,
    ''' message result or caught exception leaves it False.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bSaveOK As Boolean
        Dim err As Exception
        Dim lsSQL, lsSValue, lsKey, lsTmp As String
        Dim lnI As Integer
        Dim oStoTransType As enumStoTransType
        Dim ldStoTransCost As Decimal
        Dim oRes As Object

        Save = False
        bSaveOK = False
        ' AcceptChanges drops rows marked Deleted and commits pending edits, so the empty check
        ' and the row loop below see only the rows still in the grid.
        lcdtList.AcceptChanges()
        If _gdRcvHdrid <= 0 Then

            If sluSpr.EditValue Is Nothing Then
                MsgBox(mdTools.mdGetLangString("Global", "SupplierCannotEmpty", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
            If lcdtList.Rows.Count = 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "CannotEmptyItem", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
            ' The invoice number is required only when this local-machine registry value reads
            ' "1"; a missing value falls back to "" and skips the check.
            If mdRegistry.mdRegGetLocalMachineString("MustEnterPurchaseInvNo", "") = "1" AndAlso txtInvNo.Text.Trim() = "" Then
                MsgBox(mdTools.mdGetLangString("Global", "InvoiceNoCannotEmpty", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
            ' A duplicate invoice number only asks the user: No cancels the save, Yes goes on.
            ' Branch purchases skip this check.
            If _bIsBchPur = False AndAlso CheckInvNoExists(txtInvNo.Text.Trim(), _Type) Then
                If MsgBox(mdTools.mdGetLangString("Global", "InvoiceNoAlreadyExistsDoYouWantToContinue", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbNo Then
                    Exit Function
                End If
            End If
            ' The empty branch is intended: a non-zero total passes straight on, and only a total
            ' that mdVal reads as 0 asks for confirmation.
            If mdVal(txtTotalAmt.Text) <> 0 Then
            ElseIf MsgBox(mdTools.mdGetLangString("Global", "TotalAmountIsEmptyDoYouWantToContinue", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbNo Then
                Exit Function
            End If
            ' A False from CheckBalQty ends the save; this method shows no message of its own on
            ' that exit.
            If Not _bIsBchPur AndAlso CheckBalQty() = False Then
                Exit Function
            End If
            If _bIsBchPur Then
                If sluBch.EditValue Is Nothing Then
                    MsgBox(mdTools.mdGetLangString("Global", "BranchCannotEmpty", ""), MsgBoxStyle.Exclamation)
                    Exit Function
                End If
            End If
            ' Branch purchases return SaveBuffer's result at this point, so none of the batch
            ' below is built or run and mdWait is not turned on.
            If _bIsBchPur Then
                Return SaveBuffer()
            End If
            lsSValue = ""
            lsKey = ""
            lsTmp = ""
            lsSQL = ""
            ' Turned off again by mdWait(False) after the Try block, which runs after both success
            ' and a caught exception.
            Call mdWait(True)

            ' All variables are declared once at the top because T-SQL variables are scoped to the
            ' batch. The helpers called below append their SQL to this same text and so share
            ' these names.
            lsSQL = lsSQL + " declare @gdRcvdtlid int " + vbCrLf
            lsSQL = lsSQL + " declare @gdRcvhdrid int " + vbCrLf
            lsSQL = lsSQL + " declare @Count int " + vbCrLf
            lsSQL = lsSQL + " declare @StoTransid int " + vbCrLf
            lsSQL = lsSQL + " declare @stoitmid int " + vbCrLf
            lsSQL = lsSQL + " declare @docUserNameid int " + vbCrLf
            lsSQL = lsSQL + " declare @gdRcvdtlItemNameDocid int " + vbCrLf
            lsSQL = lsSQL + " declare @gdRcvhdrRefid int " + vbCrLf
            lsSQL = lsSQL + " declare @sprid int " + vbCrLf
            lsSQL = lsSQL + " declare @stoitmMvAvg money " + vbCrLf
            lsSQL = lsSQL + " declare @NewstoitmMvAvg money " + vbCrLf
            lsSQL = lsSQL + " declare @QtyLeft float " + vbCrLf
            lsSQL = lsSQL + " declare @QtyTotal float " + vbCrLf
            lsSQL = lsSQL + " declare @docPrefix nvarchar(10) " + vbCrLf
            lsSQL = lsSQL + " declare @gdRcvdtlUnitNameDocid int " + vbCrLf
            lsSQL = lsSQL + " declare @VoidRefNo nvarchar(30) " + vbCrLf
            lsSQL = lsSQL + " declare @VoidRefId int " + vbCrLf
            lsSQL = lsSQL + " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " + vbCrLf
            lsSQL = lsSQL + " DECLARE @NumberRecords int " + vbCrLf
            lsSQL = lsSQL + " DECLARE @RowCount int " + vbCrLf
            lsSQL = lsSQL + " DECLARE @tmpQty float " + vbCrLf
            lsSQL = lsSQL + " DECLARE @StoQty float " + vbCrLf

            lsSQL = lsSQL + " begin transaction " + vbCrLf
            ' The exclusive lock is owned by the transaction, so it holds until COMMIT. It makes
            ' concurrent saves take turns through the checks and the max+1 id allocation below,
            ' so two saves cannot pick the same ids or accept one transfer twice. The wait is
            ' capped at 10 seconds.
            lsSQL = lsSQL + " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQLGdRcv',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " + vbCrLf
            ' When the lock is not granted, the batch rolls back and selects a localized message.
            ' That String is not an Integer, so the result check below shows it and Save returns
            ' False.
            lsSQL = lsSQL + " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " + vbCrLf

            ' With a reference document number, the transfer's detail and header rows are later
            ' marked accepted by matching dotrnhdrRefDocNo.
            If _RefDocNo <> "" Then
                ' If a receipt already carries this invoice number, the batch only marks the
                ' transfer accepted, commits, selects 1 and returns, so no new document is
                ' written.
                lsSQL = lsSQL + " IF (SELECT count(*) from TGdRcvHdr where gdRcvhdrInvNo=N'" + mdDBUtil.mdSQLMkStr(txtInvNo.Text) + "' )>0  BEGIN " + vbCrLf
                lsSQL = lsSQL + " UPDATE TDOTrnDtl SET dotrndtlIsAccept=1 where dotrnhdrRefDocNo='" + mdDBUtil.mdSQLMkStr(_RefDocNo) + "'; " + vbCrLf
                lsSQL = lsSQL + " UPDATE TDOTrnHdr SET dotrnhdrIsAccept=1 where dotrnhdrRefDocNo='" + mdDBUtil.mdSQLMkStr(_RefDocNo) + "'; " + vbCrLf
                lsSQL = lsSQL + " COMMIT TRANSACTION SELECT 1 RETURN END " + vbCrLf

                ' Voiding needs the referenced invoice to exist already as a receipt. Otherwise
                ' the batch rolls back and selects a message made of a localized text, the void
                ' reference and a second localized text.
                If _bVoid Then
                    lsSQL = lsSQL + " IF (SELECT count(*) from TGdRcvHdr where gdRcvhdrInvNo=N'" + mdDBUtil.mdSQLMkStr(txtVoidRef.Text.Trim()) + "' )=0  BEGIN " + vbCrLf
                    lsSQL = lsSQL + " ROLLBACK TRANSACTION SELECT N'" + mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "PlsAcceptDocNo", "")) + mdDBUtil.mdSQLMkStr(txtVoidRef.Text.Trim()) + mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "first", "")) + "' RETURN END " + vbCrLf
                    ' The voided document's receipt string and id are captured here, for the
                    ' header stamp and the later update.
                    lsSQL = lsSQL + " SET @VoidRefNo=(SELECT gdRcvhdrRcpStr from TGdRcvHdr where gdRcvhdrInvNo=N'" + mdDBUtil.mdSQLMkStr(txtVoidRef.Text.Trim()) + "' ) " + vbCrLf
                    lsSQL = lsSQL + " SET @VoidRefId=(SELECT gdRcvhdrid from TGdRcvHdr where gdRcvhdrInvNo=N'" + mdDBUtil.mdSQLMkStr(txtVoidRef.Text.Trim()) + "' ) " + vbCrLf
                End If
            End If
            ' Header ids are max+1 within the branch. For example, if branch rows reach 41, the
            ' new header gets 42; a branch with no rows starts at 1. The application lock above
            ' keeps two saves from reading the same maximum.
            lsSQL = lsSQL + " Set @gdRcvhdrid=(ISNULL((select max(gdRcvhdrid) from TGdRcvHdr where bchid=" & gnBchid & "),0)+1) " + vbCrLf

            ' The running number is counted per branch and per line type, so receipts, returns and
            ' expenses each have their own sequence. A maximum of 127 becomes 128.
            lsSQL = lsSQL + " Set @gdRcvhdrRefid=(ISNULL((select MAX(gdRcvhdrRefid) from TGdRcvHdr where  bchid=" & gnBchid & " and gdRcvhdrLineType=" & _Type & "),0)) " + vbCrLf
            lsSQL = lsSQL + " select @gdRcvhdrRefid=(@gdRcvhdrRefid+1); " + vbCrLf

            ' The prefix comes from the TCommon row chosen by _Type; a _Type outside these three
            ' leaves @docPrefix NULL.
            If _Type = enumRcvhdrLineType.RcvhdrLineRecv Then
                lsSQL = lsSQL + " Set @docPrefix=(select comString from TCommon where comid=" & 93 & ") " + vbCrLf
            ElseIf _Type = enumRcvhdrLineType.RcvhdrLineReturn Then
                lsSQL = lsSQL + " Set @docPrefix=(select comString from TCommon where comid=" & 94 & ") " + vbCrLf
            ElseIf _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
                lsSQL = lsSQL + " Set @docPrefix=(select comString from TCommon where comid=" & 102 & ") " + vbCrLf
            End If
            ' The first detail id is allocated once, as max+1 per branch, and is advanced per row
            ' at the end of the loop.
            lsSQL = lsSQL + " Set @gdRcvdtlid=(ISNULL((select max(gdRcvdtlid) from TGdRcvDtl where bchid=" & gnBchid & "),0)+1) " + vbCrLf
            ' @StoTransid is set only once here; this method never advances it.
            lsSQL = lsSQL + " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " + vbCrLf

            ' The supplier id is written into the batch as the lookup's raw EditValue.
            lsSQL += " select @sprid=" & sluSpr.EditValue & "; " & vbCrLf
            ' SQLGetDocName is given the batch text and the variable name; the later uses of
            ' @docUserNameid rely on the statements it appends to set that variable from the user
            ' name.
            clsDBExec.SQLGetDocName(lsSQL, "@docUserNameid", glUsrName, False)
            For lnI = 0 To lcdtList.Rows.Count - 1
                lsSQL += " select @stoitmid=" & lcdtList.Rows(lnI).Item("stoitmid") & vbCrLf
                clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlItemNameDocid", lcdtList.Rows(lnI).Item("gdRcvdtlItemName"), False)
                ' A DBNull unit name is passed as an empty string, so @gdRcvdtlUnitNameDocid is
                ' looked up again for each row instead of being left out.
                If lcdtList.Rows(lnI).Item("UnitName") Is DBNull.Value Then
                    clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlUnitNameDocid", "", False)
                Else
                    clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlUnitNameDocid", lcdtList.Rows(lnI).Item("UnitName"), False)
                End If
                lsKey = ""
                lsSValue = ""
                lsTmp = ""
                ' mdDBInstString builds matching column and value lists in lsKey and lsSValue. A
                ' trailing True passes the value unquoted, such as a variable name or GetDate(),
                ' so the server evaluates it.
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "stoitmid", "@stoitmid", lsTmp, True)
                ' Expense lines store StoTransid 0, which matches the stock movement being skipped
                ' for them below.
                If _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
                    mdDBUtil.mdDBInstString(lsKey, lsSValue, "StoTransid", 0, lsTmp)
                Else
                    mdDBUtil.mdDBInstString(lsKey, lsSValue, "StoTransid", "@StoTransid", lsTmp, True)
                End If
                ' The line index is 1-based and follows the grid order: row 0 is stored as 1.
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlIndex", lnI + 1, lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlQty", lcdtList.Rows(lnI).Item("gdRcvdtlQty"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlUnitAmt", lcdtList.Rows(lnI).Item("gdRcvdtlUnitAmt"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlLineAmt", lcdtList.Rows(lnI).Item("gdRcvdtlLineAmt"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlGSTCode", lcdtList.Rows(lnI).Item("gdRcvdtlGSTCode"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlGSTPercent", lcdtList.Rows(lnI).Item("gdRcvdtlGSTPercent"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlOrgLineAmt", lcdtList.Rows(lnI).Item("gdRcvdtlOrgLineAmt"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlGSTLineAmt", lcdtList.Rows(lnI).Item("gdRcvdtlGSTLineAmt"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlGSTAmt", lcdtList.Rows(lnI).Item("gdRcvdtlGSTAmt"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlUomRate", lcdtList.Rows(lnI).Item("gdRcvdtlUomRate"), lsTmp)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlUnitNameDocid", "@gdRcvdtlUnitNameDocid", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlItemNameDocid", "@gdRcvdtlItemNameDocid", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrid", "@gdRcvhdrid", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvdtlid", "@gdRcvdtlid", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "bchid", gnBchid, lsTmp)
                mdSQLTSql.mdSQLTransInsert(lsSQL, "TGdRcvDtl", lsKey, lsSValue)

                'update Dtl Trans
                'All Good Receiving Line will insert as item lineType adjust except expenses
                If _Type <> enumRcvhdrLineType.RcvhdrLineExpenses Then
                    If _Type = enumRcvhdrLineType.RcvhdrLineRecv Then
                        ' The movement cost is quantity times UOM rate, positive for a receipt and
                        ' negative for a return. For example, qty 5 at rate 12 gives 60, or -60
                        ' for a return.
                        ldStoTransCost = mdVal(lcdtList.Rows(lnI).Item("gdRcvdtlQty") * lcdtList.Rows(lnI).Item("gdRcvdtlUomRate"))
                        oStoTransType = enumStoTransType.RecvItem
                    ElseIf _Type = enumRcvhdrLineType.RcvhdrLineReturn Then
                        ldStoTransCost = -mdVal(lcdtList.Rows(lnI).Item("gdRcvdtlQty") * lcdtList.Rows(lnI).Item("gdRcvdtlUomRate"))
                        oStoTransType = enumStoTransType.ReturnItem
                    End If
                    ' The appended stock-movement SQL points to the item and detail row just
                    ' inserted through @stoitmid and @gdRcvdtlid. It must therefore be added
                    ' before @gdRcvdtlid is advanced.
                    clsStoTrans.InsertStoTrans(lsSQL, True, False, gCalCostType, oStoTransType, dpInvDate.Value, ldStoTransCost, mdVal(lcdtList.Rows(lnI).Item("gdRcvdtlUnitAmt")), lcdtList.Rows(lnI).Item("gdRcvdtlUomRate"), mdVal(lcdtList.Rows(lnI).Item("ktnid")), 0, 0, 0, "@stoitmid", 0, "@gdRcvdtlid", 0, 0, 0, 0, "@docUserNameid", gnBchid)
                End If
                ' Advancing after both inserts gives each row the next id: starting at 501, three
                ' rows get 501, 502 and 503.
                lsSQL += " SET @gdRcvdtlid=@gdRcvdtlid + 1; " + vbCrLf
            Next
            ' The header is built after the loop, so its GST and quantity totals are summed from
            ' the same grid rows that were just inserted.
            lsKey = ""
            lsSValue = ""
            lsTmp = ""
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrDocDate", dpInvDate.Value, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrMemo", txtMemo.Text.Trim(), lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrAmt", txtTotalAmt.Text, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRefNo", txtRefNo.Text, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrInvNo", txtInvNo.Text, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrGSTAmt", mdVal(lcdtList.Compute("SUM(gdRcvdtlGSTAmt)", "")), lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRounding", mdVal(txtRounding.Text), lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRoundAmt", mdVal(txtTotalAmt.Text), lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrGSTInclusive", ckLineAmtInclusive.Checked, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrGSTCostInclusive", ckCostInclusive.Checked, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrDiscountAmt", 0, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "Sprid", "@sprid", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrModifyDate", "GetDate()", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrModifyUserDocid", "@docUserNameid", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "bchid", gnBchid, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrQty", mdVal(lcdtList.Compute("SUM(gdRcvdtlQty)", "")), lsTmp)

            ' Expenses and returns with nothing selected store 0. Any other case stores
            ' SelectedIndex as it is, which is -1 for a receipt with nothing selected.
            If _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
                'Expenses will not Have Return Type
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRetunType", 0, lsTmp)
            ElseIf _Type = enumRcvhdrLineType.RcvhdrLineReturn AndAlso cbReturnType.SelectedIndex = -1 Then
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRetunType", 0, lsTmp)
            Else
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRetunType", cbReturnType.SelectedIndex, lsTmp)
            End If

            ' A voiding document records when and by whom it was voided, and the voided document's
            ' receipt string captured earlier in @VoidRefNo.
            If _RefDocNo <> "" And _bVoid Then
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidDate", "GETDATE()", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lsTmp, True)
                mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidRefNo", "@VoidRefNo", lsTmp, True)
            End If
            ' The receipt string is the prefix followed by the running number padded to six
            ' digits: running number 128 gives the prefix then "000128".
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRcpStr", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrCreatedUserDocid", "@docUserNameid", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrLineType", _Type, lsTmp)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrRefid", "@gdRcvhdrRefid", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrid", "@gdRcvhdrid", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrDateCreated", "GetDate()", lsTmp, True)
            mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrSendRefID", 0, lsTmp)
            mdSQLTSql.mdSQLTransInsert(lsSQL, "TGdRcvHdr", lsKey, lsSValue)

            'Update trans from saved branch
            If _RefDocNo <> "" Then
                ' This point is reached only when no receipt held this invoice number, since that
                ' case committed and returned earlier in the batch.
                lsSQL = lsSQL + " UPDATE TDOTrnDtl SET dotrndtlIsAccept=1 where dotrnhdrRefDocNo='" + mdDBUtil.mdSQLMkStr(_RefDocNo) + "'; " + vbCrLf
                lsSQL = lsSQL + " UPDATE TDOTrnHdr SET dotrnhdrIsAccept=1 where dotrnhdrRefDocNo='" + mdDBUtil.mdSQLMkStr(_RefDocNo) + "'; " + vbCrLf
                ' The voided document gets the matching stamp: its void reference is set to the
                ' new document's receipt string. It is found through @VoidRefId, and lsTmp carries
                ' the assignments built here.
                If _bVoid Then
                    lsKey = ""
                    lsSValue = ""
                    lsTmp = ""
                    mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidDate", "GETDATE()", lsTmp, True)
                    mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lsTmp, True)
                    mdDBUtil.mdDBInstString(lsKey, lsSValue, "gdRcvhdrVoidRefNo", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lsTmp, True)
                    mdSQLTSql.mdSQLTransSet(lsSQL, "TGdRcvHdr", lsTmp, "gdRcvhdrid=@VoidRefId")
                End If
            End If

            ' The commit also releases the application lock, because the lock is owned by the
            ' transaction. The selected header id is the batch's result.
            lsSQL = lsSQL + " COMMIT TRANSACTION " + vbCrLf
            lsSQL = lsSQL + " Select @gdRcvhdrid " + vbCrLf
            Try
                Using cmd As New clsSQLConn(mdConst.mdGetSQLConnectString())
                    cmd._nCmdTimeOut = 0
                    oRes = cmd.ExecuteScalar(lsSQL)
                End Using

                ' Only an Integer above zero counts as a saved header id. Any other result, such
                ' as a selected message string, is shown to the user as it is.
                If TypeOf oRes Is Integer Then
                    If oRes > 0 Then
                        _gdRcvHdrid = oRes
                        ' Recording the branch together with the id shows which branch the saved
                        ' document belongs to.
                        _bchid = gnBchid
                        bSaveOK = True
                    Else
                        MsgBox(oRes, MsgBoxStyle.Exclamation)
                    End If
                Else
                    MsgBox(oRes, MsgBoxStyle.Exclamation)
                End If
            Catch ex As Exception
                err = ex
                MsgBox(err.Message, MsgBoxStyle.Exclamation)
            End Try
            Call mdWait(False)
        End If
        ' Every exit path that reaches here returns bSaveOK, which is True only after a positive
        ' id was stored.
        Save = bSaveOK
    End Function

End Class
