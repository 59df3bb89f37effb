' Builds the order-entry screen's layout once on Load and gets it ready each time PrepareShow is
' called. Load picks a comma-separated list of command-button names from the startup type, the
' module flags and registry settings. It then places those controls into a five-column table panel
' and sizes the menu, PLU, barcode and order-grid areas against the screen under the cursor. The
' `_bInit` flag makes this layout run only until it first completes, while the culture change at
' the top runs on every Load. DoLVWidth fits the description column to the grid width, and Load
' calls it after the grid has been filled. PrepareShow applies the user's rights, opens a scale or
' scanner port from registry settings, mirrors the grid onto the dual-screen form and starts the
' timers the configuration asks for.
Imports Newtonsoft.Json.Linq
Imports System.IO.Ports
Imports TortaRexProduct.POS.BO
Imports Microsoft.AspNet.SignalR.Client.Hubs
Imports System.ComponentModel
Imports TortaRexPane
Imports Newtonsoft.Json


Imports DevExpress.Printing.Preview
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSpreadsheet
Imports mPos.RepPrint

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    Private Sub frmOrder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim lScreen As Screen
        Dim lObj() As Object
        Dim lVisOn As String
        Dim i As Integer
        Dim j As Integer
        Dim nCmdCount As Integer
        Dim sAry() As String


        ' This culture call comes before the `_bInit` check, so it runs on every Load, even when
        ' the rest of the layout is skipped.
        Call mdTools.mdChgCulture(Me, Me.GetType())
        If _bInit Then Exit Sub

        lbSignalrStatus.Text = ""
        Call InitVal()

        Me.SuspendLayout()

        ' The screen under the mouse pointer sets the form height and, later, the command panel's
        ' position, so on a multi-monitor setup the form fits whichever monitor the pointer is on.
        lScreen = Screen.FromPoint(Cursor.Position)
        Me.Height = lScreen.WorkingArea.Height

        lbItemMsg.Font = New Font(gszFontName, gnOrderListFontSize, FontStyle.Regular, GraphicsUnit.Point)
        ' `lObj` holds every control that can appear in the command grid. All of them are hidden
        ' below, and only those whose Name exactly matches a trimmed entry in `lVisOn` are shown
        ' again; any other name is ignored.
        lObj = New Object() {btTableSel, btInvoice, btSendToKtn, tblpnlCmdBill, tblpnlCmdCash, tblpnlCmdDel, btFinance, _
                            btCash, btEdit, btCst, btTblCtrl, btOpenDrawer, btTblCtrl, btMore, btQty, btAddDiscount, _
                             btPLU, btRpt, btItmSearch, btKnockOff, btCstList, btExit, btDepositPoint, btCheckBalance, _
                             btNewCust, btPaidDebitCard, btReplaceCard, btDeposit}
        ' This is the default layout, and the branches below may replace it. Entries are control
        ' names, and a "-" entry matches no control, so its cell stays empty.
        lVisOn = "btTableSel,btSendToKtn,tblpnlCmdBill,tblpnlCmdCash,tblpnlCmdDel,btQty,btEdit,btPLU,btAddDiscount,btMore,btOpenDrawer,btFinance,btTblCtrl,btRpt,btExit"

        ' These captions are set before the registry read below, so a stored btTableSel caption
        ' still takes priority over "Room".
        If gStartUpType = enumStartUpType.POS_MSSG OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            btTableSel.Text = "Room"
            btPLU.Text = "Massager"
            btTblCtrl.Text = "Room Control"
        End If

        btTableSel.Text = mdRegistry.mdRegGetLocalMachineString("btTableSel", btTableSel.Text)

        If (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            lbDpstTitle.Text = ""
        End If

        ctlBtnAryItm._objParent = Me
        ctlBtnAryCat._objParent = Me


        btFormReturn.Left = 20
        btFormReturn.Top = 700
        btFormReturn.Height = 1
        btFormReturn.Width = 1
        btFormReturn.SendToBack()

        Dim nBtCatH As Integer = mdVal(gnMenuMnRowHeight)
        Dim nBtCatW As Integer = mdVal(gnMenuMnRowHeight)
        btSendToKtn.Tag = New clsBtCat
        CType(btSendToKtn.Tag, clsBtCat)._bOpenTbl = True


        lbPLUError.Text = ""
        lbBarcodeError.Text = ""
        pnlPLU.Visible = False
        pnlBarcode.Visible = False
        lbDpstTitle.Visible = False
        lbDpstAmt.Text = ""
        lbDpstAmt.Visible = False

        lbDpstTitle.Text = "Deposit (" & gszCurrencySymbol & ")"
        lbTotalTitle.Text = "Total (" & gszCurrencySymbol & ")"

        lbStatus.Visible = False

        ' A stored CmdBtnArrange replaces the default, but the startup-type branches below
        ' overwrite `lVisOn` again. The stored layout therefore only takes effect for types those
        ' branches do not handle, such as POS_Barcode.
        If mdRegistry.mdRegGetLocalMachineString("CmdBtnArrange", "") <> "" Then
            lVisOn = mdRegistry.mdRegGetLocalMachineString("CmdBtnArrange", "")
        End If

        If gStartUpType = enumStartUpType.POS_Retail Then

            lVisOn = "tblpnlCmdCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,btFinance,btRpt,btItmSearch,btMore,btExit"

            ' Custom button layout for a specific store.
            If clsKeyCode.GetKeyCode = "RtR78e" Then
                lVisOn = "tblpnlCmdCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,-,btEdit,-,btMore,-,btFinance,btRpt,-,-,btExit"
            End If

            ' Each module check overwrites the previous one, so when both the Invoicing and
            ' DebitCard flags are set, the DebitCard layout wins.
            If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                lVisOn = "tblpnlCmdCash,btInvoice,btAddDiscount,btQty,tblpnlCmdDel,btOpenDrawer,btCstList,btItmSearch,btEdit,-,btFinance,btRpt,btKnockOff,btMore,btExit"
            End If

            If (gModuleType And enumModuleType.DebitCard) <> 0 Then
                lVisOn = "btCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,btPaidDebitCard,btCheckBalance,btDeposit,btNewCust,btReplaceCard,btFinance,btRpt,btEdit,btMore,btExit"
            End If

        ElseIf gStartUpType = enumStartUpType.POS_MSSG OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then

            lVisOn = "btTableSel,tblpnlCmdCash,btAddDiscount,btQty,tblpnlCmdDel,btOpenDrawer,btFinance,btRpt,-,btMore,btEdit,btPLU,btTblCtrl,-,btExit"

        ElseIf gStartUpType = enumStartUpType.POS_WithProp Then

            lVisOn = "btCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,btFinance,btRpt,btEdit,btMore,btExit"

            If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                lVisOn = "btCash,btInvoice,btAddDiscount,btQty,tblpnlCmdDel,btOpenDrawer,btCstList,btItmSearch,btEdit,-,btFinance,btRpt,btKnockOff,btMore,btExit"
            End If

            If (gModuleType And enumModuleType.DebitCard) <> 0 Then
                lVisOn = "btCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,btPaidDebitCard,btCheckBalance,btDeposit,btNewCust,btReplaceCard,btFinance,btRpt,btEdit,btMore,btExit"
            End If


        ElseIf gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then

            lVisOn = "btCash,btAddDiscount,btQty,btOpenDrawer,tblpnlCmdDel,btFinance,btRpt,btItmSearch,btMore,btExit"
            ' The two customer-display lines are black labels, each 340 px wide, placed side by
            ' side at Left 0 and Left 340 inside the order-list panel.
            _lbCstDispLine1 = New Label()
            _lbCstDispLine1.Visible = True
            _lbCstDispLine1.Text = ""
            _lbCstDispLine1.ForeColor = Color.White
            _lbCstDispLine1.Font = New Font(_lbCstDispLine1.Font.Name, 21)
            _lbCstDispLine1.Height = 34
            _lbCstDispLine1.Left = 0
            _lbCstDispLine1.Width = 340
            _lbCstDispLine1.BackColor = Color.Black
            _lbCstDispLine1.Anchor = AnchorStyles.Left

            _lbCstDispLine2 = New Label()
            _lbCstDispLine2.Visible = True
            _lbCstDispLine2.Text = ""
            _lbCstDispLine2.ForeColor = Color.White
            _lbCstDispLine2.Font = New Font(_lbCstDispLine2.Font.Name, 21)
            _lbCstDispLine2.Height = 34
            _lbCstDispLine2.Left = 340
            _lbCstDispLine2.Width = 340
            _lbCstDispLine2.BackColor = Color.Black
            _lbCstDispLine2.Anchor = AnchorStyles.Left

            pnlOdrList.Controls.Add(_lbCstDispLine1)
            pnlOdrList.Controls.Add(_lbCstDispLine2)

        End If

        ' Only the value "1" adds the function-key suffix to the captions; a missing value or any
        ' other value leaves the captions unchanged.
        If mdRegistry.mdRegGetLocalMachineString("ShowShortCutKey", "0") = "1" Then
            btTableSel.Text = btTableSel.Text & " F1"
            btCash.Text = btCash.Text & " F2"
            btAddDiscount.Text = btAddDiscount.Text & " F3"
            btQty.Text = btQty.Text & " F4"
            btOpenDrawer.Text = btOpenDrawer.Text & " F5"
            btDelRow.Text = btDelRow.Text & " F6"
            btFinance.Text = btFinance.Text & " F7"
            btRpt.Text = btRpt.Text & " F8"
            btItmSearch.Text = btItmSearch.Text & " F9"
            btMore.Text = btMore.Text & " F10"
            btExit.Text = btExit.Text & " F12"

        End If

        ' RemoveEmptyEntries drops blank entries such as the one in "a,,b", which shifts every
        ' later button one cell back. A "-" entry is kept and holds its cell.
        sAry = lVisOn.Split(New String() {","}, System.StringSplitOptions.RemoveEmptyEntries)
        tblpnlCmd.ColumnCount = 5

        ' When the count is not a multiple of five, a warning is shown but Load continues. The row
        ' check below then decides whether the layout runs.
        If sAry.Length Mod tblpnlCmd.ColumnCount <> 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CommandButtonError", ""), MsgBoxStyle.OkOnly)
        End If

        ' Only 10 or 15 entries get a height. For example, 15 entries give RowCount 3 and height
        ' 147, while 20 entries give RowCount 4, show the error and leave Load before `_bInit` is
        ' set.
        tblpnlCmd.RowCount = sAry.Length \ tblpnlCmd.ColumnCount
        If tblpnlCmd.RowCount = 2 Then
            tblpnlCmd.Height = 98
        ElseIf tblpnlCmd.RowCount = 3 Then
            tblpnlCmd.Height = 147
        Else
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CommandButtonError", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' The command grid's bottom edge sits 40 px above the screen bottom. For example, on a
        ' 1080 px screen with three rows, Top = 1080 - 147 - 40 = 893.
        tblpnlCmd.Top = lScreen.Bounds.Height - tblpnlCmd.Height - 40

        pnlOdrList.Width = lScreen.Bounds.Width - pnlOdrList.Left

        ' Each column gets an equal percentage of the width, which is 100 / 5 = 20% for five
        ' columns.
        For i = 0 To tblpnlCmd.ColumnCount - 1
            tblpnlCmd.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / tblpnlCmd.ColumnCount))
        Next

        For i = 0 To lObj.Length - 1
            lObj(i).Visible = False
        Next

        For i = 0 To sAry.Length - 1
            sAry(i) = sAry(i).Trim
        Next

        Dim nRow As Integer
        Dim nCol As Integer
        nRow = -1
        nCol = 0
        ' Entries fill the grid row by row. For example, i = 7 gives row 7 \ 5 = 1 and column 7
        ' mod 5 = 2.
        For i = 0 To sAry.Length - 1
            If i Mod 5 = 0 Then
                nRow = nRow + 1
                nCol = 0
            Else
                nCol = nCol + 1
            End If

            ' A name that is already visible, because it appeared earlier in the list, is skipped.
            ' Each control therefore lands only in the first cell that names it, and the later
            ' cell stays empty.
            For j = 0 To lObj.Length - 1
                If lObj(j).Name = sAry(i) Then
                    If lObj(j).Visible = True Then   ' Not 1st Time
                        Exit For
                    End If

                    tblpnlCmd.Controls.Add(lObj(j), nCol, nRow)
                    lObj(j).Visible = True
                    lObj(j).Dock = DockStyle.Fill

                    Exit For
                End If
            Next
        Next

        ' Bill, cash and delete-row each sit inside their own one-cell table panel. The grid holds
        ' the wrapper panel, and the button fills it.
        tblpnlCmdBill.Dock = DockStyle.Fill
        tblpnlCmdDel.Dock = DockStyle.Fill
        tblpnlCmdBill.Controls.Add(btBill, 0, 0)

        ' btCash goes into its wrapper only when the layout names tblpnlCmdCash. Layouts that list
        ' btCash directly place it through the loop above instead.
        If lVisOn.Contains("tblpnlCmdCash") Then
            tblpnlCmdCash.Dock = DockStyle.Fill
            tblpnlCmdCash.Controls.Add(btCash, 0, 0)
            btCash.Visible = True
        End If

        tblpnlCmdDel.Controls.Add(btDelRow, 0, 0)


        btBill.Corners.LowerRight = 0
        btBill.Corners.UpperRight = 0
        btCash.Corners.LowerRight = 0
        btCash.Corners.UpperRight = 0
        btDelRow.Corners.LowerRight = 0
        btDelRow.Corners.UpperRight = 0

        btBill.Dock = DockStyle.Fill
        btCash.Dock = DockStyle.Fill
        btDelRow.Dock = DockStyle.Fill

        ' The grid leaves btDtlUp's width plus 5 px free on the left, and its Left is chosen so
        ' its right edge lines up with the order-list width.
        tblpnlCmd.Width = pnlOdrList.Width - btDtlUp.Width - 5
        tblpnlCmd.Left = pnlOdrList.Width - tblpnlCmd.Width

        lbStatus.Width = tblpnlCmd.Width

        pnlCatMn.Top = 0
        pnlCatMn.Left = btQtyX1.Width + 2
        pnlCatMn.Width = pnlOdrList.Width - btQtyX1.Width
        ' This expression reduces to tblpnlCmd.Top - 3: for any height H, H - (H - (T - 3)) = T -
        ' 3. The menu area therefore ends 3 px above the command grid.
        pnlCatMn.Height = pnlOdrList.Height - (pnlOdrList.Height - (tblpnlCmd.Top - 3))

        ' When swapped, the category and item arrays both fill the parent's full height from the
        ' top. PrepareShow then shows only the category array, so the two alternate instead of
        ' stacking.
        If gbcatItmSwap Then
            ctlBtnAryCat.Anchor = ctlBtnAryCat.Anchor Or Windows.Forms.AnchorStyles.Bottom
            ctlBtnAryCat.Top = 0
            ctlBtnAryCat.Height = ctlBtnAryCat.Parent.Height
            ctlBtnAryItm.Top = 0
            ctlBtnAryItm.Height = ctlBtnAryCat.Parent.Height
        Else
            ' When stacked, the category height is the row height times the number of category
            ' rows. For example, 60 × 3 = 180, so the items start at 183 and take the rest of the
            ' menu panel.
            ctlBtnAryCat.Height = nBtCatH * gnMenuCatRowNum
            ctlBtnAryItm.Top = ctlBtnAryCat.Bottom + 3
            ctlBtnAryItm.Height = pnlCatMn.Height - ctlBtnAryItm.Top
        End If

        ' The PLU panel takes exactly the menu panel's rectangle, so showing one in place of the
        ' other swaps the two areas without any further layout.
        pnlPLU.SetBounds(pnlCatMn.Left, pnlCatMn.Top, pnlCatMn.Width, pnlCatMn.Height)
        Call InitListStyle_Order(dgOrder)

        Call InitListItem_MnCat()
        Call InitListItem_StoCat()
        Call InitListItem_Order()
        Call InitItem()

        lbHdrClosed.Text = mdTools.mdGetLangString(Me.Name, "OrderClosed", "")

        Dim lNum As Long
        ' A TimeFormat value of 0 selects 12-hour time with AM/PM. Any other value, including the
        ' default 1 used when the setting is missing, gives 24-hour time, for example "dd/MM/yyyy
        ' HH:mm".
        lNum = mdRegistry.mdRegGetValue("TimeFormat", 1L)

        If lNum = 0 Then
            gszTimeFormat = "hh:mm tt"
            gszTimeSecFormat = "hh:mm:ss tt"
        Else
            gszTimeFormat = "HH:mm"
            gszTimeSecFormat = "HH:mm:ss"
        End If

        gszDateTimeShortFormat = "dd/MM/yyyy " & gszTimeFormat

        ' This second culture call runs after all the captions and layout above have been set; the
        ' first call at the top of Load also runs when the layout is skipped.
        Call mdTools.mdChgCulture(Me, Me.GetType())

        ' Keys pressed on the numeric pad go into the PLU text box.
        CtlPadNum1.TextBoxControl = txtPLU

        Me.Text = gszProjName & " - " & glUsrName
        ctlBtnAryItm.ctlBackColor = Color.CadetBlue
        ctlBtnAryCat.ctlBackColor = Color.CadetBlue
        ctlBtnAryItm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ctlBtnAryCat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Panel2.BackColor = Color.Black
        Panel2.ForeColor = Color.White
        lbHdrCreator.ForeColor = Color.AliceBlue
        lbTableNo.ForeColor = Color.AliceBlue
        lbTblRefNo.ForeColor = Color.AliceBlue
        lbItemMsg.ForeColor = Color.White
        lbCst.ForeColor = Color.GreenYellow
        dgOrder.BackgroundColor = Color.White
        dgOrder.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        dgOrder.RowsDefaultCellStyle.BackColor = Color.White

        tblpnlCmd.SuspendLayout()
        '-----------------------------------
        tblpnlCmd.ColumnCount = 0
        tblpnlCmd.ColumnStyles.RemoveAt(0)
        tblpnlCmd.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right

        ' The quantity buttons and then the two service-fee buttons are stacked downward from Top
        ' 5, each starting at the previous one's Bottom. Only the buttons from btQtyX4 onward are
        ' aligned to btQtyX1's Left.
        btQtyX1.Top = 5
        btQtyX2.Top = btQtyX1.Bottom
        btQtyX3.Top = btQtyX2.Bottom
        btQtyX4.Top = btQtyX3.Bottom
        btQtyX5.Top = btQtyX4.Bottom
        btQtyX6.Top = btQtyX5.Bottom
        btQtyX7.Top = btQtyX6.Bottom
        btQtyX8.Top = btQtyX7.Bottom
        btQtyX9.Top = btQtyX8.Bottom
        btQtyX10.Top = btQtyX9.Bottom
        btSvcFee01.Top = btQtyX10.Bottom
        btSvcFeeReset.Top = btSvcFee01.Bottom

        btQtyX4.Left = btQtyX1.Left
        btQtyX5.Left = btQtyX1.Left
        btQtyX6.Left = btQtyX1.Left
        btQtyX7.Left = btQtyX1.Left
        btQtyX8.Left = btQtyX1.Left
        btQtyX9.Left = btQtyX1.Left
        btQtyX10.Left = btQtyX1.Left

        btDtlUp.Left = btQtyX1.Left
        btDtlDn.Left = btQtyX1.Left
        btSvcFee01.Left = btQtyX1.Left
        btSvcFeeReset.Left = btQtyX1.Left

        ' btDtlDn sits 10 px above the bottom of the working area, and btDtlUp sits directly above
        ' it.
        btDtlUp.Top = lScreen.WorkingArea.Height - btDtlUp.Height - btDtlDn.Height - 10
        btDtlDn.Top = lScreen.WorkingArea.Height - btDtlUp.Height - 10

        Panel1.Top = lScreen.WorkingArea.Height - Panel1.Height + 20

        ' For these barcode types, the barcode panel moves onto the form at the top of the order
        ' list, with Panel2 below it. The grid gets the height left above Panel1, and the text box
        ' leaves 85 px to its right for the error label.
        If gStartUpType = enumStartUpType.POS_Barcode _
        OrElse gStartUpType = enumStartUpType.POS_Retail _
        OrElse gStartUpType = enumStartUpType.POS_MSSGWithBarcode Then
            pnlBarcode.Width = dgOrder.Width
            pnlBarcode.Height = txtBarcode.Height + 3
            pnlBarcode.Parent = Me
            pnlBarcode.Top = pnlOdrList.Top
            pnlBarcode.Left = 1
            txtBarcode.Top = 1
            txtBarcode.Left = 1
            txtBarcode.Width = dgOrder.Width - 80 - 5
            lbBarcodeError.Top = txtBarcode.Top + 2
            lbBarcodeError.Left = txtBarcode.Right + 3

            pnlBarcode.Visible = True

            Panel2.Top = pnlBarcode.Height + pnlBarcode.Top + 4
            dgOrder.Height = Panel1.Top - Panel2.Top - pnlBarcode.Height - Panel2.Height
            If gStartUpType = enumStartUpType.POS_Barcode Then
                dgOrder.Height = dgOrder.Height - Panel2.Top
                dgOrder.Top = dgOrder.Top + Panel2.Top
            End If
            Panel2.Height = dgOrder.Top - Panel2.Top - 3
        ElseIf gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
        ElseIf gStartUpType = enumStartUpType.POS_WithProp AndAlso gbAllowScanBarcodeOnNoTableWithProp Then
            ' With properties, the barcode panel appears only when scanning without a table is
            ' allowed. The grid starts 5 px below Panel2 and ends 10 px short of Panel1.
            pnlBarcode.Width = dgOrder.Width
            pnlBarcode.Height = txtBarcode.Height + 3
            pnlBarcode.Parent = Me
            pnlBarcode.Top = pnlOdrList.Top
            pnlBarcode.Left = 1
            txtBarcode.Top = 1
            txtBarcode.Left = 1
            txtBarcode.Width = dgOrder.Width - 80 - 5
            lbBarcodeError.Top = txtBarcode.Top + 2
            lbBarcodeError.Left = txtBarcode.Right + 3
            pnlBarcode.Visible = True
            Panel2.Top = pnlBarcode.Height + pnlBarcode.Top + 4
            dgOrder.Top = Panel2.Top + Panel2.Height + 5
            dgOrder.Height = Panel1.Top - Panel2.Top - Panel2.Height - 10
            dgOrder.BringToFront()

        Else
            ' By default, Panel2 starts at the top of the order list and ends 3 px above the grid,
            ' and the grid runs down to 3 px above Panel1.
            Panel2.Top = pnlOdrList.Top
            Panel2.Height = dgOrder.Top - Panel2.Top - 3
            dgOrder.Height = Panel1.Top - dgOrder.Top - 3
        End If



        tblpnlCmd.ResumeLayout()

        ' `_bInit` is set only here, so an early exit at the row check leaves it False and the
        ' next Load runs the whole layout again.
        _bInit = True

        Call LVRefresh()
        Call EnableTable(False)
        ' DoLVWidth runs after the grid is refreshed, because it does nothing while the odrdtlDisp
        ' column is missing.
        Call DoLVWidth()

        tmClock.Start()
        tmSignalR.Start()

        ' Automatic update of the alter menu for a specific store.
        If clsKeyCode.GetKeyCode = "C7yR" Then
            tmAlterRcp.Start()
        End If

        btSvcFee01.Visible = False
        btSvcFeeReset.Visible = False

        Dim sSvcFee As String

        sSvcFee = mdRegistry.mdRegGetLocalMachineString("optSvcFee", "")

        ' The service-fee buttons appear only when optSvcFee has a value. One is labelled with
        ' that stored percentage and the other with the global `gdecSvcChgFee` percentage.
        If sSvcFee <> "" Then
            btSvcFee01.Text = "Svc " & sSvcFee & "%"
            btSvcFeeReset.Text = "Svc " & gdecSvcChgFee & "%"
            btSvcFee01.Visible = True
            btSvcFeeReset.Visible = True
        End If


        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Gives the description column whatever width remains after the fixed columns: 264 px
    ''' (100+100+60+4) for the retail-barcode types, otherwise 89 px (60+25+4), minus the scroll-bar
    ''' width when one is showing. For example, a 600 px grid with a 17 px bar gives 600 - 89 - 17 =
    ''' 494.
    ''' </summary>
    Public Sub DoLVWidth()
        If dgOrder.Columns.Contains("odrdtlDisp") Then
            Dim nScrlDiff As Integer = clsLV.VScrollBarWidth(dgOrder)
            If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory Then
                If nScrlDiff > 0 Then
                    dgOrder.Columns("odrdtlDisp").Width = dgOrder.Width - 100 - 100 - 60 - 4 - nScrlDiff
                Else
                    dgOrder.Columns("odrdtlDisp").Width = dgOrder.Width - 100 - 100 - 60 - 4
                End If
            Else
                If nScrlDiff > 0 Then
                    dgOrder.Columns("odrdtlDisp").Width = dgOrder.Width - 60 - 25 - 4 - nScrlDiff
                Else
                    dgOrder.Columns("odrdtlDisp").Width = dgOrder.Width - 60 - 25 - 4
                End If
            End If

        End If
    End Sub

    Public Sub PrepareShow()

        Dim bbtPLUEnabled As Boolean
        Dim sCom As String
        Dim sAry() As String
        Dim bPortOn As Boolean
        Dim nRow As Integer

        bbtPLUEnabled = btPLU.Enabled

        ' The stored view type defaults to "Menu". tmMenu starts only when the visible panel does
        ' not match the stored choice, and any value other than "Menu" or "PLU" starts nothing.
        If mdRegistry.mdRegGetString("LastViewMenuType", "Menu") = "Menu" Then
            If pnlPLU.Visible Then
                tmMenu.Start()
            End If
        ElseIf mdRegistry.mdRegGetString("LastViewMenuType", "Menu") = "PLU" Then
            If Not pnlPLU.Visible Then
                tmMenu.Start()
            End If
        End If

        ' User-level rights are bit flags, and each button is enabled exactly when its bit is set.
        If (glUsrLevel And enumUsrLevel.LevelCanOpenDrawer) = 0 Then
            btOpenDrawer.Enabled = False
        Else
            btOpenDrawer.Enabled = True
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanClosingCashier) = 0 Then
            btFinance.Enabled = False
        Else
            btFinance.Enabled = True
        End If

        Me.Visible = True

        ' The form is made visible before this DisplayDetail call, which runs only for these three
        ' startup types.
        If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or gStartUpType = enumStartUpType.POS_WithProp Then
            DisplayDetail(0, CStr(0), True)
        End If

        lbItemMsg.Text = ""

        ' With the swap option on, the form always opens on the category array, with the item
        ' array hidden.
        If gbcatItmSwap Then
            ctlBtnAryCat.Visible = True
            ctlBtnAryItm.Visible = False
        End If


        ' A configured scale port takes precedence, and the scanner port is only considered when
        ' no scale port is set. The port object is created once and then reused.
        If mdRegistry.mdRegGetLocalMachineString("ScalerPort", "") <> "" Then
            If _clsCommPort Is Nothing Then
                _clsCommPort = New clsCommPort
            End If

            _clsCommPort.OpenPort(Me, clsCommPort.enumPortType.TypeScaler)

        ElseIf mdRegistry.mdRegGetLocalMachineString("ScannerPort", "-") <> "-" Then

            sCom = mdRegistry.mdRegGetLocalMachineString("ScannerPort", "-")

            ' For the scanner, "-" or blank means no port. The number of comma-separated entries
            ' must match the screen position: for example, "COM3" opens the port when
            ' `gnScreenPos` is 0, but "COM3,COM4" does not.
            If Not (sCom.Trim = "-" Or sCom.Trim = "") Then

                sAry = sCom.Split(New String() {","}, System.StringSplitOptions.RemoveEmptyEntries)

                bPortOn = False
                If sAry.Length = 1 And gnScreenPos = 0 _
                Or sAry.Length = 2 And gnScreenPos = 1 Then
                    If _clsCommPort Is Nothing Then
                        _clsCommPort = New clsCommPort
                    End If
                    _clsCommPort.OpenPort(Me, clsCommPort.enumPortType.TypeScanner)
                End If

            End If

        End If


        lbLoginUser.Text = "Login: " & glUsrName

        If gnAutoLogoutInterval > 0 Then
            ' The interval is stored in seconds and converted to milliseconds, so 300 becomes
            ' 300000.
            tmLogout.Interval = gnAutoLogoutInterval * 1000
            tmLogout.Start()
        End If

        ' These startup types go straight to table selection by clicking the button in code.
        ' Otherwise the customer-dialog timer starts, but only when `_nUIShowCustDlg` is non-zero.
        If gStartUpType = enumStartUpType.Non Or gStartUpType = enumStartUpType.POS_Barcode Or gStartUpType = enumStartUpType.POS_Rtl_PLU Then
            btTableSel.PerformClick()
        ElseIf _nUIShowCustDlg <> 0 Then
            tmCst.Start()
        End If

        If Not _gfDualScreen Is Nothing Then
            _gfDualScreen.ShowFullPic(False)
        End If

        ' The dual-screen grid shares the same data source and is read-only. Visibility, format
        ' and alignment are copied by column index, so both grids must get the same column order
        ' from InitListStyle_Order.
        If Not _gfDualScreen Is Nothing Then
            InitListStyle_Order(_gfDualScreen.dgOrder)
            _gfDualScreen.dgOrder.ReadOnly = True
            _gfDualScreen.dgOrder.DataSource = dgOrder.DataSource

            For nRow = 0 To dgOrder.ColumnCount - 1
                _gfDualScreen.dgOrder.Columns(nRow).Visible = dgOrder.Columns(nRow).Visible
                _gfDualScreen.dgOrder.Columns(nRow).DefaultCellStyle.Format = dgOrder.Columns(nRow).DefaultCellStyle.Format
                _gfDualScreen.dgOrder.Columns(nRow).DefaultCellStyle.Alignment = dgOrder.Columns(nRow).DefaultCellStyle.Alignment
            Next
            clsMain.DoLVWidth(_gfDualScreen.dgOrder)
        End If

        InitCust()

        ' The queue timer starts only when a queue-number type is configured and the startup type
        ' is Retail or WithProp.
        If gnQueueNoType <> enumQueueNoType.Non Then
            If gStartUpType = enumStartUpType.POS_Retail _
            OrElse gStartUpType = enumStartUpType.POS_WithProp Then
                tmQueue.Start()
            End If
        End If

    End Sub

End Class
