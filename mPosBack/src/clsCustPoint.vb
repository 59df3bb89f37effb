' Keeps a ledger of customer loyalty points in TCstPoint and reads related sale header data from
' TTrnHdr, plus a quick connectivity test against the HQ web service. Sales types add debit rows
' that carry an open balance, while redeem types add credit rows. Under the expiring scheme, a
' redeem also draws down open balances from the oldest rows inside the expiry window. The balance
' is either debit minus credit or the sum of open balances younger than gnCustPointExpMonth
' months, chosen by gnCustPointType. CheckBalancePoint and InsertCstPoint repeat both that choice
' and the same local-or-cloud routing test, so they must change together.
Imports System.Data.SqlClient

Public Class clsCustPoint
    ''' <summary>
    ''' Runs a trivial SELECT 1 through the HQ web service and returns True only when that call
    ''' returns True with no error message. A missing company code, an error message or an exception
    ''' all give False.
    ''' </summary>
    Public Shared Function TestConnection() As Boolean
        'true if conn ok, false otherwise
        Dim isConnOK As Boolean = False
        Dim szMsg As String = ""
        Dim ws As WebSvcHQ.Service1
        Dim szSQL As String = ""
        Dim blnRes As Boolean = False
        Dim szCmpCode As String = ""

        If clsCommon.GetCompanyCode(szCmpCode) = False Then
            Exit Function
        End If

        szSQL = " SELECT 1 "

        ws = New WebSvcHQ.Service1
        ' The timeout comes from the TestConnTimeout registry value, defaulting to 10000, which
        ' the web service proxy reads as milliseconds.
        ws.Timeout = mdVal(mdRegGetLocalMachineString("TestConnTimeout", "10000"))
        ws.Url = mdGetHQWebSvcURL("")

        Try
            blnRes = ws.SQLFillData("0", szCmpCode, szSQL, 5, Nothing, Nothing, szMsg)
            ' A non-empty message counts as failure even when blnRes came back True.
            If szMsg <> "" Then
                clsCommon.LogException("WebService mdSQLFillData Error: " & szMsg, Nothing)
                GoTo Exit_Function
            End If
        Catch ex As Exception
            clsCommon.LogException("clsCustPoint.TestConnection.Error: " & szMsg, ex)
            GoTo Exit_Function
        End Try

        If blnRes = True Then
            Return True
        End If

Exit_Function:
        Return isConnOK

    End Function
    ''' <summary>
    ''' The Decimal quotient becomes Integer by VB's implicit conversion, which rounds to nearest
    ''' with ties to even rather than truncating. Amount 125 at rate 10 gives 12.5 and so 12, while
    ''' 135 gives 13.5 and so 14. A rate of zero throws DivideByZeroException.
    ''' </summary>
    Public Shared Function ConvertAmountToPoint(decAmount As Decimal, decRate As Decimal) As Integer
        'decRate=how much money will can get 1 point
        Return decAmount / decRate
    End Function

    ''' <summary>
    ''' Exact multiplication, so 12 points at rate 10 give 120; converting back does not recover an
    ''' amount lost to rounding in ConvertAmountToPoint.
    ''' </summary>
    Public Shared Function ConvertPointToAmount(nPoint As Integer, decRate As Decimal) As Decimal
        'decRate=how much money will can get 1 point
        Return nPoint * decRate
    End Function

    Public Shared Function CheckBalancePoint(nCstid As Integer) As Integer
        Dim nBalance As Integer = 0
        Dim dt As New DataTable
        Dim szSQL As String
        ' Non-expiring balance is all earned debit minus all redeemed credit; the expiring balance
        ' sums only open balances on rows created within the last gnCustPointExpMonth months.
        If gnCustPointType = enumCustPointType.NonExpired Then
            szSQL = " Select (SUM(cstpointDebit) - SUM(cstpointCredit)) FROM TCstPoint WHERE cstid=" & nCstid & " "
        Else
            szSQL = " Select ISNULL(SUM(cstpointBalance),0) FROM TCstPoint WHERE cstid=" & nCstid & _
                    " AND CAST(cstpointCreateDate as DATE)>=CAST(DATEADD(MONTH," & "-" & gnCustPointExpMonth & ",GETDATE()) as DATE) "
        End If

        ' Sync member mode always reads from the cloud; otherwise only branch ids 9999 and 0 read
        ' locally. InsertCstPoint repeats this test, so balance reads and writes reach the same
        ' database.
        If mdUseSyncMember() Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else
            If gnBchid = 9999 Or gnBchid = 0 Then
                mdSQLFillData(szSQL, dt, Nothing)
            Else
                mdSQLFillDataByCloud(szSQL, dt, Nothing)
            End If
        End If

        If dt.Rows.Count > 0 Then
            nBalance = mdVal(dt(0)(0))
        End If

        Return nBalance

    End Function

    ''' <summary>
    ''' Reads the points stored on the current branch's sale header, or 0 when no header matches.
    ''' </summary>
    Public Shared Function GetTransPoint(nTrnhdrid As Integer) As Integer
        Dim nPoint As Integer = 0
        Dim dt As New DataTable
        Dim szSQL As String = " Select trnhdrPointPrice FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nPoint = mdVal(dt(0)(0))
        End If

        Return nPoint

    End Function

    ''' <summary>
    ''' Used by InsertCstPoint when it is called with customer id 0; gives 0 when no header matches
    ''' this branch.
    ''' </summary>
    Public Shared Function GetTransCstid(nTrnhdrid As Integer) As Integer
        Dim nCstid As Integer = 0
        Dim dt As New DataTable
        Dim szSQL As String = " Select cstid FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nCstid = mdVal(dt(0)(0))
        End If

        Return nCstid

    End Function

    ''' <summary>
    ''' A receipt counts as redeemed when it has a payment row of type 'Redeem'. nPoint receives the
    ''' trnpymNo column of the first such row, not its amount, and is reset to 0 when none exists.
    ''' </summary>
    Public Shared Function CheckIsRedeemRcp(nTrnhdrid As Integer, ByRef nPoint As Integer) As Boolean
        Dim blnRes As Boolean = False
        Dim dt As New DataTable
        Dim szSQL As String = " Select trnpymAmt,trnpymNo FROM VTrnPym WHERE trnhdrid=" & nTrnhdrid & _
                              " AND pymtypeName='Redeem' AND bchid=" & gnBchid
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count > 0 Then
            nPoint = mdVal(dt(0)("trnpymNo"))
            Return True
        Else
            nPoint = 0
            Return False
        End If

    End Function

    ''' <summary>
    ''' Empty string when no header matches this branch; the value is stamped on each ledger row.
    ''' </summary>
    Public Shared Function GetRcpNo(nTrnhdrid As Integer) As String
        Dim strRcpNo As String = ""
        Dim dt As New DataTable
        Dim szSQL As String = " Select trnhdrRcpStr FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & " and bchid=" & gnBchid
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count > 0 Then
            strRcpNo = dt(0)(0)
        End If

        Return strRcpNo
    End Function

    ''' <summary>
    ''' Builds one T-SQL batch that writes the ledger rows and reads back the new balance inside a
    ''' single transaction, then runs it on the database chosen as in CheckBalancePoint. On success
    ''' it returns True, with nCstpymid set to the id used and decBalanceAmt to the balance. On any
    ''' failure the sale transaction itself is deleted, so False means the sale was undone.
    ''' </summary>
    Public Shared Function InsertCstPoint(nCstid As Integer, ByRef nPoint As Integer, nTrnhdrid As Integer, nType As enumCustomerPointType, ByRef nCstpymid As Integer, _
                                          ByRef decBalanceAmt As Decimal, Optional szRemarks As String = "") As Boolean
        Dim blnInsert As Boolean = False
        Dim blnResult As Boolean = False
        Dim blnFillOK As Boolean = False
        Dim szRcpNo As String = GetRcpNo(nTrnhdrid)
        Dim szSQL As String = ""
        Dim dt As New DataTable

        szSQL &= " DECLARE @id int " & vbNewLine
        szSQL &= " DECLARE @BalanceAmt money " & vbNewLine
        szSQL &= " DECLARE @RedeemPoint int " & vbNewLine
        szSQL &= " DECLARE @RowPoint int " & vbNewLine
        szSQL &= " DECLARE @cstpointid int " & vbNewLine
        szSQL &= " BEGIN TRANSACTION " & vbNewLine
        ' The exclusive application lock is owned by the transaction and released at commit or
        ' rollback, so callers of this batch run one at a time and the MAX+1 id below cannot be
        ' taken twice. A wait over 10 seconds gives a negative code, and the batch then ends by
        ' selecting -1.
        szSQL &= " DECLARE @lockRc int EXEC @lockRc = sp_getapplock @Resource = 'mutexCusPnt',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbNewLine
        szSQL &= " IF @lockRc < 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbNewLine
        ' Ids are allocated by hand as one above the current maximum, or 1 for an empty table.
        szSQL &= " SET @id=(ISNULL((SELECT MAX(cstpointid) FROM TCstPoint),0))+1 " & vbNewLine

        If nType = enumCustomerPointType.Redeem OrElse nType = enumCustomerPointType.RedeemVoid OrElse nType = enumCustomerPointType.RedeemAdj Then
            ' Redeem-type rows put the points in the credit column and carry no open balance.
            szSQL &= " INSERT INTO TCstPoint(cstpointid,cstid,trnhdrid,cstpointCredit,cstpointDebit,cstpointCreateDate,cstpointType,cstpointCreateuser,bchid, cstpointRcpNo, cstpointRemarks, cstpointBalance)" & _
                      " VALUES(@id," & nCstid & "," & nTrnhdrid & "," & nPoint & ",0,GETDATE()," & nType & ",'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ", '" & _
                      mdSQLMkStr(szRcpNo) & "', N'" & mdSQLMkStr(szRemarks) & "',0);" & vbNewLine
            szSQL &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbNewLine

            ' Only a plain Redeem under the expiring scheme consumes open balances; voids and
            ' adjustments of redeems only add their credit row.
            If gnCustPointType = enumCustPointType.WithExpired AndAlso nType = enumCustomerPointType.Redeem Then

                szSQL &= " SET @RedeemPoint=(" & nPoint & ") " & vbNewLine
                ' Walks the customer's open rows in the expiry window, oldest id first, taking
                ' from each until the redeemed points are covered. For example, open balances 30
                ' then 50 with a redeem of 60 set the first row to 0 with 30 left, then the second
                ' row to 20. When no open row remains, @RowPoint is NULL, so the remainder becomes
                ' NULL and the loop stops.
                szSQL &= " WHILE @RedeemPoint>0 " & vbNewLine
                szSQL &= " BEGIN " & vbNewLine
                szSQL &= " 	SET @cstpointid=(SELECT TOP 1 cstpointid FROM TCstPoint WHERE cstid=" & nCstid & " AND cstpointBalance>0" & _
                         " AND CAST(cstpointCreateDate as DATE)>=CAST(DATEADD(MONTH,-" & gnCustPointExpMonth & ",GETDATE()) as DATE) ORDER BY cstpointid) " & vbNewLine
                szSQL &= " 	SET @RowPoint=(SELECT cstpointBalance FROM TCstPoint WHERE cstpointid=@cstpointid) " & vbNewLine
                szSQL &= " 	IF @RowPoint>=@RedeemPoint BEGIN " & vbNewLine
                szSQL &= " 		UPDATE TCstPoint SET cstpointBalance=cstpointBalance-@RedeemPoint WHERE cstpointid=@cstpointid " & vbNewLine
                szSQL &= " 		SET @RedeemPoint=0 " & vbNewLine
                szSQL &= " 	END ELSE BEGIN " & vbNewLine
                szSQL &= " 		UPDATE TCstPoint SET cstpointBalance=0 WHERE cstpointid=@cstpointid " & vbNewLine
                szSQL &= " 		SET @RedeemPoint=@RedeemPoint-@RowPoint " & vbNewLine
                szSQL &= " 	END " & vbNewLine
                szSQL &= " END " & vbNewLine
            End If
        ElseIf nType = enumCustomerPointType.Sales OrElse nType = enumCustomerPointType.SalesVoid OrElse nType = enumCustomerPointType.SalesAdj Then
            Dim nRedeemPoint As Integer = 0
            Dim blnIsRedeem As Boolean = False
            Dim isInsert As Boolean = True
            ' A transaction id of 0 skips the redeem check, so such a call is treated as not
            ' redeemed.
            If nTrnhdrid > 0 Then
                blnIsRedeem = CheckIsRedeemRcp(nTrnhdrid, nRedeemPoint)
            End If

            If nCstid = 0 Then
                nCstid = GetTransCstid(nTrnhdrid)
            End If
            ' Customer ids of 1 or below get no points, and the call succeeds without touching the
            ' database.
            If nCstid <= 1 Then Return True

            ' nPoint is ByRef, so a value looked up from the sale header is passed back to the
            ' caller.
            If nPoint = 0 Then
                nPoint = GetTransPoint(nTrnhdrid)
            End If

            ' No row is written when there are no points, or when the receipt was paid with points
            ' and gbCustPointRedeemGivenPoint withholds points on such receipts.
            If nPoint = 0 Then
                isInsert = False
            ElseIf blnIsRedeem = True AndAlso gbCustPointRedeemGivenPoint = False Then
                isInsert = False
            End If

            If isInsert = True Then
                ' Sales rows put the points in debit and start with an open balance equal to them,
                ' which the redeem loop later draws down.
                szSQL &= " INSERT INTO TCstPoint(cstpointid,cstid,trnhdrid,cstpointCredit,cstpointDebit,cstpointCreateDate,cstpointType,cstpointCreateuser,bchid, cstpointRcpNo, cstpointRemarks, cstpointBalance)" & _
                              " VALUES(@id," & nCstid & "," & nTrnhdrid & ",0," & nPoint & ",GETDATE()," & nType & ",'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ", '" & _
                              mdSQLMkStr(szRcpNo) & "', N'" & mdSQLMkStr(szRemarks) & "'," & nPoint & ");" & vbNewLine
                szSQL &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbNewLine
            End If

            ' Under the non-expiring scheme, voiding a sale that was partly paid with points also
            ' writes a RedeemAdj credit row for the redeemed count at the next id.
            If gnCustPointType = enumCustPointType.NonExpired AndAlso nType = enumCustomerPointType.SalesVoid Then
                If blnIsRedeem = True AndAlso nRedeemPoint <> 0 Then
                    szSQL &= " SET @id=@id+1 " & vbNewLine
                    szSQL &= " INSERT INTO TCstPoint(cstpointid,cstid,trnhdrid,cstpointCredit,cstpointDebit,cstpointCreateDate,cstpointType,cstpointCreateuser,bchid, cstpointRcpNo, cstpointRemarks, cstpointBalance)" & _
                              " VALUES(@id," & nCstid & "," & nTrnhdrid & "," & nRedeemPoint & ",0,GETDATE()," & enumCustomerPointType.RedeemAdj & ",'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ", '" & _
                              mdSQLMkStr(szRcpNo) & "', N'" & mdSQLMkStr(szRemarks) & "',0);" & vbNewLine
                    szSQL &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END;" & vbNewLine
                End If
            End If
        End If

        ' The balance is recomputed inside the transaction after the writes, using the same two
        ' formulas as CheckBalancePoint.
        If gnCustPointType = enumCustPointType.NonExpired Then
            szSQL &= " SET @BalanceAmt=ISNULL((select SUM(cstpointDebit)-SUM(cstpointCredit) from TCstPoint where cstid= " & nCstid & "),0); " & vbNewLine
        Else
            szSQL &= " SET @BalanceAmt=ISNULL((SELECT SUM(cstpointBalance) FROM TCstPoint WHERE cstid=" & nCstid & " AND CAST(cstpointCreateDate as DATE)>=" & _
                  "CAST(DATEADD(MONTH,-" & gnCustPointExpMonth & ",GETDATE()) as DATE)),0) " & vbNewLine
        End If

        szSQL &= " COMMIT TRANSACTION " & vbNewLine
        ' @id is returned even when no row was written, so a positive first column means the batch
        ' committed, not that a row exists.
        szSQL &= " SELECT @id, @BalanceAmt " & vbNewLine

        Try
            If mdUseSyncMember() Then
                blnFillOK = mdSQLFillDataByCloud(szSQL, dt, Nothing)
            Else
                If gnBchid = 9999 Or gnBchid = 0 Then
                    blnFillOK = mdSQLFillData(szSQL, dt, Nothing)
                Else
                    blnFillOK = mdSQLFillDataByCloud(szSQL, dt, Nothing)
                End If
            End If


            If blnFillOK = True Then
                ' The lock-failure path selects -1, so only a positive integer id counts as
                ' success. An empty result throws on dt(0) and ends in the Catch.
                If TypeOf dt(0)(0) Is Integer Then
                    If mdVal(dt(0)(0)) > 0 Then
                        nCstpymid = dt(0)(0)
                        decBalanceAmt = mdVal(dt(0)(1))
                        ' Every type except a plain Redeem writes the new balance into the sale
                        ' remarks, with the Decimal converted to the Integer parameter.
                        If nType <> enumCustomerPointType.Redeem Then
                            UpdateBalanceOnTransRemarks(nTrnhdrid, decBalanceAmt)
                        End If
                        blnResult = True
                        GoTo Exit_Function
                    Else
                        blnInsert = True
                    End If
                Else
                    blnInsert = True
                End If
            Else
                blnInsert = True
            End If

        Catch ex As Exception
            clsCommon.LogException("clsCustPoint.InsertCstPoint.Error : ", ex)
            blnInsert = True
        End Try

        ' Any failure path deletes the sale transaction when there is one.
        If blnInsert = True And nTrnhdrid > 0 Then
            clsDBExec.DeleteTrans(nTrnhdrid)
        End If

Exit_Function:
        Return blnResult
    End Function

    ''' <summary>
    ''' Prepends gszCustPointBalanceWording, " : " and the balance to the header remarks, with CR LF
    ''' before any existing text, so the newest balance is on top. The result is held in
    ''' nvarchar(200), which cuts longer text to 200 characters. It runs through mdDBExecString
    ''' rather than the routing used in InsertCstPoint.
    ''' </summary>
    Private Shared Sub UpdateBalanceOnTransRemarks(nTrnhdrid As Integer, nBalance As Integer)
        If nTrnhdrid = 0 Then Exit Sub

        Dim szSQL As String = ""
        szSQL &= " DECLARE @NewRemarks nvarchar(200) " & vbNewLine
        szSQL &= " DECLARE @trnhdrRemarks nvarchar(200) " & vbNewLine
        szSQL &= " SET @NewRemarks=N'" & mdSQLMkStr(gszCustPointBalanceWording) & " : " & nBalance.ToString & "' " & vbNewLine
        szSQL &= " SET @trnhdrRemarks=ISNULL((SELECT trnhdrRemarks FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & "),'') " & vbNewLine
        szSQL &= " IF @trnhdrRemarks<>'' BEGIN SET @NewRemarks=@NewRemarks + CHAR(13) + CHAR(10) END " & vbNewLine
        szSQL &= " SET @trnhdrRemarks=@NewRemarks + @trnhdrRemarks " & vbNewLine
        szSQL &= " UPDATE TTrnHdr SET trnhdrRemarks=@trnhdrRemarks WHERE trnhdrid=" & nTrnhdrid & vbNewLine

        mdDBExecString(szSQL)
    End Sub

    ''' <summary>
    ''' Returns an empty string for id 0 or a missing header; NULL remarks also end up empty through
    ''' ToString.
    ''' </summary>
    Public Shared Function GetTransRemarks(nTrnhdrid As Integer) As String
        If nTrnhdrid = 0 Then Return ""

        Dim dt As New DataTable
        Dim szSQL As String = ""
        szSQL &= " SELECT trnhdrRemarks FROM TTrnHdr WHERE trnhdrid=" & nTrnhdrid & vbNewLine
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return ""
        Else
            Return dt.Rows(0)(0).ToString.Trim
        End If
    End Function

    ''' <summary>
    ''' Appends one pipe-separated line of time, customer display name, receipt number, type name
    ''' and points to LogmPos_Point.txt. The file sits in the WorkFolder registry folder, or the
    ''' temp folder when that is unset. Nothing is logged when the header is not found.
    ''' </summary>
    Public Shared Sub LogPointFail(nTrnhdrid As Integer, nPoint As Integer, nType As enumCustomerPointType)
        Dim szFile As String = mdRegGetLocalMachineString("WorkFolder", "")
        If szFile = "" Then szFile = IO.Path.GetTempPath()
        szFile &= "\LogmPos_Point.txt"

        Dim szSQL As String = ""
        Dim szCstName As String = ""
        Dim szRcpNo As String = ""
        Dim szType As String = ""
        Dim szMsg As String

        Dim dt As New DataTable
        szSQL &= " SELECT trnhdrRcpStr, cstDispName FROM VTrnHdr WHERE trnhdrid=" & nTrnhdrid & vbNewLine
        mdSQLFillData(szSQL, dt, Nothing)

        If dt.Rows.Count = 0 Then Exit Sub
        ' A customer with no display name is logged as an empty field.
        szCstName = If(dt.Rows(0)("cstDispName") Is DBNull.Value, "", dt.Rows(0)("cstDispName"))
        szRcpNo = dt.Rows(0)("trnhdrRcpStr")

        ' Types outside these six leave the type field empty.
        If nType = enumCustomerPointType.Sales Then
            szType = "Sales"
        ElseIf nType = enumCustomerPointType.SalesVoid Then
            szType = "SalesVoid"
        ElseIf nType = enumCustomerPointType.Redeem Then
            szType = "Redeem"
        ElseIf nType = enumCustomerPointType.RedeemVoid Then
            szType = "RedeemVoid"
        ElseIf nType = enumCustomerPointType.SalesAdj Then
            szType = "SalesAdj"
        ElseIf nType = enumCustomerPointType.RedeemAdj Then
            szType = "RedeemAdj"
        End If

        szMsg = Format(Now, gszDateTimeShortFormat) & "|" & szCstName & "|" & szRcpNo & "|" & szType & "|" & nPoint & "|" & vbNewLine

        subAppendAllText(szFile, szMsg)
    End Sub

    ''' <summary>
    ''' A named system mutex lets one thread or process at a time append to the log. If it is not
    ''' obtained within 2 seconds, the line is dropped, and other exceptions are swallowed, so
    ''' logging never fails the caller.
    ''' </summary>
    Private Shared Sub subAppendAllText(szFile As String, value As String)
        Dim VMutex As Threading.Mutex = Nothing
        Dim VAcquured As Boolean = False

        VMutex = New System.Threading.Mutex(False, "mutexLogPoint")

        Dim dt As DateTime = Now

        Try

            VAcquured = VMutex.WaitOne(2000)
            If VAcquured Then IO.File.AppendAllText(szFile, value)
        Catch ex As Threading.AbandonedMutexException
            VAcquured = True
        Catch ex As Exception

        Finally
            If VAcquured Then
                VMutex.ReleaseMutex()
            End If
            VMutex.Dispose()
        End Try
    End Sub

End Class
