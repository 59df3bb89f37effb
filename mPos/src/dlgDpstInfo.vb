' Shows one deposit transaction in a read-only dialog and can post a cash refund that reverses it.
' On load the customer lookup is filled from active customers, then DispDetail copies the stored
' transaction into the fields. With _trnhdrid at 0 the fields stay empty and the date is the
' current time. btVoid_Click builds a single T-SQL batch that checks a TCommon row, takes an
' exclusive application lock inside a transaction, allocates ids, and inserts a detail row, a
' header row and a payment row carrying the negated displayed amount. It then advances the id
' counters, commits and returns a two-column row, which the client takes as success; _trnhdrid
' must be set before the form loads.
Imports mPos.clsDevEx
Public Class dlgDpstInfo

    ''' <summary>
    ''' Header id of the deposit to display and refund, set by the caller before Load. Zero means no
    ''' transaction: DispDetail only hides lbVoid and sets the current date, and btVoid_Click
    ''' returns at once.
    ''' </summary>
    Public _trnhdrid As Int32

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub dlgDpstInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgDpstInfo))
        Dim clsDevEx As New clsDevEx
        ' The search filter is configured on the lookup before its data source and columns are
        ' assigned below.
        Call clsDevEx.DoSearchLookUpEditViewColumnFilterContain(sluCust, sluCustView)
        dateDocDate.Properties.AllowDropDownWhenReadOnly = DevExpress.Utils.DefaultBoolean.False
        ' The date editor cannot drop down or be edited, so it only shows the stored creation date
        ' or the current time.
        dateDocDate.Properties.ReadOnly = True

        'Cst
        Dim _Da As New DataSet
        ' Only active customers are loaded, so a deposit whose cstid belongs to an inactive
        ' customer has no matching row in this source.
        Dim _Sql As String = " Select * from TCst where  cstActive=1; "
        Call mdSqlComm.mdSQLFillData(_Sql, _Da, Nothing)
        sluCust.Properties.DataSource = _Da.Tables(0)
        ' cstid is the value DispDetail assigns from the transaction and the value btVoid_Click
        ' writes into the refund header.
        sluCust.Properties.ValueMember = "cstid"
        sluCust.Properties.DisplayMember = "cstDispName"
        Call clsDevEx.SearchlookupeditAddColumn(sluCustView, "cstDispName", "Display name", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCustView, "cstIC", "IC", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCustView, "cstTel", "Tel", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCustView, "cstSMS", "SMS", True, False)

        ' Runs after the lookup has its data source, so the cstid assigned there can be matched
        ' against the loaded rows.
        Call DispDetail()

    End Sub

    Private Function DispDetail() As Boolean
        Dim _Da As New DataTable
        Dim _Dr As DataRow

        ' No transaction to show: the void label is hidden, the date shows the current time, and
        ' the other fields keep their designer values.
        If _trnhdrid = 0 Then
            lbVoid.Visible = False
            dateDocDate.DateTime = Now
            Return True
        End If

        ' The id is an Int32 concatenated into the query. At least one row must come back, because
        ' Rows(0) is read unconditionally.
        Dim _Sql As String = " Select * from VTrnFull where trnhdrid=" & _trnhdrid & " ; "
        Call mdSqlComm.mdSQLFillData(_Sql, _Da, Nothing)
        ' Only the first returned row is used for every field below.
        _Dr = _Da.Rows(0)

        ' Desp2 goes to the memo, Desp3 to the reference number and Desp1 to the description.
        ' btVoid_Click writes the same three fields back in that mapping.
        txtMemo.Text = _Dr.Item("trndtlDesp2")

        sluCust.EditValue = _Dr.Item("cstid")

        txtRefNo.Text = _Dr.Item("trndtlDesp3")

        dateDocDate.DateTime = _Dr.Item("trnhdrCreateDate")

        ' The receipt number is zero-padded to six digits; for example, 42 becomes "000042".
        txtDocNumber.Text = CInt(_Dr.Item("trnhdrRcpid")).ToString("000000")

        ' Positive and negative values get the same grouping: 1234.5 shows as "1,234.50" and -20
        ' as "-20.00". btVoid_Click later parses this text back with mdVal to get the refund
        ' amount.
        txtAmt.Text = CDec(_Dr.Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")

        txtDesp.Text = _Dr.Item("trndtlDesp1")

        ' The void button appears only when the header type is a received deposit. For any other
        ' type, including a refund written by this dialog, the label and button keep their
        ' designer visibility.
        If _Dr.Item("trnhdrType") = enumTrnHdrLineType.HdrLineDpstRecv Then
            lbVoid.Visible = False
            btVoid.Visible = True
        End If

        Return True

    End Function

    Private Sub btVoid_Click(sender As System.Object, e As System.EventArgs) Handles btVoid.Click
        ' Nothing is posted without a loaded transaction or when the displayed amount parses to
        ' zero.
        If _trnhdrid = 0 Then Exit Sub
        If mdVal(txtAmt.Text) = 0 Then Exit Sub
        Dim _Da As New DataSet
        
        Try
            Dim _Field As String = ""
            Dim _Value As String = ""
            Dim _Where As String = ""
            Dim _Sql As String = ""
            ' Every variable is declared at the top of one batch that is sent in a single
            ' mdSQLFillData call, so later fragments can refer to them.
            _Sql = _Sql & " declare @Count int " & vbCrLf
            _Sql = _Sql & " declare @dtlid int " & vbCrLf
            _Sql = _Sql & " declare @hdrid int " & vbCrLf
            _Sql = _Sql & " declare @docid1 int " & vbCrLf
            _Sql = _Sql & " declare @trndtlRcpNameid int " & vbCrLf
            _Sql = _Sql & " declare @docid2 int " & vbCrLf
            _Sql = _Sql & " declare @docid3 int " & vbCrLf
            _Sql = _Sql & " declare @docCardNumid int " & vbCrLf
            _Sql = _Sql & " declare @trnhdrid int " & vbCrLf
            _Sql = _Sql & " declare @trndtlid int " & vbCrLf
            _Sql = _Sql & " declare @trndtlIndex int " & vbCrLf
            _Sql = _Sql & " declare @TrnInvid int " & vbCrLf
            _Sql = _Sql & " declare @ktnid int " & vbCrLf
            _Sql = _Sql & " declare @mnitmid int " & vbCrLf
            _Sql = _Sql & " declare @stoitmid int " & vbCrLf
            _Sql = _Sql & " declare @catitmid int " & vbCrLf
            _Sql = _Sql & " declare @trndtlCommission int " & vbCrLf
            _Sql = _Sql & " declare @docUserNameid int " & vbCrLf
            _Sql = _Sql & " DECLARE @tmpBit bit " & vbCrLf
            _Sql = _Sql & " declare @docOrderNoid int " & vbCrLf
            _Sql = _Sql & " declare @stoitmMvAvg money " & vbCrLf
            _Sql = _Sql & " declare @Cost money " & vbCrLf
            _Sql = _Sql & " declare @TotalCost money " & vbCrLf
            _Sql = _Sql & " declare @docKtnNameid int " & vbCrLf
            _Sql = _Sql & " declare @KtnName nvarchar(4000) " & vbCrLf
            _Sql = _Sql & " declare @trndtlRcpName nvarchar(100) " & vbCrLf
            _Sql = _Sql & " declare @catNameid int " & vbCrLf
            _Sql = _Sql & " declare @catName nvarchar(250) " & vbCrLf
            _Sql = _Sql & " declare @TimeShiftHour int " & vbCrLf
            _Sql = _Sql & " declare @trnhdrRcpid int " & vbCrLf
            _Sql = _Sql & " declare @docidRdmPhoneNumber int " & vbCrLf
            _Sql = _Sql & " declare @bchid int " & vbCrLf
            _Sql = _Sql & " declare @docMachineNameid int " & vbCrLf
            _Sql = _Sql & " Set @TotalCost=0 " & vbCrLf

            ' The branch id read from TCompany is stamped onto the detail, header and payment
            ' rows.
            _Sql = _Sql & " Set @bchid=(Select bchid  from TCompany); "

            ' The batch continues only if TCommon has a comid 10 row whose comInt32 equals the
            ' value chosen from gnBchid: 1000 when it is 9999, otherwise 1437. If there is no such
            ' row, a one-column message is selected and the batch returns before any transaction
            ' starts.
            _Sql = _Sql & " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
            _Sql = _Sql & " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

            _Sql = _Sql & " begin transaction " & vbCrLf
            _Sql = _Sql & " DECLARE @getLockRes int " & vbCrLf
            ' The lock is owned by the transaction, so commit or rollback releases it. A caller
            ' waits up to 10000 ms while another session holds 'mutexSQL'.
            _Sql = _Sql & " EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
            ' A negative lock result rolls back and returns a one-column localized message, which
            ' the client shows instead of closing. The text is escaped by mdSQLMkStr because it is
            ' embedded in a quoted literal.
            _Sql = _Sql & " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

            ' Only the hour of the comid 4 timestamp is kept. It is used as the business-day
            ' cutoff for trnhdrDateTrans.
            _Sql = _Sql & " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=4); " & vbCrLf

            _Sql = _Sql & " Set @hdrid=(" & 0 & "); " & vbCrLf

            ' Ids come from the counters in TCommon rows 188 and 189 plus one; a counter of 500
            ' yields 501. When a counter is null, the id falls back to the table maximum plus one,
            ' or 1 for an empty table.
            _Sql = _Sql & " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " & vbCrLf
            _Sql = _Sql & " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
            _Sql = _Sql & " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " & vbCrLf
            _Sql = _Sql & " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf

            ' The receipt number is the highest trnhdrRcpid among headers of type 6, plus one, and
            ' is 1 when there are none.
            _Sql = _Sql & " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where trnhdrType=" & 6 & "),0)+1); " & vbCrLf


            _Sql = _Sql & " Set @trndtlIndex=(1) " & vbCrLf

            ' Each SQLGetDocName call appends to _Sql and receives a variable name and a text. The
            ' variables it fills are then used as ids in the inserts below.
            Call clsDBExec.SQLGetDocName(_Sql, "@docUserNameid", glUsrName, False)



            ' The description, reference and memo texts are carried into the refund's Desp1, Desp2
            ' and Desp3 ids.
            Call clsDBExec.SQLGetDocName(_Sql, "@docid1", txtDesp.Text, False)
            Call clsDBExec.SQLGetDocName(_Sql, "@docid2", txtRefNo.Text, False)
            Call clsDBExec.SQLGetDocName(_Sql, "@docid3", txtMemo.Text, False)
            Call clsDBExec.SQLGetDocName(_Sql, "@docidRdmPhoneNumber", "", False)


            Call clsDBExec.SQLGetDocName(_Sql, "@docMachineNameid", clsCommon.GetCashierMachineName(""), False)


            _Sql = _Sql & " SET @mnitmid=" & 0 & " " & vbCrLf
            _Sql = _Sql & " SET @stoitmid=" & 0 & " " & vbCrLf
            _Sql = _Sql & " SET @catitmid=" & 0 & " " & vbCrLf

            _Sql = _Sql & " SET @ktnid=" & 0 & " " & vbCrLf
            Call clsDBExec.SQLGetDocName(_Sql, "@docKtnNameid", "", True)

            Call clsDBExec.SQLGetDocName(_Sql, "@trndtlRcpNameid", "", True)
            ' @catName has not been assigned earlier in this batch, so this sets it to an empty
            ' string.
            _Sql = _Sql & " if (@catName is null) BEGIN " & vbCrLf
            _Sql = _Sql & " SET @catName='' " & vbCrLf
            _Sql = _Sql & " END  " & vbCrLf


            Call clsDBExec.SQLGetDocName(_Sql, "@catNameid", "", True)
            ' mdDBInstString accumulates the column list in _Field and the value list in _Value.
            ' The final argument is True for values such as variable names, GetDate() and the date
            ' expression, and False for plain numbers and strings.
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlDesp1id", "@docid1", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRcpNameid", "@trndtlRcpNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlDesp2id", "@docid2", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlDesp3id", "@docid3", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlIndex", 1, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrid", "@trnhdrid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlid", "@trndtlid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlQty", 1, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlTakeAway", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "odrdtlid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "odrhdrid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlCost", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "ktnid", "@ktnid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlKtnNameid", "@docKtnNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "stoitmid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "mnitmid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "catitmid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlCatNameid", "@catNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlPointPrice", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlCommission", 0, _Where, False)
            ' Amounts are negated throughout the refund, so a deposit displayed as 150.00 gives
            ' -150 in the line amount, price and receipt line amount, and in the header and
            ' payment totals.
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlLineAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlPropAddAmt", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlPropMinusAmt", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlPropMinusPercent", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlPrice", -mdUtil.mdVal(txtAmt.Text), _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRcpLineAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlSpCat", enumSpCat.NonItem, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlLineType", enumTrnDtlLineType.LineDpstRefund, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlOrderTime", Now, _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlOrderByUserDocid", "@docUserNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRdmPoint", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRdmMbinfid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRdmPsvid", 0, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlIsSvcChg", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trndtlIsGovTax", 0, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "bchid", "@bchid", _Where, True)

            ' The detail is inserted before the header, but both inserts, and the payment insert,
            ' belong to the same transaction.
            Call mdSqlTSql.mdSQLTransInsert(_Sql, "TTrnDtl", _Field, _Value)

            _Sql = _Sql & " SET @TotalCost=(0) " & vbCrLf


            ' The lists are cleared so that the header insert does not reuse detail columns.
            _Field = "" : _Value = "" : _Where = ""
            Call clsDBExec.SQLGetDocName(_Sql, "@docOrderNoid", "0", False)
            Call clsDBExec.SQLGetDocName(_Sql, "@docCardNumid", "", False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrOrderNoDocid", "@docOrderNoid", _Where, True)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrCreateDate", "GetDate()", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrTotalAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrTaxFee", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrServiceFee", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrPymRecvAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrPymChgAmt", 0, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrPymNoDocid", "@docCardNumid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrPymType", enumPymType.Cash, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrServicePercent", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrTaxPercent", 0, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrGrossAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrRoundAmt", -mdUtil.mdVal(txtAmt.Text), _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrHide", 0, _Where, False)
            ' The customer is taken from the lookup's current value rather than re-read from the
            ' stored transaction.
            Call mdDBUtil.mdDBInstString(_Field, _Value, "cstid", sluCust.EditValue, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrPax", "0", _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrVoidDate", "null", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrCreateUserDocid", "@docUserNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrVoidUserDocid", 0, _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrCost", 0, _Where, False)

            ' The business date is midnight of the current day, or of the previous day when the
            ' current hour is before @TimeShiftHour. With a cutoff of 6, a refund at 02:30 is
            ' dated the day before, while one at 06:00 is dated the same day.
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", _Where, True)

            ' A refund header is not HdrLineDpstRecv, so when DispDetail opens it the void button
            ' is not made visible.
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrType", enumTrnHdrLineType.HdrLineDpstRefund, _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrMachineNameid", "@docMachineNameid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), _Where, False)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrid", "@trnhdrid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrRcpid", "@trnhdrRcpid", _Where, True)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "bchid", "@bchid", _Where, True)

            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrDvAddr", "", _Where, False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrDvMemo", "", _Where, False)

            ' The payment row is built from cleared lists and records a cash payment of the
            ' negated amount against the same @trnhdrid.
            Call mdSqlTSql.mdSQLTransInsert(_Sql, "TTrnHdr", _Field, _Value)
            _Field = "" : _Value = "" : _Where = ""
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnhdrid", "@trnhdrid", "|", True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnpymType", enumPymType.Cash, "|", False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "pymtypeid", enumPymType.Cash, "|", False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnpymAmt", -mdUtil.mdVal(txtAmt.Text), "|", False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnpymNo", "", "|", False)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "bchid", "@bchid", _Where, True)
            Call mdDBUtil.mdDBInstString(_Field, _Value, "trnpymCreateDate", "GETDATE()", "|", True)
            Call mdSqlTSql.mdSQLTransInsert(_Sql, "TTrnPym", _Field, _Value)

            

            ' The counters are stored as the ids just used while the lock is still held, so the
            ' next allocation adds one to them.
            _Sql = _Sql & " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & vbCrLf
            _Sql = _Sql & " UPDATE TCommon SET comInt32=@trndtlid WHERE comid=" & 189 & vbCrLf
            _Sql = _Sql & " COMMIT TRANSACTION " & vbCrLf
        
            ' This two-column row is selected only after the commit. The early exits return a
            ' one-column message, and the client tells the two outcomes apart by column count.
            _Sql = _Sql & " Select 1,@trnhdrid " & vbCrLf

            Call mdSqlComm.mdSQLFillData(_Sql, _Da, Nothing)
            Dim _Ok As Boolean = False
            If _Da.Tables.Count > 0 Then
                ' Only the last result set is examined, because the final SELECT in the batch
                ' decides the outcome.
                Dim _Tb As DataTable = _Da.Tables(_Da.Tables.Count - 1)
                If _Tb.Rows.Count > 0 AndAlso _Tb.Columns.Count = 2 Then
                    _Ok = True
                ElseIf _Tb.Rows.Count > 0 Then
                    ' A one-column row is shown as a message and the dialog stays open.
                    dlgMsgBox.ShowMsg(Me, _Tb.Rows(0).Item(0).ToString, MsgBoxStyle.OkOnly)
                End If
            End If
            ' On success the dialog closes with OK, so the caller can react to the posted refund.
            If _Ok Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
           



        Catch ex As Exception
            Dim st As New StackTrace(ex, True)
            ' The exception is rethrown with the line number of the top stack frame (0 when no
            ' line information is available) and the original message, and the original is kept as
            ' the inner exception. The "SplitCash - mdSQLFillData" prefix is fixed text, whichever
            ' call failed.
            Throw New Exception("SplitCash - mdSQLFillData - Line: " & st.GetFrame(0).GetFileLineNumber.ToString & " - " & ex.Message, ex)
        End Try

    End Sub
End Class
