''' <summary>
''' A dialog that shows each user's discount limits, a maximum percent and a maximum money amount,
''' in an editable grid and writes edited rows back to TDscntOption. On load it applies the culture,
''' styles the grid, adds the columns to _dtListHdr and binds the grid to it through a DataView, and
''' then LoadDetail fills the table from VDscntOption. OK runs Save, which builds one SQL batch
''' inside a transaction from the modified rows. The dialog closes with OK only when that batch
''' returns 1.
''' </summary>
Public Class dlgDiscountOption

    ''' <summary>
    ''' Holds one row per listed user. The grid edits it through a DataView, and Save reads each
    ''' row's RowState to find the edits, so both work on the same rows.
    ''' </summary>
    Private _dtListHdr As New DataTable
    Private _bInit As Boolean = False

#Region "Validate"

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' When Save returns False the dialog stays open, so the user can retry or cancel.
        If Not Save() Then
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgKitchen_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgDiscountOption))

        ' Order matters: the columns must exist and be bound before LoadDetail fills the table the
        ' grid is showing.
        Call InitListStyleHdr()
        Call InitListItemHdr()

        Call LoadDetail()

        _bInit = True

    End Sub

    Private Sub InitListStyleHdr()

        dgLVHdr.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLVHdr.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLVHdr.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLVHdr.RowHeadersVisible = False
        dgLVHdr.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLVHdr.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLVHdr.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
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

    Private Sub InitListItemHdr()

        ' The view is created on the empty table. Columns added below still appear through it,
        ' because it reads the same table.
        Dim aDv As New DataView(_dtListHdr)
        _dtListHdr.Columns.Add("dscntoptionid", Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("bchinfoCode", Type.GetType("System.String"))
        _dtListHdr.Columns.Add("usrid", Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("bchid", Type.GetType("System.Int32"))
        _dtListHdr.Columns.Add("usrName", Type.GetType("System.String"))
        _dtListHdr.Columns.Add("dscntoptionMaxPercent", Type.GetType("System.Decimal"))
        _dtListHdr.Columns.Add("dscntoptionMaxMoney", Type.GetType("System.Decimal"))
        ' Binding generates one grid column per table column, so the grid columns can be addressed
        ' by the table's column names below.
        dgLVHdr.DataSource = aDv
        ' Turning this off after binding keeps the generated columns and stops them being
        ' regenerated.
        dgLVHdr.AutoGenerateColumns = False

        ' The id columns stay in the table, even though they are hidden, because Save uses them as
        ' keys and to pick insert or update.
        dgLVHdr.Columns("usrid").Visible = False
        dgLVHdr.Columns("bchid").Visible = False
        dgLVHdr.Columns("dscntoptionid").Visible = False

        dgLVHdr.Columns("usrName").ReadOnly = True
        dgLVHdr.Columns("usrName").HeaderText = mdTools.mdGetLangString(Me.Name, "Name", "Name")
        ' The branch code is shown only in the 9999 case, the same case in which Save also records
        ' the change in the change table.
        If gnBchid = 9999 Then
            dgLVHdr.Columns("bchinfoCode").ReadOnly = True
            dgLVHdr.Columns("bchinfoCode").HeaderText = mdTools.mdGetLangString(Me.Name, "Branch", "Branch")
        Else
            dgLVHdr.Columns("bchinfoCode").Visible = False
        End If

        Dim sText As String = ""
        sText = mdTools.mdGetLangString(Me.Name, "MaxDiscountPercent", "")
        dgLVHdr.Columns("dscntoptionMaxPercent").HeaderText = sText
        ' Two decimals with thousands separators; for example 1234.5 shows as 1,234.50 and -3
        ' shows as -3.00.
        dgLVHdr.Columns("dscntoptionMaxPercent").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVHdr.Columns("dscntoptionMaxPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("dscntoptionMaxPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLVHdr.Columns("dscntoptionMaxMoney").HeaderText = mdTools.mdGetLangString(Me.Name, "MaxDiscountRm", "")
        dgLVHdr.Columns("dscntoptionMaxMoney").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLVHdr.Columns("dscntoptionMaxMoney").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLVHdr.Columns("dscntoptionMaxMoney").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLVHdr.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub

    ''' <summary>
    ''' Letters in a number cell can't be committed, and Mono's grid, which reports the cell untouched then, would hold
    ''' that edit open while Save refreshes the list ("Index was out of range" at every OK): an untouched cell's edit is
    ''' cancelled and the cell keeps its old value, as in Sales Target. An emptied cell, which Mono's grid can't parse
    ''' either (.NET's gives null), is null, as Save writes it.
    ''' </summary>
    Private Sub dgLVHdr_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgLVHdr.DataError
        If Object.Equals(dgLVHdr.CurrentCell.EditedFormattedValue, "") Then dgLVHdr.CurrentCell.Value = DBNull.Value
        If Not dgLVHdr.IsCurrentCellDirty Then dgLVHdr.CancelEdit()
    End Sub

#End Region

#Region "Save"

    Private Function Save() As Boolean
        Dim sInsCol As String
        Dim sInsVal As String
        Dim sUpd As String
        Dim bRet As Boolean = False
        Dim nRet As Object
        Dim sSQL As String = ""
        Dim sTable As String

        ' Mono's grid leaves the row being edited uncommitted when OK is pressed.
        clsLV.LVEndEdit(dgLVHdr)
        ' The wait state turned on here is turned off before Save returns.
        Call mdUtil.mdWait(True)
        sSQL += " declare @id int " + vbCrLf
        sSQL += " declare @Count int " + vbCrLf
        ' New ids continue from the table's current maximum when the batch runs. For example, with
        ' a maximum of 41 the first inserted row gets 42 and the next gets 43, because @id is
        ' advanced after each insert.
        sSQL += " select @id=(ISNULL((Select max(dscntoptionid) From TDscntOption),0)) " + vbCrLf
        sSQL += " select @id=@id + 1 " + vbCrLf
        sSQL += " begin transaction " + vbCrLf

        ' Only rows in the Modified state are written; rows in any other state add nothing to the
        ' batch.
        For nRow As Int32 = 0 To _dtListHdr.Rows.Count - 1 Step 1
            sInsCol = ""
            sInsVal = ""
            sUpd = ""

            If _dtListHdr(nRow).RowState = DataRowState.Modified Then

                ' An emptied cell, which dgLVHdr_DataError sets to DBNull, is passed as the text
                ' null with the True flag. That is the same flag used for the @id variable below.
                If _dtListHdr.Rows(nRow)("dscntoptionMaxPercent") Is DBNull.Value Then
                    Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "dscntoptionMaxPercent", "null", sUpd, True)
                Else
                    Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "dscntoptionMaxPercent", _dtListHdr.Rows(nRow)("dscntoptionMaxPercent"), sUpd, False)
                End If
                If _dtListHdr.Rows(nRow)("dscntoptionMaxMoney") Is DBNull.Value Then
                    Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "dscntoptionMaxMoney", "null", sUpd, True)
                Else
                    Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "dscntoptionMaxMoney", _dtListHdr.Rows(nRow)("dscntoptionMaxMoney"), sUpd, False)
                End If

                ' Branch and user ids are added for every written row, so both inserts and updates
                ' carry them.
                Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "bchid", _dtListHdr.Rows(nRow)("bchid"), sUpd, False)
                Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "usrid", _dtListHdr.Rows(nRow)("usrid"), sUpd, False)

                ' A row without a dscntoptionid is treated as new: it is inserted with the current
                ' @id. Any other row is updated by its id.
                If _dtListHdr(nRow)("dscntoptionid") Is DBNull.Value Then
                    Call mdDBUtil.mdDBInstString(sInsCol, sInsVal, "dscntoptionid", "@id", sUpd, True)
                    sTable = "TDscntOption"
                    Call mdSqlTSql.mdSQLTransInsert(sSQL, sTable, sInsCol, sInsVal)
                    sSQL += " select @id=@id + 1 " + vbCrLf
                Else
                    sTable = "TDscntOption"
                    Call mdSqlTSql.mdSQLTransSet(sSQL, sTable, sUpd, "dscntoptionid=" & _dtListHdr(nRow)("dscntoptionid"))
                End If

            End If
        Next

        ' In the 9999 case the change-table entry for TDscntOption is added inside the same
        ' transaction as the row changes.
        If gnBchid = 9999 Then
            sTable = "TDscntOption"
            Call mdDBUtil.mdDBUpdateChangeTable(sSQL, sTable, "")
        End If

        sSQL += " COMMIT TRANSACTION " + vbCrLf
        sSQL += " select 1 " + vbCrLf
        nRet = mdSqlComm.mdSQLTransEndRet(sSQL)

        ' A result of Nothing, DBNull or anything other than 1 leaves Save returning False. With
        ' no modified rows, the batch still commits an empty transaction and returns 1.
        If nRet IsNot Nothing AndAlso Not IsDBNull(nRet) AndAlso nRet.ToString() = "1" Then
            bRet = True
        End If

        Call mdUtil.mdWait(False)
        Save = bRet
    End Function

#End Region

#Region "Load"

    Private Sub LoadDetail()
        Dim sSQL As String
        ' The Admin user is left out of the list, and the rows are ordered by user name.
        sSQL = " Select * from VDscntOption where usrName<>N'Admin' Order by usrName"
        Call mdSqlComm.mdSQLFillData(sSQL, _dtListHdr, Nothing)
    End Sub

#End Region


End Class
