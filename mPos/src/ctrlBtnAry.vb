''' <summary>
''' Builds and lays out a grid of menu buttons on pnlItm from the clsBtItm records held in
''' _cParentBtItm. Callers fill the list and call ArrangeBtn, which creates a Button for each record
''' that lacks one and then calls ResizeBtn. ResizeBtn sizes and places every button in columns,
''' sets its font, text and colors from the record, and swaps in a picture from the common app-data
''' folder when a file named after the button text exists. Clicks are routed by method name to the
''' form in _objParent, so that field must be set before any button is clicked. Clear disposes the
''' buttons and empties the list before a new set is loaded.
''' </summary>
Public Class ctrlBtnAry

    ''' <summary>
    ''' Only Cat is told apart in this class: it gets the category column count, category colors,
    ''' the "cat" image folder and the MnCatClick handler, while every other value is treated alike.
    ''' </summary>
    Public Enum enumBtnType
        Non
        MnItm
        Price
        Prop
        Cat
    End Enum

    ''' <summary>
    ''' Bits can be combined; in ResizeBtn, BitBack or BitSkip on a non-category button forces a
    ''' SlateBlue back color over any stored color.
    ''' </summary>
    <Flags> _
    Public Enum enumBtnBit
        Non = 0
        BitBack = 1
        BitCatShortCut = 2
        BitSkip = 4
    End Enum



    Public Event MnItmClick(ByVal sender As Object, ByVal e As EventArgs)

    Public Class clsBtItm
        ''' <summary>
        ''' Stays Nothing until ArrangeBtn creates the button; a record that already holds a button
        ''' keeps it on later ArrangeBtn calls.
        ''' </summary>
        Public _btBtn As Button
        Public _btFromBtn As Button
        Public _bSel As Boolean
        Public _nRow As Integer
        Public _nCol As Integer
        Public _bStoItm As Boolean
        Public _nSpCatid As Integer
        Public _ktnid As Integer
        Public _nID As Integer
        Public _szText As String
        Public _nBtnBit As enumBtnBit
        Public _nType As enumBtnType
        Public _cParentBtItm As clsParentBtItm
        ''' <summary>
        ''' ARGB values for Color.FromArgb; 0 in either color field means the default color for the
        ''' button type is used instead.
        ''' </summary>
        Public _nForeColor As Integer
        Public _nBackColor As Integer
        ''' <summary>
        ''' Becomes the button's starting background, but LoadImage replaces it whenever a matching
        ''' image file is found.
        ''' </summary>
        Public _imgButton As Image
    End Class

    Public Class clsParentBtItm
        Public _btFromBtn As Button
        Public _btRef As Button
        Public _lstBtItm As New List(Of clsBtItm)(100)

        ' Clear the List.
        Public Sub Clear()
            _lstBtItm.Clear()
        End Sub

        ' Add item to the List.
        Public Sub Add(ByVal cBtItm As clsBtItm)
            _lstBtItm.Add(cBtItm)
        End Sub
    End Class

    ''' <summary>
    ''' Holds every record for the current grid; ResizeBtn reads the first record's type to pick the
    ''' column count.
    ''' </summary>
    Public _cParentBtItm As New clsParentBtItm


    ''' <summary>
    ''' Disposing a control removes it from pnlItm.Controls, so walking from the last index down
    ''' keeps the remaining indices valid.
    ''' </summary>
    Public Sub Clear()
        For ii As Integer = pnlItm.Controls.Count - 1 To 0 Step -1
            pnlItm.Controls(ii).Dispose()
        Next

        _cParentBtItm.Clear()
    End Sub

    Property ctlBackColor() As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
        End Set
    End Property

    Public _objParent As Form
    Public _nPriceType As Integer = 0

    Private Sub LoadImage(ByVal bt As Button, ByVal nType As Integer)

        Dim szImagePath As String = clsMbCom.GetCommonAppDataPath()
        Dim szType As String
        Dim bFound As Boolean = False

        Select Case nType
            Case 1
                szType = "cat"
            Case 2
                szType = "sml"
            Case Else
                Exit Sub
        End Select

        ' For example, a button with text "Tea" and type 2 looks for "sml\Tea.png" first and falls
        ' back to "sml\Tea.jpg".
        Dim szFilePath As String = szImagePath & "\" & szType & "\" & bt.Text & ".png"
        If System.IO.File.Exists(szFilePath) Then
            Dim imgOldPng As Image = bt.BackgroundImage
            bt.BackgroundImage = Image.FromFile(szFilePath)
            ' The old image is disposed only after the new one is assigned, so the button never
            ' holds a disposed image.
            If imgOldPng IsNot Nothing Then imgOldPng.Dispose()
            bFound = True
        Else
            szFilePath = szImagePath & "\" & szType & "\" & bt.Text & ".jpg"
            If System.IO.File.Exists(szFilePath) Then
                bFound = True
                Dim imgOldJpg As Image = bt.BackgroundImage
                bt.BackgroundImage = Image.FromFile(szFilePath)
                If imgOldJpg IsNot Nothing Then imgOldJpg.Dispose()
            End If
        End If

        If bFound Then
            bt.BackgroundImageLayout = ImageLayout.Zoom
            ' Text is cleared so it is not drawn over the picture; ResizeBtn restores it from
            ' _szText before each lookup, so repeat calls still search by the item name.
            bt.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Scales the file to nHeight pixels high and keeps the aspect ratio: dR is the fraction to
    ''' remove, so a 400x200 image with nHeight 100 gives dR 0.5 and a 200x100 result. A missing
    ''' file returns Nothing.
    ''' </summary>
    Private Function ResizeImage(ByVal fileName As String, ByVal nHeight As Integer) As Bitmap

        If System.IO.File.Exists(fileName) = False Then Return Nothing

        Dim imgOrg As Bitmap = New Bitmap(fileName)
        Dim dR As Double = (imgOrg.Height - nHeight) / imgOrg.Height
        Dim imgResize As New Bitmap(CInt(imgOrg.Width - (imgOrg.Width * dR)), CInt(imgOrg.Height - (imgOrg.Height * dR)))

        Dim g As Graphics = Graphics.FromImage(imgResize)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(imgOrg, New Rectangle(0, 0, CInt(imgOrg.Width - (imgOrg.Width * dR)), CInt(imgOrg.Height - imgOrg.Height * dR)), _
                    New Rectangle(0, 0, imgOrg.Width, imgOrg.Height), GraphicsUnit.Pixel)

        ' The Graphics object and the source bitmap are freed here; the caller owns the returned
        ' bitmap.
        g.Dispose()
        imgOrg.Dispose()

        Return imgResize

    End Function

    Public Sub ResizeBtn()

        With _cParentBtItm

            'default font
            Dim nFontSize As Integer = CInt(mdRegGetLocalMachineString("FontSizeMnCat", "12"))

            If ._lstBtItm.Count = 0 Then Exit Sub

            Dim nColNum As Integer
            ' The first record's type sets the column count for the whole list.
            If ._lstBtItm(0)._nType = enumBtnType.Cat Then
                nColNum = gnMenuCatColNum
            Else
                nColNum = gnMenuMnColNum
            End If

            Dim nWidth As Integer = 0
            Dim nHeight As Decimal
            ' For example, a control 400 wide with 4 columns gives a 98-pixel cell, and each
            ' button is 2 pixels narrower, at 96.
            nWidth = CInt(Me.Width / nColNum - 2)
            Dim dtBt As New DataTable
            Dim xr As Integer
            xr = 3
            Dim nCurTop As Decimal = 1 'top
            Dim xp As Integer = pnlItm.Width
            Dim nRow As Integer
            Dim nVarHt As Decimal
            ' The row count is the number of full rows plus one for any partial row. For example,
            ' 10 items in 4 columns gives nRow 2 and 2 full rows, so 3 rows in all; a 300-high
            ' panel then gives 100 per row.
            nRow = ._lstBtItm.Count Mod nColNum
            nHeight = CDec(._lstBtItm.Count - nRow) / nColNum
            If nRow > 0 Then
                nHeight = pnlItm.Height / (nHeight + 1)
            Else
                nHeight = pnlItm.Height / nHeight
            End If


            nVarHt = nHeight
            ' The cap stops a short list from stretching into very tall buttons.
            If nVarHt > 120 Then nVarHt = 120

            Dim bt As Button

            For xn As Integer = 0 To ._lstBtItm.Count - 1
                bt = ._lstBtItm(xn)._btBtn

                bt.Top = CInt(nCurTop)
                bt.Left = xr + 1
                bt.Width = nWidth - 2
                bt.Height = CInt(nVarHt - 2)
                bt.FlatStyle = Windows.Forms.FlatStyle.Standard

                If ._lstBtItm(xn)._nType = enumBtnType.Cat Then
                    nFontSize = gnMenuFontSize
                Else
                    nFontSize = gnMenuFontSize
                End If
                bt.Font = New Font(gszFontName, nFontSize, FontStyle.Bold)

                ._lstBtItm(xn)._btBtn = bt
                bt.Text = ._lstBtItm(xn)._szText
                ' The Tag holds the record, so a click handler that receives the button as sender
                ' can reach its item data.
                bt.Tag = ._lstBtItm(xn)

                bt.BackgroundImageLayout = ImageLayout.Stretch


                If ._lstBtItm(xn)._nType = enumBtnType.Cat Then 'category
                    If ._lstBtItm(xn)._nForeColor <> 0 Then
                        bt.ForeColor = Color.FromArgb(._lstBtItm(xn)._nForeColor)
                    Else
                        bt.ForeColor = Color.White
                    End If

                    If ._lstBtItm(xn)._nBackColor <> 0 Then
                        bt.BackColor = Color.FromArgb(._lstBtItm(xn)._nBackColor)
                    Else
                        bt.BackColor = Color.DarkSlateGray
                    End If



                Else

                    If ._lstBtItm(xn)._nForeColor <> 0 Then
                        bt.ForeColor = Color.FromArgb(._lstBtItm(xn)._nForeColor)
                    Else
                        bt.ForeColor = Color.White
                    End If
                    If (._lstBtItm(xn)._nBtnBit And enumBtnBit.BitBack) <> 0 Then
                        bt.BackColor = Color.SlateBlue
                    ElseIf (._lstBtItm(xn)._nBtnBit And enumBtnBit.BitSkip) <> 0 Then
                        bt.BackColor = Color.SlateBlue
                    Else
                        If ._lstBtItm(xn)._nBackColor <> 0 Then
                            bt.BackColor = Color.FromArgb(._lstBtItm(xn)._nBackColor)
                        Else
                            bt.BackColor = Color.SeaGreen
                        End If
                    End If

                End If

                xr += nWidth

                ' With a 400-wide panel, xr runs 3, 101, 199, 297 and then 395; 395 + 98 exceeds
                ' 400, so the next button starts a new row. The panel is made taller when that row
                ' would not fit, and this also happens after the last button.
                If xr + nWidth > xp Then
                    xr = 3
                    nCurTop = nCurTop + nVarHt
                    If pnlItm.Height < nCurTop + nVarHt Then
                        pnlItm.Height = CInt(nCurTop + nVarHt)
                    End If
                End If

                ' The image lookup must come after the text is set, because LoadImage builds the
                ' file name from bt.Text.
                If ._lstBtItm(xn)._nType = enumBtnType.Cat Then
                    LoadImage(bt, 1)
                Else
                    LoadImage(bt, 2)
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Puts a button on pnlItm for each listed item that has none yet and lays them all out with
    ''' ResizeBtn. A click calls the parent form's MnCatClick for a category and MnItmClick for any
    ''' other button, with the button as sender.
    ''' </summary>
    Public Sub ArrangeBtn()
        For Each cBtItm As clsBtItm In _cParentBtItm._lstBtItm
            ' Skipping records that already have a button lets ArrangeBtn run again after items
            ' are added, without duplicating buttons.
            If cBtItm._btBtn IsNot Nothing Then Continue For
            cBtItm._btBtn = New Button
            cBtItm._btBtn.BackgroundImage = cBtItm._imgButton
            Dim szHandler As String = If(cBtItm._nType = enumBtnType.Cat, "MnCatClick", "MnItmClick")
            ' CallByName finds the method by name when the click happens, so the parent form needs
            ' a public method of that name that takes (sender, e) or the click fails at run time.
            ' szHandler is declared inside the loop, so each handler keeps its own name.
            AddHandler cBtItm._btBtn.Click, Sub(s, e) CallByName(_objParent, szHandler, CallType.Method, s, e)
            pnlItm.Controls.Add(cBtItm._btBtn)
        Next
        ResizeBtn()
    End Sub

    Public Sub LoadPropBtn(ByVal sender As Button, ByVal btCatUp As Button, ByVal nItmId As Integer, ByVal nCatId As Integer)

    End Sub


End Class
