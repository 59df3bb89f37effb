' Lets the user edit one order line's name, price, modifiers and take-away/no-send flags in a
' modal dialog, with the results handed back through public fields. Load first calls DispDetail,
' which reads the item, its price map, modifier map and category, and sets the price mode and
' price buttons. LoadProp then lays out one button per modifier row, and PropBtnInit marks the
' modifiers already in _szPropCode. Modifier clicks, long presses through tmPropKeyPress, and the
' add-modifier dialog all edit _szPropCode through clsCommon and then call CalPrice. OK compares
' the edited state with the entry values and returns OK or Cancel.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports System.Windows.Forms


Public Class dlgOrder_Prop
    ''' <summary>
    ''' Holds the modifier rows merged from the third result table in DispDetail. LoadProp builds
    ''' one button per row, so DispDetail has to run first.
    ''' </summary>
    Private _dtItmProp As New DataTable
    Private lcdtList As New DataTable
    Private lstMapID As New List(Of Integer)
    ''' <summary>
    ''' Set to True only at the end of Load, so code that checks it can ignore events raised while
    ''' the dialog is still being built.
    ''' </summary>
    Private _bInit As Boolean = False
    ''' <summary>
    ''' Kept in layout order. AddNewPropBtn places each new button after the last entry, and
    ''' PropBtnInit and btProp_Click search this list by button text.
    ''' </summary>
    Private lstPropButton As New List(Of Button)  'List of Modifier's button
    ''' <summary>
    ''' Maps each price name to its price. DispDetail fills it, and BtnPrice_Click looks it up by
    ''' button text. Hashtable.Add throws on a duplicate name.
    ''' </summary>
    Private _htPrice As New Hashtable

    ''' <summary>
    ''' Per-button state kept in a button's Tag. _nType 0 toggles on and off, while types 1 to 3
    ''' also react to a long press. _nButtonPress is 0 for off, 1 for a pressed type 0, 2 for type
    ''' 1, and 3 for types 2 and 3. _bButtonPress is used only by the take-away and no-send buttons.
    ''' </summary>
    Private Class clsPropWindowArg
        Public _nType As Integer
        Public _decPrice As Decimal
        Public _bButtonPress As Boolean
        Public _nButtonPress As Integer
        Public _nID As Integer
        Public _nForeColor As Integer
        Public _nBackColor As Integer
    End Class

    ''' <summary>
    ''' When False the line is new, and OK treats it as changed whatever was edited.
    ''' </summary>
    Public _bEdit As Boolean = False
    ''' <summary>
    ''' Hides OK and relabels Cancel, so the dialog can only be closed without accepting.
    ''' </summary>
    Public _bReadOnly As Boolean = False
    Public _nItmId As Integer = 0
    Public _bTakeAway As Boolean = False
    Public _bNoSend As Boolean = False
    Public _nCatId As Integer = 0
    ''' <summary>
    ''' 0 is a fixed price chosen from price buttons and 1 is rate times weight plus base.
    ''' DispDetail overwrites it from the first price-map row for anything but an open item.
    ''' </summary>
    Public _nPriceType As Integer = 0
    Public _decPriceRate As Decimal = 0
    Public _decPriceBase As Decimal = 0
    Public _decWeight As Decimal = 0
    Public _decPriceUnit As String = ""
    ''' <summary>
    ''' Set by OK when a type 1 price differs from _decPrice. It is kept apart from _bDirty, so the
    ''' caller can tell a price change from other edits.
    ''' </summary>
    Public _bPriceRateChg As Boolean = False
    Public _bDirty As Boolean = False

    Public _decSSTPercent As Decimal = 0
    Public _szSSTCode As String = ""

    Public _szItmName As String = ""
    Public _szPriceName As String = ""
    Public _szInitPriceName As String = ""

    Public _decQty As Decimal
    Public _decPrice As Decimal
    Public _decInitPrice As Decimal
    ''' <summary>
    ''' OK compares _szPropCode with this value to detect modifier changes. The click, timer and add
    ''' handlers rebuild _szPropCode through clsCommon helpers.
    ''' </summary>
    Public _szPrevPropCode As String = ""
    Public _szPropCode As String = ""
    ''' <summary>
    ''' When above zero, OK rejects a price whose total (price times _decQty) exceeds it.
    ''' </summary>
    Public _decMaxPrice As Decimal = 0

    ''' <summary>
    ''' LineOpenItem makes DispDetail skip the database and show _decPrice as is.
    ''' </summary>
    Public _DtlLineType As mdConst.enumTrnDtlLineType = mdConst.enumTrnDtlLineType.LineMn

    Public _szPropRemarks As String = ""

    ''' <summary>
    ''' Shared by PropBtn_MouseDown, tmPropKeyPress_Tick and PropBtn_Click. MouseDown records the
    ''' button and clears the flag. If the timer ticks before release, the modifier is removed and
    ''' the flag is set, so the Click that follows the release turns the button off instead of
    ''' adding again.
    ''' </summary>
    Private _btnPropPress As Button = Nothing
    Private _bBtnPropDel As Boolean = False

    ''' <summary>
    ''' Rows here drive the price buttons through clsShare. _nBtnPriceID is the btid to mark as
    ''' selected, and 0 means no stored price row matched.
    ''' </summary>
    Private _dtBtnPrice As New dsButton.btnDataTable
    Private _nBtnPriceID As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The checks stop at the first difference. A new line (_bEdit False) is always treated as
        ' dirty.
        Dim bIsDirty As Boolean = False

        If Not _bEdit Then
            bIsDirty = True
        End If

        If Not bIsDirty Then
            If CType(btTakeAway.Tag, clsPropWindowArg)._bButtonPress <> _bTakeAway Then
                bIsDirty = True
            End If
        End If
        If Not bIsDirty Then
            If CType(btNoSend.Tag, clsPropWindowArg)._bButtonPress <> _bNoSend Then
                bIsDirty = True
            End If
        End If
        If Not bIsDirty Then
            If _szItmName <> Me.txtName.Text Then
                bIsDirty = True
            End If
        End If
        If Not bIsDirty Then
            If _szPropCode <> _szPrevPropCode Then
                bIsDirty = True
            End If
        End If
        If Not bIsDirty Then
            If _szInitPriceName <> _szPriceName Then
                bIsDirty = True
            End If
        End If

        ' For a weight-priced item, a price change sets only _bPriceRateChg, so _bDirty can stay
        ' False while the dialog still returns OK. For example, entry price 8.00 and shown 9.50
        ' gives _bPriceRateChg True and _bDirty unchanged.
        If _nPriceType = 1 Then
            If CDbl(_decPrice) <> mdUtil.mdVal(txtPrice.Text) Then _bPriceRateChg = True
        Else
            If CDbl(_decPrice) <> mdUtil.mdVal(txtPrice.Text) Then bIsDirty = True
        End If
        _bDirty = bIsDirty

        ' With nothing changed the dialog returns Cancel even though OK was pressed, so the caller
        ' treats it like a cancel.
        If Not bIsDirty AndAlso Not _bPriceRateChg Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If

        ' Validation runs after the change check. A failure shows a message and leaves the dialog
        ' open.
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "ItemNameCannotEmpty", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' When the key code equals this literal, the negative-price check below is bypassed.
        If clsKeyCode.GetKeyCode = "K3yHt6" Then

        Else
            ' A negative price is refused only when gnNegativeItemAmount is 0 and the item has a
            ' fixed price.
            If mdConst.gnNegativeItemAmount = 0 AndAlso _nPriceType = 0 AndAlso mdUtil.mdVal(txtPrice.Text.Trim) < 0 Then
                MsgBox(mdTools.mdGetLangString("Global", "PriceError", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If

        ' Example: price 12.50 and _decQty 3 give 37.50, which is refused if _decMaxPrice is 30.
        ' For new fixed-price lines, DispDetail turns a zero quantity into 1 before this check.
        If _decMaxPrice > 0 Then
            If mdUtil.mdVal(txtPrice.Text.Trim) * _decQty > _decMaxPrice Then
                MsgBox(mdTools.mdGetLangString("Global", "CannotAddSetMenuMaximumPriceReached", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If


        ' Name and flags are copied back only on acceptance. Price and modifiers stay in txtPrice
        ' and _szPropCode for the caller to read.
        _szItmName = txtName.Text.Trim
        _bTakeAway = CType(btTakeAway.Tag, clsPropWindowArg)._bButtonPress
        _bNoSend = CType(btNoSend.Tag, clsPropWindowArg)._bButtonPress

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgOdrMnItm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(CType(Me, Form), GetType(dlgOrder_Prop))
        ' Snapshot of the incoming price name, so OK can tell whether another price button was
        ' chosen.
        _szInitPriceName = _szPriceName
        ' With the registry flag "propbigscreen" set to "1", the dialog takes the exact bounds of
        ' the main form.
        If mdRegistry.mdRegGetLocalMachineString("propbigscreen", "0") = "1" Then
            Me.SetBounds(mdMain.fMain.Bounds.Left, mdMain.fMain.Bounds.Top, mdMain.fMain.Bounds.Right - mdMain.fMain.Bounds.Left, mdMain.fMain.Bounds.Bottom - mdMain.fMain.Bounds.Top)
        End If
        ' DispDetail must come first: it fills _dtItmProp and sets _nPriceType, which LoadProp and
        ' the code below depend on.
        DispDetail()
        LoadProp()

        If _bReadOnly Then
            OK_Button.Visible = False
            Cancel_Button.Text = mdTools.mdGetLangString(Me.Name, "Close", "")
        End If

        'Take away
        btTakeAway.Tag = New clsPropWindowArg
        ' OK and the toggle handlers cast these Tags, so they must exist before any click.
        CType(btTakeAway.Tag, clsPropWindowArg)._bButtonPress = _bTakeAway
        If _bTakeAway Then
            btTakeAway.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_5")
        Else
            btTakeAway.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_3")
        End If
        btTakeAway.BackgroundImageLayout = ImageLayout.Stretch
        btTakeAway.ForeColor = Color.White

        'NO Send
        btNoSend.Tag = New clsPropWindowArg
        CType(btNoSend.Tag, clsPropWindowArg)._bButtonPress = _bNoSend
        If _bNoSend Then
            btNoSend.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_5")
        Else
            btNoSend.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_3")
        End If
        btNoSend.BackgroundImageLayout = ImageLayout.Stretch
        btNoSend.ForeColor = Color.White

        'Price 
        txtPrice.ReadOnly = True

        ' -1000 is what DispDetail puts in the box for a weight item with no weight yet. In that
        ' case btOther stays enabled whatever the user level, so a weight can still be entered.
        If _nPriceType = 1 AndAlso mdUtil.mdVal(txtPrice.Text) = -1000 Then

        Else
            ' Bit test on the user-level flags. Without the edit-price right, the manual price
            ' button is disabled.
            If (glUsrLevel And enumUsrLevel.LevelCanEditItemPrice) <> enumUsrLevel.LevelCanEditItemPrice Then
                btOther.Enabled = False
            End If
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanEditItemName) <> enumUsrLevel.LevelCanEditItemName Then
            txtName.ReadOnly = True
        End If

        CalPrice()

        ' Checked after the buttons are added, so the scroll buttons appear only when the modifier
        ' panel overflows.
        btDtlDn.Visible = pnlProp.VerticalScroll.Visible
        btDtlUp.Visible = pnlProp.VerticalScroll.Visible

        _bInit = True

    End Sub

    Private Sub dlgOrder_Prop_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Focus goes to the price box. Because it is read-only, this only highlights it.
        txtPrice.SelectAll()
        txtProp.SelectAll()
        txtPrice.Focus()
    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Public Sub MnItmClick(ByVal sender As Object, ByVal e As EventArgs)
        If Not _bInit Then Exit Sub


    End Sub

    Private Sub LoadProp()
        Dim i, j, k, nFontSz As Integer
        Dim bt As Button

        ' Number of buttons per row, from the registry with a default of 5. Example: a panel 515
        ' wide gives (515-15)/5-3 = 97 per button.
        Dim nRowDiv As Integer = CInt(mdRegistry.mdRegGetLocalMachineString("proprowdiv", "5"))
        Dim nWidth As Integer = CInt((pnlProp.Width - 15) / nRowDiv - 3)

        nFontSz = mdConst.gnPropFontSize
        k = txtProp.Bottom + 10

        Dim nRowCount As Integer
        Dim nHeight As Integer

        i = 0

        ' The Double result is rounded into an Integer, so 7 rows / 5 gives 1 row and 2 rows / 5
        ' gives 0. Zero falls back to 45. Otherwise the free height is shared out and clamped to
        ' the range 35 to 45.
        nRowCount = _dtItmProp.Rows.Count / nRowDiv
        If nRowCount = 0 Then
            nHeight = 45
        Else
            nHeight = (pnlProp.Height - (txtProp.Bottom + 30)) / nRowCount
        End If
        If nHeight > 45 Then
            nHeight = 45
        End If
        If nHeight < 35 Then nHeight = 35

        For j = 0 To _dtItmProp.Rows.Count - 1

            bt = New Button
            bt.Width = nWidth
            bt.Height = nHeight
            ' A stored back colour of 0 means the default dark button with white text.
            If _dtItmProp.Rows(j)("mnpropBackColor") = 0 Then
                bt.BackColor = Color.FromArgb(44, 44, 44)
                bt.ForeColor = Color.FromArgb(255, 255, 255)
            Else
                bt.BackColor = Color.FromArgb(_dtItmProp.Rows(j)("mnpropBackColor"))
                bt.ForeColor = Color.FromArgb(_dtItmProp.Rows(j)("mnpropForeColor"))
            End If
            bt.BackgroundImageLayout = ImageLayout.Stretch
            ' After every nRowDiv buttons, the next one starts a new row one pixel below the last,
            ' back at the first column.
            If j Mod nRowDiv = 0 AndAlso Not j = 0 Then
                k += bt.Height + 1
                i = 0
            End If

            ' The & is doubled so the button shows it literally instead of as a mnemonic. Every
            ' place that reads the text back undoes this.
            bt.Text = CType(_dtItmProp.Rows(j)("mnpropName"), String).Replace("&", "&&")
            bt.Top = k
            bt.Font = New Font(mdConst.gszFontName, nFontSz, FontStyle.Regular)
            bt.Left = lbProp.Left + (i * (bt.Width + 1))
            i += 1

            ' _nButtonPress starts at 0 (off). PropBtnInit then switches on the modifiers already
            ' in the code.
            bt.Tag = New clsPropWindowArg
            CType(bt.Tag, clsPropWindowArg)._nForeColor = CType(_dtItmProp.Rows(j)("mnpropForeColor"), Integer)
            CType(bt.Tag, clsPropWindowArg)._nBackColor = CType(_dtItmProp.Rows(j)("mnpropBackColor"), Integer)
            CType(bt.Tag, clsPropWindowArg)._decPrice = CType(_dtItmProp.Rows(j)("mnpropPrice"), Decimal)
            CType(bt.Tag, clsPropWindowArg)._nType = CType(_dtItmProp.Rows(j)("mnpropType"), Integer)

            AddHandler bt.Click, AddressOf PropBtn_Click
            AddHandler bt.MouseDown, AddressOf PropBtn_MouseDown

            pnlProp.Controls.Add(bt)

            lstPropButton.Add(bt)

        Next

        ' Runs only after all database buttons exist, so it adds buttons only for codes that match
        ' none of them.
        PropBtnInit()

    End Sub

    Private Sub AddNewPropBtn(ByVal szName As String, _
                              ByVal decPrice As Decimal)
        Dim j, k As Integer
        Dim bt As Button

        ' Sized as one fifth of the panel. The row break below uses the same width.
        Dim nWidth As Integer = (pnlProp.Width / 5) - 3

        bt = New Button
        bt.Width = nWidth
        bt.Height = btTakeAway.Height
        bt.BackColor = Color.FromArgb(44, 44, 44)
        bt.BackgroundImageLayout = ImageLayout.Stretch
        bt.ForeColor = Color.White

        ' A new button goes one slot right of the last button, or wraps to a new row once that
        ' left edge passes four widths. Example: width 100 and lbProp.Left 10 wrap when the last
        ' left is above 390.
        If lstPropButton.Count > 0 Then
            j = lstPropButton(lstPropButton.Count - 1).Left
            k = lstPropButton(lstPropButton.Count - 1).Top
        Else
            j = lbProp.Left
            k = txtProp.Bottom + 10
        End If
        If j > (nWidth * 4) - lbProp.Left Then
            j = lbProp.Left
            k += bt.Height + 1
        Else
            j += bt.Width + 1
        End If

        bt.Text = szName.Replace("&", "&&")
        bt.Top = k
        bt.Font = btTakeAway.Font
        bt.Left = j

        bt.Tag = New clsPropWindowArg
        CType(bt.Tag, clsPropWindowArg)._nID = 0
        CType(bt.Tag, clsPropWindowArg)._decPrice = decPrice
        CType(bt.Tag, clsPropWindowArg)._nType = 0
        ' Created as a pressed type 0 button, because callers add it for a modifier that is
        ' already in the code or about to be.
        CType(bt.Tag, clsPropWindowArg)._nButtonPress = 1

        AddHandler bt.Click, AddressOf PropBtn_Click
        AddHandler bt.MouseDown, AddressOf PropBtn_MouseDown

        pnlProp.Controls.Add(bt)

        lstPropButton.Add(bt)

    End Sub

    Private Sub PropBtn_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only the left button starts the long-press timer.
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

        ' Type 0 buttons have no long-press action, so the timer is started only for types 1 to 3.
        If CType(sender.Tag, clsPropWindowArg)._nType = 1 Or CType(sender.Tag, clsPropWindowArg)._nType = 2 Or CType(sender.Tag, clsPropWindowArg)._nType = 3 Then
            tmPropKeyPress.Start()
            _btnPropPress = CType(sender, Button)
            _bBtnPropDel = False
        End If
    End Sub

    Private Sub PropBtnInit()

        Dim i, nCount As Integer
        Dim bt As Button
        Dim bF As Boolean
        Dim ht As Hashtable
        Dim szPropArr(100) As String

        ' The keys become an array sized 101, and CopyTo throws if the code yields more distinct
        ' entries than that.
        ht = clsCommon.PropCodeToListText(_szPropCode)
        ht.Keys.CopyTo(szPropArr, 0)

        For i = 0 To ht.Count - 1
            bF = False
            For nCount = 0 To lstPropButton.Count - 1
                bt = lstPropButton(nCount)
                ' Compares names after undoing the doubled & and trimming. The comparison is
                ' case-sensitive.
                If Not bt.Text.Replace("&&", "&").Trim = szPropArr(i).Trim Then Continue For
                ' A matching type 0 button becomes state 1 and any other type becomes state 2.
                If CType(bt.Tag, clsPropWindowArg)._nType = 0 Then
                    CType(bt.Tag, clsPropWindowArg)._nButtonPress = 1
                Else
                    CType(bt.Tag, clsPropWindowArg)._nButtonPress = 2
                End If
                If Not bt.BackgroundImage Is Nothing Then
                    bt.BackgroundImage.Dispose()
                    bt.BackgroundImage = Nothing
                End If
                If CType(bt.Tag, clsPropWindowArg)._nButtonPress = 1 Then
                    bt.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_2")
                ElseIf CType(bt.Tag, clsPropWindowArg)._nButtonPress = 0 Then
                    If Not bt.BackgroundImage Is Nothing Then
                        bt.BackgroundImage.Dispose()
                        bt.BackgroundImage = Nothing
                    End If
                    bt.BackColor = Color.FromArgb(44, 44, 44)
                Else
                    bt.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_3")
                End If
                bF = True
                Exit For
            Next
            ' A code entry with no matching button gets a new button using the price stored
            ' against it in the Hashtable. Hashtable key order is not defined, so the order of
            ' these added buttons is not fixed.
            If Not bF Then
                AddNewPropBtn(szPropArr(i).Trim, ht(szPropArr(i).Trim))
            End If
        Next

    End Sub

    Private Sub PropBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bF As Boolean
        Dim szProp As String

        ' Type 0 flips between 0 and 1. Types 1 to 3 stop the long-press timer and become 0 if the
        ' timer already fired, otherwise 2 or 3. Other types are ignored.
        If CType(sender.Tag, clsPropWindowArg)._nType = 0 Then
            If CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0 Then
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 1
            Else
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 1 Then
            tmPropKeyPress.Stop()
            If _bBtnPropDel Then
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0
            Else
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 2
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 2 Then
            tmPropKeyPress.Stop()
            If _bBtnPropDel Then
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0
            Else
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 3
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 3 Then
            tmPropKeyPress.Stop()
            If _bBtnPropDel Then
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0
            Else
                CType(sender.Tag, clsPropWindowArg)._nButtonPress = 3
            End If
        Else
            Exit Sub
        End If

        ' Old image is disposed before the new look is applied. State 1 shows the pressed image.
        ' State 0 restores the button's own colours (0 meaning the default dark). Other states use
        ' the stored colours.
        If Not sender.BackgroundImage Is Nothing Then
            CType(sender, Button).BackgroundImage.Dispose()
            CType(sender, Button).BackgroundImage = Nothing
        End If
        If CType(sender.Tag, clsPropWindowArg)._nButtonPress = 1 Then
            sender.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_2")
            CType(sender, Button).ForeColor = Color.FromArgb(255, 255, 255)
        ElseIf CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0 Then
            If Not sender.BackgroundImage Is Nothing Then
                sender.BackgroundImage.Dispose()
                sender.BackgroundImage = Nothing
            End If
            If CType(sender.Tag, clsPropWindowArg)._nBackColor = 0 Then
                CType(sender, Button).BackColor = Color.FromArgb(44, 44, 44)
                CType(sender, Button).ForeColor = Color.FromArgb(255, 255, 255)
            Else
                CType(sender, Button).BackColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nBackColor)
                CType(sender, Button).ForeColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nForeColor)
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nButtonPress = 3 Then
            If Not sender.BackgroundImage Is Nothing Then
                sender.BackgroundImage.Dispose()
                sender.BackgroundImage = Nothing
            End If
            CType(sender, Button).BackColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nBackColor)
            CType(sender, Button).ForeColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nForeColor)
        Else
            CType(sender, Button).BackColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nBackColor)
            CType(sender, Button).ForeColor = Color.FromArgb(CType(sender.Tag, clsPropWindowArg)._nForeColor)
        End If

        ' Turns the button text back into the plain modifier name used in the code.
        szProp = CType(sender, Button).Text.Replace("&&", "&")

        bF = False

        bF = clsCommon.PropIsContainCode(_szPropCode, szProp)

        ' Type 0 adds only when newly pressed and not yet present, and removes only when released
        ' and present. Types 1 and 2 add on every normal click, so repeated clicks add again. Type
        ' 3 uses the plus variant. State 0 after a long press adds nothing, because the timer
        ' already removed the entry.
        If CType(sender.Tag, clsPropWindowArg)._nType = 0 Then
            If Not bF Then
                If CType(sender.Tag, clsPropWindowArg)._nButtonPress = 1 Then
                    clsCommon.PropAddToCode(_szPropCode, szProp, CType(sender.Tag, clsPropWindowArg)._decPrice)
                    txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
                End If
            Else
                If CType(sender.Tag, clsPropWindowArg)._nButtonPress = 0 Then
                    clsCommon.PropRemoveCode(_szPropCode, szProp)
                    txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
                End If
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 1 Then
            If CType(sender.Tag, clsPropWindowArg)._nButtonPress > 0 Then
                clsCommon.PropAddToCode(_szPropCode, szProp, CType(sender.Tag, clsPropWindowArg)._decPrice)
                txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 2 Then
            If CType(sender.Tag, clsPropWindowArg)._nButtonPress > 0 Then
                clsCommon.PropAddToCode(_szPropCode, szProp, CType(sender.Tag, clsPropWindowArg)._decPrice)
                txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
            End If
        ElseIf CType(sender.Tag, clsPropWindowArg)._nType = 3 Then
            If CType(sender.Tag, clsPropWindowArg)._nButtonPress > 0 Then
                clsCommon.PropAddPlusToCode(_szPropCode, szProp, CType(sender.Tag, clsPropWindowArg)._decPrice)
                txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
            End If
        End If


        CalPrice()

    End Sub

    Private Sub CalPrice()
        Dim decPropPrice As Decimal
        ' The modifier total comes entirely from the code text, so it stays right whichever
        ' handler last changed _szPropCode.
        decPropPrice = clsCommon.PropCodeToPrice(_szPropCode)
        txtPropPrice.Text = decPropPrice.ToString("#,##0.00;-#,##0.00")
        ' The line amount is modifiers plus the unit price, not multiplied by quantity. Example:
        ' 8.00 + 1.50 = 9.50.
        txtLineAmt.Text = CDec(CDbl(decPropPrice) + mdUtil.mdVal(txtPrice.Text)).ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub tmPropKeyPress_Tick(sender As Object, e As EventArgs) Handles tmPropKeyPress.Tick
        ' Stopped first, so each press fires at most one removal.
        tmPropKeyPress.Stop()
        _bBtnPropDel = True
        ' Type 1 removes that modifier by name. Types 2 and 3 remove the last entry in the code,
        ' whichever button was held.
        If CType(_btnPropPress.Tag, clsPropWindowArg)._nType = 1 Then
            clsCommon.PropRemoveCode(_szPropCode, _btnPropPress.Text.Replace("&&", "&"))
            txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
        ElseIf CType(_btnPropPress.Tag, clsPropWindowArg)._nType = 2 Then
            clsCommon.PropRemoveLastCode(_szPropCode)
            txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
        ElseIf CType(_btnPropPress.Tag, clsPropWindowArg)._nType = 3 Then
            clsCommon.PropRemoveLastCode(_szPropCode)
            txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
        End If
    End Sub

    Public Sub DispDetail()
        Dim oDs As New DataSet
        txtName.Text = _szItmName
        ' Shows the incoming modifiers before any buttons exist.
        txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)

        ' Open items skip the database, so _dtItmProp stays empty and only modifiers already in
        ' _szPropCode get buttons.
        If _DtlLineType = enumTrnDtlLineType.LineOpenItem Then
            txtPrice.Text = _decPrice.ToString("#,##0.00;-#,##0.00")
        Else

            Dim szSQL As String
            ' One batch of four SELECTs. The result tables are used by position: 0 item, 1 price
            ' map, 2 modifier map, 3 category.
            szSQL = " Select *  from VMnItem where mnitmid=" & _nItmId & " "
            szSQL += " Select * from VMapItmPrice where mnitmid=" & _nItmId & " Order by mnPriceName "
            szSQL += " Select *  from VMapItmProp where  mnitmid=" & _nItmId & " Order by mnpropIndex; "
            szSQL += " Select *  from TMnCat where  mncatid=" & _nCatId & "; "

            mdSqlComm.mdSQLFillData(szSQL, oDs, Nothing)

            ' Merge copies the modifier rows that LoadProp turns into buttons.
            _dtItmProp.Merge(oDs.Tables(2))

            Dim dtPrice As DataTable
            dtPrice = oDs.Tables(1)
            ' The first price-map row decides the price mode. An item with no price rows fails
            ' here.
            _nPriceType = dtPrice.Rows(0)("mapItmPriceType")

            ' With SST on, the code and percent come from the item row, and a null code becomes an
            ' empty string. With GST on instead, fixed values are used.
            If mdConst.gbUseSST Then
                _szSSTCode = If(oDs.Tables(0)(0)("sstaccCode") Is DBNull.Value, "", oDs.Tables(0)(0)("sstaccCode"))
                _decSSTPercent = mdUtil.mdVal(oDs.Tables(0)(0)("sstaccPercent"))
            ElseIf mdConst.gbUseGST Then
                _szSSTCode = "SR"
                _decSSTPercent = 0
            End If

            ' Weight pricing hides the price buttons and keeps rate, base and unit for PriceOther.
            If _nPriceType = 1 Then
                pnlBtnPrice.Visible = False
                _decPriceRate = CDec(dtPrice.Rows(0)("mapItmPriceRate"))
                _decPriceBase = CDec(dtPrice.Rows(0)("mapItmPriceBase"))
                _decPriceUnit = CStr(dtPrice.Rows(0)("mapItmPriceUnit"))
                ' With "ScalerReading" set to "1", the weight dialog opens immediately during
                ' Load.
                If mdRegistry.mdRegGetLocalMachineString("ScalerReading", "0") = "1" Then
                    PriceOther()
                Else
                    If _bEdit Then
                        txtPrice.Text = _decPrice.ToString("#,##0.00;-#,##0.00")
                    Else
                        ' Example: rate 12.00, weight 0.5, base 2.00 gives 8.00. With no weight,
                        ' -1000 is shown, and Load and PriceOther both check for that value.
                        If _decWeight > 0 Then
                            txtPrice.Text = (_decPriceRate * _decWeight + _decPriceBase).ToString("#,##0.00;-#,##0.00")
                        Else
                            txtPrice.Text = CDec(-1000).ToString("#,##0.00;-#,##0.00")
                        End If
                    End If
                End If
            Else
                Dim i As Integer
                Dim j As Integer

                ' Hashtable.Add throws if two price rows share a name.
                For i = 0 To dtPrice.Rows.Count - 1
                    _htPrice.Add(dtPrice.Rows(i)("mnPriceName"), dtPrice.Rows(i)("mapItmPricePrice"))
                Next

                ' One selectable price button row per price-map row. The row id is later matched
                ' against _nBtnPriceID.
                For j = 0 To oDs.Tables(1).Rows.Count - 1
                    Dim oRow As dsButton.btnRow
                    oRow = _dtBtnPrice.NewbtnRow
                    oRow.btName = CStr(dtPrice.Rows(j)("mnPriceName"))
                    oRow.btid = CInt(dtPrice.Rows(j)("mnPriceid"))
                    oRow.btSelect = False
                    _dtBtnPrice.AddbtnRow(oRow)
                Next

                _nBtnPriceID = 0


                ' When editing, the stored price is kept. The button is found first by stored
                ' price name, then by a row whose price equals the shown price.
                If _bEdit Then
                    txtPrice.Text = _decPrice.ToString("#,##0.00;-#,##0.00")

                    For i = 0 To dtPrice.Rows.Count - 1
                        If _szPriceName <> "" AndAlso _szPriceName = dtPrice.Rows(i)("mnPriceName") Then
                            _szPriceName = dtPrice.Rows(i)("mnPriceName")
                            _nBtnPriceID = dtPrice.Rows(i)("mnPriceid")
                            Exit For
                        End If
                    Next
                    If _nBtnPriceID = 0 Then
                        For i = 0 To dtPrice.Rows.Count - 1
                            If dtPrice.Rows(i)("mapItmPricePrice") = mdUtil.mdVal(txtPrice.Text) Then
                                _szPriceName = dtPrice.Rows(i)("mnPriceName")
                                _nBtnPriceID = dtPrice.Rows(i)("mnPriceid")
                                Exit For
                            End If
                        Next
                    End If

                    ' If nothing matched, an "<Other>" entry holding the current price is added to
                    ' both the Hashtable and the button rows and selected. Its id stays 0.
                    If _nBtnPriceID = 0 Then
                        _htPrice.Add("<Other>", mdUtil.mdVal(txtPrice.Text))
                        _szPriceName = "<Other>"
                        Dim oRow As dsButton.btnRow
                        oRow = _dtBtnPrice.NewbtnRow
                        oRow.btName = "<Other>"
                        oRow.btid = "0"
                        oRow.btSelect = True
                        _dtBtnPrice.AddbtnRow(oRow)
                        _nBtnPriceID = 0
                    End If

                Else
                    txtPrice.Text = ""
                    If txtPrice.Text = "" Then
                        For i = 0 To dtPrice.Rows.Count - 1
                            ' A new line takes the row flagged as default for name, price and id.
                            ' Without one, the price box stays empty and no button is selected.
                            If dtPrice.Rows(i)("mapItmPriceDefault") = True Then
                                _szPriceName = dtPrice.Rows(i)("mnPriceName")
                                txtPrice.Text = CDec(_htPrice(dtPrice.Rows(i)("mnPriceName"))).ToString("#,##0.00;-#,##0.00")
                                _nBtnPriceID = dtPrice.Rows(i)("mnPriceid")
                                Exit For
                            End If
                        Next
                    End If
                    ' A new fixed-price line with no quantity defaults to 1, which OK's
                    ' maximum-price check multiplies by.
                    If _decQty = 0 Then _decQty = 1
                End If

                ' Marks the row whose id equals _nBtnPriceID, so the chosen price shows as
                ' selected.
                For i = 0 To _dtBtnPrice.Rows.Count - 1
                    If _dtBtnPrice(i).btid = _nBtnPriceID Then
                        _dtBtnPrice(i).btSelect = True
                    End If
                Next

                ' Builds the price buttons from _dtBtnPrice and wires each one to BtnPrice_Click.
                clsShare.AssignSelectBtn_Init(pnlBtnPrice, btRefPrice, _dtBtnPrice, AddressOf BtnPrice_Click)

            End If

        End If
        CalPrice()
    End Sub

    Public Sub BtnPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Moves the selection mark to the pressed button.
        clsShare.AssignSelectBtn_Refresh(_dtBtnPrice, CType(sender, Button))

        ' Relies on the button text being an _htPrice key. The price comes from the Hashtable, not
        ' from the button.
        txtPrice.Text = CDec(_htPrice(sender.Text)).ToString("#,##0.00;-#,##0.00")

        ' A changed name is what OK uses to detect a new price choice.
        _szPriceName = sender.text

        CalPrice()


    End Sub


    Private Sub btProp_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles btProp.Click


        Dim i As Integer
        ' Existing names are passed lowercased so the add dialog can check for duplicates. The
        ' Using block disposes the dialog even on the early Exit Sub.
        Using dlg As New dlgOrder_PropAdd
        dlg._FormType = dlgOrder_PropAdd.enumFormType.TypeProp

        For i = 0 To lstPropButton.Count - 1
            dlg._szExistProp.Add(lstPropButton(i).Text.Replace("&&", "&").ToLower)
        Next

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            If dlg._szProp.Trim = "" Then
                Exit Sub
            End If
            ' The new button is created pressed and the modifier is added to the code in the same
            ' step, so the two stay in sync.
            AddNewPropBtn(dlg._szProp, dlg._decPrice)
            clsCommon.PropAddToCode(_szPropCode, dlg._szProp, dlg._decPrice)
            txtProp.Text = clsCommon.PropCodeToView(_szPropCode, mdConst.enumPropListType.Comma)
            CalPrice()
        End If
        End Using

    End Sub

    Private Sub btTakeAway_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles btTakeAway.Click

        ' Flips the flag kept in the Tag. OK compares it with _bTakeAway and copies it back only
        ' on acceptance.
        CType(sender.Tag, clsPropWindowArg)._bButtonPress = Not CType(sender.Tag, clsPropWindowArg)._bButtonPress
        ' Load always sets an image before any click, so there is always one to dispose here.
        CType(sender, Button).BackgroundImage.Dispose()
        If CType(sender.Tag, clsPropWindowArg)._bButtonPress Then
            sender.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_5")
        Else
            sender.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_1")
        End If

    End Sub

    Private Sub PriceOther()
        Dim dlg As dlgOrder_Qty
        Dim dlg2 As dlgOrder_PriceRate
        ' Fixed price: a numeric entry dialog prefilled with the current price.
        If _nPriceType = 0 Then
            dlg = New dlgOrder_Qty
            dlg._Type = dlgOrder_Qty.enumFormType.FormPrice
            dlg.txtQty.Text = mdUtil.mdVal(txtPrice.Text).ToString("#,##0.00;-#,##0.00")
            dlg.lbTitle.Text = "Price"
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                txtPrice.Text = mdUtil.mdVal(dlg.txtQty.Text).ToString("#,##0.00;-#,##0.00")
                ' "<Other>" marks a hand-entered price. It is not added to _htPrice here.
                _szPriceName = "<Other>"
                CalPrice()
            End If
        Else
            dlg2 = New dlgOrder_PriceRate
            ' The weight is worked back as (price - base) / rate. Example: (8.00 - 2.00) / 12 =
            ' 0.5. The -1000 value means no weight yet, so the box is left empty.
            If mdUtil.mdVal(txtPrice.Text) = -1000 Then
                dlg2.txtWeight.Text = ""
            Else
                ' The formatted string is converted back to a number for the division.
                dlg2.txtWeight.Text = CDbl(mdUtil.mdVal(txtPrice.Text) - _decPriceBase).ToString("#,##0.00#####;-#,##0.00#####") / CDbl(_decPriceRate)
            End If
            dlg2.lbTitle.Text = If(_decPriceUnit = "", "Weight", _decPriceUnit)
            dlg2.txtRate.Text = _decPriceRate.ToString("##0.####")
            If dlg2.ShowDialog(Me) = DialogResult.OK Then
                ' The rate may be edited in the dialog, and the new rate replaces _decPriceRate.
                _decPriceRate = mdUtil.mdVal(dlg2.txtRate.Text)
                txtPrice.Text = CDec(mdUtil.mdVal(dlg2.txtRate.Text) * mdUtil.mdVal(dlg2.txtWeight.Text) + _decPriceBase).ToString("#,##0.00;-#,##0.00")
                ' The price name records the weight, unit and rate. Example: weight 0.5, unit kg
                ' and rate 12 give "0.5kgx12".
                _szPriceName = "" & dlg2.txtWeight.Text & "" & _decPriceUnit & "x" & _decPriceRate.ToString("##0.####")
                CalPrice()
            End If
        End If
    End Sub

    Private Sub btOther_Click(sender As Object, e As EventArgs) Handles btOther.Click
        PriceOther()
    End Sub

    Private Sub btDtlDn_Click(sender As Object, e As EventArgs) Handles btDtlDn.Click
        Dim pt As System.Drawing.Point

        ' AutoScrollPosition reads back negative but is set with positive values, hence the sign
        ' flip. Example: scrolled 200 with panel height 400 moves to 500.
        pt = pnlProp.AutoScrollPosition
        pt.Y = -pt.Y + (pnlProp.Height - 100)
        pnlProp.AutoScrollPosition = pt

    End Sub

    Private Sub btDtlUp_Click(sender As Object, e As EventArgs) Handles btDtlUp.Click
        Dim pt As System.Drawing.Point

        pt = pnlProp.AutoScrollPosition
        ' Same as scrolling down, but moves back by the panel height minus 100.
        pt.Y = -pt.Y - (pnlProp.Height - 100)
        pnlProp.AutoScrollPosition = pt
    End Sub

    Private Sub btNoSend_Click( _
       ByVal sender As System.Object, _
       ByVal e As System.EventArgs) _
       Handles btNoSend.Click

        ' Same toggle as take-away, compared on OK with _bNoSend.
        CType(sender.Tag, clsPropWindowArg)._bButtonPress = Not CType(sender.Tag, clsPropWindowArg)._bButtonPress
        CType(sender, Button).BackgroundImage.Dispose()
        If CType(sender.Tag, clsPropWindowArg)._bButtonPress Then
            sender.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_5")
        Else
            sender.BackgroundImage = My.Resources.Resources.ResourceManager.GetObject("img_bt_1")
        End If


    End Sub
End Class
