' Builds and handles the touch-screen menu for the retail order form. Clicking a category button
' loads that category's contents into the item button array: either menu items with active
' sub-categories, or sellable stock items. Clicking those buttons returns to the category view,
' handles Back and Skip while a combo (`_dtMnCmb`) is open, or passes a stock item to `MnItmSel`.
' When `gbcatItmSwap` is set, the two button arrays take turns being visible. The class also
' styles the order grid, hides the form on close unless `_bExit` is set, and sends stray
' keystrokes to the barcode box.
Partial Public Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    Private Sub LoadMnItm(ByVal sender As Object)
        ' The clicked button's Tag holds a `clsBtItm`, and its `_bStoItm` flag decides whether the
        ' menu tables or the stock table are queried.
        Dim bStoItm As Boolean = DirectCast(sender.Tag, ctrlBtnAry.clsBtItm)._bStoItm
        Dim nMnCatid As Integer = DirectCast(sender.Tag, ctrlBtnAry.clsBtItm)._nID
        Dim nSpCatid As Integer = DirectCast(sender.Tag, ctrlBtnAry.clsBtItm)._nSpCatid

        Dim dtList As New DataTable 'order list
        Dim dtCat As DataTable = Nothing

        Dim szSQL As String
        Dim bdst As New DataSet
        If bStoItm = 0 Then
            ' Both SELECT statements go in one batch, so `bdst` gets two tables: table 0 holds the
            ' category's visible menu items and table 1 holds its active child categories.
            szSQL = " Select * from VMapCatItmOrder where mncatid=" & nMnCatid & " and mnitmActive<>0  and mnitmHide=0 Order by mnitmSortOrder"
            szSQL = szSQL & " Select * from VMnCatOrder where mncatParentid=" & nMnCatid & " and mncatActive<>0 Order by mncatIndex"
            mdSqlComm.mdSQLFillData(szSQL, bdst, Nothing)
            dtList.Merge(bdst.Tables(0))
            dtCat = bdst.Tables(1).Copy

            ' The method returns before `ctlBtnAryItm.Clear()` when nothing is found, so the
            ' buttons already shown stay in place.
            If dtList.Rows.Count = 0 AndAlso dtCat.Rows.Count = 0 Then
                Exit Sub
            End If
        Else
            Dim szOp As String = ""
            ' In the two no-inventory startup types, the extra filter keeps only rows where
            ' `stoitmType=1`.
            If mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailNoInventory _
               OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreenNoInventory Then
                szOp = " and stoitmType=1"
            End If

            szSQL = " Select * from VStoItmAccOrder where  stoitmActive=1 and stoitmCanSell=1 and  ktnOpen=1 and stoitmHide=0 and stoitmCatid=" & nMnCatid & szOp & "  Order by stoitmIndex "
            mdSqlComm.mdSQLFillData(szSQL, dtList, Nothing)
            ' If there are no stock rows, the method returns before clearing, just as the menu
            ' branch does.
            If dtList.Rows.Count = 0 Then
                Exit Sub
            End If
        End If

        Dim parentBt As Button = CType(sender, Button)
        ' The array is cleared first, and the clicked button is recorded on the shared parent,
        ' which every new button below points to.
        ctlBtnAryItm.Clear()
        ctlBtnAryItm._cParentBtItm._btFromBtn = CType(sender, Button)
        ctlBtnAryItm._cParentBtItm._btRef = Me.btQtyX1

        ' In swap mode the Back button comes first, with `_nID` and `_nSpCatid` both 0.
        ' `MnItmClick` tests for exactly these values to show the category array again.
        If gbcatItmSwap Then
            Dim btm As New ctrlBtnAry.clsBtItm
            btm._nType = ctrlBtnAry.enumBtnType.MnItm
            btm._szText = "Back"
            btm._nID = 0
            btm._bStoItm = False
            btm._nSpCatid = 0
            btm._ktnid = 0
            btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitBack
            btm._cParentBtItm = ctlBtnAryItm._cParentBtItm
            ctlBtnAryItm._cParentBtItm.Add(btm)
        End If

        ' `dtCat` stays Nothing in the stock branch, so sub-category buttons are added only for
        ' menu categories, and always ahead of the item buttons.
        If dtCat IsNot Nothing Then
            For i As Integer = 0 To dtCat.Rows.Count - 1
                Dim btm As New ctrlBtnAry.clsBtItm
                btm._nType = ctrlBtnAry.enumBtnType.Cat
                Dim szName As String = dtCat.Rows(i).Item("mncatName")
                ' Each `&` is doubled so the button shows a literal ampersand instead of treating
                ' it as a mnemonic marker. For example, "Fish & Chips" becomes "Fish && Chips".
                btm._szText = szName.Replace("&", "&&")

                btm._nID = dtCat.Rows(i).Item("mncatid")
                btm._bStoItm = 0
                ' A sub-category button passes on the clicked button's `nSpCatid`, while item
                ' buttons get the clicked category's own id (`nMnCatid`).
                btm._nSpCatid = nSpCatid
                btm._ktnid = dtCat.Rows(i).Item("ktnid")

                btm._nBackColor = dtCat.Rows(i).Item("mncatBackColor")
                btm._nForeColor = dtCat.Rows(i).Item("mncatForeColor")
                ' A thumbnail is converted only when the column is not DBNull; otherwise the
                ' button has no image.
                If dtCat.Rows(i).Item("mncatTN") IsNot DBNull.Value Then
                    btm._imgButton = clsCommon.ConvertByteArrayToImage(dtCat.Rows(i).Item("mncatTN"))
                End If

                btm._cParentBtItm = ctlBtnAryItm._cParentBtItm

                ctlBtnAryItm._cParentBtItm.Add(btm)
            Next
        End If

        For i As Integer = 0 To dtList.Rows.Count - 1
            Dim btm As New ctrlBtnAry.clsBtItm
            btm._nType = ctrlBtnAry.enumBtnType.MnItm

            If bStoItm = 0 Then
                Dim szName As String = dtList.Rows(i).Item("mnitmName")
                btm._szText = szName.Replace("&", "&&")
                btm._nID = dtList.Rows(i).Item("mnitmid")
                btm._bStoItm = 0
                btm._nSpCatid = nMnCatid
                btm._ktnid = dtList.Rows(i).Item("ktnid")

                btm._nBackColor = dtList.Rows(i).Item("mnitmBackColor")
                btm._nForeColor = dtList.Rows(i).Item("mnitmForeColor")

                If dtList.Rows(i).Item("mnitmTN") IsNot DBNull.Value Then
                    btm._imgButton = clsCommon.ConvertByteArrayToImage(dtList.Rows(i).Item("mnitmTN"))
                End If
            Else
                Dim szName As String = dtList.Rows(i).Item("stoitmName")
                btm._szText = szName.Replace("&", "&&")
                btm._nID = dtList.Rows(i).Item("stoitmid")
                btm._bStoItm = 1
                btm._nSpCatid = nMnCatid
                btm._ktnid = dtList.Rows(i).Item("ktnid")

                btm._nBackColor = dtList.Rows(i).Item("stoitmBackColor")
                btm._nForeColor = dtList.Rows(i).Item("stoitmForeColor")

                If dtList.Rows(i).Item("stoitmTN") IsNot DBNull.Value Then
                    btm._imgButton = clsCommon.ConvertByteArrayToImage(dtList.Rows(i).Item("stoitmTN"))
                End If
            End If

            btm._cParentBtItm = ctlBtnAryItm._cParentBtItm

            ctlBtnAryItm._cParentBtItm.Add(btm)
        Next
        ' Layout runs once, after all Back, category and item buttons have been added.
        ctlBtnAryItm.ArrangeBtn()

        ' In swap mode the item array replaces the category array until Back or an item click
        ' restores it.
        If gbcatItmSwap Then
            ctlBtnAryCat.Visible = False
            ctlBtnAryItm.Visible = True
        End If
    End Sub
    Sub MnItmClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Clicks are ignored until `_bInit` is nonzero, and also (next check) once the order
        ' header is marked finished.
        If _bInit = 0 Then Exit Sub
        Dim btm As ctrlBtnAry.clsBtItm = DirectCast(sender.Tag, ctrlBtnAry.clsBtItm)
        Dim clsPrtBtItm As ctrlBtnAry.clsParentBtItm = btm._cParentBtItm

        If _dtOdrHdr.Rows(0).Item("odrhdrFinish") = True Then
            Exit Sub
        End If

        If _dtMnCmb Is Nothing Then
            ' The Back test needs swap mode and the zero id values set in `LoadMnItm`. With a
            ' combo open, every branch below exits, so no item is selected.
            If btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitBack AndAlso
                        gbcatItmSwap = True AndAlso btm._nID = 0 AndAlso btm._nSpCatid = 0 Then
                ctlBtnAryCat.Visible = True
                ctlBtnAryItm.Visible = False
                Exit Sub
            ElseIf btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitSkip Then
            End If
        Else
            If btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitBack Then
                MnCmbClear()
                Exit Sub
            ElseIf btm._nBtnBit = ctrlBtnAry.enumBtnBit.BitSkip Then
                Exit Sub
            End If
            Exit Sub
        End If

        ' Only stock-item buttons reach `MnItmSel`. A menu-item click only restores the category
        ' view when swap mode is on.
        If btm._bStoItm Then
            MnItmSel(btm._nID, "", False, 0, 0, False)
        End If

        If gbcatItmSwap Then
            ctlBtnAryCat.Visible = True
            ctlBtnAryItm.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Sets up the order grid for touch use: full-row single selection, wrapped text, rows that
    ''' size to their content with a 40-pixel minimum, and no adding or deleting of rows by the
    ''' user.
    ''' </summary>
    Private Sub InitListStyle_Order(ByVal dgLV As DataGridView, _
    Optional ByVal AutoSizeColumnsMode As DataGridViewAutoSizeColumnsMode = _
    DataGridViewAutoSizeColumnsMode.None)
        dgLV.AutoSizeColumnsMode = AutoSizeColumnsMode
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
        dgLV.RowTemplate.MinimumHeight = 40
        dgLV.ColumnHeadersVisible = True
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        ' The grid font is 5 points larger than the global order-list size. For example, a setting
        ' of 12 gives 17 pt.
        dgLV.Font = New System.Drawing.Font(gszFontName, gnOrderListFontSize + 5, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub
    Private Sub frmMainRetailTouch_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unless `_bExit` is nonzero, the close is cancelled: the login form is shown again and
        ' this form is only hidden.
        If _bExit = 0 Then
            Dim _frmLogin As frmOrder_Login = fMain
            _frmLogin.DoVisible()
            Me.Visible = False
            e.Cancel = True
        End If

        ' The extra-info dialog is closed and disposed whether or not the close went ahead.
        If _dlgItmExtraInfo IsNot Nothing Then
            _dlgItmExtraInfo.Close()
            _dlgItmExtraInfo.Dispose()
        End If
    End Sub
    Private Sub dlgBarcode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' While a grid cell is being edited, keystrokes stay with the editor.
        If dgOrder.EditingControl IsNot Nothing Then
            Exit Sub
        End If

        ' Any keystroke clears the previous barcode error message.
        lbBarcodeError.Text = ""
        If Not Me.ActiveControl.Equals(txtBarcode) Then
            ' Keys typed into `txtRefNo` inside `SplitContainer1` are left alone. Any other
            ' control that is not `txtBarcode` has its keys redirected into the barcode box.
            If Me.ActiveControl.Equals(SplitContainer1) AndAlso DirectCast(Me.ActiveControl, SplitContainer).ActiveControl.Equals(txtRefNo) Then
            Else
                ' Backspace removes the last character, and does nothing when the box is already
                ' empty.
                If e.KeyChar = (Chr(8)) Then
                    If txtBarcode.Text.Length = 0 Then
                        Exit Sub
                    End If
                    txtBarcode.Text = txtBarcode.Text.Substring(0, txtBarcode.Text.Length - 1)
                ElseIf e.KeyChar = (Chr(13)) Then
                    ' Enter is not appended to the barcode text.
                    Exit Sub
                Else
                    ' Any other character is appended at the end and the caret moves after it. For
                    ' example, "12" plus "3" gives "123" with `SelectionStart` at 3.
                    txtBarcode.Focus()
                    txtBarcode.SelectedText = ""
                    txtBarcode.Text += e.KeyChar
                    txtBarcode.SelectionStart = txtBarcode.Text.Length
                End If
            End If
        End If
    End Sub
End Class
