' Prints one table order list page from the order header and detail tables in _dsPnt and the first
' company row. Settings come first from one batched TCommon query. A header block follows: the
' order number when queue numbering is on, company name, title, a CANCEL ITEM or ADD ON marker,
' table, attendant, date and eOrder number. Fonts are then rebuilt from registry values for the
' item lines, and a dash rule closes the slip. The page sizes and the final height used are kept
' in fields, and the slip always ends on one page.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

    Private Sub PrintDoc_TableBill(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nQueueNoType As mdConst.enumQueueNoType = enumQueueNoType.Non

        Dim nPointInc As Integer
        Dim szFontName As String
        Dim fntHD3 As Font
        Dim fntHD2 As Font
        Dim fntHD1 As Font
        Dim fntTitle As Font
        Dim nTmpWidth1 As Integer
        Dim nTmpWidth2 As Integer
        Dim nLineNo As Integer		'--- Line No. in the body printing
        Dim y As Integer
        Dim dt As DataTable
        Dim dtDtl As DataTable
        Dim szTmp As String
        Dim szTmp2 As String
        Dim sf As SizeF
        Dim sf2 As SizeF
        Dim strSQL As String
        Dim bPnt1 As Boolean
        Dim bPnt2 As Boolean
        Dim nStartupType As Integer = 0 'Dine in/Take Aways/Delivery
        Dim ds As DataSet = New DataSet

        ' Five queries return five result sets in this order, and the Tables(0) to Tables(4)
        ' indexes below depend on that order. Each comid must return a row, because Rows(0) is
        ' read without a check.
        strSQL = " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.comPrintTableOrderList & " " & vbNewLine
        strSQL += " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.comPrintPropListByType & " " & vbNewLine
        strSQL += " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.com_nQueueNoType & " " & vbNewLine
        strSQL += " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.comPrintOrLiPriceAmt & " " & vbNewLine
        strSQL += " Select comInt32  from TCommon where comid=" & mdConst.enumCommon.comStartUpType & "; "
        mdSqlComm.mdSQLFillData(strSQL, ds)
        ' A null or zero value turns the flag off, and any other value turns it on. The same rule
        ' sets bPnt2, which controls the line amounts.
        bPnt1 = IIf(ds.Tables(0).Rows(0)(0) Is DBNull.Value OrElse ds.Tables(0).Rows(0)(0) = 0, 0, 1)
        Me._nPropListType = IIf(ds.Tables(1).Rows(0)(0) Is DBNull.Value, 0, ds.Tables(1).Rows(0)(0))
        nQueueNoType = mdUtil.mdVal(ds.Tables(2)(0)("comInt32"))
        bPnt2 = IIf(ds.Tables(3).Rows(0)(0) Is DBNull.Value OrElse ds.Tables(3).Rows(0)(0) = 0, 0, 1)
        ' A null start-up type falls back to gStartUpType. Values 1 and 2 choose the table
        ' reference below instead of the order number.
        nStartupType = IIf(ds.Tables(4)(0)("comInt32") Is DBNull.Value, mdConst.gStartUpType, ds.Tables(4)(0)("comInt32"))

        Dim nTopMargin As Integer = e.MarginBounds.Top
        Dim nLeftMargin As Integer = e.MarginBounds.Left

        ' A negative printable height means the margins do not fit the paper, so the print job is
        ' cancelled before anything is drawn.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", vbExclamation)
            Exit Sub
        End If

        '--- Get Font
        nPointInc = 0
        szFontName = Me._szFontRptName
        fntHD3 = New Font(szFontName, 6 + nPointInc)
        fntHD2 = New Font(szFontName, 10 + nPointInc)
        fntHD1 = New Font(szFontName, 11 + nPointInc)
        fntTitle = New Font(szFontName, 16 + nPointInc)

        nLineNo = 0
        y = e.MarginBounds.Top

        dt = _dsPnt.Tables("TOdrHdr")
        dtDtl = _dsPnt.Tables("TOdrDtl").DefaultView.ToTable

        Dim szOdrNo As String = ""			'--Normal Order No
        ' With queue numbering off, szOdrNo stays empty and the whole order-number block is
        ' skipped.
        If nQueueNoType <> enumQueueNoType.Non Then
            If nStartupType = 1 OrElse nStartupType = 2 Then
                szOdrNo = dt.Rows(0)("odrhdrTblRefNo").ToString.Trim
            Else
                szOdrNo = dt.Rows(0)("odrhdrOrderNo").ToString.Trim.Replace("TA", "")
            End If
        End If
        If szOdrNo <> "" Then
            y += 10
            szTmp = "Your order number is"

            sf = e.Graphics.MeasureString(szTmp, fntHD2)
            DrawCentre(szTmp, fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, e)
            y += sf.Height + 2

            szTmp = szOdrNo

            sf = e.Graphics.MeasureString(szTmp, fntTitle)
            DrawCentre(szTmp, fntTitle, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, e)
            y += sf.Height + 2

            DrawLine(fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics)
        End If

        szTmp = _dtCompInfo.Rows(0)("cmpName")
        sf = e.Graphics.MeasureString(szTmp, fntHD2)
        DrawCentre(szTmp, fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, e)
        y += sf.Height + 1

        szTmp = "Order List"
        sf = e.Graphics.MeasureString(szTmp, fntHD1)
        e.Graphics.DrawString(szTmp, fntHD1, Brushes.Black, e.MarginBounds.Left, y)

        ' The header title line is always drawn. A second line is added only for a deleted item or
        ' when the first detail row's bill number is above 1. That makes the detail table
        ' non-empty as a precondition.
        If _bIsDeleteItem Then
            y += sf.Height + 1
            szTmp = "CANCEL ITEM"
            sf = e.Graphics.MeasureString(szTmp, fntHD1)
            e.Graphics.DrawString(szTmp, fntHD1, Brushes.Black, e.MarginBounds.Left, y)
        ElseIf mdUtil.mdVal(dtDtl(0)("odrdtlBillNo")) > 1 Then
            y += sf.Height + 1
            szTmp = "ADD ON"
            sf = e.Graphics.MeasureString(szTmp, fntHD1)
            e.Graphics.DrawString(szTmp, fntHD1, Brushes.Black, e.MarginBounds.Left, y)
        End If

        y += sf.Height + 1
        DrawLine(fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics)

        '--- Display Table No
        szTmp = "Table: "
        sf = e.Graphics.MeasureString(szTmp, fntHD2)
        szTmp2 = dt.Rows(0)("odrhdrOrderNo")
        sf2 = e.Graphics.MeasureString(szTmp, fntTitle)
        ' The small label is shifted down so it lines up with the bottom of the larger value. The
        ' offset is the title-font height minus the label height, minus the size ratio. With
        ' nPointInc 0 that ratio is 16 / 10 = 1.6.
        e.Graphics.DrawString(szTmp, fntHD2, Brushes.Black, e.MarginBounds.Left, (y + sf2.Height - sf.Height - fntTitle.Size / fntHD2.Size))
        e.Graphics.DrawString(szTmp2, fntTitle, Brushes.Black, e.MarginBounds.Left + sf.Width + 3, y)
        y += sf2.Height + 1

        If dtDtl.Rows(0)("odrdtlCreateUser") <> "" Then
            szTmp = "ATT: " & dtDtl.Rows(0)("odrdtlCreateUser")
            sf = e.Graphics.MeasureString(szTmp, fntHD2)
            e.Graphics.DrawString(szTmp, fntHD2, Brushes.Black, e.MarginBounds.Left, y)
            y += sf.Height + 1
        End If

        '--- Display Date
        szTmp = "Date: " & Now.ToString("dd/MM/yyyy " & mdConst.gszTimeFormat)
        sf = e.Graphics.MeasureString(szTmp, fntHD2)
        e.Graphics.DrawString(szTmp, fntHD2, Brushes.Black, e.MarginBounds.Left, y)
        y += sf.Height + 1

        If dt.Rows(0)("odrhdrEodrRefNo") IsNot DBNull.Value AndAlso dt.Rows(0)("odrhdrEodrRefNo") <> "" Then
            szTmp = "eOrder #: " & dt.Rows(0)("odrhdrEodrRefNo")
            sf = e.Graphics.MeasureString(szTmp, fntHD2)
            DrawOut(szTmp, fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, e, , True)
            y += sf.Height + 1
        End If

        DrawLine(fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics)

        '--- Get Font
        nPointInc = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("OrderListFontPoint", "0"))
        szFontName = mdRegistry.mdRegGetLocalMachineString("OrderListFontName", Me._szFontRptName)
        ' The old fonts are disposed before the variables are reassigned, so their handles are not
        ' left open.
        fntHD3.Dispose()
        fntHD2.Dispose()
        fntHD1.Dispose()
        fntTitle.Dispose()
        fntHD3 = New Font(szFontName, 6 + nPointInc)
        fntHD2 = New Font(szFontName, 10 + nPointInc)
        fntHD1 = New Font(szFontName, 11 + nPointInc)
        fntTitle = New Font(szFontName, 16 + nPointInc)

        '--- Line Item X Start Position
        szTmp = "000"
        sf = e.Graphics.MeasureString(szTmp, fntHD2)
        nTmpWidth1 = sf.Width

        szTmp = "[  ]"
        sf = e.Graphics.MeasureString(szTmp, fntHD2)
        nTmpWidth2 = sf.Width + nTmpWidth1

        Dim nLeftMarUsed As Integer = 30

        Dim dC As Decimal

        For nLineNo = 0 To CInt(dtDtl.Rows.Count - 1)
            ' Discount and extra-charge lines are left off the list.
            If dtDtl.Rows(nLineNo)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount Then Continue For
            If dtDtl.Rows(nLineNo)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges Then Continue For

            ' The quantity shows up to four decimals with no trailing zeros, so 2.5 prints as
            ' "2.5" and 3 prints as "3".
            szTmp = CDec(dtDtl.Rows(nLineNo)("odrdtlQty")).ToString("##0.####")
            e.Graphics.DrawString(szTmp, fntHD2, Brushes.Black, e.MarginBounds.Left, y)

            DrawOut("[  ]", fntHD2, e.MarginBounds.Left + nTmpWidth1, y, e.MarginBounds.Right - nLeftMarUsed, e.Graphics, e, , True)

            ' Desp3 is appended after a comma unless it is empty or a single dash.
            If dtDtl.Rows(nLineNo)("odrdtlDesp3") = "" OrElse dtDtl.Rows(nLineNo)("odrdtlDesp3") = "-" Then
                szTmp = dtDtl.Rows(nLineNo)("odrdtlDesp1")
            Else
                szTmp = dtDtl.Rows(nLineNo)("odrdtlDesp1") & ", " & dtDtl.Rows(nLineNo)("odrdtlDesp3")
            End If

            DrawOut(szTmp, fntHD2, e.MarginBounds.Left + nTmpWidth2, y, e.MarginBounds.Right - nLeftMarUsed, e.Graphics, e, , True)
            If bPnt2 Then
                dC = mdUtil.mdVal(dtDtl.Rows(nLineNo)("odrdtlLineAmt"))
                ' An amount of exactly -1000 prints as "xxx". Other amounts use thousands
                ' separators and two decimals, so 1234.5 becomes "1,234.50".
                szTmp = IIf(dC = -1000, "xxx", Format$(dC, "#,##0.00;-#,##0.00"))
                DrawRight(szTmp, fntHD2, e.MarginBounds.Left, y, e.MarginBounds.Right, e.Graphics, e, , True)
            End If

            If bPnt1 Then
                szTmp = dtDtl.Rows(nLineNo)("odrdtlDesp2")

                ' For take-away lines the registry name, default "<T>", is appended to Desp2. A
                ' comma goes in between only when Desp2 already has text.
                If (dtDtl.Rows(nLineNo)("odrdtlTakeAway") = True) Then
                    If szTmp = "" Then
                    Else
                        szTmp += ", "
                    End If
                    szTmp += mdRegistry.mdRegGetLocalMachineString("TakeAwayName", "<T>")
                End If

                If szTmp <> "" Then
                    ' Line spacing uses the height of "[  ]" in the item font.
                    y += sf.Height + 1
                    ' The combined text passes through PropCodeToView with the list type read from
                    ' TCommon before it is drawn on a second line under the description.
                    szTmp = clsCommon.PropCodeToView(szTmp, Me._nPropListType)
                    DrawOut(szTmp, fntHD2, e.MarginBounds.Left + nTmpWidth1, y, e.MarginBounds.Right - nLeftMarUsed, e.Graphics, e, , True)
                End If
            End If

            ' Each item ends with the "[  ]" height plus 5 points of gap, whether or not a second
            ' line was printed.
            y += sf.Height + 5

        Next

        y += 10
        szTmp = "-"
        ' Dashes are added until the measured width reaches the margin width.
        Do While True
            szTmp = szTmp & "-"
            sf = e.Graphics.MeasureString(szTmp, fntHD2)
            If e.MarginBounds.Width <= sf.Width Then
                Exit Do
            End If
        Loop
        e.Graphics.DrawString(szTmp, fntHD2, Brushes.Black, e.MarginBounds.Left, y)

        ' The page size and the used height, with 30 points added below the rule, are stored for
        ' the caller to read after printing.
        Me._nPrintPageWidth = e.PageBounds.Width
        Me._nPrintPageHeight = e.PageBounds.Height
        Me._nPrintHeight = y + 30

        fntHD3.Dispose()
        fntHD2.Dispose()
        fntHD1.Dispose()
        fntTitle.Dispose()
        ' All content goes on a single page, and long orders are not split onto further pages.
        e.HasMorePages = False
    End Sub

End Class
