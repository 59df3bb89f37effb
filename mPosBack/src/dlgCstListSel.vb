' A modal picker that lists customers, or stock-deposit customers, from the database and returns
' the chosen one through its public fields. The caller sets _nViewType, _nCstType and optionally
' _szLoadCstid before showing it. Load then styles the grid, adds the columns of the bound
' DataTable and runs a first search. Searches, the card-reader button and the new-customer button
' all refill the same lcdtList, which the grid sees through a DataView. OK or a double-click
' copies the selected row into the output fields, sometimes after a balance check, while the clear
' button returns a fixed placeholder customer.
Imports System.Data.SqlClient
Imports System.Printing
Public Class dlgCstListSel
    ''' <summary>
    ''' Chooses the source table (VCst or TCstStoDpst), whether the picture column shows, and
    ''' whether OK runs a balance check.
    ''' </summary>
    Public _nViewType As enumTCstViewType = enumTCstViewType.Cst
    ''' <summary>
    ''' Built once in InitListItem and then only cleared and refilled, so the grid's DataView
    ''' binding stays valid across every search.
    ''' </summary>
    Dim lcdtList As New DataTable
    ''' <summary>
    ''' _id through _decBalanceAmt are outputs the caller reads after DialogResult.OK;
    ''' OK_Button_Click or btDel_Click fills them.
    ''' </summary>
    Public _id As Integer
    Public _szCstName As String
    Public _szCstDispName As String
    Public _szCardNum As String
    Public _szTelNo As String
    Public _decBalanceAmt As Decimal = 0
    Public _nCstType As enumTCstType = enumTCstType.Personal
    ''' <summary>
    ''' Inserted as it stands into an SQL "cstid in (...)" list, so it is expected to hold
    ''' comma-separated ids, e.g. "12,15" gives "cstid in (12,15)"; when it is non-empty, Load also
    ''' turns off manual search.
    ''' </summary>
    Public _szLoadCstid As String = ""

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' MultiSelect is off, so the count is 0 or 1; with nothing selected the dialog stays open.
        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        Me._id = dgLV.SelectedRows(0).Cells("cstid").Value
        Me._szCstName = dgLV.SelectedRows(0).Cells("cstName").Value
        Me._szCstDispName = dgLV.SelectedRows(0).Cells("cstDispName").Value
        ' Card number and phone can be DBNull and become ""; the name columns are assigned without
        ' that guard.
        Me._szCardNum = If(dgLV.SelectedRows(0).Cells("cstCardNum").Value Is DBNull.Value, "", dgLV.SelectedRows(0).Cells("cstCardNum").Value)
        Me._szTelNo = If(dgLV.SelectedRows(0).Cells("cstTel").Value Is DBNull.Value, "", dgLV.SelectedRows(0).Cells("cstTel").Value)
        If Me._nViewType = enumTCstViewType.Cst Then
            If mdUseDepositPoint() Then
                ' A False result leaves the dialog open with no DialogResult set, so the user must
                ' pick again or cancel.
                If clsTopic.CheckBalanceAmount(_id, _decBalanceAmt) = False Then
                    Exit Sub
                End If
            ElseIf (gModuleType And enumModuleType.CustomerPoint) Then
                If clsKeyCode.GetKeyCode = "BkJ8" Then
                    clsCustPoint_C2B.CheckBalancePoint(_id, _decBalanceAmt, 0)
                Else
                    _decBalanceAmt = clsCustPoint.CheckBalancePoint(_id)
                End If
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstListSel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgCstListSel))

        ' Company customers have no IC card, so the IC reader button is hidden.
        If _nCstType = enumTCstType.Company Then
            btReadIC.Visible = False
        End If

        If _nViewType = enumTCstViewType.StoDpst Then
            Me.Text += " For Stock Deposit"
        End If

        If clsKeyCode.GetKeyCode = "BkJ8" Then
            ' For this key code the new-customer button shows only at branch 0 or 9999; for other
            ' key codes its designed visibility is left alone.
            If gnBchid = 0 OrElse gnBchid = 9999 Then
                btNewCst.Visible = True
            Else
                btNewCst.Visible = False
            End If
        End If

        If _szLoadCstid <> "" Then
            txtSch.Enabled = False
            btSearch.Enabled = False
        End If

        ' The order matters: style first, then create and bind the columns, then fill them; DoSch
        ' expects the columns that InitListItem adds.
        Call InitListStyle()
        Call InitListItem()
        Call DoSch()
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        ' resize must allow to increase row height when wrapping text
        dgLV.AllowUserToResizeRows = True

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True

        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
        ' Together with AllCells row sizing and wrapping, this keeps rows tall enough for the
        ' picture thumbnail.
        dgLV.RowTemplate.MinimumHeight = 50
        dgLV.ColumnHeadersVisible = True
        dgLV.ScrollBars = ScrollBars.Vertical
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None
        dgLV.Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub

    Private Sub InitListItem()
        Dim view As DataView

        ' These names must match the aliases in every SELECT in DoSch and btNewCst_Click, and the
        ' cell names read in OK_Button_Click.
        lcdtList.Columns.Add("cstid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("cstName", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstDispName", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstIC", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstTel", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstCardNum", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstExpiredDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("cstSmlImg", Type.GetType("System.Byte[]"))
        lcdtList.Columns.Add("cstPointBal", Type.GetType("System.Int32"))

        ' The columns are made before binding; Mono makes none for the picture, so it gets its own.
        view = New DataView(lcdtList)
        dgLV.DataSource = view
        If dgLV.Columns("cstSmlImg") Is Nothing Then dgLV.Columns.Add(New DataGridViewImageColumn With {.Name = "cstSmlImg", .DataPropertyName = "cstSmlImg"})

        ' Switched off after binding so that later refills of lcdtList keep the columns set up
        ' below rather than regenerating them.
        dgLV.AutoGenerateColumns = False

        ' Hidden, but still read by name in OK_Button_Click as the selected customer's id.
        dgLV.Columns("cstid").Visible = False
        dgLV.Columns("cstName").HeaderText = mdGetLangString(Me.Name, "Customer", "")
        dgLV.Columns("cstDispName").HeaderText = mdGetLangString(Me.Name, "Display", "")
        dgLV.Columns("cstIC").HeaderText = mdGetLangString(Me.Name, "IC", "")
        dgLV.Columns("cstTel").HeaderText = mdGetLangString(Me.Name, "Tel", "")
        dgLV.Columns("cstCardNum").HeaderText = mdGetLangString(Me.Name, "CardNum", "")
        dgLV.Columns("cstExpiredDate").HeaderText = mdGetLangString(Me.Name, "ExpiredDate", "")
        dgLV.Columns("cstExpiredDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("cstExpiredDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("cstExpiredDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        If Me._nViewType = enumTCstViewType.Cst Then
            dgLV.Columns("cstSmlImg").HeaderText = mdGetLangString(Me.Name, "Image", "")
            dgLV.Columns("cstSmlImg").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgLV.Columns("cstSmlImg").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ElseIf Me._nViewType = enumTCstViewType.StoDpst Then
            dgLV.Columns("cstSmlImg").Visible = False
        End If
        ' The point balance is loaded by some queries but is never shown or read in this dialog.
        dgLV.Columns("cstPointBal").Visible = False

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' After dlgCstInfo returns OK, the list is replaced with just the new customer's row, fetched
    ''' by dlg._nId; nothing is selected and the picker stays open.
    ''' </summary>
    Private Sub btNewCst_Click(sender As Object, e As EventArgs) Handles btNewCst.Click
        Dim dlg As dlgCstInfo
        dlg = New dlgCstInfo
        dlg._nCstType = Me._nCstType
        dlg._nViewType = Me._nViewType
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim tbl As New DataTable
            Dim sSql As String

            If Me._nViewType = enumTCstViewType.Cst Then
                ' Under this key code the lookup goes through the cloud fill and is also limited
                ' to the current branch.
                If clsKeyCode.GetKeyCode = "AhF7R4" Then
                    sSql = " Select top 30 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,0 as cstPointBal from VCst where bchid=" & gnBchid & " and cstid=" & dlg._nId
                    lcdtList.Clear()
                    mdSQLFillDataByCloud(sSql, lcdtList, Nothing)
                Else
                    sSql = " Select top 30 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,0 as cstPointBal from VCst where cstid=" & dlg._nId
                    lcdtList.Clear()
                    mdSQLFillData(sSql, lcdtList, Nothing)

                End If
            ElseIf Me._nViewType = enumTCstViewType.StoDpst Then
                ' Stock-deposit rows have no picture, so a typed NULL keeps the cstSmlImg column
                ' shape the same as in the VCst queries.
                sSql = " Select top 30 cstid,cstName,cstDispName,cstIC,cstTel,CAST(NULL as image) as cstSmlImg,cstCardNum,cstExpiredDate,0 as cstPointBal from TCstStoDpst where cstid=" & dlg._nId
                lcdtList.Clear()
                mdSQLFillData(sSql, lcdtList, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds lcdtList from the search text with one of several queries, each capped at 500 rows,
    ''' and excludes inactive rows and the '~Supplier~' placeholder name.
    ''' </summary>
    Private Sub DoSch()
        Dim tbl As New DataTable
        Dim sSql As String
        Dim sch As String = Me.txtSch.Text

        ' A term wrapped as "%...?" has both ends removed, e.g. "%ali?" becomes "ali"; "%ali"
        ' alone is left as it is.
        If sch.StartsWith("%") AndAlso sch.EndsWith("?") Then
            sch = sch.Remove(0, 1)
            sch = sch.Remove(sch.Length - 1, 1)
        End If

        sch = mdSQLMakeSearchString(sch)

        If Me._nViewType = enumTCstViewType.Cst Then
            If clsKeyCode.GetKeyCode = "AhF7R4" Then
                ' This branch also drops cstid 1, the id btDel_Click returns as "CASH", and does
                ' not consult _szLoadCstid.
                sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate, 0 as cstPointBal " _
                & " from VCst where cstActive=1 and cstName<>'~Supplier~' and cstid<>1 and cstType=" & _nCstType _
                & " and bchid=" & gnBchid _
                & " and (cstDispName like N'" & sch & "' or cstName like N'" & sch & "' or cstIC like '" & sch & "' or  cstTel like '" & sch & "' or cstCardNum like '" & sch & "')"

                lcdtList.Clear()
                mdSQLFillDataByCloud(sSql, lcdtList, Nothing)
            ElseIf (gnBchid = 9999 And ((gModuleType And enumModuleType.CustomerCentralized) <> 0)) Then

                ' When preset ids were given, they replace the text match entirely.
                If _szLoadCstid <> "" Then
                    sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,ISNULL((SELECT SUM(cstpointDebit)-SUM(cstpointCredit) FROM TCstPoint WHERE TCstPoint.cstid=VCst.cstid),0) as cstPointBal " _
                         & " from VCst where cstActive=1 and cstName<>'~Supplier~' and bchid=" & gnBchid _
                        & " and cstType=" & _nCstType _
                        & " and cstid in (" & _szLoadCstid & ")"
                Else
                    sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,ISNULL((SELECT SUM(cstpointDebit)-SUM(cstpointCredit) FROM TCstPoint WHERE TCstPoint.cstid=VCst.cstid),0) as cstPointBal " _
                    & " from VCst where cstActive=1 and cstName<>'~Supplier~' and bchid=" & gnBchid _
                    & " and cstType=" & _nCstType _
                    & " and (cstDispName like N'" & sch & "' or cstName like N'" & sch & "' or cstIC like '" & sch & "' or  cstTel like '" & sch & "' or cstCardNum like '" & sch & "')"
                End If

                lcdtList.Clear()
                mdSQLFillData(sSql, lcdtList, Nothing)
            Else

                ' All other setups do no branch filtering and use the same preset-id versus
                ' text-search choice.
                If _szLoadCstid <> "" Then
                    sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,ISNULL((SELECT SUM(cstpointDebit)-SUM(cstpointCredit) FROM TCstPoint WHERE TCstPoint.cstid=VCst.cstid),0) as cstPointBal " _
                    & " from VCst where cstActive=1 and cstName<>'~Supplier~' and cstType=" & _nCstType _
                    & " and cstid in (" & _szLoadCstid & ")"
                Else
                    sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum,cstExpiredDate,ISNULL((SELECT SUM(cstpointDebit)-SUM(cstpointCredit) FROM TCstPoint WHERE TCstPoint.cstid=VCst.cstid),0) as cstPointBal " _
                    & " from VCst where cstActive=1 and cstName<>'~Supplier~' and cstType=" & _nCstType _
                    & " and (cstDispName like N'" & sch & "' or cstName like N'" & sch & "' or cstIC like '" & sch & "' or  cstTel like '" & sch & "' or cstCardNum like '" & sch & "')"
                End If


                lcdtList.Clear()
                mdSQLFillData(sSql, lcdtList, Nothing)
            End If
        ElseIf Me._nViewType = enumTCstViewType.StoDpst Then

            ' The stock-deposit list has no branch filter, no preset-id path and always a zero
            ' point balance.
            sSql = " Select top 500 cstid,cstName,cstDispName,cstIC,cstTel,CAST(NULL as image) as cstSmlImg,cstCardNum,cstExpiredDate, 0 as cstPointBal " _
                & " from TCstStoDpst where cstActive=1 and cstName<>'~Supplier~' and cstType=" & _nCstType _
                & " and (cstDispName like N'" & sch & "' or cstName like N'" & sch & "' or cstIC like '" & sch & "' or  cstTel like '" & sch & "' or cstCardNum like '" & sch & "')"

            lcdtList.Clear()
            mdSQLFillData(sSql, lcdtList, Nothing)
        End If

        ' Runs after every refill so the column widths follow the new data.
        clsLV.LVAutoColumn(dgLV)
    End Sub

    ' An empty picture shows the column's null image; Mono can't format a null into one.
    Private Sub dgLV_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgLV.CellFormatting
        ' Only image columns are replaced; a DBNull in any other column keeps the default
        ' formatting.
        If e.Value Is DBNull.Value AndAlso TypeOf dgLV.Columns(e.ColumnIndex) Is DataGridViewImageColumn Then
            e.Value = TryCast(e.CellStyle.NullValue, Image)
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' A double-click is routed through OK so that it does the same single-row check and balance
    ''' check.
    ''' </summary>
    Private Sub dgLV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLV.CellDoubleClick
        OK_Button.PerformClick()
    End Sub

    ''' <summary>
    ''' Clears the choice but still returns OK: in any deposit mode the customer becomes id 1
    ''' "CASH", otherwise id 0 with empty names. _szTelNo is not reset on either path.
    ''' </summary>
    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click
        If mdUseDepositPoint() OrElse (gModuleType And enumModuleType.DepositSelectItem) <> 0 OrElse (gModuleType And enumModuleType.DepositNoItem) <> 0 Then
            Me._id = 1
            Me._szCstName = "CASH"
            Me._szCstDispName = "CASH"
            Me._szCardNum = ""
            _decBalanceAmt = 0
        Else
            Me._id = 0
            Me._szCstName = ""
            Me._szCstDispName = ""
            Me._szCardNum = ""
            _decBalanceAmt = 0
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btSearch_Click(sender As Object, e As EventArgs) Handles btSearch.Click
        Call DoSch()
    End Sub

    ''' <summary>
    ''' Reads the IC number from a card reader, puts it in the search box and runs a search with it.
    ''' </summary>
    Private Sub btReadIC_Click(sender As Object, e As EventArgs) Handles btReadIC.Click
        Dim dev As RockeyMyKad.Kad
        Dim szMyCardReader As String = ""

        dev = New RockeyMyKad.Kad

        If Not IsMyCardReady(dev, szMyCardReader) Then
            MsgBox(mdGetLangString("Global", "ErrorOfMyCardIC", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' The buttons are disabled and the form is repainted before the read, so the user sees
        ' them off while the read call runs.
        btReadIC.Enabled = False
        btSearch.Enabled = False
        Me.Refresh()

        If Not dev.SelectReader(szMyCardReader) Then
            MsgBox(mdGetLangString("Global", "ErrorOfMyCardIC", ""), MsgBoxStyle.Information)
            btReadIC.Enabled = True
            btSearch.Enabled = True
            Exit Sub
        End If

        Me.Refresh()

        ' Both buttons are enabled again before PerformClick, because WinForms ignores
        ' PerformClick on a disabled button; this also turns search back on even when Load had
        ' disabled it for preset ids.
        txtSch.Text = dev.ReadInfo("IC")
        btReadIC.Enabled = True
        btSearch.Enabled = True
        btSearch.PerformClick()
    End Sub

    ''' <summary>
    ''' Returns True only when GetReaders reports success, and then writes the first reader's name
    ''' into szMyCardReader for SelectReader.
    ''' </summary>
    Private Function IsMyCardReady(ByRef mkNet As RockeyMyKad.Kad, ByRef szMyCardReader As String) As Boolean
        Dim n As Integer
        Dim captions()() As Char = New Char(-1)() {}

        Try
            ' Any non-zero status ends the check with False; the two named codes are told apart
            ' only for the reader.
            n = mkNet.GetReaders(captions)
            If n = -2146435043 Then
                ' No reader found
                Return False
            ElseIf n = -2146435026 Then
                ' No card
                Return False
            ElseIf n <> 0 Then ' Error
                Return False
            End If

            ' Uses only the first reader found.
            szMyCardReader = New String(captions(0))
        Catch ex As Exception
            ' An exception while listing readers is logged and treated like a missing reader.
            clsCommon.LogException("IsMyCardReady : ", ex)
            Return False
        End Try

        Return True
    End Function

End Class
