' Loads transferred item lines into the goods-receive grid, locks or unlocks a saved header, and
' saves the grid and header fields into buffer tables. DoTransferDtl matches each incoming line
' against the branch's active items and adds the matches to lcdtList, calling DoRowCal after each
' one. If any line fails it closes the form. btLock_Click and SaveBuffer each build one SQL batch:
' begin a transaction, add statements through mdDBInstString and the mdSQLTrans helpers, commit,
' then select a value. Only a positive Integer counts as success; anything else is shown in a
' message box. SaveBuffer reads the amounts already held in lcdtList and stores the returned
' header id in _gdRcvHdrid.
Imports DevExpress.XtraEditors

Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects dt to carry stoitmid, dotrndtlItemName, dotrndtlQty, dotrndtlUnitAmt and
    ''' dotrndtlUomRate. Rows are added to lcdtList in dt's order.
    ''' </summary>
    Private Sub DoTransferDtl(dt As DataTable)
        Dim lsrow As DataRow
        Dim abRow() As DataRow
        Dim adtItem As New DataTable

        Dim lsSQL As String

        Dim lsLogInfo As String = ""

        Dim lsITMIDList As String
        Dim lsITMNameList As String = ""
        Dim X As Integer

        lsITMIDList = ""
        ' Builds an unquoted comma list for the IN clause, e.g. ids 5, 9 and 12 give "5,9,12".
        For X = 0 To dt.Rows.Count - 1
            If lsITMIDList <> "" Then
                lsITMIDList = lsITMIDList & ","
            End If
            lsITMIDList = lsITMIDList & CStr(dt(X)("stoitmid"))
        Next X

        lsSQL = "select * " + _
                "from VStoItmAcc sia " + _
               "where bchid=" & gnBchid & " and stoitmActive=1 and stoitmid in(" + lsITMIDList + ") " + _
                "Order by stoitmIndex,stoitmName"
        ' One query fetches every needed item for the branch. Each line then looks itself up in
        ' adtItem, so there is no query per line.
        mdSQLFillData(lsSQL, adtItem, Nothing)

        Try
            For Y As Integer = 0 To dt.Rows.Count - 1
                ' An item that is absent or inactive in this branch is noted in the message and
                ' skipped, so the remaining lines are still added.
                abRow = adtItem.Select("stoitmid=" & dt(Y)("stoitmid"))
                If abRow.Length = 0 Then
                    lsITMNameList += "Item not Found " & dt(Y)("stoitmid") & " " & dt(Y)("dotrndtlItemName") & vbNewLine
                Else
                    lsrow = lcdtList.NewRow()
                    lsrow("stoitmid") = abRow(0)("stoitmid")
                    lsrow("stoitmCode") = abRow(0)("stoitmCode")
                    lsrow("gdRcvdtlItemName") = abRow(0)("stoitmName")
                    lsrow("UnitName") = abRow(0)("UnitName")
                    lsrow("ktnid") = abRow(0)("ktnid")
                    lsrow("gdRcvdtlQty") = mdVal(dt(Y)("dotrndtlQty"))

                    ' A null unit-of-measure rate is stored as 1.
                    If dt(Y)("dotrndtlUomRate") Is DBNull.Value Then
                        lsrow("gdRcvdtlUomRate") = 1
                    Else
                        lsrow("gdRcvdtlUomRate") = dt(Y)("dotrndtlUomRate")
                    End If

                    ' When GST is in use and the item has a non-zero purchase percent, the
                    ' incoming unit amount is treated as GST-inclusive and reduced. For example,
                    ' 106 at 6% gives 106*100/106 = 100, and a quantity of 3 gives a line amount
                    ' of 300. In every other case the unit amount is copied unchanged.
                    If Not gbUseGST Then
                        lsrow("gdRcvdtlUnitAmt") = mdVal(dt(Y)("dotrndtlUnitAmt"))
                        lsrow("gdRcvdtlLineAmt") = mdVal(dt(Y)("dotrndtlQty")) * mdVal(dt(Y)("dotrndtlUnitAmt"))
                    Else
                        If mdVal(abRow(0)("stoitmGSTPchPercent")) = 0 Then
                            lsrow("gdRcvdtlUnitAmt") = mdVal(dt(Y)("dotrndtlUnitAmt"))
                            lsrow("gdRcvdtlLineAmt") = mdVal(dt(Y)("dotrndtlQty")) * mdVal(dt(Y)("dotrndtlUnitAmt"))
                        Else
                            Dim lcValue As Decimal = CDec(mdVal(dt(Y)("dotrndtlUnitAmt")) * 100 / (100 + mdVal(abRow(0)("stoitmGSTPchPercent"))))
                            lsrow("gdRcvdtlUnitAmt") = lcValue
                            lsrow("gdRcvdtlLineAmt") = mdVal(dt(Y)("dotrndtlQty")) * lcValue
                        End If
                    End If

                    ' The code falls back to "NR" at 0% when GST is off or the item has no
                    ' purchase GST code.
                    If gbUseGST Then
                        If abRow(0)("stoitmGSTPchCode") Is DBNull.Value Then
                            lsrow("gdRcvdtlGSTCode") = "NR"
                            lsrow("gdRcvdtlGSTPercent") = 0
                        Else
                            lsrow("gdRcvdtlGSTCode") = abRow(0)("stoitmGSTPchCode")
                            lsrow("gdRcvdtlGSTPercent") = abRow(0)("stoitmGSTPchPercent")
                        End If
                    Else
                        lsrow("gdRcvdtlGSTCode") = "NR"
                        lsrow("gdRcvdtlGSTPercent") = 0
                    End If

                    lcdtList.Rows.Add(lsrow)

                    ' Runs once for each added line, after the row is already in lcdtList.
                    DoRowCal(1, -1)
                End If
            Next
            ' The download hint is appended once, after all lines have been checked.
            If lsITMNameList <> "" Then
                lsITMNameList = lsITMNameList & " Please Perfom Download Master Data from HQ." & vbNewLine
            End If
        Catch ex As Exception
            clsCommon.LogException("DoTransferDtl Error : ", ex)
            lsITMNameList = lsITMNameList & ex.Message & vbNewLine
        End Try

        ' Any missing item or error is logged and shown. The form then closes with _bForceClose
        ' set, and rows already added are not removed.
        If lsITMNameList <> "" Then
            clsCommon.LogException("Do Transfer Error : " & lsITMNameList, Nothing)
            MsgBox(lsITMNameList, MsgBoxStyle.Exclamation)
            _bForceClose = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Totals are recalculated on every edit of the rounding box.
    ''' </summary>
    Private Sub txtRounding_TextChanged(sender As Object, e As EventArgs) Handles txtRounding.TextChanged
        CalTotal()
    End Sub

    ''' <summary>
    ''' Returns True when this branch already has a header with the same invoice number and line
    ''' type. An empty invoice number returns False without running a query.
    ''' </summary>
    Private Function CheckInvNoExists(ByVal szInvNo As String, ByVal nType As Integer) As Boolean
        CheckInvNoExists = False

        If szInvNo = "" Then
            Exit Function
        End If

        Dim llrecs As Object
        Dim lsSQL As String
        ' The invoice number is passed through mdSQLMkStr before it is placed inside the quotes.
        lsSQL = " SELECT COUNT(*)" & _
                " FROM TGdRcvHdr" & _
                " WHERE gdRcvhdrInvNo='" & mdSQLMkStr(szInvNo) & "'" & _
                " AND gdRcvhdrLineType=" & nType & _
                " AND bchid=" & gnBchid

        llrecs = mdSQLTransEndRet(lsSQL)

        ' The scalar result goes through mdVal before the count is compared.
        If mdVal(llrecs) > 0 Then
            CheckInvNoExists = True
        End If
    End Function
    ''' <summary>
    ''' One handler serves both buttons, and the sender decides between lock and unlock. The handler
    ''' exits early when the key code does not match the expected value, when no header is saved yet
    ''' (_gdRcvHdrid is 0), or when the document is void.
    ''' </summary>
    Private Sub btLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUnlock.Click, btLock.Click
        If clsKeyCode.GetKeyCode <> "cD5JP" Then
            Exit Sub
        End If

        If _gdRcvHdrid = 0 Then
            Exit Sub
        End If

        If _bVoid Then
            Exit Sub
        End If

        If sender.Equals(btLock) Then
            If MsgBox(mdGetLangString("Global", "AreYouSureToLOCKThisDocument", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        Else
            If MsgBox(mdGetLangString("Global", "AreYouSureToUNLOCKThisDocument", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Dim llrecs As Object
        Dim lsSQL As String
        Dim lsFld As String
        Dim lsVal As String
        Dim lsLogInfo As String = ""

        lsFld = ""
        lsVal = ""
        lsSQL = ""
        lsSQL = lsSQL & " declare @docUserNameid int " & vbNewLine
        lsSQL = lsSQL & " begin transaction " & vbNewLine

        ' Gives clsDBExec.SQLGetDocName the batch and the variable name @docUserNameid, which the
        ' lock branch below writes into the header.
        clsDBExec.SQLGetDocName(lsSQL, "@docUserNameid", glUsrName, False)

        If sender.Equals(btLock) Then
            ' The True flag goes with raw SQL text such as a variable, GetDate() or NULL. Literal
            ' values elsewhere use False.
            mdDBInstString(lsFld, lsVal, "gdRcvhdrLockUserDocid", "@docUserNameid", lsLogInfo, True)
            mdDBInstString(lsFld, lsVal, "gdRcvhdrLockDate", "GetDate()", lsLogInfo, True)
        Else
            mdDBInstString(lsFld, lsVal, "gdRcvhdrLockUserDocid", "NULL", lsLogInfo, True)
            mdDBInstString(lsFld, lsVal, "gdRcvhdrLockDate", "NULL", lsLogInfo, True)
        End If
        ' The update is limited to the currently loaded header id.
        mdSQLTransSet(lsSQL, "TGdRcvHdr", lsLogInfo, "gdRcvhdrid=" & _gdRcvHdrid)

        lsSQL = lsSQL & " COMMIT TRANSACTION " & vbNewLine
        ' After the commit the batch selects 1, so success comes back as the Integer 1. Any other
        ' result is shown as a message.
        lsSQL = lsSQL & " Select 1 " & vbNewLine

        llrecs = mdSQLTransEndRet(lsSQL)
        If TypeOf llrecs Is Integer Then
            If llrecs > 0 Then
                ' On success the display is reloaded so the new lock state shows.
                DispDetail()
                InitForm()
            Else
                MsgBox(llrecs, MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox(llrecs, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the batch returns a positive Integer header id. The mdWait(True) here
    ''' is paired with mdWait(False) at ExitSub, which every path reaches.
    ''' </summary>
    Private Function SaveBuffer() As Boolean
        Dim llrecs As Object
        Dim lsSQL As String
        Dim lsFld As String
        Dim lsVal As String
        Dim lsLogInfo As String = ""
        Dim lbSaveOK As Boolean = False

        lsFld = ""
        lsVal = ""
        lsSQL = ""

        lsLogInfo = ""

        mdWait(True)

        lsSQL = lsSQL & " declare @grbuffdtlid int " & vbNewLine
        lsSQL = lsSQL & " declare @grbuffhdrid int " & vbNewLine
        lsSQL = lsSQL & " declare @Count int " & vbNewLine

        lsSQL = lsSQL & " declare @grbuffhdrRefid int " & vbNewLine
        lsSQL = lsSQL & " declare @sprid int " & vbNewLine
        lsSQL = lsSQL & " declare @docPrefix nvarchar(10) " & vbNewLine

        lsSQL = lsSQL & " declare @VoidRefNo nvarchar(30) " & vbNewLine
        lsSQL = lsSQL & " declare @VoidRefId int " & vbNewLine

        lsSQL = lsSQL & " begin transaction " & vbNewLine
        ' Takes an exclusive, transaction-owned application lock with a 10-second timeout. This
        ' serializes saves so the max+1 id calculations below cannot collide, and the lock is
        ' released at commit or rollback. If the lock fails, the batch rolls back and selects a
        ' localized text, which is not an Integer.
        lsSQL = lsSQL & " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQLGdRcv',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbNewLine
        lsSQL = lsSQL & " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbNewLine

        ' Header id and reference id are max+1, and an empty table gives 1. The reference id is
        ' counted separately for each line type.
        lsSQL = lsSQL & " Set @grbuffhdrid=(ISNULL((select max(grbuffhdrid) from TGRBuffHdr),0)+1) " & vbNewLine
        lsSQL = lsSQL & " Set @grbuffhdrRefid=(ISNULL((select MAX(grbuffhdrRefid) from TGRBuffHdr where grbuffhdrLineType=" & _Type & "),0)+1) " & vbNewLine

        ' The document prefix is 'B' plus a TCommon string chosen by line type. Other types leave
        ' @docPrefix unset.
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            lsSQL = lsSQL & " Set @docPrefix='B' + (select comString from TCommon where comid=" & 93 & ") " & vbNewLine
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            lsSQL = lsSQL & " Set @docPrefix='B' + (select comString from TCommon where comid=" & 94 & ") " & vbNewLine
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            lsSQL = lsSQL & " Set @docPrefix='B' + (select comString from TCommon where comid=" & 102 & ") " & vbNewLine
        End If

        ' The starting detail id is raised by one after each insert, so the lines get consecutive
        ' ids.
        lsSQL = lsSQL & " Set @grbuffdtlid=(ISNULL((select max(grbuffdtlid) from TGRBuffDtl),0)+1) " & vbNewLine

        ' The supplier id from sluSpr is placed into the batch as a variable.
        lsSQL += " Set @sprid=" & sluSpr.EditValue & "; " & vbNewLine

        Dim lsrow As DataRow
        ' Each grid row becomes one TGRBuffDtl row. grbuffdtlIndex is the 1-based position of the
        ' row in lcdtList.
        For RowNo As Integer = 0 To lcdtList.Rows.Count - 1
            lsrow = lcdtList.Rows(RowNo)

            lsFld = ""
            lsVal = ""
            lsLogInfo = ""

            mdDBInstString(lsFld, lsVal, "stoitmid", lsrow("stoitmid"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "StoTransid", 0, lsLogInfo, False)

            mdDBInstString(lsFld, lsVal, "grbuffdtlIndex", RowNo + 1, lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlQty", lsrow("gdRcvdtlQty"), lsLogInfo, False)

            mdDBInstString(lsFld, lsVal, "grbuffdtlUnitAmt", lsrow("gdRcvdtlUnitAmt"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlLineAmt", lsrow("gdRcvdtlLineAmt"), lsLogInfo, False)

            mdDBInstString(lsFld, lsVal, "grbuffdtlGSTCode", lsrow("gdRcvdtlGSTCode"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlGSTPercent", lsrow("gdRcvdtlGSTPercent"), lsLogInfo, False)

            mdDBInstString(lsFld, lsVal, "grbuffdtlOrgLineAmt", lsrow("gdRcvdtlOrgLineAmt"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlGSTLineAmt", lsrow("gdRcvdtlGSTLineAmt"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlGSTAmt", lsrow("gdRcvdtlGSTAmt"), lsLogInfo, False)

            mdDBInstString(lsFld, lsVal, "grbuffdtlUomRate", lsrow("gdRcvdtlUomRate"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlUnitName", lsrow("UnitName"), lsLogInfo, False)
            mdDBInstString(lsFld, lsVal, "grbuffdtlItemName", lsrow("gdRcvdtlItemName"), lsLogInfo, False)

            ' Detail rows refer to the header id variable, so each detail row carries the same
            ' value as the header inserted later in the batch.
            mdDBInstString(lsFld, lsVal, "grbuffhdrid", "@grbuffhdrid", lsLogInfo, True)
            mdDBInstString(lsFld, lsVal, "grbuffdtlid", "@grbuffdtlid", lsLogInfo, True)
            mdDBInstString(lsFld, lsVal, "bchid", sluBch.EditValue, lsLogInfo, False)

            mdSQLTransInsert(lsSQL, "TGRBuffDtl", lsFld, lsVal)
            lsSQL = lsSQL & " SET @grbuffdtlid=@grbuffdtlid + 1; " & vbNewLine
        Next RowNo

        lsFld = ""
        lsVal = ""
        lsLogInfo = ""

        mdDBInstString(lsFld, lsVal, "grbuffhdrDocDate", dpInvDate.Value, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrMemo", txtMemo.Text.Trim, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrAmt", txtTotalAmt.Text, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrRefNo", txtRefNo.Text, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrInvNo", txtInvNo.Text, lsLogInfo, False)

        ' Header GST and quantity are sums over lcdtList. mdVal wraps Compute, which returns
        ' DBNull for an empty table.
        mdDBInstString(lsFld, lsVal, "grbuffhdrGSTAmt", mdVal(lcdtList.Compute("SUM(gdRcvdtlGSTAmt)", "")), lsLogInfo, False)

        mdDBInstString(lsFld, lsVal, "grbuffhdrRounding", mdVal(txtRounding.Text), lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrRoundAmt", mdVal(txtTotalAmt.Text), lsLogInfo, False)

        mdDBInstString(lsFld, lsVal, "grbuffhdrGSTInclusive", ckLineAmtInclusive.Checked, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrGSTCostInclusive", ckCostInclusive.Checked, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrDiscountAmt", 0, lsLogInfo, False)

        mdDBInstString(lsFld, lsVal, "Sprid", "@sprid", lsLogInfo, True)

        mdDBInstString(lsFld, lsVal, "grbuffhdrModifyDate", "GetDate()", lsLogInfo, True)
        mdDBInstString(lsFld, lsVal, "grbuffhdrModifyUser", glUsrName, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "bchid", sluBch.EditValue, lsLogInfo, False)

        mdDBInstString(lsFld, lsVal, "grbuffhdrQty", mdVal(lcdtList.Compute("SUM(gdRcvdtlQty)", "")), lsLogInfo, False)

        ' Expenses always store 0. Returns store 0 when nothing is selected, otherwise the
        ' selected index. Other types store SelectedIndex directly.
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            mdDBInstString(lsFld, lsVal, "grbuffhdrRetunType", 0, lsLogInfo, False)
        Else
            If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
                If cbReturnType.SelectedIndex = -1 Then
                    mdDBInstString(lsFld, lsVal, "grbuffhdrRetunType", 0, lsLogInfo, False)
                Else
                    mdDBInstString(lsFld, lsVal, "grbuffhdrRetunType", cbReturnType.SelectedIndex, lsLogInfo, False)
                End If
            Else
                mdDBInstString(lsFld, lsVal, "grbuffhdrRetunType", cbReturnType.SelectedIndex, lsLogInfo, False)
            End If
        End If

        ' The receipt string is the prefix plus the reference id padded to six digits, e.g. prefix
        ' P with refid 42 gives P000042.
        mdDBInstString(lsFld, lsVal, "grbuffhdrRcpStr", "@docPrefix + RIGHT('000000' + CAST(@grbuffhdrRefid AS varchar(6)), 6)", lsLogInfo, True)

        mdDBInstString(lsFld, lsVal, "grbuffhdrCreatedUser", glUsrName, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrLineType", _Type, lsLogInfo, False)
        mdDBInstString(lsFld, lsVal, "grbuffhdrRefid", "@grbuffhdrRefid", lsLogInfo, True)
        mdDBInstString(lsFld, lsVal, "grbuffhdrid", "@grbuffhdrid", lsLogInfo, True)
        mdDBInstString(lsFld, lsVal, "grbuffhdrDateCreated", "GetDate()", lsLogInfo, True)

        ' Stores the value from clsCommon.GetUniqueNumber as the send reference.
        mdDBInstString(lsFld, lsVal, "grbuffhdrSendRefID", clsCommon.GetUniqueNumber, lsLogInfo, False)
        mdSQLTransInsert(lsSQL, "TGRBuffHdr", lsFld, lsVal)

        lsSQL = lsSQL & " COMMIT TRANSACTION " & vbNewLine

        ' Selects the new header id so ExecuteScalar returns it as the result.
        lsSQL = lsSQL & " Select @grbuffhdrid " & vbNewLine

        Try
            ' Runs on its own connection with _nCmdTimeOut set to 0, and the Using block disposes
            ' the connection afterwards.
            Using lodbTmp As New clsSQLConn(mdGetSQLConnectString)
                lodbTmp._nCmdTimeOut = 0
                llrecs = lodbTmp.ExecuteScalar(lsSQL)
            End Using
            ' A positive Integer becomes _gdRcvHdrid, and the chosen branch is remembered in
            ' _bchid. A non-Integer result, such as the lock-failure text, is shown instead.
            If TypeOf llrecs Is Integer Then
                If llrecs > 0 Then
                    _gdRcvHdrid = llrecs
                    _bchid = sluBch.EditValue
                Else
                    MsgBox(llrecs, MsgBoxStyle.Exclamation)
                    GoTo ExitSub
                End If
            Else
                MsgBox(llrecs, MsgBoxStyle.Exclamation)
                GoTo ExitSub
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            GoTo ExitSub
        End Try

        lbSaveOK = True

' Every failure path jumps here, so the wait state is always cleared and the function returns
' False.
ExitSub:
        mdWait(False)
        SaveBuffer = lbSaveOK
    End Function
End Class
