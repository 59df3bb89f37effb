''' <summary>
''' Keeps a per-customer stored-value ledger in TCstPym, where a customer's balance is the sum of
''' cstpymDeposit minus the sum of cstpymPay over rows whose cstpymDocStr is set. Each ledger method
''' builds one T-SQL batch as text, sends it through mdSQLFillData or mdSQLFillDataByCloud depending
''' on gnBchid, the key code and the company code, and then reads the first row. A payment takes two
''' calls: InsertCstPymRecord adds a row with no cstpymDocStr, so it does not count yet, and
''' UpdateCstPymRecord later stamps the transaction's receipt string onto it. Voids never edit
''' existing rows; they append a reversing row.
''' </summary>
Public Class clsTopic
    Public Shared Function TestConnection() As Boolean
        ' When gnBchid is 0 or 9999, no web service call is made and the connection counts as
        ' good.
        If gnBchid = 0 OrElse gnBchid = 9999 Then Return True

        Dim cls As WebSvcHQ.Service1
        Dim szCompanyCode As String = ""

        ' Exit Function here and further down returns the default False, so a missing company code
        ' reads as a failed connection.
        If clsCommon.GetCompanyCode(szCompanyCode) = False Then Exit Function

        cls = New WebSvcHQ.Service1
        ' Timeout is in milliseconds, so the call gives up after 60 seconds.
        cls.Timeout = 60000
        cls.Url = mdGetHQWebSvcURL("")

        Dim bOK As Boolean = False
        Dim szErrMsg As String = ""
        Dim Query As String = " SELECT 1 "

        Try
            ' A trivial SELECT 1 is sent through the HQ web service. Non-empty error text is
            ' logged and shown, an exception goes to mdLogException, and a False result shows a
            ' message; all three paths end in a False return.
            bOK = cls.SQLFillData("0", szCompanyCode, Query, 5, Nothing, Nothing, szErrMsg)
            If szErrMsg <> "" Then
                clsCommon.LogException("WebService mdSQLFillData Error: " & szErrMsg, Nothing)
                MsgBox(szErrMsg, MsgBoxStyle.Exclamation)
                Exit Function
            End If
        Catch ex As Exception
            mdLogException(ex, False, False, "SQL: " & Query)
            Exit Function
        End Try

        If bOK Then
            Return True
        Else
            MsgBox("Internet Connection Error", MsgBoxStyle.Exclamation)
        End If

        Return False
    End Function
    ''' <summary>
    ''' Returns customer id's balance in decBalance. SUM without GROUP BY always yields one row, so
    ''' a customer with no counted rows gets 0 through ISNULL and the method still returns True;
    ''' False comes back only if the call leaves oData empty. Example: counted deposits of 100 and
    ''' 50 and a pay of 30 give 120.
    ''' </summary>
    Public Shared Function CheckBalanceAmount(ByVal id As Integer, ByRef decBalance As Decimal) As Boolean
        Dim bOk As Boolean = False
        Dim oData As New DataTable

        Dim Query As String = " Select (ISNULL(SUM(cstpymDeposit),0) - ISNULL(SUM(cstpymPay),0)) as BalanceAmt FROM TCstPym WHERE cstid=" & id & " AND cstpymDocStr IS NOT NULL "

        ' This routing is repeated in every ledger method. gnBchid 0 or 9999 uses mdSQLFillData.
        ' Otherwise a matching key code or a non-empty company code sends the batch through
        ' mdSQLFillDataByCloud, and anything else falls back to mdSQLFillData.
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSqlComm.mdSQLFillDataByCloud(Query, oData, Nothing)
        Else
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        End If

        If oData.Rows.Count > 0 Then
            decBalance = mdVal(oData(0)("BalanceAmt"))
            Return True
        End If

        Return bOk
    End Function
    Public Shared Function CheckBalanceAmount(ByVal szSerialNo As String, ByRef nCstid As Integer, ByRef decBalance As Decimal) As Boolean
        Dim bOk As Boolean = False
        Dim oData As New DataTable

        Dim Query As String = " DECLARE @cstid int " & vbCrLf
        Query &= " SET @cstid = (SELECT TOP 1 cstid FROM TCst WHERE cstActive=1 AND cstRfidSerial=N'" & mdSQLMkStr(szSerialNo) & "') " & vbCrLf
        Query &= " Select (ISNULL(SUM(cstpymDeposit),0) - ISNULL(SUM(cstpymPay),0)) as BalanceAmt, @cstid as cstid FROM TCstPym WHERE cstid=@cstid AND cstpymDocStr IS NOT NULL " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSqlComm.mdSQLFillDataByCloud(Query, oData, Nothing)
        Else
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        End If

        If oData.Rows.Count > 0 Then
            decBalance = mdVal(oData(0)("BalanceAmt"))
            nCstid = CInt(mdVal(oData(0)("cstid")))
            Return True
        End If

        Return bOk
    End Function

    ''' <summary>
    ''' Records a payment of RoundAmt for cstid and returns the new row id and the balance after the
    ''' payment.
    ''' </summary>
    Public Shared Function InsertCstPymRecord(ByVal cstid As Integer, ByVal RoundAmt As Decimal, ByRef cstpymid As Integer, ByRef BalanceAmt As Decimal) As Boolean
        Dim bOk As Boolean = False
        Dim Query As String = ""
        Dim oData As New DataTable


        Query &= " DECLARE @id int " & vbCrLf
        Query &= " DECLARE @BalanceAmt money " & vbCrLf
        Query &= " BEGIN TRANSACTION " & vbCrLf
        ' UPDLOCK with HOLDLOCK keeps the lock until COMMIT, so two batches running at once cannot
        ' both take the same MAX+1 id.
        Query &= " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym WITH (UPDLOCK, HOLDLOCK)),0))+1 " & vbCrLf
        ' The row is written with type 4 and no cstpymDocStr, so every balance sum leaves it out
        ' until UpdateCstPymRecord sets that column.
        Query &= " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymCreateuser,bchid) VALUES(@id," & _
                                        cstid & "," & RoundAmt & ",0,0,GETDATE()," & 4 & ",N'" & _
                                        mdSQLMkStr(glUsrName) & "'," & gnBchid & ");" & vbCrLf
        Query &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        ' The new row has no cstpymDocStr yet, so this sum excludes it, and the payment is
        ' subtracted in VB below. Example: counted deposits of 100 and pays of 30 give @BalanceAmt
        ' 70, and a RoundAmt of 20 yields a BalanceAmt of 50.
        Query &= " SET @BalanceAmt=(select SUM(cstpymDeposit)-SUM(cstpymPay) from TCstPym where cstid= " & cstid & " AND cstpymDocStr IS NOT NULL); " & vbCrLf
        Query &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        Query &= " COMMIT TRANSACTION " & vbCrLf
        Query &= " SELECT @id, @BalanceAmt " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(Query, oData, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(Query, oData, Nothing)
        Else
            mdSQLFillData(Query, oData, Nothing)
        End If

        ' A rollback returns -1, which fails the greater-than-zero test, so cstpymid and
        ' BalanceAmt are left untouched on failure.
        If oData.Rows.Count > 0 AndAlso TypeOf (oData(0)(0)) Is Integer AndAlso CInt(oData(0)(0)) > 0 Then
            cstpymid = CInt(oData(0)(0))
            BalanceAmt = mdVal(oData(0)(1)) - RoundAmt
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' This is the second step of a payment: it copies trnhdrRcpStr of transaction trnhdrid onto
    ''' ledger row cstpymid, which makes that row count in the balance.
    ''' </summary>
    Public Shared Function UpdateCstPymRecord(ByVal trnhdrid As Integer, ByVal cstpymid As Integer) As Boolean
        Dim Query As String = ""
        Dim oData As New DataTable
        Dim ods As New DataTable
        Dim bOk As Boolean = False

        Query = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & trnhdrid & ""
        ' This lookup always uses mdSQLFillData, whatever the routing below, and ods(0)(0) needs
        ' the header row to exist.
        mdSQLFillData(Query, ods, Nothing)

        ' update trnhdrRcpStr into TCstPym
        Query = ""
        Query &= " UPDATE TCstPym SET cstpymDocStr=N'" & mdSQLMkStr(ods(0)(0)) & "' WHERE cstpymid=" & cstpymid & " ;" & vbCrLf
        Query &= " SELECT 1 " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSqlComm.mdSQLFillDataByCloud(Query, oData, Nothing)
        Else
            mdSqlComm.mdSQLFillData(Query, oData, Nothing)
        End If

        ' Returns True only when the trailing SELECT 1 comes back as an Integer equal to 1.
        If oData.Rows.Count > 0 Then
            If TypeOf (oData(0)(0)) Is Integer Then
                If oData(0)(0) = 1 Then
                    Return True
                End If
            End If
        End If

        Return bOk

    End Function
    ''' <summary>
    ''' Voids a payment. It finds the ledger row whose cstpymDocStr is szRcpStr on the current
    ''' gnBchid and appends a row with the opposite cstpymPay.
    ''' </summary>
    Public Shared Function VoidCstPymRecord(ByVal nVoidTrnhdrid As Integer, ByVal szRcpStr As String) As Boolean
        Dim Query As String = ""
        Dim ods As New DataTable
        Dim bOk As Boolean = False

        Query = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & nVoidTrnhdrid & ""
        ' The receipt string of the voiding transaction becomes cstpymDocStr of the reversing row.
        mdSQLFillData(Query, ods, Nothing)

        Query = " DECLARE @cstpymid int " & vbCrLf
        Query &= " DECLARE @cstid int " & vbCrLf
        Query &= " DECLARE @pymAmt money " & vbCrLf
        Query &= " DECLARE @id int " & vbCrLf
        Query &= " BEGIN TRANSACTION " & vbCrLf
        Query &= " SET @cstpymid=ISNULL((select cstpymid from TCstPym where cstpymDocStr=N'" & _
                mdSQLMkStr(szRcpStr) & "' and bchid=" & gnBchid & "),0) " & vbCrLf
        ' With no matching row the batch returns the text 'NoRecord', which is not an Integer, so
        ' this method returns False.
        Query &= " If @cstpymid = 0 BEGIN ROLLBACK TRANSACTION Select 'NoRecord' RETURN END " & vbCrLf
        Query &= " SET @cstid=(select cstid from TCstPym where cstpymid=@cstpymid) " & vbCrLf
        Query &= " SET @pymAmt=(select cstpymPay from TCstPym where cstpymid=@cstpymid)  " & vbCrLf
        Query &= " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym WITH (UPDLOCK, HOLDLOCK)),0))+1 " & vbCrLf
        ' Writes a type 5 row with the pay negated and cstpymDocStr already set, so it counts at
        ' once. Example: an original pay of 20 is written as -20, which raises the balance by 20.
        Query &= " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id,@cstid,-@pymAmt,0,0,GETDATE()," & 5 & ",N'" & _
                                        mdSQLMkStr(ods(0)(0)) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & "); " & vbCrLf
        Query &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        Query &= " COMMIT TRANSACTION " & vbCrLf
        Query &= " SELECT @id " & vbCrLf

        Dim oData1 As New DataTable
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(Query, oData1, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSqlComm.mdSQLFillDataByCloud(Query, oData1, Nothing)
        Else
            mdSqlComm.mdSQLFillData(Query, oData1, Nothing)
        End If

        If oData1.Rows.Count > 0 Then
            If TypeOf (oData1(0)(0)) Is Integer Then
                If oData1(0)(0) > 0 Then
                    Return True
                Else
                    Return bOk
                End If
            End If
        End If


        Return bOk
    End Function
    ''' <summary>
    ''' Adds a deposit row with GivenAmount in cstpymDeposit and ActualAmount in
    ''' cstpymDepositActual. Because szRcpStr is stored right away, the deposit counts in the
    ''' balance without a second call.
    ''' </summary>
    Public Shared Function InsertNewDepositCstPym(ByVal cstid As Integer, ByVal ActualAmount As Decimal, ByVal GivenAmount As Decimal, ByVal szRcpStr As String) As Boolean

        Dim bOk As Boolean = False
        Dim Query As String = ""
        Dim oData As New DataTable

        Query &= " DECLARE @id int " & vbCrLf
        Query &= " DECLARE @ActualAmt money " & vbCrLf
        Query &= " DECLARE @DepositAmt money " & vbCrLf
        Query &= " BEGIN TRANSACTION " & vbCrLf
        Query &= " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym WITH (UPDLOCK, HOLDLOCK)),0))+1 " & vbCrLf
        Query &= " SET @ActualAmt=(" & ActualAmount & ") " & vbCrLf
        Query &= " SET @DepositAmt=(" & GivenAmount & ") " & vbCrLf
        Query &= " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id," & _
                cstid & ",0,@DepositAmt,@ActualAmt,GETDATE()," & enumCstPymType.Deposit & ",N'" & _
                mdSQLMkStr(szRcpStr) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ");" & vbCrLf
        Query &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        Query &= " COMMIT TRANSACTION " & vbCrLf
        Query &= " SELECT @id " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(Query, oData, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(Query, oData, Nothing)
        Else
            mdSQLFillData(Query, oData, Nothing)
        End If

        ' Returns True only for a positive Integer id; the -1 from a rollback gives False.
        If oData.Rows.Count > 0 Then
            If TypeOf (oData(0)(0)) Is Integer Then
                If oData(0)(0) > 0 Then
                    Return True
                Else
                    Return bOk
                End If
            End If
        End If

        Return bOk

    End Function
    ''' <summary>
    ''' Reverses a deposit the same way VoidCstPymRecord reverses a payment, appending a type 3 row
    ''' with both deposit amounts negated.
    ''' </summary>
    Public Shared Function VoidDepositCstPym(ByVal nVoidTrnhdrid As Integer, ByVal szRcpStr As String, ByRef szErrMsg As String) As Boolean
        Dim Query As String = ""
        Dim ods As New DataTable
        Dim bOk As Boolean = False

        Query = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & nVoidTrnhdrid & ""
        mdSQLFillData(Query, ods, Nothing)

        Query = " DECLARE @cstpymid int " & vbCrLf
        Query &= " DECLARE @cstid int " & vbCrLf
        Query &= " DECLARE @DepositAmt money " & vbCrLf
        Query &= " DECLARE @ActualAmt money " & vbCrLf
        Query &= " DECLARE @id int " & vbCrLf
        Query &= " BEGIN TRANSACTION " & vbCrLf
        Query &= " SET @cstpymid=ISNULL((select cstpymid from TCstPym where cstpymDocStr=N'" & _
                mdSQLMkStr(szRcpStr) & "' and bchid=" & gnBchid & "),0) " & vbCrLf
        Query &= " If @cstpymid = 0 BEGIN ROLLBACK TRANSACTION Select 'NoRecord' RETURN END " & vbCrLf
        Query &= " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym WITH (UPDLOCK, HOLDLOCK)),0))+1 " & vbCrLf

        ' Example: an original deposit of 50 with an actual amount of 45 yields a reversing row of
        ' -50 and -45, with cstpymPay left at 0.
        Query &= " select @cstid=cstid, @DepositAmt=-1*cstpymDeposit, @ActualAmt=-1*cstpymDepositActual from TCstPym where cstpymid=@cstpymid " & vbCrLf
        Query &= " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id,@cstid,0,@DepositAmt,@ActualAmt,GETDATE()," & _
                         3 & ",N'" & _
                         mdSQLMkStr(ods(0)(0)) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & "); " & vbCrLf
        Query &= " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        Query &= " COMMIT TRANSACTION " & vbCrLf
        Query &= " SELECT @id " & vbCrLf

        Dim oData1 As New DataTable
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSqlComm.mdSQLFillData(Query, oData1, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSqlComm.mdSQLFillDataByCloud(Query, oData1, Nothing)
        Else
            mdSqlComm.mdSQLFillData(Query, oData1, Nothing)
        End If

        If oData1.Rows.Count > 0 Then
            If TypeOf (oData1(0)(0)) Is Integer Then
                If oData1(0)(0) > 0 Then
                    Return True
                End If
            End If
            ' Unlike VoidCstPymRecord, a missing original row ('NoRecord') is reported here as
            ' success.
            If TypeOf (oData1(0)(0)) Is String AndAlso CStr(oData1(0)(0)) = "NoRecord" Then
                Return True
            End If

        End If

        Return bOk
    End Function

End Class
