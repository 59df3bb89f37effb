''' <summary>
''' Lets the user manage the pictures stored for one item in the current branch. The user can view
''' thumbnails, add image files, delete pictures and tick one as the default, and the changes are
''' written back on OK. DispDetail loads the rows into _dtList and adds one image-list entry and one
''' list-view item per row, all keyed by the mnstoimgIndex text, which is the only link between a
''' row and its item. btAdd_Click and btDelete_Click change only _dtList and the list view. Save
''' then renumbers the rows, inserts the new rows and runs the deletes and index updates in one
''' transaction.
''' </summary>
Public Class dlgMnMapImage

    ''' <summary>
    ''' The caller sets one of these before the dialog loads. If both are positive, _mnitmid decides
    ''' which pictures are loaded.
    ''' </summary>
    Public _mnitmid As Int32
    Public _stoitmid As Int32
    Public _szItemName As String = ""

    ''' <summary>
    ''' Holds one row per picture. A mnstoimgid of 0 marks a row that is not yet in the database.
    ''' </summary>
    Dim _dtList As New DataTable
    Dim ImgCache As New Dictionary(Of String, Bitmap)
    Dim grpItem As New DevExpress.XtraBars.Ribbon.GalleryItemGroup

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save leaves the dialog open, so the user's edits are not lost.
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnCmbInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        mdChgCulture(Me, GetType(dlgMnMapImage))

        _dtList.Columns.Add("mnstoimgid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("mnstoimgIndex", System.Type.GetType("System.Int32"))
        ' Loaded rows never fill mnstoimgFS, because the query selects only the thumbnail. Only
        ' added rows carry full-size bytes.
        _dtList.Columns.Add("mnstoimgTN", System.Type.GetType("System.Byte[]"))
        _dtList.Columns.Add("mnstoimgFS", System.Type.GetType("System.Byte[]"))
        _dtList.Columns.Add("mnstoimgNewIndex", System.Type.GetType("System.Int32"))

        imgList.ImageSize = New Size(128, 128)
        lstImage.LargeImageList = imgList
        lstImage.View = View.LargeIcon
        lstImage.MultiSelect = False
        ' The checkbox marks the default picture, which Save numbers first.
        lstImage.CheckBoxes = True


        Call DispDetail()

    End Sub

    Private Function DispDetail() As Boolean
        Dim szSql As String = ""
        Dim _dr As DataRow
        Dim i As Integer
        Dim itm As Object

        txtName.Text = _szItemName

        ' If neither id is positive, the function exits without loading anything and returns the
        ' default False.
        If _mnitmid > 0 Then
            szSql = " Select mnstoimgid, mnstoimgIndex, mnstoimgTN from TMnStoImg where mnitmid=" & _mnitmid & " and bchid=" & gnBchid & " order by mnstoimgIndex "
        ElseIf _stoitmid > 0 Then
            szSql = " Select mnstoimgid, mnstoimgIndex, mnstoimgTN from TMnStoImg where stoitmid=" & _stoitmid & " and bchid=" & gnBchid & " order by mnstoimgIndex "
        Else
            Exit Function
        End If

        _dtList.Clear()
        imgList.Images.Clear()

        mdSqlComm.mdSQLFillData(szSql, _dtList, Nothing)

        For i = 0 To _dtList.Rows.Count - 1
            _dr = _dtList.Rows(i)
            ' The index is the image key, and the same value is the item's text, so the picture,
            ' the item and the row all share one key.
            imgList.Images.Add(_dr.Item("mnstoimgIndex"), clsCommon.ConvertByteArrayToImage(_dr("mnstoimgTN")))
            itm = lstImage.Items.Add(_dr("mnstoimgIndex"))
            itm.ImageKey = _dr("mnstoimgIndex")
        Next

        If _dtList.Rows.Count > 0 Then
            ' The query sorts by index, so the lowest-index picture starts out as the default.
            lstImage.Items(0).Checked = True
        End If

        Return True


    End Function

    Private Function Save() As Boolean
        Dim isUpdOK As Boolean = False

        Dim _ssql As String = ""
        Dim _usql As String = ""
        Dim _fsql As String = ""
        Dim _sqlInsertPict As String = ""
        Dim itm As Object
        Dim cnct As SqlClient.SqlConnection = Nothing

        mdUtil.mdWait(True)

        Try

            ' Example: the rows have indexes 1, 2 and 3, and item 3 is checked. Row 3 gets new
            ' index 1, then row 1 gets 2 and row 2 gets 3.
            Dim newIndex As Integer = 1
            Dim deftIndex As Integer = 0

            ' new index start with default image
            If lstImage.CheckedItems.Count > 0 Then
                Dim _drx() As DataRow = _dtList.Select("mnstoimgIndex=" & lstImage.CheckedItems.Item(0).Text)
                If _drx.Length > 0 Then
                    deftIndex = CInt(lstImage.CheckedItems.Item(0).Text)
                    _drx(0).Item("mnstoimgNewIndex") = newIndex
                    newIndex += 1
                End If
            End If

            ' then followed by other images
            For Each _dr As DataRow In _dtList.Rows
                If _dr.RowState <> DataRowState.Deleted Then
                    ' The default row already has its new index, so it is skipped here.
                    If deftIndex > 0 AndAlso _dr.Item("mnstoimgIndex") = deftIndex Then Continue For
                    _dr.Item("mnstoimgNewIndex") = newIndex
                    newIndex += 1
                End If
            Next


            Dim comm As SqlClient.SqlCommand
            cnct = New SqlClient.SqlConnection(mdConst.mdGetSQLConnectString)

            _sqlInsertPict = " INSERT INTO TMnStoImg (mnitmid, mncatid, stoitmid, stoitmCatid, mnstoimgIndex, mnstoimgTN, mnstoimgFS, bchid) "
            _sqlInsertPict = _sqlInsertPict & " VALUES(" & _mnitmid & ", 0, " & _stoitmid & ", 0, @Index, @imgTN, @imgFS, @bchid)"
            _sqlInsertPict = _sqlInsertPict & "; SELECT CAST(SCOPE_IDENTITY() AS int)"

            ' Each new row is inserted on its own, outside the later transaction. SCOPE_IDENTITY
            ' returns the new key, which is stored back in the row. This lets the update pass
            ' renumber the row, and a repeated Save will not insert it again.
            For Each _dr As DataRow In _dtList.Rows
                If _dr.RowState <> DataRowState.Deleted Then
                    If _dr.Item("mnstoimgid") = 0 Then

                        comm = New SqlClient.SqlCommand(_sqlInsertPict, cnct)

                        comm.Parameters.Add("@Index", SqlDbType.Int).Value = _dr.Item("mnstoimgNewIndex")
                        comm.Parameters.Add("@imgTN", SqlDbType.Image).Value = _dr.Item("mnstoimgTN")
                        comm.Parameters.Add("@imgFS", SqlDbType.Image).Value = _dr.Item("mnstoimgFS")
                        comm.Parameters.Add("@bchid", SqlDbType.Int).Value = gnBchid
                        If comm.Connection.State <> ConnectionState.Open Then comm.Connection.Open()
                        _dr.Item("mnstoimgid") = comm.ExecuteScalar()
                    End If
                End If
            Next

            If Not comm Is Nothing Then comm.Connection.Close()
            If Not cnct Is Nothing Then cnct.Close()

            ' This builds a single T-SQL script. Deleted rows must be read through their Original
            ' version, because a deleted row has no current values.
            _sqlInsertPict = " declare @Count int " & vbCrLf
            _sqlInsertPict = _sqlInsertPict & " BEGIN TRANSACTION " & vbCrLf

            For Each _dr As DataRow In _dtList.Rows
                If _dr.RowState = DataRowState.Deleted AndAlso _dr.Item("mnstoimgid", DataRowVersion.Original) > 0 Then
                    mdSqlTSql.mdSQLTransDelete(_sqlInsertPict, "TMnStoImg", "mnstoimgid=" & _dr.Item("mnstoimgid", DataRowVersion.Original))
                Else
                    ' Rows still at id 0 were not inserted and get no update.
                    If _dr.Item("mnstoimgid") = 0 Then Continue For
                    _ssql = ""
                    _usql = ""
                    _fsql = ""
                    ' mdDBInstString writes the SET fragment for the new index into _fsql.
                    mdDBUtil.mdDBInstString(_ssql, _usql, "mnstoimgIndex", _dr.Item("mnstoimgNewIndex"), _fsql, False)
                    mdSqlTSql.mdSQLTransSet(_sqlInsertPict, "TMnStoImg", _fsql, "mnstoimgid=" & _dr.Item("mnstoimgid"))
                End If
            Next

            _sqlInsertPict = _sqlInsertPict & " COMMIT TRANSACTION " & vbCrLf
            _sqlInsertPict = _sqlInsertPict & " SELECT 1 " & vbCrLf

            ' The script ends with SELECT 1, so only a result of 1 counts as success. Any other
            ' result makes Save return False.
            itm = mdSqlComm.mdSQLTransEndRet(_sqlInsertPict)
            If itm <> 1 Then GoTo EXIT_FUNC

        Catch ex As Exception
            ' On any exception the message is shown and Save returns False, so the dialog stays
            ' open.
            If cnct IsNot Nothing Then cnct.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            GoTo EXIT_FUNC
        End Try

        isUpdOK = True

EXIT_FUNC:

        ' Every path reaches this label, so the wait state is always cleared.
        mdUtil.mdWait(False)

        Return isUpdOK

    End Function

    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click

        Dim dlg As Windows.Forms.OpenFileDialog = New OpenFileDialog()

        dlg.Filter = "Image files (*.jpg, *.jpeg, *.png) | *.jpg; *.jpeg; *.png"
        dlg.Multiselect = True

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim img As Image
            Dim imgBytesBig() As Byte
            Dim imgBytesSmall() As Byte
            Dim _dr As DataRow
            Dim lvwItem As ListViewItem

            For Each filePath As String In dlg.FileNames
                ' The image is disposed once both cropped byte arrays are made, which releases the
                ' file.
                img = Image.FromFile(filePath)
                imgBytesBig = clsCommon.CroppedSquareImage(img, 1200, 1200, "")
                imgBytesSmall = clsCommon.CroppedSquareImage(img, 300, 300, "")
                img.Dispose()

                _dr = _dtList.NewRow
                _dr("mnstoimgid") = 0
                ' The new index is one above the current maximum, so indexes 1, 2 and 5 give 6.
                _dr("mnstoimgIndex") = mdVal(_dtList.Compute("MAX(mnstoimgIndex)", "")) + 1
                _dr("mnstoimgTN") = imgBytesSmall
                _dr("mnstoimgFS") = imgBytesBig
                imgList.Images.Add(_dr("mnstoimgIndex"), clsCommon.ConvertByteArrayToImage(_dr("mnstoimgTN")))
                lvwItem = lstImage.Items.Add(_dr("mnstoimgIndex").ToString())
                lvwItem.ImageKey = _dr("mnstoimgIndex").ToString()
                ' The row is added only after its list item and image exist, all under the same
                ' key.
                _dtList.Rows.Add(_dr)
            Next

        End If

    End Sub

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        Dim _dr As DataRow

        ' MultiSelect is off, so only the first selected item matters.
        If lstImage.SelectedItems.Count = 0 Then Exit Sub

        For Each _dr In _dtList.Rows
            ' RowState is tested first, because reading a field of a deleted row throws.
            If _dr.RowState <> DataRowState.Deleted AndAlso _dr.Item("mnstoimgIndex") = lstImage.SelectedItems.Item(0).Text Then
                imgList.Images.RemoveByKey(lstImage.SelectedItems(0).Text)
                lstImage.SelectedItems(0).Remove()
                ' An added row is dropped from the table outright, while a loaded row is only
                ' marked Deleted so Save can delete it. Exiting right away keeps the loop from
                ' going on over a changed Rows collection.
                _dr.Delete()
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Remembers the most recently checked item, so only one checkbox stays ticked.
    ''' </summary>
    Dim _lastItemChecked As ListViewItem
    ''' <summary>
    ''' ItemCheck fires before the new state is applied. Unchecking the previous item makes the
    ''' checkboxes act like option buttons. That uncheck raises this handler again, but the final
    ''' line then resets _lastItemChecked to the item that triggered the outer call.
    ''' </summary>
    Private Sub lstImage_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lstImage.ItemCheck
        If _lastItemChecked IsNot Nothing Then
            If _lastItemChecked.Checked AndAlso (Not _lastItemChecked.Equals(lstImage.Items(e.Index))) Then
                _lastItemChecked.Checked = False
            End If
        End If
        _lastItemChecked = lstImage.Items(e.Index)
    End Sub
End Class
