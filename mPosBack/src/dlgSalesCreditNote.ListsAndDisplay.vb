' Sets up the sales credit note dialog's two grids and its lookups, then fills them with data.
' InitListItem and InitListItem_KnkOff give the empty tables lcdtList and _dtKnkOff their columns,
' bind them through DataViews, and format the generated grid columns by name. InitGSTRef feeds
' branch GST codes to the item grid's combo column and to _dtGST. InitVal loads the party and
' payment-type lookups for the current view type and returns False when required data is missing.
' DispDetail merges into lcdtList and compares against _nKnkOffPymId, so both InitListItem and
' InitVal must run before it.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView
Imports mlib
Imports mlib.SQLHand
Imports DevExpress.PivotGrid.OLAP.Mdx
Imports System.Drawing
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraRichEdit.Export.Rtf.Table
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid


Partial Public Class dlgSalesCreditNote
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies behaviour settings only, not columns, to the knock-off grid: a single full-row
    ''' selection, editing on keystroke or F2, fixed row heights, and rows the user may delete but
    ''' not add.
    ''' </summary>
    Private Sub InitListStyle_KnkOff()
        dgKnkOff.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgKnkOff.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgKnkOff.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgKnkOff.RowHeadersVisible = False
        dgKnkOff.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgKnkOff.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgKnkOff.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgKnkOff.AllowUserToResizeRows = False
        dgKnkOff.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgKnkOff.MultiSelect = False
        dgKnkOff.StandardTab = False
        dgKnkOff.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgKnkOff.ShowCellToolTips = False
        dgKnkOff.AllowUserToDeleteRows = True
        dgKnkOff.AllowUserToAddRows = False
        dgKnkOff.ReadOnly = False
        dgKnkOff.AllowUserToOrderColumns = True
    End Sub

    ''' <summary>
    ''' Gives lcdtList its schema, binds it to dgLV, and then styles the generated columns; every
    ''' later lookup by column name needs the data column names here.
    ''' </summary>
    Private Sub InitListItem()
        ' The view is bound once the columns are added (Mono's grid makes columns only for those
        ' there when it is bound). The lookups by name below depend on those columns.
        Dim cdv As New DataView(lcdtList)

        ' Hidden key and position fields; DispDetail's merges with MissingSchemaAction.Ignore keep
        ' only values for columns declared here.
        lcdtList.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlIndex", Type.GetType("System.Int32"))

        lcdtList.Columns.Add("StoTransid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlDesp2", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlDesp1", Type.GetType("System.String"))
        lcdtList.Columns.Add("ActualQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlUOM", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlGSTPercent", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlIsSvcChg", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlIsGovTax", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTLineAmt", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("trndtlUOMRate", Type.GetType("System.Decimal"))
        ' AutoGenerateColumns is still at its default here, so binding creates one grid column per
        ' table column, named after it.
        dgLV.DataSource = cdv

        ' Switched off after binding so later rebinds or schema changes do not regenerate columns
        ' and undo the formatting below.
        dgLV.AutoGenerateColumns = False


        ' The combo column shares DataPropertyName with the hidden text column, so picking a code
        ' writes straight into trndtlGSTCode for that row.
        If gbUseGST Then
            Dim dgCbo As New DataGridViewComboBoxColumn
            dgCbo.HeaderText = mdGetLangString(Name, "GSTCode", "")
            dgCbo.Name = "trndtlGSTCodeCmb"
            dgCbo.DataPropertyName = "trndtlGSTCode"
            dgCbo.SortMode = DataGridViewColumnSortMode.NotSortable
            InitGSTRef(dgCbo)
            ' Inserted just after the hidden trndtlGSTCode column, so it shows in that column's
            ' place; the Index lookup needs the generated column to exist already.
            dgLV.Columns.Insert(dgLV.Columns("trndtlGSTCode").Index + 1, dgCbo)
        End If

        ' Identifiers and helper values stay in the table for saving and calculation but are
        ' hidden from the user.
        dgLV.Columns("trnhdrid").Visible = False
        dgLV.Columns("trndtlid").Visible = False
        dgLV.Columns("trndtlIndex").Visible = False

        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("ktnid").Visible = False

        dgLV.Columns("trndtlGSTCode").Visible = False
        dgLV.Columns("trndtlGSTLineAmt").Visible = False
        dgLV.Columns("trndtlGSTAmt").Visible = False
        dgLV.Columns("trndtlIsSvcChg").Visible = False
        dgLV.Columns("trndtlIsGovTax").Visible = False
        dgLV.Columns("trndtlUOMRate").Visible = False
        dgLV.Columns("ActualQty").Visible = False

        dgLV.Columns("trndtlDesp2").HeaderText = mdGetLangString(Name, "Code", "")
        dgLV.Columns("trndtlDesp1").HeaderText = mdGetLangString(Name, "ItemName", "")

        dgLV.Columns("trndtlUOM").HeaderText = mdGetLangString(Name, "Unit", "")
        dgLV.Columns("trndtlUOM").ReadOnly = True

        dgLV.Columns("trndtlQty").HeaderText = mdGetLangString(Name, "Qty", "")
        ' Shows up to four decimals without padding, e.g. 2.5 shows as "2.5" and 1.23456 as
        ' "1.2346".
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlPrice").HeaderText = mdGetLangString(Name, "UnitPrice", "")
        ' The two sections give thousands separators and two decimals, with a leading minus for
        ' negatives, e.g. 1234.5 shows as "1,234.50" and -3 as "-3.00".
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlLineAmt").HeaderText = mdGetLangString(Name, "Total", "")
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' The line total is computed, so the user cannot type into it.
        dgLV.Columns("trndtlLineAmt").ReadOnly = True

        '##############################################
        '##   GST Related Columns Display ##
        '##############################################
        If gbUseGST Then
            ' The GST rate is shown read-only when GST is in use; it comes from the chosen code,
            ' not from typing.
            dgLV.Columns("trndtlGSTPercent").HeaderText = mdGetLangString(Name, "GST", "")
            dgLV.Columns("trndtlGSTPercent").ReadOnly = True
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            dgLV.Columns("trndtlGSTPercent").Visible = False
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Builds and binds the knock-off invoice table the same way as the item grid; every column is
    ''' made read-only except Select, so ticking an invoice is the only edit offered.
    ''' </summary>
    Private Sub InitListItem_KnkOff()
        ' As with the item grid, the view is bound once the columns are added, so the grid has
        ' the columns that are looked up by name below.
        Dim cdv As New DataView(_dtKnkOff)

        _dtKnkOff.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        _dtKnkOff.Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
        _dtKnkOff.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        _dtKnkOff.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))
        _dtKnkOff.Columns.Add("trnhdrPaidAmt", Type.GetType("System.Decimal"))
        _dtKnkOff.Columns.Add("trnhdrBalanceAmt", Type.GetType("System.Decimal"))
        _dtKnkOff.Columns.Add("trnhdrPayAmt", Type.GetType("System.Decimal"))
        ' Being Boolean, this column is generated as a check box column.
        _dtKnkOff.Columns.Add("Select", Type.GetType("System.Boolean"))

        dgKnkOff.DataSource = cdv

        dgKnkOff.AutoGenerateColumns = False

        ' The invoice id is kept for linking but not shown.
        dgKnkOff.Columns("trnhdrid").Visible = False
        dgKnkOff.Columns("Select").HeaderText = "Select"
        dgKnkOff.Columns("Select").DefaultCellStyle.Format = "dd/MM/yyyy"

        dgKnkOff.Columns("trnhdrCreateDate").HeaderText = mdGetLangString(Name, "InvDate", "")
        dgKnkOff.Columns("trnhdrCreateDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        ' The invoice date column keeps the default sort mode, while the number and amount columns
        ' below are made unsortable.
        dgKnkOff.Columns("trnhdrCreateDate").ReadOnly = True

        dgKnkOff.Columns("trnhdrRcpStr").HeaderText = mdGetLangString(Name, "InvNo", "")
        dgKnkOff.Columns("trnhdrRcpStr").SortMode = DataGridViewColumnSortMode.NotSortable
        dgKnkOff.Columns("trnhdrRcpStr").ReadOnly = True

        dgKnkOff.Columns("trnhdrRoundAmt").HeaderText = mdGetLangString(Name, "TotalAmount", "")
        dgKnkOff.Columns("trnhdrRoundAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgKnkOff.Columns("trnhdrRoundAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrRoundAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrRoundAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgKnkOff.Columns("trnhdrRoundAmt").ReadOnly = True

        dgKnkOff.Columns("trnhdrPaidAmt").HeaderText = mdGetLangString(Name, "PaidAmount", "")
        dgKnkOff.Columns("trnhdrPaidAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgKnkOff.Columns("trnhdrPaidAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrPaidAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrPaidAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgKnkOff.Columns("trnhdrPaidAmt").ReadOnly = True

        dgKnkOff.Columns("trnhdrBalanceAmt").HeaderText = mdGetLangString(Name, "BalanceAmount", "")
        dgKnkOff.Columns("trnhdrBalanceAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgKnkOff.Columns("trnhdrBalanceAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrBalanceAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrBalanceAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgKnkOff.Columns("trnhdrBalanceAmt").ReadOnly = True

        dgKnkOff.Columns("trnhdrPayAmt").HeaderText = mdGetLangString(Name, "Amount", "")
        dgKnkOff.Columns("trnhdrPayAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgKnkOff.Columns("trnhdrPayAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrPayAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgKnkOff.Columns("trnhdrPayAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgKnkOff.Columns("trnhdrPayAmt").ReadOnly = True

        dgKnkOff.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Loads the branch's sales GST accounts, which are those with gstaccIsPurchaseCode = 0,
    ''' ordered by code. It adds each code to the combo's items and merges the rows into _dtGST for
    ''' later lookups by code.
    ''' </summary>
    Private Sub InitGSTRef(ByVal ColType As DataGridViewComboBoxColumn)
        Dim cds As New DataSet
        Dim cdt As DataTable
        Dim i As Integer

        Dim szSQL As String
        ' Only gnBchid, an integer, is concatenated into the SQL text.
        szSQL = " select gstaccid,gstaccCode,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=0 and bchid=" & gnBchid & " order by gstaccCode; "


        mdSQLFillData(szSQL, cds)
        cdt = cds.Tables(0)

        For i = 0 To cdt.Rows.Count - 1
            ' The combo column accepts only values in Items; a row whose trndtlGSTCode is not
            ' among them is reported by the grid as a data error.
            ColType.Items.Add(cdt(i)("gstaccCode"))
        Next

        ' Merge adds to _dtGST rather than replacing it, so calling this again would add the same
        ' accounts again.
        _dtGST.Merge(cdt)
    End Sub

    ''' <summary>
    ''' Fills the party and payment-method lookups for _nViewType and sets the initial control
    ''' state. It returns False, after showing a message, when the data the dialog needs is missing;
    ''' otherwise it returns True.
    ''' </summary>
    Private Function InitVal() As Boolean
        Dim cds As New DataSet
        Dim szSQL As String

        If _nViewType = dlgSalesInvoice.ViewType.Franchise Then

            ' Franchise mode lists active branch-info records of this branch that are not branches
            ' and not the current branch itself.
            szSQL = " SELECT * FROM  TBchInfo  where  bchinfoIsBranch=0 and bchinfoid<>" & gnBchid & " and bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoName"

            ' Both queries go in one batch, so mdSQLFillData returns them as Tables(0) and
            ' Tables(1) in this order.
            szSQL = szSQL & " SELECT pymtypeid, pymtypeName from TPymType where pymtypeActive=1 and pymtypeInternalUse=0 and bchid=" & gnBchid & vbCrLf

            mdSQLFillData(szSQL, cds)
            ' With no franchise records there is no one to credit, so setup stops.
            If cds.Tables(0).Rows.Count = 0 Then
                MsgBox(mdGetLangString("Global", "CustomerIsEmptyCannotUse", ""), MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
                Return False
            Else
                ' _dtCst gets its own copy, while the lookup is bound to the original table.
                _dtCst.Merge(cds.Tables(0).Copy())
                sluCst.Properties.DataSource = cds.Tables(0)
                sluCst.Properties.ValueMember = "bchinfoid"
                sluCst.Properties.DisplayMember = "bchinfoName"
                sluCst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
                clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
                clsDevEx.SearchlookupeditAddColumn(sluSprView, "bchinfoPriceGroup", mdGetLangString("Global", "PriceGroup", ""), False, False)
            End If

        ElseIf _nViewType = dlgSalesInvoice.ViewType.Customer Then
            Dim szBchcst As String

            szBchcst = ""
            ' The customer list is limited to this branch only when the CustomerCentralized bit is
            ' set in gModuleType.
            If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
                szBchcst = " and bchid=" & gnBchid
            End If

            ' The four result sets are read by position (customers, selectable payment types,
            ' Knock Off, Refund), so the query order must not change.
            szSQL = " SELECT cstid,cstDispName,cstIC,cstTel,cstPriceGroup FROM TCst where cstActive=1 " & szBchcst & " order by cstid " & vbCrLf
            szSQL = szSQL & " SELECT pymtypeid, pymtypeName from TPymType where pymtypeActive=1 and pymtypeInternalUse=0 and bchid=" & gnBchid & vbCrLf
            ' The two special payment types are found by exact name in this branch; their ids let
            ' later code tell a knock-off from a refund.
            szSQL = szSQL & " SELECT pymtypeid, pymtypeName from TPymType where pymtypeName=N'Knock Off' AND bchid=" & gnBchid & vbCrLf
            szSQL = szSQL & " SELECT pymtypeid, pymtypeName from TPymType where pymtypeName=N'Refund' AND bchid=" & gnBchid & vbCrLf

            mdSQLFillData(szSQL, cds)
            _dtCst.Merge(cds.Tables(0).Copy())
            sluCst.Properties.DataSource = cds.Tables(0)
            sluCst.Properties.ValueMember = "cstid"
            sluCst.Properties.DisplayMember = "cstDispName"
            sluCst.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstDispName", mdGetLangString("Global", "Name", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstIC", mdGetLangString("Global", "ICTxt", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstTel", mdGetLangString("Global", "Tel", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstPriceGroup", mdGetLangString("Global", "PriceGroup", ""), False, False)

            ' Only payment types that are active and not internal are offered for a refund
            ' payment.
            sluPymMth.Properties.DataSource = cds.Tables(1)
            sluPymMth.Properties.ValueMember = "pymtypeid"
            sluPymMth.Properties.DisplayMember = "pymtypeName"
            sluPymMth.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            clsDevEx.SearchlookupeditAddColumn(sluPymMthView, "pymtypeName", mdGetLangString("Global", "Name", ""), True, False)

            ' A missing Knock Off type aborts setup, since DispDetail compares stored payments
            ' with _nKnkOffPymId.
            If cds.Tables(2).Rows.Count > 0 Then
                _nKnkOffPymId = CInt(cds.Tables(2)(0)("pymtypeid"))
            Else
                MsgBox(mdGetLangString("Global", "KnockOffPaymentTypeNotFound", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Return False
            End If

            ' The Refund type is required in the same way; only the first matching row is used.
            If cds.Tables(3).Rows.Count > 0 Then
                _nRefundPymId = CInt(cds.Tables(3)(0)("pymtypeid"))
            Else
                MsgBox(mdGetLangString("Global", "RefundPaymentTypeNotFound", ""), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                Return False
            End If

        End If

        dpInvDate.Format = DateTimePickerFormat.Custom
        dpInvDate.CustomFormat = "dd/MM/yyyy"

        ' The refund panel is placed exactly over the knock-off panel, with the same position and
        ' width, and starts hidden.
        PnlRefund.Visible = False
        PnlRefund.Left = PnlKnkOff.Left
        PnlRefund.Top = PnlKnkOff.Top
        PnlRefund.Width = PnlKnkOff.Width

        ' Both amount boxes are display-only here.
        txtPymAmt.Properties.ReadOnly = True
        txtUnApplyAmt.Properties.ReadOnly = True

        Return True
    End Function

    ''' <summary>
    ''' Fills the dialog from one of three sources: a saved XML draft, a blank new note, or an
    ''' existing transaction loaded by _trnhdrid. It always returns True.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim cdr As DataRow
        Dim cds As New DataSet
        Dim szSQL As String

        ' An id of 0 means nothing is saved in the database yet.
        If _trnhdrid = 0 Then
            If _bLoadXml Then

                Dim cdsDt As New DataSet
                ' ReadXml takes the file path in _szTempFolder; its TrnDtl and TrnHdr tables are
                ' each optional.
                cdsDt.ReadXml(_szTempFolder)

                If Not cdsDt.Tables("TrnDtl") Is Nothing Then
                    ' Only columns already defined by InitListItem are taken from the draft; the
                    ' rest are ignored.
                    lcdtList.Merge(cdsDt.Tables("TrnDtl"), False, MissingSchemaAction.Ignore)
                End If

                If Not cdsDt.Tables("TrnHdr") Is Nothing Then
                    ' Only the first header row is used, so a TrnHdr table with no rows would fail
                    ' here.
                    cdr = cdsDt.Tables("TrnHdr").Rows(0)
                    dpInvDate.Value = CDate(cdr("trnhdrCreateDate"))
                    txtMemo.Text = CStr(cdr("trnhdrRemarks"))
                    ' A franchise id the lookup cannot accept is silently skipped, and the rest of
                    ' the header still loads.
                    Try
                        If cdr("trnhdrFranchiseId") IsNot DBNull.Value Then
                            sluCst.EditValue = cdr("trnhdrFranchiseId")
                        End If
                    Catch ex As Exception
                    End Try


                    txtRefNo.Text = CStr(cdr("trnhdrRefNo"))
                    ' A draft has no receipt number yet, so the reference box is cleared.
                    txtRefid.Text = ""

                End If
                ' Totals are recomputed from the merged lines instead of being read from the
                ' draft.
                CalTotal()
                clsLV.LVAutoColumn(dgLV)
            Else
                txtRefid.Text = ""
                ' A new blank note defaults to today's date.
                dpInvDate.Value = Today
            End If
            Return True
        End If

        ' The detail rows are ordered by trndtlIndex so the lines keep their saved order.
        szSQL = " Select * from VTrnFull where bchid=" & gnBchid & " and  trnhdrid=" & _trnhdrid & " order by trndtlIndex; "
        ' The shared payment query is given the ids from TTrnKnkOff for this transaction. The code
        ' below expects it to add Tables(1), the knocked-off invoices, and Tables(2), whose first
        ' row is the payment.
        szSQL = szSQL & String.Format(dlgKnockoffInv.szSQL_TransPaymentById, "(SELECT trnknkoffid From TTrnKnkOff where bchid=" & gnBchid & " and  trnhdrid=" & _trnhdrid & ")", gnBchid)
        mdSQLFillData(szSQL, cds)
        lcdtList.Merge(cds.Tables(0), False, MissingSchemaAction.Ignore)
        ' Header values are read from the first returned row, so the query must return at least
        ' one row.
        cdr = cds.Tables(0).Rows(0)
        txtMemo.Text = CStr(cdr("trnhdrRemarks"))
        Try
            sluCst.EditValue = cdr("cstid")
        Catch ex As Exception
        End Try

        dpInvDate.Value = CDate(cdr("trnhdrCreateDate"))
        txtRefid.Text = CStr(cdr("trnhdrRcpStr"))
        txtTotalAmt.Text = CDec(cdr("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
        txtRefNo.Text = CStr(cdr("trnhdrRefNo"))

        ' A void date marks the note as voided, which gives 1; only then is the void receipt
        ' number shown.
        _bVoid = If(IsDBNull(cdr("trnhdrVoidDate")), 0, 1)
        If _bVoid Then
            txtVoidRef.Text = CStr(cdr("trnhdrVoidRcpStr"))
        End If

        Dim i As Integer

        ' Each loaded line is recalculated by index, passing 1 as the first argument, before the
        ' totals are rebuilt.
        For i = 0 To lcdtList.Rows.Count - 1
            DoRowCal(1, i)
        Next


        ' The payment type decides the mode. The Knock Off type selects index 0 and loads the
        ' invoices it was applied to into _dtKnkOff.
        If cds.Tables(2)(0)("trnpymType") = _nKnkOffPymId Then
            cbKnkOffType.SelectedIndex = 0
            _dtKnkOff.Merge(cds.Tables(1), False, MissingSchemaAction.Ignore)
        Else
            ' Any other type selects index 1 and restores the payment method, amount and number
            ' from the payment row.
            cbKnkOffType.SelectedIndex = 1
            sluPymMth.EditValue = cds.Tables(2)(0)("trnpymType")
            txtPymAmt.EditValue = cds.Tables(2)(0)("trnpymAmt")
            txtPymNo.EditValue = cds.Tables(2)(0)("trnpymNo")
        End If
        CalTotal()
        clsLV.LVAutoColumn(dgLV)

        Return True
    End Function

End Class
