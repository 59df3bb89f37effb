' Prepares and runs print jobs for receipts and reports, sending them to a named printer, to an
' on-screen preview, or into memory to be exported as monochrome bitmap strips. StartPrintMain
' copies the caller's tables into shared fields, chooses paper size and margins by receipt type,
' and then picks one output path. When an export file name is given, the job is rendered through
' ppc, and PrintDoc_EndPrint passes the single rendered page to ChopBitmap. ChopBitmap scales the
' page to the mobile printer's dot width, cuts it into 160-row strips and saves each strip as a
' 1bpp BMP, writing pixels through SetIndexedPixel. The parameterless StartPrint relies on fields
' set beforehand, for example the data set loaded by SQL_SalesItemTrans, so those must be filled
' before it is called.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports DevExpress
Imports DevExpress.XtraEditors

Partial Public Class clsPrintPOS

    Private Function StartPrint(ByVal dtPnt As DataTable, ByVal dtPnt2 As DataTable, ByVal szPntName As String, ByVal dtCompInfo As DataTable, _
                                 ByVal PntType As mdConst.enumPntDrw) As Boolean
        ' Passes no data sets, thermal paper and an empty bitmap name, so this path never takes
        ' the image-export branch.
        Return StartPrintMain(dtPnt, Nothing, Nothing, dtPnt2, szPntName, dtCompInfo, PntType, mdConst.enumReceiptPaperType.ThermalPaper, "")
    End Function

    ''' <summary>
    ''' Returns False only when a non-mobile printer name is not installed; otherwise it returns
    ''' True, and any exception is logged and rethrown wrapped with a "StartPrint - " prefix.
    ''' </summary>
    Private Function StartPrintMain(ByVal dtPnt As DataTable, ByVal dsPnt As DataSet, ByVal dsPnt2 As DataSet, ByVal dtPnt2 As DataTable, _
                                    ByVal szPntName As String, ByVal dtCompInfo As DataTable, ByVal PntType As mdConst.enumPntDrw, _
                                    ByVal nReceiptType As mdConst.enumReceiptPaperType, ByVal szBmpFile As String) As Boolean
        _szFontRptName = mdRegistry.mdRegGetLocalMachineString("FontRptName", "Arial")
        Dim Prndoc As PrintDocument
        Try
            Prndoc = New PrintDocument
            AddHandler Prndoc.PrintPage, AddressOf PrintDoc_PrintPage

            ' Copies are stored so later changes by the caller do not affect the job; a Nothing
            ' argument leaves the field's earlier value in place.
            If dsPnt IsNot Nothing Then
                _dsPnt = dsPnt.Copy
            End If
            If dtPnt IsNot Nothing Then
                _dtPnt = dtPnt.Copy
            End If
            If dtPnt2 IsNot Nothing Then
                _dtPnt2 = dtPnt2.Copy
            End If
            If dsPnt2 IsNot Nothing Then
                _dsPnt2 = dsPnt2.Copy
            End If
            If dtCompInfo IsNot Nothing Then
                _dtCompInfo = dtCompInfo
            End If
            _enumPntType = PntType

            ' Only the first table named VPntFull is used; reading row 0 throws if that table is
            ' empty, and the exception goes to the outer Catch.
            If _dsPnt IsNot Nothing Then
                For nTblIdx As Integer = 0 To _dsPnt.Tables.Count - 1
                    If _dsPnt.Tables.Item(nTblIdx).TableName = "VPntFull" Then
                        Prndoc.DocumentName = "rest_" & PntType & "_" & _dsPnt.Tables(nTblIdx)(0)("ktnid") & "_" & _dsPnt.Tables(nTblIdx)(0)("pnthdrid")
                        _nPntHdrid = _dsPnt.Tables(nTblIdx)(0)("pnthdrid")
                        clsCommon.LogException("StartPrintMain.Start.PntHdrid " & _nPntHdrid & _
                                               ", szPntName=" & szPntName & ", DocumentName=" & Prndoc.DocumentName)
                        Exit For
                    End If
                Next
            End If

            ' PaperSize is in hundredths of an inch: 188 is about 48 mm and 284 about 72 mm,
            ' matching the 48 and 72 mm widths in ChopBitmap. The 12898 height is about 3.3 m, so
            ' a long receipt still renders as one page. On .NET the XPS writer is chosen so that
            ' no physical printer is needed.
            If nReceiptType = mdConst.enumReceiptPaperType.Mobile_58mm Then
                If Type.GetType("Mono.Runtime") Is Nothing Then Prndoc.PrinterSettings.PrinterName = "Microsoft XPS Document Writer" ' Mono has no such printer: its default one
                Prndoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Size", 188, 12898)
                Prndoc.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
            ElseIf nReceiptType = mdConst.enumReceiptPaperType.Mobile_80mm Then
                If Type.GetType("Mono.Runtime") Is Nothing Then Prndoc.PrinterSettings.PrinterName = "Microsoft XPS Document Writer" ' Mono has no such printer: its default one
                Prndoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Size", 284, 12898)
                Prndoc.DefaultPageSettings.Margins = New Margins(5, 5, 15, 5)
            ElseIf nReceiptType = mdConst.enumReceiptPaperType.Mobile_SunmiV2 Then
                If Type.GetType("Mono.Runtime") Is Nothing Then Prndoc.PrinterSettings.PrinterName = "Microsoft XPS Document Writer" ' Mono has no such printer: its default one
                Prndoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Size", 188, 12898)
                Prndoc.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
            Else
                ' A physical printer must exist. Margins come from the registry, with a default of
                ' 5 hundredths of an inch, and the top margin is set to 0.
                If Not clsPrintShare.PrinterIsExist(szPntName) Then
                    clsCommon.LogException("Error : Printer not exist: " & szPntName)
                    Return False
                End If
                Prndoc.PrinterSettings.PrinterName = szPntName
                Prndoc.DefaultPageSettings.Margins.Top = 0
                Prndoc.DefaultPageSettings.Margins.Left = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Left", "5"))
                Prndoc.DefaultPageSettings.Margins.Right = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Right", "5"))
                Prndoc.DefaultPageSettings.Margins.Bottom = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Bottom", "5"))
            End If

            _nTotalPage = 0
            ' A mobile receipt is drawn in memory and handed back as images (PrintDoc_EndPrint).
            If szBmpFile <> "" Then
                ' These fields stay set after the call, so a later parameterless StartPrint also
                ' routes through ppc and PrintDoc_EndPrint.
                _szExportImgFileName = szBmpFile
                _nReceiptType = nReceiptType
                _bNeedActualHeight = True
                Prndoc.PrintController = ppc
                AddHandler Prndoc.EndPrint, AddressOf PrintDoc_EndPrint
            End If

            ' When a report form is attached, the document goes to its preview control at 160%
            ' zoom and is neither printed nor disposed, because the preview still draws from it.
            If Not _fRpt Is Nothing Then
                _fRpt.ctrlPrintPreview.Document = Prndoc
                _fRpt.ctrlPrintPreview.Zoom = 1.6
                Return True
            End If

            ' A non-zero "printpicture" setting shows a non-modal preview instead of printing.
            ' Errors appear in a message box and the method still returns True.
            If mdRegistry.mdRegGetLocalMachineString("printpicture", "0") <> "0" Then
                Try
                    Dim pp As New PrintPreviewDialog
                    pp.Document = Prndoc
                    pp.ClientSize = New Size(640, 480)
                    If _Parent IsNot Nothing Then pp.Show(_Parent) Else pp.Show()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Return True
            End If

            ' Print is synchronous, so PrintPage and EndPrint, and with them any bitmap export,
            ' finish before Dispose runs.
            Prndoc.Print()
            Prndoc.Dispose()
            Prndoc = Nothing

            Return True


        Catch ex As Exception
            clsCommon.LogException("StartPrintMain.Error ", ex)
            Throw New Exception("StartPrint - " & ex.Message, ex)
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Runs a job from fields set earlier (_szPntName, _bNeedActualHeight, _nSendToPostchat,
    ''' _bDemo, _nDocPageHeight). The printer must exist even when rendering goes to ppc. The
    ''' document is kept in _PrintDoc rather than disposed.
    ''' </summary>
    Private Function StartPrint() As Boolean

        _szFontRptName = mdRegistry.mdRegGetLocalMachineString("FontRptName", "Arial")

        Try
            Dim Prndoc As New PrintDocument
            If _bNeedActualHeight Then
                Prndoc.PrintController = ppc
                AddHandler Prndoc.EndPrint, AddressOf PrintDoc_EndPrint
            ElseIf _nSendToPostchat = mdConst.enumSendPostchatType.PostchatOnly Then
                Prndoc.PrintController = ppc
                AddHandler Prndoc.EndPrint, AddressOf PrintDoc_EndPrint
            End If
            AddHandler Prndoc.PrintPage, AddressOf PrintDoc_PrintPage

            If Not clsPrintShare.PrinterIsExist(_szPntName) Then
                clsCommon.LogException("Error : Printer not exist: " & _szPntName)
                Return False
            End If

            Prndoc.PrinterSettings.PrinterName = _szPntName
            Prndoc.DefaultPageSettings.Margins.Top = 5
            Prndoc.DefaultPageSettings.Margins.Left = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Left", "5"))
            Prndoc.DefaultPageSettings.Margins.Right = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Right", "5"))
            Prndoc.DefaultPageSettings.Margins.Bottom = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("PrinterMargin_Bottom", "5"))
            ' Demo mode forces a 284-wide, 10000-high page; otherwise a positive _nDocPageHeight
            ' replaces only the height and keeps the printer's paper width.
            If _bDemo Then
                Prndoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Size", 284, 10000)
            ElseIf _nDocPageHeight > 0 Then
                Prndoc.DefaultPageSettings.PaperSize = New PaperSize("Custom Size", Prndoc.DefaultPageSettings.PaperSize.Width, _nDocPageHeight)
                'using ppc not then default height will raise or lower by default.Height
            End If


            Prndoc.Print()
            _PrintDoc = Prndoc

            Return True


        Catch ex As Exception
            clsCommon.LogException("StartPrint.Error ", ex)
            Throw New Exception("StartPrint - " & ex.Message, ex)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Export runs only when the job rendered exactly one page; with more pages nothing is
    ''' exported. Only the base file name is deleted first, not earlier numbered strips.
    ''' </summary>
    Private Sub PrintDoc_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs)
        If _bNeedActualHeight AndAlso _szExportImgFileName <> "" Then
            Dim pageInfoArr As PreviewPageInfo() = ppc.GetPreviewPageInfo
            If pageInfoArr.Length = 1 Then
                System.IO.File.Delete(_szExportImgFileName)
                ChopBitmap(pageInfoArr(0).Image)
            End If
        ElseIf _nSendToPostchat = mdConst.enumSendPostchatType.PostchatOnly Then
            SendToPostchat()
        End If

        clsCommon.LogException("PrintDoc_EndPrint.PntHdrid " & _nPntHdrid)
    End Sub
    Private Sub ChopBitmap(ByVal image As System.Drawing.Image)
        Dim bmpReceipt As New Bitmap(image)

        'fill white bg
        Dim g As Graphics = Graphics.FromImage(bmpReceipt)
        g.Clear(System.Drawing.Color.White)
        g.DrawImage(image, 0, 0, image.Width, image.Height)
        g.Dispose()

        ' Crops the page to the height actually used. For example, an image 188 wide with
        ' _nPrintPageWidth 188 gives scale 1, and _nPrintHeight 900 keeps 900 rows. Drawing at 0,0
        ' without stretching into the shorter canvas drops everything below.
        Dim scale As Double = (bmpReceipt.Width / _nPrintPageWidth)
        Dim newWidth As Integer = bmpReceipt.Width
        Dim newHeight As Integer = CInt(_nPrintHeight * scale)

        'Draw the scaled version
        Dim bmpResult As New Bitmap(newWidth, newHeight)
        g = Graphics.FromImage(bmpResult)
        g.DrawImage(bmpReceipt, 0, 0)
        g.Dispose()
        bmpReceipt.Dispose()

        ' Dots per millimetre for the mobile printer, defaulting to 8 in both directions.
        Dim ndpi_heigt As Integer = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("MobilePrinter_DotPerMilimeter_Height", "8"))
        Dim ndpi_width As Integer = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("MobilePrinter_DotPerMilimeter_Width", "8"))
        Dim nwidthpixel As Integer
        Dim xscale As Single
        ' Width in dots is dots-per-mm times paper mm. For example, at 8 dots/mm on 58 mm paper
        ' the target is 384 dots, and a 576-pixel-wide image gives xscale 1.5. Unknown receipt
        ' types fall back to the 48 mm figures. The scale factor uses the height setting while the
        ' target width uses the width setting.
        If _nReceiptType = mdConst.enumReceiptPaperType.Mobile_58mm Then
            xscale = Single.Parse(bmpResult.Width / (ndpi_heigt * 48))
            nwidthpixel = ndpi_width * 48
        ElseIf _nReceiptType = mdConst.enumReceiptPaperType.Mobile_80mm Then
            xscale = Single.Parse(bmpResult.Width / (ndpi_heigt * 72))
            nwidthpixel = ndpi_width * 72
        ElseIf _nReceiptType = mdConst.enumReceiptPaperType.Mobile_SunmiV2 Then
            xscale = Single.Parse(bmpResult.Width / (ndpi_heigt * 48))
            nwidthpixel = ndpi_width * 48
        Else
            xscale = Single.Parse(bmpResult.Width / (ndpi_heigt * 48))
            nwidthpixel = ndpi_width * 48
        End If
        ' Height is divided by the same xscale, so the aspect ratio is kept when both dot settings
        ' are equal.
        Dim white As New Bitmap(nwidthpixel, CInt(bmpResult.Height / xscale))

        g = Graphics.FromImage(white)
        g.DrawImage(bmpResult, 0, 0, white.Width + 1, white.Height + 1) '+1 to compansate division
        g.Dispose()
        bmpResult.Dispose()

        Dim rcRcrd As RectangleF
        Dim bmpRcrd As Bitmap
        Dim bIsLastPage As Boolean = False
        Dim nLoop As Integer = 0
        Dim nPartHeight As Integer

        ' Cuts the image into 160-row strips, at most 101 of them. For a height of 500, the strips
        ' cover rows 0-159, 160-319 and 320-479, and the fourth strip is 20 rows and marked last.
        ' For a height of exactly 480, the fourth pass finds 0 rows and leaves without writing a
        ' file.
        Do Until nLoop > 100

            nPartHeight = 160

            Dim nY As Integer = nLoop * nPartHeight
            If nY + nPartHeight > white.Height Then
                nPartHeight = white.Height - nY
                If nPartHeight = 0 Then Exit Do
                bIsLastPage = True
            End If
            rcRcrd = New RectangleF(0, nY, white.Width, nPartHeight)
            bmpRcrd = New Bitmap(white.Width, nPartHeight)
            g = Graphics.FromImage(bmpRcrd)
            g.DrawImage(white, 0, 0, rcRcrd, GraphicsUnit.Pixel)
            g.Dispose()

            'format1bpp
            Dim newImagePart As New Bitmap(bmpRcrd.Width, bmpRcrd.Height, PixelFormat.Format1bppIndexed)
            Dim bmdNewImagePart As BitmapData = newImagePart.LockBits(New Rectangle(0, 0, newImagePart.Width, newImagePart.Height), ImageLockMode.ReadWrite, PixelFormat.Format1bppIndexed)

            For j = 0 To bmpRcrd.Height - 1
                For i = 0 To bmpRcrd.Width - 1
                    Dim pixelWhite As Color = bmpRcrd.GetPixel(i, j)
                    If pixelWhite.R > 128 AndAlso pixelWhite.G > 128 AndAlso pixelWhite.B > 128 Then
                        SetIndexedPixel(i, j, bmdNewImagePart, True)
                    End If
                Next
            Next

            newImagePart.UnlockBits(bmdNewImagePart)
            ' The two-digit strip number is appended directly to the export name, giving names
            ' ending 01, 02 and so on.
            ' Saved through a stream, so the file is found where the callers look (Mono maps their
            ' backslash paths only for streams and File).
            Using fs As New System.IO.FileStream(_szExportImgFileName & (nLoop + 1).ToString("00"), System.IO.FileMode.Create)
                newImagePart.Save(fs, System.Drawing.Imaging.ImageFormat.Bmp)
            End Using
            newImagePart.Dispose()
            bmpRcrd.Dispose()

            If bIsLastPage Then Exit Do
            nLoop = nLoop + 1
        Loop
        white.Dispose()

    End Sub
    ''' <summary>
    ''' Pixels are packed eight per byte with the leftmost pixel in the high bit. For example, x=10
    ''' on row y falls in byte y*Stride+1 with mask &amp;H20. Setting ORs the mask in, and clearing
    ''' ANDs with its complement so the other seven pixels are kept. The bitmap must be locked, as
    ''' it is in ChopBitmap.
    ''' </summary>
    Protected Sub SetIndexedPixel(ByVal x As Integer, ByVal y As Integer, ByVal bmd As BitmapData, ByVal pixel As Boolean)
        Dim index As Integer = y * bmd.Stride + (x >> 3)
        Dim p As Byte = Marshal.ReadByte(bmd.Scan0, index)
        Dim mask As Byte = CByte(&H80 >> (x And &H7))
        If pixel Then
            p = p Or mask
        Else
            p = p And CByte(mask Xor &HFF)
        End If
        Marshal.WriteByte(bmd.Scan0, index, p)
    End Sub
    ''' <summary>
    ''' Types 1-8 select style 1 and 11-15 select style 2. Any other type returns without touching
    ''' the fields. The loaded set's first table doubles as the company info, and the whole set
    ''' becomes _dsPnt for later drawing.
    ''' </summary>
    Public Sub SQL_SalesItemTrans(ByVal nType As Integer, ByVal nBatch As Integer, ByVal nBatchFrom As Integer, ByVal dtFrom As Date, ByVal dtTo As Date, _
                                ByVal szMachineName As String, ByVal bEOD As Boolean, ByVal bSchTime As Boolean)
        If nType = 1 Or nType = 2 Or nType = 3 Or nType = 4 Or nType = 5 Or nType = 6 Or nType = 7 Or nType = 8 Then
            _nStyle2 = 1
        ElseIf nType = 11 Or nType = 12 Or nType = 13 Or nType = 14 Or nType = 15 Then
            _nStyle2 = 2
        Else
            Exit Sub
        End If
        Dim dsPnt As DataSet = GetSalesItemTrans(nType, nBatch, nBatchFrom, dtFrom, dtTo, szMachineName, bEOD, bSchTime)
        _dtCompInfo = dsPnt.Tables(0)
        _dsPnt = dsPnt
    End Sub


End Class
