' Prints a receipt through a System.Drawing PrintDocument in one of two layouts. Rpt_QR and
' Rpt_FullTrn set _PntType and call StartPrint, which sets up printer, margins and paper from the
' registry and clsMbCom, then either prints or opens a preview. Each page the framework requests
' goes to PrintDoc_PrintPage, which dispatches on _PntType. The page routines keep a running y
' position and pass it ByRef to DrawLine, DrawOut and DrawCentre, which draw text and move it
' down. PrintDoc_FullTrn spreads transaction rows over several pages by keeping the next row index
' in a Static variable between page calls.
Imports System.Printing
Public Class clsMbPrint
    Private _PrintDoc As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' _bDraw gates the DrawString calls in DrawOut and is passed to DrawLine and DrawCentre; no
    ''' shown code sets it to anything but True, so every measured line is also drawn.
    ''' </summary>
    Private _bDraw As Boolean = True
    ''' <summary>
    ''' Set at the end of each page routine to the final y position plus 30.
    ''' </summary>
    Private _nDocPageHeight As Integer = 0
    Public _Parent As Object = Nothing
    Private _nPrevTop As Integer = 0
    Public _szRcpNum As String
    Public _nRcpNum As Integer
    Public _decRcpAmt As Decimal
    Public _dateRcp As Date
    Public _nPoint As Integer
    Public _decPtAmt As Decimal
    Public _nUniqueKey As Integer
    ''' <summary>
    ''' Non selects no layout, and PrintDoc_PrintPage then draws nothing on the page.
    ''' </summary>
    Enum enumPntType
        Non
        QRCode
        FullTrn
    End Enum
    Public _PntType As enumPntType
    Private _szFontRptName As String = ""


    Sub Rpt_QR()
        _PntType = enumPntType.QRCode
        StartPrint()
    End Sub
    Sub Rpt_FullTrn()
        _PntType = enumPntType.FullTrn
        StartPrint()
    End Sub

    Private Function StartPrint() As Boolean
        ' The font name is read before any page is drawn so both page routines share it, with
        ' Arial as the fallback. The PrintPage handler must be attached before Print or the
        ' preview runs, since both raise that event to get page content.
        _szFontRptName = mdRegistry.mdRegGetLocalMachineString("FontRptName", "Arial")
        Dim PrintDoc As System.Drawing.Printing.PrintDocument
        Try
            PrintDoc = New System.Drawing.Printing.PrintDocument()

            AddHandler PrintDoc.PrintPage, AddressOf PrintDoc_PrintPage

            PrintDoc.PrinterSettings.PrinterName = clsMbCom.GetPrinterName()

            ' Margins are in hundredths of an inch. The top is fixed at 5, while the other three
            ' come from registry strings converted with mdUtil.mdVal and CInt, each defaulting to
            ' "5".
            PrintDoc.DefaultPageSettings.Margins.Top = 5


            PrintDoc.DefaultPageSettings.Margins.Left = CInt(mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Left", "5")))
            PrintDoc.DefaultPageSettings.Margins.Right = CInt(mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Right", "5")))
            PrintDoc.DefaultPageSettings.Margins.Bottom = CInt(mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Bottom", "5")))
            ' Replaces the paper with a custom-named size that keeps the width and height of the
            ' printer's current default paper.
            PrintDoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Size", PrintDoc.DefaultPageSettings.PaperSize.Width, PrintDoc.DefaultPageSettings.PaperSize.Height)
            Dim bPrintPreview As Boolean = mdRegistry.mdRegGetLocalMachineString("printpicture", "0") <> "0" ' form printpicture (check box) in certain setup version to force print preview in old version to used in new version (fix when no print out coming)
            ' In preview mode the dialog is shown modeless, owned by _Parent, and the function
            ' returns at once, so _PrintDoc is assigned only on the direct-print path.
            If (bPrintPreview) Then ' fix when print in 2013 branch
                Dim PPV As New PrintPreviewDialog()
                PPV.Document = PrintDoc
                PPV.ClientSize = New System.Drawing.Size(640, 480)
                PPV.PrintPreviewControl.Zoom = 2
                PPV.Show(_Parent)
                Return True
            Else
                ' Print runs the whole job before returning, raising PrintPage once per page until
                ' a handler leaves HasMorePages False.
                PrintDoc.Print()
            End If
            _PrintDoc = PrintDoc
        Catch ex As Exception
            ' Failures are rethrown with a "StartPrint - " prefix, and the original exception is
            ' kept as InnerException.
            Throw New Exception("StartPrint - " & ex.Message, ex)
        Finally
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Built-in default texts in English and Chinese for the receipt's install instructions,
    ''' heading and footer. Lines end with CRLF, which DrawOut and DrawCentre split on.
    ''' </summary>
    Public Shared Function GetMessageInstruct() As String
        Dim szRcpMsgInstruct As String = "1) Open 'Play Store',search 'mPoint' and 'Install'" & vbCrLf
        szRcpMsgInstruct = szRcpMsgInstruct + "1) 打开 'Google商店',搜索 'mPoint'和'安装'" & vbCrLf
        szRcpMsgInstruct = szRcpMsgInstruct + "2) Run the mPoint and Scan the QRCode" & vbCrLf
        szRcpMsgInstruct = szRcpMsgInstruct + "2) 运行 mPoint 和扫描 QR 码" & vbCrLf
        Return szRcpMsgInstruct
    End Function

    Public Shared Function GetMessageTop() As String
        Dim szRcpMsgTop As String = "Get Reward"
        Return (szRcpMsgTop)
    End Function
    ''' <summary>
    ''' The {P} marker is returned as is; nothing here replaces it with a point count.
    ''' </summary>
    Public Shared Function GetMessageBtm() As String
        Dim szRcpMsgBtm As String = "Scan and get {P} Point" & vbCrLf & "扫描并获得 {P} 集分"
        Return szRcpMsgBtm
    End Function

    ''' <summary>
    ''' Draws the QR layout header: the company name centred between the margins, inset by 5 on each
    ''' side. The receipt texts and web flag are read from clsMbCom into locals, and sample amount
    ''' and quantity widths are measured, but only the company name reaches the page in this
    ''' routine.
    ''' </summary>
    Private Sub PrintDoc_QRCode(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Static nY As Integer = 0
        Dim szMsg As String

        Dim nTop As Integer = e.MarginBounds.Top
        Dim nLeft As Integer = e.MarginBounds.Left
        e.HasMorePages = False
        ' A negative margin height means the margins exceed the paper, so the job is cancelled
        ' with a message instead of drawing outside the page.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim fNormal As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fBigBold As New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim fBig As New Font(_szFontRptName, 13, FontStyle.Bold)
        Dim nX As Integer = 0
        Dim nWidth As Integer = 10
        Dim szRcpMsgTop As String
        Dim szRcpMsgBtm As String
        Dim nWidthQty As Integer
        Dim nWidthAmt As Integer
        Dim szRef As String
        Dim bAllowWebTrn As Integer
        Dim szInstruct As String

        szRef = "00000.00"
        Dim sz As SizeF = e.Graphics.MeasureString(szRef, fNormal)
        nWidthAmt = CInt(sz.Width)
        szRef = "00000"
        sz = e.Graphics.MeasureString(szRef, fNormal)
        nWidthQty = CInt(sz.Width)
        Dim nPosY As Integer = e.MarginBounds.Top
        szRef = clsMbCom.GetCompName
        sz = e.Graphics.MeasureString(szRef, fBigBold)
        DrawCentre(szRef, fBigBold, _bDraw, e.MarginBounds.Left + 5, nPosY, e.MarginBounds.Right - 5, e.Graphics, e)
        ' DrawCentre moves nPosY only between split or wrapped lines. The full measured height of
        ' the name plus a 5-unit gap is then added, and the Single sum is rounded back into the
        ' Integer.
        nPosY = nPosY + (sz.Height + 5)


        Dim szRcpTotal As String
        Dim es As String
        Dim szQr As String

        szRcpMsgTop = clsMbCom.GetRcpMsgTop
        szRcpMsgBtm = clsMbCom.GetRcpMsgBtm
        bAllowWebTrn = clsMbCom.GetAllowWebTrn()
        szInstruct = clsMbCom.GetRcpMsgInstruct()
        szQr = ""

        _nPrevTop = 0
        ' Records the used height plus 30 units of padding and resets _nPrevTop for the next job.
        _nDocPageHeight = nPosY + 30
        fNormal.Dispose()
        fBigBold.Dispose()
        fBig.Dispose()
    End Sub
    ''' <summary>
    ''' Prints the transaction list page by page: the company name and a rule at the top of every
    ''' page, then one row per transaction from clsMbTrnDtl, and on the last page a TOTAL line
    ''' between two rules. The data is reloaded on every page call, and the Static nY carries the
    ''' first row still to print from one PrintPage call to the next.
    ''' </summary>
    Private Sub PrintDoc_FullTrn(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nTop As Integer = e.MarginBounds.Top
        Dim nLeft As Integer = e.MarginBounds.Left
        Static nY As Integer = 0
        e.HasMorePages = False
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim fTitle As New Font(_szFontRptName, 17, FontStyle.Bold)
        Dim fSmall As New Font(_szFontRptName, 8, FontStyle.Regular)
        Dim fBigBold As New Font(_szFontRptName, 10, FontStyle.Bold)
        Dim fBig As New Font(_szFontRptName, 13, FontStyle.Bold)
        Dim i As Integer = 0
        Dim nWidth As Integer = 10
        Dim nWidthQty As Integer
        Dim nWidthAmt As Integer
        Dim szRef As String
        szRef = "00000.00"
        Dim sz As SizeF = e.Graphics.MeasureString(szRef, fSmall)
        nWidthAmt = CInt(sz.Width)
        szRef = "00000"
        sz = e.Graphics.MeasureString(szRef, fSmall)
        nWidthQty = CInt(sz.Width)

        Dim nPosY As Integer = e.MarginBounds.Top
        szRef = clsMbCom.GetCompName
        sz = e.Graphics.MeasureString(szRef, fBigBold)
        DrawCentre(szRef, fBigBold, _bDraw, e.MarginBounds.Left + 5, nPosY, e.MarginBounds.Right - 5, e.Graphics, e)
        nPosY = nPosY + (sz.Height + 5)
        DrawLine(fSmall, _bDraw, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics)
        Dim mdtl As New clsMbTrnDtl
        mdtl.LoadData()
        Dim bDraw As Boolean
        For i = nY To mdtl.GetRowCount() - 1
            ' Breaks to a new page when the next line would pass the bottom margin, but never on
            ' the first row of a page (i > nY). Each page therefore prints at least one row, and
            ' an oversized row cannot make the job repeat forever. For example, if rows 0–9 fit
            ' and row 10 does not, nY becomes 10 and the next page's loop starts at row 10.
            If i > nY AndAlso nPosY + fSmall.GetHeight(e.Graphics) > e.MarginBounds.Bottom Then
                nY = i
                e.HasMorePages = True
                Exit For
            End If
            Dim decAmt As Decimal = mdtl.GetRowAmt(i)
            Dim dateRcp As Date = mdtl.GetRowDate(i)
            Dim szMsg As String = mdtl.GetRowMsg(i)
            ' Each row puts the date at the left margin and the amount right-aligned to the right
            ' margin. The message is wrapped into the gap between them, with 10 units of space on
            ' each side.
            szRef = dateRcp.ToString(mdConst.gszDateTimeShortSimpleFormat)
            e.Graphics.DrawString(szRef, fSmall, Brushes.Black, e.MarginBounds.Left, nPosY)
            Dim nDateLen As Integer

            sz = e.Graphics.MeasureString(szRef, fSmall)
            nDateLen = CInt(sz.Width)

            ' Uses separate positive and negative format sections: 1234.5 prints as "1,234.50" and
            ' -7 as "-7.00".
            szRef = decAmt.ToString("#,##0.00;-#,##0.00")
            sz = e.Graphics.MeasureString(szRef, fSmall)
            e.Graphics.DrawString(szRef, fSmall, Brushes.Black, e.MarginBounds.Right - sz.Width, nPosY)
            Dim nAmtLen As Integer = CInt(sz.Width)
            If szMsg <> "" Then
                szRef = szMsg
                sz = e.Graphics.MeasureString(szRef, fSmall)
                ' DrawOut moves nPosY for any wrapped or split lines and returns False, so this
                ' Exit For is not taken.
                If DrawOut(szRef, fSmall, e.MarginBounds.Left + nDateLen + 10, nPosY, e.MarginBounds.Right - nAmtLen - 10, e.Graphics, e) Then Exit For
            End If
            ' The step uses the last measured size (the whole message when there is one, otherwise
            ' the amount text) plus 2 units.
            nPosY = CInt(nPosY + sz.Height + 2)
        Next
        ' Handles the case where all rows fit but the total block (two rule lines plus a bold line
        ' and 2 units) does not. nY is set past the last row, so the next page runs the loop zero
        ' times and prints only the header and the total. With 12 rows, nY becomes 12 and For i =
        ' 12 To 11 does nothing.
        If Not e.HasMorePages AndAlso nY < mdtl.GetRowCount() AndAlso nPosY + 2 * fSmall.GetHeight(e.Graphics) + fBigBold.GetHeight(e.Graphics) + 2 > e.MarginBounds.Bottom Then
            nY = mdtl.GetRowCount()
            e.HasMorePages = True
        End If
        ' Fonts are disposed before leaving so each page call frees its own font objects; nY keeps
        ' its value for the next page.
        If e.HasMorePages Then
            fSmall.Dispose()
            fBigBold.Dispose()
            fBig.Dispose()
            fTitle.Dispose()
            Exit Sub
        End If
        DrawLine(fSmall, _bDraw, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics)
        szRef = "TOTAL:"
        sz = e.Graphics.MeasureString(szRef, fBigBold)
        e.Graphics.DrawString(szRef, fBigBold, Brushes.Black, e.MarginBounds.Left, nPosY)
        Dim nTTLLen As Integer = CInt(sz.Width)
        ' The total comes from clsMbTrnDtl.GetTotalAmt rather than from the drawn rows, and it
        ' uses the same format as the row amounts.
        szRef = mdtl.GetTotalAmt().ToString("#,##0.00;-#,##0.00")
        sz = e.Graphics.MeasureString(szRef, fBigBold)
        e.Graphics.DrawString(szRef, fBigBold, Brushes.Black, e.MarginBounds.Right - sz.Width, nPosY)

        nPosY = CInt(nPosY + sz.Height + 2)

        DrawLine(fSmall, _bDraw, e.MarginBounds.Left, nPosY, e.MarginBounds.Right, e.Graphics)
        _nPrevTop = 0
        ' Resetting nY after the last page makes the next print job start again from row 0.
        nY = 0
        _nDocPageHeight = nPosY + 30
        fSmall.Dispose()
        fBigBold.Dispose()
        fBig.Dispose()
        fTitle.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a dash string one character at a time until its width reaches the span from nLeft to
    ''' nRight, so at least two dashes are drawn; nTop (ByRef) then moves down by the string's
    ''' height. With bHalf the right coordinate itself is halved rather than the span, so nRight 300
    ''' becomes 150.
    ''' </summary>
    Private Shared Sub DrawLine(ByRef fFont As Font, bDraw As Boolean, nLeft As Integer, ByRef nTop As Integer, nRight As Integer, grp As Graphics, Optional bHalf As Boolean = False)
        Dim sz As SizeF
        Dim szBar As String = "-"
        If bHalf Then nRight = nRight / 2
        Do
            szBar = szBar + "-"
            sz = grp.MeasureString(szBar, fFont)
            If nRight - nLeft <= sz.Width Then Exit Do
        Loop
        If bDraw Then
            grp.DrawString(szBar, fFont, Brushes.Black, nLeft, nTop)
        End If

        nTop = nTop + sz.Height
    End Sub
    ''' <summary>
    ''' Draws text left-aligned from nLeft, splitting at CRLF (empty pieces dropped) and wrapping
    ''' any piece wider than the span character by character. For a wide piece, the substring from
    ''' nPrev grows one character at a time. Once it overflows, all but its last character is drawn,
    ''' nTop moves down a line, and the next run starts at that character; the leftover tail is
    ''' drawn after the loop. nTop moves only between lines, never after the last one, and drawing
    ''' follows the _bDraw field rather than a parameter.
    ''' </summary>
    Private Function DrawOut(szRef As String, ByRef fFont As Font, nLeft As Integer, ByRef nTop As Integer, nRight As Integer, grp As Graphics, e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim szMsg As String
        Dim f As SizeF
        Dim szRefs() As String
        If szRef.Contains(vbCrLf) Then
            szRefs = szRef.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim szRefs(0)
            szRefs(0) = szRef
        End If
        For iX As Integer = 0 To szRefs.Length - 1
            If iX <> 0 Then nTop = nTop + f.Height
            szRef = szRefs(iX)
            f = grp.MeasureString(szRef, fFont)
            If f.Width + nLeft > nRight Then
                Dim nPrev As Integer = 0
                For i As Integer = 1 To szRef.Length - 1
                    f = grp.MeasureString(szRef.Substring(nPrev, i - nPrev), fFont)
                    If f.Width + nLeft > nRight Then
                        szMsg = szRef.Substring(nPrev, i - 1 - nPrev)
                        If _bDraw Then
                            grp.DrawString(szMsg, fFont, Brushes.Black, nLeft, nTop)
                        End If
                        nTop = nTop + f.Height
                        nPrev = i - 1
                    End If
                Next
                szMsg = szRef.Substring(nPrev, szRef.Length - nPrev)
                If _bDraw Then
                    grp.DrawString(szMsg, fFont, Brushes.Black, nLeft, nTop)
                End If

            Else
                If _bDraw Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft, nTop)
                End If

            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Works like DrawOut but centres each drawn piece in the span at x = nLeft + (nRight - nLeft -
    ''' width) / 2, so with nLeft 10 and nRight 290 an 80-unit piece starts at 110. The wrap loop
    ''' here runs to the full string length, and drawing follows the bDraw argument.
    ''' </summary>
    Private Shared Function DrawCentre(szRef As String, ByRef fFont As Font, bDraw As Boolean, nLeft As Integer, ByRef nTop As Integer, nRight As Integer, grp As Graphics, e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim szDrawOut As String
        Dim f As SizeF
        Dim szRefs() As String
        If szRef.Contains(vbCrLf) Then
            szRefs = szRef.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim szRefs(0)
            szRefs(0) = szRef
        End If
        For iX As Integer = 0 To szRefs.Length - 1
            If iX <> 0 Then nTop = nTop + f.Height
            szRef = szRefs(iX)
            f = grp.MeasureString(szRef, fFont)
            If (f.Width + nLeft > nRight) Then
                Dim nPrev As Integer = 0
                For i As Integer = 1 To szRef.Length
                    f = grp.MeasureString(szRef.Substring(nPrev, i - nPrev), fFont)
                    If f.Width + nLeft > nRight Then
                        szDrawOut = szRef.Substring(nPrev, i - 1 - nPrev)
                        f = grp.MeasureString(szDrawOut, fFont)
                        If bDraw Then
                            grp.DrawString(szDrawOut, fFont, Brushes.Black, nLeft + (nRight - nLeft - f.Width) / 2, nTop)
                        End If

                        nTop = nTop + f.Height
                        nPrev = i - 1
                    End If
                Next
                szDrawOut = szRef.Substring(nPrev, szRef.Length - nPrev)
                f = grp.MeasureString(szDrawOut, fFont)
                If bDraw Then
                    grp.DrawString(szDrawOut, fFont, Brushes.Black, nLeft + (nRight - nLeft - f.Width) / 2, nTop)
                End If

            Else
                If bDraw Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft + (nRight - nLeft - f.Width) / 2, nTop)
                End If

            End If
        Next
        Return False
    End Function

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Mono draws a printed page's units as 1/72 inch, where Windows draws them as 1/100 inch.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not CType(sender, System.Drawing.Printing.PrintDocument).PrintController.IsPreview Then e.Graphics.ScaleTransform(0.72F, 0.72F)
        If _PntType = enumPntType.QRCode Then
            PrintDoc_QRCode(e)
        ElseIf _PntType = enumPntType.FullTrn Then
            PrintDoc_FullTrn(e)
        End If
    End Sub
End Class
