' Shared paint helpers for forms and panels. Both DoPaint overloads draw nine nested one-pixel
' rings, light on the left and top and dark on the right and bottom, giving a raised edge.
' DoPaint_mPanel splits a form into halves, with a blue circle on the left and a red square on the
' right, each half framed in black.
Imports System.Windows.Forms
Imports System.Drawing

Public Class clsForm

    Public Shared Sub DoPaint(ByVal fParent As Form, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim nBorder As Integer
        Dim nWhite As Integer = 12
        Dim nBlack As Integer = 8

        ' Ring n is inset n pixels on each side. Left and top fade from 255 down to 255-8*12=159
        ' grey, while right and bottom brighten from 0 to 8*8=64.
        For nBorder = 0 To 8
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(nBorder, nBorder, fParent.Width - nBorder * 2, fParent.Height - nBorder * 2), _
                                    Color.FromArgb(255, 255 - nBorder * nWhite, 255 - nBorder * nWhite, 255 - nBorder * nWhite), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 255 - nBorder * nWhite, 255 - nBorder * nWhite, 255 - nBorder * nWhite), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 0 + nBorder * nBlack, 0 + nBorder * nBlack, 0 + nBorder * nBlack), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 0 + nBorder * nBlack, 0 + nBorder * nBlack, 0 + nBorder * nBlack), 1, ButtonBorderStyle.Solid)
        Next
    End Sub

    ''' <summary>
    ''' Draws exactly as the Form overload does, using the panel's size.
    ''' </summary>
    Public Shared Sub DoPaint(ByVal fParent As Panel, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim nBorder As Integer
        Dim nWhite As Integer = 12
        Dim nBlack As Integer = 8

        For nBorder = 0 To 8
            ControlPaint.DrawBorder(e.Graphics, New Rectangle(nBorder, nBorder, fParent.Width - nBorder * 2, fParent.Height - nBorder * 2), _
                                    Color.FromArgb(255, 255 - nBorder * nWhite, 255 - nBorder * nWhite, 255 - nBorder * nWhite), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 255 - nBorder * nWhite, 255 - nBorder * nWhite, 255 - nBorder * nWhite), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 0 + nBorder * nBlack, 0 + nBorder * nBlack, 0 + nBorder * nBlack), 1, ButtonBorderStyle.Solid, _
                                    Color.FromArgb(255, 0 + nBorder * nBlack, 0 + nBorder * nBlack, 0 + nBorder * nBlack), 1, ButtonBorderStyle.Solid)
        Next
    End Sub

    Public Shared Sub DoPaint_mPanel(ByVal fParent As Form, ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Assigning the halved width to an Integer rounds halves to even; for example, width 101
        ' gives 50.5, stored as 50.
        Dim nMargin As Integer = fParent.Width / 2
        Dim nX As Integer = 8
        ' Leaves an 8-pixel gap each side plus one pixel; width 100 gives margin 50 and a 33-pixel
        ' circle at (8,8).
        Dim nWidthHigh As Integer = nMargin - nX * 2 - 1
        e.Graphics.FillEllipse(Brushes.Blue, nX, nX, nWidthHigh, nWidthHigh)
        e.Graphics.DrawEllipse(Pens.Black, nX, nX, nWidthHigh, nWidthHigh)
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, fParent.Width - 1, fParent.Height - 1)
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, nMargin - 1, fParent.Height - 1)

        nX = 9
        ' A 9-pixel gap here, so width 100 gives a 31-pixel square at (59,9).
        nWidthHigh = nMargin - nX * 2 - 1
        e.Graphics.FillRectangle(Brushes.IndianRed, nX + nMargin, nX, nWidthHigh, nWidthHigh)
        e.Graphics.DrawRectangle(Pens.Black, nX + nMargin, nX, nWidthHigh, nWidthHigh)
    End Sub

End Class
