Imports System.Runtime.InteropServices
Imports mPOS.clsMessaging
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting.Control
Imports DevExpress.XtraPrinting
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the schemas and the grid in a fixed order: the data columns first, then the binding,
    ''' then the per-column settings, then the registry-driven hiding, then the widths. Each later
    ''' step needs the earlier one. Grid columns exist only once DataSource is set, and the width
    ''' step skips hidden columns, so every Visible setting has to be made before it runs.
    ''' </summary>
    Private Sub InitListItem_Order()
        Dim dv As DataView
        Dim drNew As DataRow
        ' The view is created while _dtOdrDtl still has no columns. A DataView follows its table's
        ' schema, so the columns added below still appear once the view is bound to the grid.
        dv = New DataView(_dtOdrDtl)

        ' The row-version table has just this one Int64 column; nothing else in this method adds
        ' to it or reads it.
        _dtOdrDtlRowVer.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
        'initialize order datatable here
        _dtOdrDtl.Columns.Add("Barcode", Type.GetType("System.String"))
        ' Columns are added in grid order, because AutoGenerateColumns creates one grid column per
        ' data column, in this order and with the same name. Every dgOrder.Columns("...") lookup
        ' below relies on these exact names, so renaming a column here breaks the lookup that uses
        ' it.
        _dtOdrDtl.Columns.Add("odrdtlKtnEnd", Type.GetType("System.Boolean"))
        _dtOdrDtl.Columns.Add("odrdtlCreateUserDocid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("KtnEnd", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlIndex", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp1id", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp2id", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp3id", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDisp", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp1", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp2", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp3", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlQty", Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlUnitName", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlPrice", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlDiscount", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean"))
        ' Byte holds only 0 to 255, so a bill number outside that range cannot be stored in this
        ' column.
        _dtOdrDtl.Columns.Add("odrdtlBillNo", Type.GetType("System.Byte"))
        _dtOdrDtl.Columns.Add("TakeAway", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("pnthdrid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("pntdtlIndex", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("mnitmid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("catitmid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlSpCat", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlCreateUser", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlKtnTime", Type.GetType("System.DateTime"))
        _dtOdrDtl.Columns.Add("odrdtlCreateTime", Type.GetType("System.DateTime"))
        _dtOdrDtl.Columns.Add("odrdtlcatMaxPrice", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlRowVer64", Type.GetType("System.Int64"))
        _dtOdrDtl.Columns.Add("odrdtlKtnPrepared", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("Prepared", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlPropAddAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPropMinusAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPropMinusPercent", Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlLineAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPK", Type.GetType("System.Int32")) 'for iMobile communication only
        _dtOdrDtl.Columns.Add("odrdtlLineType", Type.GetType("System.Byte"))
        _dtOdrDtl.Columns.Add("odrdtlInt1", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlInt2", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlInt3", Type.GetType("System.Int32"))

        _dtOdrDtl.Columns.Add("odrdtlCmbParent", Type.GetType("System.Boolean"))
        _dtOdrDtl.Columns.Add("odrdtlCmbGp", Type.GetType("System.Int32"))

        _dtOdrDtl.Columns.Add("OdrDtlPKWeb", Type.GetType("System.Int32"))

        _dtOdrDtl.Columns.Add("odrdtlRdmPoint", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlRdmPhoneNumber", Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlRdmMbinfid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlRdmPsvid", Type.GetType("System.Int32"))

        _dtOdrDtl.Columns.Add("odrdtlIsSvcChg", Type.GetType("System.Boolean"))
        _dtOdrDtl.Columns.Add("odrdtlIsGovTax", Type.GetType("System.Boolean"))

        _dtOdrDtl.Columns.Add("odrdtlDuration", Type.GetType("System.Int32"))

        _dtOdrDtl.Columns.Add("odrdtlSSTPercent", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSSTAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSSTCode", Type.GetType("System.String"))

        _dtOdrDtl.Columns.Add("odrdtlUomRate", Type.GetType("System.Decimal"))

        _dtOdrDtl.Columns.Add("odrdtlReadOnly", Type.GetType("System.Boolean"))

        _dtOdrDtl.Columns.Add("odrdtlOrgPrice", Type.GetType("System.Decimal"))

        _dtOdrDtl.Columns.Add("pmtschdrefid", Type.GetType("System.Int32")) 'optional promoid
        _dtOdrDtl.Columns.Add("odrdtlPmtCheck", Type.GetType("System.Int32")) 'for retail, checkbox status/marking to define promo
        _dtOdrDtl.Columns.Add("odrdtlSvcChgPercent", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcChgAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcTaxPercent", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcTaxAmt", Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("itmgrpid", Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("itmtypeid", Type.GetType("System.Int32"))

        ' Order-header columns; the header table is only given a schema here and is not bound to
        ' any control in this method.
        _dtOdrHdr.Columns.Add("odrhdrRowVer64", Type.GetType("System.Int64"))
        _dtOdrHdr.Columns.Add("odrhdrid", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("odrhdrFinish", Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrSplitBill", Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrMultiTableBill", Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrOrderNo", Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrTime", Type.GetType("System.DateTime"))
        _dtOdrHdr.Columns.Add("odrhdrCreateUserDocid", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("CreateUserName", Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrPax", Type.GetType("System.Double"))
        _dtOdrHdr.Columns.Add("odrhdrKtnSeq", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("odrhdrTblGrp", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("cstid", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("cstDispName", Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrPntBill", Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrBillUserDocid", Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("BillUserName", Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrMinusAmtBeforeTax", Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrMinusAmtAfterTax", Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDiscountAmtBeforeTax", Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDiscountAmtAfterTax", Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDuration", Type.GetType("System.Int32"))

        _dtOdrHdr.Columns.Add("DepositAmt", Type.GetType("System.Decimal"))

        ' Transaction-header columns for totals, fees and payment; like the order header, this
        ' table is not bound to a grid here.
        _dtTrnHdr.Columns.Add("trnhdrTaxFee", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrServiceFee", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrPymType", Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrPymNoDocid", Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrTotalAmt", Type.GetType("System.Decimal"))

        _dtTrnHdr.Columns.Add("trnhdrPymRecvAmt", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrPymChgAmt", Type.GetType("System.Decimal"))

        _dtTrnHdr.Columns.Add("CardNum", Type.GetType("System.String"))

        _dtTrnHdr.Columns.Add("trnhdrServicePercent", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrTaxPercent", Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrGrossAmt", Type.GetType("System.Decimal"))

        _dtTrnHdr.Columns.Add("trnhdrHide", Type.GetType("System.Boolean"))
        _dtTrnHdr.Columns.Add("trnhdrType", Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrRefNo", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnhdrCollectDate", Type.GetType("System.DateTime"))
        _dtTrnHdr.Columns.Add("trnhdrDpstRefid", Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrRemarks", Type.GetType("System.String"))


        ' The payment reference fields from here on are all stored as strings, so any
        ' numeric-looking values keep their text form, such as leading zeros.
        _dtTrnHdr.Columns.Add("trnpymUniqueId", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymTerminalId", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymApprovalCode", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymInvNo", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymIssuerId", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymIssuerName", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymTranId", Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymRefNo", Type.GetType("System.String"))

        ''default rows
        drNew = _dtTrnHdr.NewRow
        ' Adds the one default transaction-header row, typed as a sales line; every other field in
        ' it stays DBNull until later code fills it in.
        drNew.Item("trnhdrType") = enumTrnHdrLineType.HdrLineSales
        _dtTrnHdr.Rows.Add(drNew)


        ' With AllowNew off, the grid shows no blank new-row line at the bottom, so order lines
        ' can be added only by code, not typed into the grid.
        dv.AllowNew = False
        ' Binding here makes the grid generate its columns, which must exist before any of the
        ' lookups below.
        dgOrder.DataSource = dv
        dgOrder.AutoGenerateColumns = True

        Dim DefCellStyle As DataGridViewCellStyle
        DefCellStyle = dgOrder.Columns("TakeAway").DefaultCellStyle
        ' A column's default style may have no font of its own, so the grid's font is cloned to
        ' have a size and unit to copy from.
        If DefCellStyle.Font Is Nothing Then
            DefCellStyle.Font = dgOrder.Font.Clone
        End If
        ' Builds a bold Wingdings 2 font at the same size and unit as the current font, so the
        ' symbol column matches the height of the text columns.
        Dim Wingdings2Font As Font = New Font("Wingdings 2", DefCellStyle.Font.Size, FontStyle.Bold, DefCellStyle.Font.Unit)
        ' The copy constructor takes over the existing settings, and only the font and alignment
        ' are changed on the copy.
        DefCellStyle = New DataGridViewCellStyle(dgOrder.Columns("TakeAway").DefaultCellStyle)
        DefCellStyle.Font = Wingdings2Font
        DefCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").DefaultCellStyle = DefCellStyle
        dgOrder.Columns("TakeAway").HeaderText = mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False

        ' KtnEnd is given the very same style instance as TakeAway, not a copy, so any later
        ' change to one column's DefaultCellStyle also shows on the other.
        dgOrder.Columns("KtnEnd").DefaultCellStyle = DefCellStyle
        dgOrder.Columns("KtnEnd").HeaderText = mdGetLangString(Me.Name, "KtnEnd", "")
        dgOrder.Columns("KtnEnd").ReadOnly = True
        dgOrder.Columns("KtnEnd").Visible = False

        ' Internal keys, ids, tax, promotion and audit fields are hidden. After this block, at
        ' most seven columns stay visible, in table order: Barcode, odrdtlDisp, odrdtlQty,
        ' odrdtlUnitName, odrdtlPrice, odrdtlDiscount and odrdtlLineAmt. The unit and discount
        ' columns depend on the settings tested below.
        dgOrder.Columns("odrdtlInt1").Visible = False
        dgOrder.Columns("odrdtlInt2").Visible = False
        dgOrder.Columns("odrdtlInt3").Visible = False
        dgOrder.Columns("odrdtlPK").Visible = False
        dgOrder.Columns("odrdtlSpCat").Visible = False
        dgOrder.Columns("odrdtlid").Visible = False
        dgOrder.Columns("odrdtlcatMaxPrice").Visible = False
        dgOrder.Columns("catitmid").Visible = False
        dgOrder.Columns("odrdtlKtnPrepared").Visible = False
        dgOrder.Columns("Prepared").Visible = False
        dgOrder.Columns("odrdtlIndex").Visible = False
        dgOrder.Columns("odrdtlDesp1id").Visible = False
        dgOrder.Columns("odrdtlDesp2id").Visible = False
        dgOrder.Columns("odrdtlDesp3id").Visible = False
        dgOrder.Columns("odrdtlTakeAway").Visible = False
        dgOrder.Columns("odrdtlBillNo").Visible = False
        dgOrder.Columns("pnthdrid").Visible = False
        dgOrder.Columns("pntdtlIndex").Visible = False
        dgOrder.Columns("ktnid").Visible = False
        dgOrder.Columns("mnitmid").Visible = False
        dgOrder.Columns("stoitmid").Visible = False
        dgOrder.Columns("odrdtlLineType").Visible = False
        dgOrder.Columns("odrdtlRowVer64").Visible = False
        dgOrder.Columns("odrdtlQtyPaid").Visible = False
        dgOrder.Columns("odrdtlKtnEnd").Visible = False
        dgOrder.Columns("KtnEnd").Visible = False
        dgOrder.Columns("odrdtlCreateUserDocid").Visible = False
        dgOrder.Columns("odrdtlCreateTime").Visible = False
        dgOrder.Columns("odrdtlDesp1").Visible = False
        dgOrder.Columns("odrdtlDesp2").Visible = False
        dgOrder.Columns("odrdtlDesp3").Visible = False
        dgOrder.Columns("TakeAway").Visible = False
        dgOrder.Columns("odrdtlKtnTime").Visible = False
        dgOrder.Columns("odrdtlCreateUser").Visible = False
        dgOrder.Columns("odrdtlPropAddAmt").Visible = False
        dgOrder.Columns("odrdtlPropMinusAmt").Visible = False
        dgOrder.Columns("odrdtlPropMinusPercent").Visible = False
        dgOrder.Columns("odrdtlIsSvcChg").Visible = False
        dgOrder.Columns("odrdtlIsGovTax").Visible = False
        dgOrder.Columns("odrdtlCmbParent").Visible = False
        dgOrder.Columns("odrdtlCmbGp").Visible = False
        dgOrder.Columns("OdrDtlPKWeb").Visible = False
        dgOrder.Columns("odrdtlRdmPoint").Visible = False
        dgOrder.Columns("odrdtlRdmPhoneNumber").Visible = False
        dgOrder.Columns("odrdtlRdmMbinfid").Visible = False
        dgOrder.Columns("odrdtlRdmPsvid").Visible = False
        dgOrder.Columns("odrdtlDuration").Visible = False
        dgOrder.Columns("odrdtlSSTPercent").Visible = False
        dgOrder.Columns("odrdtlSSTAmt").Visible = False
        dgOrder.Columns("odrdtlUomRate").Visible = False
        dgOrder.Columns("odrdtlReadOnly").Visible = False
        dgOrder.Columns("odrdtlOrgPrice").Visible = False
        dgOrder.Columns("pmtschdrefid").Visible = False
        dgOrder.Columns("odrdtlPmtCheck").Visible = False
        dgOrder.Columns("odrdtlSvcChgPercent").Visible = False
        dgOrder.Columns("odrdtlSvcChgAmt").Visible = False
        dgOrder.Columns("odrdtlSvcTaxPercent").Visible = False
        dgOrder.Columns("odrdtlSvcTaxAmt").Visible = False
        dgOrder.Columns("itmgrpid").Visible = False
        dgOrder.Columns("itmtypeid").Visible = False

        ' This header is set as fixed text, while most other headers are looked up through
        ' mdGetLangString with the form name, a key and a default text.
        dgOrder.Columns("odrdtlDisp").HeaderText = "Item"
        dgOrder.Columns("odrdtlDisp").SortMode = DataGridViewColumnSortMode.NotSortable


        ' The item name cell can be edited only when the local-machine setting equals "1"; a
        ' missing value falls back to "0" and leaves it read-only.
        If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "1" Then
            dgOrder.Columns("odrdtlDisp").ReadOnly = False
        Else
            dgOrder.Columns("odrdtlDisp").ReadOnly = True
        End If

        ' The discount column is hidden when the key code matches this value or the start-up type
        ' is eyewear; otherwise it gets a narrow, read-only, unsortable setup.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dgOrder.Columns("odrdtlDiscount").Visible = False
        Else
            dgOrder.Columns("odrdtlDiscount").HeaderText = "Discount"
            dgOrder.Columns("odrdtlDiscount").SortMode = DataGridViewColumnSortMode.NotSortable
            dgOrder.Columns("odrdtlDiscount").ReadOnly = True
            dgOrder.Columns("odrdtlDiscount").Width = 30
        End If

        dgOrder.Columns("odrdtlSSTCode").Visible = False

        ' The unit column shows only when units of measure are in use; otherwise it is hidden like
        ' the internal columns.
        If _bUseUOM Then
            dgOrder.Columns("odrdtlUnitName").HeaderText = "Unit"
            dgOrder.Columns("odrdtlUnitName").SortMode = DataGridViewColumnSortMode.NotSortable
            dgOrder.Columns("odrdtlUnitName").ReadOnly = True
            dgOrder.Columns("odrdtlUnitName").Width = 30
        Else
            dgOrder.Columns("odrdtlUnitName").Visible = False
        End If

        dgOrder.Columns("odrdtlQty").HeaderText = mdGetLangString(Me.Name, "odrdtlQty", "Qty") '"Qty"
        dgOrder.Columns("odrdtlQty").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Quantity is the one numeric column explicitly opened for editing in the grid.
        dgOrder.Columns("odrdtlQty").ReadOnly = False
        dgOrder.Columns("odrdtlQty").Width = 50
        ' This format shows up to four decimals and drops trailing zeros; for example 3 shows as
        ' "3", 2.5 as "2.5" and 1.23456 as "1.2346".
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Quantity paid is fully styled but then hidden, so showing it again needs only its
        ' Visible flag changed.
        dgOrder.Columns("odrdtlQtyPaid").HeaderText = mdGetLangString(Me.Name, "odrdtlQtyPaid", "") ' "Qty Paid"
        dgOrder.Columns("odrdtlQtyPaid").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlQtyPaid").ReadOnly = True
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").Visible = False
        'amt
        dgOrder.Columns("odrdtlPrice").HeaderText = mdGetLangString(Me.Name, "odrdtlPrice", "U.Price") '"U.Price"
        ' Two decimals with thousands separators and a leading minus for negatives; for example
        ' 1234.5 shows as "1,234.50" and -12 as "-12.00".
        dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlPrice").Width = 100

        ' The line amount is read-only in the grid, so its value comes only from code, never from
        ' a user edit.
        dgOrder.Columns("odrdtlLineAmt").HeaderText = mdGetLangString(Me.Name, "odrdtlLineAmt", "Amount") '"Amount"
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlLineAmt").ReadOnly = True
        dgOrder.Columns("odrdtlLineAmt").Width = 100

        dgOrder.Columns("odrdtlDesp1").HeaderText = mdGetLangString(Me.Name, "odrdtlDesp1", "")
        dgOrder.Columns("odrdtlDesp1").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp1").ReadOnly = True
        dgOrder.Columns("odrdtlDesp1").Visible = False
        dgOrder.Columns("odrdtlDesp2").HeaderText = mdGetLangString(Me.Name, "odrdtlDesp2", "")
        dgOrder.Columns("odrdtlDesp2").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp2").ReadOnly = True
        dgOrder.Columns("odrdtlDesp2").Visible = False
        dgOrder.Columns("odrdtlDesp3").HeaderText = mdGetLangString(Me.Name, "odrdtlDesp3", "")
        dgOrder.Columns("odrdtlDesp3").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp3").ReadOnly = True
        dgOrder.Columns("odrdtlDesp3").Visible = False

        ' The Barcode column is titled with the language key "ItemCode", not with its own column
        ' name.
        dgOrder.Columns("Barcode").HeaderText = mdGetLangString(Me.Name, "ItemCode", "Code")
        dgOrder.Columns("Barcode").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("Barcode").ReadOnly = True
        dgOrder.Columns("Barcode").Visible = True

        dgOrder.Columns("TakeAway").HeaderText = mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Because TakeAway and KtnEnd share one style object, this alignment applies to both
        ' columns.
        dgOrder.Columns("TakeAway").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False

        dgOrder.Columns("odrdtlKtnTime").HeaderText = mdGetLangString(Me.Name, "odrdtlKtnTime", "")
        ' Kitchen times use the global time format string, so they follow whatever format
        ' gszTimeFormat holds.
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Format = gszTimeFormat
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlKtnTime").ReadOnly = True
        dgOrder.Columns("odrdtlKtnTime").Visible = False


        'hide columns listed in the registry
        Dim szHideColumns As String
        Dim vHideColumns As String()
        ' A comma-separated list of grid column names to hide, read from the local-machine
        ' settings; an empty value skips this step entirely.
        szHideColumns = mdRegistry.mdRegGetLocalMachineString("RetailHideGridColumn", "")
        If szHideColumns <> "" Then
            ' Split on commas only. Blank entries are skipped after trimming, but names are looked
            ' up exactly as written, so "Barcode, odrdtlQty" would look up " odrdtlQty" with a
            ' leading space.
            vHideColumns = szHideColumns.Split(",")
            Try
                For i As Integer = 0 To vHideColumns.Length - 1
                    If vHideColumns(i).Trim() = "" Then
                        Continue For
                    End If
                    ' Names that match no grid column are ignored, so an unknown name in the list
                    ' has no effect.
                    If dgOrder.Columns.Contains(vHideColumns(i)) Then
                        dgOrder.Columns(vHideColumns(i)).Visible = False
                    End If
                Next
            Catch ex As Exception
                ' A failure is logged and the rest of the list is left unprocessed, but the form
                ' carries on with the columns set so far.
                mdExceptionHandler.mdLogException(ex, False, False, "Retail Hide Columns : ")
            End Try
        End If

        'user defined width
        Dim szGridViewWidth As String
        Dim vGridViewWidth As String()
        ' Widths come from a "name:width,name:width" list read through mdRegGetString, a different
        ' settings helper from the hide list above.
        szGridViewWidth = mdRegistry.mdRegGetString("RetailGridViewWidth", "")
        If szGridViewWidth <> "" Then
            vGridViewWidth = szGridViewWidth.Split(",")
            Dim bFound As Boolean = False
            Try
                ' Only columns still visible after the hide list are sized, which is why hiding
                ' has to happen first.
                For x As Integer = 0 To dgOrder.ColumnCount - 1
                    If Not dgOrder.Columns(x).Visible Then
                        Continue For
                    End If

                    Dim szGVName As String
                    szGVName = dgOrder.Columns(x).Name
                    ' Auto-size is turned off so the width set below is kept and not recalculated
                    ' by the grid.
                    dgOrder.Columns(x).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    bFound = False
                    ' Each entry is compared with the column name until one matches. Every miss
                    ' before a match sets the width to 50, so an unlisted visible column ends at
                    ' 50. For example, with "odrdtlDisp:200,odrdtlQty:60", odrdtlDisp gets 200,
                    ' odrdtlQty gets 50 and then 60, and Barcode stays at 50. This replaces the
                    ' fixed widths set earlier.
                    For y As Integer = 0 To vGridViewWidth.Length - 1
                        Dim vTemp As String()
                        vTemp = vGridViewWidth(y).Split(":")
                        If szGVName = vTemp(0) Then
                            ' A matching entry without a colon, or with a non-numeric width,
                            ' throws here. That ends both loops, so columns after this one keep
                            ' their earlier widths.
                            dgOrder.Columns(x).Width = CInt(vTemp(1))
                            bFound = True
                            Exit For
                        Else
                            If Not bFound Then
                                dgOrder.Columns(x).Width = 50
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                ' The error is logged with this tag, and the form is left with whatever widths
                ' were set before the failure.
                mdExceptionHandler.mdLogException(ex, False, False, "SET User define Width")
            End Try
        End If
    End Sub


End Class
