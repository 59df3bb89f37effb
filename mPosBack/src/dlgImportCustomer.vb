' Imports customer records from the sheets of an .xlsx workbook into the TCst table, doing the
' work on BackgroundWorker1 so the dialog stays responsive. btBrowser_Click picks the file and
' starts the worker. DoWork lists the sheets with GetAllWorkSheetName, then for each sheet loads
' rows into _lstRow with ImportExcelSheet, checks them with VerifyCustomer, and writes them with
' SaveCustomer or EditCustomer depending on _ImportType. ClrBuffer empties the shared row state
' between sheets. Progress text reaches the UI through AddMsg_CallBack, and _bStop, set by the
' stop button, ends the sheet loop at its next check.
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports Newtonsoft
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Public Class dlgImportCustomer
    ''' <summary>
    ''' Index 0 holds the header row built from sheet row 1, and entries from index 1 on are data
    ''' rows, so the verify and save loops start at 1.
    ''' </summary>
    Private _lstRow As New List(Of CRowItem)
    ''' <summary>
    ''' Sheet column numbers, counted from 1, whose header cell is blank; ImportExcelSheet reads no
    ''' data cells from these columns.
    ''' </summary>
    Private _lstEmptyCol As New List(Of Integer)
    ''' <summary>
    ''' Last column before the "##" header marker. ClrBuffer resets it to 0, and it stays 0 when no
    ''' marker appears within 2000 columns, in which case no data cells are read.
    ''' </summary>
    Private _nLastCol As Integer
    Private _szFileName As String
    Private _szWorkSheet As String
    ''' <summary>
    ''' Written by the stop button on the UI thread and read by the worker only between its
    ''' per-sheet steps.
    ''' </summary>
    Private _bStop As Boolean
    ''' <summary>
    ''' Snapshot of ckCanDupName, taken on the UI thread before the worker starts.
    ''' </summary>
    Private _bCanDupName As Boolean = False
    ''' <summary>
    ''' Signature used by AddMsg_CallBack to re-invoke itself on the UI thread.
    ''' </summary>
    Private Delegate Sub DoStuffDelegate(ByVal data As String)

    ''' <summary>
    ''' Default passed to the ItemNameLen registry read when the dialog loads.
    ''' </summary>
    Private _nMaxRcpName As Integer = 249
    ''' <summary>
    ''' Highest sheet row the data loop in ImportExcelSheet reads; anything below it is ignored.
    ''' </summary>
    Private _nMaxRowImport As Integer = 100000
    Public Enum enumImportType
        Non
        AddCustomer
        EditInfo
    End Enum
    Private _nCodeNumLen As Integer
    Private _nCodeNum As Integer
    Private _szPrefixCodeNum As String
    ''' <summary>
    ''' DoWork calls SaveCustomer for AddCustomer and EditCustomer for any other value, Non
    ''' included, and VerifyCustomer skips its checks only for EditInfo.
    ''' </summary>
    Public _ImportType As enumImportType = enumImportType.AddCustomer
    ''' <summary>
    ''' Taken from gnBchid when the dialog is created. It scopes the max(cstid) lookup for new ids
    ''' and is stored as bchid on inserted rows.
    ''' </summary>
    Private _bchid As Integer = gnBchid
    Private _dtGrpEdit As DataTable
    ''' <summary>
    ''' One sheet cell: its position, the header text of its column used as both type and key, and
    ''' its trimmed value.
    ''' </summary>
    Private Class CItem
        Public nRow As Integer
        Public nCol As Integer
        Public szType As String
        Public szKey As String
        Public szVal As String
    End Class
    ''' <summary>
    ''' One sheet row held as a list of cells. Every lookup is a linear scan where the first match
    ''' wins, and a missing key gives an empty string or False rather than an error.
    ''' </summary>
    Private Class CRowItem
        Public lstItem As New List(Of CItem)
        ''' <summary>
        ''' Used on the header row to name a data column; returns "" when no cell sits in that
        ''' column.
        ''' </summary>
        Public Function GetTypeFromCol(ByVal nIndex As Integer) As String
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).nCol = nIndex Then
                    Return lstItem(i).szType
                End If
            Next
            Return ""
        End Function
        Public Function GetKeyFromCol(ByVal nIndex As Integer) As String
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).nCol = nIndex Then
                    Return lstItem(i).szKey
                End If
            Next
            Return ""

        End Function
        ''' <summary>
        ''' Matches keys without regard to case and updates the first match. Otherwise it appends a
        ''' cell with row and column -1, so a later GetValFromCol finds the value even though it
        ''' came from no sheet column.
        ''' </summary>
        Public Sub SetValFromCol(ByVal szKey As String, ByVal szVal As String)
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).szKey.ToLower = szKey.ToLower Then
                    lstItem(i).szVal = szVal
                    Exit Sub
                End If
            Next
            Dim cItem As New dlgImportCustomer.CItem
            cItem.nRow = -1
            cItem.nCol = -1
            cItem.szKey = szKey
            cItem.szVal = szVal
            cItem.szType = ""
            lstItem.Add(cItem)

        End Sub
        ''' <summary>
        ''' Needs at least one cell; on an empty row lstItem(0) raises ArgumentOutOfRangeException.
        ''' </summary>
        Public Function GetRowindex() As Integer
            Return lstItem(0).nRow
        End Function
        ''' <summary>
        ''' Looks a value up by key, ignoring case. After the loop, every path returns an empty
        ''' string, so an absent column reads as empty whatever its key.
        ''' </summary>
        Public Function GetValFromCol(ByVal szKey As String) As String
            ' This is an exact, case-sensitive comparison and happens before the lookup, so a
            ' "commission" column in the sheet is never read.
            If szKey = "commission" Then
                Return "0"
            End If
            For i As Integer = 0 To lstItem.Count - 1
                If lstItem(i).szKey.ToLower = szKey.ToLower Then
                    Return lstItem(i).szVal
                End If
            Next
            If szKey = "Receipt Name 2" Then
                Return ""
            End If
            If szKey.StartsWith("itemcolor") Then
                Return ""
            End If
            If szKey.StartsWith("catcolor") Then
                Return ""
            End If
            If szKey.StartsWith("cat1color") Then
                Return ""
            End If
            If szKey.StartsWith("cat2color") Then
                Return ""
            End If
            If szKey.StartsWith("category_sub1") Then
                Return ""
            End If
            If szKey.StartsWith("category_sub2") Then
                Return ""
            End If
            If szKey.StartsWith("category_sub3") Then
                Return ""
            End If
            If szKey.StartsWith("category_sub") Then
                Return ""
            End If
            If szKey.StartsWith("barcode") Then
                Return ""
            End If
            If szKey.StartsWith("Active") Then
                Return ""
            End If
            If szKey.StartsWith("Supplier") Then
                Return ""
            End If


            If szKey.StartsWith("sprCmpRegNo") Then
                Return ""
            End If
            If szKey.StartsWith("sprGSTNo") Then
                Return ""
            End If
            If szKey.StartsWith("sprInvAddr1") Then
                Return ""
            End If
            If szKey.StartsWith("sprInvAddr2") Then
                Return ""
            End If
            If szKey.StartsWith("sprInvAddr3") Then
                Return ""
            End If
            If szKey.StartsWith("sprInvAddr4") Then
                Return ""
            End If
            If szKey.StartsWith("sprInvAddr5") Then
                Return ""
            End If
            If szKey.StartsWith("sprTel") Then
                Return ""
            End If
            If szKey.StartsWith("sprFax") Then
                Return ""
            End If
            If szKey.StartsWith("sprEmail") Then
                Return ""
            End If
            If szKey.StartsWith("supply gst code") Then
                Return ""
            End If
            If szKey.StartsWith("purchase gst code") Then
                Return ""
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Counts only cells of the given type that have a non-empty value, and picks the nIndex-th
        ''' of them, counting from 0. A match found at list position 0 is treated the same as no
        ''' match, because 0 is also the not-found value.
        ''' </summary>
        Public Function GetPriceVal(ByVal szType As String, ByVal nIndex As Integer, ByRef szKey As String, ByRef szVal As String, ByRef bDefault As Boolean) As Boolean
            Dim i As Integer
            Dim nCount As Integer = 0
            Dim nPriceIndex As Integer = 0
            For i = 0 To lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        If nCount = nIndex Then
                            nPriceIndex = i
                            Exit For
                        End If
                        nCount = nCount + 1
                    End If

                End If
            Next
            If nPriceIndex = 0 Then
                Return False
            End If
            szKey = lstItem(nPriceIndex).szKey
            szVal = lstItem(nPriceIndex).szVal
            ' A "!!" in the key marks the default entry. For example, "Retail !! x" splits on "!"
            ' into "Retail ", "" and " x", so the key returned is "Retail" and bDefault is True.
            If szKey.Contains("!!") Then
                bDefault = True
                Dim ks() As String
                ks = szKey.Split("!"c)
                szKey = ks(0).Trim
            Else
                bDefault = False
            End If
            Return True
        End Function
        ''' <summary>
        ''' Selects a cell the same way as GetPriceVal and returns its key and value unchanged, with
        ''' no "!!" default handling.
        ''' </summary>
        Public Function GetPropVal(ByVal szType As String, ByVal nIndex As Integer, ByRef szKey As String, ByRef szVal As String) As Boolean
            Dim i As Integer
            Dim nCount As Integer = 0
            Dim nPriceIndex As Integer = 0
            For i = 0 To lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        If nCount = nIndex Then
                            nPriceIndex = i
                            Exit For
                        End If
                        nCount = nCount + 1
                    End If

                End If
            Next
            If nPriceIndex = 0 Then
                Return False
            End If

            Dim szPropVal As String = lstItem(nPriceIndex).szKey

            szKey = lstItem(nPriceIndex).szKey
            szVal = lstItem(nPriceIndex).szVal
            Return True
        End Function

        ''' <summary>
        ''' Gives the number of non-empty cells of a type, which is the range of nIndex values that
        ''' GetPriceVal and GetPropVal can return True for.
        ''' </summary>
        Public Function GetPricePropCount(ByVal szType As String) As Integer
            Dim i As Integer
            Dim nCount As Integer = 0
            For i = 0 To lstItem.Count - 1
                If lstItem(i).szType = szType Then
                    If lstItem(i).szVal <> "" Then
                        nCount = nCount + 1
                    End If
                End If
            Next
            Return nCount
        End Function

        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Ignored while the worker is busy, so the dialog cannot close in the middle of an import.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If BackgroundWorker1.IsBusy Then
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    ''' <summary>
    ''' Resets the stop flag and re-enables the stop button for a new run. On OK it locks the
    ''' controls until RunWorkerCompleted unlocks them, and clears the buffers so rows from an
    ''' earlier run do not mix with the new file.
    ''' </summary>
    Private Sub btBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowser.Click
        _bStop = False
        bError.Enabled = True
        Dim dRes As DialogResult
        Dim o As OpenFileDialog = New OpenFileDialog()
        o.RestoreDirectory = True
        o.AddExtension = True
        o.DefaultExt = "xlsx"
        o.FileName = ""
        o.Filter = "*.xlsx|*.xlsx"
        dRes = o.ShowDialog()
        If dRes = Windows.Forms.DialogResult.OK Then
            btBrowser.Enabled = False
            OK_Button.Enabled = False
            ckCanDupName.Enabled = False
            _szFileName = o.FileName
            _bCanDupName = ckCanDupName.Checked
            ClrBuffer()

            BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub
    ''' <summary>
    ''' Resets only the row buffers and the header layout; the file name and the current sheet name
    ''' are kept.
    ''' </summary>
    Private Sub ClrBuffer()
        _lstRow.Clear()
        _lstEmptyCol.Clear()
        _nLastCol = 0
    End Sub
    ''' <summary>
    ''' Safe to call from the worker. Invoke blocks the worker until the UI thread has added the
    ''' text, and after the form is disposed the message is dropped silently.
    ''' </summary>
    Public Sub AddMsg_CallBack(ByVal data As String)
        If Me.IsDisposed Then
            Exit Sub
        End If
        If Me.InvokeRequired Then
            Dim d As New DoStuffDelegate(AddressOf AddMsg_CallBack)
            Me.Invoke(d, New Object() {data})
        Else
            Me.AddMsg(data)
        End If
    End Sub
    ''' <summary>
    ''' Puts the newest message on top of the text box.
    ''' </summary>
    Private Sub AddMsg(ByVal szMsg As String)
        If txtMsg.Text = "" Then
            txtMsg.Text = szMsg
        Else
            txtMsg.Text = szMsg + vbCrLf + txtMsg.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so AddMsg is called directly. An exception thrown in DoWork arrives
    ''' here as e.Error, and the controls are re-enabled whether or not the run failed.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            AddMsg(e.Error.Message)
            MsgBox(e.Error.Message, MsgBoxStyle.Critical)
        End If
        btBrowser.Enabled = True
        OK_Button.Enabled = True
        ckCanDupName.Enabled = True
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim ShtLst() As String
        Dim szFile As String = _szFileName
        Dim bEOLSet As Boolean = False
        Dim i As Integer
        AddMsg_CallBack("Start")
        ShtLst = GetAllWorkSheetName(szFile)
        For i = 0 To ShtLst.Length - 1
            ' Sheets whose names begin with "rem " (case-sensitive, trailing space included) are
            ' skipped.
            If ShtLst(i).StartsWith("rem ") Then
                Continue For
            End If
            _szWorkSheet = ShtLst(i)
            AddMsg_CallBack(CStr(i + 1) + " -EXCEL- " + ShtLst(i))
            ' On False, the partly loaded rows are cleared and the loop moves on to the next sheet
            ' without saving anything from this one.
            If ImportExcelSheet(szFile, ShtLst(i)) = False Then
                ClrBuffer()
                Continue For
            End If
            If _bStop Then
                Exit For
            End If

            AddMsg_CallBack(CStr(i + 1) + " -SAVE- " + ShtLst(i))
            ' A failed check stops the whole run, and none of this sheet's rows are saved. Sheets
            ' already saved stay in the database.
            If VerifyCustomer() = True Then
                AddMsg_CallBack(" -SAVING- " + ShtLst(i))
                If _ImportType = enumImportType.AddCustomer Then
                    SaveCustomer()
                Else
                    EditCustomer()
                End If

                ' Clearing after the save makes the next sheet's header land at index 0 of
                ' _lstRow.
                ClrBuffer()
            Else
                AddMsg_CallBack(" -EXIT- " + ShtLst(i))
                Exit For
            End If

            If _bStop Then
                Exit For
            End If

        Next

        AddMsg_CallBack("Finish - END")
    End Sub
    ''' <summary>
    ''' For each data row, checks that Name is filled in and that Birthday and Expired Date, when
    ''' given, are dd/MM/yyyy. It then runs a server batch that returns a message if another
    ''' customer already uses the row's IC or card number. A failure sets bRes to False but the loop
    ''' continues, so every bad row is reported in one pass.
    ''' </summary>
    Private Function VerifyCustomer() As Boolean
        Dim bRes As Boolean = True
        Dim nRow As Integer
        Dim nItCodeNum As Integer
        Dim cRow As dlgImportCustomer.CRowItem
        Dim szVal As String
        Dim szSQL As String
        Dim objRes As Object
        If _ImportType <> enumImportType.EditInfo Then
            nItCodeNum = _nCodeNum
            Dim bErr As Boolean = False
            For nRow = 1 To _lstRow.Count - 1
                cRow = _lstRow(nRow)
                ' Progress is reported every 100 list entries, labelled with the sheet row number
                ' rather than the list index.
                If nRow Mod 100 = 0 Then
                    AddMsg_CallBack("VerifyCustomer Row number: " + CStr(cRow.GetRowindex()))
                End If


                szVal = cRow.GetValFromCol("Name")
                If szVal = "" Then
                    AddMsg_CallBack("Name Cannot Empty  Error. Row number: " + CStr(cRow.GetRowindex()))
                    bRes = False
                    bErr = True
                End If

                szVal = cRow.GetValFromCol("Birthday")
                If szVal <> "" Then
                    Dim dt As DateTime
                    ' With the invariant culture the slash is taken literally. "dd" and "MM" need two
                    ' digits, so "05/03/1990" passes and "5/3/1990" fails.
                    Dim res As Boolean = DateTime.TryParseExact(szVal, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dt)
                    If res = False Then
                        AddMsg_CallBack("Birthday Format Error. Must be dd/mm/yyyy. Row number: " + CStr(cRow.GetRowindex()))
                        bRes = False
                        bErr = True
                    End If
                End If

                szVal = cRow.GetValFromCol("Expired Date")
                If szVal <> "" Then
                    Dim dt As DateTime
                    Dim res As Boolean = DateTime.TryParseExact(szVal, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dt)
                    If res = False Then
                        AddMsg_CallBack("Expired Date Cannot Format Error. Must be dd/mm/yyyy. Row number: " + CStr(cRow.GetRowindex()))
                        bRes = False
                        bErr = True
                    End If
                End If

                Dim szCstCode As String = ""
                Dim szCstName As String = ""
                Dim szPriceCode As String = ""

                szSQL = ""
                szSQL = szSQL + " declare @dbid int " + vbCrLf
                szSQL = szSQL + " declare @Count int " + vbCrLf
                szSQL = szSQL + " declare @cstid int " + vbCrLf
                szSQL = szSQL + " declare @subid int " + vbCrLf
                szSQL = szSQL + " declare @docUserNameid int " + vbCrLf
                szVal = cRow.GetValFromCol("cstid")
                ' The comparisons below exclude @cstid, so a row that names an existing cstid is
                ' not reported as clashing with its own record.
                szSQL = szSQL + " select @cstid=" + CStr(mdVal(szVal)) + vbCrLf

                szVal = cRow.GetValFromCol("IC")
                If szVal <> "" Then
                    szSQL = szSQL + " select @Count=(Select count(*) From TCst Where cstIC=N'" + mdSQLMkStr(szVal) + "' and cstid<>@cstid) " + vbCrLf
                    ' The batch stops at the first clash and returns that text; when neither check
                    ' fails, the final Select 1 comes back as an Integer.
                    szSQL = szSQL + " if @Count>0 BEGIN; select N'" + mdSQLMkStr(mdGetLangString("Global", "ICAlreadyInUseRowNumber", "") + CStr(cRow.GetRowindex) + mdGetLangString("Global", "IC", "") + szVal + "'") + "'; RETURN END; " + vbCrLf
                End If

                szVal = cRow.GetValFromCol("Card Num")
                If szVal <> "" Then
                    szSQL = szSQL + " select @Count=(Select count(*) From TCst Where cstCardNum=N'" + mdSQLMkStr(szVal) + "' and cstid<>@cstid) " + vbCrLf
                    szSQL = szSQL + " if @Count>0 BEGIN; select N'" + mdSQLMkStr(mdGetLangString("Global", "CardNumAlreadyInUseRowNumber", "") + CStr(cRow.GetRowindex) + mdGetLangString("Global", "CardNum", "") + szVal + "'") + "'; RETURN END; " + vbCrLf
                End If
                szSQL = szSQL + " Select 1 " + vbCrLf
                objRes = mdSQLTransEndRet(szSQL)
                ' An Integer result means no clash was found; any other result is the message text
                ' and is logged.
                If TypeOf (objRes) Is Integer Then
                Else
                    AddMsg_CallBack(CStr(objRes))
                    bRes = False
                End If

            Next


        End If
        Return bRes
    End Function
    ''' <summary>
    ''' Writes each data row in its own transaction batch. When cstid is 0 the row is inserted with
    ''' a new id and debtor code; otherwise the TCst row with that cstid is updated. A failure on
    ''' one row is reported, and the loop goes on to the next row.
    ''' </summary>
    Private Sub SaveCustomer()
        Dim nRow As Integer
        Dim cRowProp As CRowItem
        Dim cRow As dlgImportCustomer.CRowItem
        Dim szVal As String
        Dim szSQL As String
        Dim objRes As Object
        Dim cstid As Integer

        cRowProp = _lstRow(0)
        For nRow = 1 To _lstRow.Count - 1

            cRow = _lstRow(nRow)
            Dim szFldsName As String = ""
            Dim szFldsVal As String = ""
            Dim szPara As String = ""
            Dim szBilAddr5 As String

            szSQL = ""
            szSQL = szSQL + " declare @dbid int " + vbCrLf
            szSQL = szSQL + " declare @cstid int " + vbCrLf
            szSQL = szSQL + " declare @Count int " + vbCrLf
            szSQL = szSQL + " declare @subid int " + vbCrLf
            szSQL = szSQL + " declare @StoTransid int " + vbCrLf
            szSQL = szSQL + " declare @docUserNameid int " + vbCrLf

            szSQL = szSQL + " declare @docPrefixDebtor nvarchar(10) " + vbCrLf
            szSQL = szSQL + " declare @DebtorCode nvarchar(20) " + vbCrLf

            ' Wrapping the batch in a transaction lets the duplicate checks below roll back and
            ' leave nothing written.
            szSQL = szSQL + " BEGIN TRANSACTION " + vbCrLf

            szVal = cRow.GetValFromCol("cstid")
            cstid = CInt(mdVal(szVal))
            szSQL = szSQL + " select @cstid=" + CStr(cstid) + vbCrLf

            szVal = cRow.GetValFromCol("IC")
            If szVal <> "" Then
                szSQL = szSQL + " select @Count=(Select count(*) From TCst Where cstid<>@cstid AND cstIC='" + mdSQLMkStr(szVal) + "') " + vbCrLf
                szSQL = szSQL + " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" + mdSQLMkStr(mdGetLangString(Me.Name, "ICAlreadyInUse", "IC Already In Use: " + szVal)) + "' RETURN END " + vbCrLf
            End If
            szVal = cRow.GetValFromCol("Card Num")
            If szVal <> "" Then
                szSQL = szSQL + " select @Count=(Select count(*) From TCst Where cstid<>@cstid AND cstCardNum='" + mdSQLMkStr(szVal) + "') " + vbCrLf
                szSQL = szSQL + " if @Count>0 BEGIN ROLLBACK TRANSACTION select N'" + mdSQLMkStr(mdGetLangString(Me.Name, "Card NumAlreadyInUse", "Card Num Already In Use: " + szVal)) + "' RETURN END " + vbCrLf
            End If
            ' The new id is the highest cstid in this branch plus one. For example, with a maximum
            ' of 41 the id becomes 42, and the debtor code is the prefix followed by RIGHT('00000'
            ' + '42', 5), which is "00042".
            If cstid = 0 Then
                szSQL = szSQL + " SET @cstid=(ISNULL((Select max(cstid) From TCst WHERE bchid=" + CStr(_bchid) + "),0)) " + vbCrLf
                szSQL = szSQL + " SET @cstid=@cstid + 1 " + vbCrLf
                szSQL = szSQL + " SET @docPrefixDebtor=(select comString from TCommon where comid=" + CStr(116) + ")" + vbCrLf
                szSQL = szSQL + " SET @DebtorCode=@docPrefixDebtor + RIGHT('00000' + CAST(@cstid AS varchar(5)), 5)" + vbCrLf
            End If
            SQLGetDocName(szSQL, "@docUserNameid", glUsrName, False)

            ' In these calls the last argument is True for values that are SQL expressions or
            ' variables (@cstid, GetDate(), null, @DebtorCode, formatted dates) and False for
            ' plain data values.
            mdDBInstString(szFldsName, szFldsVal, "cstid", "@cstid", szPara, True)
            ' When Display Name is blank, the customer name is used as the display name.
            szVal = cRow.GetValFromCol("Display Name")
            If szVal <> "" Then
                szBilAddr5 = szVal
            Else
                szBilAddr5 = cRow.GetValFromCol("Name")
            End If
            mdDBInstString(szFldsName, szFldsVal, "cstDispName", szBilAddr5, szPara, False)
            szVal = cRow.GetValFromCol("Name")
            mdDBInstString(szFldsName, szFldsVal, "cstName", szVal, szPara, False)

            Dim dtBirthday As DateTime
            Dim dtExpiredDate As DateTime

            szVal = cRow.GetValFromCol("Birthday")
            ' The parse result is ignored here because VerifyCustomer has already rejected badly
            ' formatted dates, and a blank value is written as null below.
            DateTime.TryParseExact(szVal, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtBirthday)
            If szVal <> "" Then
                mdDBInstString(szFldsName, szFldsVal, "cstBirthday", mdSQLDateTime(dtBirthday, False), szPara, True)
            Else
                mdDBInstString(szFldsName, szFldsVal, "cstBirthday", "null", szPara, True)
            End If
            szVal = cRow.GetValFromCol("IC")
            mdDBInstString(szFldsName, szFldsVal, "cstIC", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Race")
            mdDBInstString(szFldsName, szFldsVal, "cstRace", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Tel")
            mdDBInstString(szFldsName, szFldsVal, "cstTel", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Tel SMS")
            mdDBInstString(szFldsName, szFldsVal, "cstSMS", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Card Num")
            mdDBInstString(szFldsName, szFldsVal, "cstCardNum", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Expired Date")
            DateTime.TryParseExact(szVal, "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dtExpiredDate)
            If szVal <> "" Then
                mdDBInstString(szFldsName, szFldsVal, "cstExpiredDate", mdSQLDateTime(dtExpiredDate, False), szPara, True)
            Else
                mdDBInstString(szFldsName, szFldsVal, "cstExpiredDate", "null", szPara, True)
            End If

            szVal = cRow.GetValFromCol("Email")
            mdDBInstString(szFldsName, szFldsVal, "cstEmail", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Address1")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr1", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Address2")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr2", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Address3")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr3", szVal, szPara, False)
            szVal = cRow.GetValFromCol("City")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr4", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Postcode")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr5", szVal, szPara, False)
            szVal = cRow.GetValFromCol("State")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr6", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Country")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr7", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Citizen")
            mdDBInstString(szFldsName, szFldsVal, "cstCitizen", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Gender")
            ' Only the exact text "Male" gives 0; a blank value, "male" or any other text gives 1.
            If szVal = "Male" Then
                mdDBInstString(szFldsName, szFldsVal, "cstMale", 0, szPara, False)
            Else
                mdDBInstString(szFldsName, szFldsVal, "cstMale", 1, szPara, False)
            End If

            ' The key code decides whether the Company column or the Reg No column fills
            ' cstCmpRegNo.
            If clsKeyCode.GetKeyCode() = "K5YqH" Then
                szVal = cRow.GetValFromCol("Company")
            Else
                szVal = cRow.GetValFromCol("Reg No")
            End If
            mdDBInstString(szFldsName, szFldsVal, "cstCmpRegNo", szVal, szPara, False)
            szVal = cRow.GetValFromCol("GST No")
            mdDBInstString(szFldsName, szFldsVal, "cstGSTNo", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Memo")
            mdDBInstString(szFldsName, szFldsVal, "cstMemo", szVal, szPara, False)

            szVal = cRow.GetValFromCol("Price Group")
            mdDBInstString(szFldsName, szFldsVal, "cstPriceGroup", mdVal(szVal), szPara, False)

            mdDBInstString(szFldsName, szFldsVal, "cstLastModifiedDate", "GetDate()", szPara, True)
            mdDBInstString(szFldsName, szFldsVal, "cstLastModifiedUser", "Admin", szPara, False)
            ' Type, branch, debtor code, creation stamps and the active flag are written only on
            ' insert, so an update leaves them unchanged on the existing record.
            If cstid = 0 Then
                szVal = cRow.GetValFromCol("Type")
                If szVal.ToLower = "company" Then
                    mdDBInstString(szFldsName, szFldsVal, "cstType", 1, szPara, False)
                Else
                    mdDBInstString(szFldsName, szFldsVal, "cstType", 0, szPara, False)
                End If
                mdDBInstString(szFldsName, szFldsVal, "bchid", _bchid, szPara, False)
                mdDBInstString(szFldsName, szFldsVal, "cstRfidSerial", "", szPara, False)

                mdDBInstString(szFldsName, szFldsVal, "cstDebtorCode", "@DebtorCode", szPara, True)
                mdDBInstString(szFldsName, szFldsVal, "cstCreatedUser", "Admin", szPara, False)
                mdDBInstString(szFldsName, szFldsVal, "cstDateCreated", "GetDate()", szPara, True)
                mdDBInstString(szFldsName, szFldsVal, "cstActive", True, szPara, False)

                mdSQLTransInsert(szSQL, "TCst", szFldsName, szFldsVal)
            Else

                mdSQLTransSet(szSQL, "TCst", szPara, "cstid=@cstid")
            End If

            ' Select @cstid makes a successful batch return an Integer, which the check below
            ' treats as success.
            szSQL = szSQL + " COMMIT TRANSACTION " + vbCrLf
            szSQL = szSQL + " Select @cstid " + vbCrLf
            If nRow Mod 20 = 0 Then
                AddMsg_CallBack("save row " + CStr(nRow))
            End If
            ' A thrown error is shown in a box, and the loop skips to the next row.
            Try
                objRes = mdSQLTransEndRet(szSQL)
            Catch ex As Exception
                MsgBox(ex.Message)
                Continue For
            End Try
            If TypeOf (objRes) Is Integer Then

            Else

                AddMsg_CallBack(CStr(objRes))
                ' Messages that start with "Item Already Exist" are only logged; any other message
                ' is also shown in a box.
                If CStr(objRes).StartsWith("Item Already Exist") = True Then
                Else
                    MsgBox(objRes, MsgBoxStyle.Exclamation)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Updates existing customers matched by card number. Rows with a blank Card Num are skipped,
    ''' and only Address1, Address2 and the modification stamp are written. The condition passed to
    ''' mdSQLTransSet selects rows by cstCardNum rather than by cstid.
    ''' </summary>
    Private Sub EditCustomer()
        Dim nRow As Integer
        Dim cRowProp As CRowItem
        Dim cRow As dlgImportCustomer.CRowItem
        Dim szVal As String
        Dim szSQL As String
        Dim objRes As Object
        Dim szFldsName As String
        Dim szFldsVal As String

        cRowProp = _lstRow(0)
        For nRow = 1 To _lstRow.Count - 1

            cRow = _lstRow(nRow)
            szVal = cRow.GetValFromCol("Card Num")
            If szVal = "" Then
                Continue For
            End If
            szFldsName = ""
            szFldsVal = ""
            Dim szPara As String = ""

            szSQL = ""
            szSQL = szSQL + " declare @dbid int " + vbCrLf
            szSQL = szSQL + " declare @cstid int " + vbCrLf
            szSQL = szSQL + " declare @Count int " + vbCrLf
            szSQL = szSQL + " declare @subid int " + vbCrLf
            szSQL = szSQL + " declare @StoTransid int " + vbCrLf
            szSQL = szSQL + " declare @docUserNameid int " + vbCrLf
            szSQL = szSQL + " declare @docPrefixDebtor nvarchar(10) " + vbCrLf
            szSQL = szSQL + " declare @DebtorCode nvarchar(20) " + vbCrLf
            szSQL = szSQL + " begin transaction " + vbCrLf


            szVal = cRow.GetValFromCol("Address1")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr1", szVal, szPara, False)
            szVal = cRow.GetValFromCol("Address2")
            mdDBInstString(szFldsName, szFldsVal, "cstAddr2", szVal, szPara, False)
            mdDBInstString(szFldsName, szFldsVal, "cstLastModifiedDate", "GetDate()", szPara, True)
            mdDBInstString(szFldsName, szFldsVal, "cstLastModifiedUser", "Admin", szPara, False)

            szVal = cRow.GetValFromCol("Card Num")
            mdSQLTransSet(szSQL, "TCst", szPara, "cstCardNum=N'" + mdSQLMkStr(szVal) + "'")

            szSQL = szSQL + " COMMIT TRANSACTION " + vbCrLf
            ' Select 1 is the success marker that the Integer check below expects.
            szSQL = szSQL + " Select 1 " + vbCrLf
            If nRow Mod 20 = 0 Then
                AddMsg_CallBack("save row " + CStr(nRow))
            End If
            Try
                objRes = mdSQLTransEndRet(szSQL)
            Catch ex As Exception
                MsgBox(ex.Message)
                Continue For
            End Try
            If TypeOf (objRes) Is Integer Then

            Else

                AddMsg_CallBack(CStr(objRes))
                If CStr(objRes).StartsWith("Item Already Exist") = True Then
                Else
                    MsgBox(objRes, MsgBoxStyle.Exclamation)
                End If
            End If
        Next

    End Sub

    ' Closes the workbook (when one was opened), quits Excel and releases both.
    Private Shared Sub CloseExcel(ByVal ExcelBook As Excel.Workbook, ByVal ExcelApp As Excel.Application)
        If ExcelBook IsNot Nothing Then
            ExcelBook.Close()
            If Marshal.IsComObject(ExcelBook) Then Marshal.ReleaseComObject(ExcelBook)
        End If
        ' Excel is quit even when no workbook was opened, so a failed Open does not leave the
        ' instance running.
        ExcelApp.Quit()
        If Marshal.IsComObject(ExcelApp) Then Marshal.ReleaseComObject(ExcelApp)
    End Sub

    ''' <summary>
    ''' Opens the file read-only in a new Excel instance and returns the sheet names in workbook
    ''' order. The Finally block closes Excel even if Open throws; the exception then propagates out
    ''' of DoWork and reaches RunWorkerCompleted.
    ''' </summary>
    Public Function GetAllWorkSheetName(ByVal szFileName As String) As String()
        Dim bRes As Boolean = True
        Dim szWsName As String
        Dim szWsLst() As String

        Dim ExcelApp As Excel.Application = Nothing
        Dim ExcelBook As Excel.Workbook = Nothing
        Dim i As Integer
        ExcelApp = New Excel.Application()
        Try
        ExcelBook = ExcelApp.Workbooks.Open(szFileName, ReadOnly:=True, Editable:=False)
        ' Worksheets is indexed from 1 and the array from 0, hence the i + 1 below.
        ReDim szWsLst(ExcelBook.Worksheets.Count - 1)
        For i = 0 To ExcelBook.Worksheets.Count - 1
            szWsName = CType(ExcelBook.Worksheets(i + 1), Excel.Worksheet).Name
            szWsLst(i) = szWsName
        Next

        Finally
            CloseExcel(ExcelBook, ExcelApp)
        End Try


        Return szWsLst
    End Function

    ''' <summary>
    ''' Expects "##CST##" in cell A1, header names along row 1 up to a "##" cell, and data rows from
    ''' row 2 on. A row counts as data only when column B is filled, and reading stops at a "##" in
    ''' column B or at _nMaxRowImport. It appends the header row and then the data rows to _lstRow.
    ''' It returns True when the sheet was read without errors, or when the user chooses to continue
    ''' after an error.
    ''' </summary>
    Public Function ImportExcelSheet(ByVal szFileName As String, ByVal szSheet As String) As Boolean
        Dim bRes As Boolean = True
        Dim bHaveCustomer As Boolean = False
        Dim ExcelApp As Excel.Application = Nothing
        Dim ExcelBook As Excel.Workbook = Nothing
        Dim ExcelSheet As Excel.Worksheet = Nothing
        Dim s1 As String
        Dim i As Integer, c As Integer
        Dim cRow As CRowItem
        ExcelApp = New Excel.Application()
        Try
        ExcelBook = ExcelApp.Workbooks.Open(szFileName, ReadOnly:=True, Editable:=False)

        ExcelSheet = ExcelBook.Worksheets(szSheet)
        cRow = New CRowItem()
        s1 = ExcelSheet.Cells(1, 1).Value
        If s1 Is Nothing Then
            bRes = False
        Else
            If s1.Trim = "##CST##" Then
                bHaveCustomer = True
                ' Column 1 itself holds "##CST##", so it is stored as a header cell too. For
                ' example, headers A "##CST##", B "Name", C blank, D "IC", E "##" give
                ' _lstEmptyCol {3} and _nLastCol 4.
                For i = 1 To 2000
                    s1 = ExcelSheet.Cells(1, i).Value
                    If s1 Is Nothing OrElse s1.Trim.Length = 0 Then
                        _lstEmptyCol.Add(i)
                        Continue For
                    Else
                        s1 = s1.Trim()
                        If s1 = "##" Then
                            _nLastCol = i - 1
                            Exit For
                        Else
                            Dim cItem As New CItem
                            cItem.nCol = i
                            cItem.nRow = 1
                            cItem.szType = s1
                            cItem.szKey = s1
                            cItem.szVal = s1
                            cRow.lstItem.Add(cItem)
                        End If
                    End If

                Next i
                _lstRow.Add(cRow)
                Dim cRowProp As CRowItem = cRow

                cRow = New CRowItem()
                For i = 2 To _nMaxRowImport
                    If i Mod 100 = 0 Then
                        AddMsg_CallBack("Row no: " + CStr(i))
                    End If
                    ' Column B decides whether a row exists. A row with blank B is skipped even if
                    ' other cells are filled, and blank rows do not end the scan.
                    s1 = ExcelSheet.Cells(i, 2).Value

                    If s1 Is Nothing OrElse s1.Trim.Length = 0 Then
                        Continue For
                    Else
                        ' The end marker is compared untrimmed here, unlike in the header, so the
                        ' cell must be exactly "##".
                        If s1 = "##" Then
                            Exit For
                        End If
                        ' Starts at column 2, so column A values in data rows are never read.
                        For c = 2 To _nLastCol
                            If _lstEmptyCol.Contains(c) Then
                                Continue For
                            End If
                            Dim vCell As Object = ExcelSheet.Cells(i, c).Value
                            ' Date cells are turned into dd/MM/yyyy text so they pass the
                            ' exact-format parsing in VerifyCustomer and SaveCustomer. For
                            ' example, 5 March 1990 becomes "05/03/1990".
                            If TypeOf vCell Is DateTime Then
                                s1 = CDate(vCell).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                            Else
                                ' Other values go through late-bound string conversion, so numbers
                                ' arrive as their text form.
                                s1 = vCell
                            End If
                            If s1 Is Nothing Then
                                s1 = ""
                            End If
                            s1 = s1.Trim
                            Dim cItem As New CItem
                            Dim sType As String
                            sType = cRowProp.GetTypeFromCol(c)
                            cItem.nCol = c
                            cItem.nRow = i
                            ' An empty Name marks the sheet as failed, but the cell is still
                            ' stored and reading goes on.
                            If sType = "Name" Then
                                If s1.Length = 0 Then
                                    AddMsg_CallBack("ERROR NAME Cannot Empty - " + sType)
                                    bRes = False
                                End If
                            End If
                            cItem.szType = sType
                            cItem.szKey = sType
                            cItem.szVal = s1
                            cRow.lstItem.Add(cItem)
                        Next
                        _lstRow.Add(cRow)
                        cRow = New CRowItem()
                    End If

                Next

            Else
                AddMsg_CallBack("Error: No ##CST## Header")
                bRes = False
            End If
        End If

        Finally
            ' The sheet object is released before the workbook is closed and Excel quits.
            If ExcelSheet IsNot Nothing Then
                If Marshal.IsComObject(ExcelSheet) Then Marshal.ReleaseComObject(ExcelSheet)
            End If
            CloseExcel(ExcelBook, ExcelApp)
        End Try

        ' After an error, OK keeps whatever rows were loaded and returns True, so DoWork goes on
        ' to verify them. Cancel returns False, so DoWork discards the rows and moves to the next
        ' sheet.
        If bRes = False Then
            If MsgBox("Do you want to continue to next sheet?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                bRes = True
            End If

        Else
            bRes = bHaveCustomer
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Stopping takes effect at the next _bStop check in DoWork, so a sheet import or save already
    ''' running finishes first.
    ''' </summary>
    Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bError.Click
        bError.Enabled = False
        _bStop = True
    End Sub


    ''' <summary>
    ''' Reads the ItemNameLen registry value into _nMaxRcpName, then runs the SQL_UPDATE_REQ
    ''' resource query formatted with a number chosen by branch. The whole application exits unless
    ''' the query succeeds and its first cell is 0.
    ''' </summary>
    Private Sub dlgImportMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _nMaxRcpName = CInt(mdRegGetLocalMachineString("ItemNameLen", CStr(_nMaxRcpName)))
        Dim dt As DataTable
        Dim bErr As Boolean
        dt = New DataTable
        bErr = False
        Dim szSQL As String
        If mdConst.gnBchid = 9999 Then
            szSQL = String.Format(My.Resources.SQL_UPDATE_REQ, 1000)
        Else
            szSQL = String.Format(My.Resources.SQL_UPDATE_REQ, 1437)
        End If
        If mdSQLFillData(szSQL, dt, Nothing) = False Then bErr = True
        ' The empty Then branch means the dialog carries on only when a first row exists and its
        ' first column equals 0; every other outcome, an empty result included, shows the message.
        If dt.AsEnumerable.ElementAtOrDefault(0) IsNot Nothing AndAlso dt.AsEnumerable.ElementAtOrDefault(0)(0) = 0 Then
        Else
            MsgBox("Version Not Match. Please Updated version first.", MsgBoxStyle.Exclamation)
            bErr = True
        End If
        If bErr = True Then
            ' Application.Exit ends the whole application, not just this dialog.
            Application.Exit()
        End If

    End Sub
End Class
