' Records customer loyalty points and investor-bonus ledger entries for sales transactions, and
' checks that the head-office web service can be reached. InsertCstPoint and InsertIBPay each
' build one T-SQL batch. That batch opens a transaction, may check a balance and roll back with a
' message, inserts ledger rows and ends with SELECT @id. The caller then treats a single Integer
' result above zero as success and any other value as an error message. Small helpers read the
' receipt, customer, point value and redeem payment from a transaction header in the current
' branch gnBchid. Point-insert failures can be appended to a text log guarded by a named mutex.
Imports System.Threading

Public Class clsCustPoint_C2B

    ''' <summary>
    ''' Returns True only when the company code is found and the web service call raises no
    ''' exception, reports no error text and returns True; every other path returns False, the
    ''' default of bRet.
    ''' </summary>
    Public Shared Function TestConnection() As Boolean
        Dim bRet As Boolean = False
        Dim szCompCode As String = ""

        Dim bRes As Boolean = False
        Dim szErrMsg As String = ""
        Dim szSqlCmd As String = " SELECT 1 "
        If Not clsCommon.GetCompanyCode(szCompCode) Then
            Exit Function
        End If

        Dim objWs As New WebSvcHQ.Service1

        ' The timeout in milliseconds comes from the registry value TestConnTimeout, which
        ' defaults to 10000, i.e. 10 seconds.
        objWs.Timeout = CInt(mdVal(mdRegGetLocalMachineString("TestConnTimeout", "10000")))
        objWs.Url = mdGetHQWebSvcURL("")

        Try
            ' The one-row probe goes through the service's SQLFillData with the TestConnection SQL
            ' type; a non-empty szErrMsg counts as failure even when the call itself returns.
            bRes = objWs.SQLFillData("0", szCompCode, szSqlCmd, WebSvcHQ.enumSQLType.TestConnection, Nothing, Nothing, szErrMsg)
            If szErrMsg <> "" Then

                clsCommon.LogException("WebService mdSQLFillData Error: " & szErrMsg, Nothing)
                Exit Function
            End If
        Catch ex As Exception
            clsCommon.LogException("clsCustPoint_C2B.TestConnection.Error: " & szErrMsg, ex)
            Exit Function
        End Try

        If bRes Then
            Return True
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Divides the amount by the rate and rounds to the nearest integer with ties going to even, so
    ''' 25 at rate 10 gives 2 while 35 gives 4; a rate of zero raises DivideByZeroException.
    ''' </summary>
    Public Shared Function ConvertAmountToPoint(ByVal decAmount As Decimal, ByVal decRate As Decimal) As Integer
        Return Convert.ToInt32((decAmount / decRate))
    End Function

    ''' <summary>
    ''' The reverse of ConvertAmountToPoint, with no rounding: 3 points at rate 10 gives 30.
    ''' </summary>
    Public Shared Function ConvertPointToAmount(ByVal nPoint As Integer, ByVal decRate As Decimal) As Decimal
        Return nPoint * decRate
    End Function

    Public Shared Function CheckBalancePoint(ByVal nCstid As Integer, ByRef nBalancePoint As Integer, ByRef nFloatPoint As Integer) As Boolean
        Dim bRet As Boolean = False
        Dim dsBalance As New DataSet
        Dim szSqlCmd As String

        Try
            ' Two statements in one batch give two result tables: table 0 holds the net balance
            ' and table 1 the recent type 1 debits.
            szSqlCmd = " Select (SUM(cstpointDebit) - SUM(cstpointCredit)) FROM TCstPoint WHERE cstpointType NOT IN (7,8,9) AND cstid=" & nCstid & " " & vbCrLf
            szSqlCmd = szSqlCmd & " Select SUM(cstpointDebit) FROM TCstPoint WHERE DATEADD(HOUR,24,cstpointCreateDate)>GETDATE() AND cstpointType=1 AND cstid=" & nCstid & " " & vbCrLf
            ' Uses the cloud source when mdUseSyncMember is set; otherwise branch 9999 or 0 reads
            ' locally and any other branch reads from the cloud.
            If mdUseSyncMember() Then
                mdSQLFillDataByCloud(szSqlCmd, dsBalance, Nothing)
            ElseIf gnBchid = 9999 OrElse gnBchid = 0 Then
                mdSQLFillData(szSqlCmd, dsBalance, Nothing)
            Else
                mdSQLFillDataByCloud(szSqlCmd, dsBalance, Nothing)
            End If
            ' Table 1 is read first because the balance subtracts it; if it has no row,
            ' nFloatPoint keeps the value the caller passed in. Example: a net of 500 with 120
            ' earned in the last day gives nBalancePoint 380.
            If dsBalance.Tables(1).Rows.Count > 0 Then
                nFloatPoint = CInt(mdVal(dsBalance.Tables(1)(0).Item(0)))
            End If
            If dsBalance.Tables(0).Rows.Count > 0 Then
                nBalancePoint = CInt(mdVal(dsBalance.Tables(0)(0).Item(0)) - nFloatPoint)
            End If
        Catch ex As Exception
            clsCommon.LogException("CheckBalancePoint.Error : ", ex)
            Exit Function
        End Try
        bRet = True
        Return bRet
    End Function

    ''' <summary>
    ''' Returns the point value stored on the transaction header for the current branch, or 0 when
    ''' no header matches. InsertCstPoint falls back to it whenever it is given 0 points.
    ''' </summary>
    Public Shared Function GetTransPoint(ByVal nTrnhdrid As Integer) As Integer
        Dim szSqlCmd As String
        Dim nPoint As Integer = 0

        Dim dtTrnPoint As New DataTable
        szSqlCmd = " Select trnhdrPointPrice FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSqlCmd, dtTrnPoint, Nothing)
        If dtTrnPoint.Rows.Count > 0 Then
            nPoint = CInt(mdVal(dtTrnPoint(0)(0)))
        End If

        Return nPoint
    End Function

    ''' <summary>
    ''' Returns the customer id on the transaction header for the current branch, or 0 when no
    ''' header matches; InsertCstPoint and InsertIBPay fall back to it when called with customer id
    ''' 0.
    ''' </summary>
    Public Shared Function GetTransCstid(ByVal nTrnhdrid As Integer) As Integer
        Dim szSqlCmd As String
        Dim nCstid As Integer = 0

        Dim dtTrnPoint As New DataTable
        szSqlCmd = " Select cstid FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSqlCmd, dtTrnPoint, Nothing)
        If dtTrnPoint.Rows.Count > 0 Then
            nCstid = CInt(mdVal(dtTrnPoint(0)(0)))
        End If

        Return nCstid
    End Function

    ''' <summary>
    ''' Returns True and the redeemed points when the transaction has a payment whose type name is
    ''' 'Redeem'. Only the first such row is read, and its points come from trnpymNo rather than the
    ''' amount column. Otherwise nPoint is set to 0 and False is returned.
    ''' </summary>
    Public Shared Function CheckIsRedeemRcp(ByVal nTrnhdrid As Integer, ByRef nPoint As Integer) As Boolean
        Dim szSqlCmd As String
        Dim dtTrnRedeem As New DataTable

        szSqlCmd = " Select trnpymAmt,trnpymNo FROM VTrnPym WHERE trnhdrid=" & nTrnhdrid & " AND pymtypeName='Redeem' AND bchid=" & gnBchid
        mdSQLFillData(szSqlCmd, dtTrnRedeem, Nothing)
        If dtTrnRedeem.Rows.Count > 0 Then
            nPoint = CInt(mdVal(dtTrnRedeem(0)("trnpymNo")))
            Return True
        Else
            nPoint = 0
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the receipt string of the transaction header for the current branch, or an empty
    ''' string when no header matches; it is copied onto every ledger row as the receipt number.
    ''' </summary>
    Public Shared Function GetRcpNo(ByVal nTrnhdrid As Integer) As String
        Dim szSqlCmd As String
        Dim szRcpStr As String = ""

        Dim dtRcpNo As New DataTable
        szSqlCmd = " Select trnhdrRcpStr FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSqlCmd, dtRcpNo, Nothing)
        If dtRcpNo.Rows.Count > 0 Then
            szRcpStr = CStr(dtRcpNo(0)(0))
        End If

        Return szRcpStr
    End Function

    ''' <summary>
    ''' Builds and runs one transactional batch of TCstPoint rows and returns True when the batch
    ''' yields a positive integer. nPoint, nCstpymid, nAvailPoint and szErrMSg are outputs as well
    ''' as inputs. nPoint may be replaced by the header's point value, nCstpymid receives the batch
    ''' result, and nAvailPoint receives the earned points that are written to the header remarks.
    ''' </summary>
    Public Shared Function InsertCstPoint(ByVal nCstid As Integer, ByRef nPoint As Integer, ByVal nTrnhdrid As Integer, _
                                          ByVal nType As enumCustomerPointType, ByRef nCstpymid As Integer, ByRef nAvailPoint As Integer, ByRef szErrMSg As String, _
                                          Optional ByVal szRemarks As String = "", Optional ByVal bDelWhenError As Boolean = True) As Boolean

        Dim bRet As Boolean = False
        Dim bErrorStatus As Boolean = False
        Dim szRcpStr As String = GetRcpNo(nTrnhdrid) 'get rcp no

        If nCstid = 0 Then
            nCstid = GetTransCstid(nTrnhdrid)
        End If

        ' A point count or customer id of zero means the value is taken from the transaction
        ' header.
        If nPoint = 0 Then
            nPoint = GetTransPoint(nTrnhdrid)
        End If

        Dim bAllowInsert As Boolean = False
        Dim bCstPOintRes As Boolean = True

        Dim dtCstPOintRes As New DataTable
        Dim szSqlInstField As New System.Text.StringBuilder
        Dim szSqlInstValue As New System.Text.StringBuilder
        Dim szSqlSet As New System.Text.StringBuilder
        Dim szBaseInstField As New System.Text.StringBuilder
        Dim szBaseInstValue As New System.Text.StringBuilder
        Dim szBaseSqlSet As New System.Text.StringBuilder
        Dim SqlComm As New System.Text.StringBuilder

        SqlComm.AppendLine(" DECLARE @id int ")
        SqlComm.AppendLine(" DECLARE @Balance int ")
        SqlComm.AppendLine(" DECLARE @Float int ")
        SqlComm.AppendLine(" DECLARE @Total int ")
        SqlComm.AppendLine(" DECLARE @Available int ")

        SqlComm.AppendLine(" BEGIN TRANSACTION ")
        ' The exclusive, transaction-owned application lock makes concurrent batches wait up to
        ' 10000 ms for each other, so only one batch at a time reads and uses the
        ' MAX(cstpointid)+1 below. The lock is released at COMMIT or ROLLBACK.
        SqlComm.AppendLine(" EXEC sp_getapplock @Resource = 'mutexCusPnt',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 ")
        ' Ids are set explicitly in the batch. @id starts one above the highest existing id, and
        ' every inserted row is followed by SET @id=@id+1, so the rows of one batch get
        ' consecutive ids.
        SqlComm.AppendLine(" SET @id=(ISNULL((SELECT MAX(cstpointid) FROM TCstPoint),0))+1 ")

        If nType = enumCustomerPointType.Redeem Then
            SqlComm.AppendLine(" SET @Total=(" & nPoint & ") ")
            SqlComm.AppendLine(" SET @Balance=ISNULL((SELECT (SUM(cstpointDebit) - SUM(cstpointCredit)) FROM TCstPoint WHERE cstpointType NOT IN (7,8,9) AND cstid=" & nCstid & "),0) ")
            SqlComm.AppendLine(" SET @Float=ISNULL((SELECT SUM(cstpointDebit) FROM TCstPoint WHERE DATEADD(HOUR,24,cstpointCreateDate)>GETDATE() AND cstpointType=1 AND cstid=" & nCstid & "),0) ")
            SqlComm.AppendLine(" SET @Available=(@Balance - @Float) ")
            ' When the request exceeds the spendable balance, the batch rolls back and returns
            ' this text instead of an id, and the result check after execution turns it into
            ' szErrMSg. Example: a balance of 500 with 120 earned in the last 24 hours leaves 380
            ' available, so a 400-point redeem is refused.
            SqlComm.AppendLine(" IF (@Total>@Available) BEGIN ROLLBACK TRANSACTION SELECT 'Not Enough Point To Redeem.' RETURN END ")
        End If

        ' The columns shared by every row are built once here and copied into the working builders
        ' before each row, because ClearStringBuilder empties those builders between rows.
        mdDBInstString(szBaseInstField, szBaseInstValue, "bchid", gnBchid, szBaseSqlSet, False)
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstid", nCstid, szBaseSqlSet, False)
        mdDBInstString(szBaseInstField, szBaseInstValue, "trnhdrid", nTrnhdrid, szBaseSqlSet, False)
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstpointRcpNo", szRcpStr, szBaseSqlSet, False)
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstpointRemarks", szRemarks, szBaseSqlSet, False)
        ' True is passed where the value is a SQL expression (GETDATE(), @id) rather than data.
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstpointCreateDate", "GETDATE()", szBaseSqlSet, True)
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstpointCreateuser", glUsrName, szBaseSqlSet, False)
        mdDBInstString(szBaseInstField, szBaseInstValue, "cstpointid", "@id", szBaseSqlSet, True)

        ' Redeem and RedeemAdj write a single row with the requested type; it credits a positive
        ' nPoint or debits the size of a negative one.
        If nType = enumCustomerPointType.Redeem OrElse nType = enumCustomerPointType.RedeemAdj Then
            bCstPOintRes = True

            ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)        'Clear Stringbuilder
            szSqlInstField.Append(szBaseInstField.ToString)
            szSqlInstValue.Append(szBaseInstValue.ToString)
            szSqlSet.Append(szBaseSqlSet.ToString)

            If nPoint < 0 Then
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", -1 * nPoint, szSqlSet, False)    'Debit
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False)  'Credit
            Else
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)   'Debit
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", nPoint, szSqlSet, False) 'Credit
            End If
            mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", CInt(nType), szSqlSet, False)    'Type

            mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)   'Add Transaction String into SqlComm

            SqlComm.AppendLine(" SET @id=@id+1 ")

            ' After a redeem, the earning block below also runs; nPoint is zeroed so that block
            ' reloads the transaction's own point value instead of reusing the redeemed amount.
            If nType = enumCustomerPointType.Redeem Then
                nPoint = 0
                bAllowInsert = True
            End If

        ElseIf nType = enumCustomerPointType.SalesAdj Then
            ' SalesAdj writes one row: a positive nPoint is a debit and a negative one a credit of
            ' its size, and no earning rows follow.
            ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)        'Clear Stringbuilder
            szSqlInstField.Append(szBaseInstField.ToString)
            szSqlInstValue.Append(szBaseInstValue.ToString)
            szSqlSet.Append(szBaseSqlSet.ToString)

            If nPoint < 0 Then
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)   'Debit
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", -1 * nPoint, szSqlSet, False)  'Credit
            Else
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", nPoint, szSqlSet, False)   'Debit
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False) 'Credit
            End If
            mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", CInt(nType), szSqlSet, False)    'Type

            mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)   'Add Transaction String into SqlComm

            SqlComm.AppendLine(" SET @id=@id+1 ")

        ElseIf nType = enumCustomerPointType.Sales OrElse nType = enumCustomerPointType.SalesVoid Then 'Add Point When Customer Sales
            ' Sales and SalesVoid write nothing here and go straight to the earning rows; any
            ' other type writes no rows, leaving only the commit and SELECT @id.
            bAllowInsert = True
        End If

        If bAllowInsert Then
            Dim nRedeemPoint As Integer = 0
            Dim bIsRedeemCst As Boolean = False

            ' The redeem payment is looked up before the point total is reloaded; it is used only
            ' for the SalesVoid reversal further down.
            If nTrnhdrid > 0 Then   'Check If Customer Redeem Use This Recipt
                bIsRedeemCst = CheckIsRedeemRcp(nTrnhdrid, nRedeemPoint)
            End If

            If nPoint = 0 Then
                nPoint = GetTransPoint(nTrnhdrid)
            End If

            ' Point totals of at least 100 in either direction are split into three rows; smaller
            ' totals earn nothing and set both nPoint and nAvailPoint to zero.
            If nPoint >= 100 OrElse nPoint <= -100 Then
                ' nFloat is 5% truncated toward zero, and nAvailPoint is what remains after two
                ' such shares. Example: 250 gives nFloat Fix(12.5)=12 and nAvailPoint 250-24=226.
                ' For -150, nFloat is -7 and nAvailPoint -136, so the rows credit 136, 7 and 7,
                ' which sum to 150.
                Dim nFloat As Integer = CInt(Fix(nPoint * 0.05))        'Calculate 5% of Point
                nAvailPoint = nPoint - (2 * nFloat)

                ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)        'Clear Stringbuilder
                szSqlInstField.Append(szBaseInstField.ToString)
                szSqlInstValue.Append(szBaseInstValue.ToString)
                szSqlSet.Append(szBaseSqlSet.ToString)

                ' In the main row, the sign of nAvailPoint decides between debit and credit.
                If nAvailPoint < 0 Then
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)                  'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", -1 * nAvailPoint, szSqlSet, False)     'Credit
                Else
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", nAvailPoint, szSqlSet, False)    'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False)                 'Credit
                End If

                ' Earning that follows a redeem is stored as type 1, the type that the 24-hour
                ' float query in CheckBalancePoint and the redeem check count.
                If nType = enumCustomerPointType.Redeem Then
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", 1, szSqlSet, False)            'Type
                Else
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", CInt(nType), szSqlSet, False)        'Type
                End If
                mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)           'Add Transaction String into SqlComm
                SqlComm.AppendLine(" SET @id=@id+1 ")

                'Insert 5%
                ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)         'Clear Stringbuilder
                szSqlInstField.Append(szBaseInstField.ToString)
                szSqlInstValue.Append(szBaseInstValue.ToString)
                szSqlSet.Append(szBaseSqlSet.ToString)

                If nFloat < 0 Then
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)                  'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", -1 * nFloat, szSqlSet, False)       'Credit
                Else
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", nFloat, szSqlSet, False)     'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False)                 'Credit
                End If
                ' The first 5% share is stored as type 7; types 7, 8 and 9 are left out of both
                ' balance queries.
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", 7, szSqlSet, False)                    'Type
                mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)  'Add Transaction String into SqlComm
                SqlComm.AppendLine(" SET @id=@id+1 ")

                ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)         'Clear Stringbuilder
                szSqlInstField.Append(szBaseInstField.ToString)
                szSqlInstValue.Append(szBaseInstValue.ToString)
                szSqlSet.Append(szBaseSqlSet.ToString)

                If nFloat < 0 Then
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)                  'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", -1 * nFloat, szSqlSet, False)       'Credit
                Else
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", nFloat, szSqlSet, False)     'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False)                 'Credit
                End If
                ' The second 5% share is stored as type 8, with the same sign handling.
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", 8, szSqlSet, False)                    'Type
                mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)  'Add Transaction String into SqlComm
                SqlComm.AppendLine(" SET @id=@id+1 ")

            Else
                ' Below 100 points no earning rows are added, but the batch still runs, so the
                ' header remarks are set to 0 earned points.
                nPoint = 0
                nAvailPoint = 0

                If Not bCstPOintRes Then
                    Return True
                End If
            End If

            ' Voiding a sale that had a redeem payment adds a type 4 row for the redeemed amount:
            ' positive redeem points are credited and negative ones are debited by their size.
            If nType = enumCustomerPointType.SalesVoid And bIsRedeemCst = True Then     'Reduct Customer redeem Point When Sales Void
                ClearStringBuilder(szSqlInstField, szSqlInstValue, szSqlSet)        'Clear Stringbuilder
                szSqlInstField.Append(szBaseInstField.ToString)
                szSqlInstValue.Append(szBaseInstValue.ToString)
                szSqlSet.Append(szBaseSqlSet.ToString)

                If nRedeemPoint < 0 Then
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", -1 * nRedeemPoint, szSqlSet, False)    'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", 0, szSqlSet, False)  'Credit
                Else
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointDebit", 0, szSqlSet, False)   'Debit
                    mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointCredit", nRedeemPoint, szSqlSet, False) 'Credit
                End If
                mdDBInstString(szSqlInstField, szSqlInstValue, "cstpointType", 4, szSqlSet, False)    'Type

                mdSQLTransInsert(SqlComm, "TCstPoint", szSqlInstField, szSqlInstValue)   'Add Transaction String into SqlComm

                SqlComm.AppendLine(" SET @id=@id+1 ")
            End If

        End If

        ' The returned id is the value after the last increment, i.e. one above the last row
        ' written, or MAX+1 when no row was written.
        SqlComm.AppendLine(" COMMIT TRANSACTION ")
        SqlComm.AppendLine(" SELECT @id ")
        Try
            Dim bSqlRes As Boolean

            ' Branch 9999 or 0 runs the batch through mdSQLFillData and every other branch through
            ' mdSQLFillDataByCloud; unlike CheckBalancePoint, mdUseSyncMember is not consulted
            ' here.
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                bSqlRes = mdSQLFillData(SqlComm.ToString, dtCstPOintRes, Nothing)
            Else
                bSqlRes = mdSQLFillDataByCloud(SqlComm.ToString, dtCstPOintRes, Nothing)
            End If

            If bSqlRes Then
                ' An Integer cell above zero means the commit ran. The refusal path returns a
                ' string, which falls to the Else branch and becomes the error message.
                If TypeOf dtCstPOintRes(0)(0) Is Integer AndAlso mdVal(dtCstPOintRes(0)(0)) > 0 Then
                    nCstpymid = CInt(dtCstPOintRes(0)(0))
                    UpdateBalanceOnTransRemarks(nTrnhdrid, nAvailPoint)

                    bRet = True
                Else
                    szErrMSg = dtCstPOintRes(0)(0).ToString()
                    bErrorStatus = True
                End If

            Else
                bErrorStatus = True
            End If
        Catch ex As Exception
            clsCommon.LogException("clsCustPoint_C2B.InsertCstPoint.Error : ", ex)
            bErrorStatus = True
        End Try


        ' On failure, the transaction is passed to clsDBExec.DeleteTrans unless the caller set
        ' bDelWhenError to False or gave no positive transaction id.
        If bDelWhenError Then
            If bErrorStatus AndAlso nTrnhdrid > 0 Then
                clsDBExec.DeleteTrans(nTrnhdrid)
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Overwrites the header remarks with the earned points, e.g. 'EARNING POINT : 226';
    ''' transaction id 0 is skipped because no header would match it.
    ''' </summary>
    Private Shared Sub UpdateBalanceOnTransRemarks(ByVal nTrnhdrid As Integer, ByVal nAvailablePoint As Integer)
        If nTrnhdrid = 0 Then Exit Sub

        Dim szSqlCmd As String = ""
        szSqlCmd = szSqlCmd & " UPDATE TTrnHdr SET trnhdrRemarks='EARNING POINT : " & nAvailablePoint.ToString() & "' WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid & vbCrLf
        mdDBExecString(szSqlCmd)

    End Sub

    ''' <summary>
    ''' Writes one TIbTrn row in a single batch and returns True when the batch yields a positive
    ''' integer id. The row's branch is nBchid when given, else gnBchid. decAmt is ByRef because
    ''' RedeemVoid replaces it with the transaction's line total. Failure handling with
    ''' bDelWhenError follows the same rule as in InsertCstPoint.
    ''' </summary>
    Public Shared Function InsertIBPay(ByVal nCstid As Integer, ByRef decAmt As Decimal, ByVal nTrnhdrid As Integer, ByVal nType As enumIBPayType, _
                                       ByRef szErrMsg As String, Optional ByVal bDelWhenError As Boolean = True, _
                                       Optional ByVal szRemarks As String = "", Optional ByVal nBchid As Integer? = Nothing) As Boolean
        Dim bRet As Boolean = False
        Dim szRcpStr As String = GetRcpNo(nTrnhdrid) 'get rcp no

        If nCstid = 0 Then
            nCstid = GetTransCstid(nTrnhdrid)
        End If

        Dim dtIBPayRes As New DataTable
        Dim szSqlInstField As New System.Text.StringBuilder
        Dim szSqlInstValue As New System.Text.StringBuilder
        Dim szSqlSet As New System.Text.StringBuilder
        Dim SqlComm As New System.Text.StringBuilder

        SqlComm.AppendLine(" DECLARE @id int ")
        SqlComm.AppendLine(" DECLARE @balance money ")
        SqlComm.AppendLine(" DECLARE @TotalAmt money ")
        SqlComm.AppendLine(" DECLARE @Count int ")
        SqlComm.AppendLine(" BEGIN TRANSACTION ")

        If nType = enumIBPayType.Redeem Then
            SqlComm.AppendLine(" SET @TotalAmt=(" & decAmt & ") ")
            SqlComm.AppendLine(" SET @balance=ISNULL((SELECT SUM(ibtrnDebit)-SUM(ibtrnCredit) FROM TIbTrn WHERE cstid=" & nCstid & "),0) ")
            ' A redeem is refused when the amount exceeds the customer's debits minus credits
            ' across every branch, and the rollback text becomes szErrMsg; otherwise the amount is
            ' written as a credit.
            SqlComm.AppendLine(" IF (@TotalAmt>@balance) BEGIN ROLLBACK TRANSACTION SELECT 'Balance not enough.' RETURN END ")
            mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnDebit", 0, szSqlSet, False)
            mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCredit", decAmt, szSqlSet, False)
        ElseIf nType = enumIBPayType.RedeemVoid Then
            ' RedeemVoid takes the amount from the transaction lines, not from the caller, and
            ' writes its negation as the debit; decAmt returns that total to the caller.
            decAmt = GetIBPayAmount(nTrnhdrid)
            mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnDebit", -1 * decAmt, szSqlSet, False)
            mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCredit", 0, szSqlSet, False)
        ElseIf nType = enumIBPayType.Adjustment Then
            ' An adjustment requires a TIbInfo row for the customer in the target branch (nBchid,
            ' else gnBchid); otherwise the batch rolls back with a message.
            SqlComm.AppendLine(" SET @Count=(SELECT Count(*) FROM TIbInfo WHERE cstid=" & nCstid & " AND bchid=" & If(nBchid, gnBchid) & ") ")
            SqlComm.AppendLine(" IF (@Count=0) BEGIN ROLLBACK TRANSACTION SELECT 'Cannot do adjustment. this customer not an investor bonus for this branch.' RETURN END ")
            ' A positive amount is a debit; zero or a negative amount becomes a credit of its
            ' size, e.g. -50 gives a credit of 50.
            If decAmt > 0 Then
                mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnDebit", decAmt, szSqlSet, False)
                mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCredit", 0, szSqlSet, False)
            Else
                mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnDebit", 0, szSqlSet, False)
                mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCredit", -1 * decAmt, szSqlSet, False)
            End If
        End If

        If Not nBchid.HasValue Then
            mdDBInstString(szSqlInstField, szSqlInstValue, "bchid", gnBchid, szSqlSet, False)
        Else
            mdDBInstString(szSqlInstField, szSqlInstValue, "bchid", nBchid, szSqlSet, False)
        End If
        mdDBInstString(szSqlInstField, szSqlInstValue, "cstid", nCstid, szSqlSet, False)
        mdDBInstString(szSqlInstField, szSqlInstValue, "trnhdrid", nTrnhdrid, szSqlSet, False)
        mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnType", CInt(nType), szSqlSet, False)
        mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnRcpNo", szRcpStr, szSqlSet, False)
        mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnRemarks", szRemarks, szSqlSet, False)
        mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCreateDate", "GETDATE()", szSqlSet, True)
        mdDBInstString(szSqlInstField, szSqlInstValue, "ibtrnCreateUser", glUsrName, szSqlSet, False)

        mdSQLTransInsert(SqlComm, "TIbTrn", szSqlInstField, szSqlInstValue)
        ' Unlike InsertCstPoint, the id here comes from the identity value of the row just
        ' inserted.
        SqlComm.AppendLine(" SET @id=CAST(@@IDENTITY as int) ")
        SqlComm.AppendLine(" COMMIT TRANSACTION ")
        SqlComm.AppendLine(" SELECT @id ")
        Dim bSqlRes As Boolean
        Try
            ' Branch 9999 or 0 runs through a clsSQLConn opened on mdGetSQLConnectString, which
            ' Using disposes afterwards; other branches go through mdSQLFillDataByCloud.
            If gnBchid = 9999 OrElse gnBchid = 0 Then
                Using cFB As New clsSQLConn(mdGetSQLConnectString())
                    bSqlRes = cFB.FillData(SqlComm.ToString, dtIBPayRes, Nothing)
                End Using
            Else
                bSqlRes = mdSQLFillDataByCloud(SqlComm.ToString, dtIBPayRes, Nothing)
            End If


            If bSqlRes Then
                ' Only an Integer cell above zero counts as success. A rollback message becomes
                ' szErrMsg, while a False from the fill call leaves szErrMsg unchanged.
                If TypeOf dtIBPayRes(0)(0) Is Integer AndAlso mdVal(dtIBPayRes(0)(0)) > 0 Then
                    bRet = True
                Else
                    szErrMsg = CStr(dtIBPayRes(0)(0))
                End If
            End If
        Catch ex As Exception
            clsCommon.LogException("clsCustPoint_C2B.InsertIBPay.Error : ", ex)
            szErrMsg = "Error : " & ex.Message
        End Try

        If bDelWhenError Then
            If bRet = False AndAlso nTrnhdrid > 0 Then
                clsDBExec.DeleteTrans(nTrnhdrid)
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Returns the sum of the transaction's line amounts for the current branch, excluding line
    ''' type 16, or 0 when no row comes back.
    ''' </summary>
    Public Shared Function GetIBPayAmount(ByVal nTrnhdrid As Integer) As Decimal
        Dim dAmt As Decimal = 0
        Dim szSqlCmd As String

        Dim dtIBInvAmt As New DataTable
        szSqlCmd = " Select SUM(trndtlLineAmt) FROM TTrnDtl WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid & " AND trndtlLineType<>" & 16
        mdSQLFillData(szSqlCmd, dtIBInvAmt, Nothing)
        If dtIBInvAmt.Rows.Count > 0 Then
            dAmt = CDec(mdVal(dtIBInvAmt(0)(0)))
        End If

        Return dAmt
    End Function

    ''' <summary>
    ''' Empties the three working builders so the next row starts from the shared columns only.
    ''' </summary>
    Private Shared Sub ClearStringBuilder(ByRef Field As System.Text.StringBuilder, ByRef Value As System.Text.StringBuilder, ByRef SqlSet As System.Text.StringBuilder)
        Field.Clear()
        Value.Clear()
        SqlSet.Clear()
    End Sub

    ''' <summary>
    ''' Appends one pipe-separated line to LogmPos_Point.txt in the registry WorkFolder, or in the
    ''' temp folder when that value is blank. The line holds the time, the customer display name
    ''' (empty when null), the receipt, the point type name and the points. Nothing is written when
    ''' the transaction is not found.
    ''' </summary>
    Public Shared Sub LogPointFail(ByVal nTrnhdrid As Integer, ByVal nPoint As Integer, ByVal nType As enumCustomerPointType)
        Dim szLogFile As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szLogFile = "" Then
            szLogFile = System.IO.Path.GetTempPath
        End If
        Dim szRcpStr As String = szLogFile & "\" & "LogmPos_Point.txt"
        Dim szSqlCmd As String = ""
        Dim szCstDispName As String = ""
        Dim szTrnRcpNo As String = ""
        Dim szPointFor As String = ""
        Dim szLine As String
        Dim dtPointInfo As New DataTable

        szSqlCmd = szSqlCmd & " SELECT trnhdrRcpStr, cstDispName FROM VTrnHdr WHERE trnhdrid=" & nTrnhdrid & "" & vbCrLf
        mdSQLFillData(szSqlCmd, dtPointInfo, Nothing)
        If dtPointInfo.Rows.Count = 0 Then Exit Sub

        szCstDispName = CStr(If(dtPointInfo.Rows(0)("cstDispName") Is DBNull.Value, "", dtPointInfo.Rows(0)("cstDispName")))
        szTrnRcpNo = CStr(dtPointInfo.Rows(0)("trnhdrRcpStr"))

        If nType = enumCustomerPointType.Sales Then
            szPointFor = "Sales"
        ElseIf nType = enumCustomerPointType.SalesVoid Then
            szPointFor = "SalesVoid"
        ElseIf nType = enumCustomerPointType.Redeem Then
            szPointFor = "Redeem"
        ElseIf nType = enumCustomerPointType.RedeemVoid Then
            szPointFor = "RedeemVoid"
        ElseIf nType = enumCustomerPointType.SalesAdj Then
            szPointFor = "SalesAdj"
        ElseIf nType = enumCustomerPointType.RedeemAdj Then
            szPointFor = "RedeemAdj"
        End If

        ' A type outside the six listed leaves its field empty; a Sales entry ends like
        ' '|Sales|250|'.
        szLine = Format(Now, gszDateTimeShortFormat) & "|" _
                        & szCstDispName & "|" _
                        & szTrnRcpNo & "|" _
                        & szPointFor & "|" _
                        & nPoint & "|" & vbCrLf

        subAppendAllText(szRcpStr, szLine)
    End Sub

    ''' <summary>
    ''' Appends under a system-wide named mutex so processes logging at the same time do not
    ''' interleave their writes. The wait lasts 2000 ms; when it times out the line is dropped, and
    ''' any other exception is swallowed.
    ''' </summary>
    Private Shared Sub subAppendAllText(ByVal szFile As String, ByVal value As String)
        Dim bAcquired As Boolean = False
        Dim myMutex As Mutex = Nothing

        myMutex = New Mutex(False, "mutexLogPoint")
        Dim dtStartTime As Date = Now
        Try
            Try
                bAcquired = myMutex.WaitOne(2000)
                If bAcquired Then
                    IO.File.AppendAllText(szFile, value)

                End If
            Catch ex As AbandonedMutexException
                ' WaitOne throws this when a previous owner exited without releasing the mutex.
                ' This thread then owns the mutex, so the flag is set for Finally to release it,
                ' although the line is not appended on this path.
                bAcquired = True
            End Try

        Catch ex As Exception
        Finally

            ' The mutex is released only when owned, since releasing an unowned mutex throws; the
            ' handle is disposed on every call.
            If bAcquired Then
                myMutex.ReleaseMutex()
            End If
            myMutex.Dispose()

        End Try

    End Sub

End Class
