Imports CButtonLib

''' <summary>
''' A calculator for the amount due and the cash tendered, showing the change. The caller sets
''' _decAmount, _decTender and _decChange, and reads them back after the dialog; Cancel leaves them
''' as they were.
''' </summary>
Public Class dlgOrder_Calculator
    Public _decAmount As Decimal = 0
    Public _decTender As Decimal = 0
    Public _decChange As Decimal = 0
    ''' <summary>
    ''' The box the number pad types into: the last of the two that had the focus.
    ''' </summary>
    Private _txtActive As TextBox

    Private Sub dlgOrder_Calculator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgOrder_Calculator))
        txtAmount.Text = _decAmount.ToString("0.00")
        txtTender.Text = ""
        _txtActive = txtTender
        CtlPadNum1.TextBoxControl = txtTender
        Call CalChange()
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.Enter, txtTender.Enter
        _txtActive = sender
        CtlPadNum1.TextBoxControl = _txtActive
    End Sub

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.TextChanged, txtTender.TextChanged
        Call CalChange()
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object, ByVal szNum As String) Handles CtlPadNum1.NumClick
        If szNum = "clear" Then
            _txtActive.Text = ""
        ElseIf szNum = "." Then
            If Not _txtActive.Text.Contains(".") Then _txtActive.Text &= "."
        ElseIf IsNumeric(szNum) Then
            _txtActive.Text &= szNum
        End If
    End Sub

    ''' <summary>
    ''' Change is the tender less the amount, e.g. 50.00 tendered on 42.30 gives 7.70.
    ''' </summary>
    Private Sub CalChange()
        lbChg.Text = (CDec(mdUtil.mdVal(txtTender.Text)) - CDec(mdUtil.mdVal(txtAmount.Text))).ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        _decAmount = mdUtil.mdVal(txtAmount.Text)
        _decTender = mdUtil.mdVal(txtTender.Text)
        _decChange = _decTender - _decAmount
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
