' Builds the in-memory schemas for the order-detail, order-header, row-version and
' transaction-header tables, then binds the order-detail table through a DataView to the dgOrder
' grid and configures the grid's columns. The grid creates its columns from the table columns when
' it is bound, so the schema must be complete before binding, and every later lookup by column
' name depends on it. Headers, formats, widths and visibility are set in code first, then changed
' by two registry values: one lists columns to hide and one gives user widths. When a dual-screen
' form exists, its grid is bound to the same view and gets the same column settings, copied by
' index.
Imports System.Security.Cryptography
Imports System.Printing
Imports mPosPrinting
Imports System.Math
Imports DevExpress.XtraGrid.Views

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region



#Region "DevFuncs-Order Form Setting"

    ''' <summary>
    ''' Must run only once for a given set of tables, because DataTable.Columns.Add raises
    ''' DuplicateNameException for a name the table already has. A second call would fail at the
    ''' first Add. It also appends one transaction-header row on every run.
    ''' </summary>
    Private Sub InitListItem_Order()
        ' At first this holds the TakeAway column's own style object. It is later replaced by a
        ' copy, so the font change does not alter the grid's original style.
        Dim lvwStyle As Windows.Forms.DataGridViewCellStyle
        Dim odrdtlRowNew As DataRow
        ' A DataView reads its table live, so creating it before any columns exist is fine. Every
        ' column added below is visible through this view when it is bound to the grid.
        Dim dv As New DataView(_dtOdrDtl)

        _dtOdrDtl.Columns.Add("Barcode", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlKtnEnd", System.Type.GetType("System.Boolean")) 'Flag end ktn
        _dtOdrDtl.Columns.Add("odrdtlCreateUserDocid", System.Type.GetType("System.Int32")) 'join with OdrDtl Order By
        _dtOdrDtl.Columns.Add("KtnEnd", System.Type.GetType("System.String")) 'Flag end ktn
        _dtOdrDtl.Columns.Add("odrdtlid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlIndex", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp1id", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp2id", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDesp3id", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlDisp", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp1", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp2", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlDesp3", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlQtyPaid", System.Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlQty", System.Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlUnitName", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlPrice", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlDiscount", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlTakeAway", System.Type.GetType("System.Boolean"))
        ' A Byte column holds only 0 to 255. Assigning a larger number to this field raises an
        ' error instead of wrapping.
        _dtOdrDtl.Columns.Add("odrdtlBillNo", System.Type.GetType("System.Byte")) 'PosNo
        _dtOdrDtl.Columns.Add("TakeAway", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("pnthdrid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("pntdtlIndex", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("ktnid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("mnitmid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("stoitmid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("catitmid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlSpCat", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlCreateUser", System.Type.GetType("System.String"))
        ' Holds the kitchen timestamp. The grid shows it with gszTimeFormat, but the column is
        ' hidden unless configuration changes that.
        _dtOdrDtl.Columns.Add("odrdtlKtnTime", System.Type.GetType("System.DateTime"))
        _dtOdrDtl.Columns.Add("odrdtlCreateTime", System.Type.GetType("System.DateTime"))
        _dtOdrDtl.Columns.Add("odrdtlcatMaxPrice", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlRowVer64", System.Type.GetType("System.Int64"))
        _dtOdrDtl.Columns.Add("odrdtlKtnPrepared", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("Prepared", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlPropAddAmt", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPropMinusAmt", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPropMinusPercent", System.Type.GetType("System.Double"))
        _dtOdrDtl.Columns.Add("odrdtlLineAmt", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlPK", System.Type.GetType("System.Int32"))
        ' Also a Byte, so line-type codes stored here must fit in 0 to 255.
        _dtOdrDtl.Columns.Add("odrdtlLineType", System.Type.GetType("System.Byte"))

        'TPL SS22 20070207
        _dtOdrDtl.Columns.Add("odrdtlInt1", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlInt2", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlInt3", System.Type.GetType("System.Int32"))

        'SC1541 - Generic - Combine
        _dtOdrDtl.Columns.Add("odrdtlCmbParent", System.Type.GetType("System.Boolean"))
        _dtOdrDtl.Columns.Add("odrdtlCmbGp", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("OdrDtlPKWeb", System.Type.GetType("System.Int32"))

        'TPL SS52 - Generic - Loyalty Redeem
        _dtOdrDtl.Columns.Add("odrdtlRdmPoint", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlRdmPhoneNumber", System.Type.GetType("System.String"))
        _dtOdrDtl.Columns.Add("odrdtlRdmMbinfid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("odrdtlRdmPsvid", System.Type.GetType("System.Int32"))

        'TPL SS111 - Generic - Set Service Charge and Service Tax
        _dtOdrDtl.Columns.Add("odrdtlIsSvcChg", System.Type.GetType("System.Boolean"))
        _dtOdrDtl.Columns.Add("odrdtlIsGovTax", System.Type.GetType("System.Boolean"))

        'TPL SS141MB
        _dtOdrDtl.Columns.Add("odrdtlDuration", System.Type.GetType("System.Int32")) 'KeepTime

        'TPL SS170 - SST Menu Group Setup
        _dtOdrDtl.Columns.Add("odrdtlSSTPercent", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSSTAmt", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSSTCode", System.Type.GetType("System.String"))

        'QC10772 111019
        _dtOdrDtl.Columns.Add("odrdtlUomRate", System.Type.GetType("System.Decimal"))

        'SC7181 20120314
        _dtOdrDtl.Columns.Add("odrdtlReadOnly", System.Type.GetType("System.Boolean"))

        _dtOdrDtl.Columns.Add("odrdtlOrgPrice", System.Type.GetType("System.Decimal"))

        _dtOdrDtl.Columns.Add("pmtschdrefid", System.Type.GetType("System.Int32")) 'SC16644
        _dtOdrDtl.Columns.Add("odrdtlPmtCheck", System.Type.GetType("System.Int32")) 'SC16644

        'SC20278
        _dtOdrDtl.Columns.Add("odrdtlSvcChgPercent", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcChgAmt", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcTaxPercent", System.Type.GetType("System.Decimal"))
        _dtOdrDtl.Columns.Add("odrdtlSvcTaxAmt", System.Type.GetType("System.Decimal"))

        _dtOdrDtl.Columns.Add("itmgrpid", System.Type.GetType("System.Int32"))
        _dtOdrDtl.Columns.Add("itmtypeid", System.Type.GetType("System.Int32"))

        'SC11329 20121014
        _dtOdrDtlRowVer.Columns.Add("odrdtlRowVer64", System.Type.GetType("System.Int64"))

        'SC12622 20130301
        _dtOdrHdr.Columns.Add("odrhdrRowVer64", System.Type.GetType("System.Int64"))
        _dtOdrHdr.Columns.Add("odrhdrid", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("odrhdrFinish", System.Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrSplitBill", System.Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrMultiTableBill", System.Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrOrderNo", System.Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrTime", System.Type.GetType("System.DateTime"))
        _dtOdrHdr.Columns.Add("odrhdrCreateUserDocid", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("CreateUserName", System.Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrPax", System.Type.GetType("System.Double"))
        _dtOdrHdr.Columns.Add("odrhdrKtnSeq", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("odrhdrTblGrp", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("cstid", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("cstDispName", System.Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrPntBill", System.Type.GetType("System.Boolean"))
        _dtOdrHdr.Columns.Add("odrhdrBillUserDocid", System.Type.GetType("System.Int32"))
        _dtOdrHdr.Columns.Add("BillUserName", System.Type.GetType("System.String"))
        _dtOdrHdr.Columns.Add("odrhdrMinusAmtBeforeTax", System.Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrMinusAmtAfterTax", System.Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDiscountAmtBeforeTax", System.Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDiscountAmtAfterTax", System.Type.GetType("System.Decimal"))
        _dtOdrHdr.Columns.Add("odrhdrDuration", System.Type.GetType("System.Int32"))

        'SC13154 Store Deposit Amt when setup Reserve Pax with Deposit Amt
        _dtOdrHdr.Columns.Add("DepositAmt", System.Type.GetType("System.Decimal"))

        'TPL SS26
        _dtTrnHdr.Columns.Add("trnhdrTaxFee", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrServiceFee", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrPymType", System.Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrPymNoDocid", System.Type.GetType("System.Int32"))
        _dtTrnHdr.Columns.Add("trnhdrRoundAmt", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrTotalAmt", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrPymRecvAmt", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrPymChgAmt", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("CardNum", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnhdrServicePercent", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrTaxPercent", System.Type.GetType("System.Decimal"))
        _dtTrnHdr.Columns.Add("trnhdrGrossAmt", System.Type.GetType("System.Decimal"))

        _dtTrnHdr.Columns.Add("trnhdrHide", System.Type.GetType("System.Boolean")) 'SC19515
        _dtTrnHdr.Columns.Add("trnhdrType", System.Type.GetType("System.Int32")) 'SC19515
        _dtTrnHdr.Columns.Add("trnhdrRefNo", System.Type.GetType("System.String")) 'SC19515
        _dtTrnHdr.Columns.Add("trnhdrCollectDate", System.Type.GetType("System.DateTime")) 'SC19515
        _dtTrnHdr.Columns.Add("trnhdrDpstRefid", System.Type.GetType("System.Int32")) 'SC19515
        _dtTrnHdr.Columns.Add("trnhdrRemarks", System.Type.GetType("System.String")) 'SC19515

        'SC19515
        _dtTrnHdr.Columns.Add("trnpymUniqueId", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymTerminalId", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymApprovalCode", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymInvNo", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymIssuerId", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymIssuerName", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymTranId", System.Type.GetType("System.String"))
        _dtTrnHdr.Columns.Add("trnpymRefNo", System.Type.GetType("System.String"))

        ' The variable named for order-detail rows is reused to create the transaction-header row.
        ' This sales-type row is the one seeded row described above.
        odrdtlRowNew = _dtTrnHdr.NewRow
        odrdtlRowNew("trnhdrType") = enumTrnHdrLineType.HdrLineSales
        ' Adding this row on each call means the header table gains another sales row if the
        ' method runs again on the same table.
        _dtTrnHdr.Rows.Add(odrdtlRowNew)

        ' With AllowNew off, the grid shows no blank entry row at the bottom, so users cannot add
        ' detail rows through the grid itself.
        dv.AllowNew = False
        ' Binding here creates one grid column per table column, which is why all Columns.Add
        ' calls must come before this line. Every dgOrder.Columns(name) call below relies on those
        ' generated columns.
        dgOrder.DataSource = dv
        dgOrder.AutoGenerateColumns = True

        'Apply "TakeAway" column DefaultCellStyle to "KtnEnd" column because of Width Column change
        'Same text font style with TakeAway column and center middle
        lvwStyle = dgOrder.Columns("TakeAway").DefaultCellStyle
        ' The new font below needs a size and unit. When the column has no font of its own, the
        ' grid's font is cloned into the column style so those values exist.
        If lvwStyle.Font Is Nothing Then
            lvwStyle.Font = CType(dgOrder.Font.Clone(), Font)
        End If
        Dim strHideColumn As String
        Dim strColWidth As String
        ' Builds a bold Wingdings 2 font with the same size and unit as the column's current font.
        Dim fontCur As System.Drawing.Font = New System.Drawing.Font("Wingdings 2", lvwStyle.Font.Size, FontStyle.Bold, lvwStyle.Font.Unit)
        ' The copy constructor gives a separate style object, so changing its font and alignment
        ' does not change the style it was copied from.
        lvwStyle = New Windows.Forms.DataGridViewCellStyle(dgOrder.Columns("TakeAway").DefaultCellStyle)
        lvwStyle.Font = fontCur
        lvwStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").DefaultCellStyle = lvwStyle

        dgOrder.Columns("TakeAway").HeaderText = mdTools.mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False 'MOD16

        ' KtnEnd is given the same style instance as TakeAway, so a later change to this shared
        ' object's properties affects both columns.
        dgOrder.Columns("KtnEnd").DefaultCellStyle = lvwStyle
        dgOrder.Columns("KtnEnd").HeaderText = mdTools.mdGetLangString(Me.Name, "KtnEnd", "")
        dgOrder.Columns("KtnEnd").ReadOnly = True ' data not edit
        dgOrder.Columns("KtnEnd").Visible = False



        'Don't see
        'Pass VB data
        dgOrder.Columns("odrdtlInt1").Visible = False 'TPL SS22 20070207
        dgOrder.Columns("odrdtlInt2").Visible = False 'TPL SS22 20070207
        dgOrder.Columns("odrdtlInt3").Visible = False 'TPL SS22 20070207

        ' These columns carry keys and internal values that other code reads from the bound rows.
        ' They stay in the table but are hidden from the grid.
        dgOrder.Columns("odrdtlPK").Visible = False
        dgOrder.Columns("odrdtlSpCat").Visible = False
        dgOrder.Columns("odrdtlid").Visible = False
        dgOrder.Columns("odrdtlcatMaxPrice").Visible = False
        dgOrder.Columns("catitmid").Visible = False
        dgOrder.Columns("odrdtlKtnPrepared").Visible = False 'SC11307
        dgOrder.Columns("Prepared").Visible = False 'SC11307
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

        'Hide These Column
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

        'SC13646
        dgOrder.Columns("odrdtlPropAddAmt").Visible = False
        dgOrder.Columns("odrdtlPropMinusAmt").Visible = False
        dgOrder.Columns("odrdtlPropMinusPercent").Visible = False

        'SC14276
        dgOrder.Columns("odrdtlIsSvcChg").Visible = False
        dgOrder.Columns("odrdtlIsGovTax").Visible = False

        'SC15661
        dgOrder.Columns("odrdtlCmbParent").Visible = False
        dgOrder.Columns("odrdtlCmbGp").Visible = False
        dgOrder.Columns("OdrDtlPKWeb").Visible = False

        'SC18135
        dgOrder.Columns("odrdtlRdmPoint").Visible = False
        dgOrder.Columns("odrdtlRdmPhoneNumber").Visible = False
        dgOrder.Columns("odrdtlRdmMbinfid").Visible = False
        dgOrder.Columns("odrdtlRdmPsvid").Visible = False

        'SC18904
        dgOrder.Columns("odrdtlDuration").Visible = False

        dgOrder.Columns("odrdtlSSTPercent").Visible = False
        dgOrder.Columns("odrdtlSSTAmt").Visible = False

        'Hide Uom Column
        dgOrder.Columns("odrdtlUomRate").Visible = False
        dgOrder.Columns("odrdtlReadOnly").Visible = False 'SC7181

        dgOrder.Columns("odrdtlOrgPrice").Visible = False
        dgOrder.Columns("pmtschdrefid").Visible = False 'SC16644
        dgOrder.Columns("odrdtlPmtCheck").Visible = False 'SC16644

        dgOrder.Columns("odrdtlSvcChgPercent").Visible = False
        dgOrder.Columns("odrdtlSvcChgAmt").Visible = False
        dgOrder.Columns("odrdtlSvcTaxPercent").Visible = False
        dgOrder.Columns("odrdtlSvcTaxAmt").Visible = False

        dgOrder.Columns("itmgrpid").Visible = False
        dgOrder.Columns("itmtypeid").Visible = False

        '051008 - Korea Requirement - Custom Caption or Style for list header (T-SHIRT BY SIZE)
        dgOrder.Columns("odrdtlDisp").HeaderText = "Item"
        dgOrder.Columns("odrdtlDisp").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Only the exact registry string "1" makes item names editable. A missing value, "0" or
        ' any other text leaves the column read-only.
        If mdRegistry.mdRegGetLocalMachineString("AllowChangeItemName", "0") = "1" Then
            dgOrder.Columns("odrdtlDisp").ReadOnly = False
        Else
            dgOrder.Columns("odrdtlDisp").ReadOnly = True
        End If

        ' The discount column is hidden when clsKeyCode.GetKeyCode returns this exact value or the
        ' startup type is eyewear. In every other case it is shown as a narrow, read-only column
        ' that cannot be sorted.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse mdConst.gStartUpType = enumStartUpType.POS_Eyewear Then 'QC21569
            dgOrder.Columns("odrdtlDiscount").Visible = False
        Else
            dgOrder.Columns("odrdtlDiscount").HeaderText = "Discount"
            dgOrder.Columns("odrdtlDiscount").SortMode = DataGridViewColumnSortMode.NotSortable
            dgOrder.Columns("odrdtlDiscount").ReadOnly = True
            dgOrder.Columns("odrdtlDiscount").Width = 30
        End If
        'ZTaxLib 20111019 QC10772
        dgOrder.Columns("odrdtlSSTCode").Visible = False

        ' When _bUseUOM is False, the unit column is hidden, and the unit name and rate values
        ' then have no visible column.
        If _bUseUOM Then
            dgOrder.Columns("odrdtlUnitName").HeaderText = "Unit"
            dgOrder.Columns("odrdtlUnitName").SortMode = DataGridViewColumnSortMode.NotSortable
            dgOrder.Columns("odrdtlUnitName").ReadOnly = True
            dgOrder.Columns("odrdtlUnitName").Width = 30
        Else
            dgOrder.Columns("odrdtlUnitName").Visible = False
        End If
        'ZTaxLib

        If gbCombineOrderItem = True Then
            dgOrder.Columns("odrdtlQty").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlQty", "F5 Qty")
        Else
            ' mod 10.3.2011
            dgOrder.Columns("odrdtlQty").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlQty", "Qty")
            ' mod 10.3.2011
        End If
        dgOrder.Columns("odrdtlQty").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Quantity is the only numeric column left editable here, so grid edits go straight into
        ' odrdtlQty in the bound row.
        dgOrder.Columns("odrdtlQty").ReadOnly = False
        dgOrder.Columns("odrdtlQty").Width = 50
        ' "##0.####" prints at least one integer digit and up to four decimals, with no trailing
        ' zeros. For example, 1 shows as "1", 2.5 as "2.5" and 0.12345 as "0.1235".
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight


        dgOrder.Columns("odrdtlQtyPaid").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlQtyPaid", "")
        dgOrder.Columns("odrdtlQtyPaid").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlQtyPaid").ReadOnly = True
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").Visible = False

        dgOrder.Columns("odrdtlPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlPrice", "F6 U.Price")
        ' Two-section format: the positive pattern, then one for negatives. For example, 1234.5
        ' shows as "1,234.50" and -3 as "-3.00". The group and decimal separators follow the
        ' current culture.
        dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlPrice").Width = 100

        dgOrder.Columns("odrdtlLineAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlLineAmt", "Amount")
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlLineAmt").ReadOnly = True

        'RRetailBarcode 20120216
        'For fit right surface
        If mdConst.gStartUpType = enumStartUpType.POS_RetailBarcode _
          OrElse mdConst.gStartUpType = enumStartUpType.POS_RetailNoInventory _
          OrElse mdConst.gStartUpType = enumStartUpType.POS_Eyewear Then
            dgOrder.Columns("odrdtlLineAmt").Width = 100
        Else
            dgOrder.Columns("odrdtlLineAmt").Width = 60
        End If

        dgOrder.Columns("odrdtlDesp1").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp1", "")
        dgOrder.Columns("odrdtlDesp1").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp1").ReadOnly = True
        dgOrder.Columns("odrdtlDesp1").Visible = False

        dgOrder.Columns("odrdtlDesp2").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp2", "")
        dgOrder.Columns("odrdtlDesp2").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp2").ReadOnly = True
        dgOrder.Columns("odrdtlDesp2").Visible = False


        dgOrder.Columns("odrdtlDesp3").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp3", "")
        dgOrder.Columns("odrdtlDesp3").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDesp3").ReadOnly = True
        dgOrder.Columns("odrdtlDesp3").Visible = False


        ' The item-code header uses the language key "ItemCode" even though the column is named
        ' Barcode.
        dgOrder.Columns("Barcode").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemCode", "Code") '20110722 stdcolumn vb
        dgOrder.Columns("Barcode").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("Barcode").ReadOnly = True
        dgOrder.Columns("Barcode").Visible = True

        dgOrder.Columns("TakeAway").HeaderText = mdTools.mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("TakeAway").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False 'MOD16

        dgOrder.Columns("odrdtlKtnTime").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlKtnTime", "")
        ' gszTimeFormat is read once, when this method runs. Changing it later does not reformat
        ' this column unless the style is set again.
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Format = gszTimeFormat
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlKtnTime").ReadOnly = True
        dgOrder.Columns("odrdtlKtnTime").Visible = False ' SC10567

        'INIT GridView Column Setting Visible True/False
        'mPosReg
        Dim arrHide() As String

        ' Value is a comma-separated list of column names to hide. For example, "Barcode,
        ' odrdtlPrice" hides Barcode; " odrdtlPrice" keeps its leading space, fails the Contains
        ' check and is skipped. Empty entries are skipped too.
        strHideColumn = mdRegistry.mdRegGetLocalMachineString("RetailHideGirdColumn", "")
        If strHideColumn <> "" Then
            arrHide = strHideColumn.Split(",")
            ' The Try surrounds the whole loop, so an exception is logged and the entries after it
            ' are not processed.
            Try
                For ii As Integer = 0 To arrHide.Length - 1
                    If arrHide(ii).Trim = "" Then Continue For
                    ' Contains keeps misspelled or unknown names from raising an error; they are
                    ' ignored.
                    If dgOrder.Columns.Contains(arrHide(ii)) Then
                        dgOrder.Columns(arrHide(ii)).Visible = False
                    End If
                Next
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, False, False, "Retail Hide Columns : ")
            End Try
        End If

        'Equlized: 2.1.006.7, 2.2.0.5607, 2.2.0.6977
        Dim arrColWidth() As String
        Dim colName As String, res As Boolean

        ' Value holds comma-separated "name:width" pairs, for example
        ' "odrdtlDisp:200,odrdtlQty:40". Only visible columns are sized, so columns hidden by the
        ' earlier registry list keep their widths.
        strColWidth = mdRegistry.mdRegGetString("RetailGridViewWidth", "") 'SC13960
        If strColWidth <> "" Then
            arrColWidth = strColWidth.Split(",")
            res = False
            Try
                For ii As Integer = 0 To dgOrder.ColumnCount - 1
                    If dgOrder.Columns(ii).Visible = False Then Continue For
                    colName = dgOrder.Columns(ii).Name
                    ' Turning auto-size off stops the grid from overriding the explicit widths set
                    ' below.
                    dgOrder.Columns(ii).AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                    ' res records whether the current column has matched any entry yet, and it is
                    ' reset for each column.
                    res = False
                    For jj As Integer = 0 To arrColWidth.Length - 1
                        Dim str() As String = arrColWidth(jj).Split(":")
                        ' Each entry before the match sets the width to 50, and the match then
                        ' sets the configured width. An unlisted visible column ends at 50. With
                        ' "odrdtlDisp:200,odrdtlQty:40", odrdtlQty becomes 50, then 40, and
                        ' Barcode ends at 50.
                        If colName = str(0) Then
                            ' An entry that matches but has no ":" makes str(1) out of range, and
                            ' a non-numeric width makes CInt throw. Either error goes to the
                            ' Catch, and the remaining columns keep their earlier widths.
                            dgOrder.Columns(ii).Width = CInt(str(1))
                            res = True
                            Exit For
                        Else
                            If res = False Then
                                dgOrder.Columns(ii).Width = 50
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, False, False, "SET User define Width")
            End Try
        End If

        'END
        If Not mdMain._gfDualScreen Is Nothing Then
            ' The second grid is styled first and then bound to the same DataView, so both grids
            ' show the same rows. Edits, filters and sorting through the view appear on both.
            InitListStyle_Order(mdMain._gfDualScreen.dgOrder)
            mdMain._gfDualScreen.dgOrder.DataSource = dgOrder.DataSource
            ' Settings are copied by column index, not by name. This matches columns correctly
            ' only if both grids generated their columns from the same source in the same order.
            For jj As Integer = 0 To dgOrder.ColumnCount - 1
                mdMain._gfDualScreen.dgOrder.Columns(jj).HeaderText = dgOrder.Columns(jj).HeaderText
                mdMain._gfDualScreen.dgOrder.Columns(jj).Visible = dgOrder.Columns(jj).Visible
                mdMain._gfDualScreen.dgOrder.Columns(jj).Width = dgOrder.Columns(jj).Width
                mdMain._gfDualScreen.dgOrder.Columns(jj).DefaultCellStyle.Format = dgOrder.Columns(jj).DefaultCellStyle.Format
                mdMain._gfDualScreen.dgOrder.Columns(jj).DefaultCellStyle.Alignment = dgOrder.Columns(jj).DefaultCellStyle.Alignment
            Next
            With mdMain._gfDualScreen
                ' clsMain.DoLVWidth runs on the second grid after the copied widths, so whatever
                ' it sets overrides the values copied above.
                clsMain.DoLVWidth(.dgOrder)
            End With
        End If

    End Sub

#End Region

End Class
