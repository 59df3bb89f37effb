' Lays out receipt text two ways at once: it draws onto a GDI+ Graphics surface and mirrors the
' same content as HTML into _szHtml. _bDraw decides whether anything is drawn or appended, so the
' same calls can run as a measuring pass with drawing off. The vertical position travels through
' every drawing call in the ByRef nTop. _nPrevHtmlTop remembers the position of the last HTML
' element so that later calls can decide whether to insert a <br>. The aligned text writers wrap
' long lines character by character and ask DoPage after each wrapped line; a True from DoPage
' ends the call early with True.
Imports System.Drawing.Printing
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Partial Public Class clsPrintPOS

#Region "Member Variables"

#Region "Member Variables: Print Preview and Print"


#End Region

#End Region

#Region "Method: Printer initialization"

    ''' <summary>
    ''' Removes every entry that starts with szTablePropCode from a comma-space separated list and
    ''' rejoins the rest with ", ". For example, "Hot, T5, Large" with code "T" gives "Hot, Large".
    ''' An empty code returns the input untouched.
    ''' </summary>
    Public Shared Function PropStringRemoveTableProp(ByVal szRef As String, ByVal szTablePropCode As String) As String
        If szTablePropCode = "" Then Return szRef

        Dim i As Integer
        Dim szOutput As String = ""
        Dim szString As String()
        Dim nPrice As Decimal

        nPrice = 0

        ' Only the exact two-character separator ", " splits entries, so "a,b" stays a single
        ' entry; empty pieces are discarded before the filter runs.
        szString = szRef.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries)
        Dim szResult As String = ""
        Dim szPrefix As String = ""

        For i = 0 To szString.Length - 1
            ' This is a prefix match, not an equality test, so the code "T" also drops an entry
            ' such as "Tall".
            If szString(i).StartsWith(szTablePropCode) Then Continue For
            If szOutput <> "" Then szOutput += ", "
            szOutput += szPrefix + szString(i)
        Next
        
        Return szOutput
    End Function


    ''' <summary>
    ''' Builds the company contact line from the first row of _dtCompInfo, so the table must hold at
    ''' least one row. With tel "123" and fax "456" the result is "Tel: 123, Fax: 456". With only a
    ''' fax it is "Fax: 456", and with neither it is an empty string.
    ''' </summary>
    Private Function GetCompPhone() As String
        Dim szTel As String = CStr(_dtCompInfo.Rows(0).Item("cmpTel"))
        Dim szFax As String = CStr(_dtCompInfo.Rows(0).Item("cmpFax"))

        If szTel <> "" Then szTel = "Tel: " + szTel
        If szFax <> "" Then szFax = "Fax: " + szFax

        ' A lone fax replaces the empty tel text. When only the tel is present, it falls through
        ' unchanged.
        If szTel = "" AndAlso szFax <> "" Then
            szTel = szFax
        ElseIf szTel <> "" AndAlso szFax <> "" Then
            szTel += ", "
            szTel += szFax
        End If

        Return szTel
    End Function
#End Region

#Region "Method: Print Preview and Print"
    ''' <summary>
    ''' Emits an HTML line break, and only while HTML capture is active and _bDraw is True. It never
    ''' moves nTop and never touches the Graphics surface.
    ''' </summary>
    Private Sub DrawBreak(Optional ByRef szClassName As String = "")
        'For HTML
        If _szHtml IsNot Nothing AndAlso _bDraw = True Then
            If szClassName = "" Then
                _szHtml.AppendLine("<br>")
            Else
                _szHtml.AppendLine("<br class=""" + szClassName + """>")
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no class name it emits the nested "ld" div pair. Given a class name, it emits the same
    ''' classed &lt;br&gt; that DrawBreak would.
    ''' </summary>
    Private Sub DrawDoubleDashed(Optional ByRef szClassName As String = "")
        'For HTML
        If _szHtml IsNot Nothing AndAlso _bDraw = True Then
            If szClassName = "" Then
                _szHtml.AppendLine("<div class=""c3 ld outer""><div class=""ld""></div></div>")
            Else
                _szHtml.AppendLine("<br class=""" + szClassName + """>")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends szRef as a div, optionally preceded by a break. Nothing is drawn on the Graphics
    ''' surface and no position is updated.
    ''' </summary>
    Private Sub DrawDiv(ByVal szRef As String, Optional ByRef szClassName As String = "", Optional ByVal bBreak As Boolean = False)
        'For HTML
        If _szHtml IsNot Nothing AndAlso _bDraw = True Then
            If bBreak = True Then
                ' A class list that contains "lh" makes the preceding break carry the "lh" class
                ' as well.
                If szClassName.Contains("lh") Then
                    _szHtml.AppendLine("<br class=""lh"">")
                Else
                    _szHtml.AppendLine("<br>")
                End If
            End If

            If szClassName = "" Then
                _szHtml.AppendLine("<div>" + szRef + "</div>")
            Else
                ' Replace strips every occurrence of "lh", including inside longer class names.
                ' For example, "bold lh" becomes "bold " and "lh" alone becomes an empty class
                ' attribute.
                _szHtml.AppendLine("<div class=""" + szClassName.Replace("lh", "") + """>" + szRef + "</div>")
            End If

        End If
    End Sub


    ''' <summary>
    ''' ClassName is ignored, and each call returns a new Font. Font is IDisposable, so releasing it
    ''' is left to the caller.
    ''' </summary>
    Private Function DoFont(ByVal ClassName As String, ByVal FontName As String, ByVal FontSize As Single, ByVal FontStyle As FontStyle) As Font
      
        Return New Font(FontName, FontSize, FontStyle)
 
    End Function


    ''' <summary>
    ''' Draws a dashed rule by growing a dash string until it spans the target width. It then moves
    ''' nTop down by that string's height.
    ''' </summary>
    Private Sub DrawLine(ByRef fFont As Font, ByVal nLeft As Integer, ByRef nTop As Integer, ByVal nRight As Integer, ByVal grp As Graphics, Optional ByVal bHalf As Boolean = False)
        Dim szLine As String
        Dim szMeasureSize As SizeF

        szLine = "-"
        ' From here nRight holds the width between nLeft and nRight, the line being drawn from nLeft.
        nRight = nRight - nLeft
        ' CInt rounds to the nearest even integer, so an odd width gives a half width rounded to
        ' even.
        If bHalf Then nRight = CInt(nRight / 2)

        ' The string starts at two dashes and grows until it is at least nRight wide. With bHalf
        ' and a width of 300, the target width is 150.
        Do
            szLine += "-"
            szMeasureSize = grp.MeasureString(szLine, fFont)
            If nRight <= szMeasureSize.Width Then Exit Do
        Loop

        If _bDraw Then
            grp.DrawString(szLine, fFont, Brushes.Black, nLeft, nTop)
        End If

        ' nTop advances even when _bDraw is False, so a measuring pass reaches the same positions
        ' as a drawing pass.
        nTop = CInt(nTop + szMeasureSize.Height)

        'For HTML
        If _szHtml IsNot Nothing Then
            If _bDraw Then
                If bHalf Then
                    _szHtml.AppendLine("<hr class=""c1 c2"">")
                Else
                    _szHtml.AppendLine("<hr>")
                End If
            End If

            ' Unlike the HTML element itself, the recorded top is refreshed whether or not drawing
            ' is on.
            _nPrevHtmlTop = nTop
        End If
    End Sub

    ''' <summary>
    ''' Draws left-aligned text at nLeft and wraps at the absolute right edge nRight. It returns
    ''' True only when DoPage reports a page break in the middle of wrapping. On a normal return
    ''' nTop points at the top of the last drawn line, not below it, so the caller must advance it.
    ''' </summary>
    Private Function DrawOut(ByVal szRef As String, _
                             ByRef fFont As Font, _
                             ByVal nLeft As Integer, _
                             ByRef nTop As Integer, _
                             ByVal nRight As Integer, _
                             ByVal grp As Graphics, _
                             ByVal e As PrintPageEventArgs, _
                             Optional ByRef szClassName As String = "", _
                             Optional bAddToHtml As Boolean = True) As Boolean

        Dim szOri As String = szRef
        Dim szMeasureSize As SizeF

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim szDraw As String
        Dim szLines() As String


        ' CRLF is checked first so a Windows line ending is not split twice. Blank lines are
        ' removed and therefore take no vertical space.
        If szRef.Contains(vbCrLf) Then
            szLines = szRef.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ElseIf szRef.Contains(vbCr) Then
            szLines = szRef.Split(New String() {vbCr}, StringSplitOptions.RemoveEmptyEntries)
        ElseIf szRef.Contains(vbLf) Then
            szLines = szRef.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim szLines(0)
            szLines(0) = szRef
        End If

        For i = 0 To szLines.Length - 1
            ' The step uses the height last measured, which belongs to the final segment of the
            ' previous line.
            If i <> 0 Then nTop = CInt(nTop + szMeasureSize.Height)
            
            szRef = szLines(i)

            szMeasureSize = grp.MeasureString(szRef, fFont)

            ' Example: with nLeft 10 and nRight 200, a line measuring 195 gives 205, which is more
            ' than 200, so it wraps.
            If (szMeasureSize.Width + nLeft) > nRight Then
                j = 0

                For k = 1 To szRef.Length
                    szMeasureSize = grp.MeasureString(szRef.Substring(j, k - j), fFont)

                    If (szMeasureSize.Width + nLeft) > nRight Then
                        ' The segment that overflowed drops its last character; that character
                        ' starts the next segment.
                        szDraw = szRef.Substring(j, k - 1 - j)
                        If _bDraw Then
                            grp.DrawString(szDraw, fFont, Brushes.Black, nLeft, nTop)
                        End If
                        nTop = CInt(nTop + szMeasureSize.Height)

                        ' A True from DoPage abandons the rest of the text and skips the HTML
                        ' output entirely.
                        If DoPage(nTop, _bDraw, e) Then Return True

                        j = k - 1
                        ' Stepping k back cancels the loop increment. The next measurement is then
                        ' just the character that overflowed, starting at j.
                        k -= 1
                    End If
                Next

                ' The remainder is drawn at the current nTop without advancing it.
                szDraw = szRef.Substring(j, szRef.Length - j)
                If _bDraw Then
                    grp.DrawString(szDraw, fFont, Brushes.Black, nLeft, nTop)
                End If
            Else
                If _bDraw Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft, nTop)
                End If
            End If
        Next

        'For HTML
        If _szHtml IsNot Nothing Then
            If bAddToHtml Then
                If _bDraw Then
                    ' szOri equals szRef here only when the text held no line-break characters. As
                    ' a result, the extra break is added only for single-line, non-empty text
                    ' whose top differs from the previously recorded one.
                    If _nPrevHtmlTop > 0 AndAlso _nPrevHtmlTop <> nTop AndAlso szOri = szRef AndAlso szOri <> "" Then
                        If szClassName.Contains("lh") Then
                            _szHtml.AppendLine("<br class=""lh"">")
                        ElseIf Not szClassName.Contains("nobreak") Then
                            _szHtml.AppendLine("<br>")
                        End If
                    End If

                    ' The div receives the original text, including any line-break characters.
                    ' Empty text becomes a bare <br>.
                    If szOri = "" Then
                        _szHtml.AppendLine("<br>")
                    ElseIf szClassName = "" Then
                        _szHtml.AppendLine("<div>" + szOri + "</div>")
                    Else
                        _szHtml.AppendLine("<div class=""" + szClassName + """>" + szOri + "</div>")
                    End If
                End If

                ' This is refreshed whenever bAddToHtml is set, even during a non-drawing pass.
                _nPrevHtmlTop = nTop
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Works like DrawOut but right-aligns each segment so that it ends at nRight.
    ''' </summary>
    Private Function DrawRight(ByVal szRef As String, _
                               ByRef fFont As Font, _
                               ByVal nLeft As Integer, _
                               ByRef nTop As Integer, _
                               ByVal nRight As Integer, _
                               ByVal grp As Graphics, _
                               ByVal e As PrintPageEventArgs, _
                               Optional ByRef szClassName As String = "", _
                               Optional bAddToHtml As Boolean = True) As Boolean

        Dim szOri As String = szRef
        Dim szMeasureSize As SizeF

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim szDraw As String
        Dim szLines() As String


        If szRef.Contains(vbCrLf) Then
            szLines = szRef.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ElseIf szRef.Contains(vbCr) Then
            szLines = szRef.Split(New String() {vbCr}, StringSplitOptions.RemoveEmptyEntries)
        ElseIf szRef.Contains(vbLf) Then
            szLines = szRef.Split(New String() {vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim szLines(0)
            szLines(0) = szRef
        End If

        For i = 0 To szLines.Length - 1
            If i <> 0 Then nTop = CInt(nTop + szMeasureSize.Height)

            szRef = szLines(i)

            szMeasureSize = grp.MeasureString(szRef, fFont)

            ' The extra pixel lets text that overshoots nRight by up to one unit stay on a single
            ' line.
            If (szMeasureSize.Width + nLeft) > (nRight + 1) Then
                j = 0

                For k = 1 To szRef.Length
                    szMeasureSize = grp.MeasureString(szRef.Substring(j, k - j), fFont)

                    If (szMeasureSize.Width + nLeft) > (nRight + 1) Then
                        szDraw = szRef.Substring(j, k - 1 - j)
                        ' The segment is measured again without the overflowing character, so its
                        ' own width sets the x position. For example, with nRight 300 and a width
                        ' of 120, drawing starts at 180.
                        szMeasureSize = grp.MeasureString(szDraw, fFont)
                        If _bDraw Then
                            grp.DrawString(szDraw, fFont, Brushes.Black, nRight - szMeasureSize.Width, nTop)
                        End If
                        nTop = CInt(nTop + szMeasureSize.Height)

                        If DoPage(nTop, _bDraw, e) Then Return True

                        j = k - 1
                        k -= 1
                    End If
                Next

                szDraw = szRef.Substring(j, szRef.Length - j)
                szMeasureSize = grp.MeasureString(szDraw, fFont)
                If _bDraw Then
                    grp.DrawString(szDraw, fFont, Brushes.Black, nRight - szMeasureSize.Width, nTop)
                End If
            Else
                If _bDraw Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nRight - szMeasureSize.Width, nTop)
                End If
            End If
        Next

        'For HTML
        If _szHtml IsNot Nothing Then
            If bAddToHtml Then
                If _bDraw Then
                    If _nPrevHtmlTop > 0 AndAlso _nPrevHtmlTop <> nTop AndAlso szOri = szRef AndAlso szOri <> "" Then
                        If szClassName.Contains("lh") Then
                            _szHtml.AppendLine("<br class=""lh"">")
                        ElseIf Not szClassName.Contains("nobreak") Then
                            _szHtml.AppendLine("<br>")
                        End If
                    End If

                    If szOri = "" Then
                        _szHtml.AppendLine("<br>")
                    ElseIf szClassName = "" Then
                        _szHtml.AppendLine("<div>" + szOri + "</div>")
                    Else
                        _szHtml.AppendLine("<div class=""" + szClassName + """>" + szOri + "</div>")
                    End If
                End If

                _nPrevHtmlTop = nTop
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Centres each segment between nLeft and nRight and otherwise lays out and wraps like DrawOut.
    ''' It has no bAddToHtml switch.
    ''' </summary>
    Private Function DrawCentre(ByVal szRef As String, _
                                ByRef fFont As Font, _
                                ByVal nLeft As Integer, _
                                ByRef nTop As Integer, _
                                ByVal nRight As Integer, _
                                ByVal grp As Graphics, _
                                ByVal e As PrintPageEventArgs, _
                                Optional ByRef szClassName As String = "") As Boolean

        Dim szOri As String = szRef
        Dim szMeasureSize As SizeF

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim szDraw As String
        Dim szLines() As String

        ' Only CRLF splits lines here. A bare CR or LF stays inside the line and is measured as
        ' part of it.
        If szRef.Contains(vbCrLf) Then
            szLines = szRef.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Else
            ReDim szLines(0)
            szLines(0) = szRef
        End If

        For i = 0 To szLines.Length - 1
            If i <> 0 Then nTop = CInt(nTop + szMeasureSize.Height)

            szRef = szLines(i)

            szMeasureSize = grp.MeasureString(szRef, fFont)

            If (szMeasureSize.Width + nLeft) > nRight Then
                j = 0

                For k = 1 To szRef.Length
                    szMeasureSize = grp.MeasureString(szRef.Substring(j, k - j), fFont)

                    If (szMeasureSize.Width + nLeft) > nRight Then
                        szDraw = szRef.Substring(j, k - 1 - j)
                        szMeasureSize = grp.MeasureString(szDraw, fFont)
                        If _bDraw Then
                            ' With nLeft 0, nRight 300 and a segment width of 100, the x position
                            ' is 0 + (300 - 0 - 100) / 2 = 100.
                            grp.DrawString(szDraw, fFont, Brushes.Black, nLeft + (nRight - nLeft - szMeasureSize.Width) / 2, nTop)
                        End If
                        nTop = CInt(nTop + szMeasureSize.Height)

                        If DoPage(nTop, _bDraw, e) Then Return True

                        ' k is not stepped back, so the next measurement already covers two
                        ' characters, starting at the one that overflowed.
                        j = k - 1
                    End If
                Next

                szDraw = szRef.Substring(j, szRef.Length - j)
                szMeasureSize = grp.MeasureString(szDraw, fFont)
                If _bDraw Then
                    grp.DrawString(szDraw, fFont, Brushes.Black, nLeft + (nRight - nLeft - szMeasureSize.Width) / 2, nTop)
                End If
            Else
                If _bDraw Then
                    grp.DrawString(szRef, fFont, Brushes.Black, nLeft + (nRight - nLeft - szMeasureSize.Width) / 2, nTop)
                End If
            End If
        Next

        'For HTML
        If _szHtml IsNot Nothing Then
            If _bDraw Then
                Dim szString As String
                ' Only CR is replaced, so CRLF becomes "<br>" followed by LF, and a bare LF passes
                ' through unchanged.
                szString = szOri.Replace(vbCr, "<br>")

                ' Unlike DrawOut, this break ignores "lh" and does not require single-line text.
                ' It is skipped only for "nobreak" classes, for empty text, or while _nPrevHtmlTop
                ' is zero or below.
                If _nPrevHtmlTop > 0 AndAlso _nPrevHtmlTop <> nTop Then
                    If szClassName.Contains("nobreak") Then
                    ElseIf szString <> "" Then
                        _szHtml.AppendLine("<br>")
                    End If
                End If

                If szString = "" Then
                    _szHtml.AppendLine("<br>")
                ElseIf szClassName = "" Then
                    _szHtml.AppendLine("<div class=""ctr"">" + szString + "</div>")
                Else
                    _szHtml.AppendLine("<div class=""" + szClassName + " ctr"">" + szString + "</div>")
                End If
            End If

            ' The top is recorded whenever HTML capture exists, even when _bDraw is False.
            _nPrevHtmlTop = nTop
        End If

        Return False
    End Function
#End Region

End Class
