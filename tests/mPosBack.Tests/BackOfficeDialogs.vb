' Drives the back office's own forms in the master-data and stock tests: a dialog opened modally,
' as the menu handlers open it, is filled and confirmed once it shows, and left closed.
Friend Module BackOfficeDialogs

    ''' <summary>
    ''' Runs job; each dialog of type T that shows meanwhile is handed to answer, then closed if
    ''' answer left it open. Message boxes are answered msgAnswer (OK unless given); returns how many
    ''' were shown. An exception in answer fails the caller.
    ''' </summary>
    Public Function WhenShown(Of T As Form)(ByVal answer As Action(Of T), ByVal job As Action, Optional ByVal msgAnswer As DialogResult = DialogResult.OK) As Integer
        Dim exAnswer As Exception = Nothing
        Dim seen As New HashSet(Of Form)
        Dim nAsked As Integer = 0
        ' Two timers: a timer's tick does not come again while its handler runs, and answer may
        ' raise a message box.
        Using tmrDialog As New Timer With {.Interval = 100}, tmrMsgBox As New Timer With {.Interval = 100}
            AddHandler tmrDialog.Tick, Sub()
                                           ' A message box the dialog raised while it loads is answered first: the
                                           ' dialog is answered once its load has ended.
                                           If Application.OpenForms.Cast(Of Form).Any(Function(m) m.GetType().Name = "MessageBoxForm" AndAlso m.Visible) Then Return
                                           For Each f As T In Application.OpenForms.OfType(Of T).ToArray()
                                               If f.Visible AndAlso seen.Add(f) Then
                                                   Try
                                                       answer(f)
                                                   Catch ex As Exception
                                                       exAnswer = If(exAnswer, ex)
                                                   End Try
                                                   If f.Visible Then f.Close()
                                               End If
                                           Next
                                       End Sub
            AddHandler tmrMsgBox.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                               If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                                   nAsked += 1
                                                   f.DialogResult = msgAnswer
                                               End If
                                           Next
                                       End Sub
            tmrDialog.Start()
            tmrMsgBox.Start()
            job()
        End Using
        ' Mono's finalizer fails on a closed form that still has an owner: the owners let go of their
        ' closed dialogs (not disposed: the program may show one again).
        For Each fOwner As Form In seen.Concat(Application.OpenForms.Cast(Of Form)).ToArray()
            For Each f As Form In fOwner.OwnedForms.Concat({fOwner}).Where(Function(x) Not x.IsDisposed AndAlso Not x.Visible).ToArray()
                f.Owner = Nothing
            Next
        Next
        If exAnswer IsNot Nothing Then Throw New Exception("The dialog failed: " & exAnswer.Message, exAnswer)
        Return nAsked
    End Function

    ''' <summary>Runs job while message boxes are answered msgAnswer; returns how many were shown.</summary>
    Public Function AnswerMessages(ByVal job As Action, ByVal msgAnswer As DialogResult) As Integer
        Return WhenShown(Of NoDialog)(Nothing, job, msgAnswer)
    End Function

    Private Class NoDialog
        Inherits Form
    End Class

    ''' <summary>Shows dlg modally, hands it to answer once shown; returns how many message boxes came.</summary>
    Public Function ShowAndAnswer(Of T As Form)(ByVal dlg As T, ByVal answer As Action(Of T)) As Integer
        Return WhenShown(Of T)(answer, Sub() dlg.ShowDialog())
    End Function

    ''' <summary>Types value into a grid cell as a user does: the cell is made current, edited, and its row left.</summary>
    Public Sub EditCell(ByVal dg As DataGridView, ByVal nRow As Integer, ByVal szColumn As String, ByVal value As Object)
        dg.CurrentCell = dg.Rows(nRow).Cells(szColumn)
        dg.BeginEdit(True)
        If TypeOf dg.EditingControl Is TextBox Then
            dg.EditingControl.Text = CStr(value)
        ElseIf TypeOf dg.CurrentCell Is IDataGridViewEditingCell Then
            CType(dg.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = value
        Else
            dg.CurrentCell.Value = value
        End If
        dg.EndEdit()
        dg.BindingContext(dg.DataSource, dg.DataMember).EndCurrentEdit()
    End Sub

    ''' <summary>
    ''' Mono's grid shows no bound rows while it shows its new-row placeholder (a fault of Mono's
    ''' DataGridView), so the placeholder is turned off to show them, as .NET's grid does.
    ''' </summary>
    Public Sub ShowBoundRows(ByVal dg As DataGridView)
        dg.AllowUserToAddRows = False
    End Sub

    ''' <summary>Adds a row to the grid's table, as typing it into the grid's new row does.</summary>
    Public Sub AddGridRow(ByVal dg As DataGridView, ByVal ParamArray values() As Object)
        ShowBoundRows(dg)
        CType(dg.DataSource, DataView).Table.Rows.Add(values)
    End Sub

    ''' <summary>Hands a control a window message as Mono's X driver hands on a click or a key.</summary>
    Public Sub SendMessage(ByVal ctl As Control, ByVal nMsg As Integer, ByVal nWParam As Integer, ByVal nLParam As Integer)
        Dim m As Message = Message.Create(ctl.Handle, nMsg, New IntPtr(nWParam), New IntPtr(nLParam))
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, New Object() {m})
    End Sub

    ''' <summary>Right-clicks a grid's cell: the right button pressed and let go on it.</summary>
    Public Sub RightClickCell(ByVal dg As DataGridView, ByVal szColumn As String, ByVal nRow As Integer)
        Dim rc As Rectangle = dg.GetCellDisplayRectangle(dg.Columns(szColumn).Index, nRow, False)
        Dim nPos As Integer = (rc.Top + 5) << 16 Or (rc.Left + 5)
        SendMessage(dg, &H204, 2, nPos)
        SendMessage(dg, &H205, 0, nPos)
    End Sub

    ''' <summary>The texts a DevExpress grid shows in the column captioned szCaption, one a row.</summary>
    Public Function ShownTexts(ByVal gc As DevExpress.XtraGrid.GridControl, ByVal szCaption As String) As String()
        Dim dg As DataGridView = gc.Controls.OfType(Of DataGridView).Single()
        Dim col As DataGridViewColumn = dg.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.Visible AndAlso c.HeaderText = szCaption)
        Return dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(col.Index).FormattedValue)).ToArray()
    End Function

    ''' <summary>Selects the list's row whose szKey is value and opens it with View; its dialog goes to answer. Returns how many message boxes came.</summary>
    Public Function ViewListed(Of T As Form)(ByVal gc As DevExpress.XtraGrid.GridControl, ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView, ByVal btView As Button, ByVal szKey As String, ByVal value As Object, ByVal answer As Action(Of T)) As Integer
        Dim dt As DataTable = CType(gc.DataSource, DataTable)
        gv.FocusedRowHandle = dt.Rows.IndexOf(dt.AsEnumerable().First(Function(r) r(szKey).Equals(value)))
        Return WhenShown(Of T)(answer, Sub() btView.PerformClick())
    End Function

    ''' <summary>Prints the report preview a document's print left open (its Print button), and closes it.</summary>
    Public Sub PrintShownPreview()
        Dim frmPreview As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Preview")
        frmPreview.Controls.OfType(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Print").PerformClick()
        frmPreview.Close()
    End Sub

    ''' <summary>The first table (if any) of a batch whose values are @p0, @p1, …</summary>
    Public Function Query(ByVal szSQL As String, ByVal ParamArray prms() As Object) As DataTable
        ' Not through mdSqlComm, whose error message box would wait for a click: an error fails the test.
        Dim ds As New DataSet
        Using cn As New SqlClient.SqlConnection(mdConst.mdGetSQLConnectString()), da As New SqlClient.SqlDataAdapter(szSQL, cn)
            For i As Integer = 0 To prms.Length - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, If(prms(i), DBNull.Value))
            Next
            da.Fill(ds)
        End Using
        Return ds.Tables.Cast(Of DataTable).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Puts the PKZIPC.exe built beside mPosBack.exe in the program's folder, Application.StartupPath,
    ''' where the program runs it from: under the test runner, the runner's folder.
    ''' </summary>
    Public Sub PutPKZIPC()
        Dim szPKZIPC As String = IO.Path.Combine(Application.StartupPath, "PKZIPC.exe")
        If Not IO.File.Exists(szPKZIPC) Then IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "PKZIPC.exe"), szPKZIPC)
    End Sub

    ''' <summary>Makes the named database once per run, and uses it (logged in as admin) after.</summary>
    Public Sub UseDatabase(ByVal szDBName As String)
        Static made As New HashSet(Of String)
        If made.Add(szDBName) Then
            UseNewDatabase(szDBName)
        Else
            mdConst.gszDBName = szDBName
            Xunit.Assert.True(mdLogon.DoLogon("1234"))
        End If
    End Sub

End Module
