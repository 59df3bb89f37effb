' Builds print jobs for ESC/POS printers as rows of a ticket DataTable instead of sending bytes
' directly. Each public Print method gets a DataSet from clsPrintShare or clsPrintPOS and caches
' it in _dsPnt, with table 0 in _dtCompInfo. It also stores per-document flags in fields, then
' calls a PrintDoc_ routine with the document reference. Those routines append rows through the
' Draw helpers, and each row holds a report type, a device address, alignment, padding, font size
' and style, a line action and the text. Callers read the rows through GetTable, and field values
' set by one Print call stay in place for the next call on the same instance.
Imports mdDBUtil
Imports mdDBConfig
Partial Public Class clsPrintESCPOS

    ''' <summary>
    ''' Every helper below appends here through PrintKtnAddRow, so this table must have the eight
    ''' column names that method writes.
    ''' </summary>
    Private _dtTicket As DataTable
    Private _szMachantCode As String = ""
    Private _szOrderNum As String = ""
    ''' <summary>
    ''' Set only by PrintKtn, so receipt and bill printing on the same instance keep whatever the
    ''' last kitchen print left here, or False.
    ''' </summary>
    Private _bShowKtnName As Boolean = False
    Private _szKtnName As String = ""
    Private _bShowPax As Boolean = False
    Private _szTablePropCode As String = ""
    ''' <summary>
    ''' Defaults to Comma and is overwritten only in PrintKtn from the PropListType table.
    ''' </summary>
    Private _nPropListType As mdConst.enumPropListType = mdConst.enumPropListType.Comma
    Private _dtCompInfo As DataTable
    Private _dsPnt As DataSet
    Private _szSign() As String = {"*", "~", "#"}

    Public ReadOnly Property GetTable As DataTable
        Get
            Return _dtTicket
        End Get
    End Property

    ''' <summary>
    ''' A passed-in table is used as is rather than rebuilt, so it must already have the eight
    ''' columns below, and this instance's rows land in the caller's table.
    ''' </summary>
    Public Sub New(Optional dtTicket As DataTable = Nothing)
        If dtTicket Is Nothing Then
            _dtTicket = New DataTable
            _dtTicket.Columns.Add("reporttype", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("devip", Type.GetType("System.String"))
            _dtTicket.Columns.Add("margintype", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("padding", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("fontsize", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("fonttype", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("nextline", Type.GetType("System.Int32"))
            _dtTicket.Columns.Add("msg", Type.GetType("System.String"))
        Else
            _dtTicket = dtTicket
        End If

    End Sub

    'Kitchen Print  
    Public Function PrintKtn(PntHdrid As Integer, Optional nKtnPrinter As Integer = 0, Optional DoLog As Boolean = False, Optional szMerchantCode As String = "") As Boolean
        Dim tResult As Boolean = False

        Try
            Dim stDocRef As String = ""
            ' The paper type is fixed to 80mm for kitchen tickets; stDocRef starts empty and is
            ' then handed to PrintDoc_Ktn.
            Dim dsTmp As DataSet = clsPrintShare.subPrintKtn(PntHdrid, , stDocRef, nKtnPrinter, DoLog, mdConst.enumReceiptPaperType.In80mm, , szMerchantCode)
            _dsPnt = dsTmp

            _dtCompInfo = dsTmp.Tables(0)
            ' Rows.Count is an Integer converted for AndAlso, so a count of 0 gives False without
            ' reading Rows(0), and any nonzero count moves on to the first cell.
            _bShowKtnName = If((dsTmp.Tables("ShowPrintKtnName").Rows.Count) AndAlso (CBool(dsTmp.Tables("ShowPrintKtnName").Rows(0)(0))), True, False)
            ' Unlike the line above, these read row 0 with no count check, so an empty
            ' ShowPrintPax, PropListType or TableProperty table throws and reaches the Catch.
            _bShowPax = CBool(dsTmp.Tables("ShowPrintPax")(0)(0))

            _nPropListType = CInt(dsTmp.Tables("PropListType")(0)(0))
            _szTablePropCode = CStr(dsTmp.Tables("TableProperty")(0)(0))

            _szMachantCode = szMerchantCode

            PrintDoc_Ktn(stDocRef)


            tResult = True
        Catch ex As Exception
            Throw New Exception("ESCPOS.PrintKtn - ", ex)
        End Try

        ' Reached only after PrintDoc_Ktn returns, so the function either returns True or throws;
        ' it never returns False.
        Return tResult

    End Function

    'Receipt Printing
    Public Function PrintRcp(ByVal TrnHdrid As Integer, ByVal szUsrName As String, _
                             Optional nReceiptType As mdConst.enumReceiptPaperType = mdConst.enumReceiptPaperType.UseDefault, _
                             Optional ByVal nBchid As Integer = 0, _
                             Optional ByVal bShowDuplicateCopy As Boolean = False, _
                             Optional byVal szBmpFile As String = "", _
                             Optional ByVal szMerchantCode As String = "", _
                             Optional bOpenDrawer As Boolean = False) As Boolean
        PrintRcp = False
        Try
            Dim stDocref As String = ""
            Dim bSvcPayFound As Boolean = False
            Dim dsTmp As DataSet = clsPrintShare.subPrintRcp(TrnHdrid, stDocref, szUsrName, "", bSvcPayFound, nReceiptType, nBchid, bShowDuplicateCopy, szMerchantCode)
            _dsPnt = dsTmp

            _dtCompInfo = dsTmp.Tables(0)
            ' Cleared so a receipt does not carry an order number left by an earlier PrintBill on
            ' this instance.
            _szOrderNum = ""
            _szMachantCode = szMerchantCode

            ' PrintBill passes False and False here, so the second argument and the drawer flag
            ' are what set a receipt apart from a bill at this level.
            PrintDoc_Rcp(stDocref, True, bOpenDrawer)

            PrintRcp = True
        Catch ex As Exception
            Throw New Exception("ESCPOS.RcpPrint - " & ex.Message, ex)
        End Try
    End Function
    'Bill Printing
    Public Function PrintBill(ByVal odrhdrid As Integer, ByVal szUsrName As String, _
                              ByVal nReceiptType As mdConst.enumReceiptPaperType, _
                              ByVal szBmpFile As String, _
                              ByVal szMerchantCode As String, _
                              ByVal decDepositAmt As Decimal) As Boolean
        PrintBill = False
        Try
            ' subMultipleBill takes a list of order ids, so the single id is wrapped in a one-item
            ' list.
            Dim odrHdridLst As New List(Of Integer)(1)
            odrHdridLst.Add(odrhdrid)
            Dim stDocref As String = ""
            Dim szOrderNum As String = ""
            Dim dsTmp As DataSet = clsPrintShare.subMultipleBill(odrHdridLst, szUsrName, stDocref, szOrderNum,
                                                                 Nothing, nReceiptType, szBmpFile, szMerchantCode, decDepositAmt)
            _dsPnt = dsTmp

            _dtCompInfo = dsTmp.Tables(0)
            _szOrderNum = szOrderNum
            _szMachantCode = szMerchantCode

            PrintDoc_Rcp(stDocref, False, False)

            PrintBill = True
        Catch ex As Exception
            Throw New Exception("ESCPOS.RcpPrint - " & ex.Message, ex)
        End Try
    End Function
    'Cashier Close
    Public Function PrintCashier_Close(ByVal nBatchNo As Integer, _
                                         ByVal nBatchFrom As Integer, _
                                         ByVal bEOD As Boolean, ByVal szMachineName As String) As Boolean
        PrintCashier_Close = False

        Try

            ' Only an end-of-day close with the -1 sentinel looks up a starting batch. It takes
            ' the batch of the type-6 row with the highest chrtrndbid below nBatchNo. For example,
            ' with nBatchNo 42 and that row holding batch 37, nBatchFrom becomes 37; with no row
            ' or a null value it becomes 0.
            If bEOD AndAlso nBatchFrom = -1 Then
                Dim stSql As String
                Dim dsLastBatch As New DataSet
                stSql = "Select top 1 chrtrnBatch from VChrTrn where  chrtrnBatch<" & CStr(nBatchNo) & " and chrtrnType=6 order by chrtrndbid desc "
                mdSQLFillData(stSql, dsLastBatch)
                If dsLastBatch.Tables(0).Rows.Count = 0 OrElse dsLastBatch.Tables(0)(0)(0) Is System.DBNull.Value Then
                    nBatchFrom = 0
                Else
                    nBatchFrom = CInt(dsLastBatch.Tables(0)(0)(0))
                End If
            End If


            ' Looked up before the sales data; an empty string comes back when this machine has no
            ' receipt printer row.
            Dim szPntName As String = GetRcpPrinterName()


            Dim dsSales As DataSet
            dsSales = clsPrintPOS.GetSalesItemTrans(1, nBatchNo, nBatchFrom, Nothing, Nothing, szMachineName, bEOD, False)

            ' Table 0 of the sales set serves as the company info, matching how the other Print
            ' methods use table 0.
            _dtCompInfo = dsSales.Tables(0)

            _dsPnt = dsSales

            PrintDoc_CashClose(szPntName, "", bEOD)

            PrintCashier_Close = True
        Catch ex As Exception
            Throw New Exception("ESCPOS.PrintCashier_Close - " & ex.Message, ex)
        End Try

    End Function
    'Chk Its Assigned Receipt Printer
    Public Function GetRcpPrinterName() As String
        Dim dt As New DataTable
        ' Printer type 1 is fixed. The machine name is escaped with mdSQLMkStr and placed in an
        ' N'' Unicode literal.
        Dim sSql As String = " Select piDevName from TPntInfo where piType=" & CStr(1) & _
                                  " AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'"
        ' A query failure is only logged; dt then stays empty and the function returns "".
        Try
            mdSQLFillData(sSql, dt)
        Catch ex As Exception
            clsCommon.LogException("PrintBill-SQL$", ex)
        End Try
        If dt.Rows.Count = 0 Then Return ""

        ' Only the first row is used when several match; the cell value is converted to String on
        ' return.
        Return dt.Rows(0)(0)


    End Function
    ''' <summary>
    ''' Enum arguments are stored as their integer values in the Int32 columns.
    ''' </summary>
    Private Sub PrintKtnAddRow(ByVal reporttype As Integer, ByVal DevIP As String, _
                               ByVal margintype As enumMarginType, ByVal padding As Integer, _
                               ByVal fontsize As enumFontSize, ByVal fonttype As enumFontType, _
                               ByVal nextline As enumNextLine, ByVal msg As String)
        Dim dr As DataRow = _dtTicket.NewRow()
        dr("reporttype") = reporttype
        dr("devip") = DevIP
        dr("margintype") = margintype
        dr("padding") = padding
        dr("fontsize") = fontsize
        dr("fonttype") = fonttype
        dr("nextline") = nextline
        dr("msg") = msg
        _dtTicket.Rows.Add(dr)
    End Sub

    Private Sub DrawCentre(ByVal szRef As String, ByVal szDevIP As String, _
                           ByRef fontsize As enumFontSize, ByVal nextline As enumNextLine)
        ' Splits only on CRLF, so each line becomes its own centred row. A lone LF stays inside
        ' one row, an empty string still adds one empty row, and a trailing CRLF adds an empty
        ' last row.
        For Each szData As String In szRef.Split(New String() {vbCrLf}, StringSplitOptions.None)
            PrintKtnAddRow(0, szDevIP, enumMarginType.Center, 0, fontsize, enumFontType.Normal, nextline, szData)
        Next

    End Sub
    Private Sub DrawRight(ByVal szRef As String, ByVal szDevIP As String, _
                          ByRef fontsize As enumFontSize, ByVal nextline As enumNextLine)
        For Each szData As String In szRef.Split(New String() {vbCrLf}, StringSplitOptions.None)
            PrintKtnAddRow(0, szDevIP, enumMarginType.Right, 0, fontsize, enumFontType.Normal, nextline, szData)
        Next
    End Sub
    ''' <summary>
    ''' A blank row whose Line action alone gives the line output.
    ''' </summary>
    Private Sub DrawLine(ByVal szDevIP As String)
        PrintKtnAddRow(0, szDevIP, enumMarginType.Left, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.Line, "")
    End Sub

    Private Sub DrawOut(ByVal szRef As String, ByVal szDevIP As String, _
                        ByRef padding As Integer, _
                        ByRef fontsize As enumFontSize, _
                        ByRef fonttype As enumFontType, _
                        ByVal nextline As enumNextLine)
        ' With zero padding, multi-line text is split into one row per line. With any other
        ' padding the whole string, CRLFs included, goes into a single row.
        If padding = 0 Then
            For Each szData As String In szRef.Split(New String() {vbCrLf}, StringSplitOptions.None)
                PrintKtnAddRow(0, szDevIP, enumMarginType.Left, padding, fontsize, fonttype, nextline, szData)
            Next
        Else
            PrintKtnAddRow(0, szDevIP, enumMarginType.Left, padding, fontsize, fonttype, nextline, szRef)
        End If
    End Sub
    Private Sub DrawEnd(ByVal szDevIP As String)
        ' The EndCut action with empty text marks the end of a document in the ticket table.
        PrintKtnAddRow(0, szDevIP, enumMarginType.Left, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.EndCut, "")
    End Sub
    Public Sub OpenDrawer(ByVal szDevIP As String)
        ' Adds a row with empty text whose OpenDrawer action carries the drawer request for the
        ' given device.
        PrintKtnAddRow(0, szDevIP, enumMarginType.Left, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.OpenDrawer, "")
    End Sub
    Public Sub PrintImage(ByVal szDevIP As String, ByVal szData As String)
        ' Report type 1 marks an image row, unlike the 0 used by every text row, and the image
        ' data travels in the msg column.
        PrintKtnAddRow(1, szDevIP, enumMarginType.Left, 0, enumFontSize.Normal, enumFontType.Normal, enumNextLine.No, szData)
    End Sub
End Class
