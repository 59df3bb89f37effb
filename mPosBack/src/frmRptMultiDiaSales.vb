' Builds a multi-dimensional sales pivot report over the VTrnFull view. On load, InitSales sends a
' zero-row query to get the report's column layout, and DoPivotField turns every column into a
' pivot field in the filter area. Date columns also get extra year, month, day, weekday, quarter,
' hour, minute and second groupings. LoadSales builds a WHERE clause from the date mode, branch
' and void filters, fills the shared _dtList, and computes the half-hour, quarter-hour and
' payment-name columns for each row. Save and load store and restore the pivot layout through
' clsXmlSto, and export writes the pivot to a file in the chosen format.
Imports DevExpress.XtraPivotGrid
Imports DevExpress.Data.PivotGrid
Imports DevExpress.Utils
Imports System.IO
Imports DevExpress.XtraEditors.Controls

Public Class frmRptMultiDiaSales

    ''' <summary>
    ''' The pivot grid's data source for the form's whole life. It is created once with three
    ''' computed columns (Order30min, Order15min, trnhdrPymTypeStr), gets its other columns from the
    ''' schema query in InitSales, and is refilled on each LoadSales.
    ''' </summary>
    Private _dtList As DataTable
    ''' <summary>
    ''' Maps each view column selected from VTrnFull to its translated caption. Its keys are also
    ''' joined into _szField, so adding a key here adds a column to both queries.
    ''' </summary>
    Private _htCol As New Hashtable
    ''' <summary>
    ''' Captions for the three computed columns, which do not come from the view. DoPivotField and
    ''' LoadHeader fall back to this table when a column is not in _htCol.
    ''' </summary>
    Private _htCstCol As New Hashtable
    ''' <summary>
    ''' Comma-separated column list built from the _htCol keys in InitSales and reused as the SELECT
    ''' list in LoadSales. The order follows Hashtable enumeration, not insertion order.
    ''' </summary>
    Private _szField As String


    Public _XtraRptType As clsXmlSto.enumXmlStoType
    ''' <summary>
    ''' Layout version and stored-record id passed to clsXmlSto.Save. _xmlstoid is set when a layout
    ''' is loaded, so a later save reuses the loaded record's id.
    ''' </summary>
    Private _nVersion As Integer = 0
    Private _xmlstoid As Integer = 0
    ''' <summary>
    ''' Payment type rows for the current branch, reloaded on each LoadSales and used to turn
    ''' trnhdrPymType codes into names.
    ''' </summary>
    Private _dtPym As New DataTable
    ''' <summary>
    ''' When True, the next switch to the EOD date mode requeries the batch list. The branch lookup
    ''' sets it again on every change.
    ''' </summary>
    Private _bRefreshEOD As Boolean = True
    ''' <summary>
    ''' EOD batch list (batch number and creation time) shared as the data source of both the EOD
    ''' From and EOD To lookups, so one refill updates both.
    ''' </summary>
    Private _dtEODDate As New DataTable

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Applies the form's language resources before any captions are read for the lookup
        ' columns below.
        Call mdTools.mdChgCulture(Me, GetType(frmRptMultiDiaSales))

        ' Only when gnBchid is 9999 does the user choose a branch; for any other branch id the
        ' selector is hidden and queries use gnBchid directly.
        If mdConst.gnBchid = 9999 Then
            Dim dr As DataRow
            Dim ds As New DataSet
            mdSqlComm.mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & mdConst.gnBchid & " and bchinfoActive=1 order by bchinfoid ; ", ds, Nothing)
            ' Adds an "(All)" row with id -1 at the top of the branch list. LoadSales reads -1 as
            ' "no branch filter", and the EOD mode rejects it.
            dr = ds.Tables(0).NewRow
            dr.Item("bchinfoid") = -1
            dr.Item("bchinfoCode") = "(All)"
            dr.Item("bchinfoName") = "(All)"
            ds.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            sluBch.EditValue = mdConst.gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        _XtraRptType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales

        Dim dt As Date

        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
        ' Defaults the range to the current calendar month. For example, in a 30-day month, From
        ' is the 1st and To is the 1st plus one month minus one day, which is the 30th.
        dt = DateSerial(Now.Year, Now.Month, 1)
        dpFrom.Value = dt
        dpTo.Value = dt.AddMonths(1).AddDays(-1)

        ' The item texts are compared literally in LoadSales ("Non-Void", "Void"). "All" adds no
        ' void condition, so renaming an item changes the filter.
        cbView.Items.Add("Non-Void")
        cbView.Items.Add("Void")
        cbView.Items.Add("All")
        cbView.SelectedIndex = 2

        ' The index order matters: LoadSales and cbDateType_SelectedIndexChanged treat 0 as
        ' receipt date, 1 as create date and 2 as EOD batches.
        cbDateType.Properties.Items.Add("Receipt Date")
        cbDateType.Properties.Items.Add("Create Date")
        cbDateType.Properties.Items.Add("EOD")

        cbDateType.SelectedIndex = 0
        cbDateType.Properties.TextEditStyle = TextEditStyles.DisableTextEditor

        ckSchTime.Checked = False
        tmFrom.Enabled = False
        tmTo.Enabled = False


        'set eodfrom / eodto left & top
        cbEODFrom.Top = dpFrom.Top
        cbEODFrom.Left = dpFrom.Left
        cbEODFrom.BringToFront()
        cbEODFrom.Visible = False
        cbEODTo.Top = dpTo.Top
        cbEODTo.Left = dpTo.Left
        cbEODTo.BringToFront()
        cbEODTo.Visible = False

        ' Builds the columns and pivot fields before any search. LoadSales relies on _dtList and
        ' _szField being set here.
        Call InitSales()

        ' The export button is shown only if the user's report level has the export bit set.
        btExport.Visible = ((glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0)

    End Sub


    ''' <summary>
    ''' Runs the report query for the current filter controls into _dtList, then fills in the
    ''' computed columns for each row. It needs InitSales to have run first, because it uses
    ''' _szField and the three computed columns of _dtList.
    ''' </summary>
    Public Sub LoadSales()
        Dim dr As DataRow
        Dim dt As Date
        Try
            ' Payment types are loaded first so each row's trnhdrPymTypeStr can be resolved in the
            ' loop below. A failure here is only logged and shown, and the search carries on.
            _dtPym.Clear()
            mdSqlComm.mdSQLFillData("SELECT * FROM TPymType WHERE bchid=" & gnBchid, _dtPym, Nothing)
        Catch ex As Exception
            clsCommon.LogException("LoadSales Payment Type Error : ", ex)
            MsgBox(ex.Message)
        End Try


        Dim _dayFromCondition As String = ""
        Dim nEODFromBchNo As Integer = 0
        Dim nEODToBchNo As Integer = 0
        Dim szEODBch As String = ""

        ' Receipt-date mode filters trnhdrDateTrans between the two picker values.
        If cbDateType.SelectedIndex = 0 Then
            _dayFromCondition = " trnhdrDateTrans BETWEEN " & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND " & mdDBUtil.mdSQLDateTime(dpTo.Value, False) & " "
        ElseIf cbDateType.SelectedIndex = 1 Then
            ' Create-date mode with times: each end is built from the picker's date plus the time
            ' editor's time. The end is then pushed forward one second, so a To time of 18:00:00
            ' is passed as 18:00:01.
            If ckSchTime.Checked Then
                Dim tfrom, tto As Date
                tfrom = New Date(dpFrom.Value.Year, dpFrom.Value.Month, dpFrom.Value.Day, tmFrom.Time.Hour, tmFrom.Time.Minute, tmFrom.Time.Second)
                tto = New Date(dpTo.Value.Year, dpTo.Value.Month, dpTo.Value.Day, tmTo.Time.Hour, tmTo.Time.Minute, tmTo.Time.Second)
                tto = tto.AddSeconds(1)
                _dayFromCondition = " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(tfrom, tto, True, False)
            Else
                ' Without times, the picker values go to SQLGetDayShiftedTime with the opposite
                ' flag pair from the timed branch.
                _dayFromCondition = " trnhdrCreateDate " & clsCommon.SQLGetDayShiftedTime(dpFrom.Value, dpTo.Value, False, True)
            End If
        ElseIf cbDateType.SelectedIndex = 2 Then
            ' EOD mode needs an EOD To batch. An empty lookup or a value of 0 stops the search
            ' before any query runs.
            If cbEODTo.EditValue Is Nothing OrElse mdUtil.mdVal(cbEODTo.EditValue) = 0 Then
                MsgBox("EOD To cannot empty.", MsgBoxStyle.Exclamation)
                Exit Sub
            Else
                If mdUtil.mdVal(cbEODFrom.EditValue) > mdUtil.mdVal(cbEODTo.EditValue) Then
                    MsgBox("EOD To must less than EOD From", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If

            ' From is reduced by one because the start id is taken from the batch before the first
            ' chosen batch. Example: From 5, To 7 gives ids greater than batch 4's last trnhdrid
            ' and up to batch 7's last trnhdrid, which covers batches 5 to 7.
            nEODFromBchNo = CInt(mdUtil.mdVal(cbEODFrom.EditValue) - 1)
            nEODToBchNo = CInt(mdUtil.mdVal(cbEODTo.EditValue))
            ' With the 9999 branch id, the batch lookups in TChrTrn are limited to the selected
            ' branch. The date-type handler has already refused "(All)" for EOD mode.
            If mdConst.gnBchid = 9999 Then szEODBch = " and bchid=" & sluBch.EditValue.ToString

            ' @trhhdridStart and @trhhdridEnd are declared and set in the SQL prelude built below,
            ' so this condition only works inside that batch text.
            _dayFromCondition &= " trnhdrid>@trhhdridStart AND trnhdrid<=@trhhdridEnd "

        End If

        If _dayFromCondition <> "" Then
            _dayFromCondition &= " AND "
        End If
        ' The trnhdrType condition is always added, so the string is never empty after this point
        ' and every later filter is joined with AND.
        _dayFromCondition &= "trnhdrType IN (" & 1 & "," & 7 & ")"

        ' Branch filter: with the 9999 branch id, the selected branch is used unless it is "(All)"
        ' (-1). Otherwise the query is always limited to gnBchid.
        If mdConst.gnBchid = 9999 Then
            If sluBch.EditValue <> -1 Then
                If _dayFromCondition <> "" Then
                    _dayFromCondition &= " AND "
                End If
                _dayFromCondition += "bchid=" & sluBch.EditValue
            End If
        Else
            If _dayFromCondition <> "" Then
                _dayFromCondition &= " AND "
            End If
            _dayFromCondition += "bchid=" & mdConst.gnBchid
        End If

        If cbView.Text = "Non-Void" Then
            If _dayFromCondition <> "" Then
                _dayFromCondition &= " AND "
            End If
            _dayFromCondition &= "trnhdrVoidDate IS NULL "
        ElseIf cbView.Text = "Void" Then
            If _dayFromCondition <> "" Then
                _dayFromCondition &= " AND "
            End If
            _dayFromCondition &= "trnhdrVoidDate IS NOT NULL "
        End If


        ' Under this key code, and when gbAlternateRcp is False, receipts whose prefix equals
        ' gszRcpPrefix are left out.
        If clsKeyCode.GetKeyCode() = "C7yR" AndAlso gbAlternateRcp = False Then
            If _dayFromCondition <> "" Then
                _dayFromCondition &= " AND "
            End If
            _dayFromCondition &= " trnhdrRcpPrfx<>'" & gszRcpPrefix & "' "
        End If

        _dtList.Clear()
        ' The prelude resolves the EOD batch boundaries to trnhdrids. ISNULL turns a missing batch
        ' into 0; for example, when From is batch 1 and no batch 0 row exists, the start is 0 and
        ' every id above it qualifies. It is sent in every date mode but only used by the EOD
        ' condition.
        Dim _szSql As String = " DECLARE @trhhdridStart int; DECLARE @trhhdridEnd int;  SET @trhhdridStart=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & nEODFromBchNo & " and chrtrnType=6" & szEODBch & "),0); " & _
                   " SET @trhhdridEnd=ISNULL((Select top 1 chrtrnLasttrnhdrid FROM TChrTrn WHERE chrtrnBatch=" & nEODToBchNo & " and chrtrnType=6" & szEODBch & "),0); " & _
                    " Select " & _szField & " from VTrnFull where " & _dayFromCondition

        ' Pausing the grid across the fill and the per-row updates lets the pivot recalculate once
        ' at EndUpdate instead of on every change.
        PivotGridControl1.BeginUpdate()
        Using conn As New clsSQLConn(mdGetSQLConnectString)
            ' If the connection check fails, no query runs and _dtList stays empty after the Clear
            ' above.
            If conn.IsConnOK(gnBchid) Then
                Try
                    conn.FillData(_szSql, _dtList, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End Using

        ' The computed columns are filled in code because the view does not return them. The time
        ' used for the buckets ends up coming from trndtlOrderTime.
        For i As Integer = 0 To _dtList.Rows.Count - 1
            dr = _dtList.Rows(i)

            If _dtList.Columns.Contains("trnhdrCreateDate") Then
                dt = CDate(dr("trnhdrCreateDate"))
            Else
                dt = CDate(dr("trndtlOrderTime"))
            End If
            dt = CDate(dr("trndtlOrderTime"))


            ' Half-hour bucket stored as hour plus .3. Example: 14:20 gives 14, 14:30 gives 14
            ' (the upper bound is inclusive), and 14:31 gives 14.3.
            If dt.Minute <= 30 Then
                dr("Order30min") = dt.Hour
            Else
                dr("Order30min") = dt.Hour + 0.3
            End If

            ' Quarter-hour bucket stored as hour plus .15, .3 or .45, each with an inclusive upper
            ' minute. Example: 14:15 gives 14, 14:16 gives 14.15, 14:40 gives 14.3, and 14:50
            ' gives 14.45.
            If dt.Minute <= 15 Then
                dr("Order15min") = dt.Hour
            ElseIf dt.Minute <= 30 Then
                dr("Order15min") = dt.Hour + 0.15
            ElseIf dt.Minute <= 45 Then
                dr("Order15min") = dt.Hour + 0.3
            Else
                dr("Order15min") = dt.Hour + 0.45
            End If

            ' Resolves the payment code to its name using the table loaded at the start.
            ' DoPivotField and LoadHeader skip the raw code column, so only this name appears in
            ' the pivot.
            dr.Item("trnhdrPymTypeStr") = clsCommon.GetPymTypeName(_dtPym, CInt(dr("trnhdrPymType")))
        Next

        PivotGridControl1.EndUpdate()

    End Sub

    ''' <summary>
    ''' Sets up the report's columns and pivot fields. It picks the caption map for the startup
    ''' type, reads the column layout with a zero-row query, then builds the pivot fields from
    ''' _dtList's columns.
    ''' </summary>
    Public Sub InitSales()

        ' On the first call, the table is created with only the computed columns. On later calls,
        ' the existing pivot fields and binding are removed and the rows are cleared, and the
        ' columns are kept.
        If _dtList Is Nothing Then
            _dtList = New DataTable
            _dtList.Columns.Add("Order30min", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("Order15min", Type.GetType("System.Decimal"))
            _dtList.Columns.Add("trnhdrPymTypeStr", Type.GetType("System.String"))
        Else
            PivotGridControl1.Fields.Clear()
            PivotGridControl1.DataSource = Nothing
            _dtList.Clear()
        End If

        Try

            _htCstCol.Add("Order30min", mdGetLangString(Me.Name, "minutes30", ""))
            _htCstCol.Add("Order15min", mdGetLangString(Me.Name, "minutes15", ""))
            _htCstCol.Add("trnhdrPymTypeStr", mdGetLangString(Me.Name, "PaymentType", ""))

            ' The retail and eyewear startup types get a shorter column set. The else branch adds
            ' restaurant-style columns such as table number, take-away, pax and bill user.
            If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then

                _htCol.Add("trndtlOrderTime", mdGetLangString(Me.Name, "OrderTime", ""))
                _htCol.Add("trnhdrDateTrans", mdGetLangString(Me.Name, "ReceiptDate", ""))
                _htCol.Add("trnhdrCreateDate", mdGetLangString(Me.Name, "CreateDate", ""))
                _htCol.Add("CreatedUserName", mdGetLangString(Me.Name, "ReceiptCreator", ""))
                _htCol.Add("trnhdrPymType", mdGetLangString(Me.Name, "PaymentType", ""))
                _htCol.Add("trndtlDesp1", mdGetLangString(Me.Name, "Item", ""))
                _htCol.Add("trndtlQty", mdGetLangString(Me.Name, "Qty", ""))
                _htCol.Add("trndtlPrice", mdGetLangString(Me.Name, "Price", ""))
                _htCol.Add("trndtlCost", mdGetLangString(Me.Name, "Cost", ""))
                _htCol.Add("KtnName", mdGetLangString(Me.Name, "Department", ""))
                _htCol.Add("trndtlCommission", mdGetLangString(Me.Name, "Commission", ""))
                _htCol.Add("trndtlPropMinusAmt", mdGetLangString(Me.Name, "DiscountAmount", ""))
                _htCol.Add("trndtlPropMinusPercent", mdGetLangString(Me.Name, "DiscountPercent", ""))
                _htCol.Add("OrderByUser", mdGetLangString(Me.Name, "SalePerson", ""))
                _htCol.Add("CatName", mdGetLangString(Me.Name, "Category", ""))
                _htCol.Add("MachineName", mdGetLangString(Me.Name, "TerminalName", ""))
                _htCol.Add("trndtlRdmPoint", mdGetLangString(Me.Name, "RedeemPoint", ""))
                _htCol.Add("trndtlRdmPhoneNumber", mdGetLangString(Me.Name, "RedeemPhoneNumber", ""))
                _htCol.Add("cstDispName", mdGetLangString(Me.Name, "Customer", ""))
                _htCol.Add("trnhdrRcpStr", mdGetLangString(Me.Name, "ReceiptNo", ""))
                _htCol.Add("trndtlGSTCode", mdGetLangString(Me.Name, "TaxCode", ""))
                _htCol.Add("trndtlGSTAmt", mdGetLangString(Me.Name, "TaxAmt", ""))
                _htCol.Add("trndtlSvcAmt", mdGetLangString(Me.Name, "ServiceFees", ""))

                ' With tax-inclusive pricing, both the receipt line amount and the line amount are
                ' offered. Otherwise only trndtlRcpLineAmt is added, under a plain caption.
                If mdConst.gbTaxInclusive Then
                    _htCol.Add("trndtlRcpLineAmt", mdGetLangString(Me.Name, "LineAmt(InclTax)", ""))
                    _htCol.Add("trndtlLineAmt", mdGetLangString(Me.Name, "LineAmt(ExclTax)", "")) 'Not include tax but include service
                Else
                    _htCol.Add("trndtlRcpLineAmt", mdGetLangString(Me.Name, "LineAmt", ""))
                End If

                ' This key code adds trnhdrStr1 with a fixed, untranslated caption.
                If clsKeyCode.GetKeyCode() = "K5YqH" Then
                    _htCol.Add("trnhdrStr1", "Factory")
                End If
            Else
                _htCol.Add("trndtlOrderTime", mdGetLangString(Me.Name, "OrderTime", ""))
                _htCol.Add("trnhdrDateTrans", mdGetLangString(Me.Name, "ReceiptDate", ""))
                _htCol.Add("trnhdrCreateDate", mdGetLangString(Me.Name, "CreateDate", ""))
                _htCol.Add("OrderNo", mdGetLangString(Me.Name, "TableNo", ""))
                _htCol.Add("CreatedUserName", mdGetLangString(Me.Name, "ReceiptCreator", ""))
                _htCol.Add("trnhdrPymType", mdGetLangString(Me.Name, "PaymentType", ""))
                _htCol.Add("trndtlDesp1", mdGetLangString(Me.Name, "ItemDescription1", ""))
                _htCol.Add("trndtlDesp2", mdGetLangString(Me.Name, "ItemDescription2", ""))
                _htCol.Add("trndtlDesp3", mdGetLangString(Me.Name, "ItemDescription3", ""))
                _htCol.Add("trndtlQty", mdGetLangString(Me.Name, "Qty", ""))
                _htCol.Add("trndtlPrice", mdGetLangString(Me.Name, "Price", ""))
                _htCol.Add("trndtlCost", mdGetLangString(Me.Name, "Cost", ""))
                _htCol.Add("trndtlTakeAway", mdGetLangString(Me.Name, "TakeAway", ""))
                _htCol.Add("KtnName", mdGetLangString(Me.Name, "Department", ""))
                If mdConst.gbTaxInclusive Then
                    _htCol.Add("trndtlRcpLineAmt", mdGetLangString(Me.Name, "LineAmt(InclTax)", ""))
                    _htCol.Add("trndtlLineAmt", mdGetLangString(Me.Name, "LineAmt(ExclTax)", "")) 'Not include tax but include service
                Else
                    _htCol.Add("trndtlRcpLineAmt", mdGetLangString(Me.Name, "LineAmt", ""))
                End If
                _htCol.Add("trndtlCommission", mdGetLangString(Me.Name, "Commission", ""))
                _htCol.Add("trndtlPropAddAmt", mdGetLangString(Me.Name, "PropertyAddAmount", ""))
                _htCol.Add("trndtlPropMinusAmt", mdGetLangString(Me.Name, "DiscountAmount", ""))
                _htCol.Add("trndtlPropMinusPercent", mdGetLangString(Me.Name, "DiscountPercent", ""))
                _htCol.Add("trnhdrPax", mdGetLangString(Me.Name, "Pax", ""))
                _htCol.Add("trnhdrRcpStr", mdGetLangString(Me.Name, "ReceiptNo", ""))
                _htCol.Add("OrderByUser", mdGetLangString(Me.Name, "Captain", ""))
                _htCol.Add("CatName", mdGetLangString(Me.Name, "Category", ""))
                _htCol.Add("BillUserName", mdGetLangString(Me.Name, "BillBy", ""))
                _htCol.Add("MachineName", mdGetLangString(Me.Name, "TerminalName", ""))
                _htCol.Add("trndtlRdmPoint", mdGetLangString(Me.Name, "RedeemPoint", ""))
                _htCol.Add("trndtlRdmPhoneNumber", mdGetLangString(Me.Name, "RedeemPhoneNumber", ""))
                _htCol.Add("cstDispName", mdGetLangString(Me.Name, "Customer", ""))
                _htCol.Add("trndtlGSTCode", mdGetLangString(Me.Name, "TaxCode", ""))
                _htCol.Add("trndtlGSTAmt", mdGetLangString(Me.Name, "TaxAmt", ""))
                _htCol.Add("trndtlSvcAmt", mdGetLangString(Me.Name, "ServiceFees", ""))

                If clsKeyCode.GetKeyCode() = "K5YqH" Then
                    _htCol.Add("trnhdrStr1", "Factory")
                End If

            End If


            Dim sz As String = ""
            ' Joins the Hashtable keys into the SELECT list. Every key must be a real VTrnFull
            ' column, or both this query and LoadSales' query fail.
            For i As Integer = 0 To _htCol.Keys.Count - 1
                If sz <> "" Then
                    sz &= ","
                End If
                sz += _htCol.Keys(i)
            Next
            _szField = sz

            ' "top 0" returns no rows, so this query only gives _dtList the column layout of the
            ' selected fields. The date range has no effect on the result.
            Dim _szSql = "Select top 0 " & sz & " from VTrnFull where trnhdrVoidDate is null and trnhdrCreateDate>=" & mdDBUtil.mdSQLDateTime(dpFrom.Value, False) & " AND trnhdrCreateDate<= " & mdDBUtil.mdSQLDateTime(dpTo.Value.AddDays(1), False)

            Using conn As New clsSQLConn(mdGetSQLConnectString)
                If conn.IsConnOK(gnBchid) Then

                    Try
                        conn.FillData(_szSql, _dtList, Nothing)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    End Try

                Else
                    ' When the connection check fails, the user is warned, and the pivot fields
                    ' below are built only from the columns _dtList already has.
                    MsgBox(mdGetLangString("Global", "ConnectionError", ""), MsgBoxStyle.Exclamation)
                End If

            End Using

        Catch ex As Exception
            clsCommon.LogException("InitSales Error : ", ex)
        End Try

        ' Fields are built even if the schema query failed. The Clear afterwards makes sure no
        ' rows stay from the schema step.
        DoPivotField(PivotGridControl1, _dtList, "trnhdrCreateDate")
        _dtList.Clear()

    End Sub

    ''' <summary>
    ''' Binds the table to the grid and adds pivot fields for each of its columns, all inside one
    ''' update. The parameters have the same names as the form's grid and table, so the method works
    ''' on whatever is passed in. szDateCol is not read in the method.
    ''' </summary>
    Private Sub DoPivotField(ByVal PivotGridControl1 As PivotGridControl, ByVal _dtList As DataTable, ByVal szDateCol As String)
        PivotGridControl1.BeginUpdate()
        PivotGridControl1.DataSource = _dtList
        Dim szCaption As String
        Try
            For i As Integer = 0 To _dtList.Columns.Count - 1
                ' The raw payment code gets no field. Its readable form is the computed
                ' trnhdrPymTypeStr column.
                If _dtList.Columns(i).ColumnName = "trnhdrPymType" Then
                    Continue For
                End If
                ' A caption comes from the view-column map first and from the computed-column map
                ' only when the view map has no entry for that column.
                If _htCol(_dtList.Columns(i).ColumnName) Is Nothing Then
                    szCaption = _htCstCol(_dtList.Columns(i).ColumnName)
                Else
                    szCaption = _htCol(_dtList.Columns(i).ColumnName)
                End If

                ' Each of the two timestamp columns gets nine fields: one plain field formatted
                ' dd/MM/yyyy, plus eight fields over the same column grouped by year, month, day,
                ' weekday, quarter, hour, minute and second. Their names carry a prefix so they
                ' stay unique in the grid and in saved layouts.
                If _dtList.Columns(i).ColumnName = "trnhdrCreateDate" Then
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, szCaption, "Name_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Default, "dd/MM/yyyy")

                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Year", ""), "CreateDate_year_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateYear)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Month", ""), "CreateDate_month_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateMonth)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Day", ""), "CreateDate_day_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateDay)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_DOW", ""), "CreateDate_dow_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateDayOfWeek)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_DateQuarter", ""), "CreateDate_Quarter_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateQuarter)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Hour", ""), "CreateDate_Hour_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Hour)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Minute", ""), "CreateDate_Minute_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Minute)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "CreateDate_Second", ""), "CreateDate_Second_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Second)

                ElseIf _dtList.Columns(i).ColumnName = "trndtlOrderTime" Then
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, szCaption, "Name_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Default, "dd/MM/yyyy")

                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Year", ""), "OrderDate_year_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateYear)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Month", ""), "OrderDate_month_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateMonth)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Day", ""), "OrderDate_day_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateDay)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_DOW", ""), "OrderDate_dow_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateDayOfWeek)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_DateQuarter", ""), "OrderDate_Quarter_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.DateQuarter)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Hour", ""), "OrderDate_Hour_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Hour)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Minute", ""), "OrderDate_Minute_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Minute)
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, mdGetLangString(Me.Name, "OrderDate_Second", ""), "OrderDate_Second_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Second)
                ElseIf _dtList.Columns(i).ColumnName = "trnhdrDateTrans" Then

                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, szCaption, "Name_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Default, "dd/MM/yyyy")

                Else
                    ' Every other column gets one field named "Name_" plus the column name.
                    ' LoadHeader uses the same naming to put names and captions back after a
                    ' layout is restored.
                    DoAddPivotField(PivotGridControl1, _dtList.Columns(i).ColumnName, szCaption, "Name_" & _dtList.Columns(i).ColumnName, PivotGroupInterval.Default)
                End If

            Next

        Catch ex As Exception
            clsCommon.LogException("DoPivotField Error : ", ex)
        End Try
        PivotGridControl1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Creates one pivot field bound to szColumnName. The field always starts in the filter area,
    ''' so nothing is grouped until the user drags it or a saved layout places it. A non-empty
    ''' szFormat sets the same custom format on both header values and cells.
    ''' </summary>
    Private Sub DoAddPivotField(ByVal PivotGridControl1 As PivotGridControl, ByVal szColumnName As String, ByVal szCaption As String, ByVal szGridName As String, ByVal GroupInterval As PivotGroupInterval, Optional ByVal szFormat As String = "")

        Dim fieldCaller As New PivotGridField(szColumnName, PivotArea.FilterArea)
        fieldCaller.Caption = szCaption
        fieldCaller.GroupInterval = GroupInterval
        fieldCaller.Name = szGridName
        If szFormat <> "" Then
            fieldCaller.ValueFormat.FormatType = FormatType.Custom
            fieldCaller.ValueFormat.FormatString = szFormat

            fieldCaller.CellFormat.FormatType = FormatType.Custom
            fieldCaller.CellFormat.FormatString = szFormat
        End If
        PivotGridControl1.Fields.Add(fieldCaller)

    End Sub

    ''' <summary>
    ''' After a layout restore, puts back the current language's caption and the "Name_" plus column
    ''' name on the field found by each column's name. trnhdrPymType is skipped, as in DoPivotField.
    ''' It has to run after RestoreLayoutFromStream, which brings in the captions that were saved
    ''' with the layout.
    ''' </summary>
    Private Sub LoadHeader()
        Dim fieldItemCount As PivotGridField = Nothing
        Dim szCaption As String
        For i As Integer = 0 To _dtList.Columns.Count - 1
            If _dtList.Columns(i).ColumnName = "trnhdrPymType" Then
                Continue For
            End If
            ' The field is found by column name. If the restored layout has no such field, the
            ' next line fails on Nothing.
            fieldItemCount = PivotGridControl1.Fields(_dtList.Columns(i).ColumnName)
            If _htCol(_dtList.Columns(i).ColumnName) Is Nothing Then
                szCaption = _htCstCol(_dtList.Columns(i).ColumnName)
            Else
                szCaption = _htCol(_dtList.Columns(i).ColumnName)
            End If
            fieldItemCount.Caption = szCaption
            fieldItemCount.Name = "Name_" & _dtList.Columns(i).ColumnName
        Next
    End Sub

    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        LoadSales()
    End Sub

    ''' <summary>
    ''' Opens the stored-layout manager for this report type only when at least one layout exists.
    ''' Nothing on the form changes after the dialog closes.
    ''' </summary>
    Private Sub btReportManage_Click(sender As Object, e As EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales)

        If dsXmlSto.Tables("TXmlSto").Rows.Count = 0 Then
            Exit Sub
        End If

        Dim dlg As New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales
        dlg._dsXmlSto = dsXmlSto
        dlg._Action = dlgRptSelect.enumAction.Manage

        If dlg.ShowDialog(Me) = DialogResult.Cancel Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Serializes the current pivot layout to text through a memory stream. The position is reset
    ''' to 0 so the reader starts at the beginning of what was just written.
    ''' </summary>
    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Dim datastream As Stream = New MemoryStream()
        Dim sz As String
        PivotGridControl1.SaveLayoutToStream(datastream)
        datastream.Position = 0
        Using reader As New StreamReader(datastream)
            sz = reader.ReadToEnd
        End Using
        Dim szSaveName As String
        szSaveName = InputBox("Save Name")
        ' An empty name, which is also what InputBox returns on Cancel, ends the save without
        ' storing anything.
        If szSaveName = "" Then
            Exit Sub
        End If
        Dim bShareFlag As Boolean = True

        ' Saves as shared, passing the current record id and version. After a load, _xmlstoid
        ' holds the loaded record's id.
        Dim nReturnValue = clsXmlSto.Save(szSaveName, bShareFlag, _xmlstoid, _nVersion, _XtraRptType, sz, False)


    End Sub

    Private Sub btLoad_Click(sender As Object, e As EventArgs) Handles btLoad.Click
        Dim dsXmlSto As dsXmlSto
        Dim dsXmlSto2 As dsXmlSto

        ' With exactly one stored layout, it is chosen without a dialog. With several, the user
        ' picks one and Cancel ends the load.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales)
        If dsXmlSto.Tables("TXmlSto").Rows.Count = 0 Then
            Exit Sub
        ElseIf dsXmlSto.Tables("TXmlSto").Rows.Count = 1 Then
            _xmlstoid = dsXmlSto.TXmlSto(0).xmlstoid
        Else
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Non
            If dlg.ShowDialog(Me) = DialogResult.Cancel Then
                Exit Sub
            End If
            _xmlstoid = dlg._xmlstoid

        End If
        dsXmlSto2 = New dsXmlSto

        ' The chosen record is read again by id to get its layout text, which is passed through
        ' HttpTrimStr before it is restored.
        If _xmlstoid > 0 Then
            Dim _szSql = " Select * from TXmlSto where xmlstoid=" & _xmlstoid & "; "
            mdSQLFillData(_szSql, dsXmlSto2, "TXmlSto")

            _xmlstoid = CInt(dsXmlSto2.Tables("TXmlSto").Rows(0)("xmlstoid"))
            Dim sz As String
            sz = clsXmlSto.HttpTrimStr(dsXmlSto2.Tables("TXmlSto").Rows(0)("xmlstoData").ToString, False)

            ' The text is written into a memory stream and rewound to the start so
            ' RestoreLayoutFromStream reads it from the beginning. The stream stays open until the
            ' writer is disposed at the end of the Using block.
            Using sw As New StreamWriter(New MemoryStream())
                sw.Write(sz)
                sw.Flush()
                sw.BaseStream.Seek(0, SeekOrigin.Begin)
                PivotGridControl1.BeginUpdate()
                PivotGridControl1.RestoreLayoutFromStream(sw.BaseStream)
                ' LoadHeader runs inside the same update as the restore, so the translated
                ' captions are in place before the grid redraws.
                Call LoadHeader()
                PivotGridControl1.EndUpdate()

            End Using

        End If
    End Sub
    Private Sub Export(ByVal saveAs As Boolean)
        Dim field As PivotGridField
        For Each field In PivotGridControl1.Fields
            If field.ValueFormat IsNot Nothing AndAlso Not String.IsNullOrEmpty(field.ValueFormat.FormatString) Then
            End If
        Next field
    End Sub

    ''' <summary>
    ''' Export options are asked for first. The export is then refused if LoadSales has not produced
    ''' any rows, because _dtList is empty until a search returns data.
    ''' </summary>
    Private Sub btExport_Click(sender As Object, e As EventArgs) Handles btExport.Click
        Dim dlg As New dlvDevExPivotExport


        If dlg.ShowDialog(Me) = DialogResult.Cancel Then
            Exit Sub
        End If

        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "NoItemToExport", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim field As PivotGridField
        ' Only fields with a format string, that is the dd/MM/yyyy date fields, are affected.
        ' Checking "custom formatted values as text" turns native formatting off so the formatted
        ' text is exported.
        For Each field In PivotGridControl1.Fields
            If field.ValueFormat IsNot Nothing AndAlso Not String.IsNullOrEmpty(field.ValueFormat.FormatString) Then
                If dlg.ckCustomFormattedValuesAsText.Checked Then
                    field.UseNativeFormat = DevExpress.Utils.DefaultBoolean.False
                Else
                    field.UseNativeFormat = DevExpress.Utils.DefaultBoolean.True
                End If
            End If
        Next field


        ' Print options are copied from the dialog onto the grid itself, so they stay in effect
        ' for later exports and prints.
        PivotGridControl1.OptionsPrint.PrintHeadersOnEveryPage = dlg.ckPrintHeadersOnEveryPage.Checked
        PivotGridControl1.OptionsPrint.MergeColumnFieldValues = dlg.ckMergeColumnFieldValues.Checked
        PivotGridControl1.OptionsPrint.MergeRowFieldValues = dlg.ckMergeRowFieldValues.Checked

        If dlg.ckPrintFilterFieldHeaders.Checked = True Then
            PivotGridControl1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.False
        End If

        If dlg.ckPrintColumnFieldHeaders.Checked = True Then
            PivotGridControl1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.False
        End If

        If dlg.ckPrintRowFieldHeaders.Checked = True Then
            PivotGridControl1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.False
        End If

        If dlg.ckPrintDataFieldHeaders.Checked = True Then
            PivotGridControl1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.False
        End If

        Dim sfd As New SaveFileDialog
        ' The export format is chosen by the dialog's text. A value matching none of these
        ' branches exports nothing, and Cancel in the file dialog ends the export without writing.
        If dlg.cbExport.Text = "CSV" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.csv"
            sfd.Filter = "CSV File|*.csv"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName
            PivotGridControl1.ExportToCsv(name)
        ElseIf dlg.cbExport.Text = "PDF" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.PDF"
            sfd.Filter = "PDF File|*.PDF"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName

            PivotGridControl1.ExportToPdf(name)
        ElseIf dlg.cbExport.Text = "Text" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.TXT"
            sfd.Filter = "TXT File|*.TXT"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName
            PivotGridControl1.ExportToText(name)
        ElseIf dlg.cbExport.Text = "XLS" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLS"
            sfd.Filter = "XLS File|*.XLS"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName
            PivotGridControl1.ExportToXls(name)
        ElseIf dlg.cbExport.Text = "XLSX" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.XLSX"
            sfd.Filter = "XLSX File|*.XLSX"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName
            PivotGridControl1.ExportToXlsx(name)
        ElseIf dlg.cbExport.Text = "RTF" Then
            sfd.RestoreDirectory = False
            sfd.DefaultExt = "*.RTF"
            sfd.Filter = "RTF File|*.RTF"

            If sfd.ShowDialog(Owner) = DialogResult.Cancel Then
                Exit Sub
            End If
            Dim name As String = sfd.FileName
            PivotGridControl1.ExportToRtf(name)
        End If

    End Sub


    ''' <summary>
    ''' The time editors are only used by the timed create-date search, so they are enabled only
    ''' while the option is checked.
    ''' </summary>
    Private Sub ckSchTime_CheckedChanged(sender As Object, e As EventArgs) Handles ckSchTime.CheckedChanged
        tmFrom.Enabled = ckSchTime.Checked
        tmTo.Enabled = ckSchTime.Checked
    End Sub

    ''' <summary>
    ''' With the 9999 branch id, switching to EOD is cancelled before the value changes if no
    ''' specific branch is selected, because the EOD batch list and boundaries are looked up per
    ''' branch.
    ''' </summary>
    Private Sub cbDateType_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbDateType.EditValueChanging
        If gnBchid = 9999 Then
            If e.NewValue.ToString.ToLower = "eod" Then
                If sluBch.EditValue Is Nothing Then
                    MsgBox("Please Select Branch first.", MsgBoxStyle.Exclamation)
                    e.Cancel = True
                Else
                    If sluBch.EditValue = -1 Then
                        MsgBox("All Branch is not allow to use EOD date type.", MsgBoxStyle.Exclamation)
                        e.Cancel = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides every range control first, then shows the date pickers for the two date modes or the
    ''' EOD lookups for EOD mode. The time option is unchecked and disabled in every mode except
    ''' create date.
    ''' </summary>
    Private Sub cbDateType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDateType.SelectedIndexChanged
        dpFrom.Visible = False
        tmFrom.Visible = False
        dpTo.Visible = False
        tmTo.Visible = False
        cbEODFrom.Visible = False
        cbEODTo.Visible = False
        If cbDateType.SelectedIndex = 0 Then
            ckSchTime.Checked = False
            ckSchTime.Enabled = False
            dpFrom.Visible = True
            tmFrom.Visible = True
            dpTo.Visible = True
            tmTo.Visible = True

        ElseIf cbDateType.SelectedIndex = 1 Then
            ckSchTime.Enabled = True

            dpFrom.Visible = True
            tmFrom.Visible = True
            dpTo.Visible = True
            tmTo.Visible = True
        Else
            ckSchTime.Checked = False
            ckSchTime.Enabled = False
            cbEODFrom.Visible = True
            cbEODTo.Visible = True

            Dim szSql, szSearch As String
            ' Batches are requeried only when the flag is set. With the 9999 branch id, the list
            ' is limited to the selected branch, which the changing handler has made sure is not
            ' "(All)".
            If _bRefreshEOD Then
                _dtEODDate.Clear()
                szSearch = ""
                szSql = ""
                If gnBchid = 9999 Then
                    szSearch = " AND bchid=" & sluBch.EditValue.ToString
                End If
                szSql = " SELECT chrtrnBatch, chrtrnCreateTime FROM TChrTrn WHERE chrtrnType=6 " & szSearch & " ORDER BY chrtrnBatch "
                mdSqlComm.mdSQLFillData(szSql, _dtEODDate, Nothing)
            End If

            ' Each lookup is set up only once, when it has no data source yet. After that,
            ' refilling the shared _dtEODDate is enough to update both lists. They show the batch
            ' time and return the batch number, which LoadSales uses as the batch boundary.
            If cbEODFrom.Properties.DataSource Is Nothing Then
                cbEODFrom.Properties.DataSource = _dtEODDate
                cbEODFrom.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
                cbEODFrom.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODFrom.Properties.ValueMember = "chrtrnBatch"
                cbEODFrom.Properties.ShowHeader = True

                cbEODFrom.Properties.NullText = ""
                cbEODFrom.Properties.DisplayFormat.FormatType = FormatType.Custom
                cbEODFrom.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                Dim col As LookUpColumnInfo
                col = New LookUpColumnInfo
                col.FieldName = "chrtrnCreateTime"
                col.FormatType = FormatType.Custom
                col.FormatString = gszDateTimeShortFormat
                col.Caption = "Date"
                cbEODFrom.Properties.Columns.Add(col)
                col = New LookUpColumnInfo
                col.FieldName = "chrtrnBatch"
                col.Caption = "Batch No"

                cbEODFrom.Properties.Columns.Add(col)
            End If
            If cbEODTo.Properties.DataSource Is Nothing Then
                cbEODTo.Properties.DataSource = _dtEODDate
                cbEODTo.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
                cbEODTo.Properties.DisplayMember = "chrtrnCreateTime"
                cbEODTo.Properties.ValueMember = "chrtrnBatch"
                cbEODTo.Properties.ShowHeader = True

                cbEODTo.Properties.NullText = ""
                cbEODTo.Properties.DisplayFormat.FormatType = FormatType.Custom
                cbEODTo.Properties.DisplayFormat.FormatString = gszDateTimeShortFormat

                Dim col As LookUpColumnInfo
                col = New LookUpColumnInfo
                col.FieldName = "chrtrnCreateTime"
                col.FormatType = FormatType.Custom
                col.FormatString = gszDateTimeShortFormat
                col.Caption = "Date"
                cbEODTo.Properties.Columns.Add(col)
                col = New LookUpColumnInfo
                col.FieldName = "chrtrnBatch"
                col.Caption = "Batch No"

                cbEODTo.Properties.Columns.Add(col)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A branch change marks the batch list as out of date and reruns the date-type handler, so the
    ''' EOD lists are reloaded for the new branch when EOD mode is active.
    ''' </summary>
    Private Sub sluBch_EditValueChanged(sender As Object, e As EventArgs) Handles sluBch.EditValueChanged
        _bRefreshEOD = True
        Call cbDateType_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class
