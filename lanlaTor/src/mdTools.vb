' Shared helpers for an MDI Windows Forms application: finding and activating child forms by
' caption, merging and deleting rows between ADO.NET DataTables and a bound DataGridView,
' switching the thread culture and re-applying localized form resources, plus some database and
' formatting utilities. The DataTable helpers build on each other: mdDataTableRefresh matches rows
' on a key column, then calls mdDataTableRefreshRow for a match or mdDataTableAddRow when nothing
' matched. mdChgCulture drives the private recursive walkers ApplyLocaleToControl and
' ApplyLocaleToToolStripItem. mdGetLangString reads strings in the thread's current culture, so
' mdSetCulture or mdSetRegional should run before it. Several helpers share the main form fMain
' for its MDI children or its window handle.
Imports System.Runtime.InteropServices
Imports System.Text


Module mdTools

    ''' <summary>
    ''' Scans fMain's MDI children for the first whose caption equals szFormName, activates it and
    ''' returns True; returns False when no child matches, so the caller can create a new form
    ''' instead.
    ''' </summary>
    Function mdActiveExistForm(ByVal szFormName As String) As Boolean
        Dim nI As Integer
        Dim bRes As Boolean

        bRes = False

        For nI = 0 To UBound(fMain.MdiChildren)
            If fMain.MdiChildren(nI).Text = szFormName Then
                fMain.MdiChildren(nI).Activate()
                bRes = True
                Exit For
            End If
        Next nI

        Return bRes
    End Function

    ''' <summary>
    ''' Same caption search as mdActiveExistForm but returns the first matching child without
    ''' activating it, or Nothing when no child matches.
    ''' </summary>
    Function mdGetExistForm(ByVal szFormName As String) As Object
        Dim nI As Integer
        Dim bRes As Object

        bRes = Nothing

        For nI = 0 To UBound(fMain.MdiChildren)
            If fMain.MdiChildren(nI).Text = szFormName Then
                bRes = fMain.MdiChildren(nI)
                Exit For
            End If
        Next nI

        Return bRes
    End Function


    ''' <summary>
    ''' Builds a purchase-order reference from a two-digit year and a zero-padded four-digit number,
    ''' e.g. RefNo 37 dated in 2024 gives "PO/240037"; a RefNo of 12345 gives five digits, since the
    ''' format pads but never truncates.
    ''' </summary>
    Function mdPoRefFormat(ByVal RefNo As Long, ByVal dtDate As Date) As String
        Dim szRes As String

        ' Subtracting 2000 assumes dates from 2000 on; an earlier year gives a negative value
        ' here.
        szRes = Format(dtDate.Year - 2000, "00")
        szRes = szRes + Format(RefNo, "0000")

        mdPoRefFormat = "PO/" + szRes
    End Function

    Sub mdMsgRefresh()
        MsgBox("Item was change. Please do refresh to continue", MsgBoxStyle.Exclamation)
    End Sub

    Sub mdMsgUnchange()
        MsgBox("Changing Fail. Please do refreshing to continue.", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Shows a critical, application-modal message box with a fixed title.
    ''' </summary>
    Private Sub subShowErrMsg(ByVal szMsg As String)
        Dim hwnd As Long

        If fMain Is Nothing Then
            hwnd = 0
        Else
            hwnd = fMain.Handle.ToInt64
        End If
        MsgBox(szMsg, MsgBoxStyle.Critical Or MsgBoxStyle.ApplicationModal, "BS: Internet Connect Error!")
    End Sub

    Function mdGetDataTableDateFormat() As String
        mdGetDataTableDateFormat = mdUtil.mdGetDateFormat()
    End Function

    ''' <summary>
    ''' Copies values from drRef into drTarget for every column name the two tables share; target
    ''' columns that are missing from the reference keep their current values.
    ''' </summary>
    Sub mdDataTableRefreshRow(ByRef drRef As Data.DataRow, _
                              ByRef drTarget As Data.DataRow)
        Dim nI As Integer
        Dim nJ As Integer
        Dim nCol As Integer
        Dim ex As Exception


        '-- Refresh Row Value
        For nCol = 0 To drTarget.Table.Columns.Count - 1 'Value

            For nI = 0 To drRef.Table.Columns.Count - 1 'Refresh
                ' Columns are matched by name, not position, so the two tables may have different
                ' column orders.
                If drTarget.Table.Columns.Item(nCol).ColumnName = drRef.Table.Columns.Item(nI).ColumnName Then
                    ' A failed assignment, such as to a read-only column or with an incompatible
                    ' type, is swallowed so that the remaining columns are still copied.
                    Try
                        drTarget.Item(nCol) = drRef.Item(nI)

                    Catch ex

                    End Try
                    Exit For
                End If
            Next nI
        Next nCol

    End Sub

    ''' <summary>
    ''' Appends one new row to dtTarget for each row in dtRef, filling each target column from the
    ''' reference column with the same name.
    ''' </summary>
    Sub mdDataTableAddRow(ByRef dtRef As Data.DataTable, _
                               ByRef dtTarget As Data.DataTable)
        Dim drN As Data.DataRow
        Dim nI As Integer
        Dim nJ As Integer
        Dim ex As Exception


        'Add row
        For nI = 0 To dtRef.Rows.Count - 1
            drN = dtTarget.NewRow

            For nJ = 0 To dtTarget.Columns.Count - 1
                Try
                    ' Looking up a column that dtRef lacks throws; the catch leaves that column at
                    ' its default value and moves on to the next one.
                    drN.Item(nJ) = dtRef(nI).Item(dtTarget.Columns(nJ).ColumnName)

                Catch ex

                End Try

            Next nJ
            dtTarget.Rows.Add(drN)

        Next nI
    End Sub

    ''' <summary>
    ''' Matches dtRef rows to dtTarget rows on szRefCol and refreshes each match. Without bAllTbl it
    ''' stops at the first reference row that found a match. Example: ref IDs 5 and 7, target holds
    ''' 7: ID 5 finds nothing, ID 7 is refreshed, and the loop ends. If no reference row matched and
    ''' bAdd is True, every dtRef row is appended. When any match occurred, unmatched reference rows
    ''' are never added.
    ''' </summary>
    Sub mdDataTableRefresh(ByRef dtRef As Data.DataTable, _
                           ByRef dtTarget As Data.DataTable, _
                           ByVal szRefCol As String, ByVal bAdd As Boolean, _
                           Optional ByVal bAllTbl As Boolean = False)
        Dim bFindID As Boolean
        Dim nI As Integer
        Dim nJ As Integer

        '---- Refresh

        bFindID = False

        For nI = 0 To dtRef.Rows.Count - 1
            'Loop Target
            For nJ = 0 To dtTarget.Rows.Count - 1
                ' Rows marked Deleted are skipped because reading their current values would
                ' throw.
                If dtTarget.Rows(nJ).RowState <> DataRowState.Deleted Then
                    If dtRef.Rows(nI).Item(szRefCol) = dtTarget.Rows(nJ).Item(szRefCol) Then
                        Call mdDataTableRefreshRow(dtRef.Rows(nI), _
                                                   dtTarget.Rows(nJ))
                        bFindID = True
                        Exit For
                    End If
                End If
            Next nJ

            '-- All Tbl, search every row
            If bAllTbl Then
                ' With bAllTbl every reference row is refreshed; bFindID stays set once any matched.
            Else
                'Found Already
                If bFindID = True Then
                    Exit For
                End If
            End If
        Next nI

        ' bFindID is never reset inside the loop, so this branch is reached only when no reference
        ' row matched anything.
        If bFindID = False Then

            If bAdd Then
                Call mdDataTableAddRow(dtRef, _
                                       dtTarget)


            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes the first row whose szRefCol equals nID. RemoveAt detaches the row outright rather
    ''' than marking it Deleted, so no AcceptChanges is needed.
    ''' </summary>
    Sub mdDataTableDeleteRow(ByRef dtTarget As Data.DataTable, _
                           ByVal szRefCol As String, ByVal nID As Integer)
        Dim nI As Integer

        '-- Refresh (by assumption, previously deleted)
        For nI = 0 To dtTarget.Rows.Count - 1
            If dtTarget.Rows(nI).Item(szRefCol) = nID Then
                dtTarget.Rows.RemoveAt(nI)
                ' Leaving right after removal matters because the row count has just shrunk and
                ' later indexes would shift.
                Exit For
            End If
        Next nI

    End Sub

    ''' <summary>
    ''' Deletes the data row behind the grid's selected row and returns 1, or returns 0 when nothing
    ''' is selected. The grid's DataSource must be a DataView whose rows are DataRowViews.
    ''' </summary>
    Function mdDeleteSelRow(ByVal dgLVRef As System.Windows.Forms.DataGridView) As Integer
        Dim nFirstCol As Integer
        Dim nRowDelRow As Integer
        Dim nSelRow As Integer
        Dim nI As Integer


        nSelRow = -1

        If dgLVRef.SelectedRows.Count = 0 Then
            mdDeleteSelRow = 0
            Exit Function
        End If


        nFirstCol = dgLVRef.SelectedCells(0).ColumnIndex
        nSelRow = dgLVRef.SelectedCells(0).RowIndex

        ' The current cell must be a visible cell, so the first visible column is chosen for
        ' moving the focus.
        For nI = 0 To dgLVRef.ColumnCount - 1
            If dgLVRef.Columns(nI).Visible Then
                nFirstCol = nI
                Exit For
            End If
        Next

        ' Before the delete, the current cell is moved off the doomed row. A first row with others
        ' after it moves to row 1, a last row moves to the one before it, and a middle row moves
        ' to the next row. Example: with 5 rows and row 4 selected, focus goes to row 3.
        If dgLVRef.SelectedCells(0).RowIndex = 0 And dgLVRef.Rows.Count = 1 Then
            nRowDelRow = -1

        ElseIf dgLVRef.SelectedCells(0).RowIndex = 0 And dgLVRef.Rows.Count > 1 Then

            nRowDelRow = 0
            dgLVRef.CurrentCell = dgLVRef.Rows(1).Cells(nFirstCol)

        ElseIf dgLVRef.SelectedCells(0).RowIndex = dgLVRef.Rows.Count - 1 Then

            nRowDelRow = dgLVRef.Rows.Count - 2
            dgLVRef.CurrentCell = dgLVRef.Rows(dgLVRef.Rows.Count - 2).Cells(nFirstCol)

        Else
            'mid row
            nRowDelRow = nSelRow
            dgLVRef.CurrentCell = dgLVRef.Rows(nSelRow + 1).Cells(nFirstCol)

        End If

        ' nSelRow still holds the row index captured before the current cell moved, so the
        ' originally selected row is the one deleted.
        CType(dgLVRef.Rows(nSelRow).DataBoundItem, DataRowView).Delete()

        ' AcceptChanges commits the deletion, so the row leaves the table instead of staying in
        ' the Deleted state, which mdDataTableRefresh would otherwise skip.
        CType(dgLVRef.DataSource, DataView).Table.AcceptChanges()


        mdDeleteSelRow = 1
    End Function


    ''' <summary>
    ''' Re-applies the localized resources of FormType to control f and all of its descendants,
    ''' using the current thread culture.
    ''' </summary>
    Sub mdChgCulture(ByVal f As System.Windows.Forms.Control, _
                     ByVal FormType As System.Type)
        Dim culture As New System.Globalization.CultureInfo(System.Threading.Thread.CurrentThread.CurrentCulture.ToString)
        Dim resources As New System.ComponentModel.ComponentResourceManager(FormType)

        ApplyLocaleToControl(f, resources, culture)
    End Sub



    ''' <summary>
    ''' Reads the "Language" registry value, defaulting to en-US. Any value other than exactly
    ''' "en-US" selects zh-CHS. Both the formatting culture and the UI culture are set, so later
    ''' mdGetLangString calls and resource loads follow it.
    ''' </summary>
    Sub mdSetCulture()
        Dim culture As System.Globalization.CultureInfo
        Dim szLang As String

        szLang = mdRegistry.mdRegGetString("Language", "en-US")

        If szLang = "en-US" Then
            culture = New System.Globalization.CultureInfo("en-US")

        Else
            culture = New System.Globalization.CultureInfo("zh-CHS")

        End If
        System.Threading.Thread.CurrentThread.CurrentCulture = culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = culture

    End Sub
    '
    '--- Chg Language Recursively (Private function)
    '    MyBase.Controls.Resources.ApplyResources needed when call using myBase.resource (before any show)
    '
    Private Sub ApplyLocaleToControl( _
        ByVal ctl As System.Windows.Forms.Control, _
        ByVal component_resource_manager As _
            System.ComponentModel.ComponentResourceManager, _
        ByVal culture_info As System.Globalization.CultureInfo)

        ' Give the control its new resources.
        component_resource_manager.ApplyResources(ctl, ctl.Name, culture_info)

        ' Make the control's children recursively apply 
        ' their locales.

        If TypeOf ctl Is MenuStrip Then

            ' Menu items are not in Controls, so a MenuStrip's Items are walked instead; the loop
            ' variable is typed ToolStripMenuItem, so each top-level item has to be one.
            Dim ms As MenuStrip = DirectCast(ctl, MenuStrip)
            For Each mnuItem As ToolStripMenuItem In ms.Items
                ApplyLocaleToToolStripItem(mnuItem, component_resource_manager, culture_info)
            Next

        Else

            ' Every other control recurses into its child controls, which reaches nested panels
            ' and containers.
            For Each sub_control As Control In ctl.Controls
                ApplyLocaleToControl(sub_control, component_resource_manager, culture_info)
            Next

        End If
    End Sub


    ''' <summary>
    ''' Applies resources to a tool strip item and, for menu items, recurses into DropDownItems so
    ''' submenus of any depth get localized.
    ''' </summary>
    Private Sub ApplyLocaleToToolStripItem( _
        ByVal item As ToolStripItem, _
        ByVal component_resource_manager As _
            System.ComponentModel.ComponentResourceManager, _
        ByVal culture_info As System.Globalization.CultureInfo)

        ' Give the control its new resources.
        component_resource_manager.ApplyResources(item, item.Name, culture_info)

        ' Make the control's children recursively apply 
        ' their locales.
        If TypeOf item Is ToolStripMenuItem Then

            Dim mnu As ToolStripMenuItem = DirectCast(item, ToolStripMenuItem)
            For Each subItem As ToolStripItem In mnu.DropDownItems
                ApplyLocaleToToolStripItem(subItem, component_resource_manager, culture_info)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Forces en-US for both the formatting and the UI culture; calling this after mdSetCulture
    ''' overrides the language choice.
    ''' </summary>
    Sub mdSetRegional()
        Dim cultureUS As System.Globalization.CultureInfo = New System.Globalization.CultureInfo("en-US")

        'Apply US regional
        System.Threading.Thread.CurrentThread.CurrentCulture = cultureUS
        System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture


    End Sub

    ''' <summary>
    ''' Returns False when the server query yields no row, or when the newest transaction creation
    ''' date is later than the server's current time, in which case a message showing both times
    ''' appears first. Example: server 10:00 and newest record 10:05 gives False. An empty
    ''' transaction table yields NULL and passes.
    ''' </summary>
    Function mdVerifyTime() As Boolean
        Dim szSQL As String
        Dim nDisable As Integer
        Dim dtDate As Date
        Dim dtDBDate As Date
        Dim dt As New DataTable

        ' Both values come from the database server in one statement, so the check does not depend
        ' on the local machine clock.
        szSQL = "select getdate(), (select top 1 trnhdrCreateDate from TTrnHdr order by trnhdrCreateDate desc) "

        Call mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

        If dt.Rows.Count = 0 Then
            mdVerifyTime = False
            Exit Function
        End If

        If dt.Rows(0).Item(1) IsNot DBNull.Value Then
            dtDate = dt.Rows(0).Item(0)
            dtDBDate = dt.Rows(0).Item(1)

            If dtDBDate > dtDate Then
                MsgBox(String.Format(mdGetLangString("Global", "ServerTimeError0"), _
                                     dtDate.ToString(gszDateTimeShortFormat), dtDBDate.ToString(gszDateTimeShortFormat)), MsgBoxStyle.Critical)
                mdVerifyTime = False
                Exit Function
            End If
        End If

        mdVerifyTime = True
    End Function

    ''' <summary>
    ''' Normalizes a phone search string by removing spaces and dashes and turning ';' and '.' into
    ''' ',', e.g. "555-12 34;99" becomes "5551234,99".
    ''' </summary>
    Function mdPhoneString(ByVal szSch As String) As String
        Dim szTmp As String

        szTmp = szSch
        szTmp = szTmp.Replace(" ", "")
        szTmp = szTmp.Replace(" ", "")
        szTmp = szTmp.Replace("-", "")
        szTmp = szTmp.Replace(";", ",")
        szTmp = szTmp.Replace(".", ",")

        mdPhoneString = szTmp
    End Function

    ''' <summary>
    ''' Returns the executing assembly's four-part version string.
    ''' </summary>
    Function mdGetVersion() As String
        'For UI only
        Dim assembly As System.Reflection.Assembly
        Dim assemblyName As System.Reflection.AssemblyName
        Dim strNew As String

        assembly = System.Reflection.Assembly.GetExecutingAssembly()

        assemblyName = assembly.GetName()


        strNew = assemblyName.Version.ToString()

        mdGetVersion = strNew
    End Function
    '
    '-- Form SectionName
    '
    Function mdFormSectionName(ByVal fForm As System.Windows.Forms.Form) As String

        mdFormSectionName = fForm.Name
    End Function

    ''' <summary>
    ''' A user control's section name is prefixed with its parent's name so the same control on
    ''' different forms gets a separate key, e.g. "fOrder" and "ucGrid" give "fOrder_ucGrid".
    ''' </summary>
    Function mdFormSectionName(ByVal ctrlForm As System.Windows.Forms.UserControl, _
                               ByVal szParentName As String) As String

        mdFormSectionName = szParentName + "_" + ctrlForm.Name
    End Function

    ''' <summary>
    ''' Saves dt to, or loads it from, an XML file chosen in a dialog. It returns True on success
    ''' and False on cancel, on an empty save, or when the user declines to replace existing rows.
    ''' </summary>
    Function mdDataTableOpenSave(ByVal dt As System.Data.DataTable, _
                                ByVal szDefaultFileName As String, ByVal szFileExt As String, ByVal bSave As Boolean) As Boolean
        Dim ofileMenu As System.Windows.Forms.FileDialog
        Dim nVal As MsgBoxResult
        Dim dtBak As System.Data.DataTable = Nothing


        If bSave Then
            If dt.Rows.Count = 0 Then
                MsgBox("No Item To Save.", MsgBoxStyle.Information Or MsgBoxStyle.ApplicationModal)
                mdDataTableOpenSave = False
                Exit Function
            End If
            ofileMenu = New System.Windows.Forms.SaveFileDialog()
        Else
            ofileMenu = New System.Windows.Forms.OpenFileDialog()
        End If

        ofileMenu.RestoreDirectory = True
        ofileMenu.AddExtension = True
        ofileMenu.DefaultExt = szFileExt
        ofileMenu.FileName = szDefaultFileName
        ofileMenu.Filter = "*." + szFileExt + "|*." + szFileExt

        If ofileMenu.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            mdDataTableOpenSave = False
            Exit Function
        End If

        If bSave Then
            ' Writing the schema lets a later ReadXml rebuild column types instead of inferring
            ' them.
            dt.WriteXml(ofileMenu.FileName, System.Data.XmlWriteMode.WriteSchema)

        Else
            If dt.Rows.Count > 0 Then
                nVal = MsgBox("Replace All Item inside the List?", _
                                    MsgBoxStyle.Information Or MsgBoxStyle.YesNo Or MsgBoxStyle.ApplicationModal)

                If nVal = MsgBoxResult.No Then
                    mdDataTableOpenSave = False
                    Exit Function
                End If

                ' A copy of the existing rows is kept so that a failed read can put them back;
                ' with no prior rows there is nothing to restore.
                dtBak = dt.Copy()
                dt.Clear()
            End If

            Try
                dt.ReadXml(ofileMenu.FileName)
            Catch
                If dtBak IsNot Nothing Then
                    dt.Clear()
                    dt.Merge(dtBak)
                End If
                ' After restoring, the original exception is rethrown so the caller still sees the
                ' failure.
                Throw
            End Try
        End If


        mdDataTableOpenSave = True
    End Function

    ''' <summary>
    ''' Creates a uniquely named scratch table by copying szField columns from szTable rows matching
    ''' szCondition, and returns its name. The name joins "TTmp", the last four characters of the
    ''' main window handle and of the thread id, and the time to milliseconds. szCondition must not
    ''' be empty because WHERE is always appended.
    ''' </summary>
    Function mdDBNewWorkTable(ByVal szTable As String, ByVal szField As String, ByVal szCondition As String) As String
        Dim szRes As String
        Dim dtNow As Date

        dtNow = Now
        '-- get current date
        mdDBNewWorkTable = "TTmp" & Right(mdMain.fMain.Handle.ToString, 4) & Right(Threading.Thread.CurrentThread.ManagedThreadId.ToString, 4) & dtNow.ToString("HHmmssfff")

        ' The name is registered in TWorkTableInfo with its creation time before the table is
        ' created, so the record exists even if the SELECT INTO fails.
        szRes = "INSERT INTO TWorkTableInfo (WorkTableName,WorkTableCreateDate) VALUES ('" + _
                            mdDBNewWorkTable + _
                            "'," + mdDBUtil.mdSQLDateTime(dtNow, True) + "); "

        mdSqlComm.mdDBExecString(szRes)

        szRes = "Select " + szField + " INTO " + mdDBNewWorkTable + " FROM " + szTable + _
                " WHERE " + szCondition + " ;"

        mdSqlComm.mdDBExecString(szRes)

    End Function

    ''' <summary>
    ''' Compares two row-version byte arrays by value: both Nothing counts as equal, one Nothing as
    ''' unequal, then the lengths and each byte are compared.
    ''' </summary>
    Function mdDBIsTimeStampEq(ByVal byteA() As Byte, ByVal byteB() As Byte) As Boolean
        Dim nI As Integer

        If byteA Is Nothing And byteB Is Nothing Then
            mdDBIsTimeStampEq = True
            Exit Function
        End If

        If byteA Is Nothing Or byteB Is Nothing Then
            mdDBIsTimeStampEq = False
            Exit Function
        End If

        If byteA.Length <> byteB.Length Then
            mdDBIsTimeStampEq = False
            Exit Function
        End If

        For nI = 0 To byteA.Length - 1
            If byteA(nI) <> byteB(nI) Then
                mdDBIsTimeStampEq = False
                Exit Function
            End If
        Next

        mdDBIsTimeStampEq = True
    End Function

    ''' <summary>
    ''' Loads szName from the resource file named "&lt;assembly name&gt;.&lt;szFile&gt;" in the
    ''' current thread culture. If the lookup throws, it returns szDefault, or szName when no
    ''' default was given. A missing key returns Nothing, which becomes szDefault.
    ''' </summary>
    Function mdGetLangString(ByVal szFile As String, ByVal szName As String, Optional ByVal szDefault As String = "") As String
        Dim fResMgr As System.Resources.ResourceManager

        fResMgr = New System.Resources.ResourceManager(System.Reflection.Assembly.GetExecutingAssembly.GetName.Name + "." + szFile, _
                                            System.Reflection.Assembly.GetExecutingAssembly())

        Try
            mdGetLangString = fResMgr.GetString(szName, System.Threading.Thread.CurrentThread.CurrentCulture)
        Catch ex As Exception
            If szDefault = "" Then
                mdGetLangString = szName
            Else
                mdGetLangString = szDefault
            End If

        End Try

        If mdGetLangString Is Nothing Then
            mdGetLangString = szDefault
        End If

    End Function


End Module
