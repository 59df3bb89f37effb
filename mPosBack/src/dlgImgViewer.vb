''' <summary>
''' Shows, replaces or clears an image kept as two byte arrays, a 600-pixel square and a 300-pixel
''' thumbnail. On load, the thumbnail array, if set, is shown in the picture box. Picking a file
''' fills both arrays from square crops of one decoded image. Delete sets both to Nothing and closes
''' with OK, so the fields hold the result once the dialog closes.
''' </summary>
Public Class dlgImgViewer

    Public _byteImgFS() As Byte
    Public _byteImgTN() As Byte

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgImgViewer_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If _byteImgTN IsNot Nothing Then
            pbxImg.Image = clsCommon.ConvertByteArrayToImage(_byteImgTN)
        End If
    End Sub


    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = "Image files (*.jpg, *.jpeg, *.png, *.jfif) | *.jpg; *.jpeg; *.png; *.jfif"
        openFileDialog1.Multiselect = False
        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Reading the file into memory first means the Image does not keep the file open.
            Dim _img As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(openFileDialog1.FileName)))
            _byteImgFS = clsCommon.CroppedSquareImage(_img, 600, 600, "")
            _byteImgTN = clsCommon.CroppedSquareImage(_img, 300, 300, "")
            ' The old image is disposed only after the box shows the new one, so it never paints a
            ' disposed image.
            Dim _oldImg As Image = pbxImg.Image
            pbxImg.Image = _img
            If _oldImg IsNot Nothing Then _oldImg.Dispose()
        End If
    End Sub

    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDelete.Click
        _byteImgFS = Nothing
        _byteImgTN = Nothing
        pbxImg.Image = Nothing
        DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub
End Class
