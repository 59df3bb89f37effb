''' <summary>
''' Lets the user pick the child items of a combo menu item, and returns OK only when every group's
''' selection rules are met. The caller sets _nMnItmID and _bTakeAway before showing the form. Load
''' then reads the combo rows, the children's default prices and the parent's default price, and
''' builds _lstCmbGrp as a list of groups, each holding its items in _cBtItm. ArrangeGrpBtn draws
''' one button per group, and ArrangeBtn shows the item controls of the chosen group and records it
''' in _nCurrentIndex. DoRefresh runs after item changes; it enforces the current group's limits,
''' spreads its free quantity and updates the totals, and OK checks the _bErr flags it leaves.
''' </summary>
Public Class frmOrder_Combo
    Public _nMnItmID As Integer = 0
    Public _bTakeAway As Boolean
    Public _lstCmbGrp As New List(Of clsBtCmbGrp)
    ''' <summary>
    ''' Position in _lstCmbGrp of the group whose items are shown; DoRefresh validates only this
    ''' group.
    ''' </summary>
    Dim _nCurrentIndex As Integer = 0
    ''' <summary>
    ''' Default price of the parent item, used as the base of the total in DoRefresh.
    ''' </summary>
    Dim _decParentPrice As Decimal = 0
    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        Dim szErr As String = ""
        ' Groups are checked in list order, so two failing groups A and B give "A/B not yet
        ' select.".
        For i As Integer = 0 To _lstCmbGrp.Count - 1
            If _lstCmbGrp(i)._bErr Then
                If szErr <> "" Then
                    szErr += "/"
                End If
                szErr += _lstCmbGrp(i)._szText
            End If
        Next
        If szErr <> "" Then
            lbErr.Text = szErr + " not yet select."
        Else
            ' Reached only when no group has _bErr set.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub frmOrder_Combo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbMsg.Text = ""
        DisplayDetail()

    End Sub
    Private Sub DisplayDetail()
        Dim ds As New DataSet
        Dim szSQL As String = ""
        ' Three result sets in one batch: table 0 holds the combo rows ordered by group then
        ' position, table 1 the children's default prices, and table 2 the parent's default price
        ' row. The code below reads them by position, so the statement order must stay.
        szSQL += " SELECT VMapMnCmb.*, TMnStoImg.mnstoimgTN FROM VMapMnCmb LEFT JOIN TMnStoImg ON VMapMnCmb.mnitmid=TMnStoImg.mnitmid WHERE mncmbParentid=" & _nMnItmID & " ORDER BY mncmbChildGrp, mncmbChildIndex " & vbCrLf
        szSQL += " SELECT * FROM VMapItmPrice WHERE mnitmid IN (SELECT mncmbChildid FROM TMnCmb WHERE mncmbParentid=" & _nMnItmID & ") AND mapItmPriceDefault=1  " & vbCrLf
        szSQL += " SELECT * FROM VMnItemList WHERE mnitmid=" & _nMnItmID & " AND mapItmPriceDefault=1 " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' The parent needs a default price row; Rows(0) throws if table 2 is empty.
        _decParentPrice = mdUtil.mdVal(ds.Tables(2).Rows(0).Item("mapItmPricePrice"))

        Dim nCurrGrp As Integer = 0
        Dim ctrlCmbGrp As New clsBtCmbGrp
        Dim nIndex As Integer = 1
        For nRow As Integer = 0 To ds.Tables(0).Rows.Count - 1
            Dim dr As DataRow = ds.Tables(0).Rows(nRow)
            ' Rows arrive sorted by group, so a changed group number marks a new group. Item
            ' numbering restarts at 0 there, so each item's _nIndex equals its position in
            ' _cBtItm, which DoRefresh relies on when indexing by nIndex.
            If dr.Item("mncmbChildGrp") <> nCurrGrp Then
                nCurrGrp = dr.Item("mncmbChildGrp")
                nIndex = 0

                Dim cmbgrptmp As New clsBtCmbGrp
                cmbgrptmp._nIndex = dr.Item("mncmbChildGrp")
                cmbgrptmp._nID = dr.Item("mncmbChildGrp")
                cmbgrptmp._szText = If(dr.Item("mncmbName") = "", "Combo " & dr.Item("mncmbChildGrp").ToString, dr.Item("mncmbName"))
                cmbgrptmp._szCmbDesp = dr.Item("mncmbDesp")
                cmbgrptmp._nMinSel = dr.Item("mncmbMinSel")
                cmbgrptmp._nMaxSel = dr.Item("mncmbMaxSel")
                cmbgrptmp._nFreeQty = dr.Item("mncmbFreeQty")
                ' A group with a nonzero minimum starts in error, so OK is refused until that
                ' group has been opened and filled.
                cmbgrptmp._bErr = If(dr.Item("mncmbMinSel") = 0, False, True)
                cmbgrptmp._bSel = False
                cmbgrptmp._nForeColor = 0
                cmbgrptmp._nBackColor = 0
                cmbgrptmp._imgButton = If(dr.Item("mncmbTN") = "", Nothing, clsCommon.ConvertBase64ToImage(dr.Item("mncmbTN")))
                cmbgrptmp._cBtItm = New List(Of clsBtCmbGrp)
                ctrlCmbGrp = cmbgrptmp
            End If


            ' Finds this child's default price. With no row the price is 0 and the name is empty,
            ' and a UseRate price type is stored as -1000.
            Dim drPrice As DataRow() = ds.Tables(1).Select("mnitmid=" & dr.Item("mnitmid"))
            Dim decItmPrice As Decimal
            Dim szItmPriceName As String
            If drPrice.Length = 0 Then : decItmPrice = 0 : szItmPriceName = ""
            Else
                If drPrice(0).Item("mapItmPriceType") = mdConst.enumMnItmPriceType.UseRate Then : decItmPrice = -1000 : szItmPriceName = ""
                Else : decItmPrice = drPrice(0).Item("mapItmPricePrice") : szItmPriceName = drPrice(0).Item("mnPriceName")
                End If
            End If

            With ctrlCmbGrp._cBtItm
                Dim cmbiteamtmp As New clsBtCmbGrp
                cmbiteamtmp._nIndex = nIndex
                cmbiteamtmp._nID = dr.Item("mnitmid")
                cmbiteamtmp._nKtnID = 0
                cmbiteamtmp._szText = dr.Item("mncmbName")
                cmbiteamtmp._nMinSel = dr.Item("mncmbMinSel")
                cmbiteamtmp._nMaxSel = dr.Item("mncmbMaxSel")
                cmbiteamtmp._nFreeQty = dr.Item("mncmbFreeQty")
                cmbiteamtmp._bErr = False
                cmbiteamtmp._bSel = False
                cmbiteamtmp._nForeColor = dr.Item("mnitmForeColor")
                cmbiteamtmp._nBackColor = dr.Item("mnitmBackColor")
                cmbiteamtmp._imgButton = If(dr.Item("mnstoimgTN") Is DBNull.Value, Nothing, clsCommon.ConvertByteArrayToImage(dr.Item("mnstoimgTN")))
                cmbiteamtmp._szDesp1 = dr.Item("mnitmName")
                cmbiteamtmp._szDesp2 = ""
                cmbiteamtmp._szDesp3 = szItmPriceName
                cmbiteamtmp._bTakeAway = _bTakeAway
                cmbiteamtmp._bNoSend = False
                cmbiteamtmp._decQty = 0
                cmbiteamtmp._decPrice = decItmPrice
                cmbiteamtmp._decPropAmt = 0
                ' Quantity starts at 0, so the line amount starts at 0.
                cmbiteamtmp._decLineAmt = cmbiteamtmp._decQty * cmbiteamtmp._decPrice
                cmbiteamtmp._decFreeItem = 0
                .Add(cmbiteamtmp)

            End With
            nIndex += 1
            ' The group is added once, on its last row: either the table's last row, or the next
            ' row belongs to another group.
            If nRow + 1 = ds.Tables(0).Rows.Count OrElse ds.Tables(0).Rows(nRow + 1).Item("mncmbChildGrp") <> nCurrGrp Then
                _lstCmbGrp.Add(ctrlCmbGrp)
            End If
        Next

        ArrangeGrpBtn()

    End Sub
    Private Sub ArrangeGrpBtn()
        If _lstCmbGrp.Count = 0 Then
            Exit Sub
        End If
        pnlCmbGrp.Controls.Clear()
        Dim btn As Button
        ' Font size comes from the local machine registry value CmbFontSize, and is 12 when that
        ' value is absent.
        Dim nFontSize As Integer = mdRegistry.mdRegGetLocalMachineString("CmbFontSize", 12)
        Dim nDefWidth As Integer = pnlCmbGrp.Width - 18
        ' Height is also taken from the panel width, so group buttons are square and stacked in
        ' one column, each nDefheight below the last.
        Dim nDefheight As Integer = pnlCmbGrp.Width - 18
        Dim nLeft As Integer = 1
        Dim nTop As Decimal = 1
        For i As Integer = 0 To _lstCmbGrp.Count - 1
            btn = New Button
            btn.Top = nTop
            btn.Left = nLeft + 1
            btn.Width = nDefWidth - 2
            btn.Height = nDefheight - 2
            btn.FlatStyle = FlatStyle.Standard
            btn.Font = New Font(mdConst.gszFontName, nFontSize, FontStyle.Bold)
            btn.TextAlign = ContentAlignment.BottomCenter
            btn.Text = _lstCmbGrp(i)._szText
            btn.Tag = _lstCmbGrp(i)._nID
            btn.BackgroundImageLayout = ImageLayout.Stretch
            ' A color of 0 means none is set. Groups built in DisplayDetail always have 0, so they
            ' get white text on dark slate gray.
            If _lstCmbGrp(i)._nForeColor <> 0 Then : btn.ForeColor = Color.FromArgb(_lstCmbGrp(i)._nForeColor)
            Else : btn.ForeColor = Color.White
            End If
            If _lstCmbGrp(i)._nBackColor <> 0 Then : btn.BackColor = Color.FromArgb(_lstCmbGrp(i)._nBackColor)
            Else : btn.BackColor = Color.DarkSlateGray

            End If
            If _lstCmbGrp(i)._imgButton IsNot Nothing Then
                btn.BackgroundImage = _lstCmbGrp(i)._imgButton
                ' An image switches the layout from Stretch to Zoom, so the image keeps its aspect
                ' ratio.
                btn.BackgroundImageLayout = ImageLayout.Zoom
            End If
            AddHandler btn.Click, AddressOf CmbGrpClick
            ' The button is kept on its group so the first group can be opened through it below.
            _lstCmbGrp(i)._btBtn = btn
            pnlCmbGrp.Controls.Add(btn)

            nTop += nDefheight

        Next
        ' Opening the first group fills the item panel and sets _nCurrentIndex before the user
        ' does anything.
        ArrangeBtn(_lstCmbGrp(0)._btBtn)
    End Sub
    Private Sub CmbGrpClick(ByVal sender As Object, ByVal e As System.EventArgs)

        ArrangeBtn(sender)

    End Sub
    Private Sub ArrangeBtn(ByVal sender As Object)
        ' The sender's Tag holds the group's _nID. If no group matches, nCurrIndex stays 0 and the
        ' first group is shown.
        Dim nBtn As Integer = sender.Tag
        Dim nCurrIndex As Integer = 0
        For i As Integer = 0 To _lstCmbGrp.Count - 1
            If _lstCmbGrp(i)._nID = nBtn Then
                nCurrIndex = i
                Exit For
            End If
        Next
        ' Old item controls are unhooked from DoRefresh and disposed before the panel is cleared,
        ' so a discarded control cannot trigger a refresh against the newly shown group.
        For Each ctrlOld As ctrlCmbItem In pnlCmbItem.Controls.OfType(Of ctrlCmbItem)().ToList()
            RemoveHandler ctrlOld.OnChanged, AddressOf DoRefresh
            ctrlOld.Dispose()
        Next
        pnlCmbItem.Controls.Clear()
        _nCurrentIndex = nCurrIndex
        lbMsg.Text = _lstCmbGrp(nCurrIndex)._szCmbDesp
        lbErr.Text = ""

        Dim ctrlCmbItm As ctrlCmbItem
        Dim nFontSize As Integer = mdRegistry.mdRegGetLocalMachineString("CmbFontSize", 12)
        Dim nDefWidth As Integer = pnlCmbItem.Width - 18
        ' Item rows are 124 pixels apart and each control is 120 high, leaving a 4-pixel gap.
        Dim nDefheight As Integer = 1 + 123
        Dim nLeft As Integer = 1
        Dim nTop As Decimal = 1

        For i As Integer = 0 To _lstCmbGrp(nCurrIndex)._cBtItm.Count - 1
            ctrlCmbItm = New ctrlCmbItem
            ctrlCmbItm.Top = nTop
            ctrlCmbItm.Left = nLeft + 1
            ctrlCmbItm.Width = nDefWidth - 2
            ctrlCmbItm.Height = nDefheight - 4

            ctrlCmbItm.ForeColor = Color.WhiteSmoke

            ' The item is handed to the control and the control is stored back on the item, so
            ' DoRefresh can reach it through _ctrlCmbItem to call CardRefresh.
            ctrlCmbItm._cCmbItm = _lstCmbGrp(nCurrIndex)._cBtItm(i)
            AddHandler ctrlCmbItm.OnChanged, AddressOf DoRefresh

            _lstCmbGrp(nCurrIndex)._cBtItm(i)._ctrlCmbItem = ctrlCmbItm
            pnlCmbItem.Controls.Add(ctrlCmbItm)
            nTop += nDefheight

        Next
        ' Validates the new group at once, setting its _bErr and the labels; index 0 only matters
        ' if the group is already over its maximum.
        DoRefresh(Nothing, Nothing, 0)

    End Sub
    ''' <summary>
    ''' nIndex is the position, in the current group's _cBtItm, of the item that changed; only that
    ''' item is cut back when the maximum is exceeded.
    ''' </summary>
    Private Sub DoRefresh(ByVal sender As Object, ByVal e As System.EventArgs, ByVal nIndex As Integer)
        Dim szErr As String = ""
        Dim decSubQty As Decimal = _lstCmbGrp(_nCurrentIndex)._cBtItm.Sum(Function(x) x._decQty)
        _lstCmbGrp(_nCurrentIndex)._bErr = False
        ' Over the maximum, only the changed item is reduced, to what the other items leave free.
        ' Example: max 3, others total 2, changed item set to 3 gives a sum of 5, so the changed
        ' item becomes 3 - 2 = 1; had the others already totalled 3, it would become 0.
        If _lstCmbGrp(_nCurrentIndex)._nMaxSel < decSubQty Then
            szErr += String.Format("Cannot over {0} Qty. ", _lstCmbGrp(_nCurrentIndex)._nMaxSel)
            Dim decTempQty As Decimal = 0
            For i As Integer = 0 To _lstCmbGrp(_nCurrentIndex)._cBtItm.Count - 1
                If _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._nIndex <> nIndex Then
                    decTempQty += _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decQty
                End If
            Next
            If _lstCmbGrp(_nCurrentIndex)._nMaxSel - decTempQty > 0 Then
                _lstCmbGrp(_nCurrentIndex)._cBtItm(nIndex)._decQty = _lstCmbGrp(_nCurrentIndex)._nMaxSel - decTempQty

            Else
                _lstCmbGrp(_nCurrentIndex)._cBtItm(nIndex)._decQty = 0
            End If

        End If
        ' Free quantity goes to the cheapest selected items first, so items stored at -1000 come
        ' before all others. Example: free qty 2 and items priced 5, 10 and 20, each with qty 1.
        ' The 5 item gets 1 free, leaving 1; the 10 item gets the last 1; the 20 item stays
        ' charged. Fully free items are skipped, and the loop stops when no candidate remains,
        ' even if free quantity is left.
        If decSubQty > 0 AndAlso _lstCmbGrp(_nCurrentIndex)._nFreeQty > 0 Then
            ' Rearrange Free Item
            Dim nFreeQty As Integer = _lstCmbGrp(_nCurrentIndex)._nFreeQty
            For i As Integer = 0 To _lstCmbGrp(_nCurrentIndex)._cBtItm.Count - 1
                _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decFreeItem = 0
            Next
            Do
                Dim decPrice As Decimal = Decimal.MaxValue
                Dim nItem As Decimal = -1
                For i As Integer = 0 To _lstCmbGrp(_nCurrentIndex)._cBtItm.Count - 1
                    If _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decQty > 0 AndAlso _
                            _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decQty <> _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decFreeItem _
                            AndAlso _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decPrice < decPrice Then
                        decPrice = _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._decPrice
                        nItem = i
                    End If
                Next
                If nItem < 0 Then Exit Do
                If nFreeQty > _lstCmbGrp(_nCurrentIndex)._cBtItm(nItem)._decQty Then
                    _lstCmbGrp(_nCurrentIndex)._cBtItm(nItem)._decFreeItem = _lstCmbGrp(_nCurrentIndex)._cBtItm(nItem)._decQty
                    nFreeQty -= _lstCmbGrp(_nCurrentIndex)._cBtItm(nItem)._decQty
                Else
                    _lstCmbGrp(_nCurrentIndex)._cBtItm(nItem)._decFreeItem = nFreeQty
                    nFreeQty = 0
                End If
            Loop Until nFreeQty = 0
        End If

        ' decSubQty was summed before any cut-back, so the minimum is checked against the quantity
        ' as entered.
        If _lstCmbGrp(_nCurrentIndex)._nMinSel > decSubQty Then
            szErr += String.Format("Atleast choose {0} Qty. ", _lstCmbGrp(_nCurrentIndex)._nMinSel)
            _lstCmbGrp(_nCurrentIndex)._bErr = True
        End If


        ' Every card in the group is redrawn, because the free quantities can change items other
        ' than the one edited.
        For i As Integer = 0 To _lstCmbGrp(_nCurrentIndex)._cBtItm.Count - 1
            _lstCmbGrp(_nCurrentIndex)._cBtItm(i)._ctrlCmbItem.CardRefresh()
        Next
        Dim decSubTotal As Decimal = 0
        Dim decQty As Decimal = 0
        ' The total covers every group, not only the current one: the parent price plus each
        ' item's _decLineAmt as stored on the item objects.
        decSubTotal = _decParentPrice
        For i As Integer = 0 To _lstCmbGrp.Count - 1
            For j As Integer = 0 To _lstCmbGrp(i)._cBtItm.Count - 1
                decQty += _lstCmbGrp(i)._cBtItm(j)._decQty
                decSubTotal += _lstCmbGrp(i)._cBtItm(j)._decLineAmt
            Next
        Next
        lbErr.Text = szErr
        ' Example: quantities 1 and 2.5 show as "Selected : 3.5".
        lbSubQty.Text = "Selected : " & decQty.ToString("##0.####")
        lbSubTotal.Text = "Total Amount : " & decSubTotal.ToString(mdConst.gszCurrencyFormat)
    End Sub
End Class
