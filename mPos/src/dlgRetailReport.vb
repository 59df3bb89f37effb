''' <summary>
''' Lets the user pick a retail report type: the transaction or report button stores its choice in
''' _RetailReportType and closes with OK, which the caller reads after the dialog closes. Exit or
''' Escape closes with Cancel instead. The digit keys 1 and 2 trigger the same buttons.
''' </summary>
Public Class dlgRetailReport
    Public Enum enumRetailReportType
        TypeNon = 0
        TypeReport = 1
        TypeTransaction = 2
    End Enum
    Private Sub btExit_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRetailReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgRetailReport))
        ' The prefixes are added after the culture call, so they go in front of whatever text that
        ' call leaves, matching the 1 and 2 keys in KeyDown.
        btRptTrans.Text = "1 " & btRptTrans.Text
        btRptReport.Text = "2 " & btRptReport.Text
    End Sub

    ''' <summary>
    ''' Stays TypeNon, the enum's zero value, unless a report button is chosen; it is meaningful
    ''' only when DialogResult is OK.
    ''' </summary>
    Public _RetailReportType As enumRetailReportType

    Private Sub btRptTrans_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btRptTrans.ClickButtonArea
        _RetailReportType = enumRetailReportType.TypeTransaction
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btRptReport_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btRptReport.ClickButtonArea
        _RetailReportType = enumRetailReportType.TypeReport
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgBarcode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Both the top-row digit and the keypad digit are accepted.
        If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
            e.Handled = True
            btRptTrans.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
            e.Handled = True
            btRptReport.PerformClick()
        End If
        If e.KeyCode = Keys.Escape Then
            btExit.PerformClick()
        End If
    End Sub

End Class
