''' <summary>
''' Lets the user pick one payment type from a grid of buttons and hands the choice back to whoever
''' opened the dialog. Each selection handler stores its enum value in the public _PymType field,
''' sets the dialog result to OK and closes the form. The exit handler sets Cancel instead and
''' leaves the field untouched. A caller should check DialogResult first and read _PymType only when
''' it is OK.
''' </summary>
Public Class dlgPymRecv_CreditCard
    ''' <summary>
    ''' Public so the caller can read the selection after the form closes. It starts as Cash, so a
    ''' fresh dialog that is cancelled still reports Cash here, which is why the result must be
    ''' checked first.
    ''' </summary>
    Public _PymType As mdConst.enumPymType = mdConst.enumPymType.Cash

    Private Sub btExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btExit.Click
        ' Cancel leaves _PymType as it was, so an instance that is shown again keeps its previous
        ' choice.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btVisa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btVisa.Click
        ' Each handler assigns the field before setting the result, so the value is already in
        ' place when the caller sees OK.
        _PymType = mdConst.enumPymType.VisaCard
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btMaster.Click
        _PymType = mdConst.enumPymType.MasterCard
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btDinersClub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDinersClub.Click
        _PymType = mdConst.enumPymType.DinersClub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btAmExp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAMEX.Click
        _PymType = mdConst.enumPymType.AMEX
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btJCB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btJCB.Click
        _PymType = mdConst.enumPymType.JCB
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCash.Click
        ' Cash equals the field's starting value, so only the OK result tells this choice apart
        ' from a cancel.
        _PymType = mdConst.enumPymType.Cash
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCheque_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCheque.Click
        _PymType = mdConst.enumPymType.Cheque
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btVoucher_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btVoucher.Click
        _PymType = mdConst.enumPymType.Voucher
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btOutlet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOutlet.Click
        _PymType = mdConst.enumPymType.Outlet
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btStaffMeal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btStaffMeal.Click
        _PymType = mdConst.enumPymType.StaffMeal
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btManagerMeal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btManagerMeal.Click
        _PymType = mdConst.enumPymType.ManagerMeal
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btEntertainmentMeal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEntertainmentMeal.Click
        _PymType = mdConst.enumPymType.EntertainmentMeal
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btATM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btATM.Click
        _PymType = mdConst.enumPymType.ATM
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btRM20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRM20.Click
        _PymType = mdConst.enumPymType.RM20
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btRM50_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRM50.Click
        ' Like every selection handler, this maps exactly one button to one enum value. Adding a
        ' payment type means adding a button and a handler of this same shape.
        _PymType = mdConst.enumPymType.RM50
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
