' Imports Excel item lists into the point-of-sale database as either stock items or menu items.
' The browse button captures the dialog settings and starts BackgroundWorker1. Its DoWork lists
' the workbook's sheets and, for each one, has ImportExcelSheet read the rows into _lstRow, then
' runs VerifyStoItem and SaveStoItem or VerifyMnItem and SaveMnItem according to the _bStore flag
' that the sheet's top-left marker set. _lstRow holds the header row at index 0 and one CRowItem
' per data row after it, and ClrBuffer must reset it, _lstEmptyCol and _nLastCol between sheets.
' Names such as kitchens, categories, units and price levels become ids through Get*ID helpers
' that look a row up and insert it when missing, each in its own SQL batch, and progress text
' reaches the form through AddMsg_CallBack, which marshals to the UI thread.
Imports System.ComponentModel
''' <summary>
''' Load has to run before any import: it fills _dtGrpEdit and lstGrpEdit, which the insert paths
''' read when gnBchid is 9999, and it exits the application when the database check fails.
''' </summary>
Public Class dlgImportMenu
    ''' <summary>
    ''' One spreadsheet row as a list of CItem cells in column order. In the header row (index 0 of
    ''' _lstRow) each item's szType says how its column is read; in a data row szKey holds the
    ''' header text used for lookups and szVal the trimmed cell text. Every lookup is a linear scan
    ''' that stops at the first match, so a duplicate header name is shadowed by the earlier column.
    ''' </summary>
    Private Class CRowItem
        Public lstItem As List(Of CItem)
        Public Sub New()
            lstItem = New List(Of CItem)
        End Sub
        ''' <summary>
        ''' Used on the header row to classify a data column: returns the szType of the first item
        ''' whose nCol matches, or an empty string when the header had no item for that column.
        ''' </summary>
        Public Function GetTypeFromCol(ByVal nIndex As Integer) As String
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).nCol = nIndex Then
                    Return lstItem(i).szType
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Gives the header text of a price or prop column, which becomes the key of the data cell
        ''' below it, for example "Normal !!" for a price column; returns an empty string when no
        ''' item has that column.
        ''' </summary>
        Public Function GetKeyFromCol(ByVal nIndex As Integer) As String
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).nCol = nIndex Then
                    Return lstItem(i).szKey
                End If
            Next
            Return ""
        End Function
        ''' <summary>
        ''' Keys compare case-insensitively, so "itemcode" updates an "ItemCode" cell. When no cell
        ''' matches, a new item with nRow and nCol of -1 and an empty szType is appended; lookups
        ''' made with real column numbers do not reach it, and the price and prop counters skip it
        ''' because its type is neither "price" nor "prop". VerifyStoItem stores generated codes and
        ''' the found stoitmid this way.
        ''' </summary>
        Public Sub SetValFromCol(szKey As String, szVal As String)
            For i As Integer = 0 To Me.lstItem.Count - 1
                If lstItem(i).szKey.ToLower = szKey.ToLower Then
                    lstItem(i).szVal = szVal
                    Return
                End If
            Next
            Dim lstItm As New CItem
            lstItm.nRow = -1
            lstItm.nCol = -1
            lstItm.szKey = szKey
            lstItm.szVal = szVal
            lstItm.szType = ""
            Me.lstItem.Add(lstItm)
        End Sub
        ''' <summary>
        ''' Returns the spreadsheet row number stored on the first cell, used in log and SQL
        ''' messages. A row with no cells raises an out-of-range error here.
        ''' </summary>
        Public Function GetRowindex() As Integer
            Return lstItem(0).nRow
        End Function
        ''' <summary>
        ''' Returns the value of the first cell whose key matches case-insensitively. A key that has
        ''' no cell comes back as an empty string: every prefix test below ends in the same result
        ''' as the final Return, so callers treat a missing column and an empty cell alike.
        ''' </summary>
        Public Function GetValFromCol(szKey As String) As String
            ' This comparison is case-sensitive: only the exact lowercase key "commission" yields
            ' "0" without searching; the save methods ask for "Commission", which takes the normal
            ' search.
            If szKey = "commission" Then Return "0"
            For i As Integer = 0 To Me.lstItem.Count - 1
                If lstItem(i).szKey.ToLower = szKey.ToLower Then
                    Return lstItem(i).szVal
                End If
            Next
            If szKey = "Receipt Name 2" Then Return ""
            If szKey.StartsWith("itemcolor") Then Return ""
            If szKey.StartsWith("catcolor") Then Return ""
            If szKey.StartsWith("cat1color") Then Return ""
            If szKey.StartsWith("cat2color") Then Return ""
            If szKey.StartsWith("category_sub1") Then Return ""
            If szKey.StartsWith("category_sub2") Then Return ""
            If szKey.StartsWith("category_sub3") Then Return ""
            If szKey.StartsWith("category_sub") Then Return ""
            If szKey.StartsWith("barcode") Then Return ""
            If szKey.StartsWith("Active") Then Return ""
            If szKey.StartsWith("Supplier") Then Return ""
            If szKey.StartsWith("sprCmpRegNo") Then Return ""
            If szKey.StartsWith("sprGSTNo") Then Return ""
            If szKey.StartsWith("sprInvAddr1") Then Return ""
            If szKey.StartsWith("sprInvAddr2") Then Return ""
            If szKey.StartsWith("sprInvAddr3") Then Return ""
            If szKey.StartsWith("sprInvAddr4") Then Return ""
            If szKey.StartsWith("sprInvAddr5") Then Return ""
            If szKey.StartsWith("sprTel") Then Return ""
            If szKey.StartsWith("sprFax") Then Return ""
            If szKey.StartsWith("sprEmail") Then Return ""
            If szKey.StartsWith("supply gst code") Then Return ""
            If szKey.StartsWith("purchase gst code") Then Return ""
            Return ""
        End Function
        ''' <summary>
        ''' Returns the nIndex-th cell, counting from 0, whose szType matches and whose value is
        ''' non-empty, so blank price cells are skipped and indexes line up with GetPricePropCount.
        ''' A key containing "!!" marks the default price: the key is cut at the first "!" and
        ''' trimmed, so header "Normal !!" with value "8.50" gives szKey "Normal", szVal "8.50" and
        ''' bDefault True. On False the ByRef arguments keep whatever the caller put in them.
        ''' </summary>
        Public Function GetPriceVal(ByVal szType As String, ByVal nIndex As Integer, ByRef szKey As String, ByRef szVal As String, ByRef bDefault As Boolean) As Boolean
            Dim nCount As Integer = 0
            Dim fIndex As Integer = 0
            For i As Integer = 0 To Me.lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        If nCount = nIndex Then
                            fIndex = i
                            Exit For
                        End If
                        nCount = nCount + 1
                    End If
                End If
            Next
            ' fIndex starts at 0 and doubles as the not-found marker, so a match at list position
            ' 0 also returns False.
            If fIndex = 0 Then Return False
            szKey = lstItem(fIndex).szKey
            szVal = lstItem(fIndex).szVal
            If szKey.Contains("!!") Then
                bDefault = True
                Dim a() As String = szKey.Split("!")
                szKey = a(0).Trim
            Else
                bDefault = False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Same selection as GetPriceVal but without default handling; szKey comes back as the full
        ''' header text, which SaveMnItem hands to GetPropID to parse.
        ''' </summary>
        Public Function GetPropVal(ByVal szType As String, ByVal nIndex As Integer, ByRef szKey As String, ByRef szVal As String) As Boolean
            Dim nCount As Integer = 0
            Dim fIndex As Integer = 0
            For i As Integer = 0 To Me.lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        If nCount = nIndex Then
                            fIndex = i
                            Exit For
                        End If
                        nCount = nCount + 1
                    End If
                End If
            Next
            If fIndex = 0 Then Return False
            Dim a As String = lstItem(fIndex).szKey
            szKey = lstItem(fIndex).szKey
            szVal = lstItem(fIndex).szVal
            Return True
        End Function
        ''' <summary>
        ''' Counts cells of the given type with a non-empty value; SaveMnItem and VerifyMnItem loop
        ''' from 0 to this count minus 1, feeding each index to GetPriceVal or GetPropVal.
        ''' </summary>
        Public Function GetPricePropCount(ByVal szType As String) As Integer
            Dim nCount As Integer = 0
            For i As Integer = 0 To Me.lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        nCount = nCount + 1
                    End If
                End If
            Next
            Return nCount
        End Function
    End Class
    ''' <summary>
    ''' One cell: nRow is the spreadsheet row, nCol the column, szType the header classification
    ''' ("price", "prop" or the header text itself), szKey the lookup name and szVal the trimmed
    ''' text. Header items carry the header text in all three strings.
    ''' </summary>
    Private Class CItem
        Public nRow As Integer
        Public nCol As Integer
        Public szType As String
        Public szKey As String
        Public szVal As String
    End Class
    ''' <summary>
    ''' Chooses which top-left markers ImportExcelSheet accepts. With Non, "##FNB##" reads a menu
    ''' sheet and "##STO##" a stock sheet; Catering also reads a plain "##" as a menu sheet and
    ''' rejects "##STO##"; Stock reads "##" as a stock sheet and rejects "##FNB##".
    ''' </summary>
    Public Enum enumImportType
        Non = 0
        Catering = 1
        Stock = 2
    End Enum

    ''' <summary>
    ''' Index 0 holds the sheet's header row and data rows follow it, which is why the verify and
    ''' save loops start at 1.
    ''' </summary>
    Private _lstRow As New List(Of CRowItem)
    ''' <summary>
    ''' Column numbers that data rows skip: empty header cells, plus the "##" and "##FNB##" marker
    ''' columns on menu sheets.
    ''' </summary>
    Private _lstEmptyCol As New List(Of Integer)
    ''' <summary>
    ''' Last header column before the closing marker; data cells are read from column 2 up to this
    ''' one.
    ''' </summary>
    Private _nLastCol As Integer
    ''' <summary>
    ''' Set by ImportExcelSheet from each sheet's marker; DoWork reads it to pick the verify and
    ''' save pair.
    ''' </summary>
    Private _bStore As Boolean 'True - Store Item; False - Menu Item
    Private _szFileName As String
    Private _szWorkSheet As String
    ''' <summary>
    ''' Set on the UI thread by the stop button and read by DoWork only between steps, so the sheet
    ''' being read or saved runs to its end first.
    ''' </summary>
    Private _bStop As Boolean
    ''' <summary>
    ''' Copied from ckCanDupName when the import starts; while False, the stock and menu batches
    ''' refuse names that already exist.
    ''' </summary>
    Private _bCanDupName As Boolean = False
    ''' <summary>
    ''' Limit on name lengths, compared with the receipt name joined to "Receipt Name 2" and with
    ''' each name cell as it is read. Load may replace it with the "ItemNameLen" registry value.
    ''' </summary>
    Private _nMaxRcpName As Integer = 249
    ''' <summary>
    ''' Limit for "Kitchen Name" cells on menu sheets; stock sheets compare Kitchen Name with
    ''' _nMaxRcpName instead. Exceeding either one only logs a message.
    ''' </summary>
    Private _nMaxKtnName As Integer = 399

    ''' <summary>
    ''' Highest spreadsheet row read per sheet; a "##" in column B ends reading earlier.
    ''' </summary>
    Private _nMaxRowImport As Integer = 100000
    ''' <summary>
    ''' Length of the txtCodeNum text. Zero turns code generation off, so each stock row must carry
    ''' its own ItemCode; otherwise it is the digit width of generated codes.
    ''' </summary>
    Private _nCodeNumLen As Integer
    ''' <summary>
    ''' Next number to try for a generated code. VerifyStoItem advances it, and since ClrBuffer
    ''' leaves it alone the numbering carries on from one sheet to the next.
    ''' </summary>
    Private _nCodeNum As Integer
    Private _szPrefixCodeNum As String

    ''' <summary>
    ''' Read by ImportExcelSheet to decide which sheet markers are valid; it stays at Non (0) unless
    ''' it is set from outside the form.
    ''' </summary>
    Public _ImportType As enumImportType
    ''' <summary>
    ''' Captured from gnBchid when the form is created; used as the bchid of inserted rows when
    ''' gnBchid is not 9999.
    ''' </summary>
    Private _bchid As Integer = gnBchid
    ''' <summary>
    ''' Filled in Load only when gnBchid is 9999, with one row per branch (bchid and
    ''' bchinfoGroupEditName). The Get*ID helpers insert into every branch listed here, while the
    ''' save methods insert only into branches whose group is ticked in lstGrpEdit.
    ''' </summary>
    Private _dtGrpEdit As DataTable 'group edit
    ''' <summary>
    ''' Set in Load when TBchInfo lists more than one group name.
    ''' </summary>
    Private _bIsMultiGroup As Boolean = False
    ''' <summary>
    ''' Ignored while the worker runs, so this button cannot close the dialog in the middle of an
    ''' import.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If BackgroundWorker1.IsBusy Then Return
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts an import. The code-number length is checked only after a file is chosen, and when
    ''' ckDeleteData is ticked dlgDBManage.ClearData runs first; a False result cancels. Controls
    ''' are disabled here and turned back on in RunWorkerCompleted.
    ''' </summary>
    Private Sub btBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowser.Click
        _bStop = False
        Dim rs As DialogResult
        Dim ofd As New OpenFileDialog()
        ofd.RestoreDirectory = True
        ofd.AddExtension = True
        ofd.DefaultExt = "xlsx"
        ofd.FileName = ""
        ofd.Filter = "*.xlsx|*.xlsx"
        rs = ofd.ShowDialog
        If rs = Windows.Forms.DialogResult.OK Then
            _nCodeNumLen = txtCodeNum.Text.Length
            ' A non-empty code number shorter than 5 characters is refused, for example "123" with
            ' length 3; an empty box (length 0) is allowed and turns code generation off, and
            ' "00001" passes with width 5.
            If _nCodeNumLen > 0 And _nCodeNumLen < 5 Then
                MsgBox(mdTools.mdGetLangString("Global", "ItemCodeNumberMustMoreThen5Charector", ""), MsgBoxStyle.Exclamation)
                Return
            End If

            ' The clearing happens before the worker starts, whatever the import later does;
            ' SaveStoItem also reads this checkbox to choose how to rebuild TStoItmMvg.
            If ckDeleteData.Checked Then
                If Not dlgDBManage.ClearData() Then Return
            End If

            btBrowser.Enabled = False
            OK_Button.Enabled = False
            txtPrefixCode.Enabled = False
            txtCodeNum.Enabled = False
            ckCanDupName.Enabled = False
            ' The worker reads these fields, so they are filled before RunWorkerAsync.
            _szFileName = ofd.FileName

            _bCanDupName = ckCanDupName.Checked
            ' The numeric value of the text from mdUtil.mdVal gives the first number to try, while
            ' its length, taken above, gives the padding width.
            _nCodeNum = mdUtil.mdVal(txtCodeNum.Text)
            _szPrefixCodeNum = txtPrefixCode.Text
            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' Resets the per-sheet buffers. DoWork calls it at the start and after each saved sheet, and
    ''' ImportExcelSheet calls it when the user skips a failed sheet; without it the next sheet's
    ''' header would not land at index 0 of _lstRow. _nCodeNum is left as it is.
    ''' </summary>
    Private Sub ClrBuffer()
        _lstRow.Clear()
        _lstEmptyCol.Clear()
        _nLastCol = 0
    End Sub
    ''' <summary>
    ''' Can be called from the worker thread: when InvokeRequired is True it re-enters itself
    ''' through Invoke on the UI thread, which blocks the worker until the text is added. Messages
    ''' that arrive after the form is disposed are dropped.
    ''' </summary>
    Public Sub AddMsg_CallBack(ByVal [data] As String)
        If Me.IsDisposed Then Return
        If Me.InvokeRequired Then
            Dim d As New DoStuffDelegate(AddressOf AddMsg_CallBack)
            Me.Invoke(d, New Object() {data})
        Else
            AddMsg(data)
        End If
    End Sub
    ''' <summary>
    ''' Puts the newest message at the top of txtMsg.
    ''' </summary>
    Private Sub AddMsg(ByVal szMsg As String)
        If txtMsg.Text = "" Then
            txtMsg.Text = szMsg
        Else
            txtMsg.Text = szMsg & vbCrLf & txtMsg.Text
        End If
    End Sub

    Private Delegate Sub DoStuffDelegate(ByVal [data] As String)
    ''' <summary>
    ''' Runs on the UI thread after DoWork ends. An exception thrown anywhere in DoWork, including
    ''' from a save batch, arrives here as e.Error and is shown; the controls disabled by
    ''' btBrowser_Click and the stop button disabled by btStop_Click are turned back on.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            AddMsg(e.Error.Message)
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        End If
        btBrowser.Enabled = True
        OK_Button.Enabled = True
        txtPrefixCode.Enabled = True
        txtCodeNum.Enabled = True
        ckCanDupName.Enabled = True
        bError.Enabled = True
    End Sub

    ''' <summary>
    ''' Processes sheets in workbook order. For each one it reads the sheet, stops if the user
    ''' cancelled after a read failure or pressed stop, skips the sheet if nothing was kept, then
    ''' verifies and saves the rows as stock or menu items. A failed verification ends the whole run
    ''' and leaves the buffers filled until the next run's ClrBuffer.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim szFileName As String = _szFileName
        Dim bSucc As Boolean = False
        ClrBuffer()
        AddMsg_CallBack("Start")
        ' Opens the workbook once just to list the sheet names; ImportExcelSheet opens it again
        ' for each sheet.
        Dim a() As String = Me.GetAllWorkSheetName(szFileName)
        For i As Integer = 0 To a.Length - 1
            ' Sheets whose name starts with "rem " (lowercase, with the space) are skipped; "Rem
            ' Notes" or "remarks" are still imported.
            If a(i).StartsWith("rem ") Then Continue For
            _szWorkSheet = a(i)
            AddMsg_CallBack(i + 1 & " -EXCEL- " & a(i))
            ' ImportExcelSheet returns False only when the user answers Cancel to its continue
            ' prompt, which ends the run.
            If Not ImportExcelSheet(szFileName, a(i)) Then Exit For
            If _bStop Then Exit For
            ' After a skipped sheet ClrBuffer has emptied the list; a sheet with only its header
            ' still has Count 1 and goes on to verify and save.
            If _lstRow.Count = 0 Then Continue For
            AddMsg_CallBack(i + 1 & " -SAVE- " & a(i))
            ' _bStore was set by ImportExcelSheet for this sheet, so with _ImportType Non one
            ' workbook can mix stock and menu sheets.
            If _bStore Then
                If VerifyStoItem() Then
                    AddMsg_CallBack(" -SAVING- " & a(i))
                    SaveStoItem()
                    ClrBuffer()
                Else
                    AddMsg_CallBack(" -EXIT- " & a(i))
                    Exit For
                End If
            Else
                If VerifyMnItem() Then
                    AddMsg_CallBack(" -SAVING- " & a(i))
                    Me.SaveMnItem()
                    ClrBuffer()
                Else
                    AddMsg_CallBack(" -EXIT- " & a(i))
                    Exit For
                End If
            End If
            ' A stop pressed during saving takes effect here, after all of the sheet's rows are
            ' saved.
            If _bStop Then Exit For
        Next
        AddMsg_CallBack("Finish - END")
    End Sub
    ''' <summary>
    ''' Returns the id of the stock category with this name in this kitchen, creating it when
    ''' missing. The new id and display index are each the table maximum plus 1, computed at the
    ''' start of the batch before the transaction opens. With gnBchid 9999 the same id is inserted
    ''' once per row of _dtGrpEdit, otherwise once with _bchid. szColor is an index into gaBackColor
    ''' and gaForeColor, and an empty string stores 0 for both. When the batch returns something
    ''' other than an Integer, that value is shown and 0 is returned.
    ''' </summary>
    Public Function GetStoCatID(szCat As String, ktnid As Integer, szColor As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        ' The lookup does not filter by bchid, so a category in any branch counts as existing.
        szSQL = " Select stoitmCatid from TStoItmCat where ktnid=" & ktnid & " and stoitmCatName=N'" & (mdDBUtil.mdSQLMkStr(szCat)) & "'"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @stoitmCatIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(stoitmCatid) From TStoItmCat),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @stoitmCatIndex=(ISNULL((Select max(stoitmCatIndex) From TStoItmCat),0)) " & vbCrLf
            mySQLTran &= " select @stoitmCatIndex=@stoitmCatIndex + 1 " & vbCrLf

            mySQLTran &= " begin transaction " & vbCrLf
            ' The True flag is passed where the value is a T-SQL variable declared in the batch,
            ' such as @stoitmCatIndex or @id, rather than a literal.
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCatIndex", "@stoitmCatIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCatName", szCat, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCatDesp", szCat, "|", False)
            If szColor = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "stoitmCatBackColor", 0, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "stoitmCatForeColor", 0, "|", False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "stoitmCatBackColor", gaBackColor(mdUtil.mdVal(szColor)), "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "stoitmCatForeColor", gaForeColor(mdUtil.mdVal(szColor)), "|", False)
            End If
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCatid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Strings are immutable, so copying mySQL_1 and mySQL_2 before adding bchid
                    ' keeps the shared column list free of the previous branch's value on each
                    ' pass.
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TStoItmCat", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TStoItmCat", mySQL_1, mySQL_2)
            End If

            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            ' The final select of @id is the value the Integer test below expects on success;
            ' anything else is treated as a message.
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            ' With duplicate names the first row returned wins.
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Same look-up-or-create pattern as GetStoCatID, keyed on the unit name alone; SaveStoItem
    ''' asks for "Pcs" when a row has no unitName.
    ''' </summary>
    Public Function GetStoUnitID(szUnitName As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select unitID from TUnit where unitName=N'" & (mdDBUtil.mdSQLMkStr(szUnitName)) & "'"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @unitIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(unitID) From TUnit),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @unitIndex=(ISNULL((Select max(unitIndex) From TUnit),0)) " & vbCrLf
            mySQLTran &= " select @unitIndex=@unitIndex + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "unitIndex", "@unitIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "unitName", szUnitName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "unitID", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TUnit", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TUnit", mySQL_1, mySQL_2)
            End If
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Same pattern for item groups, keyed on the name alone and with no display index; the name is
    ''' also stored as the description.
    ''' </summary>
    Public Function GetStoGrpID(szGrp As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select itmgrpid from TItmGrp where itmgrpName=N'" & (mdDBUtil.mdSQLMkStr(szGrp)) & "'"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(itmgrpid) From TItmGrp),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "itmgrpName", szGrp, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "itmgrpDesp", szGrp, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "itmgrpid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TItmGrp", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TItmGrp", mySQL_1, mySQL_2)
            End If
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Same pattern for item types, keyed on the name alone.
    ''' </summary>
    Public Function GetStoTypeID(szType As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select itmtypeid from TItmType where itmtypeName=N'" & (mdDBUtil.mdSQLMkStr(szType)) & "'"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(itmtypeid) From TItmType),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "itmtypeName", szType, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "itmtypeid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TItmType", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TItmType", mySQL_1, mySQL_2)
            End If
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Lookup only: returns 0 when no code matches and never inserts. bIsPurchase picks purchase
    ''' codes (1) or supply codes (0); SaveMnItem passes False.
    ''' </summary>
    Public Function GetGSTAccID(szCode As String, bIsPurchase As Boolean) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select gstaccid from TGSTAcc where gstaccCode=N'" & (mdDBUtil.mdSQLMkStr(szCode)) & "' and gstaccIsPurchaseCode=" & If(bIsPurchase, 1, 0)
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return 0
        End If
        Return CInt(dt.Rows(0)(0))
    End Function
    Public Function GetSSTAccID(szPercent As Decimal) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select Top 1 sstaccid from TSSTAcc where sstaccPercent=" & szPercent & " and sstaccActive=1"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return 3
        End If
        Return CInt(dt.Rows(0)(0))
    End Function
    ''' <summary>
    ''' Finds a supplier by display name or creates one. Only a new supplier receives the
    ''' registration, tax, address and contact values; an existing one is returned unchanged. New
    ''' suppliers are stored with cstsprIsCst 0 and active.
    ''' </summary>
    Public Function GetStoSupplier(szSpr As String, cstsprCmpRegNo As String, cstsprGSTNo As String, cstsprInvAddr1 As String, cstsprInvAddr2 As String, cstsprInvAddr3 As String, cstsprInvAddr4 As String, _
                                   cstsprInvAddr5 As String, cstsprTel As String, cstsprFax As String, cstsprEmail As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select cstsprid from TCstSpr where cstsprDisp=N'" & (mdDBUtil.mdSQLMkStr(szSpr)) & "'"
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @docPrefixDebtor nvarchar(10) " & vbCrLf
            mySQLTran &= " declare @DebtorCode nvarchar(20) " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(cstsprid) From TCstSpr),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " SET @docPrefixDebtor=(select comString from TCommon where comid=" & 117 & ")" + vbNewLine
            ' The debtor code is the prefix stored in TCommon row 117 followed by the id padded to
            ' five digits, so id 42 gives the prefix plus "00042".
            mySQLTran &= " SET @DebtorCode=@docPrefixDebtor + RIGHT('00000' + CAST(@id AS varchar(5)), 5)" + vbNewLine
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "cstsprName", szSpr, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprDisp", szSpr, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprIsCst", 0, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprActive", 1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprCmpRegNo", cstsprCmpRegNo, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprGSTNo", cstsprGSTNo, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprInvAddr1", cstsprInvAddr1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprInvAddr2", cstsprInvAddr2, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprInvAddr3", cstsprInvAddr3, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprInvAddr4", cstsprInvAddr4, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprInvAddr5", cstsprInvAddr5, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprTel", cstsprTel, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprFax", cstsprFax, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprEmail", cstsprEmail, "|", False)

            mdDBInstString(mySQL_1, mySQL_2, "cstsprDebtorCode", "@DebtorCode", mySQL_3, True)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TCstSpr", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TCstSpr", mySQL_1, mySQL_2)
            End If

            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Menu categories form a tree through mncatParentid. The lookup key is kitchen, name and
    ''' parent, so "Hot" under "Drinks" and "Hot" under "Food" become separate rows. SaveMnItem
    ''' passes 0 as the parent for top-level categories. Creation follows the GetStoCatID pattern
    ''' and also sets mncatActive to 1.
    ''' </summary>
    Public Function GetCatID(szCat As String, ktnid As Integer, szColor As String, szParentId As Integer) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select mncatid from TMnCat where ktnid=" & ktnid & " and mncatName=N'" & (mdDBUtil.mdSQLMkStr(szCat)) & "' and mncatParentid=" & szParentId
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @mncatIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(mncatid) From TMnCat),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @mncatIndex=(ISNULL((Select max(mncatIndex) From TMnCat),0)) " & vbCrLf
            mySQLTran &= " select @mncatIndex=@mncatIndex + 1 " & vbCrLf

            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "mncatIndex", "@mncatIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "mncatActive", 1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mncatName", szCat, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mncatParentid", szParentId, "|", False)
            If szColor = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "mncatBackColor", 0, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "mncatForeColor", 0, "|", False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "mncatBackColor", gaBackColor(mdUtil.mdVal(szColor)), "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "mncatForeColor", gaForeColor(mdUtil.mdVal(szColor)), "|", False)
            End If
            mdDBInstString(mySQL_1, mySQL_2, "mncatid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TMnCat", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TMnCat", mySQL_1, mySQL_2)
            End If
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Kitchens are keyed on name alone, and new ones are stored active, open and mobile with an
    ''' empty printer. SaveStoItem falls back to "Default" when a row has no department or kitchen,
    ''' while SaveMnItem passes the empty string through.
    ''' </summary>
    Public Function GetKtnID(szName As String) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select ktnid from TKitchen where  ktnName=N'" & (mdDBUtil.mdSQLMkStr(szName)) & "' "
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @ktnIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(ktnid) From TKitchen),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @ktnIndex=(ISNULL((Select max(ktnIndex) From TKitchen),0)) " & vbCrLf
            mySQLTran &= " select @ktnIndex=@ktnIndex + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "ktnIndex", "@ktnIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "ktnActive", 1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnOpen", 1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnMobile", 1, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnName", szName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnPrinter", "", "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TKitchen", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TKitchen", mySQL_1, mySQL_2)
            End If

            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Price levels belong to a kitchen and are keyed on kitchen plus name; a new level uses the
    ''' name for both its kitchen and receipt descriptions.
    ''' </summary>
    Public Function GetPriceID(szName As String, ktnid As Integer) As Integer
        Dim dt As New DataTable
        Dim szSQL As String
        szSQL = " Select mnPriceid from TMnPrice where ktnid=" & ktnid & " and mnPriceName=N'" & (mdDBUtil.mdSQLMkStr(szName)) & "' "
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @mnPriceIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(mnPriceid) From TMnPrice),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @mnPriceIndex=(ISNULL((Select max(mnPriceIndex) From TMnPrice),0)) " & vbCrLf
            mySQLTran &= " select @mnPriceIndex=@mnPriceIndex + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "mnPriceIndex", "@mnPriceIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnPriceName", szName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnPriceDespKtn", szName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnPriceDespRcp", szName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnPriceid", "@id", "|", True)
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TMnPrice", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TMnPrice", mySQL_1, mySQL_2)
            End If

            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a As Object
            a = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a) Is Integer Then
            Else
                MsgBox(a, MsgBoxStyle.Exclamation)
                Return 0
            End If
            Return CInt(a)
        Else
            Return dt.Rows(0)(0)
        End If
    End Function
    ''' <summary>
    ''' Parses a property header and returns its id, creating the property when none has that name.
    ''' The text must end with two angle groups: the last is a colour index and the one before it is
    ''' "type,price" or just "type". Example: "Less Sugar[]LS[]Kurang&lt;1,0.50&gt;&lt;3&gt;" gives
    ''' name "Less Sugar", kitchen text "LS", receipt text "Kurang", type from "1", price from
    ''' "0.50" and colour index "3". Errors show a message and return 0, which stops
    ''' ImportExcelSheet when it happens on the header.
    ''' </summary>
    Public Function GetPropID(szFullName As String) As Integer
        Dim nProID As Integer = 0
        Dim dt As New DataTable
        szFullName = szFullName.Trim
        ' The last character after trimming must be ">".
        If szFullName(szFullName.Length - 1) <> ">" Then
            MsgBox(mdTools.mdGetLangString("Global", "ErrorProp", "") & szFullName, MsgBoxStyle.Critical)
            Return 0
        End If
        'mnpropBackColor, mnpropForeColor, mnpropDespRcp,mnpropDespKtn
        Dim nIndexOfLast1Str As Integer
        Dim szPriceInfo As String = ""
        Dim szBackColorIndex As String = ""
        Dim bGotOne As Boolean = False
        Dim szPropKtn As String
        Dim szPropName As String
        ' Scans right to left: each ">" opens a group and the next "<" closes it. The first group
        ' closed is the colour index and the second the price info, after which everything left of
        ' that "<" becomes the name.
        For i As Integer = szFullName.Length - 1 To 0 Step -1
            If bGotOne = False AndAlso szFullName(i) = ">" Then
                nIndexOfLast1Str = i
                bGotOne = True
            ElseIf bGotOne AndAlso szFullName(i) = "<" Then
                If szBackColorIndex = "" Then
                    szBackColorIndex = szFullName.Substring(i + 1, nIndexOfLast1Str - i - 1)
                Else
                    szPriceInfo = szFullName.Substring(i + 1, nIndexOfLast1Str - i - 1)
                    szPropName = mdUtil.mdTrimRet(szFullName.Substring(0, i))
                    Exit For
                End If
                bGotOne = False
            End If
        Next
        ' Fewer than two angle groups leave szPropName unset, which is reported as a format error.
        If szPropName Is Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "ErrorProp", "") & szFullName, MsgBoxStyle.Critical)
            Return 0
        End If
        'Prop has []
        Dim a() As String
        Dim szPropRcp As String
        Dim nPriceType As Integer
        Dim nPrice As Decimal
        ' "[]" separates name, kitchen text and receipt text; without it the whole name is also
        ' used as the kitchen text and the receipt text is empty.
        a = szPropName.Split(New String() {"[]"}, StringSplitOptions.RemoveEmptyEntries)
        If a.Length = 1 Then
            szPropKtn = a(0)
            szPropRcp = ""
        Else
            szPropName = a(0)
            szPropKtn = a(1)
            szPropRcp = a(2)
        End If
        ' "1,0.50" splits into type 1 and price 0.50; "2" alone gives type 2 with price 0.
        If szPriceInfo.Contains(",") Then
            Dim b() As String
            b = szPriceInfo.Split(",")
            nPriceType = mdUtil.mdVal(b(0))
            nPrice = mdUtil.mdVal(b(1))
        Else
            nPriceType = mdUtil.mdVal(szPriceInfo)
            nPrice = 0
        End If
        ' The 40-character limit applies to the name part only, after the kitchen and receipt
        ' texts are split off.
        If szPropName.Length > 40 Then
            AddMsg_CallBack(szPropName & " - Lenght over 40 max")
            Return 0
        End If
        ' Only the name is matched, so an existing property keeps its stored kitchen text, price
        ' and colour even if the header now says otherwise.
        Dim szSQL As String = " Select mnpropid from TMnProp where mnpropName=N'" & (mdDBUtil.mdSQLMkStr(szPropName)) & "' "
        mdSQLFillData(szSQL, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Dim mySQL_1, mySQL_2 As String
            Dim mySQL_3, mySQLTran As String
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @id int " & vbCrLf
            mySQLTran &= " declare @mnpropIndex int " & vbCrLf
            mySQLTran &= " select @id=(ISNULL((Select max(mnpropid) From TMnProp),0)) " & vbCrLf
            mySQLTran &= " select @id=@id + 1 " & vbCrLf
            mySQLTran &= " select @mnpropIndex=(ISNULL((Select max(mnpropIndex) From TMnProp),0)) " & vbCrLf
            mySQLTran &= " select @mnpropIndex=@mnpropIndex + 1 " & vbCrLf
            mySQLTran &= " begin transaction " & vbCrLf

            mdDBInstString(mySQL_1, mySQL_2, "mnpropIndex", "@mnpropIndex", "|", True)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropName", szPropName, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropDespKtn", szPropKtn, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropDespRcp", szPropRcp, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropPrice", nPrice, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropType", nPriceType, "|", False)
            mdDBInstString(mySQL_1, mySQL_2, "mnpropid", "@id", "|", True)
            If szBackColorIndex = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "mnpropBackColor", 0, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "mnpropForeColor", 0, "|", False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "mnpropBackColor", gaBackColor(mdUtil.mdVal(szBackColorIndex)), "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "mnpropForeColor", gaForeColor(mdUtil.mdVal(szBackColorIndex)), "|", False)
            End If

            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", _dtGrpEdit(i)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TMnProp", bchSQL_1, bchSQL_2)
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, "|", False)
                mdSQLTransInsert(mySQLTran, "TMnProp", mySQL_1, mySQL_2)
            End If

            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " select @id " & vbCrLf
            Dim a1 As Object
            a1 = mdSQLTransEndRet(mySQLTran)
            If TypeOf (a1) Is Integer Then
            Else
                MsgBox(a1, MsgBoxStyle.Exclamation)
                Return 0
            End If
            nProID = CInt(a1)
        Else
            nProID = dt.Rows(0)(0)
        End If
        Return nProID
    End Function
    ''' <summary>
    ''' Checks each data row of a menu sheet before anything is saved. The receipt name, joined to
    ''' "Receipt Name 2" with a line break, must fit _nMaxRcpName, and exactly one non-empty price
    ''' cell must come from a header marked "!!". A length error marks failure but checking goes on;
    ''' a default-price error ends the loop at that row. Any failure returns False, and DoWork then
    ''' stops the run.
    ''' </summary>
    Private Function VerifyMnItem() As Boolean
        Dim nCodeNum As Integer = _nCodeNum
        Dim bFailed As Boolean = False
        _szPrefixCodeNum = txtPrefixCode.Text
        For i As Integer = 1 To _lstRow.Count - 1
            Dim rowlst As CRowItem
            rowlst = _lstRow(i)
            AddMsg_CallBack("VerifyStoItem Row number: " & rowlst.GetRowindex())
            ' With a 200-character receipt name and a 48-character second line the combined length
            ' is 200 + 2 + 48 = 250, which exceeds the default limit of 249.
            Dim szVal As String = rowlst.GetValFromCol("Receipt Name 2") 'Menu uses receipt name 2
            If szVal <> "" Then
                szVal = rowlst.GetValFromCol("Receipt Name") & vbCrLf & szVal
            Else
                szVal = rowlst.GetValFromCol("Receipt Name")
            End If
            If szVal.Length > _nMaxRcpName Then
                AddMsg_CallBack("Item Length > " & _nMaxRcpName & "  Error. Row number: " & rowlst.GetRowindex())
                bFailed = True
            End If
            Dim nPriceCount As Integer = 0
            Dim szKey As String
            Dim bDefault As Boolean
            ' Example: headers "Normal !!" and "Large" with values 8 and 10 give one default. If
            ' the "Normal !!" cell is blank it is skipped, the count is 0 and the row fails.
            For ii As Integer = 0 To rowlst.GetPricePropCount("price") - 1
                szKey = ""
                szVal = ""
                rowlst.GetPriceVal("price", ii, szKey, szVal, bDefault)
                If bDefault Then
                    nPriceCount = nPriceCount + 1
                End If
            Next
            If nPriceCount = 0 Then
                AddMsg_CallBack("Item Price cannot don't have default price. Row number: " & rowlst.GetRowindex())
                bFailed = True
                Exit For
            End If
            If nPriceCount > 1 Then
                AddMsg_CallBack("Item Price cannot have more than 2 default price. Row number: " & rowlst.GetRowindex())
                bFailed = True
                Exit For
            End If
        Next
        If bFailed Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Checks a stock sheet in three passes and returns False if any row fails. The first pass
    ''' checks receipt-name length and ItemType. The second settles item codes and, when code
    ''' generation is on, records each row's existing stoitmid. The third asks the database, row by
    ''' row, whether the PLU, barcode or name clashes. The first two passes return early on failure,
    ''' so the database checks do not run; the third logs failures for every row before returning.
    ''' </summary>
    Private Function VerifyStoItem() As Boolean
        Dim bSuccess As Boolean = True
        Dim nCodeNum As Integer = _nCodeNum
        Dim nStoItmID As Integer
        Dim rowlst As CRowItem
        Dim bFailSTOP As Boolean = False
        Dim szVal As String
        _szPrefixCodeNum = txtPrefixCode.Text
        For i As Integer = 1 To _lstRow.Count - 1
            rowlst = _lstRow(i)
            ' Progress is logged only on every 100th row.
            If i Mod 100 = 0 Then AddMsg_CallBack("VerifyStoItem Row number: " & rowlst.GetRowindex())

            szVal = rowlst.GetValFromCol("Receipt Name 2")
            If szVal <> "" Then
                szVal = rowlst.GetValFromCol("Receipt Name") & vbCrLf & szVal
            Else
                szVal = rowlst.GetValFromCol("Receipt Name")
            End If
            If szVal.Length > _nMaxRcpName Then
                AddMsg_CallBack("Item Length > " & _nMaxRcpName & "  Error. Row number: " & rowlst.GetRowindex())
                bSuccess = False : bFailSTOP = True
            End If
            ' ItemType is trimmed and lowercased; blank is allowed, otherwise only expenses, stock
            ' or service pass. SaveStoItem maps the same words to type numbers.
            szVal = rowlst.GetValFromCol("ItemType")


            szVal = szVal.Trim()
            szVal = szVal.ToLower()
            If szVal <> "" Then
                If szVal = "Expenses".ToLower Then

                ElseIf szVal = "Stock".ToLower Then

                ElseIf szVal = "Service".ToLower Then

                Else
                    AddMsg_CallBack("Item Type not valid. Row number: " & rowlst.GetRowindex())
                    bSuccess = False : bFailSTOP = True
                End If
            End If
        Next
        If bFailSTOP Then Return False

        If bFailSTOP Then Return False
        ' Without code generation each row needs its own code. &, ' and " are stripped before the
        ' empty and 80-character tests, but the stripped text is not written back and stoitmid is
        ' not set, so SaveStoItem reads an empty stoitmid for these rows.
        If _nCodeNumLen = 0 Then
            For i As Integer = 1 To _lstRow.Count - 1
                If i Mod 100 = 0 Then AddMsg_CallBack("1 VerifyStoItem Row number: " & i)
                rowlst = _lstRow(i)
                szVal = rowlst.GetValFromCol("ItemCode")
                szVal = szVal.Replace("&", "")
                szVal = szVal.Replace("'", "")
                szVal = szVal.Replace("""", "")

                If szVal = "" Then
                    AddMsg_CallBack("Item Code Error. Row number: " & rowlst.GetRowindex())
                    bSuccess = False : bFailSTOP = True
                ElseIf szVal.Length > 80 Then
                    AddMsg_CallBack("Item Code Error. lenght Error: " & rowlst.GetRowindex())
                    bSuccess = False : bFailSTOP = True
                End If
            Next
        Else
            For i As Integer = 1 To _lstRow.Count - 1
                If i Mod 100 = 0 Then AddMsg_CallBack("2 VerifyStoItem Row number: " & i)
                rowlst = _lstRow(i)
                szVal = rowlst.GetValFromCol("ItemCode")
                szVal = szVal.Replace("&", "")
                szVal = szVal.Replace("'", "")
                szVal = szVal.Replace("""", "")

                ' A blank code gets the first unused generated one. With prefix "A", width 5 and
                ' _nCodeNum 7 the first try is "A00007"; if that code exists the loop tries
                ' "A00008", and so on. nCodeNum ends one past the number used, and stoitmid is
                ' stored as 0, which SaveStoItem treats as a new item.
                If szVal = "" Then
                    Do
                        szVal = _szPrefixCodeNum & nCodeNum.ToString(New String("0", _nCodeNumLen))
                        nCodeNum = nCodeNum + 1
                        nStoItmID = Me.GetStoidByCode(szVal)
                    Loop Until nStoItmID = 0

                    rowlst.SetValFromCol("ItemCode", szVal)
                    rowlst.SetValFromCol("stoitmid", nStoItmID)
                Else
                    If szVal.Length > 80 Then
                        AddMsg_CallBack("Item Code Error. lenght Error: " & rowlst.GetRowindex())
                        bSuccess = False : bFailSTOP = True
                    End If
                    ' A given code that already exists yields its stoitmid, so SaveStoItem updates
                    ' that item instead of inserting; only a new code is written back in its
                    ' stripped form.
                    nStoItmID = Me.GetStoidByCode(szVal)
                    If nStoItmID = 0 Then
                        rowlst.SetValFromCol("ItemCode", szVal)
                    End If
                    rowlst.SetValFromCol("stoitmid", nStoItmID)
                End If
            Next
            ' Keeping the counter means the next sheet does not retry numbers already handed out.
            _nCodeNum = nCodeNum
        End If

        If bFailSTOP Then Return False

        ' Each row gets its own check batch. The batch sets @stoitmid to the row's id, 0 for new
        ' items, so the clash counts can leave out the row's own record. Any failed check selects
        ' a message and returns, which skips the later checks.
        Dim mySQL_1, mySQL_2, mySQL_3, mySQLTran As String
        For i As Integer = 1 To _lstRow.Count - 1
            rowlst = _lstRow(i)
            mySQL_1 = ""
            mySQL_2 = ""
            mySQL_3 = ""
            mySQLTran = ""
            mySQLTran &= " declare @dbid int " & vbCrLf
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @stoitmid int " & vbCrLf
            mySQLTran &= " declare @subid int " & vbCrLf
            mySQLTran &= " declare @docUserNameid int " & vbCrLf

            szVal = rowlst.GetValFromCol("stoitmid")
            mySQLTran &= " select @stoitmid=" & mdUtil.mdVal(szVal) & vbCrLf

            ' A PLU must not match any other stock item's barcode or PLU, nor any menu item's PLU.
            szVal = rowlst.GetValFromCol("PLU")
            If szVal <> "" Then
                mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where  (stoitmBarCode=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' OR stoitmPLU=N'" & mdDBUtil.mdSQLMkStr(szVal) & "') and stoitmid<>@stoitmid) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN; select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "PLUAlreadyInUseRowNumber", "") & mdSQLMkStr(rowlst.GetRowindex()) & _
                                                                          mdTools.mdGetLangString("Global", "Barcode", "") & mdSQLMkStr(szVal)) & "'; RETURN END; " & vbCrLf
                mySQLTran &= " select @Count=(Select count(*) From TMnItem Where mnitmPLU='" & mdSQLMkStr(szVal) & "' ) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLBarcodeAlreadyInUse", ""))) & "' RETURN END " & vbCrLf
            End If

            ' The barcode gets the same two checks as the PLU, with its own message text.
            szVal = rowlst.GetValFromCol("barcode")
            If szVal <> "" Then
                mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where  (stoitmBarCode=N'" & mdDBUtil.mdSQLMkStr(szVal) & "' OR stoitmPLU=N'" & mdDBUtil.mdSQLMkStr(szVal) & "') and stoitmid<>@stoitmid) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN; select N'" & mdSQLMkStr(mdTools.mdGetLangString("Global", "BarcodeAlreadyInUseRowNumber", "") & mdSQLMkStr(rowlst.GetRowindex()) & _
                                                                          mdTools.mdGetLangString("Global", "Barcode", "") & mdSQLMkStr(szVal)) & "'; RETURN END; " & vbCrLf
                mySQLTran &= " select @Count=(Select count(*) From TMnItem Where mnitmPLU='" & mdSQLMkStr(szVal) & "' ) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdTools.mdGetLangString("Global", "SQLBarcodeAlreadyInUse", ""))) & "' RETURN END " & vbCrLf
            End If

            ' The name count covers every stock item, including the row's own stoitmid, unlike the
            ' PLU and barcode counts.
            If Not _bCanDupName Then
                szVal = rowlst.GetValFromCol("name")
                mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where stoitmName=N'" & mdDBUtil.mdSQLMkStr(szVal) & "') " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN; select N'" & mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "ItemNameAlreadyInUseRowNumber", "")) & mdSQLMkStr(rowlst.GetRowindex()) & mdSQLMkStr(mdTools.mdGetLangString("Global", "Name", "")) & mdSQLMkStr(szVal) & "'; RETURN END; " & vbCrLf
            End If
            ' Reaching this line means every check passed; the Integer 1 it selects is what the
            ' TypeOf test below looks for.
            mySQLTran &= " Select 1 " & vbCrLf

            Dim objVal As Object = mdSQLTransEndRet(mySQLTran)
            If TypeOf objVal Is Integer Then
            Else
                Dim szStr As String = objVal
                ' A message containing "Barcode" (case-sensitive), other than the PLU message,
                ' clears the row's barcode and lets the row through; any other message fails the
                ' sheet. The messages above include the translated "Barcode" text, so which branch
                ' is taken depends on that translation.
                If szStr.Contains("Barcode") AndAlso Not szStr.StartsWith(mdTools.mdGetLangString("Global", "PLUAlreadyInUseRowNumber", "")) Then
                    rowlst.SetValFromCol("barcode", "")
                Else
                    AddMsg_CallBack(objVal)
                    bSuccess = False
                End If
            End If
        Next
        Return bSuccess
    End Function
    ''' <summary>
    ''' Returns the stoitmid of the stock item with this exact code, or 0 when there is none. The
    ''' lookup spans all branches, and its scalar subquery expects at most one row per code.
    ''' </summary>
    Private Function GetStoidByCode(szStoItmCode As String) As Integer
        Dim szSQL As String = ""
        Dim mySQLTran, mySQLVar As String
        mySQLVar = ""
        mySQLTran = ""
        mySQLTran &= " declare @Count int " & vbCrLf
        mySQLTran &= " declare @stoitmid int " & vbCrLf
        mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where  (stoitmCode=N'" & mdDBUtil.mdSQLMkStr(szStoItmCode) & "')); " & vbCrLf
        mySQLTran &= " if @Count=0 BEGIN select 0; RETURN; END; " & vbCrLf
        mySQLTran &= " select @stoitmid=(Select stoitmid From TStoItmAcc Where  (stoitmCode=N'" & mdDBUtil.mdSQLMkStr(szStoItmCode) & "')); " & vbCrLf
        mySQLTran &= " select @stoitmid; " & vbCrLf
        Return mdSQLTransEndRet(mySQLTran)
    End Function
    ''' <summary>
    ''' Adds an extra unit of measure to an existing stock item. SaveStoItem uses it for the second
    ''' and later consecutive rows that share an ItemCode when ckUOM is ticked. The batch refuses a
    ''' unit already recorded for the item and a barcode already used by a sellable stock item or
    ''' another unit. Rows without a unitName are ignored.
    ''' </summary>
    Private Sub SaveStoItemUom(rowlst As CRowItem)
        Dim szVal As String
        Dim nFirstItemID As Integer
        Dim dUOMRate As Decimal = 0
        Dim mySQL_1, mySQL_2, mySQL_3, mySQLTran As String
        szVal = rowlst.GetValFromCol("unitName")
        If szVal = "" Then Return
        mySQL_1 = "" : mySQL_2 = "" : mySQL_3 = "" : mySQLTran = ""
        mySQLTran &= " declare @stoitmuomid int " & vbCrLf
        mySQLTran &= " declare @stoitmid int " & vbCrLf
        mySQLTran &= " declare @Count int " & vbCrLf

        szVal = rowlst.GetValFromCol("ItemCode")
        ' A row without a code finds its item by exact name within branch gnBchid; when no item
        ' matches, the batch returns the StockItemNotFound message instead of inserting.
        If szVal = "" Then
            szVal = rowlst.GetValFromCol("Name")

            mySQLTran &= " SET @stoitmid=(SELECT stoitmid from TStoItmAcc where stoitmName=N'" & mdSQLMkStr(szVal) & "' AND bchid=" & gnBchid & ") " & vbCrLf
            mySQLTran &= " IF @stoitmid is null BEGIN Select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "StockItemNotFound", "")) & "' Return END " & vbCrLf
        Else
            mySQLTran &= " select @stoitmid=(Select stoitmid From TStoItmAcc Where  stoitmCode=N'" & (mdSQLMkStr(szVal)) & "' AND bchid=" & gnBchid & ") " & vbCrLf
            mySQLTran &= " if @stoitmid is null BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "StockItemNotFound", "")) & "' RETURN END " & vbCrLf
        End If

        ' A unit name may appear once per item in branch gnBchid.
        mySQLTran &= " SET @Count=(SELECT count(*) from TStoItmUom where stoitmid=@stoitmid and stoitmuomUnit=N'" & mdSQLMkStr(rowlst.GetValFromCol("unitName")) & "' AND bchid=" & gnBchid & ") " & vbCrLf
        mySQLTran &= " IF @Count>0 BEGIN Select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "UOMItemAlreadyExist", "")) & "' Return END " & vbCrLf
        szVal = rowlst.GetValFromCol("Barcode").Trim
        If szVal <> "" Then
            mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where stoitmCanSell=1 and stoitmBarCode=N'" & mdSQLMkStr(szVal) & "' AND bchid=" & gnBchid & ") " & vbCrLf
            mySQLTran &= " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "UOMSQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbCrLf
            mySQLTran &= " select @Count=(Select count(*) From TStoItmUom Where stoitmuomBarCode=N'" & mdSQLMkStr(szVal) & "' AND bchid=" & gnBchid & ") " & vbCrLf
            mySQLTran &= " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "UOMSQLBarcodeAlreadyInUse", "")) & "' RETURN END " & vbCrLf
        End If

        mySQLTran &= " select @stoitmuomid=(ISNULL((Select max(stoitmuomid) From TStoItmUom),0)) " & vbCrLf
        mySQLTran &= " select @stoitmuomid=@stoitmuomid + 1 " & vbCrLf
        mySQLTran &= " begin transaction " & vbCrLf

        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomid", "@stoitmuomid", mySQL_3, True)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmid", "@stoitmid", mySQL_3, True)
        szVal = rowlst.GetValFromCol("unitName")
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomUnit", szVal, mySQL_3, False)
        szVal = rowlst.GetValFromCol("unitRate")
        ' A blank or zero unitRate becomes 1; "12" stays 12.
        If mdUtil.mdVal(szVal) = 0 Then dUOMRate = 1 Else dUOMRate = mdUtil.mdVal(szVal)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomRate", dUOMRate, mySQL_3, False)
        szVal = rowlst.GetValFromCol("Barcode").Trim
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomBarCode", szVal, mySQL_3, False)

        ' The cost is stored as both the cost price and the moving average of the new unit.
        szVal = rowlst.GetValFromCol("Cost")
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomCostPrice", mdUtil.mdVal(szVal), mySQL_3, False)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomMvAvg", mdUtil.mdVal(szVal), mySQL_3, False)
        szVal = rowlst.GetValFromCol("Price")
        If szVal = "" Then szVal = 0
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPrice", mdUtil.mdVal(szVal), mySQL_3, False)
        szVal = rowlst.GetValFromCol("Price1")
        If szVal = "" Then szVal = 0
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPrice1", mdUtil.mdVal(szVal), mySQL_3, False)
        szVal = rowlst.GetValFromCol("Price2")
        If szVal = "" Then szVal = 0
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPrice2", mdUtil.mdVal(szVal), mySQL_3, False)
        szVal = rowlst.GetValFromCol("Price3")
        If szVal = "" Then szVal = 0
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPrice3", mdUtil.mdVal(szVal), mySQL_3, False)
        szVal = rowlst.GetValFromCol("Price4")
        If szVal = "" Then szVal = 0
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPrice4", mdUtil.mdVal(szVal), mySQL_3, False)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomActive", True, mySQL_3, False)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomSpyDefault", False, mySQL_3, False)
        mdDBInstString(mySQL_1, mySQL_2, "stoitmuomPchDefault", False, mySQL_3, False)

        If gnBchid = 9999 Then
            ' Only groups ticked in lstGrpEdit are used. Each ticked name selects its branches
            ' from _dtGrpEdit, and one row is inserted per branch, all with the same @stoitmuomid.
            For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                Dim rowBch As DataRow()
                rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                For ii As Integer = 0 To rowBch.Length - 1
                    Dim bchSQL_1, bchSQL_2 As String
                    bchSQL_1 = mySQL_1
                    bchSQL_2 = mySQL_2
                    mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                    mdSQLTransInsert(mySQLTran, "TStoItmUom", bchSQL_1, bchSQL_2)
                Next
            Next
        Else
            mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
            mdSQLTransInsert(mySQLTran, "TStoItmUom", mySQL_1, mySQL_2)
        End If

        ' Stamps the TCommon row identified by enumComID.MasterDBRefreshDateTime with the server
        ' time inside the same transaction, so it is written in the same commit as the new unit.
        mySQLTran &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
        mySQLTran &= " Select @stoitmuomid " & vbCrLf
        Dim objVal As Object = Nothing
        ' If the call throws, the message is shown and objVal stays Nothing, which is not an
        ' Integer and so takes the message branch below.
        Try
            objVal = mdSQLTransEndRet(mySQLTran)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        If TypeOf objVal Is Integer Then

        Else
            AddMsg_CallBack(objVal)
            ' Messages starting with "UOM Item Already Exist" are only logged; any other message
            ' is also shown in a box. Either way SaveStoItem carries on with the next row.
            If CStr(objVal).StartsWith("UOM Item Already Exist") Then

            Else
                MsgBox(objVal, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves each verified stock row in its own batch: an insert when its stoitmid is 0, an update
    ''' when VerifyStoItem found an existing item. The related kitchen, category, group, type,
    ''' supplier and unit are resolved first through the Get*ID helpers, which commit on their own.
    ''' A batch that returns a message is reported and the loop moves on to the next row. After all
    ''' rows, TStoItmMvg is refilled from TStoItmAcc.
    ''' </summary>
    Private Sub SaveStoItem()
        Dim nFirstItemID As Integer
        Dim mySQL_1, mySQL_2, mySQL_3, mySQLTran As String
        Dim rowlst As CRowItem = _lstRow(0)

        Dim rowlst1 As CRowItem
        Dim szOldCode As String = ""
        Dim szItemCode As String = ""
        Dim szVal As String
        For ctr As Integer = 1 To _lstRow.Count - 1
            rowlst1 = _lstRow(ctr)
            ' The kitchen comes from "department", then "kitchen", then "Default". It is resolved
            ' before the UOM test, so a UOM row can still create a kitchen.
            szVal = rowlst1.GetValFromCol("department")
            If szVal = "" Then szVal = rowlst1.GetValFromCol("kitchen")
            If szVal = "" Then szVal = "Default"
            Dim ktnid As Integer = Me.GetKtnID(szVal)

            ' With ckUOM ticked, rows are grouped by consecutive equal ItemCode: codes A1, A1, B2
            ' save item A1, add a unit to A1, then save item B2. A repeat that is not adjacent is
            ' saved as an item row again.
            If ckUOM.Checked Then
                szItemCode = Trim(rowlst1.GetValFromCol("ItemCode"))
                If szOldCode = szItemCode Then
                    SaveStoItemUom(rowlst1)
                    Continue For
                Else
                    szOldCode = szItemCode
                End If
            End If
            mySQL_1 = "" : mySQL_2 = "" : mySQL_3 = "" : mySQLTran = ""
            mySQLTran &= " declare @dbid int " & vbCrLf
            mySQLTran &= " declare @stoitmid int " & vbCrLf
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @subid int " & vbCrLf
            mySQLTran &= " declare @StoTransid int " & vbCrLf
            mySQLTran &= " declare @docUserNameid int " & vbCrLf
            mySQLTran &= " declare @sstaccid int " & vbCrLf

            Dim nStoItmID As Integer
            ' stoitmid comes from VerifyStoItem; a zero value leads to the insert branch further
            ' down.
            szVal = rowlst1.GetValFromCol("stoitmid")
            nStoItmID = mdVal(szVal)
            mySQLTran &= " select @stoitmid=" & nStoItmID & vbCrLf
            ' Default SST account: the lowest sstaccid with sstaccPercent 6, else 3. It is used
            ' when the row has no "sst percent" value.
            mySQLTran &= " select @sstaccid=ISNULL((SELECT TOP 1 sstaccid FROM TSSTAcc WHERE sstaccPercent=6 ORDER BY sstaccid),3) " & vbCrLf

            szVal = rowlst1.GetValFromCol("ItemCode").Trim
            If szVal <> "" Then
                ' The code must not belong to any other stock item; the message text begins "Item
                ' Code Already In Use".
                mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where  (stoitmCode=N'" & mdDBUtil.mdSQLMkStr(szVal) & "') and stoitmid<>@stoitmid) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr("Item Code Already In Use: " & szVal) & "' RETURN END " & vbCrLf
            End If
            If nStoItmID = 0 Then
                ' New ids are one more than the largest existing id below CAST(0x7FFFFBFF as int);
                ' ids at or above that value are ignored when taking the maximum.
                mySQLTran &= " select @stoitmid=(ISNULL((Select max(stoitmid) From TStoItmAcc WHERE stoitmid<CAST(0x7FFFFBFF as int)),0)) " & vbCrLf
                mySQLTran &= " select @stoitmid=@stoitmid + 1 " & vbCrLf
            End If
            mySQLTran &= " begin transaction " & vbCrLf

            ' Called with the batch, the @docUserNameid variable and glUsrName; @docUserNameid is
            ' later written as StoTransUserDocid in the opening-stock insert.
            clsDBExec.SQLGetDocName(mySQLTran, "@docUserNameid", glUsrName, False)
            ' The next stock-transaction id, used only by the opening-stock insert.
            mySQLTran &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf

            mdDBInstString(mySQL_1, mySQL_2, "stoitmid", "@stoitmid", mySQL_3, True)
            szVal = rowlst1.GetValFromCol("Name")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmName", szVal, mySQL_3, False)
            ' The receipt name falls back to Name, and "Receipt Name 2" is then added on a second
            ' line.
            szVal = rowlst1.GetValFromCol("Receipt Name")
            Dim szRcpName As String
            If szVal <> "" Then
                szRcpName = rowlst1.GetValFromCol("Receipt Name")
            Else
                szRcpName = rowlst1.GetValFromCol("Name")
            End If
            szVal = rowlst1.GetValFromCol("Receipt Name 2")
            If szVal <> "" Then
                szVal = szRcpName & vbCrLf & szVal
            Else
                szVal = szRcpName
            End If
            mdDBInstString(mySQL_1, mySQL_2, "stoitmRcpName", mdSQLMkStr(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Kitchen Name")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmKtnName", mdSQLMkStr(szVal), mySQL_3, False)

            szVal = rowlst1.GetValFromCol("Barcode")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmBarCode", szVal, mySQL_3, False)
            szVal = rowlst1.GetValFromCol("PLU")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPLU", szVal, mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Commission")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCommission", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Commission Type")
            If szVal.Trim() = "%" Then
                mdDBInstString(mySQL_1, mySQL_2, "stoitmTypeCommissionPercent", 1, mySQL_3, False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "stoitmTypeCommissionPercent", 0, mySQL_3, False)
            End If
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPmtCommission", 0, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmTypePmtCommPercent", 0, mySQL_3, False)

            ' stoitmCanSell defaults to 1 when the sheet has no value.
            szVal = rowlst1.GetValFromCol("stoitmCanSell")
            If szVal = "" Then
                szVal = 1
            End If
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCanSell", szVal, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCanPrint", 0, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmActive", 1, mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Price")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPrice", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Price1")
            If szVal = "" Then szVal = "0"
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPrice1", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Price2")
            If szVal = "" Then szVal = "0"
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPrice2", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Price3")
            If szVal = "" Then szVal = "0"
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPrice3", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Price4")
            If szVal = "" Then szVal = "0"
            mdDBInstString(mySQL_1, mySQL_2, "stoitmPrice4", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("MinPrice")
            If szVal = "" Then szVal = "0"
            mdDBInstString(mySQL_1, mySQL_2, "stoitmMinPrice", mdVal(szVal), mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Memo")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmMemo", mdSQLMkStr(szVal), mySQL_3, False)
            'Catid
            Dim catid As Integer
            Dim grpid As Integer
            Dim typeid As Integer
            Dim unitid As Integer
            Dim cstsprid As Integer
            Dim dCost As Decimal
            ' Each Get*ID call below commits its own batch at once, so a new category, group, type
            ' or supplier stays even if this row's batch later returns a message. A blank cell
            ' gives id 0.
            szVal = rowlst1.GetValFromCol("category")
            If szVal = "" Then
                catid = 0
            Else
                catid = GetStoCatID(szVal, ktnid, rowlst1.GetValFromCol("catcolor"))
            End If
            'Groupid
            szVal = rowlst1.GetValFromCol("group")
            If szVal = "" Then
                grpid = 0
            Else
                grpid = GetStoGrpID(szVal)
            End If
            'typeid
            szVal = rowlst1.GetValFromCol("type")
            If szVal = "" Then
                typeid = 0
            Else
                typeid = GetStoTypeID(szVal)
            End If
            'cstsprid
            szVal = rowlst1.GetValFromCol("Supplier")
            If szVal = "" Then
                cstsprid = 0
            Else
                cstsprid = GetStoSupplier(szVal, rowlst1.GetValFromCol("sprCmpRegNo"), rowlst1.GetValFromCol("sprGSTNo"), rowlst1.GetValFromCol("sprInvAddr1"), rowlst1.GetValFromCol("sprInvAddr2"), rowlst1.GetValFromCol("sprInvAddr3"), rowlst1.GetValFromCol("sprInvAddr4"), _
                                                                    rowlst1.GetValFromCol("sprInvAddr5"), rowlst1.GetValFromCol("sprTel"), rowlst1.GetValFromCol("sprFax"), rowlst1.GetValFromCol("sprEmail"))
            End If
            ' Constant GST account ids, the same for every row.
            mdDBInstString(mySQL_1, mySQL_2, "stoitmGSTPchid", 12, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmGSTSpyid", 1, mySQL_3, False)
            'stoitmType
            szVal = rowlst1.GetValFromCol("ItemType").Trim.ToLower
            Dim nStoType As Integer
            If szVal = "Expenses".ToLower Then
                nStoType = 2
            ElseIf szVal = "Stock".ToLower Then
                nStoType = 0
            ElseIf szVal = "Service".ToLower Then
                nStoType = 1
            Else
                nStoType = 0
            End If
            mdDBInstString(mySQL_1, mySQL_2, "stoitmType", nStoType, mySQL_3, False)

            szVal = rowlst1.GetValFromCol("ItemCode")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCode", szVal, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCatid", catid, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, mySQL_3, False)
            mdDBInstString(mySQL_1, mySQL_2, "cstsprid", cstsprid, mySQL_3, False)
            szVal = rowlst1.GetValFromCol("Cost")
            mdDBInstString(mySQL_1, mySQL_2, "stoitmCostPrice", mdVal(szVal), mySQL_3, False)
            dCost = mdVal(szVal)

            ' Rows without a unitName get the "Pcs" unit, which is created if missing.
            szVal = rowlst1.GetValFromCol("unitName")
            If szVal = "" Then
                unitid = GetStoUnitID("Pcs")
            Else
                unitid = GetStoUnitID(szVal)
            End If
            szVal = rowlst1.GetValFromCol("CostCode")
            If szVal = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "stoitmMemo1", "", mySQL_3, False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "stoitmMemo1", szVal, mySQL_3, False)
            End If

            ' A blank "sst percent" uses the batch's @sstaccid default; otherwise GetSSTAccID
            ' finds the account for that percent, falling back to 3.
            szVal = rowlst1.GetValFromCol("sst percent")
            If szVal = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "sstaccid", "@sstaccid", mySQL_3, True)
            Else
                Dim nSSTAccid As Integer
                nSSTAccid = GetSSTAccID(mdVal(szVal))
                mdDBInstString(mySQL_1, mySQL_2, "sstaccid", nSSTAccid, mySQL_3, False)
            End If

            ' For a new item, one row is inserted per branch of each ticked group, all sharing
            ' @stoitmid. For an existing item, mdSQLTransSet updates the rows of those branches
            ' using mySQL_3, which each column call above was given. Unit, group, type, reorder
            ' fields, moving average and creation date are added only on the insert path, and the
            ' update path runs none of those calls.
            If gnBchid = 9999 Then
                For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                    If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                    Dim rowBch As DataRow()
                    rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                    For ii As Integer = 0 To rowBch.Length - 1
                        If nStoItmID = 0 Then
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)

                            mdDBInstString(bchSQL_1, bchSQL_2, "stoitmReOrder", "null", mySQL_3, True)
                            mdDBInstString(bchSQL_1, bchSQL_2, "stoitmOrderQty", "null", mySQL_3, True)
                            mdDBInstString(bchSQL_1, bchSQL_2, "stoitmUnitID", unitid, mySQL_3, False)
                            mdDBInstString(bchSQL_1, bchSQL_2, "itmgrpid", grpid, mySQL_3, False)
                            mdDBInstString(bchSQL_1, bchSQL_2, "itmtypeid", typeid, mySQL_3, False)
                            mdDBInstString(bchSQL_1, bchSQL_2, "stoitmMvAvg", dCost, mySQL_3, False)
                            mdDBInstString(bchSQL_1, bchSQL_2, "stoitmCreateDate", "GETDATE()", mySQL_3, True)
                            mdSQLTransInsert(mySQLTran, "TStoItmAcc", bchSQL_1, bchSQL_2)
                        Else
                            mdSQLTransSet(mySQLTran, "TStoItmAcc", mySQL_3, "stoitmid=@stoitmid AND bchid=" & rowBch(ii)("bchid"))
                        End If
                    Next
                Next
            Else
                ' Single-branch mode uses _bchid, and an update matches on stoitmid alone.
                If nStoItmID = 0 Then
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)

                    mdDBInstString(mySQL_1, mySQL_2, "stoitmReOrder", "null", mySQL_3, True)
                    mdDBInstString(mySQL_1, mySQL_2, "stoitmOrderQty", "null", mySQL_3, True)
                    mdDBInstString(mySQL_1, mySQL_2, "stoitmUnitID", unitid, mySQL_3, False)
                    mdDBInstString(mySQL_1, mySQL_2, "itmgrpid", grpid, mySQL_3, False)
                    mdDBInstString(mySQL_1, mySQL_2, "itmtypeid", typeid, mySQL_3, False)
                    mdDBInstString(mySQL_1, mySQL_2, "stoitmMvAvg", dCost, mySQL_3, False)
                    mdDBInstString(mySQL_1, mySQL_2, "stoitmCreateDate", "GETDATE()", mySQL_3, True)
                    mdSQLTransInsert(mySQLTran, "TStoItmAcc", mySQL_1, mySQL_2)
                Else
                    mdSQLTransSet(mySQLTran, "TStoItmAcc", mySQL_3, "stoitmid=@stoitmid")
                End If
            End If
            'Only add new Item call this
            If nStoItmID = 0 Then
                szVal = rowlst1.GetValFromCol("Qty")
                If mdVal(szVal) = 0 Then
                Else
                    mySQLTran &= " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stoadjid,bchid)  " & vbCrLf
                    mySQLTran &= " VALUES (@StoTransid," & mdVal(szVal) & ", " & dCost & " ,@stoitmid,0, 0, 0," & 16 & ",0,GetDate()," & ktnid & ",@docUserNameid,0," & _bchid & " ) " & vbCrLf
                End If
            End If
            mySQLTran &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " Select @stoitmid " & vbCrLf

            ' Progress goes out every 20 rows.
            If ctr Mod 20 = 0 Then AddMsg_CallBack("save row " & ctr)
            Dim myobj As Object
            ' A thrown error is shown and myobj stays Nothing, which lands in the message branch
            ' below.
            Try
                myobj = mdSQLTransEndRet(mySQLTran)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            If TypeOf myobj Is Integer Then

            Else
                AddMsg_CallBack(myobj)
                ' A message beginning "Item Already Exist" is only logged; any other message is
                ' also shown in a box. Both paths move on to the next row.
                If CStr(myobj).StartsWith("Item Already Exist") Then
                    Continue For
                End If
                MsgBox(myobj, MsgBoxStyle.Exclamation)
            End If
        Next

        Dim strSQL As String
        strSQL = ""
        ' With ckDeleteData ticked, TStoItmMvg is emptied and refilled from every TStoItmAcc row;
        ' otherwise only rows of branch gnBchid that are missing from TStoItmMvg are added. This
        ' runs even when the sheet had no data rows.
        If ckDeleteData.Checked Then
            strSQL &= " EXEC('TRUNCATE TABLE TStoItmMvg') ; " & vbCrLf
            strSQL &= " Insert into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) "
            strSQL &= " Select stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty from TStoItmAcc ; " & vbCrLf
        Else
            strSQL &= " Insert into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid,stoitmReOrder,stoitmOrderQty) " & vbCrLf
            strSQL &= " Select TStoItmAcc.stoitmid,TStoItmAcc.stoitmMvAvg,TStoItmAcc.stoitmCostPrice,TStoItmAcc.bchid,TStoItmAcc.stoitmReOrder,TStoItmAcc.stoitmOrderQty " & vbCrLf
            strSQL &= " from TStoItmAcc left join TStoItmMvg on TStoItmAcc.stoitmid=TStoItmMvg.stoitmid and TStoItmAcc.bchid=TStoItmMvg.bchid " & vbCrLf
            strSQL &= " where (TStoItmAcc.bchid = " & gnBchid & " And TStoItmMvg.stoitmid Is null) " & vbCrLf
        End If

        mdDBExecString(strSQL)

    End Sub
    Public Sub SaveMnItem()
        Dim firstItm As CRowItem = Me._lstRow(0)
        Dim rowlst As CRowItem
        Dim nFirstItemID As Integer
        Dim mySQL_1, mySQL_2, mySQL_3, mySQLTran As String
        Dim myObj As Object
        Dim szVal As String
        Dim szVal2 As String = ""
        Dim szOutID As String
        For ctr As Integer = 1 To Me._lstRow.Count - 1
            rowlst = Me._lstRow(ctr)
            Dim ktnid As Integer
            ' The kitchen comes from "department", else "kitchen"; an empty value is passed to
            ' GetKtnID as it is.
            szVal = rowlst.GetValFromCol("department")
            If szVal = "" Then szVal = rowlst.GetValFromCol("kitchen")

            ktnid = GetKtnID(szVal)

            '---------------------- Create TMnItem
            mySQL_1 = "" : mySQL_2 = "" : mySQL_3 = "" : mySQLTran = ""
            mySQLTran &= " declare @mnitmid int " & vbCrLf
            mySQLTran &= " declare @Count int " & vbCrLf
            mySQLTran &= " declare @subid int " & vbCrLf
            mySQLTran &= " declare @maxidOrder int " & vbCrLf
            mySQLTran &= " declare @maxidKtn int " & vbCrLf
            mySQLTran &= " declare @maxidRcp int " & vbCrLf
            mySQLTran &= " declare @sstaccid int " & vbCrLf
            'Name
            szVal = rowlst.GetValFromCol("Name")
            ' The name test uses the Name cell alone, before Name2 is joined to it below.
            If Not _bCanDupName Then
                mySQLTran &= " select @Count=(Select count(*) From TMnItem Where mnitmName=N'" & (mdSQLMkStr(szVal)) & "') " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdTools.mdGetLangString("Global", "ItemAlreadyExist", ""))) & ": " & mdSQLMkStr(szVal) & "' RETURN END " & vbCrLf
            End If
            AddMsg_CallBack(szVal)
            ' The new id is fixed here, before the PLU checks, so the menu-item PLU count can
            ' leave it out.
            mySQLTran &= " select @mnitmid=(ISNULL((Select max(mnitmid) From TMnItem),0)) " & vbCrLf
            mySQLTran &= " select @mnitmid=@mnitmid + 1 " & vbCrLf
            'PLU - Check Dup
            szVal = rowlst.GetValFromCol("PLU").Trim
            If szVal <> "" Then
                szVal2 = szVal
                mySQLTran &= " select @Count=(Select count(*) From TStoItmAcc Where stoitmPLU='" & (mdSQLMkStr(szVal)) & "') " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "SQLPLUAlreadyInUse", ""))) & ": " & mdSQLMkStr(szVal2) & "' RETURN END " & vbCrLf
                mySQLTran &= " select @Count=(Select count(*) From TMnItem Where mnitmPLU='" & mdSQLMkStr(szVal) & "' and mnitmid<>@mnitmid ) " & vbCrLf
                mySQLTran &= " if @Count>0 BEGIN select N'" & (mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "SQLPLUAlreadyInUse", ""))) & ": " & mdSQLMkStr(szVal2) & "' RETURN END " & vbCrLf
            End If
            ' The new item goes to the end of each of the three sort orders.
            mySQLTran &= " select @maxidOrder=(ISNULL((Select max(mnitmSortOrder) From TMnItem),0)) " & vbCrLf
            mySQLTran &= " select @maxidOrder=@maxidOrder + 1 " & vbCrLf
            mySQLTran &= " select @maxidKtn=(ISNULL((Select max(mnitmSortKtn) From TMnItem),0)) " & vbCrLf
            mySQLTran &= " select @maxidKtn=@maxidKtn + 1 " & vbCrLf
            mySQLTran &= " select @maxidRcp=(ISNULL((Select max(mnitmSortRcp) From TMnItem),0)) " & vbCrLf
            mySQLTran &= " select @maxidRcp=@maxidRcp + 1 " & vbCrLf
            mySQLTran &= " select @sstaccid=ISNULL((SELECT TOP 1 sstaccid FROM TSSTAcc WHERE sstaccPercent=6 ORDER BY sstaccid),3) " & vbCrLf

            mySQLTran &= " begin transaction " & vbCrLf
            mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", mySQL_3, True)
            szVal = rowlst.GetValFromCol("Name")
            ' Name2, when present, goes on a second line of the stored name.
            If rowlst.GetValFromCol("Name2") <> "" Then
                szVal &= vbNewLine & rowlst.GetValFromCol("Name2")
            End If
            mdDBInstString(mySQL_1, mySQL_2, "mnitmName", szVal, mySQL_3, False)
            'Rcp Name
            szVal = rowlst.GetValFromCol("Receipt Name 2")
            If szVal <> "" Then
                szVal = rowlst.GetValFromCol("Receipt Name") & vbNewLine & szVal
            Else
                szVal = rowlst.GetValFromCol("Receipt Name")
            End If
            mdDBInstString(mySQL_1, mySQL_2, "mnitmRcpName", szVal, mySQL_3, False)
            szVal = rowlst.GetValFromCol("PLU")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmPLU", szVal, mySQL_3, False)
            szVal = rowlst.GetValFromCol("Commission")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmCommission", mdUtil.mdVal(szVal), mySQL_3, False)
            szVal = rowlst.GetValFromCol("Commission Type")
            If szVal.Trim() = "%" Then
                mdDBInstString(mySQL_1, mySQL_2, "mnitmTypeCommissionPercent", 1, mySQL_3, False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "mnitmTypeCommissionPercent", 0, mySQL_3, False)
            End If

            ' A blank Active cell means active. Otherwise a numeric value of 0 gives inactive and
            ' any other number active, so "0" is inactive and "1" or "2" active.
            szVal = rowlst.GetValFromCol("Active")
            If szVal = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "mnitmActive", True, mySQL_3, False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "mnitmActive", CBool(If(mdUtil.mdVal(szVal) = 0, 0, 1)), mySQL_3, False)
            End If
            mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, mySQL_3, False)
            szVal = rowlst.GetValFromCol("Kitchen Name")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmKtnName", szVal, mySQL_3, False)
            ' Optional numeric columns; a missing column reaches mdVal as an empty string.
            szVal = rowlst.GetValFromCol("mnitmKtnRcpSplit")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmKtnRcpSplit", mdVal(szVal), mySQL_3, False)

            mdDBInstString(mySQL_1, mySQL_2, "mnitmSortOrder", "@maxidOrder", mySQL_3, True)
            mdDBInstString(mySQL_1, mySQL_2, "mnitmSortKtn", "@maxidKtn", mySQL_3, True)
            mdDBInstString(mySQL_1, mySQL_2, "mnitmSortRcp", "@maxidRcp", mySQL_3, True)

            szVal = rowlst.GetValFromCol("mnitmHide")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmHide", mdUtil.mdVal(szVal), mySQL_3, False)
            szVal = rowlst.GetValFromCol("itemcolor")
            If szVal = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "mnitmBackColor", 0, mySQL_3, False)
                mdDBInstString(mySQL_1, mySQL_2, "mnitmForeColor", 0, mySQL_3, False)
            Else
                mdDBInstString(mySQL_1, mySQL_2, "mnitmBackColor", gaBackColor(mdUtil.mdVal(szVal)), mySQL_3, False)
                mdDBInstString(mySQL_1, mySQL_2, "mnitmForeColor", gaForeColor(mdUtil.mdVal(szVal)), mySQL_3, False)
            End If
            Dim gstaccid As Integer
            ' A blank supply GST code stores gstaccid 1; otherwise the supply code is looked up,
            ' giving 0 when it is unknown.
            szVal = rowlst.GetValFromCol("supply gst code")
            If szVal = "" Then
                mdDBInstString(mySQL_1, mySQL_2, "gstaccid", 1, mySQL_3, False)
            Else
                gstaccid = Me.GetGSTAccID(szVal, False)
                mdDBInstString(mySQL_1, mySQL_2, "gstaccid", gstaccid, mySQL_3, False)
            End If
            mdDBInstString(mySQL_1, mySQL_2, "sstaccid", "@sstaccid", mySQL_3, True)
            szVal = rowlst.GetValFromCol("mnitmStyle")
            mdDBInstString(mySQL_1, mySQL_2, "mnitmStyle", mdUtil.mdVal(szVal), mySQL_3, False)

            If gnBchid = 9999 Then
                For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                    If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                    Dim rowBch As DataRow()
                    rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                    For ii As Integer = 0 To rowBch.Length - 1
                        Dim bchSQL_1, bchSQL_2 As String
                        bchSQL_1 = mySQL_1
                        bchSQL_2 = mySQL_2
                        mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                        mdSQLTransInsert(mySQLTran, "TMnItem", bchSQL_1, bchSQL_2)
                    Next
                Next
            Else
                mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                mdSQLTransInsert(mySQLTran, "TMnItem", mySQL_1, mySQL_2)
            End If
            '---------------------- End Create TMnItem
            '---------------------- Create TMapItmCat
            Dim catid As Integer
            szVal = rowlst.GetValFromCol("category")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("catcolor"), 0)
                Dim szSub As String = rowlst.GetValFromCol("category_sub")
                If szSub = "" Then
                    mySQL_1 = "" : mySQL_2 = ""
                    mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                    mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                    If gnBchid = 9999 Then
                        For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                            Dim rowBch As DataRow()
                            rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                            For ii As Integer = 0 To rowBch.Length - 1
                                Dim bchSQL_1, bchSQL_2 As String
                                bchSQL_1 = mySQL_1
                                bchSQL_2 = mySQL_2
                                mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                                mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                            Next
                        Next
                    Else
                        mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                        mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                    End If

                End If
            End If

            ' If category is blank, catid is still 0 here, so category_sub becomes a top-level
            ' category.
            szVal = rowlst.GetValFromCol("category_sub")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("catcolor"), catid)
                Dim szSub1 As String = rowlst.GetValFromCol("category_sub1")
                If szSub1 = "" Then
                    mySQL_1 = "" : mySQL_2 = ""
                    mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                    mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                    If gnBchid = 9999 Then
                        For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                            Dim rowBch As DataRow()
                            rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                            For ii As Integer = 0 To rowBch.Length - 1
                                Dim bchSQL_1, bchSQL_2 As String
                                bchSQL_1 = mySQL_1
                                bchSQL_2 = mySQL_2
                                mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                                mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                            Next
                        Next
                    Else
                        mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                        mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                    End If
                End If
            End If

            szVal = rowlst.GetValFromCol("category_sub1")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("catcolor"), catid)
                Dim szSub2 As String = rowlst.GetValFromCol("category_sub2")
                If szSub2 = "" Then
                    mySQL_1 = "" : mySQL_2 = ""
                    mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                    mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                    If gnBchid = 9999 Then
                        For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                            Dim rowBch As DataRow()
                            rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                            For ii As Integer = 0 To rowBch.Length - 1
                                Dim bchSQL_1, bchSQL_2 As String
                                bchSQL_1 = mySQL_1
                                bchSQL_2 = mySQL_2
                                mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                                mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                            Next
                        Next
                    Else
                        mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                        mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                    End If
                End If
            End If
            szVal = rowlst.GetValFromCol("category_sub2")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("catcolor"), catid)
                Dim szSub3 As String = rowlst.GetValFromCol("category_sub3")
                If szSub3 = "" Then
                    mySQL_1 = "" : mySQL_2 = ""
                    mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                    mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                    If gnBchid = 9999 Then
                        For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                            If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                            Dim rowBch As DataRow()
                            rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                            For ii As Integer = 0 To rowBch.Length - 1
                                Dim bchSQL_1, bchSQL_2 As String
                                bchSQL_1 = mySQL_1
                                bchSQL_2 = mySQL_2
                                mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                                mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                            Next
                        Next
                    Else
                        mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                        mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                    End If
                End If
            End If

            szVal = rowlst.GetValFromCol("category_sub3")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("catcolor"), catid)
                mySQL_1 = "" : mySQL_2 = ""
                mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                If gnBchid = 9999 Then
                    For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                        Dim rowBch As DataRow()
                        rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                        For ii As Integer = 0 To rowBch.Length - 1
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                            mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                        Next
                    Next
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                    mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                End If

            End If
            ' category1 and category2 are separate top-level categories with their own colour
            ' columns, and each is linked whenever it is filled, so one item can sit in up to
            ' three category trees.
            szVal = rowlst.GetValFromCol("category1")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("cat1color"), 0)
                mySQL_1 = "" : mySQL_2 = ""
                mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                If gnBchid = 9999 Then
                    For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                        Dim rowBch As DataRow()
                        rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                        For ii As Integer = 0 To rowBch.Length - 1
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                            mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                        Next
                    Next
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                    mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                End If

            End If

            szVal = rowlst.GetValFromCol("category2")
            If szVal <> "" Then
                catid = GetCatID(szVal, ktnid, rowlst.GetValFromCol("cat2color"), 0)
                mySQL_1 = "" : mySQL_2 = ""
                mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                mdDBInstString(mySQL_1, mySQL_2, "mncatid", catid, "|", False)
                mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)

                If gnBchid = 9999 Then
                    For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                        Dim rowBch As DataRow()
                        rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                        For ii As Integer = 0 To rowBch.Length - 1
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii)("bchid"), "|", False)
                            mdSQLTransInsert(mySQLTran, "TMapItmCat", bchSQL_1, bchSQL_2)
                        Next
                    Next
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                    mdSQLTransInsert(mySQLTran, "TMapItmCat", mySQL_1, mySQL_2)
                End If

            End If

            ' One TMapItmPrice row per non-empty price cell. "#CAL#" headers hold "rate[,base]":
            ' "2.5,10" stores rate 2.5, base 10, the mapItmPriceUnit value, type 1 and default
            ' True. "#CUS#" stores type 2 and default True. Any other header is a price level
            ' found or created with GetPriceID for this kitchen, storing the cell as the price,
            ' the "!!" mark as the default flag, type 0 and rate 1.
            Dim bNewPriceForPrint As Boolean = False
            For ii As Integer = 0 To rowlst.GetPricePropCount("price") - 1
                mySQL_1 = "" : mySQL_2 = ""
                mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)
                mdDBInstString(mySQL_1, mySQL_2, "ktnid", ktnid, "|", False)
                Dim bDefault As Boolean
                szOutID = ""
                szVal = ""
                rowlst.GetPriceVal("price", ii, szOutID, szVal, bDefault)
                If Not bNewPriceForPrint Then
                    bNewPriceForPrint = bDefault
                End If

                If szOutID = "#CAL#" Then
                    bNewPriceForPrint = True

                    Dim szArr() As String
                    szArr = szVal.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                    Dim szLimitAmount As String = ""
                    szVal = szArr(0)
                    If szArr.Length = 2 Then szLimitAmount = szArr(1)
                    szVal2 = rowlst.GetValFromCol("mapItmPriceUnit")
                    mdDBInstString(mySQL_1, mySQL_2, "mnPriceid", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPricePrice", "0", "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceDefault", True, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceCatName", "-", "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceType", 1, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceRate", mdUtil.mdVal(szVal), "|", False)

                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceBase", mdUtil.mdVal(szLimitAmount), "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceUnit", szVal2, "|", False)
                ElseIf szOutID = "#CUS#" Then
                    mdDBInstString(mySQL_1, mySQL_2, "mnPriceid", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPricePrice", "0", "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceDefault", True, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceCatName", "-", "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceType", 2, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceRate", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceBase", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceUnit", "", "|", False)
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "mnPriceid", GetPriceID(szOutID, ktnid), "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPricePrice", mdUtil.mdVal(szVal), "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceDefault", bDefault, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceCatName", szOutID, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceType", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceRate", 1, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceBase", 0, "|", False)
                    mdDBInstString(mySQL_1, mySQL_2, "mapItmPriceUnit", "", "|", False)
                End If

                If gnBchid = 9999 Then
                    For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                        Dim rowBch As DataRow()
                        rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                        For ii2 As Integer = 0 To rowBch.Length - 1
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii2)("bchid"), "|", False)
                            mdSQLTransInsert(mySQLTran, "TMapItmPrice", bchSQL_1, bchSQL_2)
                        Next
                    Next
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                    mdSQLTransInsert(mySQLTran, "TMapItmPrice", mySQL_1, mySQL_2)
                End If
            Next
            'Add Prop
            Dim nPropID As Integer = 0
            For ii As Integer = 0 To rowlst.GetPricePropCount("prop") - 1
                mySQL_1 = "" : mySQL_2 = ""
                mdDBInstString(mySQL_1, mySQL_2, "mnitmid", "@mnitmid", "|", True)

                rowlst.GetPropVal("prop", ii, szOutID, szVal)

                nPropID = Me.GetPropID(szOutID)
                mdDBInstString(mySQL_1, mySQL_2, "mnpropid", nPropID, "|", False)

                If gnBchid = 9999 Then
                    For i As Integer = 0 To lstGrpEdit.ItemCount - 1
                        If lstGrpEdit.GetItemChecked(i) = False Then Continue For
                        Dim rowBch As DataRow()
                        rowBch = _dtGrpEdit.Select("bchinfoGroupEditName='" & mdSQLMkStr(lstGrpEdit.GetItemText(i)) & "'")
                        For ii2 As Integer = 0 To rowBch.Length - 1
                            Dim bchSQL_1, bchSQL_2 As String
                            bchSQL_1 = mySQL_1
                            bchSQL_2 = mySQL_2
                            mdDBInstString(bchSQL_1, bchSQL_2, "bchid", rowBch(ii2)("bchid"), "|", False)
                            ' The IF NOT EXISTS guard matters when two prop headers resolve to the
                            ' same id, which GetPropID does for headers that share a name but
                            ' differ in their price or colour parts.
                            mySQLTran += " IF NOT EXISTS (SELECT * FROM TMapItmProp WHERE mnitmid=@mnitmid AND mnpropid=" & nPropID & " AND bchid=" & rowBch(ii2)("bchid") & ") BEGIN " & vbNewLine
                            mdSQLTransInsert(mySQLTran, "TMapItmProp", bchSQL_1, bchSQL_2)
                            mySQLTran &= " END " & vbCrLf
                        Next
                    Next
                Else
                    mdDBInstString(mySQL_1, mySQL_2, "bchid", _bchid, mySQL_3, False)
                    ' The single-branch guard matches on item and property only, not on bchid.
                    mySQLTran += " IF NOT EXISTS (SELECT * FROM TMapItmProp WHERE mnitmid=@mnitmid AND mnpropid=" & nPropID & ") BEGIN " & vbNewLine
                    mdSQLTransInsert(mySQLTran, "TMapItmProp", mySQL_1, mySQL_2)
                    mySQLTran &= " END " & vbCrLf
                End If

            Next
            mySQLTran &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
            mySQLTran &= " COMMIT TRANSACTION " & vbCrLf
            mySQLTran &= " Select @mnitmid " & vbCrLf
            ' The result is handled as in SaveStoItem, but here no Try surrounds the call.
            myObj = mdSQLTransEndRet(mySQLTran)
            If TypeOf myObj Is Integer Then

            Else
                AddMsg_CallBack(myObj)
                If CStr(myObj).StartsWith("Item Already Exist") Then
                    Continue For
                End If
                MsgBox(myObj, MsgBoxStyle.Exclamation)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Opens the workbook read-only in a new Excel instance and returns the sheet names in workbook
    ''' order. The Finally closes the workbook and quits Excel even when opening or reading throws,
    ''' and the error then propagates to DoWork.
    ''' </summary>
    Public Function GetAllWorkSheetName(szFileName As String) As String()
        Dim oXL As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim bSucc As Boolean = True
        Dim oWB As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim nCount As Integer
        Dim szStr As String
        Dim szSheetName() As String

        oXL = New Microsoft.Office.Interop.Excel.Application()
        Try
        oWB = oXL.Workbooks.Open(szFileName, , True, , , , , , , False) 'File path, Missings, Read only True/False
        ReDim szSheetName(oWB.Worksheets.Count - 1)
        For i As Integer = 0 To oWB.Worksheets.Count - 1
            szStr = CType(oWB.Worksheets(i + 1), Microsoft.Office.Interop.Excel.Worksheet).Name
            szSheetName(i) = szStr
        Next
        Finally
            If oWB IsNot Nothing Then oWB.Close()
            oXL.Quit()
        End Try
        Return szSheetName
    End Function
    ''' <summary>
    ''' Reads one sheet into _lstRow. Cell A1 decides the layout: a menu marker leads to a header
    ''' split into field, price and property sections, and a stock marker leads to a plain list of
    ''' fields. Row 1 becomes the header CRowItem at index 0, and each later row with text in column
    ''' B becomes a data CRowItem. Problems set bSucc, and the end of the method turns them into the
    ''' user's choice to continue or cancel. Excel is opened and quit around every call.
    ''' </summary>
    Public Function ImportExcelSheet(szFileName As String, szSheet As String) As Boolean
        Dim oXL As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim bSucc As Boolean = True
        Dim nCount As Integer
        Dim bStart As Boolean = False
        Dim oWB As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim oSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim szStr As String
        oXL = New Microsoft.Office.Interop.Excel.Application()
        Try
        oWB = oXL.Workbooks.Open(szFileName, , True, , , , , , , False) 'File path, Missings, Read only True/False
        oSheet = oWB.Worksheets(szSheet)
        Dim rowlst As CRowItem
        rowlst = New CRowItem
        ' Cell values are assigned to a String, so numbers come through in text form; a blank A1
        ' is Nothing and fails the sheet.
        szStr = oSheet.Cells(1, 1).Value
        If szStr Is Nothing Then
            bSucc = False
        ElseIf szStr.Trim() = "##FNB##" And _ImportType <> enumImportType.Stock Or szStr.Trim() = "##" And _ImportType = enumImportType.Catering Then
            _bStore = False
            bStart = True
            ' Markers split the header. A1 counts as the first, so cells after it are fields,
            ' cells after the second marker are prices, cells after the third are properties, and
            ' the fourth marker ends the header. Example: A "##FNB##", B "Name", C "Receipt Name",
            ' D "##", E "Normal !!", F "##", G "Less Sugar<0><1>", H "##" gives fields B and C,
            ' price E, property G, _nLastCol 7 and skipped columns 1, 4, 6 and 8.
            For i As Integer = 1 To 2000
                szStr = oSheet.Cells(1, i).Value
                If szStr Is Nothing OrElse szStr.Trim.Length = 0 Then
                    _lstEmptyCol.Add(i)
                Else
                    szStr = szStr.Trim
                    If szStr = "##" Or szStr = "##FNB##" Then
                        nCount = nCount + 1
                        _lstEmptyCol.Add(i)
                        If nCount = 4 Then
                            _nLastCol = i - 1
                            Exit For
                        End If
                    Else
                        Dim objItm As CItem
                        objItm = New CItem
                        objItm.nCol = i
                        objItm.nRow = 1
                        If nCount = 1 Then
                            objItm.szType = szStr
                            objItm.szKey = szStr
                            objItm.szVal = szStr
                        ElseIf nCount = 2 Then
                            objItm.szType = "price"
                            objItm.szKey = szStr
                            objItm.szVal = szStr
                        ElseIf nCount = 3 Then
                            objItm.szType = "prop"
                            objItm.szKey = szStr
                            objItm.szVal = szStr
                            ' Each property header is parsed now, and the property is created if
                            ' needed, so a malformed header stops the sheet before any row is
                            ' read.
                            If GetPropID(szStr) = 0 Then
                                AddMsg_CallBack("IMPORT - STOP")
                                bSucc = False
                                GoTo CloseWorkbook
                            End If
                        ElseIf nCount = 4 Then

                        End If
                        rowlst.lstItem.Add(objItm)
                    End If
                End If
            Next
            ' Fewer than four markers within 2000 columns fails the sheet.
            If nCount <> 4 Then
                AddMsg_CallBack("Invalid import format : make sure have 3 ##")
                bSucc = False
            Else
                'First row is template that user keep in col type
                _lstRow.Add(rowlst)
                Dim firstItem As CRowItem = rowlst
                rowlst = New CRowItem
                ' Data rows start at row 2, and every 100th row number is logged.
                For i As Integer = 2 To Me._nMaxRowImport
                    If i Mod 100 = 0 Then AddMsg_CallBack("Row no: " & i)
                    szStr = oSheet.Cells(i, 1).Value()
                    ' Only menu sheets honour "rem" in column A, and only as the exact lowercase
                    ' text; such rows are skipped.
                    If szStr IsNot Nothing AndAlso szStr = "rem" Then Continue For
                    szStr = oSheet.Cells(i, 2).Value()
                    ' Column B decides the row: blank skips it, "##" ends the sheet, and anything
                    ' else reads columns 2 to _nLastCol, minus the skipped ones.
                    If szStr Is Nothing OrElse szStr.Trim.Length = 0 Then

                    ElseIf szStr = "##" Then
                        Exit For
                    Else
                        For iCol As Integer = 2 To _nLastCol
                            If _lstEmptyCol.Contains(iCol) Then
                                Continue For
                            End If
                            szStr = oSheet.Cells(i, iCol).Value()
                            If szStr Is Nothing Then
                                szStr = ""
                            Else
                                szStr = szStr.Trim
                            End If

                            Dim objItm As CItem
                            objItm = New CItem
                            Dim szColKey As String
                            ' The header row tells how this column is read; price and prop cells
                            ' take the header text as their key so that GetPriceVal and GetPropVal
                            ' can return it.
                            szColKey = firstItem.GetTypeFromCol(iCol)
                            objItm.nCol = iCol
                            objItm.nRow = i
                            If szColKey = "price" OrElse szColKey = "prop" Then

                            Else
                                If (szColKey = "Receipt Name 2" Or _
                                    szColKey = "Receipt Name" Or _
                                    szColKey = "Name") AndAlso _
                                    szStr <> "" Then
                                    ' Runs of spaces are shortened in two passes, so four spaces
                                    ' become one: "A    B" gives "A  B", then "A B". Too-long
                                    ' names are only logged here; VerifyMnItem later fails rows
                                    ' whose combined receipt name is too long.
                                    szStr = szStr.Replace("   ", " ")
                                    szStr = szStr.Replace("  ", " ")
                                    If szStr.Length > _nMaxRcpName Then
                                        AddMsg_CallBack("ERROR LENGHT - " & szStr)
                                    End If
                                End If

                                If szColKey = "Kitchen Name" AndAlso _
                                    szStr <> "" Then
                                    szStr = szStr.Replace("   ", " ")
                                    szStr = szStr.Replace("  ", " ")
                                    If szStr.Length > _nMaxKtnName Then
                                        AddMsg_CallBack("ERROR LENGHT - " & szStr)
                                    End If
                                End If
                                ' A blank Name or Receipt Name fails the sheet, but reading
                                ' continues so that later problems are logged too.
                                If (szColKey = "Receipt Name" Or szColKey = "Name") AndAlso szStr.Length = 0 Then
                                    AddMsg_CallBack("ERROR NAME - " & szColKey)
                                    bSucc = False
                                End If

                                objItm.szType = szColKey
                                objItm.szKey = szColKey
                                objItm.szVal = szStr
                            End If
                            If szColKey = "price" Then
                                objItm.szType = "price"
                                objItm.szKey = firstItem.GetKeyFromCol(iCol)
                                objItm.szVal = szStr
                            ElseIf szColKey = "prop" Then
                                objItm.szType = "prop"
                                objItm.szKey = firstItem.GetKeyFromCol(iCol)
                                objItm.szVal = szStr
                            End If
                            rowlst.lstItem.Add(objItm)
                        Next
                        _lstRow.Add(rowlst)
                        rowlst = New CRowItem
                    End If
                Next
            End If
        ElseIf szStr.Trim() = "##STO##" And _ImportType <> enumImportType.Catering Or szStr.Trim() = "##" And _ImportType = enumImportType.Stock Then
            ' Stock headers have no sections: every non-empty cell up to the first "##" is a
            ' field, and a "##STO##" in A1 is itself kept as a field item.
            _bStore = True
            bStart = True
            For i As Integer = 1 To 2000
                szStr = oSheet.Cells(1, i).Value
                If szStr Is Nothing OrElse szStr.Trim.Length = 0 Then
                    _lstEmptyCol.Add(i)
                Else
                    szStr = szStr.Trim
                    If szStr = "##" Then
                        _nLastCol = i - 1
                        Exit For
                    End If
                    Dim objItm As CItem
                    objItm = New CItem
                    objItm.nCol = i
                    objItm.nRow = 1
                    objItm.szType = szStr
                    objItm.szKey = szStr
                    objItm.szVal = szStr
                    rowlst.lstItem.Add(objItm)
                End If
            Next
            _lstRow.Add(rowlst)
            Dim firstItem As CRowItem = rowlst
            rowlst = New CRowItem
            For i As Integer = 2 To Me._nMaxRowImport
                If i Mod 100 = 0 Then AddMsg_CallBack("Row no: " & i)
                ' Stock sheets have no "rem" rows; column B alone decides, as in the menu branch.
                szStr = oSheet.Cells(i, 2).Value()
                If szStr Is Nothing OrElse szStr.Trim.Length = 0 Then

                ElseIf szStr = "##" Then
                    Exit For
                Else
                    For iCol As Integer = 2 To _nLastCol
                        If _lstEmptyCol.Contains(iCol) Then
                            Continue For
                        End If
                        szStr = oSheet.Cells(i, iCol).Value()
                        If szStr Is Nothing Then
                            szStr = ""
                        Else
                            szStr = szStr.Trim
                        End If

                        Dim objItm As CItem
                        objItm = New CItem
                        Dim szColKey As String
                        szColKey = firstItem.GetTypeFromCol(iCol)
                        objItm.nCol = iCol
                        objItm.nRow = i
                        ' Kitchen Name is checked against _nMaxRcpName here and is required, along
                        ' with Name and Receipt Name.
                        If (szColKey = "Receipt Name 2" Or _
                            szColKey = "Receipt Name" Or _
                            szColKey = "Name" Or _
                            szColKey = "Kitchen Name") AndAlso _
                            szStr <> "" Then
                            szStr = szStr.Replace("   ", " ")
                            szStr = szStr.Replace("  ", " ")
                            If szStr.Length > _nMaxRcpName Then
                                AddMsg_CallBack("ERROR LENGHT - " & szStr)
                            End If
                        End If

                        If (szColKey = "Receipt Name" Or szColKey = "Name" Or szColKey = "Kitchen Name") AndAlso szStr.Length = 0 Then
                            AddMsg_CallBack("ERROR NAME - " & szColKey)
                            bSucc = False
                        End If

                        objItm.szType = szColKey
                        objItm.szKey = szColKey
                        objItm.szVal = szStr
                        rowlst.lstItem.Add(objItm)
                    Next
                    _lstRow.Add(rowlst)
                    rowlst = New CRowItem
                End If
            Next
        Else
            AddMsg_CallBack("Error: No ##Stock## or ##FNB## Header")
            bSucc = False
        End If
' The GoTo for a bad property header lands here, inside the Try, so the Finally still closes the
' workbook.
CloseWorkbook:
        Finally
            If oWB IsNot Nothing Then oWB.Close()
            oXL.Quit()
        End Try
        ' On failure the user chooses: OK drops this sheet's rows and returns True so DoWork
        ' moves to the next sheet, and Cancel returns False so the loop stops. On success the
        ' result is bStart.
        If bSucc = False Then
            If MsgBox(mdTools.mdGetLangString("Global", "DoYouWantToContinueToNextSheet", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                ClrBuffer()
                bSucc = True
            Else

            End If
        Else
            bSucc = bStart
        End If

        Return bSucc
    End Function
    ''' <summary>
    ''' Sets the stop flag that DoWork reads between sheets and after saving; the button stays
    ''' disabled until RunWorkerCompleted turns it back on.
    ''' </summary>
    Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bError.Click
        bError.Enabled = False
        _bStop = True
    End Sub
    ''' <summary>
    ''' Applies the UI culture, reads the optional name-length limit, then runs the SQL_UPDATE_REQ
    ''' query formatted with 1000 or 1437 depending on gnBchid. The form stays open only when that
    ''' query succeeds and its first value is 0; otherwise the application exits. In multi-branch
    ''' mode it then loads the branch groups.
    ''' </summary>
    Private Sub dlgImportMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgImportMenu))
        _nMaxRcpName = mdRegistry.mdRegGetLocalMachineString("ItemNameLen", _nMaxRcpName)
        Dim dt As New DataTable
        Dim szStr As String
        Dim bExit As Boolean = False
        Dim rs As Boolean
        If gnBchid = 9999 Then
            szStr = String.Format(My.Resources.SQL_UPDATE_REQ, 1000)
        Else
            szStr = String.Format(My.Resources.SQL_UPDATE_REQ, 1437)
        End If
        rs = mdSQLFillData(szStr, dt, Nothing)
        If Not rs Then
            bExit = True
        End If
        If bExit OrElse dt.Rows.Count = 0 Then
            bExit = True
        ElseIf dt(0)(0) = 0 Then
        Else
            MsgBox(mdTools.mdGetLangString("Global", "VersionNotMatchPleaseUpdatedVersionFirst", ""), MsgBoxStyle.Exclamation)
            bExit = True
        End If
        If bExit Then
            ' Application.Exit returns to this handler, so the handler returns right after it.
            Application.Exit()
            Return
        End If

        '----------- Bch Group Edit --------
        If gnBchid = 9999 Then
            Dim dsInfo As DataSet
            Dim x As String
            ' Two result sets: every branch row under gnBchid, with bchinfoid renamed to bchid,
            ' and the distinct group names that fill lstGrpEdit.
            szStr = " SELECT bchinfoid as bchid, bchinfoGroupEditName from TBchInfo WHERE bchid=" & gnBchid & " ORDER BY bchinfoid desc; "
            szStr &= " SELECT DISTINCT bchinfoGroupEditName from TBchInfo WHERE bchid=" & gnBchid & " ORDER BY bchinfoGroupEditName; "
            dsInfo = New DataSet
            mdSQLFillData(szStr, dsInfo, Nothing)
            _dtGrpEdit = dsInfo.Tables(0).Copy
            For i As Integer = 0 To dsInfo.Tables(1).Rows.Count - 1
                x = dsInfo.Tables(1)(i)("bchinfoGroupEditName")
                ' Groups named "HQ" or "ALL" start ticked; the rest start unticked.
                If x = "HQ" OrElse x = "ALL" Then
                    lstGrpEdit.Items.Add(x, CheckState.Checked, False)
                Else
                    lstGrpEdit.Items.Add(x, False)
                End If
            Next
            ' With one group or none, the group list panel is hidden; single-branch mode hides it
            ' as well.
            If dsInfo.Tables(1).Rows.Count > 1 Then
                _bIsMultiGroup = True
            Else
                SplitContainer1.Panel1Collapsed = True
            End If
        Else
            SplitContainer1.Panel1Collapsed = True
        End If
    End Sub
End Class
