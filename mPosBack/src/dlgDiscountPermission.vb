' A dialog that lists every user except Admin in a grid, with one checkbox column per discount
' reference, and saves each user's allow flag for each discount to TDscntPermission. On load,
' InitVal reads the branch's discount references and all stored permissions. InitListItemHdr then
' builds and binds the grid columns, and LoadDetail fills the user rows and applies the stored
' flags. OK runs Save, which sends one transactional T-SQL batch that updates or inserts a row for
' every user and discount pair, then closes the dialog.
Imports System.Data.SqlClient
Imports System.Math

Public Class dlgDiscountPermission
    Dim _dtListHdr As New DataTable
    Dim _dtDscntRef As New DataTable
    Dim _dtDscntPms As New DataTable
    Dim _bInit As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog stays open when Save returns False, so the user keeps their edits.
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKitchen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgDiscountPermission))

        ' Order matters. InitVal must fill _dtDscntRef before InitListItemHdr names the columns
        ' from it. The columns must exist before LoadDetail fills rows, because LVRefreshHeader
        ' writes into the DscntName columns.
        Call InitVal()
        Call InitListStyleHdr()
        Call InitListItemHdr()
        Call LoadDetail()


        _bInit = True
    End Sub
    Private Sub InitListStyleHdr()
        dgLVHdr.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLVHdr.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLVHdr.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLVHdr.RowHeadersVisible = False
        dgLVHdr.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLVHdr.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLVHdr.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        dgLVHdr.AllowUserToResizeRows = False
        dgLVHdr.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLVHdr.MultiSelect = False
        dgLVHdr.AllowUserToOrderColumns = True
        dgLVHdr.StandardTab = False
        dgLVHdr.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLVHdr.ShowCellToolTips = False
        dgLVHdr.AllowUserToDeleteRows = False
        dgLVHdr.AllowUserToAddRows = False
        dgLVHdr.ReadOnly = False
    End Sub
    Private Sub InitVal()
        Dim sSQL As String = ""
        Dim dsTemp As New DataSet

        sSQL = ""
        ' The batch returns two result sets. Tables(0) holds this branch's discount references
        ' ordered by id, and Tables(1) holds every permission row, whatever its branch.
        sSQL &= " SELECT * FROM TDscntRef where bchid=" & gnBchid & " Order by dscntrefid " & vbCrLf

        sSQL &= " SELECT * FROM TDscntPermission " & vbCrLf
        Call mdSqlComm.mdSQLFillData(sSQL, dsTemp, Nothing)
        _dtDscntRef.Merge(dsTemp.Tables(0))
        _dtDscntPms.Merge(dsTemp.Tables(1))

    End Sub

    Private Sub InitListItemHdr()
        Dim dvTemp As DataView
        ' The view is made before the columns are added; columns added to the table afterwards are
        ' still seen through it. AllowNew False keeps the grid from showing a blank new row.
        dvTemp = New DataView(_dtListHdr)

        _dtListHdr.Columns.Add("bchinfoCode", Type.GetType("System.String"))

        _dtListHdr.Columns.Add("usrid", Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("bchid", Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("usrName", Type.GetType("System.String"))
        _dtListHdr.Columns.Add("Modify", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName1", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName2", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName3", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName4", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName5", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName6", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName7", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName8", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName9", Type.GetType("System.Boolean"))
        _dtListHdr.Columns.Add("DscntName10", Type.GetType("System.Boolean"))

        dvTemp.AllowNew = False
        dgLVHdr.DataSource = dvTemp

        ' The columns were generated when the DataSource was set. The name lookups below rely on
        ' those generated columns.
        dgLVHdr.AutoGenerateColumns = False

        'Visible/Hide Column
        dgLVHdr.Columns("usrid").Visible = False
        dgLVHdr.Columns("bchid").Visible = False

        dgLVHdr.Columns("Modify").Visible = False

        'Read Only
        dgLVHdr.Columns("usrName").ReadOnly = True
        dgLVHdr.Columns("usrName").HeaderText = mdTools.mdGetLangString(Name, "Name", "Name")

        ' Save repeats the gnBchid = 9999 check, where it also appends a change-table update to
        ' the batch.
        If gnBchid = 9999 Then
            dgLVHdr.Columns("bchinfoCode").ReadOnly = True
            dgLVHdr.Columns("bchinfoCode").HeaderText = mdTools.mdGetLangString(Name, "Branch", "Branch")
        Else
            dgLVHdr.Columns("bchinfoCode").Visible = False
        End If

        Dim nC As Integer
        Dim rIdx As DataRow()
        ' There are only ten fixed flag columns, matched to reference ids 1 to 10. For example,
        ' with references 1, 2 and 5, columns 3, 4 and 6 to 10 are hidden, and DscntName2 shows
        ' reference 2's dscntrefName.
        For nC = 1 To 10
            rIdx = _dtDscntRef.Select("dscntrefid=" & nC)
            If rIdx.Length > 0 Then
                dgLVHdr.Columns("DscntName" & nC).HeaderText = CStr(rIdx(0)("dscntrefName"))
            Else
                dgLVHdr.Columns("DscntName" & nC).Visible = False
            End If

        Next


        dgLVHdr.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    Private Function Save() As Boolean
        Dim sSQL As String, rUpdate As Object
        Dim bRet As Boolean = False
        Dim sCrit As String
        Dim sExc As String = ""

        Call mdUtil.mdWait(True)

        ' @id starts one above the highest stored id and grows by one for each insert. With a
        ' maximum of 40, the first new row gets 41 and the next gets 42.
        sExc &= " declare @dscntpermissionid int " & vbCrLf
        sExc &= " declare @id int " & vbCrLf
        sExc &= " declare @Count int " & vbCrLf
        sExc &= " Set @id=(ISNULL((select MAX(dscntpermissionid) from TDscntPermission),0)) " & vbCrLf
        sExc &= " select @id=(@id+1); " & vbCrLf

        sExc &= " begin transaction " & vbCrLf

        Dim nC, nR, j As Integer
        Dim sInsCol As String
        ' One update-or-insert block is emitted for each pair of user row and discount reference.
        ' For example, 5 users and 3 references give 15 blocks inside one transaction.
        For nC = 0 To _dtListHdr.Rows.Count - 1
            For nR = 0 To _dtDscntRef.Rows.Count - 1
                sSQL = ""
                sInsCol = ""
                sCrit = ""
                j = CInt(_dtDscntRef(nR)("dscntRefid"))

                Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "dscntRefid", j, sCrit, False)
                ' DBNull means there is no stored row and the box was never ticked, so it is saved
                ' as False. After a save, every pair has a row.
                If _dtListHdr.Rows(nC)("DscntName" & j) Is DBNull.Value Then
                    Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "dscntpermissionAllow", False, sCrit, False)
                Else
                    Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "dscntpermissionAllow", CBool(_dtListHdr.Rows(nC)("DscntName" & j)), sCrit, False)
                End If

                Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "bchid", _dtListHdr.Rows(nC)("bchid"), sCrit, False)
                Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "usrid", _dtListHdr.Rows(nC)("usrid"), sCrit, False)

                ' The id column is given the T-SQL variable @dscntpermissionid, which each branch
                ' below sets before the statement runs.
                Call mdDBUtil.mdDBInstString(sSQL, sInsCol, "dscntpermissionid", "@dscntpermissionid", sCrit, True)

                ' An existing row is matched by usrid and dscntRefid only, not by bchid. If one
                ' exists, it is updated in place with its own id; otherwise a new row is inserted
                ' with @id, and @id is then advanced.
                sExc &= " select @Count=(Select count(*) From TDscntPermission Where usrid=" & _dtListHdr.Rows(nC)("usrid") & " and dscntRefid=" & j & ") " & vbCrLf
                sExc &= " if @Count>0 BEGIN " & vbCrLf
                sExc &= " SET @dscntpermissionid=(Select dscntpermissionid From TDscntPermission Where usrid=" & _dtListHdr.Rows(nC)("usrid") & " and dscntRefid=" & j & ") " & vbCrLf
                Call mdSqlTSql.mdSQLTransSet(sExc, "TDscntPermission", sCrit, "usrid=" & _dtListHdr.Rows(nC)("usrid") & " and dscntrefid=" & j)
                sExc &= " END ELSE BEGIN " & vbCrLf
                sExc &= " SET @dscntpermissionid=(@id) " & vbCrLf
                Call mdSqlTSql.mdSQLTransInsert(sExc, "TDscntPermission", sSQL, sInsCol)
                sExc &= " select @id=(@id+1); " & vbCrLf
                sExc &= " END " & vbCrLf
            Next


        Next

        ' The change-table update is added only for gnBchid 9999, and it sits inside the same
        ' transaction as the permission writes.
        If gnBchid = 9999 Then
            Call mdDBUtil.mdDBUpdateChangeTable(sExc, "TDscntPermission", "")
        End If

        sExc &= " COMMIT TRANSACTION " & vbCrLf


        ' The final select gives the batch a result that mdSQLTransEndRet returns into rUpdate.
        sExc &= " select 1 " & vbCrLf

        rUpdate = mdSqlComm.mdSQLTransEndRet(sExc)


        bRet = True
        Call mdUtil.mdWait(False)
        Return bRet
    End Function

    Private Sub LoadDetail()
        Dim sSQL As String
        ' The Admin user never appears, so Save writes no rows for it. The Fill lands in
        ' _dtListHdr, which already has the DscntName flag columns added by InitListItemHdr.
        sSQL = " Select bchinfoCode,bchid,usrid,usrName,usrActive from VUser where usrName<>N'Admin' Order by usrName"
        Call mdSqlComm.mdSQLFillData(sSQL, _dtListHdr, Nothing)
        Call LVRefreshHeader()

    End Sub
    Private Sub LVRefreshHeader()
        Dim rIdx As DataRow()
        Dim i As Integer, nDscntrefid As Integer
        For i = 0 To _dtDscntPms.Rows.Count - 1
            ' Each stored permission is copied into the matching user's row, in the column named
            ' from its reference id; for example, dscntRefid 3 goes to DscntName3. Permissions for
            ' users not in the list are skipped.
            rIdx = _dtListHdr.Select("usrid=" & _dtDscntPms(i)("usrid"))
            If rIdx.Length > 0 Then
                nDscntrefid = CInt(_dtDscntPms(i)("dscntRefid"))
                rIdx(0)("DscntName" & nDscntrefid) = _dtDscntPms(i)("dscntpermissionAllow")
            End If
        Next
    End Sub

End Class
