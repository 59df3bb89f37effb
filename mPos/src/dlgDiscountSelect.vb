''' <summary>
''' Asks the user whether to apply a discount or a price override. Each choice button stores its
''' kind in _DiscountType and closes with OK. Exit closes with Cancel and leaves _DiscountType as it
''' was. On load, each choice button is enabled only when its permission bit is set in glUsrLevel.
''' </summary>
Public Class dlgDiscountSelect

    Enum enumDiscountType
        TypeNon = 0
        TypeDiscount = 1
        TypePriceOverride = 2
    End Enum

    ''' <summary>
    ''' Stays TypeNon (0) unless a choice button is clicked or the caller sets it.
    ''' </summary>
    Public _DiscountType As enumDiscountType

    Private Sub RunExit()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btExit_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRetailReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgDiscountSelect))

        ' The "1 " and "2 " prefixes are added after localization, so they lead the translated
        ' captions.
        btDiscount.Text = "1 " & btDiscount.Text
        btPrcOverride.Text = "2 " & btPrcOverride.Text

        ' The bitwise And isolates one permission flag; a result of zero means the user lacks it.
        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountSelection) = 0 Then
            btDiscount.Enabled = False
        Else
            btDiscount.Enabled = True
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride) = 0 Then
            btPrcOverride.Enabled = False
        Else
            btPrcOverride.Enabled = True
        End If

    End Sub

    Private Sub btDiscount_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btDiscount.ClickButtonArea
        _DiscountType = enumDiscountType.TypeDiscount
        RunExit()
    End Sub

    Private Sub btPrcOverride_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btPrcOverride.ClickButtonArea
        _DiscountType = enumDiscountType.TypePriceOverride
        RunExit()
    End Sub

End Class
