''' <summary>
''' A two-step dialog for entering a name and then a price, with optional service-charge and tax
''' settings; the caller reads the results from the public fields once it returns OK. The caller
''' sets _FormType and _szExistProp before showing it. Load picks which controls appear from
''' _FormType and the global SST/GST, start-up type and fee settings, and fills _dtGSTCode and
''' cbGSTCode from the matching tax table. OK_Button_Click moves from the name panel to the price
''' panel, then gathers the toggles and looks up the chosen combo entry in _dtGSTCode. A toggle
''' counts as checked when its SideImage is not Nothing.
''' </summary>
Public Class dlgOrder_PropAdd
    ''' <summary>
    ''' TypeProp hides every charge and tax control. Only TypeOpenItem looks up an SST code on OK.
    ''' For GST, any type other than TypeProp does the lookup.
    ''' </summary>
    Public Enum enumFormType
        TypeNon = 0
        TypeProp = 1
        TypeOpenItem = 2
    End Enum

    Public _szProp As String = ""
    ''' <summary>
    ''' The trimmed name is lowercased before Contains, so entries must be stored in lowercase to
    ''' match; typing "Large" is checked as "large".
    ''' </summary>
    Public _szExistProp As New List(Of String)
    Public _decPrice As Decimal
    Public _FormType As enumFormType
    Public _bSvcChg As Boolean = False
    Public _bGovTax As Boolean = False
    Public _szGSTCode As String = ""
    Public _decGSTPercent As Decimal = 0
    ''' <summary>
    ''' Its columns depend on the mode: sstacc* rows when SST is on, gstacc* rows otherwise; Load
    ''' fills it and OK queries it.
    ''' </summary>
    Private _dtGSTCode As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The first click checks the name and switches panels; a later click finishes.
        If pnlProp.Visible Then
            If txtProp.Text.Trim() = "" Then
                Exit Sub
            End If
            ' lbErr stays visible until the next key press on CtlPadKeyboard1.
            If _szExistProp.Contains(txtProp.Text.Trim.ToLower) Then
                lbErr.Visible = True
                Exit Sub
            End If
            pnlProp.Visible = False
            pnlPrice.Visible = True
            ' btExtInput only feeds txtProp, so it is hidden for the price step.
            btExtInput.Visible = False
            txtPrice.Focus()
        Else
            _szProp = txtProp.Text.Trim
            If _szProp = "" Then
                Exit Sub
            End If
            _decPrice = mdVal(txtPrice.Text)

            ' Only visible toggles count, and these flags are only ever set to True here.
            If btSvcChg.Visible = True Then
                If Not btSvcChg.SideImage Is Nothing Then
                    _bSvcChg = True
                End If
            End If
            If btGovTax.Visible = True Then
                If Not btGovTax.SideImage Is Nothing Then
                    _bGovTax = True
                End If
            End If

            If gbUseSST Then
                If _FormType = enumFormType.TypeOpenItem Then
                    ' Combo text is "code@pct%" or "code @ pct%", so the part before "@", once
                    ' trimmed, is the code; "SR@6%" gives "SR".
                    Dim szSSTCode() As String = cbGSTCode.SelectedItem.ToString().Split("@")
                    Dim dr() As DataRow = _dtGSTCode.Select("sstaccCode='" & szSSTCode(0).Trim() & "'")
                    If dr.Length > 0 Then
                        _bGovTax = True
                        _szGSTCode = dr(0)("sstaccCode")
                        _decGSTPercent = dr(0)("sstaccPercent")
                    Else
                        ' When the code has no row, the dialog stays open and no result is
                        ' returned.
                        MsgBox(mdGetLangString("Global", "ErrorSSTCODENotFound"), _
                               MsgBoxStyle.Critical)
                        Exit Sub
                    End If
                End If
            Else
                ' GST codes apply only to these retail and eyewear start-up types; the same list
                ' gates the combo in Load.
                If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse _
                    gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse _
                    gStartUpType = enumStartUpType.POS_Eyewear OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then

                    ' TypeProp is skipped because its combo is hidden in Load.
                    If gbUseGST AndAlso _FormType <> enumFormType.TypeProp Then
                        Dim szGSTCode() As String = cbGSTCode.SelectedItem.ToString().Split("@")
                        Dim dr() As DataRow = _dtGSTCode.Select("gstaccCode='" & szGSTCode(0).Trim() & "'")
                        If dr.Length > 0 Then
                            _bGovTax = True
                            _szGSTCode = dr(0)("gstaccCode")
                            _decGSTPercent = dr(0)("gstaccPercent")
                        Else
                            MsgBox(mdGetLangString("Global", "ErrorGSTCODENotFound"), _
                                   MsgBoxStyle.Critical)
                            Exit Sub
                        End If
                    End If
                End If
            End If
            ' Setting DialogResult closes the modal dialog with OK.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmOrder_PropAdd_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgOrder_PropAdd))
        pnlProp.Visible = True
        pnlPrice.Visible = False
        lbErr.Visible = False

        CtlPadKeyboard1.TextBoxControl = txtProp
        CtlPadNum1.TextBoxControl = txtPrice

        ' When the chineseInput setting reads "0", the external-input button is not offered.
        If mdRegistry.mdRegGetLocalMachineString("chineseInput", "0") = "0" Then
            btExtInput.Visible = False
        End If

        'load gst code
        Dim szDefault As String = ""
        If gbUseSST Then
            lbGSTCode.Text = "SST Code"
            ' SST mode lists only active codes; a row at 6 percent becomes the default selection,
            ' and the last such row wins if there are several.
            mdSqlComm.mdSQLFillData("SELECT * FROM TSSTAcc where sstaccActive=1 ", _dtGSTCode, Nothing)
            For x As Integer = 0 To _dtGSTCode.Rows.Count - 1
                Dim szGSTCode As String = _dtGSTCode(x)("sstaccCode") & " @ " & _dtGSTCode(x)("sstaccPercent") & "%"
                If _dtGSTCode(x)("sstaccPercent") = 6 Then
                    szDefault = szGSTCode
                End If
                cbGSTCode.Properties.Items.Add(szGSTCode)
            Next
        Else
            If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse _
                gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse _
                gStartUpType = enumStartUpType.POS_Eyewear OrElse _
                gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse _
                gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then

                ' GST mode leaves out purchase codes and pre-selects the "SR" code. Its entries
                ' have no spaces around "@", unlike the SST format.
                mdSqlComm.mdSQLFillData("SELECT * FROM TGSTAcc where gstaccIsPurchaseCode=0 ", _dtGSTCode, Nothing)
                For x As Integer = 0 To _dtGSTCode.Rows.Count - 1
                    Dim szGSTCode As String = _dtGSTCode(x)("gstaccCode") & "@" & _dtGSTCode(x)("gstaccPercent") & "%"
                    If _dtGSTCode(x)("gstaccCode") = "SR" Then
                        szDefault = szGSTCode
                    End If
                    cbGSTCode.Properties.Items.Add(szGSTCode)
                Next
            End If
        End If

        If _FormType = enumFormType.TypeProp Then
            btSvcChg.Hide()
            btGovTax.Hide()
            lbGSTCode.Visible = False
            cbGSTCode.Visible = False

        Else
            ' The service-charge toggle starts checked whenever a positive fee is configured, and
            ' is hidden otherwise.
            If gdecSvcChgFee > 0 Then
                btSvcChg.SideImage = My.Resources.checkbox_56
            Else
                btSvcChg.Hide()
            End If

            ' With SST, the tax toggle is replaced by the code combo.
            If gbUseSST Then
                btGovTax.Hide()
                cbGSTCode.SelectedItem = szDefault
            Else
                If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse _
                   gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse _
                   gStartUpType = enumStartUpType.POS_Eyewear OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreen OrElse _
                    gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then

                    If gbUseGST Then
                        btGovTax.Hide()
                        cbGSTCode.SelectedItem = szDefault
                    Else
                        ' Without GST, a positive flat tax fee shows a pre-checked tax toggle
                        ' instead of the combo.
                        If gdecTaxFee > 0 Then
                            btGovTax.SideImage = My.Resources.checkbox_56
                            lbGSTCode.Visible = False
                            cbGSTCode.Visible = False
                        Else
                            btGovTax.Hide()
                        End If
                    End If
                Else
                    lbGSTCode.Visible = False
                    cbGSTCode.Visible = False
                    If gdecTaxFee > 0 Then
                        btGovTax.SideImage = My.Resources.checkbox_56
                    Else
                        btGovTax.Hide()
                    End If
                End If
            End If

        End If
        txtProp.Focus()
        Me.Top = 10
    End Sub

    ''' <summary>
    ''' Both toggle buttons share this handler through late binding on Sender; the old image is
    ''' disposed before being cleared, and a fresh resource image marks the button as checked again.
    ''' </summary>
    Private Sub btSvcChg_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btSvcChg.ClickButtonArea, btGovTax.ClickButtonArea
        If Sender.SideImage Is Nothing Then
            Sender.SideImage = My.Resources.checkbox_56
        Else
            Sender.SideImage.Dispose()
            Sender.SideImage = Nothing
        End If
    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>
    ''' "enter" submits through OK_Button, so it either advances to the price step or finishes.
    ''' "clear" and "back" edit the text, and any other key is appended. Every press hides lbErr.
    ''' </summary>
    Private Sub CtlPadKeyboard1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadKeyboard1.NumClick
        lbErr.Visible = False
        If szNum = "enter" Then
            OK_Button.PerformClick()
        ElseIf szNum = "clear" Then
            txtProp.Text = ""
        ElseIf szNum = "back" Then
            If txtProp.Text.Length = 0 Then
                Exit Sub
            End If
            txtProp.Text = txtProp.Text.Substring(0, txtProp.Text.Length - 1)
        Else
            ' Removing the selection first means text selected by btExtInput_Click is replaced
            ' rather than kept in front of the new key.
            txtProp.SelectedText = ""
            txtProp.Text += szNum
        End If
    End Sub

    ''' <summary>
    ''' It works like the keyboard pad but on txtPrice. "enter" here reaches the second step of
    ''' OK_Button_Click.
    ''' </summary>
    Private Sub CtlPadNum1_NumClick(sender As Object, szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            OK_Button.PerformClick()
        ElseIf szNum = "clear" Then
            txtPrice.Text = ""
        ElseIf szNum = "back" Then
            If txtPrice.Text.Length = 0 Then
                Exit Sub
            End If
            txtPrice.Text = txtPrice.Text.Substring(0, txtPrice.Text.Length - 1)
        Else
            txtPrice.SelectedText = ""
            txtPrice.Text += szNum
        End If
    End Sub

    Private Sub btExtInput_Click(sender As System.Object, e As System.EventArgs) Handles btExtInput.Click
        ' An external input program is started, and a 2-second timer is (re)created so txtProp
        ' keeps getting the focus back while that program types into it.
        Process.Start("搜狗手写输入法.exe")
        txtProp.Focus()
        txtProp.SelectAll()
        If tmChInput IsNot Nothing Then
            tmChInput.Dispose()
        End If
        tmChInput = New Timer
        tmChInput.Interval = 2000
        tmChInput.Start()
    End Sub

    Private Sub tmPntMon_Tick(sender As Object, e As System.EventArgs) Handles tmChInput.Tick
        ' Stopping and restarting the timer runs the next 2-second interval in full after each
        ' refocus.
        tmChInput.Stop()
        txtProp.Focus()
        tmChInput.Start()
    End Sub

    Private Sub dlgOrder_PropAdd_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The timer is stopped on close so it no longer pulls focus to the closed form.
        If tmChInput IsNot Nothing Then
            tmChInput.Stop()
        End If
    End Sub
End Class
