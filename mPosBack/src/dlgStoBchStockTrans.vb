''' <summary>
''' Dialog for entering, viewing, voiding and printing stock transfers between branches, as either a
''' receive or an issue. All line items live in one in-memory table that is bound to the grid.
''' Loading sets up the lists and grid columns, then fills the lines from an existing document, a
''' stock-adjustment query, a saved XML template or nothing, and finally sets the controls for new,
''' existing or voided mode. Each step reads state that the step before it sets. Save and Void each
''' send one T-SQL batch that numbers the document, writes its rows and stock movements in a
''' transaction, and returns the new number for printing.
''' </summary>
Public Class dlgStoBchStockTrans
    ''' <summary>
    ''' Line items for the document. InitListItem defines the columns, the grid shows them through a
    ''' DataView, and Save, Void, CheckBalQty, CalTotal and the template writer all read this table.
    ''' Rows removed in the grid stay here as Deleted until AcceptChanges drops them.
    ''' </summary>
    Private _dtList As New DataTable
    ''' <summary>
    ''' True when the loaded document already carries a void reference; InitForm then makes
    ''' everything read-only and hides both void buttons.
    ''' </summary>
    Private _bVoid As Boolean = False
    ''' <summary>
    ''' Set by DispDetail for receive documents whose number prefix differs from the branch-receive
    ''' prefix stored in TCommon; InitForm then hides both void buttons.
    ''' </summary>
    Private _bIsHqSyncData As Boolean = False
    ''' <summary>
    ''' Number of the document being shown; empty means a new document. Save and Void replace it
    ''' with the number the database returns, and PrintInvoice, InitForm, btSaveTemp and the branch
    ''' popup all branch on it.
    ''' </summary>
    Public _stoisshdrRefDocNo As String = ""
    ''' <summary>
    ''' Branch id under which the shown document is stored; used with the document number to query
    ''' lines and print data, and compared with the current branch to hide void and print.
    ''' </summary>
    Public _nRefBchid As Integer = 0
    ''' <summary>
    ''' Receive or issue, as chosen by the caller for a new document; DispDetail overwrites it from
    ''' the stored document type when an existing document is opened.
    ''' </summary>
    Public _bRcv As Boolean = False
    ''' <summary>
    ''' When the caller sets this for a new document, DispDetail fills the lines through
    ''' InitStockAdj instead of leaving the list empty.
    ''' </summary>
    Public _bStockAdj As Boolean = False
    ''' <summary>
    ''' Set at load from the UOM bit of the module flags; only then does a double-click on the unit
    ''' column open the unit selector.
    ''' </summary>
    Private _bUseUOM As Boolean = False

    ''' <summary>
    ''' Full path of the template XML file, not a folder: the temp folder plus a receive or issue
    ''' file name, so the two modes keep separate templates.
    ''' </summary>
    Private _szTempFolder As String = "" '10/4/2013
    ''' <summary>
    ''' True when the user agreed at load to restore the template; OK and Save &amp; Print then
    ''' delete the file after a successful save.
    ''' </summary>
    Private _bLoadXml As Boolean = False '10/4/2013
    ''' <summary>
    ''' Commission level read from TUser at load, only under the key code; a value of 1 keeps the
    ''' document date editable in new mode.
    ''' </summary>
    Private _nAxisUsrLvl As Integer = 0 '29/9/2013
    ''' <summary>
    ''' Grid row index plus one of the last quantity or unit-cost cell being edited, so 0 means
    ''' nothing pending while row 0 can still be recorded.
    ''' </summary>
    Private _nLVDirtyRow As Integer = 0 '6/7/2016

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed Save leaves the dialog open with its lines intact so the user can correct them
        ' and retry.
        If Save() = False Then
            Exit Sub
        End If
        ' The template is deleted only when it was restored in this session; a template that was
        ' saved but never restored stays on disk for the next new document.
        If _bLoadXml = True Then
            If System.IO.File.Exists(_szTempFolder) = True Then
                System.IO.File.Delete(_szTempFolder)
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Setting DialogResult on a modal form starts closing it, which runs the confirmation in
        ' FormClosing below.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub dlgStoBchStockTrans_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a cancelled close asks for confirmation, and answering No sets e.Cancel so the form
        ' stays open with its data. The OK, print and void paths set DialogResult to OK first, so
        ' they close without asking.
        If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the current header fields and lines to the mode's template file so that an unfinished
    ''' new document can be resumed later.
    ''' </summary>
    Private Sub btSaveTemp_Click(sender As Object, e As EventArgs) Handles btSaveTemp.Click
        'Skip auto save on  Repeat receive/issue
        If _stoisshdrRefDocNo <> "" Then
            Exit Sub
        End If
        ' Table names and header column names must match exactly what LoadXmlTemplete looks up
        ' when it restores the file.
        Dim ds As New DataSet("TStoIss")
        Dim drHdr As DataRow
        Try
            ' AcceptChanges drops rows deleted in the grid, so the copy below holds only live
            ' lines.
            _dtList.AcceptChanges()
            ds.Tables.Add("TStoIssHdr")
            ' Copying leaves the dialog's own table untouched; the copy is renamed so that it
            ' reads back as TStoIssDtl.
            ds.Tables.Add(_dtList.Copy)
            ds.Tables(1).TableName = "TStoIssDtl"

            'Header
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrDocDate", Type.GetType("System.DateTime"))
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrRefNo", Type.GetType("System.String"))
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrBchid", Type.GetType("System.Int32"))
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrMemo", Type.GetType("System.String"))
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrRetunType", Type.GetType("System.Int32"))
            ds.Tables("TStoIssHdr").Columns.Add("stoisshdrRefInvNo", Type.GetType("System.String"))
            drHdr = ds.Tables("TStoIssHdr").NewRow
            drHdr("stoisshdrDocDate") = dateDocDate.DateTime
            drHdr("stoisshdrRefNo") = txtRefNo.Text.Trim
            ' The branch is written only once one has been chosen; an unset branch stays DBNull,
            ' which WriteXml leaves out of the file.
            If sluBch.EditValue Is Nothing = False Then
                drHdr("stoisshdrBchid") = sluBch.EditValue
            End If
            drHdr("stoisshdrMemo") = txtMemo.Text.Trim
            ' The return type is saved as a list index, so it restores correctly only against the
            ' list order that Load builds.
            drHdr("stoisshdrRetunType") = cbReturnType.SelectedIndex
            drHdr("stoisshdrRefInvNo") = txtRefInvNo.Text.Trim
            ds.Tables("TStoIssHdr").Rows.Add(drHdr)


            ' A failure to delete the old file is ignored; WriteXml then targets the same path,
            ' and any error it raises reaches the outer handler.
            Try
                If System.IO.File.Exists(_szTempFolder) = True Then
                    System.IO.File.Delete(_szTempFolder)
                End If
            Catch ex As Exception
            End Try
            ds.WriteXml(_szTempFolder)
            ' Reached only after the write succeeded; any failure above is logged and shown to the
            ' user instead.
            MsgBox(mdTools.mdGetLangString("Global", "SaveTempleteSuccessful", ""), vbInformation)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Error on Branches Stock Transfer - Save Templete ")
        End Try
    End Sub
    ''' <summary>
    ''' Runs once when the dialog opens. It sets the UOM flag, loads the branch and return-type
    ''' lists, picks the template path, asks about restoring, then runs the four setup steps in a
    ''' fixed order.
    ''' </summary>
    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgStoBchStockTrans))
        ' UOM editing depends on one bit of the module type, tested with a bitwise And.
        If (mdConst.gModuleType And mdConst.enumModuleType.UOM) <> 0 Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If
        Dim ds As New DataSet
        Dim szSQL As String
        Dim szReturnTypeArray() As String
        Dim i As Integer
        ' The branch list comes from the active branch rows of TBchInfo owned by the current
        ' branch id. For branch 9999 every such row is listed; for any other branch its own entry
        ' is left out. Save still refuses the current branch as a target.
        If mdConst.gnBchid = 9999 Then
            szSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where bchid=" & mdConst.gnBchid & " and bchinfoIsBranch=1 and bchinfoActive=1 ; " & ControlChars.NewLine
        Else
            szSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where bchid=" & mdConst.gnBchid & " and bchinfoIsBranch=1 and bchinfoActive=1 and bchinfoid<>" & mdConst.gnBchid & "; " & ControlChars.NewLine
        End If
        ' Under the key code, a second result set with the user's commission level is appended and
        ' becomes Tables(1). Under any other key code Tables(1) does not exist, so the read below
        ' is guarded by the same test.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            szSQL += " SELECT usrCommLevel FROM TUser where usrid=" & mdConst.glUsrid & "; " & ControlChars.NewLine
        End If
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' ValueMember is bchinfoid, so sluBch.EditValue holds a branch id, which Save compares
        ' with gnBchid and 9999.
        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoName"
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

        If clsKeyCode.GetKeyCode = "pKhG54" Then
            _nAxisUsrLvl = mdVal(ds.Tables(1)(0)(0))
        End If
        ' Two return-type lists exist, and a stored return type is an index into whichever list is
        ' loaded. For example, index 2 is "Damage Lens" in the four-item list but "Damage" in the
        ' six-item one.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
            szReturnTypeArray = {
                                    "Non", "Good Return", "Damage Lens", "Damage Frames"
                                }
        Else
            szReturnTypeArray = {
                                    "Non", "Good Return", "Damage", "Bad Quality", "Inter-branch Transfer", "Goods Transfer"
                                }
        End If
        For i = 0 To szReturnTypeArray.Length - 1
            cbReturnType.Items.Add(szReturnTypeArray(i))
        Next
        ' Starting at index 0 ("Non") means a new issue saves return type 0 unless the user picks
        ' another.
        cbReturnType.SelectedIndex = 0
        CtrlItemScan1.SetFormType = ctrlItemScan.enumFormType.BranchesStockTransfer '26/6/2013

        ' The fixed day/month/year display format and edit mask make date entry independent of the
        ' machine's regional format.
        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"


        ' The path follows the caller's receive flag at load. DispDetail changes _bRcv only for
        ' existing documents, which never use the template.
        If _bRcv = True Then
            _szTempFolder = clsCommon.GetTmpFolder & "ReceiveBchStoTransfer.xml"
        Else
            _szTempFolder = clsCommon.GetTmpFolder & "IssueBchStoTransfer.xml"
        End If
        ' The restore prompt appears only for new documents and only when a template file exists;
        ' answering No leaves the file in place.
        If _stoisshdrRefDocNo = "" Then
            If System.IO.File.Exists(_szTempFolder) = True AndAlso MsgBox(mdTools.mdGetLangString("Global", "LoadSavedDataFromTemplete", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                _bLoadXml = True
            End If
        End If
        ' Order matters: the grid style and the table columns must exist before DispDetail adds or
        ' merges rows, and InitForm reads _bRcv, _bVoid and _bIsHqSyncData, which DispDetail sets.
        InitListStyle()
        InitListItem()
        DispDetail()
        InitForm()
    End Sub
    ''' <summary>
    ''' Fills the list with every item whose summed stock is negative, costed at moving average.
    ''' Returns False after a message or log entry when the connection fails, a query fails or no
    ''' item qualifies; DispDetail then closes the dialog with OK.
    ''' </summary>
    Private Function InitStockAdj() As Boolean
        InitStockAdj = False
        Dim ds As New DataSet 'For 1. Find BchID with stock, 2. Find stoitmid with stock 
        Dim dtAcc As New DataTable 'For find MvAvg
        Dim szSQL As String = ""
        Dim szConn As String = ""
        Dim szAccSQL As String = ""
        Dim szStoItmId As String = ""


        'Get Positive of stock issue and stock balance
        szSQL = <a><![CDATA[
 Select * from TCompany;
 Select -SUM(StoTransQty) as Qty, stoitmid, ktnid, bchid From TStoTrans Group by stoitmid, ktnid, bchid HAVING SUM(StoTransQty) < 0 order by stoitmid;
        ]]></a>.Value

        ' Server, instance and database come from the local machine registry, as for the rest of the
        ' program.
        szConn = mdConst.mdGetSQLConnectString()
        ' The second result set groups TStoTrans by stoitmid, ktnid and bchid and keeps groups
        ' whose sum is below zero, negated so Qty is positive. For example, movements of +5 and −8
        ' sum to −3, giving Qty 3.
        Using cm As New clsSQLConn(szConn)
            ' The connection is checked before querying; if it is down, the connection message is
            ' shown and nothing is added to the list.
            If cm.IsConnOK(True) = True Then
                Try
                    cm.FillData(szSQL, ds, Nothing)
                Catch ex As Exception
                    mdExceptionHandler.mdLogException(ex, False, False, "InitStockAdj SQL: " & szSQL)
                    Exit Function
                End Try
            Else
                MsgBox(mdTools.mdGetLangString("Global", "InternetConnectionError", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End Using

        ' An empty Tables(1) means no item is below zero in any group, so there is nothing to
        ' adjust.
        If ds.Tables(1).Rows.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "NoItemToAdjust", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        'Get Mv Avg
        szAccSQL = ""
        szStoItmId = ""
        dtAcc = New DataTable
        ' The ids are joined into a comma list for an IN clause, for example 4, 9, 4 becomes
        ' "4,9,4". An item can repeat when it is negative under several ktnid or bchid groups,
        ' which IN tolerates.
        For i As Integer = 0 To ds.Tables(1).Rows.Count - 1
            If szStoItmId <> "" Then
                szStoItmId &= ","
            End If
            szStoItmId &= ds.Tables(1).Rows(i)("stoitmid").ToString
        Next
        ' Costs are read from the account view rows of branch 9999 only.
        szAccSQL = " SELECT * FROM VStoItmAcc WHERE stoitmid IN (" & szStoItmId & ") AND bchid=9999 "
        Using cm As New clsSQLConn(mdConst.mdGetSQLConnectString)
            If cm.IsConnOK(True) = True Then
                Try
                    cm.FillData(szAccSQL, dtAcc, Nothing)
                Catch ex As Exception
                    mdExceptionHandler.mdLogException(ex, False, False, "InitStockAdj SQL: " & szSQL)
                    Exit Function
                End Try
            Else
                MsgBox(mdTools.mdGetLangString("Global", "InternetConnectionError", ""), MsgBoxStyle.Exclamation)
                Exit Function
            End If
        End Using

        Dim dr2 As DataRow
        Dim drAddArray As DataRow()
        Try
            ' The branch picker takes the bchid column of the first TCompany row.
            sluBch.EditValue = ds.Tables(0)(0)("bchid")
            For i As Integer = 0 To ds.Tables(1).Rows.Count - 1
                ' Each negative group is matched to its account row by item id. Groups with no
                ' account row are skipped, and a repeated item gives one line per group.
                drAddArray = dtAcc.Select("stoitmid=" & ds.Tables(1)(i)("stoitmid"))
                If drAddArray.Length <> 0 Then
                    dr2 = _dtList.NewRow()
                    dr2("stoitmid") = drAddArray(0)("stoitmid")
                    dr2("stoitmCode") = drAddArray(0)("stoitmCode")
                    dr2("stoissdtlItemName") = drAddArray(0)("stoitmName")
                    dr2("UnitName") = If(drAddArray(0)("UnitName") Is DBNull.Value, "", drAddArray(0)("UnitName"))
                    ' ktnid comes from the account row, not from the negative group.
                    dr2("ktnid") = drAddArray(0)("ktnid")
                    dr2("stoissdtlQty") = mdVal(ds.Tables(1)(i)("Qty"))
                    dr2("stoissdtlUnitAmt") = mdVal(drAddArray(0)("stoitmMvAvg"))
                    ' Line amount is quantity times moving average, for example Qty 3 at 12.50
                    ' gives 37.50. The unit rate is 1, so quantities are in base units.
                    dr2("stoissdtlLineAmt") = mdVal(ds.Tables(1)(i)("Qty")) * mdVal(drAddArray(0)("stoitmMvAvg"))
                    dr2("stoissdtlUomRate") = 1
                    _dtList.Rows.Add(dr2)
                End If
            Next
            ' Totals and column widths are refreshed once, after all lines are added.
            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "InitStockAdj For: " & szSQL)
            Exit Function
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Fills the dialog for the current mode. A new document gets the stock adjustment, the
    ''' restored template or just today's date. An existing document gets its lines and header
    ''' fields from the detail view, plus the void and sync flags.
    ''' </summary>
    Private Function DispDetail() As Boolean
        DispDetail = False
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim szSQL As String
        Dim szSOBchRefDocNo As String
        Dim szRefDocNo As String

        If _stoisshdrRefDocNo = "" Then '13/5/2016
            If _bStockAdj = True Then
                ' A failed or empty adjustment closes the dialog with OK.
                If InitStockAdj() = False Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
                dateDocDate.DateTime = Now
            ElseIf _bLoadXml = True Then
                ' Restoring the template keeps the date saved in the file rather than setting
                ' today's date.
                LoadXmlTemplete()
                CalTotal()
                clsLV.LVAutoColumn(dgLV)
            Else
                dateDocDate.DateTime = Now
            End If
            Return True
        End If
        ' Two result sets: the document's lines in index order, then the branch-receive prefix
        ' used below. The document number is quote-escaped inside the literal.
        szSQL = " Select * from VStoIssDtl where stoisshdrRefDocNo='" & _stoisshdrRefDocNo.Replace("'", "''") & "' AND bchid=" & _nRefBchid & " order by stoissdtlIndex; " & ControlChars.NewLine
        szSQL &= " Select comString from TCommon where comid=" & enumTCommon.DocPrefixStockBchRecv & "; " & ControlChars.NewLine
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' Merging with Ignore copies only the columns _dtList already has; the view's header
        ' columns are read directly from ds below.
        _dtList.Merge(ds.Tables(0), False, MissingSchemaAction.Ignore)

        ' Header values come from the first detail row, since the view repeats them on every line;
        ' a document with no lines would fail here.
        dr = ds.Tables(0).Rows(0)
        ' Type 0 means receive and 1 means issue, the same codes Save writes.
        If dr("stoisshdrType") = 0 Then
            _bRcv = True
        Else
            _bRcv = False
        End If

        txtMemo.Text = dr("stoisshdrMemo")
        txtRefid.Text = dr("stoisshdrRefDocNo")
        sluBch.EditValue = dr("stoisshdrBchid")
        txtTtlQty.Text = dr("stoisshdrQty")
        dateDocDate.DateTime = CDate(dr("stoisshdrDocDate"))
        txtTotalAmt.Text = CDec(dr("stoisshdrAmt")).ToString("#,##0.00;-#,##0.00")
        txtRefNo.Text = dr("stoisshdrRefNo")
        ' The stored index must fall within the return-type list built in Load.
        cbReturnType.SelectedIndex = dr("stoisshdrRetunType")
        txtRefInvNo.Text = If(dr("stoisshdrRefInvNo") Is DBNull.Value, "", dr("stoisshdrRefInvNo"))


        ' A void reference marks the document as voided; InitForm then shows it read-only together
        ' with the reference.
        If dr("stoisshdrVoidRefNo") Is DBNull.Value Then
            _bVoid = False
        Else
            _bVoid = True
            txtVoidRef.Text = dr("stoisshdrVoidRefNo")
        End If

        ' The last six characters are the zero-padded counter that Save appends, so what remains
        ' is the prefix, for example "abc000042" becomes "abc".
        szRefDocNo = dr("stoisshdrRefDocNo").ToString.ToLower
        szRefDocNo = szRefDocNo.Substring(0, szRefDocNo.Length - 6)
        ' Both sides are lower-cased, so the prefix comparison ignores case.
        szSOBchRefDocNo = ds.Tables(1)(0)(0).ToString.ToLower
        ' A receive whose prefix differs from the branch-receive prefix is flagged. Under the key
        ' code or the eyewear start-up, the flag also requires the row's bchid to be something
        ' other than 9999.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
            If _bRcv = True AndAlso dr("bchid") <> 9999 AndAlso szRefDocNo <> szSOBchRefDocNo Then
                _bIsHqSyncData = True
            End If
        ElseIf _bRcv = True AndAlso szRefDocNo <> szSOBchRefDocNo Then
            _bIsHqSyncData = True
        End If

        CalTotal()
        clsLV.LVAutoColumn(dgLV)
        Return True
    End Function
    ''' <summary>
    ''' Restores the lines and header fields from the file that btSaveTemp writes. No schema is
    ''' stored with the data, so ReadXml infers one from the file. Read errors go to the caller.
    ''' </summary>
    Private Function LoadXmlTemplete() As Boolean
        Dim ds As New DataSet
        Dim dr As DataRow
        Dim xrs As New System.Xml.XmlReaderSettings
        ' DTDs are refused and no external resources are resolved, so only the file's own content
        ' is parsed.
        xrs.DtdProcessing = System.Xml.DtdProcessing.Prohibit
        xrs.XmlResolver = Nothing
        Using xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(_szTempFolder, xrs)
            ds.ReadXml(xr)
        End Using
        ' Either table can be missing from the file, for example a template saved with no lines
        ' has no TStoIssDtl elements, so each part is restored only when present.
        If ds.Tables("TStoIssDtl") Is Nothing = False Then
            _dtList.Merge(ds.Tables("TStoIssDtl"), False, MissingSchemaAction.Ignore)
        End If
        If ds.Tables("TStoIssHdr") Is Nothing = False Then
            dr = ds.Tables("TStoIssHdr").Rows(0)
            dateDocDate.DateTime = CDate(dr("stoisshdrDocDate"))
            txtMemo.Text = dr("stoisshdrMemo")
            txtRefInvNo.Text = If(IsDBNull(dr("stoisshdrRefInvNo")), "", dr("stoisshdrRefInvNo"))
            ' An unset branch is absent from the file, so reading the column can throw; the empty
            ' Catch then leaves the branch unchosen.
            Try
                If dr("stoisshdrBchid") Is DBNull.Value = False Then
                    sluBch.EditValue = dr("stoisshdrBchid")
                End If
            Catch ex As Exception
            End Try
            cbReturnType.SelectedIndex = dr("stoisshdrRetunType")
            txtRefNo.Text = dr("stoisshdrRefNo")
            ' The reference id is cleared because a restored template is always a new document.
            txtRefid.Text = ""
        End If

        Return True
    End Function
    ''' <summary>
    ''' Sets captions, visibility and read-only state for three modes: voided, new (no document
    ''' number) and existing. It must run after DispDetail, and again whenever the mode changes, as
    ''' btVoidNew does.
    ''' </summary>
    Private Sub InitForm()
        ' Voided takes precedence over the other two modes: a voided document is read-only and can
        ' only be reprinted.
        If _bVoid = True Then
            If _bRcv Then
                Me.Text = "Receive"
            Else
                Me.Text = "Issue"
            End If
            btVoid.Visible = False
            btVoidNew.Visible = False
            lbVoid.Visible = True
            lblVoidRef.Visible = True
            txtVoidRef.Visible = True
            OK_Button.Visible = False
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False
            sluBch.Properties.ReadOnly = True
            dateDocDate.Properties.ReadOnly = True
            txtRefNo.Properties.ReadOnly = True
            txtRefInvNo.Properties.ReadOnly = True
            dgLV.ReadOnly = True
            cbReturnType.Enabled = False

            btPrint.Text = "RePrint"
        ElseIf _stoisshdrRefDocNo = "" Then
            If _bRcv Then
                Me.Text = "New Receive"
            Else
                Me.Text = "New Issue"
            End If
            btVoid.Visible = False
            btVoidNew.Visible = False
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            OK_Button.Visible = True
            btItmAdd.Visible = True
            btItmDelete.Visible = True
            CtrlItemScan1.Enabled = True
            sluBch.Properties.ReadOnly = False
            ' Under the key code the date is editable only for commission level 1; otherwise it is
            ' always editable in new mode.
            If clsKeyCode.GetKeyCode = "pKhG54" Then '29/9/2013
                If _nAxisUsrLvl = 1 Then
                    dateDocDate.Properties.ReadOnly = False
                Else
                    dateDocDate.Properties.ReadOnly = True
                End If
            Else
                dateDocDate.Properties.ReadOnly = False
            End If
            txtRefNo.Properties.ReadOnly = False
            txtRefInvNo.Properties.ReadOnly = False
            dgLV.ReadOnly = False
            cbReturnType.Enabled = True

            ' The double ampersand shows one literal ampersand, since a single one marks a
            ' mnemonic key in button text.
            btPrint.Text = "Save && Print"
            txtRefid.Text = ""
        Else
            If _bRcv Then
                Me.Text = "Receive"
            Else
                Me.Text = "Issue"
            End If
            btVoid.Visible = True
            btVoidNew.Visible = True
            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False
            OK_Button.Visible = False
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False
            sluBch.Properties.ReadOnly = True
            dateDocDate.Properties.ReadOnly = True
            txtRefNo.Properties.ReadOnly = True
            txtRefInvNo.Properties.ReadOnly = True
            dgLV.ReadOnly = True
            cbReturnType.Enabled = False

            btPrint.Text = "RePrint"

            ' Documents stored under another branch can be neither voided nor printed from here.
            If mdConst.gnBchid <> _nRefBchid Then
                btVoid.Visible = False
                btVoidNew.Visible = False
                btPrint.Visible = False
            End If
            ' Synced receives can still be printed but lose both void buttons.
            If _bIsHqSyncData = True Then
                btVoid.Visible = False
                btVoidNew.Visible = False
            End If
        End If

        ' Return type applies only to issues; Save always writes 0 for receives.
        If _bRcv Then
            lbTitle.Text = "Branches Stock: Receive"
            cbReturnType.Visible = False
            lblReturnType.Visible = False
        Else
            lbTitle.Text = "Branches Stock: Issue"
            cbReturnType.Visible = True
            lblReturnType.Visible = True
        End If

        ' The total box and its label follow the purchase-cost permission bit: any nonzero And
        ' result counts as True.
        txtTotalAmt.Visible = If(mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewPurchaseCost, True, False)
        lbTotal.Visible = If(mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewPurchaseCost, True, False)
    End Sub

    ''' <summary>
    ''' Grid behaviour: single full-row selection, editing on keystroke or F2, no row headers, and
    ''' no new-row line. Lines therefore enter only through the add dialog, the scanner, the
    ''' template or queries, while the Delete key can still remove them.
    ''' </summary>
    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
    End Sub
    ''' <summary>
    ''' Defines the line table's columns, binds them to the grid, then hides the ids and formats the
    ''' cost and quantity columns. It must run once before any rows are added, since NewRow and
    ''' Merge with Ignore rely on these columns.
    ''' </summary>
    Private Sub InitListItem()
        ' The view is created before the columns exist and reflects them as they are added.
        Dim lv As New DataView(_dtList)
        'Column name in _dtList
        _dtList.Columns.Add("stoissdtlid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("StoTransid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoissdtlIndex", Type.GetType("System.Int32"))

        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoissdtlItemName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoissdtlQty", Type.GetType("System.Decimal"))
        ' The column is named "unitName" while other code writes "UnitName"; both work because
        ' DataTable column names and grid column lookups ignore case.
        _dtList.Columns.Add("unitName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoissdtlUnitAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoissdtlLineAmt", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))

        _dtList.Columns.Add("stoissdtlUomRate", Type.GetType("System.Decimal"))
        ' Binding with auto-generation still on creates one grid column per table column. Turning
        ' it off afterwards keeps those columns and stops later regeneration.
        dgLV.DataSource = lv 'Fix cellvalidate until hit OK button

        dgLV.AutoGenerateColumns = False

        dgLV.Columns("stoissdtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("stoissdtlIndex").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("stoissdtlUomRate").Visible = False

        dgLV.Columns("stoissdtlItemName").HeaderText = "Item Name"
        dgLV.Columns("stoitmCode").HeaderText = "Code"
        dgLV.Columns("unitName").HeaderText = "Unit"
        dgLV.Columns("unitName").ReadOnly = True

        ' Cost columns are shown only with the purchase-cost permission; the line total is
        ' read-only because CellEndEdit and DoUomEdit compute it.
        If (mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewPurchaseCost) <> 0 Then
            dgLV.Columns("stoissdtlUnitAmt").HeaderText = "Unit Cost"
            dgLV.Columns("stoissdtlUnitAmt").DefaultCellStyle.Format = "#,##0.00#####;-#,##0.00#####"
            dgLV.Columns("stoissdtlUnitAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoissdtlUnitAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

            dgLV.Columns("stoissdtlLineAmt").HeaderText = "Total"
            dgLV.Columns("stoissdtlLineAmt").DefaultCellStyle.Format = "#,##0.00#####;-#,##0.00#####"
            dgLV.Columns("stoissdtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoissdtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("stoissdtlLineAmt").ReadOnly = True '8/7/2016
        Else
            dgLV.Columns("stoissdtlUnitAmt").Visible = False
            dgLV.Columns("stoissdtlLineAmt").Visible = False
        End If

        dgLV.Columns("stoissdtlQty").HeaderText = "Qty"
        ' Quantity shows up to four decimals with no trailing zeros, for example 2.5 shows as
        ' "2.5".
        dgLV.Columns("stoissdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("stoissdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("stoissdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Under the key code or the eyewear start-up, every column is unsortable, so the grid
        ' keeps the table's row order.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then
            For i As Integer = 0 To dgLV.Columns.Count - 1
                dgLV.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If
        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub
    ''' <summary>
    ''' Lets the user pick another unit for a line's item and reprices the line. The unit name,
    ''' conversion rate and unit cost come from the chosen row, and the line amount is recomputed,
    ''' for example qty 2 at 15.00 gives 30.00. Cancel leaves the line unchanged.
    ''' </summary>
    Private Sub DoUomEdit(stoitmid As Integer, rowIndex As Integer)
        Dim dlg As New dlgUomSelect
        dlg._stoitmid = stoitmid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Writing the grid cells updates the bound row in _dtList, which Save reads. The rate
            ' later multiplies the quantity into base units for stock movements.
            dgLV.Rows(rowIndex).Cells("UnitName").Value = dlg._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("stoissdtlUomRate").Value = dlg._drRet("stoitmuomRate")
            dgLV.Rows(rowIndex).Cells("stoissdtlUnitAmt").Value = dlg._drRet("stoitmMvAvg")

            Dim a As Decimal = CDec(dgLV.Rows(rowIndex).Cells("stoissdtlQty").Value)
            Dim b As Decimal = CDec(dlg._drRet("stoitmMvAvg"))
            dgLV.Rows(rowIndex).Cells("stoissdtlLineAmt").Value = a * b
            CalTotal()
        End If
        ' The dialog is disposed whether or not a unit was chosen.
        dlg.Dispose()
    End Sub
    Private Sub dgLV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        ' The unit picker opens only when UOM is on, the click is not on the header row (index −1)
        ' and the column is the unit column.
        If _bUseUOM = False Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If dgLV.Columns(e.ColumnIndex).Name = "unitName" Then
            DoUomEdit(dgLV.Rows(e.RowIndex).Cells("stoitmid").Value, e.RowIndex)
        End If
    End Sub
    ''' <summary>
    ''' Second half of the recalculation that CellValidating starts. Once the edit is committed to
    ''' the row, the recorded row's line amount is recomputed and the marker is cleared, for example
    ''' qty 4 at unit cost 2.25 gives 9.00.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If _nLVDirtyRow > 0 Then
            ' The stored value is the row index plus one, so one is subtracted here.
            Dim zi As Integer = _nLVDirtyRow - 1
            Dim a As Decimal = dgLV.Rows(zi).Cells("stoissdtlQty").Value
            Dim b As Decimal = dgLV.Rows(zi).Cells("stoissdtlUnitAmt").Value
            dgLV.Rows(zi).Cells("stoissdtlLineAmt").Value = a * b
            CalTotal()
            _nLVDirtyRow = 0
        End If
    End Sub
    ''' <summary>
    ''' Records which row needs recalculation and normalises the typed value before it is committed.
    ''' A quantity that mdVal turns into 0 becomes 1, and a unit cost that mdVal turns into 0 is
    ''' rewritten as "0".
    ''' </summary>
    Private Sub dgLV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Only typed edits are checked. Moving between cells without editing leaves _nLVDirtyRow
        ' unchanged.
        If dgLV.EditingControl Is Nothing Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoissdtlQty" Then
            ' Plus one so that row 0 can be recorded while 0 still means nothing is pending.
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim a As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If a = 0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "stoissdtlUnitAmt" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim b As Decimal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If b = 0 Then
                dgLV.EditingControl.Text = "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks each issued item against the current branch's stock balance. Returns True when every
    ''' item has enough, or when the user chooses to continue. The TCommon flag decides how a
    ''' shortfall is handled: when it is 1 the user gets a Yes/No warning, otherwise the save is
    ''' blocked.
    ''' </summary>
    Private Function CheckBalQty() As Boolean
        CheckBalQty = True
        ' AcceptChanges runs first so that deleted grid rows are gone and every row read below is
        ' live.
        _dtList.AcceptChanges()
        Dim szStoTransSQL As String
        Dim szQtyChk As String
        Dim objChk As Object

        Dim nStoQtyThresHold As Object
        Dim szStoQtyThresHoldSQL As String = "SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.AllowStockOutWhenNegativeBalance
        nStoQtyThresHold = mdSqlComm.mdSQLTransEndRet(szStoQtyThresHoldSQL)

        Dim szErrList As New List(Of String)
        Dim szErrItemStr As String = ""
        Dim szStoitmCode As String = ""
        Dim szMsg As String = ""
        Dim nReqQty As Decimal
        ' Each line is checked against the full balance using the sum of all lines for the same
        ' item.
        For i As Integer = 0 To _dtList.Rows.Count - 1
            nReqQty = 0
            ' The required quantity is in base units: qty times UOM rate, summed over all lines of
            ' the same item. For example, two lines of one item, 2 boxes at rate 12 and 5 at rate
            ' 1, require 29.
            For j As Integer = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(j)("stoitmid").Equals(_dtList.Rows(i)("stoitmid")) Then
                    nReqQty += mdUtil.mdVal(_dtList.Rows(j)("stoissdtlQty") * _dtList.Rows(j)("stoissdtlUomRate"))
                End If
            Next
            szQtyChk = ""
            szQtyChk &= " declare @stoBalQty float" & vbNewLine
            szQtyChk &= " declare @IsNoStock int" & vbNewLine

            ' An item whose stoitmType at this branch is nonzero returns 0 at once and is not
            ' checked. With no TStoItmAcc row, the comparison with NULL is not true, so the check
            ' still runs.
            szQtyChk &= " IF (SELECT stoitmType FROM TStoItmAcc WHERE bchid=" & mdConst.gnBchid & " and stoitmid=" & _dtList.Rows(i)("stoitmid") & ")<>0 BEGIN SELECT 0 RETURN END " & vbNewLine

            szQtyChk &= " SET @IsNoStock = 0" & vbNewLine
            ' The balance is the sum of all TStoTrans quantities for the item at this branch, or 0
            ' when there are none.
            szQtyChk &= " SET @stoBalQty = (ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & mdConst.gnBchid & " and stoitmid=" & _dtList.Rows(i)("stoitmid") & "),0))" & vbNewLine

            ' The required quantity is written into the SQL as a number. A balance of 20 minus a
            ' requirement of 29 gives −9, below zero, so the query returns 1.
            szQtyChk &= " IF  ((@stoBalQty-" & nReqQty & ")<0) BEGIN SET @IsNoStock = 1 END " & vbNewLine

            szQtyChk &= " SELECT @IsNoStock " & vbNewLine
            objChk = mdSqlComm.mdSQLTransEndRet(szQtyChk)
            ' Only an Integer 1 counts as a shortfall, and each item code is listed once even when
            ' the item has several lines.
            If TypeOf objChk Is Integer AndAlso objChk = 1 AndAlso szErrList.Contains(_dtList.Rows(i)("stoitmCode")) = False Then
                szErrList.Add(_dtList.Rows(i)("stoitmCode"))
            End If
        Next

        If szErrList.Count > 0 Then
            szMsg = ""
            ' When the TCommon flag equals 1, the shortfall list becomes a warning and the user's
            ' Yes lets the save go on.
            If nStoQtyThresHold = 1 Then
                szMsg &= mdTools.mdGetLangString("Global", "WarningBelowItemQuantityIsMoreThanBalanceStock", "") & vbNewLine
                For i As Integer = 0 To szErrList.Count - 1
                    szMsg &= (i + 1) & ") : " & szErrList.Item(i) & vbNewLine
                Next
                szMsg &= mdTools.mdGetLangString("Global", "DoYouWishToContinue", "")
                If MsgBox(szMsg, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Warning!") = MsgBoxResult.Yes Then
                    Return True
                Else
                    Return False
                End If
            Else

                ' Without that allowance the list is shown and the save is refused.
                szMsg &= mdTools.mdGetLangString("Global", "BelowItemAreNotEnoughQuantityToIssueStockIssue", "") & vbNewLine
                For i As Integer = 0 To szErrList.Count - 1
                    szMsg &= (i + 1) & ") : " & szErrList.Item(i) & vbNewLine
                Next
                MsgBox(szMsg, MsgBoxStyle.Exclamation)
                Return False
            End If
        End If
        ' Reached only when no item is short, so it returns the True set at the start.
        Return CheckBalQty
    End Function
    ''' <summary>
    ''' Validates the form, checks stock for issues, then sends one batch that numbers and writes
    ''' the document. On success it returns True and stores the new number in _stoisshdrRefDocNo and
    ''' _nRefBchid. Otherwise it returns False after showing a message.
    ''' </summary>
    Private Function Save() As Boolean
        Save = False
        Dim szInsertCol As String, szInsertVal As String, szWhere As String
        Dim szSql As String
        Dim nIndex As Integer
        Dim dtAdd As Date
        Dim dAmt As Decimal

        Dim szStoItmIssCode As String = ""
        Dim enumStoTransType As mdConst.enumStoTransType

        Dim bAddMinusTrnDtl As Boolean = False
        Dim enumTDOTransferType As mdConst.enumTDOTransferType = mdConst.enumTDOTransferType.Non

        Dim objStoQty As Decimal
        Dim objNewStoQty As Decimal

        Dim szReturnDocno As Object

        Dim eStoTransIsVoid As Integer = 0
        Dim bRet As Boolean = False

        ' Deleted lines are dropped first, so each loop below and the header quantity sum see only
        ' live rows.
        _dtList.AcceptChanges()

        ' Saving is blocked while the reference-id box is editable and empty.
        If txtRefid.ReadOnly = False AndAlso txtRefid.Text = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "ReceiveDocNumberCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        If sluBch.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString("Global", "BranchCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        ' The current branch cannot be its own transfer partner.
        If sluBch.EditValue = mdConst.gnBchid Then
            MsgBox(mdTools.mdGetLangString("Global", "BranchCodeNotAllow", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        ' After AcceptChanges the grid's row count equals the number of live lines.
        If dgLV.RowCount = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "ItemCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Return False
        End If
        ' CDate(Nothing) is the Date default value, so an editor that was never set is refused.
        If dateDocDate.DateTime = CDate(Nothing) Then
            MsgBox(mdTools.mdGetLangString("Global", "InvalidDocDate", ""), MsgBoxStyle.Exclamation)
            Return False
        End If
        ' A zero total only asks: OK continues the save, Cancel stops it.
        If mdVal(txtTotalAmt.Text) = 0 AndAlso MsgBox(mdTools.mdGetLangString("Global", "TotalAmountItEmptyDoYouWantTo", ""), MsgBoxStyle.Critical Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Function

        ' The stock check applies to issues only; receives add stock.
        If _bRcv = False AndAlso CheckBalQty() = False Then
            Exit Function
        End If
        ' An issue from branch 9999 is HQ-to-branch. An issue from any other nonzero branch is
        ' branch-to-HQ when the target is 9999 and branch-to-branch otherwise, except under the
        ' key code. Receives, branch id 0 and the key-code case write no TDOTrnHdr or TDOTrnDtl
        ' rows.
        bAddMinusTrnDtl = False
        enumTDOTransferType = mdConst.enumTDOTransferType.Non
        If _bRcv = False AndAlso mdConst.gnBchid = 9999 Then
            bAddMinusTrnDtl = True
            enumTDOTransferType = mdConst.enumTDOTransferType.HQStockIssueToBranch
        ElseIf _bRcv = False AndAlso mdConst.gnBchid <> 0 AndAlso mdConst.gnBchid <> 9999 Then
            If clsKeyCode.GetKeyCode = "pKhG54" Then
                '20/9/2013 - no such function for pKh
                bAddMinusTrnDtl = False
            ElseIf sluBch.EditValue = 9999 Then
                bAddMinusTrnDtl = True
                enumTDOTransferType = mdConst.enumTDOTransferType.BranchStockIssueToHQ
            Else
                bAddMinusTrnDtl = True
                enumTDOTransferType = mdConst.enumTDOTransferType.BranchToBranchStockIssue
            End If
        End If


        Dim szTmp As String = ""
        Dim szSql2 As String = ""
        Dim szSql3 As String = ""

        ' The wait indicator is switched off again on both return paths below.
        mdUtil.mdWait(True)
        szSql = " declare @stoissdtlid int " & vbNewLine
        szSql &= " declare @stoisshdrid int " & vbNewLine
        szSql &= " declare @Count int " & vbNewLine
        szSql &= " declare @StoTransid int " & vbNewLine
        szSql &= " declare @stoitmid int " & vbNewLine
        szSql &= " declare @docUserNameid int " & vbNewLine
        szSql &= " declare @stoissdtlItemNameDocid int " & vbNewLine
        szSql &= " declare @stoisshdrRefDocNo varchar(15) " & vbNewLine
        szSql &= " declare @stoisshdrBchid int " & vbNewLine
        szSql &= " declare @stoitmMvAvg money " & vbNewLine
        szSql &= " declare @NewstoitmMvAvg money " & vbNewLine
        szSql &= " declare @QtyLeft float " & vbNewLine
        szSql &= " declare @QtyTotal float " & vbNewLine
        szSql &= " declare @ntmp int " & vbNewLine
        szSql &= " declare @docPrefix nvarchar(10) " & vbNewLine
        szSql &= " declare @stoissdtlUnitNameDocid int " & vbNewLine


        szSql &= " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbNewLine
        szSql &= " DECLARE @NumberRecords int " & vbNewLine
        szSql &= " DECLARE @RowCount int " & vbNewLine
        szSql &= " DECLARE @tmpQty float " & vbNewLine
        szSql &= " DECLARE @StoQty float " & vbNewLine

        ' Header and detail ids are the current branch's maximum plus one, computed by the batch
        ' when it runs.
        szSql &= " Set @stoisshdrid=(ISNULL((select MAX(stoisshdrid) from TStoIssHdr where bchid=" & mdConst.gnBchid & "),0)+1); " & vbNewLine
        szSql &= " Set @stoissdtlid=(ISNULL((select MAX(stoissdtlid) from TStoIssDtl where bchid=" & mdConst.gnBchid & "),0)+1); " & vbNewLine

        ' The prefix and counter come from one of four TCommon rows, chosen by receive or issue
        ' and by whether this branch is 9999. The same row is incremented at the end of the batch.
        If _bRcv Then
            If mdConst.gnBchid = 9999 Then
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "),0)+1); " & vbNewLine
            Else
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "),0)+1); " & vbNewLine
            End If
        Else
            If mdConst.gnBchid = 9999 Then
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "),0)+1); " & vbNewLine
            Else
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "),0)+1); " & vbNewLine
            End If
        End If
        ' STR right-aligns the counter in six characters and the spaces become zeros. For example,
        ' a stored counter of 41 gives @ntmp 42 and the number prefix + "000042". From 1000000 on,
        ' STR returns asterisks instead of digits.
        szSql &= " Set @stoisshdrRefDocNo= @docPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbNewLine


        ' Stock movement ids for this branch start from its current maximum plus one.
        szSql &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & mdConst.gnBchid & "),0))+1; " & vbNewLine
        szSql &= " select @stoisshdrBchid=" & sluBch.EditValue & "; " & vbNewLine
        ' Everything after this line runs inside one transaction, which the batch commits at its
        ' end.
        szSql &= " begin transaction " & vbNewLine
        ' Each SQLGetDocName call takes the batch along with a variable name and a text value, and
        ' the inserts below reference that variable, so the call must come before them. The same
        ' is done per line for the item and unit names.
        clsDBExec.SQLGetDocName(szSql, "@docUserNameid", mdConst.glUsrName, False)


        ' Each line adds its detail insert, an optional transfer detail and a stock movement, all
        ' keyed to @stoissdtlid.
        For i As Integer = 0 To _dtList.Rows.Count - 1
            szSql &= " select @stoitmid=" & _dtList.Rows(i)("stoitmid") & vbNewLine
            clsDBExec.SQLGetDocName(szSql, "@stoissdtlItemNameDocid", _dtList.Rows(i)("stoissdtlItemName"), False)
            If _dtList.Rows(i)("unitName") Is DBNull.Value Then
                clsDBExec.SQLGetDocName(szSql, "@stoissdtlUnitNameDocid", "", False)
            Else
                clsDBExec.SQLGetDocName(szSql, "@stoissdtlUnitNameDocid", _dtList.Rows(i)("unitName"), False)
            End If

            szInsertCol = ""
            szInsertVal = ""
            szTmp = ""
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlid", "@stoissdtlid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoitmid", "@stoitmid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "StoTransid", "@StoTransid", szTmp, True)
            ' The line index is the 1-based position in _dtList; DispDetail and PrintInvoice order
            ' lines by it.
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlIndex", i + 1, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlQty", _dtList.Rows(i)("stoissdtlQty"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlLineAmt", _dtList.Rows(i)("stoissdtlLineAmt"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUnitAmt", _dtList.Rows(i)("stoissdtlUnitAmt"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlItemNameDocid", "@stoissdtlItemNameDocid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUomRate", _dtList.Rows(i)("stoissdtlUomRate"), szTmp, False) '5/3/2015
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUnitNameDocid", "@stoissdtlUnitNameDocid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", mdConst.gnBchid, szTmp, False)

            mdSqlTSql.mdSQLTransInsert(szSql, "TStoIssDtl", szInsertCol, szInsertVal)

            'Insert DO Dtl
            If bAddMinusTrnDtl = True Then
                szInsertCol = ""
                szInsertVal = ""
                szTmp = ""
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlid", "@stoissdtlid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoitmid", "@stoitmid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "StoTransid", "@StoTransid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlIndex", i + 1, szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlQty", _dtList.Rows(i)("stoissdtlQty"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlLineAmt", _dtList.Rows(i)("stoissdtlLineAmt"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitAmt", _dtList.Rows(i)("stoissdtlUnitAmt"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlItemName", _dtList.Rows(i)("stoissdtlItemName"), szTmp, False)

                If _dtList.Rows(i)("unitName") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitName", "", szTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitName", _dtList.Rows(i)("unitName"), szTmp, False)
                End If
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUomRate", _dtList.Rows(i)("stoissdtlUomRate"), szTmp, False)

                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlIsAccept", 0, szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlType", enumTDOTransferType, szTmp, False)

                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", sluBch.EditValue, szTmp, False)
                mdSqlTSql.mdSQLTransInsert(szSql, "TDOTrnDtl", szInsertCol, szInsertVal)
            End If

            ' Stock movements are in base units, positive for a receive and negative for an issue:
            ' issuing 3 boxes at rate 12 gives −36.
            If _bRcv Then
                dAmt = mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
                enumStoTransType = mdConst.enumStoTransType.StoRecv
            Else
                dAmt = (-1) * mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
                enumStoTransType = mdConst.enumStoTransType.StoIssue
            End If

            ' The movement gets the form's document date, the line's unit cost, rate and ktnid,
            ' the variable names for item, detail id and user, and the current branch as owner.
            clsStoTrans.InsertStoTrans(szSql, True, False, mdConst.gCalCostType, enumStoTransType, dateDocDate.DateTime, dAmt, mdVal(_dtList.Rows(i)("stoissdtlUnitAmt")), _dtList.Rows(i)("stoissdtlUomRate"), mdVal(_dtList.Rows(i)("ktnid")), 0, 0, 0, "@stoitmid", 0, 0, "@stoissdtlid", 0, 0, 0, "@docUserNameid", mdConst.gnBchid)
            ' Each line gets the next detail id, and its transfer detail shares it.
            szSql &= " SET @stoissdtlid=@stoissdtlid + 1; " & vbNewLine
        Next

        szInsertCol = ""
        szInsertVal = ""
        szTmp = ""
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrDocDate", dateDocDate.DateTime, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrCreatedUserDocid", "@docUserNameid", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrMemo", txtMemo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrAmt", mdVal(txtTotalAmt.Text), szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefNo", txtRefNo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefInvNo", txtRefInvNo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrBchid", sluBch.EditValue, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", mdConst.gnBchid, szTmp, False)
        ' Receives are stored as type 0 with return type 0; issues as type 1 with the selected
        ' index, or 0 when nothing is selected.
        If _bRcv Then
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrType", 0, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", 0, szTmp, False)
        Else
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrType", 1, szTmp, False)
            If cbReturnType.SelectedIndex = -1 Then
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", 0, szTmp, False)
            Else
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", cbReturnType.SelectedIndex, szTmp, False)
            End If
        End If
        ' The header quantity is the plain sum of entered quantities, not base units: 3 boxes and
        ' 5 pieces give 8.
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrQty", mdVal(_dtList.Compute("SUM(stoissdtlQty)", "")), szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrDateCreated", "GetDate()", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrid", "@stoisshdrid", szTmp, True)

        mdSqlTSql.mdSQLTransInsert(szSql, "TStoIssHdr", szInsertCol, szInsertVal)

        ' The transfer header records this branch as dotrnhdrBchid and is stored under the target
        ' branch id, mirroring the detail rows.
        If bAddMinusTrnDtl = True Then
            szInsertCol = ""
            szInsertVal = ""
            szTmp = ""
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrDocDate", dateDocDate.DateTime, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrCreatedUser", mdConst.glUsrName, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrMemo", txtMemo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrAmt", mdVal(txtTotalAmt.Text), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefNo", txtRefNo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefInvNo", txtRefInvNo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrBchid", mdConst.gnBchid, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", sluBch.EditValue, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrType", enumTDOTransferType, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrDateCreated", "GetDate()", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrIsAccept", 0, szTmp, False)
            If cbReturnType.SelectedIndex >= 0 Then
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrReturnType", cbReturnType.SelectedIndex, szTmp, False)
            Else
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrReturnType", 0, szTmp, False)
            End If
            mdSqlTSql.mdSQLTransInsert(szSql, "TDOTrnHdr", szInsertCol, szInsertVal)
        End If

        ' The counter of the TCommon row read above is raised inside the transaction, so the next
        ' document in the series gets the following number.
        If _bRcv Then
            If mdConst.gnBchid = 9999 Then
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "; " & vbNewLine
            Else
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "; " & vbNewLine
            End If
        Else
            If mdConst.gnBchid = 9999 Then
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "; " & vbNewLine
            Else
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "; " & vbNewLine
            End If
        End If

        ' After the commit the batch selects the number, which the scalar call returns.
        szSql &= " COMMIT TRANSACTION " & vbNewLine
        szSql &= " Select @stoisshdrRefDocNo " & vbNewLine

        szReturnDocno = mdSqlComm.mdSQLTransEndRet(szSql)
        ' A result of at most 14 characters is taken as the new document number and bound to the
        ' current branch. Longer text is shown to the user as a message, and Save reports failure.
        If TypeOf szReturnDocno Is Integer Then

        Else
            szStoItmIssCode = szReturnDocno '5/4/2012
            If szStoItmIssCode.Length <= 14 Then
                _stoisshdrRefDocNo = szStoItmIssCode
                _nRefBchid = mdConst.gnBchid
            Else
                MsgBox(szReturnDocno, MsgBoxStyle.Exclamation)
                mdUtil.mdWait(False)
                Return bRet
            End If
        End If

        bRet = True
        mdUtil.mdWait(False)
        Return bRet
    End Function

    ''' <summary>
    ''' Writes a reversing document for the shown one, numbered in the same series. Lines, transfer
    ''' rows and stock movements mirror Save with quantities and amounts negated. The new header
    ''' stores the original number as its void reference, and the original header receives the new
    ''' number. On success it returns True and stores the new number, as Save does.
    ''' </summary>
    Private Function Void() As Boolean
        Void = False
        Dim szSql As String
        Dim dAmt As Decimal
        Dim enumStoTransType As mdConst.enumStoTransType

        Dim szInsertCol As String, szInsertVal As String, szWhere As String
        Dim nIndex As Integer
        Dim dtAdd As Date
        Dim bRet As Boolean = False

        Dim szStoItmIssCode As String = ""

        Dim bAddMinusTrnDtl As Boolean = False
        Dim enumTDOTransferType As mdConst.enumTDOTransferType = mdConst.enumTDOTransferType.Non
        Dim objStoQty As Decimal
        Dim objNewStoQty As Decimal

        Dim szReturnDocno As Object

        Dim eStoTransIsVoid As Integer = 0

        _dtList.AcceptChanges()


        Dim szTmp As String = ""
        Dim szSql2 As String = ""
        Dim szSql3 As String = ""

        mdUtil.mdWait(True)
        szSql = " declare @stoissdtlid int " & vbNewLine
        szSql &= " declare @stoisshdrid int " & vbNewLine
        szSql &= " declare @Count int " & vbNewLine
        szSql &= " declare @StoTransid int " & vbNewLine
        szSql &= " declare @stoitmid int " & vbNewLine
        szSql &= " declare @docUserNameid int " & vbNewLine
        szSql &= " declare @stoissdtlItemNameDocid int " & vbNewLine
        szSql &= " declare @stoisshdrRefDocNo varchar(15) " & vbNewLine
        szSql &= " declare @stoisshdrBchid int " & vbNewLine
        szSql &= " declare @stoitmMvAvg money " & vbNewLine
        szSql &= " declare @NewstoitmMvAvg money " & vbNewLine
        szSql &= " declare @QtyLeft float " & vbNewLine
        szSql &= " declare @QtyTotal float " & vbNewLine
        szSql &= " declare @ntmp int " & vbNewLine
        szSql &= " declare @docPrefix nvarchar(10) " & vbNewLine
        szSql &= " declare @stoissdtlUnitNameDocid int " & vbNewLine

        szSql &= " DECLARE @tmpTrans table (rowno int, StoTransQty float, StoTransCost money, trnhdrid int, trndtlid int, StoTransid int) " & vbNewLine
        szSql &= " DECLARE @NumberRecords int " & vbNewLine
        szSql &= " DECLARE @RowCount int " & vbNewLine
        szSql &= " DECLARE @tmpQty float " & vbNewLine
        szSql &= " DECLARE @StoQty float " & vbNewLine


        ' Same transfer-type decision as Save, so reversing transfer rows are written in the cases
        ' where Save writes them.
        bAddMinusTrnDtl = False
        enumTDOTransferType = mdConst.enumTDOTransferType.Non
        If _bRcv = False AndAlso mdConst.gnBchid = 9999 Then
            bAddMinusTrnDtl = True
            enumTDOTransferType = mdConst.enumTDOTransferType.HQStockIssueToBranch
        ElseIf _bRcv = False AndAlso mdConst.gnBchid <> 0 AndAlso mdConst.gnBchid <> 9999 Then
            If clsKeyCode.GetKeyCode = "pKhG54" Then
                '20/9/2013 - no such function for pKh
                bAddMinusTrnDtl = False
            ElseIf sluBch.EditValue = 9999 Then
                bAddMinusTrnDtl = True
                enumTDOTransferType = mdConst.enumTDOTransferType.BranchStockIssueToHQ
            Else
                bAddMinusTrnDtl = True
                enumTDOTransferType = mdConst.enumTDOTransferType.BranchToBranchStockIssue
            End If
        End If


        ' Ids and the document number are computed exactly as in Save, within the current branch's
        ' series.
        szSql &= " Set @stoisshdrid=(ISNULL((select MAX(stoisshdrid) from TStoIssHdr where bchid=" & mdConst.gnBchid & "),0)+1); " & vbNewLine
        szSql &= " Set @stoissdtlid=(ISNULL((select MAX(stoissdtlid) from TStoIssDtl where bchid=" & mdConst.gnBchid & "),0)+1); " & vbNewLine

        If _bRcv Then
            If mdConst.gnBchid = 9999 Then
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "),0)+1); " & vbNewLine
            Else
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "),0)+1); " & vbNewLine
            End If
        Else
            If mdConst.gnBchid = 9999 Then
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "),0)+1); " & vbNewLine
            Else
                szSql &= " Set @docPrefix=(ISNULL((Select comString from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "),'')); " & vbNewLine
                szSql &= " Set @ntmp=(ISNULL((Select comInt32 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "),0)+1); " & vbNewLine
            End If
        End If
        szSql &= " Set @stoisshdrRefDocNo= @docPrefix + REPLACE(STR(@ntmp, 6), SPACE(1), '0'); " & vbNewLine

        szSql &= " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans where bchid=" & mdConst.gnBchid & "),0))+1; " & vbNewLine
        szSql &= " select @stoisshdrBchid=" & sluBch.EditValue & "; " & vbNewLine
        szSql &= " begin transaction " & vbNewLine
        clsDBExec.SQLGetDocName(szSql, "@docUserNameid", mdConst.glUsrName, False)


        For i As Integer = 0 To _dtList.Rows.Count - 1
            szSql &= " select @stoitmid=" & _dtList.Rows(i)("stoitmid") & vbNewLine
            clsDBExec.SQLGetDocName(szSql, "@stoissdtlItemNameDocid", _dtList.Rows(i)("stoissdtlItemName"), False)
            If _dtList.Rows(i)("unitName") Is DBNull.Value Then
                clsDBExec.SQLGetDocName(szSql, "@stoissdtlUnitNameDocid", "", False)
            Else
                clsDBExec.SQLGetDocName(szSql, "@stoissdtlUnitNameDocid", _dtList.Rows(i)("unitName"), False)
            End If

            szInsertCol = ""
            szInsertVal = ""
            szTmp = ""
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlid", "@stoissdtlid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoitmid", "@stoitmid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "StoTransid", "@StoTransid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlIndex", i + 1, szTmp, False)
            ' Quantity and line amount are negated while the unit cost stays positive, so qty ×
            ' unit still matches the line: −3 at 12.50 gives −37.50.
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlQty", -_dtList.Rows(i)("stoissdtlQty"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlLineAmt", -_dtList.Rows(i)("stoissdtlLineAmt"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUnitAmt", _dtList.Rows(i)("stoissdtlUnitAmt"), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlItemNameDocid", "@stoissdtlItemNameDocid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUomRate", _dtList.Rows(i)("stoissdtlUomRate"), szTmp, False) '5/3/2015
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoissdtlUnitNameDocid", "@stoissdtlUnitNameDocid", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", mdConst.gnBchid, szTmp, False)

            mdSqlTSql.mdSQLTransInsert(szSql, "TStoIssDtl", szInsertCol, szInsertVal)

            'Insert DO Dtl
            If bAddMinusTrnDtl = True Then
                szInsertCol = ""
                szInsertVal = ""
                szTmp = ""
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlid", "@stoissdtlid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoitmid", "@stoitmid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "StoTransid", "@StoTransid", szTmp, True)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlIndex", i + 1, szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlQty", -_dtList.Rows(i)("stoissdtlQty"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlLineAmt", -_dtList.Rows(i)("stoissdtlLineAmt"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitAmt", _dtList.Rows(i)("stoissdtlUnitAmt"), szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlItemName", _dtList.Rows(i)("stoissdtlItemName"), szTmp, False)

                If _dtList.Rows(i)("unitName") Is DBNull.Value Then
                    mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitName", "", szTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUnitName", _dtList.Rows(i)("unitName"), szTmp, False)
                End If
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlUomRate", _dtList.Rows(i)("stoissdtlUomRate"), szTmp, False)

                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlIsAccept", 0, szTmp, False)
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrndtlType", enumTDOTransferType, szTmp, False)

                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)

                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", sluBch.EditValue, szTmp, False)
                mdSqlTSql.mdSQLTransInsert(szSql, "TDOTrnDtl", szInsertCol, szInsertVal)
            End If

            If _bRcv Then
                dAmt = (-1) * mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
            Else
                dAmt = mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
            End If

            ' Movement signs are the reverse of Save: voiding a receive of 3 at rate 12 removes
            ' 36, and voiding an issue of 3 at rate 12 adds 36 back.
            If _bRcv Then
                dAmt = (-1) * mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
                enumStoTransType = mdConst.enumStoTransType.StoRecvVoid
            Else
                dAmt = mdVal(_dtList.Rows(i)("stoissdtlQty") * _dtList.Rows(i)("stoissdtlUomRate"))
                enumStoTransType = mdConst.enumStoTransType.StoIssueVoid
            End If

            ' The reversing movement is dated by the server's GETDATE() instead of the form's
            ' date.
            clsStoTrans.InsertStoTrans(szSql, True, True, mdConst.gCalCostType, enumStoTransType, "GETDATE()", dAmt, mdVal(_dtList.Rows(i)("stoissdtlUnitAmt")), _dtList.Rows(i)("stoissdtlUomRate"), mdVal(_dtList.Rows(i)("ktnid")), 0, 0, 0, "@stoitmid", 0, 0, "@stoissdtlid", 0, 0, 0, "@docUserNameid", mdConst.gnBchid)
            szSql &= " SET @stoissdtlid=@stoissdtlid + 1; " & vbNewLine
        Next

        szInsertCol = ""
        szInsertVal = ""
        szTmp = ""
        ' The void header is dated now rather than with the original document's date.
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrDocDate", "GetDate()", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrCreatedUserDocid", "@docUserNameid", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrMemo", txtMemo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrAmt", -mdVal(txtTotalAmt.Text), szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefNo", txtRefNo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefInvNo", txtRefInvNo.Text.Trim, szTmp, False)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrBchid", sluBch.EditValue, szTmp, False)
        ' txtRefid holds the number of the original document, as DispDetail loaded it.
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrVoidRefNo", txtRefid.Text, szTmp, False)

        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", mdConst.gnBchid, szTmp, False)
        If _bRcv Then
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrType", 0, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", 0, szTmp, False)
        Else
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrType", 1, szTmp, False)
            If cbReturnType.SelectedIndex = -1 Then
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", 0, szTmp, False)
            Else
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRetunType", cbReturnType.SelectedIndex, szTmp, False)
            End If
        End If
        ' The header quantity is the negated plain sum of the line quantities.
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrQty", -mdVal(_dtList.Compute("SUM(stoissdtlQty)", "")), szTmp, False)

        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrDateCreated", "GetDate()", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
        mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "stoisshdrid", "@stoisshdrid", szTmp, True)

        mdSqlTSql.mdSQLTransInsert(szSql, "TStoIssHdr", szInsertCol, szInsertVal)

        If bAddMinusTrnDtl = True Then
            szInsertCol = ""
            szInsertVal = ""
            szTmp = ""
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrDocDate", "GetDate()", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrCreatedUser", mdConst.glUsrName, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrMemo", txtMemo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrAmt", -mdVal(txtTotalAmt.Text), szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefNo", txtRefNo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefInvNo", txtRefInvNo.Text.Trim, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrBchid", mdConst.gnBchid, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "bchid", sluBch.EditValue, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrVoidRefNo", txtRefid.Text, szTmp, False)

            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrType", enumTDOTransferType, szTmp, False)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrDateCreated", "GetDate()", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrRefDocNo", "@stoisshdrRefDocNo", szTmp, True)
            mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrIsAccept", 0, szTmp, False)

            If cbReturnType.SelectedIndex >= 0 Then
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrReturnType", cbReturnType.SelectedIndex, szTmp, False)
            Else
                mdDBUtil.mdDBInstString(szInsertCol, szInsertVal, "dotrnhdrReturnType", 0, szTmp, False)
            End If
            mdSqlTSql.mdSQLTransInsert(szSql, "TDOTrnHdr", szInsertCol, szInsertVal)
            ' Both transfer tables are passed to mdDBUpdateChangeTable with the target branch id.
            mdDBUtil.mdDBUpdateChangeTable(szSql, "TDOTrnHdr", sluBch.EditValue)
            mdDBUtil.mdDBUpdateChangeTable(szSql, "TDOTrnDtl", sluBch.EditValue)

            ' The original transfer header sent from this branch gets the void number.
            szSql &= " update TDOTrnHdr set dotrnhdrVoidRefNo=@stoisshdrRefDocNo WHERE dotrnhdrBchid=" & mdConst.gnBchid & " AND dotrnhdrRefDocNo=N'" & txtRefid.Text.Replace("'", "''") & " ';" & vbNewLine
        End If

        ' The original document gets the void number, so DispDetail treats it as voided the next
        ' time it is opened.
        szSql &= " update TStoIssHdr set stoisshdrVoidRefNo=@stoisshdrRefDocNo WHERE bchid=" & mdConst.gnBchid & " AND stoisshdrRefDocNo=N'" & txtRefid.Text.Replace("'", "''") & " ';" & vbNewLine


        ' The void uses and raises the same counter as Save would for this mode and branch.
        If _bRcv Then
            If mdConst.gnBchid = 9999 Then
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQRecv & "; " & vbNewLine
            Else
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchRecv & "; " & vbNewLine
            End If
        Else
            If mdConst.gnBchid = 9999 Then
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockHQIssue & "; " & vbNewLine
            Else
                szSql &= " update TCommon set comInt32=comInt32+1 from TCommon where  comid=" & enumTCommon.DocPrefixStockBchIssue & "; " & vbNewLine
            End If
        End If

        szSql &= " COMMIT TRANSACTION " & vbNewLine
        szSql &= " Select @stoisshdrRefDocNo " & vbNewLine

        szReturnDocno = mdSqlComm.mdSQLTransEndRet(szSql)
        ' The result is handled as in Save: short text becomes the new document number, and longer
        ' text is shown and treated as failure.
        If TypeOf szReturnDocno Is Integer Then
        Else
            szStoItmIssCode = szReturnDocno '5/4/2012
            If szStoItmIssCode.Length <= 14 Then
                _stoisshdrRefDocNo = szStoItmIssCode
                _nRefBchid = mdConst.gnBchid
            Else
                MsgBox(szReturnDocno, MsgBoxStyle.Exclamation)
                mdUtil.mdWait(False)
                Return bRet
            End If
        End If

        bRet = True
        mdUtil.mdWait(False)
        Return bRet
    End Function
    ''' <summary>
    ''' Adds one line per row selected in the item picker, at quantity 1 in base units and priced at
    ''' moving average, so each line amount equals its unit cost. The same item can be added more
    ''' than once; CheckBalQty sums such lines.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click
        Dim dlg As New dlgItmListSel
        Dim dr As DataRow
        ' The And with the permission bit tells the picker whether cost may be shown; any nonzero
        ' result converts to True.
        dlg._bUseCost = (mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewPurchaseCost)
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            For i As Integer = 0 To dlg.dgLV.SelectedRows.Count - 1
                dr = _dtList.NewRow()
                dr("stoitmid") = dlg.dgLV.SelectedRows(i).Cells("stoitmid").Value
                dr("stoitmCode") = dlg.dgLV.SelectedRows(i).Cells("stoitmCode").Value
                dr("stoissdtlItemName") = dlg.dgLV.SelectedRows(i).Cells("stoitmName").Value
                dr("UnitName") = If(dlg.dgLV.SelectedRows(i).Cells("UnitName").Value Is DBNull.Value, "", dlg.dgLV.SelectedRows(i).Cells("UnitName").Value)
                dr("ktnid") = dlg.dgLV.SelectedRows(i).Cells("ktnid").Value
                dr("stoissdtlQty") = 1
                dr("stoissdtlUnitAmt") = dlg.dgLV.SelectedRows(i).Cells("stoitmMvAvg").Value
                dr("stoissdtlLineAmt") = dlg.dgLV.SelectedRows(i).Cells("stoitmMvAvg").Value
                dr("stoissdtlUomRate") = 1
                _dtList.Rows.Add(dr)
            Next
            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the total amount and quantity from the non-deleted lines, for example lines of
    ''' 9.00 and 37.50 give "46.50". Deleted rows stay in the table until AcceptChanges, and reading
    ''' their values throws, so they are skipped.
    ''' </summary>
    Private Sub CalTotal()
        Dim dAmt As Decimal = 0
        Dim nQty As Decimal = 0

        For i As Integer = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                dAmt += _dtList.Rows(i)("stoissdtlLineAmt")
                nQty += _dtList.Rows(i)("stoissdtlQty")
            End If
        Next
        ' Two decimals with thousands separators and a leading minus for negatives; Save and Void
        ' read this text back for the header amount.
        txtTotalAmt.Text = dAmt.ToString("#,##0.00;-#,##0.00")
        txtTtlQty.Text = nQty
    End Sub
    ''' <summary>
    ''' Blocks the branch popup for existing documents; new documents can pick a branch freely.
    ''' </summary>
    Private Sub sluBch_QueryPopUp(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles sluBch.QueryPopUp
        If _stoisshdrRefDocNo = "" Then Exit Sub
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' Deletes the one selected line through its DataRowView and refreshes the totals. Nothing
    ''' happens unless exactly one row is selected.
    ''' </summary>
    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click
        If dgLV.SelectedRows.Count <> 1 Then Exit Sub
        CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()
        CalTotal()
    End Sub
    ''' <summary>
    ''' A new document is saved first, a restored template is removed, the document is printed and
    ''' the dialog closes with OK. An existing document is only printed.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        If _stoisshdrRefDocNo = "" Then
            If Save() = False Then
                Exit Sub
            End If
            If _bLoadXml = True Then
                If System.IO.File.Exists(_szTempFolder) = True Then
                    System.IO.File.Delete(_szTempFolder)
                End If
            End If
            PrintInvoice()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice()
        End If
    End Sub
    ''' <summary>
    ''' Reloads the saved document from the database by number and branch, names the three result
    ''' sets for the report, and strips cost columns for users without the purchase-cost permission.
    ''' Nothing happens without a document number or when the user declines.
    ''' </summary>
    Private Sub PrintInvoice()
        If _stoisshdrRefDocNo = "" Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim ds As New DataSet
        Dim szSql As String

        szSql = ""
        szSql &= " Select * from TCompany ; " & ControlChars.NewLine
        szSql &= " Select * from VStoIssHdr where bchid=" & _nRefBchid & " AND stoisshdrRefDocNo='" & _stoisshdrRefDocNo.Replace("'", "''") & "' ; " & ControlChars.NewLine
        szSql &= " Select * from VStoIssDtl where bchid=" & _nRefBchid & " AND stoisshdrRefDocNo='" & _stoisshdrRefDocNo.Replace("'", "''") & "' order by stoissdtlIndex; " & ControlChars.NewLine

        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
        'no cost hide
        ds.Tables(0).TableName = "CompanyInfo"
        ds.Tables(1).TableName = "Header"
        ds.Tables(2).TableName = "Detail"
        If (mdConst.glUsrLevel And mdConst.enumUsrLevel.LevelCanViewPurchaseCost) Then
        Else
            ' Each column is removed only if present; any error leaves the data set as it is and
            ' printing continues.
            Try
                If ds.Tables(1).Columns.Contains("stoisshdrAmt") Then
                    ds.Tables(1).Columns.Remove("stoisshdrAmt")
                End If
                If ds.Tables(2).Columns.Contains("stoissdtlUnitAmt") Then
                    ds.Tables(2).Columns.Remove("stoissdtlUnitAmt")
                End If
                If ds.Tables(2).Columns.Contains("stoissdtlLineAmt") Then
                    ds.Tables(2).Columns.Remove("stoissdtlLineAmt")
                End If
                If ds.Tables(2).Columns.Contains("stoisshdrAmt") Then
                    ds.Tables(2).Columns.Remove("stoisshdrAmt")
                End If
            Catch ex As Exception
            End Try
        End If


        Dim rpt As New clsPrintDevRpt
        '6/6/2013
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            ' Registry value "1" first opens the report designer on the same data.
            rpt.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice)
        End If
        ' Value "2" prints with the first flag False; any other value, including "1" after the
        ' designer, prints with it True.
        If mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2" Then
            rpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice, False, False)
        Else
            rpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeStockIssueInvoice, True, False)
        End If
    End Sub
    ''' <summary>
    ''' After a confirmation and a password dialog that checks void permission, writes the void,
    ''' offers to print it and closes with OK. Declining at either prompt, or a failed Void, leaves
    ''' the dialog as it was.
    ''' </summary>
    Private Sub btVoid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVoid.Click
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToVoidThisDocument", ""), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dlg As New dlgPasswordInput
        dlg._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidBranchesStockTrans
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Void() = False Then
            Exit Sub
        End If
        ' This prints the void document, since Void replaced _stoisshdrRefDocNo with the new
        ' number.
        PrintInvoice()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Same void steps as btVoid, then the dialog stays open with the voided document's lines as a
    ''' new, editable document. _bVoid is set only by DispDetail, so it stays False and InitForm
    ''' picks new mode.
    ''' </summary>
    Private Sub btVoidNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVoidNew.Click
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToVoidThisDocument", ""), MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dlg As New dlgPasswordInput
        dlg._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidBranchesStockTrans
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If Void() = False Then Exit Sub

        PrintInvoice()
        ' Clearing the number switches InitForm, Save and the branch popup to new-document
        ' behaviour while the lines stay in _dtList.
        _stoisshdrRefDocNo = ""
        dateDocDate.DateTime = Now
        InitForm()
    End Sub
    ''' <summary>
    ''' Adds one line from a scanned item, using the scan's quantity and price; a missing unit rate
    ''' defaults to 1. The line amount is quantity × price, for example 2 at 4.50 gives 9.00. Errors
    ''' are logged with a notice to the user.
    ''' </summary>
    Private Sub CtrlItemScan1_ItemFound(sender As Object, drRet As DataRow) Handles CtrlItemScan1.ItemFound
        If drRet Is Nothing Then Exit Sub
        Try
            Dim dr2 As DataRow
            dr2 = _dtList.NewRow()
            dr2("stoitmid") = drRet("stoitmid")
            dr2("stoitmCode") = drRet("stoitmCode")
            dr2("stoissdtlItemName") = drRet("stoitmName")
            dr2("UnitName") = If(drRet("UnitName") Is DBNull.Value, "", drRet("UnitName"))
            dr2("stoissdtlUomRate") = If(drRet("stoitmuomRate") Is DBNull.Value, 1, drRet("stoitmuomRate"))
            dr2("ktnid") = drRet("ktnid")
            dr2("stoissdtlQty") = mdVal(drRet("Qty"))
            dr2("stoissdtlUnitAmt") = drRet("Price")
            dr2("stoissdtlLineAmt") = mdVal(drRet("Qty")) * drRet("Price")
            _dtList.Rows.Add(dr2)

            CalTotal()
            clsLV.LVAutoColumn(dgLV)
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "Error on Branches Stock Transfer - Item Scan ")
        End Try
    End Sub

End Class
