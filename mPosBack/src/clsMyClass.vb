Imports Newtonsoft.Json
Imports System.Text

Imports DevExpress.XtraSplashScreen
Imports DevExpress.LookAndFeel
Imports System.Management

Public Class clsGcClass
    Implements IDisposable
    Private _gc As DevExpress.XtraGrid.GridControl

    Private _szName As String

    Private _bColumnDirty As Boolean = False

    Private _lstFieldVisible As New Generic.List(Of String)

    Private _lstFieldUserFieldHide As New Generic.List(Of String)

    Private _szSQLConnectionStr As String = ""

    Sub New(ByVal gc As DevExpress.XtraGrid.GridControl, ByVal szName As String, ByVal szSQLUseTblName As String, ByVal szUserFieldTableName As String, Optional szSQLConnectionStr As String = "")
        _gc = gc
        _szName = szName
        If szSQLConnectionStr = "" Then
            _szSQLConnectionStr = mdGetSQLConnectString()
        Else
            _szSQLConnectionStr = szSQLConnectionStr
        End If
        ' Columns are loaded before the handler is attached. Repositioning done by LoadColumn
        ' therefore never marks the layout dirty.
        Call LoadColumn(szSQLUseTblName, szUserFieldTableName)
        ' MainView must be a GridView, or this cast throws.
        AddHandler CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ColumnPositionChanged, AddressOf GV_ColumnPositionChanged
    End Sub

    ''' <summary>
    ''' Persists the layout before releasing the grid. If Save throws, _gc is not cleared.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If _gc IsNot Nothing AndAlso TypeOf _gc.MainView Is DevExpress.XtraGrid.Views.Grid.GridView Then
            RemoveHandler CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ColumnPositionChanged, AddressOf GV_ColumnPositionChanged
        End If
        Call Save()
        _gc = Nothing
    End Sub

    Private Sub GV_ColumnPositionChanged(sender As Object, e As EventArgs)
        ' Only a column position change marks the layout for saving. Save does nothing while this
        ' is False.
        _bColumnDirty = 1
    End Sub

    ''' <summary>
    ''' Fills the grid's columns from the table's schema and applies the saved layout for this grid
    ''' name. When ht is empty, or the connection or query fails, no columns are added.
    ''' </summary>
    Private Sub LoadColumn(ByVal szSQLUseTblName As String, ByVal szUserFieldTableName As String)
        Dim ds As New DataSet()
        Dim szCmd As String
        Dim szFieldsname As String = ""
        Dim szUserFields As String = ""
        Dim nCnt As Integer
        Dim nFieldCnt As Integer
        Dim ht As New Hashtable
        Dim htFormat As New Hashtable
        Dim lstCustomField As New Generic.List(Of String)

        ' ht maps field name to caption. htFormat maps field name to a format string. Fields in
        ' lstCustomField are included in the schema filter but never get a column here.
        Call clsSQLColumn.GetField(szSQLUseTblName, ht, _szName, lstCustomField, htFormat)

        If ht.Count = 0 Then
            'do nothing
            Exit Sub
        End If
        nCnt = 0
        For nFieldCnt = nCnt To ht.Count - 1
            If szFieldsname <> "" Then
                szFieldsname = szFieldsname + " OR "
            End If
            szFieldsname += " COLUMN_NAME=N'" & Replace(ht.Keys(nFieldCnt), "'", "''") & "'"
        Next

        nCnt = 0
        For nFieldCnt = nCnt To lstCustomField.Count - 1
            If szFieldsname <> "" Then
                szFieldsname = szFieldsname + " OR "
            End If
            szFieldsname += " COLUMN_NAME=N'" + Replace(lstCustomField(nFieldCnt), "'", "''") + "'"
        Next

        szCmd = " DECLARE @COLUMN_TYPE TABLE (TABLE_NAME nvarchar(100),COLUMN_NAME nvarchar(100),DATA_TYPE nvarchar(100),CHARACTER_MAXIMUM_LENGTH int); " + vbCrLf

        If szFieldsname = "" Then
            szCmd += " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + _
                "" + Replace(szSQLUseTblName, "'", "''") + "'); " + vbCrLf
        Else
            szCmd += " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + _
                "" + Replace(szSQLUseTblName, "'", "''") + "' AND (" + szFieldsname + ")); " + vbCrLf
        End If


        If szUserFieldTableName <> "" Then

            If szUserFields = "" Then
                szCmd += " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                    "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + _
                    "" + Replace(szUserFieldTableName, "'", "''") + "'); " + vbCrLf
            Else
                szCmd += " insert into @COLUMN_TYPE (TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH) " + _
                    "(SELECT TABLE_NAME,COLUMN_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = N'" + _
                    "" + Replace(szUserFieldTableName, "'", "''") + "' AND (" + szUserFields + ")); " + vbCrLf
            End If
        End If
        szCmd = szCmd + "SELECT * FROM @COLUMN_TYPE " + vbCrLf

        ' Second result set, read as ds.Tables(1). Sorting usrLoginName descending puts rows with
        ' a login ahead of NULL-login rows. The loop below keeps only the rows of whichever login
        ' comes first.
        szCmd += "SELECT * FROM TSqlCol WHERE (usrLoginName is null or usrLoginName=N'" + mdDBUtil.mdSQLMkStr("") + _
            "') and sqlcolGridCtrlName=N'" + Replace(_szName, "'", "''") + "' order by usrLoginName desc, sqlcolSortIndex; " + vbCrLf

        Using conn As New clsSQLConn(_szSQLConnectionStr)
            If conn.IsConnOK(True) Then
                Try
                    conn.FillData(szCmd, ds, Nothing)
                    ' Jumping out of the Using disposes the connection before the grid is built.
                    ' Every failure path exits with the grid left unchanged.
                    GoTo lbl_Next
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    Exit Sub
                End Try
            End If
        End Using
        Exit Sub

lbl_Next:

        With _gc
            ' Batches all column changes so the grid redraws once at EndUpdate.
            .BeginUpdate()

            Dim col As DevExpress.XtraGrid.Columns.GridColumn
            ' No saved layout for this grid, so every schema column is shown in schema order.
            If ds.Tables(1).Rows.Count = 0 Then
                'init
                For Each row As DataRow In ds.Tables(0).Rows
                    If lstCustomField.Contains(row("COLUMN_NAME")) Then
                        Continue For
                    End If
                    col = CType(.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField(row("COLUMN_NAME"))
                    col.FieldName = row("COLUMN_NAME")
                    col.Caption = row("COLUMN_NAME")
                    If htFormat.Contains(col.FieldName) Then
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        ' A format from htFormat takes precedence over the currency format given
                        ' to money and smallmoney columns.
                        col.DisplayFormat.FormatString = htFormat(row("COLUMN_NAME"))
                    Else
                        If row("DATA_TYPE") = "money" Or row("DATA_TYPE") = "smallmoney" Then
                            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                            col.DisplayFormat.FormatString = "{0:c2}"
                        End If

                    End If

                    col.Visible = 1
                Next
            Else
                Dim szLoginName As String = ds.Tables(1).Rows(0).Item("usrLoginName")
                For Each row As DataRow In ds.Tables(0).Rows
                    If lstCustomField.Contains(row("COLUMN_NAME")) Then
                        Continue For
                    End If
                    col = CType(.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField(row("COLUMN_NAME"))
                    col.FieldName = row("COLUMN_NAME")
                    col.Caption = row("COLUMN_NAME")

                    If htFormat.Contains(col.FieldName) Then
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        col.DisplayFormat.FormatString = htFormat(row("COLUMN_NAME"))
                    Else
                        If row("DATA_TYPE") = "money" Or row("DATA_TYPE") = "smallmoney" Then
                            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                            col.DisplayFormat.FormatString = "{0:c2}"
                        End If
                    End If

                    ' With a saved layout, every column starts hidden. Only the saved visible ones
                    ' are turned back on.
                    col.Visible = 0

                Next

                ' Rows arrive sorted by sqlcolSortIndex, so VisibleIndex is assigned in ascending
                ' order. Stops at the first row whose login differs from the first row's.
                For Each row As DataRow In ds.Tables(1).Rows
                    If row("usrLoginName") <> szLoginName Then
                        Exit For
                    End If
                    If row("sqlcolVisible") Then
                        For Each col In CType(.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
                            If col.FieldName = row("sqlcolTblColName") Then
                                col.Visible = 1
                                col.VisibleIndex = row("sqlcolSortIndex")

                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            ' Captions from ht are applied after both branches, so they replace the field-name
            ' captions set above.
            For Each col In CType(.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns
                If ht.Contains(col.FieldName) Then
                    col.Caption = ht(col.FieldName)
                End If
            Next


            .EndUpdate()

        End With
    End Sub

    Public Sub Save()
        If _bColumnDirty Then
            If _gc IsNot Nothing AndAlso _gc.MainView IsNot Nothing Then
                Dim szCmd, szInsertValueFields, szInsertFields As String
                Dim ds As DataTable
                szCmd = ""
                szInsertFields = ""
                szInsertValueFields = ""
                ' The delete and the inserts are sent as one batch inside a single transaction.
                ' The delete removes rows for this grid under every login.
                szCmd += " BEGIN TRANSACTION; " & vbCrLf
                szCmd += " Delete from TSqlCol where sqlcolGridCtrlName=N'" + Replace(_szName, "'", "''") + "'; " & vbCrLf
                Dim nIndex As Integer = 0
                With CType(_gc.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                    For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                        szInsertFields = "" : szInsertValueFields = ""
                        mdDBInstString(szInsertFields, szInsertValueFields, "sqlcolGridCtrlName", _szName, "|", False)
                        ' Rows are written with an empty login, so they match the usrLoginName
                        ' filter LoadColumn uses.
                        mdDBInstString(szInsertFields, szInsertValueFields, "usrLoginName", "", "|", False)
                        mdDBInstString(szInsertFields, szInsertValueFields, "sqlcolVisible", If(col.Visible, "1", "0"), "|", False)
                        mdDBInstString(szInsertFields, szInsertValueFields, "sqlcolTblColName", col.FieldName, "|", False)
                        ' Hidden columns are saved too, with sqlcolVisible 0, so the row count
                        ' always equals the column count.
                        mdDBInstString(szInsertFields, szInsertValueFields, "sqlcolSortIndex", col.VisibleIndex, "|", False)

                        mdSQLTransInsert(szCmd, "TSqlCol", szInsertFields, szInsertValueFields)
                    Next
                End With

                ' Only when gnBchid is 9999 is the TSqlCol sync counter bumped, in the same
                ' transaction.
                If gnBchid = 9999 Then
                    'update sync 
                    szCmd += " UPDATE TSyncCtrl SET syncUpdateid=syncUpdateid+1 WHERE syncTblName=N'TSqlCol';" + vbCrLf
                End If

                szCmd += " COMMIT TRANSACTION " & vbCrLf
                ' Gives FillData a result set to read after the commit.
                szCmd += " SELECT 1 " & vbCrLf
                ds = New DataTable
                Call mdUtil.mdWait(True)
                Using conn As New clsSQLConn(_szSQLConnectionStr)
                    If Not conn.IsConnOK(False) Then
                        Call mdUtil.mdWait(False)
                        Exit Sub
                    Else
                        Try
                            conn.FillData(szCmd, ds, Nothing)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                            Throw New Exception("Save Fail", ex)
                        Finally
                            ' Clears the wait state even when FillData throws.
                            Call mdUtil.mdWait(False)
                        End Try
                    End If
                End Using


                ' A save that throws never gets here, so the layout stays dirty and a later Save
                ' or Dispose writes it again.
                _bColumnDirty = False
            End If
        End If
    End Sub
End Class
' One copy: lanlaTor's clsHWUniqueCode and clsIniPf are built instead of these two.
#If False Then
Public Class clsHWUniqueCode
    Private Shared _szHash As String = ""
    Private Shared _nVal As Integer = 0
   
    ''' <summary>
    ''' Computed once per process and cached in _szHash. Non-ASCII characters in the WMI values or
    ''' computer name are encoded as '?' before hashing.
    ''' </summary>
    Public Shared Function GetHash() As String
        If _szHash = "" Then
            Dim md5 As New Security.Cryptography.MD5CryptoServiceProvider
            Dim asc As New System.Text.ASCIIEncoding
            Dim data() As Byte = asc.GetBytes(GetuniqueStr() & clsMbCom.GetCompName())

            data = md5.ComputeHash(data)

            ' The 16 MD5 bytes become 8 groups of 4 hex digits separated by dashes, 39 characters
            ' in total.
            _szHash = ByteArrayToHex(data)
        End If

        Return _szHash
    End Function
    Public Shared Function GetValue() As Integer
        If _nVal = 0 Then
            Dim md5 As New Security.Cryptography.MD5CryptoServiceProvider
            Dim asc As New System.Text.ASCIIEncoding
            Dim data() As Byte = asc.GetBytes(GetuniqueStr() & clsMbCom.GetCompName())

            data = md5.ComputeHash(data)

            ' Sum of the 16 hash bytes, so the result lies between 0 and 4080.
            _nVal = CalValue(data)
        End If

        Return _nVal
    End Function
    Public Shared Function GetProcessor() As String
        Dim szVal As String = ""

        szVal = identifier("Win32_Processor", "Name")
        If szVal = "" Then
            szVal = identifier("Win32_Processor", "MaxClockSpeed")
        End If
        If szVal = "" Then
            szVal = identifier("Win32_Processor", "Manufacturer")
        End If

        Return szVal
    End Function

    Private Shared Function CalValue(ByRef ByteArray() As Byte) As Integer
        Dim nI As Long
        Dim nSum As Integer = 0

        For nI = LBound(ByteArray) To UBound(ByteArray)
            nSum += Convert.ToInt32(ByteArray(nI))
        Next

        CalValue = nSum
    End Function

    Private Shared Function ByteArrayToHex(ByRef ByteArray() As Byte) As String
        Dim nI As Long
        Dim szTemp As String
        Dim szReturn As String = ""

        For nI = LBound(ByteArray) To UBound(ByteArray)
            szTemp = Hex(ByteArray(nI))

            ' Hex drops leading zeros, so byte 10 gives "A" and is padded to "0A" to keep two
            ' digits per byte.
            If szTemp.Length = 1 Then
                szTemp = "0" + szTemp
            End If

            If szTemp.Length = 0 Then
                szTemp = "00"
            End If

            ' A dash goes before every even-indexed byte after the first. Bytes 0A 1B 2C give
            ' "0A1B-2C".
            If nI > 0& And (nI Mod 2) = 0& Then
                szReturn = szReturn + "-"
            End If

            szReturn = szReturn + szTemp
        Next

        ByteArrayToHex = szReturn
    End Function

    ''' <summary>
    ''' The order of the parts matters. Changing it, or any WMI value, changes both GetHash and
    ''' GetValue.
    ''' </summary>
    Public Shared Function GetuniqueStr() As String
        GetuniqueStr = cpuId() + biosId() + baseId()
    End Function
    ''' <summary>
    ''' Returns the property from the first instance where reading it does not throw. A null
    ''' property throws on ToString and moves on to the next instance. Returns "" when no instance
    ''' has a value.
    ''' </summary>
    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim szTemp As String = ""
        Dim cls As New ManagementClass(wmiClass)
        Dim objCol As ManagementObjectCollection = cls.GetInstances
        Dim obj As ManagementObject

        For Each obj In objCol
            If szTemp = "" Then
                Try
                    szTemp = obj(wmiProperty).ToString
                    Exit For
                Catch ex As Exception
                End Try
            End If
        Next

        identifier = szTemp
    End Function
    ''' <summary>
    ''' Falls back from UniqueId to ProcessorId. If both are empty, it uses Name, or Manufacturer
    ''' when Name is also empty, followed by MaxClockSpeed.
    ''' </summary>
    Private Shared Function cpuId() As String
        Dim szVal As String

        szVal = identifier("Win32_Processor", "UniqueId")
        If szVal = "" Then
            szVal = identifier("Win32_Processor", "ProcessorId")

            If szVal = "" Then
                szVal = identifier("Win32_Processor", "Name")
                If szVal = "" Then
                    szVal = identifier("Win32_Processor", "Manufacturer")
                End If

                szVal = szVal + identifier("Win32_Processor", "MaxClockSpeed")
            End If
        End If

        cpuId = szVal
    End Function
    Private Shared Function biosId() As String
        biosId = identifier("Win32_BIOS", "Manufacturer") _
        + identifier("Win32_BIOS", "SMBIOSBIOSVersion") _
        + identifier("Win32_BIOS", "IdentificationCode") _
        + identifier("Win32_BIOS", "SerialNumber") _
        + identifier("Win32_BIOS", "ReleaseDate") _
        + identifier("Win32_BIOS", "Version")
    End Function
    Private Shared Function baseId() As String
        baseId = identifier("Win32_BaseBoard", "Model") _
        + identifier("Win32_BaseBoard", "Manufacturer") _
        + identifier("Win32_BaseBoard", "Name") _
        + identifier("Win32_BaseBoard", "SerialNumber")
    End Function
   
End Class
Public Class clsIniPf
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpAppName As String, _
        ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function GetPrivateProfileInt Lib "kernel32" Alias _
      "GetPrivateProfileIntW" (ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, ByVal lpDefault As Integer, _
      ByVal lpFileName As String) As Integer

    Public Shared Function SetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal szValue As String) As Integer
        SetStr = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function


    Private Shared Function subGetPrivateProfileString(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByRef szValue As String, Optional ByVal szDefault As String = "") As Integer
        Dim szStr As String
        ' The API writes at most 256 characters, including the terminator, so longer values come
        ' back truncated.
        szStr = New String(vbNullChar, 256)
        subGetPrivateProfileString = GetPrivateProfileString(szSection, szKey, szDefault, szStr, 256, szFilePath)
        ' The buffer is null-padded. Only the text before the first null is kept.
        szValue = mdFixNullString(szStr)
    End Function
    Public Shared Function GetStr(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal szDefault As String = "") As String
        Dim szValue As String = ""
        Call subGetPrivateProfileString(szFilePath, szSection, szKey, szValue, szDefault)
        GetStr = szValue
    End Function
    Public Shared Function SetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, ByVal nValue As Integer) As Integer
        Dim szValue As String
        szValue = nValue.ToString
        SetInt = WritePrivateProfileString(szSection, szKey, szValue, szFilePath)
    End Function
    Public Shared Function GetInt(ByVal szFilePath As String, ByVal szSection As String, ByVal szKey As String, Optional ByVal nDefault As Integer = 0) As Integer
        ' Returns nDefault when the key is missing.
        GetInt = GetPrivateProfileInt(szSection, szKey, nDefault, szFilePath)
    End Function

    ''' <summary>
    ''' "abc" followed by nulls returns "abc". A string without a null is returned unchanged.
    ''' </summary>
    Public Shared Function mdFixNullString(ByRef szStr As String) As String
        Dim nFixIndex As Long
        nFixIndex = InStr(szStr, vbNullChar)
        If nFixIndex > 0 Then
            mdFixNullString = Left(szStr, nFixIndex - 1)
        Else
            mdFixNullString = szStr
        End If
    End Function
End Class
#End If
Public Class clsLV
    ''' <summary>
    ''' Puts a grid bound to a DataView right under Mono, whose DataGridView makes rows of the table whenever
    ''' its current cell lands on the new-row placeholder (a click, or rows coming into an empty list): a blank
    ''' row, a pending one and one with no row behind it; it also leaves the row being edited uncommitted
    ''' when OK is pressed, and its Rows.Remove leaves the table's row. Ends the edit of every row, deletes
    ''' drvDelete, drops the blank new rows and shows the table's rows again under a new placeholder. The
    ''' placeholder is off meanwhile, so that the grid makes none anew, and Mono's grid is told that no new
    ''' row is being edited (it would add no placeholder again); typing goes on in the new row, in the column where
    ''' it was (in the new row, or in a blank one Mono's grid made of it at Enter in the last row, which is dropped,
    ''' or in one with no row behind it, where Enter leaves it when Mono's grid put the typed row between its own):
    ''' a row begun in the list as the grid's last, which the grid is told is its new row being edited. In a row
    ''' that stays, it goes on in the cell where it was: the refresh alone puts it in the row's first cell, so
    ''' that what is typed after a Tab replaced that cell's value. A blank row above a typed one (Mono's grid makes one
    ''' at a click on its new row, above the row it makes current) is dropped, and the typed row comes into its place
    ''' where its cell in the clicked column is empty; where that cell holds a value, typing goes on in a new row.
    ''' </summary>
    Public Shared Sub LVEndEdit(ByVal dgLV As DataGridView, Optional ByVal drvDelete As DataRowView = Nothing)
        Dim bAddRows As Boolean = dgLV.AllowUserToAddRows
        Dim nCurrentCol As Integer = If(dgLV.CurrentCell Is Nothing, -1, dgLV.CurrentCell.ColumnIndex)
        Dim dv As DataView = CType(dgLV.BindingContext(dgLV.DataSource), CurrencyManager).List
        Dim drvCurrent As DataRowView = If(dgLV.CurrentRow Is Nothing, Nothing, TryCast(dgLV.CurrentRow.DataBoundItem, DataRowView))
        Dim drvTyped As DataRowView = If(drvCurrent Is Nothing OrElse Not LVIsBlankNewRow(drvCurrent), Nothing, dv.Cast(Of DataRowView).SkipWhile(Function(drv) drv.Row IsNot drvCurrent.Row).FirstOrDefault(Function(drv) Not LVIsBlankNewRow(drv)))
        If drvTyped IsNot Nothing AndAlso Object.Equals(drvTyped(dgLV.Columns(nCurrentCol).DataPropertyName), dv.Table.Columns(dgLV.Columns(nCurrentCol).DataPropertyName).DefaultValue) Then drvCurrent = drvTyped
        Dim nNewRowCol As Integer = If(dgLV.CurrentCell IsNot Nothing AndAlso (dgLV.CurrentCell.RowIndex = dgLV.NewRowIndex OrElse drvCurrent Is Nothing OrElse LVIsBlankNewRow(drvCurrent)), nCurrentCol, -1)
        dgLV.EndEdit()
        dgLV.AllowUserToAddRows = False
        If drvDelete IsNot Nothing Then drvDelete.Delete()
        For Each drv As DataRowView In dv.Cast(Of DataRowView).ToArray()
            drv.EndEdit()
        Next
        For Each drv As DataRowView In dv.Cast(Of DataRowView).Where(AddressOf LVIsBlankNewRow).ToArray()
            drv.Delete()
        Next
        Dim fiNewRowEditing As Reflection.FieldInfo = GetType(DataGridView).GetField("new_row_editing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Not the placeholder entered: from the list's last row Mono's grid makes two blank rows of the list of it
        ' and, under them, a third with no row behind it, which takes a click and loses what is typed.
        Dim bNewRow As Boolean = nNewRowCol >= 0 AndAlso bAddRows AndAlso dv.AllowNew AndAlso fiNewRowEditing IsNot Nothing
        If bNewRow Then dv.AddNew()
        If fiNewRowEditing IsNot Nothing Then fiNewRowEditing.SetValue(dgLV, bNewRow)
        CType(dgLV.BindingContext(dgLV.DataSource), CurrencyManager).Refresh()
        ' Into the begun row's cell while the placeholder is off: once the grid takes that row for its new row, a move
        ' from its first cell, where the refresh of an empty list puts it, would cancel it ("Index was out of range").
        If bNewRow Then dgLV.CurrentCell = dgLV.Rows(dgLV.RowCount - 1).Cells(nNewRowCol)
        dgLV.AllowUserToAddRows = bAddRows
        Dim nCurrentRow As Integer = If(nNewRowCol >= 0, dgLV.NewRowIndex, If(drvCurrent Is Nothing, -1, Array.IndexOf(dv.Cast(Of DataRowView).Select(Function(drv) drv.Row).ToArray(), drvCurrent.Row)))
        If nCurrentRow >= 0 Then dgLV.CurrentCell = dgLV.Rows(nCurrentRow).Cells(nCurrentCol)
    End Sub

    ''' <summary>
    ''' Commits the list's pending new row, wherever it stands: a click or a key that moves the current cell would
    ''' make Mono's grid cancel it on the way and leave its current cell on a row it removed ("Index was out of range").
    ''' </summary>
    Public Shared Sub LVEndNewRow(ByVal dgLV As DataGridView)
        Dim dv As DataView = TryCast(dgLV.DataSource, DataView)
        Dim drv As DataRowView = If(dv Is Nothing, Nothing, dv.Cast(Of DataRowView).FirstOrDefault(Function(d) d.IsNew))
        If drv IsNot Nothing Then drv.EndEdit()
    End Sub

    ''' <summary>
    ''' Commits the row whose cell's edit ended, and puts the grid's rows right after (LVEndEdit): Mono's grid, moving
    ''' on from a typed row into its new row (Enter, Tab), would cancel the list's current edit.
    ''' </summary>
    Public Shared Sub LVEndRowEdit(ByVal dgLV As DataGridView, ByVal nRow As Integer)
        Dim drv As DataRowView = TryCast(dgLV.Rows(nRow).DataBoundItem, DataRowView)
        If drv IsNot Nothing Then drv.EndEdit()
        dgLV.BeginInvoke(New MethodInvoker(Sub() LVEndEdit(dgLV)))
    End Sub

    ''' <summary>True for a new row (pending, or added to the table) that holds only its columns' defaults.</summary>
    Public Shared Function LVIsBlankNewRow(ByVal drv As DataRowView) As Boolean
        Return (drv.IsNew OrElse drv.Row.RowState = DataRowState.Added) AndAlso drv.Row.Table.Columns.Cast(Of DataColumn).All(Function(c) Object.Equals(drv(c.Ordinal), c.DefaultValue))
    End Function

    ''' <summary>
    ''' Width of the first VScrollBar child, or 0 when it is hidden or absent.
    ''' </summary>
    Public Shared Function VScrollBarWidth(ByVal dgLV As DataGridView) As Integer
        Dim ctrl As New Control
        For Each ctrl In dgLV.Controls
            If ctrl.GetType Is GetType(VScrollBar) Then
                If ctrl.Visible Then
                    Return ctrl.Width
                Else
                    Return 0
                End If
            End If
        Next
        Return 0
    End Function

    Public Shared Sub LVAutoColumn(ByVal dgLV As DataGridView)
        Dim nI As Integer
        Dim nOldWidth As Integer = 0
        Dim nNewWidth As Integer = 0
        Dim nOffset As Integer = 0
        Dim nCnt As Integer = 0

        If dgLV.Columns.Count = 0 Then
            Exit Sub
        End If

        Call mdUtil.mdWait(True)

        ' AllCells sizing measures every cell, so grids of 2000 rows or more are left unsized.
        If dgLV.RowCount < 2000 Then

            dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            For nI = 0 To dgLV.Columns.Count - 1
                If dgLV.Columns(nI).Visible Then
                    nOldWidth += dgLV.Columns(nI).Width
                    nCnt += 1
                End If
            Next

            ' Spare width after the visible columns, row headers and a 1-pixel border. Example:
            ' client 800, columns 500, headers 40 gives 800 - 500 - 41 = 259. Then 5 pixels of
            ' margin and a 17-pixel scrollbar are subtracted, leaving 237.
            nOffset = dgLV.ClientRectangle.Width - nOldWidth - IIf(dgLV.RowHeadersVisible, dgLV.RowHeadersWidth + 1, 1)
            nOffset += -5
            nOffset += -VScrollBarWidth(dgLV)

            ' Columns only ever grow. When the columns already overflow, widths stay as
            ' auto-sized.
            If nOffset > 0 AndAlso nCnt > 0 Then
                ' The division rounds back to Integer. For example, 238 spread over 3 columns adds
                ' 79 to each.
                nOffset /= nCnt
                For nI = dgLV.Columns.Count - 1 To 0 Step -1
                    If dgLV.Columns(nI).Visible Then
                        dgLV.Columns(nI).Width += nOffset
                    End If
                Next
            End If

        End If

        Call mdUtil.mdWait(False)
    End Sub
End Class
