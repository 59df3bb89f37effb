''' <summary>
''' Shows, creates, voids and releases a customer stock deposit kept in TStoDpstHdr and TStoDpstDtl,
''' posting ledger rows to TStoDpstTrn and, for counted stock, to TStoTrans. Load first expires
''' lapsed deposits through DoCheckStockExpired, then fills lookups, builds the grid over _dtList,
''' reads the record named by _stodpsthdrid and _nRefBchid in DispDetail, and lets InitForm choose a
''' layout from the flags that read set. Save, Void and the release path each send one T-SQL batch
''' that takes new ids as branch maximum plus one inside a transaction and returns a header id,
''' which becomes _stodpsthdrid for PrintInvoice.
''' </summary>
Public Class dlgStoDepositInfo

    ''' <summary>
    ''' Item rows shown in dgLV and written by Save and Void; its columns are defined in
    ''' InitListItem, and DispDetail merges loaded rows into those columns only.
    ''' </summary>
    Dim _dtList As New DataTable
    ''' <summary>
    ''' Set by DispDetail when the loaded header carries a void reference number; makes InitForm
    ''' show the read-only VOID layout.
    ''' </summary>
    Dim _bVoid As Boolean = False
    ''' <summary>
    ''' Loaded from stodpsthdrIsExpired; takes precedence over void and release when InitForm picks
    ''' the banner text.
    ''' </summary>
    Dim _bIsExpired As Boolean = False

    ''' <summary>
    ''' Header id of the document shown; 0 means a new, unsaved document. Save and Void overwrite it
    ''' with the id their batch returns, and PrintInvoice does nothing while it is 0.
    ''' </summary>
    Public _stodpsthdrid As Integer
    Public _nRefBchid As Integer = 0                'Branch ID to open record

    ''' <summary>
    ''' True for a deposit, False for a release. For an existing record DispDetail sets it from
    ''' stodpsthdrType (0 gives True); for a new one it keeps what the caller set, and
    ''' btRelease_Click switches it to False before saving.
    ''' </summary>
    Public _bRcv As Boolean = False
    ''' <summary>
    ''' True when the loaded header has a release date; selects the RELEASE layout with the release
    ''' print button.
    ''' </summary>
    Private _bRelease As Boolean = False

    Private _nPrevHdrid As Integer = 0
    ''' <summary>
    ''' Table number and captain chosen in dlgStoDepositRelease, written to the header by the
    ''' release branch of Save.
    ''' </summary>
    Private _szRlsTblNo As String = ""
    Private _szRlsCaptain As String = ""

    ''' <summary>
    ''' Grid row index plus one of the quantity cell last validated, so 0 can mean nothing pending;
    ''' dgLV_CellEndEdit recalculates the total and resets it.
    ''' </summary>
    Private _nLVDirtyRow As Integer = 0
    Private _nPrevQty As Decimal

    ''' <summary>
    ''' Saves first and stops if a check or the batch fails, so nothing is printed or closed for an
    ''' unsaved document; PrintInvoice then asks before printing the deposit layout.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If Not Save() Then
            Exit Sub
        End If

        PrintInvoice(True)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal dialog starts closing it, which runs the FormClosing handler
    ''' below where the user can still back out.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub dlgStoBchStockTrans_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a Cancel close asks for confirmation; the OK paths set DialogResult to OK before
        ' Close, so they exit without the prompt. Setting e.Cancel keeps the dialog open.
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel", ""), vbQuestion + vbYesNo) = vbNo Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        mdTools.mdChgCulture(Me, GetType(dlgStoDepositInfo))

        ' Runs before any record is read, so a deposit that lapsed since the last run is already
        ' flagged expired when DispDetail reads it.
        DoCheckStockExpired()

        ' The item index, not its text, is saved as stodpsthdrStockType and read back through
        ' SelectedIndex; index 0 is the only choice for which Save, Void and the expiry check also
        ' write TStoTrans rows, so keep this order.
        cbStockType.Items.Add("Count Stock")
        cbStockType.Items.Add("No Count Stock")

        cbStockType.SelectedIndex = 0

        ' Both date pickers show and accept day/month/year.
        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        dateExpired.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateExpired.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateExpired.Properties.EditMask = "dd/MM/yyyy"

        ' txtRcvCaptain takes the combo's place in the read-only layouts, so they get the same
        ' width.
        txtRcvCaptain.Width = cbRcvCaptain.Width

        ' Order matters: InitListItem must define _dtList's columns before DispDetail merges rows
        ' into it, and InitForm relies on the flags DispDetail sets.
        InitCustList()
        InitListStyle()
        InitListItem()

        DispDetail()
        InitForm()

    End Sub

    Private Sub InitCustList()
        Dim ds As New DataSet

        Dim szSQLCmd As String = ""
        Dim i As Integer

        ' Three result sets in one round trip: active customers for the lookup, active user names
        ' except Admin for the captain list, and the default number of days until expiry. They are
        ' read below by position, so keep this order.
        szSQLCmd = " Select cstid,cstDispName,cstIC,cstTel from TCstStoDpst where cstActive=1 ; " & vbCrLf
        szSQLCmd &= " Select usrName from TUser where usrActive=1 and usrName<>'Admin' order by usrName ; " & vbCrLf
        szSQLCmd &= " Select comInt32 from TCommon where comid=" & enumTCommon.StockDepositDefaultDayOfExpired & " ; " & vbCrLf

        mdSQLComm.mdSQLFillData(szSQLCmd, ds, Nothing)

        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"

        clsDevEx.SearchlookupeditAddColumn(sluBchView, "cstDispName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "cstIC", mdTools.mdGetLangString("Global", "ICTxt", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "cstTel", mdTools.mdGetLangString("Global", "Tel", ""), True, False)

        ' Cleared first because btNewCust_Click calls this method again after adding a customer.
        cbRcvCaptain.Items.Clear()

        For i = 0 To ds.Tables(1).Rows.Count - 1
            cbRcvCaptain.Items.Add(ds.Tables(1)(i).Item("usrName"))
        Next


        ' Default expiry only for a new document: today at midnight plus the configured days, e.g.
        ' 30 gives midnight thirty days ahead. A missing or non-positive setting leaves the picker
        ' unchanged. Because btNewCust_Click reruns this method, adding a customer also resets the
        ' expiry to this default.
        If _stodpsthdrid = 0 Then

            Dim nValidDay As Integer = 0

            If ds.Tables(2).Rows.Count > 0 Then
                nValidDay = CInt(mdUtil.mdVal(ds.Tables(2).Rows(0)(0)))
            End If

            If nValidDay > 0 Then
                dateExpired.DateTime = New DateTime(Now.Year, Now.Month, Now.Day, 0, 0, 0).AddDays(nValidDay)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads the detail view for the document and fills the form; header fields come from the first
    ''' detail row, as the view carries them on each row. Returns False only when reading a field
    ''' fails, after logging the exception.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim szSQLCmd As String

        ' A new document only gets the first captain selected and the current date and time.
        If _stodpsthdrid = 0 Then
            cbRcvCaptain.SelectedIndex = 0
            dateDocDate.DateTime = Now
            Return True
        End If

        ' Header ids are allocated per branch, so the branch id is needed alongside the header id
        ' to find the record.
        szSQLCmd = " Select * from VStoDpstDtl where stodpsthdrid=" & _stodpsthdrid
        szSQLCmd &= " AND bchid=" & _nRefBchid
        szSQLCmd &= " order by stodpstdtlIndex; " & vbCrLf

        mdSQLComm.mdSQLFillData(szSQLCmd, ds, Nothing)

        ' MissingSchemaAction.Ignore copies only the columns InitListItem defined; other view
        ' columns stay out of the grid.
        _dtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)

        dr = ds.Tables(0).Rows(0)

        Try

            ' Save writes stodpsthdrType 0 for a deposit; any other value is treated as a release.
            If dr("stodpsthdrType") = 0 Then
                _bRcv = True
            Else
                _bRcv = False
            End If

            txtMemo.Text = dr("stodpsthdrMemo")

            txtRefid.Text = dr("stodpsthdrDocNo")

            sluCst.EditValue = dr("stodpsthdrCstid")

            txtRcvTblNo.Text = If(dr("stodpsthdrRcvTblNo") Is DBNull.Value, "", dr("stodpsthdrRcvTblNo"))

            txtTtlQty.Text = dr("stodpsthdrTotalQty")

            dateDocDate.DateTime = dr("stodpsthdrDocDate")

            cbStockType.SelectedIndex = dr("stodpsthdrStockType")

            ' DBNull is tested first and OrElse short-circuits, so the string comparison never
            ' sees a DBNull value.
            If dr("stodpsthdrRcvCaptain") Is DBNull.Value OrElse dr("stodpsthdrRcvCaptain") = "" Then
                txtRcvCaptain.Text = ""
            Else
                txtRcvCaptain.Text = dr("stodpsthdrRcvCaptain")
            End If

            'for expired date

            If dr("stodpsthdrDateExpired") IsNot DBNull.Value Then
                dateExpired.DateTime = dr("stodpsthdrDateExpired")
            End If

            txtRefNo.Text = dr("stodpsthdrRefNo")

            ' A void reference means the header took part in a void; Void writes it on both the
            ' original and the reversing header.
            If dr("stodpsthdrVoidRefNo") Is DBNull.Value Then
                _bVoid = False
            Else
                _bVoid = True
                txtVoidRef.Text = dr("stodpsthdrVoidRefNo")
            End If

            ' A released deposit reuses txtVoidRef to show the release date, and fills the release
            ' table and captain fields.
            If dr("stodpsthdrDateRelease") Is DBNull.Value Then
                _bRelease = False
            Else
                _bRelease = True
                txtVoidRef.Text = Format(dr("stodpsthdrDateRelease"), gszDateTimeShortFormat)
                txtRlsTblNo.Text = If(dr("stodpsthdrRlsTblNo") Is DBNull.Value, "", dr("stodpsthdrRlsTblNo"))
                txtRlsCaptain.Text = If(dr("stodpsthdrRlsCaptain") Is DBNull.Value, "", dr("stodpsthdrRlsCaptain"))
            End If

            ' Set to 1 by DoCheckStockExpired once the expiry date has passed.
            _bIsExpired = dr("stodpsthdrIsExpired")

        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "Stock Deposit" & " - " & "DispDetail" & " : ")
            Return False
        End Try


        ' Refreshes the total from _dtList and sizes the grid columns to the loaded data.
        CalTotal()

        clsLV.LVAutoColumn(dgLV)


        Return True

    End Function

    ''' <summary>
    ''' Chooses one of three layouts: a closed document (void, released or expired) is read-only
    ''' with reprint only; a new one (id 0) is editable with add, delete and save; an open saved
    ''' deposit is read-only but offers void, void-and-new and release. The first matching branch
    ''' wins, so a closed document never gets the editable layout.
    ''' </summary>
    Private Sub InitForm()

        If _bVoid OrElse _bRelease OrElse _bIsExpired Then

            If _bRcv Then
                Me.Text = "Stock Deposit"
            Else
                Me.Text = "Stock Release"
            End If

            lbVoid.Visible = True
            lblVoidRef.Visible = True
            txtVoidRef.Visible = True

            btRlsPrint.Visible = False

            ' Expired wins over released, and released over void, for the banner; an expired
            ' document hides the reference row entirely.
            If _bIsExpired Then

                lblVoidRef.Visible = False
                txtVoidRef.Visible = False
                lbVoid.Text = "EXPIRED"

            ElseIf _bRelease Then

                lblVoidRef.Text = "Date Release"
                lbVoid.Text = "RELEASE"
                ' Only a released document offers the release reprint.
                btRlsPrint.Visible = True

                lbRlsCaptain.Visible = True
                txtRlsCaptain.Visible = True
                lbRlsTblNo.Visible = True
                txtRlsTblNo.Visible = True

            ElseIf _bVoid Then

                lblVoidRef.Text = "Void Ref No"
                lbVoid.Text = "VOID"

            End If

            btRelease.Visible = False
            btNewCust.Visible = False
            btVoid.Visible = False
            btVoidNew.Visible = False

            OK_Button.Visible = False
            btRcvPrint.Visible = True

            btItmAdd.Visible = False
            btItmDelete.Visible = False

            sluCst.Properties.ReadOnly = True
            dateDocDate.Properties.ReadOnly = True
            dateExpired.Properties.ReadOnly = True
            txtRefNo.Properties.ReadOnly = True
            txtRcvTblNo.Properties.ReadOnly = True

            txtRcvCaptain.Properties.ReadOnly = True
            cbRcvCaptain.Enabled = False
            txtRcvCaptain.Visible = True
            cbRcvCaptain.Visible = False

            dgLV.ReadOnly = True

            cbStockType.Enabled = False

            btRcvPrint.Text = "Deposit RePrint"

        ElseIf _stodpsthdrid = 0 Then

            ' A new document takes _bRcv from the caller, or from btVoidNew_Click, which comes
            ' back here after a void with the items still in the grid.
            If _bRcv Then
                Me.Text = "New Stock Deposit"
            Else
                Me.Text = "New Stock Release"
            End If

            btVoid.Visible = False
            btVoidNew.Visible = False
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False

            btRelease.Visible = False
            btNewCust.Visible = True

            OK_Button.Visible = True
            btRcvPrint.Visible = False
            btRlsPrint.Visible = False

            btItmAdd.Visible = True
            btItmDelete.Visible = True

            sluCst.Properties.ReadOnly = False
            dateDocDate.Properties.ReadOnly = False
            dateExpired.Properties.ReadOnly = False
            txtRefNo.Properties.ReadOnly = False
            txtRcvTblNo.Properties.ReadOnly = False

            txtRcvCaptain.Properties.ReadOnly = True
            cbRcvCaptain.Enabled = True
            txtRcvCaptain.Visible = False
            cbRcvCaptain.Visible = True

            dgLV.ReadOnly = False

            cbStockType.Enabled = True

            ' In a WinForms caption && shows as a single ampersand.
            btRcvPrint.Text = "Save && Print"

            ' Cleared because Save generates the document number for a new deposit.
            txtRefid.Text = ""

        Else

            If _bRcv Then
                Me.Text = "Stock Deposit"
            Else
                Me.Text = "Stock Release"
            End If

            btVoid.Visible = True
            btVoidNew.Visible = True
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False

            btRelease.Visible = True
            btNewCust.Visible = False

            OK_Button.Visible = False
            btRcvPrint.Visible = True

            btRlsPrint.Visible = False

            btItmAdd.Visible = False
            btItmDelete.Visible = False

            sluCst.Properties.ReadOnly = True
            dateDocDate.Properties.ReadOnly = True
            dateExpired.Properties.ReadOnly = True
            txtRefNo.Properties.ReadOnly = True
            txtRcvTblNo.Properties.ReadOnly = True

            txtRcvCaptain.Properties.ReadOnly = True
            cbRcvCaptain.Enabled = False
            txtRcvCaptain.Visible = True
            cbRcvCaptain.Visible = False

            dgLV.ReadOnly = True

            cbStockType.Enabled = False

            btRcvPrint.Text = "RePrint"

            ' Records from another branch can be viewed but not voided or reprinted here; Release
            ' stays visible.
            If gnBchid <> _nRefBchid Then
                btVoid.Visible = False
                btVoidNew.Visible = False
                btRcvPrint.Visible = False
            End If

        End If

        ' Only deposits carry an expiry date, so the picker is hidden for releases.
        If _bRcv Then
            lbTitle.Text = "Stock Deposit"
            lbDateExpired.Visible = True
            dateExpired.Visible = True
        Else
            lbTitle.Text = "Stock Release"
            lbDateExpired.Visible = False
            dateExpired.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Single full-row selection matches btItmDelete_Click, which deletes only when exactly one row
    ''' is selected; editing starts on a keystroke or F2.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = True
        ' Rows are added only through btItmAdd_Click.
        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = False

    End Sub


    ''' <summary>
    ''' Defines _dtList's schema and binds the grid through a DataView. Binding with auto generation
    ''' on creates one grid column per table column; turning it off afterwards keeps those columns,
    ''' and ids and the unit rate are then hidden by name. Every name used later in dgLV.Columns and
    ''' in _dtList.Rows(i).Item must match a column added here.
    ''' </summary>
    Private Sub InitListItem()

        Dim dv As DataView

        dv = New DataView(_dtList)

        _dtList.Columns.Add("stodpstdtlid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stodpstdtlIndex", Type.GetType("System.Int32"))

        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stodpstdtlItemName", Type.GetType("System.String"))
        _dtList.Columns.Add("stodpstdtlQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stodpstdtlUnitName", Type.GetType("System.String"))
        _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))

        _dtList.Columns.Add("stodpstdtlUomRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stodpstdtlRemarks", Type.GetType("System.String"))
        dgLV.DataSource = dv

        dgLV.AutoGenerateColumns = False
        dgLV.Columns("stodpstdtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("stodpstdtlIndex").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stodpstdtlUomRate").Visible = False

        dgLV.Columns("stoitmCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Code", "")
        dgLV.Columns("stoitmCode").ReadOnly = True

        dgLV.Columns("stodpstdtlItemName").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemName", "")

        dgLV.Columns("stodpstdtlRemarks").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemRemarks", "")

        dgLV.Columns("stodpstdtlUnitName").HeaderText = mdTools.mdGetLangString(Me.Name, "Unit", "")
        dgLV.Columns("stodpstdtlUnitName").ReadOnly = True

        dgLV.Columns("stodpstdtlQty").HeaderText = mdTools.mdGetLangString(Me.Name, "Qty", "")
        ' Shows up to four decimals without trailing zeros, e.g. 2.5 as 2.5 and 3 as 3.
        dgLV.Columns("stodpstdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stodpstdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stodpstdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(&HF9, &HF4, &HE8)

    End Sub


    ''' <summary>
    ''' Recalculates the total only when the edit that ended was on the quantity column, as flagged
    ''' by dgLV_CellValidating.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        Dim nRow As Integer

        If _nLVDirtyRow > 0 Then
            nRow = _nLVDirtyRow - 1
            CalTotal()
            _nLVDirtyRow = 0
        End If

    End Sub

    ''' <summary>
    ''' Acts only while a cell editor is open. A quantity that evaluates to 0 through mdUtil.mdVal
    ''' is replaced with 1 before it is committed, so grid edits never leave a zero quantity;
    ''' remarks longer than 20 characters keep the user in the cell.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating

        Dim nVal As Decimal

        If dgLV.EditingControl Is Nothing Then
            Exit Sub
        End If

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stodpstdtlQty" Then
            ' Stored as row + 1 so that 0 can stand for no pending change.
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1

            nVal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If nVal = 0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stodpstdtlRemarks" Then
            Dim nLength As Integer = dgLV.EditingControl.Text.Length
            If nLength > 20 Then
                MsgBox(mdTools.mdGetLangString("Global", "RemarksLengthMax20Characters", ""), MsgBoxStyle.Exclamation)
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expires lapsed deposits and returns True only when at least one was found and the batch
    ''' reported success; with nothing to expire it returns False without a message. Shared, so it
    ''' needs no dialog instance; Load calls it on each opening.
    ''' </summary>
    Public Shared Function DoCheckStockExpired() As Boolean
        Dim bRet As Boolean = False

        Dim dt As DataTable

        Dim i As Integer
        Dim dr As DataRow

        Dim szStockDpstInsQ As String

        ' Nothing between here and the matching mdWait(False) exits early, so the wait state is
        ' always cleared.
        mdUtil.mdWait(True)

        Dim szSelSQL As String

        szSelSQL = ""
        szSelSQL &= " declare @ToDate DateTime " & vbCrLf
        szSelSQL &= " declare @TimeShiftHour time " & vbCrLf
        szSelSQL &= " SET @TimeShiftHour=CONVERT(time," & mdDBUtil.mdSQLDateTime(gdtTimeDayShift, True) & "); " & vbCrLf
        ' Business day: before the day-shift time the day still counts as yesterday. With a shift
        ' time of 06:00, running at 03:00 makes @ToDate yesterday's date and running at 07:00
        ' makes it today's.
        szSelSQL &= " SET @ToDate=(CASE WHEN CAST(GETDATE() as time) <@TimeShiftHour THEN DATEADD(dd, -1, DATEDIFF(dd, 0, GETDATE())) ELSE DATEADD(dd, 0, DATEDIFF(dd, 0, GETDATE())) END) " & vbCrLf
        ' Open deposits only: type 0, not yet expired, voided or released, with an expiry date
        ' strictly before the business day. The view yields one row per detail line, so a header
        ' with three items gives three rows.
        szSelSQL &= " SELECT * FROM VStoDpstDtl where stodpsthdrType=0 and stodpsthdrIsExpired=0  and stodpsthdrVoidRefNo is null and stodpsthdrDateExpired is not null  and stodpsthdrDateRelease is null and Cast(stodpsthdrDateExpired as date) < Cast(@ToDate as date) " & vbCrLf

        dt = New DataTable
        mdSQLComm.mdSQLFillData(szSelSQL, dt, Nothing)

        If dt.Rows.Count <> 0 Then

            Dim szStockDpstTrnInsQ As String
            Dim szStockDpstTransInsQ As String
            Dim szUpdateValue As String

            Dim dExpiredDate As Date

            szStockDpstInsQ = ""
            szStockDpstTransInsQ = ""
            szUpdateValue = ""
            szStockDpstTrnInsQ = ""

            szStockDpstTrnInsQ &= " declare @stodpsttrnid int " & vbCrLf
            szStockDpstTrnInsQ &= " declare @StoTransid int " & vbCrLf
            szStockDpstTrnInsQ &= " declare @docUserNameid int " & vbCrLf
            ' Ids continue from the branch maximum plus one and are advanced inside the batch
            ' after each insert, e.g. a maximum of 40 gives 41, 42 and 43 for three rows.
            szStockDpstTrnInsQ &= " Set @stodpsttrnid=(ISNULL((Select max(stodpsttrnid) From TStoDpstTrn where bchid=" & gnBchid & "),0))+1; " & vbCrLf
            szStockDpstTrnInsQ &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf

            szStockDpstTrnInsQ &= " begin transaction " & vbCrLf

            ' Appends the step that fills @docUserNameid for the current user, used by the
            ' TStoTrans rows below.
            clsDBExec.SQLGetDocName(szStockDpstTrnInsQ, "@docUserNameid", glUsrName, False)

            For i = 0 To dt.Rows.Count - 1
                dr = dt.Rows(i)

                ' When the day shift starts after midnight, postings are dated one day after the
                ' stored expiry date; with a 00:00 shift the expiry date is used as is.
                If gdtTimeDayShift.Hour > 0 Then
                    dExpiredDate = DateAdd(DateInterval.Day, 1, CDate(dr("stodpsthdrDateExpired")))
                Else
                    dExpiredDate = dr("stodpsthdrDateExpired")
                End If

                szStockDpstInsQ = ""
                szStockDpstTransInsQ = ""
                szUpdateValue = ""

                ' One TStoDpstTrn row per detail line: the whole quantity goes out for the
                ' header's customer, typed StockDateExpired. The ledger id is passed as a SQL
                ' variable, the rest as values.
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnid", "@stodpsttrnid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpstdtlid", dr("stodpstdtlid"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "cstid", dr("stodpsthdrCstid"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stoitmid", dr("stoitmid"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnIn", 0, szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnOut", dr("stodpstdtlQty"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnCreateuser", glUsrName, szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnCreateDate", dExpiredDate, szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnDocStr", dr("stodpsthdrDocNo"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "stodpsttrnType", enumStoDpstTrnType.StockDateExpired, szUpdateValue, False)
                mdDBUtil.mdDBInstString(szStockDpstInsQ, szStockDpstTransInsQ, "bchid", gnBchid, szUpdateValue, False)
                mdSqlTSql.mdSQLTransInsert(szStockDpstTrnInsQ, "TStoDpstTrn", szStockDpstInsQ, szStockDpstTransInsQ)

                szStockDpstTrnInsQ &= " Set @stodpsttrnid=@stodpsttrnid+1 " & vbCrLf

                ' Stock type 0 also writes two TStoTrans rows: the quantity negated under
                ' StoDeposit and the same quantity positive under StoDpstExpired, e.g. 5 gives -5
                ' and +5.
                If dr("stodpsthdrStockType") = 0 Then
                    'INSERT TO TSTOTRANS------------

                    szStockDpstTrnInsQ &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                    szStockDpstTrnInsQ &= " VALUES (@StoTransid," & -dr("stodpstdtlQty") & ",0 ," & dr("stoitmid") & ", 0, 0, 0, 0," & enumStoTransType.StoDeposit & ",0," & mdDBUtil.mdSQLDateTime(dExpiredDate, True) & "," & mdUtil.mdVal(dr("ktnid")) & ",@docUserNameid,0," & dr("stodpstdtlid") & "," & gnBchid & " ) " & vbCrLf
                    szStockDpstTrnInsQ &= " Set @StoTransid=@StoTransid+1 " & vbCrLf

                    szStockDpstTrnInsQ &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                    szStockDpstTrnInsQ &= " VALUES (@StoTransid," & dr("stodpstdtlQty") & ",0 ," & dr("stoitmid") & ", 0, 0, 0, 0," & enumStoTransType.StoDpstExpired & ",0," & mdDBUtil.mdSQLDateTime(dExpiredDate, True) & "," & mdUtil.mdVal(dr("ktnid")) & ",@docUserNameid,0," & dr("stodpstdtlid") & "," & gnBchid & " ) " & vbCrLf
                    szStockDpstTrnInsQ &= " Set @StoTransid=@StoTransid+1 " & vbCrLf
                End If

                ' Appended once per detail row, but the stodpsthdrIsExpired=0 filter means only
                ' the first one changes the header.
                szStockDpstTrnInsQ &= " UPDATE TStoDpstHdr SET stodpsthdrIsExpired=1 where stodpsthdrIsExpired=0  and stodpsthdrid=" & dr("stodpsthdrid") & " and bchid=" & dr("bchid") & vbCrLf

            Next

            ' The trailing Select 1 gives mdSQLTransEndRet an integer to return on success; a
            ' non-integer result is shown to the user as it is.
            szStockDpstTrnInsQ &= " COMMIT TRANSACTION " & vbCrLf
            szStockDpstTrnInsQ &= " Select 1 " & vbCrLf

            Dim oRet As Object
            oRet = mdSQLComm.mdSQLTransEndRet(szStockDpstTrnInsQ)
            If TypeOf oRet Is Integer Then
                If oRet > 0 Then
                    bRet = True
                Else
                    MsgBox(mdTools.mdGetLangString("Global", "CheckStockDateExpiredError", ""), vbExclamation)
                End If
            Else
                MsgBox(oRet, vbExclamation)
            End If

        End If

        mdUtil.mdWait(False)
        Return bRet

    End Function


    ''' <summary>
    ''' Saves either a new deposit or the release of the loaded deposit as one batch, chosen by
    ''' _bRcv. A deposit inserts header and details, a TStoDpstTrn in-row per item and, for counted
    ''' stock, a TStoTrans row; a release inserts no header or details but writes out-rows against
    ''' the existing detail ids and stamps the release fields on the old header. On success
    ''' _stodpsthdrid and _nRefBchid point at the saved header.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bRet As Boolean = False

        Dim szSQLCmd As String
        Dim szInsertCmd As String = ""
        Dim szInsertValue As String = ""
        Dim szUpdateValue As String = ""


        Dim dNow As DateTime = Now
        ' Keeps the chosen date but takes the current time, so documents made on the same day keep
        ' their time order.
        dateDocDate.DateTime = New Date(dateDocDate.DateTime.Year, dateDocDate.DateTime.Month, dateDocDate.DateTime.Day, dNow.Hour, dNow.Minute, dNow.Second)
        ' AcceptChanges removes rows deleted through btItmDelete_Click from the table, so the
        ' loops below and Compute see only kept rows.
        _dtList.AcceptChanges()

        If sluCst.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "CustomerCannotEmpty", ""), vbExclamation)
            Exit Function
        End If

        If _bRcv Then

            ' A table number is required for deposits only; a release takes its table number from
            ' the release dialog.
            If txtRcvTblNo.Text.Trim = "" Then
                MsgBox(mdTools.mdGetLangString("Global", "TableNoCannotEmpty", ""), vbExclamation)
                Exit Function

            End If

        End If

        If cbStockType.SelectedIndex = -1 Then
            MsgBox(mdTools.mdGetLangString("Global", "StockTypeCannotEmpty", ""), vbExclamation)
            Exit Function
        End If

        If dgLV.RowCount = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "ItemCannotEmpty", ""), vbExclamation)
            Exit Function
        End If

        ' Expiry must fall at least one calendar day after the document date: DateDiff counts day
        ' boundaries, so the same day gives 0 and is refused, the next day gives 1 and passes. The
        ' check also runs for a release, against the deposit's loaded dates.
        If DateDiff(DateInterval.Day, dateDocDate.DateTime, dateExpired.DateTime) <= 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "ExpireDateCannotBeSmallerThanDocDate", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        szInsertCmd = ""
        szInsertValue = ""
        szUpdateValue = ""
        szSQLCmd = ""

        mdUtil.mdWait(True)

        szSQLCmd &= " declare @stodpstdtlid int " & vbCrLf
        szSQLCmd &= " declare @stodpsthdrid int " & vbCrLf
        szSQLCmd &= " declare @Count int " & vbCrLf
        szSQLCmd &= " declare @StoTransid int " & vbCrLf
        szSQLCmd &= " declare @stoitmid int " & vbCrLf
        szSQLCmd &= " declare @docUserNameid int " & vbCrLf
        szSQLCmd &= " declare @stodpstdtlItemNameDocid int " & vbCrLf
        szSQLCmd &= " declare @stodpsthdrRefDocNo varchar(15) " & vbCrLf
        szSQLCmd &= " declare @stodpsthdrCstid int " & vbCrLf
        szSQLCmd &= " declare @stoitmMvAvg money " & vbCrLf
        szSQLCmd &= " declare @NewstoitmMvAvg money " & vbCrLf
        szSQLCmd &= " declare @QtyLeft float " & vbCrLf
        szSQLCmd &= " declare @QtyTotal float " & vbCrLf
        szSQLCmd &= " declare @ntmp int " & vbCrLf
        szSQLCmd &= " declare @docPrefix nvarchar(10) " & vbCrLf
        szSQLCmd &= " declare @stodpstdtlUnitNameDocid int " & vbCrLf
        szSQLCmd &= " declare @stodpsttrnid int " & vbCrLf
        szSQLCmd &= " declare @docRcvCaptainid int " & vbCrLf
        szSQLCmd &= " declare @docRlsCaptainid int " & vbCrLf
        szSQLCmd &= " declare @DocDate datetime " & vbCrLf

        ' New header and detail ids are branch maximum plus one, read before the transaction
        ' begins and advanced per row below.
        szSQLCmd &= " Set @stodpsthdrid=(ISNULL((select MAX(stodpsthdrid) from TStoDpstHdr where bchid=" & gnBchid & "),0)+1); " & vbCrLf
        szSQLCmd &= " Set @stodpstdtlid=(ISNULL((select MAX(stodpstdtlid) from TStoDpstDtl where bchid=" & gnBchid & "),0)+1); " & vbCrLf

        ' A deposit numbers itself from TCommon entry 115: its string as prefix plus its counter +
        ' 1 padded to six digits, e.g. prefix 'P' and stored counter 41 give 'P000042'. The
        ' counter is raised inside the transaction after the header insert.
        If _bRcv Then
            szSQLCmd &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & 115 & "),'')); " & vbCrLf
            szSQLCmd &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & 115 & "),0)+1); " & vbCrLf
            szSQLCmd &= " Set @stodpsthdrRefDocNo= @docPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbCrLf
            szSQLCmd &= " Set @DocDate=" & mdDBUtil.mdSQLDateTime(dateDocDate.DateTime, True) & "; " & vbCrLf
        Else
            ' A release keeps the deposit's number and header id, and is dated by the server clock
            ' rather than the dialog.
            szSQLCmd &= " Set @stodpsthdrRefDocNo=N'" & Replace(txtRefid.Text.Trim, "'", "''") & "'; " & vbCrLf
            szSQLCmd &= " Set @stodpsthdrid=(" & _nPrevHdrid & "); " & vbCrLf
            szSQLCmd &= " Set @DocDate=GETDATE(); " & vbCrLf
        End If


        szSQLCmd &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf
        szSQLCmd &= " Set @stodpsttrnid=(ISNULL((Select max(stodpsttrnid) From TStoDpstTrn where bchid=" & gnBchid & "),0))+1; " & vbCrLf

        szSQLCmd &= " Set @stodpsthdrCstid=" & sluCst.EditValue & "; " & vbCrLf

        szSQLCmd &= " begin transaction " & vbCrLf

        clsDBExec.SQLGetDocName(szSQLCmd, "@docUserNameid", glUsrName, False)

        Dim i As Integer
        Dim nQty As Decimal

        ' Each row's item id and moving average (0 when none) are loaded into variables so the
        ' inserts below can use them, the average as cost.
        For i = 0 To _dtList.Rows.Count - 1

            szSQLCmd &= " Set @stoitmid=" & _dtList.Rows(i).Item("stoitmid") & vbCrLf
            szSQLCmd &= " Set @stoitmMvAvg=ISNULL((SELECT stoitmMvAvg FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) " & vbCrLf

            ' Item and unit names are stored as ids filled through SQLGetDocName; a missing unit
            ' name is passed as an empty string.
            clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlItemNameDocid", CStr(_dtList.Rows(i).Item("stodpstdtlItemName")), False)
            If _dtList.Rows(i).Item("stodpstdtlUnitName") Is DBNull.Value Then
                clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlUnitNameDocid", "", False)
            Else
                clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlUnitNameDocid", CStr(_dtList.Rows(i).Item("stodpstdtlUnitName")), False)
            End If

            szInsertCmd = ""
            szInsertValue = ""
            szUpdateValue = ""


            ' Only a deposit inserts detail rows; a release refers to the deposit's existing
            ' stodpstdtlid values held in _dtList.
            If _bRcv Then

                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlid", "@stodpstdtlid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrid", "@stodpsthdrid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stoitmid", "@stoitmid", szUpdateValue, True)
                ' 1-based in grid order; DispDetail and PrintInvoice read details back ordered by
                ' this index.
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlIndex", i + 1, szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "ktnid", _dtList.Rows(i).Item("ktnid"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlQty", _dtList.Rows(i).Item("stodpstdtlQty"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlItemNameDocid", "@stodpstdtlItemNameDocid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlUomRate", _dtList.Rows(i).Item("stodpstdtlUomRate"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlUnitNameDocid", "@stodpstdtlUnitNameDocid", szUpdateValue, True)

                If _dtList.Rows(i).Item("stodpstdtlRemarks") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlRemarks", "", szUpdateValue, False)
                Else
                    mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlRemarks", _dtList.Rows(i).Item("stodpstdtlRemarks"), szUpdateValue, False)
                End If

                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "bchid", gnBchid, szUpdateValue, False)

                mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TStoDpstDtl", szInsertCmd, szInsertValue)

            End If


            ' Stock quantity is the entered quantity times the unit rate, positive for a deposit
            ' and negative for a release: 3 at rate 12 gives 36 or -36. The TStoDpstTrn rows below
            ' keep the unscaled quantity.
            If _bRcv Then
                nQty = mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty") * _dtList.Rows(i).Item("stodpstdtlUomRate"))
            Else
                nQty = -mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty") * _dtList.Rows(i).Item("stodpstdtlUomRate"))
            End If


            ' Deposit ledger row: quantity in, type 1, dated @DocDate and carrying the new
            ' document number.
            If _bRcv Then
                szSQLCmd &= " INSERT INTO TStoDpstTrn(stodpsttrnid,stodpstdtlid,cstid,stoitmid,stodpsttrnIn,stodpsttrnOut,stodpsttrnCreateuser,stodpsttrnCreateDate,stodpsttrnDocStr,stodpsttrnType,bchid)  " & vbCrLf
                szSQLCmd &= " VALUES (@stodpsttrnid,@stodpstdtlid,@stodpsthdrCstid,@stoitmid," _
                    & mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty")) & ",0 ,'" _
                    & Replace(glUsrName, "'", "''") & "',@DocDate, @stodpsthdrRefDocNo," _
                    & 1 & "," & gnBchid & " ) " & vbCrLf

                ' Only counted stock (index 0) touches TStoTrans, here with type 21 and costed at
                ' the moving average.
                If cbStockType.SelectedIndex = 0 Then
                    szSQLCmd &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                    szSQLCmd &= " VALUES (@StoTransid,"
                    szSQLCmd &= nQty & ",@stoitmMvAvg ,@stoitmid, 0, 0, 0, 0," _
                    & 21 & ",0,@DocDate," & mdUtil.mdVal(_dtList.Rows(i).Item("ktnid")) & ",@docUserNameid,0,@stodpstdtlid," & gnBchid & " ) " & vbCrLf
                End If

            Else
                ' Release ledger row: quantity out against the original detail id, typed
                ' StockRelease; counted stock adds a TStoTrans row of type 22 with the negative
                ' scaled quantity.
                szSQLCmd &= " INSERT INTO TStoDpstTrn(stodpsttrnid,stodpstdtlid,cstid,stoitmid,stodpsttrnIn,stodpsttrnOut,stodpsttrnCreateuser,stodpsttrnCreateDate,stodpsttrnDocStr,stodpsttrnType,bchid)  " & vbCrLf
                szSQLCmd &= " VALUES (@stodpsttrnid," _
                & _dtList.Rows(i).Item("stodpstdtlid") _
                & ",@stodpsthdrCstid,@stoitmid,0," _
                & mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty")) & ",'" _
                & Replace(glUsrName, "'", "''") & "',@DocDate," _
                & "@stodpsthdrRefDocNo," & enumStoDpstTrnType.StockRelease _
                & "," & gnBchid & " ) " & vbCrLf

                If cbStockType.SelectedIndex = 0 Then
                    szSQLCmd &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                    szSQLCmd &= " VALUES (@StoTransid," & nQty & ",@stoitmMvAvg ,@stoitmid, 0, 0, 0, 0," _
                    & 22 & ",0,@DocDate," & mdUtil.mdVal(_dtList.Rows(i).Item("ktnid")) & ",@docUserNameid,0," _
                    & _dtList.Rows(i).Item("stodpstdtlid") & "," & gnBchid & " ) " & vbCrLf
                End If
            End If

            ' All three counters advance on each pass even where a branch does not use one,
            ' keeping ids unique within the batch.
            szSQLCmd &= " SET @stodpstdtlid=@stodpstdtlid + 1; " & vbCrLf
            szSQLCmd &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf
            szSQLCmd &= " SET @stodpsttrnid=@stodpsttrnid + 1; " & vbCrLf
        Next


        szInsertCmd = ""
        szInsertValue = ""
        szUpdateValue = ""

        ' A new deposit header gets the chosen receiving captain (empty when none), an empty
        ' release captain and an empty release table number.
        If _bRcv Then

            If cbRcvCaptain.SelectedIndex = -1 Then
                clsDBExec.SQLGetDocName(szSQLCmd, "@docRcvCaptainid", "", False)
            Else
                clsDBExec.SQLGetDocName(szSQLCmd, "@docRcvCaptainid", CStr(cbRcvCaptain.SelectedItem), False)
            End If

            clsDBExec.SQLGetDocName(szSQLCmd, "@docRlsCaptainid", "", False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDocDate", "@DocDate", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrCreatedUserDocid", "@docUserNameid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrMemo", txtMemo.Text.Trim, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRefNo", txtRefNo.Text.Trim, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrCstid", "@stodpsthdrCstid", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "bchid", gnBchid, szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrStockType", cbStockType.SelectedIndex, szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrType", 0, szUpdateValue, False)

            ' A missing expiry is stored as NULL; DoCheckStockExpired skips deposits without an
            ' expiry date.
            If dateExpired.EditValue Is Nothing Then
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateExpired", "null", szUpdateValue, True)
            Else
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateExpired", dateExpired.DateTime, szUpdateValue, False)
            End If

            ' Header total is the sum of the unscaled quantities, e.g. rows of 2 and 3 give 5.
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrTotalQty", mdUtil.mdVal(_dtList.Compute("SUM(stodpstdtlQty)", "")), szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateCreated", "GetDate()", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDocNo", "@stodpsthdrRefDocNo", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrid", "@stodpsthdrid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrIsExpired", False, szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRcvCaptainDocid", "@docRcvCaptainid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRcvTblNo", txtRcvTblNo.Text.Trim, szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsCaptainDocid", "@docRlsCaptainid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsTblNo", "", szUpdateValue, False)

            mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TStoDpstHdr", szInsertCmd, szInsertValue)

            ' Raising the counter in the same transaction makes the number used above and the
            ' stored counter commit or fail together.
            szSQLCmd &= " update TCommon set comInt32=comInt32+1 where comid=" & 115 & "; " & vbCrLf

        Else
            ' A release only updates the old header with its release date, captain and table
            ' number, gathered in szUpdateValue and applied where stodpsthdrid is the deposit's
            ' id.
            clsDBExec.SQLGetDocName(szSQLCmd, "@docRlsCaptainid", _szRlsCaptain, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateRelease", "@DocDate", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsCaptainDocid", "@docRlsCaptainid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsTblNo", _szRlsTblNo, szUpdateValue, False)

            If _nPrevHdrid > 0 Then
                mdSqlTSql.mdSQLTransSet(szSQLCmd, "TStoDpstHdr", szUpdateValue, "stodpsthdrid = @stodpsthdrid")
            End If

        End If

        ' Select @stodpsthdrid returns the new header id for a deposit and the deposit's own id
        ' for a release.
        szSQLCmd &= " COMMIT TRANSACTION " & vbCrLf
        szSQLCmd &= " Select @stodpsthdrid " & vbCrLf


        Dim oRet As Object
        oRet = mdSQLComm.mdSQLTransEndRet(szSQLCmd)
        ' A positive integer is success and becomes the current document; any other integer shows
        ' a save error, and a non-integer result is shown as the message.
        If TypeOf oRet Is Integer Then
            If oRet > 0 Then
                _stodpsthdrid = oRet
                _nRefBchid = gnBchid
                bRet = True
            Else
                MsgBox(mdTools.mdGetLangString("Global", "SaveError", ""), vbExclamation)
            End If
        Else
            MsgBox(oRet, vbExclamation)
        End If


        mdUtil.mdWait(False)
        Return bRet

    End Function

    ''' <summary>
    ''' Voids a deposit by writing a reversing document: a new header numbered from the same
    ''' counter, detail and ledger rows with each quantity negated, and links both ways (the new
    ''' header's stodpsthdrVoidRefNo holds the old number, the old header's holds the new). When
    ''' _bRcv is False it does nothing and returns False. On success _stodpsthdrid becomes the
    ''' reversing document's id.
    ''' </summary>
    Private Function Void() As Boolean

        Dim bRet As Boolean = False

        If Not _bRcv Then

        Else

            _dtList.AcceptChanges()

            Dim szSQLCmd As String
            Dim szInsertCmd As String = ""
            Dim szInsertValue As String = ""
            Dim szUpdateValue As String = ""

            szSQLCmd = ""
            szUpdateValue = ""

            mdUtil.mdWait(True)

            szSQLCmd &= " declare @stodpstdtlid int " & vbCrLf
            szSQLCmd &= " declare @stodpsthdrid int " & vbCrLf
            szSQLCmd &= " declare @Count int " & vbCrLf
            szSQLCmd &= " declare @StoTransid int " & vbCrLf
            szSQLCmd &= " declare @stoitmid int " & vbCrLf
            szSQLCmd &= " declare @docUserNameid int " & vbCrLf
            szSQLCmd &= " declare @stodpstdtlItemNameDocid int " & vbCrLf
            szSQLCmd &= " declare @stodpsthdrRefDocNo varchar(15) " & vbCrLf
            szSQLCmd &= " declare @stodpsthdrCstid int " & vbCrLf
            szSQLCmd &= " declare @stoitmMvAvg money " & vbCrLf
            szSQLCmd &= " declare @NewstoitmMvAvg money " & vbCrLf
            szSQLCmd &= " declare @QtyLeft float " & vbCrLf
            szSQLCmd &= " declare @QtyTotal float " & vbCrLf
            szSQLCmd &= " declare @ntmp int " & vbCrLf
            szSQLCmd &= " declare @docPrefix nvarchar(10) " & vbCrLf
            szSQLCmd &= " declare @stodpstdtlUnitNameDocid int " & vbCrLf
            szSQLCmd &= " declare @stodpsttrnid int " & vbCrLf
            szSQLCmd &= " declare @docRcvCaptainid int " & vbCrLf
            szSQLCmd &= " declare @docRlsCaptainid int " & vbCrLf

            szSQLCmd &= " Set @stodpsthdrid=(ISNULL((select MAX(stodpsthdrid) from TStoDpstHdr where bchid=" & gnBchid & "),0)+1); " & vbCrLf
            szSQLCmd &= " Set @stodpstdtlid=(ISNULL((select MAX(stodpstdtlid) from TStoDpstDtl where bchid=" & gnBchid & "),0)+1); " & vbCrLf

            If _bRcv Then
                szSQLCmd &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & 115 & "),'')); " & vbCrLf
                szSQLCmd &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & 115 & "),0)+1); " & vbCrLf
            End If

            ' Same numbering as Save: prefix plus counter + 1, padded to six digits.
            szSQLCmd &= " Set @stodpsthdrRefDocNo= @docPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbCrLf

            szSQLCmd &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & gnBchid & "),0))+1; " & vbCrLf
            szSQLCmd &= " Set @stodpsttrnid=(ISNULL((Select max(stodpsttrnid) From TStoDpstTrn where bchid=" & gnBchid & "),0))+1; " & vbCrLf

            szSQLCmd &= " Set @stodpsthdrCstid=" & sluCst.EditValue & "; " & vbCrLf

            szSQLCmd &= " begin transaction " & vbCrLf

            clsDBExec.SQLGetDocName(szSQLCmd, "@docUserNameid", glUsrName, False)

            If _bRcv Then
                If cbRcvCaptain.SelectedIndex = -1 Then
                    clsDBExec.SQLGetDocName(szSQLCmd, "@docRcvCaptainid", "", False)
                Else
                    clsDBExec.SQLGetDocName(szSQLCmd, "@docRcvCaptainid", CStr(cbRcvCaptain.SelectedItem), False)
                End If

                clsDBExec.SQLGetDocName(szSQLCmd, "@docRlsCaptainid", "", False)
            Else
                clsDBExec.SQLGetDocName(szSQLCmd, "@docRlsCaptainid", "", False)
            End If

            Dim nQty As Decimal

            Dim i As Integer
            For i = 0 To _dtList.Rows.Count - 1

                szSQLCmd &= " Set @stoitmid=" & _dtList.Rows(i).Item("stoitmid") & vbCrLf
                szSQLCmd &= " Set @stoitmMvAvg=ISNULL((SELECT stoitmMvAvg FROM TStoItmMvg WHERE stoitmid=@stoitmid),0) " & vbCrLf

                clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlItemNameDocid", CStr(_dtList.Rows(i).Item("stodpstdtlItemName")), False)
                If _dtList.Rows(i).Item("stodpstdtlUnitName") Is DBNull.Value Then
                    clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlUnitNameDocid", "", False)
                Else
                    clsDBExec.SQLGetDocName(szSQLCmd, "@stodpstdtlUnitNameDocid", CStr(_dtList.Rows(i).Item("stodpstdtlUnitName")), False)
                End If

                szInsertCmd = ""
                szInsertValue = ""
                szUpdateValue = ""

                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlid", "@stodpstdtlid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrid", "@stodpsthdrid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stoitmid", "@stoitmid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "ktnid", _dtList.Rows(i).Item("ktnid"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlIndex", i + 1, szUpdateValue, False)
                ' Detail quantities are stored negated, so the reversing document cancels the
                ' original line by line.
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlQty", -_dtList.Rows(i).Item("stodpstdtlQty"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlRemarks", _dtList.Rows(i).Item("stodpstdtlRemarks"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlItemNameDocid", "@stodpstdtlItemNameDocid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlUomRate", _dtList.Rows(i).Item("stodpstdtlUomRate"), szUpdateValue, False)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpstdtlUnitNameDocid", "@stodpstdtlUnitNameDocid", szUpdateValue, True)
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "bchid", gnBchid, szUpdateValue, False)

                mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TStoDpstDtl", szInsertCmd, szInsertValue)

                ' The stock movement reverses the deposit: -(quantity × rate), e.g. 3 at rate 12
                ' gives -36, written under type 23 for counted stock; the ledger row of type 3
                ' records the negated unscaled quantity as in.
                If _bRcv Then
                    nQty = -mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty") * _dtList.Rows(i).Item("stodpstdtlUomRate"))
                Else
                    nQty = mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty") * _dtList.Rows(i).Item("stodpstdtlUomRate"))
                End If

                If _bRcv Then
                    szSQLCmd &= " INSERT INTO TStoDpstTrn(stodpsttrnid,stodpstdtlid,cstid,stoitmid,stodpsttrnIn,stodpsttrnOut,stodpsttrnCreateuser,stodpsttrnCreateDate,stodpsttrnDocStr,stodpsttrnType,bchid)  " & vbCrLf
                    szSQLCmd &= " VALUES (@stodpsttrnid,@stodpstdtlid,@stodpsthdrCstid,@stoitmid," _
                    & -mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty")) & ",0 ,'" _
                    & Replace(glUsrName, "'", "''") & "',GETDATE(),@stodpsthdrRefDocNo," _
                    & 3 & "," & gnBchid & " ) " & vbCrLf

                    If cbStockType.SelectedIndex = 0 Then
                        szSQLCmd &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                        szSQLCmd &= " VALUES (@StoTransid,"
                        szSQLCmd &= nQty & ",@stoitmMvAvg ,@stoitmid, 0, 0, 0, 0," _
                        & 23 & ",0,GETDATE()," _
                        & mdUtil.mdVal(_dtList.Rows(i).Item("ktnid")) & ",@docUserNameid,0,@stodpstdtlid," & gnBchid & " ) " & vbCrLf
                    End If

                Else
                    szSQLCmd &= " INSERT INTO TStoDpstTrn(stodpsttrnid,stodpstdtlid,cstid,stoitmid,stodpsttrnIn,stodpsttrnOut,stodpsttrnCreateuser,stodpsttrnCreateDate,stodpsttrnDocStr,stodpsttrnType,bchid)  " & vbCrLf
                    szSQLCmd &= " VALUES (@stodpsttrnid,@stodpstdtlid,@stodpsthdrCstid,@stoitmid,0," _
                    & -mdUtil.mdVal(_dtList.Rows(i).Item("stodpstdtlQty")) & ",'" _
                    & Replace(glUsrName, "'", "''") & "',GETDATE(),@stodpsthdrRefDocNo," _
                    & 4 & "," & gnBchid & " ) " & vbCrLf

                    If cbStockType.SelectedIndex = 0 Then
                        szSQLCmd &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoissdtlid,stodpstdtlid,bchid)  " & vbCrLf
                        szSQLCmd &= " VALUES (@StoTransid,"
                        szSQLCmd &= nQty & ",@stoitmMvAvg ,@stoitmid, 0, 0, 0, 0," _
                        & 24 & ",0,GETDATE()," _
                        & mdUtil.mdVal(_dtList.Rows(i).Item("ktnid")) & ",@docUserNameid,0,@stodpstdtlid," & gnBchid & " ) " & vbCrLf
                    End If
                End If

                szSQLCmd &= " SET @stodpstdtlid=@stodpstdtlid + 1; " & vbCrLf
                szSQLCmd &= " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                szSQLCmd &= " SET @stodpsttrnid=@stodpsttrnid + 1; " & vbCrLf
            Next


            szInsertCmd = ""
            szInsertValue = ""
            szUpdateValue = ""

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDocDate", "GetDate()", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrCreatedUserDocid", "@docUserNameid", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrMemo", txtMemo.Text.Trim, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRefNo", txtRefNo.Text.Trim, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrCstid", "@stodpsthdrCstid", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "bchid", gnBchid, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrStockType", cbStockType.SelectedIndex, szUpdateValue, False)

            If _bRcv Then
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrType", 0, szUpdateValue, False)
            Else
                mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrType", 1, szUpdateValue, False)
            End If

            ' A NULL expiry keeps DoCheckStockExpired from ever picking up the reversing document.
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateExpired", "null", szUpdateValue, True)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrTotalQty", -mdUtil.mdVal(_dtList.Compute("SUM(stodpstdtlQty)", "")), szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDateCreated", "GetDate()", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrDocNo", "@stodpsthdrRefDocNo", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrid", "@stodpsthdrid", szUpdateValue, True)

            ' Points back to the voided document's number shown in txtRefid.
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrVoidRefNo", txtRefid.Text, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrIsExpired", False, szUpdateValue, False)

            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRcvCaptainDocid", "@docRcvCaptainid", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRcvTblNo", txtRcvTblNo.Text.Trim, szUpdateValue, False)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsCaptainDocid", "@docRlsCaptainid", szUpdateValue, True)
            mdDBUtil.mdDBInstString(szInsertCmd, szInsertValue, "stodpsthdrRlsTblNo", "", szUpdateValue, False)

            mdSqlTSql.mdSQLTransInsert(szSQLCmd, "TStoDpstHdr", szInsertCmd, szInsertValue)

            ' Marks the original header with the new number; _stodpsthdrid still holds the
            ' original id here because it is only overwritten after the batch returns.
            szSQLCmd &= " update TStoDpstHdr set stodpsthdrVoidRefNo=@stodpsthdrRefDocNo WHERE bchid=" & gnBchid & " AND stodpsthdrid=" & _stodpsthdrid & " ;" & vbCrLf

            If _bRcv Then
                szSQLCmd &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & 115 & "; " & vbCrLf
            End If

            szSQLCmd &= " COMMIT TRANSACTION " & vbCrLf

            szSQLCmd &= " Select @stodpsthdrid " & vbCrLf

            Dim oRet As Object
            oRet = mdSQLComm.mdSQLTransEndRet(szSQLCmd)
            If TypeOf oRet Is Integer Then
                If oRet > 0 Then
                    _stodpsthdrid = oRet
                    _nRefBchid = gnBchid
                    bRet = True
                Else
                    MsgBox(mdTools.mdGetLangString("Global", "VoidError", ""), vbExclamation)
                End If
            Else
                MsgBox(oRet, vbExclamation)
            End If

            mdUtil.mdWait(False)

        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Opens item selection and appends one row per selected item with quantity 1 and unit rate 1;
    ''' a missing unit name becomes an empty string. Cancelling the selection adds nothing.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click
        Dim i As Integer
        Dim dlgItmSel As New dlgItmListSel

        dlgItmSel._bUseCost = True
        If dlgItmSel.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        For i = 0 To dlgItmSel.dgLV.SelectedRows.Count - 1
            Dim dr As DataRow = _dtList.NewRow

            dr.Item("stoitmid") = dlgItmSel.dgLV.SelectedRows(i).Cells("stoitmid").Value
            dr.Item("stoitmCode") = dlgItmSel.dgLV.SelectedRows(i).Cells("stoitmCode").Value
            dr.Item("stodpstdtlItemName") = dlgItmSel.dgLV.SelectedRows(i).Cells("stoitmName").Value
            If dlgItmSel.dgLV.SelectedRows(i).Cells("UnitName").Value Is DBNull.Value Then
                dr.Item("stodpstdtlUnitName") = ""
            Else
                dr.Item("stodpstdtlUnitName") = dlgItmSel.dgLV.SelectedRows(i).Cells("UnitName").Value
            End If

            dr.Item("ktnid") = dlgItmSel.dgLV.SelectedRows(i).Cells("ktnid").Value

            dr.Item("stodpstdtlQty") = 1
            dr.Item("stodpstdtlUomRate") = 1


            _dtList.Rows.Add(dr)

        Next
        CalTotal()

        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Sums stodpstdtlQty over rows not marked Deleted, since reading a deleted row's values raises
    ''' an exception. Rows of 2 and 3 plus a deleted 4 give 5.
    ''' </summary>
    Private Sub CalTotal()
        Dim i As Integer
        Dim nTtl As Decimal = 0
        Dim nTtlGST As Decimal = 0

        For i = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                nTtl += _dtList.Rows(i).Item("stodpstdtlQty")
            End If
        Next

        txtTtlQty.Text = nTtl

    End Sub

    ''' <summary>
    ''' The customer can be picked only for a new document; for a saved one the popup is refused
    ''' while the value stays shown.
    ''' </summary>
    Private Sub sluCst_QueryPopUp(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles sluCst.QueryPopUp
        If _stodpsthdrid <> 0 Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Delete marks the row Deleted, and AcceptChanges in Save removes it for good; the total is
    ''' updated at once.
    ''' </summary>
    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click

        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()
        CalTotal()

    End Sub
    ''' <summary>
    ''' When _stodpsthdrid is 0 it saves, offers printing and closes like OK_Button_Click; otherwise
    ''' it only reprints the deposit layout.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRcvPrint.Click
        If _stodpsthdrid = 0 Then
            If Not Save() Then
                Exit Sub
            End If

            PrintInvoice(True)

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice(True)
        End If

    End Sub

    ''' <summary>
    ''' Loads company info, header and details of the current document for _nRefBchid and hands them
    ''' to the report printer; bIsDeposit chooses the deposit or release layout. It returns without
    ''' printing for an unsaved document or when the user answers No.
    ''' </summary>
    Private Sub PrintInvoice(ByVal bIsDeposit As Boolean)

        Dim ep As clsPrintDevRpt
        Dim ds As DataSet
        Dim enType As clsXmlSto.enumXmlStoType

        Dim szSQLCmd As String

        If _stodpsthdrid = 0 Then
            Exit Sub
        End If

        If MsgBox(mdTools.mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        If bIsDeposit Then
            enType = clsXmlSto.enumXmlStoType.TypeStockDepositInvoice
        Else
            enType = clsXmlSto.enumXmlStoType.TypeStockReleaseInvoice
        End If

        ds = New DataSet

        szSQLCmd = ""
        szSQLCmd &= " Select * from TCompany ; " & vbCrLf

        szSQLCmd &= " Select * from VStoDpstHdr where bchid=" & _nRefBchid
        szSQLCmd &= " AND stodpsthdrid=" & _stodpsthdrid & " ; " & vbCrLf

        szSQLCmd &= " Select * from VStoDpstDtl where bchid=" & _nRefBchid
        szSQLCmd &= " AND stodpsthdrid=" & _stodpsthdrid & " order by stodpstdtlIndex; " & vbCrLf

        mdSQLComm.mdSQLFillData(szSQLCmd, ds, Nothing)

        ' Tables are renamed by position, so the query order above must stay.
        ds.Tables(0).TableName = "CompanyInfo"

        ds.Tables(1).TableName = "Header"

        ds.Tables(2).TableName = "Detail"

        ep = New clsPrintDevRpt

        ' A local registry value xmlDesign of "1" opens the report designer first and then still
        ' prints.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            ep.DevReportDesign(Me, ds, enType)
        End If

        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then     'bypass all user options and go to printing device selection

            ep.DevReportPrint(Me, ds, enType, False, False)
        Else
            ep.DevReportPrint(Me, ds, enType, True, False)
        End If

    End Sub

    ''' <summary>
    ''' Confirms, then needs a password check for voiding stock deposits (a Cancel there stops it),
    ''' then runs Void; on success the reversing document is offered for print and the dialog closes
    ''' with OK.
    ''' </summary>
    Private Sub btVoid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVoid.Click
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToVoidThisDocument", ""), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dlg As New dlgPasswordInput
        dlg._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidStockDeposit
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        If Not Void() Then
            Exit Sub
        End If

        PrintInvoice(True)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()


    End Sub

    ''' <summary>
    ''' Like btVoid_Click, but instead of closing it resets _stodpsthdrid to 0 and reruns InitForm,
    ''' so the form becomes a new editable deposit with the voided items, customer and fields still
    ''' filled in.
    ''' </summary>
    Private Sub btVoidNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVoidNew.Click
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToVoidThisDocument", ""), MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dlg As New dlgPasswordInput
        dlg._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidStockDeposit
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        If Not Void() Then
            Exit Sub
        End If

        PrintInvoice(True)

        _stodpsthdrid = 0
        InitForm()

    End Sub

    ''' <summary>
    ''' After a customer is added the lookup is reloaded and the new customer selected; the reload
    ''' also resets the expiry date to its default, as InitCustList does for new documents.
    ''' </summary>
    Private Sub btNewCust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewCust.Click
        Dim dlg As New dlgCstInfo
        dlg._nViewType = enumTCstViewType.StoDpst
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            InitCustList()
            sluCst.EditValue = dlg._nId
        End If
    End Sub

    ''' <summary>
    ''' Turns the loaded deposit into a release: keeps its id in _nPrevHdrid, clears _stodpsthdrid
    ''' and sets _bRcv to False so Save takes the release branch, using the table number and captain
    ''' from the release dialog. On success the release layout is offered for print and the dialog
    ''' closes.
    ''' </summary>
    Private Sub btRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRelease.Click
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToReleaseThisDocument", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dlg As New dlgStoDepositRelease
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        _bRcv = False
        _nPrevHdrid = _stodpsthdrid
        _stodpsthdrid = 0

        _szRlsTblNo = dlg.txtTblNo.Text.Trim
        _szRlsCaptain = CStr(dlg.cbRlsCaptain.SelectedItem)

        If Not Save() Then
            Exit Sub
        End If

        PrintInvoice(False)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Reprints the release layout of the current document.
    ''' </summary>
    Private Sub btRlsPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRlsPrint.Click
        PrintInvoice(False)
    End Sub


End Class
