Public Class dlgRptChoose
    ''' <summary>
    ''' Which report the user picked. TypeNon (0) is the field's default until a report button sets
    ''' it, so callers should read it only after the dialog returns OK.
    ''' </summary>
    Public Enum enumReportChoese
        TypeNon = 0
        TypeDate = 1
        TypeCashier = 2
        TypeEOD = 3
    End Enum

    Public _RetailReportType As enumReportChoese

    Private Sub btExit_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        ' Cancel leaves _RetailReportType unchanged, so reusing the same instance can still show
        ' an earlier choice.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    Private Sub dlgRetailReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The culture change runs before the prefixing, so the digits go in front of the localized
        ' captions.
        Call mdTools.mdChgCulture(Me, GetType(dlgRptChoose))

        ' These digit prefixes match the keys handled in KeyDown: 1, 2 and 3 on either the top row
        ' or the numpad.
        btRptDate.Text = "1 " + btRptDate.Text
        btRptCashier.Text = "2 " + btRptCashier.Text

        btRptEOD.Text = "3 " + btRptEOD.Text
    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btRptDate_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptDate.ClickButtonArea
        ' The type is set before the dialog closes with OK, so the caller can read it once
        ' ShowDialog returns.
        _RetailReportType = enumReportChoese.TypeDate
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btRptCashier_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptCashier.ClickButtonArea
        _RetailReportType = enumReportChoese.TypeCashier
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btRptEOD_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btRptEOD.ClickButtonArea
        _RetailReportType = enumReportChoese.TypeEOD
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub
    Private Sub dlgBarcode_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Top-row and numpad digits pick the same button, and e.Handled stops the digit from being
        ' processed further.
        If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
            e.Handled = True
            btRptDate.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
            e.Handled = True
            btRptCashier.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.D3 Then
            e.Handled = True
            btRptEOD.PerformClick()


        End If
        ' Escape is checked apart from the digit chain and goes through the exit button, so it
        ' closes the dialog with Cancel.
        If e.KeyCode = Keys.Escape Then btExit.PerformClick()

    End Sub


End Class
