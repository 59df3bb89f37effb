' Shows the still-unpaid part of one order's detail lines, lets the user pick a quantity per line,
' and then bills, takes payment for, or hands back those picks, depending on _Type. The caller
' sets _nOdrHdrid, _Type, _dtOdrHdr and, for cash payment, _fOrder before showing the dialog. On
' load, InitListItem declares the columns of lcdtList and binds it to grid dgLV through a
' DataView, and DispDetail fills it with remaining quantities and unit prices. The picked quantity
' lives in column odrdtlQtySel; every change made through the grid or the plus, minus and set-all
' buttons reruns CalTotal, which recomputes service charge, tax, discounts and rounding into
' private fields that Save later hands to the cash dialog. After a successful bill or payment the
' paid picks are folded back into lcdtList, so the dialog stays open for the next part payment. A
' table split instead closes the dialog with the picked ids and quantities.
Imports System.Data.SqlClient

Public Class dlgSplitBillList
    ''' <summary>
    ''' Order header id spliced into both queries in DispDetail.
    ''' </summary>
    Public _nOdrHdrid As Integer
    ''' <summary>
    ''' Working list bound to the grid. After DispDetail, odrdtlQty holds the remaining unpaid
    ''' quantity, not the ordered one, and odrdtlQtySel is DBNull until the user picks something.
    ''' </summary>
    Public lcdtList As DataTable = New DataTable
    ''' <summary>
    ''' Late-bound order form. Save reads its _dtOdrHdr, _dtOdrDtl and _dtOdrDtlRowVer tables and
    ''' writes payment results into row 0 of its _dtTrnHdr.
    ''' </summary>
    Public _fOrder As Object
    ''' <summary>
    ''' Row 0 supplies the order number, service percent and the before/after-tax deduction fields
    ''' read by CalTotal and Save. It must be set before any quantity is picked, because CalTotal
    ''' only touches it once something is selected.
    ''' </summary>
    Public _dtOdrHdr As DataTable
    ''' <summary>
    ''' Gets only its schema from DispDetail's empty VTrnFull query; DoBill then fills it with rows.
    ''' </summary>
    Dim _dtTrnHdr As DataTable = New DataTable
    ''' <summary>
    ''' Set after each successful bill or payment, so the caller can see that the order changed even
    ''' if the dialog is later cancelled.
    ''' </summary>
    Public _bDirty As Boolean = False

    ''' <summary>
    ''' Chooses what OK does. With Non, the OK handler matches no branch and does nothing.
    ''' </summary>
    Public _Type As enumFormType = enumFormType.Non
    ''' <summary>
    ''' Filled only in SplitTable mode. This list and _lstOdrdtlQty are parallel, so index i of each
    ''' describes the same detail line.
    ''' </summary>
    Public _lstOdrdtlid As List(Of Integer)
    Public _lstOdrdtlQty As List(Of Decimal)

    Enum enumFormType
        Non = 0
        PayBill = 1
        PayCash = 2
        SplitTable = 3
    End Enum
    ''' <summary>
    ''' These totals are written only by CalTotal and read by Save to seed the cash dialog. CalTotal
    ''' returns before updating them when nothing is picked, so they keep the last non-zero
    ''' selection's values.
    ''' </summary>
    Private _decMinusAmtBeforeTax As Decimal = 0
    Private _decGrossAmount As Decimal = 0
    Private _decGrossBeforeTaxAmount As Decimal = 0
    Private _decSvcChgAmt As Decimal = 0
    Private _decGovTaxAmt As Decimal = 0
    Private _decGrossAfterTaxAmount As Decimal = 0
    Private _decRoundAmount As Decimal = 0
    ''' <summary>
    ''' Set by CalTotal when a before-tax deduction applies but the service or tax base covers only
    ''' part of the gross; it then only changes the discount label text.
    ''' </summary>
    Private _bTaxError As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The PayBill and PayCash branches never close the dialog, so the user can pay further
        ' parts of the same order. Only SplitTable ends with DialogResult.OK.
        If (Me._Type = enumFormType.PayBill) Then
            If (Not DoBill()) Then
                Exit Sub
            End If
            '--------------------------------------
            Me._bDirty = True
        ElseIf (Me._Type = enumFormType.PayCash) Then
            If (Me.Save = False) Then
                Exit Sub
            End If
            '----------------------------------
            Me._bDirty = True
        ElseIf (Me._Type = enumFormType.SplitTable) Then
            'check cannot select all
            Dim nTotalQty As Integer = 0
            Dim nTotalSelQty As Integer = 0
            ' Sums remaining and picked quantities over all lines. Example: remaining 2 and 3 with
            ' picks 2 and 3 gives 5 = 5 and is refused, and no picks gives 0 and is refused, so a
            ' split needs at least one unit and must leave at least one behind.
            For ix As Integer = 0 To (Me.lcdtList.Rows.Count() - 1)
                nTotalQty += lcdtList.Rows(ix)("odrdtlQty")
                If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value) Then
                    nTotalSelQty += Me.lcdtList.Rows(ix)("odrdtlQtySel")
                End If
            Next
            If (nTotalSelQty = 0 OrElse nTotalQty = nTotalSelQty) Then
                dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotSplitTable", ""), MsgBoxStyle.Information)
                Exit Sub
            End If

            Me._lstOdrdtlid = New List(Of Integer)
            Me._lstOdrdtlQty = New List(Of Decimal)
            For ix As Integer = 0 To (Me.lcdtList.Rows.Count() - 1)
                ' Only lines with a positive pick are returned; lines left at 0 by the minus
                ' button are skipped.
                If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value AndAlso lcdtList.Rows(ix)("odrdtlQtySel") > 0) Then
                    Me._lstOdrdtlid.Add(lcdtList.Rows(ix)("odrdtlid"))
                    Me._lstOdrdtlQty.Add(lcdtList.Rows(ix)("odrdtlQtySel"))
                End If
            Next

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgSplitBillList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgSplitBillList))
        clsShapeWindow.SetButtonShape(20, OK_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Cancel_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, btQtyMinus, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, btQtyPlus, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, btSetAll, False, 1, 1)

        ' Order matters here. InitListItem must declare and bind the columns before DispDetail
        ' merges data, because that merge drops any column not already declared. CalTotal then
        ' runs with no picks and just hides the total labels.
        Me.InitListItem_Order()
        Me.InitListStyle()
        Me.InitListItem()
        Me.DispDetail()
        Me.CalTotal()
        If (Me._Type = enumFormType.SplitTable) Then
            btSetAll.Visible = False
            OK_Button.Text = "OK"
        End If
    End Sub

    Private Sub dlgSplitBillList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dgLV.Focus()
        If (dgLV.Rows.Count > 0) Then
            ' Highlights the pick-quantity cell of the first row, if any lines remain unpaid.
            Me.dgLV.Rows(0).Cells("odrdtlQtySel").Selected = True
        End If
    End Sub

    Private Sub dlgMoveTbl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter anywhere on the form acts as the OK button, and the key is marked handled so
        ' nothing else processes it.
        If (e.KeyData = Keys.Enter) Then
            e.Handled = True
            Me.OK_Button.PerformClick()
        End If
    End Sub

    Private Sub Form1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub InitListStyle()
        dgLV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True  ' ex: long text wrap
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
        ' Works together with dgLV_CellEnter, which starts editing as soon as a cell is entered.
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False

        ' The grid as a whole is editable; InitListItem then makes individual columns read-only.
        dgLV.ReadOnly = False
    End Sub

    Private Sub InitListItem_Order()
    End Sub

    Private Sub InitListItem()
        ' The view is created before any columns exist, but it reads through to lcdtList, so the
        ' columns added below appear in it.
        Dim dv As DataView = New DataView(lcdtList)
        ' OdrDtl Payment Columns
        '--------------------------------
        lcdtList.Columns.Add("odrdtlid", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlIndex", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Index", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlQtyPaid", Type.GetType("System.Decimal"))

        lcdtList.Columns.Add("odrdtlDesp1", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlDesp2", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlDesp3", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("UnitPrice", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlLineAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlPK", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlLineType", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlQty", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlQtySel", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlSpCat", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlCmbParent", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrdtlCmbGp", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("odrdtlIsSvcChg", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("odrdtlIsGovTax", Type.GetType("System.Boolean"))

        lcdtList.Columns.Add("odrdtlSvcChgPercent", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlSvcChgAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlSSTCode", Type.GetType("System.String"))
        lcdtList.Columns.Add("odrdtlSSTPercent", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlSSTAmt", Type.GetType("System.Decimal"))
        lcdtList.Columns.Add("odrdtlTakeAway", Type.GetType("System.Boolean"))
        ' AllowNew on the view, plus the grid flags set in InitListStyle, keep the user from
        ' adding rows, so lcdtList holds only lines loaded by DispDetail.
        dv.AllowNew = False
        ' AutoGenerateColumns is still at its default of True when the source is set, so the grid
        ' creates one column per table column. Turning it off afterwards keeps those columns,
        ' which the lines below then hide and style by name.
        dgLV.DataSource = dv
        dgLV.AutoGenerateColumns = False

        ' Hidden columns still travel with each row; the quantity buttons read odrdtlLineType and
        ' odrdtlCmbGp from them.
        dgLV.Columns("odrdtlSpCat").Visible = False
        dgLV.Columns("odrdtlid").Visible = False
        dgLV.Columns("odrdtlIndex").Visible = False
        dgLV.Columns("Index").Visible = False
        dgLV.Columns("odrdtlQtyPaid").Visible = False
        dgLV.Columns("odrdtlLineAmt").Visible = False
        dgLV.Columns("odrdtlPrice").Visible = False
        dgLV.Columns("odrdtlPK").Visible = False
        dgLV.Columns("odrdtlCmbParent").Visible = False
        dgLV.Columns("odrdtlCmbGp").Visible = False
        dgLV.Columns("odrdtlLineType").Visible = False
        dgLV.Columns("odrdtlIsSvcChg").Visible = False
        dgLV.Columns("odrdtlIsGovTax").Visible = False
        dgLV.Columns("odrdtlSvcChgPercent").Visible = False
        dgLV.Columns("odrdtlSvcChgAmt").Visible = False
        dgLV.Columns("odrdtlSSTCode").Visible = False
        dgLV.Columns("odrdtlSSTPercent").Visible = False
        dgLV.Columns("odrdtlSSTAmt").Visible = False
        dgLV.Columns("odrdtlTakeAway").Visible = False

        If (Me._Type = enumFormType.SplitTable) Then
            dgLV.Columns("odrdtlQtySel").HeaderText = "Select Qty"
        Else
            dgLV.Columns("odrdtlQtySel").HeaderText = mdTools.mdGetLangString(Me.Name, "PayQty", "")
        End If

        ' Shows up to four decimals with no trailing zeros: 1.5 shows as "1.5" and 2 as "2".
        dgLV.Columns("odrdtlQtySel").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("odrdtlQtySel").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrdtlQtySel").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrdtlQtySel").SortMode = DataGridViewColumnSortMode.NotSortable
        ' Because this column is read-only, picks are normally changed with the plus, minus and
        ' set-all buttons rather than by typing.
        dgLV.Columns("odrdtlQtySel").ReadOnly = True

        dgLV.Columns("odrdtlQty").HeaderText = mdTools.mdGetLangString(Me.Name, "Qty", "")
        dgLV.Columns("odrdtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("odrdtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrdtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("odrdtlQty").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("odrdtlQty").ReadOnly = True

        dgLV.Columns("UnitPrice").HeaderText = mdTools.mdGetLangString(Me.Name, "UnitPrice", "")
        ' Two decimals with thousands separators, so 1234.5 shows as "1,234.50", with a leading
        ' minus for negatives.
        dgLV.Columns("UnitPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("UnitPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("UnitPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("UnitPrice").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("UnitPrice").ReadOnly = True

        dgLV.Columns("odrdtlDesp1").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp1", "")
        dgLV.Columns("odrdtlDesp1").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("odrdtlDesp1").ReadOnly = True
        dgLV.Columns("odrdtlDesp2").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp2", "")
        dgLV.Columns("odrdtlDesp2").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("odrdtlDesp2").ReadOnly = True
        dgLV.Columns("odrdtlDesp2").Visible = False
        dgLV.Columns("odrdtlDesp3").HeaderText = mdTools.mdGetLangString(Me.Name, "odrdtlDesp3", "")
        dgLV.Columns("odrdtlDesp3").SortMode = DataGridViewColumnSortMode.NotSortable
        dgLV.Columns("odrdtlDesp3").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    Private Sub DispDetail()
        Dim dtSet As DataSet = New DataSet
        Dim szSqlstring As String

        ' Sends three SELECTs as one batch, giving dtSet tables 0 (header), 1 (detail view) and 2
        ' (an empty VTrnFull result used only for its columns). Row versions come back cast to
        ' bigint.
        szSqlstring = " (Select *, CAST(odrhdrRowVer AS bigint) as odrhdrRowVer64 from TOdrHdr where odrhdrid=" & Me._nOdrHdrid & ") "
        szSqlstring += " (Select *, CAST(odrdtlRowVer AS bigint) as odrdtlRowVer64 from VOdrDtl where odrhdrid=" & Me._nOdrHdrid & ") "
        szSqlstring += " Select * from VTrnFull where trnhdrid=0"

        mdSqlComm.mdSQLFillData(szSqlstring, dtSet, Nothing)

        ' Clearing first means a reload replaces the lines instead of adding duplicates.
        lcdtList.Clear()
        ' MissingSchemaAction.Ignore keeps only the columns declared in InitListItem, so lcdtList
        ' keeps its fixed shape whatever the view returns.
        lcdtList.Merge(dtSet.Tables(1), True, MissingSchemaAction.Ignore)

        ' Because trnhdrid=0 yields no rows, this merge only gives _dtTrnHdr the VTrnFull columns
        ' that DoBill fills.
        _dtTrnHdr.Merge(dtSet.Tables(2))

        ' Walks backwards so RemoveAt does not shift rows that are still to be checked. It drops
        ' fully paid lines, including lines where both quantities are 0, before the division
        ' below.
        For ix = Me.lcdtList.Rows.Count - 1 To 0 Step -1
            If lcdtList(ix)("odrdtlQty") = lcdtList(ix)("odrdtlQtyPaid") Then
                Me.lcdtList.Rows.RemoveAt(ix)
            End If
        Next

        ' Converts each line to its remaining quantity and a per-unit price based on the original
        ' quantity. Example: ordered 3, paid 1, line amount 30 becomes odrdtlQty 2 and UnitPrice
        ' 10.
        For ix = 0 To Me.lcdtList.Rows.Count - 1
            Dim nQty, nQtyPaid As Decimal
            nQty = lcdtList.Rows(ix)("odrdtlQty")
            nQtyPaid = lcdtList.Rows(ix)("odrdtlQtyPaid")
            lcdtList.Rows(ix)("odrdtlQty") = nQty - nQtyPaid
            lcdtList.Rows(ix)("UnitPrice") = lcdtList.Rows(ix)("odrdtlLineAmt") / nQty
        Next

        clsLV.LVAutoColumn(dgLV)
    End Sub

    Private Function DoBill() As Boolean
        'validate no zero qty
        Dim decGrsAmt As Decimal = 0
        ' The gross is unit price times pick over all picked lines. With nothing picked it stays 0
        ' and the function returns its default of False without touching anything.
        For ix = 0 To Me.lcdtList.Rows.Count - 1
            If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value) Then
                decGrsAmt += lcdtList.Rows(ix)("UnitPrice") * lcdtList.Rows(ix)("odrdtlQtySel")
            End If
        Next
        If (decGrsAmt = 0) Then
            Exit Function
        End If
        ' Clears the previous rows but keeps the schema taken from VTrnFull.
        Me._dtTrnHdr.Clear()
        '----------------------
        Dim dr As DataRow
        For ix = 0 To lcdtList.Rows.Count - 1
            If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value) Then
                ' Only picks within the remaining quantity become transaction rows, each carrying
                ' the picked quantity and its extended price.
                If (lcdtList.Rows(ix)("odrdtlQtySel") <= lcdtList.Rows(ix)("odrdtlQty")) Then
                    dr = Me._dtTrnHdr.NewRow
                    dr("trndtlQty") = lcdtList.Rows(ix)("odrdtlQtySel")
                    dr("trndtlPrice") = lcdtList.Rows(ix)("UnitPrice") * lcdtList.Rows(ix)("odrdtlQtySel")
                    dr("trndtlDesp1") = lcdtList.Rows(ix)("odrdtlDesp1")
                    dr("trndtlDesp2") = lcdtList.Rows(ix)("odrdtlDesp2")
                    dr("trndtlDesp3") = lcdtList.Rows(ix)("odrdtlDesp3")
                    Me._dtTrnHdr.Rows.Add(dr)
                End If
            End If
        Next

        Dim decTotalAmt As Decimal, decRoundAmt As Decimal
        ' Tax and service percentages are both applied to the same gross and are not compounded.
        ' Example: gross 100, tax 6, service 10 gives 116.
        decTotalAmt = decGrsAmt + (decGrsAmt / 100) * gdecTaxFee + (decGrsAmt / 100) * gdecSvcChgFee
        decRoundAmt = clsCommon.GetRoundAmt(decTotalAmt)

        ' The header figures are stored on the first generated row.
        Me._dtTrnHdr.Rows(0)("trnhdrServiceFee") = (decGrsAmt / 100) * gdecSvcChgFee
        Me._dtTrnHdr.Rows(0)("trnhdrTaxFee") = (decGrsAmt / 100) * gdecTaxFee
        Me._dtTrnHdr.Rows(0)("trnhdrTotalAmt") = decTotalAmt
        Me._dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(decTotalAmt)
        Me._dtTrnHdr.Rows(0)("trnhdrServicePercent") = gdecSvcChgFee
        Me._dtTrnHdr.Rows(0)("trnhdrTaxPercent") = gdecTaxFee
        Me._dtTrnHdr.Rows(0)("trnhdrGrossAmt") = decGrsAmt
        Me._dtTrnHdr.Rows(0)("trnhdrHide") = False
        Me._dtTrnHdr.Rows(0)("CreatedUserName") = glUsrName
        Me._dtTrnHdr.Rows(0)("OrderNo") = ""

        'update split qty to payed qty
        For ix As Integer = Me.lcdtList.Rows.Count() - 1 To 0 Step -1
            ' The loop runs backwards because of RemoveAt. A pick equal to the remaining quantity
            ' removes the line; otherwise the pick moves into paid and is cleared. Example:
            ' remaining 3 with pick 1 becomes paid +1, remaining 2, pick DBNull.
            If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value) Then
                If (lcdtList.Rows(ix)("odrdtlQtySel") > 0) Then
                    If (lcdtList.Rows(ix)("odrdtlQtySel") = lcdtList.Rows(ix)("odrdtlQty")) Then
                        Me.lcdtList.Rows.RemoveAt(ix)
                    Else
                        lcdtList.Rows(ix)("odrdtlQtyPaid") += lcdtList.Rows(ix)("odrdtlQtySel")
                        lcdtList.Rows(ix)("odrdtlQty") -= lcdtList.Rows(ix)("odrdtlQtySel")
                        lcdtList.Rows(ix)("odrdtlQtySel") = DBNull.Value
                    End If
                End If
            End If
        Next
        ' All picks are now cleared, so CalTotal only hides the total labels and leaves the stored
        ' totals as they were.
        Me.CalTotal()
        Return True
    End Function

    Private Function Save() As Boolean
        Dim decGrsAmt As Decimal = 0
        Dim decSvcChgAmt_GrosAmt, decGovTaxAmt_GrosAmt As Decimal 'gross amount that use to calculate svc chg amount and gov tax
        decSvcChgAmt_GrosAmt = 0
        decGovTaxAmt_GrosAmt = 0
        Dim lstOdrdtlid = New List(Of Integer)
        Dim lstOdrdtlQty = New List(Of Decimal)
        decGrsAmt = 0   'payment amount
        For ix = 0 To Me.lcdtList.Rows.Count() - 1
            ' Collects the picked line ids and quantities for SplitCashNew. The service and tax
            ' bases count only flagged lines. Example: a 10×2 service-flagged line and a 5×1
            ' unflagged line give gross 25 and service base 20.
            If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value AndAlso lcdtList.Rows(ix)("odrdtlQtySel") > 0) Then
                lstOdrdtlid.Add(lcdtList.Rows(ix)("odrdtlid"))
                lstOdrdtlQty.Add(lcdtList.Rows(ix)("odrdtlQtySel"))
                decGrsAmt += lcdtList.Rows(ix)("odrdtlQtySel") * lcdtList.Rows(ix)("UnitPrice")
                If (lcdtList.Rows(ix)("odrdtlIsSvcChg") = True) Then
                    decSvcChgAmt_GrosAmt += lcdtList.Rows(ix)("odrdtlQtySel") * lcdtList.Rows(ix)("UnitPrice")
                End If
                If (lcdtList.Rows(ix)("odrdtlIsGovTax") = True) Then
                    decGovTaxAmt_GrosAmt += lcdtList.Rows(ix)("odrdtlQtySel") * lcdtList.Rows(ix)("UnitPrice")
                End If
            End If
        Next
        ' With nothing picked, returns its default of False before any dialog opens.
        If (decGrsAmt = 0) Then
            Exit Function
        End If
        Me._dtTrnHdr.Clear()
        '----------------------
        Dim dlg As dlgOrder_CashRecv = New dlgOrder_CashRecv
        ' Amounts come from the most recent CalTotal run, so they match what the labels show.
        dlg._decTotalAmt = Me._decGrossAfterTaxAmount
        dlg._decRoundAmt = Me._decRoundAmount
        dlg._decGrossAmt = Me._decGrossAmount
        ' Order numbers starting with "TA" under auto service fee drop through to a zero service
        ' percent. Otherwise a positive header percent jumps past the reset at the label, and
        ' every other case also gets 0.
        If (CStr(Me._dtOdrHdr.Rows(0)("odrhdrOrderNo")).StartsWith("TA") AndAlso gbAutoSvcFee = True) Then   'Take Away Order

        ElseIf (Me._dtOdrHdr.Rows(0)("odrhdrSvcPercent") > 0) Then
            dlg._decSvcFeeTbl = Me._dtOdrHdr.Rows(0)("odrhdrSvcPercent")
            GoTo lbldecSvcFeeSet
        End If
        dlg._decSvcFeeTbl = 0
lbldecSvcFeeSet:
        dlg._decSvcFee = dlg._decSvcFeeTbl
        dlg._decTaxFee = gdecTaxFee
        dlg._decSvcChgAmt = Me._decSvcChgAmt
        dlg._decGovTaxAmt = Me._decGovTaxAmt
        dlg._szTblNo = Me._dtOdrHdr.Rows(0)("odrhdrOrderNo")
        ' Payment type starts at 1; the dialog may change it, and the result is read back from
        ' dlg._PymTypeid below.
        dlg._PymTypeid = 1
        dlg._nCstid = Me._dtOdrHdr.Rows(0)("cstid")
        dlg._odrhdrMinusAmtBeforeTax = Me._decMinusAmtBeforeTax
        dlg._odrhdrMinusAmtAfterTax = Me._dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax")
        dlg._odrhdrDiscountAmtBeforeTax = Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax")
        dlg._odrhdrDiscountAmtAfterTax = Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax")
        ' A negative rounded total stops payment before the cash dialog opens.
        If dlg._decRoundAmt < 0 Then
            'cannot pay      Cannot pay with negative total amount.
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "CannotPayBill", ""), MsgBoxStyle.OkOnly)
            Return False
        End If
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            If dlg._decPaymentAmt > dlg._decRoundAmt Then
            ElseIf dlg._decPaymentAmt < dlg._decRoundAmt Then

            End If

            ' Payment results go into row 0 of the order form's transaction table, not into this
            ' dialog's _dtTrnHdr.
            _fOrder._dtTrnHdr.Rows(0)("trnhdrPymType") = dlg._PymTypeid
            _fOrder._dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = dlg._decPaymentAmt
            ' Change is the amount received minus the rounded total. Example: 50 received for
            ' 46.35 gives 3.65.
            _fOrder._dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = dlg._decPaymentAmt - dlg._decRoundAmt
            If (dlg._decSvcFee > 0) Then
                _fOrder._dtTrnHdr.Rows(0)("trnhdrServicePercent") = dlg._decSvcFee
                ' The service fee is recomputed on the flagged-line base only. Example: base 20 at
                ' 10 percent gives 2.
                _fOrder._dtTrnHdr.Rows(0)("trnhdrServiceFee") = (decSvcChgAmt_GrosAmt / 100) * (dlg._decSvcFee)
            Else
                _fOrder._dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
                _fOrder._dtTrnHdr.Rows(0)("trnhdrServiceFee") = 0
            End If
            If (dlg._decTaxFee > 0) Then
                _fOrder._dtTrnHdr.Rows(0)("trnhdrTaxPercent") = dlg._decTaxFee
                _fOrder._dtTrnHdr.Rows(0)("trnhdrTaxFee") = (decGovTaxAmt_GrosAmt / 100) * dlg._decTaxFee
            Else
                _fOrder._dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
                _fOrder._dtTrnHdr.Rows(0)("trnhdrTaxFee") = 0
            End If

            _fOrder._dtTrnHdr.Rows(0)("trnhdrTotalAmt") = dlg._decTotalAmt
            _fOrder._dtTrnHdr.Rows(0)("trnhdrRoundAmt") = dlg._decRoundAmt
            _fOrder._dtTrnHdr.Rows(0)("trnhdrGrossAmt") = Me._decGrossAmount
            _fOrder._dtTrnHdr.Rows(0)("trnhdrHide") = False
            _fOrder._dtTrnHdr.Rows(0)("CardNum") = dlg._szCardNum

            '20160310 revpay
            If (dlg._bUseRevPay) Then
                ' Card-terminal fields are copied only when the dialog used a card-terminal
                ' payment; otherwise they are nulled, so values from an earlier payment are not
                ' carried over.
                _fOrder._dtTrnHdr.Rows(0)("trnpymUniqueId") = dlg._szUniqueId
                _fOrder._dtTrnHdr.Rows(0)("trnpymTerminalId") = dlg._szTerminalId
                _fOrder._dtTrnHdr.Rows(0)("trnpymApprovalCode") = dlg._szApprovalCode
                _fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") = dlg._szInvNo
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerId") = dlg._nIssuerId
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerName") = dlg._szIssuerName
                _fOrder._dtTrnHdr.Rows(0)("trnpymTranId") = dlg._szTranId
                _fOrder._dtTrnHdr.Rows(0)("trnpymRefNo") = dlg._szRefNo
            Else
                _fOrder._dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value
            End If

            '----------------------
            Dim szErr As String = ""
            Dim lstPntHdrid As List(Of Integer) = New List(Of Integer)
            ' Persists the payment for the picked lines only. On failure szErr holds the message,
            ' and on success lstPntHdrid holds the ids used for receipt printing and the change
            ' dialog.
            If (clsDBExec.SplitCashNew(_fOrder._dtOdrHdr, _fOrder._dtOdrDtl, _fOrder._dtOdrDtlRowVer, lstOdrdtlid, lstOdrdtlQty, "SplitCash", glUsrName, szErr, lstPntHdrid, _fOrder._dtTrnHdr, dlg._dtPym, True, False, "")) Then
                'write print receipt
                clsPrintDoc.PrintEmpty()
                ' Receipt printing follows the global setting: print at once, ask first, or skip.
                If (gnAskPrintReceipt = enumAskPrintReceipt.Print) Then
                    clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                ElseIf (gnAskPrintReceipt = enumAskPrintReceipt.AskBeforPrint) Then
                    'Print Receipt Now ?
                    If (dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("Global", "PrintReceipt", ""), MsgBoxStyle.OkCancel) = MsgBoxResult.Ok) Then
                        clsPrintShare.RcpPrint(Me, lstPntHdrid, enumReceiptPaperType.UseDefault, 0, False, enumSendPostchatType.PostchatAndPrint)
                    End If
                End If

                Dim decChg As Decimal = dlg._decPaymentAmt - dlg._decRoundAmt
                Me.Activate()
                Dim dlg1 As dlgOrder_PymChg = New dlgOrder_PymChg
                ' The payment figure is re-parsed from the cash dialog's text box for display.
                dlg1.lbPym.Text = mdVal(dlg.txtPaymentAmt.Text).ToString("#,##0.00;-#,##0.00")
                dlg1.lbChg.Text = decChg.ToString("#,##0.00;-#,##0.00")
                dlg1.lbAmt.Text = mdVal(dlg._decRoundAmt).ToString("#,##0.00;-#,##0.00")
                dlg1._lstPntHdrid = lstPntHdrid
                dlg1.StartPosition = FormStartPosition.CenterParent
                dlg1.ShowDialog(Me)

                ' Same fold-back as in DoBill. It runs only after the database call succeeds, so a
                ' failed payment leaves the user's picks in place.
                For ix = Me.lcdtList.Rows.Count() - 1 To 0 Step -1
                    If (lcdtList.Rows(ix)("odrdtlQtySel") IsNot DBNull.Value) Then
                        If (lcdtList.Rows(ix)("odrdtlQtySel") > 0) Then
                            If (lcdtList.Rows(ix)("odrdtlQtySel") = lcdtList.Rows(ix)("odrdtlQty")) Then
                                Me.lcdtList.Rows.RemoveAt(ix)
                            Else
                                lcdtList.Rows(ix)("odrdtlQtyPaid") += lcdtList.Rows(ix)("odrdtlQtySel")
                                lcdtList.Rows(ix)("odrdtlQty") -= lcdtList.Rows(ix)("odrdtlQtySel")
                                lcdtList.Rows(ix)("odrdtlQtySel") = DBNull.Value
                            End If
                        End If
                    End If
                Next

                dgLV.Refresh()
                Me.CalTotal()

                ' Clears the card fields on the shared row, so the next payment on the same order
                ' starts without them.
                _fOrder._dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value

                Return True
            Else
                dlgMsgBox.ShowMsg(Me, szErr, MsgBoxStyle.OkOnly)
                ''20150508
                'invoke manual void card payment
                '----------------------------
                If (_fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") IsNot DBNull.Value) Then
                    If (_fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") <> "") Then
                        Dim dlgRevPay As dlgOrder_RevPay = New dlgOrder_RevPay
                        dlgRevPay._szRevPayPort = ""
                        dlgRevPay._nPayType = clsRevPay.TransCode.Void
                        dlgRevPay._szInvNo = _fOrder._dtTrnHdr.Rows(0)("trnpymInvNo")
                        Dim dlgRevPayResult As DialogResult = dlgRevPay.ShowDialog(Me)
                        If (dlgRevPayResult = Windows.Forms.DialogResult.Cancel) Then
                            dlgMsgBox.ShowMsg(Me, dlgRevPay._szErrorMsg & " " & mdTools.mdGetLangString("Global", "ManuallyVoid", ""), MsgBoxStyle.OkOnly)
                        End If
                    End If
                End If
                _fOrder._dtTrnHdr.Rows(0)("trnpymUniqueId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTerminalId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymApprovalCode") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymInvNo") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymIssuerName") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymTranId") = DBNull.Value
                _fOrder._dtTrnHdr.Rows(0)("trnpymRefNo") = DBNull.Value
            End If
        End If
        ' Reached when the cash dialog is cancelled or the save fails; in both cases nothing in
        ' lcdtList has changed.
        Return False
    End Function

    ''' <summary>
    ''' Service and tax are computed in one of three ways chosen by the globals: SST accumulates
    ''' amounts per line, GST accumulates the bases of flagged lines and applies global percentages
    ''' at the end, and otherwise only a service charge at the header percent applies.
    ''' </summary>
    Private Sub CalTotal()
        '--------------------------------------------------
        Debug.WriteLine("LV.CalTotal")

        Dim bb As Boolean
        Dim decTotalAmt As Decimal     'total amt
        Dim decPrice As Decimal
        Dim decTax As Decimal
        Dim decSvc As Decimal
        Dim decLineAmt As Decimal

        decTotalAmt = 0
        decSvc = 0
        decTax = 0

        For ix As Integer = 0 To Me.lcdtList.Rows.Count() - 1
            Dim dr As DataRow = lcdtList.Rows(ix)
            ' Lines with no pick add nothing to any total.
            If (dr("odrdtlQtySel") IsNot DBNull.Value) Then
                decPrice = dr("UnitPrice") * dr("odrdtlQtySel")
                decLineAmt = 0
                decTotalAmt += decPrice
                ' In SST mode, each line's service charge uses the line's own percent, but only
                ' when the header percent is positive and the line is flagged. Example: price 20
                ' at 10 percent gives 2.0000, and exclusive SST at 6 percent gives 1.2000.
                If (gbUseSST = True) Then
                    'take away no svc
                    If (gbAutoSvcFee) Then
                        ' Under auto service fee, a "TA" order number or a take-away line skips
                        ' the service charge but still gets tax.
                        If (CStr(Me._dtOdrHdr.Rows(0)("odrhdrOrderNo")).StartsWith("TA")) Then
                            GoTo lblNoSvcTA
                        End If

                        If (dr("odrdtlTakeAway") = True) Then
                            GoTo lblNoSvcTA
                        End If
                    End If

                    If _dtOdrHdr.Rows(0)("odrhdrSvcPercent") > 0 AndAlso dr("odrdtlIsSvcChg") = True Then
                        decLineAmt = clsCommon.Round(decPrice * (dr("odrdtlSvcChgPercent") / 100), 4)
                    End If

lblNoSvcTA:
                    decSvc += decLineAmt

                    ''20150929 gst
                    If (gbTaxInclusive = True) Then
                        decTax += clsCommon.CalGSTAmt(decPrice + decLineAmt, dr("odrdtlSSTPercent"), gbTaxInclusive)
                    Else
                        decTax += clsCommon.Round(decPrice * (dr("odrdtlSSTPercent") / 100), 4)
                    End If

                ElseIf (gbUseGST = True) Then
                    ' In GST mode, decSvc and decTax hold flagged-line bases, not fee amounts; the
                    ' fees are derived from them after the loop.
                    If dr("odrdtlIsSvcChg") = True Then
                        decSvc += decPrice
                    End If
                    If dr("odrdtlIsGovTax") = True Then
                        decTax += decPrice
                    End If
                Else
                    'take away no svc
                    If (gbAutoSvcFee) Then
                        ' This mode uses the header service percent for every line instead of each
                        ' line's own percent.
                        If (CStr(Me._dtOdrHdr.Rows(0)("odrhdrOrderNo")).StartsWith("TA")) Then
                            GoTo lblNoSvcTA1
                        End If
                        If (dr("odrdtlTakeAway") = True) Then
                            GoTo lblNoSvcTA1
                        End If
                    End If

                    If _dtOdrHdr.Rows(0)("odrhdrSvcPercent") > 0 AndAlso dr("odrdtlIsSvcChg") = True Then
                        decLineAmt = clsCommon.Round(decPrice * (_dtOdrHdr.Rows(0)("odrhdrSvcPercent") / 100), 4)
                    End If

lblNoSvcTA1:
                    decSvc += decLineAmt
                End If
            End If
        Next

        ' All total labels are shown only when something non-zero is picked, and they are always
        ' hidden in SplitTable mode.
        If (decTotalAmt = 0) Then
            bb = False
        Else
            bb = True
        End If
        If (Me._Type = enumFormType.SplitTable) Then
            lbTaxFee.Visible = False
            lbServiceFee.Visible = False
            lbTotalAmt.Visible = False
            lbHdrDiscount.Visible = False
            lbHdrRounding.Visible = False
        Else
            lbTaxFee.Visible = bb
            lbServiceFee.Visible = bb
            lbTotalAmt.Visible = bb
            lbHdrDiscount.Visible = bb
            lbHdrRounding.Visible = bb
        End If

        ' Returns before the stored totals are updated, so they keep their previous values.
        If (decTotalAmt = 0) Then
            Return
        End If

        ' In GST mode these hold bases at this point; they are replaced with real fee amounts
        ' further down.
        Me._decSvcChgAmt = clsCommon.Round(decSvc, 2)
        Me._decGovTaxAmt = clsCommon.Round(decTax, 2)
        ' With inclusive tax the gross excludes tax. Example: 106 picked with 6 of tax gives a
        ' gross of 100.
        If (gbTaxInclusive) Then
            Me._decGrossAmount = decTotalAmt - Me._decGovTaxAmt
            Me._decGrossBeforeTaxAmount = decTotalAmt - Me._decGovTaxAmt
        Else
            Me._decGrossAmount = decTotalAmt
            Me._decGrossBeforeTaxAmount = decTotalAmt
        End If
        Me._decGrossAfterTaxAmount = 0
        Me._decRoundAmount = 0
        Dim decAmt As Decimal = 0
        '20150803 with svc chg, then apply discount after svc chg
        '----------------------------------------------------------
        Me._decMinusAmtBeforeTax = 0
        'first, check before tax first
        If (Me._dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") > 0) Then
            ' A fixed before-tax deduction is taken first. A positive percentage then overrides
            ' it, computed on the picked total. Example: 10 percent of 250 gives 25.00.
            decAmt = Me._dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax")
            Me._decMinusAmtBeforeTax = decAmt
        End If
        If (Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") > 0) Then
            decAmt = Math.Round(decTotalAmt / 100 * Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax"), 2)
            Me._decMinusAmtBeforeTax = decAmt
        End If

        Me.lbHdrDiscount.Text = ""

        Me._bTaxError = False
        ' A deduction is subtracted from the service and tax bases only when a base equals the
        ' whole gross; a partial base instead sets the error flag and shows an error in the label.
        If (decAmt <> 0) Then
            If decSvc <> 0 AndAlso decSvc <> Me._decGrossAmount Then
                Me._bTaxError = True
            End If
            If decTax <> 0 AndAlso decTax <> Me._decGrossAmount Then
                Me._bTaxError = True
            End If

            '----------------------------------------------------
            If (Me._bTaxError) Then
                Me.lbHdrDiscount.Text += "Discount: Error"""
            Else
                Me.lbHdrDiscount.Text += "Discount: " & decAmt.ToString(gszCurrencyFormat)
            End If

            If (decSvc = Me._decGrossAmount) Then
                decSvc -= decAmt
            End If
            If (decTax = Me._decGrossAmount) Then
                decTax -= decAmt
            End If
            decTotalAmt -= decAmt
        End If

        Me.lbServiceFee.Text = ""
        Me.lbTaxFee.Text = ""
        ' In SST mode, inclusive tax adds only the service charge to the total, while exclusive
        ' tax adds both service and tax.
        If (gbUseSST = True) Then
            If (Me._decSvcChgAmt <> 0) Then
                Me.lbServiceFee.Text = gszSvcChgDisplayName & " " & Me._decSvcChgAmt.ToString(gszCurrencyFormat)
            End If
            If (Me._decGovTaxAmt <> 0) Then
                Me.lbTaxFee.Text = gszTaxDisplayName & " " & Me._decGovTaxAmt.ToString(gszCurrencyFormat)
            End If
            If (gbTaxInclusive) Then
                decTotalAmt += Me._decSvcChgAmt
            Else
                decTotalAmt += Me._decSvcChgAmt + Me._decGovTaxAmt
            End If
        ElseIf (gbUseGST = True) Then
            If gbTaxInclusive = True Then
                Dim decSvcChgAmt As Decimal
                Dim decGovTaxAmt As Decimal
                ' Inclusive GST: the service charge is the base times the global percent, and tax
                ' is extracted from the tax base plus that charge. The stored service amount is
                ' shown net of tax. Example: 10.60 at 6 percent becomes 10.00.
                decSvcChgAmt = clsCommon.Round((decSvc / 100) * gdecSvcChgFee, 2)
                Me.lbServiceFee.Text = gszSvcChgDisplayName & " " & decSvcChgAmt.ToString(gszCurrencyFormat)
                decTax += decSvcChgAmt
                decGovTaxAmt = clsCommon.CalGSTAmt(decTax, gdecTaxFee, True)
                Me.lbTaxFee.Text = gszTaxDisplayName & " " & decGovTaxAmt.ToString(gszCurrencyFormat)
                Me._decSvcChgAmt = (decSvcChgAmt * 100) / (100 + gdecTaxFee)
                Me._decGovTaxAmt = decGovTaxAmt

                decTotalAmt += decSvcChgAmt
            Else
                Dim decSvcChgAmt As Decimal
                Dim decGovTaxAmt As Decimal
                ' Exclusive GST: the service charge is added first, and tax is then taken on the
                ' new running total. Example: 100 with 10 percent service gives 110, then 6
                ' percent tax gives 6.60, for 116.60.
                decSvcChgAmt = clsCommon.Round((decSvc / 100) * gdecSvcChgFee, 2)
                Me.lbServiceFee.Text = gszSvcChgDisplayName & " " & decSvcChgAmt.ToString(gszCurrencyFormat)
                decTotalAmt += decSvcChgAmt
                decGovTaxAmt = clsCommon.Round((decTotalAmt / 100) * gdecTaxFee, 2)
                Me.lbTaxFee.Text = gszTaxDisplayName & " " & decGovTaxAmt.ToString(gszCurrencyFormat)
                Me._decSvcChgAmt = decSvcChgAmt
                Me._decGovTaxAmt = decGovTaxAmt
                decTotalAmt += decGovTaxAmt

            End If
        ElseIf (Me._decSvcChgAmt <> 0) Then
            ' With neither SST nor GST enabled, only the header-percent service charge is added.
            Me.lbServiceFee.Text = gszSvcChgDisplayName & " " & Me._decSvcChgAmt.ToString(gszCurrencyFormat)
            decTotalAmt += Me._decSvcChgAmt
        End If


        '20150803 after svc & gst chg, the apply odrhdrMinusAmtAfterTax
        '----------------------------------------------------------------'---------------
        decAmt = 0
        ' The after-tax deduction works like the before-tax one, but its percentage applies to the
        ' running total after service and tax.
        If (Me._dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") > 0) Then
            decAmt = Me._dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax")
        End If
        If (Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") > 0) Then
            decAmt = Math.Round(decTotalAmt / 100 * Me._dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax"), 2)
        End If

        If (decAmt <> 0) Then
            '20150803 apply discount
            '----------------------------------------------------
            decTotalAmt = decTotalAmt - decAmt
            If Me.lbHdrDiscount.Text <> "" Then
                Me.lbHdrDiscount.Text += (vbCrLf)
            End If
            Me.lbHdrDiscount.Text += ("Discount:") & decAmt.ToString(gszCurrencyFormat)
        End If

        ' Save passes this figure to the cash dialog as the total before rounding.
        Me._decGrossAfterTaxAmount = decTotalAmt

        Dim decRndAmount As Decimal
        ' The rounded amount is what the customer pays and what Save checks for a negative total.
        decRndAmount = clsCommon.GetRoundAmt(decTotalAmt)
        Me._decRoundAmount = decRndAmount
        Me.lbTotalAmt.Text = mdTools.mdGetLangString(Me.Name, "TotalSale", "") & "  " & decRndAmount.ToString("#,##0.00;-#,##0.00")

        Me.lbHdrRounding.Text = ""
        ' The rounding line is shown only when the difference, formatted to two decimals and
        ' parsed back, is non-zero.
        If mdVal((decRndAmount - decTotalAmt).ToString("#,##0.00;-#,##0.00")) = 0 Then
        Else
            If Me.lbHdrDiscount.Text <> "" Then
                Me.lbHdrDiscount.Text += (vbCrLf)
            End If
            Me.lbHdrRounding.Text = mdTools.mdGetLangString(Me.Name, "Rounding", "Rounding") & " " & (decRndAmount - decTotalAmt).ToString(gszCurrencyFormat)
        End If
    End Sub

    Private Sub LVCalPrice(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Only an edit of the pick-quantity column triggers a recompute.
        Select Case dgLV.Columns(e.ColumnIndex).Name
            Case "odrdtlQtySel"
                Call CalTotal()
            Case Else
                Return
        End Select
    End Sub


    Private Sub dgLV_CellEndEdit(ByVal sender As System.Object, _
          ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        LVCalPrice(e)
    End Sub

    Private Sub dgLV_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEnter
        ' Passing True selects the whole cell text, so typing replaces the old value.
        dgLV.BeginEdit(True)
    End Sub


    Private Sub dgLV_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Runs only while an editor is open. Empty text is accepted, and larger values are
        ' replaced with the remaining quantity. Example: remaining 3 and typed 5 gives 3.
        If (Me.dgLV.EditingControl Is Nothing) Then
            Exit Sub
        End If
        If (TypeOf (dgLV.EditingControl) Is TextBox) Then
            If (dgLV.EditingControl.Text.Length = 0) Then
                Return
            Else
                If (mdVal(dgLV.EditingControl.Text) > dgLV.Rows(e.RowIndex).Cells("odrdtlQty").Value) Then
                    dgLV.EditingControl.Text = mdVal(dgLV.Rows(e.RowIndex).Cells("odrdtlQty").Value)
                Else
                    dgLV.EditingControl.Text = mdVal(dgLV.EditingControl.Text)
                End If
            End If
        End If
    End Sub


    Private Sub btQtyPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyPlus.Click
        ''20150319
        'make sure it is not blank, or a combo child line
        '-------------------------------------------------
        If (Me.dgLV.CurrentRow Is Nothing) Then
            Exit Sub
        End If
        ' Combo child lines cannot be changed on their own; they follow their parent line.
        If (Me.dgLV.CurrentRow.Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineCmbChild) Then
            Exit Sub
        End If
        '-----------------------------------------------
        If (dgLV.CurrentRow.Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineCmbParent) Then
            ' For a combo parent, every line sharing its odrdtlCmbGp is set to its full remaining
            ' quantity.
            Dim nGp As Integer = dgLV.CurrentRow.Cells("odrdtlCmbGp").Value
            For ix As Integer = 0 To Me.lcdtList.Rows.Count() - 1
                If (Me.lcdtList.Rows(ix)("odrdtlCmbGp") = nGp) Then
                    lcdtList.Rows(ix)("odrdtlQtySel") = lcdtList.Rows(ix)("odrdtlQty")
                End If
            Next
        Else
            Dim nQty As Integer
            nQty = mdVal(dgLV.CurrentRow.Cells("odrdtlQtySel").Value)
            nQty += 1
            ' One unit is added up to the remaining quantity. Example: remaining 2 with pick 2
            ' makes 3, which is over the limit, so the pick stays at 2; the total is still
            ' recomputed.
            If (nQty > dgLV.CurrentRow.Cells("odrdtlQty").Value) Then
                GoTo lblCalTotal
            End If

            dgLV.CurrentRow.Cells("odrdtlQtySel").Value = nQty
        End If

lblCalTotal:
        Me.CalTotal()
    End Sub

    Private Sub btQtyMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyMinus.Click
        If (dgLV.CurrentRow Is Nothing) Then
            Exit Sub
        End If
        If (dgLV.CurrentRow.Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineCmbChild) Then
            Exit Sub
        End If
        If (dgLV.CurrentRow.Cells("odrdtlLineType").Value = enumTrnDtlLineType.LineCmbParent) Then
            ' For a combo parent, the whole group is set to 0 rather than DBNull, so these lines
            ' stay in the loops but add nothing.
            Dim nGp As Integer = dgLV.CurrentRow.Cells("odrdtlCmbGp").Value
            For ix As Integer = 0 To Me.lcdtList.Rows.Count() - 1
                If (Me.lcdtList.Rows(ix)("odrdtlCmbGp") = nGp) Then
                    lcdtList.Rows(ix)("odrdtlQtySel") = 0
                End If
            Next
        Else
            Dim nQty As Integer
            nQty = mdVal(dgLV.CurrentRow.Cells("odrdtlQtySel").Value)
            nQty -= 1
            ' One unit is taken off, stopping at 0.
            If (nQty >= 0) Then
                dgLV.CurrentRow.Cells("odrdtlQtySel").Value = nQty
            End If
        End If

        Me.CalTotal()
    End Sub

    Private Sub btSetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSetAll.Click
        ' Picks every remaining unit on every line. The button is hidden in SplitTable mode, where
        ' picking everything would be refused on OK.
        For ix As Integer = 0 To Me.lcdtList.Rows.Count() - 1
            lcdtList.Rows(ix)("odrdtlQtySel") = lcdtList.Rows(ix)("odrdtlQty")
        Next
        Me.CalTotal()
    End Sub

End Class
