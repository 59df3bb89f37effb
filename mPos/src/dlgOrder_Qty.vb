''' <summary>
''' Dialog that collects a quantity or a price from an on-screen number pad or the keyboard, and
''' closes with OK only when the entry passes a zero check. The caller sets _Type before showing it.
''' The load handler binds the pad to txtQty, pad presses and stray key presses are routed into
''' txtQty, and btOK_Click applies the check. With FormPrice, a zero entry is accepted only when the
''' local-machine registry value AllowItemPriceZero is "1". Otherwise a zero entry keeps the dialog
''' open.
''' </summary>
Public Class dlgOrder_Qty
    ''' <summary>
    ''' Defaults to Non, and any value other than FormPrice takes the quantity branch in btOK_Click.
    ''' </summary>
    Public _Type As enumFormType = enumFormType.Non
    Public Enum enumFormType
        Non = 0
        FormQty
        FormPrice
    End Enum
    Private Sub dlgOrder_Qty_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub dlgOrder_SpTable_Load(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgOrder_Qty))

        CtlPadNum1.TextBoxControl() = txtQty
        CtlPadNum1.KeyMinus = False

    End Sub


    Private Sub Form1_Paint(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub CtlPadNum1_NumClick(ByVal sender As Object,
                                    ByVal szNum As String) Handles CtlPadNum1.NumClick

        ' The pad sends the command words "enter", "clear" and "back", and any other string is
        ' appended as typed digits; "enter" goes through btOK.PerformClick so the same validation
        ' runs.
        If szNum = "enter" Then
            Call btOK.PerformClick()
        ElseIf szNum = "clear" Then
            txtQty.Text = ""
        ElseIf szNum = "back" Then
            ' Guards Substring against a length of -1 when the box is empty.
            If txtQty.Text.Length = 0 Then Exit Sub

            txtQty.Text = txtQty.Text.Substring(0, txtQty.Text.Length - 1)
        Else
            ' Deletes any highlighted text first, so with "12" fully selected, pressing "5" leaves
            ' "5".
            txtQty.SelectedText = ""
            txtQty.Text += szNum
        End If

    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgBarcode_KeyPress(ByVal sender As System.Object, _
                                    ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' When txtQty has focus it handles its own typing; otherwise the key is redirected into
        ' it.
        If Me.ActiveControl.Equals(txtQty) = True Then


        Else
            If e.KeyChar = ChrW(Keys.Back) Then
                If txtQty.Text.Length = 0 Then Exit Sub
                txtQty.Text = txtQty.Text.Substring(0, txtQty.Text.Length - 1)
            Else
                txtQty.Focus()
                txtQty.Text += e.KeyChar
                ' Puts the caret at the end so further typing appends.
                txtQty.SelectionStart() = txtQty.Text.Length
            End If
        End If
    End Sub

    Private Sub frmOrder_Login_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        txtQty.Focus()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles btOK.Click

        If _Type = enumFormType.FormPrice Then
            ' A missing registry value reads as "0", so a zero price is refused by default.
            If Not mdRegistry.mdRegGetLocalMachineString("AllowItemPriceZero", "0") = "1" Then
                If Not mdUtil.mdVal(txtQty.Text) = 0 Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            ' Under these startup types, any nonzero entry, including a negative one such as "-2",
            ' is accepted.
            If gStartUpType = enumStartUpType.POS_RetailBarcode _
                OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear _
                OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
                OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory Then
                If Not mdUtil.mdVal(txtQty.Text) = 0 Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            Else
                If mdUtil.mdVal(txtQty.Text) > 0 Or mdUtil.mdVal(txtQty.Text) < 0 Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If
        End If
    End Sub
End Class
