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
    ''' The POS settings that the back office's Advanced Setting keeps in TCommon, into the globals
    ''' the sale screens read, as mPosBack's frmMain loads its own: must open cash (41), salesperson
    ''' entry (69), combine order items (70), repayment (99), auto-logout seconds (120) and combine
    ''' items after payment (128).
    ''' </summary>
    Private Sub InitVal()
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT comid, comInt32 FROM TCommon WHERE comid IN (41,69,70,99,120,128) ").Tables(0)
        Dim nVal = Function(nComid As Integer) CInt(mdUtil.mdVal(dt.Select("comid=" & nComid).Select(Function(r) r("comInt32")).FirstOrDefault()))
        gbMustOpenCash = nVal(41) <> 0
        gnMustEnterCaptain = nVal(69)
        gbCombineOrderItem = nVal(70) <> 0
        gbAllowRepayment = nVal(99) <> 0
        gnAutoLogoutInterval = nVal(120)
        gbCombineItemAfterCash = nVal(128) <> 0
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
