' Builds a multi-dimensional sales report in a DevExpress pivot grid over non-voided transaction
' rows from VTrnFull, filtered by a date range and, when gnBchid is 9999, by a chosen branch. On
' load, InitSales picks a caption set by startup type, runs a zero-row query to learn the column
' schema into the shared _dtList, and creates one filter-area pivot field per column, with seven
' date-part fields for the receipt date. LoadSales later clears and refills that same bound table
' and adds half-hour and quarter-hour buckets, so the fields defined at startup keep matching the
' data. Grid layouts can be saved to and restored from stored records, and the grid can be
' exported to several file formats.
Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPivotGrid

Public Class frmReportMultiDiaSales

    ''' <summary>
    ''' Shared table that stays bound to the pivot grid; its two decimal bucket columns are added
    ''' before the schema query adds the SQL columns, and its rows are cleared and refilled on each
    ''' search.
    ''' </summary>
    Dim _dtList As DataTable

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' When gnBchid is 9999 the branch picker is filled from TBchInfo and shown; for any other
        ' value it is hidden and LoadSales always restricts rows to gnBchid.
        If gnBchid = 9999 Then
            Dim ls_sql As String
            Dim dsTmp As New DataSet
            Dim row As DataRow

            ls_sql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(ls_sql, dsTmp, Nothing)

            ' The "(All)" row with id -1 goes first in the list; LoadSales reads -1 as "no branch
            ' condition".
            row = dsTmp.Tables(0).NewRow
            row.Item("bchinfoid") = -1
            row.Item("bchinfoCode") = "(All)"
            row.Item("bchinfoName") = "(All)"
            dsTmp.Tables(0).Rows.InsertAt(row, 0)

            sluBch.Properties.DataSource = dsTmp.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"

            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", "Code", True)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", "Name", True)

            Me.sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' The initial value is gnBchid itself rather than the -1 row, so until the user picks
            ' another entry LoadSales filters on that value.
            Me.sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        ' Passed to clsXmlSto.Save so saved layouts are stored under this report type.
        _XtraRptType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales


        Me.dpFrom.Format = DateTimePickerFormat.Custom
        Me.dpFrom.CustomFormat = "dd/MM/yyyy"

        Me.dpTo.Format = DateTimePickerFormat.Custom
        Me.dpTo.CustomFormat = "dd/MM/yyyy"
        ' Runs after the pickers are set up because its schema query reads dpFrom and dpTo.
        InitSales()

        ' The export button appears only when the user's report level has the export bit set.
        btExport.Visible = (glUsrRptLevel And enumUsrRptLevel.RptLevelCanExportReport) <> 0
    End Sub

    ''' <summary>
    ''' Maps each SQL column of VTrnFull to its caption; its keys also form the SELECT list.
    ''' </summary>
    Private _htCol As New Hashtable  ' name of the columns
    ''' <summary>
    ''' Captions for the computed bucket columns, which do not come from SQL; used when a column is
    ''' not in _htCol.
    ''' </summary>
    Private _htCstCol As New Hashtable  ' name of the columns for customized fields
    ''' <summary>
    ''' Comma-joined column list built once by InitSales and reused by every LoadSales query.
    ''' </summary>
    Private _szField As String

    ''' <summary>
    ''' Refills _dtList for the chosen dates and branch, then computes the time-bucket columns row
    ''' by row; InitSales must have run first so _szField and the table schema exist.
    ''' </summary>
    Sub LoadSales()
        Dim szBchQuery As String = ""
        Dim dtr As DataRow

        If gnBchid = 9999 Then
            ' The -1 "(All)" entry leaves szBchQuery empty, so no branch condition is added.
            If Me.sluBch.EditValue <> -1 Then
                szBchQuery = "bchid=" & Me.sluBch.EditValue
            End If
        Else
            szBchQuery = "bchid=" & gnBchid
        End If
        ' The AND prefix is added only when there is a condition, so the date clauses stay the
        ' last ones otherwise.
        If szBchQuery <> "" Then
            szBchQuery = " AND " & szBchQuery
        End If

        ' Clear drops rows but keeps the columns, so the pivot fields created in InitSales still
        ' bind to the same names.
        _dtList.Clear()

        Dim szSQLSelect As String
        ' The upper bound is dpTo plus one day with <=, so receipts made later on the dpTo day
        ' still fall inside the range.
        szSQLSelect = "Select " & _szField & _
                                " from VTrnFull where trnhdrVoidDate is null and trnhdrCreateDate>=" & mdSQLDateTime(dpFrom.Value, False) & " AND trnhdrCreateDate<= " & _
                                mdSQLDateTime(dpTo.Value.AddDays(1), False) & szBchQuery

        ' Grid redraw is suspended while the bound table fills.
        PivotGridControl1.BeginUpdate()
        Using oDbMgr = New clsSQLConn(mdConst.mdGetSQLConnectString())
            ' If the connection check fails nothing is loaded and the grid is left empty without a
            ' message; a fill error is shown and the loop below runs on whatever rows arrived.
            If oDbMgr.IsConnOK(False) Then
                Try
                    oDbMgr.FillData(szSQLSelect, _dtList, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End Using
        PivotGridControl1.EndUpdate()

        ' SQL does not return the bucket columns, so each row gets them filled in here after the
        ' fill.
        For i As Integer = 0 To _dtList.Rows.Count - 1 Step 1
            dtr = _dtList.Rows(i)

            Dim dt As Date
            ' trnhdrCreateDate is always in _szField as InitSales builds it, so the
            ' trndtlOrderTime branch applies only if the select list lacks that column.
            If _dtList.Columns.Contains("trnhdrCreateDate") Then
                dt = dtr.Item("trnhdrCreateDate")
            Else
                dt = dtr.Item("trndtlOrderTime")
            End If


            ' Half-hour bucket as hour plus a fraction: 14:30 gives 14 and 14:45 gives 14.3, so
            ' minute 30 still belongs to the first half.
            If dt.Minute <= 30 Then
                dtr.Item("Order30min") = dt.Hour()
            Else
                dtr.Item("Order30min") = dt.Hour() + 0.3
            End If



            ' Quarter-hour bucket: 14:15 gives 14, 14:20 gives 14.15, 14:40 gives 14.3 and 14:50
            ' gives 14.45; each boundary minute stays in the earlier bucket.
            If dt.Minute <= 15 Then
                dtr.Item("Order15min") = dt.Hour()
            ElseIf dt.Minute <= 30 Then
                dtr.Item("Order15min") = dt.Hour() + 0.15
            ElseIf dt.Minute <= 45 Then
                dtr.Item("Order15min") = dt.Hour() + 0.3
            Else
                dtr.Item("Order15min") = dt.Hour() + 0.45
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets up the caption maps, learns the column schema with a zero-row query and builds the
    ''' pivot fields from it.
    ''' </summary>
    Sub InitSales()
        ' The first call creates the table with the bucket columns ahead of the SQL columns; a
        ' later call removes the old fields and unbinds the grid first.
        If _dtList Is Nothing Then
            _dtList = New DataTable
            _dtList.Columns.Add("Order30min", System.Type.GetType("System.Decimal"))
            _dtList.Columns.Add("Order15min", System.Type.GetType("System.Decimal"))
        Else
            PivotGridControl1.Fields.Clear()
            PivotGridControl1.DataSource = Nothing
            _dtList.Clear()
        End If

        _htCstCol.Add("Order30min", "30 minutes")
        _htCstCol.Add("Order15min", "15 minutes")

        ' The two retail startup types get captions such as "Sale Person"; every other type gets a
        ' wider set with table number, take-away, property amount, "Captain" and "Bill By".
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            _htCol.Add("trnhdrCreateDate", "Receipt Date")
            _htCol.Add("CreatedUserName", "Receipt Creator")
            _htCol.Add("trnhdrPymType", "Payment Type")
            _htCol.Add("trndtlDesp1", "Item")
            _htCol.Add("trndtlQty", "Qty")
            _htCol.Add("trndtlPrice", "Price")
            _htCol.Add("trndtlCost", "Cost")
            _htCol.Add("KtnName", "Department")
            _htCol.Add("trndtlRcpLineAmt", "Line Amount")
            _htCol.Add("trndtlCommission", "Commission")
            _htCol.Add("trndtlPropMinusAmt", "Discount Amount")
            _htCol.Add("OrderByUser", "Sale Person")
            _htCol.Add("CatName", "Category")
            _htCol.Add("trnhdrMinusAmtBeforeTax", "Discount Before Tax")
            _htCol.Add("trnhdrMinusAmtAfterTax", "Discount After Tax")
            _htCol.Add("MachineName", "Terminal Name")
            _htCol.Add("trndtlRdmPoint", "Redeem Point")
            _htCol.Add("trndtlRdmPhoneNumber", "Redeem Phone Number")
            _htCol.Add("cstDispName", "Customer")
        Else
            _htCol.Add("trnhdrCreateDate", "Receipt Date")
            _htCol.Add("OrderNo", "Table No")
            _htCol.Add("CreatedUserName", "Receipt Creator")
            _htCol.Add("trnhdrPymType", "Payment Type")
            _htCol.Add("trnhdrMinusAmtBeforeTax", "Discount Before Tax")
            _htCol.Add("trnhdrMinusAmtAfterTax", "Discount After Tax")
            _htCol.Add("trndtlDesp1", "Item Description 1")
            _htCol.Add("trndtlDesp2", "Item Description 2")
            _htCol.Add("trndtlDesp3", "Item Description 3")
            _htCol.Add("trndtlQty", "Qty")
            _htCol.Add("trndtlPrice", "Price")
            _htCol.Add("trndtlCost", "Cost")
            _htCol.Add("trndtlTakeAway", "TakeAway")
            _htCol.Add("KtnName", "Department")
            _htCol.Add("trndtlRcpLineAmt", "Line Amount")
            _htCol.Add("trndtlCommission", "Commission")
            _htCol.Add("trndtlPropAddAmt", "Property Add Amount")
            _htCol.Add("trndtlPropMinusAmt", "Discount Amount")
            _htCol.Add("OrderByUser", "Captain")
            _htCol.Add("CatName", "Category")
            _htCol.Add("BillUserName", "Bill By")
            _htCol.Add("MachineName", "Terminal Name")
            _htCol.Add("trndtlRdmPoint", "Redeem Point")
            _htCol.Add("trndtlRdmPhoneNumber", "Redeem Phone Number")
            _htCol.Add("cstDispName", "Customer")
        End If

        Dim szObj As String = ""

        ' A Hashtable does not keep insertion order, so the SELECT list, and with it the order in
        ' which pivot fields are added, follows the table's internal key order.
        For i As Integer = 0 To _htCol.Keys.Count - 1 Step 1
            If szObj <> "" Then
                szObj = szObj & ","
            End If

            szObj = szObj + _htCol.Keys.Cast(Of Object)().ElementAt(i)
        Next

        _szField = szObj

        Dim szSQLSelect As String
        ' "top 0" returns no rows but still brings back every selected column with its type, which
        ' gives _dtList its schema for the pivot fields.
        szSQLSelect = "Select top 0 " & szObj & _
                    " from VTrnFull where trnhdrVoidDate is null and trnhdrCreateDate>=" & mdSQLDateTime(dpFrom.Value, False) & " AND trnhdrCreateDate<= " & _
                    mdSQLDateTime(dpTo.Value.AddDays(1), False)
        Using oDbMgr = New clsSQLConn(mdConst.mdGetSQLConnectString())
            If oDbMgr.IsConnOK(False) Then
                Try
                    oDbMgr.FillData(szSQLSelect, _dtList, Nothing)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
            End If
        End Using

        ' trnhdrCreateDate is named as the date column, so it gets the date-part fields instead of
        ' a plain one.
        Me.DoPivotField(PivotGridControl1, _dtList, "trnhdrCreateDate")
        _dtList.Clear()
    End Sub
    ''' <summary>
    ''' Binds the table to the grid and adds fields for each column; the parameters take the same
    ''' names as the form's grid and table members and hide them inside this method.
    ''' </summary>
    Private Sub DoPivotField(ByVal PivotGridControl1 As PivotGridControl, ByVal _dtList As DataTable, ByVal szDateCol As String)

        PivotGridControl1.BeginUpdate()
        PivotGridControl1.DataSource = _dtList
        For i As Integer = 0 To _dtList.Columns.Count - 1 Step 1
            Dim szValueCaption As String

            ' The caption comes from _htCol first, then _htCstCol; a column in neither map gets a
            ' Nothing caption.
            If _htCol.Item(_dtList.Columns.Item(i).ColumnName) Is Nothing Then
                szValueCaption = _htCstCol.Item(_dtList.Columns.Item(i).ColumnName)
            Else
                szValueCaption = _htCol.Item(_dtList.Columns.Item(i).ColumnName)
            End If


            ' The date column is added seven times with different group intervals and names such
            ' as "Name_year_trnhdrCreateDate", and has no plain field, which is why LoadHeader
            ' skips it.
            If _dtList.Columns(i).ColumnName = szDateCol Then
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Year", "Name_year_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.DateYear)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Month", "Name_month_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.DateMonth)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Day", "Name_day_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.DateDay)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "DOW", "Name_dow_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.DateDayOfWeek)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Date Quarter", "Name_Quarter_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.DateQuarter)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Hour", "Name_Hour_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.Hour)
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, "Minute", "Name_Minute_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.Minute)
            Else
                Me.DoAddPivotField(PivotGridControl1, _dtList.Columns.Item(i).ColumnName, szValueCaption, "Name_" & _dtList.Columns.Item(i).ColumnName, DevExpress.XtraPivotGrid.PivotGroupInterval.Default)
            End If
        Next

        PivotGridControl1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Every field starts in the filter area, so the user places fields into rows, columns or data;
    ''' the names passed in differ by prefix, so each field has its own name.
    ''' </summary>
    Private Sub DoAddPivotField(ByVal PivotGridControl1 As PivotGridControl, ByVal szColumnName As String, ByVal szCaption As String, ByVal szGridName As String, ByVal GroupInterval As DevExpress.XtraPivotGrid.PivotGroupInterval)
        Dim fieldOrderDate As New PivotGridField(szColumnName, DevExpress.XtraPivotGrid.PivotArea.FilterArea)
        fieldOrderDate.Caption = szCaption
        fieldOrderDate.GroupInterval = GroupInterval
        fieldOrderDate.Name = szGridName
        PivotGridControl1.Fields.Add(fieldOrderDate)
    End Sub

    ''' <summary>
    ''' After a stored layout is restored, puts the captions and names back from the maps for every
    ''' column except the receipt date, whose fields were built with their own captions.
    ''' </summary>
    Private Sub LoadHeader()
        For i As Integer = 0 To _dtList.Columns.Count - 1 Step 1
            If _dtList.Columns.Item(i).ColumnName = "trnhdrCreateDate" Then
                Continue For
            End If
            ' The field is looked up by its column name in the grid's field collection.
            Dim Column As DevExpress.XtraPivotGrid.PivotGridField = PivotGridControl1.Fields(_dtList.Columns.Item(i).ColumnName)
            If _htCol.Item(_dtList.Columns.Item(i).ColumnName) Is Nothing Then
                Column.Caption = _htCstCol.Item(_dtList.Columns.Item(i).ColumnName)
            Else
                Column.Caption = _htCol.Item(_dtList.Columns.Item(i).ColumnName)
            End If

            Column.Name = "Name_" & _dtList.Columns.Item(i).ColumnName
        Next
    End Sub
    ''' <summary>
    ''' Search reloads rows using the current dates and branch, keeping the existing fields.
    ''' </summary>
    Private Sub btSch_Click(sender As System.Object, e As System.EventArgs) Handles btSch.Click
        LoadSales()
    End Sub

    ''' <summary>
    ''' Opens the stored-report dialog in Manage mode, but only if at least one layout of this
    ''' report type exists.
    ''' </summary>
    Private Sub btReportManage_Click(sender As System.Object, e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto
        Dim dlg As dlgRptSelect

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales)

        If dsXmlSto.Tables("TXmlSto").Rows.Count <= 0 Then
            Exit Sub
        End If

        dlg = New dlgRptSelect
        dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales
        dlg._dsXmlSto = dsXmlSto
        dlg._Action = dlgRptSelect.enumAction.Manage
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Id and version of the layout last loaded; btLoad sets the id and btSave passes both to
    ''' clsXmlSto.Save.
    ''' </summary>
    Dim _xmlstoid As Integer = 0
    Dim _nVersion As Integer = 0

    ''' <summary>
    ''' Serializes the current grid layout to a string and stores it under a name the user types; an
    ''' empty name, including a cancelled prompt, saves nothing.
    ''' </summary>
    Private Sub btSave_Click(sender As System.Object, e As System.EventArgs) Handles btSave.Click
        Dim ms As Stream = New MemoryStream()
        Dim szLayout As String
        Dim szName As String

        PivotGridControl1.SaveLayoutToStream(ms)

        ' SaveLayoutToStream leaves the position at the end, so it is reset before the reader
        ' reads the text back.
        ms.Position = 0
        Using reader As New StreamReader(ms)
            szLayout = reader.ReadToEnd()
        End Using

        szName = InputBox("Save Name")
        If szName = "" Then
            Exit Sub
        End If

        Dim bNew As Boolean = True
        ' bNew is passed as True along with the last loaded id and version, under this form's
        ' report type.
        Dim nRet As Object = clsXmlSto.Save(szName, bNew, _xmlstoid, _nVersion, _XtraRptType, szLayout)
    End Sub

    ''' <summary>
    ''' Finds the stored layouts of this type, picks one, and restores it into the grid before
    ''' reapplying captions.
    ''' </summary>
    Private Sub btLoad_Click(sender As System.Object, e As System.EventArgs) Handles btLoad.Click
        Dim ds As dsXmlSto
        Dim dsXmlSto As dsXmlSto
        Dim Sqlcmd As String
        Dim dlg As dlgRptSelect

        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales)
        If dsXmlSto.Tables("TXmlSto").Rows.Count = 0 Then
            Exit Sub
        End If

        ' With exactly one stored layout it is loaded at once, with no selection dialog.
        If dsXmlSto.Tables("TXmlSto").Rows.Count = 1 Then
            _xmlstoid = dsXmlSto.TXmlSto(0).xmlstoid
        Else
            dlg = New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeMultiDiamentionSales
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Non
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            _xmlstoid = dlg._xmlstoid
        End If

        ds = New dsXmlSto
        ' An id of 0 means nothing was picked, so no layout is restored.
        If _xmlstoid > 0 Then

            Sqlcmd = " Select * from TXmlSto where xmlstoid=" & _xmlstoid & "; "

            mdSQLFillData(Sqlcmd, ds, "TXmlSto")

            _xmlstoid = ds.Tables("TXmlSto").Rows(0).Item("xmlstoid")
            Dim xmlstoData As String
            xmlstoData = clsXmlSto.HttpTrimStr(ds.Tables("TXmlSto").Rows(0).Item("xmlstoData").ToString, False)

            ' The text is written into a memory stream, flushed and rewound so
            ' RestoreLayoutFromStream reads it from the start.
            Using memWriter = New StreamWriter(New MemoryStream())
                memWriter.Write(xmlstoData)
                memWriter.Flush()
                memWriter.BaseStream.Seek(0, SeekOrigin.Begin)

                PivotGridControl1.BeginUpdate()
                PivotGridControl1.RestoreLayoutFromStream(memWriter.BaseStream)
                ' Runs inside the same update block so the restored captions and names are
                ' replaced before the grid redraws.
                LoadHeader()
                PivotGridControl1.EndUpdate()
            End Using

        End If
    End Sub
    Public _XtraRptType As clsXmlSto.enumXmlStoType

    Private Sub Export(ByVal saveAs As Boolean)

        For Each fld As PivotGridField In PivotGridControl1.Fields
            If fld.ValueFormat IsNot Nothing Then
                If String.IsNullOrEmpty(fld.ValueFormat.FormatString) Then
                    Continue For
                End If
            End If
        Next fld

    End Sub

    ''' <summary>
    ''' Shows the export options first, then refuses to export when the last search returned no
    ''' rows.
    ''' </summary>
    Private Sub btExport_Click(sender As System.Object, e As System.EventArgs) Handles btExport.Click
        Dim dlg As dlvDevExPivotExport

        dlg = New dlvDevExPivotExport
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If _dtList.Rows.Count = 0 Then
            MsgBox("No Item to export.", MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Only fields with a non-empty format string are changed: with the text option checked
        ' their formatted values are exported as text, otherwise native values are kept.
        For Each fld As PivotGridField In PivotGridControl1.Fields
            If fld.ValueFormat IsNot Nothing Then
                If String.IsNullOrEmpty(fld.ValueFormat.FormatString) = False Then
                    If dlg.ckCustomFormattedValuesAsText.Checked Then
                        fld.UseNativeFormat = DevExpress.Utils.DefaultBoolean.False
                    Else
                        fld.UseNativeFormat = DevExpress.Utils.DefaultBoolean.True
                    End If
                End If
            End If
        Next fld

        ' Print options are copied from the dialog and govern how the exported file lays out
        ' headers and merged values.
        PivotGridControl1.OptionsPrint.PrintHeadersOnEveryPage = dlg.ckPrintHeadersOnEveryPage.Checked
        PivotGridControl1.OptionsPrint.MergeColumnFieldValues = dlg.ckMergeColumnFieldValues.Checked
        PivotGridControl1.OptionsPrint.MergeRowFieldValues = dlg.ckMergeRowFieldValues.Checked
        If (dlg.ckPrintFilterFieldHeaders.Checked = True) Then
            PivotGridControl1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintFilterHeaders = DevExpress.Utils.DefaultBoolean.False
        End If
        If (dlg.ckPrintColumnFieldHeaders.Checked = True) Then
            PivotGridControl1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintColumnHeaders = DevExpress.Utils.DefaultBoolean.False
        End If
        If (dlg.ckPrintRowFieldHeaders.Checked = True) Then
            PivotGridControl1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintRowHeaders = DevExpress.Utils.DefaultBoolean.False
        End If
        If (dlg.ckPrintDataFieldHeaders.Checked = True) Then
            PivotGridControl1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.True
        Else
            PivotGridControl1.OptionsPrint.PrintDataHeaders = DevExpress.Utils.DefaultBoolean.False
        End If
        Dim dlgsv As SaveFileDialog
        Dim szfile As String

        dlgsv = New SaveFileDialog
        ' The format is chosen by the combo text; any text other than the six handled here exports
        ' nothing.
        If dlg.cbExport.Text = "CSV" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.csv"
            dlgsv.Filter = "CSV File|*.csv"
            ' The save dialog is owned by this form's owner; cancelling it stops the export.
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToCsv(szfile)
        ElseIf dlg.cbExport.Text = "PDF" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.PDF"
            dlgsv.Filter = "PDF File|*.PDF"
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToPdf(szfile)
        ElseIf dlg.cbExport.Text = "Text" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.TXT"
            dlgsv.Filter = "TXT File|*.TXT"
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToText(szfile)
        ElseIf dlg.cbExport.Text = "XLS" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.XLS"
            dlgsv.Filter = "XLS File|*.XLS"
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToXls(szfile)
        ElseIf dlg.cbExport.Text = "XLSX" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.XLSX"
            dlgsv.Filter = "XLSX File|*.XLSX"
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToXlsx(szfile)
        ElseIf dlg.cbExport.Text = "RTF" Then
            dlgsv.RestoreDirectory = False
            dlgsv.DefaultExt = "*.RTF"
            dlgsv.Filter = "RTF File|*.RTF"
            If dlgsv.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            szfile = dlgsv.FileName
            PivotGridControl1.ExportToRtf(szfile)
        End If
    End Sub
End Class
