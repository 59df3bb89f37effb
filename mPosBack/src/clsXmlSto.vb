' Stores report and document XML strings in the TXmlSto table, keyed by name and type, and keeps
' held bills as DataSet XML files on disk. Save builds one T-SQL batch that updates or inserts
' inside a transaction and selects the resulting id, using GetXmlStoId when the id is not known.
' ExportXmlSto and ImportXmlSto move the whole table through an XML file, with HttpTrimStr
' converting data between its stored token-encoded form and plain text. The HoldBill methods share
' one folder and a Hold_<name>.txt naming scheme.
Imports System.IO

Public Class clsXmlSto
#Region "Constant Public variable"


    ''' <summary>
    ''' Values are written to the xmlstoType column and, together with the name, identify a stored
    ''' entry.
    ''' </summary>
    Public Enum enumXmlStoType
        Non = 0
        TypeRptBarcode = 1
        TypeMultiDiamentionSales = 2
        TypeRptTrnHdrList = 3
        TypeRptSupplierList = 4
        TypeRptStockItemsList = 5
        TypeRptTrnDtlList = 6
        TypeRptAxisDpstList = 7
        TypeRptReceipt = 8
        TypeRptDailyClosing = 9
        TypeRptCommission = 10
        TypeRptAxisCustEye = 11
        TypeRptClosingReport = 12
        TypeRptStockAdjustment = 13
        TypeRptStockBalance = 14
        TypeRptStockCard = 15
        TypeRptStockIssueList = 16
        TypeRptGoodReceivedList = 17
        TypeRptTimeAttendanceList = 18
        TypeStockIssueInvoice = 19
        TypeGoodReceivedInvoice = 20
        TypeRptNegativeStock = 21
        TypeDepositReceipt = 22
        TypeRptSalesItemReport = 23
        TypeRptSalesPaymentReport = 24
        TypeRptStockPurchaseHistoryReport = 25
        TypeStockAdjustmentInvoice = 26
        TypeRptStockCardSummary = 27
        TypeRptStockItemsReportWithQty = 28
        TypeRptDepositDetails = 29
        TypeRptStockLensBalance = 30
        TypeRptGSTAuditFile = 31
        TypeRptGSTReturn = 32
        TypeRptSalesInvoiceList = 33
        TypeRptDOTransferList = 34
        TypeRptKnockOffInvoice = 35
        TypeRptKnockOffList = 36
        TypeRptStatementReport = 37
        TypeRptInvBalanceReportByTrans = 38
        TypeRptStockDepositList = 39
        TypeStockDepositInvoice = 40
        TypeRptStockDepositBalance = 41
        TypeRptStockDepositTransaction = 42
        TypeRptTimeAttListByName = 43
        TypeRptSalesClosingReport = 44
        TypeStockReleaseInvoice = 45
        TypeRptSalesSummaryByCustomer = 46
        TypeRptCashierStatus = 47
        TypeRptSalesSummaryByGST = 48
        TypeRptPurchaseSummaryByGST = 49
        TypeRptPmtSchdSetupList = 50
        TypeRptMenuItemsList = 51
        TypeRptCustPointBalance = 52
        TypeRptCustPointTransHistory = 53
        TypeRptCustomerList = 54
        TypeRptCustPointSummary = 55
        TypeRptStockCommissionLevelList = 56
        TypeRptStockIssueDetailList = 57
        TypedRedeemCheckList = 58
        TypeRptDialySalesSummary = 59
        TypeRptSSTReturn = 60
        TypeRptDailySalesForParadigmMall = 61
        TypeRptInvestorBonusInfoList = 62
        TypeRptInvestorBonusTransList = 63
        TypeRptInvestorBonusBalanceList = 64
        TypeRptStoBranchesPurchaseInOut = 65
        TypeRptCustPointCommissionList = 66
        TypeRptInvBalanceReportByCust = 67
        TypeRptStockRequestList = 68
        TypeStockRequestInvoice = 69
        TypeRptC2BMonthlyPointAmtList = 69
        TypeEorderTableQRCode = 70
        TypeEorderTableQRCodeList = 71
        TypeRptStockAdjustmentDetail = 72
        TpyeRptSMSList = 73
        TypeEorderOrderList = 74
        TypeEorderSummaryList = 75
        TypeRptInvBalanceReport = 76
    End Enum

#End Region

    Public Shared Sub ImportXmlSto(ByVal szPath As String)
        Dim ds As New DataSet
        ds.ReadXml(szPath)

        ' Each row goes to Save with id 0 and bIsUpdate True, so Save finds the entry by name and
        ' type; with the exported flag of 1 an existing entry is left unchanged and only missing
        ' ones are inserted, while a row whose flag is edited to 0 updates the existing entry.
        For ii As Integer = 0 To ds.Tables(0).Rows.Count - 1
            ' Data is decoded here because Save encodes it again, so the stored form survives an
            ' export and import unchanged.
            Save(CStr(ds.Tables(0)(ii).Item("xmlstoName")), CBool(ds.Tables(0)(ii).Item("xmlstoIsSaveNew")), 0, _
            CInt(ds.Tables(0)(ii).Item("xmlstoVersion")), CType(ds.Tables(0)(ii).Item("xmlstoType"), enumXmlStoType), _
            HttpTrimStr(CStr(ds.Tables(0)(ii).Item("xmlstoData")), False), True)
        Next
    End Sub


    Public Shared Sub ExportXmlSto(ByVal szPath As String)
        Dim szSQL As String = ""
        ' xmlstoIsSaveNew is forced to 1 in every exported row; xmlstoData is exported in its
        ' stored, encoded form.
        szSQL = " SELECT xmlstoType, xmlstoVersion, CAST(1 as bit) as xmlstoIsSaveNew, xmlstoName, xmlstoData FROM TXmlSto Order By xmlstoid"

        Dim dt As New DataTable("XmlReport")
        mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

        ' The DataTable name becomes the row element name in the file, which ImportXmlSto reads
        ' back as the first table.
        dt.WriteXml(szPath)
    End Sub

    Public Shared Function Save(ByVal szName As String, ByVal bSaveNew As Boolean, ByVal xmlstoid As Integer, ByVal nVersion As Integer, ByVal XtraRptType As enumXmlStoType, ByVal xmlRpt As String, Optional ByVal bIsUpdate As Boolean = False) As Object
        Dim szFields As String = ""
        Dim szValues As String = ""
        Dim szSQL As String = ""
        Dim szTra As String = ""

        szSQL = " declare @xmlstoid int; " & vbCrLf
        szSQL = szSQL & " begin transaction; " & vbCrLf

        ' These four fields are collected for both the update and insert paths; szTra is passed
        ' here, while the insert-only fields below pass "|" in its place.
        mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoData", HttpTrimStr(xmlRpt, True), szTra, False)
        mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoVersion", nVersion, szTra, False)
        mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoModifyByAlias", glUsrName, szTra, False)
        mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoModifyDate", "GetDate()", szTra, True)

        ' When asked to update without an id, the id is found by name and type; with bSaveNew also
        ' set, an existing entry is returned untouched. Example: name "A", type 8 existing as id
        ' 5, bSaveNew True returns 5 without writing.
        If bIsUpdate AndAlso xmlstoid = 0 Then
            xmlstoid = GetXmlStoId(szName, XtraRptType)
            If bSaveNew = True AndAlso xmlstoid > 0 Then
                Return xmlstoid
            End If
        End If

        ' Updates only for a positive id with bSaveNew False; every other combination inserts, so
        ' Save(name, True, 12, ...) adds a new row despite the id.
        If xmlstoid > 0 AndAlso bSaveNew = False Then
            mdSqlTSql.mdSQLTransSet(szSQL, "TXmlSto", szTra, "xmlstoid=" & xmlstoid)

            szSQL = szSQL & " Set @xmlstoid=" & xmlstoid & ";" & vbCrLf
        Else
            mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoType", XtraRptType, "|", False)
            mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoName", szName, "|", False)
            mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoCreateByAlias", glUsrName, "|", False)
            mdDBUtil.mdDBInstString(szFields, szValues, "xmlstoCreateDate", "GetDate()", "|", True)
            mdDBUtil.mdDBInstString(szFields, szValues, "bchid", gnBchid, "|", False)

            mdSqlTSql.mdSQLTransInsert(szSQL, "TXmlSto", szFields, szValues)
            ' @@IDENTITY gives the last identity value generated in the session, captured before
            ' the commit.
            szSQL = szSQL & " Set @xmlstoid=CAST(@@IDENTITY  as int) " & vbCrLf
        End If

        szSQL = szSQL & " COMMIT TRANSACTION; " & vbCrLf
        szSQL = szSQL & " Select @xmlstoid " & vbCrLf

        mdUtil.mdWait(True)
        ' Returns what mdSQLTransEndRet yields for the batch's final SELECT @xmlstoid.
        Save = mdSqlComm.mdSQLTransEndRet(szSQL)
        mdUtil.mdWait(False)
    End Function

    ''' <summary>
    ''' With bTrim True replaces &lt;, &gt; and &amp; by fixed token strings, and with False turns
    ''' those tokens back; the tokens contain none of the three characters, so replacement order
    ''' does not change the result. Example: "&lt;a&gt;" becomes token, "a", token, and decoding
    ''' restores "&lt;a&gt;".
    ''' </summary>
    Public Shared Function HttpTrimStr(ByVal szRef As String, ByVal bTrim As Boolean) As String
        Dim szTrimValue As String
        szTrimValue = szRef

        If (bTrim = True) Then
            szTrimValue = szTrimValue.Replace("<", "##@!@#!#!@!~!")
            szTrimValue = szTrimValue.Replace(">", "%@%!@%#!%#!%#")
            szTrimValue = szTrimValue.Replace("&", "%~~%!~!~%#!%@")
        Else
            szTrimValue = szTrimValue.Replace("##@!@#!#!@!~!", "<")
            szTrimValue = szTrimValue.Replace("%@%!@%#!%#!%#", ">")
            szTrimValue = szTrimValue.Replace("%~~%!~!~%#!%@", "&")
        End If

        Return szTrimValue
    End Function

    Public Shared Function GetXmlStoId(szName As String, XtraRptType As enumXmlStoType) As Integer
        Dim result As Integer = 0
        ' The name is passed through mdSQLMkStr inside an N'' literal; the enum is concatenated as
        ' its integer value.
        Dim szSql As String = " SELECT xmlstoid FROM TXmlSto WHERE xmlstoName=N'" & mdDBUtil.mdSQLMkStr(szName) & "' AND xmlstoType=" & XtraRptType & " "
        Dim dt As New DataTable
        mdSqlComm.mdSQLFillData(szSql, dt, Nothing)

        ' Returns the first matching id, or 0 when none match, which Save treats as not found.
        If dt.Rows.Count > 0 Then
            result = mdUtil.mdVal(dt.Rows(0)(0))
        End If

        Return result
    End Function

#Region "HoldBill File"

    Private Shared Function GetHoldBillDirectory() As String
        Dim szDirectory As String
        Try
            szDirectory = clsCommon.GetWorkFolder()
            ' An empty work folder falls back to C:\tmp; the HoldBill subfolder is created on
            ' demand so every caller can write into it.
            If (szDirectory = "") Then
                szDirectory = "C:\tmp"
            End If

            szDirectory = szDirectory & "\HoldBill"
            If Not Directory.Exists(szDirectory) Then
                Directory.CreateDirectory(szDirectory)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return szDirectory
    End Function

    Public Shared Function HoldBillExists(szName As String) As Boolean
        Dim result As Boolean = False

        Try
            Dim szDirectory As String
            szDirectory = GetHoldBillDirectory()
            Dim szFileName As String
            ' Names map to Hold_<name>.txt, the same pattern AddHoldBill, GetHoldBill and
            ' GetHoldBillList use.
            szFileName = szDirectory & "\Hold_" & szName & ".txt"

            If (File.Exists(szFileName) = True) Then
                result = True
                Return result
            End If

        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function


    Public Shared Function AddHoldBill(szName As String, ds As DataSet) As Boolean
        Dim result As Boolean

        Try
            result = False

            Dim szDirectory As String
            szDirectory = GetHoldBillDirectory()
            Dim szFileName As String
            szFileName = szDirectory & "\Hold_" & szName & ".txt"

            ' An existing file for the name is an error rather than being overwritten.
            If (File.Exists(szFileName) = True) Then
                Throw New Exception("Name in used.")
            End If

            ds.WriteXml(szFileName)

            result = True
        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    Public Shared Function GetHoldBill(szName As String) As DataSet
        Dim result As DataSet

        Try
            Dim szDirectory As String
            szDirectory = GetHoldBillDirectory()
            Dim szFileName As String
            szFileName = szDirectory & "\Hold_" & szName & ".txt"

            result = New DataSet
            ' Reading then deleting makes retrieval one-shot: a recalled bill disappears from the
            ' list. A missing file makes ReadXml throw, and the exception is rethrown.
            result.ReadXml(szFileName)
            File.Delete(szFileName)

        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

    Public Shared Function GetHoldBillList() As List(Of String)
        Dim result As List(Of String)

        Try
            Dim szDirectory As String
            szDirectory = GetHoldBillDirectory()

            result = Directory.GetFiles(szDirectory, "Hold_*.txt").ToList

            For ii As Integer = 0 To result.Count - 1
                Dim szName As String
                szName = Path.GetFileNameWithoutExtension(result(ii))
                ' Drops the five-character Hold_ prefix so the returned names can be passed back
                ' to GetHoldBill or HoldBillExists.
                szName = szName.Substring(5)
                result(ii) = szName
            Next

        Catch ex As Exception
            Throw ex
        End Try

        Return result
    End Function

#End Region

End Class
