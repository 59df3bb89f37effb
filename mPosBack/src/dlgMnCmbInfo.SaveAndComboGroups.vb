' Manages the combo groups attached to one parent menu item (_mnitmid). Each entry of _cItem is a
' clsItem that binds one grid of child items to its own name, description, selection-limit text
' boxes and image. Grid edits and the Set* loaders fill each clsItem's DataTable, dirty flags and
' snapshot values. Save compares those snapshots with the text boxes and, if anything differs,
' rebuilds the TMnCmb rows for the parent in one SQL transaction. After a successful commit, and
' only when gszEOderMchtCode is non-empty, ImportMnCombo reads the saved rows back and sends them
' to the remote order API.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class dlgMnCmbInfo
    Inherits System.Windows.Forms.Form

    'Structure to handle all the different portion of Line Items

    Private Delegate Sub DoStuffDelegate(ByVal mnitmid As Integer, ByVal mnitmName As String)
    ''' <summary>
    ''' One handler serves all fifteen delete buttons: it finds the group whose own delete button
    ''' raised the event and removes that group's current row, stopping at the first match.
    ''' </summary>
    Private Sub btDel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel1.Click, btDel2.Click, btDel3.Click, btDel5.Click,
        btDel4.Click, btDel6.Click, btDel7.Click, btDel8.Click, btDel9.Click, btDel10.Click, btDel11.Click, btDel12.Click, btDel13.Click, btDel14.Click, btDel15.Click
        Dim i As Integer

        For i = 0 To _cItem.Length - 1
            If _cItem(i).IsDelButton(CType(sender, Button)) Then
                _cItem(i).DelMnItm()
                Exit For
            End If
        Next
    End Sub

    'Save master record, remove line items that are new or deleted 
    Private Function Save() As Boolean
        ' Change detection: a group counts as unchanged only when both dirty flags are False and
        ' every text box (compared trimmed, numbers through mdVal and CInt) still equals the
        ' snapshot taken by the Set* loaders. The first changed group ends the scan.
        Dim bHasChanges As Boolean = False
        Dim rowGrp As DataRow
        Dim szFields As String
        Dim o As Object
        Dim bSuccess As Boolean = False

        For i As Integer = 0 To _cItem.Length - 1
            'If not changed the no need to save any data for this group
            If _cItem(i)._bDirty = False AndAlso
                _cItem(i)._nPrevMinSel = CInt(mdVal(_cItem(i)._txtMinSel.Text.Trim())) AndAlso
                _cItem(i)._nPrevMaxSel = CInt(mdVal(_cItem(i)._txtMaxSel.Text.Trim())) AndAlso
                _cItem(i)._bImgDirty = False AndAlso
                _cItem(i)._nPrevFreeQty = CInt(mdVal(_cItem(i)._txtFreeQty.Text.Trim())) AndAlso
                _cItem(i)._szPrevCmbName = _cItem(i)._txtCmbName.Text.Trim() AndAlso
                _cItem(i)._szPrevCmbDesp = _cItem(i)._txtCmbDesp.Text.Trim() AndAlso
                _cItem(i)._nPrevType = If(ckAdvCmbItem.Checked, 1, 0) AndAlso
                _cItem(i)._nPrevMaxPerItem = CInt(mdVal(_cItem(i)._txtMaxPerItem.Text.Trim())) Then
                Continue For
            End If
            bHasChanges = True
            Exit For
        Next

        'If nothing has changed then just return
        If bHasChanges = False Then
            ' Returning True here skips all database work, so closing without edits counts as a
            ' successful save.
            Return True
        End If

        ' Only non-empty groups get a sequence number, so empty groups leave no gaps: if groups 0
        ' and 2 have rows and group 1 is empty, they get _nSaveid 1 and 2. The numbers are stored
        ' as mncmbChildGrp.
        Dim nSeq As Integer = 1
        For i As Integer = 0 To _cItem.Length - 1
            If _cItem(i)._dtCmb.Rows.Count > 0 Then
                _cItem(i)._nSaveid = nSeq
                nSeq += 1
            End If
        Next

        szFields = ""
        Dim szLine1 As String = ""
        Dim szLine2 As String = ""

        Dim szSQL As String = ""
        ' The wait state set here is cleared at EndFunction on both the success and the failure
        ' path.
        mdUtil.mdWait(True)

        szSQL &= " declare @mnitmid int " & vbCrLf
        szSQL &= " declare @Count int " & vbCrLf
        szSQL &= " declare @subid int " & vbCrLf
        szSQL &= " declare @maxidOrder int " & vbCrLf
        szSQL &= " declare @maxidKtn int " & vbCrLf
        szSQL &= " declare @maxidRcp int " & vbCrLf
        szSQL &= " declare @id int " & vbCrLf

        ' The first new id is one past the highest mncmbid for _nRefBchid (0 when none exist),
        ' computed before the transaction opens. If that maximum is 40, the first inserted row
        ' gets 41.
        szSQL &= " select @id=(ISNULL((Select max(mncmbid) From TMnCmb where bchid=" & _nRefBchid & "),0)) " & vbCrLf
        szSQL &= " select @id=@id + 1 " & vbCrLf
        szSQL &= " begin transaction " & vbCrLf

        ' With no group edit name, every TMnCmb row for this parent is deleted. Otherwise only
        ' rows for each bchid listed in _dtGrpEdit are deleted, so other branches keep their rows.
        ' The deletes are appended to the same script as the inserts below.
        If _szGrpEditName = "" Then
            'Delete all record with mnitmid in shop table
            mdSQLTransDelete(szSQL, "TMnCmb", "mncmbParentid=" & _mnitmid)
        Else
            Dim j As Integer
            'Delete all record with mnitmid and selected group name in the selected db
            For j = 0 To _dtGrpEdit.Rows.Count - 1
                mdSQLTransDelete(szSQL, "TMnCmb", "mncmbParentid=" & _mnitmid & " and bchid=" & _dtGrpEdit.Rows(j)("bchid"))
            Next
        End If
        Dim nIndex As Integer
        For i As Integer = 0 To _cItem.Length - 1
            If _cItem(i)._dtCmb.Rows.Count > 0 Then
                For nIndex = 0 To _cItem(i)._dtCmb.Rows.Count - 1
                    rowGrp = _cItem(i)._dtCmb.Rows(nIndex)

                    szFields = ""
                    szLine1 = ""

                    ' When the advanced-combo module flag is absent or the checkbox is off, the
                    ' text boxes are forced to min 1, max 1, free 0 before being read. Those
                    ' defaults are both stored and left visible on screen.
                    If (mdConst.gModuleType And enumModuleType.AdvanceComboItem) = 0 OrElse ckAdvCmbItem.Checked = False Then
                        _cItem(i)._txtMinSel.Text = "1"
                        _cItem(i)._txtMaxSel.Text = "1"
                        _cItem(i)._txtFreeQty.Text = "0"
                    End If

                    ' The value is the T-SQL variable @id, so each inserted row uses the running
                    ' id kept inside the script rather than a value computed here.
                    mdDBInstString(szFields, szLine1, "mncmbid", "@id", , True)
                    mdDBInstString(szFields, szLine1, "mncmbParentid", _mnitmid)
                    mdDBInstString(szFields, szLine1, "mncmbChildid", rowGrp("mnitmid"))
                    ' mncmbChildGrp holds the compact group sequence from above, and
                    ' mncmbChildIndex is the 1-based position of the row within its group's
                    ' DataTable.
                    mdDBInstString(szFields, szLine1, "mncmbChildGrp", _cItem(i)._nSaveid)
                    mdDBInstString(szFields, szLine1, "mncmbChildIndex", nIndex + 1)
                    mdDBInstString(szFields, szLine1, "mncmbSyncFlag", 0)
                    mdDBInstString(szFields, szLine1, "mncmbName", _cItem(i)._txtCmbName.Text.Trim)
                    mdDBInstString(szFields, szLine1, "mncmbDesp", _cItem(i)._txtCmbDesp.Text.Trim)
                    mdDBInstString(szFields, szLine1, "mncmbType", If(ckAdvCmbItem.Checked, 1, 0))
                    mdDBInstString(szFields, szLine1, "mncmbMinSel", mdVal(_cItem(i)._txtMinSel.Text))
                    mdDBInstString(szFields, szLine1, "mncmbMaxSel", mdVal(_cItem(i)._txtMaxSel.Text))
                    mdDBInstString(szFields, szLine1, "mncmbFreeQty", mdVal(_cItem(i)._txtFreeQty.Text))
                    mdDBInstString(szFields, szLine1, "mncmbMaxPerItem", mdVal(_cItem(i)._txtMaxPerItem.Text))
                    ' Only the first row of each group carries the group thumbnail, stored as
                    ' Base64. Every other row, and every mncmbFS value, is stored as an empty
                    ' string.
                    If nIndex = 0 Then
                        If _cItem(i)._imgTN Is Nothing Then
                            mdDBInstString(szFields, szLine1, "mncmbTN", "")
                            mdDBInstString(szFields, szLine1, "mncmbFS", "")
                        Else
                            mdDBInstString(szFields, szLine1, "mncmbTN", clsCommon.ConvertByteArrayToBase64(_cItem(i)._imgTN))
                            mdDBInstString(szFields, szLine1, "mncmbFS", "")
                        End If
                    Else
                        mdDBInstString(szFields, szLine1, "mncmbTN", "")
                        mdDBInstString(szFields, szLine1, "mncmbFS", "")
                    End If


                    ' Single-branch saves tag the row with _nRefBchid. Group edits insert one copy
                    ' per bchid in _dtGrpEdit.
                    If _szGrpEditName = "" Then
                        mdDBInstString(szFields, szLine1, "bchid", _nRefBchid, szLine2)
                        mdSQLTransInsert(szSQL, "TMnCmb", szFields, szLine1)
                    Else

                        For j As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                            'Insert new record for all selected db
                            Dim szGrpFields As String = szFields
                            ' The working copies keep the bchid column from piling up on szFields,
                            ' so each branch gets the shared fields plus exactly one bchid.
                            Dim szGrpLine1 As String = szLine1
                            mdDBInstString(szGrpFields, szGrpLine1, "bchid", _dtGrpEdit.Rows(j)("bchid"), szLine2)
                            mdSQLTransInsert(szSQL, "TMnCmb", szGrpFields, szGrpLine1)
                        Next
                    End If
                    ' Each row takes the next id; grouped branches share that row's id.
                    szSQL &= " select @id=@id + 1 " & vbCrLf
                Next
            End If
        Next
        ' Stamps the TCommon row with comid 6 with the server time inside the same transaction as
        ' the combo rows.
        szSQL &= " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbCrLf
        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        ' The trailing Select 1 is the script's result. An Integer back from mdSQLTransEndRet is
        ' taken as success, and anything else is shown as the error text.
        szSQL &= " Select 1 " & vbCrLf

        o = mdSQLTransEndRet(szSQL)
        If TypeOf o Is Integer Then
            ' The remote upload runs only after the commit and only with a merchant code. Its
            ' result does not change what Save returns.
            If gszEOderMchtCode <> "" Then
                ImportMnCombo(_mnitmid)
            End If
        Else
            MsgBox(o, MsgBoxStyle.Exclamation)
            ' Jumping to EndFunction skips setting bSuccess but still clears the wait cursor, so
            ' Save returns False.
            GoTo EndFunction
        End If

        bSuccess = True

EndFunction:

        mdUtil.mdWait(False)
        Save = bSuccess
    End Function

    ''' <summary>
    ''' Pushes the saved combo rows of parent nId to the remote order API. It reads the rows for the
    ''' parent with no bchid filter, ordered by group then index, with each column renamed to the
    ''' short key the API payload uses. When no rows remain, it calls DelMenuCmb; otherwise it calls
    ''' AddMenuCmb. It returns True only when the add response is a JSON object without a "jb"
    ''' member. The delete path, failures and caught exceptions all return False.
    ''' </summary>
    Private Function ImportMnCombo(ByVal nId As Integer) As Boolean
        Dim bReturn As Boolean = False
        Dim dtCmb As DataTable
        Dim szIds As String
        Dim szCols As String
        Dim szSQL As String
        Dim objDelResp As Object
        Dim objAddResp As Object
        Dim dtItm As DataTable
        Dim dtErr As DataTable
        Dim szMsg As String

        Try
            szCols = ""
            szCols &= "mncmbParentid AS 'sj'"
            szCols &= ", mncmbChildid AS 'sk'"
            szCols &= ", mncmbChildGrp AS 'sl'"
            szCols &= ", mncmbChildIndex AS 'sm'"
            szCols &= ", mncmbMinSel AS 'sn'"
            szCols &= ", mncmbMaxSel AS 'so'"
            szCols &= ", mncmbFreeQty AS 'su'"
            szCols &= ", mncmbMaxPerItem AS 'tm'"
            szCols &= ", mncmbName AS 'st'"
            szCols &= ", mncmbDesp AS 'sx'"
            szCols &= ", mncmbTN AS 'sv'"
            szCols &= ", mncmbFS AS 'sw'"
            szIds = ""

            szSQL = " SELECT " & szCols & " FROM TMnCmb WHERE mncmbParentid=" & nId & " ORDER BY mncmbParentid,mncmbChildGrp,mncmbChildIndex "
            dtCmb = New DataTable
            Using conn As New clsSQLConn(mdGetSQLConnectString())
                conn.FillData(szSQL, dtCmb, Nothing)
            End Using

            If dtCmb.Rows.Count = 0 Then
                'No combo left, remove it at EOrder
                Dim jDel As New JObject
                jDel.Add("av", "5000")
                jDel.Add("kp", gszEOderMchtCode)
                jDel.Add("lu", nId)
                objDelResp = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/DelMenuCmb", jDel)
            Else
                Dim jAdd As New JObject
                jAdd.Add("av", "5000")
                jAdd.Add("kp", gszEOderMchtCode)
                jAdd.Add("bo", False)
                jAdd.Add("ListOfCmb", mdUtil.mdDataTableToJToken(dtCmb))
                objAddResp = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddMenuCmb", jAdd)

                ' The text is checked for a leading and trailing brace to tell a JSON object from
                ' any other reply. A non-object reply is shown in full.
                If objAddResp.ToString().StartsWith("{") AndAlso objAddResp.ToString().EndsWith("}") Then
                    If objAddResp("jb") IsNot Nothing Then
                        ' The "kt" token is turned into a DataTable by serializing and
                        ' deserializing it, so each failed entry becomes a row whose first column
                        ' holds an item id.
                        dtErr = JsonConvert.DeserializeObject(Of DataTable)(JsonConvert.SerializeObject(objAddResp("kt")))
                        szMsg = "Combo Item Upload To EOrder failed "
                        szIds = ""
                        For i As Integer = 0 To dtErr.Rows.Count - 1
                            If szIds <> "" Then
                                szIds &= ","
                            End If
                            Dim nItmId As Integer = 0
                            ' An id that does not parse as an integer becomes 0 instead of
                            ' throwing.
                            Integer.TryParse(dtErr.AsEnumerable().ElementAtOrDefault(i)(0).ToString(), nItmId)
                            szIds &= nItmId.ToString()
                        Next

                        szSQL = " SELECT mnitmName FROM TMnItem WHERE mnitmid IN (" & szIds & ") "
                        dtItm = New DataTable
                        Using conn As New clsSQLConn(mdGetSQLConnectString())
                            conn.FillData(szSQL, dtItm, Nothing)
                        End Using

                        For j As Integer = 0 To dtItm.Rows.Count - 1
                            If szMsg <> "" Then
                                szMsg &= vbCrLf
                            End If
                            ' Each failed item adds a line such as "1 of 2 : ItemName : Error :
                            ' Combo Item Not Found", numbered against the count of names found.
                            szMsg &= String.Format("{0} of {1} : {2} : Error : {3}", j + 1, dtItm.Rows.Count, dtItm.Rows(j)("mnitmName"), "Combo Item Not Found")
                        Next
                        MsgBox(szMsg, MsgBoxStyle.Critical)
                    Else
                        bReturn = True
                    End If
                Else
                    MsgBox("Combo Item Upload To EOrder failed : " & objAddResp.ToString(), MsgBoxStyle.Critical)
                End If
            End If
        Catch ex As Exception
            clsCommon.LogException("ImportMnCombo.Error : ", ex)
            MsgBox("ComboUploadToEOrder.Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Holds the state of one combo group. It keeps the grid and the buttons and text boxes that
    ''' belong to it, the DataTable behind the grid, and dirty flags for rows and image. It also
    ''' keeps the _nPrev* and _szPrev* snapshots that Save compares against the text boxes to decide
    ''' whether anything must be written.
    ''' </summary>
    Private Class clsItem

        Public _dtCmb As DataTable
        Public _bDirty As Boolean
        Public _nId As Integer  ' same as TMnItm > mnitmid
        Public _nSaveid As Integer ' Seq in new combo group that create when save and will send to EOrder once together with combo upload
        Public _dgLV As DataGridView
        Public _btAddBtn As Button
        Public _btDelBtn As Button
        Public _btImgBtn As Button
        Public _txtMinSel As TextBox
        Public _txtMaxSel As TextBox
        Public _txtFreeQty As TextBox
        Public _txtCmbName As TextBox
        Public _txtCmbDesp As TextBox
        Public _txtMaxPerItem As TextBox
        ''' <summary>
        ''' The snapshot fields are written only by the Set* methods, so they hold the values as
        ''' loaded rather than as typed.
        ''' </summary>
        Public _nPrevType As Integer
        Public _nPrevMinSel As Integer
        Public _nPrevMaxSel As Integer
        Public _nPrevFreeQty As Integer
        Public _szPrevCmbName As String
        Public _szPrevCmbDesp As String
        Public _nPrevMaxPerItem As Integer
        Public _bImgDirty As Boolean
        Public _imgTN As Byte()

        ''' <summary>
        ''' Only stores the passed controls and initializes state; all snapshot fields start at
        ''' their defaults until a Set* method runs.
        ''' </summary>
        Public Sub New(ByVal nId As Integer, ByVal dgLV As DataGridView, ByVal btAddBtn As Button, ByVal btDelBtn As Button, ByVal txtMinSel As TextBox,
                       ByVal txtMaxSel As TextBox, ByVal txtFreeQty As TextBox, ByVal txtCmbName As TextBox, ByVal btImgBtn As Button, ByVal txtCmbDesp As TextBox,
                       ByVal txtMaxPerItem As TextBox)
            _nId = nId
            _bDirty = False
            _bImgDirty = False
            _imgTN = Nothing
            _dtCmb = New DataTable
            _dgLV = dgLV
            _btAddBtn = btAddBtn
            _btDelBtn = btDelBtn
            _btImgBtn = btImgBtn
            _txtMinSel = txtMinSel
            _txtMaxSel = txtMaxSel
            _txtFreeQty = txtFreeQty
            _txtCmbName = txtCmbName
            _txtCmbDesp = txtCmbDesp
            _txtMaxPerItem = txtMaxPerItem
            InitListStyle(_dgLV)
            InitListItem(_dtCmb, _dgLV)
        End Sub

        ''' <summary>
        ''' Fixes the grid to single-cell selection with no row headers, no user-added rows and no
        ''' row resizing, while still allowing row deletion and column reordering.
        ''' </summary>
        Private Sub InitListStyle(ByVal dgLV As DataGridView)
            dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
            dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            dgLV.RowHeadersVisible = False
            dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
            dgLV.AllowUserToResizeRows = False
            dgLV.SelectionMode = DataGridViewSelectionMode.CellSelect
            dgLV.MultiSelect = False
            dgLV.AllowUserToOrderColumns = True
            dgLV.StandardTab = False
            dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            dgLV.ShowCellToolTips = False

            dgLV.AllowUserToDeleteRows = True
            dgLV.AllowUserToAddRows = False
            dgLV.ReadOnly = False

        End Sub

        ''' <summary>
        ''' The columns must be added to dtCmb before the DataView is bound, because the grid
        ''' generates its columns at binding and the lookups below rely on those generated column
        ''' names. Turning AutoGenerateColumns off afterwards keeps that column set fixed. Only
        ''' mnitmName stays visible.
        ''' </summary>
        Private Sub InitListItem(ByVal dtCmb As DataTable, ByVal dgLV As DataGridView)
            Dim dataView As DataView
            dataView = New DataView(dtCmb)

            dtCmb.Columns.Add("mnitmid", System.Type.GetType("System.Int32"))
            dtCmb.Columns.Add("mnitmName", System.Type.GetType("System.String"))
            dtCmb.Columns.Add("ktnid", System.Type.GetType("System.Int32"))
            dtCmb.Columns.Add("mncmbMinSel", System.Type.GetType("System.Int32"))
            dtCmb.Columns.Add("mncmbMaxSel", System.Type.GetType("System.Int32"))
            dtCmb.Columns.Add("mncmbFreeQty", System.Type.GetType("System.Int32"))
            dtCmb.Columns.Add("mncmbName", System.Type.GetType("System.String"))
            dtCmb.Columns.Add("mncmbMaxPerItem", System.Type.GetType("System.Int32"))

            dataView.AllowNew = True
            dgLV.DataSource = dataView
            dgLV.AutoGenerateColumns = False

            dgLV.Columns("mnitmid").Visible = False
            dgLV.Columns("ktnid").Visible = False
            dgLV.Columns("mncmbMinSel").Visible = False
            dgLV.Columns("mncmbMaxSel").Visible = False
            dgLV.Columns("mncmbFreeQty").Visible = False
            dgLV.Columns("mncmbName").Visible = False
            dgLV.Columns("mncmbMaxPerItem").Visible = False

            dgLV.Columns("mnitmName").ReadOnly = True
            dgLV.Columns("mnitmName").HeaderText = "Name"
            dgLV.Columns("mnitmName").SortMode = DataGridViewColumnSortMode.NotSortable

            dgLV.AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(249, 244, 232)


        End Sub


        ''' <summary>
        ''' Equals on a Button compares references, so this is true only for the exact control given
        ''' to the constructor; IsDelButton and IsImgButton work the same way.
        ''' </summary>
        Public Function IsAddButton(ByVal AddButton As Button) As Boolean
            If AddButton.Equals(_btAddBtn) Then
                Return True
            End If
            Return False
        End Function
        Public Function IsDelButton(ByVal DelButton As Button) As Boolean
            If DelButton.Equals(_btDelBtn) Then
                Return True
            End If
            Return False
        End Function
        Public Function IsImgButton(ByVal ImgButton As Button) As Boolean
            If ImgButton.Equals(_btImgBtn) Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Only mnitmid and mnitmName are filled. The other columns stay null, and Save reads only
        ''' mnitmid from each row.
        ''' </summary>
        Public Function AddMnItm(ByVal mnitmid As Integer, ByVal mnitmName As String) As Boolean
            Dim rowNew As DataRow

            _bDirty = True

            rowNew = _dtCmb.NewRow
            rowNew.Item("mnitmName") = mnitmName
            rowNew.Item("mnitmid") = mnitmid
            _dtCmb.Rows.Add(rowNew)
            Return True
        End Function

        ''' <summary>
        ''' The group is marked dirty even when no row is current, so the next Save rewrites it.
        ''' </summary>
        Public Function DelMnItm() As Boolean
            _bDirty = True

            'Also seems to handle deletion of the _dtCmb at the same time
            If _dgLV.SelectedRows IsNot Nothing AndAlso _dgLV.SelectedRows.Count > 0 Then
                CType(_dgLV.CurrentRow.DataBoundItem, DataRowView).Delete()
            End If
            If _dgLV.CurrentRow IsNot Nothing Then
                CType(_dgLV.CurrentRow.DataBoundItem, DataRowView).Delete() 'currentrow delete
            End If

            Return True
        End Function

        ''' <summary>
        ''' Unlike SetImage, this sets _bImgDirty, so a user-chosen image makes Save run while a
        ''' loaded one does not.
        ''' </summary>
        Public Function AddImage(ByVal imgTN As Byte()) As Boolean
            _bImgDirty = True
            _imgTN = imgTN
            Return True
        End Function
        ''' <summary>
        ''' Setting the snapshot together with the text box means freshly loaded values never
        ''' register as changes in Save. The integer is converted implicitly to text.
        ''' </summary>
        Public Function SetMinSel(ByVal nQty As Integer) As Boolean
            _nPrevMinSel = nQty
            _txtMinSel.Text = nQty
            Return True
        End Function
        Public Function SetMaxSel(ByVal nQty As Integer) As Boolean
            _nPrevMaxSel = nQty
            _txtMaxSel.Text = nQty
            Return True
        End Function
        Public Function SetFreeQty(ByVal nQty As Integer) As Boolean
            _nPrevFreeQty = nQty
            _txtFreeQty.Text = nQty
            Return True
        End Function
        Public Function SetMaxPerItem(ByVal nQty As Integer) As Boolean
            _nPrevMaxPerItem = nQty
            _txtMaxPerItem.Text = nQty
            Return True
        End Function
        Public Function SetCmbName(ByVal szName As String) As Boolean
            _szPrevCmbName = szName
            _txtCmbName.Text = szName
            Return True
        End Function

        Public Function SetImage(ByVal imgTN As Byte()) As Boolean
            _imgTN = imgTN

            Return True

        End Function
        Public Function SetCmbDesp(ByVal szDesp As String) As Boolean

            _szPrevCmbDesp = szDesp
            _txtCmbDesp.Text = szDesp
            Return True
        End Function


    End Class
    ''' <summary>
    ''' Uses the same module-flag and checkbox test as Save. When advanced combos are off, groups
    ''' whose grid has rows are reset to free 0, min 1, max 1, and empty groups keep their text.
    ''' Then all limit, name, description and image controls are enabled or disabled together.
    ''' </summary>
    Private Sub ckAdvCmbItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckAdvCmbItem.CheckedChanged
        Dim bEnable As Boolean = True
        If (mdConst.gModuleType And enumModuleType.AdvanceComboItem) = 0 OrElse ckAdvCmbItem.Checked = False Then
            bEnable = False
        End If
        For i As Integer = 0 To _cItem.Length - 1
            If bEnable = False Then
                'Only clear all when have rows
                If _cItem(i)._dgLV.RowCount > 0 Then
                    _cItem(i)._txtFreeQty.Text = "0"
                    _cItem(i)._txtMinSel.Text = "1"
                    _cItem(i)._txtMaxSel.Text = "1"
                End If
            End If
            _cItem(i)._txtMaxPerItem.Enabled = bEnable
            _cItem(i)._txtFreeQty.Enabled = bEnable
            _cItem(i)._txtMinSel.Enabled = bEnable
            _cItem(i)._txtMaxSel.Enabled = bEnable
            _cItem(i)._txtCmbDesp.Enabled = bEnable
            _cItem(i)._txtCmbName.Enabled = bEnable
            _cItem(i)._btImgBtn.Enabled = bEnable
        Next
    End Sub
End Class
