''' <summary>
''' Lays out a receipt page on the graphics surface of a PrintPageEventArgs, measuring text so it
''' wraps inside the margins and either painting it or only moving the vertical position.
''' PrintDoc_QRCode builds fonts from _szFontRptName, centres the company name across the margin
''' width with DrawCentre, and stores the resulting page height in _nDocPageHeight. DrawCentre,
''' DrawOut and DrawLine take nTop ByRef and push it down for the lines they emit, so successive
''' calls pick up where the previous one stopped. _bDraw, or the bDraw argument, decides whether
''' text is painted or only measured. The shared GetMessage functions return fixed text that pairs
''' English with Chinese.
''' </summary>
Public Class clsMbPrint
    Public Enum enumPntType
        Non
        QRCode
        FullTrn
    End Enum

    Private _PrintDoc As Printing.PrintDocument
    ''' <summary>
    ''' When False, DrawOut, and DrawCentre called from PrintDoc_QRCode, skip DrawString but still
    ''' advance nTop, which gives a measuring pass with the same layout.
    ''' </summary>
    Private _bDraw As Boolean = True
    ''' <summary>
    ''' Set at the end of PrintDoc_QRCode to the last nTop plus 30.
    ''' </summary>
    Private _nDocPageHeight As Integer = 0
    Public _Parent As Object = Nothing 'frmPrintRcp
    Private _nPrevTop As Integer = 0

    Public _szRcpNum As String
    Public _nRcpNum As Integer
    Public _decRcpAmt As Decimal
    Public _dateRcp As DateTime
    Public _nPoint As Integer
    Public _decPtAmt As Decimal
    Public _nUniqueKey As Integer
    Public _PntType As enumPntType
    ''' <summary>
    ''' Family name for the three fonts built in PrintDoc_QRCode.
    ''' </summary>
    Private _szFontRptName As String = ""

    ''' <summary>
    ''' Four lines, each numbered step given in English and then in Chinese, each ending in CRLF;
    ''' when the text goes through DrawOut or DrawCentre, the empty piece after the last CRLF is
    ''' dropped by the RemoveEmptyEntries split.
    ''' </summary>
    Public Shared Function GetMessageInstruct() As String
        Dim szMessageInstruct As String

        szMessageInstruct = "1) Open 'Play Store',search 'mPoint' and 'Install'" & vbCrLf
        szMessageInstruct = szMessageInstruct & "1) 打开 'Google商店',搜索 'mPoint'和'安装'" & vbCrLf
        szMessageInstruct = szMessageInstruct & "2) Run the mPoint and Scan the QRCode" & vbCrLf
        szMessageInstruct = szMessageInstruct & "2) 运行 mPoint 和扫描 QR 码" & vbCrLf
        GetMessageInstruct = szMessageInstruct
    End Function


    Public Shared Function GetMessageTop() As String
        Dim szMessage As String

        szMessage = "Get Reward"

        GetMessageTop = szMessage
    End Function

    Public Shared Function GetMessageBtm() As String
        Dim szMessage As String

        ' {P} is returned as is on both lines; nothing here replaces it, so the caller has to
        ' substitute the point count before printing.
        szMessage = "Scan and get {P} Point" & vbCrLf & "扫描并获得 {P} 集分"

        GetMessageBtm = szMessage
    End Function

    Private Sub PrintDoc_QRCode(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim nTop As Integer
        Dim nLeft As Integer
        Dim fBody As Font
        Dim fTotal As Font
        Dim fAmount As Font
        Dim nTotalWidth As Integer
        Dim szMsg As String
        Dim szMessageTop As String
        Dim szMessageInstruct As String
        Dim nTrxLimit As Integer
        Dim nLineSpace As Integer

        nTop = e.MarginBounds.Top
        nLeft = e.MarginBounds.Left
        Static nWaterMarkIdx As Integer = 0
        e.HasMorePages = False

        ' A negative margin height leaves no room on the page, so the print job is cancelled
        ' before any font is created and nothing needs disposing.
        If (e.MarginBounds.Height < 0) Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        ' One family in three sizes (8 regular, 10 bold, 13 bold); all three are disposed at the
        ' end of the method.
        fBody = New Font(_szFontRptName, 8, FontStyle.Regular)
        fTotal = New Font(_szFontRptName, 10, FontStyle.Bold)
        fAmount = New Font(_szFontRptName, 13, FontStyle.Bold)
        nLineSpace = 0

        Dim szDash As String
        Dim sz2Point As SizeF

        nLineSpace = 10
        szDash = "00000.00"
        sz2Point = e.Graphics.MeasureString(szDash, fBody)

        nTotalWidth = CInt(sz2Point.Width)

        szDash = "00000"
        sz2Point = e.Graphics.MeasureString(szDash, fBody)

        nTotalWidth = CInt(sz2Point.Width)

        nTop = e.MarginBounds.Top
        Dim szPntName As String = clsMbCom.GetCompName()
        ' Measured on one unwrapped line with the same bold font that DrawCentre uses, so its
        ' height matches the first drawn line.
        Dim size As System.Drawing.SizeF = e.Graphics.MeasureString(szPntName, fTotal)

        'CompName
        DrawCentre(szPntName, fTotal, _bDraw, e.MarginBounds.Left + 5, nTop, e.MarginBounds.Right - 5, e.Graphics, e)

        ' DrawCentre moves nTop only for wrapped or extra lines, so this adds the first line's
        ' height plus a 5-unit gap; the Single result is rounded to Integer, e.g. height 15.8
        ' gives nTop + 21.
        nTop = nTop + (size.Height + 5)

        szMessageTop = clsMbCom.GetRcpMsgTop()
        szMsg = clsMbCom.GetRcpMsgBtm()
        nTrxLimit = clsMbCom.GetAllowWebTrn()
        szMessageInstruct = clsMbCom.GetRcpMsgInstruct()

        Dim szTestCode As String = ""

        _nPrevTop = 0
        ' Page height is the last nTop plus a 30-unit bottom allowance.
        _nDocPageHeight = nTop + 30


        fBody.Dispose()
        fTotal.Dispose()
        fAmount.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a run of dashes one character at a time, starting at two, until its measured width
    ''' reaches nRight, then draws it at nLeft and moves nTop down by its height. The width is
    ''' compared with nRight itself, not with nRight minus nLeft. With bHalf, nRight is halved and
    ''' rounded to Integer, e.g. 595 / 2 = 297.5 becomes 298.
    ''' </summary>
    Private Shared Sub DrawLine(ByRef fFont As Font, ByVal bDraw As Boolean, ByVal nLeft As Integer, ByRef nTop As Integer, ByVal nRight As Integer, ByVal grp As Graphics, Optional ByVal bHalf As Boolean = False)
        Dim nWide As Integer
        Dim szDash As String
        Dim size As System.Drawing.SizeF

        szDash = "-"

        If (bHalf = True) Then
            nRight = nRight / 2
        End If

        Do While (1 = 1)
            szDash = szDash & "-"

            size = grp.MeasureString(szDash, fFont)

            nWide = nRight
            If (nWide <= size.Width) Then
                Exit Do
            End If
        Loop

        If (bDraw = True) Then
            grp.DrawString(szDash, fFont, Brushes.Black, nLeft, nTop)
        End If

        nTop = nTop + size.Height

    End Sub

    ''' <summary>
    ''' Splits szRef on CRLF, dropping empty lines, and left-aligns each line at nLeft. A line wider
    ''' than nRight - nLeft is broken by growing a substring until it overflows, then drawing it
    ''' without its last character. Between lines, nTop advances by the height of the last piece
    ''' measured. It is not advanced after the final line, so the caller must step past it. The
    ''' return value is False on every path.
    ''' </summary>
    Private Function DrawOut(ByVal szRef As String, ByRef fFont As Font, ByVal nLeft As Integer, ByRef nTop As Integer, ByVal nRight As Integer, ByVal grp As Graphics, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim aRef() As String
        Dim size As System.Drawing.SizeF
        Dim ch As String
        Dim nSIdx As Integer
        Dim nEIdx As Integer

        If (szRef.Contains(vbCrLf) = True) Then
            aRef = szRef.Split(New String() {vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim aRef(0)
            aRef(0) = szRef
        End If

        For nI = 0 To aRef.Length - 1
            If (nI <> 0) Then
                nTop = nTop + size.Height
            End If
            szRef = aRef(nI)
            size = grp.MeasureString(szRef, fFont)
            If ((size.Width + nLeft) > nRight) Then
                nSIdx = 0
                ' E.g. 10 units per character, nLeft 0, nRight 35, "ABCDEF": at nJ 4 "ABCD" is 40,
                ' so "ABC" is drawn and nSIdx becomes 3; "DE" fits, and the loop stops at nJ 5.
                For nJ As Integer = 1 To szRef.Length - 1
                    size = grp.MeasureString(szRef.Substring(nSIdx, nJ - nSIdx), fFont)
                    If ((size.Width + nLeft) > nRight) Then
                        ch = szRef.Substring(nSIdx, nJ - 1 - nSIdx)

                        If _bDraw = True Then
                            grp.DrawString(ch, fFont, Brushes.Black, nLeft, nTop)
                        End If
                        nTop = nTop + size.Height

                        nSIdx = nJ - 1
                    End If
                Next
                ' The rest of the line from nSIdx, "DEF" in the example, is drawn as the last
                ' piece.
                ch = szRef.Substring(nSIdx, szRef.Length - nSIdx)
                If _bDraw = True Then
                    grp.DrawString(ch, fFont, Brushes.Black, nLeft, nTop)
                End If
            Else
                If _bDraw = True Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft, nTop)
                End If
            End If
        Next

        DrawOut = False
    End Function

    ''' <summary>
    ''' Same wrapping as DrawOut, but each piece is centred between nLeft and nRight, and the inner
    ''' loop runs to szRef.Length, so the whole line is tested. Like DrawOut, it leaves nTop on the
    ''' last drawn line and returns False on every path.
    ''' </summary>
    Private Shared Function DrawCentre(ByVal szRef As String, ByRef fFont As Font, ByVal bDraw As Boolean, ByVal nLeft As Integer, ByRef nTop As Integer, ByVal nRight As Integer, ByVal grp As Graphics, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean
        Dim aRef() As String
        Dim size As System.Drawing.SizeF
        Dim ch As String
        Dim nSIdx As Integer
        Dim nEIdx As Integer

        If (szRef.Contains(vbCrLf) = True) Then
            aRef = szRef.Split(New String() {vbCrLf}, System.StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim aRef(0)
            aRef(0) = szRef
        End If

        For nI = 0 To aRef.Length - 1
            If (nI <> 0) Then
                ' Uses the height of the previous line's last measured piece.
                nTop = nTop + size.Height
            End If
            szRef = aRef(nI)
            size = grp.MeasureString(szRef, fFont)
            If ((size.Width + nLeft) > nRight) Then
                nSIdx = 0
                For nJ As Integer = 1 To szRef.Length
                    size = grp.MeasureString(szRef.Substring(nSIdx, nJ - nSIdx), fFont)
                    If ((size.Width + nLeft) > nRight) Then
                        ch = szRef.Substring(nSIdx, nJ - 1 - nSIdx)
                        ' Re-measures the piece that is kept, so it is centred by its own width
                        ' rather than by the overflowing substring's width.
                        size = grp.MeasureString(ch, fFont)

                        If bDraw = True Then
                            ' X is nLeft + (nRight - nLeft - width) / 2, e.g. nLeft 105, nRight 595, width
                            ' 200 gives X 250.
                            grp.DrawString(ch, fFont, Brushes.Black, nLeft + (nRight - nLeft - size.Width) / 2, nTop)
                        End If

                        nTop = nTop + size.Height

                        nSIdx = nJ - 1
                    End If
                Next

                ch = szRef.Substring(nSIdx, szRef.Length - nSIdx)
                ' E.g. with nLeft 0 and nRight 35, a 30-unit remainder "DEF" lands at X = (35 - 0
                ' - 30) / 2 = 2.5.
                size = grp.MeasureString(ch, fFont)
                If bDraw = True Then
                    grp.DrawString(ch, fFont, Brushes.Black, nLeft + (nRight - nLeft - size.Width) / 2, nTop)
                End If
            Else
                If bDraw = True Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft + (nRight - nLeft - size.Width) / 2, nTop)
                End If
            End If
        Next

        DrawCentre = False
    End Function

End Class
