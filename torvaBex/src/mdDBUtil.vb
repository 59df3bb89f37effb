''' <summary>
''' Turns .NET values into SQL literal text and builds statements by string concatenation.
''' mdSQLMkStr doubles single quotes and the date functions give quoted literals. Both overloads of
''' mdDBInstString use them to render one value per call into a comma-separated field list, value
''' list and optional SET list, which a caller grows by calling repeatedly with the same
''' accumulators. mdDBInstStringSet reuses that path for the SET list alone, and
''' mdDBUpdateChangeTable appends a TSyncCtrl counter bump to a batch the caller is building. The
''' last two functions convert between dates and millisecond counts from the Unix epoch, with 0 as
''' the no-date value both ways, and the #If False block is never compiled.
''' </summary>
Module mdDBUtil

    ''' <summary>
    ''' Doubles every single quote so the result can sit inside a '...' literal. For example,
    ''' O'Brien: InStr finds the quote at 2, Left keeps O', a second quote is added and Brien
    ''' follows, giving O''Brien. The search then resumes at 4 and finds nothing. An empty input
    ''' returns an empty string, and InStr also returns 0 once the start passes the end of the text,
    ''' which ends the loop.
    ''' </summary>
    Public Function mdSQLMkStr(ByVal szRef As String) As String
        Dim nPos As Integer = 1
        If szRef.Length > 0 Then
            Do Until nPos = 0
                nPos = InStr(nPos, szRef, "'")
                If nPos > 0 Then
                    Dim SzLFT As String = Left(szRef, nPos)
                    Dim SzR As String = Right(szRef, Len(szRef) - nPos)
                    szRef = SzLFT + "'" + SzR
                    ' Steps past both the found quote and the one just inserted; advancing by 1
                    ' would find the inserted quote and double it again without end.
                    nPos = nPos + 2
                End If
            Loop
            Return szRef
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Gives a quoted literal with four-digit year, month and day, then a 24-hour time to the
    ''' second unless bTime is False; mdDBInstString always uses the default, so its dates carry
    ''' their time.
    ''' </summary>
    Public Function mdSQLDateTime(ByVal dtDateTime As DateTime, Optional ByVal bTime As Boolean = True) As String

        If bTime = True Then
            Return "'" & dtDateTime.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        Else
            Return "'" & dtDateTime.ToString("yyyy-MM-dd") & "'"
        End If

    End Function

    Public Function mdSQLDateMilliTime(ByVal dtDateTime As DateTime) As String

        ' Same shape as the timed mdSQLDateTime literal, with three digits of milliseconds joined
        ' by a further colon rather than a dot.
        Return "'" & dtDateTime.ToString("yyyy-MM-dd HH:mm:ss:fff") & "'"

    End Function

    ''' <summary>
    ''' Counts one more change of szTable in TSyncCtrl, inside the caller's batch, so that the sync
    ''' sends the table again: to the branch szBchid, or to every branch when it is empty.
    ''' </summary>
    Public Sub mdDBUpdateChangeTable(ByRef szSQL As String, ByVal szTable As String, Optional ByVal szBchid As String = "")
        ' The leading space lets this statement follow whatever the caller already put in szSQL,
        ' and the table name is quote-doubled inside an N'...' literal.
        szSQL &= " UPDATE TSyncCtrl SET syncUpdateid=syncUpdateid+1 WHERE syncTblName=N'" & mdSQLMkStr(szTable) & "'"
        ' szBchid goes in unquoted, so it must already be SQL number text; leaving it empty keeps
        ' only the table-name condition, so every row for that table is counted.
        If szBchid <> "" Then szSQL &= " AND bchid=" & szBchid
        ' The trailing space and CRLF keep the next appended statement apart.
        szSQL &= " " & vbCrLf
    End Sub

    ''' <summary>
    ''' Builds only the SET list: the field and value lists are throwaway locals, so each call
    ''' appends one szField=value pair to sqlSet. An empty sqlSet starts the list without a leading
    ''' comma, while "|" makes the call add nothing.
    ''' </summary>
    Public Sub mdDBInstStringSet(ByVal szField As String, ByVal Value As Object, _
                 ByRef sqlSet As String, Optional ByVal bTSqlKey As Boolean = False)

        Dim sqlField As String = ""
        Dim sqlValue As String = ""

        mdDBInstString(sqlField, sqlValue, szField, Value, sqlSet, bTSqlKey)

    End Sub

    ''' <summary>
    ''' Appends one column to up to three parallel lists, putting a comma first on any that already
    ''' holds text, so sqlField and sqlValue stay aligned for an INSERT and sqlSet serves an UPDATE.
    ''' An sqlSet of "|", the default, means no SET list is kept. From empty lists, adding Name with
    ''' O'Brien and then Qty with 3 gives Name,Qty and N'O''Brien',3.
    ''' </summary>
    Public Sub mdDBInstString(ByRef sqlField As String, ByRef sqlValue As String, _
        ByVal szField As String, ByVal Value As Object, _
        Optional ByRef sqlSet As String = "|", Optional ByVal bTSqlKey As Boolean = False)

        If sqlValue <> "" Then
            sqlValue = sqlValue & ","
        End If
        If sqlField <> "" Then
            sqlField = sqlField & ","
        End If
        If Not sqlSet = "|" And Not sqlSet = "" Then
            sqlSet = sqlSet & ","
        End If
        Select Case VarType(Value)

            ' VarType reports Nothing as Object, and that goes in as SQL null.
            Case VariantType.Object      ' nothing
                sqlValue = sqlValue & "null"
                If sqlSet <> "|" Then
                    sqlSet = sqlSet & "" & szField & "=null"
                End If

            Case VariantType.String      ' string, str
                ' With bTSqlKey the string is taken as SQL text of its own and goes in with no
                ' quotes and no escaping.
                If bTSqlKey Then
                    sqlValue = sqlValue & Value
                    If sqlSet <> "|" Then
                        sqlSet = sqlSet & "" & szField & "=" & Value
                    End If
                Else
                    ' Non-empty strings are quote-doubled and N-prefixed; an empty string becomes
                    ' '' since there is nothing to escape.
                    If Value.Length > 0 Then
                        Value = mdSQLMkStr(Value)
                        sqlValue = sqlValue & "N'" & Value & "'"
                        If sqlSet <> "|" Then
                            sqlSet = sqlSet & "" & szField & "=" & "N'" & Value & "'"
                        End If
                    Else
                        sqlValue = sqlValue & "'" & Value & "'"
                        If sqlSet <> "|" Then
                            sqlSet = sqlSet & "" & szField & "=" & "'" & Value & "'"
                        End If
                    End If
                End If


            ' VarType reports an enum as its underlying integer type, so enums reach this case
            ' too.
            Case VariantType.Short,
                 VariantType.Single,
                 VariantType.Double,
                 VariantType.Integer,
                 VariantType.Decimal,
                 VariantType.Byte,
                 VariantType.Long

                    ' An enum goes in as its number; other numbers with the invariant decimal point.
                    Dim szNum As String = Convert.ToString(If(TypeOf Value Is [Enum], CLng(Value), Value), System.Globalization.CultureInfo.InvariantCulture)
                    sqlValue = sqlValue & szNum
                    If sqlSet <> "|" Then
                        sqlSet = sqlSet & "" & szField & "=" & szNum
                    End If


            Case VariantType.Date       ' date
                sqlValue = sqlValue & mdSQLDateTime(Value)
                If sqlSet <> "|" Then
                    sqlSet = sqlSet & "" & szField & "=" & mdSQLDateTime(Value)
                End If


            Case VariantType.Boolean     ' boolean
                ' Booleans become 1 and 0, the form a bit column takes.
                If Value = True Then
                    sqlValue = sqlValue & "1"
                    If sqlSet <> "|" Then
                        sqlSet = sqlSet & "" & szField & "=1"
                    End If
                Else
                    sqlValue = sqlValue & "0"
                    If sqlSet <> "|" Then
                        sqlSet = sqlSet & "" & szField & "=0"
                    End If
                End If


            ' DBNull.Value arrives as VarType Null and is stored as a one-space string, not SQL
            ' null.
            Case VariantType.Null  ' Value=Null
                sqlValue = sqlValue & "' '"
                If sqlSet <> "|" Then
                    sqlSet = sqlSet & "" & szField & "=' '"
                End If

        End Select

        ' The field name goes in last and as given, without brackets or quotes, after the comma
        ' added at the top.
        sqlField = sqlField & "" & szField & ""

    End Sub
    ''' <summary>
    ''' Renders values as the String overload does, but appends to StringBuilders in place, and a
    ''' Nothing sqlSet, the default, means no SET list is kept. sqlField and sqlValue must be real
    ''' builders, since their text is read for the comma check.
    ''' </summary>
    Public Sub mdDBInstString(ByRef sqlField As System.Text.StringBuilder, ByRef sqlValue As System.Text.StringBuilder, _
       ByVal szField As String, ByVal Value As Object, _
       Optional ByRef sqlSet As System.Text.StringBuilder = Nothing, Optional ByVal bTSqlKey As Boolean = False)

        If sqlValue.ToString <> "" Then
            sqlValue.Append(",")
        End If
        If sqlField.ToString <> "" Then
            sqlField.Append(",")
        End If
        ' Each comma check reads the whole builder back with ToString.
        If Not sqlSet Is Nothing AndAlso sqlSet.ToString <> "" Then
            sqlSet = sqlSet.Append(",")
        End If
        Select Case VarType(Value)

            Case VariantType.Object      ' nothing
                ' Append returns the same builder, so the reassignment keeps the caller's
                ' instance.
                sqlValue = sqlValue.Append("null")
                If Not sqlSet Is Nothing Then
                    sqlSet.Append(szField & "=null")
                End If

            Case VariantType.String      ' string, str
                If bTSqlKey Then
                    sqlValue = sqlValue.Append(Value)
                    If Not sqlSet Is Nothing Then
                        sqlSet.Append(szField & "=" & Value)
                    End If
                Else
                    If Value.Length > 0 Then
                        Value = mdSQLMkStr(Value)
                        sqlValue = sqlValue.Append("N'" & Value & "'")
                        If Not sqlSet Is Nothing Then
                            sqlSet.Append(szField & "=" & "N'" & Value & "'")
                        End If
                    Else
                        sqlValue = sqlValue.Append("'" & Value & "'")
                        If Not sqlSet Is Nothing Then
                            sqlSet.Append(szField & "=" & "'" & Value & "'")
                        End If
                    End If
                End If


            Case VariantType.Short,
                VariantType.Single,
                 VariantType.Double,
                 VariantType.Integer,
                 VariantType.Decimal,
                 VariantType.Byte,
                 VariantType.Long

                Dim szNum As String = Convert.ToString(If(TypeOf Value Is [Enum], CLng(Value), Value), System.Globalization.CultureInfo.InvariantCulture)
                sqlValue = sqlValue.Append(szNum)
                If Not sqlSet Is Nothing Then
                    sqlSet.Append(szField & "=" & szNum)
                End If


            Case VariantType.Date       ' date
                sqlValue = sqlValue.Append(mdSQLDateTime(Value))
                If Not sqlSet Is Nothing Then
                    sqlSet.Append(szField & "=" & mdSQLDateTime(Value))
                End If


            Case VariantType.Boolean     ' boolean
                If Value = True Then
                    sqlValue = sqlValue.Append("1")
                    If Not sqlSet Is Nothing Then
                        sqlSet.Append(szField & "=1")
                    End If
                Else
                    sqlValue = sqlValue.Append("0")
                    If Not sqlSet Is Nothing Then
                        sqlSet.Append(szField & "=0")
                    End If
                End If


            Case VariantType.Null  ' Value=Null
                ' Unlike the String overload, DBNull goes in here as an empty string.
                sqlValue = sqlValue.Append("''")
                If Not sqlSet Is Nothing Then
                    sqlSet.Append(szField & "=''")
                End If

        End Select

        sqlField.Append(szField)

    End Sub

#If False Then ' mdTools and mdUtil (003) hold these in every program that links this module; callers use theirs.
    ''' <summary>
    ''' Checks lengths first, then compares the two arrays byte by byte; equal lengths with all
    ''' bytes equal give True.
    ''' </summary>
    Public Function mdDBIsTimeStampEq(ByVal byteA() As Byte, ByVal byteB() As Byte) As Boolean

        If byteA Is DBNull.Value And byteB Is DBNull.Value Then
            Return (True)
        End If

        If byteA Is DBNull.Value Or byteB Is DBNull.Value Then
            Return (False)
        End If

        If byteA.Length <> byteB.Length Then Return (False)

        For i As Integer = 0 To byteA.Length - 1
            If Not byteA(i) = byteB(i) Then Return (False)
        Next


        Return (True)

    End Function

    Public Sub mdDataTableRefreshRow(ByRef drRef As DataRow, ByRef drTarget As DataRow)
        ' Copies each target column from the first source column of the same name. A failing
        ' assignment, such as a read-only column or an unconvertible value, is ignored and the old
        ' value stays.
        For iTarget As Integer = 0 To drTarget.Table.Columns.Count - 1
            For iSource As Integer = 0 To drRef.Table.Columns.Count - 1
                If drTarget.Table.Columns.Item(iTarget).ColumnName = _
                            drRef.Table.Columns.Item(iSource).ColumnName Then
                    Try
                        drTarget(iTarget) = drRef(iSource)
                    Catch ex As Exception

                    End Try

                    Exit For
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' Adds one new target row per source row, filling each target column from the source column of
    ''' the same name. A column the source lacks throws and is skipped, keeping its default, and the
    ''' row is added anyway.
    ''' </summary>
    Public Sub mdDataTableAddRow(ByRef dtRef As DataTable, ByRef dtTarget As DataTable)

        For iSrc As Integer = 0 To dtRef.Rows.Count - 1
            Dim drNew As DataRow = dtTarget.NewRow

            For iTarget As Integer = 0 To dtTarget.Columns.Count - 1
                Try
                    drNew(iTarget) = dtRef.Rows(iSrc).Item(dtTarget.Columns.Item(iTarget).ColumnName)
                Catch ex As Exception
                End Try

            Next
            dtTarget.Rows.Add(drNew)
        Next

    End Sub

    ''' <summary>
    ''' Refreshes the first target row whose szRefCol equals a source row's. Without bAllTbl the
    ''' scan stops after the first source row that matched. bExist is never cleared, so with source
    ''' keys 5 and 7 and a target holding only 7, row 7 is refreshed and 5 is neither refreshed nor
    ''' added. Only when no source row matched and bAdd is set are all source rows appended.
    ''' </summary>
    Public Sub mdDataTableRefresh(ByRef dtRef As DataTable, ByRef dtTarget As DataTable,
                                  ByVal szRefCol As String, ByVal bAdd As Boolean, Optional bAllTbl As Boolean = False)

        Dim bExist As Boolean = False

        For iSrc As Integer = 0 To dtRef.Rows.Count - 1
            For iTarget As Integer = 0 To dtTarget.Rows.Count - 1
                If dtRef.Rows(iSrc)(szRefCol) = dtTarget.Rows(iTarget)(szRefCol) Then
                    mdDataTableRefreshRow(dtRef.Rows(iSrc), dtTarget.Rows(iTarget))
                    bExist = True
                    Exit For
                End If
            Next

            If bAllTbl Then
                ' With bAllTbl every source row is refreshed; bExist stays set once any matched.
            Else
                If bExist Then
                    Exit For
                End If
            End If

        Next

        If Not bExist Then
            If bAdd Then
                mdDataTableAddRow(dtRef, dtTarget)
            End If
        End If

    End Sub

    Public Sub mdDataTableDeleteRow(ByRef dtTarget As DataTable, ByVal szRefCol As String, ByVal nID As Integer)

        ' Exit For is needed because the loop bound was fixed at the starting count, and carrying
        ' on after RemoveAt would index past the shortened table; only the first matching row is
        ' removed.
        For iSrc As Integer = 0 To dtTarget.Rows.Count - 1
            If dtTarget.Rows(iSrc)(szRefCol) = nID Then
                dtTarget.Rows.RemoveAt(iSrc)
                Exit For
            End If
        Next

    End Sub

    Public Function mdGetLangString(ByVal szFile As String, ByVal szName As String,
                                    Optional ByVal szDefault As String = "") As String
        ' Looks up resources named after the assembly plus szFile in the current thread's culture,
        ' creating a new manager on each call.
        Dim oRsc As New System.Resources.ResourceManager( _
                System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & szFile, _
                System.Reflection.Assembly.GetExecutingAssembly())

        Dim szValue As String
        Try
            szValue = oRsc.GetString(szName, System.Threading.Thread.CurrentThread.CurrentCulture)
        Catch ex As Exception
            ' A missing resource file throws and yields szDefault, or szName itself when no
            ' default is given.
            If szDefault = "" Then
                szValue = szName
            Else
                szValue = szDefault
            End If
        End Try

        ' A missing key returns Nothing rather than throwing, and yields szDefault even when that
        ' is empty.
        If szValue Is Nothing Then
            szValue = szDefault
        End If

        Return szValue

    End Function

    ''' <summary>
    ''' Converts any value to Double. Strings are first cleaned by subGetVal, dates give their OLE
    ''' Automation number, True gives -1 as CDbl does in Visual Basic and False gives 0. Empty
    ''' strings, DBNull and unmatched types give 0.
    ''' </summary>
    Public Function mdVal(ByVal Value As Object) As Double

        Select Case VarType(Value)

            Case VariantType.String
                If Value.Length = 0 Then
                    Return 0
                Else
                    Dim sz As String = Value
                    subGetVal(sz)
                    ' A string with no digit, dot or leading minus cleans to empty, which CDbl
                    ' would reject.
                    If sz = "" Then sz = "0"
                    Return CDbl(sz)
                End If

            Case VariantType.Short,
                 VariantType.Single,
                 VariantType.Double,
                 VariantType.Integer,
                 VariantType.Decimal,
                 VariantType.Byte,
                 VariantType.Long
                Return (CDbl(Value))

            Case VariantType.Date       ' date
                Return (CType(Value, Date).ToOADate())

            Case VariantType.Boolean     ' boolean
                Return (CType(Value, Double))

            Case VariantType.Null  ' Value=Null
                Return (0)

            Case Else
                Return (0)
        End Select

    End Function

    ''' <summary>
    ''' Keeps digits, the first dot, and a minus only if nothing has been kept yet. For example
    ''' 12a.3.4 becomes 12.34, 5-2 becomes 52 and a-5 becomes -5. A lone dot, minus or minus-dot
    ''' becomes 0 so CDbl can read it.
    ''' </summary>
    Private Sub subGetVal(ByRef str As String)
        Dim ch As Char
        Dim dot As Integer
        Dim value As String = ""

        dot = 0
        For i As Integer = 0 To str.Length - 1

            ch = str.Chars(i)
            If ch = "." Then
                If dot = 0 Then
                    dot = dot + 1
                    value = value & ch
                End If
            Else
                If ch = "-" Then
                    If value = "" Then
                        value = value & ch
                    End If
                Else
                    If Char.IsNumber(ch) Then
                        value = value & ch
                    End If
                End If
            End If
        Next

        If value = "." Then
            value = "0"
        Else
            If value = "-" Then
                value = "0"
            Else
                If value = "-." Then
                    value = "0"
                End If

            End If
        End If

        str = value

    End Sub
#End If

    ''' <summary>
    ''' Gives milliseconds from the Unix epoch, with CLng rounding any fraction: one second after
    ''' the epoch gives 1000, and earlier dates give negatives. Non-dates and the default Date,
    ''' which equals Nothing, give 0. The date's Kind is not used in the subtraction.
    ''' </summary>
    Public Function mdConvertDateToLong(ByVal convertdate As Object) As Long
        If Not TypeOf convertdate Is Date Then
            Return (0)
        End If
        If convertdate Is DBNull.Value Then
            Return (0)
        End If
        If convertdate = Nothing Then
            Return (0)
        End If

        Dim datetime As New Date(1970, 1, 1)
        Return CLng((CType(convertdate, Date) - datetime).TotalMilliseconds)

    End Function

    ''' <summary>
    ''' Reverses mdConvertDateToLong; 0 comes back as DBNull.Value, which is why the result is
    ''' Object, so a date exactly at the epoch comes back as DBNull.
    ''' </summary>
    Public Function mdConvertLongToDate(ByVal timestamp As Long, Optional bToLocalTime As Boolean = False) As Object
        'JavaScript UTC base: 12:00 A.M. January 1, 1970

        If timestamp = 0 Then
            Return (System.DBNull.Value)
        End If

        If bToLocalTime Then
            ' ToLocalTime treats an Unspecified value as UTC, so the count is read as UTC and
            ' shifted to the machine's zone; otherwise the date is returned with Unspecified kind
            ' and no shift.
            Return New Date(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Unspecified).AddMilliseconds(timestamp).ToLocalTime
        Else
            Return New Date(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Unspecified).AddMilliseconds(timestamp)
        End If

    End Function

End Module
