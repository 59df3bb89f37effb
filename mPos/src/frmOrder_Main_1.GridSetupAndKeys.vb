' Prepares the order screen and keeps its controls in step with the current order and the user's
' rights. InitCust reads the customer from row 0 of _dtOdrHdr, which EnableTable also checks for a
' saved order id. The key handlers send typed characters to whichever entry panel is open and map
' function keys to buttons. InitListStyle_Order styles the order grid, and InitListItem_Order then
' binds it to _dtOdrDtl through a DataView and sets up columns by name, so clsMain.InitListItem
' must have created those columns first. InitVal loads a few switches from the database and the
' registry.
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clears the member flag first, so every call decides membership again from the customer on
    ''' header row 0.
    ''' </summary>
    Private Sub InitCust()
        _bIsMember = False

        ' With no header row there is no customer to check, and the grid is not refreshed on this
        ' path.
        If _dtOdrHdr.Rows.Count = 0 Then
            Exit Sub
        End If

        ' In deposit-point or barcode-message mode, customer ids 0 and 1 both become the cash
        ' customer. For example, a header with cstid 0 is rewritten to cstid 1, shown as "CASH",
        ' and any deposit amount is cleared.
        If mdConst.mdUseDepositPoint = True OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            If _dtOdrHdr(0)("cstid") = 0 OrElse _dtOdrHdr(0)("cstid") = 1 Then
                _nCashCstid = 1
                _dtOdrHdr.Rows(0)("cstid") = 1
                _dtOdrHdr.Rows(0)("cstDispName") = "CASH"
                _decDepositAmt = 0
            End If
        End If

        ' The bitwise And is nonzero only when the MemberPromotion bit is set. The cash id 1 still
        ' passes the greater-than-zero test, so its stored card number decides membership like any
        ' other customer's.
        If (gModuleType And enumModuleType.MemberPromotion) AndAlso _
            mdVal(_dtOdrHdr(0)("cstid")) > 0 Then
            Dim szCardNum As String = "SELECT cstCardNum FROM TCst WHERE cstid=" & _dtOdrHdr(0)("cstid")
            Dim objCardNum As Object = mdSQLTransEndRet(szCardNum)
            ' A customer counts as a member only when the returned card number is non-blank after
            ' trimming.
            If objCardNum.ToString.Trim <> "" Then
                _bIsMember = True
            End If
        End If

        ' Refreshes the list so it matches the customer state just set.
        Call LVRefresh()
    End Sub

    ''' <summary>
    ''' Barcode entry wins when both panels are visible, so PLU entry only sees keys while the
    ''' barcode panel is hidden.
    ''' </summary>
    Private Sub dlgBarcode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If pnlBarcode.Visible = True Then
            ' Any keypress clears the last error message while the panel is open.
            lbBarcodeError.Text = ""
            ' When the box already has focus it handles its own keys. This branch only redirects
            ' keys typed while focus is on another control.
            If Me.ActiveControl.Equals(txtBarcode) = False Then
                ' Backspace removes the last character, and an empty box is left alone so
                ' Substring never gets a negative length. Enter does nothing in this handler.
                If e.KeyChar = Chr(Keys.Back) Then
                    If txtBarcode.Text.Length > 0 Then
                        txtBarcode.Text = txtBarcode.Text.Substring(0, txtBarcode.Text.Length - 1)
                    End If
                ElseIf e.KeyChar = Chr(Keys.Enter) Then
                Else 'other char
                    ' Focus moves to the box so later keys reach it directly. The selection is
                    ' cleared, the character appended and the caret put at the end. For example,
                    ' "12" plus a typed 3 becomes "123" with the caret at position 3.
                    txtBarcode.Focus()
                    txtBarcode.SelectedText = ""
                    txtBarcode.Text += e.KeyChar
                    txtBarcode.SelectionStart = txtBarcode.Text.Length
                End If
            End If
        ElseIf pnlPLU.Visible = True Then
            ' Same redirection as the barcode branch, applied to the PLU box.
            lbPLUError.Text = ""

            If Me.ActiveControl.Equals(txtPLU) = False Then
                If e.KeyChar = Chr(Keys.Back) Then
                    If txtPLU.Text.Length > 0 Then
                        txtPLU.Text = txtPLU.Text.Substring(0, txtPLU.Text.Length - 1)
                    End If
                ElseIf e.KeyChar = Chr(Keys.Enter) Then
                Else 'other char
                    txtPLU.Focus()
                    txtPLU.SelectedText = ""
                    txtPLU.Text += e.KeyChar
                    txtPLU.SelectionStart = txtPLU.Text.Length
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F1 to F10 and F12 each trigger one toolbar button, and F11 has no mapping. Setting Handled
    ''' stops the key going further. PerformClick does nothing on a disabled button, so the states
    ''' set by EnableTable also govern these shortcuts.
    ''' </summary>
    Private Sub dlgBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            e.Handled = True
            btTableSel.PerformClick()
        ElseIf e.KeyCode = Keys.F2 Then
            e.Handled = True
            btCash.PerformClick()
        ElseIf e.KeyCode = Keys.F3 Then
            e.Handled = True
            btAddDiscount.PerformClick()
        ElseIf e.KeyCode = Keys.F4 Then
            e.Handled = True
            btQty.PerformClick()
        ElseIf e.KeyCode = Keys.F5 Then
            e.Handled = True
            btOpenDrawer.PerformClick()
        ElseIf e.KeyCode = Keys.F6 Then
            e.Handled = True
            btDelRow.PerformClick()
        ElseIf e.KeyCode = Keys.F7 Then
            e.Handled = True
            btFinance.PerformClick()
        ElseIf e.KeyCode = Keys.F8 Then
            e.Handled = True
            btRpt.PerformClick()
        ElseIf e.KeyCode = Keys.F9 Then
            e.Handled = True
            btItmSearch.PerformClick()
        ElseIf e.KeyCode = Keys.F10 Then
            e.Handled = True
            btMore.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            e.Handled = True
            btExit.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Each action button follows bEnabled unless a permission bit in glUsrLevel is missing, in
    ''' which case it is forced off. For example, bEnabled True without LevelCanPrintBill still
    ''' leaves btBill disabled.
    ''' </summary>
    Private Sub EnableTable(ByVal bEnabled As Boolean)
        btSendToKtn.Enabled = bEnabled

        If (glUsrLevel And enumUsrLevel.LevelCanPrintBill) = 0 Then
            btBill.Enabled = False
        Else
            btBill.Enabled = bEnabled
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanPayCash) = 0 Then
            btCash.Enabled = False
            btCashOpt.Enabled = False
            btPaidDebitCard.Enabled = False
        Else
            btCash.Enabled = bEnabled
            btPaidDebitCard.Enabled = bEnabled
            ' In the four retail startup types the cash-option button stays off even when the user
            ' may take cash.
            If gStartUpType = enumStartUpType.POS_Retail OrElse gStartUpType = enumStartUpType.POS_WithProp OrElse gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
                btCashOpt.Enabled = False
            Else
                btCashOpt.Enabled = bEnabled
            End If
        End If

        btAddDiscount.Enabled = bEnabled
        btPLU.Enabled = bEnabled
        btDelRow.Enabled = bEnabled
        btDelRowOpt.Enabled = bEnabled
        btEdit.Enabled = bEnabled

        ' When the key code equals this fixed value, table control is enabled regardless of both
        ' the permission bit and bEnabled.
        If clsKeyCode.GetKeyCode = "Kny6W" Then
            btTblCtrl.Enabled = True
        Else
            If (glUsrLevel And enumUsrLevel.LevelCanSplitAndMoveTable) = 0 Then
                btTblCtrl.Enabled = False
            Else
                btTblCtrl.Enabled = bEnabled
            End If
        End If

        ' Without invoice rights both buttons are off. With them, btKnockOff is enabled whatever
        ' bEnabled is, while btInvoice follows bEnabled.
        If (glUsrLevel And enumUsrLevel.LevelCanDoSalesInvoice) = 0 Then
            btInvoice.Enabled = False
            btKnockOff.Enabled = False
        Else
            btInvoice.Enabled = bEnabled
            btKnockOff.Enabled = True
        End If

        btQty.Enabled = bEnabled

        'Shared / Common Module
        If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_WithProp Then
            ' Retail modes do not toggle the category and item button arrays. When no queue-number
            ' type is set, the detail display is reset instead.
            If gnQueueNoType = enumQueueNoType.Non Then
                DisplayDetail(0, "", True)
            End If
        Else
            ' Non-retail modes switch the category and item buttons and the open-item menu entry
            ' together.
            ctlBtnAryCat.Enabled = bEnabled
            ctlBtnAryItm.Enabled = bEnabled
            _PopupMenu.btOpenItem.Enabled = bEnabled
            'Deposit
            If (gModuleType And enumModuleType.DepositSelectItem) OrElse (gModuleType And enumModuleType.DepositNoItem) Then
                ' The deposit item list is only touched when either deposit module bit is set.
                ' Otherwise it keeps its earlier state.
                _PopupMenu.btDpstItemList.Enabled = bEnabled
            End If
        End If

        ' The printed-order list needs a saved header, meaning odrhdrid is nonzero. OrElse stops
        ' row 0 from being read when the table is empty.
        If _dtOdrHdr.Rows.Count = 0 OrElse _dtOdrHdr.Rows(0)("odrhdrid") = 0 Then
            _PopupMenu.btPntOrderList.Enabled = False
        Else
            _PopupMenu.btPntOrderList.Enabled = bEnabled
        End If
    End Sub

    ''' <summary>
    ''' Only styles the grid; columns are set up separately in InitListItem_Order. The later Single
    ''' border assignment replaces the earlier None.
    ''' </summary>
    Private Sub InitListStyle_Order(ByVal dgLV As DataGridView)
        ' disable to prevent mix up of row and column when add/remove row.
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        ' Rows auto-size to wrapped text but never shrink below 50 pixels.
        dgLV.RowTemplate.MinimumHeight = 50
        dgLV.ColumnHeadersVisible = False
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        ' The two barcode-driven retail modes use a font 5 points larger, so a configured size of
        ' 12 becomes 17.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            dgLV.Font = New System.Drawing.Font(gszFontName, gnOrderListFontSize + 5, FontStyle.Regular, GraphicsUnit.Point)
        Else
            dgLV.Font = New System.Drawing.Font(gszFontName, gnOrderListFontSize, FontStyle.Regular, GraphicsUnit.Point)
        End If
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub

    ''' <summary>
    ''' Defines the schema of the menu category table, including a byte-array thumbnail column.
    ''' Columns.Add throws if a name already exists, so this must run only once per table.
    ''' </summary>
    Private Sub InitListItem_MnCat()
        Dim dvMnCat As New DataView(_dtMnCat)
        _dtMnCat.Columns.Add("mncatid", Type.GetType("System.Int32"))
        _dtMnCat.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtMnCat.Columns.Add("mncatName", Type.GetType("System.String"))
        _dtMnCat.Columns.Add("ktnName", Type.GetType("System.String"))
        _dtMnCat.Columns.Add("DispName", Type.GetType("System.String"))
        _dtMnCat.Columns.Add("mncatPrefix", Type.GetType("System.String"))
        _dtMnCat.Columns.Add("mncatBackColor", Type.GetType("System.Int32"))
        _dtMnCat.Columns.Add("mncatForeColor", Type.GetType("System.Int32"))
        _dtMnCat.Columns.Add("mncatParentid", Type.GetType("System.Int32"))
        _dtMnCat.Columns.Add("mncatTN", Type.GetType("System.Byte[]"))

        dvMnCat.AllowNew = False
    End Sub

    ''' <summary>
    ''' Defines the stock category table's columns in the same pattern. It reuses the mncatPrefix
    ''' column name rather than a stoitm-prefixed one.
    ''' </summary>
    Private Sub InitListItem_StoCat()
        Dim dvStoCat As New DataView(_dtStoCat)
        _dtStoCat.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("ktnName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("DispName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("mncatPrefix", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("stoitmCatBackColor", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatForeColor", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatTN", Type.GetType("System.Byte[]"))

        dvStoCat.AllowNew = False
    End Sub

    ''' <summary>
    ''' Hands the detail, row-version, header and transaction tables to clsMain.InitListItem, then
    ''' adds one blank transaction header row so row 0 exists for later code.
    ''' </summary>
    Private Sub InitListItem_Order()
        Dim dvOdrDtl As New DataView(_dtOdrDtl)
        Dim drNew As DataRow

        clsMain.InitListItem(_dtOdrDtl, _dtOdrDtlRowVer, _dtOdrHdr, _dtTrnHdr)

        drNew = _dtTrnHdr.NewRow()
        _dtTrnHdr.Rows.Add(drNew)

        dvOdrDtl.AllowNew = False

        ' Binding through the view with AllowNew False keeps the grid from offering a new-row
        ' line.
        dgOrder.DataSource = dvOdrDtl

        dgOrder.AutoGenerateColumns = True
        ' Every column named below must exist in _dtOdrDtl. A missing name yields Nothing, and the
        ' next member access fails.
        Dim style As DataGridViewCellStyle = dgOrder.Columns("TakeAway").DefaultCellStyle
        ' When the column has no font of its own, the grid font is cloned so its size and unit can
        ' be copied into the new font.
        If style.Font Is Nothing Then
            style.Font = DirectCast(dgOrder.Font.Clone(), Font)
        End If
        Dim fontTakeAway As Font = New Font("Wingdings 2", style.Font.Size, FontStyle.Bold, style.Font.Unit)
        ' Builds a new style from a copy of the column's style, with a bold Wingdings 2 font and
        ' centred text, and assigns it back.
        style = New DataGridViewCellStyle(dgOrder.Columns("TakeAway").DefaultCellStyle)
        style.Font = fontTakeAway
        style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").DefaultCellStyle = style
        dgOrder.Columns("TakeAway").HeaderText = mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False

        ' KtnEnd is given the same style object as TakeAway.
        dgOrder.Columns("KtnEnd").DefaultCellStyle = style
        dgOrder.Columns("KtnEnd").HeaderText = mdGetLangString(Me.Name, "KtnEnd", "")
        dgOrder.Columns("KtnEnd").ReadOnly = True
        dgOrder.Columns("KtnEnd").Visible = False

        ' Hides internal ids, flags, timestamps and tax fields. Of the columns set up here, this
        ' leaves item text, quantity and line amount visible, plus unit price in two retail modes.
        dgOrder.Columns("odrdtlInt1").Visible = False
        dgOrder.Columns("odrdtlInt2").Visible = False
        dgOrder.Columns("odrdtlInt3").Visible = False
        dgOrder.Columns("odrdtlPK").Visible = False
        dgOrder.Columns("Select").Visible = False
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
        dgOrder.Columns("odrDtlPKWeb").Visible = False
        dgOrder.Columns("odrdtlRdmPoint").Visible = False
        dgOrder.Columns("odrdtlRdmPhoneNumber").Visible = False
        dgOrder.Columns("odrdtlRdmMbinfid").Visible = False
        dgOrder.Columns("odrdtlRdmPsvid").Visible = False
        dgOrder.Columns("odrdtlDuration").Visible = False
        dgOrder.Columns("odrdtlSvcChgPercent").Visible = False
        dgOrder.Columns("odrdtlSvcChgAmt").Visible = False
        dgOrder.Columns("odrdtlSSTCode").Visible = False
        dgOrder.Columns("odrdtlSSTPercent").Visible = False
        dgOrder.Columns("odrdtlSSTAmt").Visible = False
        dgOrder.Columns("odrdtlSvcTaxPercent").Visible = False
        dgOrder.Columns("odrdtlSvcTaxAmt").Visible = False
        dgOrder.Columns("mnitmSortRcp").Visible = False


        dgOrder.Columns("odrdtlDisp").HeaderText = "Item"
        dgOrder.Columns("odrdtlDisp").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlDisp").ReadOnly = True
        dgOrder.Columns("odrdtlQty").HeaderText = mdGetLangString(Me.Name, "odrdtlQty", "")
        dgOrder.Columns("odrdtlQty").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlQty").ReadOnly = True
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            dgOrder.Columns("odrdtlQty").Width = 60
        Else
            dgOrder.Columns("odrdtlQty").Width = 25
        End If
        ' Shows up to four decimals with trailing zeros dropped. For example, 2 shows as "2", 0.5
        ' as "0.5" and 1.23456 as "1.2346".
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgOrder.Columns("odrdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

        dgOrder.Columns("odrdtlQtyPaid").HeaderText = mdGetLangString(Me.Name, "odrdtlQtyPaid", "")
        dgOrder.Columns("odrdtlQtyPaid").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlQtyPaid").ReadOnly = True
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Format = "##0.####"
        dgOrder.Columns("odrdtlQtyPaid").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("odrdtlQtyPaid").Visible = False

        ' Unit price is shown only in the barcode and no-inventory retail modes, which also get
        ' wider quantity and amount columns.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            dgOrder.Columns("odrdtlPrice").HeaderText = mdGetLangString(Me.Name, "odrdtlPrice", "U.Price")
            ' Two-decimal money format with grouping. For example, 1234.5 shows as "1,234.50" and
            ' -3 as "-3.00".
            dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
            dgOrder.Columns("odrdtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgOrder.Columns("odrdtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgOrder.Columns("odrdtlPrice").SortMode = DataGridViewColumnSortMode.NotSortable
            dgOrder.Columns("odrdtlPrice").ReadOnly = True
            dgOrder.Columns("odrdtlPrice").Width = 100
        Else
            dgOrder.Columns("odrdtlPrice").Visible = False
        End If

        ' The header text comes from the language lookup for this form, with "Price" as the
        ' fallback.
        dgOrder.Columns("odrdtlLineAmt").HeaderText = mdGetLangString(Me.Name, "odrdtlLineAmt", "Price")
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgOrder.Columns("odrdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlLineAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlLineAmt").ReadOnly = True
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
            dgOrder.Columns("odrdtlLineAmt").Width = 100
        Else
            dgOrder.Columns("odrdtlLineAmt").Width = 60
        End If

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

        dgOrder.Columns("Select").HeaderText = mdGetLangString(Me.Name, "Select", "")
        dgOrder.Columns("Select").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("Select").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("Select").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        dgOrder.Columns("TakeAway").HeaderText = mdGetLangString(Me.Name, "TakeAway", "")
        dgOrder.Columns("TakeAway").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("TakeAway").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgOrder.Columns("TakeAway").ReadOnly = True
        dgOrder.Columns("TakeAway").Visible = False

        dgOrder.Columns("odrdtlKtnTime").HeaderText = mdGetLangString(Me.Name, "odrdtlKtnTime", "")
        ' Kitchen time is formatted with the global time format but stays hidden.
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Format = gszTimeFormat
        dgOrder.Columns("odrdtlKtnTime").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgOrder.Columns("odrdtlKtnTime").SortMode = DataGridViewColumnSortMode.NotSortable
        dgOrder.Columns("odrdtlKtnTime").ReadOnly = True
        dgOrder.Columns("odrdtlKtnTime").Visible = False

    End Sub

    ''' <summary>
    ''' Sends three SELECTs in one batch, and their results fill ds.Tables 0, 1 and 2 in that order.
    ''' Both TCommon rows must exist, because row 0 of each result is read directly.
    ''' </summary>
    Private Sub InitVal()
        Dim ds As New DataSet
        Dim szSQL As String

        szSQL = " Select comInt32  from TCommon where comid=" & 105 & "; "
        szSQL &= " Select COUNT(*) from TDscntRef ; "
        szSQL &= " Select comInt32  from TCommon where comid=" & 110 & "; "


        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        ' The comid 105 setting is assigned without conversion.
        _nUIShowCustDlg = ds.Tables(0).Rows(0)(0)

        ' The discount button is used whenever at least one discount reference row exists, so a
        ' count of 0 turns it off.
        If mdUtil.mdVal(ds.Tables(1).Rows(0)(0)) <> 0 Then
            _bUseDiscountButton = True
        Else
            _bUseDiscountButton = False
        End If

        ' The comid 110 setting is converted through mdVal before it is stored.
        _nNegativeTotalAmt = mdUtil.mdVal(ds.Tables(2).Rows(0)(0))
        ' The open-table name comes from the local machine registry, with an empty string when it
        ' is not set.
        _szOpenTableName = mdRegistry.mdRegGetLocalMachineString("OpenTable", "")

    End Sub

End Class
