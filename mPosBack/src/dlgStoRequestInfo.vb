' Creates, edits, voids and prints one stock request: a header (document number, date, reference,
' memo) plus item lines held in _dtList and shown in dgLV. On load the grid columns are built from
' _dtList, an existing request (_nId not 0) is read from VStoReqFull, and InitForm then makes the
' form editable or read-only from _bIsComplete and _bViewOnly. Save sends one T-SQL batch inside a
' transaction through the cloud connection and stores the returned header id in _nId, which
' PrintInvoice needs before it prints. Void deletes the request's lines and header in one batch.
' Callers set _nId before showing the dialog.
Option Strict Off
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI
Imports DevExpress

Public Class dlgStoRequestInfo

    ''' <summary>
    ''' Item lines bound to the grid through a DataView; rows removed with btItmDelete stay in the
    ''' table as Deleted so Save can emit their DELETE statements.
    ''' </summary>
    Private _dtList As New DataTable
    ''' <summary>
    ''' Copied from the header's storeqhdrComplete in DispDetail; InitForm reads it to lock the
    ''' whole form.
    ''' </summary>
    Private _bIsComplete As Boolean = False
    ''' <summary>
    ''' 0 means a new request. Save overwrites it with the header id returned by the server, so
    ''' PrintInvoice works right after the first save.
    ''' </summary>
    Public _nId As Integer
    ''' <summary>
    ''' Set to True by DispDetail when any line is complete or partly delivered; nothing here sets
    ''' it back to False.
    ''' </summary>
    Public _bViewOnly As Boolean = False
    Private _nPrevQty As Decimal

    ''' <summary>
    ''' Printing only follows a successful Save, because PrintInvoice needs the id that Save writes
    ''' into _nId.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Me.Save() = False Then Exit Sub

        PrintInvoice()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' The confirmation prompt is raised in FormClosing, which checks for this Cancel result.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only closes carrying a Cancel result get the prompt; Save, Void and print-and-close set OK
    ''' first and close without it. Answering No cancels the close and keeps the dialog open.
    ''' </summary>
    Private Sub dlgStoBchStockTrans_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToCancel", ""), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters: InitListItem must create the columns before DispDetail merges loaded rows
    ''' into them, and DispDetail must set _bIsComplete and _bViewOnly before InitForm reads them.
    ''' The Boolean from DispDetail is not checked here.
    ''' </summary>
    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgStoRequestInfo))

        ' Display and edit mask both use day/month/year.
        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"
        InitListStyle()
        InitListItem()
        DispDetail()
        InitForm()

    End Sub

    ''' <summary>
    ''' Single full-row selection fits btItmDelete, which acts only when exactly one row is
    ''' selected.
    ''' </summary>
    Private Sub InitListStyle()
        Me.dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        Me.dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Me.dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Me.dgLV.RowHeadersVisible = False
        Me.dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.[DisableResizing]
        Me.dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.[None]
        Me.dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
        Me.dgLV.AllowUserToResizeRows = False
        Me.dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgLV.MultiSelect = False
        Me.dgLV.AllowUserToOrderColumns = True
        Me.dgLV.StandardTab = False
        Me.dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2

        Me.dgLV.ShowCellToolTips = False
        Me.dgLV.AllowUserToDeleteRows = True
        ' New lines come only from btItmAdd.
        Me.dgLV.AllowUserToAddRows = False
        Me.dgLV.ReadOnly = False
    End Sub

    Private Sub InitListItem()
        ' The grid columns used below are generated from these table columns while
        ' AutoGenerateColumns is still on, so the table is bound once it has them (Mono's grid
        ' makes no columns for those added after binding) and before the lookups.
        Me._dtList.Columns.Add("storeqdtlid", Type.GetType("System.Int32"))
        Me._dtList.Columns.Add("storeqdtlIndex", Type.GetType("System.Int32"))
        Me._dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        Me._dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        Me._dtList.Columns.Add("storeqdtlItemName", Type.GetType("System.String"))
        Me._dtList.Columns.Add("storeqdtlOrderQty", Type.GetType("System.Decimal"))
        Me._dtList.Columns.Add("storeqdtlBalQty", Type.GetType("System.Decimal"))
        Me._dtList.Columns.Add("storeqdtlUnitName", Type.GetType("System.String"))
        Me._dtList.Columns.Add("storeqdtlUomRate", Type.GetType("System.Decimal"))
        Me._dtList.Columns.Add("storeqdtlComplete", Type.GetType("System.Decimal"))
        ' Binding through a DataView makes each grid row's DataBoundItem a DataRowView, which
        ' btItmDelete relies on, and keeps Deleted rows out of the grid while they stay in
        ' _dtList.
        Dim dv As DataView = New DataView(_dtList)
        Me.dgLV.DataSource = dv

        ' Columns generated by the binding keep the table column names, so they are looked up by
        ' those names below.
        Me.dgLV.AutoGenerateColumns = False
        Me.dgLV.Columns("storeqdtlid").Visible = False
        Me.dgLV.Columns("stoitmid").Visible = False
        Me.dgLV.Columns("storeqdtlIndex").Visible = False
        Me.dgLV.Columns("storeqdtlUomRate").Visible = False
        Me.dgLV.Columns("storeqdtlComplete").Visible = False

        Me.dgLV.Columns("stoitmCode").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemCode", "Item Code")
        Me.dgLV.Columns("stoitmCode").ReadOnly = True
        Me.dgLV.Columns("storeqdtlItemName").HeaderText = mdTools.mdGetLangString(Me.Name, "ItemName", "Item Name")
        Me.dgLV.Columns("storeqdtlItemName").ReadOnly = True
        Me.dgLV.Columns("storeqdtlOrderQty").HeaderText = mdTools.mdGetLangString(Me.Name, "OrderQty", "Order Qty")
        Me.dgLV.Columns("storeqdtlOrderQty").DefaultCellStyle.Format = "##0.####"
        Me.dgLV.Columns("storeqdtlOrderQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.dgLV.Columns("storeqdtlOrderQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        ' A new request has no deliveries yet, so the balance column is hidden.
        If _nId = 0 Then
            Me.dgLV.Columns("storeqdtlBalQty").Visible = False
            Me.dgLV.Columns("storeqdtlComplete").Visible = False
        Else
            Me.dgLV.Columns("storeqdtlBalQty").HeaderText = mdTools.mdGetLangString(Me.Name, "BalanceQty", "Balance Qty")
            Me.dgLV.Columns("storeqdtlBalQty").DefaultCellStyle.Format = "##0.####"
            Me.dgLV.Columns("storeqdtlBalQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgLV.Columns("storeqdtlBalQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Me.dgLV.Columns("storeqdtlBalQty").ReadOnly = True
        End If
        Me.dgLV.Columns("storeqdtlUnitName").HeaderText = mdTools.mdGetLangString(Me.Name, "UnitName", "Unit")
        Me.dgLV.Columns("storeqdtlUnitName").ReadOnly = True

        Me.dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    ''' <summary>
    ''' For a new request it only blanks the document number and shows today's date. Otherwise it
    ''' loads the lines, decides whether the request is view-only, fills the header fields from the
    ''' first row and totals the quantities. Any failure is logged and returns False before CalTotal
    ''' runs.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim dsHdr As New DataSet
        Dim sSQL As String
        Dim rowHdr As DataRow

        If _nId = 0 Then
            txtDocNo.Text = ""
            dateDocDate.DateTime = Now()
            Return True
        End If
        Try

            sSQL = " SELECT * FROM VStoReqFull WHERE storeqhdrid=" & _nId & " ORDER BY storeqdtlIndex " & vbNewLine
            ' Branch id 9999 reads through mdSQLFillData; all other branches read through the
            ' cloud connection. Save and Void always write through the cloud.
            If mdConst.gnBchid = 9999 Then
                mdSqlComm.mdSQLFillData(sSQL, dsHdr, Nothing)
            Else
                mdSqlComm.mdSQLFillDataByCloud(sSQL, dsHdr, Nothing)
            End If

            ' MissingSchemaAction.Ignore copies only the columns created in InitListItem; the
            ' header columns of the view are read from dsHdr directly below.
            Me._dtList.Merge(dsHdr.Tables(0), False, MissingSchemaAction.Ignore)

            '*** Display only view
            For Each tRow As DataRow In _dtList.Rows
                ' A line with a lower balance than its order has had deliveries, e.g. order 10
                ' with balance 4; any such line or any line marked complete makes the whole
                ' request view-only.
                If tRow("storeqdtlComplete") OrElse tRow("storeqdtlOrderQty") <> tRow("storeqdtlBalQty") Then
                    Me._bViewOnly = True
                    Exit For
                End If
            Next

            ' The view repeats the header fields on every line, so the first row serves as header.
            ' A request with no rows fails here and lands in the Catch.
            rowHdr = dsHdr.Tables(0).Rows(0)
            txtMemo.Text = rowHdr("storeqhdrMemo")
            dateDocDate.DateTime = rowHdr("storeqhdrDateCreated")
            txtDocNo.Text = rowHdr("storeqhdrDocNo")
            txtRefNo.Text = rowHdr("storeqhdrRefNo")

            ' CalTotal below recomputes the same total from _dtList once loading succeeds.
            Me.txtTtlQty.Text = Format$(mdUtil.mdVal(dsHdr.Tables(0).Compute("SUM(storeqdtlOrderQty)", "")), "##0.####")
            Me._bIsComplete = rowHdr("storeqhdrComplete")

        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "Stock Request - DispDetail : ")
            Return False
        End Try

        Call CalTotal()
        Call clsLV.LVAutoColumn(Me.dgLV)

        Return True
    End Function

    ''' <summary>
    ''' Chooses one of three states: completed (everything locked, reprint shown), editable (new
    ''' requests, or existing ones that are not view-only; Void shown only for existing ones), or
    ''' view-only (locked like completed but not labelled). Because of the _nId = 0 test, a new
    ''' request is editable even if a caller set _bViewOnly.
    ''' </summary>
    Private Sub InitForm()
        If Me._bIsComplete = True Then
            Me.lbVoid.Text = "Completed"
            Me.lbVoid.Visible = True
            Me.lblVoidRef.Visible = False
            Me.txtVoidRef.Visible = False
            Me.btVoid.Visible = False
            Me.OK_Button.Visible = False

            Me.btItmAdd.Visible = False
            Me.btItmDelete.Visible = False

            Me.txtRefNo.Properties.ReadOnly = True
            Me.txtMemo.ReadOnly = True
            Me.dgLV.ReadOnly = True

            Me.btRcvPrint.Visible = True
            Me.btRcvPrint.Text = mdTools.mdGetLangString(Me.Name, "RePrint", "")

        Else
            If _nId = 0 OrElse _bViewOnly = False Then
                Me.lbVoid.Visible = False
                Me.lblVoidRef.Visible = False
                Me.txtVoidRef.Visible = False
                If _nId = 0 Then
                    btVoid.Visible = False
                Else
                    btVoid.Visible = True
                End If

                OK_Button.Visible = True

                Me.btItmAdd.Visible = True
                Me.btItmDelete.Visible = True

                Me.txtRefNo.Properties.ReadOnly = False
                Me.txtMemo.ReadOnly = False
                Me.dgLV.ReadOnly = False

                Me.btRcvPrint.Visible = False
            Else
                Me.lbVoid.Visible = False
                Me.lblVoidRef.Visible = False
                Me.txtVoidRef.Visible = False
                Me.btVoid.Visible = False
                OK_Button.Visible = False

                Me.btItmAdd.Visible = False
                Me.btItmDelete.Visible = False

                Me.txtRefNo.Properties.ReadOnly = True
                Me.txtMemo.ReadOnly = True
                Me.dgLV.ReadOnly = True

                Me.btRcvPrint.Visible = True
                Me.btRcvPrint.Text = mdTools.mdGetLangString(Me.Name, "RePrint", "")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Holds the edited row index plus one, so 0 means no pending quantity edit. CellValidating
    ''' sets it and CellEndEdit clears it.
    ''' </summary>
    Private _nLVDirtyRow As Integer = 0
    ''' <summary>
    ''' Recomputes the total only after an order quantity edit is committed, not after edits in
    ''' other columns.
    ''' </summary>
    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        If _nLVDirtyRow > 0 Then
            Dim nDirtyIndex As Integer = _nLVDirtyRow - 1
            Call CalTotal()
            _nLVDirtyRow = 0
        End If
    End Sub

    ''' <summary>
    ''' Exits when no cell is being edited. In the order quantity column, text that mdVal reads as 0
    ''' is replaced with "1" in the editor before the value is committed, so no line is saved with
    ''' quantity 0.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        Dim dVal As Decimal

        If dgLV.EditingControl Is Nothing Then
            Exit Sub
        End If

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "storeqdtlOrderQty" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            dVal = mdUtil.mdVal(dgLV.EditingControl.Text)
            If dVal = 0 Then
                dVal = 1
                dgLV.EditingControl.Text = "1"
            End If
        End If
    End Sub

    Private Function Save() As Boolean
        Dim sCriteria As String
        Dim bOK As Boolean = False

        ' Counts visible grid rows, and Deleted rows are hidden, so removing every line blocks
        ' saving.
        If dgLV.RowCount = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "ItemCannotEmpty", "Item Cannot Empty"), MsgBoxStyle.Exclamation)
            Return False
        End If

        Dim sSQLVal, sSQLSet, sSQLHdrSet As String
        sSQLVal = ""
        sCriteria = ""
        sSQLSet = ""
        sSQLHdrSet = ""

        ' The wait state is cleared after the Try in every case.
        mdUtil.mdWait(True)

        Try

            sSQLHdrSet &= " declare @storeqdtlid int " & vbNewLine
            sSQLHdrSet &= " declare @storeqhdrid int " & vbNewLine
            sSQLHdrSet &= " declare @docPrefix nvarchar(10) " & vbNewLine
            sSQLHdrSet &= " declare @storeqhdrDocNo varchar(15) " & vbNewLine
            sSQLHdrSet &= " declare @DocDate datetime " & vbNewLine
            sSQLHdrSet &= " declare @stoitmid int " & vbNewLine
            sSQLHdrSet &= " declare @Count int " & vbNewLine
            sSQLHdrSet &= " begin transaction " & vbNewLine
            If _nId = 0 Then '*** Add
                ' MAX + 1 under UPDLOCK and HOLDLOCK inside the transaction stops two saves from
                ' taking the same id; with a current maximum of 41 the new header gets 42.
                sSQLHdrSet &= " Set @storeqhdrid=(ISNULL((select MAX(storeqhdrid) from TStoReqHdr WITH (UPDLOCK, HOLDLOCK)),0)+1); " & vbNewLine
                sSQLHdrSet &= " Set @storeqdtlid=(ISNULL((select MAX(storeqdtlid) from TStoReqDtl WITH (UPDLOCK, HOLDLOCK)),0)+1); " & vbNewLine
            Else '*** Edit
                sSQLHdrSet &= " Set @storeqhdrid=(" & _nId & "); " & vbNewLine
                ' When editing, the header keeps its id, but lines added now still need fresh
                ' detail ids.
                sSQLHdrSet &= " Set @storeqdtlid=(ISNULL((select MAX(storeqdtlid) from TStoReqDtl WITH (UPDLOCK, HOLDLOCK)),0)+1); " & vbNewLine
            End If
            sSQLHdrSet &= " Set @docPrefix='SRQ'; " & vbNewLine
            ' STR pads the id to six characters with leading spaces, which become zeros, so id 42
            ' gives SRQ000042. Only the insert below uses it, so an edited request keeps its
            ' number.
            sSQLHdrSet &= " Set @storeqhdrDocNo= @docPrefix + REPLACE(STR(@storeqhdrid, 6), SPACE(1), '0'); " & vbNewLine
            sSQLHdrSet &= " Set @DocDate=GETDATE(); " & vbNewLine

            Dim nRowIndex As Integer
            Dim nRow As Integer = 0
            ' Rows added and then deleted before saving are removed from the table by the delete,
            ' so only saved rows can reach the Deleted branch.
            For nRowIndex = nRow To _dtList.Rows.Count - 1
                Dim rowSave As DataRow = _dtList.Rows(nRowIndex)
                sSQLVal = ""
                sSQLSet = ""
                sCriteria = ""

                If rowSave.RowState = DataRowState.Deleted Then
                    ' A Deleted row only exposes its Original version; reading the current value
                    ' would throw.
                    Call mdSqlTSql.mdSQLTransDelete(sSQLHdrSet, "TStoReqDtl", "storeqdtlid=" & rowSave("storeqdtlid", DataRowVersion.Original))
                Else
                    ' Only the INSERT for a new line reads @stoitmid.
                    sSQLHdrSet += " Set @stoitmid=" & rowSave("stoitmid") & vbNewLine

                    mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlOrderQty", rowSave("storeqdtlOrderQty"), sSQLSet, False)
                    ' Balance is reset to the order quantity on every line. Existing requests
                    ' reach Save only when not view-only, so no saved line has been delivered yet.
                    mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlBalQty", rowSave("storeqdtlOrderQty"), sSQLSet, False)

                    ' Rows from btItmAdd leave storeqdtlid unset and are inserted; rows loaded
                    ' from the database are updated.
                    If mdUtil.mdVal(rowSave("storeqdtlid")) = 0 Then
                        ' The True flag goes with the variable and GetDate() values in this batch,
                        ' which are written as SQL expressions, not quoted text.
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlid", "@storeqdtlid", sSQLSet, True)
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrid", "@storeqhdrid", sSQLSet, True)
                        ' The index is the row's position in _dtList plus one, Deleted rows
                        ' included; existing lines keep their stored index.
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlIndex", nRowIndex + 1, sSQLSet, False)
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "stoitmid", "@stoitmid", sSQLSet, True)
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlItemName", rowSave("storeqdtlItemName"), sSQLSet, False)

                        ' A line without a unit is saved with an empty unit name and rate 1.
                        If rowSave("storeqdtlUnitName") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlUnitName", "", sSQLSet, False)
                            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlUomRate", 1, sSQLSet, False)
                        Else
                            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlUnitName", rowSave("storeqdtlUnitName"), sSQLSet, False)
                            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlUomRate", rowSave("storeqdtlUomRate"), sSQLSet, False)
                        End If

                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqdtlComplete", 0, sSQLSet, False)
                        mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "bchid", mdConst.gnBchid, sSQLSet, False)

                        Call mdSqlTSql.mdSQLTransInsert(sSQLHdrSet, "TStoReqDtl", sSQLVal, sCriteria)
                        ' The next inserted line takes the next id, e.g. 42 then 43.
                        sSQLHdrSet &= " SET @storeqdtlid=@storeqdtlid + 1; " & vbNewLine
                    Else
                        ' An existing line only gets its order and balance quantities updated.
                        Call mdSqlTSql.mdSQLTransSet(sSQLHdrSet, "TStoReqDtl", sSQLSet, "storeqdtlid=" & rowSave("storeqdtlid"))
                    End If
                End If

            Next

            sSQLVal = ""
            sSQLSet = ""
            sCriteria = ""

            ' Reference and memo are written on both insert and update; the other header fields
            ' are set only when the header is created.
            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrRefNo", txtRefNo.Text.Trim(), sSQLSet, False)
            mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrMemo", txtMemo.Text.Trim(), sSQLSet, False)
            If _nId = 0 Then
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrid", "@storeqhdrid", sSQLSet, True)
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrDocNo", "@storeqhdrDocNo", sSQLSet, True)
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrCreatedUser", mdConst.glUsrName, sSQLSet, False)
                ' The creation time comes from the server clock.
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrDateCreated", "GetDate()", sSQLSet, True)
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "storeqhdrComplete", 0, sSQLSet, False)
                mdDBUtil.mdDBInstString(sSQLVal, sCriteria, "bchid", mdConst.gnBchid, sSQLSet, False)
                Call mdSqlTSql.mdSQLTransInsert(sSQLHdrSet, "TStoReqHdr", sSQLVal, sCriteria)
            Else
                ' @storeqhdrid holds _nId here, set at the top of the batch.
                Call mdSqlTSql.mdSQLTransSet(sSQLHdrSet, "TStoReqHdr", sSQLSet, "storeqhdrid=@storeqhdrid")
            End If

            sSQLHdrSet &= " COMMIT TRANSACTION " & vbNewLine
            sSQLHdrSet &= " Select @storeqhdrid " & vbNewLine

            Dim dsResult As New DataTable

            ' The batch is always sent through the cloud connection, whatever the branch id.
            mdSqlComm.mdSQLFillDataByCloud(sSQLHdrSet, dsResult, Nothing)
            ' An empty result throws at Rows(0) and is handled by the Catch.
            If TypeOf (dsResult.Rows(0)(0)) Is Integer Then
                If dsResult.Rows(0)(0) > 0 Then
                    _nId = dsResult.Rows(0)(0)
                    bOK = True
                Else
                    MsgBox(mdTools.mdGetLangString("Global", "SaveError", ""), MsgBoxStyle.Exclamation)
                End If
            Else
                MsgBox(dsResult.Rows(0)(0), MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' bOK stays False, so the caller neither prints nor closes.
            clsCommon.LogException("dlgStoRequest.Save.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        mdUtil.mdWait(False)
        Return bOK

    End Function

    ''' <summary>
    ''' Deletes the request's lines and header in one transaction and reports success the same way
    ''' Save does, by an Integer above 0 in the first result cell. Only btVoid calls it, and
    ''' InitForm shows that button only for an existing request that is neither completed nor
    ''' view-only.
    ''' </summary>
    Private Function Void() As Boolean
        Dim dsResult As DataTable
        Dim sSQLVal, sSQLSet, sSQLHdrSet As String
        Dim sCriteria As String
        Dim bOK As Boolean = False

        sCriteria = ""
        sSQLVal = ""
        sSQLSet = ""
        sSQLHdrSet = ""

        mdUtil.mdWait(True)

        sSQLHdrSet &= " declare @storeqdtlid int " & vbNewLine
        sSQLHdrSet &= " declare @storeqhdrid int " & vbNewLine
        sSQLHdrSet &= " begin transaction " & vbNewLine
        sSQLHdrSet &= " SET @storeqhdrid=(" & _nId & ") " & vbNewLine

        ' Lines are deleted before their header.
        Call mdSqlTSql.mdSQLTransDelete(sSQLHdrSet, "TStoReqDtl", "storeqhdrid=@storeqhdrid")
        Call mdSqlTSql.mdSQLTransDelete(sSQLHdrSet, "TStoReqHdr", "storeqhdrid=@storeqhdrid")

        sSQLHdrSet &= " COMMIT TRANSACTION " & vbNewLine
        sSQLHdrSet &= " Select @storeqhdrid " & vbNewLine

        Try
        dsResult = New DataTable
        mdSqlComm.mdSQLFillDataByCloud(sSQLHdrSet, dsResult, Nothing)
        If TypeOf (dsResult.Rows(0)(0)) Is Integer Then
            If dsResult.Rows(0)(0) > 0 Then
                bOK = True
            Else
                MsgBox(mdTools.mdGetLangString("Global", "VoidError", ""), MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox(dsResult.Rows(0)(0), MsgBoxStyle.Exclamation)
        End If
        Catch ex As Exception
            clsCommon.LogException("dlgStoRequest.Void.Error : ", ex)
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        mdUtil.mdWait(False)
        Return bOK

    End Function

    ''' <summary>
    ''' Each row selected in the item dialog becomes a new line with quantity 1 and rate 1 and no
    ''' storeqdtlid, so Save inserts it. Items already in the list are not checked, so the same item
    ''' can appear on several lines.
    ''' </summary>
    Private Sub btItmAdd_Click(sender As System.Object, e As System.EventArgs) Handles btItmAdd.Click
        Dim dlg As New dlgItmListSel
        Dim nLoop As Integer
        Dim nRow As Integer

        dlg._bUseCost = False
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            nRow = 0
            For nLoop = nRow To dlg.dgLV.SelectedRows.Count - 1
                Dim rowNew As DataRow
                rowNew = _dtList.NewRow
                rowNew("stoitmid") = dlg.dgLV.SelectedRows.Item(nLoop).Cells("stoitmid").Value
                rowNew("stoitmCode") = dlg.dgLV.SelectedRows.Item(nLoop).Cells("stoitmCode").Value
                rowNew("storeqdtlItemName") = dlg.dgLV.SelectedRows.Item(nLoop).Cells("stoitmName").Value
                If dlg.dgLV.SelectedRows.Item(nLoop).Cells("UnitName").Value Is DBNull.Value Then
                    rowNew("storeqdtlUnitName") = ""
                Else
                    rowNew("storeqdtlUnitName") = dlg.dgLV.SelectedRows.Item(nLoop).Cells("UnitName").Value
                End If
                rowNew("storeqdtlOrderQty") = 1
                rowNew("storeqdtlUomRate") = 1
                ' The new row is in the Added state and appears in the grid through the DataView.
                _dtList.Rows.Add(rowNew)
            Next

            Call CalTotal()
            Call clsLV.LVAutoColumn(Me.dgLV)
        End If

    End Sub

    ''' <summary>
    ''' A line can be removed only if it is unsaved, or if it is not complete and its balance still
    ''' equals its order. Otherwise the message names the reason: balance 0 of 10 is delivered, 6 of
    ''' 10 is partly delivered.
    ''' </summary>
    Private Sub btItmDelete_Click(sender As System.Object, e As System.EventArgs) Handles btItmDelete.Click
        Dim rowView As DataRowView
        Dim row As DataRow

        If dgLV.SelectedRows.Count <> 1 Then Exit Sub
        rowView = dgLV.SelectedRows.Item(0).DataBoundItem
        row = rowView.Row
        ' Option Strict is Off, so the decimal complete flag is compared with False as 0.
        If mdUtil.mdVal(row("storeqdtlid")) = 0 OrElse (row("storeqdtlOrderQty") = row("storeqdtlBalQty") AndAlso row("storeqdtlComplete") = False) Then
            ' An unsaved row is removed outright; a loaded row is marked Deleted and kept for
            ' Save.
            rowView.Delete()
            Call CalTotal()
        Else
            If CBool(row("storeqdtlComplete")) Then
                MsgBox("This Item Already Mark Complete. Cannot Delete.", MsgBoxStyle.Exclamation)
            ElseIf row("storeqdtlBalQty") = 0 Then
                MsgBox("This Item Already Delivery. Cannot Delete.", MsgBoxStyle.Exclamation)
            Else
                MsgBox("This Item Already Partial Delivery. Cannot Delete.", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deleted rows are skipped because their current values cannot be read. Lines of 2 and 1.5
    ''' give 3.5.
    ''' </summary>
    Private Sub CalTotal()
        Dim dQty As Decimal = 0
        For Each tRow As DataRow In _dtList.Rows
            If tRow.RowState <> DataRowState.Deleted Then
                dQty += mdUtil.mdVal(tRow("storeqdtlOrderQty"))
            End If
        Next

        ' Up to four decimals are shown.
        Me.txtTtlQty.Text = Format$(dQty, "##0.####")
    End Sub

    ''' <summary>
    ''' A new request is saved, printed and the dialog closed; an existing request is only printed
    ''' again.
    ''' </summary>
    Private Sub btPrint_Click(sender As System.Object, e As System.EventArgs) Handles btRcvPrint.Click

        If _nId = 0 Then
            If Me.Save() = False Then Exit Sub
            PrintInvoice()

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice()
        End If

    End Sub

    ''' <summary>
    ''' Needs a saved id and the user's confirmation. The batch returns two result sets in order:
    ''' company details, then the request lines in line order.
    ''' </summary>
    Private Sub PrintInvoice()
        If _nId = 0 Then Exit Sub

        If MsgBox(mdTools.mdGetLangString("Global", "PrintDocument", ""), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        Dim xmlTyp As clsXmlSto.enumXmlStoType = clsXmlSto.enumXmlStoType.TypeStockRequestInvoice
        Dim dsRpt As New DataSet
        Dim sSQL As String = ""
        sSQL &= " Select * from TCompany ; " & vbNewLine
        sSQL &= " Select * from VStoReqFull where storeqhdrid=" & _nId & " order by storeqdtlIndex; " & vbNewLine
        mdSqlComm.mdSQLFillDataByCloud(sSQL, dsRpt, Nothing)

        dsRpt.Tables(0).TableName = "CompanyInfo"
        dsRpt.Tables(1).TableName = "VStoReqFull"

        Dim _clsRpt As New clsPrintDevRpt
        ' With xmlDesign "1" the designer opens first, and the print in the Else branch still runs
        ' afterwards.
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "1") Then _clsRpt.DevReportDesign(Me, dsRpt, xmlTyp)
        If (mdRegistry.mdRegGetLocalMachineString("xmlDesign", "0") = "2") Then
            _clsRpt.DevReportPrint(Me, dsRpt, xmlTyp, False, False)
        Else
            _clsRpt.DevReportPrint(Me, dsRpt, xmlTyp, True, False)
        End If


    End Sub

    ''' <summary>
    ''' Closes with OK after a successful void, so FormClosing raises no cancel prompt.
    ''' </summary>
    Private Sub btVoid_Click(sender As System.Object, e As System.EventArgs) Handles btVoid.Click

        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToVoidThisDocument", ""), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, MsgBoxStyle)) = MsgBoxResult.No Then Exit Sub

        If Void() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
