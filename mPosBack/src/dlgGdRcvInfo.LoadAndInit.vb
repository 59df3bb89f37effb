' Prepares the goods receive, return and expenses dialog when it opens. The Load handler picks the
' caption, whether the return-type picker shows, and a temp XML path from _Type and _bIsBchPur. It
' offers to reload saved data for a new document, then runs InitVal, InitListStyle, InitListItem,
' DispDetail and InitForm in that order. InitVal fills the supplier and branch lookups and ends
' the load when no supplier comes back. InitListItem builds lcdtList's columns, binds the grid and
' fills the GST combo and _dtGST through InitGSTRef. InitForm last decides which buttons and
' inputs are usable from _bVoid, _gdRcvHdrid and _bIsLock.
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    Private Sub dlgGdRcvInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgGdRcvInfo))
        ' The UOM module is a bit in gModuleType, so any nonzero result of the mask turns _bUseUOM
        ' on; the flag is reset to False otherwise rather than left from a previous value.
        If (mdConst.gModuleType And mdConst.enumModuleType.UOM) <> 0 Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If
        ' Only three document types are handled; any other _Type leaves the caption, the
        ' return-type controls and _szTempFolder untouched. _szTempFolder holds a full file path,
        ' not a folder: for example a return with _bIsBchPur true becomes the temp folder plus
        ' ReturnBranchesPurchaseInOut.xml, so each type and branch mode keeps its own saved draft.
        If _Type = enumRcvhdrLineType.RcvhdrLineRecv Then
            Me.Text = "Good Receive"
            cbReturnType.Visible = False
            lblReturnType.Visible = False
            If _bIsBchPur Then
                _szTempFolder = clsCommon.GetTmpFolder() + "ReceiveBranchesPurchaseInOut.xml"
            Else
                _szTempFolder = clsCommon.GetTmpFolder() + "ReceivePurchaseInOut.xml"
            End If
        ElseIf _Type = enumRcvhdrLineType.RcvhdrLineReturn Then
            Me.Text = "Good Return"
            cbReturnType.Visible = True
            lblReturnType.Visible = True
            If _bIsBchPur Then
                _szTempFolder = clsCommon.GetTmpFolder() + "ReturnBranchesPurchaseInOut.xml"
            Else
                _szTempFolder = clsCommon.GetTmpFolder() + "ReturnPurchaseInOut.xml"
            End If
        ElseIf _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
            Me.Text = "Expenses"
            cbReturnType.Visible = False
            lblReturnType.Visible = False
            If _bIsBchPur Then
                _szTempFolder = clsCommon.GetTmpFolder() + "BranchesExpenses.xml"
            Else
                _szTempFolder = clsCommon.GetTmpFolder() + "Expenses.xml"
            End If
        End If
        ' Only a brand-new document, with no reference document number and a header id of 0, is
        ' offered the saved draft; a missing file or a No answer leaves _bLoadXml at whatever
        ' value it already had.
        If _RefDocNo = "" And _gdRcvHdrid = 0 Then
            If System.IO.File.Exists(_szTempFolder) Then
                If MsgBox(mdGetLangString("Global", "LoadSavedDataFromTemplete", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    _bLoadXml = True
                End If
            End If
        End If
        ' InitForm re-shows the GST amount controls only when gbUseGST is true, so with GST off
        ' these stay hidden for the life of the form.
        If gbUseGST = False Then
            ckCostInclusive.Visible = False
            ckLineAmtInclusive.Visible = False
            lbGSTAmt.Visible = False
            txtGSTAmt.Visible = False
        End If
        ' Both lists hold four reasons and index 0 ("Non") is selected by default. AddRange
        ' appends, so the picker holds exactly one set only because this runs once per load.
        Dim lstRJC() As String
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lstRJC = New String(3) {"Non", "Good Return", "Damage Lens", "Damage Frames"}
        Else
            lstRJC = New String(3) {"Non", "Good Return", "Damage", "Bad Quality"}
        End If
        cbReturnType.Items.AddRange(lstRJC)
        cbReturnType.SelectedIndex = 0
        ' When InitVal fails, the grid is never built, DispDetail never runs and _bInit stays
        ' False; _bForceClose is set before Close so code that runs during closing already sees
        ' it.
        If InitVal() = False Then
            _bForceClose = True
            Me.Close()
            Exit Sub
        End If
        ' Order matters: the grid style comes first, lcdtList must have its columns before
        ' DispDetail fills it, and InitForm runs last so that its ReadOnly settings on dgLV
        ' override the editable default that InitListStyle sets.
        InitListStyle()
        InitListItem() 'init grid
        DispDetail()
        InitForm()
        ' _bInit is set only after every step has succeeded, so it stays False on the early-exit
        ' path.
        _bInit = True
    End Sub

    ''' <summary>
    ''' Picks one of three states, testing _bVoid first, then a header id above 0, then a header id
    ''' of exactly 0; a negative id with _bVoid False matches none and leaves the controls as they
    ''' were. The lock controls exist only under one key code; whether they show depends on the
    ''' user's permission bits, and which one is enabled depends on _bIsLock.
    ''' </summary>
    Private Sub InitForm()
        If clsKeyCode.GetKeyCode() = "cD5JP" Then
            lbLockBy.Visible = True
            txtLockUser.Visible = True
            btLock.Visible = (glUsrLevel And enumUsrLevel.LevelCanLockPurchaseInOut) <> 0
            btUnlock.Visible = (glUsrLevel And enumUsrLevel.LevelCanUnlockPurchaseInOut) <> 0
            If _bIsLock = True Then
                btLock.Enabled = False
                btUnlock.Enabled = True
            Else
                btLock.Enabled = True
                btUnlock.Enabled = False
            End If
        Else
            lbLockBy.Visible = False
            txtLockUser.Visible = False
            btLock.Visible = False
            btUnlock.Visible = False
        End If

        ' A voided document is fully read-only. OK_Button still shows when the current branch id
        ' is not 9999 and a reference document number exists.
        If _bVoid = True Then
            btVoid.Visible = False
            btVoidNew.Visible = False
            btSaveTemp.Visible = False
            If gnBchid <> 9999 AndAlso _RefDocNo <> "" Then
                OK_Button.Visible = True
            Else
                OK_Button.Visible = False
            End If
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False

            dgLV.ReadOnly = True
            sluBch.Properties.ReadOnly = True
            sluSpr.Properties.ReadOnly = True
            txtRefNo.ReadOnly = True
            txtInvNo.ReadOnly = True
            ckCostInclusive.Enabled = False
            ckLineAmtInclusive.Enabled = False
            dpInvDate.Enabled = False
            cbReturnType.Enabled = False
            lbVoid.Visible = True
            lblVoidRef.Visible = True
            txtVoidRef.Visible = True
            ' Branch purchases offer delete instead of print; other documents show print
            ' relabelled as a reprint.
            If _bIsBchPur Then
                btDelete.Visible = True
                btPrint.Visible = False
            Else
                btDelete.Visible = False
                btPrint.Visible = True
                btPrint.Text = mdGetLangString(Me.Name, "RePrint", "")
            End If

            ' Locking is hidden on a voided document whatever the key-code block above decided.
            btLock.Visible = False
            btUnlock.Visible = False
        ElseIf _gdRcvHdrid > 0 Then

            ' A saved, non-void document is read-only but may be voided; under the lock-enabled
            ' key code, the void buttons are hidden while the document is locked.
            If clsKeyCode.GetKeyCode() = "cD5JP" Then
                btVoid.Visible = Not _bIsLock
                btVoidNew.Visible = Not _bIsLock
            Else
                btVoid.Visible = True
                btVoidNew.Visible = True
            End If

            btSaveTemp.Visible = False
            OK_Button.Visible = False
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False

            dgLV.ReadOnly = True
            sluBch.Properties.ReadOnly = True
            sluSpr.Properties.ReadOnly = True
            txtRefNo.ReadOnly = True
            txtInvNo.ReadOnly = True
            ckCostInclusive.Enabled = False
            ckLineAmtInclusive.Enabled = False
            dpInvDate.Enabled = False
            cbReturnType.Enabled = False
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            If _bIsBchPur Then
                btDelete.Visible = True
                btPrint.Visible = False
            Else
                btDelete.Visible = False
                btPrint.Visible = True
                btPrint.Text = mdGetLangString(Me.Name, "RePrint", "")
            End If

        ElseIf _gdRcvHdrid = 0 Then
            ' A new document is editable. When the current branch id is 9999 and a reference
            ' document exists, save, draft-save and print are hidden, but lines can still be
            ' added, deleted and scanned.
            btVoid.Visible = False
            btVoidNew.Visible = False
            If gnBchid = 9999 AndAlso _RefDocNo <> "" Then
                OK_Button.Visible = False
                btSaveTemp.Visible = False
                btPrint.Visible = False
            Else
                OK_Button.Visible = True
                btSaveTemp.Visible = True
                If _bIsBchPur Then
                    btPrint.Visible = False
                Else
                    btPrint.Visible = True
                    btPrint.Text = mdGetLangString(Me.Name, "SavePrint", "")
                End If
            End If
            btItmAdd.Visible = True
            btItmDelete.Visible = True
            CtrlItemScan1.Enabled = True

            dgLV.ReadOnly = False
            sluBch.Properties.ReadOnly = False
            sluSpr.Properties.ReadOnly = False
            txtRefNo.ReadOnly = False
            txtInvNo.ReadOnly = False
            ckCostInclusive.Enabled = True
            ckLineAmtInclusive.Enabled = True
            cbReturnType.Enabled = True
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            btDelete.Visible = False
            txtRefid.Text = ""
            ' Under one key code a new return has its invoice date forced to today and locked; in
            ' every other new-document case the date stays editable with its current value.
            If clsKeyCode.GetKeyCode() = "pKhG54" AndAlso _Type = enumRcvhdrLineType.RcvhdrLineReturn Then
                dpInvDate.Value = Today
                dpInvDate.Enabled = False
            Else
                dpInvDate.Enabled = True
            End If
            btLock.Visible = False
            btUnlock.Visible = False
        End If
        ' Runs after all three states, so locking is hidden on any document whose _bchid differs
        ' from the logged-in branch, even when the user holds the lock permission.
        If gnBchid <> _bchid Then
            btLock.Visible = False
            btUnlock.Visible = False
        End If
        ' Cost totals follow the view-cost permission bit. GST amounts are re-evaluated only when
        ' GST is on, so the hiding done in Load is not undone when GST is off.
        lbRounding.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
        lbTotalAmt.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
        txtTotalAmt.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
        txtRounding.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
        If gbUseGST Then
            lbGSTAmt.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
            txtGSTAmt.Visible = ((glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0)
        End If
    End Sub

    ''' <summary>
    ''' Sets single full-row selection, no blank new-row line, row deletion allowed and editing
    ''' started by a keystroke or F2. ReadOnly False here is only the default, which InitForm later
    ''' tightens.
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
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.AllowUserToOrderColumns = True
    End Sub

    Private Sub InitListItem()
        Dim bindsource As DataView
        Dim colList As System.Windows.Forms.DataGridViewComboBoxColumn

        ' The grid is bound once the columns exist (Mono's grid makes columns only for those there
        ' when it is bound); AutoGenerateColumns is still at its default of true then.
        bindsource = New DataView(lcdtList)

        ' The DataView was created earlier but exposes these columns because it reads the table's
        ' schema. The column names become the grid column names that every dgLV.Columns("...")
        ' lookup below and elsewhere relies on, so renaming one breaks those lookups.
        lcdtList.Columns.Add("gdRcvdtlid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("gdRcvhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("StoTransid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("gdRcvdtlIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("gdRcvdtlItemName", Type.GetType("System.String"))
        lcdtList.Columns.Add("gdRcvdtlQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("unitName", Type.GetType("System.String"))
        lcdtList.Columns.Add("gdRcvdtlUnitAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlUnitInclu", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlUomRate", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("gdRcvdtlGSTCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("gdRcvdtlGSTPercent", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlOrgLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlGSTLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlGSTAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("gdRcvdtlLineAmt", Type.GetType("System.Decimal"))

        ' Binding generates one grid column per DataColumn; switching generation off straight
        ' after keeps those columns and stops a later rebind from regenerating them or duplicating
        ' the combo.
        dgLV.DataSource = bindsource
        dgLV.AutoGenerateColumns = False
        ' The combo is bound to the same gdRcvdtlGSTCode field as the text column and is inserted
        ' just after it. gdRcvdtlGSTCode is the 14th DataColumn (index 13), so the combo lands at
        ' index 14 and every later column shifts up by one.
        colList = New System.Windows.Forms.DataGridViewComboBoxColumn
        colList.HeaderText = mdGetLangString(Me.Name, "GSTCode", "")
        colList.Name = "gdRcvdtlGSTCodeCmb"
        colList.DataPropertyName = "gdRcvdtlGSTCode"
        colList.SortMode = DataGridViewColumnSortMode.NotSortable
        ' Items are loaded before the column is added; a combo cell whose bound value is not among
        ' its Items makes the grid raise DataError.
        InitGSTRef(colList)
        dgLV.Columns.Insert(dgLV.Columns("gdRcvdtlGSTCode").Index + 1, colList)
        ' With GST on, the code is edited through the combo and its text column is hidden. The
        ' GST-inclusive unit cost is styled but kept hidden, and the rate column is read-only.
        If gbUseGST = True Then
            dgLV.Columns("gdRcvdtlGSTCode").Visible = False
            dgLV.Columns("gdRcvdtlOrgLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlGSTLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlUnitInclu").Visible = False
            dgLV.Columns("gdRcvdtlUnitInclu").HeaderText = mdGetLangString(Me.Name, "UnitCostwithGST", "")
            dgLV.Columns("gdRcvdtlUnitInclu").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
            dgLV.Columns("gdRcvdtlUnitInclu").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("gdRcvdtlUnitInclu").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("gdRcvdtlGSTAmt").HeaderText = mdGetLangString(Me.Name, "GSTAmt", "")
            dgLV.Columns("gdRcvdtlGSTAmt").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
            dgLV.Columns("gdRcvdtlGSTAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("gdRcvdtlGSTAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("gdRcvdtlGSTPercent").HeaderText = mdGetLangString(Me.Name, "GST(%)", "")
            dgLV.Columns("gdRcvdtlGSTPercent").ReadOnly = True
            dgLV.Columns("gdRcvdtlGSTPercent").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("gdRcvdtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("gdRcvdtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            dgLV.Columns("gdRcvdtlGSTCodeCmb").Visible = False
            dgLV.Columns("gdRcvdtlGSTCode").Visible = False
            dgLV.Columns("gdRcvdtlGSTPercent").Visible = False
            dgLV.Columns("gdRcvdtlOrgLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlGSTLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlGSTAmt").Visible = False
            dgLV.Columns("gdRcvdtlUnitInclu").Visible = False

        End If
        ' The Then branch is empty on purpose: only users without the view-cost bit lose the cost
        ' columns. This runs after the GST block, so it also hides GST columns that block left
        ' visible.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then

        Else
            dgLV.Columns("gdRcvdtlUnitAmt").Visible = False
            dgLV.Columns("gdRcvdtlOrgLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlGSTLineAmt").Visible = False
            dgLV.Columns("gdRcvdtlGSTAmt").Visible = False
            dgLV.Columns("gdRcvdtlUnitInclu").Visible = False
            dgLV.Columns("gdRcvdtlLineAmt").Visible = False
        End If

        ' Key and link columns are always hidden, whatever the permissions or GST setting.
        dgLV.Columns("gdRcvdtlid").Visible = False
        dgLV.Columns("gdRcvhdrid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("gdRcvdtlIndex").Visible = False
        dgLV.Columns("gdRcvdtlUomRate").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("gdRcvdtlItemName").HeaderText = mdGetLangString(Me.Name, "ItemName", "")
        dgLV.Columns("stoitmCode").HeaderText = mdGetLangString(Me.Name, "Code", "")
        dgLV.Columns("unitName").HeaderText = mdGetLangString(Me.Name, "Unit", "")
        dgLV.Columns("unitName").ReadOnly = True
        dgLV.Columns("gdRcvdtlUnitAmt").HeaderText = mdGetLangString(Me.Name, "UnitCost", "")
        dgLV.Columns("gdRcvdtlUnitAmt").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
        dgLV.Columns("gdRcvdtlUnitAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlUnitAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlQty").HeaderText = mdGetLangString(Me.Name, "Qty", "")
        dgLV.Columns("gdRcvdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("gdRcvdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlLineAmt").HeaderText = mdGetLangString(Me.Name, "Total", "")
        dgLV.Columns("gdRcvdtlLineAmt").DefaultCellStyle.Format = "#,##0.0000;-#,##0.0000"
        dgLV.Columns("gdRcvdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("gdRcvdtlLineAmt").ReadOnly = True


        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

        ' For this key code or the eyewear start-up type, every column is made non-sortable;
        ' otherwise the generated columns keep their default sort mode, and the GST combo is never
        ' sortable.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            For i = 0 To dgLV.Columns.Count - 1
                dgLV.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reads the purchase GST codes of the current branch, sorted by code, adds each code to the
    ''' combo's Items and merges the full rows, with id and percent, into _dtGST. An empty result
    ''' leaves the combo with no choices.
    ''' </summary>
    Private Sub InitGSTRef(ByVal ColType As System.Windows.Forms.DataGridViewComboBoxColumn)
        Dim ds As DataSet
        Dim dt As DataTable
        Dim i As Integer
        Dim szSqlstring As String

        ds = New DataSet
        szSqlstring = " select gstaccid,gstaccCode,gstaccPercent" + _
                      " from TGSTAcc" + _
                      " where gstaccIsPurchaseCode=1 and bchid=" + CStr(gnBchid) + _
                      " order by gstaccCode; "

        mdSqlComm.mdSQLFillData(szSqlstring, ds, Nothing)
        dt = ds.Tables(0)
        For i = 0 To dt.Rows.Count - 1
            ColType.Items.Add(dt(i).Item("gstaccCode"))
        Next
        _dtGST.Merge(dt)
    End Sub

    ''' <summary>
    ''' Sends one batch of two SELECT statements, so Tables(0) holds the active non-customer
    ''' suppliers and Tables(1) the active branches other than 9999, both for the current branch id.
    ''' It returns False only when no supplier is found; otherwise it binds both lookups, fixes the
    ''' invoice date format and sets the scanner mode, then returns True.
    ''' </summary>
    Private Function InitVal() As Boolean
        Dim ds As DataSet
        Dim szSqlstring As String

        ds = New DataSet
        szSqlstring = " SELECT  cstsprName,cstsprid,cstsprDisp,gstaccid" + _
                      " FROM  TCstSpr where bchid=" + CStr(gnBchid) + " and cstsprIsCst=0 and cstsprActive=1 " + _
                      " order by cstsprName; "
        szSqlstring = szSqlstring + _
                      " SELECT bchinfoid,bchinfoName,bchinfoCode" + _
                      " FROM TBchInfo" + _
                      " where  bchid=" + CStr(gnBchid) + " and bchinfoid<>9999 and bchinfoActive=1" + _
                      " order by bchinfoid ; "
        mdSqlComm.mdSQLFillData(szSqlstring, ds, Nothing)

        ' With no supplier the dialog cannot be used; the False return makes the Load handler
        ' close the form before any grid setup.
        If ds.Tables(0).Rows.Count = 0 Then
            MsgBox(mdGetLangString("Global", "SupplierIsEmptyCannotUse", ""), MsgBoxStyle.Information)
            InitVal = False
            Exit Function
        Else
            sluSpr.Properties.DataSource = ds.Tables(0)
            sluSpr.Properties.ValueMember = "cstsprid"
            sluSpr.Properties.DisplayMember = "cstsprDisp"
            sluSpr.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            ' The supplier value is cstsprid while the box shows cstsprDisp; the popup lists that
            ' display code and the name.
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstsprDisp", mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstsprName", mdGetLangString("Global", "Name", ""), True, False)
        End If

        ' The branch lookup is bound even when Tables(1) is empty, and it stays visible only for
        ' branch purchases because the Then branch below is empty.
        sluBch.Properties.DataSource = ds.Tables(1)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoCode"
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
        sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        If _bIsBchPur Then
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        ' The invoice date always shows as day/month/year, whatever the machine's regional format.
        dpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        dpInvDate.CustomFormat = "dd/MM/yyyy"
        ' Expenses put the scan control in its expenses mode; receive and return share one mode,
        ' and so does any other _Type.
        If _Type = enumRcvhdrLineType.RcvhdrLineExpenses Then
            CtrlItemScan1.SetFormType = ctrlItemScan.enumFormType.PurchaseInOutExpenses
        Else
            CtrlItemScan1.SetFormType = ctrlItemScan.enumFormType.PurchaseInOutRcvRtn
        End If
        Return True
    End Function

End Class
