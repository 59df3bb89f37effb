''' <summary>
''' Paints decorative frames from Paint handlers. DoPaint draws nine nested one-pixel borders, light
''' on the left and top and dark on the right and bottom, for a form or a panel. DoPaint_mPanel
''' outlines the form and its left half, then puts a blue circle in the left half and an indian-red
''' square in the right half, both sized from half the width.
''' </summary>
Public Class clsForm
    Public Shared Sub DoPaint(ByVal fParent As Windows.Forms.Form, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i, j As Integer
        ' Each ring is inset one pixel per side. Ring 0 is white on the left and top and black on
        ' the right and bottom; ring 8 reaches gray 159 (255-8*12) and 64 (8*8).
        j = 12 : i = 8
        For idx0 As Integer = 0 To 8
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(idx0, idx0, fParent.Width - (idx0 * 2), fParent.Height - (idx0 * 2)),
                                    Color.FromArgb(255, 255 - (idx0 * j), 255 - (idx0 * j), 255 - (idx0 * j)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 255 - (idx0 * j), 255 - (idx0 * j), 255 - (idx0 * j)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 0 + (idx0 * i), 0 + (idx0 * i), 0 + (idx0 * i)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 0 + (idx0 * i), 0 + (idx0 * i), 0 + (idx0 * i)), 1, ButtonBorderStyle.Solid)
        Next
    End Sub

    Public Shared Sub DoPaint(ByVal fParent As Windows.Forms.Panel, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i, j As Integer
        j = 12 : i = 8
        For idx0 As Integer = 0 To 8
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(idx0, idx0, fParent.Width - (idx0 * 2), fParent.Height - (idx0 * 2)),
                                    Color.FromArgb(255, 255 - (idx0 * j), 255 - (idx0 * j), 255 - (idx0 * j)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 255 - (idx0 * j), 255 - (idx0 * j), 255 - (idx0 * j)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 0 + (idx0 * i), 0 + (idx0 * i), 0 + (idx0 * i)), 1, ButtonBorderStyle.Solid,
                                    Color.FromArgb(255, 0 + (idx0 * i), 0 + (idx0 * i), 0 + (idx0 * i)), 1, ButtonBorderStyle.Solid)
        Next
    End Sub

    Public Shared Sub DoPaint_mPanel(ByVal fParent As Windows.Forms.Form, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i, j, k As Integer
        ' Width/2 is a Double rounded to Integer on assignment; for example, width 301 gives 150,
        ' since 150.5 rounds to even.
        j = fParent.Width / 2
        i = 8
        ' The circle's side leaves an 8-pixel margin plus one pixel for the divider; width 300
        ' gives 150-16-1 = 133.
        k = j - (i * 2) - 1
        e.Graphics.FillEllipse(Brushes.Blue, i, i, k, k)
        e.Graphics.DrawEllipse(Pens.Black, i, i, k, k)

        e.Graphics.DrawRectangle(Pens.Black, 0, 0, fParent.Width - 1, fParent.Height - 1)
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, j - 1, fParent.Height - 1)

        i = 9
        ' With a 9-pixel margin, width 300 gives a 131-pixel square starting at x 159.
        k = j - (i * 2) - 1
        e.Graphics.FillRectangle(Brushes.IndianRed, i + j, i, k, k)
        e.Graphics.DrawRectangle(Pens.Black, i + j, i, k, k)
    End Sub
End Class
