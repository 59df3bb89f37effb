''' <summary>
''' Dialog for creating or editing one stock commission level: a name, three rising rates, an active
''' flag and, for new records only, an item type. Load fetches the item-type list, then fills the
''' fields from TStoCommLvl when _nId is nonzero, which the caller sets before showing the form. OK
''' runs Save, which sends one T-SQL batch that checks for duplicates, writes inside a transaction
''' and returns a status code. The dialog closes with OK only when that code is a positive id, which
''' is then stored back in _nId. When gnBchid is 9999, the branch list loaded at startup makes Save
''' write the same id to every listed branch.
''' </summary>
Public Class dlgStoCommLvlInfo

    Public _nId As Integer
    Private _dtGrpEdit As DataTable

    Private Sub dlgStoCommLvlInfo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgStoCommLvlInfo))

        'get hq grpedit
        If gnBchid = 9999 Then
            ' At branch 9999 the dialog loads the branch rows kept under it; the alias bchid is
            ' the column name Save reads when it writes one row per branch.
            Dim sSQL As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            Call mdSqlComm.mdSQLFillData(sSQL, _dtGrpEdit, Nothing)
        End If

        Call InitVal()
        Call DisplayDetail()

        ' The item type can be chosen only when creating; for an existing level the lookup is
        ' locked, and Save also leaves itmtypeid out of its update.
        If _nId = 0 Then
            sluType.Enabled = True
        Else
            sluType.Enabled = False
        End If
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub InitVal()
        Dim dsData As DataSet
        Dim sSQL As String

        dsData = New DataSet

        sSQL += " Select itmtypeid,itmtypeName from TItmType where bchid=" & gnBchid & " order by itmtypeName; " & vbCrLf

        Call mdSqlComm.mdSQLFillData(sSQL, dsData, Nothing)
        ' Only item types of the current branch are offered, sorted by name.
        sluType.Properties.DataSource = dsData.Tables(0)
        sluType.Properties.ValueMember = "itmtypeid"
        sluType.Properties.DisplayMember = "itmtypeName"

        Call clsDevEx.SearchlookupeditAddColumn(sluTypeView, "itmtypeName", mdTools.mdGetLangString("Global", "Name", ""), True, False)
    End Sub

    Private Sub DisplayDetail()
        Dim dtData As DataTable
        Dim sSQL As String

        ' A new level starts active with empty fields and no database read.
        If _nId = 0 Then
            ckActive.Checked = True
            Exit Sub
        End If

        sSQL = " SELECT * From TStoCommLvl " &
                "WHERE bchid=" & gnBchid & " " &
                "AND stocommlvlid=" & _nId
        dtData = New DataTable
        Call mdSqlComm.mdSQLFillData(sSQL, dtData, Nothing)

        If dtData.Rows.Count > 0 Then
            txtName.Text = dtData(0).Item("stocommlvlName")
            ' Rates are shown at their stored precision, so 12.34 appears as 12.34, and saving
            ' without retyping writes 12.34 back.
            txtCommLvl1.Text = Format(dtData(0).Item("stocommlvlLevel1"), "General Number")
            txtCommLvl2.Text = Format(dtData(0).Item("stocommlvlLevel2"), "General Number")
            txtCommLvl3.Text = Format(dtData(0).Item("stocommlvlLevel3"), "General Number")
            ckActive.Checked = dtData(0).Item("stocommlvlActive")
            ' A null itmtypeid leaves the lookup empty.
            If dtData(0).Item("itmtypeid") IsNot DBNull.Value Then
                sluType.EditValue = dtData(0).Item("itmtypeid")
            End If
        End If
    End Sub

    Private Function Save() As Boolean
        Save = False

        ' Rates must not decrease from level 1 to level 3: 5, 10, 15 or 10, 10, 10 pass, while 10,
        ' 5, 15 is rejected and nothing is sent to the database.
        If mdVal(txtCommLvl2.Text) >= mdVal(txtCommLvl1.Text) AndAlso mdVal(txtCommLvl3.Text) >= mdVal(txtCommLvl2.Text) Then
        Else
            MsgBox("Invalid Commission Level Rate")
            Exit Function
        End If

        Dim sSQLCrt As String = ""
        Dim sSQLKey As String = ""
        Dim sSQLVal As String = ""
        Dim sSQL As String

        sSQL = " declare @dbid int " & vbCrLf
        sSQL += " declare @Count int " & vbCrLf
        If _nId = 0 Then
            ' A new id is the highest id in the whole table plus one, across all branches; an
            ' empty table gives 1.
            sSQL += " select @dbid=(ISNULL((Select max(stocommlvlid) From TStoCommLvl),0)) " & vbCrLf
            sSQL += " select @dbid=@dbid + 1 " & vbCrLf

            If sluType.EditValue IsNot Nothing Then
                ' A type already used by a level in this branch stops the batch before any write
                ' and returns -1.
                sSQL += " select @Count=(Select count(*) From TStoCommLvl Where itmtypeid=" & sluType.EditValue & " and bchid=" & gnBchid & ") " & vbCrLf
                sSQL += " if @Count>0 BEGIN select -1 RETURN END " & vbCrLf
            End If
        Else
            sSQL += " select @dbid=(" & _nId & ")" & vbCrLf
        End If

        ' Names must be unique within the branch; the record being saved is excluded, so keeping
        ' its own name passes, and a clash returns 0.
        sSQL += " select @Count=(Select count(*) From TStoCommLvl Where stocommlvlName=N'" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & "' and bchid=" & gnBchid & " AND stocommlvlid<>@dbid) " & vbCrLf
        sSQL += " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf
        sSQL += " begin transaction " & vbCrLf

        Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlName", txtName.Text.Trim, sSQLVal, False)
        Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlLevel1", mdVal(txtCommLvl1.Text.Trim), sSQLVal, False)
        Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlLevel2", mdVal(txtCommLvl2.Text.Trim), sSQLVal, False)
        Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlLevel3", mdVal(txtCommLvl3.Text.Trim), sSQLVal, False)
        Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlActive", ckActive.Checked, sSQLVal, False)

        If _nId = 0 Then
            Call mdDBInstString(sSQLCrt, sSQLKey, "stocommlvlid", "@dbid", sSQLVal, True)

            ' Save Group Code
            If sluType.EditValue IsNot Nothing Then
                Call mdDBInstString(sSQLCrt, sSQLKey, "itmtypeid", sluType.EditValue, sSQLVal, False)
            End If

            ' Save BranchID
            If gnBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Each branch starts from copies of the shared column and key lists, so the
                    ' bchid added for one branch is not carried into the next insert; all inserted
                    ' rows share @dbid.
                    Dim sSQLCrtBch As String = sSQLCrt
                    Dim sSQLKeyBch As String = sSQLKey
                    Call mdDBInstString(sSQLCrtBch, sSQLKeyBch, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                    Call mdSqlTSql.mdSQLTransInsert(sSQL, "TStoCommLvl", sSQLCrtBch, sSQLKeyBch)
                Next
            Else
                Call mdDBInstString(sSQLCrt, sSQLKey, "bchid", gnBchid, "|", False)
                Call mdSqlTSql.mdSQLTransInsert(sSQL, "TStoCommLvl", sSQLCrt, sSQLKey)
            End If
        Else
            If gnBchid = 9999 Then
                Dim sSQLWhr As String = sSQLVal
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Every listed branch's row with this id gets the same values.
                    Call mdSqlTSql.mdSQLTransSet(sSQL, "TStoCommLvl", sSQLWhr, "stocommlvlid=@dbid AND bchid=" & _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                ' Outside branch 9999 the update filters on the id alone, not on the branch.
                Call mdSqlTSql.mdSQLTransSet(sSQL, "TStoCommLvl", sSQLVal, "stocommlvlid=@dbid")
            End If

        End If

        sSQL += " COMMIT TRANSACTION " & vbCrLf
        ' The final select returns the id, so a positive result means the writes were committed.
        sSQL += " Select @dbid " & vbCrLf

        Dim ds As New DataSet

        Dim oFillResult As Object = mdSqlComm.mdSQLFillData(sSQL, ds, Nothing)
        ' If the first cell is not an Integer, Save stays False without a message and the dialog
        ' stays open.
        If TypeOf (ds.Tables(0)(0).Item(0)) Is Integer Then
            If ds.Tables(0)(0).Item(0) > 0 Then
                Save = True
                ' Keeping the returned id means a second save from this dialog becomes an update
                ' instead of another insert.
                _nId = ds.Tables(0)(0).Item(0)
            ElseIf ds.Tables(0)(0).Item(0) = 0 Then
                MsgBox("Name already exists", vbExclamation)
            ElseIf ds.Tables(0)(0).Item(0) = -1 Then
                MsgBox("Color Tag In Used", vbExclamation)
            End If
        End If
    End Function

End Class
