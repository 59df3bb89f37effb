''' <summary>
''' The retail screen's "Other" menu. Each button closes the dialog with its choice in
''' _RetailOtherType, which stays TypeNon on Cancel; buttons for modules or setups the shop lacks
''' are hidden.
''' </summary>
Public Class dlgRetailOther
    ''' <summary>
    ''' The choice buttons carry these values in their Tag properties, and btType_ClickButtonArea
    ''' casts the Tag straight back to this enum, so each button's Tag must hold the value of the
    ''' choice it stands for.
    ''' </summary>
    Enum enumRetailOtherType
        TypeNon
        TypeCustomer
        TypeHoldBill
        TypeReleaseBill
        TypeFinancial
        TypeNewDeposit
        TypeDepositList
        TypeClear
        TypeKnockOffInv
        TypeCheckBalance
        TypeCustomerEyeRecord
    End Enum

    Public _RetailOtherType As enumRetailOtherType = enumRetailOtherType.TypeNon

    Private Sub dlgRetailOther_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Eyewear is recognised either by a particular registration key code or by the eyewear
        ' start-up type; it shows both the deposit buttons and the eye-record button.
        Dim bEyewear As Boolean = clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear
        ' gModuleType is a bit mask, so each module test masks one flag and checks for non-zero;
        ' btDepositList always follows btNewDeposit.
        btNewDeposit.Visible = bEyewear OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0
        btDepositList.Visible = btNewDeposit.Visible
        btKnockOffInv.Visible = (gModuleType And enumModuleType.Invoicing) <> 0
        btCheckBalance.Visible = (gModuleType And enumModuleType.CustomerPoint) <> 0
        btCustomerEyeRecord.Visible = bEyewear

        ' The visible buttons close up into one column, as in the financial menu.
        Dim iLast As CButtonLib.CButton = Nothing
        ' The array order is the top-to-bottom order on screen. The first visible button keeps its
        ' designer position, and each later visible one is placed 2 pixels below the previous
        ' visible one, so hidden buttons leave no gaps.
        For Each bt As CButtonLib.CButton In New CButtonLib.CButton() {btHoldBill, btReleaseBill, btFinancial, btNewDeposit, btDepositList, btClear, btKnockOffInv, btCheckBalance, btCustomerEyeRecord, btExit}
            If Not bt.Visible Then Continue For
            If iLast IsNot Nothing Then bt.Top = iLast.Bottom + 2
            iLast = bt
        Next
        ' The dialog ends 15 pixels below the last visible button; for example, a last bottom edge
        ' of 400 gives a height of 415.
        Me.Height = iLast.Bottom + 15
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub btType_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btHoldBill.ClickButtonArea, _
        btReleaseBill.ClickButtonArea, btFinancial.ClickButtonArea, btNewDeposit.ClickButtonArea, btDepositList.ClickButtonArea, btClear.ClickButtonArea, _
        btKnockOffInv.ClickButtonArea, btCheckBalance.ClickButtonArea, btCustomerEyeRecord.ClickButtonArea
        ' One handler serves every choice button, so the choice comes only from the clicked
        ' button's Tag; closing with OK is how the caller knows to read _RetailOtherType.
        _RetailOtherType = CType(CType(Sender, Control).Tag, enumRetailOtherType)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
