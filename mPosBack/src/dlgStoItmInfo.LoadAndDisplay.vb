' Loads and lays out the stock-item dialog. The Load handler picks the reference branch, from a
' group-edit name when one is given. It then fills the pickers through InitVal, arranges the
' controls through InitFormLayout and fills the values through DispDetail, in that order, because
' each step uses what the one before set. Picker lists and item values are read for _nRefBchid,
' while the on-hand quantity is summed for the current branch gnBchid. Only branch 9999 or 0 can
' edit and use Save And New, which collects each saved item in _lstInfo so that closing afterwards
' returns OK.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraEditors.Repository

Partial Public Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub btSaveAndNew_Click(sender As System.Object, e As System.EventArgs) Handles btSaveAndNew.Click
        ' Save And New works only at branch 9999 or 0; Load hides the button elsewhere, and this
        ' check blocks the action even if the button is reached.
        If gnBchid = 9999 OrElse gnBchid = 0 Then

            ' A failed Save leaves the form and _nId untouched, so the user can correct the entry
            ' and try again.
            If Save() = False Then Exit Sub
            ' From here on, closing the form returns OK (see FormClosing), even though the last
            ' item on screen may never be saved.
            _bMultiId = True

            ' The UOM and BOM tables of the item just saved are dropped, so the next item starts
            ' without them.
            _dtUOM = Nothing
            _dtBOM = Nothing
            ' The saved item goes into _lstInfo with the id in _nId after Save and the quantity
            ' typed in, before _nId is reset to 0 for the next item.
            Dim clsStoItm As New clsStoItmInfo
            clsStoItm.nStoItmId = _nId
            clsStoItm.nStockQty = mdVal(txtQtyInStore.Text)
            _lstInfo.Add(clsStoItm)
            _nId = 0
            ' The names and PLU of the item just saved are cleared too (Save fills an empty receipt
            ' name with the name), as Menu Items' Save And New does.
            txtName.Text = "" : txtRcpName.Text = "" : txtKtnName.Text = "" : txtPLU.Text = ""
            txtQtyInStore.Text = "0"
            txtMvAvg.Text = ""
            ' Running the layout again with _nId = 0 shows the type combo, makes the quantity
            ' editable and reopens the group-edit panel when a group name is set. Heights are
            ' rebuilt from the stored designer values, so they do not shrink twice.
            InitFormLayout()
            MsgBox(mdGetLangString("Global", "SaveSuccessful"), MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub dlgStoItmInfo_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If gnBchid = 9999 OrElse gnBchid = 0 Then
            ' If at least one item was stored through Save And New, the caller gets OK on any
            ' close, including the title-bar close, so it can pick up _lstInfo.
            If _bMultiId = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub dlgStoItmInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Both heights must be captured before InitFormLayout first collapses the group panel,
        ' since every layout pass subtracts from these stored values.
        _nFormHeight = Me.Height
        _nPanelHeight = SplitContainer1.Height
        mdTools.mdChgCulture(Me, GetType(dlgStoItmInfo))
        Me.Text = mdTools.mdGetLangString(Me.Name, "Title")
        ' With no group-edit name, every lookup uses the current branch.
        If _szGrpEditName = "" Then
            _nRefBchid = gnBchid
        Else
            Try
                ' The first result set lists active TBchInfo rows for the current branch with
                ' their group-edit names. The second lists every distinct group-edit name, used to
                ' fill lstGrpEdit.
                Dim szSQL As String = " Select bchinfoid as bchid,bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid desc; "
                szSQL &= " Select distinct bchinfoGroupEditName from TBchInfo order by bchinfoGroupEditName; "
                Dim ds As DataSet = New DataSet
                mdSQLFillData(szSQL, ds)
                _dtGrpEdit = ds.Tables(0).Copy

                ' The group name is escaped through mdSQLMkStr before it goes into the DataTable
                ' filter.
                Dim datarow As DataRow() = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdDBUtil.mdSQLMkStr(_szGrpEditName) & "'")
                Dim i As Integer
                Dim j As Integer
                Dim bHas As Boolean = False
                For j = 0 To datarow.Length - 1
                    If datarow(j)("bchid") = gnBchid Then
                        bHas = True
                    End If
                Next

                ' The current branch is the reference when it belongs to the group. Otherwise the
                ' first matching row is used, which is the highest bchinfoid because of the ORDER
                ' BY. If no row matches, datarow(0) raises, and the Catch below shows the error
                ' and closes the form with Cancel.
                If bHas = True Then
                    _nRefBchid = gnBchid
                Else
                    _nRefBchid = datarow(0)("bchid")
                End If
                ' For a new item, "HQ" is added first, already checked, with False as the third
                ' argument of Add. The next loop skips it so it is not listed twice.
                If _nId = 0 Then
                    For i = 0 To ds.Tables(1).Rows.Count - 1
                        Dim szValue As String = ds.Tables(1)(i).Item("bchinfoGroupEditName")
                        If szValue = "HQ" Then
                            lstGrpEdit.Items.Add(szValue, CheckState.Checked, False)
                            Exit For
                        End If
                    Next
                End If

                For i = 0 To ds.Tables(1).Rows.Count - 1
                    Dim szValue As String = ds.Tables(1)(i).Item("bchinfoGroupEditName")
                    If _nId = 0 Then
                        If szValue = "HQ" Then
                            Continue For
                        End If
                    End If
                    ' The group the dialog was opened for starts checked, and every other group
                    ' starts unchecked.
                    If szValue = _szGrpEditName Then
                        lstGrpEdit.Items.Add(szValue, True)
                    Else
                        lstGrpEdit.Items.Add(szValue, False)
                    End If
                Next
            Catch ex As Exception
                clsCommon.LogException("dlgStoItmInfo.Load.Error : ", ex)
                MsgBox("Loading Fail : " & ex.Message, MsgBoxStyle.Critical)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
                Exit Sub
            End Try
        End If

        ' These starting indexes are overwritten by DispDetail, both for new items and from the
        ' stored flags of existing ones.
        cbTypeCommissionPercent.SelectedIndex = 0
        cbTypePointPricePercent.SelectedIndex = 0
        cbTypePmtCommPercent.SelectedIndex = 0

        'For POS
        If gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
            cbStoItmType.Properties.Items.Add("Service")
            ' gModuleType is a bit set; a non-zero And result counts as True.
            If gModuleType And enumModuleType.GSTReturnO3 Then
                cbStoItmType.Properties.Items.Add("Expenses")
            End If
        Else
            cbStoItmType.Properties.Items.Add("Stock Item")
            cbStoItmType.Properties.Items.Add("Service")

            If gModuleType And enumModuleType.GSTReturnO3 Then
                cbStoItmType.Properties.Items.Add("Expenses")
            End If
            If gModuleType And enumModuleType.BOM Then
                cbStoItmType.Properties.Items.Add("BOM")
            End If
        End If
        ' Typing is turned off, so the type can only be one of the listed strings, which
        ' InitFormLayout and DispDetail compare by text.
        cbStoItmType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' The read-only type box is placed over the combo; InitFormLayout shows one or the other.
        txtStoItmType.Left = cbStoItmType.Left

        If gModuleType And enumModuleType.MultiPricing Then
            DisplayPricingGroupName()
        End If

        If (gModuleType And enumModuleType.UOM) = 0 Then
            btUOM.Visible = False
        End If
        If (gModuleType And enumModuleType.BOM) = 0 Then
            btBOM.Visible = False
        End If

        ' InitVal must run before DispDetail, which reads the point-price defaults it loads and
        ' sets values on the combos it fills.
        InitVal()
        InitFormLayout()
        DispDetail()

        ' Branches other than 9999 and 0 get a view-only form: the editable combos lose typing,
        ' Save And New is hidden and SetControlReadOnly(True) is called.
        If gnBchid = 9999 Or gnBchid = 0 Then
        Else
            cbSpr.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbGroup.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbCat.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            btSaveAndNew.Visible = False
            SetControlReadOnly(True)
        End If

        ' For a copy, DispDetail has already filled the form from the source item. Clearing _nId
        ' afterwards makes the same values count as a new item from here on.
        If _bNewCopy = True Then _nId = 0

        ' Setting cbDept.SelectedValue fires cbDept_SelectedIndexChanged, which reloads the
        ' categories and clears cbCat.Text, so the category name must be set after it.
        If _bNewItem Then
            cbDept.SelectedValue = _nNewKtnId
            cbCat.Text = _szCatName
        End If

        ' The sell-flag handler is called directly once, after _bInit is set, so it runs against
        ' the value of ckCanSell that was just loaded.
        _bInit = True
        ckCanSell_CheckedChanged(Nothing, Nothing)
    End Sub
    
    Private Function InitVal() As Boolean
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        ' Ten result sets come back in one round trip. The index of each table in ds follows this
        ' order: 1 units, 2 suppliers, 3 groups, 4 types, 5 kitchens, 6 and 7 GST purchase and
        ' sales codes, 8 SST codes, 9 the TCommon row 171.
        szSQL = " Select *,  CAST(stoitmCatRowVer AS bigint) as stoitmCatRowVer64  from TStoItmCat where ktnid=" & _nKtnId & " AND bchid=" & _nRefBchid & "; "
        szSQL = szSQL & " Select *  from TUnit where bchid=" & _nRefBchid & " ; "
        szSQL = szSQL & " Select cstsprid,cstsprName from TCstSpr where cstsprIsCst=0 and cstsprActive=1 and bchid=" & _nRefBchid & " ; "
        szSQL = szSQL & " Select itmgrpid,itmgrpName from TItmGrp where bchid=" & _nRefBchid & " ; "
        szSQL = szSQL & " Select itmtypeid,itmtypeName,itmtypeMoney01 from TItmType where bchid=" & _nRefBchid & " order by itmtypeid; "
        szSQL = szSQL & " Select ktnid,ktnName from TKitchen where bchid=" & _nRefBchid & " ; "
        szSQL = szSQL & " Select gstaccid,gstaccCode,gstaccDesp,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=1 and bchid=" & _nRefBchid & "; "
        szSQL = szSQL & " Select gstaccid,gstaccCode,gstaccDesp,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=0 and bchid=" & _nRefBchid & "; "
        szSQL = szSQL & " Select sstaccid,sstaccCode,sstaccDesp,sstaccPercent from TSSTAcc where sstaccActive=1 and bchid=" & _nRefBchid & "; "
        szSQL = szSQL & " Select * from TCommon where comid=" & 171 & " ; "
        mdSQLFillData(szSQL, ds)

        'dept
        cbDept.DisplayMember = "ktnName"
        ' DisplayMember and ValueMember are set before DataSource. Binding can fire
        ' cbDept_SelectedIndexChanged, which then reads SelectedValue as a ktnid rather than a
        ' whole row.
        cbDept.ValueMember = "ktnid"
        cbDept.DataSource = ds.Tables(5)

        'unit
        cbUnit.DisplayMember = "unitName"
        cbUnit.ValueMember = "unitID"
        cbUnit.DataSource = ds.Tables(1)

        'spr
        For Each datarow As DataRow In ds.Tables(2).Rows
            ' Only names are added to these three combos, so each choice is carried as text.
            cbSpr.Properties.Items.Add(datarow("cstsprName"))
        Next

        'group
        For Each datarow As DataRow In ds.Tables(3).Rows
            cbGroup.Properties.Items.Add(datarow("itmgrpName"))
        Next

        'type
        For Each datarow As DataRow In ds.Tables(4).Rows
            cbType.Properties.Items.Add(datarow("itmtypeName"))
        Next

        'GST
        If gbUseGST = True Then
            sluGSTPchCode.Properties.DataSource = ds.Tables(6)
            sluGSTPchCode.Properties.ValueMember = "gstaccid"
            sluGSTPchCode.Properties.DisplayMember = "gstaccCode"
            sluGSTPchCode.Properties.NullText = ""

            clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccCode", mdGetLangString("Global", "Code"))
            Dim col As GridColumn
            ' The percent column shows whole numbers with a sign; for example, 6 displays as "6%".
            col = clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccPercent", mdGetLangString("Global", "Percent(%)"))
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:0}%"
            col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

            clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccDesp", mdGetLangString("Global", "Description"))

            ' The sales-code picker is set up like the purchase-code picker, but on the
            ' non-purchase GST codes and through sluGSTSpyCodeView.
            sluGSTSalesCode.Properties.DataSource = ds.Tables(7)
            sluGSTSalesCode.Properties.ValueMember = "gstaccid"
            sluGSTSalesCode.Properties.DisplayMember = "gstaccCode"
            sluGSTSalesCode.Properties.NullText = ""

            clsDevEx.SearchlookupeditAddColumn(sluGSTSpyCodeView, "gstaccCode", mdGetLangString("Global", "Code"))
            col = clsDevEx.SearchlookupeditAddColumn(sluGSTSpyCodeView, "gstaccPercent", mdGetLangString("Global", "Percent(%)"))
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:0}%"
            col.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center

            clsDevEx.SearchlookupeditAddColumn(sluGSTSpyCodeView, "gstaccDesp", mdGetLangString("Global", "Description"))

            lbGSTPchCode.Visible = True
            sluGSTPchCode.Visible = True
            lbGSTSalesCode.Visible = True
            sluGSTSalesCode.Visible = True
        Else
            lbGSTPchCode.Visible = False
            sluGSTPchCode.Visible = False
            lbGSTSalesCode.Visible = False
            sluGSTSalesCode.Visible = False
        End If

        If gbUseSST = True Then
            ' With typing turned off, an SST code can only be picked from the two-column list of
            ' description and percent.
            cbSSTCode.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            cbSSTCode.Properties.DataSource = ds.Tables(8)
            cbSSTCode.Properties.ValueMember = "sstaccid"
            cbSSTCode.Properties.DisplayMember = "sstaccDesp"
            cbSSTCode.Properties.ShowHeader = True
            Dim columns As DevExpress.XtraEditors.Controls.LookUpColumnInfoCollection = cbSSTCode.Properties.Columns
            columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("sstaccDesp", "Desp"))
            columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("sstaccPercent", "Percent"))


            lbSstCode.Visible = True
            cbSSTCode.Visible = True
        Else
            lbSstCode.Visible = False
            cbSSTCode.Visible = False
        End If


        ckGovTax.Visible = False

        'ds.Tables(9)
        If ds.Tables(9).Rows.Count > 0 Then
            ' TCommon row 171 supplies the default point price in comMoney and its type in
            ' comString. A null or empty comString leaves _szDefaultPointType as it was.
            ' DispDetail maps "%" to the percent choice.
            _decDefaultPointAmt = mdVal(ds.Tables(9).Rows(0)("comMoney"))
            If ds.Tables(9).Rows(0)("comString") IsNot DBNull.Value Then
                If ds.Tables(9).Rows(0)("comString") <> "" Then
                    _szDefaultPointType = ds.Tables(9).Rows(0)("comString")
                End If
            End If
        End If

        Return True
    End Function

    Private Sub cbDept_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbDept.SelectedIndexChanged
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        ' Switching department reloads the categories for that kitchen id and the reference
        ' branch. cbCat.Text is then cleared, so a category from the old department is not kept.
        _nKtnId = cbDept.SelectedValue
        szSQL = " Select *,  CAST(stoitmCatRowVer AS bigint) as stoitmCatRowVer64  from TStoItmCat where ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & " ; "
        mdSQLFillData(szSQL, ds)

        cbCat.Properties.Items.Clear()
        For Each datarow As DataRow In ds.Tables(0).Rows
            cbCat.Properties.Items.Add(datarow("stoitmCatName"))
        Next

        cbCat.Text = ""
    End Sub

    ''' <summary>
    ''' Shows what fits the item: the type combo for a new item and the type text for an existing
    ''' one, stock fields by type, cost fields by the user's rights, and the group-edit list only for
    ''' a new item saved to a group. Heights start from the designer's, so it can run again.
    ''' </summary>
    Private Sub InitFormLayout()
        ' A new item shows the type combo and an editable quantity. An existing item shows its
        ' type as read-only text and a quantity that cannot be edited.
        If _nId = 0 Then
            Me.txtQtyInStore.ReadOnly = False
            Me.txtMvAvg.Visible = False
            Me.lbMvAvg.Visible = False
            Me.txtStoItmType.Visible = False
            Me.cbStoItmType.Visible = True
        Else
            Me.txtQtyInStore.ReadOnly = True
            Me.txtStoItmType.Visible = True
            Me.cbStoItmType.Visible = False
        End If

        If cbStoItmType.Visible Then
            ' Only a visible combo is checked. "Stock Item" shows the quantity, and "Service" or
            ' "Expenses" hide both quantity and moving average. "BOM" changes nothing here.
            If cbStoItmType.Text = "Stock Item" Then
                Me.txtQtyInStore.Visible = True
                Me.lbQtyInStore.Visible = True
            ElseIf cbStoItmType.Text = "Service" OrElse cbStoItmType.Text = "Expenses" Then
                Me.txtQtyInStore.Visible = False
                Me.lbQtyInStore.Visible = False
                Me.lbMvAvg.Visible = False
                Me.txtMvAvg.Visible = False
            End If
        End If

        ' This rights check comes after the type check, so a user without the cost right never
        ' sees the moving average, whatever the type.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            Me.txtMvAvg.Visible = False
            Me.lbMvAvg.Visible = False
        End If

        ' Barcode and eyewear modes hide the print, sell and hide flags. All other modes hide the
        ' minimum selling price instead.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Me.ckCanPrint.Visible = False
            Me.ckCanSell.Visible = False
            Me.ckHide.Visible = False
        Else
            Me.txtMinSellPrice.Visible = False
            Me.lbMinSellPrice.Visible = False
        End If

        ' The group-edit panel appears only for a new item opened with a group name. For example,
        ' with stored heights of 500 and 300, collapsing it gives a form of 455 and a split
        ' container of 255.
        SplitContainer1.Panel1Collapsed = (_nId <> 0 OrElse _szGrpEditName = "")
        Dim nShrink As Integer = If(SplitContainer1.Panel1Collapsed, 45, 0)
        SplitContainer1.Height = _nPanelHeight - nShrink
        Me.Height = _nFormHeight - nShrink
    End Sub

    ''' <summary>
    ''' Fills the form from VStoItmAcc, with the on-hand quantity summed from TStoTrans, or sets the
    ''' defaults of a new item (point price from TCommon 171, read by InitVal).
    ''' </summary>
    Private Function DispDetail() As Boolean
        ' A new item gets fixed defaults. Commission types start at index 1, the non-percent form.
        ' The point price comes from InitVal, shown with up to four decimals, so 1.5 displays as
        ' "1.5" and 0 as "0".
        If _nId = 0 Then
            txtQtyInStore.Text = 0
            ckActive.Checked = True
            ckGovTax.Checked = True
            cbTypeCommissionPercent.SelectedIndex = 1
            cbTypePmtCommPercent.SelectedIndex = 1
            txtPointPrice.Text = Format(_decDefaultPointAmt, "##0.####")
            cbTypePointPricePercent.SelectedIndex = If(_szDefaultPointType = "%", 0, 1)
            ckCanPrint.Checked = False
            ckCanSell.Checked = True
            cbStoItmType.SelectedIndex = 0
            Return True
        End If

        Dim ds As New DataSet
        ' The item is read from the reference branch, but the stock sum uses gnBchid, so the
        ' quantity shown is always the current branch's own. SUM gives null when there are no
        ' transactions, which shows as "0".
        Dim szSQL As String = " Select *,  CAST(stoitmRowVer AS bigint) as stoitmRowVer64  from VStoItmAcc where stoitmid=" & _nId & " and bchid=" & _nRefBchid & " ; "
        szSQL &= " Select SUM(StoTransQty) From TStoTrans Where stoitmid=" & _nId & " and bchid=" & gnBchid & " ; "
        mdSQLFillData(szSQL, ds)
        Dim dRow As DataRow = ds.Tables(0).Rows(0)
        ' Money shows two decimals and quantities up to four; a null shows as an empty box, which
        ' Save writes back as null.
        Dim fmt = Function(o As Object, szFmt As String) If(IsDBNull(o), "", CDec(o).ToString(szFmt))

        ' The department is set before the category text, since its change handler clears
        ' cbCat.Text.
        cbDept.SelectedValue = dRow("ktnid")
        ' The row version is read as a bigint, through the CAST in the query, and kept in
        ' _nRowVer.
        _nRowVer = dRow("stoitmRowVer64")
        txtName.Text = dRow("stoitmName").ToString
        txtRcpName.Text = dRow("stoitmRcpName").ToString
        txtKtnName.Text = dRow("stoitmKtnName").ToString
        txtCode.Text = dRow("stoitmCode").ToString
        txtBarcode1.Text = dRow("stoitmBarCode").ToString
        txtPLU.Text = dRow("stoitmPLU").ToString
        cbCat.Text = dRow("stoitmCatName").ToString
        cbGroup.Text = dRow("itmgrpName").ToString
        cbType.Text = dRow("itmtypeName").ToString
        cbSpr.Text = dRow("cstsprName").ToString
        txtMemo.Text = dRow("stoitmMemo").ToString
        txtMemo1.Text = dRow("stoitmMemo1").ToString
        If Not IsDBNull(dRow("stoitmUnitID")) Then cbUnit.SelectedValue = dRow("stoitmUnitID")

        txtCostPrice.Text = fmt(dRow("stoitmCostPrice"), "#,##0.00;-#,##0.00")
        txtSellPrice.Text = fmt(dRow("stoitmPrice"), "#,##0.00;-#,##0.00")
        txtSellPrice1.Text = fmt(dRow("stoitmPrice1"), "#,##0.00;-#,##0.00")
        txtSellPrice2.Text = fmt(dRow("stoitmPrice2"), "#,##0.00;-#,##0.00")
        txtSellPrice3.Text = fmt(dRow("stoitmPrice3"), "#,##0.00;-#,##0.00")
        txtSellPrice4.Text = fmt(dRow("stoitmPrice4"), "#,##0.00;-#,##0.00")
        txtMinSellPrice.Text = fmt(dRow("stoitmMinPrice"), "#,##0.00;-#,##0.00")
        txtMvAvg.Text = fmt(dRow("stoitmMvAvg"), "#,##0.00;-#,##0.00")
        txtOrderQty.Text = fmt(dRow("stoitmOrderQty"), "##0.####")
        txtReOrder.Text = fmt(dRow("stoitmReOrder"), "##0.####")
        txtQtyInStore.Text = If(IsDBNull(ds.Tables(1)(0)(0)), "0", CDec(ds.Tables(1)(0)(0)).ToString("##0.####"))

        txtCommission.Text = fmt(dRow("stoitmCommission"), "#,##0.00;-#,##0.00")
        txtPmtComm.Text = fmt(dRow("stoitmPmtCommission"), "#,##0.00;-#,##0.00")
        txtPointPrice.Text = fmt(dRow("stoitmPointPrice"), "#,##0.00;-#,##0.00")
        ' A null or non-zero flag is the percent form at index 0, as Save stores it.
        cbTypeCommissionPercent.SelectedIndex = If(IsDBNull(dRow("stoitmTypeCommissionPercent")) OrElse CBool(dRow("stoitmTypeCommissionPercent")), 0, 1)
        cbTypePmtCommPercent.SelectedIndex = If(IsDBNull(dRow("stoitmTypePmtCommPercent")) OrElse CBool(dRow("stoitmTypePmtCommPercent")), 0, 1)
        cbTypePointPricePercent.SelectedIndex = If(IsDBNull(dRow("stoitmTypePointPricePercent")) OrElse CBool(dRow("stoitmTypePointPricePercent")), 0, 1)

        ' Each flag goes through mdVal and CBool, so any non-zero stored value checks the box.
        ckCanSell.Checked = CBool(mdVal(dRow("stoitmCanSell")))
        ckCanPrint.Checked = CBool(mdVal(dRow("stoitmCanPrint")))
        ckActive.Checked = CBool(mdVal(dRow("stoitmActive")))
        ckHide.Checked = CBool(mdVal(dRow("stoitmHide")))
        ckSvcChg.Checked = CBool(mdVal(dRow("stoitmSvcChg")))
        ckGovTax.Checked = CBool(mdVal(dRow("stoitmGovTax")))

        If gbUseGST Then
            ' A null GST id clears the picker, which then shows the empty NullText set in InitVal.
            sluGSTPchCode.EditValue = If(IsDBNull(dRow("stoitmGSTPchid")), Nothing, dRow("stoitmGSTPchid"))
            sluGSTSalesCode.EditValue = If(IsDBNull(dRow("stoitmGSTSpyid")), Nothing, dRow("stoitmGSTSpyid"))
        End If
        If gbUseSST AndAlso Not IsDBNull(dRow("sstaccid")) Then cbSSTCode.EditValue = dRow("sstaccid")

        ' A stored back colour of 0 keeps the button's own colours, as Save stores them.
        If mdVal(dRow("stoitmBackColor")) <> 0 Then
            ' Stored colours are packed ARGB integers, rebuilt with Color.FromArgb.
            btColor.BackColor = Color.FromArgb(dRow("stoitmBackColor"))
            btColor.ForeColor = Color.FromArgb(dRow("stoitmForeColor"))
        End If

        ' A stored type outside Service, Expenses and BOM shows as "Stock Item".
        Select Case mdVal(dRow("stoitmType"))
            Case enumStoItmType.StoItmSvc : txtStoItmType.Text = "Service"
            Case enumStoItmType.StoItmExp : txtStoItmType.Text = "Expenses"
            Case enumStoItmType.StoItmBOM : txtStoItmType.Text = "BOM"
            Case Else : txtStoItmType.Text = "Stock Item"
        End Select
        ' The combo is given the same text, so later layout passes and type checks see the stored
        ' type.
        cbStoItmType.Text = txtStoItmType.Text
        Return True
    End Function

End Class
