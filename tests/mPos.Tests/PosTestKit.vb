Imports Xunit

' Helpers of the POS job tests: a database of the test class's own with the shop's start-up
' type, the start that mdMain makes before its log-in form, stock items made with parameterised SQL
' (the new database has none), and a watcher that drives the dialogs the POS screens open with
' ShowDialog and answers their message boxes, so a job runs as the cashier's clicks run it.
Public Module PosTestKit

    ''' <summary>
    ''' A new run of mPos on a new database whose start-up type (TCommon 43, kept by the back
    ''' office's Program Control) is nStartUpType: the run before ends as the program ends, by
    ''' closing its log-in form (with its screens and printer monitor); then what mdMain does before
    ''' frmOrder_Login: the update pass, SetModuleStartupType and the tax settings.
    ''' </summary>
    Public Sub StartPos(ByVal szDBName As String, ByVal nStartUpType As enumStartUpType)
        UseNewDatabase(szDBName)
        mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=@p0 WHERE comid=43 ", CInt(nStartUpType))
        clsPkgCtrl.SetModuleStartupType()
        clsCommon.GetSSTTax()
        ' The F&B screen's view as a new install shows it (menu and barcode, not a PLU view kept by an earlier use).
        mdRegistry.mdRegSetString("LastViewMenuType", "Menu")
    End Sub

    ''' <summary>
    ''' Logs in at the program's log-in form (fMain) with the password, as the cashier does; a run
    ''' whose log-in form was closed starts a new one, without screens.
    ''' </summary>
    Public Function LogIn(ByVal szPassword As String) As frmOrder_Login
        Dim fLogin As frmOrder_Login = TryCast(fMain, frmOrder_Login)
        If fLogin Is Nothing OrElse fLogin.IsDisposed Then
            _fOrder_Main = Nothing : _fOrder_Retail = Nothing : _fOrder_RtlTouch = Nothing
            fLogin = New frmOrder_Login
            fMain = fLogin
            fLogin.Show()
            Application.DoEvents()
        ElseIf Not fLogin.Visible Then
            fLogin.DoVisible() ' as a POS screen shows it on leaving; a hidden button takes no click
        End If
        fLogin.txtPassword.Text = szPassword
        fLogin.btLogin.PerformClick()
        Application.DoEvents()
        Return fLogin
    End Function

    ''' <summary>A sellable stock item in the new database's department, of the shop's branch; returns its stoitmid.</summary>
    Public Function AddStockItem(ByVal szCode As String, ByVal szName As String, ByVal decPrice As Decimal) As Integer
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " DECLARE @id int = ISNULL((SELECT MAX(stoitmid) FROM TStoItmAcc WHERE stoitmid<CAST(0x7FFFFBFF as int)),0)+1; " & _
            " INSERT INTO TStoItmAcc(stoitmid,stoitmCode,stoitmBarCode,stoitmPLU,stoitmName,stoitmRcpName,stoitmKtnName,stoitmPrice,stoitmActive,stoitmCanSell,stoitmCanPrint,stoitmHide,stoitmType,stoitmIndex,stoitmBackColor,stoitmForeColor,stoitmUnitID,ktnid,stoitmCatid,itmgrpid,itmtypeid,mnitmid,bchid) " & _
            " VALUES(@id,@p0,@p0,@p0,@p1,@p1,@p1,@p2,1,1,1,0,1,@id,@p3,@p4,1,1,0,0,0,0,@p5); SELECT @id; ", szCode, szName, decPrice, Color.White.ToArgb, Color.Black.ToArgb, gnBchid)
        Return CInt(ds.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Runs the job while a timer drives it: the first shown form of a type that acts names is given
    ''' to that action (once per type and showing), message boxes (MsgBox and dlgMsgBox) are
    ''' answered with OK or their default button, and their texts are returned.
    ''' </summary>
    Public Function RunJob(ByVal job As Action, ByVal ParamArray acts() As [Delegate]) As List(Of String)
        Dim lstMsg As New List(Of String)
        Dim lstDone As New List(Of Form)
        Dim dtEnd As Date = Now.AddSeconds(30)
        Using tmr As New Timer With {.Interval = 150}
            AddHandler tmr.Tick, Sub()
                                     ' A job still waiting after 30 s waits on a window nobody
                                     ' drives: name it in the failure and close it.
                                     If Now > dtEnd Then
                                         For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                             If f.Modal Then lstMsg.Add("Left open: " & f.GetType().Name & " " & f.Text) : f.Close()
                                         Next
                                     End If
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                         If Not f.Visible OrElse lstDone.Contains(f) Then Continue For
                                         If TypeOf f Is dlgMsgBox Then
                                             lstDone.Add(f)
                                             lstMsg.Add(CType(f, dlgMsgBox).lbMsg.Text)
                                             CType(f, dlgMsgBox).AcceptButton.PerformClick()
                                         ElseIf f.GetType().Name = "MessageBoxForm" AndAlso f.DialogResult = DialogResult.None Then
                                             lstDone.Add(f)
                                             lstMsg.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                             f.DialogResult = DialogResult.OK
                                         Else
                                             For Each act As [Delegate] In acts
                                                 If act.Method.GetParameters()(0).ParameterType.IsInstanceOfType(f) Then
                                                     lstDone.Add(f)
                                                     ' Posted, so the timer goes on driving what the action opens.
                                                     Dim fAct As Form = f, a As [Delegate] = act
                                                     f.BeginInvoke(New Action(Sub()
                                                                                   Try
                                                                                       a.DynamicInvoke(fAct)
                                                                                   Catch ex As Exception
                                                                                       lstMsg.Add(fAct.GetType().Name & ": " & ex.GetBaseException().Message)
                                                                                   End Try
                                                                               End Sub))
                                                     Exit For
                                                 End If
                                             Next
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
        Return lstMsg
    End Function

    ' An action on a dialog, for RunJob: Answer(Sub(d As dlgX) ...).
    Public Function Answer(Of T As Form)(ByVal act As Action(Of T)) As [Delegate]
        Return act
    End Function

    ' Picks the Take Away table on the table plan as a click does: the plan reads the cursor.
    Public Sub ClickTakeAway(ByVal d As frmOrder_TableCreate)
        Cursor.Position = New Point(d.Left + d.ClientSize.Width - 110, 20)
        d.GetType().GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, New Object() {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub

    ' The F&B screen on a take-away order without lines: the log-in (bLogIn) picks Take Away on the
    ' table plan, and a screen holding lines takes a new take-away order from the plan.
    Public Function TakeAwayScreen(ByVal bLogIn As Boolean) As frmOrder_Main_1
        If bLogIn Then Assert.Empty(RunJob(Sub() LogIn("1234"), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d))))
        Dim f As frmOrder_Main_1 = _fOrder_Main
        If f._dtOdrDtl.Rows.Count > 0 Then
            Assert.Empty(RunJob(Sub() f.btTableSel.PerformClick(), Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d))))
        End If
        Return f
    End Function

    ' A new run on a new F&B database (POS_Barcode) logged in on table szTable, holding two Nasi Lemak.
    Public Function TableWithTwoItems(ByVal szDBName As String, ByVal szTable As String) As frmOrder_Main_1
        StartPos(szDBName, enumStartUpType.POS_Barcode)
        AddStockItem("9555004", "Nasi Lemak", 6.5D)
        Assert.Empty(RunJob(Sub() LogIn("1234"), FaultPosFnbTests.OpenTable(szTable)))
        Dim f As frmOrder_Main_1 = _fOrder_Main
        f.txtBarcode.Text = "9555004+2"
        f.btFormReturn.PerformClick()
        Return f
    End Function

    ' Bills the F&B order and pays it in cash with the amount tendered; the table plan that follows
    ' takes a new take-away order. Returns the messages shown.
    Public Function BillAndPayCash(ByVal f As frmOrder_Main_1, ByVal szTender As String) As List(Of String)
        Return RunJob(Sub()
                          f.btBill.PerformClick()
                          f.btCash.PerformClick()
                      End Sub,
                      Answer(Sub(d As dlgOrder_CashRecv)
                                 d.txtPaymentAmt.Text = szTender
                                 d.btOK.PerformClick()
                             End Sub),
                      Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()),
                      Answer(Sub(d As frmOrder_TableCreate) ClickTakeAway(d)))
    End Function

    ' Enter on the grid's cell editor, handed to it as the message loop hands it a key (WM_KEYDOWN);
    ' returns the messages shown.
    Public Function PressEnterInEdit(ByVal dg As DataGridView) As List(Of String)
        Dim msg As Message = Message.Create(dg.EditingControl.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
        Return RunJob(Sub() dg.EditingControl.PreProcessControlMessage(msg))
    End Function

    ' The back office started on the test's database as its mdMain starts it (the start-up type read
    ' from the database, so its menu's edition checks see the shop; the log-in), its main window
    ' running job; the start-up type of the back office's globals is put back after.
    Public Sub OnBackOfficeMain(ByVal job As Action(Of Global.mPosBack.frmMain))
        Dim nOld = Global.mPosBack.mdConst.gStartUpType
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Global.mPosBack.clsPkgCtrl.SetModuleStartupType()
        Assert.True(Global.mPosBack.mdLogon.DoLogon("1234"))
        Dim main As New Global.mPosBack.frmMain
        Global.mPosBack.mdMain.fMain = main
        main.Show()
        Try
            job(main)
        Finally
            AnswerMessageBoxes(Sub() main.Close())
            main.Dispose()
            Global.mPosBack.mdConst.gStartUpType = nOld
        End Try
    End Sub

    ' Scans the barcode on the retail screen and pays the sale in cash with the amount tendered;
    ' returns the messages shown.
    Public Function SellForCash(ByVal f As frmMainRetail, ByVal szBarcode As String, ByVal szTender As String) As List(Of String)
        f.txtBarcode.Text = szBarcode
        f.btFormReturn.PerformClick()
        Return RunJob(Sub() f.btCash.PerformClick(),
                      Answer(Sub(d As dlgOrder_CashRecv)
                                 d.txtPaymentAmt.Text = szTender
                                 d.btOK.PerformClick()
                             End Sub),
                      Answer(Sub(d As dlgOrder_PymChg) d.btClose.PerformClick()))
    End Function

End Module
