' Shared helpers for the rest of the program. Temp folder and temp file paths are built under the
' system temp directory from the current time in hex. Values of any type are parsed leniently into
' numbers through subGetVal, and WinForms controls are enabled, cleared or trimmed by testing
' their type, using late binding. A wait cursor on fMain is reference counted in lWaitCursorCnt,
' so every mdWait() needs a matching mdWait(False), and mdWaitReset forces the count back to zero.
' Other helpers pick lines out of CR-delimited text and build Json.NET tokens.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Xml

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient

Module mdUtil
    ''' <summary>
    ''' Number of mdWait() calls not yet matched by mdWait(False); the cursor on fMain stays the
    ''' wait cursor while this is above zero.
    ''' </summary>
    Private lWaitCursorCnt As Long = 0

    Public Function mdCreateTmpFolder() As String
        'Create Folder
        Dim iMsec, iMin As Integer
        Dim szTmpFolder As String
        Dim szPath As String

        iMsec = Now.Millisecond
        iMin = Now.Minute
        szPath = mdGetTmpPath()
        ' The name is "~BA" plus zero-padded hex of the millisecond, minute, hour and day, then hex
        ' of the month and year, so 255 ms at minute 5 starts "~BA0FF05". Two calls within the same
        ' millisecond give the same name.
        szTmpFolder = szPath & "~BA" & Hex(iMsec).PadLeft(3, "0"c) & Hex(iMin).PadLeft(2, "0"c) _
                             & Hex(Now.Hour).PadLeft(2, "0"c) & Hex(Now.Day).PadLeft(2, "0"c) _
                             & Hex(Now.Month) & Hex(Now.Year)
        MkDir(szTmpFolder)
        ' The trailing backslash lets callers append a file name directly to the returned folder.
        mdCreateTmpFolder = szTmpFolder & "\"
    End Function

    ''' <summary>
    ''' Only builds a path from the same time-based scheme as mdCreateTmpFolder, with prefix "~t"
    ''' and no extension; it creates no file, and two calls in the same millisecond return the same
    ''' name.
    ''' </summary>
    Public Function mdGetTmpFileName() As String
        Dim iMsec, iMin As Integer
        Dim szTmpFolder As String
        Dim szPath As String

        iMsec = Now.Millisecond
        iMin = Now.Minute
        szPath = mdGetTmpPath()
        szTmpFolder = szPath & "~t" & Hex(iMsec).PadLeft(3, "0"c) & Hex(iMin).PadLeft(2, "0"c) _
                             & Hex(Now.Hour).PadLeft(2, "0"c) & Hex(Now.Day).PadLeft(2, "0"c) _
                             & Hex(Now.Month) & Hex(Now.Year)
        mdGetTmpFileName = szTmpFolder
    End Function

    Public Function mdGetTmpPath() As String
        Dim szPath As String
        szPath = System.IO.Path.GetTempPath()
        ' This guarantees the separator, so callers can append names without checking for one.
        If Right(szPath, 1) <> "\" Then szPath = szPath & "\"
        mdGetTmpPath = szPath
    End Function
    ''' <summary>
    ''' Reduces the culture's short date pattern to one of three fixed orders by its first and last
    ''' letters, keeping the culture's separator; for example "M/d/yyyy" starts with M and ends with
    ''' Y, giving "MM/dd/yyyy". Any other order returns "", and DateTime.ToString("") then falls
    ''' back to the general format.
    ''' </summary>
    Public Function mdGetDateFormat() As String
        Dim szDateformat As String
        Dim szDateSeparater As String
        szDateformat = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.ShortDatePattern
        szDateSeparater = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.DateSeparator
        If szDateformat.ToUpper.StartsWith("Y") AndAlso szDateformat.ToUpper.EndsWith("D") Then
            Return "yyyy" & szDateSeparater & "MM" & szDateSeparater & "dd"
        ElseIf szDateformat.ToUpper.StartsWith("D") AndAlso szDateformat.ToUpper.EndsWith("Y") Then
            Return "dd" & szDateSeparater & "MM" & szDateSeparater & "yyyy"
        ElseIf szDateformat.ToUpper.StartsWith("M") AndAlso szDateformat.ToUpper.EndsWith("Y") Then
            Return "MM" & szDateSeparater & "dd" & szDateSeparater & "yyyy"
        Else
            Return ""
        End If

    End Function

    Public Function mdGetDateFormatted(ByVal dtDate As Date) As String
        Return dtDate.ToString(mdGetDateFormat())
    End Function
    ''' <summary>
    ''' The If/ElseIf chain stops at the first type that matches, so the custom control types are
    ''' tested before the general UserControl branch. Buttons, radio buttons and check boxes are
    ''' hidden rather than disabled, and text boxes become read-only. Labels, containers, scroll
    ''' bars, picture boxes and other user controls are left unchanged.
    ''' </summary>
    Public Sub mdEnabledCtrl(ByVal obj As Object, Optional ByVal bEnable As Boolean = True)
        Dim bEnDisable As Boolean
        If bEnable = True Then
            bEnDisable = True
        Else
            bEnDisable = False
        End If
        If TypeOf obj Is Button Then
            obj.Visible = bEnDisable
        ElseIf TypeOf obj Is RadioButton Then
            obj.Visible = bEnDisable
        ElseIf TypeOf obj Is CheckBox Then
            obj.Visible = bEnDisable
        ElseIf TypeOf obj Is TextBox Then
            obj.ReadOnly = Not bEnDisable
        ElseIf TypeOf obj Is ComboBox Then
            obj.Enabled = bEnDisable
        ElseIf TypeOf obj Is CtrlLock.CtrlLock Then
            obj.CtrlEnable = bEnDisable
            obj.TabStop = bEnDisable
        ElseIf TypeOf obj Is DateTimePicker Then
            obj.Enabled = bEnDisable
        ElseIf TypeOf obj Is Label Then
        ElseIf TypeOf obj Is TabControl Then
        ElseIf TypeOf obj Is TabPage Then
        ElseIf TypeOf obj Is Panel Then
        ElseIf TypeOf obj Is GroupBox Then
        ElseIf TypeOf obj Is NumericUpDown Then
            obj.Enabled = bEnDisable
        ElseIf TypeOf obj Is DataGrid Then
            obj.Enabled = bEnDisable
        ElseIf TypeOf obj Is HScrollBar Then
        ElseIf TypeOf obj Is VScrollBar Then
        ElseIf TypeOf obj Is CtrlLlsen.ctrlDatePicker Then
            CType(obj, CtrlLlsen.ctrlDatePicker).ReadOnlyCtrl = Not bEnDisable
        ElseIf TypeOf obj Is PictureBox Then
        ElseIf TypeOf obj Is UserControl Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' Setting a NumericUpDown to 0 raises an error when 0 lies outside its Minimum to Maximum
    ''' range.
    ''' </summary>
    Public Sub mdClrTextCtrl(ByVal obj As Object)
        If TypeOf obj Is Button Then
        ElseIf TypeOf obj Is RadioButton Then
        ElseIf TypeOf obj Is CheckBox Then
        ElseIf TypeOf obj Is TextBox Then
            obj.Text = ""
        ElseIf TypeOf obj Is ComboBox Then
            obj.Text = ""
        ElseIf TypeOf obj Is CtrlLlsen.ctrlDatePicker Then
            obj.Text = ""
        ElseIf TypeOf obj Is CtrlLock.CtrlLock Then
        ElseIf TypeOf obj Is PictureBox Then
        ElseIf TypeOf obj Is DateTimePicker Then
        ElseIf TypeOf obj Is Label Then
        ElseIf TypeOf obj Is TabControl Then
        ElseIf TypeOf obj Is TabPage Then
        ElseIf TypeOf obj Is Panel Then
        ElseIf TypeOf obj Is NumericUpDown Then
            obj.Value = 0
        Else
        End If
    End Sub

    ''' <summary>
    ''' Of the types tested here, only TextBox is changed; its text is normalized the same way as
    ''' mdTrim.
    ''' </summary>
    Public Sub mdTrimTextCtrl(ByVal obj As Object)
        Dim szTmp As String
        If TypeOf obj Is Button Then
        ElseIf TypeOf obj Is RadioButton Then
        ElseIf TypeOf obj Is CheckBox Then
        ElseIf TypeOf obj Is TextBox Then
            szTmp = obj.Text
            Call mdTrim(szTmp)
            obj.Text = szTmp
        ElseIf TypeOf obj Is ComboBox Then
        ElseIf TypeOf obj Is DateTimePicker Then
        ElseIf TypeOf obj Is Label Then
        ElseIf TypeOf obj Is TabControl Then
        ElseIf TypeOf obj Is TabPage Then
        ElseIf TypeOf obj Is Panel Then
        ElseIf TypeOf obj Is NumericUpDown Then
        Else
        End If
    End Sub

    ''' <summary>
    ''' Trims both ends and collapses runs of spaces to one. The loop is needed because one Replace
    ''' pass is not enough: "a   b" with three spaces becomes "a  b" after the first pass and "a b"
    ''' after the second. Tabs and other whitespace inside the text are kept.
    ''' </summary>
    Public Sub mdTrim(ByRef str As String)
        Dim szTmp As String
        szTmp = str.Trim
        While InStr(szTmp, "  ")
            szTmp = szTmp.Replace("  ", " ")
        End While
        str = szTmp
    End Sub

    ''' <summary>
    ''' Same normalization as mdTrim, but it takes any value; DBNull and Nothing give "", and other
    ''' values are converted to String first.
    ''' </summary>
    Public Function mdTrimRet(ByVal str As Object) As String
        Dim szTmp As String
        If str Is System.DBNull.Value Then
            Return ""
        End If
        If str Is Nothing Then Return ""
        szTmp = CType(str, String).Trim
        While InStr(szTmp, "  ")
            szTmp = szTmp.Replace("  ", " ")
        End While
        Return szTmp
    End Function

    ''' <summary>
    ''' Returns the value with every space removed, so " 12 34 " gives "1234"; DBNull and Nothing
    ''' give "".
    ''' </summary>
    Public Function mdTrimNoSp(ByVal str As Object) As String
        Dim i As Integer
        Dim szTmp As String
        If str Is System.DBNull.Value Then
            Return ""
        End If
        If str Is Nothing Then Return ""
        szTmp = CType(str, String).Trim
        For i = 0 To 2
            While InStr(szTmp, " ")
                szTmp = szTmp.Replace(" ", "")
            End While
        Next
        Return szTmp
    End Function

    ''' <summary>
    ''' Keeps characters that Char.IsNumber accepts, only the first '.', and a '-' only when nothing
    ''' has been kept yet; everything else is dropped. For example "1,234.5.6" gives "1234.56",
    ''' "abc-5" gives "-5", and "12-3" gives "123". Empty input stays empty.
    ''' </summary>
    Private Sub subGetVal(ByRef str As String)
        Dim i, iPoint As Integer
        Dim szTmp As String
        Dim c As Char
        i = 0
        szTmp = ""
        iPoint = 0
        For i = 0 To str.Length - 1
            c = str.Chars(i)
            If c = "."c Then
                If iPoint = 0 Then
                    iPoint += 1
                    szTmp = szTmp & c
                End If
            ElseIf c = "-"c Then
                If szTmp = "" Then
                    szTmp = szTmp & c
                End If
            Else
                If Char.IsNumber(c) Then
                    szTmp = szTmp & c
                End If
            End If
        Next
        ' A lone point or sign would not convert to a number, so these cases become "0".
        If szTmp = "." Then
            szTmp = "0"
        ElseIf szTmp = "-" Then
            szTmp = "0"
        ElseIf szTmp = "-." Then
            szTmp = "0"
        Else
        End If
        str = szTmp
    End Sub

    ''' <summary>
    ''' VB conversion to Long rounds to the nearest even integer, so "12.5" gives 12 and "13.5"
    ''' gives 14, and True gives -1. DBNull, empty strings and every type not listed give 0.
    ''' </summary>
    Public Function mdLong(ByVal Value) As Long
        Select Case VarType(Value)
            Case vbNull
                Return 0
            Case vbString
                Dim str As String
                If Value.Length = 0 Then
                    Return 0
                Else
                    str = Value
                    subGetVal(str)
                    ' Text with no digits left, such as "abc", reaches this line as "".
                    If str = "" Then str = "0"
                    Return CType(str, Long)
                End If
            Case VariantType.Short, vbInteger, vbSingle, vbDouble, vbDecimal, vbByte, vbLong
                Return CType(Value, Long)
            Case vbDate
                ' A date becomes its OLE Automation day number, rounded, so noon may round up to
                ' the next day.
                Return CType(CDate(Value).ToOADate(), Long)
            Case vbBoolean
                Return CType(Value, Long)
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Works like mdLong without rounding; a date keeps its time as a fraction, so noon adds 0.5,
    ''' and True gives -1.0.
    ''' </summary>
    Public Function mdVal(ByVal Value) As Double
        Select Case VarType(Value)
            Case vbNull
                Return 0.0
            Case vbString
                Dim str As String
                If Value.Length = 0 Then
                    Return 0.0
                Else
                    str = Value
                    subGetVal(str)
                    If str = "" Then str = "0"
                    Return CType(str, Double)
                End If
            Case VariantType.Short, vbInteger, vbSingle, vbDouble, vbDecimal, vbByte, vbLong
                Return CType(Value, Double)
            Case vbDate
                Return CDate(Value).ToOADate()
            Case vbBoolean
                Return CType(Value, Double)
            Case Else
                Return 0.0
        End Select
    End Function

    ''' <summary>
    ''' Only strings pass through; numbers, dates and DBNull all give "".
    ''' </summary>
    Public Function mdStr(ByVal Value) As String
        Dim t As VariantType
        t = VarType(Value)
        Select Case t
            Case vbString
                Return CType(Value, String)
            Case vbNull
                Return ""
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' The wait count is raised and lowered around the show. The size set here fits inside the main
    ''' window's MDI area (its client area less the bars docked beside it), where the form's Load
    ''' sizes its list columns, and becomes the restore size once the form is maximized.
    ''' </summary>
    Public Function mdMdiShow(ByVal fMdi As Windows.Forms.Form) As Windows.Forms.Form
        mdWait()
        fMdi.MdiParent = fMain
        ' First() raises an error when fMain contains no MdiClient, that is, when it is not an MDI
        ' container.
        Dim szArea As Drawing.Size = fMain.Controls.OfType(Of Windows.Forms.MdiClient)().First().ClientSize
        fMdi.Height = szArea.Height - 8
        fMdi.Width = szArea.Width - 8
        fMdi.Icon = My.Resources.icoMain
        fMdi.WindowState = FormWindowState.Minimized
        fMdi.Show()
        fMdi.WindowState = FormWindowState.Maximized

        mdMdiShow = fMdi
        mdWait(False)
    End Function
    ''' <summary>
    ''' Does nothing while fMain is Nothing, so such calls do not change the count. The cursor
    ''' switches only when the count moves from 0 to 1 and from 1 to 0, so nested use keeps the wait
    ''' cursor; for example, mdMdiShow inside a waiting block takes the count 1, 2, 1. An unmatched
    ''' False call pushes the count below zero, and the next True call then only brings it back to
    ''' zero without showing the wait cursor.
    ''' </summary>
    Public Sub mdWait(Optional ByVal bWait As Boolean = True)
        If fMain Is Nothing Then Exit Sub
        If bWait Then
            If lWaitCursorCnt = 0 Then
                fMain.Cursor = Cursors.WaitCursor
                ' Cursor.Current shows the cursor at once, even while the UI thread is busy, not
                ' only over fMain.
                Cursor.Current = Cursors.WaitCursor
            End If
            lWaitCursorCnt += 1
        Else
            lWaitCursorCnt -= 1
            If lWaitCursorCnt = 0 Then
                fMain.Cursor = Cursors.Default
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' The count is cleared even when fMain is Nothing; only the cursor change needs the form.
    ''' </summary>
    Public Sub mdWaitReset()
        lWaitCursorCnt = 0
        If fMain Is Nothing Then Exit Sub
        fMain.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default
    End Sub

    Public Function mdIsWait() As Boolean
        ' Any nonzero count, including a negative one, counts as waiting.
        If lWaitCursorCnt Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' lNum is 1-based, and lines are assumed to end in CR LF; the +2 skips both characters. Trace
    ''' for "ab\r\ncd\r\nef" with lNum 2: the CRs are found at 3 and 7, lPos becomes 5, and the
    ''' length 7-5=2 gives "cd". Asking for a line past the end returns the last line, because the
    ''' loop stops at the final CR.
    ''' </summary>
    Public Function mdGetLineStr(ByVal szStr As String, ByVal lNum As Long) As String
        Dim lCnt, lTmp As Long
        Dim lLine, lPos, lLen As Integer
        Dim szTmp As String

        lPos = 1
        lLine = 1
        lTmp = 0
        If lNum = 1 Then
            lLine = InStr(lLine, szStr, Chr(&HD))
            If lLine > 0 Then
                szTmp = Microsoft.VisualBasic.Left(szStr, lLine - 1)
            Else
                szTmp = szStr
            End If
        Else
            For lCnt = 1 To lNum
                lPos = lLine
                lLine += 1
                lLine = InStr(lLine, szStr, Chr(&HD))
                If lLine = 0 Then
                    Exit For
                End If
            Next
            lPos += 2
            If lLine > 0 Then
                lLen = lLine - lPos
                szTmp = Mid(szStr, lPos, lLen)
            Else
                lLen = Len(szStr) - lPos + 1
                szTmp = Right(szStr, lLen)
            End If
        End If

        mdGetLineStr = szTmp
    End Function

    ''' <summary>
    ''' Removes every LF and leaves CR in place, so "a\r\nb" becomes "a\rb". Each pass searches
    ''' again from the start.
    ''' </summary>
    Public Function mdRemoveLineChr(ByVal szStr As String) As String
        Dim lPos As Integer
        Dim szTmp As String
        Dim szRet As String

        szTmp = szStr

        lPos = 1
        Do
            lPos = InStr(1, szTmp, Chr(&HA))
            If lPos > 0 Then
                szRet = Microsoft.VisualBasic.Left(szTmp, lPos - 1) & Microsoft.VisualBasic.Right(szTmp, Len(szTmp) - lPos)
                szTmp = szRet
            Else
                Exit Do
            End If
        Loop While (True)
        mdRemoveLineChr = szTmp
    End Function

    ''' <summary>
    ''' Returns the number of CRs plus one, so "" gives 1 and a trailing CR adds an empty last line;
    ''' "a\r" gives 2.
    ''' </summary>
    Public Function mdCalLine(ByVal szStr As String) As Long
        Dim lPos As Integer
        Dim lCount As Long

        lPos = 0
        lCount = 0
        Do
            lCount += 1
            lPos += 1
            lPos = InStr(lPos, szStr, Chr(&HD))
        Loop While (lPos)
        mdCalLine = lCount
    End Function


    ''' <summary>
    ''' Json.NET writes a DataTable as an array with one object per row, keyed by column name, and
    ''' this parses that JSON back into a token.
    ''' </summary>
    Public Function mdDataTableToJToken(ByVal dt As DataTable) As JToken
        Return Newtonsoft.Json.Linq.JToken.Parse(JsonConvert.SerializeObject(dt))
    End Function

    ''' <summary>
    ''' Each call parses a new token, so callers can add to the result without sharing it with other
    ''' callers.
    ''' </summary>
    Public Function mdEmptyArray() As JToken
        Return JToken.Parse("[]")
    End Function

    Public Function mdEmptyObject() As JToken
        Return JToken.Parse("{}")
    End Function

    Public Function mdCastVal(ByVal Value) As JToken
        Return JToken.FromObject(Value)
    End Function

End Module
