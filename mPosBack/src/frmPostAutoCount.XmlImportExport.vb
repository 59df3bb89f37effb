' Moves records between this program and an external accounting package through XML files. On
' export, a DataSet is written to a fixed temp file in the work folder. Placeholder element names
' are then rewritten into a file in the shared SQL work folder, named by document type, document
' number and debtor code. On import, the work folder is emptied, a chosen zip is extracted into it
' with PKZIPC.exe, METADATA blocks are stripped from each XML file, and the data is loaded into a
' DataSet. That DataSet goes to SaveCustomer or SaveSupplier. Export and import use the same temp
' file name and work folder, so they must not run at the same time.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True whenever it runs to the end; any file or XML error is thrown to the caller
    ''' rather than returned as False. The DataSet is only read here.
    ''' </summary>
    Private Function ExportSQLAccXml(ByRef ds As DataSet, ByVal BizObject As SQLAccBizObject, _
                                     ByVal szDocNo As String, ByVal szDebtorCode As String) As Boolean

        Dim bRet As Boolean = False

        Dim szFilePath As String = ""
        ' Same temp path as ImportSQLAccXml uses, so a concurrent export or import would overwrite
        ' it.
        Dim szFile As String = clsCommon.GetWorkFolder() & "\~TmpSQLAcc.xml"
        ds.WriteXml(szFile)
        ' Builds the output name from the document type prefix, for example ARInvoice with doc
        ' "IV-0001" and debtor "300-A001" gives "AR_IV.IV-0001.300-A001.xml". Customer and
        ' supplier files carry only the code. A value outside these cases leaves the path empty,
        ' and the StreamWriter constructor then throws.
        Select Case BizObject
            Case SQLAccBizObject.ARInvoice
                szFilePath = _szSQLWorkFolder & "\AR_IV." & szDocNo & "." & szDebtorCode & ".xml"
            Case SQLAccBizObject.ARPayment
                szFilePath = _szSQLWorkFolder & "\AR_PM." & szDocNo & "." & szDebtorCode & ".xml"
            Case SQLAccBizObject.ARCustomer
                szFilePath = _szSQLWorkFolder & "\AR_Customer." & szDebtorCode & ".xml"
            Case SQLAccBizObject.APSupplier
                szFilePath = _szSQLWorkFolder & "\AP_Supplier." & szDebtorCode & ".xml"
            Case SQLAccBizObject.APInvoice
                szFilePath = _szSQLWorkFolder & "\AP_PI." & szDocNo & "." & szDebtorCode & ".xml"
            Case SQLAccBizObject.APCreditNote
                szFilePath = _szSQLWorkFolder & "\AP_SC." & szDocNo & "." & szDebtorCode & ".xml"
            Case SQLAccBizObject.ARCreditNote
                szFilePath = _szSQLWorkFolder & "\AR_CN." & szDocNo & "." & szDebtorCode & ".xml"
            Case SQLAccBizObject.ARRefund
                szFilePath = _szSQLWorkFolder & "\AR_CF." & szDocNo & "." & szDebtorCode & ".xml"
        End Select

        Dim szLine As String = ""
        ' False means an existing file of the same name is overwritten, not appended to.
        Dim swFile As New System.IO.StreamWriter(szFilePath, False)

        Using srExportFile As StreamReader = New StreamReader(szFile)
            While True
                szLine = srExportFile.ReadLine

                If szLine Is Nothing Then
                    Exit While
                End If

                ' Any line holding an empty PARAMS element is dropped entirely from the output.
                If szLine.Contains("<PARAMS />") Then
                    Continue While
                End If

                ' Each replace covers every occurrence on the line, and the four markers do not
                ' contain one another, so the order of these checks does not change the result.
                If szLine.Contains("xxxFIELDSxxx") Then
                    szLine = szLine.Replace("xxxFIELDSxxx", "FIELDS")
                End If

                If szLine.Contains("zzzFIELDzzz") Then
                    szLine = szLine.Replace("zzzFIELDzzz", "FIELD")
                End If

                If szLine.Contains("zzxxFIELDSxxzz") Then
                    szLine = szLine.Replace("zzxxFIELDSxxzz", "FIELDS")
                End If

                If szLine.Contains("xxzzFIELDzzxx") Then
                    szLine = szLine.Replace("xxzzFIELDzzxx", "FIELD")
                End If

                swFile.WriteLine(szLine)

            End While
        End Using

        ' Closing flushes the output before the method reports success.
        swFile.Close()
        swFile.Dispose()

        ' The reader was disposed by the Using block above, which releases the temp file so it can
        ' be deleted.
        File.Delete(szFile)

        bRet = True

        Return bRet

    End Function

    ''' <summary>
    ''' Only "SR" is remapped: a zero percent gives "SR-S" and any other percent gives "SR-0". Any
    ''' other code, for example ("ZR", 6), comes back unchanged. The match is case-sensitive.
    ''' </summary>
    Private Function GetAutoCountGSTCode(ByVal szCode As String, ByVal decGSTPercent As Decimal) As String
        Select Case szCode
            Case "SR"
                If decGSTPercent = Decimal.Zero Then
                    GetAutoCountGSTCode = "SR-S"
                Else
                    GetAutoCountGSTCode = "SR-0"
                End If
            Case Else
                GetAutoCountGSTCode = szCode
        End Select
    End Function

    Private Sub btSetting_Click(sender As Object, e As EventArgs) Handles btSetting.Click
        Dim dlg As New dlgPostAccSetting
        dlg.Text = "Export To Account Setting"
        ' Shown modally with this form as owner; nothing is read back from the dialog here.
        dlg.ShowDialog(Me)
    End Sub

    Private Sub btImport_Click(sender As Object, e As EventArgs) Handles btImport.Click
        Dim fdlg As New OpenFileDialog
        fdlg.DefaultExt = "*.zip"
        fdlg.Filter = "ZIP File|*.zip"
        fdlg.InitialDirectory = clsCommon.GetTmpFolder()
        fdlg.FileName = "Export.zip"
        If (fdlg.ShowDialog = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If

        ' The whole work folder is removed recursively so that only files from the chosen zip are
        ' processed; anything left there from an earlier export is lost.
        If (Directory.Exists(_szSQLWorkFolder)) Then
            Directory.Delete(_szSQLWorkFolder, True)
        End If

        Directory.CreateDirectory(_szSQLWorkFolder)
        ' Extraction uses the work folder as PKZIPC's working directory, so the archive contents
        ' land there.
        If Not ZipAndUnzipFile(_szSQLWorkFolder, fdlg.FileName, False) Then
            Exit Sub
        End If

        Dim szErrMsg As String = ""

        ' Only top-level .xml files are picked up; subfolders created by the zip are not searched.
        Dim syncfile() As String = Directory.GetFiles(_szSQLWorkFolder, "*.xml")

        For i As Integer = 0 To syncfile.Length - 1
            Dim ds As New DataSet
            Dim szMsg As String = ""
            ' A file that fails to load is skipped; ImportSQLAccXml has already shown its error.
            If Not ImportSQLAccXml(ds, syncfile(i)) Then
                Continue For
            End If
            ' The match is a substring test on the full path. Files matching neither name are
            ' parsed but otherwise ignored.
            If syncfile(i).Contains("AR_Customer") Then

                SaveCustomer(ds, szMsg)
                ' A line is appended for every customer or supplier file, even when szMsg is
                ' empty, so the summary box appears once any such file was handled.
                szErrMsg += szMsg & vbNewLine
            ElseIf syncfile(i).Contains("AP_Supplier") Then
                SaveSupplier(ds, szMsg)
                szErrMsg += szMsg & vbNewLine
            End If
        Next

        If szErrMsg <> "" Then
            MsgBox(szErrMsg, MsgBoxStyle.Information)
        End If

    End Sub


    ''' <summary>
    ''' Returns False only when the file cannot be loaded as XML. A failure in ReadXml is thrown to
    ''' the caller instead.
    ''' </summary>
    Private Function ImportSQLAccXml(ByRef ds As DataSet, ByVal szPath As String) As Boolean

        Dim bRet As Boolean = False
        Dim szLine As String = ""
        Dim bMetaDataStart As Boolean = False

        Dim szAcXml As String = clsCommon.GetWorkFolder() & "\~TmpSQLAcc.xml"


        Dim sgmlDoc As New System.Xml.XmlDocument
        Try
            ' Loading confirms the file is well-formed XML. Saving it back over the original gives
            ' the line-based filter below a re-serialized layout to work on.
            sgmlDoc.Load(szPath)
            sgmlDoc.Save(szAcXml)
            IO.File.Copy(szAcXml, szPath, True)
            IO.File.Delete(szAcXml)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Function
        End Try

        Dim swFile As New StreamWriter(szAcXml, False)

        Using srExportFile As StreamReader = New StreamReader(szPath)
            While True
                szLine = srExportFile.ReadLine

                If szLine Is Nothing Then
                    Exit While
                End If


                ' From the line holding the opening tag through the line holding the closing tag,
                ' nothing is written. If both tags are on one line, that single line is dropped.
                ' If no closing tag follows, the rest of the file is dropped.
                If szLine.Contains("<METADATA>") Then
                    bMetaDataStart = True
                End If

                If bMetaDataStart Then

                    If szLine.Contains("</METADATA>") Then
                        bMetaDataStart = False
                    End If

                Else

                    swFile.WriteLine(szLine)

                End If

            End While
        End Using


        swFile.Close()
        swFile.Dispose()

        ' ReadXml infers tables such as ROW and ROWsdsBranch from the filtered XML into the
        ' caller's DataSet.
        ds.ReadXml(szAcXml)
        ' A failed delete is ignored; the next call overwrites the temp file anyway, since its
        ' writer does not append.
        Try
            IO.File.Delete(szAcXml)
        Catch ex As Exception

        End Try

        bRet = True

        Return bRet
    End Function

    ''' <summary>
    ''' Returns False only when PKZIPC.exe is missing or the process cannot be started. PKZIPC's
    ''' exit code is not checked, so a failed add or extract still returns True.
    ''' </summary>
    Private Function ZipAndUnzipFile(ByVal szSavePath As String, ByVal szCommandLine As String, ByVal bIsCompress As Boolean) As Boolean

        Dim bRet As Boolean = False

        Dim szPkzipFilePath As String = ""
        szPkzipFilePath = Application.StartupPath & "\PKZIPC.exe"

        If Not File.Exists(szPkzipFilePath) Then
            MsgBox(mdGetLangString("Global", "PKZIPCexeNotFound", "") & szPkzipFilePath & "'", MsgBoxStyle.Critical)
            Exit Function
        End If

        Dim processStartInfo As New ProcessStartInfo
        Dim szFileName As String = ""

        If bIsCompress Then
            Try
                ' An existing archive is removed first so the add starts a fresh zip; a failed
                ' delete is ignored.
                If File.Exists(szSavePath) Then
                    File.Delete(szSavePath)
                End If
            Catch ex As Exception

            End Try

            Try

                processStartInfo.UseShellExecute = False
                processStartInfo.WorkingDirectory = Application.StartupPath
                processStartInfo.FileName = szPkzipFilePath
                processStartInfo.Arguments = " -add " & szSavePath & " " & szCommandLine

                processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                processStartInfo.CreateNoWindow = True
                ' WaitForExit blocks the calling UI thread until PKZIPC finishes.
                Using pcs As Process = Process.Start(processStartInfo)
                    pcs.WaitForExit()
                End Using
            Catch ex As Exception
                mdLogException(ex, True, True, " Error Zip Xml File: ")
                Exit Function
            End Try

        Else

            If (Not Directory.Exists(szSavePath)) Then
                Directory.CreateDirectory(_szSQLWorkFolder)
            End If

            Try

                processStartInfo.UseShellExecute = False
                processStartInfo.WorkingDirectory = szSavePath
                processStartInfo.FileName = szPkzipFilePath
                ' The archive path is quoted, and files are extracted into the working directory
                ' set above.
                processStartInfo.Arguments = " -extract """ & szCommandLine & """"

                processStartInfo.WindowStyle = ProcessWindowStyle.Hidden
                processStartInfo.CreateNoWindow = True
                Using pcs As Process = Process.Start(processStartInfo)
                    pcs.WaitForExit()
                End Using
            Catch ex As Exception
                mdLogException(ex, True, True, " Error Unzip Xml File: ")
                Exit Function
            End Try

        End If


        bRet = True

        Return bRet

    End Function

    ''' <summary>
    ''' Builds one T-SQL batch from the first ROW record and the first ROWsdsBranch record, then
    ''' runs it. If the batch returns an Integer cstid, it sets a "Record Added" message and returns
    ''' True. Any other result, such as the duplicate-code text, is passed back in szMsg and False
    ''' is returned.
    ''' </summary>
    Private Function SaveCustomer(ds As DataSet, ByRef szMsg As String) As Boolean

        Dim bRet As Boolean = False
        Dim szCommand As String = ""
        Dim newcstid As Object

        Dim szCstField As String = ""
        Dim szCstValue As String = ""
        Dim szCstInstTemp As String = ""

        ' Paired with mdWait(False) before the return.
        mdWait(True)

        szCommand += " declare @dbid int " & vbNewLine
        szCommand += " declare @cstid int " & vbNewLine
        szCommand += " declare @Count int " & vbNewLine
        szCommand += " declare @docUserNameid int " & vbNewLine
        szCommand += " declare @docPrefixDebtor nvarchar(10) " & vbNewLine
        szCommand += " declare @DebtorCode nvarchar(20) " & vbNewLine

        ' If the debtor code already exists in TCst in any branch, the batch returns a message
        ' string and stops before the transaction begins, so nothing is inserted.
        szCommand += " select @Count=(Select count(*) From TCst Where cstDebtorCode='" & mdSQLMkStr(ds.Tables("ROW")(0)("CODE")) & "') " & vbNewLine
        szCommand += " if @Count>0 BEGIN select N'" & mdSQLMkStr(ds.Tables("ROW")(0)("CODE") & mdGetLangString("Global", "DebtorCodeAlreadyExist", "")) & "' RETURN END " & vbNewLine
        ' The new id is the highest cstid in the current branch plus one: a maximum of 41 gives
        ' 42, and an empty branch gives 1.
        szCommand += " select @cstid=(ISNULL((Select max(cstid) From TCst where bchid=" & gnBchid & "),0)) " & vbNewLine

        szCommand += " select @cstid=@cstid + 1 " & vbNewLine

        szCommand += " begin transaction " & vbNewLine

        ' Each call appends a column and value to the running field and value lists. Raw SQL
        ' expressions (null, @cstid, GetDate()) are added with the final flag True, and plain
        ' values with False.
        mdDBInstString(szCstField, szCstValue, "cstDispName", Trim(ds.Tables("ROW")(0)("COMPANYNAME")), szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstName", Trim(ds.Tables("ROW")(0)("COMPANYNAME")), szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstDebtorCode", Trim(ds.Tables("ROW")(0)("CODE")), szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstActive", 1, szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstIC", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstMale", 1, szCstInstTemp, False)

        ' The ROWsdsBranch table itself must exist. Only missing columns are tolerated, in which
        ' case an empty string is stored instead.
        If ds.Tables("ROWsdsBranch").Columns.Contains("FAX1") Then
            mdDBInstString(szCstField, szCstValue, "cstSMS", Trim(ds.Tables("ROWsdsBranch")(0)("FAX1")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstSMS", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("PHONE1") Then
            mdDBInstString(szCstField, szCstValue, "cstTel", Trim(ds.Tables("ROWsdsBranch")(0)("PHONE1")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstTel", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS1") Then
            mdDBInstString(szCstField, szCstValue, "cstAddr1", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS1")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstAddr1", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS2") Then
            mdDBInstString(szCstField, szCstValue, "cstAddr2", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS2")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstAddr2", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS3") Then
            mdDBInstString(szCstField, szCstValue, "cstAddr3", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS3")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstAddr3", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS4") Then
            mdDBInstString(szCstField, szCstValue, "cstAddr4", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS4")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstAddr4", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROWsdsBranch").Columns.Contains("EMAIL") Then
            mdDBInstString(szCstField, szCstValue, "cstEmail", Trim(ds.Tables("ROWsdsBranch")(0)("EMAIL")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstEmail", "", szCstInstTemp, False)
        End If

        mdDBInstString(szCstField, szCstValue, "cstAddr5", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstAddr6", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstAddr7", "", szCstInstTemp, False)

        mdDBInstString(szCstField, szCstValue, "cstCitizen", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstRace", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstPriceGroup", 0, szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstRfidSerial", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstBirthday", "null", szCstInstTemp, True)
        mdDBInstString(szCstField, szCstValue, "cstCardNum", "", szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstid", "@cstid", szCstInstTemp, True)
        mdDBInstString(szCstField, szCstValue, "cstCreatedUser", glUsrName, szCstInstTemp, False)
        mdDBInstString(szCstField, szCstValue, "cstDateCreated", "GetDate()", szCstInstTemp, True)
        mdDBInstString(szCstField, szCstValue, "cstLastModifiedDate", "GetDate()", szCstInstTemp, True)
        mdDBInstString(szCstField, szCstValue, "cstLastModifiedUser", glUsrName, szCstInstTemp, False)

        If ds.Tables("ROW").Columns.Contains("REMARK") Then
            mdDBInstString(szCstField, szCstValue, "cstMemo", Trim(ds.Tables("ROW")(0)("REMARK")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstMemo", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROW").Columns.Contains("REGISTERNO") Then
            mdDBInstString(szCstField, szCstValue, "cstCmpRegNo", Trim(ds.Tables("ROW")(0)("REGISTERNO")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstCmpRegNo", "", szCstInstTemp, False)
        End If

        If ds.Tables("ROW").Columns.Contains("GSTNO") Then
            mdDBInstString(szCstField, szCstValue, "cstGSTNo", Trim(ds.Tables("ROW")(0)("GSTNO")), szCstInstTemp, False)
        Else
            mdDBInstString(szCstField, szCstValue, "cstGSTNo", "", szCstInstTemp, False)
        End If

        ' In centralized-customer mode at branch 9999, the same customer and @cstid are inserted
        ' once for each branch row in _dtGrpEdit. The lists are copied on each pass so that only
        ' one bchid column is added per insert.
        If (gnBchid = 9999 AndAlso (gModuleType And enumModuleType.CustomerCentralized) <> 0) Then

            For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                Dim szCstFieldTmp As String = szCstField
                Dim szCstValueTmp As String = szCstValue
                mdDBInstString(szCstFieldTmp, szCstValueTmp, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                mdSQLTransInsert(szCommand, "TCst", szCstFieldTmp, szCstValueTmp)
            Next
            mdDBUpdateChangeTable(szCommand, "TCst", "")
        Else
            ' Otherwise a single row is inserted for the current branch.
            mdDBInstString(szCstField, szCstValue, "bchid", gnBchid, szCstInstTemp, False)
            mdSQLTransInsert(szCommand, "TCst", szCstField, szCstValue)
        End If

        szCommand += " COMMIT TRANSACTION " & vbNewLine
        ' The new id is returned as the batch result, which the Integer check below uses to tell
        ' success from the duplicate message.
        szCommand += " Select @cstid " & vbNewLine

        newcstid = mdSQLTransEndRet(szCommand)
        If TypeOf (newcstid) Is Integer Then
            szMsg = ds.Tables("ROW")(0)("COMPANYNAME") & " \ " & ds.Tables("ROW")(0)("CODE") & " - Record Added"
            bRet = True
        Else
            szMsg = newcstid
        End If

        mdWait(False)

        Return bRet

    End Function


End Class
