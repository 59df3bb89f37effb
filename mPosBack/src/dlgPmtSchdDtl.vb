' Edits one row of the TPmtSchdDtl data table, which pairs a pricing rule with the items it
' targets. A pricing rule is either a single price or a four-tier price book, each a fixed price
' or a discount. The target is all items, a stock item, category, type or group, or a catering
' item or category. The caller sets the public fields before showing the dialog. Load calls
' InitVal to fill the combos and lookups from the database, then copies any existing row into the
' controls. OK runs Save, which validates the controls and writes them back, while Cancel rolls
' back a pending edit on an existing row.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Public Class dlgPmtSchdDtl
    ''' <summary>
    ''' Save builds new rows from this table, so the caller must set it whenever _bNew is True.
    ''' </summary>
    Public _dtPmtSchdDtl As dsCom.TPmtSchdDtlDataTable
    ''' <summary>
    ''' Holds the row being edited. For a new entry it stays Nothing until Save creates it, and
    ''' after OK it refers to the row that was appended.
    ''' </summary>
    Public _dr As mPosBack.dsCom.TPmtSchdDtlRow = Nothing
    ''' <summary>
    ''' True makes Save create and append a fresh row. False makes Save edit _dr in place between
    ''' BeginEdit and EndEdit.
    ''' </summary>
    Public _bNew As Boolean = False
    ''' <summary>
    ''' Branch id concatenated into every lookup query in InitVal.
    ''' </summary>
    Public _nBchid As Integer = 0
    Public _bIsMbrPmt As Boolean = False
    ''' <summary>
    ''' When True, Load collapses the second panel of pnlPmtDtl and shrinks the form to match.
    ''' </summary>
    Public _bIsBuyFreePmt As Boolean = False
    ''' <summary>
    ''' Returns the same labels that cbItemType lists, so a stored type can be shown with the
    ''' combo's wording. Non, or any value not matched, gives an empty string.
    ''' </summary>
    Public Shared Function GetTypeName(ByVal PmtItemType As enumPmtItemType) As String
        If PmtItemType = enumPmtItemType.CateringCategory Then Return "Catering Category"
        If PmtItemType = enumPmtItemType.CateringItem Then Return "Catering Item"
        If PmtItemType = enumPmtItemType.StockCategory Then Return "Stock Category"
        If PmtItemType = enumPmtItemType.StockGroup Then Return "Stock Group"
        If PmtItemType = enumPmtItemType.StockItem Then Return "Stock Item"
        If PmtItemType = enumPmtItemType.StockType Then Return "Stock Type"
        If PmtItemType = enumPmtItemType.AllItem Then Return "All Item"
        Return ""
    End Function
    ''' <summary>
    ''' These numbers are what pmtschdItmType stores. Save writes the literals 1 to 7 rather than
    ''' the members, so renumbering here would misread saved rows.
    ''' </summary>
    Enum enumPmtItemType
        Non = 0
        StockItem = 1
        StockCategory = 2
        StockType = 3
        StockGroup = 4
        CateringItem = 5
        CateringCategory = 6
        AllItem = 7
    End Enum
    ''' <summary>
    ''' A False result from Save means the input was rejected, so the dialog stays open for
    ''' correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub 'OK button

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' A new row is never added to the table before a successful Save, so only an existing row
        ' can hold proposed values. This is the case after Save ran BeginEdit and then returned
        ' False part way through; CancelEdit restores the original values.
        If Not _bNew AndAlso _dr IsNot Nothing AndAlso _dr.HasVersion(DataRowVersion.Proposed) Then _dr.CancelEdit()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub 'Cancel button
    Private Sub dlgPmtSchdDtl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgPmtSchdDtl))

        ' InitVal must run first because the lookups need their DataSource and the combos their
        ' items before the row's values are assigned below.
        Call InitVal()
        If _bIsBuyFreePmt Then
            pnlPmtDtl.Panel2Collapsed = True
            ' Example: with a panel height of 300 and a splitter distance of 200, the collapsed
            ' part is 100 high, so the form shrinks by 100 and then grows by 5, a net loss of 95.
            Me.Height = Me.Height - (pnlPmtDtl.Height - pnlPmtDtl.SplitterDistance) + 5
        Else
            pnlPmtDtl.Panel2Collapsed = False
        End If

        ' A new entry keeps the defaults set in InitVal.
        If _dr Is Nothing Then Exit Sub

        ' Only the lookup that matches the stored type receives its id. All Item (7) sets none of
        ' them.
        If _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.CateringCategory Then
            sluMnCat.EditValue = _dr.mncatid
        ElseIf _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.CateringItem Then
            sluMnItem.EditValue = _dr.mnitmid
        ElseIf _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.StockCategory Then
            sluStoCat.EditValue = _dr.stoitmCatid
        ElseIf _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.StockGroup Then
            sluStoGroup.EditValue = _dr.itmgrpid
        ElseIf _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.StockItem Then
            sluStoitm.EditValue = _dr.stoitmid
        ElseIf _dr.pmtschdItmType = dlgPmtSchdDtl.enumPmtItemType.StockType Then
            sluStoType.EditValue = _dr.itmtypeid
        End If
        ' DispType holds the combo text written by Save, so this reselects the same entry.
        cbItemType.Text = _dr.DispType

        ' Save writes pricing type 1 for Simple Price and 2 for Price Book. Any other value leaves
        ' the InitVal defaults on screen.
        If _dr.pmtschdItmPricingType = 1 Then
            ' The format string gives thousands separators and two decimals, with a leading minus
            ' for negatives, e.g. 1234.5 shows as "1,234.50".
            txtSinglePrice.Text = _dr.pmtschdItmSinglePrice.ToString("#,##0.00;-#,##0.00")
            cbPricingType.Text = "Simple Price"
            If _dr.pmtschdItmSinglePriceUseDiscount = True Then
                cbSinglePriceType.Text = "Discount(%)"
            Else
                cbSinglePriceType.Text = "Fix Price(RM)"
            End If
        ElseIf _dr.pmtschdItmPricingType = 2 Then
            cbPricingType.Text = "Price Book"
            If _dr.pmtschdItmPriceBookUseDiscount = True Then
                cbPriceBookType.Text = "Discount(%)"
            Else
                cbPriceBookType.Text = "Fix Price(RM)"
            End If
            txtPriceBookPrice1.EditValue = _dr.pmtschdItmPriceBookPrice1.ToString("#,##0.00;-#,##0.00")
            txtPriceBookPrice2.EditValue = _dr.pmtschdItmPriceBookPrice2.ToString("#,##0.00;-#,##0.00")
            txtPriceBookPrice3.EditValue = _dr.pmtschdItmPriceBookPrice3.ToString("#,##0.00;-#,##0.00")
            txtPriceBookPrice4.EditValue = _dr.pmtschdItmPriceBookPrice4.ToString("#,##0.00;-#,##0.00")
            ' Quantities are converted to Decimal so the same two-decimal format string applies as
            ' for prices.
            txtPriceBookQty1.EditValue = CDec(_dr.pmtschdItmPriceBookQty1).ToString("#,##0.00;-#,##0.00")
            txtPriceBookQty2.EditValue = CDec(_dr.pmtschdItmPriceBookQty2).ToString("#,##0.00;-#,##0.00")
            txtPriceBookQty3.EditValue = CDec(_dr.pmtschdItmPriceBookQty3).ToString("#,##0.00;-#,##0.00")
            txtPriceBookQty4.EditValue = CDec(_dr.pmtschdItmPriceBookQty4).ToString("#,##0.00;-#,##0.00")
        End If
    End Sub
    Private Sub InitVal()
        ' With the text editor disabled, the user can only pick listed entries, which keeps the
        ' exact string comparisons in Save and the change handlers valid.
        cbItemType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbItemType.Properties.Items.Add("All Item")
        cbItemType.Properties.Items.Add("Stock Item")
        cbItemType.Properties.Items.Add("Stock Category")
        cbItemType.Properties.Items.Add("Stock Type")
        cbItemType.Properties.Items.Add("Stock Group")
        ' These are the defaults for a new entry: Stock Item target, simple pricing, discounts for
        ' both modes.
        cbItemType.Text = "Stock Item"

        cbPricingType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbPricingType.Properties.Items.Add("Simple Price")
        cbPricingType.Properties.Items.Add("Price Book")
        cbPricingType.Text = "Simple Price"

        cbSinglePriceType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbSinglePriceType.Properties.Items.Add("Fix Price(RM)")
        cbSinglePriceType.Properties.Items.Add("Discount(%)")
        cbSinglePriceType.Text = "Discount(%)"

        cbPriceBookType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbPriceBookType.Properties.Items.Add("Fix Price(RM)")
        cbPriceBookType.Properties.Items.Add("Discount(%)")
        cbPriceBookType.Text = "Discount(%)"

        ' For the listed retail startup types, the catering lookups and labels are hidden and the
        ' catering entries are never added to the combo. Every other startup type offers them.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = _
            enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear OrElse _
            gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            lbMnCat.Visible = False
            lbMnItm.Visible = False
            sluMnCat.Visible = False
            sluMnItem.Visible = False
        Else
            cbItemType.Properties.Items.Add("Catering Item")
            cbItemType.Properties.Items.Add("Catering Category")
        End If

        Dim ds As New DataSet
        ' The six statements run as one batch. The code below reads ds.Tables(0) to (5) in
        ' statement order, so reordering or adding queries means changing those indices. Each
        ' query keeps only active rows of the branch, and some also require an open kitchen.
        Dim sSQL As String = " Select stoitmid,stoitmCode,stoitmBarCode,stoitmName,stoitmCatName from VStoItmAcc where  stoitmActive=1 and ktnOpen=1 and bchid=" & _nBchid & "; "
        sSQL += " Select itmgrpid,itmgrpName from TItmGrp where bchid=" & _nBchid & "; "
        sSQL += " Select itmtypeid,itmtypeName from TItmType where bchid=" & _nBchid & "; "
        sSQL += " Select stoitmCatid,stoitmCatName from TStoItmCat where stoitmCatActive=1 and bchid=" & _nBchid & "; "
        sSQL += " Select mncatid,mncatName,ktnName from VMnCatOrder where mncatActive=1 and bchid=" & _nBchid & "; "
        sSQL += " Select mnitmid,mnitmName,mnitmPLU,ktnName from VMnItem where mnitmActive=1 and ktnOpen=1 and bchid=" & _nBchid & "; "

        mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)

        ' ValueMember is the id that Save stores in the row. DisplayMember is the name shown, and
        ' Save copies it into DispName.
        sluStoitm.Properties.DataSource = ds.Tables(0)
        sluStoitm.Properties.ValueMember = "stoitmid"
        sluStoitm.Properties.DisplayMember = "stoitmName"
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmCode", mdTools.mdGetLangString("Global", "ItemCode", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmBarCode", mdTools.mdGetLangString("Global", "BarCodeTxt", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmName", mdTools.mdGetLangString("Global", "ItemName", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmCatName", mdTools.mdGetLangString("Global", "Category", ""), True, False)

        sluStoGroup.Properties.DataSource = ds.Tables(1)
        sluStoGroup.Properties.ValueMember = "itmgrpid"
        sluStoGroup.Properties.DisplayMember = "itmgrpName"
        clsDevEx.SearchlookupeditAddColumn(sluStoGroupView, "itmgrpName", mdTools.mdGetLangString("Global", "Group", ""), True, False)

        sluStoType.Properties.DataSource = ds.Tables(2)
        sluStoType.Properties.ValueMember = "itmtypeid"
        sluStoType.Properties.DisplayMember = "itmtypeName"
        clsDevEx.SearchlookupeditAddColumn(sluStoTypeView, "itmtypeName", mdTools.mdGetLangString("Global", "Type", ""), True, False)

        sluStoCat.Properties.DataSource = ds.Tables(3)
        sluStoCat.Properties.ValueMember = "stoitmCatid"
        sluStoCat.Properties.DisplayMember = "stoitmCatName"
        clsDevEx.SearchlookupeditAddColumn(sluStoCatView, "stoitmCatName", mdTools.mdGetLangString("Global", "Category", ""), True, False)

        sluMnCat.Properties.DataSource = ds.Tables(4)
        sluMnCat.Properties.ValueMember = "mncatid"
        sluMnCat.Properties.DisplayMember = "mncatName"
        clsDevEx.SearchlookupeditAddColumn(sluMnCatView, "ktnName", mdTools.mdGetLangString("Global", "KitchenName", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluMnCatView, "mncatName", mdTools.mdGetLangString("Global", "CategoryName", ""), True, False)

        sluMnItem.Properties.DataSource = ds.Tables(5)
        sluMnItem.Properties.ValueMember = "mnitmid"
        sluMnItem.Properties.DisplayMember = "mnitmName"
        clsDevEx.SearchlookupeditAddColumn(sluMnItemView, "ktnName", mdTools.mdGetLangString("Global", "KitchenName", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluMnItemView, "mnitmPLU", mdTools.mdGetLangString("Global", "PLU", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluMnItemView, "mnitmName", mdTools.mdGetLangString("Global", "ItemName", ""), True, False)

    End Sub
    ''' <summary>
    ''' Returns False on any invalid input. Fields assigned before that point stay changed on the
    ''' row: a new row is simply discarded, and an existing row is rolled back by Cancel.
    ''' </summary>
    Private Function Save() As Boolean
        Dim bRet As Boolean = False
        If _bNew Then
            _dr = _dtPmtSchdDtl.NewTPmtSchdDtlRow
        Else
            ' Opening an edit here is what lets Cancel_Button_Click undo partial changes.
            _dr.BeginEdit()
        End If
        ' Both discount flags are cleared first, so only the flag of the chosen pricing mode can
        ' end up True.
        _dr.pmtschdItmSinglePriceUseDiscount = False
        _dr.pmtschdItmPriceBookUseDiscount = False

        If cbPricingType.Text = "Simple Price" Then
            _dr.pmtschdItmPricingType = 1
            _dr.pmtschdItmSinglePrice = mdUtil.mdVal(txtSinglePrice.Text)
            ' A negative single price is rejected, e.g. "-5" makes Save return False, while zero
            ' is accepted. The price is assigned to the row before this check.
            If mdUtil.mdVal(txtSinglePrice.Text) >= 0 Then
                If cbSinglePriceType.Text = "Discount(%)" Then
                    _dr.pmtschdItmSinglePriceUseDiscount = True
                Else
                    _dr.pmtschdItmSinglePriceUseDiscount = False
                End If
            Else
                Return bRet
            End If
        ElseIf cbPricingType.Text = "Price Book" Then
            _dr.pmtschdItmPricingType = 2
            If cbPriceBookType.Text = "Discount(%)" Then
                _dr.pmtschdItmPriceBookUseDiscount = True
            Else
                _dr.pmtschdItmPriceBookUseDiscount = False
            End If
            ' Only tier 1 is validated. It needs a price of at least 0 and a quantity above 0, so
            ' an empty first quantity (0) rejects the save, while tiers 2 to 4 are stored
            ' unchecked.
            If mdUtil.mdVal(txtPriceBookPrice1.Text) >= 0 AndAlso mdUtil.mdVal(txtPriceBookQty1.Text) > 0 Then
                _dr.pmtschdItmPriceBookPrice1 = mdUtil.mdVal(txtPriceBookPrice1.Text)
                _dr.pmtschdItmPriceBookPrice2 = mdUtil.mdVal(txtPriceBookPrice2.Text)
                _dr.pmtschdItmPriceBookPrice3 = mdUtil.mdVal(txtPriceBookPrice3.Text)
                _dr.pmtschdItmPriceBookPrice4 = mdUtil.mdVal(txtPriceBookPrice4.Text)
                _dr.pmtschdItmPriceBookQty1 = mdUtil.mdVal(txtPriceBookQty1.Text)
                _dr.pmtschdItmPriceBookQty2 = mdUtil.mdVal(txtPriceBookQty2.Text)
                _dr.pmtschdItmPriceBookQty3 = mdUtil.mdVal(txtPriceBookQty3.Text)
                _dr.pmtschdItmPriceBookQty4 = mdUtil.mdVal(txtPriceBookQty4.Text)
            Else
                Return bRet
            End If
        End If

        ' All six target ids and the all-item flag are cleared, so a row that changes target type
        ' keeps no stale id from its previous type.
        _dr.pmtschdAllItem = 0
        For Each szCol As String In {"mncatid", "mnitmid", "stoitmid", "itmgrpid", "itmtypeid", "stoitmCatid"}
            _dr(szCol) = DBNull.Value
        Next
        If cbItemType.Text = "All Item" Then
            _dr.pmtschdAllItem = 1
            _dr.DispName = "All Item"
            _dr.pmtschdItmType = 7
        ElseIf cbItemType.Text = "Stock Item" Then
            ' A stock item target with nothing selected aborts the save. The branches below apply
            ' the same rule to their own lookups.
            If sluStoitm.EditValue Is Nothing Then Return bRet
            _dr.stoitmid = sluStoitm.EditValue
            _dr.DispName = sluStoitm.Text
            _dr.pmtschdItmType = 1
        ElseIf cbItemType.Text = "Stock Category" Then
            If sluStoCat.EditValue Is Nothing Then Return bRet
            _dr.stoitmCatid = sluStoCat.EditValue
            _dr.DispName = sluStoCat.Text
            _dr.pmtschdItmType = 2
        ElseIf cbItemType.Text = "Stock Type" Then
            If sluStoType.EditValue Is Nothing Then Return bRet
            _dr.itmtypeid = sluStoType.EditValue
            _dr.DispName = sluStoType.Text
            _dr.pmtschdItmType = 3
        ElseIf cbItemType.Text = "Stock Group" Then
            If sluStoGroup.EditValue Is Nothing Then Return bRet
            _dr.itmgrpid = sluStoGroup.EditValue
            _dr.DispName = sluStoGroup.Text
            _dr.pmtschdItmType = 4
        ElseIf cbItemType.Text = "Catering Item" Then
            If sluMnItem.EditValue Is Nothing Then Return bRet
            _dr.mnitmid = sluMnItem.EditValue
            _dr.DispName = sluMnItem.Text
            _dr.pmtschdItmType = 5
        ElseIf cbItemType.Text = "Catering Category" Then
            If sluMnCat.EditValue Is Nothing Then Return bRet
            _dr.mncatid = sluMnCat.EditValue
            _dr.DispName = sluMnCat.Text
            _dr.pmtschdItmType = 6
        End If
        ' Stored so Load can restore the combo text. If none of the branches above matched,
        ' pmtschdItmType and DispName keep their earlier values.
        _dr.DispType = cbItemType.Text

        ' A new row is appended only after every check has passed. An existing row commits its
        ' proposed values through EndEdit.
        If _bNew Then _dtPmtSchdDtl.Rows.Add(_dr)
        If Not _bNew Then _dr.EndEdit()


        Return True
    End Function
    ''' <summary>
    ''' Every lookup is disabled, then only the one for the chosen type is re-enabled. All Item
    ''' leaves them all disabled.
    ''' </summary>
    Private Sub cbItemType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbItemType.SelectedIndexChanged
        sluStoitm.Enabled = False
        sluStoCat.Enabled = False
        sluStoType.Enabled = False
        sluStoGroup.Enabled = False
        sluMnCat.Enabled = False
        sluMnItem.Enabled = False
        If cbItemType.Text = "Stock Item" Then
            sluStoitm.Enabled = True
        ElseIf cbItemType.Text = "Stock Category" Then
            sluStoCat.Enabled = True
        ElseIf cbItemType.Text = "Stock Type" Then
            sluStoType.Enabled = True
        ElseIf cbItemType.Text = "Stock Group" Then
            sluStoGroup.Enabled = True
        ElseIf cbItemType.Text = "Catering Item" Then
            sluMnItem.Enabled = True
        ElseIf cbItemType.Text = "Catering Category" Then
            sluMnCat.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Price Book enables the tier group and locks the single-price inputs. Any other selection
    ''' does the reverse.
    ''' </summary>
    Private Sub cbPricingType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbPricingType.SelectedIndexChanged
        If cbPricingType.Text = "Price Book" Then
            gpSalePrice.Enabled = True
            txtSinglePrice.Enabled = False
            cbSinglePriceType.Enabled = False
        Else
            gpSalePrice.Enabled = False
            txtSinglePrice.Enabled = True
            cbSinglePriceType.Enabled = True
        End If
    End Sub
End Class
