' Prints a finance summary for a point-of-sale report inside a PrintPage handler, reading tables
' already loaded into _dsPnt and company details from _dtCompInfo. The method works through a
' fixed order of sections: header, sales totals, kitchen sales, cashiers by machine, transaction
' creators, media, cash, tax, discount, statistics and log counts. For each string it measures it,
' draws it only when _bDraw is set, and moves the shared nPosY cursor down. After each row DoPage
' receives the cursor, _bDraw and the event args, and a True result jumps to lblEnd, which records
' _nDocPageHeight and releases the fonts. _nPrevTop being zero triggers the label lookup, and it
' is set back to zero only once the --End-- line is reached.
Imports System.Data
Imports System.Drawing

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Each detail row uses three columns: a label at the left margin, a quantity right-aligned so
    ''' it ends nPrintW units left of the right margin, and an amount right-aligned so it ends
    ''' exactly at the right margin. Headings are centred between the margins. Each row depends on
    ''' the measured height of its last string to advance nPosY.
    ''' </summary>
    Private Sub subPrintDetail_Finance(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nPosX As Integer = e.MarginBounds.Top
        ' Running decimal sum reused by several sections. It is zeroed before the media total
        ' (only when MediaOther has rows), again before the tax total, and again before the
        ' discount total, so each printed total covers only its own section's rows.
        Dim nTotAmt As Decimal
        Dim nPosY As Integer = e.MarginBounds.Left

        ' Overwritten with 60 before any drawing. The quantity column therefore ends 60 units left
        ' of the right margin. With Right = 280 and a quantity string 10 wide, the quantity is
        ' drawn at x = 280 - 10 - 60 = 210.
        Dim nPrintW As Integer = 30
        Dim drW As DataTable
        Dim fntData As Font
        Dim fntSub As Font
        Dim nPosI As Integer = 0
        Dim SizeF As SizeF

        ' nQty is an Integer. Quantities read from the media and discount rows are converted when
        ' added, so a fractional quantity is rounded to a whole number in the printed totals.
        Dim nTot, nQty As Integer
        ' Labels for the service-charge and government-tax rows. They are filled from TCommon only
        ' on the call where _nPrevTop is 0. On any other call they keep the values set just below.
        Dim sSvcFee, sTax As String

        '******** get parameter ************
        sSvcFee = ""
        sTax = ""
        ' Starts each page with no further page requested. Nothing in this method sets it to True.
        e.HasMorePages = False
        ' Starts False on every call. Every DrawString below is gated on _bDraw, but MeasureString
        ' and the nPosY advances always run. The cursor therefore moves the same distance whether
        ' or not anything is drawn.
        _bDraw = False
        ' A negative printable height means the paper size cannot hold the margins. The print job
        ' is cancelled and a message is shown. The method returns before any font is created, so
        ' lblEnd and its Dispose calls are not needed on this path.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Return
        End If
        ' The TCommon lookup runs only when _nPrevTop is 0. That happens on the first call and
        ' after a previous call reached the --End-- line, since only that path resets it.
        If _nPrevTop = 0 Then ' get param only new paper
            Dim dsCmn As New DataSet
            ' Both SELECT statements are sent in one batch. The filled DataSet gets one table per
            ' statement in order: Tables(0) holds the service-charge row and Tables(1) the tax
            ' row.
            Dim sSql As String = " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBSvcName & "; "
            sSql &= " Select comFloat,comString  from TCommon where comid=" & mdConst.enumCommon.FNBGovName & "; "
            mdSqlComm.mdSQLFillData(sSql, dsCmn, Nothing)
            ' Uses the If operator with OrElse, so comString is compared to an empty string only
            ' after it is known not to be DBNull. A null or blank value falls back to the fixed
            ' label. Row 0 must exist in each result, or the indexer throws before printing
            ' starts.
            sSvcFee = If(dsCmn.Tables(0)(0).Item("comString") Is DBNull.Value OrElse dsCmn.Tables(0)(0).Item("comString") = "", "Svc Chg", dsCmn.Tables(0)(0).Item("comString"))
            sTax = If(dsCmn.Tables(1)(0).Item("comString") Is DBNull.Value OrElse dsCmn.Tables(1)(0).Item("comString") = "", "Gov Tax", dsCmn.Tables(1)(0).Item("comString"))
        End If
        ' Fonts are created on every call, at 8 point regular for detail rows and 10 point bold
        ' for headings, using the report font name. Both the normal end and every early GoTo lead
        ' to lblEnd, which disposes them.
        fntSub = New Font(_szFontRptName, 8, FontStyle.Regular)
        fntData = New Font(_szFontRptName, 10, FontStyle.Bold)
        '******** end parameter ************

        nPrintW = 60
        nPosX = 0

        ' The vertical cursor starts at the top margin. Every row below adds its measured height
        ' plus a small gap.
        nPosY = e.MarginBounds.Top
        ' DoPage is consulted after every advance of nPosY. When it returns True, control jumps
        ' straight to lblEnd and the rest of the report is skipped for this call.
        If DoPage(nPosY, _bDraw, e) Then
            GoTo lblEnd
        End If
        ' Row 0 of _dtCompInfo must exist. The company name is centred by DrawCentre, while every
        ' other heading below computes its centre inline.
        Dim szValue As String = _dtCompInfo.Rows(0)("cmpName") ' print company name 
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then Me.DrawCentre(szValue, fntData, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, e, "")
        ' SizeF.Height is a Single, so the sum is converted back to the Integer cursor with
        ' rounding. A height of 15.3 gives 15.3 + 5 = 20.3, which adds 20 to nPosY.
        nPosY += (SizeF.Height + 5)
        If DoPage(nPosY, _bDraw, e) Then
            GoTo lblEnd
        End If

        ' The branch line is optional. AndAlso ensures the DBNull test short-circuits before the
        ' value is compared to an empty string, and a null or blank branch name adds no height at
        ' all.
        If Not _dtCompInfo.Rows(0)("cmpBchName") Is DBNull.Value AndAlso _dtCompInfo.Rows(0)("cmpBchName") <> "" Then
            szValue = _dtCompInfo.Rows(0)("cmpBchName") ' print branch name 
            SizeF = e.Graphics.MeasureString(szValue, fntData)
            ' Centring example: with Left = 10, Right = 290 and a text width of 80, x = (10 + 290
            ' - 80) / 2 = 110. The text then spans 110 to 190, centred on 150.
            If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
            nPosY += (SizeF.Height + 5)
            If DoPage(nPosY, _bDraw, e) Then
                GoTo lblEnd
            End If
        End If

        ' Title of Report 
        szValue = _szPrintTitle
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
        ' Headings and rows from here on use a 1-unit gap instead of the 5-unit gap used for the
        ' company and branch lines.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then
            GoTo lblEnd
        End If

        ' DrawLine is called without the _bDraw check and does not move nPosY. The following
        ' heading is therefore placed at the same Y the line was drawn at.
        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

        szValue = "Sales"
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

        szValue = "Qty"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        ' Column header for quantities, placed by the same right-edge-minus-nPrintW rule that the
        ' numeric rows use, so the figures line up under it.
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = "Amount"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' This table is read without a row-count check, so it must contain at least one row; only
        ' row 0 is printed.
        drW = _dsPnt.Tables("TotalSalesByTranaction")
        '*** name
        szValue = "Total Transaction"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        '*** total qty
        szValue = CDec(drW.Rows(0)("Qty")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        '*** total amount 
        szValue = CDec(drW.Rows(0)("Amount")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

        nPosY += SizeF.Height + 1
        ' A second advance of the same height follows, leaving one blank row before the Total
        ' Property line.
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' total property
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        drW = _dsPnt.Tables("TotalProperty")
        ' Unlike the transaction total, this line is printed only when the table has rows, and
        ' only row 0 is used.
        If drW.Rows.Count > 0 Then
            '*** name
            szValue = "Total Property"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            '*** total qty
            szValue = CDec(drW.Rows(0)("Qty")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            '*** total amount 
            szValue = CDec(drW.Rows(0)("Amount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' round total
        drW = _dsPnt.Tables("RoundAmount")
        ' Same pattern as Total Property: printed from row 0 only when RoundAmount has at least
        ' one row.
        If drW.Rows.Count > 0 Then
            '*** name
            szValue = "Total Round"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            '*** total qty
            szValue = CDec(drW.Rows(0)("Qty")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            '*** total amount 
            szValue = CDec(drW.Rows(0)("Amount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' sales by kitchen
        drW = _dsPnt.Tables("TotalSalesByItemGroupByKitchen")
        ' One line per kitchen row, in table order. An empty table prints nothing, and SizeF keeps
        ' the height of the last string measured earlier.
        For nPosI = 0 To drW.Rows.Count - 1
            '*** name
            szValue = drW.Rows(nPosI)("KtnName")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            '*** total qty
            szValue = CDec(drW.Rows(nPosI)("Qty")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            '*** total amount 
            szValue = CDec(drW.Rows(nPosI)("Amount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        Next

        ' Leaves a blank row before the cashier section, sized by whatever string was measured
        ' last.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' cashier by machine
        drW = _dsPnt.Tables("ChrListGroupByMachine")
        ' The whole cashier block, including its heading and rules, appears only when the table
        ' has rows.
        If drW.Rows.Count > 0 Then
            ' Placeholder that differs from the first MachineName, so the first row always starts
            ' a machine sub-heading.
            Dim sMach As String = "!@#$%"
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            szValue = "Cashier"
            SizeF = e.Graphics.MeasureString(szValue, fntData)
            If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            For nPosI = 0 To drW.Rows.Count - 1
                ' A sub-heading is printed each time MachineName differs from the previous row's.
                ' This groups correctly only if rows for one machine are adjacent; otherwise the
                ' same machine gets repeated sub-headings.
                If sMach <> drW.Rows(nPosI)("MachineName") Then
                    szValue = "--- Cashier: " & drW.Rows(nPosI)("MachineName") & " ---"
                    SizeF = e.Graphics.MeasureString(szValue, fntData)
                    If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
                    nPosY += SizeF.Height + 1
                    If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
                    sMach = drW.Rows(nPosI)("MachineName")
                End If

                ' Cashier rows use the TotalTrans column as the quantity and TotalSales as the
                ' amount.
                szValue = drW.Rows(nPosI)("chrtrnUserName") '--- cahier name
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

                nTot += drW.Rows(nPosI)("TotalTrans")
                szValue = CDec(drW.Rows(nPosI)("TotalTrans")).ToString("##0.####") '---qty
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
                nTotAmt += CDec(drW.Rows(nPosI)("TotalSales")) '--- sum amt
                szValue = CDec(drW.Rows(nPosI)("TotalSales")).ToString("#,##0.00;-#,##0.00") '--- amount
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

                nPosY += (SizeF.Height + 1)
                If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
            Next
        End If
        ' Created By
        drW = _dsPnt.Tables("TransCreateBy")
        ' The creator block appears only when TransCreateBy has rows. It has its own Qty/Amount
        ' column header because the cashier block prints none.
        If drW.Rows.Count > 0 Then
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            szValue = "Transaction Create By"
            SizeF = e.Graphics.MeasureString(szValue, fntData)
            If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            szValue = "Qty"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = "Amount"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += (SizeF.Height + 1)
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
            For nPosI = 0 To drW.Rows.Count - 1
                ' Creator rows take their quantity from Totals and their amount from TotalAmt.
                szValue = drW.Rows(nPosI)("Creator")
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

                nTot += drW.Rows(nPosI)("Totals")
                szValue = CDec(drW.Rows(nPosI)("Totals")).ToString("##0.####") '---qty
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
                nTotAmt += CDec(drW.Rows(nPosI)("TotalAmt")) '--- sum amt
                szValue = CDec(drW.Rows(nPosI)("TotalAmt")).ToString("#,##0.00;-#,##0.00") '--- amount
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

                nPosY += (SizeF.Height + 1)
                If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
            Next
        End If
        ' media other
        drW = _dsPnt.Tables("MediaOther")
        If drW.Rows.Count > 0 Then
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            szValue = "Media"
            SizeF = e.Graphics.MeasureString(szValue, fntData)
            If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            ' Both sums are cleared here so Total Media counts only MediaOther rows. Example: rows
            ' with quantities 2 and 3 and amounts 10.00 and 15.50 give Total Media 5 and 25.50.
            nTotAmt = 0 : nQty = 0
            szValue = "Qty"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = "Amount"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

            For nPosI = 0 To drW.Rows.Count - 1
                szValue = drW.Rows(nPosI)("pymtypeName") '--- Media name
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

                ' The quantity is added to the Integer nQty, so a fractional quantity is rounded
                ' before being summed.
                nQty += drW.Rows(nPosI)("Qty")
                szValue = CDec(drW.Rows(nPosI)("Qty")).ToString("##0.####") '---qty
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
                nTotAmt += CDec(drW.Rows(nPosI)("Amount")) '--- sum amt
                szValue = CDec(drW.Rows(nPosI)("Amount")).ToString("#,##0.00;-#,##0.00") '--- amount
                SizeF = e.Graphics.MeasureString(szValue, fntSub)
                If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

                nPosY += (SizeF.Height + 1)
                If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
            Next
            ' total
            szValue = "Total Media"
            ' The total line uses the sums built in the loop above, printed with the same masks as
            ' the detail rows.
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = nQty.ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = nTotAmt.ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += (SizeF.Height + 1)
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' media cash
        drW = _dsPnt.Tables("MediaCash")
        ' Only row 0's Amount is printed, under the fixed label Cash. The quantity column is left
        ' empty on this line.
        If drW.Rows.Count > 0 Then
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
            szValue = "Cash Media"
            SizeF = e.Graphics.MeasureString(szValue, fntData)
            If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
            Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)

            szValue = "Cash"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            szValue = CDec(drW.Rows(0)("Amount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        End If
        ' This advance runs whether or not the cash block printed. With no cash rows it just adds
        ' a gap of the last measured height.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "Tax"
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "Qty"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = "Amount"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        ' Total Tax is built only from the ServiceFee and GovFee values added below. If neither
        ' table has rows, it prints 0.00.
        nTotAmt = 0

        ' Service charge takes two lines from row 0. The first shows the base TotalAmount and the
        ' second the ServiceFee itself, both with TotalCount in the quantity column and the
        ' percent in the label.
        drW = _dsPnt.Tables("SvcFee")
        If drW.Rows.Count > 0 Then
            ' Label example: with the default label and trnhdrServicePercent 10, the line reads
            ' "Svc Chg Sales 10%".
            szValue = sSvcFee & " Sales " & CDec(drW.Rows(0).Item("trnhdrServicePercent")).ToString("##0.####") & "%"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalAmount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

            ' amount
            szValue = sSvcFee & " Amount " & CDec(drW.Rows(0).Item("trnhdrServicePercent")).ToString("##0.####") & "%"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            ' Only the fee, not the base amount, goes into the Total Tax sum.
            nTotAmt += drW.Rows(0).Item("ServiceFee")
            szValue = CDec(drW.Rows(0).Item("ServiceFee")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' Mirrors the service-charge block, using trnhdrTaxPercent for the label and GovFee as the
        ' amount added to Total Tax.
        drW = _dsPnt.Tables("GovFee")
        If drW.Rows.Count > 0 Then
            szValue = sTax & " Sales " & CDec(drW.Rows(0).Item("trnhdrTaxPercent")).ToString("##0.####") & "%"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalAmount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

            ' amount
            szValue = sTax & " Amount " & CDec(drW.Rows(0).Item("trnhdrTaxPercent")).ToString("##0.####") & "%"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            szValue = CDec(drW.Rows(0).Item("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            ' Adds the tax amount to the Total Tax sum. Example: ServiceFee 10.00 plus GovFee
            ' 11.00 prints Total Tax 21.00.
            nTotAmt += drW.Rows(0).Item("GovFee")
            szValue = CDec(drW.Rows(0).Item("GovFee")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' Blank row between the last tax line and the Total Tax line.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' print total
        szValue = "Total Tax"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

        szValue = nTotAmt.ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "Discount"
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "Qty"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = "Amount"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' Percent and fixed-amount discounts share nQty and nTotAmt, so Total Discount sums both
        ' tables.
        drW = _dsPnt.Tables("DiscountByPercent")
        nQty = 0 : nTotAmt = 0
        For nPosI = 0 To drW.Rows.Count - 1
            ' FixPercent is negated for display, so a stored -10 shows as a positive 10.
            ' Concatenation uses the Decimal's default string form rather than the ##0.#### mask.
            szValue = "Discount " & -CDec(drW.Rows(nPosI).Item("FixPercent")) & "%"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            nQty += drW.Rows(nPosI).Item("Qty")
            szValue = CDec(drW.Rows(nPosI).Item("Qty")).ToString("##0.####") '---qty
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            nTotAmt += CDec(drW.Rows(nPosI).Item("DiffAmount"))
            szValue = CDec(drW.Rows(nPosI).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        Next
        drW = _dsPnt.Tables("DiscountByFixAmount")
        For nPosI = 0 To drW.Rows.Count - 1
            ' Fixed-amount discounts show the amount itself in the label, formatted with the
            ' two-decimal mask.
            szValue = "Discount " & CDec(drW.Rows(nPosI).Item("FixAmount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)

            nQty += drW.Rows(nPosI).Item("Qty")
            szValue = CDec(drW.Rows(nPosI).Item("Qty")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)

            nTotAmt += CDec(drW.Rows(nPosI).Item("DiffAmount"))
            szValue = CDec(drW.Rows(nPosI).Item("DiffAmount")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)

            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        Next

        ' Blank row, then the combined total. Example: a percent row with quantity 2 and
        ' DiffAmount -5.00 plus a fixed row with quantity 1 and DiffAmount -3.00 prints 3 and
        ' -8.00.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        szValue = "Total Discount"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = nQty.ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = nTotAmt.ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        ' Unlike the other rules, this one is followed by an advance, so a blank row separates it
        ' from the Statistics heading.
        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' Statistic pax
        drW = _dsPnt.Tables("StatisticPax")
        ' The statistics tables are read without row-count checks, so each must hold at least one
        ' row; only row 0 of each is printed.
        szValue = "Statistics"
        SizeF = e.Graphics.MeasureString(szValue, fntData)
        If _bDraw Then e.Graphics.DrawString(szValue, fntData, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd ' print header title
        Me.DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "Qty"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        ' For the Pax, Item Sales and Transaction lines, the right column holds an average rather
        ' than a total, hence this header.
        szValue = "Avg Spent"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        szValue = "Pax"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("PAX")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = CDec(drW.Rows(0)("AvgSpent")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' statistic item sales
        drW = _dsPnt.Tables("StatisticItem")
        szValue = "Item Sales"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("TotalItemQty")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = CDec(drW.Rows(0)("AvgSpent")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        ' statistic transaction
        drW = _dsPnt.Tables("StatisticTrans")
        szValue = "Transaction"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("TotalTransaction")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        nTotAmt += drW.Rows(0)("AvgTransactionSpent")
        szValue = CDec(drW.Rows(0)("AvgTransactionSpent")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        ' Blank row before a fresh Qty/Amount header for the dine-in, take-away and all-item
        ' lines.
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        szValue = "Qty"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = "Amount"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        '**** Dine In
        drW = _dsPnt.Tables("StatisticDineIn")
        ' Dine In, Take Away and All Item each print row 0's quantity and amount from their own
        ' table, with no filtering on zero values.
        szValue = "Dine In"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("DineInQty")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = CDec(drW.Rows(0)("DineInAmt")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        '***** Take Away
        drW = _dsPnt.Tables("StatisticTakeAway")
        szValue = "Take Away"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("TakeAwayQty")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = CDec(drW.Rows(0)("TakeAwayAmt")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        '**** All Item
        drW = _dsPnt.Tables("StatisticAllQty")
        szValue = "All Item"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
        szValue = CDec(drW.Rows(0)("AllQty")).ToString("##0.####")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
        szValue = CDec(drW.Rows(0)("AllAmt")).ToString("#,##0.00;-#,##0.00")
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        nPosY += SizeF.Height + 1
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd

        '** Deleted Item 
        drW = _dsPnt.Tables("LogTotalDeleteItem")
        ' Each log line below is printed only when its row 0 TotalCount is non-zero. The table
        ' must still contain a row, because the check itself reads row 0.
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Deleted Item"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = CDec(drW.Rows(0)("TotalDeleteItem")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        '** modify Item 
        drW = _dsPnt.Tables("LogTotalModifyItem")
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Modified Item"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = CDec(drW.Rows(0)("TotalModifyItem")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        '*** Deleted table
        drW = _dsPnt.Tables("LogTotalDeleteTable")
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Deleted Table"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = CDec(drW.Rows(0)("TotalDeleteTable")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        '*******= voided
        drW = _dsPnt.Tables("LogTotalVoid")
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Voided"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = CDec(drW.Rows(0)("TotalVoid")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        '*** open drawer
        drW = _dsPnt.Tables("LogTotalOpenDrawer")
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Open Drawer"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            ' Drawer openings have a count but no value, so a fixed dash string fills the amount
            ' column.
            szValue = "---"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ' reprint department
        drW = _dsPnt.Tables("LogTotalReprintDepartment")
        ' Reprint counts follow the same non-zero rule, with the amount taken from the
        ' TotalReprintDepartmrnt column as named.
        If drW.Rows(0)("TotalCount") <> 0 Then

            szValue = "Reprint Department"
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Left, nPosY)
            szValue = CDec(drW.Rows(0)("TotalCount")).ToString("##0.####")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width - nPrintW, nPosY)
            szValue = CDec(drW.Rows(0)("TotalReprintDepartmrnt")).ToString("#,##0.00;-#,##0.00")
            SizeF = e.Graphics.MeasureString(szValue, fntSub)
            If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, e.MarginBounds.Right - SizeF.Width, nPosY)
            nPosY += SizeF.Height + 1
            If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        End If

        ''' -------------------- end void data -------------------
        nPosY += SizeF.Height + 1
        ' Blank row, then a rule and the centred end marker.
        If DoPage(nPosY, _bDraw, e) Then GoTo lblEnd
        DrawLine(fntSub, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics, False)
        szValue = "--End--"
        SizeF = e.Graphics.MeasureString(szValue, fntSub)
        ' The cursor is not advanced after the end marker. The fixed 30 added at lblEnd is what
        ' accounts for its height.
        If _bDraw Then e.Graphics.DrawString(szValue, fntSub, Brushes.Black, (e.MarginBounds.Left + e.MarginBounds.Right - SizeF.Width) / 2, nPosY)

        ' Reached only when every section printed without an early exit. Any DoPage exit skips
        ' this, so _nPrevTop keeps its value and the next call skips the TCommon lookup.
        _nPrevTop = 0

lblEnd:
        ' Records the used height with a 30-unit margin below the last cursor position. For
        ' example, nPosY 812 stores 842. This runs on both the full and early-exit paths.
        _nDocPageHeight = nPosY + 30
        ' Both fonts are created on every call that gets past the margin check, so both are
        ' released here on every path that reaches the label.
        fntSub.Dispose()
        fntData.Dispose()
    End Sub


End Class
