''' <summary>
''' Records and checks customer loyalty points and investor-bonus balances for point-of-sale
''' transactions. It does this by building T-SQL batches and running them on the local database when
''' gnBchid is 9999 or 0, and through the cloud path otherwise. InsertCstPoint and InsertIBPay each
''' build one transactional batch that validates, inserts ledger rows into TCstPoint or TIbTrn and
''' ends by selecting an id, which the caller reads back to decide success. The Get helpers look up
''' the receipt number, customer, point value and amount of a transaction header for the current
''' branch, and they feed those inserts. Every balance is a sum of debits minus a sum of credits, so
''' the sign rules in each branch decide which column a value lands in. LogPointFail appends failed
''' point postings to a local text file under a mutex that other processes share.
''' </summary>
Public Class clsCustPoint_C2B
    Public Shared Function TestConnection() As Boolean
        Dim bRet As Boolean = False
        Dim dsData As DataSet
        Dim szSqlString As String = ""
        Dim szCompCode As String = ""
        szCompCode = ""
        ' Without a company code the round trip is not attempted and the result is False.
        If GetCompanyCode(szCompCode) = False Then Return bRet

        Dim bOK As Boolean = False
        Dim szErrMsg As String = ""
        Dim szSQL As String = " SELECT 1 "
        With New WebSvcHQ.Service1
            ' The timeout is read from the registry value TestConnTimeout and defaults to 10000
            ' milliseconds.
            .Timeout = mdVal(mdRegGetLocalMachineString("TestConnTimeout", "10000"))
            .Url = mdGetHQWebSvcURL("")
            Try
                ' A trivial SELECT 1 sent through the HQ web service proves that both the service
                ' and its database answer. Success needs both an empty error message and a True
                ' return.
                bOK = .SQLFillData("0", szCompCode, szSQL, 5, Nothing, Nothing, szErrMsg)
                If szErrMsg <> "" Then
                    LogException("WebService mdSQLFillData Error: " & szErrMsg, Nothing)
                    Return bRet
                End If
            Catch ex As Exception
                LogException("clsCustPoint_C2B.TestConnection.Error: " & szErrMsg, ex)
                Return bRet
            End Try
            If bOK = True Then Return True
        End With
        Return bRet
    End Function
    Public Shared Function ConvertAmountToPoint(ByVal decAmount As Decimal, ByVal decRate As Decimal) As Integer
        ' Convert.ToInt32 rounds a decimal to the nearest integer and sends halves to the even
        ' neighbour. With a rate of 10, an amount of 125 gives 12.5, which becomes 12, while 135
        ' gives 14. A rate of zero throws DivideByZeroException.
        Return Convert.ToInt32(decAmount / decRate)
    End Function
    Public Shared Function ConvertPointToAmount(ByVal nPoint As Integer, ByVal decRate As Decimal) As Decimal
        ' This is the reverse of ConvertAmountToPoint, with no rounding. For example, 15 points at
        ' a rate of 10 give 10 × 15 = 150.
        Return nPoint * decRate
    End Function
    Public Shared Function CheckBalancePoint(ByVal nCstid As Integer, ByRef nBalancePoint As Integer, ByRef nFloatPoint As Integer) As Boolean

        Dim bRet As Boolean = False
        Dim dsData As New DataSet
        Dim szSql As String
        Try
            ' The batch returns two result tables. Table 0 holds the lifetime balance and leaves
            ' out the bookkeeping rows of types 7, 8 and 9. Table 1 holds the "float", meaning
            ' type-1 points created within the last 24 hours, which cannot yet be spent.
            szSql = " Select (SUM(cstpointDebit) - SUM(cstpointCredit)) FROM TCstPoint WHERE cstpointType NOT IN (7,8,9) AND cstid=" & nCstid & " " & vbCrLf
            szSql = szSql & " Select SUM(cstpointDebit) FROM TCstPoint WHERE DATEADD(HOUR,24,cstpointCreateDate)>GETDATE() AND cstpointType=1 AND cstid=" & nCstid & " " & vbCrLf

            ' When mdUseSyncMember is on, the query always goes to the cloud. Otherwise it follows
            ' the same gnBchid routing that InsertCstPoint uses.
            If mdUseSyncMember() = True Then
                mdSQLFillDataByCloud(szSql, dsData, Nothing)
            Else
                If gnBchid = 9999 OrElse gnBchid = 0 Then
                    mdSQLFillData(szSql, dsData, Nothing)
                Else
                    mdSQLFillDataByCloud(szSql, dsData, Nothing)
                End If
            End If

            ' The float is read first because the spendable balance subtracts it. For example, a
            ' total of 500 with a float of 120 leaves nBalancePoint at 380.
            If dsData.Tables(1).Rows.Count > 0 Then
                nFloatPoint = mdVal(dsData.Tables(1).Rows(0)(0))
            End If
            If dsData.Tables(0).Rows.Count > 0 Then
                nBalancePoint = mdVal(dsData.Tables(0).Rows(0)(0)) - nFloatPoint
            End If
        Catch ex As Exception
            LogException("CheckBalancePoint.Error : ", ex)
            ' On an exception the result is False, and the ByRef outputs may already hold values
            ' from before the failure.
            Return bRet
        End Try
        bRet = True
        Return bRet
    End Function
    Public Shared Function GetTransPoint(ByVal nTrnhdrid As Integer) As Integer

        Dim szSql As String
        Dim nPointPrice As Integer = 0
        Dim dt As New DataTable
        ' The lookup is scoped to the current branch, so a header from another branch gives 0, the
        ' same as a missing header.
        szSql = " Select trnhdrPointPrice FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSql, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nPointPrice = mdVal(dt.Rows(0)(0))
        End If
        Return nPointPrice
    End Function
    Public Shared Function GetTransCstid(ByVal nTrnhdrid As Integer) As Integer

        Dim szSql As String
        Dim nCstid As Integer = 0
        Dim dt As New DataTable

        szSql = " Select cstid FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSql, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nCstid = mdVal(dt.Rows(0)(0))
        End If
        Return nCstid
    End Function
    Public Shared Function CheckIsRedeemRcp(ByVal nTrnhdrid As Integer, ByRef nPoint As Integer) As Boolean
        Dim bRet As Boolean = False
        Dim szSql As String
        Dim dt As New DataTable
        ' Only a payment whose type name is exactly 'Redeem' counts. The number of points is taken
        ' from trnpymNo of the first matching row, not from the amount.
        szSql = " Select trnpymAmt,trnpymNo FROM VTrnPym WHERE trnhdrid=" & nTrnhdrid & " AND pymtypeName='Redeem' AND bchid=" & gnBchid
        mdSQLFillData(szSql, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nPoint = mdVal(dt.Rows(0)("trnpymNo"))
            Return True
        End If
        ' When there is no redeem payment, nPoint is reset to 0 so that the caller never keeps a
        ' stale value.
        nPoint = 0
        Return bRet
    End Function
    Public Shared Function GetRcpNo(ByVal nTrnhdrid As Integer) As String

        Dim szSql As String
        Dim szRcpNo As String = ""
        Dim dt As New DataTable

        szSql = " Select trnhdrRcpStr FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSql, dt, Nothing)
        If dt.Rows.Count > 0 Then
            szRcpNo = dt.Rows(0)(0)
        End If
        Return szRcpNo

    End Function
    ''' <summary>
    ''' The whole posting is built as one SQL batch and sent in a single round trip. nPoint,
    ''' nAvailPoint, nCstpymid and szErrMSg are outputs. On failure, bDelWhenError makes the method
    ''' remove the transaction through clsDBExec.DeleteTrans.
    ''' </summary>
    Public Shared Function InsertCstPoint(ByVal nCstid As Integer, ByRef nPoint As Integer, ByVal nTrnhdrid As Integer, ByVal nType As enumCustomerPointType, ByRef nCstpymid As Integer, ByRef nAvailPoint As Integer, ByRef szErrMSg As String, Optional ByVal szRemarks As String = "", Optional ByVal bDelWhenError As Boolean = True) As Boolean
        Dim szSql As String
        Dim bRet As Boolean = False
        Dim bFail As Boolean = False
        Dim szRcpNo As String = GetRcpNo(nTrnhdrid)
        ' A customer id or point value of 0 means "take it from the transaction header".
        If nCstid = 0 Then
            nCstid = GetTransCstid(nTrnhdrid)
        End If
        If nPoint = 0 Then
            nPoint = GetTransPoint(nTrnhdrid)
        End If
        Dim bRedeemPnt As Boolean = False
        Dim bOK As Boolean = True
        Dim dt As New DataTable
        Dim sbField As New Text.StringBuilder
        Dim sbValue As New Text.StringBuilder
        Dim sbSqlSet As New Text.StringBuilder
        Dim sbFieldMain As New Text.StringBuilder
        Dim sbValueMain As New Text.StringBuilder
        Dim sbSqlSetMain As New Text.StringBuilder
        Dim sbSqlInsert As New Text.StringBuilder

        sbSqlInsert.AppendLine(" DECLARE @id int ")
        sbSqlInsert.AppendLine(" DECLARE @Balance int ")
        sbSqlInsert.AppendLine(" DECLARE @Float int ")
        sbSqlInsert.AppendLine(" DECLARE @Total int ")
        sbSqlInsert.AppendLine(" DECLARE @Available int ")
        sbSqlInsert.AppendLine(" BEGIN TRANSACTION ")
        ' The exclusive application lock 'mutexCusPnt' is held until the transaction ends. It
        ' keeps concurrent postings from reading the same balance or computing the same
        ' MAX(cstpointid)+1. If the lock cannot be taken within 10 seconds, the batch rolls back
        ' and returns a message string in place of an id.
        sbSqlInsert.AppendLine(" DECLARE @lockRc int EXEC @lockRc = sp_getapplock @Resource = 'mutexCusPnt',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
        sbSqlInsert.AppendLine(" IF @lockRc < 0 BEGIN ROLLBACK TRANSACTION SELECT 'Database busy. Please try again.' RETURN END ")
        ' Ids are assigned by hand from the current maximum. Each insert below is followed by SET
        ' @id=@id+1, so the final SELECT @id returns one more than the last id written.
        sbSqlInsert.AppendLine(" SET @id=(ISNULL((SELECT MAX(cstpointid) FROM TCstPoint),0))+1 ")
        If nType = enumCustomerPointType.Redeem Then
            sbSqlInsert.AppendLine(" SET @Total=(" & nPoint & ") ")
            ' This repeats the CheckBalancePoint formula inside the locked transaction, so the
            ' balance check and the insert see the same data. For example, with a balance of 500,
            ' a float of 120 and a redemption of 400, 400 > 380, so the batch rolls back with 'Not
            ' Enough Point To Redeem.'
            sbSqlInsert.AppendLine(" SET @Balance=ISNULL((SELECT (SUM(cstpointDebit) - SUM(cstpointCredit)) FROM TCstPoint WHERE cstpointType NOT IN (7,8,9) AND cstid=" & nCstid & "),0) ")
            sbSqlInsert.AppendLine(" SET @Float=ISNULL((SELECT SUM(cstpointDebit) FROM TCstPoint WHERE DATEADD(HOUR,24,cstpointCreateDate)>GETDATE() AND cstpointType=1 AND cstid=" & nCstid & "),0) ")
            sbSqlInsert.AppendLine(" SET @Available=(@Balance - @Float) ")
            sbSqlInsert.AppendLine(" IF (@Total>@Available) BEGIN ROLLBACK TRANSACTION SELECT 'Not Enough Point To Redeem.' RETURN END ")
        End If
        ' These shared columns are built once into the Main builders. Each ledger row below clears
        ' the working builders, copies the shared columns in, and then adds its own debit, credit
        ' and type.
        mdDBInstString(sbFieldMain, sbValueMain, "bchid", gnBchid, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "cstid", nCstid, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "trnhdrid", nTrnhdrid, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "cstpointRcpNo", szRcpNo, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "cstpointRemarks", szRemarks, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "cstpointCreateDate", "GETDATE()", sbSqlSetMain, True)
        mdDBInstString(sbFieldMain, sbValueMain, "cstpointCreateuser", glUsrName, sbSqlSetMain, False)
        mdDBInstString(sbFieldMain, sbValueMain, "cstpointid", "@id", sbSqlSetMain, True)

        If nType = enumCustomerPointType.Redeem OrElse nType = enumCustomerPointType.RedeemAdj Then
            bOK = True
            ClearStringBuilder(sbField, sbValue, sbSqlSet)
            sbField.Append(sbFieldMain.ToString)
            sbValue.Append(sbValueMain.ToString)
            sbSqlSet.Append(sbSqlSetMain.ToString)
            ' For redemptions, a positive nPoint is written as a credit, which lowers the balance.
            ' A negative value is written as a debit of its magnitude.
            If nPoint < 0 Then
                mdDBInstString(sbField, sbValue, "cstpointDebit", nPoint * -1, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
            Else
                mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "cstpointCredit", nPoint, sbSqlSet, False)
            End If
            mdDBInstString(sbField, sbValue, "cstpointType", CInt(nType), sbSqlSet, False)
            mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
            sbSqlInsert.AppendLine(" SET @id=@id+1 ")
            ' After a redeem row, nPoint is cleared so that the earning step below reloads the
            ' transaction's own point value from the header.
            If nType = enumCustomerPointType.Redeem Then
                nPoint = 0
                bRedeemPnt = True
            End If
        ElseIf nType = enumCustomerPointType.SalesAdj Then
            ClearStringBuilder(sbField, sbValue, sbSqlSet)
            sbField.Append(sbFieldMain.ToString)
            sbValue.Append(sbValueMain.ToString)
            sbSqlSet.Append(sbSqlSetMain.ToString)
            ' For a sales adjustment the sign rule is reversed: a positive value is a debit, which
            ' raises the balance, and a negative value becomes a credit.
            If nPoint < 0 Then
                mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "cstpointCredit", nPoint * -1, sbSqlSet, False)
            Else
                mdDBInstString(sbField, sbValue, "cstpointDebit", nPoint, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
            End If
            mdDBInstString(sbField, sbValue, "cstpointType", CInt(nType), sbSqlSet, False)
            mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
            sbSqlInsert.AppendLine(" SET @id=@id+1 ")

        ElseIf nType = enumCustomerPointType.Sales OrElse nType = enumCustomerPointType.SalesVoid Then
            ' Sales and voids of sales skip any direct row and go straight to the earning step.
            bRedeemPnt = True
        End If

        If bRedeemPnt = True Then
            Dim nRedeemPnt As Integer = 0
            Dim bRedeem As Boolean = False
            If nTrnhdrid > 0 Then
                bRedeem = CheckIsRedeemRcp(nTrnhdrid, nRedeemPnt)
            End If
            If nPoint = 0 Then
                nPoint = GetTransPoint(nTrnhdrid)
            End If

            ' Earnings below 100 points in magnitude write no rows. Otherwise 5% is cut, truncated
            ' toward zero, and booked twice as types 7 and 8, which are excluded from the balance.
            ' The customer receives the remainder. For example, 250 gives Fix(12.5) = 12, so the
            ' customer gets 250 − 24 = 226. A negative value of −250 gives −12 and −226.
            If nPoint >= 100 OrElse nPoint <= -100 Then
                Dim nEarnedPoint As Integer = Fix(nPoint * 0.05)
                nAvailPoint = nPoint - (2 * nEarnedPoint)

                ClearStringBuilder(sbField, sbValue, sbSqlSet)
                sbField.Append(sbFieldMain.ToString)
                sbValue.Append(sbValueMain.ToString)
                sbSqlSet.Append(sbSqlSetMain.ToString)
                If nAvailPoint < 0 Then
                    mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", nAvailPoint * -1, sbSqlSet, False)
                Else
                    mdDBInstString(sbField, sbValue, "cstpointDebit", nAvailPoint, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
                End If
                ' Points earned on a redeem transaction are booked as type 1, which is the type
                ' the float query counts. This keeps them unspendable for 24 hours.
                If nType = enumCustomerPointType.Redeem Then
                    mdDBInstString(sbField, sbValue, "cstpointType", 1, sbSqlSet, False)
                Else
                    mdDBInstString(sbField, sbValue, "cstpointType", CInt(nType), sbSqlSet, False)
                End If
                mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
                sbSqlInsert.AppendLine(" SET @id=@id+1 ")

                ClearStringBuilder(sbField, sbValue, sbSqlSet)
                sbField.Append(sbFieldMain.ToString)
                sbValue.Append(sbValueMain.ToString)
                sbSqlSet.Append(sbSqlSetMain.ToString)
                If nEarnedPoint < 0 Then
                    mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", nEarnedPoint * -1, sbSqlSet, False)
                Else
                    mdDBInstString(sbField, sbValue, "cstpointDebit", nEarnedPoint, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
                End If
                mdDBInstString(sbField, sbValue, "cstpointType", 7, sbSqlSet, False)
                mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
                sbSqlInsert.AppendLine(" SET @id=@id+1 ")

                ClearStringBuilder(sbField, sbValue, sbSqlSet)
                sbField.Append(sbFieldMain.ToString)
                sbValue.Append(sbValueMain.ToString)
                sbSqlSet.Append(sbSqlSetMain.ToString)
                If nEarnedPoint < 0 Then
                    mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", nEarnedPoint * -1, sbSqlSet, False)
                Else
                    mdDBInstString(sbField, sbValue, "cstpointDebit", nEarnedPoint, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
                End If
                mdDBInstString(sbField, sbValue, "cstpointType", 8, sbSqlSet, False)
                mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
                sbSqlInsert.AppendLine(" SET @id=@id+1 ")
            Else
                nPoint = 0
                nAvailPoint = 0
                If bOK = False Then
                    Return True
                End If
            End If
            ' Voiding a sale that was paid partly by redemption also writes a type-4 row. That row
            ' puts back the redeemed points read from the payment record. A positive count goes to
            ' credit.
            If nType = enumCustomerPointType.SalesVoid And bRedeem = True Then
                ClearStringBuilder(sbField, sbValue, sbSqlSet)
                sbField.Append(sbFieldMain.ToString)
                sbValue.Append(sbValueMain.ToString)
                sbSqlSet.Append(sbSqlSetMain.ToString)
                If nRedeemPnt < 0 Then
                    mdDBInstString(sbField, sbValue, "cstpointDebit", nRedeemPnt * -1, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", 0, sbSqlSet, False)
                Else
                    mdDBInstString(sbField, sbValue, "cstpointDebit", 0, sbSqlSet, False)
                    mdDBInstString(sbField, sbValue, "cstpointCredit", nRedeemPnt, sbSqlSet, False)
                End If
                mdDBInstString(sbField, sbValue, "cstpointType", 4, sbSqlSet, False)
                mdSQLTransInsert(sbSqlInsert, "TCstPoint", sbField, sbValue)
                sbSqlInsert.AppendLine(" SET @id=@id+1 ")
            End If
        End If

        sbSqlInsert.AppendLine(" COMMIT TRANSACTION ")
        sbSqlInsert.AppendLine(" SELECT @id ")
        Try
            ' The same branch routing as in CheckBalancePoint decides whether the batch runs
            ' locally or through the cloud.
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                bOK = mdSQLFillData(sbSqlInsert.ToString, dt, Nothing)
            Else
                bOK = mdSQLFillDataByCloud(sbSqlInsert.ToString, dt, Nothing)
            End If

            If bOK = True Then
                ' Success is recognised only when the first cell is a positive Integer. A rollback
                ' message is returned as a string, and that text is passed back in szErrMSg.
                If TypeOf dt.Rows(0)(0) Is Integer AndAlso mdVal(dt.Rows(0)(0)) > 0 Then
                    nCstpymid = dt.Rows(0)(0)
                    ' The transaction's remarks are rewritten only after a successful commit, so a
                    ' failed posting never shows an earning amount.
                    UpdateBalanceOnTransRemarks(nTrnhdrid, nAvailPoint)
                    bRet = True
                Else
                    szErrMSg = dt.Rows(0)(0).ToString()
                    bFail = True
                End If
            Else
                bFail = True
            End If
        Catch ex As Exception
            LogException("clsCustPoint_C2B.InsertCstPoint.Error : ", ex)
            bFail = True
        End Try
        ' bFail is set for an execution failure, a returned message or an exception. The
        ' transaction is deleted only when bDelWhenError is set and a real transaction id was
        ' supplied.
        If bDelWhenError Then
            If bFail = True AndAlso nTrnhdrid > 0 Then
                clsDBExec.DeleteTrans(nTrnhdrid)
            End If
        End If
        Return bRet
    End Function
    Private Shared Sub UpdateBalanceOnTransRemarks(ByVal nTrnhdrid As Integer, nAvailablePoint As Integer)
        ' An id of 0 means the posting was not tied to a transaction, so there is no header to
        ' update.
        If nTrnhdrid = 0 Then
            Exit Sub
        End If
        Dim sbSqlInsert As String = ""
        ' This replaces the existing remarks instead of appending to them. For example, 226 gives
        ' 'EARNING POINT : 226'.
        sbSqlInsert = sbSqlInsert & " UPDATE TTrnHdr SET trnhdrRemarks='EARNING POINT : " & nAvailablePoint.ToString & "' WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid & vbCrLf
        mdDBExecString(sbSqlInsert)
    End Sub
    ''' <summary>
    ''' This follows the same batch-then-read-id pattern as InsertCstPoint, on the TIbTrn ledger.
    ''' decAmt is ByRef because a redeem void replaces it with the amount recomputed from the
    ''' transaction.
    ''' </summary>
    Public Shared Function InsertIBPay(ByVal nCstid As Integer, ByRef decAmt As Decimal, ByVal nTrnhdrid As Integer, ByVal nType As enumIBPayType, ByRef szErrMsg As String, Optional ByVal bDelWhenError As Boolean = True, Optional ByVal szRemarks As String = "", Optional ByVal nBchid As Integer? = Nothing) As Boolean
        Dim szSql As String
        Dim bRet As Boolean = False
        Dim szRcpNo As String = GetRcpNo(nTrnhdrid)

        If nCstid = 0 Then
            nCstid = GetTransCstid(nTrnhdrid)
        End If

        Dim dt As New DataTable
        Dim sbField As New Text.StringBuilder
        Dim sbValue As New Text.StringBuilder
        Dim sbSqlSet As New Text.StringBuilder
        Dim sbSqlInsert As New Text.StringBuilder

        sbSqlInsert.AppendLine(" DECLARE @id int ")
        sbSqlInsert.AppendLine(" DECLARE @balance money ")
        sbSqlInsert.AppendLine(" DECLARE @TotalAmt money ")
        sbSqlInsert.AppendLine(" DECLARE @Count int ")
        sbSqlInsert.AppendLine(" BEGIN TRANSACTION ")
        If nType = enumIBPayType.Redeem Then
            ' The balance check for a redeem runs under the 'mutexIBPay' lock. A redemption larger
            ' than the customer's debit-minus-credit balance rolls back with 'Balance not enough.'
            sbSqlInsert.AppendLine(" DECLARE @lockRc int EXEC @lockRc = sp_getapplock @Resource = 'mutexIBPay',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
        sbSqlInsert.AppendLine(" IF @lockRc < 0 BEGIN ROLLBACK TRANSACTION SELECT 'Database busy. Please try again.' RETURN END ")
            sbSqlInsert.AppendLine(" SET @TotalAmt=(" & decAmt & ") ")
            sbSqlInsert.AppendLine(" SET @balance=ISNULL((SELECT SUM(ibtrnDebit)-SUM(ibtrnCredit) FROM TIbTrn WHERE cstid=" & nCstid & "),0) ")
            sbSqlInsert.AppendLine(" IF (@TotalAmt>@balance) BEGIN ROLLBACK TRANSACTION SELECT 'Balance not enough.' RETURN END ")
            mdDBInstString(sbField, sbValue, "ibtrnDebit", 0, sbSqlSet, False)
            mdDBInstString(sbField, sbValue, "ibtrnCredit", decAmt, sbSqlSet, False)
        ElseIf nType = enumIBPayType.RedeemVoid Then
            ' A void does not trust the caller's amount. It sums the transaction's own detail
            ' lines through GetIBPayAmount and writes the negated sum into the debit column.
            decAmt = GetIBPayAmount(nTrnhdrid)
            mdDBInstString(sbField, sbValue, "ibtrnDebit", decAmt * -1, sbSqlSet, False)
            mdDBInstString(sbField, sbValue, "ibtrnCredit", 0, sbSqlSet, False)
        ElseIf nType = enumIBPayType.Adjustment Then
            ' An adjustment is allowed only when the customer has a TIbInfo row for the target
            ' branch. That branch is nBchid when given and the current branch otherwise.
            sbSqlInsert.AppendLine(" SET @Count=(SELECT Count(*) FROM TIbInfo WHERE cstid=" & nCstid & " AND bchid=" & If(nBchid, gnBchid) & ") ")
            sbSqlInsert.AppendLine(" IF (@Count=0) BEGIN ROLLBACK TRANSACTION SELECT 'Cannot do adjustment. this customer not an investor bonus for this branch.' RETURN END ")
            ' A positive adjustment is a debit. Zero or a negative amount is written as a credit
            ' of its magnitude, so 0 produces a row with both columns at 0.
            If decAmt > 0 Then
                mdDBInstString(sbField, sbValue, "ibtrnDebit", decAmt, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "ibtrnCredit", 0, sbSqlSet, False)
            Else
                mdDBInstString(sbField, sbValue, "ibtrnDebit", 0, sbSqlSet, False)
                mdDBInstString(sbField, sbValue, "ibtrnCredit", decAmt * -1, sbSqlSet, False)
            End If
        End If
        ' The row is stamped with the explicit branch when one is given. This lets an adjustment
        ' be booked against another branch.
        If nBchid Is Nothing Then
            mdDBInstString(sbField, sbValue, "bchid", gnBchid, sbSqlSet, False)
        Else
            mdDBInstString(sbField, sbValue, "bchid", nBchid, sbSqlSet, False)
        End If
        mdDBInstString(sbField, sbValue, "cstid", nCstid, sbSqlSet, False)
        mdDBInstString(sbField, sbValue, "trnhdrid", nTrnhdrid, sbSqlSet, False)
        mdDBInstString(sbField, sbValue, "ibtrnType", CInt(nType), sbSqlSet, False)
        mdDBInstString(sbField, sbValue, "ibtrnRcpNo", szRcpNo, sbSqlSet, False)
        mdDBInstString(sbField, sbValue, "ibtrnRemarks", szRemarks, sbSqlSet, False)
        mdDBInstString(sbField, sbValue, "ibtrnCreateDate", "GETDATE()", sbSqlSet, True)
        mdDBInstString(sbField, sbValue, "ibtrnCreateUser", glUsrName, sbSqlSet, False)
        mdSQLTransInsert(sbSqlInsert, "TIbTrn", sbField, sbValue)

        ' Unlike TCstPoint, the id here comes from the insert's identity value, and an application
        ' lock is taken only for a redeem.
        sbSqlInsert.AppendLine(" SET @id=CAST(@@IDENTITY as int) ")
        sbSqlInsert.AppendLine(" COMMIT TRANSACTION ")
        sbSqlInsert.AppendLine(" SELECT @id ")
        Try
            Dim bOK As Boolean
            ' The local path opens its own clsSQLConn for this one batch and disposes it at the
            ' end of the Using block.
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                Using oSQLConn As New clsSQLConn(mdGetSQLConnectString())
                    bOK = oSQLConn.FillData(sbSqlInsert.ToString, dt, Nothing)
                End Using
            Else
                bOK = mdSQLFillDataByCloud(sbSqlInsert.ToString, dt, Nothing)
            End If
            If bOK = True Then
                If TypeOf dt.Rows(0)(0) Is Integer AndAlso mdVal(dt.Rows(0)(0)) > 0 Then
                    bRet = True
                Else
                    ' A rollback message lands here. If the batch fails to run without throwing,
                    ' szErrMsg is left unchanged and only the False result signals the failure.
                    szErrMsg = dt.Rows(0)(0)
                End If
            End If
        Catch ex As Exception
            LogException("clsCustPoint_C2B.InsertIBPay.Error : ", ex)
            szErrMsg = "Error : " & ex.Message
        End Try
        ' Unlike InsertCstPoint, any result that is not a success counts as an error here,
        ' including a failed run that produced no message.
        If bDelWhenError Then
            If bRet = False AndAlso nTrnhdrid > 0 Then
                clsDBExec.DeleteTrans(nTrnhdrid)
            End If
        End If
        Return bRet
    End Function
    Public Shared Function GetIBPayAmount(ByVal nTrnhdrid As Integer) As Decimal
        Dim szSql As String
        Dim decAmt As Decimal = 0
        Dim dt As New DataTable
        ' Lines of type TOL are excluded from the sum, so only the other detail lines make up the
        ' amount.
        szSql = " Select SUM(trndtlLineAmt) FROM TTrnDtl WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid & " AND trndtlLineType<>" & enumTrnDtlType.TOL
        mdSQLFillData(szSql, dt, Nothing)
        If dt.Rows.Count > 0 Then
            decAmt = mdVal(dt.Rows(0)(0))
        End If
        Return decAmt
    End Function
    ''' <summary>
    ''' The same three builders are reused for every ledger row, so they must be emptied before the
    ''' shared columns are copied in again.
    ''' </summary>
    Private Shared Sub ClearStringBuilder(ByRef Field As Text.StringBuilder, ByRef Value As Text.StringBuilder, ByRef SqlSet As Text.StringBuilder)
        Field.Clear()
        Value.Clear()
        SqlSet.Clear()
    End Sub
    Public Shared Sub LogPointFail(ByVal nTrnhdrid As Integer, ByVal nPoint As Integer, ByVal nType As enumCustomerPointType)
        ' The log goes to the registry WorkFolder value when it is set, and to the user's temp
        ' folder otherwise.
        Dim szTemp As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szTemp = "" Then
            szTemp = IO.Path.GetTempPath
        End If
        Dim szLogFile As String = szTemp & "\LogmPos_Point.txt"
        Dim szSql As String = ""
        Dim szCstName As String = ""
        Dim szRcpNo As String = ""
        Dim szMsg As String = ""
        Dim szTypeDesc As String = ""
        Dim dt As New DataTable
        szSql = szSql & " SELECT trnhdrRcpStr, cstDispName FROM VTrnHdr WHERE trnhdrid=" & nTrnhdrid & vbCrLf
        mdSQLFillData(szSql, dt, Nothing)
        ' When the transaction header cannot be found, nothing is logged.
        If dt.Rows.Count = 0 Then
            Exit Sub
        End If
        ' A missing customer name is logged as an empty field. A type not listed below leaves the
        ' type column empty.
        szCstName = If(dt.Rows(0)("cstDispName") Is DBNull.Value, "", dt.Rows(0)("cstDispName"))
        szRcpNo = dt.Rows(0)("trnhdrRcpStr")
        If nType = enumCustomerPointType.Sales Then
            szTypeDesc = "Sales"
        ElseIf nType = enumCustomerPointType.SalesVoid Then
            szTypeDesc = "SalesVoid"
        ElseIf nType = enumCustomerPointType.Redeem Then
            szTypeDesc = "Redeem"
        ElseIf nType = enumCustomerPointType.RedeemVoid Then
            szTypeDesc = "RedeemVoid"
        ElseIf nType = enumCustomerPointType.SalesAdj Then
            szTypeDesc = "SalesAdj"
        ElseIf nType = enumCustomerPointType.RedeemAdj Then
            szTypeDesc = "RedeemAdj"
        End If
        ' Each entry is one pipe-delimited line: time, customer name, receipt, type and points,
        ' with a trailing pipe.
        szMsg = Format(Now, gszDateTimeShortFormat) & "|" & szCstName & "|" & szRcpNo & "|" & szTypeDesc & "|" & nPoint & "|" & vbCrLf
        subAppendAllText(szLogFile, szMsg)
    End Sub
    Private Shared Sub subAppendAllText(ByVal szFile As String, ByVal value As String)
        Dim mu As Threading.Mutex = Nothing
        Dim bHasLock As Boolean = False
        ' A named mutex is shared across processes on the machine, so separate instances writing
        ' the same log file take turns.
        mu = New Threading.Mutex(False, "mutexLogPoint")
        Dim dtLockStart As Date = Now
        Try
            ' If the mutex is not obtained within 2 seconds, the line is dropped and no error is
            ' raised.
            bHasLock = mu.WaitOne(2000)
            If bHasLock Then
                IO.File.AppendAllText(szFile, value)
            End If
        Catch ex As System.Threading.AbandonedMutexException
            ' An abandoned mutex is now owned by this thread. The flag is set so that Finally
            ' releases it, but the text is not written on that call.
            bHasLock = True
        Catch ex As Exception
        Finally
            ' The mutex is released only when it was actually obtained, because releasing an
            ' unowned mutex throws.
            If bHasLock Then mu.ReleaseMutex()
            mu.Dispose()
        End Try
    End Sub
End Class
