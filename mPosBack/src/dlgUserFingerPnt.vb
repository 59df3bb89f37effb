' Runs a dialog that enrolls fingerprints into ten finger slots (bt01 to bt10), storing one
' template per slot in _RegResult. On load it starts a clsFingerPnt session with this form, and
' the overridden WndProc passes window messages to that session, tagged as stage 1 or stage 2.
' Each finished capture comes back through CallBackScan_Run: the first image goes to PictureBox1,
' the second to PictureBox2, and then RegisterFinger compares the two. Choosing a slot resets both
' scan flags, so capture always restarts at stage 1, and closing the form ends the session.
Imports System.Threading.Thread
Imports SecuGen.FDxSDKPro.Windows

Public Class dlgUserFingerPnt
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#Region "Locals"
    Dim m_LedOn As Boolean
    Dim m_ImageWidth As Integer
    Dim m_ImageHeight As Integer
    Private m_DeviceType As Integer
#End Region
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        ' Clearing the slot's template counts as a change, so OK is enabled and the slot button
        ' loses its highlight.
        _RegResult(_nIndex) = Nothing
        OK_Button.Enabled = True
        RefreshButton()
    End Sub
    '------------------------------------------------------------------------------------------------
    Private Sub dlgUserFingerPnt_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _FingerPnt IsNot Nothing Then
            ' Ends the session that was started in Load; the check is needed because Load can
            ' close the form before or during session creation.
            _FingerPnt.EndRun()
        End If
    End Sub
    Private Sub dlgUserFingerPnt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgUserFingerPnt))
        Dim ret As Boolean

        ' The numbered log entries mark how far Load got before any failure.
        LogException("dlgUserFingerPnt_Load: " & 0, Nothing)
        _FingerPnt = New clsFingerPnt
        LogException("dlgUserFingerPnt_Load: " & 1, Nothing)

        mdWait(True)
        Try
            ' If Run throws, the error is shown and the dialog closes before the image size is
            ' read.
            ret = _FingerPnt.Run(Me)
        Catch ex As Exception
            LogException("dlgUserFingerPnt_Load: Run ", ex)
            mdWait(False)
            MsgBox(ex.Message)
            Me.Close()
            Exit Sub
        End Try
        LogException("dlgUserFingerPnt_Load: " & 2, Nothing)

        mdWait(False)

        ' OK stays disabled until a slot is registered or deleted.
        OK_Button.Enabled = False
        txtStatusBar.Text = "Ready"
        txtStatusBar.ForeColor = Color.Black

        LogException("dlgUserFingerPnt_Load: " & 3, Nothing)

        If ret = False Then

            MsgBox(mdGetLangString("Global", "ErrorOnFinglePrintDevice", ""), MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        LogException("dlgUserFingerPnt_Load: " & 4, Nothing)

        ' DrawImage needs these dimensions, so they are copied only after Run has succeeded.
        m_ImageWidth = _FingerPnt.m_ImageWidth
        m_ImageHeight = _FingerPnt.m_ImageHeight
        LogException("dlgUserFingerPnt_Load: " & 5, Nothing)
        If _bEdit = False Then
            btDel.Visible = False
        End If
        LogException("dlgUserFingerPnt_Load: " & 6, Nothing)

        RefreshButton()
        LogException("dlgUserFingerPnt_Load: " & 7, Nothing)

        ' For one particular key code, only slots 5 and 6 stay visible.
        If GetKeyCode() = "pKhG54" Then
            bt01.Visible = False
            bt02.Visible = False
            bt03.Visible = False
            bt04.Visible = False
            bt07.Visible = False
            bt08.Visible = False
            bt09.Visible = False
            bt10.Visible = False
        End If
        LogException("dlgUserFingerPnt_Load: " & 8, Nothing)

    End Sub
    Private Sub RefreshButton()
        Dim i As Integer

        ' Slots 0 to 9 map to buttons bt01 to bt10; a filled slot is shown in Azure, and an empty
        ' one takes the form's background colour.
        For i = 0 To 9
            If _RegResult(i) Is Nothing Then
                CType(Me.Controls("bt" & (i + 1).ToString("00")), Button).BackColor = Me.BackColor
            Else
                CType(Me.Controls("bt" & (i + 1).ToString("00")), Button).BackColor = Color.Azure
            End If
        Next i
    End Sub
    Private Sub LockButton(ByVal bLock As Boolean)
        Dim i As Integer
        ' Locking during capture keeps _nIndex from changing between the two scans; when
        ' unlocking, btDel is enabled only if the current slot already holds a template.
        If bLock Then
            For i = 0 To 9
                CType(Me.Controls("bt" & (i + 1).ToString("00")), Button).Enabled = False
            Next i
            btDel.Enabled = False
        Else
            For i = 0 To 9
                CType(Me.Controls("bt" & (i + 1).ToString("00")), Button).Enabled = True
            Next i
            If _RegResult(_nIndex) Is Nothing Then
            Else
                btDel.Enabled = True
            End If
        End If
    End Sub
#Region "Process Finger Event"
    Dim _FingerPnt As clsFingerPnt
    Dim _bFingerScan1OK As Boolean = False
    Dim _bFingerScan2OK As Boolean = False
    Protected Overrides Sub WndProc(ByRef msg As System.Windows.Forms.Message)

        If _FingerPnt IsNot Nothing Then
            ' Messages are forwarded as stage 1 until the first scan succeeds, then as stage 2;
            ' once both flags are set, nothing is forwarded until a slot button resets them.
            If _bFingerScan1OK = False Then
                _FingerPnt.WndProc(msg, 1)
            ElseIf _bFingerScan2OK = False Then
                _FingerPnt.WndProc(msg, 2)
            End If
        End If
        MyBase.WndProc(msg)

    End Sub
    ''' <summary>
    ''' nNum gives the stage that finished: stage 1 locks the slot buttons and asks for a second
    ''' placement, and stage 2 triggers the comparison.
    ''' </summary>
    Public Sub CallBackScan_Run(ByVal nNum As Integer, ByRef bExit As Boolean)
        If nNum = 1 Then
            LockButton(True)
            Call DrawImage(_FingerPnt.fp_image, PictureBox1)
            _bFingerScan1OK = True
            txtStatusBar.Text = "Please put fingle print again."
            txtStatusBar.ForeColor = Color.Blue
            OK_Button.Enabled = False
        ElseIf nNum = 2 Then
            Call DrawImage(_FingerPnt.fp_image, PictureBox2)
            _bFingerScan2OK = True
            RegisterFinger()
        End If
    End Sub
    Private Sub DrawImage(ByVal imgData() As Byte, ByVal picBox As PictureBox)
        Dim bmp As New Bitmap(m_ImageWidth, m_ImageHeight)
        picBox.Image = bmp
        Dim rwDIB, cwDIB As Integer
        Dim nLevel As Integer
        For cwDIB = 0 To bmp.Width - 1
            For rwDIB = 0 To bmp.Height - 1
                ' The image bytes are row-major, one grey level per pixel, so with a width of 260
                ' the pixel at column 5, row 2 is read from index 2*260+5 = 525.
                nLevel = imgData(rwDIB * m_ImageWidth + cwDIB)
                bmp.SetPixel(cwDIB, rwDIB, Color.FromArgb(nLevel, nLevel, nLevel))
            Next rwDIB
        Next cwDIB
    End Sub
#End Region
#Region "Register"
    ''' <summary>
    ''' The array has indices 0 to 10, but only 0 to 9 are tied to buttons.
    ''' </summary>
    Public _RegResult(10)() As Byte
    Public _bEdit As Boolean = False
    Friend BrightnessUpDown As System.Windows.Forms.NumericUpDown
    Private _nIndex As Integer = 0
    Private Sub RegisterFinger()
        Dim nRegister As Integer = _FingerPnt.BtnRegister_Click()
        ' Any score below 70, including -1, is treated as a mismatch; both flags and both images
        ' are cleared so that the next placement starts again at stage 1.
        If nRegister = -1 Or nRegister < 70 Then
            txtStatusBar.Text = "Not Match. Please Put fingle to scan again."
            txtStatusBar.ForeColor = Color.Red
            _bFingerScan1OK = False
            _bFingerScan2OK = False

            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing

            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing

        Else
            txtStatusBar.Text = "Match. Finger register successful."
            txtStatusBar.ForeColor = Color.Green
            OK_Button.Enabled = True
            ' The template is cloned, so a later capture in the same session cannot change the
            ' stored slot.
            _RegResult(_nIndex) = CType(_FingerPnt.m_RegMin2.Clone, Byte())
            RefreshButton()
        End If
        ' Runs on both outcomes, so the buttons unlocked here were locked at stage 1.
        LockButton(False)
    End Sub
    Private Sub bt01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt01.Click, bt02.Click, bt03.Click, bt04.Click, bt05.Click, bt06.Click, bt07.Click, bt08.Click, bt09.Click, bt10.Click
        If PictureBox1.Image IsNot Nothing Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing
        End If

        _bFingerScan1OK = False
        _bFingerScan2OK = False
        ' The slot index is one less than the value mdVal returns for the clicked button's name,
        ' so bt03 maps to slot 2.
        _nIndex = CInt(mdVal(sender.Name) - 1)
        txtStatusBar.Text = "Ready"
        txtStatusBar.ForeColor = Color.Black

        If _RegResult(_nIndex) Is Nothing Then
            btDel.Enabled = False
        Else
            btDel.Enabled = True
        End If

    End Sub
#End Region

End Class
