' Checks whether the database schema matches this build and, if not, backs the database up and
' upgrades it on a background worker while a modal wait dialog is shown. Run decides from a
' version query whether to update. The worker's DoWork makes the backup, then UpdateSQL runs the
' embedded resource scripts in order on one connection, stamps the schema version and calls
' UpdateSQL2 and the other repair routines, which rewrite data with generated T-SQL batches. The
' worker and the dialog share dWaitDlgBox and szError, so the dialog must exist before the worker
' starts. Many repairs depend on gnBchid, registry values or clsKeyCode.GetKeyCode, and several
' record in TCommon that they have run so later runs skip them.
Imports System.Data.SqlClient
Imports System.IO

Public Class clsUpdateSQL
    Implements IDisposable

    ''' <summary>
    ''' Set by the first Dispose call; any later call finds it True and does nothing more.
    ''' </summary>
    Private disposed As Boolean = False
    ''' <summary>
    ''' WithEvents wires the DoWork and RunWorkerCompleted handlers below; DoWork runs on a
    ''' thread-pool thread, which is why UpdateSQL's failure path reaches the dialog through Invoke.
    ''' </summary>
    Friend WithEvents bgwkCreateBackup As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Assigned in Run just before the worker starts; UpdateSQL and RunWorkerCompleted both use it,
    ''' so it must be assigned before RunWorkerAsync.
    ''' </summary>
    Private dWaitDlgBox As dlgWaitDlgBox
    ''' <summary>
    ''' Starts empty; RunWorkerCompleted passes whatever it holds to the dialog's RunComplete.
    ''' </summary>
    Public szError As String = ""

    ''' <summary>
    ''' Its signature matches dWaitDlgBox.CallBack_Msg so UpdateSQL can send progress text through a
    ''' delegate; the second argument is always passed empty here.
    ''' </summary>
    Private Delegate Sub CallBack_Msg(ByVal data As String, ByVal szPrevData As String)

#Region " Destructors "

    ''' <summary>
    ''' Usual dispose pattern: the flag is set through the overload, then finalization is suppressed
    ''' for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            disposed = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Returns True when the database is already current, or when the update was started and the
    ''' wait dialog has closed. Returns False after Application.Exit when the check query fails,
    ''' when the user cancels, or when the database needs a newer program.
    ''' </summary>
    Public Function Run() As Boolean
        ' Runs before the check, so a newer program version is written to TCommon even when no
        ' schema update follows.
        UpdateVersion()

        Dim ret As Boolean
        Dim dtblCheck As New DataTable
        ' The number 1437 fills the resource query's placeholder; UpdateSQL stamps the version
        ' with the same number through SQL_UPDATE_REQ_Update, so both places must change together
        ' to keep the check and the stamp in step.
        Dim szSQL As String = String.Format(My.Resources.SQL_UPDATE_REQ, 1437)
        ret = mdSqlComm.mdSQLFillData(szSQL, dtblCheck, Nothing)
        ' A failed check query ends the program without any message from this method.
        If ret = False Then
            Application.Exit()
            Return False
        End If
        ' The first cell of the first row chooses the case: 0 returns at once, 1 asks the user and
        ' 2 refuses. Any other value falls through to the update below. An empty result makes this
        ' indexing throw.
        If dtblCheck.AsEnumerable()(0)(0) = 0 Then ' match version
            Return True
        ElseIf dtblCheck.AsEnumerable()(0)(0) = 1 Then
            ' OK goes on to the backup and update; Cancel exits the application.
            If MsgBox("New version found. Want to update? It will take few minutes to update. ", MsgBoxStyle.Information + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Application.Exit()
                Return False
            End If
        ElseIf dtblCheck.AsEnumerable()(0)(0) = 2 Then
            MsgBox("Version Not Match. Pls Use an updated version.", MsgBoxStyle.Exclamation)
            Application.Exit()
            Return False
        End If

        ' The dialog is created before RunWorkerAsync because the worker's progress and completion
        ' calls go to it; ShowDialog then blocks this method until the dialog closes.
        dWaitDlgBox = New dlgWaitDlgBox()
        bgwkCreateBackup.RunWorkerAsync()
        dWaitDlgBox.ShowDialog()
        Return True
    End Function

    ''' <summary>
    ''' Reads the stored version from TCommon comid 10. Only when gnBchid is 0 is it compared with
    ''' the program version, and it is raised when the program is newer.
    ''' </summary>
    Private Sub UpdateVersion()
        If gnBchid <> 0 Then Return
        Dim szVersion As String = mdTools.mdGetVersion
        Dim szCompanyVersion As String
        Dim szSQL As String = " SELECT comString FROM TCommon WHERE comid=" & 10
        szCompanyVersion = mdSQLTransEndRet(szSQL)
        ' Versions are compared by removing the dots and reading the digits as one number through
        ' mdVal: 1.2.3 becomes 123 and 1.2.4 becomes 124, so the latter counts as newer.
        Dim nVersion As Integer = mdVal(szVersion.Replace(".", ""))
        Dim nCompanyVersion As Integer = mdVal(szCompanyVersion.Replace(".", ""))

        ' This check only raises the stored version; it never lowers it.
        If nVersion > nCompanyVersion Then
            mdDBExecString(" UPDATE TCommon SET comString='" & szVersion & "' WHERE comid=" & 10)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The backup comes first, so a copy of the database exists before
    ''' any update script changes it.
    ''' </summary>
    Private Sub bgwkCreateBackup_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkCreateBackup.DoWork
        Dim szTargetDir As String = mdRegistry.mdRegGetLocalMachineString("AutoBackupFolder", clsCommon.GetWorkFolder)
        ' A trailing backslash is added so DoBackup gets a folder path; an empty setting stays
        ' empty.
        If szTargetDir <> "" AndAlso Right(szTargetDir, 1) <> "\" Then szTargetDir += "\"
        Dim szBackup As String = clsSQLBackupRestore.DoBackup("", szTargetDir, "")
        UpdateSQL()
    End Sub

    ''' <summary>
    ''' Raised after DoWork returns, or after it throws; it passes szError to the dialog through
    ''' RunComplete.
    ''' </summary>
    Private Sub bgwkCreateBackup_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkCreateBackup.RunWorkerCompleted
        dWaitDlgBox.RunComplete(szError)
    End Sub

    ''' <summary>
    ''' Applies every embedded script in array order on one open connection, then stamps the version
    ''' and runs the data repairs. The array order is the upgrade order, so a new script must be
    ''' placed where it needs to run relative to the others.
    ''' </summary>
    Private Sub UpdateSQL()
        Dim dt As New DataTable
        Dim arrSQL As String() = {
            My.Resources.SQL_FIX_COMPANY,
            My.Resources.SQL_UPDATE_01,
            My.Resources.SQL_UPDATE_02,
            My.Resources.SQL_UPDATE_03,
            My.Resources.SQL_UPDATE_04,
            My.Resources.SQL_UPDATE_05,
            My.Resources.SQL_UPDATE_06,
            My.Resources.SQL_UPDATE_07,
            My.Resources.SQL_UPDATE_08,
            My.Resources.SQL_UPDATE_09,
            My.Resources.SQL_UPDATE_10,
            My.Resources.SQL_UPDATE_11,
            My.Resources.SQL_UPDATE_12,
            My.Resources.SQL_UPDATE_13,
            My.Resources.SQL_UPDATE_14,
            My.Resources.SQL_UPDATE_16,
            My.Resources.SQL_UPDATE_17,
            My.Resources.SQL_UPDATE_18,
            My.Resources.SQL_UPDATE_19,
            My.Resources.SQL_UPDATE_20,
            My.Resources.SQL_UPDATE_21,
            My.Resources.SQL_UPDATE_22,
            My.Resources.SQL_UPDATE_23,
            My.Resources.SQL_UPDATE_24,
            My.Resources.SQL_UPDATE_25,
            My.Resources.SQL_UPDATE_26,
            My.Resources.SQL_UPDATE_27,
            My.Resources.SQL_UPDATE_28,
            My.Resources.SQL_UPDATE_29,
            My.Resources.SQL_UPDATE_30,
            My.Resources.SQL_UPDATE_31,
            My.Resources.SQL_UPDATE_32,
            My.Resources.SQL_UPDATE_33,
            My.Resources.SQL_UPDATE_34,
            My.Resources.SQL_UPDATE_35,
            My.Resources.SQL_UPDATE_36,
            My.Resources.SQL_UPDATE_37,
            My.Resources.SQL_UPDATE_38,
            My.Resources.SQL_UPDATE_39,
            My.Resources.SQL_UPDATE_40,
            My.Resources.SQL_UPDATE_41,
            My.Resources.SQL_UPDATE_42_1,
            My.Resources.SQL_UPDATE_42_2,
            My.Resources.SQL_UPDATE_42_3,
            My.Resources.SQL_UPDATE_42_4,
            My.Resources.SQL_UPDATE_45,
            My.Resources.SQL_UPDATE_46,
            My.Resources.SQL_UPDATE_47,
            My.Resources.SQL_UPDATE_48,
            My.Resources.SQL_UPDATE_50,
            My.Resources.SQL_UPDATE_51,
            My.Resources.SQL_UPDATE_52,
            My.Resources.SQL_UPDATE_53,
            My.Resources.SQL_UPDATE_54,
            My.Resources.SQL_UPDATE_55,
            My.Resources.SQL_UPDATE_56,
            My.Resources.SQL_UPDATE_57,
            My.Resources.SQL_UPDATE_58,
            My.Resources.SQL_UPDATE_59,
            My.Resources.SQL_UPDATE_60,
            My.Resources.SQL_UPDATE_61,
            My.Resources.SQL_UPDATE_62,
            My.Resources.SQL_UPDATE_63,
            My.Resources.SQL_UPDATE_64,
            My.Resources.SQL_UPDATE_65,
            My.Resources.SQL_UPDATE_66,
            My.Resources.SQL_UPDATE_67,
            My.Resources.SQL_UPDATE_68,
            My.Resources.SQL_UPDATE_69,
            My.Resources.SQL_UPDATE_70,
            My.Resources.SQL_UPDATE_71,
            My.Resources.SQL_UPDATE_72,
            My.Resources.SQL_UPDATE_73,
            My.Resources.SQL_UPDATE_74,
            My.Resources.SQL_UPDATE_75,
            My.Resources.SQL_UPDATE_76,
            My.Resources.SQL_UPDATE_77,
            My.Resources.SQL_UPDATE_78,
            My.Resources.SQL_UPDATE_79,
            My.Resources.SQL_UPDATE_80,
            My.Resources.SQL_UPDATE_81,
            My.Resources.SQL_UPDATE_82,
            My.Resources.SQL_UPDATE_83,
            My.Resources.SQL_UPDATE_84,
            My.Resources.SQL_UPDATE_85,
            My.Resources.SQL_UPDATE_C2B,
            My.Resources.SQL_UPDATE_86,
            My.Resources.SQL_UPDATE_87,
            My.Resources.SQL_UPDATE_VIEW,
            My.Resources.SQL_TRIGGERS,
            My.Resources.SQL_SYNC_CTRL,
            My.Resources.SQL_SYNC_COMMON,
            My.Resources.SQL_INDEXING
            }

        Dim szSQL As String    'update SQL
        Dim sqlcomm As SqlCommand
        Dim cbMsg As CallBack_Msg
        ' The connection is opened once and reused by every script and by the version stamp.
        Dim sqlConn As New SqlConnection(mdGetSQLConnectString)

        sqlConn.Open()
        For i As Integer = 0 To arrSQL.Length - 1
            szSQL = arrSQL(i)

            sqlcomm = New SqlCommand(szSQL, sqlConn)
            ' CommandTimeout is in seconds; 45000 s is 12.5 hours, so long scripts are not cut
            ' off.
            sqlcomm.CommandTimeout = 45000
            ' mdWait brackets each script; the catch turns it off before showing the error.
            mdWait(True)
            Try
                ' Each script is a separate command, so scripts that ran before a failing one stay
                ' applied.
                sqlcomm.ExecuteNonQuery()

            Catch ex As Exception
                mdWait(False)
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                ' On a failed script the rest of the scripts and the version stamp are skipped.
                ' The next start therefore still finds the schema needing an update.
                ' The application ends on the dialog's thread: Mono's Application.Exit disposes the open
                ' forms on the calling thread, and a dialog disposed from this worker never finishes closing.
                dWaitDlgBox.Invoke(New MethodInvoker(AddressOf Application.Exit))
                Exit Sub
            End Try
            sqlcomm.Dispose()
            mdWait(False)
            ' Invoking the delegate directly runs dWaitDlgBox.CallBack_Msg synchronously on this
            ' worker thread.
            cbMsg = New CallBack_Msg(AddressOf dWaitDlgBox.CallBack_Msg)
            ' The index is zero-based: with 3 scripts the messages read 0, 1 and 2 of 3.
            cbMsg.Invoke("Update No." & i & " of " & arrSQL.Length, "")
        Next

        'update sql version
        szSQL = String.Format(My.Resources.SQL_UPDATE_REQ_Update, 1437)
        ' Reached only when every script succeeded, so the stamp never marks a partly upgraded
        ' schema.
        sqlcomm = New SqlCommand(szSQL, sqlConn)
        mdWait(True)
        ' There is no handler here; a failure in the stamp or in the repairs below leaves DoWork
        ' with the exception, and RunWorkerCompleted still runs.
        sqlcomm.ExecuteNonQuery()
        sqlcomm.Dispose()

        ' These repairs run after the stamp, so a failure in them does not undo it.
        UpdateSQL2()
        UpdateCostForCalmeRix()
        CheckDepositBill()

        ' Reindexing comes last, after every data rewrite above.
        clsCommon.ReindexDatabase(False, False)

        mdWait(False)
    End Sub

    ''' <summary>
    ''' Builds one large T-SQL batch of data repairs, with gnBchid and registry settings pasted in
    ''' as literals, and runs it. It then calls the smaller repair routines and key-code-specific
    ''' scripts in a fixed order. A failure in one of the later CDATA batches is logged and ends the
    ''' method, leaving earlier changes in place.
    ''' </summary>
    Private Sub UpdateSQL2()
        ''Updating Begin
        Dim szSQL As String = ""

        ' The element name only provides an XElement to hold CDATA; XCData serves as a multi-line
        ' string literal, and Value returns the raw SQL text.
        Dim ns As System.Xml.Linq.XNamespace = ""
        Dim name As System.Xml.Linq.XName = ns.GetName("a")

        ' Variables are declared once for the whole batch; @count and @id are reused by several
        ' blocks further down.
        szSQL += " DECLARE @docPrefix nvarchar(10) " & vbCrLf
        szSQL += " DECLARE @count int " & vbCrLf
        szSQL += " DECLARE @id int" & vbCrLf
        szSQL += " DECLARE @tblname nvarchar(50)" & vbCrLf
        szSQL += " DECLARE @tmp int" & vbCrLf

        szSQL += " DECLARE @NumberRecords int " & vbCrLf
        szSQL += " DECLARE @RowCount int " & vbCrLf
        szSQL += " DECLARE @trnhdrid int " & vbCrLf
        szSQL += " DECLARE @trndtlid int " & vbCrLf

        ' Visits every base table; each table with a bchid column has that column forced to this
        ' database's gnBchid.
        szSQL += " DECLARE TrnDtlCursor CURSOR FOR SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE='BASE TABLE'" & vbCrLf
        szSQL += " OPEN TrnDtlCursor " & " FETCH NEXT FROM TrnDtlCursor INTO @tblname" & vbCrLf
        szSQL += " WHILE @@FETCH_STATUS = 0 BEGIN " & " " & vbCrLf
        ' TDOTrnHdr and TDOTrnDtl are skipped here (@tmp is only a placeholder assignment); when
        ' gnBchid is neither 0 nor 9999, their bchid is set from TStoIssHdr further down.
        szSQL += " IF @tblname='TDOTrnHdr' OR @tblname='TDOTrnDtl' BEGIN " & vbCrLf
        szSQL += "   SET @tmp=1 " & vbCrLf
        szSQL += " END ELSE BEGIN " & vbCrLf
        szSQL += "   IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @tblname AND  COLUMN_NAME = 'bchid') BEGIN" & vbCrLf
        ' Example with gnBchid 3: EXEC('UPDATE TUser SET bchid=3 WHERE bchid<>3 or bchid is
        ' null'). The null test is needed because bchid<>3 is not true for a null.
        szSQL += "       EXEC('UPDATE ' + @tblname + ' SET bchid=" & gnBchid & " WHERE bchid<>" & gnBchid & " or bchid is null')" & vbCrLf
        szSQL += "   END" & vbCrLf
        szSQL += " END " & vbCrLf
        szSQL += " FETCH NEXT FROM TrnDtlCursor INTO @tblname END" & vbCrLf
        szSQL += " CLOSE TrnDtlCursor DEALLOCATE TrnDtlCursor " & vbCrLf

        ' A receipt string is the prefix plus the id padded to 8 digits: prefix R and trnhdrRcpid
        ' 42 give R00000042. Only type 1 headers that have no string yet are filled.
        szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & enumTCommon.DocPrefixReceipt & ")" & vbCrLf
        szSQL += " Update TTrnhdr SET trnhdrRcpStr=@docPrefix + RIGHT('00000000' + CAST(trnhdrRcpid AS varchar(8)), 8) where trnhdrType=1 and trnhdrRcpStr is null" & vbCrLf

        ' When exactly two company rows exist, the one with cmpid 1 is deleted; with one or three
        ' rows, nothing is deleted.
        szSQL += " SET @count=(SELECT count(*) from TCompany);" & vbCrLf
        szSQL += " if(@count=2) begin delete TCompany where cmpid=1; end; " & vbCrLf

        ' A missing tax account is filled from the tax flag: 1 for taxed items, 2 for untaxed
        ' ones.
        szSQL += " UPDATE TMnItem SET gstaccid=1 where (gstaccid is null or gstaccid=0) and mnitmGovTax=1 " & vbCrLf
        szSQL += " UPDATE TMnItem SET gstaccid=2 where (gstaccid is null or gstaccid=0) and mnitmGovTax=0 " & vbCrLf
        ' Price rows without a price category get '-', and rows that have a category but an empty
        ' name take the name from TMnPrice.
        szSQL += " UPDATE TMapItmPrice SET mapItmPriceCatName='-' where mnPriceid=0 AND mapItmPriceCatName<>'-' " & vbCrLf
        szSQL += " UPDATE TMapItmPrice SET mapItmPriceCatName=(SELECT mnPriceName FROM TMnPrice WHERE TMnPrice.mnPriceid=TMapItmPrice.mnPriceid) where mnPriceid>0 AND mapItmPriceCatName='' " & vbCrLf
        ' Rows with no matching menu item have a null b.ktnid, fail the <> test and keep their
        ' kitchen.
        szSQL += " UPDATE a SET a.ktnid=b.ktnid FROM TMapItmPrice as a left join TMnItem as b ON a.mnitmid=b.mnitmid AND a.bchid=b.bchid WHERE a.ktnid<>b.ktnid " & vbCrLf
        ' Type 2 stock items are made unsellable and get no service charge.
        szSQL += " UPDATE TStoItmAcc set stoitmCanSell=0 Where stoitmType=2 AND stoitmCanSell<>0; " & vbCrLf
        szSQL += " UPDATE TStoItmAcc set stoitmSvcChg=0 Where stoitmType=2 AND stoitmSvcChg<>0; " & vbCrLf
        ' Unit 0 is replaced by the first TUnit row; when TUnit is empty the subquery yields null.
        szSQL += " UPDATE TStoItmAcc set stoitmUnitID=(SELECT TOP 1 unitID FROM TUnit) Where stoitmUnitID=0; " & vbCrLf
        szSQL += " UPDATE TTrnHdr set trnhdrServicePercent=0 Where trnhdrServicePercent=99; " & vbCrLf
        szSQL += " UPDATE TTrnHdr set trnhdrTaxPercent=0 Where trnhdrTaxPercent=99; " & vbCrLf
        szSQL += " UPDATE TTrnPym set pymtypeid=trnpymType where pymtypeid is null; " & vbCrLf
        szSQL += " UPDATE TUser set usrLevel2=0 Where usrLevel2 IS NULL; " & vbCrLf
        szSQL += " UPDATE TUser set usrRptLevel2=0 Where usrRptLevel2 IS NULL; " & vbCrLf
        szSQL += " UPDATE TStoTrans SET StoTransIsNegBal=0 WHERE StoTransIsNegBal is null; " & vbCrLf
        ' Commission is a percentage of the line when mnitmTypeCommissionPercent is 1, otherwise a
        ' fixed amount per unit: a line of 50 at 10 gives 5, and 10 per unit with qty 3 gives 30.
        ' Only lines whose commission is still null are filled.
        szSQL += " UPDATE a SET a.trndtlCommission=CASE WHEN b.mnitmTypeCommissionPercent=1 THEN ((a.trndtlLineAmt/100)*b.mnitmCommission) ELSE (b.mnitmCommission*a.trndtlQty) END  FROM TTrnDtl as a left join TMnItem as b on a.mnitmid=b.mnitmid AND a.bchid=b.bchid where a.trndtlCommission IS NULL and a.mnitmid>0 " & vbCrLf
        ' For this key code a null scheme type is left as it is; C2B_PointNotGive, called later
        ' for the same key code, picks its headers by trnhdrCstSchType=0 through VTrnHdr.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
        Else
            szSQL += " UPDATE TTrnHdr set trnhdrCstSchType=0 Where trnhdrCstSchType is null; " & vbCrLf
        End If
        szSQL += " UPDATE TTrnHdr set trnhdrPymType=0 Where trnhdrPymType<>0 AND trnhdrType IN (" & 4 & "," & 8 & "); " & vbCrLf
        ' DISCOUNT and EXTRA CHARGES get purchase tax id 12 and are made service-charged and
        ' hidden, the same values SaveInitItem gives them when it creates them.
        szSQL += " UPDATE TStoItmAcc SET stoitmGSTPchid=12 where  stoitmcode='DISCOUNT' and stoitmGSTPchid is null " & vbCrLf
        szSQL += " UPDATE TStoItmAcc SET stoitmGSTPchid=12 where  stoitmcode='EXTRA CHARGES' and stoitmGSTPchid is null " & vbCrLf
        szSQL += " Update TStoItmAcc SET stoitmSvcChg=1 WHERE stoitmCode=N'EXTRA CHARGES' and stoitmSvcChg=0 " & vbCrLf
        szSQL += " Update TStoItmAcc SET stoitmSvcChg=1 WHERE stoitmCode=N'DISCOUNT' and stoitmSvcChg=0 " & vbCrLf
        szSQL += " Update TStoItmAcc SET stoitmHide=1 WHERE stoitmCode=N'EXTRA CHARGES' and stoitmHide=0 " & vbCrLf
        szSQL += " Update TStoItmAcc SET stoitmHide=1 WHERE stoitmCode=N'DISCOUNT' and stoitmHide=0 " & vbCrLf
        szSQL += " Update TPymType set pymtypeAccCode=N'' Where pymtypeAccCode is null; " & vbCrLf
        szSQL += " Update TPymType set pymtypeSignBill=0 Where pymtypeSignBill is null; " & vbCrLf
        ' A system-control flag is set only where the id and the name both match, so a renamed
        ' payment type keeps its flag unchanged.
        szSQL += " Update TPymType set pymtypeIsSystemCtrl=1 Where pymtypeid=1 AND pymtypeIsSystemCtrl=0 AND pymtypeName=N'Cash'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeIsSystemCtrl=1 Where pymtypeid=9 AND pymtypeIsSystemCtrl=0 AND pymtypeName=N'Mix'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeIsSystemCtrl=1 Where pymtypeid=18 AND pymtypeIsSystemCtrl=0 AND pymtypeName=N'Deposit'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeIsSystemCtrl=1 Where pymtypeid=19 AND pymtypeIsSystemCtrl=0 AND pymtypeName=N'Invoice'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeIsSystemCtrl=1 Where pymtypeid=20 AND pymtypeIsSystemCtrl=0 AND pymtypeName=N'Member Card'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeAllowMultipym=1 Where pymtypeAllowMultipym=0 AND pymtypeName=N'Redeem'; " & vbCrLf
        szSQL += " Update TPymType set pymtypeGovTax=1 Where pymtypeGovTax=0; " & vbCrLf
        szSQL += " Update TPymType set pymtypeSvcTax=1 Where pymtypeSvcTax=0; " & vbCrLf
        szSQL += " UPDATE TPymType SET pymtypeOthersText='' WHERE pymtypeOthersText is null; " & vbCrLf
        szSQL += " UPDATE TPymType SET pymtypeCardPrefixNo='' WHERE pymtypeCardPrefixNo is null; " & vbCrLf
        szSQL += " UPDATE TPymType SET pymtypeShowCardName=0 WHERE pymtypeShowCardName is null; " & vbCrLf
        ' Each of the two items gets TStoItmMvg rows copied from TStoItmAcc only when it has none;
        ' the copy covers every branch row with that code.
        szSQL += " IF (SELECT COUNT(*) FROM TStoItmMvg WHERE stoitmid IN (SELECT stoitmid FROM TStoItmAcc WHERE stoitmcode='DISCOUNT'))=0 BEGIN " & vbCrLf
        szSQL += "   INSERT INTO TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) " & vbCrLf
        szSQL += "   SELECT stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty FROm TStoItmAcc WHERE stoitmcode='DISCOUNT' " & vbCrLf
        szSQL += " END " & vbCrLf
        szSQL += " IF (SELECT COUNT(*) FROM TStoItmMvg WHERE stoitmid IN (SELECT stoitmid FROM TStoItmAcc WHERE stoitmcode='EXTRA CHARGES'))=0 BEGIN " & vbCrLf
        szSQL += "   INSERT INTO TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) " & vbCrLf
        szSQL += "   SELECT stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty FROm TStoItmAcc WHERE stoitmcode='EXTRA CHARGES' " & vbCrLf
        szSQL += " END " & vbCrLf
        ' Stock movement dates are aligned to the document date of the view row each movement
        ' points at (VGdRcvFull, VStoAdtDtl, VStoIssDtl), matched by detail id and branch.
        szSQL += " UPDATE a SET a.StoTransCreateDate=b.gdRcvhdrDocDate " & vbCrLf
        szSQL += " FROM  TStoTrans as a left join VGdRcvFull as b ON a.gdRcvdtlid=b.gdRcvdtlid AND a.bchid=b.bchid " & vbCrLf
        szSQL += " WHERE a.StoTransCreateDate<>b.gdRcvhdrDocDate AND a.gdRcvdtlid>0 " & vbCrLf
        szSQL += " UPDATE a SET a.StoTransCreateDate=b.stoadthdrDocDate " & vbCrLf
        szSQL += " FROM  TStoTrans as a left join VStoAdtDtl as b ON a.stoadjid=b.stoadtdtlid AND a.bchid=b.bchid " & vbCrLf
        szSQL += " WHERE a.StoTransCreateDate<>b.stoadthdrDocDate AND a.stoadjid>0 " & vbCrLf
        szSQL += " UPDATE a SET a.StoTransCreateDate=b.stoisshdrDocDate " & vbCrLf
        szSQL += " FROM  TStoTrans as a left join VStoIssDtl as b ON a.stoissdtlid=b.stoissdtlid AND a.bchid=b.bchid " & vbCrLf
        szSQL += " WHERE a.StoTransCreateDate<>b.stoisshdrDocDate AND a.stoissdtlid>0 " & vbCrLf

        ' With gnBchid 0 or 9999, usrPassword in TUsrFingerPnt is cleared. Any other branch
        ' instead takes bchid for TDOTrnHdr and TDOTrnDtl from the TStoIssHdr row with the same
        ' reference number.
        If gnBchid = 0 OrElse gnBchid = 9999 Then
            szSQL += " UPDATE TUsrFingerPnt SET usrPassword=NULL WHERE usrPassword IS NOT NULL " & vbCrLf
        Else
            szSQL += " UPDATE a SET a.bchid=b.stoisshdrBchid " & vbCrLf
            szSQL += " FROM TDOTrnHdr as a left join TStoIssHdr as b on a.dotrnhdrRefDocNo=b.stoisshdrRefDocNo " & vbCrLf
            szSQL += " WHERE a.bchid <> b.stoisshdrBchid And b.stoisshdrRefDocNo Is Not null " & vbCrLf

            szSQL += " UPDATE a SET a.bchid=b.stoisshdrBchid " & vbCrLf
            szSQL += " FROM TDOTrnDtl as a left join TStoIssHdr as b on a.dotrnhdrRefDocNo=b.stoisshdrRefDocNo " & vbCrLf
            szSQL += " WHERE a.bchid <> b.stoisshdrBchid And b.stoisshdrRefDocNo Is Not null " & vbCrLf
        End If

        ' For this key code the cash-customer, payment-type and branch-info repairs below are all
        ' skipped.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
        Else
            ' Customer id 1 of this branch must be a cash customer. If it is not and transactions
            ' use it, the customer and its transactions move to the next free id (MAX+1, e.g. 58
            ' when the highest is 57). Any row left at id 1 is deleted and a fresh CASH row
            ' inserted.
            szSQL += " IF(Select count(*) from TCst where cstid=1 and bchid=" & gnBchid & " and (cstName='cash' or cstName='CASH'))=0 BEGIN " & vbCrLf
            szSQL += "   IF(Select count(*) from TTrnHdr where cstid=1 and bchid=" & gnBchid & ")>0 BEGIN " & vbCrLf
            szSQL += "       SET @count=ISNULL((SELECT MAX(cstid) from TCst where bchid=" & gnBchid & "),0)+1 " & vbCrLf
            szSQL += "       UPDATE TCst SET cstid=@count where cstid=1 and bchid=" & gnBchid & vbCrLf
            szSQL += "       UPDATE TTrnHdr SET cstid=@count where cstid=1 and bchid=" & gnBchid & vbCrLf
            szSQL += "       DELETE From TCst where cstid=1 and bchid=" & gnBchid & vbCrLf
            szSQL += "   END ELSE BEGIN " & vbCrLf
            szSQL += "       DELETE From TCst where cstid=1 and bchid=" & gnBchid & vbCrLf
            szSQL += "   END " & vbCrLf
            ' The new CASH row takes bchid from the first TCompany row and debtor code 300-00001.
            szSQL += "   INSERT INTO TCst(cstDispName,cstName,cstIC,cstTel,cstSMS,cstDateCreated,cstActive,cstMemo,cstBirthday,cstLastModifiedDate,cstAddr1,cstAddr2,cstAddr3,cstAddr4,cstAddr5,cstAddr6,cstAddr7, "
            szSQL += "         cstMale,cstLastModifiedUser,cstCitizen,cstCreatedUser,cstEmail,cstRace,cmpid,bchid,cstSyncFlag,cstSyncTime,cstid,cstCardNum,cstPassword,cstCmpRegNo,cstPriceGroup,cstGSTNo,cstDebtorCode,cstType) "
            szSQL += "   VALUES('CASH','CASH','','','',GETDATE(),1,'',NULL,GETDATE(),'','','','','','','',1,'Admin','','Admin','','',NULL,(SELECT Top 1 bchid from TCompany),0,NULL,1,'',NULL,'',0,'','300-00001',0) " & vbCrLf
            szSQL += " END " & vbCrLf
            ' Duplicate payment-type ids are collapsed: one row is copied to id 10000, all rows
            ' with the id are deleted, and the copy is renamed back, leaving a single row. This
            ' relies on no real row having id 10000.
            szSQL += " DECLARE PymTypeCursor CURSOR FOR select pymtypeid from TPymType group by pymtypeid having count(*)>1" & vbCrLf
            szSQL += " OPEN PymTypeCursor " & " FETCH NEXT FROM PymTypeCursor INTO @id" & vbCrLf
            szSQL += " WHILE @@FETCH_STATUS = 0 BEGIN " & " " & vbCrLf
            szSQL += " " & vbTab & "INSERT INTO TPymType(pymtypeid,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill,pymtypeIsSystemCtrl)" & vbCrLf
            szSQL += " " & vbTab & "SELECT TOP 1 10000,pymtypeName,pymtypeOpenDrw,pymtypeGovTax,pymtypeSvcTax,pymtypeActive,cmpid,bchid,pymtypeSyncFlag,pymtypeSyncTime,pymtypeAllowMultipym,pymtypeInternalUse,pymtypeValue,pymtypeExFee,pymtypeExpenses,pymtypeCash,pymtypeAccCode,pymtypeSignBill,pymtypeIsSystemCtrl FROM TPymType WHERE pymtypeid=@id " & vbCrLf
            szSQL += " " & vbTab & "DELETE FROM TPymType WHERE pymtypeid=@id " & vbCrLf
            szSQL += " " & vbTab & "UPDATE TPymType SET pymtypeid=@id WHERE pymtypeid=10000" & vbCrLf
            szSQL += " FETCH NEXT FROM PymTypeCursor INTO @id END" & vbCrLf
            szSQL += " CLOSE PymTypeCursor DEALLOCATE PymTypeCursor " & vbCrLf
            ' Only for gnBchid 0: a TBchInfo row for bchid 0 named ALL is added when it is
            ' missing; otherwise, rows coded Branch have their name and code cleared.
            If gnBchid = 0 Then
                szSQL += " IF(Select count(*) from TBchInfo where bchid=" & gnBchid & ")=0 BEGIN " & vbCrLf
                szSQL += "   INSERT INTO dbo.TBchInfo(bchinfoid,bchinfoName,bchinfoCode,bchinfoActive,bchinfoGroupEditName,bchid,bchinfoDebtorCode,bchinfoDepositCode,bchinfoAccNo,bchinfoProjNo,bchinfoFullAddr,bchinfoRegNo,bchinfoGSTNo,bchinfoIsBranch,bchinfoPriceGroup,bchinfoRndAdjCode) " & vbCrLf
                szSQL += "   VALUES(0,'','',1,'ALL',0,'','','','','','','',1,0,'') " & vbCrLf
                szSQL += " END ELSE BEGIN " & vbCrLf
                szSQL += "   UPDATE TBchInfo SET bchinfoName='', bchinfoCode='' WHERE bchinfoCode='Branch' " & vbCrLf
                szSQL += " END " & vbCrLf
            End If
            ' Cash customers of this branch lose any card number.
            szSQL += " UPDATE TCst SET cstCardNum='' where cstCardNum<>'' AND (cstName='cash' or cstName='CASH') AND bchid=" & gnBchid & vbCrLf
            szSQL += " Update TMnItem SET gstaccid=2 where gstaccid=9 and mnitmGovTax=0 " & vbCrLf
            ' The GST code RS becomes ZRL on menu-item lines only (mnitmid>0).
            szSQL += " UPDATE TTrnDtl SET trndtlGSTCode='ZRL' WHERE trndtlGSTCode='RS' AND mnitmid>0 " & vbCrLf
            ' Two rows with id 1 means a cash row and an older customer share the id. The non-cash
            ' row is renumbered to MAX+1 with a matching debtor code, e.g. 58 gives 300-00058.
            szSQL += " IF(Select count(*) from TCst where cstid=1 and bchid=" & gnBchid & ")=2 BEGIN " & vbCrLf
            szSQL += "   SET @count=ISNULL((SELECT MAX(cstid) from TCst where bchid=" & gnBchid & "),0)+1 " & vbCrLf
            szSQL += "   UPDATE TCst SET cstid=@count, cstDebtorCode='300-' + RIGHT('00000'+CAST(@count as nvarchar(5)),5) where cstid=1 AND (cstName<>'cash' AND cstName<>'CASH') AND bchid=" & gnBchid & vbCrLf
            szSQL += " END " & vbCrLf
        End If
        ' The master revision rises by one on every run of this batch, and the refresh time is set
        ' to now.
        szSQL += " UPDATE TCommon SET comString='Tax' WHERE comid=" & enumComID.comID_Tax_Caption & " AND comString='GST'" & vbCrLf
        szSQL += " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        szSQL += " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf
        szSQL += " UPDATE TTrnHdr SET trnhdrEodrRefNo='' WHERE trnhdrEodrRefNo is null " & vbCrLf
        ' Headers with no device-name doc id get the TDocName id the subquery finds, or 0 when it
        ' finds none.
        szSQL += " UPDATE TTrnHdr SET trnhdrDevNameDocid=ISNULL((SELECT TOP 1 docnameid FROM TDocName WHERE docName=''''),0) WHERE trnhdrDevNameDocid is null " & vbCrLf
        szSQL += " UPDATE TTrnHdr SET trnhdrTaxType=0 WHERE trnhdrTaxType is null " & vbCrLf

        ' Tax-exclusive lines: line = qty × (price + add + minus amounts) × (100 + minus percent)
        ' / 100. So qty 2, price 10, add 1 and percent -10 give 2 × 11 × 90 / 100 = 19.8. The
        ' receipt amount copies the line and the GST line adds the tax. The CAST to money makes
        ' differences below money precision leave the row alone.
        szSQL += " UPDATE TTrnDtl SET trndtlLineAmt=(trndtlQty*(trndtlPrice+trndtlPropAddAmt+trndtlPropMinusAmt)*(100+trndtlPropMinusPercent)/100) WHERE CAST(trndtlQty*(trndtlPrice+trndtlPropAddAmt+trndtlPropMinusAmt)*(100+trndtlPropMinusPercent)/100 as money)<>trndtlLineAmt AND trndtlGSTInclusive=0 " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlRcpLineAmt=trndtlLineAmt WHERE trndtlLineAmt<>trndtlRcpLineAmt AND trndtlGSTInclusive=0 " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlGSTLineAmt=trndtlLineAmt+trndtlGSTAmt WHERE CAST((trndtlLineAmt+trndtlGSTAmt) as money)<>trndtlGSTLineAmt AND trndtlGSTInclusive=0 " & vbCrLf
        ' Tax-inclusive lines work the other way: the receipt amount takes the formula, the GST
        ' line copies it, and the net line is receipt minus tax. Each statement reads the column
        ' the one before it set, so the order matters.
        szSQL += " UPDATE TTrnDtl SET trndtlRcpLineAmt=(trndtlQty*(trndtlPrice+trndtlPropAddAmt+trndtlPropMinusAmt)*(100+trndtlPropMinusPercent)/100) WHERE CAST(trndtlQty*(trndtlPrice+trndtlPropAddAmt+trndtlPropMinusAmt)*(100+trndtlPropMinusPercent)/100 as money)<>trndtlRcpLineAmt AND trndtlGSTInclusive=1 " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlGSTLineAmt=trndtlRcpLineAmt WHERE trndtlGSTLineAmt<>trndtlRcpLineAmt AND trndtlGSTInclusive=1 " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlLineAmt=trndtlRcpLineAmt-trndtlGSTAmt WHERE CAST((trndtlRcpLineAmt-trndtlGSTAmt) as money)<>trndtlLineAmt AND trndtlGSTInclusive=1 " & vbCrLf

        ' For type 2 headers not paid with type 9, the payment amount follows the header's rounded
        ' amount.
        szSQL += " UPDATE a SET a.trnpymAmt=b.trnhdrRoundAmt FROM TTrnPym as a Left JOIN TTrnHdr as b ON a.trnhdrid=b.trnhdrid AND a.bchid=b.bchid WHERE b.trnhdrType=2 AND b.trnhdrPymType<>9 AND a.trnpymAmt<>b.trnhdrRoundAmt " & vbCrLf
        szSQL += " UPDATE TCstStoDpst SET cstSyncFlag=0 where cstSyncFlag is null " & vbCrLf

        ' Cost is rebuilt in three steps that must stay in order. First, detail cost = qty ×
        ' StoTransCost for header types 1, 2 and 4, with trndtlStrid2 set to 1 as a marker. Then
        ' each header with a marked line gets the sum of its detail costs. Finally the marker is
        ' cleared.
        szSQL += " UPDATE a SET a.trndtlCost=a.trndtlQty * b.StoTransCost, a.trndtlStrid2=1 " & vbCrLf
        szSQL += " FROM TTrnDtl as a LEFT JOIN TStoTrans as b ON a.trndtlid=b.trndtlid AND a.bchid=b.bchid " & vbCrLf
        szSQL += " LEFT JOIN TTrnHdr as c ON a.trnhdrid=c.trnhdrid AND a.bchid=c.bchid " & vbCrLf
        szSQL += " WHERE a.trndtlCost<>CAST((a.trndtlQty * b.StoTransCost) as money) AND c.trnhdrType IN (" & 1 & "," & 2 & "," & 4 & ") " & vbCrLf
        szSQL += " UPDATE TTrnHdr SET trnhdrCost=(SELECT SUM(trndtlCost) FROM TTrnDtl WHERE TTrnDtl.trnhdrid=TTrnHdr.trnhdrid AND TTrnDtl.bchid=TTrnHdr.bchid) WHERE trnhdrid IN (SELECT DISTINCT trnhdrid FROM TTrnDtl WHERE trndtlStrid2=1) " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlStrid2=NULL WHERE trndtlStrid2 is not null " & vbCrLf
        szSQL += " UPDATE TTrnDtl SET trndtlLineType=1 WHERE trndtlLineType=0 " & vbCrLf

        szSQL += " UPDATE TKitchen SET ktnTicketSplit=0 WHERE ktnTicketSplit is null " & vbCrLf

        ' Registry printer and kitchen-list settings are copied to TCommon at most once: each
        ' update also sets comDateTime and applies only while it is null, so a value already
        ' copied is never overwritten from the registry.
        Dim szFile As String
        szFile = mdRegistry.mdRegGetLocalMachineString("EOrderPrinter", "")
        If szFile <> "" Then
            ' The registry text passes through mdSQLMkStr before it is placed inside N'…'.
            szSQL += " UPDATE TCommon SET comString=N'" & mdSQLMkStr(szFile) & "', comDateTime=GETDATE() WHERE comid=" & 176 & " AND comDateTime IS NULL " & vbCrLf
        End If
        szFile = mdRegistry.mdRegGetLocalMachineString("KitchenListPrinter", "")
        If szFile <> "" Then
            szSQL += " UPDATE TCommon SET comString=N'" & mdSQLMkStr(szFile) & "', comDateTime=GETDATE() WHERE comid=" & enumTCommon.KitchenListPrinterName & " AND comDateTime IS NULL " & vbCrLf
        End If
        szFile = mdRegistry.mdRegGetLocalMachineString("KitchenListDepartment", "")
        If szFile <> "" Then
            szSQL += " UPDATE TCommon SET comString=N'" & mdSQLMkStr(szFile) & "', comDateTime=GETDATE() WHERE comid=" & enumTCommon.KitchenListDeptName & " AND comDateTime IS NULL " & vbCrLf
        End If
        If mdRegistry.mdRegGetLocalMachineString("KitchenListShowProp", "1") = "0" Then
            szSQL += " UPDATE TCommon SET comInt32=0, comDateTime=GETDATE() WHERE comid=" & enumTCommon.KitchenListShowProp & " AND comDateTime IS NULL " & vbCrLf
        End If
        ' The default 0 is not copied; any other value goes through mdVal before it is pasted in.
        If mdRegistry.mdRegGetLocalMachineString("KitchenListFontPoint", "0") <> "0" Then
            szSQL += " UPDATE TCommon SET comInt32=" & mdVal(mdRegistry.mdRegGetLocalMachineString("KitchenListFontPoint", "0")) & ", comDateTime=GETDATE() WHERE comid=" & enumTCommon.KitchenListFontSizePoint & " AND comDateTime IS NULL " & vbCrLf
        End If

        If mdRegistry.mdRegGetLocalMachineString("StockDepositDefaultDayOfExpired", "0") <> "0" Then
            szSQL += " UPDATE TCommon SET comInt32=" & mdVal(mdRegistry.mdRegGetLocalMachineString("StockDepositDefaultDayOfExpired", "0")) & ", comDateTime=GETDATE() WHERE comid=" & enumTCommon.StockDepositDefaultDayOfExpired & " AND comDateTime IS NULL " & vbCrLf
        End If

        If mdRegistry.mdRegGetLocalMachineString("TableShowTotal", "0") <> "0" Then
            szSQL += " UPDATE TCommon SET comInt32=1, comDateTime=GETDATE() WHERE comid=" & enumTCommon.TableButtonDisplayInfo & " AND comDateTime IS NULL " & vbCrLf
        End If

        szSQL += " DELETE TMnCat WHERE ktnid=0 " & vbCrLf
        szSQL += " DELETE TStoItmCat WHERE ktnid=0 " & vbCrLf

        Dim dt As New DataTable
        ' Every statement collected above runs in this single call.
        mdSQLFillData(szSQL, dt, Nothing)

        If clsKeyCode.GetKeyCode = "Hke6D" Then
            szSQL = My.Resources.XML_RPT_PARADIGM_MALL
            Using sql As New clsSQLConn(mdGetSQLConnectString)
                sql._nCmdTimeOut = 0
                sql.ExecString(szSQL)
            End Using
        End If

        If clsKeyCode.GetKeyCode = "BkJ8" Then
            Call C2B_PointNotGive()
        End If

        ' StockDeposit_FixedExpired returns at once when its TCommon flag shows it has already
        ' run.
        StockDeposit_FixedExpired()

        FixedPaymentType()

        ' An XmlSto.xml beside the program is imported whenever it is present.
        If IO.File.Exists(Application.StartupPath & "\XmlSto.xml") Then
            clsXmlSto.ImportXmlSto(Application.StartupPath & "\XmlSto.xml")
        End If

        ' Missing service items are created only in the database with gnBchid 0.
        If gnBchid = 0 Then
            CheckDiscountItem()
        End If

        ' CheckUserLevel runs first. It can set bit 56 of usrLevel, which CheckUserLevel2 then
        ' clears, on its one run, for users whose bit 31 is clear.
        CheckUserLevel()
        CheckUserLevel2()

        're-create TOdrHdr TOdrDtl
        'update TStoTran stoitmid
        If clsKeyCode.GetKeyCode = "pKhG54" Then
        ElseIf clsKeyCode.GetKeyCode = "ChkE46" Then
            Dim dt1 As New DataTable
            szSQL =
                " delete from TOdrDtl; " &
                " delete from TOdrHdr; "
            mdSQLFillData(szSQL, dt1, Nothing)
            Dim dt2 As New DataTable
            szSQL = " update TStoTrans set StoTransType=" & 9 & " where StoTransType=" & 1 &
            " update TStoTrans set StoTransType=" & 10 & " where StoTransType=" & 2
            mdSQLFillData(szSQL, dt2, Nothing)
            dt2.Dispose()
            dt2 = New DataTable
            ' The first statement gives rows without a stock item stoitmid 62 and quantity -100,
            ' so the second, which looks for quantity 1, does not match them again.
            szSQL = " update TStoTrans set StoTransQty=-100,StoTransCost=0,stoitmid=62 where stoitmid is null" &
            " update TStoTrans set StoTransQty=-100,StoTransCost=0,stoitmid=62 where  stoitmid=62 and StoTransQty=1" &
            " update TStoTrans set StoTransQty=-1,StoTransCost=0,stoitmid=62 where  stoitmid=6 and StoTransQty=1"
            mdSQLFillData(szSQL, dt2, Nothing)
            dt2.Dispose()
            dt2 = New DataTable
            ' The mapping row is inserted only while the table holds exactly 152 rows and the
            ' checked pair is absent.
            szSQL = " if(select count(*) from TMapMnItmStoItm where [stoitmid]=62 and [mnitmid]=105)=0 begin   if(select count(*) from TMapMnItmStoItm)=152 begin   INSERT INTO [TMapMnItmStoItm]           ([mnitmid]           ,[stoitmid]           ,[mapMnItmStoItmQty]           ,[mapMnItmStoItmMemo])     VALUES           (106           ,62           ,105           ,'')  "
            szSQL += "   end  end"
            mdSQLFillData(szSQL, dt2, Nothing)
        End If

        ' The same movement-type renumbering, for another key code.
        If clsKeyCode.GetKeyCode = "JK5d6" Then
            Dim dt3 As New DataTable
            szSQL = " update TStoTrans set StoTransType=" & 9 & " where StoTransType=" & 1 &
            " update TStoTrans set StoTransType=" & 10 & " where StoTransType=" & 2
            mdSQLFillData(szSQL, dt3, Nothing)
        End If

        ' Fills zero bill-user doc ids in TOdrHdr and TTrnHdr with the TDocName id the script
        ' selects. A failure is logged and ends UpdateSQL2, skipping the machine-name and later
        ' steps.
        Dim xElmt As New System.Xml.Linq.XElement(name)
        xElmt.Add(New System.Xml.Linq.XCData(vbLf & vbLf &
                           "declare @docBillUserid int" & vbLf &
                           vbLf &
                           "set @docBillUserid =(SELECT top 1 docnameid from TDocName where docName=N'')" & vbLf &
                           vbLf &
                           vbLf &
                           "update [TOdrHdr] set odrhdrBillUserDocid=@docBillUserid where odrhdrBillUserDocid=0" & vbLf &
                           "update [TTrnHdr] set trnhdrBillUserDocid=@docBillUserid where trnhdrBillUserDocid=0" & vbLf &
                           vbLf &
                           "  " & vbLf &
                           vbLf &
                      "                                                   "))


        szSQL = xElmt.Value

        Dim dtSQL As New DataTable
        Dim dtsSQL As New DataSet
        Using ris2 As New clsSQLConn(mdGetSQLConnectString)
            ris2._nCmdTimeOut = 3000
            Try
                ris2.FillData(szSQL, dtsSQL, Nothing)
            Catch ex As Exception
                clsCommon.LogException("UpdateSQL - Save to local", ex)
                Exit Sub
            End Try
        End Using

        ' Template with a {0} placeholder for the machine name, which String.Format fills below.
        ' Any other brace in this text would need doubling or Format throws.
        xElmt = New System.Xml.Linq.XElement(name)
        xElmt.Add(New System.Xml.Linq.XCData(vbLf &
                             "declare @szName nvarchar(250)" & vbLf &
                             "declare @docid int" & vbLf &
                             vbLf &
                             "select @szName=N'{0}'" & vbLf &
                             "set @docid =(SELECT top 1 docnameid from TDocName where docName=@szName)" & vbLf &
                             "if @docid=0 begin" & vbLf &
                             vbTab & vbTab & "Insert  TDocName( docName) Values(@szName)" & vbLf &
                             "        SET @docid=CAST(@@IDENTITY  as int) " & vbLf &
                             "END" & vbLf &
                             vbLf &
                             vbLf &
                             "update [TTrnHdr] set trnhdrMachineNameid=@docid where trnhdrMachineNameid is null" & vbLf &
                             "Update TChrTrn set chrtrnMachineNameid=@docid where chrtrnMachineNameid is null" & vbLf &
                             "  " & vbLf &
                             vbLf))

        ' Headers and TChrTrn rows with no machine-name id receive the resolved @docid.
        szSQL = String.Format(xElmt.Value, "")

        dtSQL = New DataTable
        dtsSQL = New DataSet
        Using ris3 As New clsSQLConn(mdGetSQLConnectString)
            ris3._nCmdTimeOut = 3000
            Try
                ris3.FillData(szSQL, dtsSQL, Nothing)
            Catch ex As Exception
                clsCommon.LogException("UpdateSQL - Save to local", ex)
                Exit Sub
            End Try
        End Using

        ' Runs only for this key code on a server. It sets category ids, and category-name doc ids
        ' looked up by name, on lines of specific menu items that still hold 0 or the id the
        ' script treats as empty.
        If clsKeyCode.GetKeyCode = "ChkE46" AndAlso clsCommon.IsServer = True Then
            xElmt = New System.Xml.Linq.XElement(name)
            xElmt.Add(New System.Xml.Linq.XCData(vbLf & vbLf & vbLf & vbLf &
                                              "   " & vbLf &
                                              "  update [TTrnDtl] set catitmid=1 where catitmid=0 and ([mnitmid]=1 or [mnitmid]=11 or [mnitmid]=10)" & vbLf &
                                              "  update [TTrnDtl] set catitmid=2 where catitmid=0 and ([mnitmid]=47 or [mnitmid]=48)" & vbLf &
                                              "  update [TTrnDtl] set catitmid=4 where catitmid=0 and [mnitmid]=103" & vbLf &
                                              vbLf &
                                              vbLf &
                                              "declare @DocGelato int" & vbLf &
                                              "declare @DocFruitJuice int" & vbLf &
                                              "declare @DocFruitFancy int" & vbLf &
                                              "declare @DocEmpty int" & vbLf &
                                              vbLf &
                                              vbLf &
                                              vbTab & "set @DocGelato =(SELECT top 1 docnameid from TDocName where docName=N'Gelato')" & vbLf &
                                              vbTab & "set @DocFruitJuice =(SELECT top 1 docnameid from TDocName where docName=N'Fruit Juice')" & vbLf &
                                              vbTab & "set @DocFruitFancy =(SELECT top 1 docnameid from TDocName where docName=N'Fruits Frenzy')" & vbLf &
                                              vbTab & vbTab & "set @DocEmpty =(SELECT top 1 docnameid from TDocName where docName=N'')" & vbLf &
                                              vbLf &
                                              "update [TTrnDtl] set trndtlCatNameid=@DocGelato where catitmid=1 and (trndtlCatNameid=0 or trndtlCatNameid=@DocEmpty)   and ([mnitmid]=1 or [mnitmid]=11 or [mnitmid]=10)" & vbLf &
                                              "update [TTrnDtl] set trndtlCatNameid=@DocFruitJuice where catitmid=2 and (trndtlCatNameid=0 or trndtlCatNameid=@DocEmpty) and ([mnitmid]=47 or [mnitmid]=48)" & vbLf &
                                              "  update [TTrnDtl] set trndtlCatNameid=@DocFruitFancy where catitmid=4 and (trndtlCatNameid=0 or trndtlCatNameid=@DocEmpty) and [mnitmid]=103" & vbLf &
                                              "  " & vbLf &
                                              vbLf &
                                          "                                                   "))

            szSQL = xElmt.Value

            Dim dtsSQL2 As New DataTable
            Using ris4 As New clsSQLConn(mdGetSQLConnectString)
                ris4._nCmdTimeOut = 3000
                Try
                    ris4.FillData(szSQL, dtsSQL2, Nothing)
                Catch ex As Exception
                    clsCommon.LogException("UpdateSQL - Save to local", ex)
                    Exit Sub
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Payment types named CC MC are merged into the one with the lowest id. Ids 5, 14 and 22 keep
    ''' 5, delete 14 and 22, and point their TTrnPym rows (both trnpymType and pymtypeid) at 5. With
    ''' zero or one such row, nothing changes.
    ''' </summary>
    Public Sub FixedPaymentType()
        Dim szSQL As String = " SELECT * FROM TPymType WHERE pymtypeName=N'CC MC' order by pymtypeid "
        Dim dt As New DataTable
        Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
            sqlConn._nCmdTimeOut = 3000
            Try
                ' A failed read is logged and the merge is skipped.
                sqlConn.FillData(szSQL, dt, Nothing)
            Catch ex As Exception
                clsCommon.LogException("UpdateSQL - FixedPaymentType1 ", ex)
                Exit Sub
            End Try
        End Using
        If dt.Rows.Count > 1 Then
            szSQL = ""
            ' Starts at 1 because row 0, the lowest id after ORDER BY, is the row that is kept.
            For i As Integer = 1 To dt.Rows.Count - 1
                szSQL += " DELETE FROM TPymType WHERE pymtypeid=" & dt.Rows(i)("pymtypeid") & " " & vbCrLf
                szSQL += " UPDATE TTrnPym SET trnpymType=" & dt.Rows(0)("pymtypeid") & ", pymtypeid=" & dt.Rows(0)("pymtypeid") & " WHERE pymtypeid=" & dt.Rows(i)("pymtypeid") & " " & vbCrLf
            Next
            If szSQL <> "" Then
                Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
                    sqlConn._nCmdTimeOut = 3000
                    Try
                        sqlConn.ExecString(szSQL)
                    Catch ex As Exception
                        clsCommon.LogException("UpdateSQL - FixedPaymentType2 ", ex)
                        Exit Sub
                    End Try
                End Using
            End If

        End If
    End Sub

    ''' <summary>
    ''' Recomputes rounding and total for deposit headers. It then copies the negated figures of
    ''' each referenced deposit onto credit-note headers of type 6. Each pass gathers its updates
    ''' into one batch and sends it only when something changed.
    ''' </summary>
    Public Sub CheckDepositBill()
        Dim szSQL As String = " SELECT * FROM TTrnHdr WHERE trnhdrType=" & enumTrnType.Deposit
        Dim dtblHdr As New DataTable
        Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
            sqlConn._nCmdTimeOut = 3000
            Try
                sqlConn.FillData(szSQL, dtblHdr, Nothing)
            Catch ex As Exception
                clsCommon.LogException("UpdateSQL - CheckDepositBill1 ", ex)
                Exit Sub
            End Try
        End Using

        Dim szSet As String = ""
        Dim szValue As String = ""
        Dim szWhere As String = ""
        Dim bUpdate As Boolean
        Dim roundAmt, roundAdjAmt, OldRoundAdjAmt As Decimal
        Dim szSQLUpdate As String = ""
        For Each drHdr As DataRow In dtblHdr.Rows
            szSet = ""
            szValue = ""
            szWhere = ""
            bUpdate = False
            ' roundAmt = GetRoundAmt(gross + tax fee); trnhdrRounding = roundAmt − (gross + tax
            ' fee); trnhdrTotalAmt = roundAmt − trnhdrRoundAmt. With gross 10.02, fee 0, a
            ' roundAmt of 10.00 and a trnhdrRoundAmt of 10.00, rounding becomes -0.02 and total 0.
            roundAmt = clsCommon.GetRoundAmt(drHdr("trnhdrGrossAmt") + drHdr("trnhdrTaxFee"))
            roundAdjAmt = roundAmt - (drHdr("trnhdrGrossAmt") + drHdr("trnhdrTaxFee"))
            OldRoundAdjAmt = roundAmt - drHdr("trnhdrRoundAmt")
            ' Only columns that differ are added, and a header is written only when at least one
            ' of them did.
            If roundAdjAmt <> drHdr("trnhdrRounding") Then
                bUpdate = True
                mdDBInstString(szSet, szValue, "trnhdrRounding", roundAdjAmt, szWhere, False)
            End If
            If OldRoundAdjAmt <> drHdr("trnhdrTotalAmt") Then
                bUpdate = True
                mdDBInstString(szSet, szValue, "trnhdrTotalAmt", OldRoundAdjAmt, szWhere, False)
            End If
            If bUpdate = True Then
                ' Adds this header's UPDATE to szSQLUpdate, so all headers are sent in the single
                ' ExecString call below.
                mdSQLTransSet(szSQLUpdate, "TTrnHdr", szWhere, "trnhdrid=" & drHdr("trnhdrid"))
            End If
        Next
        If szSQLUpdate <> "" Then
            Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
                sqlConn._nCmdTimeOut = 3000
                Try
                    sqlConn.ExecString(szSQLUpdate)
                Catch ex As Exception
                    clsCommon.LogException("UpdateSQL - CheckDepositBill2 ", ex)
                    Exit Sub
                End Try
            End Using
        End If

        'Update Credit Note & Stock Deposit Refund
        szSQL = " SELECT * FROM TTrnHdr WHERE trnhdrType=" & 6 & vbCrLf
        ' Two result sets in one call: the type 6 headers, and the headers their trnhdrDpstRefid
        ' points at.
        szSQL += " SELECT * FROM TTrnHdr WHERE trnhdrid IN (SELECT trnhdrDpstRefid FROM TTrnHdr WHERE trnhdrType=" & 6 & ") " & vbCrLf
        Dim ds As New DataSet
        Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
            sqlConn._nCmdTimeOut = 3000
            Try
                sqlConn.FillData(szSQL, ds, Nothing)
            Catch ex As Exception
                clsCommon.LogException("UpdateSQL - CheckDepositBill3 ", ex)
                Exit Sub
            End Try
        End Using

        szSQLUpdate = ""
        For Each drHdrCN As DataRow In ds.Tables(0).Rows
            szSet = ""
            szValue = ""
            szWhere = ""
            bUpdate = False
            ' A credit note whose referenced header is missing is left unchanged.
            Dim drsCN() As DataRow = ds.Tables(1).Select("trnhdrid=" & drHdrCN("trnhdrDpstRefid"))
            If drsCN.Length > 0 Then
                ' A credit note mirrors its deposit with the sign flipped: a deposit with rounding
                ' 0.02 and total 50 gives -0.02 and -50.
                If (-1 * drsCN(0)("trnhdrRounding")) <> drHdrCN("trnhdrRounding") Then
                    bUpdate = True
                    mdDBInstString(szSet, szValue, "trnhdrRounding", (-1 * drsCN(0)("trnhdrRounding")), szWhere, False)
                End If
                If (-1 * drsCN(0)("trnhdrTotalAmt")) <> drHdrCN("trnhdrTotalAmt") Then
                    bUpdate = True
                    mdDBInstString(szSet, szValue, "trnhdrTotalAmt", (-1 * drsCN(0)("trnhdrTotalAmt")), szWhere, False)
                End If
                If bUpdate = True Then
                    mdSQLTransSet(szSQLUpdate, "TTrnHdr", szWhere, "trnhdrid=" & drHdrCN("trnhdrid"))
                End If
            End If
        Next
        If szSQLUpdate <> "" Then
            Using sqlConn As New clsSQLConn(mdGetSQLConnectString)
                sqlConn._nCmdTimeOut = 3000
                Try
                    sqlConn.ExecString(szSQLUpdate)
                Catch ex As Exception
                    clsCommon.LogException("UpdateSQL - CheckDepositBill4 ", ex)
                    Exit Sub
                End Try
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Gives each user the default permission bits once. The sign bit of usrLevel, and of
    ''' usrRptLevel, records that the defaults were applied, and each loop sets it on its last pass.
    ''' </summary>
    Public Sub CheckUserLevel()
        Dim szSQL As String = ""
        Dim dtbl As New DataTable
        szSQL = " SELECT usrid, usrLevel, usrRptLevel, bchid from TUser "
        mdSQLFillData(szSQL, dtbl, Nothing)
        szSQL = ""
        Dim usrLevel As Long
        Dim LoopBit As Long
        For i As Integer = 0 To dtbl.Rows.Count - 1
            '-------- Section : change order -----------------------
            usrLevel = dtbl.AsEnumerable()(i)("usrLevel")
            ' LoopBit starts at bit 39 (&H8000000000), and 25 passes set bits 39 to 63. Bit 63 is
            ' &H8000000000000000, so afterwards the test above fails and the user is not changed
            ' again.
            LoopBit = &H8000000000
            If (usrLevel And &H8000000000000000) = 0 Then
                'default level 0-25 is true
                For j As Integer = 0 To 24
                    usrLevel = usrLevel Or LoopBit
                    LoopBit <<= 1
                Next
                szSQL += " UPDATE TUser SET usrLevel=" & usrLevel & " where usrid=" & dtbl.AsEnumerable()(i)("usrid") & " and bchid=" & dtbl.AsEnumerable()(i)("bchid") & vbCrLf
            End If

            '-------- Section : report level -----------------------
            usrLevel = dtbl.AsEnumerable()(i)("usrRptLevel")
            ' Report levels start at bit 47 (&H800000000000); 17 passes set bits 47 to 63, ending
            ' on the same marker bit.
            LoopBit = &H800000000000
            If (usrLevel And &H8000000000000000) = 0 Then
                'default level 0-16 is true
                For j As Integer = 0 To 16
                    usrLevel = usrLevel Or LoopBit
                    LoopBit <<= 1
                Next
                szSQL += " UPDATE TUser SET usrRptLevel=" & usrLevel & " where usrid=" & dtbl.AsEnumerable()(i)("usrid") & " and bchid=" & dtbl.AsEnumerable()(i)("bchid") & vbCrLf
            End If
        Next
        If szSQL <> "" Then
            ' All changes go in one call, and nothing is sent when every user already carries both
            ' markers.
            mdSQLTransEndRet(szSQL)
        End If
    End Sub

    ''' <summary>
    ''' One-time correction guarded by bit 0 of comInt64 in TCommon comid 159. Users with bit 31
    ''' clear and bit 56 set have bit 56 cleared; then bit 0 is stored so this does not run again.
    ''' </summary>
    Public Sub CheckUserLevel2()
        Dim szSQL As String = ""
        Dim ds As New DataSet

        szSQL += " SELECT comInt64 from TCommon WHERE comid=" & 159 & vbCrLf
        szSQL += " SELECT usrid, usrLevel, usrRptLevel, bchid from TUser " & vbCrLf
        mdSQLFillData(szSQL, ds, Nothing)

        szSQL = ""
        ' Expects a TCommon row for comid 159; without one, Rows(0) throws.
        Dim flag As Long = ds.Tables(0).Rows(0).Item(0)
        If (flag And &H1) = 0 Then
            Dim dr As DataRow
            Dim usrLevel As Long
            For i As Integer = 0 To ds.Tables(1).Rows.Count - 1
                dr = ds.Tables(1).Rows(i)
                '-------- Section : change order -----------------------
                usrLevel = dr("usrLevel")
                ' &H100000000000000L is bit 56, one of the bits CheckUserLevel sets. Xor clears it
                ' here because the test has just shown it is set.
                If (usrLevel And &H80000000L) = 0 AndAlso (usrLevel And &H100000000000000L) <> 0 Then
                    usrLevel = usrLevel Xor &H100000000000000L
                    szSQL += " UPDATE TUser SET usrLevel=" & usrLevel & " where usrid=" & dr("usrid") & " and bchid=" & dr("bchid") & vbCrLf
                End If
            Next
            flag = flag Or &H1
            szSQL += " UPDATE TCommon SET comInt64=" & flag & " where comid=" & 159 & vbCrLf
            ' The flag is stored in the same call as the user updates.
            mdSQLTransEndRet(szSQL)
        End If
    End Sub

    ''' <summary>
    ''' Three result sets, read by position: table 0 is EXTRA CHARGES, 1 is DISCOUNT and 2 is
    ''' DELIVERY CHARGES. Each missing item is created; DELIVERY CHARGES gets bSvcChg and bGovTax
    ''' False.
    ''' </summary>
    Public Shared Sub CheckDiscountItem()
        Dim szSQL As String
        Dim ds As New DataSet
        szSQL = " select * from TStoItmAcc where stoitmCode=N'EXTRA CHARGES'; "
        szSQL += " select * from TStoItmAcc where stoitmCode=N'DISCOUNT'; "
        szSQL += " select * from TStoItmAcc where stoitmCode=N'DELIVERY CHARGES'; "
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then
            SaveInitItem("EXTRA CHARGES", True)
        End If
        If ds.Tables(1).Rows.Count = 0 Then
            SaveInitItem("DISCOUNT", True)
        End If
        If ds.Tables(2).Rows.Count = 0 Then
            SaveInitItem("DELIVERY CHARGES", False, False)
        End If
    End Sub

    ''' <summary>
    ''' Inserts one hidden service stock item and its TStoItmMvg row in a single transaction, and
    ''' bumps the master revision. Returns True when the batch's final SELECT yields an integer id;
    ''' otherwise the returned value is shown in a message box and False is returned.
    ''' </summary>
    Private Shared Function SaveInitItem(ByVal szName As String, Optional ByVal bSvcChg As Boolean = True, Optional ByVal bGovTax As Boolean = True) As Boolean
        Dim szSet As String = ""
        Dim nAccid As Integer = 0
        Dim bSaved As Boolean = False
        Dim retval As Object
        Dim szSQL As String = ""
        Dim szValue As String = ""
        Dim Where As String = ""
        mdWait(True)
        szSQL += " declare @dbid int " & vbCrLf
        szSQL += " declare @stoitmid int " & vbCrLf
        szSQL += " declare @Count int " & vbCrLf
        szSQL += " declare @subid int " & vbCrLf
        szSQL += " declare @cstsprid int " & vbCrLf
        szSQL += " declare @itmtypeid int " & vbCrLf
        szSQL += " declare @itmgrpid int " & vbCrLf
        szSQL += " declare @docUserNameid int " & vbCrLf
        szSQL += " declare @stoitmCatid int " & vbCrLf
        szSQL += " declare @StoTransid int " & vbCrLf
        szSQL += " declare @ktnid int " & vbCrLf
        szSQL += " declare @unitid int " & vbCrLf
        ' Ids are handed out downward from the top of the Int32 range for this branch. With no id
        ' above 0x7FFFFBFF the first is 0x7FFFFFFF; with 0x7FFFFFFF and 0x7FFFFFFE present, the
        ' next is 0x7FFFFFFD.
        szSQL += " set @stoitmid=(SELECT ISNULL(MIN([stoitmid])-1,CAST(0x7FFFFFFF as int)) FROM TStoItmAcc WHERE bchid=" & gnBchid & " AND stoitmid>CAST(0x7FFFFBFF as int)) " & vbCrLf
        szSQL += " set @cstsprid=0; " & vbCrLf
        szSQL += " set @itmtypeid=0; " & vbCrLf
        szSQL += " set @itmgrpid=0; " & vbCrLf
        szSQL += " set @stoitmCatid=0; " & vbCrLf
        szSQL += " set @ktnid=(Select Top 1 ktnid from TKitchen); " & vbCrLf
        szSQL += " set @unitid=(Select Top 1 unitID from TUnit); " & vbCrLf
        szSQL += " begin transaction " & vbCrLf

        ' The last argument is True for SQL variables and expressions (@stoitmid, null, GETDATE())
        ' and False for literal values.
        mdDBInstString(szSet, szValue, "stoitmid", "@stoitmid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmName", szName, Where, False)
        mdDBInstString(szSet, szValue, "stoitmRcpName", szName, Where, False)
        mdDBInstString(szSet, szValue, "stoitmKtnName", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmCode", szName, Where, False)
        mdDBInstString(szSet, szValue, "stoitmBarCode", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmBarCode2", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmBarCode3", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmBarCode4", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmPLU", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmCommission", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmTypeCommissionPercent", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPmtCommission", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmTypePmtCommPercent", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPointPrice", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmTypePointPricePercent", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmSvcChg", bSvcChg, Where, False)
        mdDBInstString(szSet, szValue, "stoitmGovTax", bGovTax, Where, False)
        mdDBInstString(szSet, szValue, "stoitmHide", 1, Where, False)
        mdDBInstString(szSet, szValue, "stoitmCanSell", 1, Where, False)
        mdDBInstString(szSet, szValue, "stoitmCanPrint", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmActive", 1, Where, False)
        mdDBInstString(szSet, szValue, "stoitmBackColor", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmForeColor", 0, Where, False)
        mdDBInstString(szSet, szValue, "cstsprid", "@cstsprid", Where, True)
        mdDBInstString(szSet, szValue, "itmtypeid", "@itmtypeid", Where, True)
        mdDBInstString(szSet, szValue, "itmgrpid", "@itmgrpid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmGSTSpyid", 1, Where, False)
        mdDBInstString(szSet, szValue, "stoitmGSTPchid", 12, Where, False)
        mdDBInstString(szSet, szValue, "stoitmMemo", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmMemo1", "", Where, False)
        mdDBInstString(szSet, szValue, "stoitmReOrder", "null", Where, True)
        mdDBInstString(szSet, szValue, "stoitmOrderQty", "null", Where, True)
        mdDBInstString(szSet, szValue, "stoitmPrice", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPrice1", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPrice2", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPrice3", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmPrice4", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmMinPrice", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmCatid", "@stoitmCatid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmUnitID", "@unitid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmSyncFlag", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmType", enumStoItmType.StoItmSvc, Where, False)
        mdDBInstString(szSet, szValue, "ktnid", "@ktnid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmCostPrice", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmMvAvg", 0, Where, False)
        mdDBInstString(szSet, szValue, "gstaccid", 0, Where, False)
        ' sstaccid is 3 for a taxed item and 1 otherwise.
        If bGovTax = True Then
            mdDBInstString(szSet, szValue, "sstaccid", 3, Where, False)
        Else
            mdDBInstString(szSet, szValue, "sstaccid", 1, Where, False)
        End If
        mdDBInstString(szSet, szValue, "bchid", gnBchid, Where, False)
        mdDBInstString(szSet, szValue, "stoitmCreateDate", "GETDATE()", Where, True)
        ' The INSERT built from the collected columns and values is appended to szSQL. szSet,
        ' szValue and Where are then cleared for the second table.
        mdSQLTransInsert(szSQL, "TStoItmAcc", szSet, szValue)

        szSet = ""
        szValue = ""
        Where = ""
        mdDBInstString(szSet, szValue, "stoitmid", "@stoitmid", Where, True)
        mdDBInstString(szSet, szValue, "stoitmCostPrice", 0, Where, False)
        mdDBInstString(szSet, szValue, "stoitmMvAvg", 0, Where, False)
        mdDBInstString(szSet, szValue, "bchid", gnBchid, Where, False)
        mdSQLTransInsert(szSQL, "TStoItmMvg", szSet, szValue)

        szSQL += " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        szSQL += " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

        szSQL += " COMMIT TRANSACTION " & vbCrLf
        ' mdSQLTransEndRet returns the result of this final SELECT; a non-integer result is
        ' treated as error text.
        szSQL += " Select @stoitmid " & vbCrLf
        retval = mdSQLTransEndRet(szSQL)

        If TypeOf (retval) Is Integer Then
            GoTo SAVED
        Else
            MsgBox(retval, MsgBoxStyle.Exclamation)
            GoTo FINL_EXIT
        End If
SAVED:
        bSaved = True
' Both paths end here, so mdWait(False) always runs.
FINL_EXIT:
        mdWait(False)
        Return bSaved
    End Function

    ''' <summary>
    ''' Writes the Explorer policy value HideClock: DWORD 1 under the current user and the string
    ''' "-" under the local machine, creating each key when missing. Writing the machine key needs
    ''' rights to HKLM; any exception is logged rather than raised.
    ''' </summary>
    Private Sub HideClock()
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regPath As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
        Try
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regPath, True)
            If regKey Is Nothing Then
                regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regPath)
            End If
            ' GetValue returns the stored DWORD and the <> comparison converts it, so an existing
            ' 1 is not written again.
            If regKey.GetValue("HideClock", "") <> "1" Then
                If Not (regKey Is Nothing) Then
                    regKey.SetValue("HideClock", 1, Microsoft.Win32.RegistryValueKind.DWord)
                    regKey.Close()
                End If
            End If
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(regPath, True)
            If regKey Is Nothing Then
                regKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(regPath)
            End If
            If regKey.GetValue("HideClock", "") <> "-" Then
                If Not (regKey Is Nothing) Then
                    regKey.SetValue("HideClock", "-", Microsoft.Win32.RegistryValueKind.String)
                    regKey.Close()
                End If
            End If
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "HideClock : ")
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the lower-cased company code equals one fixed value. For stock items whose
    ''' moving average or cost price is 0, the two values are read from the cloud's TStoItmMvg rows
    ''' for bchid 9999 and copied into local TStoItmMvg in one transaction.
    ''' </summary>
    Private Sub UpdateCostForCalmeRix()
        Dim szSQL As String
        Dim retval As Object
        Dim szSet As String, szValue As String, szWhere As String
        Dim szCode As String = ""
        If clsCommon.GetCompanyCode(szCode) = False Then Exit Sub
        If szCode.ToLower() <> "calmerix" Then Exit Sub

        Dim dtStoItmid As DataTable = New DataTable()
        szSQL = " SELECT stoitmid FROM VStoItmAcc WHERE (stoitmMvAvg=0 OR stoitmCostPrice=0) "
        mdSQLFillData(szSQL, dtStoItmid, Nothing)

        Dim dt As DataTable = New DataTable
        Dim szStoItmid As String = ""
        ' Builds an IN list such as 3,17,42; an empty list ends the method before the cloud query.
        For i As Integer = 0 To dtStoItmid.Rows.Count - 1
            If szStoItmid <> "" Then szStoItmid += ","
            szStoItmid += dtStoItmid.Rows(i)(0).ToString
        Next
        If szStoItmid = "" Then Exit Sub
        szSQL = " SELECT stoitmid,stoitmMvAvg,stoitmCostPrice FROM TStoItmMvg WHERE stoitmid IN (" & szStoItmid & ") AND bchid=9999 "
        mdSQLFillDataByCloud(szSQL, dt, Nothing)

        szSQL = ""
        szSQL += " BEGIN TRANSACTION " & vbCrLf
        For i As Integer = 0 To dt.Rows.Count - 1
            szSet = "" : szValue = "" : szWhere = ""
            mdDBInstString(szSet, szValue, "stoitmMvAvg", dt.Rows(i)("stoitmMvAvg"), szWhere, False)
            mdDBInstString(szSet, szValue, "stoitmCostPrice", dt.Rows(i)("stoitmCostPrice"), szWhere, False)
            ' The WHERE uses stoitmid alone, so every local branch row of that item receives the
            ' cloud values.
            mdSQLTransSet(szSQL, "TStoItmMvg", szWhere, "stoitmid=" & dt.Rows(i)("stoitmid"))
        Next

        szSQL += " COMMIT TRANSACTION " & vbCrLf
        ' The SELECT gives the batch a result for mdSQLTransEndRet to return.
        szSQL += " Select 1 " & vbCrLf
        retval = mdSQLTransEndRet(szSQL)

    End Sub

    ''' <summary>
    ''' Scores customer transactions still at scheme type 0 and posts their points through
    ''' clsCustPoint_C2B. The SQL loop sets a scheme and point values for each header, records what
    ''' it changed, and returns those rows with a conversion amount; the VB loop then posts one
    ''' point record per row.
    ''' </summary>
    Private Sub C2B_PointNotGive()
        Dim szSQL As String
        Dim ns As System.Xml.Linq.XNamespace = ""
        Dim xname As System.Xml.Linq.XName = ns.GetName("a")
        Dim xElmt As New System.Xml.Linq.XElement(xname)
        ' Scheme 2 applies when any line has trndtlPropMinusPercent -10, otherwise scheme 1.
        ' Scheme 2 scores a line as line × 100 / 90 × 10, so 9.00 earns 100; scheme 1 scores line
        ' × 20, so 9.00 earns 180. Only lines whose menu item has a non-zero point price are
        ' rescored. A type 1 header totalling 100 points or less is set to 0.
        xElmt.Add(New System.Xml.Linq.XCData(vbLf & vbLf &
        "DECLARE @NumberRecords int" & vbLf &
        "DECLARE @RowCount int" & vbLf &
        "DECLARE @tblHdrid TABLE (rowno int, trnhdrid int, trnhdrType int, cstid int)" & vbLf &
        "DECLARE @tblModified TABLE (trnhdrid int, trnhdrPointPrice int, trnhdrType int, cstid int, RedeemAmt Money)" & vbLf &
        vbLf &
        "DECLARE @count int" & vbLf &
        "DECLARE @trnhdrid int" & vbLf &
        "DECLARE @Total int" & vbLf &
        "DECLARE @trnhdrType int" & vbLf &
        "DECLARE @trnhdrCstSchType int" & vbLf &
        "DECLARE @cstid int" & vbLf &
        "DECLARE @RedeemAmt Money" & vbLf &
        vbLf &
        "INSERT INTO @tblHdrid(rowno, trnhdrid, trnhdrType, cstid) " & vbLf &
        "SELECT ROW_NUMBER() OVER(ORDER BY trnhdrid), trnhdrid, trnhdrType, cstid FROM VTrnHdr WHERE cstid>0 AND cstCardNum<>'' AND trnhdrCstSchType=0 ORDER BY trnhdrid" & vbLf &
        "SET @NumberRecords = @@ROWCOUNT" & vbLf &
        "SET @RowCount = 1" & vbLf &
        vbLf &
        "WHILE @RowCount <= @NumberRecords" & vbLf &
        "BEGIN" & vbLf &
        vbLf &
            vbTab & "SET @trnhdrid=(SELECT trnhdrid FROM @tblHdrid WHERE rowno=@RowCount)" & vbLf &
            "    SET @trnhdrType=(SELECT trnhdrType FROM @tblHdrid WHERE rowno=@RowCount)" & vbLf &
            vbTab & "SET @cstid=(SELECT cstid FROM @tblHdrid WHERE rowno=@RowCount)" & vbLf &
            vbTab & "SET @trnhdrCstSchType=(CASE WHEN (SELECT COUNT(*) FROM TTrnDtl WHERE trnhdrid=@trnhdrid AND trndtlPropMinusPercent=-10)>0 THEN 2 ELSE 1 END)" & vbTab & vbLf &
            vbTab & "SET @RedeemAmt=ISNULL((SELECT SUM(trnpymAmt) FROM TTrnPym WHERE trnhdrid=@trnhdrid AND trnpymType=23),0)" & vbLf &
            vbLf &
            vbLf &
            vbTab & "UPDATE dtl SET dtl.trndtlPointPrice=(CASE WHEN @trnhdrCstSchType=2 THEN ((trndtlLineAmt*100)/90*10) ELSE (trndtlLineAmt*20) END)" & vbLf &
            vbTab & "FROM TTrnDtl as dtl " & vbLf &
            vbTab & "LEFT JOIN TMnItem as mn ON dtl.mnitmid=mn.mnitmid AND dtl.bchid=mn.bchid" & vbLf &
            vbTab & "WHERE dtl.trnhdrid=@trnhdrid AND mn.mnitmPointPrice<>0 " & vbLf &
            vbLf &
            vbTab & "SET @Total=(SELECT SUM(trndtlPointPrice) FROM TTrnDtl WHERE trnhdrid=@trnhdrid)" & vbLf &
            vbTab & "IF (@trnhdrType=1 AND @Total<=100) BEGIN SET @Total=0 END" & vbLf &
            vbLf &
            vbTab & "UPDATE TTrnHdr SET trnhdrPointPrice=@Total, trnhdrCstSchType=@trnhdrCstSchType WHERE trnhdrid=@trnhdrid" & vbLf &
            vbTab & "IF (@@ROWCOUNT>0) BEGIN" & vbLf &
            vbTab & vbTab & "INSERT INTO @tblModified (trnhdrid, trnhdrPointPrice, trnhdrType, cstid, RedeemAmt) VALUES (@trnhdrid, @Total, @trnhdrType, @cstid, @RedeemAmt)" & vbLf &
            vbTab & "END" & vbLf &
            vbLf &
            vbTab & "SET @RowCount = @RowCount + 1" & vbLf &
            "END" & vbLf &
            vbLf &
            "SELECT * FROM @tblModified" & vbLf &
            "SELECT comMoney FROM TSyncCommon WHERE comid=6" & vbLf &
            vbLf &
                           "     "))

        ' Each processed header moves from scheme type 0 to 1 or 2, so a later run does not score
        ' it again.
        szSQL = xElmt.Value
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim points As Integer
        Dim pointExpiry As Integer
        Dim pointDesc As String

        Dim nAmt As Decimal
        Dim nPoint As Integer
        ' Table 0 holds the changed headers; table 1 holds comMoney of TSyncCommon comid 6, the
        ' conversion amount.
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                dr = ds.Tables(0).Rows(i)
                points = 0 : pointExpiry = 0 : pointDesc = ""
                ' A header with type 23 payments posts a Redeem record for that amount converted
                ' with comMoney; every other header posts a Sales record with its point total.
                If mdVal(dr("RedeemAmt")) > 0 Then
                    nAmt = ds.Tables(1).Rows(0)("comMoney")
                    nPoint = clsCustPoint_C2B.ConvertAmountToPoint(dr("RedeemAmt"), nAmt)
                    If clsCustPoint_C2B.InsertCstPoint(dr("cstid"), nPoint, dr("trnhdrid"), enumCustomerPointType.Redeem, pointExpiry, points, pointDesc, "", False) = False Then

                    End If
                Else
                    If clsCustPoint_C2B.InsertCstPoint(dr("cstid"), dr("trnhdrPointPrice"), dr("trnhdrid"), enumCustomerPointType.Sales, pointExpiry, points, pointDesc, "", False) = False Then

                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' One-time job guarded by comInt64 in TCommon comid 20. For each expired stock deposit line
    ''' with stock type 0, it writes a type 21 movement of -qty and a type 25 movement of +qty,
    ''' dated and attributed from the line's type 5 TStoDpstTrn row, then sets the flag to 1.
    ''' </summary>
    Private Sub StockDeposit_FixedExpired()
        Dim szSQL As String
        Dim ns As System.Xml.Linq.XNamespace = ""
        Dim xname As System.Xml.Linq.XName = ns.GetName("a")
        Dim xElmt As New System.Xml.Linq.XElement(xname)
        ' RETURN ends the whole batch when the flag is already 1. Movement ids continue from MAX+1
        ' for the first TCompany branch and rise by one per insert: with MAX 500 and two lines,
        ' ids 501 to 504 are used. The user doc id needs an exact binary match of the name. A line
        ' with no type 5 row keeps the date and user variables from the previous line.
        xElmt.Add(New System.Xml.Linq.XCData(vbLf & vbLf &
        "IF OBJECT_ID('tempdb..#tmpdpstdtl', 'U') IS NOT NULL DROP TABLE #tmpdpstdtl; " & vbLf &
        vbLf &
        "DECLARE @NumberRecords int" & vbLf &
        "DECLARE @RowCount int" & vbLf &
        "DECLARE @StoTransid int" & vbLf &
        "DECLARE @docUserNameid int" & vbLf &
        "DECLARE @CreateDate datetime" & vbLf &
        "DECLARE @CreateUser nvarchar(100)" & vbLf &
        vbLf &
        "DECLARE @stodpstdtlid int" & vbLf &
        "DECLARE @stoitmid int" & vbLf &
        "DECLARE @ktnid int" & vbLf &
        "DECLARE @qty float" & vbLf &
        "DECLARE @bchid int" & vbLf &
        vbLf &
        "IF (SELECT COUNT(*) FROM TCommon WHERE comid=20 AND comInt64=1)>0 BEGIN RETURN END" & vbLf &
        vbLf &
        "SET @bchid=(SELECT TOP 1 bchid FROM TCompany)" & vbLf &
        "SET @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=@bchid),0))+1" & vbLf &
        vbLf &
        "SELECT ROW_NUMBER() OVER(ORDER BY stodpstdtlid) as rowno, stodpstdtlid, stoitmid, ktnid, stodpstdtlQty" & vbLf &
        "INTO #tmpdpstdtl " & vbLf &
        "FROM VStoDpstDtl" & vbLf &
        "WHERE stodpsthdrStockType=0 AND stodpsthdrIsExpired=1" & vbLf &
        "SET @NumberRecords = @@ROWCOUNT" & vbLf &
        "SET @RowCount = 1" & vbLf &
        vbLf &
        "WHILE @RowCount <= @NumberRecords" & vbLf &
        "BEGIN" & vbLf &
        vbLf &
            vbTab & "SELECT @stodpstdtlid=stodpstdtlid, @stoitmid=stoitmid, @ktnid=ktnid, @qty=stodpstdtlQty" & vbLf &
            vbTab & "FROM #tmpdpstdtl WHERE rowno=@RowCount" & vbLf &
            vbLf &
            vbTab & "SELECT @CreateDate=stodpsttrnCreateDate, @CreateUser=stodpsttrnCreateuser" & vbLf &
            vbTab & "FROM TStoDpstTrn WHERE stodpstdtlid=@stodpstdtlid AND stodpsttrnType=5" & vbLf &
            vbLf &
            vbTab & "SET @docUserNameid=(ISNULL((Select  top 1 docnameid From TDocName where CAST(docName AS varbinary(250))=CAST(@CreateUser AS varbinary(250)) AND docName=@CreateUser),0)) " & vbLf &
            vbLf &
            vbTab & "INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)" & vbLf &
            "    VALUES (@StoTransid,-@qty,0 ,@stoitmid, 0, 0, 0, 0,21,0,@CreateDate,@ktnid,@docUserNameid,0,@stodpstdtlid,@bchid)" & vbLf &
            vbTab & "SET @StoTransid=@StoTransid+1" & vbLf &
            vbLf &
            vbTab & "INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)" & vbLf &
            "    VALUES (@StoTransid,@qty,0 ,@stoitmid, 0, 0, 0, 0,25,0,@CreateDate,@ktnid,@docUserNameid,0,@stodpstdtlid,@bchid)" & vbLf &
            vbTab & "SET @StoTransid=@StoTransid+1" & vbLf &
            vbLf &
            vbTab & "SET @RowCount = @RowCount + 1" & vbLf &
        "END" & vbLf &
        vbLf &
        "UPDATE TCommon SET comInt64=1 WHERE comid=20" & vbLf &
        vbLf &
        "DROP TABLE #tmpdpstdtl" & vbLf &
        vbLf &
                           "     "))

        szSQL = xElmt.Value
        Using sql As New clsSQLConn(mdGetSQLConnectString)
            sql._nCmdTimeOut = 0
            sql.ExecString(szSQL)
        End Using
    End Sub

    ''' <summary>
    ''' Realigns stock deposit dates and costs. Void headers without expiry or release take the
    ''' created date as document date. Zero-cost deposit movements take the item's moving average.
    ''' Movement and deposit-transaction dates then follow the header according to their type.
    ''' </summary>
    Private Sub StockDeposit_StotransDate()
        Dim szSQL As String
        Dim ns As System.Xml.Linq.XNamespace = ""
        Dim xname As System.Xml.Linq.XName = ns.GetName("a")
        Dim xElmt As New System.Xml.Linq.XElement(xname)
        ' The sign of the quantity splits type 21: a row equal to the line quantity gets the
        ' document date, while a row equal to -qty gets the day after expiry, like the type 25
        ' +qty row; this is the pair StockDeposit_FixedExpired writes. Type 22 movements and type
        ' 2 deposit transactions take the release date; types 1 and 3 take the document date and
        ' type 5 the day after expiry.
        xElmt.Add(New System.Xml.Linq.XCData(vbLf & vbLf &
        "  UPDATE TStoDpstHdr SET stodpsthdrDocDate=stodpsthdrDateCreated " & vbLf &
        "  WHERE stodpsthdrVoidRefNo IS NOT NULL AND stodpsthdrDateExpired IS NULL AND stodpsthdrDateRelease IS NULL AND stodpsthdrDocDate<>stodpsthdrDateCreated" & vbLf &
        "   " & vbLf &
        "  UPDATE TStoTrans SET StoTransCost=ISNULL((SELECT stoitmMvAvg FROM TStoItmMvg WHERE TStoTrans.stoitmid=TStoItmMvg.stoitmid and TStoTrans.bchid=TStoItmMvg.bchid),0) " & vbLf &
        "  WHERE stodpstdtlid>0 AND StoTransType IN (21,22,23,24,25) AND StoTransCost=0" & vbLf &
        "  " & vbLf &
        "  --TStoTrans" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.StoTransCreateDate=b.stodpsthdrDocDate" & vbLf &
        "  FROM TStoTrans as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid AND a.StoTransQty=b.stodpstdtlQty" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.StoTransType IN (21,23) AND a.StoTransCreateDate<>b.stodpsthdrDocDate" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.StoTransCreateDate=DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        "  FROM TStoTrans as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid AND a.StoTransQty=b.stodpstdtlQty" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.StoTransType IN (25) AND a.StoTransCreateDate<>DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.StoTransCreateDate=DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        "  FROM TStoTrans as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid AND a.StoTransQty=-1*b.stodpstdtlQty" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.StoTransType IN (21) AND a.StoTransCreateDate<>DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.StoTransCreateDate=b.stodpsthdrDateRelease" & vbLf &
        "  FROM TStoTrans as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.StoTransType IN (22) AND a.StoTransCreateDate<>b.stodpsthdrDateRelease" & vbLf &
        "" & vbLf &
        "" & vbLf &
        "  --TStoDpstTrn" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.stodpsttrnCreateDate=b.stodpsthdrDocDate" & vbLf &
        "  FROM TStoDpstTrn as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.stodpsttrnType IN (1,3) AND a.stodpsttrnCreateDate<>b.stodpsthdrDocDate" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.stodpsttrnCreateDate=b.stodpsthdrDateRelease" & vbLf &
        "  FROM TStoDpstTrn as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.stodpsttrnType IN (2) AND a.stodpsttrnCreateDate<>b.stodpsthdrDateRelease" & vbLf &
        "" & vbLf &
        "  UPDATE a SET a.stodpsttrnCreateDate=DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        "  FROM TStoDpstTrn as a join VStoDpstDtl as b ON a.stodpstdtlid=b.stodpstdtlid AND a.bchid=b.bchid" & vbLf &
        "  WHERE a.stodpstdtlid>0 AND a.stodpsttrnType IN (5) AND a.stodpsttrnCreateDate<>DATEADD(DAY,1,b.stodpsthdrDateExpired)" & vbLf &
        vbLf &
                           "     "))

        szSQL = xElmt.Value
        Using sql As New clsSQLConn(mdGetSQLConnectString)
            sql._nCmdTimeOut = 0
            sql.ExecString(szSQL)
        End Using
    End Sub

End Class
