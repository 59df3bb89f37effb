' Provides a dialog that creates or edits one category, either a menu category in TMnCat or a
' stock-item category in TStoItmCat, depending on _bIsMnItem. The caller fills the public fields
' before showing it, and _nCatid = 0 means a new category. On OK, one T-SQL batch is built that
' picks the id and index, writes the row for one branch or for every row of _dtGrpEdit, bumps two
' TCommon rows, commits and selects @id. Only after that batch succeeds does SaveImage store the
' picture bytes through a separate parameterized command, using the returned id.
Imports System.Data.SqlClient

Public Class dlgCatInfo

    ''' <summary>
    ''' Parent category id, written only by Save_MnCat as mncatParentid.
    ''' </summary>
    Public _idParent As Integer

    ''edit mode shoule has the catid
    Public _nCatid As Integer
    ''' <summary>
    ''' Written to the ktnid column of the saved category row.
    ''' </summary>
    Public _nKtnid As Integer

    ''' <summary>
    ''' Branch used to read the existing index, to target a single-branch insert or update, and as
    ''' the image row's bchid.
    ''' </summary>
    Public _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999, with one bchid per row; each row gets its own insert or
    ''' update.
    ''' </summary>
    Public _dtGrpEdit As DataTable

    ''' <summary>
    ''' Chooses which table and save routine the dialog works on, True meaning TMnCat.
    ''' </summary>
    Public _bIsMnItem As Boolean = True

    ''' <summary>
    ''' Thumbnail bytes (300 square) shown in the picture box; Nothing after btDel.
    ''' </summary>
    Public _imgTN As Byte()
    ''' <summary>
    ''' Full-size bytes (600 square) saved alongside the thumbnail.
    ''' </summary>
    Public _imgFS As Byte()
    ''' <summary>
    ''' Set by both image buttons so SaveImage and the save routines know the stored image must
    ''' change.
    ''' </summary>
    Public _bIsImgDirty As Boolean = False

    Private Sub dlgCatInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgCatInfo))

        ' Only in this mode is _dtGrpEdit loaded, and both save routines read it in the same mode.
        If gnBchid = 9999 Then

            Dim tSql As String

            ' The bchinfoid is aliased to bchid because the save loops read the column by that
            ' name.
            tSql = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"

            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(tSql, _dtGrpEdit, Nothing)

        End If

    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        ' A failed save, including an empty name, returns False and leaves the dialog open with no
        ' result set.
        If _bIsMnItem Then
            If Not Save_MnCat() Then Exit Sub
        Else
            If Not Save_StoItmCat() Then Exit Sub
        End If

        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        DialogResult = DialogResult.Cancel
        Close()

    End Sub

    Private Sub btBackColor_Click(sender As System.Object, e As System.EventArgs) Handles btColor.Click

        Dim dlg As New dlgColor

        ' When the colour dialog has no active button, the button reverts to the form's colours,
        ' which the save routines store as 0 for both colours.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then

            If dlg._btActive Is Nothing Then
                btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
            Else
                btColor.ForeColor = dlg._btActive.ForeColor
                btColor.BackColor = dlg._btActive.BackColor
            End If

        End If

    End Sub

    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click

        Dim dlg As OpenFileDialog = New Windows.Forms.OpenFileDialog()

        dlg.Filter = "Image files (*.jpg, *.jpeg, *.png) | *.jpg; *.jpeg; *.png"
        dlg.Multiselect = False

        If dlg.ShowDialog = DialogResult.OK Then

            _bIsImgDirty = True

            ' Disposing the loaded image at the end of Using releases the file, because the two
            ' cropped byte arrays no longer depend on it.
            Using img As Image = Image.FromFile(dlg.FileName)

                _imgFS = clsCommon.CroppedSquareImage(img, 600, 600, "")
                _imgTN = clsCommon.CroppedSquareImage(img, 300, 300, "")

            End Using

            ' The preview is rebuilt from the stored thumbnail bytes rather than from the source
            ' file.
            pbxImage.Image = clsCommon.ConvertByteArrayToImage(_imgTN)

        End If

    End Sub

    Private Sub btDel_Click(sender As System.Object, e As System.EventArgs) Handles btDel.Click

        ' Marking dirty with no bytes tells the save routines to delete the stored image rows when
        ' editing an existing category.
        _bIsImgDirty = True

        _imgFS = Nothing
        _imgTN = Nothing

        pbxImage.Image = Nothing

    End Sub

    ''' <summary>
    ''' Returns True only after the category batch committed and SaveImage succeeded; the wait
    ''' cursor is cleared on every path past the name check.
    ''' </summary>
    Private Function Save_MnCat() As Boolean
        Save_MnCat = False

        If txtName.Text.Trim() = "" Then Exit Function

        Dim tSql As String
        Dim tSqlIns, tSqlInsDat, tSqlSet As String

        mdUtil.mdWait(True)

        tSql = ""

        tSqlIns = ""
        tSqlInsDat = ""
        tSqlSet = ""

        tSql &= " declare @Count int " & vbCrLf
        tSql &= " declare @id int " & vbCrLf
        tSql &= " declare @index int " & vbCrLf

        ' New ids and indexes are the current maximum plus one, e.g. max(mncatid) 41 gives @id 42,
        ' and an empty table gives 1 through ISNULL.
        If _nCatid = 0 Then

            tSql &= " select @id=(ISNULL((Select max(mncatid) From TMnCat),0)) " & vbCrLf
            tSql &= " select @id=@id + 1 " & vbCrLf

            tSql &= " select @index=(ISNULL((Select max(mncatIndex) From TMnCat),0)) " & vbCrLf
            tSql &= " select @index=@index + 1 " & vbCrLf

        Else
            tSql &= " select @id=(" & _nCatid & ") " & vbCrLf
            ' Editing keeps the row's existing index by reading it back, so the index column is
            ' rewritten with its current value.
            tSql &= " select @index=(Select mncatIndex From TMnCat WHERE mncatid=@id and bchid=" & _nBchid & ") " & vbCrLf
        End If

        tSql &= " begin transaction " & vbCrLf

        tSqlIns = ""
        tSqlInsDat = ""
        tSqlSet = ""

        ' Each call appends one column to the insert column list, the insert value list and the
        ' SET text together, so inserts and updates share the same field set.
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatIndex", "@index", tSqlSet, True)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatActive", ckActive.Checked, tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "ktnid", _nKtnid, tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatName", txtName.Text.Trim(), tSqlSet, False)

        ' Colours equal to the form's mean no custom colour and are stored as 0; otherwise ToArgb
        ' packs them, e.g. pure red gives -65536.
        If btColor.ForeColor = Me.ForeColor AndAlso btColor.BackColor = Me.BackColor Then
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatBackColor", 0, tSqlSet, False)
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatForeColor", 0, tSqlSet, False)
        Else
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatBackColor", btColor.BackColor.ToArgb(), tSqlSet, False)
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatForeColor", btColor.ForeColor.ToArgb(), tSqlSet, False)
        End If

        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatParentid", _idParent, tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatSyncFlag", 0, tSqlSet, False)

        If gnBchid = 9999 Then

            Dim tSql2, tSqlInsDat2 As String

            ' Each branch starts from a copy of the shared insert strings, so the id and bchid
            ' columns are appended once per branch and do not pile up across iterations.
            For ii As Integer = 0 To _dtGrpEdit.Rows.Count - 1

                tSql2 = tSqlIns
                tSqlInsDat2 = tSqlInsDat

                If _nCatid = 0 Then
                    mdDBUtil.mdDBInstString(tSql2, tSqlInsDat2, "mncatid", "@id", tSqlSet, True)
                    mdDBUtil.mdDBInstString(tSql2, tSqlInsDat2, "bchid", _dtGrpEdit.Rows(ii)("bchid"), "|", False)

                    mdSqlTSql.mdSQLTransInsert(tSql, "TMnCat", tSql2, tSqlInsDat2)
                Else
                    ' Updates reuse one SET text and differ only in the bchid of the WHERE clause.
                    mdSqlTSql.mdSQLTransSet(tSql, "TMnCat", tSqlSet, "mncatid=@id and bchid=" & _dtGrpEdit.Rows(ii)("bchid"))
                End If

            Next
        Else

            If _nCatid = 0 Then
                mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "mncatid", "@id", tSqlSet, True)
                mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "bchid", _nBchid, "|", False)

                mdSqlTSql.mdSQLTransInsert(tSql, "TMnCat", tSqlIns, tSqlInsDat)
            Else
                mdSqlTSql.mdSQLTransSet(tSql, "TMnCat", tSqlSet, "mncatid=@id and bchid=" & _nBchid)
            End If

        End If

        ' Removing the image of an existing category is done inside the same transaction, and
        ' SaveImage then returns early without writing.
        If _nCatid > 0 AndAlso _bIsImgDirty AndAlso _imgTN Is Nothing Then
            mdSqlTSql.mdSQLTransDelete(tSql, "TMnStoImg", "mncatid=@id")
        End If

        ' The refresh time and revision counter change in the same transaction as the category, so
        ' they move only when the category change commits.
        tSql &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        tSql &= " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

        tSql &= " COMMIT TRANSACTION " & vbCrLf
        ' Selecting @id after the commit makes the batch return the id, which is how a new
        ' category learns its number.
        tSql &= " select @id " & vbCrLf

        Dim ss As Object

        ss = mdSqlComm.mdSQLTransEndRet(tSql)

        ' An Integer result means success; any other result is shown to the user as it stands, and
        ' the method returns False.
        If TypeOf (ss) Is Integer Then
            ' Storing the id before SaveImage lets the image row reference a newly created
            ' category.
            _nCatid = ss
            If Not SaveImage() Then GoTo EndSave
        Else
            MsgBox(ss, MsgBoxStyle.Exclamation)
            GoTo EndSave
        End If

        Save_MnCat = True

EndSave:

        mdUtil.mdWait(False)

    End Function

    ''' <summary>
    ''' Mirrors Save_MnCat for TStoItmCat, adding the description column, writing no parent column,
    ''' and filtering image deletes by stoitmCatid.
    ''' </summary>
    Private Function Save_StoItmCat() As Boolean
        Save_StoItmCat = False

        If txtName.Text.Trim() = "" Then Exit Function

        Dim tSql As String
        Dim tSqlIns, tSqlInsDat, tSqlSet As String

        mdUtil.mdWait(True)

        tSql = ""

        tSqlIns = ""
        tSqlInsDat = ""
        tSqlSet = ""

        tSql &= " declare @Count int " & vbCrLf
        tSql &= " declare @id int " & vbCrLf
        tSql &= " declare @index int " & vbCrLf

        ' Same max-plus-one numbering as the menu path, e.g. an empty TStoItmCat yields @id 1 and
        ' @index 1.
        If _nCatid = 0 Then

            tSql &= " select @id=(ISNULL((Select max(stoitmCatid) From TStoItmCat),0)) " & vbCrLf
            tSql &= " select @id=@id + 1 " & vbCrLf

            tSql &= " select @index=(ISNULL((Select max(stoitmCatIndex) From TStoItmCat),0)) " & vbCrLf
            tSql &= " select @index=@index + 1 " & vbCrLf

        Else
            tSql &= " select @id=(" & _nCatid & ") " & vbCrLf
            tSql &= " select @index=(Select stoitmCatIndex From TStoItmCat WHERE stoitmCatid=@id and bchid=" & _nBchid & ") " & vbCrLf
        End If

        tSql &= " begin transaction " & vbCrLf

        tSqlIns = ""
        tSqlInsDat = ""
        tSqlSet = ""

        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatIndex", "@index", tSqlSet, True)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatActive", ckActive.Checked, tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "ktnid", _nKtnid, tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatName", txtName.Text.Trim(), tSqlSet, False)
        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatDesp", txtDesp.Text.Trim(), tSqlSet, False)

        If btColor.ForeColor = Me.ForeColor AndAlso btColor.BackColor = Me.BackColor Then
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatBackColor", 0, tSqlSet, False)
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatForeColor", 0, tSqlSet, False)
        Else
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatBackColor", btColor.BackColor.ToArgb(), tSqlSet, False)
            mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatForeColor", btColor.ForeColor.ToArgb(), tSqlSet, False)
        End If

        mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatSyncFlag", 0, tSqlSet, False)

        ' Branch fan-out works the same way as in Save_MnCat, one insert or update per _dtGrpEdit
        ' row.
        If gnBchid = 9999 Then

            Dim tSql2, tSqlInsDat2 As String

            For ii As Integer = 0 To _dtGrpEdit.Rows.Count - 1

                tSql2 = tSqlIns
                tSqlInsDat2 = tSqlInsDat

                If _nCatid = 0 Then
                    mdDBUtil.mdDBInstString(tSql2, tSqlInsDat2, "stoitmCatid", "@id", tSqlSet, True)
                    mdDBUtil.mdDBInstString(tSql2, tSqlInsDat2, "bchid", _dtGrpEdit.Rows(ii)("bchid"), "|", False)

                    mdSqlTSql.mdSQLTransInsert(tSql, "TStoItmCat", tSql2, tSqlInsDat2)
                Else
                    mdSqlTSql.mdSQLTransSet(tSql, "TStoItmCat", tSqlSet, "stoitmCatid=@id and bchid=" & _dtGrpEdit.Rows(ii)("bchid"))
                End If

            Next
        Else

            If _nCatid = 0 Then
                mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "stoitmCatid", "@id", tSqlSet, True)
                mdDBUtil.mdDBInstString(tSqlIns, tSqlInsDat, "bchid", _nBchid, "|", False)

                mdSqlTSql.mdSQLTransInsert(tSql, "TStoItmCat", tSqlIns, tSqlInsDat)
            Else
                mdSqlTSql.mdSQLTransSet(tSql, "TStoItmCat", tSqlSet, "stoitmCatid=@id and bchid=" & _nBchid)
            End If

        End If

        ' Clears stored images for an edited stock category whose picture was deleted, in the same
        ' transaction as the row change.
        If _nCatid > 0 AndAlso _bIsImgDirty AndAlso _imgTN Is Nothing Then
            mdSqlTSql.mdSQLTransDelete(tSql, "TMnStoImg", "stoitmCatid=@id")
        End If

        tSql &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        tSql &= " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

        tSql &= " COMMIT TRANSACTION " & vbCrLf
        tSql &= " select @id " & vbCrLf

        Dim ss As Object

        ss = mdSqlComm.mdSQLTransEndRet(tSql)

        ' On success the returned id replaces _nCatid before the image is written.
        If TypeOf (ss) Is Integer Then
            _nCatid = ss
            If Not SaveImage() Then GoTo EndSave
        Else
            MsgBox(ss, MsgBoxStyle.Exclamation)
            GoTo EndSave
        End If

        Save_StoItmCat = True

EndSave:

        mdUtil.mdWait(False)

    End Function

    ''' <summary>
    ''' Returns True when nothing needs writing or after the delete-and-insert succeeds; any
    ''' exception is logged and the result stays False.
    ''' </summary>
    Private Function SaveImage() As Boolean

        Dim tSql As String

        Dim tSqlIns, tSqlInsDat As String
        Dim scUpdate As SqlCommand = Nothing

        Dim scn As SqlConnection

        SaveImage = False

        ' Untouched images leave the stored rows as they are.
        If Not _bIsImgDirty Then
            Return True
        End If

        ' This case was already handled by the delete inside the category transaction.
        If _nCatid > 0 AndAlso _bIsImgDirty AndAlso _imgTN Is Nothing Then
            Return True
        End If

        tSql = ""

        tSqlIns = ""
        tSqlInsDat = ""

        scn = New SqlConnection(mdConst.mdGetSQLConnectString)

        Try

            ' Deleting first and then inserting keeps a single image row per category, always with
            ' index 1.
            If Me._bIsMnItem Then
                tSqlIns = " DELETE TMnStoImg WHERE mncatid=@mncatid; "
            Else
                tSqlIns = " DELETE TMnStoImg WHERE stoitmCatid=@stoitmCatid; "
            End If
            tSqlIns &= " INSERT INTO TMnStoImg (mnitmid, mncatid, stoitmid, stoitmCatid, mnstoimgIndex, mnstoimgTN, mnstoimgFS, bchid) "
            tSqlIns &= " VALUES(0, @mncatid, 0, @stoitmCatid, @Index, @imgTN, @imgFS, @bchid); "

            scUpdate = New SqlCommand(tSqlIns, scn)

            ' The id column not in use for this category kind is written as 0.
            If Me._bIsMnItem Then
                scUpdate.Parameters.Add("@mncatid", SqlDbType.Int).Value = _nCatid
                scUpdate.Parameters.Add("@stoitmCatid", SqlDbType.Int).Value = 0
            Else
                scUpdate.Parameters.Add("@mncatid", SqlDbType.Int).Value = 0
                scUpdate.Parameters.Add("@stoitmCatid", SqlDbType.Int).Value = _nCatid
            End If

            scUpdate.Parameters.Add("@Index", SqlDbType.Int).Value = 1
            scUpdate.Parameters.Add("@imgTN", SqlDbType.Image).Value = _imgTN
            scUpdate.Parameters.Add("@imgFS", SqlDbType.Image).Value = _imgFS
            scUpdate.Parameters.Add("@bchid", SqlDbType.Int).Value = _nBchid

            scUpdate.Connection.Open()
            scUpdate.ExecuteNonQuery()

        Catch ex As Exception

            clsCommon.LogException("dlgCatInfo.SaveImage.Error : ", ex)

            ' Jumping past the success assignment keeps the function's result False.
            GoTo EndSave1

        Finally

            ' The connection is closed whether the command succeeded or threw.
            If Not scUpdate Is Nothing AndAlso Not scUpdate.Connection Is Nothing Then
                scUpdate.Connection.Close()
            End If

            If Not scn Is Nothing Then
                scn.Close()
            End If

        End Try

        SaveImage = True

EndSave1:

    End Function

End Class
