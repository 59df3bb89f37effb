''' <summary>
''' Runs a customer-facing second screen: it rotates pictures from a folder named in the
''' local-machine registry, shows the current item and its price, and pops up a centered panel with
''' tender, total and change. Callers push data in through the public methods. Load, the timer and
''' DoPicture share the folder path and rotation index. An empty folder setting turns off both the
''' slideshow and the full-picture mode.
''' </summary>
Public Class frmDualScreen
    Dim _szPicFolder As String
    ''' <summary>
    ''' Index of the next file to show; it wraps to 0 after the last file.
    ''' </summary>
    Dim _nIndex As Integer
    Private Sub frmDualScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        _nIndex = 0
        _szPicFolder = mdRegistry.mdRegGetLocalMachineString("DualScnPictureFolder", "")
        If _szPicFolder <> "" Then
            tmPicture.Start()
        End If
        picFly.SizeMode = PictureBoxSizeMode.Zoom

        ' The setting is in seconds: "3" gives 3000 ms. A result below 1 stops the timer.
        Dim nInterval = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("DualScnPictureTime", "3")) * 1000
        If nInterval >= 1 Then
            tmPicture.Interval = nInterval
        Else
            tmPicture.Stop()
        End If
        DoPicture()

        picFly.Visible = False
        pnlPymChg.Visible = False

        lbItemName.Text = ""
        lbItemPrice.Text = ""
        lbHdrTaxFee.Text = ""
        lbTotalPrice.Text = ""
    End Sub

    Private Sub tmPicture_Tick(sender As Object, e As EventArgs) Handles tmPicture.Tick
        ' Restarting after DoPicture makes the next interval count from when this image was set.
        tmPicture.Stop()
        DoPicture()
        tmPicture.Start()
    End Sub
    Private Sub DoPicture()
        If _szPicFolder = "" Then Exit Sub

        Dim szFiles() As String
        Try
            szFiles = System.IO.Directory.GetFiles(_szPicFolder)
        Catch ex As System.IO.DirectoryNotFoundException
            Exit Sub
        End Try
        If szFiles.Length = 0 Then Exit Sub
        ' Files can be removed between ticks, so an index left over from a longer listing goes
        ' back to the first file.
        If _nIndex >= szFiles.Length Then
            _nIndex = 0
        End If

        picFly.ImageLocation = szFiles(_nIndex)
        _nIndex += 1
        If _nIndex >= szFiles.Length Then
            _nIndex = 0
        End If

    End Sub
    Public Sub ShowFullPic(bTrue As Boolean)
        If _szPicFolder = "" Then
            bTrue = False
        End If
        If bTrue Then
            ' The picture starts at Panel2's top and is as tall as Panel2, the order grid and
            ' Panel1 together, plus 12 pixels.
            picFly.SetBounds(Panel2.Left, Panel2.Top, Panel2.Width, Panel2.Height + dgOrder.Height + Panel1.Height + 12)
            picFly.Visible = True
            picFly.BringToFront()
        Else
            picFly.Visible = False
            picFly.SendToBack()
        End If
    End Sub

    Public Sub DisplayItem(ItemName As String, ItemPrice As Decimal)
        lbItemName.Text = ItemName
        ' A zero price leaves the price label blank, so an item can be shown by name only.
        If ItemPrice = 0 Then
            lbItemPrice.Text = ""
        Else
            lbItemPrice.Text = ItemPrice.ToString(mdConst.gszCurrencyFormat)
        End If
        Me.Refresh()
    End Sub

    Public Sub ClearItem()
        lbItemName.Text = ""
        lbItemPrice.Text = ""
        Me.Refresh()
    End Sub
    Public Sub ShowPymChg(decTenderAmt As Decimal, decTotalAmt As Decimal, decChangeAmt As Decimal)
        lbPym.Text = decTenderAmt.ToString(mdConst.gszCurrencyFormat)
        lbAmt.Text = decTotalAmt.ToString(mdConst.gszCurrencyFormat)
        lbChg.Text = decChangeAmt.ToString(mdConst.gszCurrencyFormat)
        ' Centers the panel in the form: a form height of 600 with a panel height of 200 gives a
        ' Top of 200.
        pnlPymChg.Top = (Me.Height - pnlPymChg.Height) / 2
        pnlPymChg.Left = (Me.Width - pnlPymChg.Width) / 2

        pnlPymChg.Visible = True
        pnlPymChg.BringToFront()
    End Sub
    Public Sub HidePymChg()
        ClearItem()

        lbPym.Text = ""
        lbAmt.Text = ""
        lbChg.Text = ""
        pnlPymChg.Visible = False
        pnlPymChg.SendToBack()
    End Sub

    Private Sub dgOrder_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgOrder.RowsAdded
        If dgOrder.RowCount = 0 Then Exit Sub

        clsMain.DoLVWidth(dgOrder)
        ' Scrolls to and selects the last row so the newest line stays in view.
        dgOrder.FirstDisplayedScrollingRowIndex = dgOrder.RowCount - 1
        dgOrder.Rows(dgOrder.RowCount - 1).Selected = True
        dgOrder.Refresh()
    End Sub
End Class
