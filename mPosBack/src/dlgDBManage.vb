''' <summary>
''' Wipes or resets data in a SQL Server database from a dialog whose buttons each ask for
''' confirmation first, except the sync reset. Each handler builds an ordered array of SQL
''' statements, or one batch, and runs it through either a clsSQLConn instance or the mdSQLFillData
''' helper, stopping at the first exception. The full wipe is in the shared ClearData. When the
''' global gnBchid is 9999 it hands off to ClearDataHQ; otherwise it appends the batches from
''' InsertCstRecord and InsertBchInfoRecord so that default rows are rebuilt after the truncates.
''' gnBchid is read throughout and concatenated straight into the SQL text, so it must hold the
''' current branch id before any of these methods run.
''' </summary>
Public Class dlgDBManage

    ''' <summary>
    ''' Sets the OK result before closing so that a caller waiting on ShowDialog receives
    ''' DialogResult.OK.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the Cancel result before Close so that a ShowDialog caller sees Cancel rather than the
    ''' default result.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when every non-empty statement ran without an exception, and False on a
    ''' failed connection check or the first error. The order matters: truncates and reseeds come
    ''' first, then the bchid restamps and TCommon resets, and the two generated batches come last
    ''' so that they see empty TCst, TTrnHdr and TBchInfo tables.
    ''' </summary>
    Public Shared Function ClearData() As Boolean
        ' A gnBchid of 9999 routes the whole operation to ClearDataHQ, and nothing below runs.
        If gnBchid = 9999 Then Return ClearDataHQ()
        ' New String(93) gives 94 slots, indexes 0 to 93. Adding a statement means raising this
        ' bound and keeping the indexes contiguous, because an unfilled slot is Nothing.
        Dim arrSQL As String() = New String(93) {}
        arrSQL(0) = " TRUNCATE TABLE TAxisCstEye"
        arrSQL(1) = " TRUNCATE TABLE TBchInfo"
        arrSQL(2) = " TRUNCATE TABLE TChrTrn"
        ' Each reseed follows its table's truncate so that the table's next identity value is set
        ' to 1. The same pairing repeats for the map, log, sales target, attendance and payment
        ' tables.
        arrSQL(3) = " DBCC CHECKIDENT('TChrTrn', RESEED, 1) "
        arrSQL(4) = " TRUNCATE TABLE TCommission"
        arrSQL(5) = " TRUNCATE TABLE TCst"
        arrSQL(6) = " TRUNCATE TABLE TCstmg"
        arrSQL(7) = " TRUNCATE TABLE TCstPoint"
        arrSQL(8) = " TRUNCATE TABLE TCstPym"
        arrSQL(9) = " TRUNCATE TABLE TCstSpr"
        arrSQL(10) = " TRUNCATE TABLE TCstStoDpst"
        arrSQL(11) = " TRUNCATE TABLE TDocName"
        arrSQL(12) = " TRUNCATE TABLE TDOTrnDtl"
        arrSQL(13) = " TRUNCATE TABLE TDOTrnHdr"
        arrSQL(14) = " TRUNCATE TABLE TDpstHdr"
        arrSQL(15) = " TRUNCATE TABLE TDscntOption"
        arrSQL(16) = " TRUNCATE TABLE TDscntPermission"
        arrSQL(17) = " TRUNCATE TABLE TDscntRef"
        arrSQL(18) = " TRUNCATE TABLE TElog"
        arrSQL(19) = " TRUNCATE TABLE TGdRcvDtl"
        arrSQL(20) = " TRUNCATE TABLE TGdRcvHdr"
        arrSQL(21) = " TRUNCATE TABLE TInvlog"
        arrSQL(22) = " TRUNCATE TABLE TItmGrp"
        arrSQL(23) = " TRUNCATE TABLE TItmType"
        arrSQL(24) = " TRUNCATE TABLE TKtnDtl"
        arrSQL(25) = " TRUNCATE TABLE TLog"
        arrSQL(26) = " TRUNCATE TABLE TLogDel"
        arrSQL(27) = " DBCC CHECKIDENT('TLogDel', RESEED, 1) "
        arrSQL(28) = " TRUNCATE TABLE TMapItmCat"
        arrSQL(29) = " DBCC CHECKIDENT('TMapItmCat', RESEED, 1) "
        arrSQL(30) = " TRUNCATE TABLE TMapItmPrice"
        arrSQL(31) = " DBCC CHECKIDENT('TMapItmPrice', RESEED, 1) "
        arrSQL(32) = " TRUNCATE TABLE TMapItmProp"
        arrSQL(33) = " DBCC CHECKIDENT('TMapItmProp', RESEED, 1) "
        arrSQL(34) = " TRUNCATE TABLE TMapMnItmStoItm"
        arrSQL(35) = " DBCC CHECKIDENT('TMapMnItmStoItm', RESEED, 1) "
        arrSQL(36) = " TRUNCATE TABLE TMapMnKtnDtlCat"
        arrSQL(37) = " TRUNCATE TABLE TMapUsrKtn"
        arrSQL(38) = " TRUNCATE TABLE TMnCat"
        arrSQL(39) = " TRUNCATE TABLE TMnCmb"
        arrSQL(40) = " TRUNCATE TABLE TMnItem"
        arrSQL(41) = " TRUNCATE TABLE TMnKtnDtlCat"
        arrSQL(42) = " TRUNCATE TABLE TMnPrice"
        arrSQL(43) = " TRUNCATE TABLE TMnProp"
        arrSQL(44) = " TRUNCATE TABLE TMnStoImg"
        arrSQL(45) = " TRUNCATE TABLE TOdrDtl"
        arrSQL(46) = " TRUNCATE TABLE TOdrHdr"
        arrSQL(47) = " TRUNCATE TABLE TPmtSchd"
        arrSQL(48) = " TRUNCATE TABLE TPmtSchdDtl"
        arrSQL(49) = " TRUNCATE TABLE TPmtSchdHdr"
        arrSQL(50) = " TRUNCATE TABLE TPmtSchdRef"
        arrSQL(51) = " TRUNCATE TABLE TPntDtl"
        arrSQL(52) = " TRUNCATE TABLE TPntHdr"
        arrSQL(53) = " TRUNCATE TABLE TRefLocal"
        arrSQL(54) = " TRUNCATE TABLE TRepym"
        arrSQL(55) = " TRUNCATE TABLE TSalesTrg"
        arrSQL(56) = " DBCC CHECKIDENT('TSalesTrg', RESEED, 1) "
        arrSQL(57) = " TRUNCATE TABLE TStoAdj"
        arrSQL(58) = " TRUNCATE TABLE TStoAdtDtl"
        arrSQL(59) = " TRUNCATE TABLE TStoAdtHdr"
        arrSQL(60) = " TRUNCATE TABLE TStoDpstDtl"
        arrSQL(61) = " TRUNCATE TABLE TStoDpstHdr"
        arrSQL(62) = " TRUNCATE TABLE TStoDpstTrn"
        arrSQL(63) = " TRUNCATE TABLE TStoIssDtl"
        arrSQL(64) = " TRUNCATE TABLE TStoIssHdr"
        arrSQL(65) = " TRUNCATE TABLE TStoItmAcc"
        arrSQL(66) = " TRUNCATE TABLE TStoItmBom"
        arrSQL(67) = " TRUNCATE TABLE TStoItmCat"
        arrSQL(68) = " TRUNCATE TABLE TStoItmMvg"
        arrSQL(69) = " TRUNCATE TABLE TStoItmUom"
        arrSQL(70) = " TRUNCATE TABLE TStoTrans"
        arrSQL(71) = " TRUNCATE TABLE TTmAttLog"
        arrSQL(72) = " DBCC CHECKIDENT('TTmAttLog', RESEED, 1) "
        arrSQL(73) = " TRUNCATE TABLE TTrnDtl"
        arrSQL(74) = " TRUNCATE TABLE TTrnHdr"
        arrSQL(75) = " TRUNCATE TABLE TTrnKnkOff"
        arrSQL(76) = " TRUNCATE TABLE TTrnPym"
        arrSQL(77) = " DBCC CHECKIDENT('TTrnPym', RESEED, 1) "
        arrSQL(78) = " TRUNCATE TABLE TUsrFingerPnt"
        ' Stamps every row of these kept tables with the current branch id. For example, gnBchid =
        ' 3 yields " UPDATE TUnit SET bchid=3; ".
        arrSQL(79) = " UPDATE TUnit SET bchid=" & gnBchid & "; "
        arrSQL(80) = " UPDATE TUser SET bchid=" & gnBchid & "; "
        arrSQL(81) = " UPDATE TXmlSto SET bchid=" & gnBchid & "; "
        arrSQL(82) = " UPDATE TTblPos SET bchid=" & gnBchid & "; "
        arrSQL(83) = " UPDATE TRefVal SET bchid=" & gnBchid & "; "
        arrSQL(84) = " UPDATE TPymType SET bchid=" & gnBchid & "; "
        arrSQL(85) = " UPDATE TPntInfo SET bchid=" & gnBchid & "; "
        arrSQL(86) = " UPDATE TLang SET bchid=" & gnBchid & "; "
        arrSQL(87) = " UPDATE TKitchen SET bchid=" & gnBchid & "; "
        arrSQL(88) = " UPDATE TCommon SET bchid=" & gnBchid & "; "
        ' Zeroes the integer setting of each listed comid row in TCommon. The HQ path and
        ' btDelTrans use the same id lists, except that btDelTrans drops 139 from the comInt64
        ' reset.
        arrSQL(89) = " UPDATE TCommon SET comInt32=0 where comid in(87,88,89,92,95,96,115); "
        arrSQL(90) = " UPDATE TCommon SET comInt64=0 where comid in(139,140); "
        arrSQL(91) = " UPDATE TCommon SET comInt32=0 where comid in(188,189); "
        ' Must stay after the truncates of TCst (slot 5) and TTrnHdr (slot 74). With both tables
        ' empty, the generated batch takes its plain path: it deletes nothing and inserts the CASH
        ' customer with cstid 1.
        arrSQL(92) = InsertCstRecord()
        ' Holds an empty string unless gnBchid is 0, and the loop skips empty entries. For branch
        ' 0, TBchInfo was already truncated in slot 1, so the batch's insert branch runs.
        arrSQL(93) = InsertBchInfoRecord()

        Try
            Dim colname As String = ""
            Dim dt As New DataTable
            Dim ds As New DataSet
            Using cmd As New clsSQLConn(mdGetSQLConnectString())
                cmd._nConnTimeOut = 180
                If cmd.IsConnOK Then
                    Try
                        ' Statements run one by one in array order, each through its own FillData
                        ' call into the same DataSet. The first exception jumps to the catch, so
                        ' later statements never run while earlier ones have already been sent.
                        For i As Integer = 0 To arrSQL.Length - 1
                            ' Skips the empty slot that InsertBchInfoRecord returns when gnBchid
                            ' is not 0.
                            If arrSQL(i) = "" Then Continue For
                            colname = arrSQL(i)
                            cmd.FillData(colname, ds)
                        Next
                    Catch ex As Exception
                        ' This catch reports and returns False. False is also returned when
                        ' IsConnOK is false and nothing ran.
                        MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
                        Return False
                    End Try
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            ' Catches failures raised outside the inner try, such as in mdGetSQLConnectString, the
            ' clsSQLConn constructor or its disposal.
            MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Covers most of the same tables as ClearData, but TBchInfo is not truncated. Lookup tables
    ''' such as TUnit, TUser and TLang are trimmed to the current branch with DELETE rather than
    ''' restamped. No CASH customer or branch row is generated, and TChrTrn, TTrnPym and TTmAttLog
    ''' are not reseeded.
    ''' </summary>
    Public Shared Function ClearDataHQ() As Boolean
        ' Holds 88 slots, indexes 0 to 87. Every slot is filled here, so the loop below has no
        ' empty-string check.
        Dim arrSQL As String() = New String(87) {}
        arrSQL(0) = " TRUNCATE TABLE TAxisCstEye"
        arrSQL(1) = " TRUNCATE TABLE TChrTrn"
        arrSQL(2) = " TRUNCATE TABLE TCommission"
        arrSQL(3) = " TRUNCATE TABLE TCst"
        arrSQL(4) = " TRUNCATE TABLE TCstmg"
        arrSQL(5) = " TRUNCATE TABLE TCstPoint"
        arrSQL(6) = " TRUNCATE TABLE TCstPym"
        arrSQL(7) = " TRUNCATE TABLE TCstSpr"
        arrSQL(8) = " TRUNCATE TABLE TDocName"
        arrSQL(9) = " TRUNCATE TABLE TDOTrnDtl"
        arrSQL(10) = " TRUNCATE TABLE TDOTrnHdr"
        arrSQL(11) = " TRUNCATE TABLE TDpstHdr"
        arrSQL(12) = " TRUNCATE TABLE TDscntOption"
        arrSQL(13) = " TRUNCATE TABLE TDscntPermission"
        arrSQL(14) = " TRUNCATE TABLE TDscntRef"
        arrSQL(15) = " TRUNCATE TABLE TElog"
        arrSQL(16) = " TRUNCATE TABLE TGdRcvDtl"
        arrSQL(17) = " TRUNCATE TABLE TGdRcvHdr"
        arrSQL(18) = " TRUNCATE TABLE TInvlog"
        arrSQL(19) = " TRUNCATE TABLE TItmGrp"
        arrSQL(20) = " TRUNCATE TABLE TItmType"
        arrSQL(21) = " TRUNCATE TABLE TKtnDtl"
        arrSQL(22) = " TRUNCATE TABLE TLog"
        arrSQL(23) = " TRUNCATE TABLE TLogDel"
        arrSQL(24) = " DBCC CHECKIDENT('TLogDel', RESEED, 1) "
        arrSQL(25) = " TRUNCATE TABLE TMapItmCat"
        arrSQL(26) = " DBCC CHECKIDENT('TMapItmCat', RESEED, 1) "
        arrSQL(27) = " TRUNCATE TABLE TMapItmPrice"
        arrSQL(28) = " DBCC CHECKIDENT('TMapItmPrice', RESEED, 1) "
        arrSQL(29) = " TRUNCATE TABLE TMapItmProp"
        arrSQL(30) = " DBCC CHECKIDENT('TMapItmProp', RESEED, 1) "
        arrSQL(31) = " TRUNCATE TABLE TMapMnItmStoItm"
        arrSQL(32) = " DBCC CHECKIDENT('TMapMnItmStoItm', RESEED, 1) "
        arrSQL(33) = " TRUNCATE TABLE TMapMnKtnDtlCat"
        arrSQL(34) = " TRUNCATE TABLE TMapUsrKtn"
        arrSQL(35) = " TRUNCATE TABLE TMnCat"
        arrSQL(36) = " TRUNCATE TABLE TMnCmb"
        arrSQL(37) = " TRUNCATE TABLE TMnItem"
        arrSQL(38) = " TRUNCATE TABLE TMnKtnDtlCat"
        arrSQL(39) = " TRUNCATE TABLE TMnPrice"
        arrSQL(40) = " TRUNCATE TABLE TMnProp"
        arrSQL(41) = " TRUNCATE TABLE TOdrDtl"
        arrSQL(42) = " TRUNCATE TABLE TOdrHdr"
        arrSQL(43) = " TRUNCATE TABLE TPmtSchd"
        arrSQL(44) = " TRUNCATE TABLE TPmtSchdDtl"
        arrSQL(45) = " TRUNCATE TABLE TPmtSchdHdr"
        arrSQL(46) = " TRUNCATE TABLE TPmtSchdRef"
        arrSQL(47) = " TRUNCATE TABLE TPntDtl"
        arrSQL(48) = " TRUNCATE TABLE TPntHdr"
        arrSQL(49) = " TRUNCATE TABLE TRefLocal"
        arrSQL(50) = " TRUNCATE TABLE TRepym"
        arrSQL(51) = " TRUNCATE TABLE TSalesTrg"
        arrSQL(52) = " DBCC CHECKIDENT('TSalesTrg', RESEED, 1) "
        arrSQL(53) = " TRUNCATE TABLE TStoAdj"
        arrSQL(54) = " TRUNCATE TABLE TStoAdtDtl"
        arrSQL(55) = " TRUNCATE TABLE TStoAdtHdr"
        arrSQL(56) = " TRUNCATE TABLE TStoDpstDtl"
        arrSQL(57) = " TRUNCATE TABLE TStoDpstHdr"
        arrSQL(58) = " TRUNCATE TABLE TStoDpstTrn"
        arrSQL(59) = " TRUNCATE TABLE TStoIssDtl"
        arrSQL(60) = " TRUNCATE TABLE TStoIssHdr"
        arrSQL(61) = " TRUNCATE TABLE TStoItmAcc"
        arrSQL(62) = " TRUNCATE TABLE TStoItmBom"
        arrSQL(63) = " TRUNCATE TABLE TStoItmCat"
        arrSQL(64) = " TRUNCATE TABLE TStoItmMvg"
        arrSQL(65) = " TRUNCATE TABLE TStoItmUom"
        arrSQL(66) = " TRUNCATE TABLE TStoTrans"
        arrSQL(67) = " TRUNCATE TABLE TTmAttLog"
        arrSQL(68) = " TRUNCATE TABLE TTrnDtl"
        arrSQL(69) = " TRUNCATE TABLE TTrnHdr"
        arrSQL(70) = " TRUNCATE TABLE TTrnKnkOff"
        arrSQL(71) = " TRUNCATE TABLE TTrnPym"
        arrSQL(72) = " TRUNCATE TABLE TUsrFingerPnt"
        ' Only these four tables are restamped with the branch id on this path.
        arrSQL(73) = " UPDATE TXmlSto SET bchid=" & gnBchid & "; "
        arrSQL(74) = " UPDATE TTblPos SET bchid=" & gnBchid & "; "
        arrSQL(75) = " UPDATE TRefVal SET bchid=" & gnBchid & "; "
        arrSQL(76) = " UPDATE TPntInfo SET bchid=" & gnBchid & "; "
        ' Keeps the rows whose bchid equals gnBchid and deletes the rest. When reached from
        ' ClearData, gnBchid is 9999, so only rows with bchid 9999 survive in TBchInfo, GSTAcc and
        ' the tables that follow.
        arrSQL(77) = " DELETE TBchInfo WHERE bchid<>" & gnBchid & "; "
        arrSQL(78) = " DELETE GSTAcc WHERE bchid<>" & gnBchid & "; "
        arrSQL(79) = " DELETE TUnit WHERE bchid<>" & gnBchid & "; "
        arrSQL(80) = " DELETE TUser WHERE bchid<>" & gnBchid & "; "
        arrSQL(81) = " DELETE TLang WHERE bchid<>" & gnBchid & "; "
        arrSQL(82) = " DELETE TPymType WHERE bchid<>" & gnBchid & "; "
        arrSQL(83) = " DELETE TKitchen WHERE bchid<>" & gnBchid & "; "
        arrSQL(84) = " DELETE TSyncCommon WHERE bchid<>" & gnBchid & "; "
        arrSQL(85) = " UPDATE TCommon SET comInt32=0 where comid in(87,88,89,92,95,96,115); "
        arrSQL(86) = " UPDATE TCommon SET comInt64=0 where comid in(139,140); "
        arrSQL(87) = " UPDATE TCommon SET comInt32=0 where comid in(188,189); "

        Try
            Dim colname As String = ""
            Dim dt As New DataTable
            Dim ds As New DataSet
            Using cmd As New clsSQLConn(mdGetSQLConnectString())
                cmd._nConnTimeOut = 180
                If cmd.IsConnOK Then
                    Try
                        ' Same sequential execution and first-failure stop as ClearData.
                        For i As Integer = 0 To arrSQL.Length - 1
                            colname = arrSQL(i)
                            cmd.FillData(colname, ds)
                        Next
                    Catch ex As Exception
                        MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
                        Return False
                    End Try
                Else
                    Return False
                End If
            End Using
        Catch ex As Exception
            MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Wired to btDelMenu. Answering No returns without touching data. CheckDiscountItem and the
    ''' success message run only when ClearData returns True. ClearData already shows its own
    ''' failure message, except on the failed connection check, where it returns False silently and
    ''' this handler shows nothing.
    ''' </summary>
    Private Sub btDelAllData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelMenu.Click
        If MsgBox("Are you sure to delete Menu & Transaction?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Return
        If ClearData() = True Then
            clsUpdateSQL.CheckDiscountItem()
            MsgBox("Delete Successful.", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Clears transaction and log tables only; customer master, menu, stock item and lookup tables
    ''' are kept. It runs through mdSQLFillData, reusing the same DataTable for every statement.
    ''' </summary>
    Private Sub btDelTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelTrans.Click
        Dim strcode As String = ""
        Dim dt As New DataTable
        If MsgBox("Are you sure to delete all tansaction?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Return
        ' Holds 36 slots, indexes 0 to 35, and every one is filled.
        Dim arrsql As String() = New String(35) {}
        arrsql(0) = " TRUNCATE TABLE TAxisCstEye"
        arrsql(1) = " TRUNCATE TABLE TChrTrn"
        arrsql(2) = " TRUNCATE TABLE TCommission"
        arrsql(3) = " TRUNCATE TABLE TCstPoint"
        arrsql(4) = " TRUNCATE TABLE TCstPym"
        arrsql(5) = " TRUNCATE TABLE TDocName"
        arrsql(6) = " TRUNCATE TABLE TDOTrnDtl"
        arrsql(7) = " TRUNCATE TABLE TDOTrnHdr"
        arrsql(8) = " TRUNCATE TABLE TDpstHdr"
        arrsql(9) = " TRUNCATE TABLE TElog"
        arrsql(10) = " TRUNCATE TABLE TGdRcvDtl"
        arrsql(11) = " TRUNCATE TABLE TGdRcvHdr"
        arrsql(12) = " TRUNCATE TABLE TInvlog"
        arrsql(13) = " TRUNCATE TABLE TLog"
        arrsql(14) = " TRUNCATE TABLE TOdrDtl"
        arrsql(15) = " TRUNCATE TABLE TOdrHdr"
        arrsql(16) = " TRUNCATE TABLE TPntDtl"
        arrsql(17) = " TRUNCATE TABLE TPntHdr"
        arrsql(18) = " TRUNCATE TABLE TRepym"
        arrsql(19) = " TRUNCATE TABLE TStoAdj"
        arrsql(20) = " TRUNCATE TABLE TStoAdtDtl"
        arrsql(21) = " TRUNCATE TABLE TStoAdtHdr"
        arrsql(22) = " TRUNCATE TABLE TStoDpstDtl"
        arrsql(23) = " TRUNCATE TABLE TStoDpstHdr"
        arrsql(24) = " TRUNCATE TABLE TStoDpstTrn"
        arrsql(25) = " TRUNCATE TABLE TStoIssDtl"
        arrsql(26) = " TRUNCATE TABLE TStoIssHdr"
        ' Uses DELETE with a filter instead of TRUNCATE so that TStoTrans rows with StoTransType
        ' 16 survive. The concatenation yields " DELETE TStoTrans WHERE StoTransType<>16".
        arrsql(27) = " DELETE TStoTrans WHERE StoTransType<>" & 16 & ""
        arrsql(28) = " TRUNCATE TABLE TTmAttLog"
        arrsql(29) = " TRUNCATE TABLE TTrnDtl"
        arrsql(30) = " TRUNCATE TABLE TTrnHdr"
        arrsql(31) = " TRUNCATE TABLE TTrnKnkOff"
        arrsql(32) = " TRUNCATE TABLE TTrnPym"
        arrsql(33) = " UPDATE TCommon SET comInt32=0 WHERE comid in(87,88,89,92,95,96,115); "
        ' Only comid 140 is zeroed here, so comid 139 keeps its value on this button, unlike
        ' ClearData.
        arrsql(34) = " UPDATE TCommon SET comInt64=0 where comid in(140); "
        arrsql(35) = " UPDATE TCommon SET comInt32=0 where comid in(188, 189); "

        ' The reseeds are kept in a separate array so that they can be skipped as a group for
        ' gnBchid 9999.
        Dim arrsql2 As String() = New String(2) {}
        arrsql2(0) = " DBCC CHECKIDENT('TChrTrn', RESEED, 1) "
        arrsql2(1) = " DBCC CHECKIDENT('TTrnPym', RESEED, 1) "
        arrsql2(2) = " DBCC CHECKIDENT('TTmAttLog', RESEED, 1) "
        Try
            For i As Integer = 0 To arrsql.Length - 1
                strcode = arrsql(i)
                mdSQLFillData(strcode, dt)
            Next
            ' Exit Try leaves the block without running the reseed loop, and execution falls
            ' through to the success message.
            If gnBchid = 9999 Then Exit Try
            For i As Integer = 0 To arrsql2.Length - 1
                strcode = arrsql2(i)
                mdSQLFillData(strcode, dt)
            Next
        Catch ex As Exception
            MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        MsgBox("Delete Successful.", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Truncates only TTblPos. The single-element array keeps the same loop and error pattern as
    ''' the other buttons.
    ''' </summary>
    Private Sub btDelTblDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelTblDesign.Click
        Dim strcode As String = ""
        Dim dt As New DataTable
        If MsgBox("Are you sure to delete Table Design?", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Return
        Dim arrsql As String() = New String(0) {}
        arrsql(0) = " TRUNCATE TABLE TTblPos; "
        Try
            For i As Integer = 0 To arrsql.Length - 1
                strcode = arrsql(i)
                mdSQLFillData(strcode, dt)
            Next
        Catch ex As Exception
            MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        MsgBox("Delete Successful.", MsgBoxStyle.Information)
    End Sub
    'SETSTARTSQL

    Private Sub btResetSyncAll_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btResetSyncAll.Click

        ' An XML literal with CDATA whose Value returns the raw text, so the whole script goes to
        ' the server as one multi-statement batch. The text after each "--" is a SQL line comment
        ' inside that batch. Each statement sets a sync column to 0 on every row of its table.
        Dim strsql As String = <a><![CDATA[
            update TKitchen set   ktnSyncFlag=0  --up,dn,ctlrow
            update TMapItmCat set   mapItmCatSyncFlag=0  --up,dn
            update TMapItmPrice set   mapItmPriceSyncFlag=0  --up,dn
            update TMapItmProp set   mapitmpropSyncFlag=0  --up,dn
            update TMapMnItmStoItm set   mapMnItmStoItmSyncFlag=0  --up,dn
            update TMapUsrKtn set   mapusrktnSyncFlag=0  --up,dn
            update TMnCat set   mncatSyncFlag=0  --up,dn
            update TMnCmb set   mncmbSyncTime=0  --up,dn
            update TMnItem set   mnitmSyncFlag=0  --up,dn,ctlrow
            update TMnPrice set   mnPriceSyncFlag=0  --up,dn
            update TMnProp set   mnpropSyncFlag=0  --up,dn
            update TPmtSchd set   pmtschSyncFlag=0  --up,dn
            update TPntInfo set   piSyncFlag=0  --up,dn
            update TPymType set   pymtypeSyncFlag=0  --up,dn

            update TStoItmAcc set   stoitmSyncFlag=0  --up,dn,ctlrow
            update TStoItmCat set   stoitmCatSyncFlag=0  --up,dn
            update TTblPos set   tblposSyncFlag=0  --up,dn

            update TUnit set   unitSyncFlag=0  --up,dn
            update TUser set   usrSyncFlag=0  --up,dn


update TDocName set docSyncFlag=0
update TChrTrn set chrtrnSyncFlag=0
update TLog set LogSyncFlag=0
update TStoTrans set stotransSyncFlag=0
update TTrnDtl set trndtlSyncFlag=0
update TTrnHdr set trnhdrSyncFlag=0
update TTrnPym set trnpymSyncFlag=0

update TTrnDtl set trndtlSyncFlag=0
update TTrnHdr set trnhdrSyncFlag=0
update TTrnPym set trnpymSyncFlag=0


                                                   ]]></a>.Value()

        Dim dt As New DataTable
        Dim ds As New DataSet
        Using cmd As New clsSQLConn(mdGetSQLConnectString())
            ' The command timeout is set to 3000 because the whole batch runs in one call; the
            ' other handlers set the connection timeout instead.
            cmd._nCmdTimeOut = 3000
            Try
                ' This runs without a confirmation prompt or an IsConnOK check and shows nothing
                ' on success. A failure goes only to clsCommon.LogException, not to a message box.
                cmd.FillData(strsql, ds)
            Catch ex As Exception
                clsCommon.LogException("Reset Sync Fail", ex)
                Exit Sub
            End Try
        End Using
    End Sub
    'SETENDSQL


    Private Sub btResetTrans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btResetTrans.Click
        ' Year-end clear that uses DELETE rather than TRUNCATE, so identity counters keep counting
        ' from their current values. Master tables and the TCommon settings are left untouched.
        Dim strcode As String = ""
        Dim dt As New DataTable
        If MsgBox("Are you sure to Clear transaction for Year End? (Pls menu backup first).", MsgBoxStyle.YesNo + MsgBoxStyle.Information) = MsgBoxResult.No Then Return
        ' Holds 22 slots, indexes 0 to 21. A failure stops at that statement, leaving the earlier
        ' tables already emptied.
        Dim arrsql As String() = New String(21) {}
        arrsql(0) = " delete from TOdrDtl; "
        arrsql(1) = " delete from TOdrHdr; "
        arrsql(2) = " delete from TElog; "
        arrsql(3) = " delete from TLog; "
        arrsql(4) = " delete from TChrTrn; "
        arrsql(5) = " delete from TPntDtl; "
        arrsql(6) = " delete from TPntHdr; "
        arrsql(7) = " delete from TStoTrans; "
        arrsql(8) = " delete from TTrnDtl; "
        arrsql(9) = " delete from TTrnHdr; "
        arrsql(10) = " delete from TTrnPym; "
        arrsql(11) = " delete from TGdRcvDtl; "
        arrsql(12) = " delete from TGdRcvHdr; "
        arrsql(13) = " delete from TStoIssDtl; "
        arrsql(14) = " delete from TStoIssHdr; "
        arrsql(15) = " delete from TStoAdtDtl; "
        arrsql(16) = " delete from TStoAdtHdr; "
        arrsql(17) = " delete from TDocName; "
        arrsql(18) = " delete from TTmAttLog; "
        arrsql(19) = " delete from TCstPym; "
        arrsql(20) = " delete from TTrnKnkOff; "
        arrsql(21) = " delete from TRepym; "
        Try
            For i As Integer = 0 To arrsql.Length - 1
                strcode = arrsql(i)
                mdSQLFillData(strcode, dt)
            Next
        Catch ex As Exception
            MsgBox("Delete fail: " & ex.Message, MsgBoxStyle.Information)
            Exit Sub
        End Try
        MsgBox("Delete Successful.", MsgBoxStyle.Information)
    End Sub
    ''' <summary>
    ''' Builds a T-SQL batch only when gnBchid is 0 and returns an empty string for every other
    ''' branch, which ClearData relies on to skip the slot.
    ''' </summary>
    Private Shared Function InsertBchInfoRecord() As String
        Dim arrsql As String = ""
        If gnBchid = 0 Then
            ' The insert runs only when no TBchInfo row has bchid 0.
            arrsql &= " IF(Select count(*) from TBchInfo where bchid=" & gnBchid & ")=0 BEGIN " & vbCrLf
            arrsql &= "   INSERT INTO dbo.TBchInfo(bchinfoid,bchinfoName,bchinfoCode,bchinfoActive,bchinfoGroupEditName,bchid,bchinfoDebtorCode,bchinfoDepositCode,bchinfoAccNo,bchinfoProjNo,bchinfoFullAddr,bchinfoRegNo,bchinfoGSTNo,bchinfoIsBranch,bchinfoPriceGroup,bchinfoRndAdjCode) " & vbCrLf
            ' Creates a placeholder row with bchinfoid 0, blank name and code, active flag 1,
            ' group edit name 'ALL', IsBranch 1 and price group 0.
            arrsql &= "   VALUES(0,'','',1,'ALL',0,'','','','','','','',1,0,'') " & vbCrLf
            arrsql &= " END ELSE BEGIN " & vbCrLf
            ' When a bchid 0 row already exists, this blanks the name and code of every row whose
            ' code is 'Branch', with no filter on bchid.
            arrsql &= "   UPDATE TBchInfo SET bchinfoName='', bchinfoCode='' WHERE bchinfoCode='Branch' " & vbCrLf
            arrsql &= " END " & vbCrLf
        End If
        Return arrsql
    End Function
    ''' <summary>
    ''' Builds a T-SQL batch that ensures customer 1 for the current branch is named CASH. A
    ''' different customer already holding cstid 1 is first moved to a new id if transactions
    ''' reference it.
    ''' </summary>
    Private Shared Function InsertCstRecord() As String
        Dim arrsql As String = ""
        arrsql &= " DECLARE @count int " & vbCrLf
        ' Nothing is changed when a CASH row with cstid 1 already exists for gnBchid.
        arrsql &= " IF(Select count(*) from TCst where cstid=1 and bchid=" & gnBchid & " and (cstName='cash' or cstName='CASH'))=0 BEGIN " & vbCrLf
        arrsql &= "   IF(Select count(*) from TTrnHdr where cstid=1 and bchid=" & gnBchid & ")>0 BEGIN " & vbCrLf
        ' Picks the next free id for the branch. For example, with MAX(cstid) = 57, @count becomes
        ' 58, and both the customer and its TTrnHdr rows move from 1 to 58.
        arrsql &= "       SET @count=ISNULL((SELECT MAX(cstid) from TCst where bchid=" & gnBchid & "),0)+1 " & vbCrLf
        arrsql &= "       UPDATE TCst SET cstid=@count where cstid=1 and bchid=" & gnBchid & vbCrLf
        ' Repoints the headers so that existing transactions stay linked to the moved customer
        ' rather than to the new CASH row.
        arrsql &= "       UPDATE TTrnHdr SET cstid=@count where cstid=1 and bchid=" & gnBchid & vbCrLf
        arrsql &= "       DELETE From TCst where cstid=1 and bchid=" & gnBchid & vbCrLf
        arrsql &= "   END ELSE BEGIN " & vbCrLf
        ' With no transactions referencing cstid 1, the old customer row is simply removed before
        ' the insert.
        arrsql &= "       DELETE From TCst where cstid=1 and bchid=" & gnBchid & vbCrLf
        arrsql &= "   END " & vbCrLf
        arrsql &= "   INSERT INTO TCst(cstDispName,cstName,cstIC,cstTel,cstSMS,cstDateCreated,cstActive,cstMemo,cstBirthday,cstLastModifiedDate,cstAddr1,cstAddr2,cstAddr3,cstAddr4,cstAddr5,cstAddr6,cstAddr7, "
        arrsql &= "         cstMale,cstLastModifiedUser,cstCitizen,cstCreatedUser,cstEmail,cstRace,cmpid,bchid,cstSyncFlag,cstSyncTime,cstid,cstCardNum,cstPassword,cstCmpRegNo,cstPriceGroup,cstGSTNo,cstDebtorCode,cstType) "
        ' The bchid comes from the first row of TCompany, not from gnBchid. The existence check at
        ' the top therefore matches this row on a later call only when the two values agree.
        arrsql &= "   VALUES('CASH','CASH','','','',GETDATE(),1,'',NULL,GETDATE(),'','','','','','','',1,'Admin','','Admin','','',NULL,(SELECT Top 1 bchid from TCompany),0,NULL,1,'',NULL,'',0,'','300-00001',0) " & vbCrLf
        arrsql &= " END " & vbCrLf
        Return arrsql
    End Function
End Class
