''' <summary>
''' Shows a menu of cash-drawer operations and reports which one the user picked through the public
''' _RetailFinancialType field. Each operation button, or its matching digit key, stores a type in
''' that field and closes the form with OK, while the Exit button closes it with Cancel, so the
''' caller reads the field only after an OK result. On load the buttons get number prefixes, and
''' four of them are hidden for one key code or the eyewear startup type. The visible buttons are
''' then restacked and the form is resized to fit them.
''' </summary>
Public Class dlgRetailFinancial
#Region "Var"

    ''' <summary>
    ''' TypeNon is the first member, value 0, so it is the field's default until a button sets
    ''' another type.
    ''' </summary>
    Enum enumRetailFinancialType
        TypeNon
        TypeOpen
        TypeClose
        TypeExpenses
        TypeBankIn
        TypeAdditionalCash
        TypeEOD
        TypeCashList
    End Enum

    ''' <summary>
    ''' Set only by the click handlers below, and left unchanged by Exit and Escape.
    ''' </summary>
    Public _RetailFinancialType As enumRetailFinancialType

#End Region

#Region "Exit"

    ''' <summary>
    ''' Cancel lets the caller tell a plain exit from a chosen operation.
    ''' </summary>
    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by every operation button and by Escape, and always returns OK.
    ''' </summary>
    Private Sub RunExit()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region

#Region "Loading"

    Private Sub dlgRetailFinancial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgRetailFinancial))
        ' The prefixes 1 to 7 match the digit keys handled in the KeyDown handler.
        btCashOpen.Text = "1 " & btCashOpen.Text
        btCashExpenses.Text = "2 " & btCashExpenses.Text
        btCashBankIn.Text = "3 " & btCashBankIn.Text
        btAdditionalCash.Text = "4 " & btAdditionalCash.Text
        btCashClose.Text = "5 " & btCashClose.Text
        btCashList.Text = "6 " & btCashList.Text
        btCashEOD.Text = "7 " & btCashEOD.Text
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            btCashEOD.Visible = False
            btCashExpenses.Visible = False
            btCashBankIn.Visible = False
            btAdditionalCash.Visible = False
        End If

        'autoshift button that is visible
        Dim ctrl() As CButtonLib.CButton = {btCashOpen, btCashExpenses, btCashBankIn, _
            btAdditionalCash, btCashClose, btCashList, btCashEOD, btExit}
        ' The first button keeps its designed position and anchors the stack.
        Dim iLast As CButtonLib.CButton = ctrl(0)
        For i As Integer = 1 To ctrl.Length - 1
            If ctrl(i).Visible = True Then
                ' Each visible button is placed 2 pixels below the previous visible one, and
                ' hidden ones are skipped. For example, with Open at Top 10 and Height 40 and
                ' Expenses hidden, Bank In moves to Top 52.
                ctrl(i).SetBounds(ctrl(i).Left, iLast.Top + iLast.Height + 2, ctrl(i).Width, ctrl(i).Height)
                iLast = ctrl(i)
            End If
        Next

        ' The form ends 30 pixels below the last visible button in the array.
        Me.Height = iLast.Top + iLast.Height + 30

    End Sub

#End Region

#Region "Button Clicking"

    Private Sub btCashOpen_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashOpen.ClickButtonArea
        ' Every operation handler follows this pattern: record the type, then close through
        ' RunExit.
        _RetailFinancialType = enumRetailFinancialType.TypeOpen
        RunExit()
    End Sub

    Private Sub btCashExpenses_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashExpenses.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeExpenses
        RunExit()
    End Sub

    Private Sub btCashBankIn_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashBankIn.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeBankIn
        RunExit()
    End Sub

    Private Sub btAdditionalCash_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btAdditionalCash.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeAdditionalCash
        RunExit()
    End Sub

    Private Sub btCashClose_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashClose.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeClose
        RunExit()
    End Sub

    Private Sub btCashList_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashList.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeCashList
        RunExit()
    End Sub

    Private Sub btCashEOD_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCashEOD.ClickButtonArea
        _RetailFinancialType = enumRetailFinancialType.TypeEOD
        RunExit()
    End Sub

#End Region

    Private Sub dlgBarcode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Both the top-row digit and the numpad digit map to the same button, and Handled stops
        ' the key from being processed further.
        If e.KeyCode = Keys.NumPad1 Or e.KeyCode = Keys.D1 Then
            e.Handled = True
            btCashOpen.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad4 Or e.KeyCode = Keys.D4 Then
            e.Handled = True
            btAdditionalCash.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad2 Or e.KeyCode = Keys.D2 Then
            e.Handled = True
            btCashExpenses.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad3 Or e.KeyCode = Keys.D3 Then
            e.Handled = True
            btCashBankIn.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad6 Or e.KeyCode = Keys.D6 Then
            e.Handled = True
            btCashList.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad5 Or e.KeyCode = Keys.D5 Then
            e.Handled = True
            btCashClose.PerformClick()
        ElseIf e.KeyCode = Keys.NumPad7 Or e.KeyCode = Keys.D7 Then
            e.Handled = True
            btCashEOD.PerformClick()
        End If

        ' Escape is checked separately and closes with OK without setting a type, so the field
        ' keeps whatever value it already held.
        If e.KeyCode = Keys.Escape Then
            RunExit()
        End If
    End Sub

End Class
