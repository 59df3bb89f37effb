' Voids a goods-receipt document by building one T-SQL batch and running it. Under an exclusive
' application lock, the batch inserts a negated copy of the receipt's lines and header into the
' buffer tables and stamps the void details on the receipt header. Line values come from lcdtList
' and header values from the form's controls. _Type picks the document prefix and the reference
' series, and _gdRcvHdrid with _bchid picks the receipt row to update. An Integer result above
' zero clears _gdRcvHdrid and returns True; any other result or exception is shown in a message
' box and returns False.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    Private Function VoidBuffer(ByVal bUseDateToday As Boolean) As Boolean
        Dim sSQLcmd As String
        Dim vReturn As Object
        Dim sIns, sInsVal, sUpdt As String

        VoidBuffer = False
        sIns = ""
        sSQLcmd = ""
        sInsVal = ""
        sUpdt = ""


        sSQLcmd += " declare @grbuffdtlid int " + vbCrLf
        sSQLcmd += " declare @grbuffhdrid int " + vbCrLf
        sSQLcmd += " declare @Count int " + vbCrLf
        sSQLcmd += " declare @grbuffhdrRefid int " + vbCrLf

        sSQLcmd += " declare @sprid int " + vbCrLf
        sSQLcmd += " declare @docPrefix nvarchar(10) " + vbCrLf
        sSQLcmd += " declare @VoidRefNo nvarchar(30) " + vbCrLf
        sSQLcmd += " declare @VoidRefId int " + vbCrLf
        sSQLcmd += " declare @docUserNameid int " + vbCrLf

        sSQLcmd += " begin transaction " + vbCrLf

        ' The lock is owned by the transaction, so it is released at COMMIT or ROLLBACK. Every
        ' batch that takes 'mutexSQLGdRcv' waits here for up to 10000 ms, which keeps the
        ' max-plus-one ids below from being computed twice at once.
        sSQLcmd += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQLGdRcv',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " + vbCrLf
        ' On a negative lock result, the batch rolls back and returns the localized message as its
        ' scalar, which later fails the Integer check and is shown to the user.
        sSQLcmd += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " + vbCrLf

        ' The new header id is the table's highest id plus one; for example, a highest id of 41
        ' gives 42, and an empty table gives 1.
        sSQLcmd += " Set @grbuffhdrid=(ISNULL((select max(grbuffhdrid) from TGRBuffHdr),0)+1) " + vbCrLf
        ' Reference ids are counted separately for each line type, so every type keeps its own
        ' numbering series.
        sSQLcmd += " Set @grbuffhdrRefid=(ISNULL((select MAX(grbuffhdrRefid) from TGRBuffHdr where grbuffhdrLineType=" & CInt(_Type) & "),0)+1) " + vbCrLf
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            sSQLcmd += " Set @docPrefix='B' + (select comString from TCommon where comid=" & 93 & ") " + vbCrLf
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            sSQLcmd += " Set @docPrefix='B' + (select comString from TCommon where comid=" & 94 & ") " + vbCrLf
        ElseIf _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            sSQLcmd += " Set @docPrefix='B' + (select comString from TCommon where comid=" & 102 & ") " + vbCrLf
        End If

        ' Detail ids start one above the current maximum and are then incremented once per
        ' inserted row.
        sSQLcmd += " Set @grbuffdtlid=(ISNULL((select max(grbuffdtlid) from TGRBuffDtl),0)+1) " + vbCrLf

        sSQLcmd += " Set @sprid=" & sluSpr.EditValue & "; " + vbCrLf
        Dim row As DataRow
        ' Each list row becomes one TGRBuffDtl insert, indexed from 1. Quantities and amounts are
        ' negated, while unit amount, GST code and percent, and UOM rate keep their sign.
        For i As Integer = 0 To lcdtList.Rows.Count - 1
            row = lcdtList.Rows(i)
            sIns = ""
            sInsVal = ""
            sUpdt = ""
            mdDBUtil.mdDBInstString(sIns, sInsVal, "stoitmid", row.Item("stoitmid"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "StoTransid", 0, sUpdt)

            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlIndex", i + 1, sUpdt)
            ' For example, a received quantity of 5 is written as -5, so the void row offsets the
            ' original line.
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlQty", -row.Item("gdRcvdtlQty"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlUnitAmt", row.Item("gdRcvdtlUnitAmt"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlLineAmt", -row.Item("gdRcvdtlLineAmt"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlGSTCode", row.Item("gdRcvdtlGSTCode"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlGSTPercent", row.Item("gdRcvdtlGSTPercent"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlOrgLineAmt", -row.Item("gdRcvdtlOrgLineAmt"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlGSTLineAmt", -row.Item("gdRcvdtlGSTLineAmt"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlGSTAmt", -row.Item("gdRcvdtlGSTAmt"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlUomRate", row.Item("gdRcvdtlUomRate"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlUnitName", row.Item("UnitName"), sUpdt)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlItemName", row.Item("gdRcvdtlItemName"), sUpdt)
            ' The True flag writes the batch variable as-is instead of as a quoted value, so every
            ' detail row points to the same new header id.
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrid", "@grbuffhdrid", sUpdt, True)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffdtlid", "@grbuffdtlid", sUpdt, True)
            mdDBUtil.mdDBInstString(sIns, sInsVal, "bchid", _bchid, sUpdt)
            mdSqlTSql.mdSQLTransInsert(sSQLcmd, "TGRBuffDtl", sIns, sInsVal)
            sSQLcmd += " SET @grbuffdtlid=@grbuffdtlid + 1; " + vbCrLf
        Next
        clsDBExec.SQLGetDocName(sSQLcmd, "@docUserNameid", mdConst.glUsrName, False)

        sIns = ""
        sInsVal = ""
        sUpdt = ""


        ' bUseDateToday chooses the server's current date over the date picker for the document
        ' date.
        If bUseDateToday Then
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrDocDate", "GetDate()", sUpdt, True)
        Else
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrDocDate", dpInvDate.Value, sUpdt)
        End If

        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrMemo", txtMemo.Text.Trim, sUpdt)
        ' Both grbuffhdrAmt and grbuffhdrRoundAmt take the negated total from txtTotalAmt.
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrAmt", -mdUtil.mdVal(txtTotalAmt.Text), sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRefNo", txtRefNo.Text, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrInvNo", txtInvNo.Text, sUpdt)
        ' The GST and quantity totals are summed over all rows of lcdtList and then negated, which
        ' matches the sign of the detail rows.
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrGSTAmt", -mdUtil.mdVal(lcdtList.Compute("SUM(gdRcvdtlGSTAmt)", "")), sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRounding", -mdUtil.mdVal(txtRounding.Text), sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRoundAmt", -mdUtil.mdVal(txtTotalAmt.Text), sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrGSTInclusive", ckLineAmtInclusive.Checked, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrGSTCostInclusive", ckCostInclusive.Checked, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrDiscountAmt", 0, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "Sprid", "@sprid", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrModifyDate", "GetDate()", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrModifyUser", mdConst.glUsrName, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "bchid", _bchid, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrQty", -mdUtil.mdVal(lcdtList.Compute("SUM(gdRcvdtlQty)", "")), sUpdt)
        ' Expense documents always store 0. A return with no selection also stores 0. Any other
        ' case stores the combo index as it stands, so a receive with no selection stores -1.
        If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineExpenses Then
            mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRetunType", 0, sUpdt)
        Else
            If _Type = mdConst.enumRcvhdrLineType.RcvhdrLineReturn AndAlso cbReturnType.SelectedIndex = -1 Then
                mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRetunType", 0, sUpdt)
            Else
                mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRetunType", cbReturnType.SelectedIndex, sUpdt)
            End If
        End If

        ' The receipt string is the prefix followed by the reference id padded to six digits; for
        ' example, reference id 42 gives the prefix plus "000042".
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRcpStr", "@docPrefix + RIGHT('000000' + CAST(@grbuffhdrRefid AS varchar(6)), 6)", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrCreatedUser", mdConst.glUsrName, sUpdt)

        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrLineType", _Type, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrRefid", "@grbuffhdrRefid", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrid", "@grbuffhdrid", sUpdt, True)

        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrDateCreated", "GetDate()", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrSendRefID", clsCommon.GetUniqueNumber, sUpdt)

        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrVoidDate", "GetDate()", sUpdt, True)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrVoidUser", mdConst.glUsrName, sUpdt)
        mdDBUtil.mdDBInstString(sIns, sInsVal, "grbuffhdrVoidRefNo", txtRefid.Text.Trim, sUpdt)

        mdSqlTSql.mdSQLTransInsert(sSQLcmd, "TGRBuffHdr", sIns, sInsVal)
        'UPDATE TGdRcvHdr

        sIns = ""
        sInsVal = ""
        sUpdt = ""

        mdDBUtil.mdDBInstString(sIns, sInsVal, "gdRcvhdrVoidDate", "GetDate()", sUpdt, True)
        ' @docUserNameid is the batch variable that SQLGetDocName was given above.
        mdDBUtil.mdDBInstString(sIns, sInsVal, "gdRcvhdrVoidUserDocid", "@docUserNameid", sUpdt, True)
        ' This uses the same expression as grbuffhdrRcpStr, so the receipt's void reference equals
        ' the receipt string of the buffer document.
        mdDBUtil.mdDBInstString(sIns, sInsVal, "gdRcvhdrVoidRefNo", "@docPrefix + RIGHT('000000' + CAST(@grbuffhdrRefid AS varchar(6)), 6)", sUpdt, True)
        ' The update is limited to the receipt with this id in this branch.
        mdSqlTSql.mdSQLTransSet(sSQLcmd, "TGdRcvHdr", sUpdt, "gdRcvhdrid=" & _gdRcvHdrid & " and bchid=" & _bchid)
        sSQLcmd += " COMMIT TRANSACTION " + vbCrLf
        ' Because this select runs after the commit, the batch's scalar result is the new buffer
        ' header id.
        sSQLcmd += " Select @grbuffhdrid " + vbCrLf
        Try
            Using SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                SQLConn._nCmdTimeOut = 0
                vReturn = SQLConn.ExecuteScalar(sSQLcmd)
            End Using
            ' Only an Integer result counts as success; the lock-failure message is a string and
            ' falls to the message box below.
            If TypeOf vReturn Is Integer Then
                If vReturn > 0 Then
                    _gdRcvHdrid = 0
                    VoidBuffer = True
                Else
                    MsgBox(vReturn, MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(vReturn, MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ' A failure to connect or execute is shown here, and the method returns False.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        mdUtil.mdWait(False)
    End Function
End Class
