''' <summary>
''' Shows a deposit transaction, either as a new entry or as a read-only view of a saved one. On
''' load it fetches the branch's active customers and the tax percent, then builds the item grid
''' over _dtList. If _nTrnhdrid is nonzero it merges the stored header and detail rows in, and
''' InitForm sets which controls can be edited. Lines are added from the item picker or by scanning
''' a code and entering a quantity. Grid edits to quantity or price mark a dirty row in
''' CellValidating, and CellEndEdit then recomputes that row's line amount. Every change ends in
''' CalTotal, which rebuilds gross, tax, rounded total and balance from the lines that are not
''' deleted.
''' </summary>
Public Class dlgAxisDeposit

    Public Enum enumDepositType
        Non
        Refund
        Void
        Topup
    End Enum

    ''' <summary>
    ''' Line items bound to dgLV through a DataView. InitListItem defines its columns, DispDetail
    ''' merges stored detail rows into it, and both item-entry paths append rows.
    ''' </summary>
    Dim _dtList As New DataTable
    ''' <summary>
    ''' Set by the caller before the dialog is shown. A value of 0 means a new deposit; any other
    ''' value loads that transaction and makes the form read-only.
    ''' </summary>
    Public _nTrnhdrid As Integer = 0
    ''' <summary>
    ''' Branch filter for the customer list and for the header and detail queries; it is also passed
    ''' to the receipt print.
    ''' </summary>
    Public _nBchid As Integer = 0
    Public _bIsVoid As Boolean = False
    Dim _szVoidReason As String
    ''' <summary>
    ''' For a saved transaction this is replaced by a copy of the loaded header. For a new one, a
    ''' table supplied by the caller only gets a trnhdrRounding column added if it lacks one.
    ''' </summary>
    Public _dtTrnHdr As DataTable
    ''' <summary>
    ''' Read on load from the comFloat of TCommon row 2 and passed to the tax calculation in
    ''' CalTotal.
    ''' </summary>
    Dim _decGovTaxPercent As Decimal = 0
    ''' <summary>
    ''' CalTotal resets this and the two fields after it to zero and recomputes them on every call.
    ''' </summary>
    Dim _decGrossAmt As Decimal = 0
    Dim _decTotalAmt As Decimal = 0
    Dim _decTaxAmt As Decimal = 0
    Dim _szSalesPerson As String = ""
    Dim _szVerifyPerson As String = ""
    Dim _bIsTopUp As Boolean = False
    ''' <summary>
    ''' Header whose deposit reference and void fields DeleteVoidedDeposit resets.
    ''' </summary>
    Dim _nVoidtrnhdrId As Integer = 0


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub
    ''' <summary>
    ''' The prompt only appears when DialogResult is Cancel, so closing through OK skips it.
    ''' Answering No sets e.Cancel and keeps the dialog open.
    ''' </summary>
    Private Sub dlgAxisDeposit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim nRes As Integer

        If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            nRes = MsgBox("Are You Sure to Cancel? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo)
            If nRes = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' One-based index of the grid row whose quantity or price was just validated, so that 0 can
    ''' mean no pending row while row 0 stays usable.
    ''' </summary>
    Dim _nLVDirtyRow As Integer = 0
    ''' <summary>
    ''' The order of calls matters. InitListStyle and InitListItem must create the grid columns
    ''' before DispDetail merges rows and calls CalTotal. InitForm runs last, so for a saved deposit
    ''' it hides the Refund, Void and Top-up buttons that DispDetail may have shown.
    ''' </summary>
    Private Sub dlgBchDOInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oDevEx As New clsDevEx

        oDevEx.DoSearchLookUpEditViewColumnFilterContain(sluCst, sluCstView)

        Dim ds As New DataSet
        Dim szSQL As String

        ' Three queries run as one batch; their results arrive as ds.Tables(0), (1) and (2) in
        ' this order.
        szSQL = " Select cstid,cstDispName,cstIC,cstTel,cstSMS from TCst where cstActive=1 and bchid=" & _nBchid & "; "
        szSQL = szSQL & " Select comString from TCommon where  comid=" & 89
        szSQL = szSQL & " Select comFloat from TCommon where  comid=" & 2

        Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"

        Call clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstDispName", "Display name", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstIC", "IC", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstTel", "Tel", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstSMS", "SMS", True, False)

        ' Takes the first column of the first row of the third result, so the setting row must
        ' exist.
        _decGovTaxPercent = ds.Tables(2)(0)(0)
        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        dateCollect.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateCollect.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateCollect.Properties.EditMask = "dd/MM/yyyy"

        InitListStyle()
        InitListItem()
        DispDetail()
        InitForm()
    End Sub
    Private Function CheckCashierStatus() As Boolean
        Dim bRet As Boolean = False


        Return bRet
    End Function
    ''' <summary>
    ''' A new deposit (id 0) gets today's document date and tomorrow's collection date and returns
    ''' before any query runs. A saved one loads its header from VTrnHdr and its lines from VTrnDtl
    ''' in trndtlIndex order, then fills the fields from the single header row.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim drVw As DataRow
        Dim dsTrn As New DataSet
        Dim szSQL As String
        If _nTrnhdrid = 0 Then
            If _dtTrnHdr IsNot Nothing Then
                If _dtTrnHdr.Columns.Contains("trnhdrRounding") = False Then
                    _dtTrnHdr.Columns.Add("trnhdrRounding", System.Type.GetType("System.Decimal"))
                End If
            End If

            dateDocDate.DateTime = Now
            dateCollect.EditValue = Now.AddDays(1)
            Return True
        End If
        szSQL = " Select * from VTrnHdr where trnhdrid=" & _nTrnhdrid & " and bchid=" & _nBchid & "; "
        szSQL = szSQL & " Select * from VTrnDtl where trnhdrid=" & _nTrnhdrid & " and bchid=" & _nBchid & " order by trndtlIndex; "
        Call mdSqlComm.mdSQLFillData(szSQL, dsTrn, Nothing)

        ' A fresh table receives the header, so nothing a caller passed in is kept for a saved
        ' transaction.
        _dtTrnHdr = New DataTable
        _dtTrnHdr.Merge(dsTrn.Tables(0))

        ' MissingSchemaAction.Ignore keeps only the columns InitListItem declared. Any other view
        ' column is dropped, so the grid layout stays the one set up there.
        _dtList.Merge(dsTrn.Tables(1), False, MissingSchemaAction.Ignore)

        ' The id and branch pair is expected to match exactly one header row.
        drVw = dsTrn.Tables(0).Rows(0)

        If drVw("trnhdrRemarks") Is DBNull.Value Then
            txtMemo.Text = ""
        Else
            txtMemo.Text = drVw("trnhdrRemarks")
        End If
        txtRefid.Text = drVw("trnhdrRcpStr")

        sluCst.EditValue = drVw("cstid")

        If drVw("trnhdrCreateDate") IsNot DBNull.Value Then
            dateDocDate.DateTime = drVw("trnhdrCreateDate")
        End If

        If drVw("trnhdrCollectDate") IsNot DBNull.Value Then
            dateCollect.DateTime = drVw("trnhdrCollectDate")
        End If


        'trnhdrDpstRefid
        If drVw("trnhdrDpstRefid") Is DBNull.Value OrElse drVw("trnhdrDpstRefid") = 0 Then
            lbVoid.Visible = False
            btRefund.Visible = True
            btVoid.Visible = True
            btTopUp.Visible = True
        Else
            lbVoid.Visible = True
            btRefund.Visible = False
            btVoid.Visible = False
            btTopUp.Visible = False
        End If

        txtTaxAmt.Text = CDec(drVw("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
        ' The displayed total is gross plus stored rounding, for example 100.02 + (-0.02) =
        ' 100.00.
        txtTotalAmt.Text = CDec(drVw("trnhdrGrossAmt") + drVw("trnhdrRounding")).ToString("#,##0.00;-#,##0.00")

        txtDepositAmt.Text = CDec(drVw("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
        txtBalanceAmt.Text = CDec(drVw("trnhdrTotalAmt")).ToString("#,##0.00;-#,##0.00")

        If drVw("trnhdrRefNo") Is DBNull.Value Then
            txtRefNo.Text = ""
        Else
            txtRefNo.Text = drVw("trnhdrRefNo")
        End If


        Call clsLV.LVAutoColumn(dgLV)

        ' CalTotal overwrites the tax and total just shown, using the detail lines. The stored
        ' deposit amount in txtDepositAmt stays and drives the recomputed balance.
        Call CalTotal()

        Return True

    End Function
    ''' <summary>
    ''' New deposits get editable inputs and hidden action buttons. Saved ones lock inputs, hide
    ''' entry buttons and OK, and show Re-Print only for one branch setting.
    ''' </summary>
    Private Sub InitForm()

        If _nTrnhdrid = 0 Then
            Me.Text = "New Deposit"
            dateCollect.Properties.ReadOnly = False
            btPrint.Visible = False
            txtRefNo.Properties.ReadOnly = False

            btItmAdd.Visible = True
            btItmDelete.Visible = True
            dgLV.ReadOnly = False

            OK_Button.Visible = True

            txtDepositAmt.ReadOnly = False
            txtItmCode.Properties.ReadOnly = False
            txtQty.Properties.ReadOnly = False

            sluCst.Properties.ReadOnly = False
            lbVoid.Visible = False
            btRefund.Visible = False
            btVoid.Visible = False
            btTopUp.Visible = False

        Else
            Me.Text = "Deposit"
            dateCollect.Properties.ReadOnly = True
            btPrint.Text = "Re-Print"
            ' Re-Print is visible only when the global branch id equals 9999.
            If mdConst.gnBchid = 9999 Then
                btPrint.Visible = True
            Else
                btPrint.Visible = False
            End If
            txtRefNo.Properties.ReadOnly = True


            btItmAdd.Visible = False
            btItmDelete.Visible = False
            dgLV.ReadOnly = True

            OK_Button.Visible = False

            txtDepositAmt.ReadOnly = True


            txtItmCode.Properties.ReadOnly = True
            txtQty.Properties.ReadOnly = True
            sluCst.Properties.ReadOnly = True
            btRefund.Visible = False
            btVoid.Visible = False
            btTopUp.Visible = False

        End If
        ' In both modes the reference id and document date cannot be edited; DispDetail supplies
        ' their values.
        txtRefid.ReadOnly = True
        dateDocDate.Properties.ReadOnly = True
        lbTitle.Text = "Deposit"
    End Sub
    ''' <summary>
    ''' Full-row single selection is what lets btItmDelete_Click require exactly one selected row.
    ''' User row-adding is off, so rows come only from the two item-entry paths.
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
        ' The grid starts editable; InitForm sets it read-only for saved deposits.
        dgLV.ReadOnly = False
    End Sub

    Private Sub InitListItem()

        Dim dv As DataView

        ' The view is bound before the columns exist. Because AutoGenerateColumns is still on,
        ' each column added below creates a matching grid column that the name lookups then use.
        dv = New DataView(_dtList)
        dgLV.DataSource = dv

        _dtList.Columns.Add("trndtlid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("trndtlIndex", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", System.Type.GetType("System.String"))
        _dtList.Columns.Add("Desp1", System.Type.GetType("System.String"))
        _dtList.Columns.Add("unitName", System.Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlPrice", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlQty", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlRcpLineAmt", System.Type.GetType("System.Decimal"))
        _dtList.Columns.Add("ktnid", System.Type.GetType("System.Int32"))
        _dtList.Columns.Add("CatName", System.Type.GetType("System.String"))
        _dtList.Columns.Add("ApprovalUser", System.Type.GetType("System.String"))
        _dtList.Columns.Add("OrderByUser", System.Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlVerifyMethod", System.Type.GetType("System.Int32"))

        ' Turning generation off after the columns exist stops later schema changes, such as the
        ' merge in DispDetail, from adding grid columns.
        dgLV.AutoGenerateColumns = False

        dgLV.Columns("trndtlid").Visible = False
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("trndtlIndex").Visible = False
        dgLV.Columns("ktnid").Visible = False
        dgLV.Columns("CatName").Visible = False
        dgLV.Columns("stoitmCode").Visible = False
        dgLV.Columns("ApprovalUser").Visible = False
        dgLV.Columns("OrderByUser").Visible = False
        dgLV.Columns("trndtlVerifyMethod").Visible = False

        dgLV.Columns("Desp1").HeaderText = "Item Name"

        dgLV.Columns("unitName").HeaderText = "Unit"
        dgLV.Columns("unitName").ReadOnly = True

        dgLV.Columns("trndtlPrice").HeaderText = "Unit Price"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlQty").HeaderText = "Qty"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlRcpLineAmt").HeaderText = "Total"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlRcpLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlRcpLineAmt").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)

    End Sub
    ''' <summary>
    ''' Holds the price cell's value from the moment an edit begins.
    ''' </summary>
    Dim decActualUnitAmt As Decimal = 0
    Private Sub dgLV_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgLV.CellBeginEdit

        ' The price is captured only when the key code equals a fixed value or the startup type is
        ' POS_Eyewear.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then


            If dgLV.Columns(e.ColumnIndex).Name = "trndtlPrice" Then
                decActualUnitAmt = dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value
            End If
        End If
    End Sub

    Private Sub dgLV_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        Dim dt As DataTable
        Dim nstoitmID As Integer
        Dim szSql As String

        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse mdConst.gStartUpType = mdConst.enumStartUpType.POS_Eyewear Then

            If dgLV.Columns(e.ColumnIndex).Name = "trndtlPrice" Then
                dt = New DataTable

                ' Looks up the minimum price of the edited row's item in TStoItmAcc.
                nstoitmID = CInt(dgLV.Rows(e.RowIndex).Cells("stoitmid").Value)

                szSql = "select stoitmMinPrice from TStoItmAcc where stoitmid=" & nstoitmID
                Call mdSqlComm.mdSQLFillData(szSql, dt, Nothing)



                If IsDBNull(dt(0)(0)) Then

                Else
                    If dt(0)(0) > 0 Then
                        If CDec(dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value) < dt(0)(0) Then

                        End If
                    End If
                End If
            End If
        End If

        ' CellValidating has set the dirty row and the edited value has been committed by now. The
        ' line amount is quantity times price, for example 3 × 12.50 = 37.50, followed by CalTotal
        ' and clearing the flag.
        If _nLVDirtyRow > 0 Then

            Dim ndgRow As Integer

            ndgRow = _nLVDirtyRow - 1

            Dim decQty As Decimal
            Dim decUnitPrice As Decimal
            decQty = CDec(dgLV.Rows(ndgRow).Cells("trndtlQty").Value)
            decUnitPrice = CDec(dgLV.Rows(ndgRow).Cells("trndtlPrice").Value)
            dgLV.Rows(ndgRow).Cells("trndtlRcpLineAmt").Value = decQty * decUnitPrice

            Call CalTotal()
            _nLVDirtyRow = 0
        End If
    End Sub
    Private Sub dgLV_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating

        ' With no editing control the cell was only left, not edited, so nothing is normalized or
        ' marked dirty.
        If dgLV.EditingControl Is Nothing Then Exit Sub

        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlQty" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1

            Dim decVal As Decimal

            decVal = mdUtil.mdVal(dgLV.EditingControl.Text)

            ' A quantity that evaluates to 0 becomes 1, so every line keeps a nonzero quantity.
            If decVal = 0 Then
                dgLV.EditingControl.Text = "1"
            End If

        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlPrice" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1

            Dim decVal As Decimal

            decVal = mdUtil.mdVal(dgLV.EditingControl.Text)

            ' A price that evaluates to 0 is rewritten as "0", so the cell holds a number when
            ' CellEndEdit multiplies it.
            If decVal = 0 Then
                dgLV.EditingControl.Text = "0"
            End If


        End If
    End Sub
    ''' <summary>
    ''' Sends one batch that removes the header, detail and payment rows of the given transaction.
    ''' The same batch clears the deposit link and void fields on the _nVoidtrnhdrId header.
    ''' </summary>
    Private Sub DeleteVoidedDeposit(ByVal trnhdrid As Integer)
        Dim szSQL As String = ""
        szSQL = "Delete from TTrnHdr where trnhdrid=" & trnhdrid & ";" & vbNewLine
        szSQL = szSQL & "Delete from TTrnDtl where trnhdrid=" & trnhdrid & ";" & vbNewLine
        szSQL = szSQL & "Delete from TTrnPym where trnhdrid=" & trnhdrid & ";" & vbNewLine
        szSQL = szSQL & "Update TTrnHdr SET trnhdrDpstRefid=NULL, trnhdrVoidDate=NULL,trnhdrVoidUserDocid=0, trnhdrVoidReasonStr=N'' where trnhdrid=" & _nVoidtrnhdrId & ";" & vbNewLine

        Call mdSqlComm.mdSQLTransEndRet(szSQL)


    End Sub
    Private Function Save() As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Each row selected in the picker becomes a line with quantity 1, so its line amount equals
    ''' the item price.
    ''' </summary>
    Private Sub btItmAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmAdd.Click

        Dim dlg As New dlgItmListSel

        If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            Dim dr As DataRow
            Dim i As Integer

            For i = 0 To dlg.dgLV.SelectedRows.Count - 1

                dr = _dtList.NewRow
                dr("CatName") = dlg.dgLV.SelectedRows(i).Cells("stoitmCatName").Value
                dr("stoitmid") = dlg.dgLV.SelectedRows(i).Cells("stoitmid").Value
                dr("stoitmCode") = dlg.dgLV.SelectedRows(i).Cells("stoitmCode").Value
                dr("Desp1") = dlg.dgLV.SelectedRows(i).Cells("stoitmName").Value
                dr("unitName") = dlg.dgLV.SelectedRows(i).Cells("UnitName").Value
                dr("ktnid") = dlg.dgLV.SelectedRows(i).Cells("ktnid").Value
                dr("trndtlQty") = 1
                dr("trndtlPrice") = dlg.dgLV.SelectedRows(i).Cells("stoitmPrice").Value
                dr("trndtlRcpLineAmt") = dlg.dgLV.SelectedRows(i).Cells("stoitmPrice").Value

                _dtList.Rows.Add(dr)

            Next

            Call CalTotal()

            Call clsLV.LVAutoColumn(dgLV)
        End If

    End Sub
    ''' <summary>
    ''' Deleted rows are skipped because reading their fields throws. For example, lines of 37.50
    ''' and 12.50 give a gross of 50.00. Tax comes from CalGSTAmt with the percent and the inclusive
    ''' flag, and the total is the rounded gross. A deposit of 20 then leaves a balance of 30.00.
    ''' </summary>
    Private Sub CalTotal()
        Dim i As Integer

        '// 1. calculate Gross total
        _decTotalAmt = 0
        _decTaxAmt = 0
        _decGrossAmt = 0

        For i = 0 To _dtList.Rows.Count - 1
            If _dtList.Rows(i).RowState = DataRowState.Deleted Then Continue For
            _decGrossAmt += _dtList.Rows(i)("trndtlRcpLineAmt")
        Next

        '// 3. calculate gov tax portion 
        _decTaxAmt = clsCommon.CalGSTAmt(_decGrossAmt, _decGovTaxPercent, mdConst.gbTaxInclusive)
        txtTaxAmt.Text = _decTaxAmt.ToString("#,##0.00;-#,##0.00")
        '// 4. Calculate Total Payable
        _decTotalAmt = clsCommon.GetRoundAmt(_decGrossAmt)

        txtTotalAmt.Text = _decTotalAmt.ToString("#,##0.00;-#,##0.00")

        Dim decDepositAmt As Decimal = 0
        Dim decBalanceAmt As Decimal = 0
        ' If the deposit text is empty or not numeric, the balance text is left unchanged.
        If txtDepositAmt.Text <> "" Then
            If IsNumeric(txtDepositAmt.Text) Then
                decDepositAmt = CDec(txtDepositAmt.Text)
                decBalanceAmt = _decTotalAmt - decDepositAmt
                txtBalanceAmt.Text = decBalanceAmt.ToString("#,##0.00;-#,##0.00")
            End If
        End If

    End Sub

    Private Sub sluCst_QueryPopUp(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles sluCst.QueryPopUp
        ' Blocks the customer popup for saved deposits, in addition to the read-only setting.
        If _nTrnhdrid <> 0 Then e.Cancel = True
    End Sub
    Private Sub txtDepositAmt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDepositAmt.LostFocus
        ' Recomputes the balance after the deposit amount is edited.
        Call CalTotal()

    End Sub
    Private Sub btItmDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btItmDelete.Click

        '1. check any item in the grid?
        '2. check any one row selected?

        If dgLV.SelectedRows.Count <> 1 Then Exit Sub

        ' Deleting through the DataRowView marks the row Deleted. The bound view hides it, and
        ' CalTotal skips it.
        CType(dgLV.SelectedRows(0).DataBoundItem, DataRowView).Delete()

        Call CalTotal()

    End Sub

    ''' <summary>
    ''' Holds the result of the last code lookup; txtQty_KeyPress reads its first row when adding a
    ''' line.
    ''' </summary>
    Dim _dtAddItem As New DataTable
    Dim bItemFound As Boolean
    ''' <summary>
    ''' Every keystroke clears the looked-up name, price, quantity and found flag, so a stale lookup
    ''' cannot be added after the code changes. Enter runs the lookup against both code and barcode,
    ''' with single quotes doubled for the N'' literals.
    ''' </summary>
    Private Sub txtItmCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItmCode.KeyPress
        txtItmName.Text = ""
        txtPrice.Text = ""
        txtQty.Text = ""
        bItemFound = False

        If e.KeyChar = ChrW(Keys.Return) Then
            If _dtAddItem.Rows.Count > 0 Then _dtAddItem.Clear()

            If txtItmCode.Text = "" Then Exit Sub

            Dim szSQL As String
            szSQL = "SELECT stoitmid,stoitmCode,stoitmName,unitName,stoitmCostPrice,stoitmPrice,ktnid,stoitmMvAvg,stoitmCatName From VStoItmAcc where stoitmCode=N'" & Replace(txtItmCode.Text, "'", "''") & "' OR stoitmBarCode=N'" & Replace(txtItmCode.Text, "'", "''") & "';"

            mdSqlComm.mdSQLFillData(szSQL, _dtAddItem, Nothing)

            ' When several items match, the first row is used. The quantity defaults to 1 and
            ' focus moves on so Enter can add the line.
            If _dtAddItem.Rows.Count > 0 Then
                txtItmName.Text = _dtAddItem(0)("stoitmName")
                txtPrice.Text = _dtAddItem(0)("stoitmPrice")
                txtItmName.ForeColor = Color.Black
                bItemFound = True
                txtQty.Text = 1
                txtQty.Focus()
            Else
                txtItmName.Text = "Item Not Found"
                txtItmName.ForeColor = Color.Red
                bItemFound = False
                ' Selects the code so the next scan or keystroke replaces it.
                txtItmCode.SelectAll()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Enter adds a line only after a successful lookup. The line amount is quantity times price,
    ''' for example 2 × 15.00 = 30.00. The inputs are then reset and focus returns to the code box
    ''' for the next scan.
    ''' </summary>
    Private Sub txtQty_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress

        If e.KeyChar = ChrW(Keys.Return) Then

            If _dtAddItem.Rows.Count <= 0 Then Exit Sub
            If bItemFound = False Then Exit Sub

            '3. add item to _dtList
            Dim dr As DataRow

            dr = _dtList.NewRow
            dr("stoitmid") = _dtAddItem(0)("stoitmid")
            dr("stoitmCode") = _dtAddItem(0)("stoitmCode")
            dr("Desp1") = _dtAddItem(0)("stoitmName")
            dr("UnitName") = _dtAddItem(0)("UnitName")
            dr("ktnid") = _dtAddItem(0)("ktnid")
            dr("trndtlQty") = mdUtil.mdVal(txtQty.Text)
            dr("trndtlPrice") = _dtAddItem(0)("stoitmPrice")
            dr("trndtlRcpLineAmt") = mdUtil.mdVal(txtQty.Text) * _dtAddItem(0)("stoitmPrice")
            dr("CatName") = _dtAddItem(0)("stoitmCatName")

            _dtList.Rows.Add(dr)

            Call clsLV.LVAutoColumn(dgLV)

            Call CalTotal()

            txtItmCode.Text = ""
            txtItmName.Text = ""
            txtPrice.Text = ""
            txtQty.Text = ""
            bItemFound = False

            txtItmCode.Focus()

        End If

    End Sub


    Private Sub btPrint_Click(sender As Object, e As EventArgs) Handles btPrint.Click
        ' Printing needs a saved transaction id.
        If _nTrnhdrid = 0 Then Exit Sub

        clsPrintShare.PrintDepositReceipt(Me, _nTrnhdrid, _nBchid)


    End Sub
End Class
