' Shows a slideshow on a secondary-screen form. Load reads a picture folder and an interval from
' the registry and shows the first picture. A timer then steps through the folder's files,
' wrapping around. ShowFullPic places the picture box below or beside the order grid.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class frmDualScreen
    Dim _szPicFolder As String
    Dim _nIndex As Integer

    Private Sub frmDualScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        _szPicFolder = mdRegistry.mdRegGetLocalMachineString("DualScnPictureFolder", "")
        ' With no folder configured, the timer never starts and no picture is shown.
        If _szPicFolder = "" Then Exit Sub

        picFly.SizeMode = PictureBoxSizeMode.Zoom

        _nIndex = 0
        ' The setting is in seconds, so the default "3" gives 3000 ms. A result below 1 leaves the
        ' timer stopped, so only the first picture is shown.
        Dim nInterval = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("DualScnPictureTime", "3")) * 1000
        If nInterval >= 1 Then
            tmPicture.Interval = nInterval
            tmPicture.Start()
        End If
        DoPicture()
    End Sub

    Private Sub tmPicture_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmPicture.Tick
        DoPicture()
    End Sub

    Private Sub DoPicture()

        Dim aszPicList As String()
        Try
            ' The list is read again on every call, so folder changes take effect at once. A
            ' missing folder just skips this turn.
            aszPicList = System.IO.Directory.GetFiles(_szPicFolder)
        Catch ex As System.IO.DirectoryNotFoundException
            Exit Sub
        End Try

        If aszPicList.Length = 0 Then Exit Sub
        ' This resets the index if the folder now holds fewer files than before.
        If _nIndex >= aszPicList.Length Then
            _nIndex = 0
        End If

        picFly.ImageLocation = aszPicList(_nIndex)

        _nIndex = _nIndex + 1
        If _nIndex >= aszPicList.Length Then
            _nIndex = 0
        End If

    End Sub

    Public Sub ShowFullPic(bTrue As Boolean)

        Dim nTop As Integer

        nTop = dgOrder.Top

        If bTrue = True Then
            picFly.SetBounds(0, nTop, Me.Width, Me.Height - nTop)
        Else
            ' The picture starts 2 pixels right of the grid's right edge.
            Dim nLeft = dgOrder.Width + dgOrder.Left + 2
            picFly.SetBounds(nLeft, nTop, Me.Width - nLeft, Me.Height - nTop)
        End If

    End Sub
End Class
