' Shows the e-order menu items returned by the API in a grid with a picture column, and lets the
' user assign a new picture to the focused item from a gallery. The gallery is filled either from
' the images retrieved for a message token or from the image files in a local folder. _dtImgList
' holds the gallery's candidates keyed by ih. Folder images get negative ih values and carry their
' own thumbnail and full-size crops, while retrieved images keep their server ih. Load must run
' InitList before DispDetail, because InitList creates and binds _dtList, and a successful update
' reloads the list through DispDetail.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports mlib
Imports mlib.Shared
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Partial Public Class frmEOrder_ItemList

    Dim _dtImgList As DataTable
    Dim _dtList As DataTable
    Dim _gcClass As clsGcClass
    Dim _nBchid As Integer
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' Grid thumbnails keyed by their full URL, so each picture is decoded or downloaded once while
    ''' the form is open, however often the grid asks for the cell.
    ''' </summary>
    Private ImgCache As New Dictionary(Of String, Bitmap)
    Dim grpItem As GalleryItemGroup = New GalleryItemGroup

    ''' <summary>
    ''' btUpdate_Click has no Handles clause, so it is wired here; adding a Handles clause as well
    ''' would make one click upload twice.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler btUpdate.Click, AddressOf btUpdate_Click
    End Sub

    Private Sub frmSalesReport_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not _gcClass Is Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmSalesReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitList()
        DispDetail()

        ' Replaces the group created at field initialisation, so the group the gallery shows is
        ' the same object that btRetrieve_Click and ProcessFile fill.
        grpItem = New GalleryItemGroup
        grpItem.Caption = ""
        grpItem.CaptionAlignment = GalleryItemGroupCaptionAlignment.Center
        GalleryControl1.Gallery.Groups.Add(grpItem)

        GalleryControl1.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.SingleCheck
        GalleryControl1.Gallery.ImageSize = New Size(200, 200)
        GalleryControl1.Gallery.ItemAutoSizeMode = DevExpress.XtraBars.Ribbon.Gallery.GalleryItemAutoSizeMode.Default
        GalleryControl1.Gallery.ShowItemText = True
        GalleryControl1.Gallery.AllowFilter = False

        ' Starts with the grid and the gallery sharing the width equally, e.g. an 800-pixel
        ' container puts the splitter at 400.
        SplitContainerControl1.SplitterPosition = SplitContainerControl1.Width / 2
        ' The full-size crop dimensions come from the local-machine registry and fall back to 1200
        ' x 1200 when the values are absent.
        _nFSWidth = mdVal(mdRegistry.mdRegGetLocalMachineString("EOrderFSImgWidth", "1200"))
        _nFSHeight = mdVal(mdRegistry.mdRegGetLocalMachineString("EOrderFSImgHeight", "1200"))
    End Sub
    Private _nFSWidth As Integer = 0
    Private _nFSHeight As Integer = 0

    ''' <summary>
    ''' Builds both tables by hand, so later merges keep only these columns and drop anything else
    ''' the API returns.
    ''' </summary>
    Public Sub InitList()
        _dtImgList = New DataTable
        _dtImgList.Columns.Add("z", Type.GetType("System.Int64"))
        _dtImgList.Columns.Add("ih", Type.GetType("System.Int64"))
        _dtImgList.Columns.Add("g", Type.GetType("System.String"))
        _dtImgList.Columns.Add("n", Type.GetType("System.Int64"))
        _dtImgList.Columns.Add("CreateDate", Type.GetType("System.DateTime"))
        _dtImgList.Columns.Add("kw", Type.GetType("System.String"))
        _dtImgList.Columns.Add("TNFileImg", Type.GetType("System.Byte[]"))
        _dtImgList.Columns.Add("kx", Type.GetType("System.String"))
        _dtImgList.Columns.Add("FSFileImg", Type.GetType("System.Byte[]"))

        _dtList = New DataTable
        _dtList.Columns.Add("odrmnitmid", Type.GetType("System.Int64"))
        _dtList.Columns.Add("fileid", Type.GetType("System.Int64"))
        _dtList.Columns.Add("odrmnitmName", Type.GetType("System.String"))
        _dtList.Columns.Add("odrmnitmDesp", Type.GetType("System.String"))
        _dtList.Columns.Add("odrmnitmSoldOut", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("odrmnitmActive", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("odrmnitmTNFileUrl", Type.GetType("System.String"))
        _dtList.Columns.Add("odrmnitmFSFileUrl", Type.GetType("System.String"))


        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmid", mdTools.mdGetLangString("Global", "ItemID", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmName", mdTools.mdGetLangString("Global", "ItemName", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmDesp", mdTools.mdGetLangString("Global", "ItemDesp", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmSoldOut", mdTools.mdGetLangString("Global", "SoldOut", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmActive", mdTools.mdGetLangString("Global", "Active", ""), True, False)

        ' The two URL columns are added with the flag that differs from the columns above, while
        ' their values stay available to the picture column.
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmTNFileUrl", mdTools.mdGetLangString("Global", "TNFile", ""), False, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "odrmnitmFSFileUrl", mdTools.mdGetLangString("Global", "FSFile", ""), False, False)

        Dim clm As GridColumn

        Dim picedit As New RepositoryItemPictureEdit
        picedit.AutoHeight = True
        ' Unbound picture column; its value is supplied per row by
        ' gridView1_CustomUnboundColumnData.
        clm = gvList.Columns.AddField("Image")
        clm.UnboundType = DevExpress.Data.UnboundColumnType.Object
        clm.Visible = True
        clm.ColumnEdit = picedit

        gcList.DataSource = _dtList


    End Sub

    Private Sub gridView1_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles gvList.CustomUnboundColumnData
        Dim Img As Bitmap = Nothing
        Dim dr As DataRow = TryCast(e.Row, DataRowView).Row
        Dim ImgUrl As String = If(dr("odrmnitmTNFileUrl") Is DBNull.Value, "", dr("odrmnitmTNFileUrl").ToString)
        Dim fileid As Long = mdVal(dr("fileid"))

        ' Rows with no thumbnail URL get no value, and their cell stays empty.
        If ImgUrl = "" Then
            Return
        End If

        ' A negative fileid refers to a folder image held in _dtImgList under the same ih, so its
        ' stored thumbnail bytes are used instead of a download.
        If fileid < 0 Then
            If ImgCache.ContainsKey(ImgUrl) Then
                e.Value = ImgCache.Item(ImgUrl)
            Else
                Dim arrRow() As DataRow = _dtImgList.Select("ih=" & fileid)
                If arrRow.Length > 0 Then
                    e.Value = clsCommon.ConvertByteArrayToImage(arrRow(0)("TNFileImg"))
                    ImgCache.Add(ImgUrl, e.Value)
                End If
            End If
        Else
            ' Relative URLs are resolved against mdGetImageURL(), and the cache key is the
            ' resolved URL.
            If Not ImgUrl.StartsWith("http") Then
                ImgUrl = mdGetImageURL() + ImgUrl
            End If

            If ImgCache.ContainsKey(ImgUrl) Then
                e.Value = ImgCache.Item(ImgUrl)
            Else
                ' A failed download is not cached, so the download is tried again the next time
                ' the grid requests this cell.
                If DownloadImage(ImgUrl, Img) Then
                    e.Value = Img
                    ImgCache.Add(ImgUrl, e.Value)
                End If


            End If
        End If
    End Sub

    Private Sub DispDetail()
        Dim vo As New clsApiSvc

        ' Fills _objRet with a DataSet; if it comes back as Nothing, the grid keeps its current
        ' rows.
        vo.DoItemList(2)

        Dim ds As DataSet = vo._objRet

        If ds Is Nothing Then Return

        _dtList.Clear()
        ' Clear followed by Merge replaces the rows, and MissingSchemaAction.Ignore discards
        ' columns that InitList did not define.
        _dtList.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
    End Sub

    Private Sub btRetrieve_Click(sender As Object, e As EventArgs) Handles btRetrieve.Click
        ' An empty or blank token returns before the wait cursor is shown.
        If txtMsgToken.Text.Trim = "" Then Return

        mdWait(True)
        Dim vo As New clsApiSvc

        vo.DoImageList(txtMsgToken.Text.Trim)

        Dim dt As DataTable = vo._objRet

        If dt Is Nothing = False Then

            grpItem.Items.Clear()


            _dtImgList.Clear()
            _dtImgList.Merge(dt, True, MissingSchemaAction.Ignore)
            For n As Integer = 0 To _dtImgList.Rows.Count - 1
                Dim dr As DataRow = _dtImgList.Rows(n)

                ' g and CreateDate are rewritten in place; CreateDate is derived from n and
                ' shifted to local time.
                dr("g") = clsCommon.decodeMsg(dr("g"))
                dr("CreateDate") = CDate(mdConvertLongToDate(dr("n"), False)).ToLocalTime()

                ' Rows with no kw, or whose download fails, stay in _dtImgList but get no gallery
                ' item, so they cannot be checked for an update.
                If dr("kw") IsNot DBNull.Value AndAlso dr("kw") <> "" Then
                    Dim Imgurl As String = dr("kw")

                    If Not Imgurl.StartsWith("http") Then
                        Imgurl = mdGetImageURL() + Imgurl
                    End If

                    Dim Ret As Bitmap
                    If DownloadImage(Imgurl, Ret) Then
                        ' Keeps the downloaded thumbnail as bytes in the row, alongside the bitmap
                        ' shown in the gallery.
                        dr("TNFileImg") = clsCommon.ConvertImageToByteArray(Ret)

                        Dim newItem As GalleryItem = New GalleryItem
                        newItem.Image = Ret
                        ' Falls back to the formatted creation time when the decoded g is empty.
                        newItem.Caption = If(dr("g") = "", Format(dr("CreateDate"), gszDateTimeShortFormat), dr("g"))
                        ' The item's Value is the row's ih, which is how btUpdate_Click finds the
                        ' row again.
                        newItem.Value = dr("ih")
                        newItem.Tag = dr("kw")
                        grpItem.Items.Add(newItem)
                    End If
                    GalleryControl1.Update()
                End If
            Next

            ' Marks the edits made in this loop as accepted, so the table holds no pending
            ' changes.
            _dtImgList.AcceptChanges()
        End If

        mdWait(False)
    End Sub

    Private Sub btRefresh_Click(sender As Object, e As EventArgs) Handles btRefresh.Click
        DispDetail()
    End Sub

    ''' <summary>
    ''' Returns True only when the response decodes as an image. On any exception it logs the error,
    ''' returns False and leaves Image unassigned.
    ''' </summary>
    Private Function DownloadImage(ByVal URL As String, ByRef Image As Bitmap) As Boolean
        Dim bRet As Boolean = False

        Try
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(URL)

            Using response As System.Net.WebResponse = request.GetResponse()

                Using responseStream As System.IO.Stream = response.GetResponseStream()

                    Image = Drawing.Bitmap.FromStream(responseStream)
                    bRet = True

                End Using

            End Using
        Catch ex As Exception
            clsCommon.LogException("frmEOrder_ItemList.DownloadImage.Error : ", ex)
        End Try

        Return bRet
    End Function

    Private Sub btBrowseFromFolder_Click(sender As Object, e As EventArgs) Handles btBrowseFromFolder.Click
        Dim dlg As FolderBrowserDialog
        dlg = New FolderBrowserDialog
        dlg.ShowNewFolderButton = False

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ProcessFile(dlg.SelectedPath)
        End If
    End Sub

    ''' <summary>
    ''' Replaces every gallery candidate with crops of the images at the top level of szPath,
    ''' numbering them ih = -1, -2, … in file order.
    ''' </summary>
    Private Sub ProcessFile(ByVal szPath As String)
        grpItem.Items.Clear()
        _dtImgList.Clear()
        mdWait(True)
        Dim bErr As Boolean = False
        Try

        ' GetFiles runs one search per pattern, so the results come grouped by pattern: all .jpg
        ' files first, then .png, and so on.
        Dim ImgPathBg As String() = GetFiles(szPath, "*.jpg|*.png|*.jpeg|*.jfif", SearchOption.TopDirectoryOnly)
        Dim nCount As Integer = 0

        For nn = 0 To ImgPathBg.Length - 1
            ' Using releases the source file after both crops are made, because Image.FromFile
            ' keeps the file open until the image is disposed.
            Using FullSizeImage As System.Drawing.Image = System.Drawing.Image.FromFile(ImgPathBg(nn))
            Dim FSFileImg() As Byte = clsCommon.CroppedSquareImage(FullSizeImage, _nFSWidth, _nFSHeight, "")
            ' Each file yields a full-size crop at the registry dimensions and a 300 x 300
            ' thumbnail crop.
            Dim TNFileImg() As Byte = clsCommon.CroppedSquareImage(FullSizeImage, 300, 300, "")
            ' Decrements the counter before use, so the first file gets ih -1 and can never clash
            ' with a server image that has a non-negative ih.
            nCount -= 1
            Dim drNew As DataRow = _dtImgList.NewRow

            drNew("ih") = nCount
            drNew("g") = Path.GetFileName(ImgPathBg(nn))
            drNew("n") = 0
            drNew("CreateDate") = mdConvertLongToDate(drNew("n"), False)
            ' Only the extension changes, e.g. C:\pics\a.png becomes C:\pics\a.jpg. btUpdate_Click
            ' later uploads just the name a.jpg for both kw and kx.
            drNew("kw") = Path.ChangeExtension(ImgPathBg(nn), ".jpg")
            drNew("TNFileImg") = TNFileImg
            drNew("kx") = drNew("kw")
            drNew("FSFileImg") = FSFileImg
            _dtImgList.Rows.Add(drNew)

            Dim newItem As GalleryItem = New GalleryItem
            newItem.Image = clsCommon.ConvertByteArrayToImage(drNew("TNFileImg"))
            newItem.Caption = drNew("g")
            ' Matches the row's ih, so the gallery selection resolves to this row in
            ' btUpdate_Click.
            newItem.Value = nCount
            newItem.Tag = ImgPathBg(nn)
            grpItem.Items.Add(newItem)
            GalleryControl1.Update()

            End Using
        Next

        _dtImgList.AcceptChanges()
        Finally
            mdWait(False)
        End Try

        If bErr Then MsgBox("Some images are not square size.", MsgBoxStyle.Information, "Information")
    End Sub


    Private Function GetFiles(ByVal sourceFolder As String, ByVal filters As String, ByVal searchOption As System.IO.SearchOption) As String()
        ' Splits the pattern list on "|" and concatenates the matches of each pattern, e.g.
        ' "*.jpg|*.png" performs two directory searches.
        Return filters.Split("|").SelectMany(Function(filter) System.IO.Directory.GetFiles(sourceFolder, filter, searchOption)).ToArray()
    End Function

    ''' <summary>
    ''' Gives the focused item the picture checked in the gallery: a server picture by its id (ih), a
    ''' folder picture (negative ih) by its thumbnail and full-size crops. The list is then reloaded.
    ''' </summary>
    Private Sub btUpdate_Click(sender As Object, e As EventArgs)
        Dim drItem As DataRow = gvList.GetFocusedDataRow()
        ' The gallery uses single-check mode, so at most one item is checked, and only the first
        ' checked item is used.
        Dim lstChecked As List(Of GalleryItem) = GalleryControl1.Gallery.GetCheckedItems()
        If drItem Is Nothing OrElse lstChecked.Count = 0 Then Exit Sub
        ' Select with "ih=" plus the checked value, e.g. "ih=-2" for the second folder image.
        Dim arrImg() As DataRow = _dtImgList.Select("ih=" & lstChecked(0).Value)
        If arrImg.Length = 0 Then Exit Sub

        Dim lstUpload As New List(Of clsHttpFileUpload.UploadSpec)
        ' Every upload carries the merchant code as kp and the item id.
        lstUpload.Add(New clsHttpFileUpload.UploadSpec(CObj(gszEOderMchtCode), "kp"))
        lstUpload.Add(New clsHttpFileUpload.UploadSpec(CObj(drItem("odrmnitmid")), "odrmnitmid"))
        ' A negative ih has no server copy yet, so both crops are sent as files. Otherwise only
        ' the existing ih is sent.
        If arrImg(0)("ih") < 0 Then
            lstUpload.Add(New clsHttpFileUpload.UploadSpec(CType(arrImg(0)("TNFileImg"), Byte()), Path.GetFileName(arrImg(0)("kw")), "kw"))
            lstUpload.Add(New clsHttpFileUpload.UploadSpec(CType(arrImg(0)("FSFileImg"), Byte()), Path.GetFileName(arrImg(0)("kx")), "kx"))
        Else
            lstUpload.Add(New clsHttpFileUpload.UploadSpec(CObj(arrImg(0)("ih")), "ih"))
        End If

        mdWait(True)
        Try
            Dim dtRet As DataTable = Nothing
            ' The list is reloaded only when UpdateImage reports success. Exceptions are logged
            ' and shown, and the wait cursor is always cleared.
            If clsApiSvc.UpdateImage(lstUpload.ToArray, dtRet) Then DispDetail()
        Catch ex As Exception
            clsCommon.LogException("frmEOrder_ItemList.btUpdate.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            mdWait(False)
        End Try
    End Sub

End Class
