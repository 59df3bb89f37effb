' Turns active customers and suppliers into SQL Account import XML, one export per record, lists
' inventory log entries for a date range, and writes an AutoCount XML file. The two Gen routines
' share the form-level dataset _dsAC: for each record they reload it from an embedded template
' through ReadSQLAccXml, add one linked set of ROWDATA, ROW, sdsBranch and ROWsdsBranch rows, then
' pass it to ExportSQLAccXml. ExportToAutoCountXML reads whatever _dsAC holds at the time, so it
' depends on that dataset having been filled beforehand.
Imports System.IO
Imports System.Xml
Imports Newtonsoft
Imports DevExpress.XtraGrid

Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dates are written as eight digits, year then month then day, with no separators.
    ''' </summary>
    Private Const DateFormatForSQLAcc As String = "yyyyMMdd"

    ''' <summary>
    ''' Sends one export per customer. ReadSQLAccXml has to run before any rows are added, because
    ''' it clears the template's sample rows and leaves only the DATAPACKET parent to link to.
    ''' </summary>
    Private Sub GenCustomerForSqlAccount()
        Dim ds As New DataSet

        Dim sSql As String = ""

        ' A bitwise test of the module flags: with the centralized-customer bit set, only
        ' customers of the current branch are taken; otherwise every active customer is.
        If (gModuleType And enumModuleType.CustomerCentralized) Then
            sSql = "SELECT * FROM TCst where cstActive=1 and bchid=" & gnBchid
        Else
            sSql = "SELECT * FROM TCst where cstActive=1"
        End If

        mdSqlComm.mdSQLFillData(sSql, ds)
        Dim dr, drCst As DataRow
        Dim code As String
        Dim key As Integer
        Dim lineno As Integer
        Dim sdsBranchId As Integer
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1

            ' _dsAC is recreated for each customer so that each export holds that customer alone.
            If (_dsAC IsNot Nothing) Then
                _dsAC.Dispose()
                _dsAC = New DataSet
            End If
            If (Not ReadSQLAccXml(_dsAC, SQLAccBizObject.ARCustomer)) Then
                MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARCustomer"), vbOKOnly Or vbExclamation)
                Exit Sub
            End If

            ' The template's DATAPACKET row supplies the parent id. After the new ROWDATA row is
            ' added, taking MAX of ROWDATA_Id gives that row's own id, since the table was emptied
            ' just before.
            key = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")

            '''''''''''''' ROWDATA Table ''''''''''''''
            dr = _dsAC.Tables("ROWDATA").NewRow
            dr("DATAPACKET_Id") = key
            _dsAC.Tables("ROWDATA").Rows.Add(dr)
            key = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

            '''''''''''''' Row Table ''''''''''''''
            Try
                ' The debtor code goes into the ROW record and the billing branch, and is also
                ' passed to the export.
                code = ds.Tables(0)(i).Item("cstDebtorCode")
                dr = _dsAC.Tables("ROW").NewRow
                dr("CODE") = code
                ' The control account, credit terms, credit limit, flags and placeholder "----"
                ' fields are the same fixed values for every customer. Only the name, registration
                ' number, GST number, memo and creation date come from the source row.
                dr("CONTROLACCOUNT") = "300-000"
                dr("COMPANYNAME") = ds.Tables(0)(i).Item("cstName")
                dr("COMPANYCATEGORY") = "----"
                dr("AREA") = "----"
                dr("AGENT") = "----"
                dr("CREDITTERM") = "30 Days"
                dr("CREDITLIMIT") = "30000.00"
                dr("OVERDUELIMIT") = "0.00"
                dr("STATEMENTTYPE") = "B"
                dr("CURRENCYCODE") = "----"
                dr("OUTSTANDING") = "0.00"
                dr("ALLOWEXCEEDCREDITLIMIT") = "T"
                dr("ADDPDCTOCRLIMIT") = "T"
                dr("AGINGON") = "I"
                dr("STATUS") = "A"
                dr("REGISTERNO") = ds.Tables(0)(i).Item("cstCmpRegNo")
                dr("GSTNO") = ds.Tables(0)(i).Item("cstGSTNo")
                dr("REMARK") = ds.Tables(0)(i).Item("cstMemo")
                dr("CREATIONDATE") = Format(ds.Tables(0)(i).Item("cstDateCreated"), DateFormatForSQLAcc)
                dr("ROWDATA_id") = key
                _dsAC.Tables("ROW").Rows.Add(dr)
                lineno = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "")
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Customer Header")
                ' Exit For ends the whole run. Customers exported earlier stay exported, and no
                ' later customer is processed.
                Exit For
            End Try

            '''''''''''''' sdsBranch Table ''''''''''''''
            dr = _dsAC.Tables("sdsBranch").NewRow
            dr("ROW_Id") = lineno
            _dsAC.Tables("sdsBranch").Rows.Add(dr)
            ' The chain of keys continues here: ROW_Id links the new sdsBranch row, and its own id
            ' then links the address row below.
            sdsBranchId = _dsAC.Tables("sdsBranch").Compute("MAX(sdsBranch_Id)", "")

            '''''''''''''' ROWsdsBranch Table ''''''''''''''
            Try
                ' A NULL column is read as an empty string here.
                Dim addr3 As String = ds.Tables(0)(i).Item("cstAddr3").ToString
                ' A non-empty Addr3 is joined to Addr4 with a comma, so "Lot 5" and "Jalan Satu"
                ' give "Lot 5, Jalan Satu". An empty Addr3 leaves Addr4 alone.
                If (addr3 <> "") Then
                    addr3 += ", "
                End If
                addr3 += ds.Tables(0)(i).Item("cstAddr4")

                ' Unlike addr3, a separator is added here only when both neighbouring parts are
                ' non-empty.
                Dim addr4 As String = ds.Tables(0)(i).Item("cstAddr5")
                If (addr4 <> "" AndAlso ds.Tables(0)(i).Item("cstAddr6").ToString <> "") Then
                    addr4 += ", "
                End If
                addr4 += ds.Tables(0)(i).Item("cstAddr6")
                ' The check looks at the joined text so far and at the next part. Addr5 "A", Addr6 "B",
                ' Addr7 "C" give "A, B, C".
                If (addr4 <> "" AndAlso ds.Tables(0)(i).Item("cstAddr7").ToString <> "") Then
                    addr4 += ", "
                End If
                addr4 += ds.Tables(0)(i).Item("cstAddr7")

                ' Each customer gets a single branch of type "B", named BILLING, that carries all
                ' the address and contact fields.
                drCst = _dsAC.Tables("ROWsdsBranch").NewRow
                drCst("DTLKEY") = -1
                drCst("CODE") = code
                drCst("BRANCHTYPE") = "B"
                drCst("BRANCHNAME") = "BILLING"
                drCst("ADDRESS1") = ds.Tables(0)(i).Item("cstAddr1")
                drCst("ADDRESS2") = ds.Tables(0)(i).Item("cstAddr2")
                drCst("ADDRESS3") = addr3
                drCst("ADDRESS4") = addr4
                drCst("ATTENTION") = ""
                drCst("PHONE1") = ds.Tables(0)(i).Item("cstTel")
                drCst("PHONE2") = ds.Tables(0)(i).Item("cstSMS")
                drCst("FAX1") = ""
                drCst("EMAIL") = ds.Tables(0)(i).Item("cstEmail")
                drCst("sdsBranch_Id") = sdsBranchId
                _dsAC.Tables("ROWsdsBranch").Rows.Add(drCst)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Branch Details")
                Exit For
            End Try

            ' A False result shows the customer error text and stops the run. Customers exported
            ' earlier are left as they are.
            If (Not ExportSQLAccXml(_dsAC, SQLAccBizObject.ARCustomer, "", code)) Then
                MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlARCustomer"), vbOKOnly Or vbExclamation)
                Exit Sub
            End If

        Next

    End Sub


    ''' <summary>
    ''' Follows the same per-record steps as the customer routine, but reads suppliers and always
    ''' filters by the current branch, whatever the module flags are.
    ''' </summary>
    Private Sub GenSupplierForSqlAccount()
        Dim ds As New DataSet

        Dim sSql As String = ""
        sSql = "SELECT * FROM TCstSpr where cstsprActive=1 and bchid=" & gnBchid

        mdSqlComm.mdSQLFillData(sSql, ds)
        Dim dr, drCst As DataRow
        Dim code As String
        Dim key As Integer
        Dim lineno As Integer
        Dim sdsBranchId As Integer
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1

            If (_dsAC IsNot Nothing) Then
                _dsAC.Dispose()
                _dsAC = New DataSet
            End If
            If (Not ReadSQLAccXml(_dsAC, SQLAccBizObject.APSupplier)) Then
                MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlAPSupplier"), vbOKOnly Or vbExclamation)
                Exit Sub
            End If

            key = _dsAC.Tables("DATAPACKET").Compute("MAX(DATAPACKET_Id)", "")

            '''''''''''''' ROWDATA Table ''''''''''''''
            dr = _dsAC.Tables("ROWDATA").NewRow
            dr("DATAPACKET_Id") = key
            _dsAC.Tables("ROWDATA").Rows.Add(dr)
            key = _dsAC.Tables("ROWDATA").Compute("MAX(ROWDATA_Id)", "")

            '''''''''''''' Row Table ''''''''''''''
            Try
                code = ds.Tables(0)(i).Item("cstsprDebtorCode")
                dr = _dsAC.Tables("ROW").NewRow
                dr("CODE") = code
                ' Suppliers use control account "400-000". The other fixed ROW values match those
                ' for customers.
                dr("CONTROLACCOUNT") = "400-000"
                dr("COMPANYNAME") = ds.Tables(0)(i).Item("cstsprName")
                dr("COMPANYCATEGORY") = "----"
                dr("AREA") = "----"
                dr("AGENT") = "----"
                dr("CREDITTERM") = "30 Days"
                dr("CREDITLIMIT") = "30000.00"
                dr("OVERDUELIMIT") = "0.00"
                dr("STATEMENTTYPE") = "B"
                dr("CURRENCYCODE") = "----"
                dr("OUTSTANDING") = "0.00"
                dr("ALLOWEXCEEDCREDITLIMIT") = "T"
                dr("ADDPDCTOCRLIMIT") = "T"
                dr("AGINGON") = "I"
                dr("STATUS") = "A"
                dr("REGISTERNO") = ds.Tables(0)(i).Item("cstsprCmpRegNo")
                dr("GSTNO") = ds.Tables(0)(i).Item("cstsprGSTNo")
                dr("REMARK") = ""
                ' The creation date is the time of the export, because no creation date is read
                ' from the supplier row. The remark is always left empty.
                dr("CREATIONDATE") = Format(Now, DateFormatForSQLAcc)
                dr("ROWDATA_id") = key
                _dsAC.Tables("ROW").Rows.Add(dr)
                lineno = _dsAC.Tables("ROW").Compute("MAX(ROW_Id)", "")
            Catch ex As Exception
                ' This path logs under the same "Insert Customer Header" label as the customer
                ' routine.
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Customer Header")
                Exit For
            End Try

            '''''''''''''' sdsBranch Table ''''''''''''''
            dr = _dsAC.Tables("sdsBranch").NewRow
            dr("ROW_Id") = lineno
            _dsAC.Tables("sdsBranch").Rows.Add(dr)
            sdsBranchId = _dsAC.Tables("sdsBranch").Compute("MAX(sdsBranch_Id)", "")

            '''''''''''''' ROWsdsBranch Table ''''''''''''''
            Try
                ' InvAddr4 and InvAddr5 are joined as "A, B" when InvAddr4 is non-empty. InvAddr3
                ' goes across unchanged.
                Dim addr4 As String = ds.Tables(0)(i).Item("cstsprInvAddr4")
                If (addr4 <> "") Then
                    addr4 += ", "
                End If
                addr4 += ds.Tables(0)(i).Item("cstsprInvAddr5")

                drCst = _dsAC.Tables("ROWsdsBranch").NewRow
                drCst("DTLKEY") = -1
                drCst("CODE") = code
                drCst("BRANCHTYPE") = "B"
                drCst("BRANCHNAME") = "BILLING"
                drCst("ADDRESS1") = ds.Tables(0)(i).Item("cstsprInvAddr1")
                drCst("ADDRESS2") = ds.Tables(0)(i).Item("cstsprInvAddr2")
                drCst("ADDRESS3") = ds.Tables(0)(i).Item("cstsprInvAddr3")
                drCst("ADDRESS4") = addr4
                drCst("ATTENTION") = ""
                drCst("PHONE1") = ds.Tables(0)(i).Item("cstsprTel")
                drCst("PHONE2") = ""
                drCst("FAX1") = ds.Tables(0)(i).Item("cstsprFax")
                drCst("FAX2") = ""
                drCst("EMAIL") = ds.Tables(0)(i).Item("cstsprEmail")
                drCst("sdsBranch_Id") = sdsBranchId
                _dsAC.Tables("ROWsdsBranch").Rows.Add(drCst)
            Catch ex As Exception
                mdExceptionHandler.mdLogException(ex, True, True, "Insert Branch Details")
                Exit For
            End Try

            If (Not ExportSQLAccXml(_dsAC, SQLAccBizObject.APSupplier, "", code)) Then
                MsgBox(mdTools.mdGetLangString("Global", "ErrorReadSQLAccXmlAPSupplier"), vbOKOnly Or vbExclamation)
                Exit Sub
            End If

        Next

    End Sub

    ''' <summary>
    ''' Fills txtMsg with the inventory log entries between the two picked dates.
    ''' </summary>
    Private Sub GenInvMsg()
        Dim ds As New DataSet

        Dim sSql As String = ""
        ' A To date of day 3 runs up to the start of day 4. An entry
        ' stamped exactly at that midnight is not listed.
        sSql = "SELECT * FROM TInvlog where invlogTime >= " & mdDBUtil.mdSQLDateTime(dateFrom.DateTime) & " AND invlogTime < " & mdDBUtil.mdSQLDateTime(dateTo.DateTime.AddDays(1)) & " order by invlogTime"
        mdSqlComm.mdSQLFillData(sSql, ds)
        ' The box is cleared first. Each entry then adds one line of the form "time : message", in
        ' time order.
        txtMsg.Text = ""
        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
            txtMsg.Text += (Format(ds.Tables(0)(i)("invlogTime"), gszDateTimeShortFormat) & " : " & ds.Tables(0)(i)("invlogMsg") & vbCrLf)
        Next

    End Sub

    ''' <summary>
    ''' Writes _dsAC to a temporary file and asks for a destination. The temporary file is then
    ''' copied line by line into the destination, with the wrapper element dropped and some element
    ''' names changed along the way.
    ''' </summary>
    Private Sub ExportToAutoCountXML()
        Dim tmpFile As String = clsCommon.GetTmpFolder() & "~tmp.xml"
        _dsAC.WriteXml(tmpFile)

        Dim FileName As String = ""

        ' Create a new SaveFileDialog control
        Dim SaveFileDialog As New SaveFileDialog()

        ' Set the Filter property.
        SaveFileDialog.DefaultExt = "*.xml"
        SaveFileDialog.Filter = "XML File|*.xml"

        ' Set the InitialDirectory property.
        SaveFileDialog.InitialDirectory = clsCommon.GetTmpFolder()
        SaveFileDialog.FileName = "AutoCount.xml"
        ' Call ShowDialog to show the dialog.
        Dim userClickedOK As DialogResult = SaveFileDialog.ShowDialog()

        ' Cancel leaves before the destination file is opened, so nothing is written there.
        If (userClickedOK = DialogResult.Cancel) Then
            Exit Sub
        Else
            FileName = SaveFileDialog.FileName

        End If


        Dim textLine As String = ""
        ' Passing False opens the chosen file for overwriting, so an existing file of that name is
        ' replaced.
        Dim xmlFile As New StreamWriter(FileName, False)
        Using reader As StreamReader = New StreamReader(tmpFile)
            Do
                textLine = reader.ReadLine()
                If (textLine Is Nothing) Then
                    Exit Do
                End If

                ' Any line that contains the wrapper's opening or closing tag is skipped whole.
                ' The content between those tags is still copied.
                If (textLine.Contains("<zAutoCountz>")) Then
                    GoTo lblContinue
                End If
                If (textLine.Contains("</zAutoCountz>")) Then
                    GoTo lblContinue
                End If

                ' Replace changes every match on the line, so an opening and a closing tag on the
                ' same line are both renamed. No search name is contained in another, so these
                ' three renames can run in any order.
                If (textLine.Contains("ARPaymentDetail")) Then
                    textLine = textLine.Replace("ARPaymentDetail", "Detail")
                End If
                If (textLine.Contains("CashBookDetail")) Then
                    textLine = textLine.Replace("CashBookDetail", "Detail")
                End If
                If (textLine.Contains("CashBookPaymentDetailInfo")) Then
                    textLine = textLine.Replace("CashBookPaymentDetailInfo", "PaymentDetail")
                End If

                xmlFile.WriteLine(textLine)

lblContinue:
            Loop
        End Using
        xmlFile.Close()
        xmlFile.Dispose()
        ' The temporary file is deleted only after the copy has finished.
        System.IO.File.Delete(tmpFile)

    End Sub


    ''' <summary>
    ''' Loads the embedded XML template for the business object into ds and empties every data table
    ''' below DATAPACKET. ReadXml infers the nested tables together with their _Id columns and
    ''' relations, which is what the callers' MAX(…_Id) lookups depend on. ARCreditNote and
    ''' APCreditNote share one template.
    ''' </summary>
    Private Function ReadSQLAccXml(ByRef ds As DataSet, ByVal BizObject As SQLAccBizObject) As Boolean
        Dim bRet As Boolean = False

        Dim insXml As StringReader
        Dim xmlDir As String = ""

        Select Case BizObject
            Case SQLAccBizObject.ARInvoice
                insXml = New StringReader(My.Resources.ARInvoiceFormat)
            Case SQLAccBizObject.ARPayment
                insXml = New StringReader(My.Resources.ARPaymentFormat)
            Case SQLAccBizObject.ARCustomer
                insXml = New StringReader(My.Resources.ARCustomerFormat)
            Case SQLAccBizObject.APSupplier
                insXml = New StringReader(My.Resources.APSupplierFormat)
            Case SQLAccBizObject.APInvoice
                insXml = New StringReader(My.Resources.APInvoiceFormat)
            Case SQLAccBizObject.ARCreditNote, SQLAccBizObject.APCreditNote
                insXml = New StringReader(My.Resources.APCreditNoteFormat)
            Case SQLAccBizObject.ARRefund
                insXml = New StringReader(My.Resources.ARRefundFormat)
        End Select
        ds.ReadXml(insXml)

        ' Child tables are cleared before their parents: clearing a parent that still has child
        ' rows under an enforced foreign-key constraint throws.
        If (ds.Tables.Contains("ROWsdsDocDetail")) Then ds.Tables("ROWsdsDocDetail").Clear()
        If (ds.Tables.Contains("sdsDocDetail")) Then ds.Tables("sdsDocDetail").Clear()
        If (ds.Tables.Contains("ROWsdsKnockOff")) Then ds.Tables("ROWsdsKnockOff").Clear()
        If (ds.Tables.Contains("sdsKnockOff")) Then ds.Tables("sdsKnockOff").Clear()

        If (ds.Tables.Contains("ROWsdsBranch")) Then ds.Tables("ROWsdsBranch").Clear()
        If (ds.Tables.Contains("sdsBranch")) Then ds.Tables("sdsBranch").Clear()
        If (ds.Tables.Contains("sdsCreditControl")) Then ds.Tables("sdsCreditControl").Clear()
        If (ds.Tables.Contains("ROW")) Then ds.Tables("ROW").Clear()
        If (ds.Tables.Contains("ROWDATA")) Then ds.Tables("ROWDATA").Clear()
        ' The result is True whenever this point is reached. A failure while reading the template
        ' surfaces as an exception, not as False.
        bRet = True
        Return bRet

    End Function

End Class
