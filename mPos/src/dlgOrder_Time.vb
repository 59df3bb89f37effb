''' <summary>
''' Dialog for picking a time of day in a DevExpress editor masked as a 12-hour time with AM/PM. OK
''' or Cancel closes it with the matching DialogResult, and the chosen value stays in timeEdit.
''' </summary>
Public Class dlgOrder_Time
    Public Sub New()

        InitializeComponent()

        ' initialize properties
        Me.timeEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
        ' "hh:mm tt" gives a 12-hour clock with a designator, such as "02:30 PM".
        Me.timeEdit.Properties.Mask.EditMask = "hh:mm tt"
        ' initialize MaskBox properties
        Me.timeEdit.MaskBox.Mask.UseMaskAsDisplayFormat = True
        ' Reapplies the new mask to the value already in the editor.
        Me.timeEdit.RefreshEditValue()

    End Sub
    Private Sub dlgOrder_Qty_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub dlgOrder_Time_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgOrder_Time))
  
    End Sub


    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub


    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmOrder_Login_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Focuses the editor as soon as the dialog appears, so typing goes straight into the time.
        Me.timeEdit.Focus()

    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
End Class
