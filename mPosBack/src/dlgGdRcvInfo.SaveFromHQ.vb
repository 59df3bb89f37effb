' Imports a goods-received document from buffer rows (the grbuff columns) into TGdRcvHdr and
' TGdRcvDtl, loads buffer lines into the form's list, and deletes buffer documents. SaveFromHQ
' touches the database only at the end. It appends one T-SQL script made of declarations, a locked
' transaction, per-line detail inserts with stock movements, the header insert and an optional
' void link, then runs it with one ExecuteScalar and reads back the single scalar. DoBuffDtl fills
' the form-level lcdtList from buffer detail rows and joins each row to its active stock item.
' btDelete_Click removes a buffer document and first clears any void mark tied to it. Script
' variables such as @gdRcvdtlid and @docUserNameid are shared across the calls that add text to
' the same script, so the order of steps matters.
Imports System.Data.SqlClient

Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the document was inserted or when its SendRefID had already been imported.
    ''' Any message or exception is shown in a message box and False is returned. drHdr supplies the
    ''' header and the line type, and drDtl supplies the lines in insert order.
    ''' </summary>
    Public Overloads Shared Function SaveFromHQ(ByVal drHdr As DataRow, ByVal drDtl() As DataRow) As Boolean
        Dim dbRcvFifo As Decimal
        Dim stoTranstype As enumStoTransType
        Dim lcTSql As String, lcTable As String, lcResult As Object
        SaveFromHQ = False

        Dim lcColumn As String = "", lcValue As String = ""
        Dim lcLastInsertId As String = ""
        lcTSql = ""
        lcTSql = lcTSql & " declare @gdRcvdtlid int " & vbCrLf
        lcTSql = lcTSql & " declare @gdRcvhdrid int " & vbCrLf
        lcTSql = lcTSql & " declare @Count int " & vbCrLf
        lcTSql = lcTSql & " declare @StoTransid int " & vbCrLf
        lcTSql = lcTSql & " declare @stoitmid int " & vbCrLf
        lcTSql = lcTSql & " declare @docUserNameid int " & vbCrLf
        lcTSql = lcTSql & " declare @gdRcvdtlItemNameDocid int " & vbCrLf
        lcTSql = lcTSql & " declare @gdRcvhdrRefid int " & vbCrLf
        lcTSql = lcTSql & " declare @sprid int " & vbCrLf
        lcTSql = lcTSql & " declare @stoitmMvAvg money " & vbCrLf
        lcTSql = lcTSql & " declare @NewstoitmMvAvg money " & vbCrLf
        lcTSql = lcTSql & " declare @QtyLeft float " & vbCrLf
        lcTSql = lcTSql & " declare @QtyTotal float " & vbCrLf
        lcTSql = lcTSql & " declare @docPrefix nvarchar(10) " & vbCrLf
        lcTSql = lcTSql & " declare @gdRcvdtlUnitNameDocid int " & vbCrLf
        lcTSql = lcTSql & " declare @VoidRefNo nvarchar(30) " & vbCrLf
        lcTSql = lcTSql & " declare @VoidRefId int " & vbCrLf
        lcTSql = lcTSql & " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbCrLf
        lcTSql = lcTSql & " DECLARE @NumberRecords int " & vbCrLf
        lcTSql = lcTSql & " DECLARE @RowCount int " & vbCrLf
        lcTSql = lcTSql & " DECLARE @tmpQty float " & vbCrLf
        lcTSql = lcTSql & " DECLARE @StoQty float " & vbCrLf
        lcTSql = lcTSql & " DECLARE @ktnid int " & vbCrLf

        ' Everything from here to COMMIT is one batch in one transaction. Detail rows, stock
        ' movements, the header and the void link are therefore committed together, or rolled back
        ' together on an early RETURN.
        lcTSql = lcTSql & " begin transaction " & vbCrLf
        ' LockOwner 'Transaction' holds the named lock until COMMIT or ROLLBACK. Void in this form
        ' takes the same resource, so the max+1 id reads below are serialized with it. The timeout
        ' is 10000 ms.
        lcTSql = lcTSql & " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQLGdRcv'," & _
                                                  "@LockMode = 'Exclusive'," & _
                                                  "@LockOwner = 'Transaction'," & _
                                                  "@LockTimeout = 10000 " & vbCrLf

        ' A header that already carries this SendRefID means the buffered document was imported
        ' before.
        lcTSql = lcTSql & " Set @Count=(SELECT COUNT(*) FROM TGdRcvHdr WHERE gdRcvhdrSendRefID=" & drHdr("grbuffhdrSendRefID") & ") " & vbCrLf

        ' The duplicate check runs before the lock result is tested. A repeated import therefore
        ' returns -1, which the caller treats as success.
        lcTSql = lcTSql & " IF @Count>0 BEGIN ROLLBACK TRANSACTION SELECT -1 RETURN END " & vbCrLf
        ' A failed lock returns a localized message string instead of an id. That string is not an
        ' Integer, so the caller shows it and returns False.
        lcTSql = lcTSql & " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        ' A new id is the branch maximum plus one, or 1 when the branch has no rows.
        lcTSql = lcTSql & " Set @gdRcvhdrid=(ISNULL((select max(gdRcvhdrid) from TGdRcvHdr where bchid=" & gnBchid & "),0)+1) " & vbCrLf
        ' Reference numbers run per branch and per line type, so receipts, returns and expenses
        ' each keep their own sequence. For example, a current maximum of 41 gives 42.
        lcTSql = lcTSql & " Set @gdRcvhdrRefid=(ISNULL((select MAX(gdRcvhdrRefid) from TGdRcvHdr where " & _
                                " bchid=" & gnBchid & _
                                " and gdRcvhdrLineType=" & drHdr("grbuffhdrLineType") & "),0)+1) " & vbCrLf
        ' The document-number prefix is read from TCommon according to line type. Any other line
        ' type leaves @docPrefix NULL.
        If drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineRecv Then
            lcTSql = lcTSql & " Set @docPrefix=(select comString from TCommon where comid=" & 93 & ") " & vbCrLf
        ElseIf drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineReturn Then
            lcTSql = lcTSql & " Set @docPrefix=(select comString from TCommon where comid=" & 94 & ") " & vbCrLf
        ElseIf drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineExpenses Then
            lcTSql = lcTSql & " Set @docPrefix=(select comString from TCommon where comid=" & 102 & ") " & vbCrLf
        End If
        ' @gdRcvdtlid holds the first new line id and advances once per line at the end of the
        ' loop.
        lcTSql = lcTSql & " Set @gdRcvdtlid=(ISNULL((select max(gdRcvdtlid) from TGdRcvDtl where bchid=" & gnBchid & "),0)+1) " & vbCrLf
        lcTSql = lcTSql & " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf
        lcTSql = lcTSql & " Set @sprid=" & drHdr("Sprid") & "; " & vbCrLf
        ' The creator's name is resolved once into @docUserNameid. That value then serves as the
        ' created, modified and void user, and as the user of each stock movement.
        clsDBExec.SQLGetDocName(lcTSql, "@docUserNameid", drHdr("grbuffhdrCreatedUser"), False)

        ' Each buffer line becomes one TGdRcvDtl row under @gdRcvhdrid, plus a stock movement
        ' unless the document is an expense.
        For ii As Integer = 0 To drDtl.Length - 1
            lcTSql = lcTSql & " Set @stoitmid=" & drDtl(ii)("stoitmid") & vbCrLf

            ' @ktnid is looked up per item in the current branch and passed to the stock movement.
            ' It is NULL when the item has no TStoItmAcc row.
            lcTSql = lcTSql & " Set @ktnid=(SELECT ktnid FROM TStoItmAcc WHERE stoitmid=@stoitmid and bchid=" & gnBchid & ") " & vbCrLf

            clsDBExec.SQLGetDocName(lcTSql, "@gdRcvdtlItemNameDocid", drDtl(ii)("grbuffdtlItemName"), False)
            ' A missing unit name is stored as the empty name rather than skipped, so the unit
            ' variable is assigned on every line.
            If drDtl(ii)("grbuffdtlUnitName") Is System.DBNull.Value Then
                clsDBExec.SQLGetDocName(lcTSql, "@gdRcvdtlUnitNameDocid", "", False)
            Else
                clsDBExec.SQLGetDocName(lcTSql, "@gdRcvdtlUnitNameDocid", drDtl(ii)("grbuffdtlUnitName"), False)
            End If

            ' The three accumulators are reset for each line. Entries passed with True are script
            ' variables or expressions, and entries passed with False are data values from the
            ' row.
            lcColumn = "" : lcValue = "" : lcLastInsertId = ""
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "stoitmid", "@stoitmid", lcLastInsertId, True)
            If drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineExpenses Then
                ' Expense lines move no stock, so they store StoTransid 0.
                mdDBUtil.mdDBInstString(lcColumn, lcValue, "StoTransid", 0, lcLastInsertId, False)
            Else
                mdDBUtil.mdDBInstString(lcColumn, lcValue, "StoTransid", "@StoTransid", lcLastInsertId, True)
            End If
            ' Index, quantity and amounts are copied from the buffer unchanged, keeping their
            ' sign.
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlIndex", drDtl(ii)("grbuffdtlIndex"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlQty", drDtl(ii)("grbuffdtlQty"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlUnitAmt", drDtl(ii)("grbuffdtlUnitAmt"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlLineAmt", drDtl(ii)("grbuffdtlLineAmt"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlGSTCode", drDtl(ii)("grbuffdtlGSTCode"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlGSTPercent", drDtl(ii)("grbuffdtlGSTPercent"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlOrgLineAmt", drDtl(ii)("grbuffdtlOrgLineAmt"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlGSTLineAmt", drDtl(ii)("grbuffdtlGSTLineAmt"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlGSTAmt", drDtl(ii)("grbuffdtlGSTAmt"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlUomRate", drDtl(ii)("grbuffdtlUomRate"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlUnitNameDocid", "@gdRcvdtlUnitNameDocid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlItemNameDocid", "@gdRcvdtlItemNameDocid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrid", "@gdRcvhdrid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvdtlid", "@gdRcvdtlid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "bchid", gnBchid, lcLastInsertId, False)

            lcTable = "TGdRcvDtl"

            mdSqlTSql.mdSQLTransInsert(lcTSql, lcTable, lcColumn, lcValue)

            'Stock
            If drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineExpenses Then

            Else
                If drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineRecv Then
                    ' The stock quantity is quantity times UOM rate. For example, 3 units at rate
                    ' 12 give 36, and a return negates this to -36, which takes the stock out.
                    dbRcvFifo = mdVal(drDtl(ii)("grbuffdtlQty") * drDtl(ii)("grbuffdtlUomRate"))
                    stoTranstype = enumStoTransType.RecvItem
                ElseIf drHdr("grbuffhdrLineType") = enumRcvhdrLineType.RcvhdrLineReturn Then
                    dbRcvFifo = -mdVal(drDtl(ii)("grbuffdtlQty") * drDtl(ii)("grbuffdtlUomRate"))
                    stoTranstype = enumStoTransType.ReturnItem
                End If

                ' The movement is dated with the header's document date and linked to the current
                ' @stoitmid and @gdRcvdtlid.
                clsStoTrans.InsertStoTrans(lcTSql, True, False, mdConst.gCalCostType,
                                                                    stoTranstype, drHdr("grbuffhdrDocDate"),
                                                                    dbRcvFifo, mdVal(drDtl(ii)("grbuffdtlUnitAmt")),
                                                                    drDtl(ii)("grbuffdtlUomRate"),
                                                                    "@ktnid",
                                                                    0,
                                                                    0,
                                                                    0,
                                                                    "@stoitmid",
                                                                    0,
                                                                    "@gdRcvdtlid",
                                                                    0,
                                                                    0,
                                                                    0,
                                                                    0, "@docUserNameid", mdConst.gnBchid)

            End If

            ' The increment follows the stock movement, which refers to @gdRcvdtlid. Moving it
            ' earlier would link the movement to the next line's id.
            lcTSql = lcTSql & " SET @gdRcvdtlid=@gdRcvdtlid + 1; " & vbCrLf
        Next

        'TGdRcvHdr
        lcColumn = "" : lcValue = "" : lcLastInsertId = ""
        ' Header values, including the modify and creation dates, are copied from the buffer
        ' rather than taken from the server clock.
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrDocDate", drHdr("grbuffhdrDocDate"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrMemo", drHdr("grbuffhdrMemo"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrAmt", drHdr("grbuffhdrAmt"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRefNo", drHdr("grbuffhdrRefNo"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrInvNo", drHdr("grbuffhdrInvNo"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrGSTAmt", drHdr("grbuffhdrGSTAmt"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRounding", drHdr("grbuffhdrRounding"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRoundAmt", drHdr("grbuffhdrRoundAmt"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrGSTInclusive", drHdr("grbuffhdrGSTInclusive"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrGSTCostInclusive", drHdr("grbuffhdrGSTCostInclusive"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrDiscountAmt", drHdr("grbuffhdrDiscountAmt"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "Sprid", "@sprid", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrModifyDate", drHdr("grbuffhdrModifyDate"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrModifyUserDocid", "@docUserNameid", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "bchid", gnBchid, lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrQty", drHdr("grbuffhdrQty"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRetunType", drHdr("grbuffhdrRetunType"), lcLastInsertId, False)
        ' The document number is the prefix plus the reference id padded to six digits. For
        ' example, refid 42 gives prefix + "000042".
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRcpStr", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrCreatedUserDocid", "@docUserNameid", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrLineType", drHdr("grbuffhdrLineType"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrRefid", "@gdRcvhdrRefid", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrid", "@gdRcvhdrid", lcLastInsertId, True)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrDateCreated", drHdr("grbuffhdrDateCreated"), lcLastInsertId, False)
        mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrSendRefID", drHdr("grbuffhdrSendRefID"), lcLastInsertId, False)

        ' A buffered void document carries the number of the document it voids, so the new header
        ' is stored already voided with that reference.
        If drHdr("grbuffhdrVoidRefNo") IsNot System.DBNull.Value Then
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidDate", drHdr("grbuffhdrVoidDate"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidRefNo", drHdr("grbuffhdrVoidRefNo"), lcLastInsertId, False)
        End If


        lcTable = "TGdRcvHdr"
        mdSqlTSql.mdSQLTransInsert(lcTSql, lcTable, lcColumn, lcValue)

        ' The voided document is found by its number in this branch. It receives the void date,
        ' the void user and the new document's number, so each document points at the other.
        ' btDelete_Click clears these fields again.
        If drHdr("grbuffhdrVoidRefNo") IsNot System.DBNull.Value Then
            lcColumn = "" : lcValue = "" : lcLastInsertId = ""
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidDate", drHdr("grbuffhdrVoidDate"), lcLastInsertId, False)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidUserDocid", "@docUserNameid", lcLastInsertId, True)
            mdDBUtil.mdDBInstString(lcColumn, lcValue, "gdRcvhdrVoidRefNo", "@docPrefix + RIGHT('000000' + CAST(@gdRcvhdrRefid AS varchar(6)), 6)", lcLastInsertId, True)
            lcTable = "TGdRcvHdr"
            ' The third accumulator is passed here, together with a filter on document number and
            ' branch.
            mdSqlTSql.mdSQLTransSet(lcTSql, lcTable, lcLastInsertId, "gdRcvhdrRcpStr='" & mdDBUtil.mdSQLMkStr(drHdr("grbuffhdrVoidRefNo").ToString) & "' AND bchid=" & gnBchid)
        End If

        lcTSql = lcTSql & " COMMIT TRANSACTION " & vbCrLf
        ' After COMMIT, the new header id is the scalar result of the batch.
        lcTSql = lcTSql & " Select @gdRcvhdrid " & vbCrLf

        Try

            Using SQLConn As New clsSQLConn(mdGetSQLConnectString)
                SQLConn._nCmdTimeOut = 0
                lcResult = SQLConn.ExecuteScalar(lcTSql)
            End Using

            ' An Integer above 0 is the new header id, and -1 marks the already-imported case;
            ' both fall through to True. Any other Integer, or a message string, is shown and the
            ' function returns False.
            If TypeOf lcResult Is Integer Then
                If lcResult > 0 Then
                    'handle ok case below :: end of Try
                Else
                    If lcResult = -1 Then
                        'has TGrBuff already accounted, so ok case
                    Else
                        MsgBox(lcResult, MsgBoxStyle.Exclamation)
                        Exit Function
                    End If
                End If
            Else
                MsgBox(lcResult, MsgBoxStyle.Exclamation)
                Exit Function
            End If

        Catch ex As Exception
            ' Connection and SQL errors are shown and reported as False.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        End Try

        SaveFromHQ = True
    End Function

    ''' <summary>
    ''' Clears lcdtList and refills it from buffer detail rows. Each row takes stoitmCode and ktnid
    ''' from the branch's active stock item.
    ''' </summary>
    Private Sub DoBuffDtl(ByVal dt As DataTable)
        Dim drDtl As DataRow
        Dim drList As DataRow
        Dim drStock() As DataRow
        Dim lcdtStock As New DataTable
        Dim lcSQL As String
        Dim lcList As String = ""

        lcdtList.Clear()

        ' The item ids are joined into one comma list so that a single IN query loads every stock
        ' item.
        For i As Integer = 0 To dt.Rows.Count - 1
            If lcList <> "" Then lcList = lcList & ","
            lcList = lcList & dt(i)("stoitmid")
        Next

        lcSQL = "select * from VStoItmAcc sia" & _
                    " where bchid=" & gnBchid & _
                    " and stoitmActive=1" & _
                    " and stoitmid in(" & lcList & ")" & _
                    " Order by stoitmIndex,stoitmName"

        mdSQLFillData(lcSQL, lcdtStock, Nothing)

        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                drDtl = dt.Rows(i)
                ' If a line's item is missing or inactive, Select returns an empty array and
                ' reading drStock(0) throws. The exception is logged and the remaining lines are
                ' not added.
                drStock = lcdtStock.Select("stoitmid=" & dt(i)("stoitmid"))

                drList = lcdtList.NewRow
                drList("stoitmid") = drDtl("stoitmid")
                drList("stoitmCode") = drStock(0)("stoitmCode")
                drList("gdRcvdtlItemName") = drDtl("grbuffdtlItemName")
                drList("UnitName") = drDtl("grbuffdtlUnitName")
                drList("ktnid") = drStock(0)("ktnid")
                drList("gdRcvdtlQty") = mdVal(drDtl("grbuffdtlQty"))
                drList("gdRcvdtlUomRate") = drDtl("grbuffdtlUomRate")
                drList("gdRcvdtlUnitAmt") = mdVal(drDtl("grbuffdtlUnitAmt"))
                drList("gdRcvdtlLineAmt") = mdVal(drDtl("grbuffdtlLineAmt"))
                drList("gdRcvdtlGSTCode") = drDtl("grbuffdtlGSTCode")
                drList("gdRcvdtlGSTPercent") = drDtl("grbuffdtlGSTPercent")
                lcdtList.Rows.Add(drList)

                DoRowCal(1, -1)
            Next
        Catch ex As Exception
            clsCommon.LogException("DoTransferDtl Error : ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a branch-purchase buffer document after a confirmation and a password check for the
    ''' void right. Here _gdRcvHdrid is a buffer header id.
    ''' </summary>
    Private Overloads Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        Dim lcTSql As String

        ' 0 means no document is loaded. Only branch-purchase documents are deleted here.
        If _gdRcvHdrid = 0 Then Exit Sub
        If _bIsBchPur = False Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisDocument", ""), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        Dim dlgPassword As New dlgPasswordInput

        dlgPassword._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidPurchaseInOut
        If (dlgPassword.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If

        lcTSql = ""
        ' For a void buffer document, the void fields are cleared on the document whose number is
        ' in txtVoidRef within branch _bchid, which undoes the link SaveFromHQ sets.
        If _bVoid = True Then

            lcTSql = lcTSql & " UPDATE TGdRcvHdr SET gdRcvhdrVoidDate=NULL, gdRcvhdrVoidUserDocid=NULL, gdRcvhdrVoidRefNo=NULL" & _
                     " WHERE gdRcvhdrRcpStr=N'" & mdDBUtil.mdSQLMkStr(txtVoidRef.Text.Trim) & "' AND bchid=" & _bchid & vbCrLf

        End If

        ' The buffer header and its detail rows are removed by the same id, in the one command
        ' string run below.
        lcTSql = lcTSql & " DELETE FROM TGRBuffHdr WHERE grbuffhdrid=" & _gdRcvHdrid & " " & vbCrLf

        lcTSql = lcTSql & " DELETE FROM TGRBuffDtl WHERE grbuffhdrid=" & _gdRcvHdrid & " " & vbCrLf

        mdDBExecString(lcTSql)

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
