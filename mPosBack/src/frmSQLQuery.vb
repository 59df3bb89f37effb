' Provides an administrator form for running ad hoc SQL and a set of fixed database maintenance
' scripts, each tied to a button. Handlers build a query string and pass it to
' mdSqlComm.mdDBExecString, or to mdSQLFillData when the result is shown in the grid. They then
' show a message looked up through mdTools.mdGetLangString and log the action with
' mdConst.glUsrName. Many handlers follow the order confirm, back up, execute, report, log. The
' backup step goes through DoBackup, which shares the _bHasBackup flag so a backup is attempted at
' most once per form instance, and a False result aborts the action.
Imports System.IO

Public Class frmSQLQuery

    ''' <summary>
    ''' Set to True once DoBackup gets past its prompts; while True, DoBackup returns True at once,
    ''' so later actions on the same form instance run without another backup or prompt.
    ''' </summary>
    Private _bHasBackup As Boolean = False

    ''' <summary>
    ''' Executes the text typed in txtMsg as a non-query batch; blank or whitespace-only text does
    ''' nothing, and nothing runs if DoBackup returns False.
    ''' </summary>
    Private Sub btExecString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExecString.Click
        If (txtMsg.Text.Trim() = "") Then Return
        If (DoBackup("Exec String") = False) Then Return
        ' The success message appears only when mdDBExecString returns True, but the log line
        ' below is written in both cases and records the trimmed text.
        If (mdSqlComm.mdDBExecString(txtMsg.Text.Trim())) Then MsgBox(mdTools.mdGetLangString("Global", "ExecuteSuccessful", ""))
        clsCommon.LogException("frmSQLQuery.btExecFile.PerformClick : Username : " & mdConst.glUsrName & "Query : " & txtMsg.Text.Trim(), Nothing)
    End Sub

    ''' <summary>
    ''' Runs the typed text through mdSQLFillData into a fresh DataTable and binds that table to the
    ''' grid, after the same blank-text check and DoBackup step as btExecString.
    ''' </summary>
    Private Sub btFillData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFillData.Click
        If (txtMsg.Text.Trim() = "") Then Return
        If (DoBackup("Fill Data") = False) Then Return
        Dim dt As New DataTable()
        mdSqlComm.mdSQLFillData(txtMsg.Text.Trim(), dt, Nothing)
        ' Clears columns left from an earlier result before binding, so those columns do not stay
        ' in the view when the new table has a different shape.
        If GridView1.Columns.Count > 0 Then GridView1.Columns.Clear()
        gcView.DataSource = dt
        clsCommon.LogException("frmSQLQuery.btExecFile.PerformClick : Username : " & mdConst.glUsrName & "Query : " & txtMsg.Text.Trim(), Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds TStoItmMvg from TStoItmAcc, copying item id, moving average, cost price, branch,
    ''' reorder level and order quantity per row, after a Yes/No confirmation.
    ''' </summary>
    Private Sub btPatch1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPatch1.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToPatchDatabase", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        Dim szQuery As String = ""
        ' The truncate must come before the insert in the same batch, otherwise the copied rows
        ' would be added on top of the existing ones.
        szQuery &= " EXEC('TRUNCATE TABLE TStoItmMvg') ; " & vbCrLf
        szQuery &= " Insert into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) "
        szQuery &= " Select stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty from TStoItmAcc ; " & vbCrLf
        ' On failure the handler returns without the success message or the log entry.
        If (mdSqlComm.mdDBExecString(szQuery) = False) Then Return
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PatchSuccessful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btPatch1.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' The patch itself happens inside dlgPatchDocPrefix; this form only reports and logs when that
    ''' dialog closes with OK.
    ''' </summary>
    Private Sub btDocPrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDocPrefix.Click
        Dim dlg As New dlgPatchDocPrefix()
        If (dlg.ShowDialog(Me) = DialogResult.OK) Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PatchSuccessful", ""), MsgBoxStyle.OkOnly)
            clsCommon.LogException("frmSQLQuery.btDocPrefix.PerformClick : Username : " & mdConst.glUsrName, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Sets the moving average equal to the cost price for every row of TStoItmMvg, after
    ''' confirmation and DoBackup.
    ''' </summary>
    Private Sub btPatchCostPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPatchCostPrice.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToPatchCostPrice", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Patch Cost Price") = False) Then Return
        Dim szQuery As String = ""
        szQuery &= " UPDATE TStoItmMvg SET stoitmMvAvg=stoitmCostPrice "
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PatchSuccessful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btPatchCostPrice.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Lets the user pick a .txt file and sends its whole content to mdDBExecString as one batch;
    ''' cancelling the dialog returns without any change.
    ''' </summary>
    Private Sub btExecFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExecFile.Click
        Dim dlgOpenFile As New OpenFileDialog()
        Dim filePath As String
        Dim fileContent As String
        ' With RestoreDirectory False, the process current directory may be left at the folder the
        ' user browsed to.
        dlgOpenFile.RestoreDirectory = False
        dlgOpenFile.DefaultExt = "*.txt"
        dlgOpenFile.Filter = "TEXT File|*.txt"

        If dlgOpenFile.ShowDialog() = DialogResult.Cancel Then
            Return
        Else
            filePath = dlgOpenFile.FileName
            ' The full file text is both executed and, on success, written into the log line, so
            ' large scripts produce equally large log entries.
            fileContent = File.ReadAllText(filePath)
            If (mdSqlComm.mdDBExecString(fileContent)) Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ExecuteSuccessful", ""), MsgBoxStyle.OkOnly)
                clsCommon.LogException("frmSQLQuery.btExecFile.PerformClick : Username : " & mdConst.glUsrName & "Query : " & fileContent, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same confirmation text and backup label as btPatchCostPrice, but first fills in
    ''' missing cost prices before aligning the moving average.
    ''' </summary>
    Private Sub btPatchMvg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPatchMvg.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToPatchCostPrice", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Patch Cost Price") = False) Then Return
        Dim szQuery As String = ""
        ' Only rows whose cost price is 0 take the value from the TStoItmAcc row with the same
        ' item and branch; for example, a row with cost 0 whose matching account row has 5.50
        ' becomes 5.50, and if no match exists the subquery yields NULL.
        szQuery &= " UPDATE TStoItmMvg SET stoitmCostPrice=(SELECT stoitmCostPrice FROM TStoItmAcc where TStoItmAcc.stoitmid=TStoItmMvg.stoitmid AND TStoItmAcc.bchid=TStoItmMvg.bchid) WHERE stoitmCostPrice=0 " & vbCrLf
        ' Must run after the statement above so it copies the refreshed cost; in the example the
        ' moving average also becomes 5.50, and rows already equal are skipped by the WHERE
        ' clause.
        szQuery &= " UPDATE TStoItmMvg SET stoitmMvAvg = stoitmCostPrice WHERE stoitmMvAvg <> stoitmCostPrice  " & vbCrLf
        If (mdSqlComm.mdDBExecString(szQuery) = False) Then Return
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PatchSuccessful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btPatchMvg.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Recreates the default payment types with ids 1 to 20, after confirmation and DoBackup.
    ''' </summary>
    Private Sub btResetPymType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btResetPymType.Click
        Dim szQuery As String
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToResetPaymentType", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Reset Payment Type") = False) Then Return
        ' The XML literal with CDATA keeps the multi-line SQL readable, and .Value returns its raw
        ' text; each block inserts its id only when no row with that id exists, so existing rows
        ' are never changed and rerunning the script adds nothing new. Every inserted row takes
        ' bchid from the first TCompany row returned.
        szQuery = <a><![CDATA[

if(SELECT count(*) FROM TPymType WHERE pymtypeid=1)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(1,'Cash',1,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=2)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(2,'Credit Card',0,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=3)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(3,'Master Card',0,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=4)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(4,'Visa Card',0,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=5)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(5,'Diners Club',0,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=6)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(6,'JCB',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=7)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(7,'AMEX',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=8)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(8,'Cheque',0,1,1,1,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=9)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(9,'Mix',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,1,1,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=10)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(10,'Voucher',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=11)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(11,'Outlet',0,0,0,1,0,(SELECT TOP 1 bchid from TCompany),0,null,0,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=12)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(12,'Staff Meal',0,0,0,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=13)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(13,'Manager Meal',0,0,0,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=14)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(14,'ATM',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,1,0,0,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=15)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(15,'RM20',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,1,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=16)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(16,'RM50',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=17)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(17,'Entertainment Meal',0,0,0,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,0,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=18)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(18,'Deposit',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,1,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=19)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(19,'Invoice',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,1,0,1,0,0,'',0)
end
if(SELECT count(*) FROM TPymType WHERE pymtypeid=20)=0 begin
	Insert into TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill)
	VALUES(20,'Member Card',0,1,1,0,0,(SELECT TOP 1 bchid from TCompany),0,null,0,1,0,1,0,0,'',0)
end

        ]]></a>.Value
        ' A failed execution returns before the success message and log.
        If (mdSqlComm.mdDBExecString(szQuery) = False) Then Return
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ResetSuccessful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btResetPymType.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Sets the bchid column of every base table that has one to a new value entered by the user.
    ''' </summary>
    Private Sub btResetBchId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btResetBchId.Click
        Dim bchId As Int32
        Dim szInput As String = ""
        Dim szQuery As String = ""
        Dim szFormat As String
        ' InputBox returns an empty string when the user cancels or clears the box, and that ends
        ' the handler; the default shown is "0".
        szInput = InputBox("Please Enter New Branch ID.", "Change Branch ID", "0")
        If (szInput = "") Then Return
        Try
            ' CInt accepts numeric text and rounds fractions, so "7.6" becomes 8; text that cannot
            ' be converted or exceeds Int32 throws and is reported as an invalid branch id.
            bchId = CInt(szInput)
        Catch ex As Exception
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "InvalidBranchID", ""), MsgBoxStyle.OkOnly)
            Return
        End Try
        ' The backup is taken only after the input has parsed, so invalid input never triggers a
        ' backup.
        If (DoBackup("Change Branch ID") = False) Then Return
        szQuery = ""
        ' The script walks INFORMATION_SCHEMA.TABLES with a cursor and, for each base table that
        ' has a bchid column, runs a dynamic UPDATE setting it to the new id; when the new id is 0
        ' it also sets every non-null usrPassword in TUsrFingerPnt to NULL.
        szFormat = <a><![CDATA[

 Declare @tblname nvarchar(50)

 DECLARE TrnDtlCursor CURSOR FOR SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE'
 OPEN TrnDtlCursor  FETCH NEXT FROM TrnDtlCursor INTO @tblname
 WHILE @@FETCH_STATUS = 0 BEGIN  

 IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @tblname AND  COLUMN_NAME = 'bchid') BEGIN
	EXEC('UPDATE ' + @tblname + ' SET bchid={0}')
 END
 
 FETCH NEXT FROM TrnDtlCursor INTO @tblname END
 CLOSE TrnDtlCursor DEALLOCATE TrnDtlCursor 

 IF ({0}=0) BEGIN UPDATE TUsrFingerPnt SET usrPassword=NULL WHERE usrPassword IS NOT NULL END

        ]]></a>.Value
        ' String.Format fills both {0} places with the parsed integer; any literal brace later
        ' added to the template must be doubled or Format will throw.
        szQuery = String.Format(szFormat, bchId)
        ' A failed execution returns before the message and log; on success the log includes the
        ' new branch id.
        If (mdSqlComm.mdDBExecString(szQuery) = False) Then Return
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "BranchIDChangeSuccessful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btResetBchId.PerformClick : Username : " & mdConst.glUsrName & " New Branch ID : " & bchId, Nothing)
    End Sub

    ''' <summary>
    ''' Recomputes each transaction header cost as the sum of its detail costs, after confirmation
    ''' and DoBackup.
    ''' </summary>
    Private Sub btRecalCost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRecalCost.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToReCalculateCost", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Re-Calculate Cost") = False) Then Return
        Dim szQuery As String = ""
        ' Details match on both header id and branch; for example, details of 2.50 and 3.00 give
        ' 5.50, and a header with no details gets 0 through ISNULL instead of NULL.
        szQuery &= " UPDATE TTrnHdr SET trnhdrCost=ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE TTrnDtl.trnhdrid=TTrnHdr.trnhdrid and TTrnDtl.bchid=TTrnHdr.bchid),0) " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btRecalCost.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Empties TDOTrnHdr and TDOTrnDtl in one batch after confirmation and DoBackup.
    ''' </summary>
    Private Sub btClearDoTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClearDoTrans.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToClearBranchesTransferBuffer", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Clear Branches Transfer Buffer") = False) Then Return
        Dim szQuery As String = ""
        szQuery &= " TRUNCATE TABLE TDOTrnHdr " & vbCrLf
        szQuery &= " TRUNCATE TABLE TDOTrnDtl " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btClearDoTrans.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Sets comInt64 to 0 in the TCommon row with comid 139, after confirmation.
    ''' </summary>
    Private Sub btSyncDataDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSyncDataDownload.Click
        Dim szQuery As String
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToResetSyncDataDownload", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        szQuery = ""
        szQuery &= " UPDATE TCommon SET comInt64=0 WHERE comid=" & CStr(139) & " " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btSyncDataDownload.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Same as the download reset but for the TCommon row with comid 140.
    ''' </summary>
    Private Sub btSyncDataUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSyncDataUpload.Click
        Dim szQuery As String
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToResetSyncDataUpload", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        szQuery = ""
        szQuery &= " UPDATE TCommon SET comInt64=0 WHERE comid=" & CStr(140) & " " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btSyncDataUpload.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Empties TOdrHdr and TOdrDtl in one batch after confirmation and DoBackup.
    ''' </summary>
    Private Sub btClearOrderTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClearOrderTable.Click
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToClearOrderTable", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        If (DoBackup("Clear Order Table") = False) Then Return
        Dim szQuery As String = ""
        szQuery &= " TRUNCATE TABLE TOdrHdr " & vbCrLf
        szQuery &= " TRUNCATE TABLE TOdrDtl " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btClearOrderTable.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Returns False only when the user answers No to one of the two prompts; every other path
    ''' marks the backup as done and returns True.
    ''' </summary>
    Private Function DoBackup(ByRef szMsg As String) As Boolean
        Dim hasBackup = False
        ' Once a backup has been attempted on this form instance, later calls return True without
        ' prompting.
        If (_bHasBackup = True) Then Return True
        ' On a machine where clsCommon.IsServer returns False, the user is asked whether to
        ' continue; answering Yes still goes on to the backup step below.
        If (clsCommon.IsServer() = False) Then
            If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "ThisIsTerminalCannotPerformBackupDoYouWishToContinue", "") & szMsg & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return hasBackup
        End If
        ' The backup folder comes from the AutoBackupFolder registry value, with the work folder
        ' from clsCommon.GetWorkFolder as the default.
        Dim szPath As String = mdRegistry.mdRegGetLocalMachineString("AutoBackupFolder", clsCommon.GetWorkFolder())
        If (szPath = "") Then
            If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "WorkFolderNotFoundBackupFailedDoYouWishToContinue", "") & szMsg & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return hasBackup
        End If
        ' Makes sure the folder ends with a backslash before it is passed to the backup routine.
        If Not szPath.EndsWith("\") Then szPath &= "\"
        ' The flag is set and True returned whatever clsSQLBackupRestore.DoBackup returns.
        Dim szMsg1 = clsSQLBackupRestore.DoBackup("", szPath, "")
        _bHasBackup = True
        Return True
    End Function

    ''' <summary>
    ''' Applies mdTools.mdChgCulture to this form on load, passing the form type.
    ''' </summary>
    Private Sub frmSQLQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmSQLQuery))
    End Sub

    ''' <summary>
    ''' Blanks every non-empty trnpymInvNo in TTrnPym after confirmation; the prompt text here is a
    ''' fixed English string, not one looked up through mdGetLangString.
    ''' </summary>
    Private Sub btResetRevPayInvNo_Click(sender As Object, e As EventArgs) Handles btResetRevPayInvNo.Click
        Dim szQuery As String
        If (dlgMsgBox.ShowMsg(Me, "Are You Sure To Reset Revenue Invoice No?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        szQuery = ""
        szQuery &= " UPDATE TTrnPym SET trnpymInvNo='' WHERE trnpymInvNo<>'' " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery.btResetRevPayInvNo.PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub

    ''' <summary>
    ''' Replaces line breaks in menu item names with spaces; the button's own text is used in both
    ''' the prompt and the log entry.
    ''' </summary>
    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Dim szQuery As String
        If (dlgMsgBox.ShowMsg(Me, "Are You Sure To " & SimpleButton1.Text & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No) Then Return
        szQuery = ""
        ' The pair CR+LF is replaced first, then lone CR, then lone LF; for example, "A" CR LF "B"
        ' becomes "A B", whereas handling CR alone first would leave "A  B" with two spaces.
        szQuery &= " UPDATE TMnItem SET mnitmName=REPLACE(mnitmName, CHAR(13) + CHAR(10), ' ') " & vbCrLf
        szQuery &= " UPDATE TMnItem SET mnitmName=REPLACE(mnitmName, CHAR(13), ' ') " & vbCrLf
        szQuery &= " UPDATE TMnItem SET mnitmName=REPLACE(mnitmName, CHAR(10), ' ') " & vbCrLf
        mdSqlComm.mdDBExecString(szQuery)
        dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "Successful", ""), MsgBoxStyle.OkOnly)
        clsCommon.LogException("frmSQLQuery." & SimpleButton1.Text & ".PerformClick : Username : " & mdConst.glUsrName, Nothing)
    End Sub
End Class
