' Sets up the retail touch-screen sale form on load and each time it is prepared for showing, and
' drives its auto-logout timer. On Load, command buttons named in a comma list are placed row by
' row into a five-column grid. That list comes from the local machine registry or is built from
' gModuleType bits. The panels and button arrays are then sized, category buttons are built from
' one query, and a blank order header row is added. InitCust needs that header row to set the cash
' customer, so it does nothing before Load has run. PrepareShow applies the glUsrLevel rights and
' starts tmLogout, which WndProc pauses, resumes or restarts from window messages; category clicks
' reach MnCatClick, which clears combo state before selecting or listing items.
#If UNIPOS Then
Partial Public Class frmMainRetailTouch

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when an auto-logout interval is set, and always passes the message on to the base
    ''' class afterwards so normal handling is unchanged. A message equal to nMsgError with WParam 0
    ''' sets _bWinMsg_EnterMenuLoop and pauses tmLogout; with WParam 1 it clears the flag and
    ''' resumes the timer.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim nMsgError As Integer = 10
        Dim nMsgNCMOUSEMOVE As Integer = 33
        If gnAutoLogoutInterval > 0 Then
            If m.Msg = nMsgError AndAlso m.WParam = 0 Then
                _bWinMsg_EnterMenuLoop = True
                tmLogout.Stop()
            End If
            If m.Msg = nMsgError AndAlso m.WParam = 1 Then
                _bWinMsg_EnterMenuLoop = False
                tmLogout.Start()
            End If
            ' While the flag is clear, each nMsgNCMOUSEMOVE message calls Stop then Start, so the
            ' countdown begins again from the full tmLogout.Interval instead of continuing.
            If _bWinMsg_EnterMenuLoop = False AndAlso m.Msg = nMsgNCMOUSEMOVE Then
                tmLogout.Stop()
                tmLogout.Start()
            End If
        End If
        MyBase.WndProc(m)
    End Sub


    Public Sub DoActivate()
        Me.Activate()
    End Sub

    Private Sub frmMainRetailTouch_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Closing _PopupMenu whenever the form is activated keeps it from staying visible once
        ' focus returns to the form.
        If _PopupMenu.Visible Then
            _PopupMenu.Hide()
        End If
    End Sub

    Private Sub frmMainRetailTouch_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Does nothing until Load has set _bInit. After that, each time the form becomes visible
        ' with _nUIShowCustDlg = 1, the customer dialog button is clicked in code.
        If _bInit = False Then Exit Sub

        If Me.Visible = True Then
            If _nUIShowCustDlg = 1 Then
                btCstDlg.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes and releases the communication port if one is open, then sets _bExit; the result is
    ''' always True.
    ''' </summary>
    Public Function RunExit() As Boolean
        If _clsCommPort IsNot Nothing Then
            _clsCommPort.PortClose()
            _clsCommPort = Nothing
        End If
        _bExit = True
        Return True
    End Function

    ''' <summary>
    ''' Applies the current user's rights: each button is enabled only when its bit is set in
    ''' glUsrLevel. For example, if the LevelCanPayCash bit is clear, glUsrLevel And that bit gives
    ''' 0 and btCash is disabled. Then it starts the logout timer, shows the user name, resets the
    ''' dual screen and sets the default customer.
    ''' </summary>
    Public Sub PrepareShow()
        lbBarcodeError.Text = ""
        If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanOpenDrawer)) = 0 Then
            btOpenDrawer.Enabled = False
        Else
            btOpenDrawer.Enabled = True
        End If

        If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanPayCash)) = 0 Then
            btCash.Enabled = False
        Else
            btCash.Enabled = True
        End If

        ' When _bUseDiscountButton is True, btAddDiscount keeps whatever Enabled state it already
        ' has, whatever the user level.
        If _bUseDiscountButton = False Then
            If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanDoDiscountOverride)) = 0 Then
                btAddDiscount.Enabled = False
            Else
                btAddDiscount.Enabled = True
            End If
        End If

        If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanModifySellingPrice)) = 0 Then
            btEdit.Enabled = False
        Else
            btEdit.Enabled = True
        End If

        If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanViewSalesReport)) = 0 Then
            btRpt.Enabled = False
        Else
            btRpt.Enabled = True
        End If

        ' Invoice and knock-off depend on the same right, so both switch together.
        If (CType(glUsrLevel, enumUsrLevel) And CInt(enumUsrLevel.LevelCanDoSalesInvoice)) = 0 Then
            btInvoice.Enabled = False
            btKnockOff.Enabled = False
        Else
            btInvoice.Enabled = True
            btKnockOff.Enabled = True
        End If

        ' _bMultiPricing is recomputed on every call from the MultiPricing bit of gModuleType.
        If (CType(gModuleType, enumModuleType) And CInt(enumModuleType.MultiPricing)) = 0 Then
            _bMultiPricing = False
        Else
            _bMultiPricing = True
        End If

        ' The interval is multiplied by 1000 for the timer's milliseconds, e.g. 300 gives 300000.
        ' A value of zero or less leaves the timer unstarted here.
        If gnAutoLogoutInterval > 0 Then
            tmLogout.Interval = gnAutoLogoutInterval * 1000
            tmLogout.Start()
        End If

        lbLoginUser.Text = "" & glUsrName

        Me.Text = gszProjName & " - " & glUsrName

        If Not _gfDualScreen Is Nothing Then
            _gfDualScreen.ShowFullPic(False)
        End If

        If Not _gfDualScreen Is Nothing Then
            _gfDualScreen.ClearItem()
        End If
        ' Sets the cash customer and refreshes the order list; it returns early if the header row
        ' is not there yet.
        InitCust()
    End Sub

    ''' <summary>
    ''' Looks up the customer whose display name is CASH, taking the lowest cstid if several match.
    ''' It writes that id and name into the first order header row and keeps the id in _nCashCstid.
    ''' If no such customer exists, the header keeps its current customer; LVRefresh runs either
    ''' way.
    ''' </summary>
    Private Sub InitCust()
        If _dtOdrHdr.Rows.Count = 0 Then
            'Defense line, not suppose to happen
            Exit Sub
        End If
        Dim ds As New DataSet
        Dim szSQL As String = ""

        szSQL = "select top 1 cstid,cstDispName from TCst " & _
                " where cstDispName=N'CASH' order by cstid"
        mdSQLFillData(szSQL, ds, Nothing)

        If ds.Tables(0).Rows.Count > 0 Then
            _dtOdrHdr.Rows(0)("cstid") = ds.Tables(0).Rows(0)("cstid")
            _dtOdrHdr.Rows(0)("cstDispName") = ds.Tables(0).Rows(0)("cstDispName")

            _nCashCstid = CInt(ds.Tables(0).Rows(0)("cstid"))
        End If
        LVRefresh()
    End Sub

    ''' <summary>
    ''' Runs the one-time layout and data setup. The _bInit check lets a repeated Load only re-apply
    ''' the culture. The blank header row must be added before InitCust, which reads row 0.
    ''' </summary>
    Private Sub frmMainRetailTouch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmMainRetailTouch))

        If _bInit = True Then Exit Sub

        Me.SuspendLayout()
        ctlBtnAryItm._objParent = Me
        ctlBtnAryCat._objParent = Me

        ' btFormReturn is shrunk to 1x1 pixels and sent behind other controls, so it stays on the
        ' form while taking no visible space.
        btFormReturn.Left = 20
        btFormReturn.Top = 700
        btFormReturn.Height = 1
        btFormReturn.Width = 1
        btFormReturn.SendToBack()

        'GET DIMENSION OF FORM ELEMENTS
        Dim nCatRowHeight As Integer = CInt(mdVal(gnMenuMnRowHeight))
        Dim nItmRowHeight As Integer = CInt(mdVal(gnMenuMnRowHeight))

        InitVal()

        ' The three quantity buttons are stacked one under another, starting at the category
        ' panel's top.
        btQtyX1.Top = pnlCatMn.Top
        btQtyX2.Top = btQtyX1.Bottom
        btQtyX3.Top = btQtyX2.Bottom

        ' Without the DepositSelectItem module, the reference-number field is hidden and the order
        ' grid grows down to where that field ended, taking over its space.
        If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
            lbRefNo.Visible = True
            txtRefNo.Visible = True
        Else
            lbRefNo.Visible = False
            txtRefNo.Visible = False
            dgOrder.Height += (txtRefNo.Bottom - dgOrder.Bottom)
        End If


        ' A splitter width stored in the registry overrides the designer value. Any error while
        ' applying it is logged, and loading goes on.
        Dim szSplitWidth = mdRegGetString("TouchRetailSplitWidth", "")
        If szSplitWidth <> "" Then
            Try
                SplitContainer1.SplitterDistance = mdVal(szSplitWidth)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, False, False, "SET User define Splitter Width")
            End Try
        End If


        Dim szArray() As String

        ' Every control that can be placed in the command grid. Names in the arrangement list are
        ' matched against these controls' Name, and a name with no match here is skipped.
        Dim ctNormal() As Object = {btInvoice, tblpnlCmdCash, tblpnlCmdDel, btFinance, btCash, btEdit,
                                  btOpenDrawer,
                                  btDelRow, btMore, btQty, btAddDiscount, btPLU, btRpt,
                                  btKnockOff, btCstList, btExit, btOpenItem, _
                                  btDepositList, btDeposit, _
                                  btCheckBalance, btNewCust, _
                                  btPaidDebitCard, btReplaceCard, _
                                  btFind, btCstDlg, btOther, btDepositInvoice, btHoldBill, btStoItmInfo, btReleaseBill}
        Dim szCmdBtnArrange As String = ""

        ' A machine-wide CmdBtnArrange list replaces the built-in layout entirely. The default has
        ' 15 names: five fixed, then five slots chosen by module bits, then five closing names. In
        ' each slot DepositSelectItem wins over Invoicing, else the plain retail choice applies.
        If mdRegGetLocalMachineString("CmdBtnArrange", "") <> "" Then
            szCmdBtnArrange = mdRegGetLocalMachineString("CmdBtnArrange", "")
        Else
            szCmdBtnArrange = "btCash,btQty,btEdit,btAddDiscount,btDelRow"
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                szCmdBtnArrange &= ",btDepositInvoice"
            ElseIf (gModuleType And enumModuleType.Invoicing) <> 0 Then
                szCmdBtnArrange &= ",btInvoice"
            Else
                szCmdBtnArrange &= ",btOpenDrawer"
            End If
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                szCmdBtnArrange &= ",btDepositList"
            ElseIf (gModuleType And enumModuleType.Invoicing) <> 0 Then
                szCmdBtnArrange &= ",btKnockOff"
            Else
                ' For plain retail with _nUIShowCustDlg = 0, the default ends
                ' "btOpenDrawer,btCstList,btHoldBill,btReleaseBill,btStoItmInfo,btFinance,btRpt,btOpenItem,btMore,btExit".
                If _nUIShowCustDlg = 1 Then
                    szCmdBtnArrange &= ",btCstDlg"
                Else
                    szCmdBtnArrange &= ",btCstList"
                End If
            End If
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                szCmdBtnArrange &= ",btOpenDrawer"
            ElseIf (gModuleType And enumModuleType.Invoicing) <> 0 Then
                szCmdBtnArrange &= ",btOpenDrawer"
            Else
                szCmdBtnArrange &= ",btHoldBill"
            End If
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                szCmdBtnArrange &= ",btCstList"
            ElseIf (gModuleType And enumModuleType.Invoicing) <> 0 Then
                If _nUIShowCustDlg = 1 OrElse (gModuleType And enumModuleType.MemberPromotion) <> 0 Then
                    szCmdBtnArrange &= ",btCstDlg"
                Else
                    szCmdBtnArrange &= ",btCstList"
                End If
            Else
                szCmdBtnArrange &= ",btReleaseBill"
            End If
            If (gModuleType And enumModuleType.DepositSelectItem) <> 0 Then
                szCmdBtnArrange &= ",btStoItmInfo"
            ElseIf (gModuleType And enumModuleType.Invoicing) <> 0 Then
                szCmdBtnArrange &= ",btFind"
            Else
                szCmdBtnArrange &= ",btStoItmInfo"
            End If
            If (gModuleType And enumModuleType.Invoicing) <> 0 Then
                szCmdBtnArrange &= ",btFinance,btRpt,btStoItmInfo,btMore,btExit"
            Else
                szCmdBtnArrange &= ",btFinance,btRpt,btOpenItem,btMore,btExit"
            End If
        End If

        ' Shortcut key labels are appended to the button captions when the machine setting
        ' ShowShortCutKey is "1".
        If mdRegGetLocalMachineString("ShowShortCutKey", "0") = "1" Then
            btCash.Text &= " F1"
            btQty.Text &= " F2"
            btEdit.Text &= " F3"
            btAddDiscount.Text &= " F4"
            btDelRow.Text &= " F5"
            btOpenDrawer.Text &= " F6"
            btCstList.Text &= " F7"
            btFind.Text &= " F8"
            btFinance.Text &= " F9"
            btRpt.Text &= " F10"
            btMore.Text &= " F11"
            btExit.Text &= " F12"

        End If

        ' Empty entries from doubled or trailing commas are dropped; spaces are trimmed later,
        ' before matching.
        szArray = szCmdBtnArrange.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)

        ' The grid has five columns, so the list should have a multiple of five names; otherwise a
        ' warning is shown. RowCount counts only full rows, e.g. 17 names give 3.
        tblpnlCmd.ColumnCount = 5
        If szArray.Length Mod tblpnlCmd.ColumnCount <> 0 Then
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CommandButtonError", ""), MsgBoxStyle.OkOnly)
        End If
        tblpnlCmd.RowCount = szArray.Length \ tblpnlCmd.ColumnCount

        ' Three rows keep the designer height. With two rows the grid loses a quarter of its
        ' height, its top moves down by that amount and the category panel gains it. For example,
        ' a 200-pixel grid becomes 150 and the panel grows by 50. Any other row count only shows a
        ' warning.
        If tblpnlCmd.RowCount = 3 Then
        ElseIf tblpnlCmd.RowCount = 2 Then
            Dim nBtnHgt As Integer = CInt(tblpnlCmd.Height / 4)
            tblpnlCmd.Height -= nBtnHgt
            tblpnlCmd.Top += nBtnHgt
            pnlCatMn.Height += nBtnHgt
        Else
            dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "CommandButtonError", ""), MsgBoxStyle.OkOnly)
        End If

        For i As Integer = 0 To tblpnlCmd.ColumnCount - 1
            ' Equal percent weights make the five columns share the grid width evenly.
            tblpnlCmd.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Next

        'hide all button for insert later
        For i As Integer = 0 To ctNormal.Length - 1
            ctNormal(i).Visible = False
        Next

        For i As Integer = 0 To szArray.Length - 1
            ' Trimming lets the list have spaces after commas, e.g. "btCash, btQty".
            szArray(i) = szArray(i).Trim
        Next

        'set the visible in design 
        Dim nY As Integer = -1
        Dim nx As Integer = 0

        ' Names fill the grid left to right, five per row: index 7 gives row 1 (nY) and column 2
        ' (nx).
        For i As Integer = 0 To szArray.Length - 1
            If i Mod 5 = 0 Then
                nY += 1
                nx = 0
            Else
                nx += 1
            End If

            For j As Integer = 0 To ctNormal.Length - 1
                If ctNormal(j).Name = szArray(i) Then
                    ' Visible serves as the already-placed marker, since every candidate was
                    ' hidden above. A name listed twice fills only its first cell, and the later
                    ' cell stays empty.
                    If ctNormal(j).Visible = True Then Exit For
                    tblpnlCmd.Controls.Add(ctNormal(j), nx, nY)
                    ctNormal(j).Visible = True
                    ctNormal(j).Dock = DockStyle.Fill

                    Exit For
                End If
            Next

        Next

        ' Contains is a substring test on the raw list. When the cash or delete panel is listed,
        ' its button is moved into that panel's cell 0,0, and the button's right corners are set
        ' to 0.
        If szCmdBtnArrange.Contains("tblpnlCmdCash") Then
            tblpnlCmdCash.Dock = DockStyle.Fill
            tblpnlCmdCash.Controls.Add(btCash, 0, 0)
            btCash.Visible = True
            btCash.Corners.LowerRight = 0
            btCash.Corners.UpperRight = 0
            btCash.Dock = DockStyle.Fill
        End If
        If szCmdBtnArrange.Contains("tblpnlCmdDel") Then
            tblpnlCmdDel.Dock = DockStyle.Fill
            tblpnlCmdDel.Controls.Add(btDelRow, 0, 0)
            btDelRow.Visible = True
            btDelRow.Corners.LowerRight = 0
            btDelRow.Corners.UpperRight = 0
            btDelRow.Dock = DockStyle.Fill
        End If

        ' Right-aligns the command grid in pnlOdrList, so its Left works out to btDtlUp.Width plus
        ' 5.
        tblpnlCmd.Width = pnlOdrList.Width - btDtlUp.Width - 5

        tblpnlCmd.Left = pnlOdrList.Width - tblpnlCmd.Width
        pnlCatMn.Top = 0
        pnlCatMn.Left = btQtyX1.Width + 2
        pnlCatMn.Width = pnlOdrList.Width - btQtyX1.Width
        ' Simplifies to tblpnlCmd.Top - 3, so the category panel ends three pixels above the
        ' command grid, including any space freed for a two-row grid.
        pnlCatMn.Height = pnlOdrList.Height - (pnlOdrList.Height - (tblpnlCmd.Top - 3))

        ' With gbcatItmSwap, the category and item arrays both fill the parent's full height and
        ' overlap; MnCmbClear switches which one is visible. Otherwise categories take
        ' gnMenuCatRowNum rows of nCatRowHeight, e.g. 2 rows of 60 give 120 pixels, and items run
        ' from 3 pixels below them to the panel bottom.
        If gbcatItmSwap = True Then
            ctlBtnAryCat.Anchor = ctlBtnAryCat.Anchor Or System.Windows.Forms.AnchorStyles.Bottom
            ctlBtnAryCat.Top = 0
            ctlBtnAryCat.Height = ctlBtnAryCat.Parent.Height

            ctlBtnAryItm.Top = 0
            ctlBtnAryItm.Height = ctlBtnAryCat.Parent.Height
        Else
            ctlBtnAryCat.Height = nCatRowHeight * gnMenuCatRowNum

            ctlBtnAryItm.Top = ctlBtnAryCat.Bottom + 3
            ctlBtnAryItm.Height = pnlCatMn.Height - ctlBtnAryItm.Top
        End If


        ' Quantity buttons appear only when gbCombineOrderItem is set.
        btQtyX1.Visible = gbCombineOrderItem
        btQtyX2.Visible = gbCombineOrderItem
        btQtyX3.Visible = gbCombineOrderItem

        InitListStyle_Order(dgOrder, DataGridViewAutoSizeColumnsMode.None)

        InitListItem_StoCat()
        InitListItem_Order()
        InitItem()
        ' The dual screen grid shares the same DataSource, so both show the same rows. Header,
        ' visibility, width, format and alignment are copied column by column by index, which
        ' relies on both grids having the same column order.
        If Not _gfDualScreen Is Nothing Then
            InitListStyle_Order(_gfDualScreen.dgOrder, DataGridViewAutoSizeColumnsMode.Fill)

            _gfDualScreen.dgOrder.DataSource = dgOrder.DataSource
            For i As Integer = 0 To dgOrder.ColumnCount - 1
                _gfDualScreen.dgOrder.Columns(i).HeaderText = dgOrder.Columns(i).HeaderText
                _gfDualScreen.dgOrder.Columns(i).Visible = dgOrder.Columns(i).Visible
                _gfDualScreen.dgOrder.Columns(i).Width = dgOrder.Columns(i).Width
                _gfDualScreen.dgOrder.Columns(i).DefaultCellStyle.Format = dgOrder.Columns(i).DefaultCellStyle.Format
                _gfDualScreen.dgOrder.Columns(i).DefaultCellStyle.Alignment = dgOrder.Columns(i).DefaultCellStyle.Alignment

            Next

            With _gfDualScreen
                clsMain.DoLVWidth(.dgOrder)
            End With
        End If

        lbTotalTitle.Text = "Total (" & gszCurrencySymbol & ")"
        lbBalanceTitle.Text = "Balance (" & gszCurrencySymbol & ")"
        lbDepositTitle.Text = "Deposit (" & gszCurrencySymbol & ")"
        panelDeposit.Visible = False
        ' Once _bInit is set, VisibleChanged may act, and a later Load skips this setup.
        _bInit = True

        LVRefresh()

        tmClock.Start()

        ' The blank order header row that InitCust reads as row 0: id 0, order number -1, no time,
        ' zero amounts, and the current user as creator.
        Dim od As DataRow = _dtOdrHdr.NewRow
        od("odrhdrid") = 0
        od("odrhdrFinish") = 0
        od("odrhdrOrderNo") = -1
        od("odrhdrTime") = DBNull.Value
        od("odrhdrRowVer64") = 0
        od("odrhdrCreateUserDocid") = 0
        od("CreateUserName") = glUsrName
        od("cstDispName") = ""
        od("odrhdrBillUserDocid") = 0
        od("odrhdrPax") = 0
        od("cstid") = 0
        od("odrhdrPntBill") = 0
        od("BillUserName") = ""
        od("odrhdrMinusAmtBeforeTax") = 0
        od("odrhdrMinusAmtAfterTax") = 0
        od("odrhdrDiscountAmtBeforeTax") = 0
        od("odrhdrDiscountAmtAfterTax") = 0
        od("odrhdrDuration") = 0

        _dtOdrHdr.Rows.Add(od)
        Me.ResumeLayout(False)

        InitCust()
        ' When configured, the customer dialog opens straight after loading.
        If _nUIShowCustDlg = 1 Then
            btCstDlg.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Defines the category table columns that InitItem merges query rows into. It must run once,
    ''' before InitItem; calling it again would add columns whose names already exist, which
    ''' DataTable rejects.
    ''' </summary>
    Private Sub InitListItem_StoCat()
        Dim vw As DataView = New DataView(_dtStoCat)
        _dtStoCat.Columns.Add("stoitmCatid", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("ktnName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("DispName", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("mncatPrefix", Type.GetType("System.String"))
        _dtStoCat.Columns.Add("stoitmCatBackColor", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatForeColor", Type.GetType("System.Int32"))
        _dtStoCat.Columns.Add("stoitmCatTN", Type.GetType("System.Byte[]"))

        vw.AllowNew = False
    End Sub

    ''' <summary>
    ''' Runs one resource query. Its second result table fills _dtStoCat, keeping only the columns
    ''' already defined there, and its third fills _dtPmt, adding any columns it lacks. DispName,
    ''' the text later shown on category buttons, is copied from each category name before the
    ''' buttons are built.
    ''' </summary>
    Private Sub InitItem()
        Dim dsSto As New DataSet
        Dim szSQL As String = My.Resources.SQL_OdrMnItm_Cat
        mdSQLFillData(szSQL, dsSto, Nothing)

        _dtStoCat.Merge(dsSto.Tables(1), False, MissingSchemaAction.Ignore)
        _dtPmt.Merge(dsSto.Tables(2), False, MissingSchemaAction.Add)

        For i As Integer = 0 To _dtStoCat.Rows.Count - 1
            _dtStoCat.Rows(i)("DispName") = _dtStoCat.Rows(i)("stoitmCatName")
        Next

        LoadCatButton()

        _sizeWindow = Me.ClientSize
    End Sub

    ''' <summary>
    ''' Rebuilds the category array: first buttons for items that have no category, then one per
    ''' category, then the layout. btQtyX1 is set as both the reference and the source button of the
    ''' array's root.
    ''' </summary>
    Private Sub LoadCatButton()
        ctlBtnAryCat.Clear()

        ctlBtnAryCat._cParentBtItm._btFromBtn = btQtyX1
        ctlBtnAryCat._cParentBtItm._btRef = btQtyX1

        CreateCatButton(Nothing, 0)
        CreateCatButton(_dtStoCat, 0)

        ctlBtnAryCat.ArrangeBtn()
    End Sub

    ''' <summary>
    ''' With no table and parent 0, it queries active, unhidden items with no category and adds them
    ''' as item buttons. With a table and parent 0, it adds one category button per row. Each button
    ''' joins the root of ctlBtnAryCat, and "&amp;" is doubled so it shows literally rather than
    ''' marking a mnemonic key.
    ''' </summary>
    Private Sub CreateCatButton(ByVal dtRef As DataTable, _
                ByVal nParentId As Integer)
        Dim b As ctrlBtnAry.clsBtItm
        Dim szTmp As String = ""

        If dtRef Is Nothing And nParentId = 0 Then
            Dim dt As New DataTable
            Dim szSQL As String
            Dim szFilter2 As String = ""

            ' In the two no-inventory start-up types, only items with stoitmType 1 are listed.
            If gStartUpType = enumStartUpType.POS_RetailNoInventory _
            OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                szFilter2 = " AND stoitmType=1 "
            End If

            dt.Clear()
            szSQL = " SELECT * FROM VStoItmAccOrder WHERE (stoitmCatName IS NULL)" _
                    & " and stoitmActive=1 and stoitmHide=0 and ktnOpen=1 " & szFilter2 & " order by stoitmIndex " & vbCrLf
            mdSQLFillData(szSQL, dt, Nothing)

            For i As Integer = 0 To dt.Rows.Count - 1
                b = New ctrlBtnAry.clsBtItm
                b._nType = ctrlBtnAry.enumBtnType.MnItm
                szTmp = dt.Rows(i).Item("stoitmName")
                b._szText = szTmp.Replace("&", "&&")
                b._nID = dt.Rows(i).Item("stoitmid")
                b._nBackColor = dt.Rows(i).Item("stoitmBackColor")
                b._nForeColor = dt.Rows(i).Item("stoitmForeColor")
                b._bStoItm = True
                b._nSpCatid = 0

                ' A button gets an image only when the row has image bytes.
                If dt.Rows(i).Item("stoitmTN") IsNot DBNull.Value Then
                    b._imgButton = clsCommon.ConvertByteArrayToImage(CType(dt.Rows(i).Item("stoitmTN"), Byte()))
                End If

                b._cParentBtItm = Me.ctlBtnAryCat._cParentBtItm
                Me.ctlBtnAryCat._cParentBtItm.Add(b)
            Next
        ElseIf nParentId = 0 Then
            ' CatItemHide holds category names separated by "``|", and rows with a matching name
            ' are skipped. An empty setting hides nothing.
            Dim aCatItmHide() As String = Nothing
            Dim szhide = mdRegGetString("CatItemHide", "")
            If szhide <> "" Then
                aCatItmHide = szhide.Split(New String() {"``|"}, StringSplitOptions.RemoveEmptyEntries)
            End If

            For i As Integer = 0 To dtRef.Rows.Count - 1
                ' Tables with mnCatName keep only top-level rows (mncatParentid 0 or less) and
                ' check hidden names against mnCatName. Other tables check hidden names against
                ' stoitmCatName.
                If dtRef.Columns.Contains("mnCatName") Then
                    If dtRef.Rows(i).Item("mncatParentid") > 0 Then
                        Continue For
                    End If

                    If aCatItmHide IsNot Nothing Then
                        Dim bFound As Boolean = False
                        For j As Integer = 0 To aCatItmHide.Length - 1
                            If dtRef.Rows(i).Item("mnCatName") = aCatItmHide(j) Then
                                bFound = True
                                Exit For
                            End If
                        Next
                        If bFound = True Then
                            Continue For
                        End If
                    End If
                Else
                    If aCatItmHide IsNot Nothing Then
                        Dim bFound As Boolean = False
                        For j As Integer = 0 To aCatItmHide.Length - 1
                            If dtRef.Rows(i).Item("stoitmCatName") = aCatItmHide(j) Then
                                bFound = True
                                Exit For
                            End If
                        Next
                        If bFound = True Then
                            Continue For
                        End If
                    End If
                End If

                b = New ctrlBtnAry.clsBtItm
                b._nType = ctrlBtnAry.enumBtnType.Cat
                szTmp = dtRef.Rows(i).Item("DispName")
                b._szText = szTmp.Replace("&", "&&")

                ' Menu categories put their id in _nSpCatid and are not marked as store items.
                ' Store categories set _bStoItm and use _nSpCatid 0.
                If dtRef.Columns.Contains("mnCatName") Then
                    b._nID = dtRef.Rows(i).Item("mnCatid")
                    b._nBackColor = dtRef.Rows(i).Item("mncatBackColor")
                    b._nForeColor = dtRef.Rows(i).Item("mncatForeColor")
                    b._bStoItm = False
                    b._nSpCatid = dtRef.Rows(i).Item("mnCatid")
                    If dtRef.Rows(i).Item("mncatTN") IsNot DBNull.Value Then
                        b._imgButton = clsCommon.ConvertByteArrayToImage(CType(dtRef.Rows(i).Item("mncatTN"), Byte()))
                    End If
                ElseIf dtRef.Columns.Contains("stoitmCatName") Then
                    b._nID = dtRef.Rows(i).Item("stoitmCatid")
                    b._nBackColor = dtRef.Rows(i).Item("stoitmCatBackColor")
                    b._nForeColor = dtRef.Rows(i).Item("stoitmCatForeColor")
                    b._bStoItm = True
                    b._nSpCatid = 0
                    If dtRef.Rows(i).Item("stoitmCatTN") IsNot DBNull.Value Then
                        b._imgButton = clsCommon.ConvertByteArrayToImage(CType(dtRef.Rows(i).Item("stoitmCatTN"), Byte()))
                    End If
                End If

                b._cParentBtItm = ctlBtnAryCat._cParentBtItm
                ctlBtnAryCat._cParentBtItm.Add(b)
            Next
        ElseIf nParentId > 0 Then
        End If
    End Sub

    ''' <summary>
    ''' The sender's Tag holds its clsBtItm. Combo state is cleared first. A button with the
    ''' BitCatShortCut bit selects the item with id _nID directly; any other button loads that
    ''' category's items.
    ''' </summary>
    Public Sub MnCatClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim b As ctrlBtnAry.clsBtItm

        b = CType(sender.Tag, ctrlBtnAry.clsBtItm)
        MnCmbClear()

        If (b._nBtnBit And ctrlBtnAry.enumBtnBit.BitCatShortCut) <> 0 Then
            MnItmSel(b._nID, "", False, 0, 0, False)
        Else
            LoadMnItm(sender)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless _dtMnCmbOdrDtl exists. Both combo tables are disposed and set to
    ''' Nothing, so a second call returns at once. Then, in swap mode, categories are shown over
    ''' items again; otherwise the item array is emptied and laid out afresh.
    ''' </summary>
    Public Sub MnCmbClear()
        If _dtMnCmbOdrDtl Is Nothing Then Exit Sub
        _dtMnCmbOdrDtl.Dispose()
        _dtMnCmbOdrDtl = Nothing
        _dtMnCmb.Dispose()
        _dtMnCmb = Nothing
        If gbcatItmSwap = True Then
            ctlBtnAryCat.Visible = True
            ctlBtnAryItm.Visible = False
        Else
            ctlBtnAryItm.Clear()
            ctlBtnAryItm.ArrangeBtn()
        End If
    End Sub


End Class
#End If
