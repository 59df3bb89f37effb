' Dialog form whose load step hides two option boxes, fills the rounding-type list and closes
' itself when DisplayDetail returns False. OK closes with an OK result only after Save returns
' True; Cancel closes with a Cancel result without saving.
Partial Public Class dlgEOrder_Setting
    Inherits System.Windows.Forms.Form

    Private Sub dlgEOrder_Setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ckOptNeedPayment.Visible = False
        ckOptFoodCourtMode.Visible = False

        ' Entries are added in order, so list index n holds the text "Type n": index 0 is "Type 0"
        ' and index 11 is "Type 11".
        cbRoundAmtType.Items.Add("Type 0")
        cbRoundAmtType.Items.Add("Type 1")
        cbRoundAmtType.Items.Add("Type 2")
        cbRoundAmtType.Items.Add("Type 3")
        cbRoundAmtType.Items.Add("Type 4")
        cbRoundAmtType.Items.Add("Type 5")
        cbRoundAmtType.Items.Add("Type 6")
        cbRoundAmtType.Items.Add("Type 7")
        cbRoundAmtType.Items.Add("Type 8")
        cbRoundAmtType.Items.Add("Type 9")
        cbRoundAmtType.Items.Add("Type 10")
        cbRoundAmtType.Items.Add("Type 11")


        If Not DisplayDetail() Then
            Me.Close()
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' When Save returns False the dialog stays open, DialogResult is not set here and the
        ' entered values remain for correction.
        If Not Save() Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
