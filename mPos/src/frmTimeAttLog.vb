''' <summary>
''' Runs the clock-in, clock-out and permission screen, identifying the user either by fingerprint
''' or by a password typed on the on-screen pad. On load it tries to start the fingerprint reader;
''' the form's WndProc forwards every message to the reader, which calls back into CallBackScan_Run
''' with each captured scan. Fingerprint scans are matched against enrolled templates cached in
''' _dtFingerPnt, and passwords are looked up in VUser. Either path ends in DoTimeAtt, which writes
''' the punch, or in DoPermission, which checks the approval level and fills the public result
''' fields. The reader must be released through EndRun before the form goes away, which both RunExit
''' and FormClosing do.
''' </summary>
Public Class frmTimeAttLog
    Private _FingerPnt As clsFingerPnt
    ''' <summary>
    ''' Set only when the reader's Run call succeeded; it decides whether the fingerprint panel or
    ''' the password panel is shown.
    ''' </summary>
    Private _bAllowFingerPnt As Boolean = False
    Private _dtAttendanceTimeIn As Date = Nothing
    Private _dtAttendanceTimeOut As Date = Nothing

    ''' <summary>
    ''' Scan size copied from the reader at load; DrawImage relies on it to size the bitmap and
    ''' index the raw buffer.
    ''' </summary>
    Private m_ImageWidth As Integer
    Private m_ImageHeight As Integer

    ''' <summary>
    ''' These public fields are set by the caller (_enumType) or hold the approved user after a
    ''' successful permission check, for the caller to read once the form closes.
    ''' </summary>
    Public _szUserName As String
    Public _szUserID As Integer
    Public _nVerifyMethod As enumVerifyMethod
    Public _enumType As clsTimeAtt.enumType
    ''' <summary>
    ''' Enrolled fingerprint templates for the branch, loaded on the first scan and reused for later
    ''' scans while this form instance lives.
    ''' </summary>
    Private _dtFingerPnt As DataTable = Nothing

    ''' <summary>
    ''' Reads the attendance start and end times set in mPosBack (TCommon AttendanceTimeIn and
    ''' AttendanceTimeOut); a missing or empty value leaves the field as it was.
    ''' </summary>
    Private Sub InitAttendanceTime()
        Dim ds As New DataSet
        mdSQLFillData(" SELECT comDateTime FROM TCommon where comid=" & enumTCommon.AttendanceTimeIn & vbCrLf & _
                      " SELECT comDateTime FROM TCommon where comid=" & enumTCommon.AttendanceTimeOut & vbCrLf, ds, Nothing)
        If ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0)(0)(0)) Then _dtAttendanceTimeIn = ds.Tables(0)(0)(0)
        If ds.Tables(1).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(1)(0)(0)) Then _dtAttendanceTimeOut = ds.Tables(1)(0)(0)
    End Sub

    Private Sub frmTimeAttLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(frmTimeAttLog))
        lbTime.Text = ""


        ' _enumType must be set before the form is shown, because it fixes the title, whether the
        ' clock label shows, and which action follows a successful identification.
        If _enumType = clsTimeAtt.enumType.TimeAttnClockIn Then
            lbTitle.Text = "Clock In"
        ElseIf _enumType = clsTimeAtt.enumType.TimeAttnClockOut Then
            lbTitle.Text = "Clock Out"
        ElseIf _enumType = clsTimeAtt.enumType.Permission Then
            lbTitle.Text = "Permission"
            lbTime.Visible = False
        End If
        btMode.Text = "Finger Print"

        tmClock.Start()

        lbMsg.Visible = False
        If gbFingetPnt Then

            If _FingerPnt Is Nothing Then


                _FingerPnt = New clsFingerPnt
                Call mdWait(True)

                Dim bRet As Boolean

                Try

                    ' The form is passed in so the reader can post its messages here and call
                    ' CallBackScan_Run; a thrown error is logged and treated as a failed start.
                    bRet = _FingerPnt.Run(Me)

                Catch ex As Exception
                    Call clsCommon.LogException("Error _FingerPnt.Run : " & ex.Message, ex)
                    MsgBox(ex.Message)
                    bRet = False
                End Try

                Call mdWait(False)

                If bRet = True Then

                    _bAllowFingerPnt = True
                End If
                ' The image size is copied even when Run failed, so DrawImage still gets whatever
                ' the reader reports.
                m_ImageWidth = _FingerPnt.m_ImageWidth
                m_ImageHeight = _FingerPnt.m_ImageHeight
            End If
        End If
        '----------------
        If _bAllowFingerPnt Then
            gpFingerPnt.Visible = True
            gpPassword.Visible = False
            btMode.Visible = True
        Else

            ' Without a working reader, a permission request needs the LevelCanUsePassword bit in
            ' glUsrLevel; if it is clear, the user is told to plug in the reader and the form
            ' exits.
            If _enumType = clsTimeAtt.enumType.Permission Then
                If (glUsrLevel And enumUsrLevel.LevelCanUsePassword) = 0 Then
                    MsgBox(mdGetLangString("Global", "PlugInFingerPrintDeviceToGetApproval", ""), MsgBoxStyle.Exclamation)
                    RunExit()
                End If

            End If

            gpFingerPnt.Visible = False
            gpPassword.Visible = True
            btMode.Visible = False
        End If
        '----------------------------

        CtlPadNum1.TextBoxControl = txtPsw
        CtlPadNum1.KeyDot = False

    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub


    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)

        ' Every window message goes to the reader first, with 3, the same value CallBackScan_Run
        ' checks for, before normal processing.
        If Not _FingerPnt Is Nothing Then
            _FingerPnt.WndProc(msg, 3)
        End If
        MyBase.WndProc(msg)
    End Sub

    Private Sub dlgLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Shuts the reader down when the form closes by any route other than RunExit; setting the
        ' field to Nothing stops WndProc forwarding further messages.
        If Not _FingerPnt Is Nothing Then
            _FingerPnt.EndRun()
            _FingerPnt = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The old image is disposed only after the new bitmap is assigned, so the picture box never
    ''' holds a disposed image.
    ''' </summary>
    Private Sub DrawImage(ByVal imgData As Byte(), ByVal picBox As System.Windows.Forms.PictureBox)
        Dim bmp As Bitmap = New Bitmap(m_ImageWidth, m_ImageHeight)
        Dim oldImg As Image = picBox.Image
        picBox.Image = bmp
        If oldImg IsNot Nothing Then oldImg.Dispose()
        ' convert to bmp
        Dim intensity As Integer
        Dim x As Integer
        Dim y As Integer
        For x = 0 To bmp.Width - 1
            For y = 0 To bmp.Height - 1

                ' The buffer is one grey byte per pixel, row by row: for a 256-pixel-wide image,
                ' pixel x=2, y=1 is read from index 1*256+2 = 258.
                intensity = imgData(y * m_ImageWidth + x)
                bmp.SetPixel(x, y, Color.FromArgb(intensity, intensity, intensity))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The pad sends the words "enter", "clear" and "back" as commands; any other text is treated
    ''' as a key to append.
    ''' </summary>
    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "enter" Then
            Call TimeAtt_Password(txtPsw.Text)
        ElseIf szNum = "clear" Then

            txtPsw.Text = ""

        ElseIf szNum = "back" Then
            If txtPsw.Text.Length = 0 Then Return
            txtPsw.Text = txtPsw.Text.Substring(0, txtPsw.Text.Length - 1)
        Else
            lbMsg.Visible = False

            ' Deletes any selected text before appending, so the new key is added at the end
            ' instead of beside a selection.
            txtPsw.SelectedText = ""
            txtPsw.Text += szNum
        End If
    End Sub

    Public Sub CallBackScan_Run(ByVal nNum As Integer, ByRef bExit As Boolean)
        Dim szSQL As String

        ' Only this callback value is handled; other values do nothing.
        If nNum = 3 Then
            Dim szName As String
            Dim bMatchVerification As Boolean
            Dim bMatchFound As Boolean
            Dim RegMin As Byte()
            Dim nMatchedCnt As Integer,
        nNewUsrID As Integer
            Dim szDup As String
            Dim j As Integer
            Dim i As Integer
            '-----------------

            szName = ""

            Call DrawImage(_FingerPnt.fp_image, Me.PictureBox1)

            szSQL = ""

            lbMsg.Visible = True
            lbMsg.ForeColor = Color.Black
            lbMsg.Text = "Searching database...."
            Me.Refresh()

            Call mdWait(True)
            bMatchVerification = False
            ' The captured template is cloned so matching works on a copy that the reader cannot
            ' change mid-loop.
            RegMin = CType(_FingerPnt.m_RegMin3.Clone, Byte())
            '---------

            If _dtFingerPnt Is Nothing Then
                _dtFingerPnt = New DataTable
                ' Fetches up to ten fingerprint slots per active user in the branch; empty slots
                ' come back as DBNull and are skipped below.
                szSQL = "Select TUser.usrid,usrName,usrFingerPnt0,usrFingerPnt1,usrFingerPnt2,usrFingerPnt3,usrFingerPnt4,usrFingerPnt5 " & _
                ",usrFingerPnt6,usrFingerPnt7,usrFingerPnt8,usrFingerPnt9 FROM TUser RIGHT OUTER JOIN TUsrFingerPnt ON TUser.usrid = " & _
                "TUsrFingerPnt.usrid AND TUser.bchid = TUsrFingerPnt.bchid " & _
                " Where usrActive=1 and TUsrFingerPnt.bchid=" & gnBchid

                Call mdSQLFillData(szSQL, _dtFingerPnt, Nothing)
            End If

            nMatchedCnt = 0
            szDup = ""
            nNewUsrID = 0
            '--------
            For j = 0 To _dtFingerPnt.Rows.Count - 1
                For i = 0 To 9
                    If Not IsDBNull(_dtFingerPnt.Rows(j)("usrFingerPnt" & i)) Then
                        If _FingerPnt.Verify(RegMin, _dtFingerPnt.Rows(j)("usrFingerPnt" & i)) Then

                            bMatchVerification = True
                            If nNewUsrID <> _dtFingerPnt.Rows(j)("usrid") Then
                                szDup += " frmTimeAttLog.MultiMatched : usrid:" & _dtFingerPnt.Rows(j)("usrid") & " ,usrName:" & _
                    _dtFingerPnt.Rows(j)("usrName") & " ,usrFingerPnt:" & i & " ,nMatchedCnt:" & nMatchedCnt & vbCrLf

                                nMatchedCnt = nMatchedCnt + 1

                            End If
                            nNewUsrID = _dtFingerPnt.Rows(j)("usrid")
                            szName = _dtFingerPnt.Rows(j)("usrName")
                        End If
                    End If
                Next
            Next

            ' Acts only when exactly one distinct user matched; szName and nNewUsrID then hold
            ' that user's last matching row.
            If bMatchVerification AndAlso nMatchedCnt = 1 Then
                Dim b As Boolean
                '----------

                If _enumType = clsTimeAtt.enumType.TimeAttnClockIn Or _enumType = clsTimeAtt.enumType.TimeAttnClockOut Then
                    Call DoTimeAtt(szName, nNewUsrID, enumTmAttLogPunchType.TypeFingerPrint)

                ElseIf _enumType = clsTimeAtt.enumType.Permission Then
                    b = DoPermission(szName, nNewUsrID)
                    If b Then

                        _szUserID = nNewUsrID
                        _szUserName = szName
                        _nVerifyMethod = enumVerifyMethod.FingerPrint
                    End If
                End If


                ' Only an approved permission reports back through bExit; clock-in and clock-out
                ' leave the reader running for the next person.
                If _enumType = clsTimeAtt.enumType.Permission Then

                    If b Then
                        bExit = True
                    End If
                End If
            ElseIf Not bMatchVerification Then

                lbMsg.Text = "Finger Print not match."
                lbMsg.ForeColor = Color.Red
            ElseIf nMatchedCnt > 1 Then
                ' The collected list of conflicting users and slots is written to the log so
                ' duplicate enrolments can be traced.
                Call clsCommon.LogException(szDup, Nothing)
                lbMsg.Text = "Error : Multi Finger Detected."
                lbMsg.ForeColor = Color.Red
            End If

            Call mdWait(False)
        End If


    End Sub
    Private Sub DoTimeAtt(ByVal usrName As String, ByVal usrid As Integer, ByVal nType As enumTmAttLogPunchType)

        Dim dt As DataTable = Nothing
        Dim szSQL As String
        szSQL = ""


        dt = Nothing
        dt = New DataTable
        Dim szReason As String = ""
        ' This branch requires a late clock-in or early clock-out to carry a reason, using the
        ' stored attendance times and the time returned by mdGetTime.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then

            Call InitAttendanceTime()

            If _enumType = clsTimeAtt.enumType.TimeAttnClockIn Then

                If Not IsNothing(_dtAttendanceTimeIn) Then

                    ' Late clock-in: with a start time of 09:00 and a punch at 09:15, the start is
                    ' earlier than now, so a reason is asked for; cancelling ends without logging
                    ' a punch.
                    If _dtAttendanceTimeIn.TimeOfDay < mdGetTime.TimeOfDay Then

                        Dim dlgVoid As New dlgVoidReasonInput
                        If dlgVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                            Exit Sub
                        Else
                            szReason = Trim(dlgVoid.txtReason.Text)
                        End If

                    End If

                End If

            Else

                If Not IsNothing(_dtAttendanceTimeOut) Then

                    ' Early clock-out: with an end time of 18:00 and a punch at 17:30, the end is
                    ' later than now, so a reason is needed.
                    If _dtAttendanceTimeOut.TimeOfDay > mdGetTime.TimeOfDay Then

                        Dim dlgVoid As New dlgVoidReasonInput
                        If dlgVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then

                            Exit Sub
                        Else
                            szReason = Trim(dlgVoid.txtReason.Text)
                        End If

                    End If

                End If

            End If
            ' The punch kind is written as 1 for clock-in and 2 otherwise; callers only reach here
            ' for clock-in or clock-out.
            szSQL = String.Format(clsTimeAtt.szSQL_TimeAttLogForAxis, mdSQLMkStr(usrName), clsHardware.GetMACAddress, _
                        Environment.MachineName, If(_enumType = clsTimeAtt.enumType.TimeAttnClockIn, 1, 2), _
                        CInt(nType), mdSQLMkStr(szReason), gnBchid, "")
        Else
            ' Outside that branch a reason is asked for only when the setting is on, and an empty
            ' reason is accepted.
            If gbTimeAttPromptInputBox Then

                Dim dlgVoid As New dlgVoidReasonInput
                dlgVoid._bAllowEmpty = True
                If dlgVoid.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then

                    Exit Sub
                Else
                    szReason = Trim(dlgVoid.txtReason.Text)
                End If

            End If
            szSQL = String.Format(clsTimeAtt.szSQL_TimeAttLog, mdSQLMkStr(usrName), clsHardware.GetMACAddress, _
                            Environment.MachineName, If(_enumType = clsTimeAtt.enumType.TimeAttnClockIn, 1, 2), _
                            CInt(nType), mdSQLMkStr(szReason), gnBchid, "")
        End If


        Try
            Call mdSQLFillData(szSQL, dt, Nothing)
        Catch ex As Exception
            Call clsCommon.LogException("DoTimeAtt Fill Data", ex)
        End Try
        ' A failed query leaves the table empty; mdSQLFillData has already shown its error.
        If dt.Rows.Count = 0 Then
            lbMsg.ForeColor = Color.Red
            lbMsg.Text = "Error: " & usrName
            Exit Sub
        End If

        '-----------------
        If TypeOf (dt.Rows(0)(0)) Is Integer Then
            Call clsCommon.LogException("DoTimeAtt Successful : usrName:" & usrName & " ,PunchType:" & CInt(nType) & " ,ClockType:" & CInt(_enumType) & " ,MachineName: " & Environment.MachineName, Nothing)
            lbMsg.ForeColor = Color.Blue
            lbMsg.Text = "Successful: " & usrName
        Else
            Call clsCommon.LogException("DoTimeAtt Error:" & dt.Rows(0)(0) & ", usrName:" & usrName & " ,PunchType:" & nType & " ,ClockType:" & _enumType & " ,MachineName: " & Environment.MachineName, Nothing)
            lbMsg.ForeColor = Color.Red
            lbMsg.Text = "Error: " & dt.Rows(0)(0)
        End If
        '--------------
    End Sub
    ''' <summary>
    ''' Grants approval when the user's usrCommLevel is 4 or lower (3 passes, 5 is refused); on
    ''' success usrName and usrid are overwritten with the values read from VUser.
    ''' </summary>
    Public Function DoPermission(ByRef usrName As String, ByRef usrid As Integer) As Boolean

        Dim szSQL As String
        Dim dt As DataTable
        Dim b As Boolean
        Dim bResult As Boolean
        '-----------------
        szSQL = ""
        dt = New DataTable
        bResult = False
        ' Cleared first so a failed check leaves no name behind for the caller.
        usrName = ""
        If gnBchid = 9999 Then
            szSQL = "Select usrid,usrLevel,usrName,usrCommLevel,usrRptLevel from VUser where bchid=" & gnBchid & _
                " and  usrid=" & usrid & " "
        Else
            szSQL = "Select usrid,usrLevel,usrName,usrCommLevel,usrRptLevel from VUser where usrid=" & usrid & " "
        End If

        b = mdSQLFillData(szSQL, dt, Nothing)
        ' A failed query is reported as an unknown user rather than a database error.
        If Not b Then
            lbMsg.ForeColor = Color.Red
            lbMsg.Text = "Error: User Not Found "
            Return False
        Else
            If dt.Rows.Count > 0 Then

                If CLng(dt.Rows(0)("usrCommLevel")) <= 4 Then

                    usrid = dt.Rows(0)("usrid")
                    usrName = dt.Rows(0)("usrName")
                    lbMsg.ForeColor = Color.Blue
                    lbMsg.Text = "Verify By: " & usrName
                    bResult = True
                Else
                    lbMsg.ForeColor = Color.Red
                    lbMsg.Text = "Error: No Permission "
                End If
            Else
                lbMsg.ForeColor = Color.Red
                lbMsg.Text = "Error: User Not Found "
            End If
        End If
        Return bResult
        '---------------------
    End Function
    Private Sub TimeAtt_Password(ByVal szPassword As String)

        Dim dt As DataTable = Nothing
        Dim szSQL As String
        szSQL = ""

        If szPassword = "" Then
            Exit Sub
        End If

        lbMsg.Visible = True
        lbMsg.ForeColor = Color.Black
        lbMsg.Text = "Searching database...."
        Me.Refresh()
        Call mdWait(True)
        '----------------------

        Dim szPswEncrypted As String
        ' The typed text is checked three ways: encrypted against the password and magnetic-card
        ' columns, and as typed against the card number.
        szPswEncrypted = clsKeyCode.GetPasswordEncrypt(szPassword)
        '--------

        dt = New DataTable
        Dim usrid As Integer
        Dim usrName As String
        szSQL = "Select usrid,usrName " & _
        " FROM VUser " & _
        "   Where usrActive=1 " & _
        "  and bchid=" & gnBchid & " and (usrPassword=N'" & mdSQLMkStr(szPswEncrypted) & "' or usrCardNumber=N'" & mdSQLMkStr(szPassword) & _
        "' or usrMegnaticCard=N'" & mdSQLMkStr(szPswEncrypted) & "')"

        Call mdSQLFillData(szSQL, dt, Nothing)
        '------------
        If dt.Rows.Count = 0 Then
            lbMsg.ForeColor = Color.Red
            lbMsg.Text = "Error: User not found"
            txtPsw.Text = ""
        Else
            ' If several users match, the first row returned is used.
            usrid = dt.Rows(0)("usrid")
            usrName = dt.Rows(0)("usrName")

            If _enumType = clsTimeAtt.enumType.TimeAttnClockIn Or _enumType = clsTimeAtt.enumType.TimeAttnClockOut Then
                Call DoTimeAtt(usrName, usrid, enumTmAttLogPunchType.TypePassword)

                ' Clearing and refocusing the box readies the screen for the next person's punch.
                txtPsw.Text = ""
                txtPsw.Focus()
            ElseIf _enumType = clsTimeAtt.enumType.Permission Then
                ' mdWait is turned off here because this path leaves before the common call at the
                ' end.
                If Not DoPermission(usrName, usrid) Then
                    Call mdWait(False)
                    Exit Sub
                End If

                _szUserID = usrid
                _szUserName = usrName
                _nVerifyMethod = enumVerifyMethod.Password

                ' A successful permission closes the form with the result fields already filled
                ' for the caller.
                RunExit()
            End If
        End If

        Call mdWait(False)
    End Sub

    Private Sub btClose_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btClose.ClickButtonArea
        RunExit()
    End Sub
    ''' <summary>
    ''' Returns False and keeps the form open when the reader refuses to stop; otherwise it releases
    ''' the reader and closes.
    ''' </summary>
    Public Function RunExit()


        If Not _FingerPnt Is Nothing Then
            If Not _FingerPnt.EndRun() Then Return False
            _FingerPnt = Nothing
        End If

        Me.Close()

        Return True
    End Function
    Private Sub txtPsw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPsw.KeyDown
        Dim bDone As Boolean = False

        ' Enter with or without modifier keys counts: KeyCode matches Shift+Enter too, while
        ' KeyData matches only a bare Enter, and either one submits.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            bDone = True
        End If
        If e.KeyData = Keys.Enter Then
            e.Handled = True
            bDone = True
        End If

        If bDone Then
            Call TimeAtt_Password(txtPsw.Text)
        End If
    End Sub

    Private Sub btMode_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btMode.ClickButtonArea
        ' Toggles which input panel is visible; the button text names the mode shown after the
        ' click.
        If btMode.Text = "Password" Then
            gpFingerPnt.Visible = True
            gpPassword.Visible = False
            btMode.Text = "Finger Print"
        Else
            gpFingerPnt.Visible = False
            gpPassword.Visible = True
            btMode.Text = "Password"
        End If
    End Sub

    Private Sub tmClock_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmClock.Tick
        ' Refreshes the on-screen clock on each timer tick, using the same time source that
        ' DoTimeAtt compares against.
        lbTime.Text = mdGetTime.ToString(gszTimeSecFormat)
    End Sub
End Class
