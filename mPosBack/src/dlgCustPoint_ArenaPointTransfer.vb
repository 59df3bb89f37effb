''' <summary>
''' Records a point transfer from one fixed source customer, found by matching its cstTel to a
''' constant, to a customer chosen through dlgCstListSel. btSelCust_Click sets _nCstid and the shown
''' name; OK_Button_Click calls Save, which checks the selection and amount, then builds one T-SQL
''' batch that inserts two mirrored TCstPoint rows inside a transaction held under an application
''' lock. The batch runs on the local or the cloud path depending on mdConst.gnBchid, and its final
''' SELECT decides whether success is reported. After a success the selection is cleared, so a
''' customer must be picked again before the next transfer.
''' </summary>
Public Class dlgCustPoint_ArenaPointTransfer
    Dim _nCstid As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Save shows its own messages, and the dialog stays open either way; after a success Save
        ' has already cleared the customer selection.
        If Me.Save = False Then
            Exit Sub
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstPym_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgCustPoint_ArenaPointTransfer))
    End Sub

    Private Function Save() As Boolean
        Dim szSQL As String
        Dim bRet As Boolean = False

        ' An id of 0 means nothing was selected; 1 is rejected as well.
        If _nCstid <= 1 Then
            MsgBox(mdTools.mdGetLangString("Global", "InvalidCustomer", ""))
            Return bRet
        End If

        ' Only a parsed amount of exactly zero stops the save here.
        If mdUtil.mdVal(Me.txtAdjPoint.Text) = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "PointCannotEmpty", "Transfer Point Cannot Empty"))
            Return bRet
        End If

        Dim szSQLVriable As String = ""
        Dim szSQLCommand As String = ""
        Dim szSQLValue As String = ""
        Dim szAllSQL As String = ""
        szSQL = ""

        Dim szArenaPointCardNo As String = "0100000001"

        szAllSQL = ""
        szAllSQL = szAllSQL & " declare @dbid int " & vbCrLf
        szAllSQL = szAllSQL & " declare @time DateTime " & vbCrLf
        szAllSQL = szAllSQL & " Declare @toCstRemarks varchar(80) " & vbCrLf
        szAllSQL = szAllSQL & " Declare @fromCstid int " & vbCrLf
        szAllSQL = szAllSQL & " Declare @fromCstName varchar(40) " & vbCrLf
        szAllSQL = szAllSQL & " begin transaction " & vbCrLf
        ' The exclusive, transaction-owned lock waits at most 10000 ms and is released at COMMIT
        ' or ROLLBACK, so only one batch at a time computes the max+1 id below.
        szAllSQL = szAllSQL & " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexCusPnt',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
        ' On lock failure the batch returns the localized text as its only result; that value is
        ' not an Integer, so Save takes the failure branch and shows it.
        szAllSQL = szAllSQL & " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        ' Worked example: if the highest cstpointid is 120, the source row gets 121, the target
        ' row gets 122, and the final SELECT returns 123.
        szAllSQL = szAllSQL & " SET @dbid=(ISNULL((Select max(cstpointid) From TCstPoint),0))+1 " & vbCrLf
        szAllSQL = szAllSQL & " SET @time=GETDATE() " & vbCrLf
        ' The source row's remarks record the receiver's phone and name.
        szAllSQL = szAllSQL & " SET @toCstRemarks=(SELECT cstTel + ' ' + cstName FROM TCst where cstid=" & _nCstid & " AND bchid=9999)" & vbCrLf
        ' If no customer has this cstTel in branch 9999, @fromCstid is NULL.
        szAllSQL = szAllSQL & " SET @fromCstid=(SELECT cstid FROM TCst where cstTel='" & szArenaPointCardNo & "' AND bchid=9999)" & vbCrLf
        szAllSQL = szAllSQL & " SET @fromCstName=(SELECT cstName FROM TCst where cstTel='" & szArenaPointCardNo & "' AND bchid=9999)" & vbCrLf


        szSQLVriable = ""
        szSQLCommand = ""
        szSQLValue = ""
        ' The last argument is True exactly where the value is one of the T-SQL variables declared
        ' above, and False for literal values.
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointid", "@dbid", szSQLValue, True)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstid", "@fromCstid", szSQLValue, True)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "trnhdrid", 0, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointDebit", 0, szSQLValue, False)
        ' The source customer's row carries the amount as a credit.
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCredit", mdUtil.mdVal(Me.txtAdjPoint.Text.Trim), szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCreateDate", "@time", szSQLValue, True)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointType", mdConst.enumCustomerPointType.TransferPoint, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCreateUser", mdConst.glUsrName, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "bchid", 9999, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointRcpNo", "", szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointRemarks", "@toCstRemarks", szSQLValue, True)
        ' Builds the TCstPoint INSERT from the gathered column and value strings against szAllSQL.
        mdSqlTSql.mdSQLTransInsert(szAllSQL, "TCstPoint", szSQLVriable, szSQLCommand)
        ' Advances the id so the target row does not reuse the source row's cstpointid.
        szAllSQL = szAllSQL & " SET @dbid=@dbid+1 " & vbCrLf

        'to Cst.
        szSQLVriable = ""
        szSQLCommand = ""
        szSQLValue = ""
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointid", "@dbid", szSQLValue, True)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstid", _nCstid, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "trnhdrid", 0, szSQLValue, False)
        ' The target row carries the same amount as a debit, mirroring the source row.
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointDebit", mdUtil.mdVal(Me.txtAdjPoint.Text.Trim), szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCredit", 0, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCreateDate", "@time", szSQLValue, True)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointType", mdConst.enumCustomerPointType.TransferPoint, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointCreateUser", mdConst.glUsrName, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "bchid", 9999, szSQLValue, False)
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointRcpNo", "", szSQLValue, False)
        ' Unlike the source row, the target's remarks come from the user's text.
        mdDBUtil.mdDBInstString(szSQLVriable, szSQLCommand, "cstpointRemarks", Me.txtRemarks.Text.Trim, szSQLValue, False)
        mdSqlTSql.mdSQLTransInsert(szAllSQL, "TCstPoint", szSQLVriable, szSQLCommand)
        szAllSQL = szAllSQL & " SET @dbid=@dbid+1 " & vbCrLf

        szAllSQL = szAllSQL & " COMMIT TRANSACTION " & vbCrLf
        ' After two increments @dbid is one past the last inserted id, so on success this value is
        ' always above zero.
        szAllSQL = szAllSQL & " SELECT @dbid " & vbCrLf
        Dim dtABC As DataTable
        Try
            dtABC = New DataTable
            ' Branch ids 9999 and 0 use the local connection; any other branch goes through the
            ' cloud fill.
            If mdConst.gnBchid = 9999 OrElse mdConst.gnBchid = 0 Then
                mdSqlComm.mdSQLFillData(szAllSQL, dtABC, Nothing)
            Else
                mdSqlComm.mdSQLFillDataByCloud(szAllSQL, dtABC, Nothing)
            End If

            ' Success needs an Integer above zero in the first cell; an empty result makes Rows(0)
            ' throw, which the Catch below handles.
            If TypeOf dtABC.Rows(0)(0) Is Integer AndAlso mdUtil.mdVal(dtABC.Rows(0)(0)) > 0 Then
                MsgBox("Point Transfer successful.", MsgBoxStyle.Information)
                ' Clearing the id and name forces a fresh pick before another transfer.
                _nCstid = 0
                Me.txtCstName.Text = ""
                bRet = True
            Else
                MsgBox("Transfer fails : " & dtABC.Rows(0)(0), MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            ' Any error is logged and shown, and bRet stays False.
            clsCommon.LogException("dlgCustPoint_ArenaPointTransfer.Save.Error : ", ex)
            MsgBox("Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try


        Return bRet

    End Function

    Private Sub btSelCust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelCust.Click
        Dim fDlg As New dlgCstListSel
        If fDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' The selection changes only on OK; cancelling the list keeps the previous customer.
            _nCstid = fDlg._id
            txtCstName.Text = fDlg._szCstName
        End If
    End Sub

End Class
