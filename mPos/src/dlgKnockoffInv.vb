''' <summary>
''' A dialog that records a customer payment against that customer's unpaid invoices, or shows an
''' existing record read-only so it can be printed or deleted. In Add mode, choosing a customer
''' loads each invoice with a nonzero balance into lcdtList. A typed total in txtPayAmt is spread
''' across those rows by KnockOffInvoice, and ticking or editing rows sums back into txtPayAmt; the
''' flag _bGridChanged stops those two directions from retriggering each other. Save sends one SQL
''' batch that inserts the header into TTrnKnkOff and one TTrnPym row per ticked invoice inside a
''' transaction, and stores the new id in _nknkoffid for PrintInvoice. A nonzero _nknkoffid set by
''' the caller before showing the dialog selects Delete mode, where Void removes the header and its
''' payment rows together.
''' </summary>
Public Class dlgKnockoffInv
#Region "Const"
    ''' <summary>
    ''' Load sets Add when no id was passed in and Delete otherwise. Delete mode means viewing an
    ''' existing record read-only, with print and an optional delete.
    ''' </summary>
    Private Enum enumEditType
        Add
        Edit
        Delete
    End Enum
#End Region

    ''' <summary>
    ''' Zero means a new record. The caller sets it to open an existing one, and Save overwrites it
    ''' with the id the database assigned so the record can be printed.
    ''' </summary>
    Public _nknkoffid As Integer = 0
    ''' <summary>
    ''' Branch of the record being shown. Void deletes by id alone when this is 0, and DispDetail
    ''' falls back to gnBchid in that case.
    ''' </summary>
    Public _nBchid As Integer

    ''' <summary>
    ''' Backing table for the grid, built in InitListItem. Its rows keep the load query's order,
    ''' which is oldest invoice first.
    ''' </summary>
    Private lcdtList As New DataTable
    Private _dtTrnHdr As New DataTable
    ''' <summary>
    ''' Customer whose invoices are listed. It is set by the customer picker in Add mode and read
    ''' from the stored record in Delete mode, then written into the header by Save.
    ''' </summary>
    Private _nCstid As Integer
    Private _nEditType As enumEditType
    ''' <summary>
    ''' Next reference number for the current branch (stored maximum plus one). It formats the
    ''' suggested document number and is the upper limit Save allows.
    ''' </summary>
    Private _nLastRefid As Integer
    Private _szDocPrefix As String

    ''' <summary>
    ''' In the shown code this only decides whether the delete button can appear; it is Payment
    ''' unless the caller changes it.
    ''' </summary>
    Public _nKnkOffType As mdConst.enumKnockOffType = mdConst.enumKnockOffType.Payment

    ''' <summary>
    ''' XML-literal CDATA gives a multi-line SQL text. {0} is the customer id and {1} the branch,
    ''' filled by String.Format. It returns the customer's non-voided type 4 invoices whose total
    ''' minus all payments so far is not zero, oldest first. Every row starts unticked and has no
    ''' pay amount column.
    ''' </summary>
    Public Shared szSQL_TransPaymentByCstid As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

declare @cstid int;
declare @bchid int;

set @cstid=({0});
set @bchid={1};

Select  CAST(0 as bit) as 'Select', trnhdrid, trnhdrRcpStr, trnhdrRoundAmt, trnhdrCreateDate, CAST(0 as money) as trnhdrBalanceAmt,
        (Select ISNULL(SUM(trnpymAmt),0) From TTrnPym where bchid=a.bchid and trnhdrid=a.trnhdrid) as trnhdrPaidAmt
INTO    #temptable
FROM    TTrnHdr as a
WHERE   trnhdrType=4 and trnhdrVoidDate is null and cstid=@cstid and bchid=@bchid;

UPDATE #temptable SET trnhdrBalanceAmt=trnhdrRoundAmt-trnhdrPaidAmt;

SELECT  * FROM #temptable where trnhdrBalanceAmt<>0 order by trnhdrCreateDate ;

DROP TABLE #temptable; 

    ]]></a>.Value()

    ''' <summary>
    ''' {0} is the record id and {1} the branch. The first result lists the invoices this record
    ''' paid, as they stood before it. For example, an invoice of 100 with payments of 70, 30 of
    ''' them from this record, shows paid 40, balance 60 and amount 30. The second result holds the
    ''' stored payment rows, which DispDetail reads for the header fields.
    ''' </summary>
    Public Shared szSQL_TransPaymentById As String = <a><![CDATA[

IF OBJECT_ID('tempdb..#temptable', 'U') IS NOT NULL DROP TABLE #temptable; 

declare @knkoffid int;
declare @bchid int;

set @knkoffid={0};
set @bchid={1};

Select  CAST(1 as bit) as 'Select', trnhdrid, trnhdrRcpStr, trnhdrRoundAmt, trnhdrCreateDate, CAST(0 as money) as trnhdrBalanceAmt,
        (Select ISNULL(SUM(trnpymAmt),0) From TTrnPym where bchid=a.bchid and trnhdrid=a.trnhdrid) as trnhdrPaidAmt,
        trnpymAmt as trnhdrPayAmt
INTO	#temptable
FROM    VTrnPym as a
WHERE   trnknkoffid=@knkoffid and bchid=@bchid;

UPDATE #temptable SET trnhdrBalanceAmt=trnhdrRoundAmt-trnhdrPaidAmt+trnhdrPayAmt, trnhdrPaidAmt=trnhdrPaidAmt-trnhdrPayAmt;

SELECT * FROM #temptable order by trnhdrCreateDate ;
SELECT * FROM VTrnPym where trnknkoffid=@knkoffid and bchid=@bchid;

DROP TABLE #temptable; 

    ]]></a>.Value()

    ''' <summary>
    ''' Add mode saves first and stays open if Save fails, so the user can correct the entry. Delete
    ''' mode only offers to print. Both paths close with OK so the caller can refresh.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If (_nEditType = enumEditType.Add) Then
            If (Save() = False) Then
                Exit Sub
            End If

            PrintInvoice()

        ElseIf (_nEditType = enumEditType.Delete) Then

            PrintInvoice()

        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' The dialog closes only after Void reports success; a declined confirmation or a failed batch
    ''' keeps it open.
    ''' </summary>
    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        If (Void() = False) Then
            Exit Sub
        End If

        ' When the local-machine setting for accounting export is on, the user is told, and the
        ' message logged, to remove the same document number manually from the external accounting
        ' records.
        If (mdRegistry.mdRegGetLocalMachineString("ExportToSQLAcc", "0") = "1") Then
            Dim szMsg As String = ""

            szMsg = mdTools.mdGetLangString("Global", "PlsManuallyDeleteDocNo", "") & txtORNo.Text & mdTools.mdGetLangString("Global", "OnSQLAccountingSoftwareARPayment", "")

            dlgMsgBox.ShowMsg(Me, szMsg, MsgBoxStyle.Information)
            clsCommon.LogSalesInvoiceMsg(szMsg, 1)
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Needs a saved id, so it does nothing for an unsaved entry. The two result tables are renamed
    ''' because the report layout binds to them by these names.
    ''' </summary>
    Private Sub PrintInvoice()
        If (_nknkoffid = 0) Then Exit Sub

        If (MsgBox(mdTools.mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No) Then
            Exit Sub
        End If

        Dim ds As New DataSet
        Dim sqlstr As String = ""

        sqlstr = sqlstr & " Select * from TCompany ; " & vbCrLf                '// 0
        sqlstr = sqlstr & " Select * from VTrnKnkOffMapPym where bchid=" & _nBchid & " AND trnknkoffid=" & _nknkoffid & " ; " & vbCrLf

        mdSqlComm.mdSQLFillData(sqlstr, ds, Nothing)

        ds.Tables(0).TableName = "CompanyInfo"
        ds.Tables(1).TableName = "VTrnKnkOffMapPym"

        Dim printRpt As New clsPrintDevRpt

        ' The xmlDesign setting "1" opens the report designer before printing. "2" passes False
        ' instead of True as the first flag to DevReportPrint; any other value passes True.
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1") Then
            printRpt.DevReportDesign(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice)
        End If

        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2") Then
            printRpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice, False, True, "")
        Else
            printRpt.DevReportPrint(Me, ds, clsXmlSto.enumXmlStoType.TypeRptKnockOffInvoice, True, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Order matters. The grid columns must exist before InitVal fills the payment-method list, and
    ''' both must exist before DispDetail loads the stored record, so the row merge and
    ''' cbPymMethod.SelectedValue have something to bind to.
    ''' </summary>
    Private Sub dlgSplitBillList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgKnockoffInv))

        clsShapeWindow.SetButtonShape(20, OK_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Cancel_Button, False, 1, 1)

        If (_nknkoffid = 0) Then
            _nEditType = enumEditType.Add
        Else
            _nEditType = enumEditType.Delete
        End If

        InitListStyle()
        InitListItem()
        InitVal()

        dpDocDate.Format = DateTimePickerFormat.Custom
        dpDocDate.CustomFormat = "dd/MM/yyyy"

        If (_nEditType = enumEditType.Add) Then
            btDelete.Visible = False
            OK_Button.Text = mdTools.mdGetLangString(Me.Name, "SavePrint", "")

        ElseIf (_nEditType = enumEditType.Delete) Then
            ' Customer 0 is passed because the by-id query finds the customer from the stored
            ' payment rows.
            DispDetail(0, _nknkoffid, _nBchid)

            txtORNo.ReadOnly = True
            txtPayAmt.ReadOnly = True
            txtPymNo.ReadOnly = True
            cbPymMethod.Enabled = False
            txtRemarks.ReadOnly = True
            dgLV.ReadOnly = True
            btCustomer.Enabled = False
            dpDocDate.Enabled = False
            OK_Button.Text = mdTools.mdGetLangString(Me.Name, "Print", "")
            ' Delete is offered only for the Payment type, and then only if the user-level bit for
            ' deleting this document is set.
            If _nKnkOffType = mdConst.enumKnockOffType.Payment Then
                btDelete.Visible = True
            Else
                btDelete.Visible = False
            End If
            If (glUsrLevel And mdConst.enumUsrLevel.LevelCanDeleteKnockOffInvoice) = 0 Then
                btDelete.Visible = False
            End If

        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowTemplate.Height = 50
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.AllowUserToResizeRows = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False

        dgLV.ReadOnly = False
    End Sub

    ''' <summary>
    ''' The column names here must match the load queries. Merge ignores any other query columns,
    ''' and trnhdrPayAmt stays empty for newly loaded rows until a row is ticked or an amount is
    ''' spread.
    ''' </summary>
    Private Sub InitListItem()
        Dim dvList As New DataView(lcdtList)

        lcdtList.Columns.Add("Select", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("trnhdrRcpStr", Type.GetType("System.String"))
        lcdtList.Columns.Add("trnhdrRoundAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trnhdrPaidAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trnhdrBalanceAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trnhdrPayAmt", Type.GetType("System.Decimal"))

        ' Binding while AutoGenerateColumns is still at its default creates one grid column per
        ' table column, which the name lookups below depend on.
        dgLV.DataSource = dvList
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("trnhdrid").Visible = False

        dgLV.Columns("Select").HeaderText = "Select"
        dgLV.Columns("Select").DefaultCellStyle.Format = "dd/MM/yyyy"

        dgLV.Columns("trnhdrCreateDate").HeaderText = mdTools.mdGetLangString(Me.Name, "InvDate", "")
        dgLV.Columns("trnhdrCreateDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("trnhdrCreateDate").ReadOnly = True

        dgLV.Columns("trnhdrRcpStr").HeaderText = mdTools.mdGetLangString(Me.Name, "InvNo", "")
        dgLV.Columns("trnhdrRcpStr").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trnhdrRcpStr").ReadOnly = True

        dgLV.Columns("trnhdrRoundAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "TotalAmount", "")
        dgLV.Columns("trnhdrRoundAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trnhdrRoundAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrRoundAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrRoundAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trnhdrRoundAmt").ReadOnly = True

        dgLV.Columns("trnhdrPaidAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "PaidAmount", "")
        dgLV.Columns("trnhdrPaidAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trnhdrPaidAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrPaidAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrPaidAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trnhdrPaidAmt").ReadOnly = True

        dgLV.Columns("trnhdrBalanceAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "BalanceAmount", "")
        dgLV.Columns("trnhdrBalanceAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trnhdrBalanceAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrBalanceAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrBalanceAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trnhdrBalanceAmt").ReadOnly = True

        dgLV.Columns("trnhdrPayAmt").HeaderText = mdTools.mdGetLangString(Me.Name, "Amount", "")
        dgLV.Columns("trnhdrPayAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trnhdrPayAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrPayAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trnhdrPayAmt").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("trnhdrPayAmt").ReadOnly = False

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' One round trip returns three results: the next reference number for type 0 in the current
    ''' branch, the document prefix, and the active non-internal payment methods in display order.
    ''' </summary>
    Private Sub InitVal()
        Dim ds As New DataSet
        Dim sqlstr As String

        sqlstr = " SELECT ISNULL(MAX(trnknkoffRefid),0)+1 from TTrnKnkOff where trnknkoffType=" & 0 & " AND bchid=" & gnBchid & vbCrLf
        sqlstr = sqlstr & " SELECT comString from TCommon where comid=" & enumTCommon.DocPrefixKnockOffInv & vbCrLf
        sqlstr = sqlstr & " SELECT pymtypeid, pymtypeName from TPymType where pymtypeActive=1 AND pymtypeInternalUse=0 and bchid=" & gnBchid & " ORDER BY pymtypeIndex " & vbCrLf

        mdSqlComm.mdSQLFillData(sqlstr, ds, Nothing)

        ' An empty table yields MAX of NULL, so ISNULL(...,0)+1 gives 1 as the first number.
        _nLastRefid = CInt(mdUtil.mdVal(ds.Tables(0)(0)(0)))
        _szDocPrefix = ds.Tables(1)(0)(0).ToString.Trim

        cbPymMethod.DataSource = ds.Tables(2)
        cbPymMethod.DisplayMember = "pymtypeName"
        cbPymMethod.ValueMember = "pymtypeid"

        LoadKnockOffRefNo()
    End Sub

    ''' <summary>
    ''' Only a new record gets a suggested number. For example, prefix "KO" and next id 12 give
    ''' "KO000012".
    ''' </summary>
    Private Sub LoadKnockOffRefNo()
        If (_nEditType = enumEditType.Add) Then
            txtORNo.Text = _szDocPrefix & _nLastRefid.ToString("000000")
        End If

    End Sub

    ''' <summary>
    ''' Add mode (id 0) lists the customer's open invoices, and customer 0 just empties the list.
    ''' Otherwise the stored record's invoices are loaded and, in Delete mode, the header fields are
    ''' filled from the first stored payment row.
    ''' </summary>
    Private Sub DispDetail(ByVal cstid As Integer, ByVal nKnockOffid As Integer, ByVal nBchid As Integer)
        Dim ds As New DataSet
        Dim sqlstr As String

        If (nKnockOffid = 0) Then
            If (cstid = 0) Then
                lcdtList.Clear()
                Exit Sub
            End If

            sqlstr = String.Format(szSQL_TransPaymentByCstid, cstid, gnBchid)

        Else
            ' A record passed in without a branch is looked up in the current branch.
            If nBchid = 0 Then nBchid = gnBchid

            sqlstr = String.Format(szSQL_TransPaymentById, nKnockOffid, nBchid)

        End If

        mdSqlComm.mdSQLFillData(sqlstr, ds, Nothing)

        lcdtList.Clear()
        ' Clearing first and merging into the fixed schema keeps the grid bound to the same table,
        ' so the grid columns and their settings survive a reload.
        lcdtList.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)

        ' Shows the total outstanding before any amount is applied. KnockOffInvoice later replaces
        ' it with balance minus amount paid.
        txtBalAmt.Text = mdUtil.mdVal(lcdtList.Compute("SUM(trnhdrBalanceAmt)", "")).ToString("#,##0.00;-#,##0.00")

        If (_nEditType = enumEditType.Delete) Then
            Dim row As DataRow

            ' Every payment row of one record carries the same header values, so the first row is
            ' enough.
            row = ds.Tables(1).Rows(0)

            _nCstid = row("cstid")
            txtCustName.Text = row("cstDispName")

            txtRemarks.Text = row("trnknkoffRemarks")

            txtPymNo.Text = row("trnpymNo")
            txtORNo.Text = row("trnknkoffDocNo")

            cbPymMethod.SelectedValue = row("pymtypeid")
            txtPayAmt.Text = mdUtil.mdVal(row("trnknkoffTotalAmt")).ToString("#,##0.00;-#,##0.00")
            dpDocDate.Value = row("trnknkoffDocDate")

        End If

        clsLV.LVAutoColumn(dgLV)

    End Sub

    ''' <summary>
    ''' Returns True only when the batch returns the new integer id. A zero amount or a document
    ''' number above _nLastRefid is refused before anything is sent.
    ''' </summary>
    Private Function Save() As Boolean
        Dim ret As Boolean = False

        If (mdUtil.mdVal(txtPayAmt.Text) = 0) Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotPayBill", ""), MsgBoxStyle.OkOnly)
            Exit Function

        ElseIf (mdUtil.mdVal(txtORNo.Text.Trim) > _nLastRefid) Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "DocNoCannotOver", "") & _nLastRefid.ToString, MsgBoxStyle.OkOnly)
            Exit Function
        End If

        Dim szField As String
        Dim szParam As String
        Dim sdtStamp As String
        Dim szSysDocNo As String
        Dim szSQLIns As String
        Dim ds As DataSet

        szParam = ""
        szField = ""
        sdtStamp = ""
        szSQLIns = ""

        mdUtil.mdWait(True)
        Try
            szSQLIns = szSQLIns & " declare @Count int " & vbCrLf
            szSQLIns = szSQLIns & " declare @bchid int " & vbCrLf
            szSQLIns = szSQLIns & " declare @knkoffid int " & vbCrLf
            szSQLIns = szSQLIns & " declare @docUserNameid int " & vbCrLf

            ' The header id is the largest id in the whole table plus one, with no branch filter,
            ' and the same @knkoffid links every payment row inserted below.
            szSQLIns = szSQLIns & " SET @bchid=(Select bchid  from TCompany); "
            szSQLIns = szSQLIns & " SET @knkoffid=(ISNULL((select MAX(trnknkoffid) from TTrnKnkOff),0)); " & vbCrLf
            szSQLIns = szSQLIns & " SET @knkoffid=@knkoffid + 1; " & vbCrLf
            szSysDocNo = txtORNo.Text.Trim

            '//Check Duplicate Doc No
            If (_nEditType = enumEditType.Add) Then
                ' The duplicate check runs before the transaction begins. On a clash the batch
                ' returns the localized message as its only result and stops, so the type test
                ' after the call shows that text instead of saving.
                szSQLIns = szSQLIns & " IF(SELECT Count(*) from TTrnKnkOff where trnknkoffDocNo=N'" & mdDBUtil.mdSQLMkStr(szSysDocNo) & "' and bchid=" & gnBchid & ")>0 BEGIN " & vbCrLf
                szSQLIns = szSQLIns & " SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "DocNoInUsed", "")) & "' RETURN END " & vbCrLf
            End If

            szSQLIns = szSQLIns & " begin transaction " & vbCrLf

            ' Adds statements that resolve the current user name into @docUserNameid, which the
            ' header's create and update user columns reference.
            Call clsDBExec.SQLGetDocName(szSQLIns, "@docUserNameid", mdConst.glUsrName, False)

            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffDocDate", dpDocDate.Value, sdtStamp, False)
            mdDBUtil.mdDBInstString(szParam, szField, "cstid", _nCstid, sdtStamp, False)
            ' Type 0 matches the type InitVal uses to find the next reference number.
            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffType", 0, sdtStamp, False)

            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffTotalAmt", mdUtil.mdVal(txtPayAmt.Text), sdtStamp, False)
            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffRemarks", txtRemarks.Text.Trim, sdtStamp, False)
            ' The trailing True passes the value as raw SQL, so GETDATE() and the @ variables are
            ' written unquoted.
            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffLsUpdateDate", "GETDATE()", sdtStamp, True)
            mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffLsUpUserDocid", "@docUserNameid", sdtStamp, True)
            mdDBUtil.mdDBInstString(szParam, szField, "trnhdrid", 0, sdtStamp, False)

            If _nEditType = enumEditType.Add Then
                mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffDocNo", txtORNo.Text.Trim, sdtStamp, False)
                mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffRefid", mdUtil.mdVal(txtORNo.Text.Trim), sdtStamp, False)
                mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffid", "@knkoffid", sdtStamp, True)
                mdDBUtil.mdDBInstString(szParam, szField, "bchid", "@bchid", sdtStamp, True)
                mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffCreateDate", "GETDATE()", sdtStamp, True)
                mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffCreateUserDocid", "@docUserNameid", sdtStamp, True)

                Call mdSqlTSql.mdSQLTransInsert(szSQLIns, "TTrnKnkOff", szParam, szField)

                Dim lnCount As Integer


                ' Only ticked rows produce a payment row, each with the amount shown in its Amount
                ' column. Unticked rows are skipped even if they carry a value.
                For lnCount = 0 To lcdtList.Rows.Count - 1
                    If (lcdtList(lnCount)("Select") = False) Then Continue For

                    ' The column and value strings still hold the previous insert's columns, so
                    ' they are reset so that each payment insert starts from empty lists.
                    szField = ""
                    sdtStamp = ""
                    szParam = ""

                    '// Insert to TTrnPym
                    mdDBUtil.mdDBInstString(szParam, szField, "trnhdrid", lcdtList(lnCount)("trnhdrid"), sdtStamp, False)
                    ' The selected payment method id is written to both the payment type and the
                    ' method column.
                    mdDBUtil.mdDBInstString(szParam, szField, "trnpymType", cbPymMethod.SelectedValue, sdtStamp, False)
                    mdDBUtil.mdDBInstString(szParam, szField, "pymtypeid", cbPymMethod.SelectedValue, sdtStamp, False)
                    mdDBUtil.mdDBInstString(szParam, szField, "trnpymAmt", lcdtList(lnCount)("trnhdrPayAmt"), sdtStamp, False)
                    mdDBUtil.mdDBInstString(szParam, szField, "trnpymNo", txtPymNo.Text.Trim, sdtStamp, False)

                    mdDBUtil.mdDBInstString(szParam, szField, "bchid", "@bchid", sdtStamp, True)
                    mdDBUtil.mdDBInstString(szParam, szField, "trnknkoffid", "@knkoffid", sdtStamp, True)
                    mdDBUtil.mdDBInstString(szParam, szField, "trnpymCreateDate", "GETDATE()", sdtStamp, True)

                    Call mdSqlTSql.mdSQLTransInsert(szSQLIns, "TTrnPym", szParam, szField)
                Next
            End If

            szSQLIns = szSQLIns & " COMMIT TRANSACTION " & vbCrLf
            ' The final SELECT returns the new id as an integer, which the type test below uses to
            ' recognise success.
            szSQLIns = szSQLIns & " SELECT @knkoffid " & vbCrLf

            ds = New DataSet

            Call mdSqlComm.mdSQLFillData(szSQLIns, ds, Nothing)

            ' An integer means the batch ran to the end. Any other value is the duplicate-number
            ' message, which is shown, and the function returns False.
            If TypeOf ds.Tables(0)(0)(0) Is Integer Then
                _nknkoffid = ds.Tables(0)(0)(0)
                _nBchid = gnBchid

                GoTo EndProc
            Else
                dlgMsgBox.ShowMsg(Me, ds.Tables(0)(0)(0), MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try

        ' Both the failure path and the success label reach Ends, so the wait cursor is always
        ' turned off.
        GoTo Ends

EndProc:
        ret = True
Ends:
        mdUtil.mdWait(False)
        Return ret
    End Function

    ''' <summary>
    ''' A No at the confirmation returns False with nothing sent. Otherwise the header and all its
    ''' payment rows are deleted in one transaction.
    ''' </summary>
    Private Function Void() As Boolean
        If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "AreYouSureToDeleteThisDocument", ""), MsgBoxStyle.YesNo) = MsgBoxResult.No) Then Exit Function

        Dim szMsg As String
        Dim szAccinfo As String
        Dim szField As String
        Dim sdtStamp As String

        Dim ret As Boolean = False

        szMsg = ""
        szAccinfo = ""
        szField = ""
        sdtStamp = ""
        mdUtil.mdWait(True)
        Try
            sdtStamp = sdtStamp & " begin transaction " & vbCrLf

            ' With no branch known, rows are matched by id alone, which can reach the same id in
            ' every branch.
            If (_nBchid = 0) Then

                Call mdSqlTSql.mdSQLTransDelete(sdtStamp, "TTrnKnkOff", "trnknkoffid=" & _nknkoffid)
                Call mdSqlTSql.mdSQLTransDelete(sdtStamp, "TTrnPym", "trnknkoffid=" & _nknkoffid)

            Else

                Call mdSqlTSql.mdSQLTransDelete(sdtStamp, "TTrnKnkOff", "trnknkoffid=" & _nknkoffid & " and bchid=" & _nBchid)
                Call mdSqlTSql.mdSQLTransDelete(sdtStamp, "TTrnPym", "trnknkoffid=" & _nknkoffid & " and bchid=" & _nBchid)

            End If


            sdtStamp = sdtStamp & " COMMIT TRANSACTION " & vbCrLf
            ' SELECT 1 yields an integer only when the batch completes, and that is what the type
            ' test below treats as success.
            sdtStamp = sdtStamp & " SELECT 1 " & vbCrLf

            Dim ds As DataSet = New DataSet
            Call mdSqlComm.mdSQLFillData(sdtStamp, ds, Nothing)

            If TypeOf ds.Tables(0)(0)(0) Is Integer Then
                GoTo EndProc
            Else
                dlgMsgBox.ShowMsg(Me, ds.Tables(0)(0)(0), MsgBoxStyle.OkOnly)
            End If

        Catch ex As Exception
            dlgMsgBox.ShowMsg(Me, ex.Message, MsgBoxStyle.OkOnly)
        End Try

        GoTo Ends
EndProc:
        ret = True
Ends:
        mdUtil.mdWait(False)
        Return ret
    End Function


    ''' <summary>
    ''' Grid row being edited in the Amount column, stored plus one so that 0 means none.
    ''' CellValidating sets it and CellEndEdit consumes it.
    ''' </summary>
    Private _nLVDirtyRow As Integer = 0
    ''' <summary>
    ''' Set before the grid pushes a new sum into txtPayAmt, so the resulting TextChanged does not
    ''' spread the total across the rows again.
    ''' </summary>
    Private _bGridChanged As Boolean = False
    ''' <summary>
    ''' An amount typed into an unticked row. CellEndEdit sets it just before ticking the row, so
    ''' CellValueChanged keeps that amount instead of the full balance.
    ''' </summary>
    Private _decPayAmt As Decimal = 0

    ''' <summary>
    ''' Ticking a row pays its whole balance, or the carried typed amount; unticking zeroes it. The
    ''' total is then recomputed from the grid.
    ''' </summary>
    Private Sub dgLV_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellValueChanged
        If _nEditType = enumEditType.Delete Then Exit Sub

        If (dgLV.Columns(e.ColumnIndex).Name = "Select") Then
            If (dgLV.Rows(e.RowIndex).Cells("Select").Value = True) Then
                If _decPayAmt = 0 Then
                    dgLV.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = dgLV.Rows(e.RowIndex).Cells("trnhdrBalanceAmt").Value
                Else
                    dgLV.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = _decPayAmt
                End If
            Else
                dgLV.Rows(e.RowIndex).Cells("trnhdrPayAmt").Value = 0
            End If
            ' Cleared at once, so a later tick by click pays the full balance again.
            _decPayAmt = 0

            _bGridChanged = True
            KnockOffInvoice(False)

            dgLV.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Commits the checkbox as soon as it is clicked, so CellValueChanged fires immediately instead
    ''' of when the cell loses focus.
    ''' </summary>
    Private Sub dgLV_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.CurrentCellDirtyStateChanged
        If _nEditType = enumEditType.Delete Then Exit Sub

        If (dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "Select" AndAlso dgLV.IsCurrentCellDirty) Then
            dgLV.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Typing 0 unticks the row, which zeroes its amount. A nonzero amount on an unticked row ticks
    ''' it and keeps the typed value through _decPayAmt. An already ticked row keeps its value, and
    ''' the total is resummed.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If (_nLVDirtyRow > 0) Then

            Dim rowindex As Integer

            rowindex = _nLVDirtyRow - 1

            If (dgLV.Columns(e.ColumnIndex).Name = "trnhdrPayAmt") Then
                If mdUtil.mdVal(dgLV.Rows(rowindex).Cells("trnhdrPayAmt").Value) = 0 Then
                    _decPayAmt = 0
                    dgLV.Rows(rowindex).Cells("Select").Value = False
                ElseIf dgLV.Rows(rowindex).Cells("Select").Value = True Then
                    _decPayAmt = 0
                Else
                    _decPayAmt = mdUtil.mdVal(dgLV.Rows(rowindex).Cells("trnhdrPayAmt").Value)
                    dgLV.Rows(rowindex).Cells("Select").Value = True
                End If

                _bGridChanged = True
                KnockOffInvoice(False)
            End If

            _nLVDirtyRow = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor on entry with its text selected, so typing replaces the amount directly.
    ''' </summary>
    Private Sub dgLV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEnter
        dgLV.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Clamps a typed amount before it is committed. Empty becomes 0, and anything above the row's
    ''' balance becomes the balance: typing 120 against a balance of 80 stores 80.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        If (_nEditType = enumEditType.Delete) Then
            Exit Sub
        End If

        If (dgLV.EditingControl Is Nothing) Then Exit Sub

        If (dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trnhdrPayAmt") Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            If (dgLV.EditingControl.Text.Length = 0) Then
                dgLV.EditingControl.Text = 0
            ElseIf (mdUtil.mdVal(dgLV.EditingControl.Text) > dgLV.Rows(e.RowIndex).Cells("trnhdrBalanceAmt").Value) Then
                dgLV.EditingControl.Text = mdUtil.mdVal(dgLV.Rows(e.RowIndex).Cells("trnhdrBalanceAmt").Value)
            Else
                dgLV.EditingControl.Text = mdUtil.mdVal(dgLV.EditingControl.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Choosing a customer in Add mode clears the typed total before reloading, so the new list
    ''' arrives with nothing ticked.
    ''' </summary>
    Private Sub btCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustomer.Click
        Dim obj As New dlgCstListSel

        If (obj.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            _nCstid = obj._id
            txtCustName.Text = obj._szCstName
            If (_nEditType = enumEditType.Add) Then
                txtPayAmt.Text = ""
                DispDetail(_nCstid, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing a total spreads it over the invoices. A change that the grid itself pushed is skipped
    ''' once and the flag is cleared.
    ''' </summary>
    Private Sub txtPayAmt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPayAmt.TextChanged
        If _nEditType = enumEditType.Delete Then Exit Sub

        If _bGridChanged Then
            _bGridChanged = False
            Exit Sub
        End If

        KnockOffInvoice(True)
    End Sub

    ''' <summary>
    ''' With bIsHdr the typed total is spread over the rows oldest first; otherwise the row amounts
    ''' are summed into the total. Either way the remaining balance is recalculated afterwards.
    ''' </summary>
    Private Sub KnockOffInvoice(ByVal bIsHdr As Boolean)
        Dim decTotalBalAmt As Decimal
        Dim decTotalPayAmt As Decimal
        Dim decPayAmt As Decimal
        Dim decRemainAmt As Decimal

        Dim nCount As Integer
        Dim decKnockOffAmt As Decimal

        If bIsHdr Then
            decKnockOffAmt = mdUtil.mdVal(txtPayAmt.Text)
            decRemainAmt = mdUtil.mdVal(txtPayAmt.Text)
            ' Each row takes the lesser of its balance and what is left. For balances 100, 80 and
            ' 50 and a total of 150, the rows get 100, 50 and 0, and the last row is unticked.
            For nCount = 0 To lcdtList.Rows.Count - 1
                If decRemainAmt = 0 Then
                    lcdtList(nCount)("Select") = False
                    lcdtList(nCount)("trnhdrPayAmt") = 0
                ElseIf lcdtList(nCount)("trnhdrBalanceAmt") >= decRemainAmt Then
                    lcdtList(nCount)("Select") = True
                    lcdtList(nCount)("trnhdrPayAmt") = decRemainAmt
                    decRemainAmt = 0
                ElseIf lcdtList(nCount)("trnhdrBalanceAmt") < decRemainAmt Then
                    lcdtList(nCount)("Select") = True
                    lcdtList(nCount)("trnhdrPayAmt") = lcdtList(nCount)("trnhdrBalanceAmt")
                    decRemainAmt = decRemainAmt - lcdtList(nCount)("trnhdrBalanceAmt")
                End If
            Next

            ' If the total exceeds all balances, for example 300 against 230, the box is reset to
            ' 230.00. That change triggers TextChanged, which spreads the amount again and leaves
            ' nothing over.
            If decRemainAmt <> 0 Then
                txtPayAmt.Text = (decKnockOffAmt - decRemainAmt).ToString("#,##0.00;-#,##0.00")
            End If
        Else
            ' The sum is written while _bGridChanged is True, so TextChanged exits without
            ' spreading it again.
            decKnockOffAmt = mdUtil.mdVal(lcdtList.Compute("SUM(trnhdrPayAmt)", ""))
            txtPayAmt.Text = decKnockOffAmt.ToString("#,##0.00;-#,##0.00")
            ' Cleared here as well, because TextChanged does not fire when the sum equals the
            ' current text, and a flag left set would swallow the next amount the user types.
            _bGridChanged = False
        End If

        ' For example, balances totalling 230 with 150 applied show 80.00 still outstanding.
        decTotalBalAmt = mdUtil.mdVal(lcdtList.Compute("SUM(trnhdrBalanceAmt)", ""))
        decTotalPayAmt = mdUtil.mdVal(lcdtList.Compute("SUM(trnhdrPayAmt)", ""))

        txtBalAmt.Text = (decTotalBalAmt - decTotalPayAmt).ToString("#,##0.00;-#,##0.00")
    End Sub
End Class
