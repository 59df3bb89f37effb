' Builds the printouts for table bills, kitchen lists, kitchen slips, receipts, end-of-day
' till-out, table moves, reports, e-orders, void audits and stickers for the shared clsPrintPOS
' class. The public methods come in two styles. Most store their arguments in class fields
' (_dsPnt, _enumPntType, _szPrintTitle, _szPntName and others) and then call StartPrint with no
' arguments. Some instead pass the data set, printer name, company table and drawing type straight
' to a StartPrint overload. The private PrintDoc_* page routines read _dsPnt by table index or
' name and draw one page each, so the fields must be set before StartPrint runs.
Imports System.Drawing
Imports System.Drawing.Printing
Imports lanlaTor.mdConst
Imports lanlaTor.mdDBUtil
Imports lanlaTor.mdCtrl
Imports lanlaTor.mdCalcUtil
Imports lanlaTor.mdUtil
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Two routes. When a bitmap file is given, the first row of TCompany is loaded and passed with
    ''' the paper type and file to StartPrint. Otherwise the bill goes to printers listed in the
    ''' registry value OrderListPrinter.
    ''' </summary>
    Public Sub Rpt_TableBill(ByVal szPrintTitle As String, ByVal dsDtl As DataSet, ByVal bIsDeleteItem As Boolean, _
                             Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, _
                             Optional ByVal szBmpFile As String = "", Optional ByVal szMerchantCode As String = "")

        ' These fields are set before either route, because StartPrint and the page routines read
        ' them from the instance and not from arguments.
        _dsPnt = dsDtl
        _enumPntType = enumPntDrw.RptTableBill
        _szPrintTitle = szPrintTitle
        _bIsDeleteItem = bIsDeleteItem
        _szMachantCode = szMerchantCode

        If szBmpFile <> "" Then
            Dim dsComp As DataSet = New DataSet
            Dim szSQL As String = "select top 1 * from TCompany; "

            mdSQLFillData(szSQL, dsComp, Nothing)
            _dtCompInfo = dsComp.Tables(0)
            StartPrint(Nothing, Nothing, "", _dtCompInfo, enumPntDrw.RptTableBill, nPaperType, szBmpFile)

        Else

            ' When SQL_CompPrinter returns False, nothing prints and no printer name is stored.
            If SQL_CompPrinter() = False Then Exit Sub

            Dim szBillPrinter As String = ""
            Dim szBillPrintInReg As String = mdRegGetLocalMachineString("OrderListPrinter", "").Trim

            ' multiple print
            If szBillPrintInReg <> "" Then

                ' Each comma-separated entry becomes _szPntName before its own StartPrint call, so
                ' "A,,B" prints twice, to A and then B. Entries are not trimmed, so "A, B" sends
                ' the second copy to " B".
                For Each szBillPrinter In szBillPrintInReg.Split(",")
                    If szBillPrinter = "" Then Continue For
                    _szPntName = szBillPrinter
                    StartPrint()
                Next
            Else

                ' With no registry list, StartPrint runs once with whatever printer name
                ' _szPntName already holds.
                StartPrint()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Kitchen list for the given printers, with properties shown or hidden and a chosen font size.
    ''' Unlike Rpt_TableBill, the printer list comes from the szPntName argument and not the
    ''' registry.
    ''' </summary>
    Public Sub Rpt_KitchenList(ByVal szPntName As String, ByVal szPrintTitle As String, ByVal dsDtl As DataSet, ByVal bIsDeleteItem As Boolean, ByVal bShowProp As Boolean, ByVal nKtnListFontSizePoint As Integer,
                               Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, _
                               Optional ByVal szBmpFile As String = "", Optional ByVal szMerchantCode As String = "")

        _dsPnt = dsDtl
        _enumPntType = enumPntDrw.KitchenList
        _szPrintTitle = szPrintTitle
        _bIsDeleteItem = bIsDeleteItem
        _szMachantCode = szMerchantCode
        _bKtnListShowProp = bShowProp
        _nKtnListFontSizePoint = nKtnListFontSizePoint

        ' The bitmap route skips the printer check and passes no company table.
        If szBmpFile <> "" Then
            StartPrint(Nothing, Nothing, "", Nothing, enumPntDrw.KitchenList, nPaperType, szBmpFile)
        Else
            If SQL_CompPrinter() = False Then Exit Sub

            Dim szBillPrinterInReg As String = ""
            Dim szPntNames() As String
            Dim szPrinterName As String
            szBillPrinterInReg = szPntName.Trim

            ' multiple print
            If szBillPrinterInReg <> "" Then
                szPntNames = szBillPrinterInReg.Split(",")
                For Each szPrinterName In szPntNames
                    If szPrinterName = "" Then Continue For
                    _szPntName = szPrinterName
                    StartPrint()
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the data, printer and type fields and clears the title, then prints once with no
    ''' printer check.
    ''' </summary>
    Public Sub PCKtnPrint(ByVal szPntName As String, ByVal dsDtl As DataSet)
        _dsPnt = dsDtl
        _szPntName = szPntName
        _enumPntType = enumPntDrw.PCKtnPrint
        _szPrintTitle = ""

        StartPrint()
    End Sub

    Public Sub Rpt_EodTillOut(ByVal szPrintTitle As String, ByVal datePrint As DateTime, ByVal decTillOutAmt As Decimal)
        ' The printer check runs before any field is stored, so a False result leaves the earlier
        ' state untouched.
        If SQL_CompPrinter() = False Then Exit Sub

        _datePrint = datePrint
        _decTillOut = decTillOutAmt
        _enumPntType = enumPntDrw.EodTillOut
        _szPrintTitle = szPrintTitle

        StartPrint()
    End Sub

    ''' <summary>
    ''' Only printer, source and destination table names and the type are stored; _dsPnt keeps
    ''' whatever data it held before.
    ''' </summary>
    Public Sub MoveTablePrint(ByVal szPrinterName As String, ByVal szSrcTable As String, ByVal szDstTable As String)
        _szPntName = szPrinterName
        _szSrcTable = szSrcTable
        _szDstTable = szDstTable
        _enumPntType = enumPntDrw.MoveTablePrint

        Try
            StartPrint()
        Catch ex As Exception
            ' Failures are rethrown with the method name prefixed and the original exception kept
            ' as the inner exception, so callers can tell which print path failed.
            Throw New Exception("MoveTablePrint - " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Kitchen slip. Display options go into fields, while the data set, kitchen name, company
    ''' table, drawing type, paper type and bitmap go straight to the StartPrint overload.
    ''' </summary>
    Public Sub KtnPrint(ByVal dsPnt As DataSet, ByVal dtCompInfo As DataTable, ByVal bShowKtnName As Boolean, ByVal szKtnName As String, ByVal enumPntType As enumPntDrw, ByVal bShowPax As Boolean, ByVal nPropListType As enumPropListType, _
                        ByVal szTablePropCode As String, ByVal nReceiptType As enumReceiptPaperType, ByVal szBmpFile As String, ByVal szMerchantCode As String)
        _bShowKtnName = bShowKtnName
        _bShowPax = bShowPax
        _nPropListType = nPropListType
        ' The table property code is trimmed before it is stored.
        _szTablePropCode = szTablePropCode.Trim
        _szMachantCode = szMerchantCode

        Try
            StartPrint(dsPnt, Nothing, szKtnName, dtCompInfo, enumPntType, nReceiptType, szBmpFile)
        Catch ex As Exception
            Throw New Exception("KtnPrint - " & ex.Message, ex)
        End Try
    End Sub

    Public Sub RcpPrint(ByVal dsPnt As DataSet, ByVal dtCompInfo As DataTable, ByVal szPntName As String, ByVal bRcp As Boolean, ByVal szOrderNum As String, ByVal nReceiptType As enumReceiptPaperType, ByVal szBmpFile As String, _
                        ByVal szMerchantCode As String)
        _szOrderNum = szOrderNum
        _szMachantCode = szMerchantCode

        Try
            ' bRcp chooses the drawing type: True gives RcpPnt and False gives RcpPnt2. Everything
            ' else is passed through unchanged.
            StartPrint(dsPnt, Nothing, szPntName, dtCompInfo, If(bRcp = True, enumPntDrw.RcpPnt, enumPntDrw.RcpPnt2), nReceiptType, szBmpFile)

        Catch ex As Exception
            Throw New Exception("RcpPrint - " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the receipt printer device name in TPntInfo for this PC's machine name and receipt
    ''' printer type, and returns the first match.
    ''' </summary>
    Public Function GetRcpPrinterName() As String
        GetRcpPrinterName = ""
        Dim RcpPnts As New DataTable
        Dim szSQL As String = " Select piDevName from TPntInfo where piType=" & enumPntType.Rcp & " AND piPCName=N'" & mdSQLMkStr(System.Environment.MachineName) & "'"
        Try
            ' A query failure is logged and not rethrown, so the method then finds no rows.
            mdSQLFillData(szSQL, RcpPnts, Nothing)
        Catch ex As Exception
            clsCommon.LogException("PrintBill-SQL$", ex)
        End Try
        ' With no matching row the function exits, returning the empty string set at the top.
        If RcpPnts.Rows.Count = 0 Then Exit Function

        Return CStr(RcpPnts.Rows(0)(0))

    End Function
    ''' <summary>
    ''' The report methods from here on store only the title and pass a DataTable to StartPrint.
    ''' </summary>
    Public Sub ZCommissionPrint(ByVal dtPnt As DataTable, ByVal dtCompInfo As DataTable, ByVal szPntName As String, ByVal szPrintTitle As String)
        _szPrintTitle = szPrintTitle
        Try
            StartPrint(dtPnt, Nothing, szPntName, dtCompInfo, enumPntDrw.ZCommission)

        Catch ex As Exception
            ' This wrapper adds only the method name to its message; the original message stays in
            ' the inner exception.
            Throw New Exception("ZCommissionPrint - ", ex)
        End Try
    End Sub


    ''' <summary>
    ''' The caller picks the drawing type, so one method serves several sales-item layouts.
    ''' </summary>
    Public Sub TrnHdrSalesItemPrint(ByVal dtPnt As DataTable, ByVal dtCompInfo As DataTable, ByVal szPntName As String, ByVal szPrintTitle As String, ByVal PntDrw As enumPntDrw)
        _szPrintTitle = szPrintTitle
        Try
            StartPrint(dtPnt, Nothing, szPntName, dtCompInfo, PntDrw)

        Catch ex As Exception
            Throw New Exception("TrnHdrSalesItemPrint - " & ex.Message, ex)
        End Try
    End Sub
    Public Sub TrnWorkerPrint(ByVal dtPnt As DataTable, ByVal dtCompInfo As DataTable, ByVal szPntName As String, ByVal szPrintTitle As String)
        _szPrintTitle = szPrintTitle

        Try
            StartPrint(dtPnt, Nothing, szPntName, dtCompInfo, enumPntDrw.TrnWorkerPrint)

        Catch ex As Exception
            Throw New Exception("TrnWorkerPrint - ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The drawing type again comes from the caller. Failures are rethrown with the method name
    ''' prefixed and the original kept as the inner exception.
    ''' </summary>
    Public Sub StockTransaction(ByVal dtPnt As DataTable, ByVal dtCompInfo As DataTable, ByVal szPntName As String, ByVal szPrintTitle As String, ByVal PntDrw As enumPntDrw)
        _szPrintTitle = szPrintTitle

        Try
            StartPrint(dtPnt, Nothing, szPntName, dtCompInfo, PntDrw)

        Catch ex As Exception
            Throw New Exception("StockTransaction - ", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Prints a new e-order once, or once per printer in a comma-separated list, after the printer
    ''' check passes.
    ''' </summary>
    Public Sub EOrderNewOrderPrint(ByVal szPrinterName As String,
                                   ByVal dsPnt As DataSet,
                                   ByVal PntDrw As enumPntDrw,
                                   ByVal lEorderSetting As enumEOrder_Setting)
        If SQL_CompPrinter() = False Then Exit Sub
        Dim szBillPrinter As String
        Try
            _enumPntType = PntDrw
            _lEorderSetting = lEorderSetting
            If dsPnt IsNot Nothing Then
                ' A copy is stored, so later edits to the caller's data set do not reach the
                ' printout. A Nothing data set leaves the previous _dsPnt in place.
                _dsPnt = dsPnt.Copy
            End If

            ' An empty name prints once to the current _szPntName and returns without looping.
            If szPrinterName = "" Then
                StartPrint()
                Exit Sub
            End If

            For Each szBillPrinter In szPrinterName.Split(",")
                If szBillPrinter = "" Then Continue For
                _szPntName = szBillPrinter
                StartPrint()
            Next
        Catch ex As Exception
            Throw New Exception("EOrderNewOrderPrint - " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Void audit page: kitchen sequence number on the left and "Table: " with the order number on
    ''' the right, then three description lines for each detail row.
    ''' </summary>
    Private Sub PrintDoc_VoidAudit(ByVal e As PrintPageEventArgs)
        Dim PrintFont As Font
        Dim PrintFont10 As Font
        Dim PrintFont12 As Font
        Dim PrintFont14 As Font
        Dim hdrY As Integer = e.MarginBounds.Top         ' starting at the top margin
        Dim hdrX As Integer = e.MarginBounds.Left
        Dim dtPnt As DataTable
        Dim nDevWidth, nWidth, I As Integer
        Dim nDataRows As Integer
        Dim sizef As SizeF
        Dim szTmp As String

        ' Table 1 holds the header and detail rows; the first cells of tables 3 and 4 are read
        ' here as the row count and width.
        dtPnt = _dsPnt.Tables(1)
        nDataRows = _dsPnt.Tables(3).Rows(0)(0)
        nWidth = _dsPnt.Tables(4).Rows(0)(0)

        ' A negative margin height cancels the job before any font is created, so nothing needs
        ' disposing on that exit.
        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        PrintFont10 = New Font(_szFontRptName, 10.0!)
        PrintFont12 = New Font(_szFontRptName, 12.0!, FontStyle.Bold)
        PrintFont14 = New Font(_szFontRptName, 14.0!, FontStyle.Bold)
        PrintFont = New Font(_szFontRptName, 10.0!, FontStyle.Bold)

        Dim lineHeight As Integer
        Dim szPrintLine As String
        Dim szLine As String

        lineHeight = e.MarginBounds.Top
        szPrintLine = CInt(dtPnt.Rows(0).Item("pnthdrktnSeq")).ToString
        sizef = e.Graphics.MeasureString(szPrintLine, PrintFont)
        e.Graphics.DrawString(szPrintLine, PrintFont, Brushes.Black, e.MarginBounds.Left, lineHeight)

        szPrintLine = "Table: " + dtPnt.Rows(0).Item("pnthdrOrderNo")
        sizef = e.Graphics.MeasureString(szPrintLine, PrintFont)
        ' The table label is right-aligned by starting it one measured text width left of the
        ' right margin.
        e.Graphics.DrawString(szPrintLine, PrintFont, Brushes.Black, e.MarginBounds.Right - sizef.Width, lineHeight)

        ' Every step below reuses the height measured for the table label, so each row takes a
        ' fixed amount of space. With a height of 20, one row advances 24 + 24 + 20 = 68 units.
        lineHeight += sizef.Height + 4
        For I = 0 To dtPnt.Rows.Count - 1

            szLine = CStr(dtPnt.Rows(I).Item("pntdtlDesp1"))
            Call DrawOut(szLine, PrintFont,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            lineHeight += sizef.Height + 4

            szLine = CStr(dtPnt.Rows(I).Item("pntdtlDesp2"))
            Call DrawOut(szLine, PrintFont,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            lineHeight += sizef.Height + 4

            szLine = CStr(dtPnt.Rows(I).Item("pntdtlDesp3"))
            Call DrawOut(szLine, PrintFont,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            lineHeight += sizef.Height
        Next

        PrintFont10.Dispose()
        PrintFont12.Dispose()
        PrintFont14.Dispose()
        PrintFont.Dispose()

        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Sticker label: creation time and a four-digit number on the first line with a label and
    ''' price right-aligned beside them, an optional reference line, then item descriptions.
    ''' </summary>
    Private Sub PrintDoc_StickerPnt(ByVal e As PrintPageEventArgs)
        Dim PrintFont As Font
        Dim PrintFont10 As Font
        Dim PrintFont12 As Font
        Dim PrintFont14 As Font
        Dim hdrY As Integer = e.MarginBounds.Top         ' starting at the top margin
        Dim hdrX As Integer = e.MarginBounds.Left        ' starting at the left margin
        Dim dtPnt As DataTable
        Dim nX, nY, nSize As Integer
        Dim i As Integer
        Dim nDevWidth, nWidth, nPrintWidth, nPrintDesp3FontSize As Integer
        Dim lineHeight As Integer
        Dim szPrintLine As String
        Dim sizef As SizeF
        Dim bPrintPrice, bPrintLongHdr As Boolean
        Dim nPrintPriceStyle As Integer
        Dim ext As System.Drawing.Size

        dtPnt = _dsPnt.Tables(1)
        ' The price style is read by table name, and the extra font points come from the registry
        ' value StickerFontPoint, with a default of 0.
        nPrintPriceStyle = _dsPnt.Tables("PrintKtnShowItemPriceStyle").Rows(0)(0)

        nPrintDesp3FontSize = mdVal(mdRegGetLocalMachineString("StickerFontPoint", "0"))

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The body font is StickerFontSize (default 6.5) plus the extra points, so a
        ' StickerFontPoint of 2 gives 8.5 points.
        PrintFont10 = New Font(_szFontRptName, mdVal(mdRegGetLocalMachineString("StickerFontSize", "6.5")) + nPrintDesp3FontSize)
        PrintFont12 = New Font(_szFontRptName, 12.0!, FontStyle.Bold)
        PrintFont14 = New Font(_szFontRptName, 14.0!, FontStyle.Bold)
        PrintFont = New Font(_szFontRptName, 6.5! + nPrintDesp3FontSize, FontStyle.Bold)

        lineHeight = e.MarginBounds.Top
        nY = lineHeight

        szPrintLine = CDate(dtPnt.Rows(0).Item("pnthdrCreateTime")).ToString(gszTimeFormat)
        sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)

        ' The number is placed after the time's measured width plus 5, so the two stay on one line
        ' without overlapping.
        nX = sizef.Width + 5
        Call DrawOut(szPrintLine, PrintFont10, e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
        If _dsPnt.Tables(2).Rows(0).Item("Str06") <> "" Then
            ' Str06 is formatted as four digits, so 7 prints as 0007.
            szPrintLine = CInt(_dsPnt.Tables(2).Rows(0).Item("Str06")).ToString("0000")
            sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)
            Call DrawOut(szPrintLine, PrintFont10, e.MarginBounds.Left + nX, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
        End If

        ' Only the label Str05 and a price are printed here. Style 1 is the unit price, 2 is price
        ' times quantity, 3 is price plus property add-on, and 4 is that sum times quantity; any
        ' other style prints Str05 alone. The loop has not started yet, so i is 0 and the price
        ' comes from the first detail row. With price 3, add-on 0.5 and quantity 2, style 4 prints
        ' 7.00.
        If True = (nPrintPriceStyle = 1) Then
            szPrintLine = CStr(_dsPnt.Tables(2).Rows(0).Item("Str05") & "  " & CDec(mdVal(dtPnt.Rows(i).Item("pntdtlPrice"))).ToString("#,##0.00;-#,##0.00"))
        ElseIf True = (nPrintPriceStyle = 3) Then
            szPrintLine = CStr(_dsPnt.Tables(2).Rows(0).Item("Str05") & "  " & CDec(mdVal(dtPnt.Rows(i).Item("pntdtlPrice")) + mdVal(dtPnt.Rows(i).Item("pntdtlPropAddAmt"))).ToString("#,##0.00;-#,##0.00"))
        ElseIf True = (nPrintPriceStyle = 4) Then
            szPrintLine = CStr(_dsPnt.Tables(2).Rows(0).Item("Str05") & "  " & CDec((mdVal(dtPnt.Rows(i).Item("pntdtlPrice")) + mdVal(dtPnt.Rows(i).Item("pntdtlPropAddAmt"))) * dtPnt.Rows(i).Item("pntdtlQty")).ToString("#,##0.00;-#,##0.00"))
        ElseIf True = (nPrintPriceStyle = 2) Then
            szPrintLine = CStr(_dsPnt.Tables(2).Rows(0).Item("Str05") & "  " & CDec(mdVal(dtPnt.Rows(i).Item("pntdtlPrice")) * mdVal(dtPnt.Rows(i).Item("pntdtlQty"))).ToString("#,##0.00;-#,##0.00"))
        Else
            szPrintLine = CStr(_dsPnt.Tables(2).Rows(0).Item("Str05"))
        End If

        sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)

        ' The text is right-aligned 3 units inside the right margin, on the same line as the time.
        DrawRight(szPrintLine, PrintFont10,
                  e.MarginBounds.Left, lineHeight, e.MarginBounds.Right - 3, e.Graphics, e, "", True)

        lineHeight += sizef.Height
        ' The reference line appears only when Str07 is not empty.
        If _dsPnt.Tables(2).Rows(0).Item("Str07") <> "" Then

            szPrintLine = "Ref# : " + _dsPnt.Tables(2).Rows(0).Item("Str07")
            sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)
            Call DrawOut(szPrintLine, PrintFont10, e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)

            lineHeight += sizef.Height
        End If

        For i = 0 To dtPnt.Rows.Count - 1
            nY = lineHeight

            szPrintLine = CStr(dtPnt.Rows(i).Item("pntdtlDesp1"))

            sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)
            Call DrawOut(szPrintLine, PrintFont10,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            lineHeight += sizef.Height

            ' The second description line is drawn only when pntdtlDesp3 is not empty, so rows
            ' without it take a single line.
            If dtPnt.Rows(i).Item("pntdtlDesp3") <> "" Then
                szPrintLine = CStr(dtPnt.Rows(i).Item("pntdtlDesp3"))
                nY = lineHeight
                sizef = e.Graphics.MeasureString(szPrintLine, PrintFont10)
                Call DrawOut(szPrintLine, PrintFont10,
                             e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
                lineHeight += sizef.Height
            End If

        Next

        PrintFont10.Dispose()
        PrintFont12.Dispose()
        PrintFont14.Dispose()
        PrintFont.Dispose()

        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Second sticker layout: for each detail row, three description lines with the computed amount
    ''' on the third line, and the RcpNum value printed at the end.
    ''' </summary>
    Private Sub PrintDoc_StickerPnt_2(ByVal e As PrintPageEventArgs)
        Dim PrintFont As Font
        Dim PrintFont10 As Font
        Dim PrintFont12 As Font
        Dim PrintFont14 As Font
        Dim hdrY As Integer = e.MarginBounds.Top         ' starting at the top margin
        Dim hdrX As Integer = e.MarginBounds.Left        ' starting at the left margin
        Dim dtPnt As DataTable
        Dim i As Integer
        Dim nDevWidth, nWidth, nPrintWidth As Integer
        Dim nDataRows As Integer
        Dim lineHeight As Integer
        Dim szPrintLine As String
        Dim sizef As SizeF
        Dim szTmp, szItemCode As String
        Dim amt As Decimal

        dtPnt = _dsPnt.Tables(1)
        nDataRows = _dsPnt.Tables(3).Rows(0)(0)
        nWidth = _dsPnt.Tables(4).Rows(0)(0)
        ' RcpNum is read by table name, so the data set must contain a table with that name.
        szItemCode = _dsPnt.Tables("RcpNum").Rows(0)(0)

        If e.MarginBounds.Height < 0 Then
            e.Cancel = True
            MsgBox("Paper size error!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        PrintFont10 = New Font(_szFontRptName, 9.0!)
        PrintFont12 = New Font(_szFontRptName, 12.0!, FontStyle.Bold)
        PrintFont14 = New Font(_szFontRptName, 14.0!, FontStyle.Bold)
        PrintFont = New Font(_szFontRptName, 10.0!, FontStyle.Bold)

        lineHeight = e.MarginBounds.Top

        For i = 0 To dtPnt.Rows.Count - 1

            szTmp = CStr(dtPnt.Rows(i).Item("pntdtlDesp1"))
            sizef = e.Graphics.MeasureString(szTmp, PrintFont)
            Call DrawOut(szTmp, PrintFont,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            lineHeight += sizef.Height + 4

            szTmp = CStr(dtPnt.Rows(i).Item("pntdtlDesp2"))
            Call DrawOut(szTmp, PrintFont10,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)
            ' This step reuses the height measured for the first description in the larger bold
            ' font.
            lineHeight += sizef.Height + 4

            szTmp = CStr(dtPnt.Rows(i).Item("pntdtlDesp3"))
            Call DrawOut(szTmp, PrintFont,
                         e.MarginBounds.Left, lineHeight, e.MarginBounds.Right, e.Graphics, e, "", True)

            ' The amount is the price plus the add-on plus pntdtlPropMinusAmt, all added.
            amt = CDec(dtPnt.Rows(i).Item("pntdtlPrice")) + CDec(dtPnt.Rows(i).Item("pntdtlPropAddAmt")) + CDec(dtPnt.Rows(i).Item("pntdtlPropMinusAmt"))

            ' Both branches apply the signed percentage. With a base of 11, a value of 10 gives
            ' 12.1 and a value of -10 gives 9.9; zero leaves the amount unchanged.
            If dtPnt.Rows(i).Item("pntdtlPropMinusPercent") > 0 Then
                amt += (amt / 100) * CDec(dtPnt.Rows(i).Item("pntdtlPropMinusPercent"))
            ElseIf dtPnt.Rows(i).Item("pntdtlPropMinusPercent") < 0 Then
                amt -= (amt / 100) * -CDec(dtPnt.Rows(i).Item("pntdtlPropMinusPercent"))
            End If

            szTmp = amt.ToString(gszCurrencyFormat)
            sizef = e.Graphics.MeasureString(szTmp, PrintFont)
            ' Only the amount depends on _bDraw. It is drawn at the same height as the third
            ' description line and right-aligned against the right margin.
            If _bDraw Then
                e.Graphics.DrawString(szTmp, PrintFont, Brushes.Black, e.MarginBounds.Right - sizef.Width, lineHeight)
            End If
            lineHeight += sizef.Height
        Next

        ' The RcpNum value is printed at the left, below the last row.
        szTmp = szItemCode
        sizef = e.Graphics.MeasureString(szTmp, PrintFont)
        e.Graphics.DrawString(szTmp, PrintFont, Brushes.Black, e.MarginBounds.Left, lineHeight)

        PrintFont10.Dispose()
        PrintFont12.Dispose()
        PrintFont14.Dispose()
        PrintFont.Dispose()

        e.HasMorePages = False
    End Sub
End Class
