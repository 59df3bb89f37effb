' Renders a goods receive or goods return slip for a POS printer onto one PrintPageEventArgs page.
' The data comes from the company info table and the "TGdRcv" table in the shared print dataset.
' It draws a centred header, then document fields, item lines with quantity and amount columns, a
' running total, and an end marker. After each text line, the vertical cursor moves down by the
' measured text height, and DoPage is consulted with the cursor, the shared _bDraw flag and the
' event args. A True result from DoPage ends this page's output early.
Imports System
Imports System.IO.Ports
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data
Imports System.Data.SqlClient

Imports DevExpress.XtraEditors
Imports CtrlLlsen.DB.DBXs
Imports CtrlLlsen.Utils

Partial Public Class clsPrintPOS

    '''' FACTORY - shared Variable -----------------------------

#Region "-- B U Y -- can be GI/Doc Transfer/GR Adjustment"
    ''' <summary>
    ''' The y-cursor nTopDetl grows line by line. Each text line adds its measured height plus 1 or
    ''' 5 units of spacing, so layout adapts to the chosen report font.
    ''' </summary>
    Private Sub PrintDoc_GoodRecv(ByVal e As PrintPageEventArgs)
        Dim nTop As Integer = e.MarginBounds.Top
        Dim nLeft As Integer = e.MarginBounds.Left
        Dim row As Integer = 0
        Dim nAmount As Decimal
        Dim dtDoc As DataTable
        Dim fontNormal As Font, fontBold As Font
        Dim nRow As Integer
        Dim nColQty As Integer = 30
        Dim szTxt As String
        Dim nCheckTop As Integer
        Dim oSize As SizeF
        Dim nTopDetl As Integer

        ' The page starts as the last page, and _bDraw starts False on every call. Every
        ' DrawString is gated on _bDraw, so whether text reaches the paper depends on the flag as
        ' it stands when DoPage returns.
        e.HasMorePages = False
        _bDraw = False

        ' A negative margin height means the page settings leave no printable area, so the print
        ' job is cancelled instead of laid out.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If _nPrevTop = 0 Then
        End If

        fontNormal = New Font(_szFontRptName, 8, FontStyle.Regular)
        fontBold = New Font(_szFontRptName, 10, FontStyle.Bold)

        ' The quantity column is right-aligned 60 units left of the right margin, and the amount
        ' column is right-aligned on the margin itself.
        nColQty = 60

        nRow = 0
        nTopDetl = e.MarginBounds.Top

        ' Every early exit jumps to PrintExit rather than returning, so the fonts are still
        ' disposed.
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        szTxt = _dtCompInfo.Rows(0).Item("cmpName")
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        ' The centring x is (Left + Right - width) / 2. For example, Left 10, Right 290 and width
        ' 100 give 100, so the text spans 100 to 200 around the midpoint 150.
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - oSize.Width) / 2, nTopDetl)
        nTopDetl += oSize.Height + 5
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        ' The branch name is printed only when a second company row exists and its name is neither
        ' null nor empty.
        If _dtCompInfo.Rows.Count > 1 AndAlso _
           _dtCompInfo.Rows(1).Item("cmpBchName") IsNot DBNull.Value AndAlso _
           _dtCompInfo.Rows(1).Item("cmpBchName") <> "" Then
            szTxt = _dtCompInfo.Rows(1).Item("cmpBchName")
            oSize = e.Graphics.MeasureString(szTxt, fontBold)
            If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - oSize.Width) / 2, nTopDetl)
            nTopDetl += oSize.Height + 5
            If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit
        End If

        szTxt = _szPrintTitle
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - oSize.Width) / 2, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        DrawLine(fontNormal, e.MarginBounds.Left, nTopDetl, e.MarginBounds.Right, e.Graphics, False)

        ' Header fields are read from the first row only. The detail loop below treats every row,
        ' including the first, as an item line.
        dtDoc = _dsPnt.Tables("TGdRcv")

        If dtDoc.Rows(0).Item("gdRcvhdrLineType") = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            szTxt = "Good Receive"
        ElseIf dtDoc.Rows(0).Item("gdRcvhdrLineType") = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            szTxt = "Good Return"
        End If
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - oSize.Width) / 2, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        szTxt = "Date: " & CDate(dtDoc.Rows(0).Item("gdRcvhdrDocDate")).ToString("dd/MM/yyyy")
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Left, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        szTxt = "Ref No: " & CStr(dtDoc.Rows(0).Item("gdRcvhdrRefNo")).ToString
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Left, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        If dtDoc.Rows(0).Item("gdRcvhdrLineType") = mdConst.enumRcvhdrLineType.RcvhdrLineRecv Then
            ' The id is zero-padded to five digits: 42 prints as "GV00042". Ids of more than five
            ' digits print in full, for example "GV123456".
            szTxt = "Recv No: GV" & CInt(dtDoc.Rows(0).Item("gdRcvhdrRefid")).ToString("00000")
        ElseIf dtDoc.Rows(0).Item("gdRcvhdrLineType") = mdConst.enumRcvhdrLineType.RcvhdrLineReturn Then
            szTxt = "Return No: GT" & CInt(dtDoc.Rows(0).Item("gdRcvhdrRefid")).ToString("00000")
        End If
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Left, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        ' The void line appears only for voided documents. It adds the time, in the global time
        ' format, after the date.
        If dtDoc.Rows(0).Item("gdRcvhdrVoidDate") IsNot DBNull.Value Then
            szTxt = "VOID Date: " & CDate(dtDoc.Rows(0).Item("gdRcvhdrVoidDate")).ToString("dd/MM/yyyy " & gszTimeFormat)
            oSize = e.Graphics.MeasureString(szTxt, fontBold)
            If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Left, nTopDetl)
            nTopDetl += oSize.Height + 1
            If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit
        End If

        DrawLine(fontNormal, e.MarginBounds.Left, nTopDetl, e.MarginBounds.Right, e.Graphics, False)

        ' The column captions use the same right edges as the item values below, so each caption
        ' lines up with its column.
        szTxt = "Qty"
        oSize = e.Graphics.MeasureString(szTxt, fontNormal)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, e.MarginBounds.Right - oSize.Width - nColQty, nTopDetl)
        szTxt = "Amount"
        oSize = e.Graphics.MeasureString(szTxt, fontNormal)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, e.MarginBounds.Right - oSize.Width, nTopDetl)
        nTopDetl += oSize.Height + 1
        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        nAmount = 0
        ' Each row prints its name at the left margin, with quantity and amount on the same line.
        ' The row height comes from the measured amount text.
        For row = 0 To dtDoc.Rows.Count - 1
            ' Print Detail items
            szTxt = dtDoc.Rows(row).Item("gdRcvdtlItemName")
            oSize = e.Graphics.MeasureString(szTxt, fontNormal)
            If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, e.MarginBounds.Left, nTopDetl)

            ' Up to four decimals are shown and trailing zeros are dropped: 3 prints as "3" and
            ' 1.25 as "1.25".
            szTxt = CDec(dtDoc.Rows(row).Item("gdRcvdtlQty")).ToString("##0.####")
            oSize = e.Graphics.MeasureString(szTxt, fontNormal)
            If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, e.MarginBounds.Right - oSize.Width - nColQty, nTopDetl)

            ' The total is summed from the same rows that are drawn. If DoPage stops the page
            ' mid-loop, the total line is never reached on this call.
            nAmount += CDec(dtDoc.Rows(row).Item("gdRcvdtlLineAmt"))
            ' Thousands separators and two decimals are used, with an explicit minus section:
            ' 1234.5 prints as "1,234.50" and -12 as "-12.00".
            szTxt = CDec(dtDoc.Rows(row).Item("gdRcvdtlLineAmt")).ToString("#,##0.00;-#,##0.00")
            oSize = e.Graphics.MeasureString(szTxt, fontNormal)
            If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, e.MarginBounds.Right - oSize.Width, nTopDetl)
            nTopDetl += oSize.Height + 1
            If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit
        Next

        DrawLine(fontNormal, e.MarginBounds.Left, nTopDetl, e.MarginBounds.Right, e.Graphics, False)

        szTxt = "Total Amount:"
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Right - oSize.Width - nColQty, nTopDetl)
        szTxt = nAmount.ToString("#,##0.00;-#,##0.00")
        oSize = e.Graphics.MeasureString(szTxt, fontBold)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontBold, Brushes.Black, e.MarginBounds.Right - oSize.Width, nTopDetl)
        ' The cursor advances twice after the total, leaving a blank line before the closing rule.
        nTopDetl += oSize.Height + 1
        nTopDetl += oSize.Height + 1

        If DoPage(nTopDetl, _bDraw, e) Then GoTo PrintExit

        DrawLine(fontNormal, e.MarginBounds.Left, nTopDetl, e.MarginBounds.Right, e.Graphics, False)

        ' The end marker is centred like the header and is not followed by a DoPage check.
        szTxt = "--End--"
        oSize = e.Graphics.MeasureString(szTxt, fontNormal)
        If _bDraw Then e.Graphics.DrawString(szTxt, fontNormal, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - oSize.Width) / 2, nTopDetl)

' Both the normal path and every early exit arrive here.
PrintExit:
        fontNormal.Dispose()
        fontBold.Dispose()
    End Sub

#End Region
End Class
