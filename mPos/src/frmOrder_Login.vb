''' <summary>
''' The main form of mPos: the registration check, the log-in, and the switch between the POS screen
''' and the back office.
''' On load it checks the registration (clsKeyCode.IsRegMatch): a copy that may not run closes here,
''' an unregistered one runs as a trial. It then starts the customer pole display, the printer
''' monitor and the second screen. A user logs in by password or card (mdLogon.DoLogon), or at once
''' with the -userid: hand-over from mPosBack, and gets the POS screen of the start-up type; that
''' screen is created once, kept while the program runs, and calls DoVisible when the user leaves it.
''' Back Office logs in the same way and closes with gLoginType TypeMain, so mdMain starts mPosBack.
''' </summary>
Public Class frmOrder_Login

    Private Sub frmOrder_Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim szErr As String = ""
        Dim bReg As Boolean = False
        Try
            bReg = clsKeyCode.IsRegMatch(szErr)
        Catch ex As Exception
            clsCommon.LogException("frmOrder_Login.IsRegMatch : ", ex)
            szErr = "Error: Register"
        End Try
        If Not bReg Then
            MsgBox(If(szErr = "", "Error: Register", szErr), MsgBoxStyle.Critical)
            Me.Close()
            Exit Sub
        End If
        InitVal()
        lbMsg.Text = If(szErr = "TrialVersion", "Trial Version", "")
        lbTitle.Text = gszProjName & " " & Application.ProductVersion
        lbUser.Text = gszInitUsrName
        CtlPadNum1.TextBoxControl() = txtPassword

        If mdRegistry.mdRegGetLocalMachineString("VFDport", "") <> "" Then
            _gcVFD = New clsVFD
            _gcVFD.Run()
        End If
        _gcPntMon = New clsPntMon(Me)
        ' The customer screen goes on the first screen that does not hold this window.
        If Screen.AllScreens.Length > 1 AndAlso clsPkgCtrl.ChkPkg(Nothing, enumSubPkg.FnbDualScreen, False) Then
            For Each scr As Screen In Screen.AllScreens
                If scr.Equals(Screen.FromPoint(gptScreenPoint)) Then Continue For
                _gfDualScreen = New frmDualScreen
                _gfDualScreen.StartPosition = FormStartPosition.Manual
                _gfDualScreen.Bounds = scr.Bounds
                _gfDualScreen.Show()
                Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' The POS settings that the back office's Advanced Setting keeps in TCommon and, for this
    ''' branch, TSyncCommon, into the globals the sale screens read, as mPosBack's frmMain loads its
    ''' own. The tax (clsCommon.GetSSTTax), rounding and negative-item settings have loaders of their
    ''' own. A menu grid or font size of 0 means this machine's registry value, as Advanced Setting
    ''' shows it.
    ''' </summary>
    Private Sub InitVal()
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam(" SELECT * FROM TCommon; SELECT * FROM TSyncCommon WHERE bchid=@p0 ", gnBchid)
        Dim oVal = Function(nTbl As Integer, nComid As Integer, szField As String) ds.Tables(nTbl).Select("comid=" & nComid).Select(Function(r) r(szField)).DefaultIfEmpty(DBNull.Value).First()
        Dim nVal = Function(nComid As Integer) CInt(mdUtil.mdVal(oVal(0, nComid, "comInt32")))
        Dim nSync = Function(nComid As Integer) CInt(mdUtil.mdVal(oVal(1, nComid, "comInt32")))
        Dim nSize = Function(nComid As Integer, szReg As String, nDefault As Integer) If(nVal(nComid) <> 0, nVal(nComid), CInt(mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString(szReg, CStr(nDefault)))))

        gbAutoSvcFee = nVal(enumCommon.AutoSvcFee) <> 0
        gszTaxDisplayName = oVal(0, enumCommon.TaxFee, "comString").ToString
        gdecSvcChgFee = CDec(mdUtil.mdVal(oVal(0, enumCommon.SvcChgFee, "comFloat")))
        gszSvcChgDisplayName = oVal(0, enumCommon.SvcChgFee, "comString").ToString
        If Not IsDBNull(oVal(0, enumCommon.TimeDayShift, "comDateTime")) Then gdtTimeDayShift = oVal(0, enumCommon.TimeDayShift, "comDateTime")
        gbAllowChrPendingClose = nVal(enumTCommon.AllowChrPendingClose) <> 0
        gbcatItmSwap = nVal(enumTCommon.SwapMenu) <> 0
        gnMenuCatColNum = nSize(enumTCommon.MenuCatColNum, "CatGridDiv", 5)
        gnMenuCatRowNum = nSize(enumTCommon.MenuCatRowNum, "CatRowCount", 2)
        gnMenuMnColNum = nSize(enumTCommon.MenuMnColNum, "MnGridDiv", 5)
        gnMenuMnRowHeight = nSize(enumTCommon.MenuRowHeight, "MnGridHeight", 60)
        gnMenuFontSize = nSize(enumTCommon.MenuFontSize, "FontSizeMnItm", 12)
        gnPropFontSize = nSize(enumTCommon.PropFontSize, "FontSizeProp", 12)
        gbMustOpenCash = nVal(enumTCommon.MustOpenCash) <> 0
        gbCashSendToKtn = nVal(enumTCommon.CashSendToKtn) <> 0
        gbPrintTableReceipt = nVal(enumTCommon.PrintTableReceipt) <> 0
        gbVoidAndDeleteOrder = nVal(enumTCommon.VoidAndDeleteOrder) <> 0
        gbMustEnterPax = nVal(enumTCommon.MustEnterPax) <> 0
        gbPropDlgDefaultOpen = nVal(enumTCommon.PropDlgDefaultOpen) <> 0
        gnMustEnterCaptain = nVal(enumTCommon.MustEnterCaptain)
        gbCombineOrderItem = nVal(enumTCommon.CombineOrderItem) <> 0
        ' The weighing-scale barcode layout: a one-row ScaleTbl in XML, none when empty.
        Dim szScale As String = oVal(0, enumTCommon.ScaleWeight, "comString").ToString
        gdtScaleWeight = If(szScale = "", Nothing, New dsCom.ScaleTblDataTable)
        If szScale <> "" Then clsUtil.SetDataTableXML(gdtScaleWeight, szScale)
        gbAllowRepayment = nVal(enumTCommon.AllowRepayment) <> 0
        gReceiptPaperType = nVal(enumTCommon.ReceiptPaperType)
        gCalCostType = nVal(enumTCommon.CalculateCostType)
        gszCurrencySymbol = If(IsDBNull(oVal(0, enumTCommon.CurrencySymbol, "comString")), "RM", oVal(0, enumTCommon.CurrencySymbol, "comString"))
        gszCurrencyFormat = gszCurrencySymbol & "#,##0.00;-" & gszCurrencySymbol & "#,##0.00"
        gnAutoLogoutInterval = nVal(enumTCommon.AutoLogoutInterval)
        gbShowDuplicateCopyOnRcp = nVal(enumTCommon.ShowDuplicateCopyOnReceipt) <> 0
        gnReportMaxRoll = nVal(enumTCommon.ReportMaxRoll)
        gbCombineItemAfterCash = nVal(enumTCommon.CombineItemAfterCash) <> 0
        gbRcpItemHideIfLineAmountZero = nVal(enumTCommon.RcpItemHideIfLineAmountZero) <> 0
        gnOrderListNameType = nVal(enumTCommon.OrderListNameType)
        gbOpenDrawerNeedPermission = nVal(enumTCommon.OpenDrawerNeedPermission) <> 0
        gnQueueNoType = nVal(enumTCommon.QueueNoType)
        gbAllowScanBarcodeOnNoTableWithProp = nVal(enumTCommon.AllowScanBarcodeOnNoTableWithProp) <> 0
        gbMustEnterTblRefNo = nVal(enumTCommon.MustEnterTableRefNo) <> 0
        gbQtyDlgDefaultOpen = nVal(enumTCommon.QtyDlgDefaultOpen) <> 0
        gnAskPrintReceipt = nVal(enumTCommon.AskPrintReceipt)
        gnDepositTopUpPaymentVerify = nVal(enumTCommon.DepositTopUpPaymentVerify)
        gnRetailImageExpandSize = nVal(enumTCommon.RetailImageSize)

        gbTimeAttPromptInputBox = nSync(enumTSyncCommon.TimeAttPromptInputBox) <> 0
        gbCustPointRedeemGivenPoint = nSync(enumTSyncCommon.RedeemGivenPoint) <> 0
        gnCustPointType = nSync(enumTSyncCommon.CustomerPointType)
        gszCustPointEarnWording = oVal(1, enumTSyncCommon.CustomerPointEarnWording, "comString").ToString
        gszCustPointRedeemWording = oVal(1, enumTSyncCommon.CustomerPointRedeemWording, "comString").ToString
        gszCustPointBalanceWording = oVal(1, enumTSyncCommon.CustomerPointBalanceWording, "comString").ToString
    End Sub

    Private Sub frmOrder_Login_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Coming back from mPosBack with -userid: logs that user in without a password, once.
        If gszInitUsrid <> "" Then
            Dim szUsrid As String = gszInitUsrid
            gszInitUsrid = ""
            If mdLogon.DoLogonUserid(szUsrid) Then
                ShowPos()
                Exit Sub
            End If
            lbMsg.Text = "Wrong User"
        End If
        txtPassword.Focus()
    End Sub

    Private Sub frmOrder_Login_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        pnlLogin.Location = New Point(Math.Max(0, (Me.ClientSize.Width - pnlLogin.Width) \ 2), Math.Max(0, (Me.ClientSize.Height - pnlLogin.Height) \ 2))
    End Sub

    ''' <summary>Called by the POS screens when the user leaves them: shows the log-in again.</summary>
    Public Sub DoVisible()
        txtPassword.Text = ""
        Me.Visible = True
        Me.Activate()
        txtPassword.Focus()
    End Sub

    ''' <summary>
    ''' Shows the POS screen of the start-up type: frmMainRetail for barcode retail, retail without
    ''' stock and eyewear, frmMainRetailTouch for the touch-screen retail types, frmOrder_Main_1 for
    ''' the rest.
    ''' </summary>
    Private Sub ShowPos()
        gLoginType = 0 ' a POS log-in; only TypeMain hands over to mPosBack
        txtPassword.Text = ""
        lbMsg.Text = ""
        Me.Visible = False
        Select Case gStartUpType
            Case enumStartUpType.POS_RetailBarcode, enumStartUpType.POS_RetailNoInventory, enumStartUpType.POS_Eyewear
                If _fOrder_Retail Is Nothing Then _fOrder_Retail = NewPos(New frmMainRetail)
                _fOrder_Retail.Show()
                _fOrder_Retail.PrepareShow()
            Case enumStartUpType.POS_RetailTouchScreen, enumStartUpType.POS_RetailTouchScreenNoInventory
                If _fOrder_RtlTouch Is Nothing Then _fOrder_RtlTouch = NewPos(New frmMainRetailTouch)
                _fOrder_RtlTouch.Show()
                _fOrder_RtlTouch.PrepareShow()
            Case Else
                ' This screen shows itself in PrepareShow, after setting the user's buttons.
                If _fOrder_Main Is Nothing Then _fOrder_Main = NewPos(New frmOrder_Main_1)
                _fOrder_Main.PrepareShow()
        End Select
    End Sub

    Private Function NewPos(ByVal f As Form) As Form
        f.Icon = Me.Icon
        clsShare.MaximizedWindow(f)
        Return f
    End Function

    Private Sub DoLogin(ByVal bBackOffice As Boolean)
        If Not mdLogon.DoLogon(txtPassword.Text) Then
            lbMsg.Text = "Wrong Password"
            txtPassword.Text = ""
            txtPassword.Focus()
            Exit Sub
        End If
        If bBackOffice Then
            gLoginType = enumLoginType.TypeMain
            Me.Close()
        Else
            ShowPos()
        End If
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            DoLogin(False)
        ElseIf szNum = "clear" Then
            txtPassword.Text = ""
        ElseIf szNum = "back" Then
            If txtPassword.Text.Length > 0 Then txtPassword.Text = txtPassword.Text.Substring(0, txtPassword.Text.Length - 1)
        Else
            txtPassword.SelectedText = ""
            txtPassword.Text += szNum
        End If
    End Sub

    Private Sub btLogin_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btLogin.ClickButtonArea
        DoLogin(False)
    End Sub

    Private Sub btMain_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btMain.ClickButtonArea
        DoLogin(True)
    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaving the program ends the POS screens (RunExit lets them close instead of hiding), the
    ''' printer monitor and the second screen. A screen that refuses to close (frmOrder_Main_1 when
    ''' its order cannot be saved) keeps the program open.
    ''' </summary>
    Private Sub frmOrder_Login_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        For Each f As Object In New Object() {_fOrder_Main, _fOrder_Retail, _fOrder_RtlTouch}
            If f Is Nothing OrElse f.IsDisposed Then Continue For
            f.RunExit()
            f.Close()
            If Not f.IsDisposed Then
                e.Cancel = True
                Exit Sub
            End If
        Next
        If _gcPntMon IsNot Nothing Then _gcPntMon.EndRun()
        If _gfDualScreen IsNot Nothing Then _gfDualScreen.Close()
    End Sub
End Class
