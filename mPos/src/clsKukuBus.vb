''' <summary>
''' Keeps a per-customer money ledger in TCstPym, where a customer's balance is the sum of
''' cstpymDeposit minus the sum of cstpymPay over the rows whose cstpymDocStr is not NULL. A charge
''' is written in two steps: InsertCstPymRecord adds a pay row with no document string, then
''' UpdateCstPymRecord stamps the receipt string from TTrnHdr onto it, and only then does the row
''' count toward the balance. Deposits and voids insert new offsetting rows instead of changing old
''' ones, and each write runs as one SQL batch with its own transaction. clsToWhatsApp reads a
''' TCommon bitmask and the company merchant id to decide whether a given message type should be
''' sent.
''' </summary>
Public Class clsTopic

    Public Shared Function TestConnection() As Boolean
        Dim bOK As Boolean
        Dim wsql As WebSvcHQ.Service1
        Dim szCompanyCode, szErrMsg, szSQL As String
        Dim bFillData As Boolean = False

        ' When gnBchid is 0 or 9999 no remote check is made and the connection counts as good.
        If gnBchid = 0 OrElse gnBchid = 9999 Then
            Return True
        End If


        szCompanyCode = ""
        bOK = False
        szErrMsg = ""

        szSQL = " SELECT 1 "
        ' A company code is required before the web service can be called; without one the method
        ' reports failure.
        If clsCommon.GetCompanyCode(szCompanyCode) = False Then
            Return bFillData
        End If

        wsql = New WebSvcHQ.Service1
        ' The timeout is in milliseconds, so the call waits up to 60 seconds.
        wsql.Timeout = 60000
        wsql.Url = mdGetHQWebSvcURL("")
        Try
            ' The service fills szErrMsg by reference; a non-empty message is treated as failure
            ' even when bOK is True.
            bOK = wsql.SQLFillData("0", szCompanyCode, szSQL, WebSvcHQ.enumSQLType.TestConnection, Nothing, Nothing, szErrMsg)

            If szErrMsg <> "" Then
                clsCommon.LogException("WebService mdSQLFillData Error: " & szErrMsg, Nothing)
                MsgBox(szErrMsg, MsgBoxStyle.Exclamation)
                Return bFillData
            End If
        Catch ex As Exception
            Call mdLogException(ex, False, False, "SQL: " & szSQL)
            Return bFillData
        End Try

        If bOK = True Then
            Return True
        Else
            MsgBox("Internet Connection Error", MsgBoxStyle.Exclamation)
        End If

        ' bFillData is never set to True, so every path except the two explicit Return True lines
        ' reports failure.
        Return bFillData

    End Function

    ''' <summary>
    ''' Looks up a customer's balance by cstid, using the same ledger rule as the rest of the class.
    ''' </summary>
    Public Shared Function CheckBalanceAmount(ByVal id As Integer, ByRef decBalance As Decimal) As Boolean

        Dim bRes As Boolean = False
        Dim dt As DataTable = New DataTable
        Dim szSQL As String

        ' ISNULL turns an empty sum into 0, so a customer with deposits of 100 and 30 and one pay
        ' of 50 gets 80, and a customer with no counted rows gets 0 rather than NULL.
        szSQL = " Select (ISNULL(SUM(cstpymDeposit),0) - ISNULL(SUM(cstpymPay),0)) as BalanceAmt FROM TCstPym WHERE cstid=" & id & " AND cstpymDocStr IS NOT NULL "

        ' gnBchid 0 or 9999 runs the query through mdSQLFillData; otherwise a key-code match or a
        ' non-empty company code sends it through mdSQLFillDataByCloud, and any other case falls
        ' back to mdSQLFillData. Every write method below repeats this routing, so a change here
        ' must be made in each.
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else

            mdSQLFillData(szSQL, dt, Nothing)
        End If


        ' The aggregate query returns exactly one row whenever it runs, so an empty table means
        ' the query itself did not return data.
        If dt.Rows.Count > 0 Then

            decBalance = CDec(mdUtil.mdVal(dt(0)("BalanceAmt")))

            Return True
        End If

        Return bRes

    End Function


    ''' <summary>
    ''' Finds the active customer by RFID serial and returns both the customer id and the balance
    ''' from one round trip.
    ''' </summary>
    Public Shared Function CheckBalanceAmount(ByVal szSerialNo As String, ByRef nCstid As Integer, ByRef decBalance As Decimal) As Boolean

        Dim bRes As Boolean = False
        Dim dt As DataTable = New DataTable
        Dim szSQL As String

        szSQL = " DECLARE @cstid int " & vbCrLf
        ' TOP 1 picks a single match when several active customers share the serial; with no match
        ' @cstid stays NULL, the sum matches no rows and BalanceAmt comes back 0.
        szSQL += " SET @cstid = (SELECT TOP 1 cstid FROM TCst WHERE cstActive=1 AND cstRfidSerial=N'" & mdSQLMkStr(szSerialNo) & "') " & vbCrLf
        szSQL += " Select (ISNULL(SUM(cstpymDeposit),0) - ISNULL(SUM(cstpymPay),0)) as BalanceAmt, @cstid as cstid FROM TCstPym WHERE cstid=@cstid AND cstpymDocStr IS NOT NULL " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else

            mdSQLFillData(szSQL, dt, Nothing)
        End If


        If dt.Rows.Count > 0 Then

            decBalance = CDec(mdUtil.mdVal(dt(0)("BalanceAmt")))

            nCstid = mdVal(dt(0)("cstid"))

            Return True
        End If

        Return bRes

    End Function

    ''' <summary>
    ''' Writes the pay row for a charge and returns its new id and the balance after the charge.
    ''' </summary>
    Public Shared Function InsertCstPymRecord(ByVal cstid As Integer, ByVal RoundAmt As Decimal, ByRef cstpymid As Integer, ByRef BalanceAmt As Decimal) As Boolean

        Dim dt As DataTable
        Dim bInsert As Boolean = False
        Dim szSQL As String = ""
        dt = New DataTable

        szSQL += " DECLARE @id int " & vbCrLf
        szSQL += " DECLARE @BalanceAmt money " & vbCrLf
        szSQL += " BEGIN TRANSACTION " & vbCrLf
        ' Ids come from MAX plus one inside the transaction, so an id of 41 makes the next 42 and
        ' an empty table starts at 1.
        szSQL += " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym),0))+1 " & vbCrLf
        ' The row is inserted with cstpymType 4 and no cstpymDocStr, so it is left out of the
        ' balance until UpdateCstPymRecord sets the string.
        szSQL += " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymCreateuser,bchid) VALUES(@id," & cstid & "," & RoundAmt & ",0,0,GETDATE(),4,N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ");" & vbCrLf
        szSQL += " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        szSQL += " SET @BalanceAmt=(select SUM(cstpymDeposit)-SUM(cstpymPay) from TCstPym where cstid= " & cstid & " AND cstpymDocStr IS NOT NULL); " & vbCrLf
        szSQL += " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        szSQL += " COMMIT TRANSACTION " & vbCrLf
        szSQL += " SELECT @id, @BalanceAmt " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else

            mdSQLFillData(szSQL, dt, Nothing)
        End If


        ' The first column is the new id and the second the balance, which still excludes the new
        ' row; subtracting RoundAmt gives the balance after it, so a balance of 80 and a charge of
        ' 30 yields 50.
        If dt.Rows.Count > 0 AndAlso TypeOf dt(0)(0) Is Integer Then
            cstpymid = dt(0)(0)
            BalanceAmt = CDec(mdUtil.mdVal(dt(0)(1)) - RoundAmt)
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Second step of a charge: copies the transaction's receipt string onto the pay row so it
    ''' starts counting toward the balance.
    ''' </summary>
    Public Shared Function UpdateCstPymRecord(ByVal trnhdrid As Integer, ByVal cstpymid As Integer) As Boolean

        Dim dt, dtRcpStr As DataTable
        Dim szSQL As String
        Dim bUpdate As Boolean = False
        szSQL = ""
        dtRcpStr = New DataTable
        dt = New DataTable

        ' The receipt string is always read through mdSQLFillData, without the routing used for
        ' the update, and the code expects at least one row back.
        szSQL = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & trnhdrid
        mdSQLFillData(szSQL, dtRcpStr, Nothing)


        szSQL = ""
        szSQL += " UPDATE TCstPym SET cstpymDocStr=N'" & mdSQLMkStr(dtRcpStr(0)(0)) & "' WHERE cstpymid=" & cstpymid & " ;" & vbCrLf
        szSQL += " SELECT 1 " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else

            mdSQLFillData(szSQL, dt, Nothing)
        End If

        ' Success is judged only by the trailing SELECT 1 coming back as an Integer equal to 1.
        If dt.Rows.Count > 0 Then
            If TypeOf dt(0)(0) Is Integer Then
                If dt(0)(0) = 1 Then
                    Return True
                End If
            End If
        End If

        Return bUpdate

    End Function

    ''' <summary>
    ''' Reverses a charge by adding a row that cancels it, leaving the original pay row in place.
    ''' </summary>
    Public Shared Function VoidCstPymRecord(ByVal nVoidTrnhdrid As Integer, ByVal szRcpStr As String) As Boolean

        Dim dt, dtRcpStr As DataTable
        Dim szSQL As String
        Dim bUpdate As Boolean = False
        dtRcpStr = New DataTable

        ' This receipt string, from the voiding transaction, becomes the document string of the
        ' reversing row.
        szSQL = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & nVoidTrnhdrid
        mdSQLFillData(szSQL, dtRcpStr, Nothing)


        szSQL = " DECLARE @cstpymid int " & vbCrLf
        szSQL += " DECLARE @cstid int " & vbCrLf
        szSQL += " DECLARE @pymAmt money " & vbCrLf
        szSQL += " DECLARE @id int " & vbCrLf
        szSQL += " BEGIN TRANSACTION " & vbCrLf
        ' The original pay row is matched by szRcpStr and the current gnBchid; with no match the
        ' batch rolls back and returns the text 'NoRecord'.
        szSQL += " SET @cstpymid=ISNULL((select cstpymid from TCstPym where cstpymDocStr=N'" & mdSQLMkStr(szRcpStr) & "' and bchid=" & gnBchid & "),0) " & vbCrLf
        szSQL += " If @cstpymid = 0 BEGIN ROLLBACK TRANSACTION Select 'NoRecord' RETURN END " & vbCrLf
        szSQL += " SET @cstid=(select cstid from TCstPym where cstpymid=@cstpymid) " & vbCrLf
        szSQL += " SET @pymAmt=(select cstpymPay from TCstPym where cstpymid=@cstpymid)  " & vbCrLf
        szSQL += " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym),0))+1 " & vbCrLf
        ' The reversing row has cstpymType 5 and cstpymPay of minus the original, so a pay of 30
        ' adds -30 to the pay sum and restores 30 to the balance.
        szSQL += " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id,@cstid,-@pymAmt,0,0,GETDATE(),5,N'" & mdSQLMkStr(dtRcpStr(0)(0)) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & "); " & vbCrLf
        szSQL += " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        szSQL += " COMMIT TRANSACTION " & vbCrLf
        szSQL += " SELECT @id " & vbCrLf
        dt = New DataTable
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else
            mdSQLFillData(szSQL, dt, Nothing)
        End If


        ' A 'NoRecord' result is a String, fails the Integer test and makes this method return
        ' False.
        If dt.Rows.Count > 0 Then
            If TypeOf dt(0)(0) Is Integer Then
                If dt(0)(0) > 0 Then
                    Return True
                End If
            End If
        End If

        Return bUpdate

    End Function

    ''' <summary>
    ''' Records a deposit as a single row that counts toward the balance at once, because szRcpStr
    ''' is written into cstpymDocStr.
    ''' </summary>
    Public Shared Function InsertNewDepositCstPym(ByVal cstid As Integer, ByVal ActualAmount As Decimal, ByVal GivenAmount As Decimal, ByVal szRcpStr As String) As Boolean

        Dim dt As DataTable
        Dim bInsert As Boolean = False
        Dim szSQL As String = ""
        dt = New DataTable

        szSQL += " DECLARE @id int " & vbCrLf
        szSQL += " DECLARE @ActualAmt money " & vbCrLf
        szSQL += " DECLARE @DepositAmt money " & vbCrLf
        szSQL += " BEGIN TRANSACTION " & vbCrLf
        szSQL += " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym),0))+1 " & vbCrLf
        szSQL += " SET @ActualAmt=(" & ActualAmount & ") " & vbCrLf
        szSQL += " SET @DepositAmt=(" & GivenAmount & ") " & vbCrLf
        ' GivenAmount goes into cstpymDeposit, which the balance uses, while ActualAmount is kept
        ' in cstpymDepositActual; the row has cstpymType 2.
        szSQL += " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id," & cstid & ",0,@DepositAmt,@ActualAmt,GETDATE(),2,N'" & mdSQLMkStr(szRcpStr) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & ");" & vbCrLf
        szSQL += " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        szSQL += " COMMIT TRANSACTION " & vbCrLf
        szSQL += " SELECT @id " & vbCrLf

        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else
            mdSQLFillData(szSQL, dt, Nothing)
        End If


        If dt.Rows.Count > 0 Then
            If TypeOf dt(0)(0) Is Integer Then
                If dt(0)(0) > 0 Then
                    Return True
                End If
            End If
        End If

        Return bInsert

    End Function

    ''' <summary>
    ''' Reverses a deposit by inserting a row with cstpymType 3 that negates the original deposit
    ''' and actual amounts.
    ''' </summary>
    Public Shared Function VoidDepositCstPym(ByVal nVoidTrnhdrid As Integer, ByVal szRcpStr As String, ByRef szErrMsg As String) As Boolean

        Dim dt, dtRcpStr As DataTable
        Dim szSQL As String
        Dim bVoid As Boolean = False
        dtRcpStr = New DataTable

        szSQL = "SELECT trnhdrRcpStr FROM TTrnHdr where trnhdrid=" & nVoidTrnhdrid
        mdSQLFillData(szSQL, dtRcpStr, Nothing)


        szSQL = " DECLARE @cstpymid int " & vbCrLf
        szSQL += " DECLARE @cstid int " & vbCrLf
        szSQL += " DECLARE @DepositAmt money " & vbCrLf
        szSQL += " DECLARE @ActualAmt money " & vbCrLf
        szSQL += " DECLARE @id int " & vbCrLf
        szSQL += " BEGIN TRANSACTION " & vbCrLf
        szSQL += " SET @cstpymid=ISNULL((select cstpymid from TCstPym where cstpymDocStr=N'" & mdSQLMkStr(szRcpStr) & "' and bchid=" & gnBchid & "),0) " & vbCrLf
        szSQL += " If @cstpymid = 0 BEGIN ROLLBACK TRANSACTION Select 'NoRecord' RETURN END " & vbCrLf
        szSQL += " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym),0))+1 " & vbCrLf
        ' Both amounts are negated, so a deposit of 100 with an actual of 95 gets a reversing row
        ' of -100 and -95, and the sums cancel.
        szSQL += " select @cstid=cstid, @DepositAmt=-1*cstpymDeposit, @ActualAmt=-1*cstpymDepositActual from TCstPym where cstpymid=@cstpymid " & vbCrLf
        szSQL += " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser,bchid) VALUES(@id,@cstid,0,@DepositAmt,@ActualAmt,GETDATE(),3,N'" & mdSQLMkStr(dtRcpStr(0)(0)) & "',N'" & mdSQLMkStr(glUsrName) & "'," & gnBchid & "); " & vbCrLf
        szSQL += " IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END; " & vbCrLf
        szSQL += " COMMIT TRANSACTION " & vbCrLf
        szSQL += " SELECT @id " & vbCrLf
        dt = New DataTable
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            mdSQLFillData(szSQL, dt, Nothing)
        ElseIf clsKeyCode.GetKeyCode() = "AhF7R4" OrElse clsCommon.GetCompanyCode() <> "" Then
            mdSQLFillDataByCloud(szSQL, dt, Nothing)
        Else

            mdSQLFillData(szSQL, dt, Nothing)
        End If


        If dt.Rows.Count > 0 Then
            If TypeOf dt(0)(0) Is Integer Then
                If dt(0)(0) > 0 Then
                    Return True
                End If
            End If

            ' Unlike VoidCstPymRecord, a deposit with no matching row is reported as success.
            If TypeOf dt(0)(0) Is String AndAlso dt(0)(0) = "NoRecord" Then
                Return True
            End If
        End If

        Return bVoid

    End Function

End Class

''' <summary>
''' Decides per message type whether sending is enabled, from the TCommon row with comid 77 and the
''' company's merchant id.
''' </summary>
Public Class clsToWhatsApp

    Public Shared Function IsWhatsApp(ByVal nType As Integer) As Boolean

        Dim ds As DataSet
        Dim bRes As Boolean = False
        ds = New DataSet
        Dim nOption As Integer
        ' Two SELECTs run in one batch, so the DataSet gets two tables: TCommon in Tables(0) and
        ' TCompany in Tables(1), each expected to hold at least one row.
        Dim szSQL As String = " Select  comInt32,comString From TCommon Where comid=" & 77 & " "
        szSQL += " Select cmpMchtId  from TCompany; "
        Dim szMchtId, szPhoneNo As String

        Using conn As New clsSQLConn(mdGetSQLConnectString())
            conn.FillData(szSQL, ds, Nothing)
        End Using

        ' Sending is off whenever the option number is NULL, or the phone string or merchant id is
        ' NULL or empty.
        If ds.Tables(0)(0)("comInt32") Is DBNull.Value OrElse ds.Tables(0)(0)("comString") Is DBNull.Value OrElse ds.Tables(0)(0)("comString") = "" OrElse ds.Tables(1)(0)("cmpMchtId") Is DBNull.Value OrElse ds.Tables(1)(0)("cmpMchtId") = "" Then
            Return bRes
        End If

        szPhoneNo = ds.Tables(0)(0)("comString")
        nOption = ds.Tables(0)(0)("comInt32")
        szMchtId = ds.Tables(1)(0)("cmpMchtId")

        ' Bit 1 switches sending on as a whole, and bits 2, 4 and 8 enable EOD, close-cashier and
        ' transaction messages; with nOption 5, close-cashier messages are sent and EOD ones are
        ' not.
        If (nOption And 1) <> 0 Then
            If nType = enumMsgType.TypeEOD Then
                If (nOption And 2) <> 0 Then
                    bRes = True
                End If
            ElseIf nType = enumMsgType.TypeCloseCashier Then
                If (nOption And 4) <> 0 Then
                    bRes = True
                End If
            ElseIf nType = enumMsgType.TypeTrans Then
                If (nOption And 8) <> 0 Then
                    bRes = True
                End If
            Else
                bRes = True
            End If
        End If

        Return bRes

    End Function

    ''' <summary>
    ''' These values are the nType arguments compared in IsWhatsApp; Non and any other value reach
    ''' its final branch and depend only on bit 1.
    ''' </summary>
    Public Enum enumMsgType
        Non = 0
        TypeEOD = 1
        TypeCloseCashier = 2
        TypeTrans = 3
    End Enum

End Class
