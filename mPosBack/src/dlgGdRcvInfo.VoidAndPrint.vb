' Voids a goods-received document by building one T-SQL batch that, inside a transaction held
' under an exclusive application lock, inserts a negated copy of the header and its lines, writes
' reversing stock transactions, and stamps the original header as void. PrintInvoice loads
' company, header and detail rows into a DataSet, strips cost columns for users without cost
' permission, and hands it to the report printer. After a successful Void, _gdRcvHdrid and _bchid
' point at the new void document, so a later PrintInvoice prints that record. The remaining
' handlers keep totals, price-column visibility and the supplier's GST row (_drGST) in step with
' the form.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.UI
Imports System.Data.SqlClient
Imports System.Management
Imports VB = Microsoft.VisualBasic

Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the batch comes back with a positive integer header id. bUseDateToday
    ''' picks the server's GETDATE() or dpInvDate, both for the document date and for the stock
    ''' transaction date.
    ''' </summary>
    Private Function Void(ByVal bUseDateToday As Boolean) As Boolean
        Void = False

        ' AcceptChanges drops rows deleted through btItmDelete from Rows. Without it the loop
        ' below would touch deleted rows, and reading their items throws.
        lcdtList.AcceptChanges()

        ' Batch-purchase mode hands the whole void to VoidBuffer and returns before mdWait is
        ' turned on.
        If _bIsBchPur Then
            Return VoidBuffer(bUseDateToday)
        End If

        Dim lsSQL As String = ""
        Dim lcCB As Object
        Dim lsHeader As String = ""
        Dim lsValue As String = ""
        Dim lsFieldValue As String = ""
        Dim lStoTransType As mdConst.enumStoTransType
        Dim ldStoTransCost As Decimal

        mdWait(True)

        lsSQL += " declare @gdRcvdtlid int " & vbCrLf
        lsSQL += " declare @gdRcvhdrid int " & vbCrLf
        lsSQL += " declare @Count int " & vbCrLf
        lsSQL += " declare @StoTransid int " & vbCrLf
        lsSQL += " declare @stoitmid int " & vbCrLf
        lsSQL += " declare @docUserNameid int " & vbCrLf
        lsSQL += " declare @gdRcvdtlItemNameDocid int " & vbCrLf
        lsSQL += " declare @gdRcvhdrRefid int " & vbCrLf
        lsSQL += " declare @sprid int " & vbCrLf

        lsSQL += " declare @stoitmMvAvg money " & vbCrLf
        lsSQL += " declare @NewstoitmMvAvg money " & vbCrLf
        lsSQL += " declare @QtyLeft float " & vbCrLf
        lsSQL += " declare @QtyTotal float " & vbCrLf
        lsSQL += " declare @docPrefix nvarchar(10) " & vbCrLf
        lsSQL += " declare @gdRcvdtlUnitNameDocid int " & vbCrLf

        ' Every variable is declared once at the top, because T-SQL rejects a second DECLARE of
        ' the same name within one batch, and the text appended later runs in that same batch.
        lsSQL += " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbCrLf
        lsSQL += " DECLARE @NumberRecords int " & vbCrLf
        lsSQL += " DECLARE @RowCount int " & vbCrLf
        lsSQL += " DECLARE @tmpQty float " & vbCrLf
        lsSQL += " DECLARE @StoQty float " & vbCrLf

        lsSQL += " begin transaction " & vbCrLf
        ' The lock belongs to the transaction, so COMMIT or ROLLBACK releases it. A negative
        ' result means the lock was not granted within 10 seconds. The batch then rolls back and
        ' selects a localized message, which the non-integer branch after ExecuteScalar shows.
        lsSQL += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQLGdRcv',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        lsSQL += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' Voiding twice is refused: if the original header already carries a void date, the batch
        ' rolls back and returns a text message instead of an id.
        lsSQL += " IF (SELECT COUNT(*) FROM TGdRcvHdr WHERE gdRcvHdrid=" & _gdRcvHdrid & " and bchid=" & gnBchid & " and gdRcvhdrVoidDate is not null)>0 BEGIN " & vbCrLf
        lsSQL += " ROLLBACK TRANSACTION SELECT N'Invoice Already Void.' RETURN END " & vbCrLf

        ' New ids are max+1 within the branch, worked out while the lock is held. Example: if the
        ' highest gdRcvdtlid is 57, the first void line gets 58 and the next gets 59 (see the
        ' increment at the end of the loop).
        lsSQL += " Set @gdRcvdtlid=(ISNULL((select max(gdRcvdtlid) from TGdRcvDtl where bchid=" & gnBchid & "),0)+1) " & vbCrLf
        lsSQL += " Set @gdRcvhdrid=(ISNULL((select max(gdRcvhdrid) from TGdRcvHdr where bchid=" & gnBchid & "),0)+1) " & vbCrLf
        ' The reference counter is kept per branch and per line type. A highest value of 41 makes
        ' this void's @gdRcvhdrRefid 42.
        lsSQL += " Set @gdRcvhdrRefid=(ISNULL((select MAX(gdRcvhdrRefid) from TGdRcvHdr where  bchid=" & gnBchid & " and gdRcvhdrLineType=" & _Type & "),0)) " & vbCrLf
        lsSQL += " select @gdRcvhdrRefid=(@gdRcvhdrRefid+1); " & vbCrLf

        ' The document prefix comes from a TCommon row chosen by document type. No other type sets
        ' @docPrefix.
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            lsSQL += " Set @docPrefix=(select comString from TCommon where comid=" & 93 & ") " & vbCrLf
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            lsSQL += " Set @docPrefix=(select comString from TCommon where comid=" & 94 & ") " & vbCrLf
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            lsSQL += " Set @docPrefix=(select comString from TCommon where comid=" & 102 & ") " & vbCrLf
        End If

        lsSQL += " Set @gdRcvdtlid=(ISNULL((select max(gdRcvdtlid) from TGdRcvDtl where bchid=" & gnBchid & "),0)+1) " & vbCrLf
        ' Detail rows refer to @StoTransid by name, so each insert stores whatever value the
        ' variable holds when that statement runs.
        lsSQL += " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf

        lsSQL += " select @sprid=" & sluSpr.EditValue & "; " & vbCrLf
        ' The batch text is given the variable @docUserNameid for the current user name. The
        ' header's created, modified and void user columns and each stock transaction read it
        ' later.
        clsDBExec.SQLGetDocName(lsSQL, "@docUserNameid", glUsrName, False)

        ' Each remaining grid row becomes one mirror detail line.
        For lnCnt As Integer = 0 To lcdtList.Rows.Count - 1
            lsSQL += " select @stoitmid=" & lcdtList.Rows(lnCnt).Item("stoitmid") & vbCrLf
            clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlItemNameDocid", lcdtList.Rows(lnCnt).Item("gdRcvdtlItemName"), False)
            ' A DBNull unit name is passed as an empty string.
            If IsDBNull(lcdtList.Rows(lnCnt).Item("UnitName")) Then
                clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlUnitNameDocid", "", False)
            Else
                clsDBExec.SQLGetDocName(lsSQL, "@gdRcvdtlUnitNameDocid", lcdtList.Rows(lnCnt).Item("UnitName"), False)
            End If


            ' The three accumulators are reset because mdDBInstString appends to them for each
            ' column.
            lsHeader = ""
            lsFieldValue = ""
            lsValue = ""
            ' True is passed with SQL expressions such as batch variables and GetDate(), and False
            ' with plain values taken from the form or the row.
            mdDBInstString(lsHeader, lsFieldValue, "stoitmid", "@stoitmid", lsValue, True)
            ' Expense lines move no stock, so their StoTransid is 0 and no stock transaction is
            ' written for them.
            If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
                mdDBInstString(lsHeader, lsFieldValue, "StoTransid", 0, lsValue, False)
            Else
                mdDBInstString(lsHeader, lsFieldValue, "StoTransid", "@StoTransid", lsValue, True)
            End If
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlIndex", lnCnt + 1, lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlQty", -lcdtList.Rows(lnCnt).Item("gdRcvdtlQty"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlUnitAmt", lcdtList.Rows(lnCnt).Item("gdRcvdtlUnitAmt"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlLineAmt", -lcdtList.Rows(lnCnt).Item("gdRcvdtlLineAmt"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlGSTCode", lcdtList.Rows(lnCnt).Item("gdRcvdtlGSTCode"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlGSTPercent", lcdtList.Rows(lnCnt).Item("gdRcvdtlGSTPercent"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlOrgLineAmt", -lcdtList.Rows(lnCnt).Item("gdRcvdtlOrgLineAmt"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlGSTLineAmt", -lcdtList.Rows(lnCnt).Item("gdRcvdtlGSTLineAmt"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlGSTAmt", -lcdtList.Rows(lnCnt).Item("gdRcvdtlGSTAmt"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlUomRate", lcdtList.Rows(lnCnt).Item("gdRcvdtlUomRate"), lsValue, False)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlUnitNameDocid", "@gdRcvdtlUnitNameDocid", lsValue, True)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlItemNameDocid", "@gdRcvdtlItemNameDocid", lsValue, True)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrid", "@gdRcvhdrid", lsValue, True)
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvdtlid", "@gdRcvdtlid", lsValue, True)
            mdDBInstString(lsHeader, lsFieldValue, "bchid", gnBchid, lsValue, False)
            mdSQLTransInsert(lsSQL, "TGdRcvDtl", lsHeader, lsFieldValue)

            ' Only receive and return documents write stock transactions.
            If _Type <> mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
                If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
                    ' The value is qty × UOM rate, with its sign set by document type. Example:
                    ' qty 5 and rate 12 give -60 when voiding a receive and +60 when voiding a
                    ' return.
                    ldStoTransCost = -mdVal(lcdtList.Rows(lnCnt).Item("gdRcvdtlQty") * lcdtList.Rows(lnCnt).Item("gdRcvdtlUomRate"))
                    lStoTransType = mdConst.enumStoTransType.RecvItem
                ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
                    ldStoTransCost = mdVal(lcdtList.Rows(lnCnt).Item("gdRcvdtlQty") * lcdtList.Rows(lnCnt).Item("gdRcvdtlUomRate"))
                    lStoTransType = mdConst.enumStoTransType.ReturnItem
                End If

                ' lcCB holds either the literal "GETDATE()" or the picker date here, and is reused
                ' later for the scalar result.
                If bUseDateToday Then
                    lcCB = "GETDATE()"
                Else
                    lcCB = dpInvDate.Value
                End If
                ' Batch variable names are passed so that the stock transaction links to this
                ' line's detail id, item and user inside the same transaction.
                clsStoTrans.InsertStoTrans(lsSQL, _
                                           True, _
                                           True, _
                                           mdConst.gCalCostType, _
                                           lStoTransType, _
                                           lcCB, _
                                           ldStoTransCost, _
                                           mdVal(lcdtList.Rows(lnCnt).Item("gdRcvdtlUnitAmt")), _
                                           lcdtList.Rows(lnCnt).Item("gdRcvdtlUomRate"), _
                                           mdVal(lcdtList.Rows(lnCnt).Item("ktnid")), _
                                           0, 0, 0, _
                                           "@stoitmid", _
                                           0, _
                                           "@gdRcvdtlid", _
                                           0, 0, 0, 0, _
                                           "@docUserNameid", _
                                           gnBchid)
            End If

            ' Moves the detail id on for the next line.
            lsSQL += " Set @gdRcvdtlid=@gdRcvdtlid + 1; " & vbCrLf
        Next

        lsHeader = ""
        lsFieldValue = ""
        lsValue = ""

        If bUseDateToday Then
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrDocDate", "GetDate()", lsValue, True)
        Else
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrDocDate", dpInvDate.Value, lsValue, False)
        End If

        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrMemo", txtMemo.Text.Trim, lsValue, False)
        ' CDbl throws on text that is not a number. This happens before the Try below, so no SQL
        ' runs.
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrAmt", -CDbl(txtTotalAmt.Text), lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRefNo", txtRefNo.Text, lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrInvNo", txtInvNo.Text, lsValue, False)
        ' The totals are computed over the table's current rows and then negated. Example: GST of
        ' 1.2 and 0.8 gives -2.0.
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrGSTAmt", -mdVal(lcdtList.Compute("SUM(gdRcvdtlGSTAmt)", "")), lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRounding", -mdVal(txtRounding.Text), lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRoundAmt", -mdVal(txtTotalAmt.Text), lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrGSTInclusive", ckLineAmtInclusive.Checked, lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrGSTCostInclusive", ckCostInclusive.Checked, lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "Sprid", "@sprid", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrModifyDate", "GetDate()", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrModifyUserDocid", "@docUserNameid", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "bchid", gnBchid, lsValue, False)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrQty", -mdVal(lcdtList.Compute("SUM(gdRcvdtlQty)", "")), lsValue, False)
        ' Expense documents always store 0. A return with nothing selected stores 0. Any other
        ' case stores cbReturnType.SelectedIndex unchanged.
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRetunType", 0, lsValue, False)
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn AndAlso cbReturnType.SelectedIndex = -1 Then
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRetunType", 0, lsValue, False)
        Else
            mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRetunType", cbReturnType.SelectedIndex, lsValue, False)
        End If
        ' Receipt string = prefix + the ref id zero-padded to six digits. For example, ref 42
        ' becomes the prefix followed by 000042.
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRcpStr", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrCreatedUserDocid", "@docUserNameid", lsValue, True)

        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrLineType", _Type, lsValue, False)

        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrRefid", "@gdRcvhdrRefid", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrid", "@gdRcvhdrid", lsValue, True)

        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrDateCreated", "GetDate()", lsValue, True)
        ' The new header is created already void, and its void reference holds the original's
        ' reference from txtRefid.
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidDate", "GetDate()", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidRefNo", txtRefid.Text.Trim, lsValue, False)
        mdSQLTransInsert(lsSQL, "TGdRcvHdr", lsHeader, lsFieldValue)

        lsHeader = ""
        lsFieldValue = ""
        lsValue = ""
        ' The original header is marked void and gets the new document's receipt string, so the
        ' two records point at each other.
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidDate", "GetDate()", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lsValue, True)
        mdDBInstString(lsHeader, lsFieldValue, "gdRcvhdrVoidRefNo", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lsValue, True)
        ' The update uses the SET list built in lsValue and matches on the original id and branch.
        mdSQLTransSet(lsSQL, "TGdRcvHdr", lsValue, "gdRcvhdrid=" & _gdRcvHdrid & " and bchid=" & gnBchid)

        ' On success the batch's final result is the new header id, which ExecuteScalar returns
        ' below.
        lsSQL += " COMMIT TRANSACTION " & vbCrLf
        lsSQL += " Select @gdRcvhdrid " & vbCrLf

        Try
            Using lcDbconn As New clsSQLConn(mdGetSQLConnectString)
                ' 0 is passed as the command timeout. For SqlCommand this means no time limit.
                lcDbconn._nCmdTimeOut = 0

                lcCB = lcDbconn.ExecuteScalar(lsSQL)
            End Using

            ' An integer is the new header id. Any other value, such as the lock or already-void
            ' message, is shown to the user.
            If TypeOf (lcCB) Is Integer Then
                If lcCB > 0 Then
                    _gdRcvHdrid = CInt(lcCB)
                    _bchid = gnBchid
                    Void = True
                Else
                    MsgBox(lcCB, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(lcCB, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' SQL and connection errors are shown, and Void stays False.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        mdWait(False)
    End Function

    ''' <summary>
    ''' Acts only when exactly one row is selected. Deleting the bound row marks it Deleted, and
    ''' CalTotal recomputes the totals.
    ''' </summary>
    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click
        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        CType(dgLV.SelectedRows.Item(0).DataBoundItem, DataRowView).Delete()
        CalTotal()
    End Sub

    Private Sub PrintInvoice()
        ' Nothing is printed while no document id is set.
        If _gdRcvHdrid = 0 Then
            Exit Sub
        End If
        If MsgBox(mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim lDs As New DataSet
        Dim lsSQL As String = ""
        Dim lc As DataRow

        lsSQL += " Select * from TCompany ; " & vbCrLf
        ' The second and third queries are filtered by _bchid and _gdRcvHdrid, which Void sets to
        ' the new document.
        lsSQL += " Select * from VGdRcvHdr where bchid=" & _bchid & " AND gdRcvhdrid='" & _gdRcvHdrid & "' ; " & vbCrLf
        lsSQL += " Select * from VGdRcvFull where bchid=" & _bchid & " AND gdRcvhdrid='" & _gdRcvHdrid & "' order by gdRcvdtlIndex; " & vbCrLf
        mdSQLFillData(lsSQL, lDs, Nothing)

        ' The tables are renamed by position, so the order of the three SELECTs must match these
        ' names used by the report.
        lDs.Tables(0).TableName = "CompanyInfo"
        lDs.Tables(1).TableName = "Header"
        lDs.Tables(2).TableName = "Detail"

        ' ReportInfo carries one row whose title depends on the document type.
        lDs.Tables.Add("ReportInfo")
        lDs.Tables("ReportInfo").Columns.Add("ReportName")
        lc = lDs.Tables("ReportInfo").NewRow
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            lc.Item("ReportName") = "Stock Receive Report"
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            lc.Item("ReportName") = "Stock Return Report"
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            lc.Item("ReportName") = "Expenses Report"
        End If
        lDs.Tables("ReportInfo").Rows.Add(lc)

        ' Users without the cost-view bit get a report with amount, GST, rounding and price
        ' columns removed. Columns are removed only if present, and any exception is caught and
        ' ignored so printing still goes ahead.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            Try
                If lDs.Tables(1).Columns.Contains("gdRcvhdrAmt") Then
                    lDs.Tables(1).Columns.Remove("gdRcvhdrAmt")
                End If
                If lDs.Tables(1).Columns.Contains("gdRcvhdrDiscountAmt") Then
                    lDs.Tables(1).Columns.Remove("gdRcvhdrDiscountAmt")
                End If
                If lDs.Tables(1).Columns.Contains("gdRcvhdrGSTAmt") Then
                    lDs.Tables(1).Columns.Remove("gdRcvhdrGSTAmt")
                End If
                If lDs.Tables(1).Columns.Contains("gdRcvhdrRounding") Then
                    lDs.Tables(1).Columns.Remove("gdRcvhdrRounding")
                End If
                If lDs.Tables(1).Columns.Contains("gdRcvhdrRoundAmt") Then
                    lDs.Tables(1).Columns.Remove("gdRcvhdrRoundAmt")
                End If

                If lDs.Tables(2).Columns.Contains("gdRcvdtlUnitAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvdtlUnitAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvdtlLineAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvdtlLineAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvhdrAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvhdrAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvhdrDiscountAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvhdrDiscountAmt")
                End If
                If lDs.Tables(2).Columns.Contains("stoitmMinPrice") Then
                    lDs.Tables(2).Columns.Remove("stoitmMinPrice")
                End If
                If lDs.Tables(2).Columns.Contains("stoitmPrice") Then
                    lDs.Tables(2).Columns.Remove("stoitmPrice")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvdtlOrgLineAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvdtlOrgLineAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvdtlGSTLineAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvdtlGSTLineAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvdtlGSTAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvdtlGSTAmt")
                End If

                If lDs.Tables(2).Columns.Contains("gdRcvhdrGSTAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvhdrGSTAmt")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvhdrRounding") Then
                    lDs.Tables(2).Columns.Remove("gdRcvhdrRounding")
                End If
                If lDs.Tables(2).Columns.Contains("gdRcvhdrRoundAmt") Then
                    lDs.Tables(2).Columns.Remove("gdRcvhdrRoundAmt")
                End If
            Catch ex As Exception

            End Try
        End If

        Dim lclsPrintDev As New clsPrintDevRpt
        ' The machine registry value xmlDesign decides the flow. A value of "1" opens the designer
        ' and then still prints. A value of "2" passes False as the fourth print argument, and
        ' every other value passes True.
        If mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            lclsPrintDev.DevReportDesign(Me, lDs, clsXmlSto.enumXmlStoType.TypeGoodReceivedInvoice)
        End If
        If mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            lclsPrintDev.DevReportPrint(Me, lDs, clsXmlSto.enumXmlStoType.TypeGoodReceivedInvoice, False, False)
        Else
            lclsPrintDev.DevReportPrint(Me, lDs, clsXmlSto.enumXmlStoType.TypeGoodReceivedInvoice, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Toggling line-amount inclusion only recomputes totals.
    ''' </summary>
    Private Sub ckInclusive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckLineAmtInclusive.CheckedChanged
        CalTotal()
    End Sub

    Private Sub ckCostInclusive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCostInclusive.CheckedChanged
        ' With cost permission and GST enabled, the unit-price and inclusive-unit columns swap.
        ' Checking cost-inclusive forces line-inclusive on, which fires its own CalTotal, and
        ' locks it. Unchecking unlocks it but leaves it checked. Without permission both price
        ' columns are hidden.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then
            If gbUseGST Then
                If ckCostInclusive.Checked Then
                    dgLV.Columns("gdRcvdtlUnitAmt").Visible = False
                    dgLV.Columns("gdRcvdtlUnitInclu").Visible = True
                    ckLineAmtInclusive.Checked = True
                    ckLineAmtInclusive.Enabled = False
                Else
                    dgLV.Columns("gdRcvdtlUnitAmt").Visible = True
                    dgLV.Columns("gdRcvdtlUnitInclu").Visible = False
                    ckLineAmtInclusive.Enabled = True
                End If
            End If
        Else
            dgLV.Columns("gdRcvdtlUnitAmt").Visible = False
            dgLV.Columns("gdRcvdtlUnitInclu").Visible = False
        End If

        CalTotal()
        clsLV.LVAutoColumn(dgLV)
    End Sub

    Private Sub sluSpr_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluSpr.EditValueChanged
        ' A cleared supplier lookup also clears the GST row.
        If sluSpr.EditValue Is Nothing Then
            _drGST = Nothing
            Exit Sub
        End If

        Dim ldt As DataTable
        Dim ldr() As DataRow

        ldt = CType(sluSpr.Properties.DataSource, DataTable)
        ' Finds the selected supplier in the lookup's own DataTable by cstsprid, and reads the
        ' first match.
        ldr = ldt.Select("cstsprid=" & sluSpr.EditValue)

        ' A supplier with no GST account gets Nothing. Otherwise the first row of _dtGST with that
        ' gstaccid is used.
        If ldr(0).Item("gstaccid") Is DBNull.Value Then
            _drGST = Nothing
        Else
            _drGST = _dtGST.Select("gstaccid=" & ldr(0).Item("gstaccid"))(0)
        End If
    End Sub
End Class
