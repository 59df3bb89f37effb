' Handles the logo, banner, location, refund-policy and customer-info controls of the merchant
' settings dialog, and uploads changed pictures. Picking or clearing a picture fills shared
' fields: a dirty flag, the processed bytes and the file name. SaveLogo later reads those fields
' and resets the flags only when the upload succeeds. The location and refund-policy editors open
' child dialogs and copy their values back only on OK. The checkbox handler keeps the enabled
' state of the info options consistent with one another.
Imports System.Data.SqlClient
Imports System.IO

Imports Newtonsoft.Json
Imports DevExpress.XtraReports.UI

Partial Public Class dlgEOrder_Setting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves both add buttons, and the sender chooses the target. The logo is passed
    ''' to CroppedSquareImage at 50 by 50 and the banner to ResizeImage at 1025 by 350. The returned
    ''' bytes are kept for SaveLogo, and the preview is rebuilt from those same bytes.
    ''' </summary>
    Private Sub btLogoAdd_Click(sender As Object, e As System.EventArgs) Handles btBannerAdd.Click, btLogoAdd.Click
        Dim dlgOpen As New System.Windows.Forms.OpenFileDialog
        Dim imgInfo As Image

        dlgOpen.Filter = "Image files (*.jpg, *.jpeg, *.png, *.jfif) | *.jpg; *.jpeg; *.png; *.jfif"
        dlgOpen.Multiselect = False '' no multiple select

        If dlgOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Image.FromFile keeps the file locked until the image is disposed, which is why it is
            ' disposed once the bytes are made.
            imgInfo = Image.FromFile(dlgOpen.FileName)

            If sender.Equals(btLogoAdd) Then
                _bIsLogoDirty = True
                ' Only the bare file name is kept, because SaveLogo sends it as the upload name.
                _szLogoFileName = System.IO.Path.GetFileName(dlgOpen.FileName)
                _byteImgLogo = clsCommon.CroppedSquareImage(imgInfo, 50, 50, "")
                pbxCmpLogo.Image = clsCommon.ConvertByteArrayToImage(_byteImgLogo)
            Else
                _bIsBannerDirty = True
                _szBannerFileName = System.IO.Path.GetFileName(dlgOpen.FileName)
                _byteImgBanner = clsCommon.ResizeImage(imgInfo, 1025, 350, "")
                pbxCmpBanner.Image = clsCommon.ConvertByteArrayToImage(_byteImgBanner)
            End If
            imgInfo.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Emptying the picture box is what SaveLogo reads as a clear. It then sends an empty field
    ''' instead of bytes.
    ''' </summary>
    Private Sub btLogoDel_Click(sender As Object, e As EventArgs) Handles btBannerDel.Click, btLogoDel.Click
        If sender.Equals(btLogoDel) Then
            pbxCmpLogo.Image = Nothing
            _bIsLogoDel = True        'to mark this picture is cleared 
            _bIsLogoDirty = True
        Else
            pbxCmpBanner.Image = Nothing
            _bIsBannerDel = True        'to mark this picture is cleared 
            _bIsBannerDirty = True
        End If

    End Sub

    ''' <summary>
    ''' The location dialog is seeded with the current coordinates. Cancel leaves the stored
    ''' coordinates untouched.
    ''' </summary>
    Private Sub btCmpLocation_Click(sender As Object, e As EventArgs) Handles btCmpLocation.Click
        Dim dlg As New dlgEOrder_Location

        dlg._LocX = _dblLocX
        dlg._LocY = _dblLocY

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            _dblLocX = dlg._LocX
            _dblLocY = dlg._LocY

        End If

    End Sub

    ''' <summary>
    ''' The button stays disabled while the editor loads and is open, so a second click cannot open
    ''' another editor. Row 0 of ListOfMcht must exist. The HTML in column "tw" goes back into the
    ''' dataset only on OK.
    ''' </summary>
    Private Sub btRefundPolicy_Click(sender As Object, e As EventArgs) Handles btRefundPolicy.Click
        btRefundPolicy.Enabled = False
        mdUtil.mdWait(True)
        Dim dlg As New dlgHtmlEditor

        dlg.txtEditor.HtmlText = dsMcht.Tables("ListOfMcht").Rows(0)("tw")
        mdUtil.mdWait(False)

        If dlg.ShowDialog(Me) = DialogResult.OK Then
            dsMcht.Tables("ListOfMcht").Rows(0)("tw") = dlg.txtEditor.HtmlText
        End If

        btRefundPolicy.Enabled = True
    End Sub

    ''' <summary>
    ''' All five boxes share this handler, so any toggle recomputes the full state; the checked
    ''' values are never changed. With custom info on, each required box follows its show box, so an
    ''' unchecked ShowEmail disables EmailRequired. With custom info off, all eight are disabled.
    ''' </summary>
    Private Sub ckUseCustomInfo_CheckedChanged(sender As Object, e As EventArgs) Handles ckUseCustomInfo.CheckedChanged, ckShowMemo.CheckedChanged, ckShowPhone.CheckedChanged, ckShowEmail.CheckedChanged, ckShowName.CheckedChanged
        If ckUseCustomInfo.Checked Then
            ckShowName.Enabled = ckUseCustomInfo.Checked
            ckShowEmail.Enabled = ckUseCustomInfo.Checked
            ckShowPhone.Enabled = ckUseCustomInfo.Checked
            ckShowMemo.Enabled = ckUseCustomInfo.Checked

            ckNameRequired.Enabled = ckShowName.Checked
            ckEmailRequired.Enabled = ckShowEmail.Checked
            ckPhoneRequired.Enabled = ckShowPhone.Checked
            ckMemoRequired.Enabled = ckShowMemo.Checked
        Else

            ckShowName.Enabled = ckUseCustomInfo.Checked
            ckShowEmail.Enabled = ckUseCustomInfo.Checked
            ckShowPhone.Enabled = ckUseCustomInfo.Checked
            ckShowMemo.Enabled = ckUseCustomInfo.Checked

            ckNameRequired.Enabled = ckUseCustomInfo.Checked
            ckEmailRequired.Enabled = ckUseCustomInfo.Checked
            ckPhoneRequired.Enabled = ckUseCustomInfo.Checked
            ckMemoRequired.Enabled = ckUseCustomInfo.Checked

        End If
    End Sub

    ''' <summary>
    ''' Uploads the logo ("mv") and banner ("kq") picked or cleared since the last save, under the
    ''' keys the merchant configuration stores their file names in. A cleared picture is sent as an
    ''' empty field. Nothing is sent when neither changed.
    ''' </summary>
    Private Sub SaveLogo()
        ' Each changed picture adds one entry under its key.
        Dim lstUpload As New List(Of clsHttpFileUpload.UploadSpec)
        If _bIsLogoDirty Then
            ' An empty box means the picture was cleared; otherwise the bytes from the last pick
            ' are sent.
            lstUpload.Add(If(pbxCmpLogo.Image Is Nothing, New clsHttpFileUpload.UploadSpec(CObj(""), "mv"), New clsHttpFileUpload.UploadSpec(_byteImgLogo, _szLogoFileName, "mv")))
        End If
        If _bIsBannerDirty Then
            lstUpload.Add(If(pbxCmpBanner.Image Is Nothing, New clsHttpFileUpload.UploadSpec(CObj(""), "kq"), New clsHttpFileUpload.UploadSpec(_byteImgBanner, _szBannerFileName, "kq")))
        End If
        If lstUpload.Count = 0 Then Exit Sub

        ' The merchant code is inserted at index 0 after the pictures are added, so it is always
        ' the first entry sent.
        lstUpload.Insert(0, New clsHttpFileUpload.UploadSpec(CObj(gszEOderMchtCode), "kp"))
        Try
            ' The flags are cleared only on a true result. On false or an exception they stay set,
            ' so the next call resends the same pictures.
            If clsApiSvc.UpdateMchtImage(lstUpload.ToArray) Then
                _bIsLogoDirty = False : _bIsLogoDel = False
                _bIsBannerDirty = False : _bIsBannerDel = False
            End If
        Catch ex As Exception
            ' The error is logged and shown but not rethrown, so the caller continues.
            clsCommon.LogException("dlgEOrder_Setting.SaveLogo.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Class
