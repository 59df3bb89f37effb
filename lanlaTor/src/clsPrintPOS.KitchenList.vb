Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS



    ''' <summary>
    ''' Draws the whole kitchen list on one page in a single pass. It draws a header block, then one
    ''' row per order detail line, then a dashed closing line, and records the height it used.
    ''' Header values come from row 0 of the TOdrHdr and TOdrDtl tables in _dsPnt, so both tables
    ''' need at least one row. Since HasMorePages is set False at the end, a long list is never
    ''' continued on a second page.
    ''' </summary>
    Private Sub PrintDoc_KitchenList(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim dsPara As New DataSet
        Dim szSQL As String
        Dim dt, dtDtl As DataTable
        Dim intCount As Integer
        Dim intPropWidth As Integer
        Dim intQtyWidth As Integer
        Dim intDesp3Width As Integer
        Dim sz As String, szRet As String, szRet2 As String
        Dim fontPnt As System.Drawing.Font
        Dim fontLarge As System.Drawing.Font
        Dim fontTitle As System.Drawing.Font
        Dim fontHead As System.Drawing.Font
        Dim yPos As Integer
        Dim fontName As String
        Dim nTopMargin As Int32, nLeftMargin As Int32, nRightMargin As Int32, nBottomMargin As Int32
        Dim szSize As SizeF
        Dim szSize2 As SizeF
        Dim nFontIncr As Integer
        Dim nCurrX As Integer
        Dim nRightOffset As Integer
        Dim nColIncrWid As Integer
        Dim nIdx As Integer
        Dim szItemCode As String
        Dim bAllowGen As Boolean
        Dim bCNbr As Boolean
        Dim bCDesp As Boolean


        ' Fetches the TCommon property-list type setting, which is later passed to
        ' clsCommon.PropCodeToView when the property line of each item is formatted.
        szSQL = " Select comInt32 from TCommon where comid=" & mdConst.enumCommon.comPrintPropListByType & " " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQL, dsPara, Nothing)

        ' Show Kitchen List Proppty from PropList  - ProjP  
        bCNbr = Me._bKtnListShowProp
        ' Show Kitchen List Propery from Prop1,Prop2,Prop3,Prop4  - standard
        bCDesp = False

        ' Row 0 must exist or this throws; a NULL setting falls back to type 0.
        Me._nPropListType = If(dsPara.Tables(0).Rows(0).Item(0) Is DBNull.Value, 0, dsPara.Tables(0).Rows(0).Item(0))

        ' Start drawing
        nTopMargin = e.MarginBounds.Top
        nLeftMargin = e.MarginBounds.Left
        ' With a negative margin height the print job is cancelled before any font is created, so
        ' nothing needs disposing on this exit.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The increment stays 0 while the header is drawn, so the header always uses the report
        ' font at its base sizes; only the item rows get the configured increment.
        nFontIncr = 0

        fontName = Me._szFontRptName
        fontLarge = New System.Drawing.Font(fontName, 6 + nFontIncr)
        fontPnt = New System.Drawing.Font(fontName, 10 + nFontIncr)
        fontHead = New System.Drawing.Font(fontName, 11 + nFontIncr)
        fontTitle = New System.Drawing.Font(fontName, 16 + nFontIncr)

        intCount = 0
        yPos = e.MarginBounds.Top
        dt = _dsPnt.Tables("TOdrHdr")
        dtDtl = _dsPnt.Tables("TOdrDtl")

        ' Store Info
        sz = _dtCompInfo.Rows(0)("cmpName")
        szSize = e.Graphics.MeasureString(sz, fontPnt)
        DrawCentre(sz, fontPnt, e.MarginBounds.Left, yPos, e.MarginBounds.Right, e.Graphics, e, "")
        yPos = yPos + (szSize.Height + 1)

        ' Kitchen List
        sz = "Kitchen List"
        szSize = e.Graphics.MeasureString(sz, fontHead)
        e.Graphics.DrawString(sz, fontHead, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)

        ' A cancel marker takes precedence over the add-on marker. ADD ON is shown only when the
        ' first detail line's bill number, parsed by mdUtil.mdVal, is above 1.
        If _bIsDeleteItem Then
            yPos = yPos + (szSize.Height + 1)
            sz = "CANCEL ITEM"
            szSize = e.Graphics.MeasureString(sz, fontHead)
            e.Graphics.DrawString(sz, fontHead, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)
        ElseIf mdUtil.mdVal(dtDtl(0)("odrdtlBillNo")) > 1 Then
            yPos = yPos + (szSize.Height + 1)
            sz = "ADD ON"
            szSize = e.Graphics.MeasureString(sz, fontHead)
            e.Graphics.DrawString(sz, fontHead, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)
        End If

        ' szSize here holds the height of the last heading drawn, either the title or the marker
        ' below it.
        yPos = yPos + 1 + szSize.Height
        DrawLine(fontPnt, e.MarginBounds.Left, yPos, e.MarginBounds.Right, e.Graphics, False)

        sz = "Table: "
        szSize = e.Graphics.MeasureString(sz, fontPnt)
        szRet = dt.Rows(0)("odrhdrOrderNo")
        ' szSize2 measures the label, not the order number, in the title font and is used only for
        ' its height to align both texts near a common baseline. With default sizes the extra
        ' upward shift is 16 / 10 = 1.6 pixels.
        szSize2 = e.Graphics.MeasureString(sz, fontTitle)
        e.Graphics.DrawString(sz, fontPnt, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos + szSize2.Height - szSize.Height - fontTitle.Size / fontPnt.Size)
        e.Graphics.DrawString(szRet, fontTitle, System.Drawing.Brushes.Black, e.MarginBounds.Left + szSize.Width + 3, yPos)

        yPos = yPos + (szSize2.Height + 1)

        ' The ATT line is left out when the creating user is empty.
        If dtDtl.Rows(0)("odrdtlCreateUser") <> "" Then
            sz = "ATT: " & dtDtl.Rows(0)("odrdtlCreateUser")
            szSize = e.Graphics.MeasureString(sz, fontPnt)
            e.Graphics.DrawString(sz, fontPnt, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)
            yPos = yPos + (szSize.Height + 1)
        End If

        ' The printed time is the moment of printing, not the order time.
        sz = "Date: " & Now().ToString("dd/MM/yyyy " & mdConst.gszTimeFormat)
        szSize = e.Graphics.MeasureString(sz, fontPnt)
        e.Graphics.DrawString(sz, fontPnt, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)
        yPos = yPos + (szSize.Height + 1)

        ' eOrder display
        If dt.Rows(0)("odrhdrEodrRefNo") IsNot DBNull.Value AndAlso dt.Rows(0)("odrhdrEodrRefNo") <> "" Then
            sz = "eOrder #: " & dt.Rows(0)("odrhdrEodrRefNo")
            szSize = e.Graphics.MeasureString(sz, fontPnt)
            DrawOut(sz, fontPnt, e.MarginBounds.Left, yPos, e.MarginBounds.Right, e.Graphics, e, "", True)
            yPos = yPos + (szSize.Height + 1)
        End If

        DrawLine(fontPnt, e.MarginBounds.Left, yPos, e.MarginBounds.Right, e.Graphics, False)

        ' Column Width
        sz = "000"
        ' Column offsets are measured with the base-size header font and are not measured again
        ' after the item fonts change. Quantity width is the width of "000", and the description
        ' column starts after that width plus the "[  ]" box.
        szSize = e.Graphics.MeasureString(sz, fontPnt)
        intQtyWidth = szSize.Width
        sz = "[  ]"
        szSize = e.Graphics.MeasureString(sz, fontPnt)
        intPropWidth = szSize.Width + intQtyWidth

        ' increase font point
        nFontIncr = _nKtnListFontSizePoint

        ' The item font name comes from the local machine value KitchenListFontName, defaulting to
        ' the report font. Old fonts are disposed before the new ones replace them.
        fontName = mdRegistry.mdRegGetLocalMachineString("KitchenListFontName", Me._szFontRptName)
        fontLarge.Dispose()
        fontPnt.Dispose()
        fontHead.Dispose()
        fontTitle.Dispose()
        fontLarge = New System.Drawing.Font(fontName, 6 + nFontIncr)
        fontPnt = New System.Drawing.Font(fontName, 10 + nFontIncr)
        fontHead = New System.Drawing.Font(fontName, 11 + nFontIncr)
        fontTitle = New System.Drawing.Font(fontName, 16 + nFontIncr)
        ' With the enlarged font this height sets the row step. If "[  ]" measures 16 pixels high,
        ' each item advances 21 pixels, and a property line adds 17 more.
        szSize = e.Graphics.MeasureString("[  ]", fontPnt)


        ' nRightOffset stays 0, so every DrawOut call in the loop clips at the right margin.
        nRightOffset = 0
        nColIncrWid = 0
        For intCount = 0 To dtDtl.Rows.Count - 1
            ' Discount and extra-charge lines are skipped entirely, so only item lines reach the
            ' kitchen.
            If dtDtl.Rows(intCount)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineDiscount OrElse _
               dtDtl.Rows(intCount)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineExtraCharges Then
                Continue For
            End If


            ' Qty
            sz = CDec(dtDtl.Rows(intCount)("odrdtlQty")).ToString("##0.####")
            e.Graphics.DrawString(sz, fontPnt, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)

            ' Combo child lines are indented 5 pixels in the box and description columns, but not
            ' in the quantity column.
            If dtDtl.Rows(intCount)("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineCmbChild Then
                nColIncrWid = 5
            Else
                nColIncrWid = 0
            End If
            ' Code
            DrawOut("[  ]", fontPnt, e.MarginBounds.Left + intQtyWidth + nColIncrWid, yPos, e.MarginBounds.Right - nRightOffset, e.Graphics, e, "", True)


            ' Desp1
            If (dtDtl.Rows(intCount)("odrdtlDesp3") = "") OrElse _
            (dtDtl.Rows(intCount)("odrdtlDesp3") = "-") Then
                sz = dtDtl.Rows(intCount)("odrdtlDesp1")
            Else
                sz = dtDtl.Rows(intCount)("odrdtlDesp1") & ", " & dtDtl.Rows(intCount)("odrdtlDesp3")
            End If
            DrawOut(sz, fontPnt, e.MarginBounds.Left + intPropWidth + nColIncrWid, yPos, e.MarginBounds.Right - nRightOffset, e.Graphics, e, "", True)

            '  cloumn 3 info2
            If bCNbr Then
                sz = dtDtl.Rows(intCount)("odrdtlDesp2")

                ' Takeaway handling, but we dont remove the T from prop 2
                If dtDtl.Rows(intCount)("odrdtlTakeAway") = True Then
                    If sz <> "" Then
                        sz = sz & ", "
                    End If
                    ' The suffix comes from the local machine value TakeAwayName, default "<T>".
                    ' "Spicy" becomes "Spicy, <T>", and an empty Desp2 becomes just "<T>".
                    sz = sz & mdRegistry.mdRegGetLocalMachineString("TakeAwayName", "<T>")
                End If

                If sz <> "" Then
                    ' szSize is not measured again in the loop, so rows advance by the "[  ]"
                    ' height in the item font.
                    yPos = yPos + (szSize.Height + 1)
                    ' The property text is converted for display and drawn on its own line,
                    ' starting at the box column's unindented position.
                    sz = clsCommon.PropCodeToView(sz, _nPropListType)
                    DrawOut(sz, fontPnt, e.MarginBounds.Left + intQtyWidth, yPos, e.MarginBounds.Right - nRightOffset, e.Graphics, e, "", True)
                End If
            End If

            yPos = yPos + (szSize.Height + 5)
        Next


        ' Adds a 10-pixel gap before the closing line.
        yPos = yPos + 10

        ' Draw last line
        sz = "-"

        ' Dashes are added until the text width reaches MarginBounds.Width.
        Do
            sz = sz & "-"
            szSize = e.Graphics.MeasureString(sz, fontPnt)
            If e.MarginBounds.Width <= szSize.Width Then Exit Do
        Loop

        e.Graphics.DrawString(sz, fontPnt, System.Drawing.Brushes.Black, e.MarginBounds.Left, yPos)

        ' Leave Space at the bottom of report
        Me._nPrintPageWidth = e.PageBounds.Width
        Me._nPrintPageHeight = e.PageBounds.Height


        Me._nPrintHeight = yPos + 30

        ' Disposes the enlarged item fonts created after the header; the base fonts were already
        ' disposed when they were replaced.
        fontLarge.Dispose()
        fontPnt.Dispose()
        fontHead.Dispose()
        fontTitle.Dispose()
        ' The list always ends on this page.
        e.HasMorePages = False
    End Sub


    ' ##################################################### Start of Print Doc Get Address ######################################
    Private Sub DoAddress(ByVal sz1 As String, ByVal sz2 As String, _
                          ByRef szRet As String, ByRef nNum As Integer)
        ' Do unhandle Address 
        Dim szArr(8) As String
        Dim sz As String
        Dim szz As String


    End Sub
    ' ##################################################### End of Print Doc Get Address ######################################



End Class
