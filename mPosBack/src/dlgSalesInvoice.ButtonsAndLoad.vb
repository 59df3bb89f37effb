' Handles the sales invoice dialog's buttons and its startup. The load handler picks customer or
' franchise mode and its template file, offers to reload a saved template for a new invoice, then
' builds and styles the line grid. InitForm chooses among three states: voided, saved (_trnhdrid
' above zero) and new (_trnhdrid of zero). The button handlers move between these states through
' Save, Void and PrintInvoice. The template is written as an XML DataSet with one TrnHdr row and a
' TrnDtl copy of lcdtList, and _bInit holds back the cancel prompt until loading has finished.
Imports System.IO

Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

#Region "Form Button"
    ''' <summary>
    ''' Closes with OK only when Save returns True; otherwise the dialog stays open with its data.
    ''' The template file is deleted only when this invoice was started from it, so a template left
    ''' for another session survives an unrelated save.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub


        If _bLoadXml AndAlso File.Exists(_szTempFolder) Then File.Delete(_szTempFolder)
        
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only sets DialogResult; on a form shown with ShowDialog that closes it and raises
    ''' FormClosing, where the user confirms the cancel.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared by both void buttons; after voiding, the sender decides whether the dialog closes or
    ''' resets for a new invoice.
    ''' </summary>
    Private Sub btVoid_Click(sender As Object, e As EventArgs) Handles btVoid.Click, btVoidNew.Click
        ' Nothing to void for an unsaved invoice (_trnhdrid of zero) or one already voided.
        If _trnhdrid = 0 Then Exit Sub
        If _bVoid Then Exit Sub
        If MsgBox("Are you sure to void this document?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then Exit Sub

        Dim dlgPswd As New dlgPasswordInput
        dlgPswd._enumCheckType = dlgPasswordInput.enumCheckType.CheckUserLevelCanVoidSalesinvoice
        ' Any result from the password dialog other than Cancel lets the void continue.
        If dlgPswd.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If Not Void() Then Exit Sub
        ' Printing happens only after Void returns True.
        PrintInvoice()

        If sender.Equals(btVoid) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' btVoidNew path: clearing the id, the void flag and the template flag before InitForm
            ' puts the form back into the new-invoice branch, with editing re-enabled and no
            ' template cleanup on the next save.
            _trnhdrid = 0
            _bVoid = False

            _bLoadXml = False

            InitForm()
        End If
    End Sub

    Private Sub btSaveTemp_Click(sender As Object, e As EventArgs) Handles btSaveTemp.Click
        ' Templates are only for unsaved invoices; a saved one returns without writing.
        If _trnhdrid > 0 Then Exit Sub

        Dim dtsSave As DataSet = New DataSet("SalesInvoice")
        Dim drw As DataRow
        Try
            ' AcceptChanges marks every row unchanged and drops deleted rows, so the copy written
            ' below holds only current rows.
            lcdtList.AcceptChanges()

            dtsSave.Tables.Add("TrnHdr")

            ' The detail table is a Copy, so renaming it to TrnDtl leaves lcdtList's own name
            ' intact; it sits at index 1 because TrnHdr was added first.
            dtsSave.Tables.Add(lcdtList.Copy)
            dtsSave.Tables(1).TableName = "TrnDtl"

            dtsSave.Tables("TrnHdr").Columns.Add("trnhdrCreateDate", Type.GetType("System.DateTime"))
            dtsSave.Tables("TrnHdr").Columns.Add("trnhdrRefNo", Type.GetType("System.String"))
            dtsSave.Tables("TrnHdr").Columns.Add("trnhdrFranchiseId", Type.GetType("System.Int32"))
            dtsSave.Tables("TrnHdr").Columns.Add("trnhdrRemarks", Type.GetType("System.String"))

            drw = dtsSave.Tables("TrnHdr").NewRow
            drw("trnhdrCreateDate") = dpInvDate.Value
            drw("trnhdrRefNo") = txtRefNo.Text.Trim
            ' With no customer selected, trnhdrFranchiseId stays DBNull, and WriteXml leaves null
            ' columns out of the row element.
            If sluCst.EditValue IsNot Nothing Then drw("trnhdrFranchiseId") = sluCst.EditValue
            drw("trnhdrRemarks") = txtMemo.Text.Trim
            dtsSave.Tables("TrnHdr").Rows.Add(drw)

            Try
                ' The old file is deleted first and any failure there is ignored, leaving WriteXml
                ' to overwrite it or raise its own error, which the outer handler logs.
                If File.Exists(_szTempFolder) Then File.Delete(_szTempFolder)
            Catch ex As Exception
            End Try

            dtsSave.WriteXml(_szTempFolder)
            MsgBox("Save Templete Successful", MsgBoxStyle.Information)

        Catch ex As Exception
            ' Any failure building or writing the template is logged through mdExceptionHandler;
            ' the form stays open and no success message appears.
            mdExceptionHandler.mdLogException(ex, True, True, "Error on Sales Invoice - Save Templete ")
        End Try
    End Sub

    Private Sub btPrint_Click(sender As Object, e As EventArgs) Handles btPrint.Click
        ' For a new invoice the button reads "Save && Print": it saves, prints and closes just
        ' like OK. For a saved or voided invoice it only reprints.
        If _trnhdrid = 0 Then
            If Not Save() Then Exit Sub
            PrintInvoice()

            If _bLoadXml AndAlso File.Exists(_szTempFolder) Then File.Delete(_szTempFolder)

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            PrintInvoice()
        End If
    End Sub
#End Region

#Region "Form Load"
    Private Sub dlgSalesInvoice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' _bInit is set only at the end of Load, so a close during loading, such as after InitVal
        ' fails, skips the prompt. A Cancel result also covers the title-bar close of a modal
        ' dialog, so that close asks as well.
        If _bInit = False Then Exit Sub

        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If MsgBox("Are You Sure to Cancel? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
    End Sub

    Private Sub dlgSalesInvoice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Bitwise flag test: any nonzero result of the And counts as True, so UOM is on whenever
        ' that bit is set in gModuleType.
        If (gModuleType And enumModuleType.UOM) Then
            _bUseUOM = True
        Else
            _bUseUOM = False
        End If

        ' The view type fixes the template file name, so customer and franchise invoices keep
        ' separate templates in the temp folder.
        If _nViewType = ViewType.Customer Then
            Me.Text = "Sales Invoice"
            lbTitle.Text = "Sales Invoice - Customer"
            _szTempFolder = clsCommon.GetTmpFolder() & "SalesInvoiceCustomer.xml"
        ElseIf _nViewType = ViewType.Franchise Then
            Me.Text = "Sales Invoice"
            lbTitle.Text = "Sales Invoice - Franchise"
            _szTempFolder = clsCommon.GetTmpFolder() & "SalesInvoiceFranchise.xml"
        Else
            Me.Close()
        End If

        CtrlItemScan1.SetFormType = ctrlItemScan.enumFormType.SalesInvoice
        _szPriceCol = "stoitmPrice"

        ' The template is offered only for a new invoice whose template file exists. _bLoadXml is
        ' set here, ahead of InitVal, DispDetail and InitForm, so those calls see it.
        If _trnhdrid = 0 AndAlso File.Exists(_szTempFolder) AndAlso MsgBox("Load Saved Data From Templete? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then _bLoadXml = True

        ' A failed InitVal closes the form before _bInit is set, so no cancel prompt appears.
        If InitVal() = False Then Me.Close() : Exit Sub

        ' InitListStyle sets the whole grid editable first. InitListItem's per-column ReadOnly
        ' settings and InitForm's lock for saved invoices are then applied on top of it.
        InitListStyle()
        InitListItem()

        DispDetail()

        InitForm()

        ' Set last, so the cancel confirmation in FormClosing is active only once the dialog is
        ' fully loaded.
        _bInit = True
    End Sub
    ''' <summary>
    ''' Branches are tested in order, so a voided invoice shows the void label and reference even
    ''' though its id is nonzero. A saved invoice allows only void and reprint, while a new one (id
    ''' 0) enables editing, template save and OK. A negative id matches no branch and leaves the
    ''' controls as they were.
    ''' </summary>
    Private Sub InitForm()
        If _bVoid Then
            btVoid.Visible = False
            btVoidNew.Visible = False
            btSaveTemp.Visible = False
            OK_Button.Visible = False
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False

            dgLV.ReadOnly = True
            sluCst.Properties.ReadOnly = True

            txtRefNo.ReadOnly = True
            dpInvDate.Enabled = False

            lbVoid.Visible = True
            lblVoidRef.Visible = True
            txtVoidRef.Visible = True

            btPrint.Text = "Re-Print"
        ElseIf _trnhdrid > 0 Then
            btVoid.Visible = True
            btVoidNew.Visible = True
            btSaveTemp.Visible = False
            OK_Button.Visible = False
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            CtrlItemScan1.Enabled = False

            dgLV.ReadOnly = True
            sluCst.Properties.ReadOnly = True

            txtRefNo.ReadOnly = True
            dpInvDate.Enabled = False

            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False

            btPrint.Text = "Re-Print"
        ElseIf _trnhdrid = 0 Then
            btVoid.Visible = False
            btVoidNew.Visible = False
            btSaveTemp.Visible = True
            OK_Button.Visible = True
            btItmAdd.Visible = True
            btItmDelete.Visible = True
            CtrlItemScan1.Enabled = True

            dgLV.ReadOnly = False
            sluCst.Properties.ReadOnly = False

            txtRefNo.ReadOnly = False
            dpInvDate.Enabled = True

            lbVoid.Visible = False
            lblVoidRef.Visible = False
            txtVoidRef.Visible = False

            btPrint.Text = "Save && Print"
            ' The reference id box is emptied each time the form enters the new state, including
            ' after a void-and-new.
            txtRefid.Text = ""

        End If
    End Sub

    Private Sub InitListStyle()
        ' Selection is single and full-row, and with StandardTab False, Tab moves between cells
        ' rather than to the next control. Rows can be deleted in the grid but not added there.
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

        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.AllowUserToOrderColumns = True
    End Sub

    Private Sub InitListItem()
        ' The grid is bound once the columns exist (Mono's grid makes columns only for those there
        ' when it is bound). The column lookups below rely on the generated grid columns.
        Dim dv As DataView = New DataView(lcdtList)

        ' The names and order of these columns become the generated grid columns and the element
        ' names of TrnDtl in the template XML.
        lcdtList.Columns.Add("trnhdrid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("StoTransid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("trndtlDesp2", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlDesp1", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlUOM", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("trndtlGSTPercent", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlIsSvcChg", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlIsGovTax", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlGSTLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("trndtlUOMRate", Type.GetType("System.Decimal"))

        dgLV.DataSource = dv

        ' Generation is switched off only after the bind above has created one grid column per
        ' table column.
        dgLV.AutoGenerateColumns = False

        ' SST is checked before GST, so if both flags are set only the Tax Code combo is used. The
        ' combo is bound to trndtlGSTCode and placed right after that text column, which is hidden
        ' below so the code is edited through the combo.
        If gbUseSST Then
            Dim cmbcol As New DataGridViewComboBoxColumn
            cmbcol.HeaderText = "Tax Code"
            cmbcol.Name = "trndtlGSTCodeCmb"
            cmbcol.DataPropertyName = "trndtlGSTCode"
            cmbcol.SortMode = DataGridViewColumnSortMode.NotSortable

            InitGSTRef(cmbcol)
            dgLV.Columns.Insert(dgLV.Columns("trndtlGSTCode").Index + 1, cmbcol)
        ElseIf gbUseGST Then
            Dim cmbcol As New DataGridViewComboBoxColumn
            cmbcol.HeaderText = "GST Code"
            cmbcol.Name = "trndtlGSTCodeCmb"
            cmbcol.DataPropertyName = "trndtlGSTCode"
            cmbcol.SortMode = DataGridViewColumnSortMode.NotSortable

            InitGSTRef(cmbcol)
            dgLV.Columns.Insert(dgLV.Columns("trndtlGSTCode").Index + 1, cmbcol)
        End If

        ' Ids and tax internals stay in lcdtList but are hidden from the user.
        dgLV.Columns("trnhdrid").Visible = False
        dgLV.Columns("trndtlid").Visible = False
        dgLV.Columns("trndtlIndex").Visible = False
        dgLV.Columns("StoTransid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("ktnid").Visible = False

        dgLV.Columns("trndtlGSTCode").Visible = False
        dgLV.Columns("trndtlGSTLineAmt").Visible = False
        dgLV.Columns("trndtlGSTAmt").Visible = False
        dgLV.Columns("trndtlIsSvcChg").Visible = False
        dgLV.Columns("trndtlIsGovTax").Visible = False
        dgLV.Columns("trndtlUOMRate").Visible = False

        dgLV.Columns("trndtlDesp2").HeaderText = "Code"

        dgLV.Columns("trndtlDesp1").HeaderText = "Item Name"

        dgLV.Columns("trndtlUOM").HeaderText = "Unit"
        dgLV.Columns("trndtlUOM").ReadOnly = True

        dgLV.Columns("trndtlQty").HeaderText = "Qty"
        ' "##0.####" shows up to four decimals with no trailing zeros, so 2.5 shows as 2.5 and 3
        ' as 3.
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlPrice").HeaderText = "Unit Price"
        ' Two fixed decimals with thousands separators, so 1234.5 shows as 1,234.50 and -3 as
        ' -3.00.
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlLineAmt").HeaderText = "Total"
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Unit and line total are read-only, so the user can't type a total directly.
        dgLV.Columns("trndtlLineAmt").ReadOnly = True

        If gbUseSST Then
            dgLV.Columns("trndtlGSTPercent").HeaderText = "Tax(%)"
            dgLV.Columns("trndtlGSTPercent").ReadOnly = True
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ElseIf gbUseGST Then
            dgLV.Columns("trndtlGSTPercent").HeaderText = "GST(%)"
            dgLV.Columns("trndtlGSTPercent").ReadOnly = True
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Format = "##0.####"
            dgLV.Columns("trndtlGSTPercent").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLV.Columns("trndtlGSTPercent").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Else
            ' With neither tax mode on, the percent column is hidden along with the other tax
            ' columns hidden above.
            dgLV.Columns("trndtlGSTPercent").Visible = False
        End If

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(CByte(249)), CInt(CByte(244)), CInt(CByte(232)))
    End Sub

#End Region

End Class
