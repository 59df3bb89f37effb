' Backs a deposit dialog that either takes a new deposit (when _nTrnhdrid is 0) or shows an
' existing one locked, with an item grid bound through a DataView to _dtList. A price edit in the
' grid passes through three handlers in order. CellBeginEdit saves the old price into
' decActualUnitAmt. CellValidating records the edited row in _nLVDirtyRow and fixes a zero entry.
' CellEndEdit checks the new price against a floor read from VStoItmAcc, asks for permission,
' writes the approver into hidden columns or restores the old price, and then recomputes the line
' and CalTotal. DeleteVoidedDeposit removes one deposit's rows and clears the void markers on the
' header held in _nVoidtrnhdrId.
Partial Public Class dlgAxisDeposit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the grid's rows; the grid sees it only through the DataView made in InitListItem, so
    ''' rows added here show in dgLV.
    ''' </summary>
    Private _dtList As New DataTable
    ''' <summary>
    ''' 0 selects new-deposit mode in InitForm; any other value opens the deposit read-only.
    ''' </summary>
    Public _nTrnhdrid As Integer
    Public _dtTrnHdr As DataTable
    ''' <summary>
    ''' Header whose deposit reference and void fields DeleteVoidedDeposit resets; it is read from
    ''' this field, not from that method's argument.
    ''' </summary>
    Private _nVoidtrnhdrId As Integer
    ''' <summary>
    ''' Set by CellValidating when Qty or Unit Price is edited, then read and cleared by
    ''' CellEndEdit.
    ''' </summary>
    Private _nLVDirtyRow As Integer

    ''' <summary>
    ''' Price the cell held before editing began, written back whenever a below-floor price is
    ''' refused or cancelled.
    ''' </summary>
    Private decActualUnitAmt As Decimal

    Private Sub InitForm()
        ' New deposit: entry fields, grid and OK are enabled, and print, void, refund and top-up
        ' are hidden.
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
            ' Existing deposit: every entry control and the grid are locked, and only Re-Print is
            ' offered.
            Me.Text = "Deposit"

            dateCollect.Properties.ReadOnly = True
            btPrint.Text = "Re-Print"

            btPrint.Visible = True
            txtRefNo.Properties.ReadOnly = True
            btItmAdd.Visible = False
            btItmDelete.Visible = False
            dgLV.ReadOnly = True
            OK_Button.Visible = False

            txtDepositAmt.ReadOnly = True
            txtItmCode.Properties.ReadOnly = True
            txtQty.Properties.ReadOnly = True
            sluCst.Properties.ReadOnly = True

            ' Unless the key code matches or the startup type is eyewear, top-up is hidden and the
            ' refund button is captioned "Refund"; otherwise both keep whatever state they already
            ' had.
            If clsKeyCode.GetKeyCode() <> "pKhG54" Then
                If gStartUpType <> enumStartUpType.POS_Eyewear Then
                    btTopUp.Visible = False
                    btRefund.Text = "Refund"
                End If
            End If
        End If
        ' Applies in both modes, so these two fields are never user-editable.
        txtRefid.ReadOnly = True
        dateDocDate.Properties.ReadOnly = True
        lbTitle.Text = "Deposit"
    End Sub

    ''' <summary>
    ''' Sets fixed sizing, single full-row selection and no blank new row. It ends with ReadOnly =
    ''' False, so it has to run before InitForm, or it would unlock the grid of an existing deposit.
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

    Private Sub InitListItem()
        ' The grid is bound once the columns are added (Mono's grid makes columns only for those
        ' there when it is bound). The name lookups below use the columns the grid made for them.
        Dim dv As DataView = New DataView(_dtList)
        ' Hidden columns carry data the grid does not show, such as ApprovalUser and
        ' trndtlVerifyMethod, which CellEndEdit fills when a low price is approved.
        _dtList.Columns.Add("trndtlid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("trndtlIndex", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("Desp1", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlQty", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("unitName", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlRcpLineAmt", Type.GetType("System.Decimal"))

        _dtList.Columns.Add("ktnid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("CatName", Type.GetType("System.String"))

        _dtList.Columns.Add("ApprovalUser", Type.GetType("System.String"))
        _dtList.Columns.Add("OrderByUser", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlVerifyMethod", Type.GetType("System.Int32"))

        _dtList.Columns.Add("trndtlUomRate", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlGSTCode", Type.GetType("System.String"))
        _dtList.Columns.Add("trndtlGSTPercent", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("trndtlGSTAmt", Type.GetType("System.Decimal"))
        dgLV.DataSource = dv

        ' The columns made at binding stay, and later schema changes to _dtList add no more grid
        ' columns.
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

        dgLV.Columns("trndtlUomRate").Visible = False
        dgLV.Columns("trndtlGSTCode").Visible = False
        dgLV.Columns("trndtlGSTPercent").Visible = False
        dgLV.Columns("trndtlGSTAmt").Visible = False

        dgLV.Columns("Desp1").HeaderText = "Item Name"

        dgLV.Columns("unitName").HeaderText = "Unit"
        ' Unit is display-only; only Qty and Unit Price are meant to be typed.
        dgLV.Columns("unitName").ReadOnly = True

        dgLV.Columns("trndtlPrice").HeaderText = "Unit Price"
        ' Two decimals with thousands separators, for example 1234.5 shows as 1,234.50 and -3 as
        ' -3.00.
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlPrice").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlPrice").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlQty").HeaderText = "Qty"
        ' Up to four decimals and no separator, for example 2.5 shows as 2.5 and 3 as 3.
        dgLV.Columns("trndtlQty").DefaultCellStyle.Format = "##0.####"
        dgLV.Columns("trndtlQty").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlQty").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("trndtlRcpLineAmt").HeaderText = "Total"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Format = "#,##0.00;-#,##0.00"
        dgLV.Columns("trndtlRcpLineAmt").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("trndtlRcpLineAmt").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Computed in CellEndEdit as qty times price, so it is not typed.
        dgLV.Columns("trndtlRcpLineAmt").ReadOnly = True

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
    End Sub

    ''' <summary>
    ''' Captures the pre-edit price under the same key-code or eyewear condition that CellEndEdit
    ''' uses for its price checks, so any restore there uses this edit's old value.
    ''' </summary>
    Private Sub dgLV_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgLV.CellBeginEdit
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            If dgLV.Columns(e.ColumnIndex).Name = "trndtlPrice" Then
                decActualUnitAmt = dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value
            End If
        End If
    End Sub

    Private Sub dgLV_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLV.CellEndEdit
        ' Only price edits are checked; a qty edit skips straight to the total below.
        If dgLV.Columns(e.ColumnIndex).Name = "trndtlPrice" Then
            Dim nLevel3 As Decimal


            If clsKeyCode.GetKeyCode() = "pKhG54" Then
                Dim nStoItmid As Integer = dgLV.Rows(e.RowIndex).Cells("stoitmid").Value
                Dim decUnitAmt As Decimal = dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value

                Dim ds As New DataSet

                ' The key-code floor is the list price less the Level3 percentage, for example
                ' list 200 and Level3 15 give 200 × 85 / 100 = 170.
                Dim szSQL As String = "select stoitmPrice,stoitmCostPrice, stocommlvlLevel3 from VStoItmAcc where stoitmid=" & nStoItmid
                mdSQLFillData(szSQL, ds)
                Dim VerifyMethod As Integer
                ' Column 0 is stoitmPrice. If it is null nothing is written back and the typed
                ' price stands; if it is 0 or less, the typed price is kept without any check.
                If Not IsDBNull(ds.Tables(0)(0)(0)) Then

                    If mdVal(ds.Tables(0)(0)(0)) > 0 Then
                        nLevel3 = mdVal(ds.Tables(0)(0)("stoitmPrice")) * (100 - mdVal(ds.Tables(0)(0)("stocommlvlLevel3"))) / 100

                        ' With a floor of 170, an entry of 160 needs DoPermission to succeed,
                        ' while 170 or more is kept as typed.
                        If decUnitAmt < nLevel3 Then
                            Dim approval As String = ""
                            ' On success the approval and VerifyMethod passed to DoPermission go
                            ' into the hidden columns once the warning is confirmed. Cancel, or
                            ' failed permission, puts back decActualUnitAmt.
                            If DoPermission(approval, VerifyMethod) Then
                                If decUnitAmt < nLevel3 Then
                                    If dlgMsgBox.ShowMsg(Me, "Warning : Price Too Lower. Do you wish to continue? ", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                        dgLV.Rows(e.RowIndex).Cells("ApprovalUser").Value = approval
                                        dgLV.Rows(e.RowIndex).Cells("trndtlVerifyMethod").Value = VerifyMethod
                                        dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decUnitAmt
                                    Else
                                        dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decActualUnitAmt
                                    End If
                                Else
                                    dgLV.Rows(e.RowIndex).Cells("ApprovalUser").Value = approval
                                    dgLV.Rows(e.RowIndex).Cells("trndtlVerifyMethod").Value = VerifyMethod
                                    dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decUnitAmt
                                End If

                            Else
                                dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decActualUnitAmt
                            End If
                        Else
                            dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decUnitAmt
                        End If
                    Else
                        dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decUnitAmt

                    End If
                End If
            ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then
                ' In eyewear mode the floor is stoitmMinPrice, and a lower price needs a login on
                ' frmTimeAttLog in Permission mode. An empty user name afterwards counts as
                ' refused and restores the old price.
                Dim dtSto As New DataTable
                Dim nStoItmid As Integer = dgLV.Rows(e.RowIndex).Cells("stoitmid").Value
                Dim szSQL As String = "select stoitmMinPrice,stoitmCostPrice from VStoItmAcc where stoitmid=" & nStoItmid
                mdSQLFillData(szSQL, dtSto)
                ' A null or zero minimum price disables the check, so any price is kept.
                If Not IsDBNull(dtSto(0)(0)) Then
                    If dtSto(0)(0) > 0 AndAlso CDec(dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value) < dtSto(0)(0) Then

                        Dim frm As New frmTimeAttLog
                        frm._enumType = clsTimeAtt.enumType.Permission
                        frm.ShowDialog(Me)
                        If frm._szUserName = "" Then
                            dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decActualUnitAmt
                        Else

                            ' With min 100 and cost 80, an entry of 90 needs only the login, but
                            ' 70 also needs the OK on the warning, or the old price returns.
                            If CDbl(CDec(dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value)) < mdVal(dtSto(0)(1)) Then

                                If dlgMsgBox.ShowMsg(Me, "Warning : Price Too Lower. Do you wish to continue? ", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                                    dgLV.Rows(e.RowIndex).Cells("ApprovalUser").Value = frm._szUserName
                                    dgLV.Rows(e.RowIndex).Cells("trndtlVerifyMethod").Value = frm._nVerifyMethod
                                Else
                                    dgLV.Rows(e.RowIndex).Cells("trndtlPrice").Value = decActualUnitAmt
                                End If
                            Else
                                ' Approved prices between cost and minimum record the approver and
                                ' verify method with no further prompt.
                                dgLV.Rows(e.RowIndex).Cells("ApprovalUser").Value = frm._szUserName
                                dgLV.Rows(e.RowIndex).Cells("trndtlVerifyMethod").Value = frm._nVerifyMethod

                            End If

                        End If

                    End If
                End If
            End If

        End If

        ' _nLVDirtyRow holds the row index plus one, so 0 means no pending row. An edit in row 0
        ' stores 1, and the row used here is 0. The total runs after the price checks, so it uses
        ' the price as kept or restored.
        If _nLVDirtyRow > 0 Then
            Dim nRow As Integer = _nLVDirtyRow - 1

            Dim itemqty As Decimal = dgLV.Rows(nRow).Cells("trndtlQty").Value
            Dim unitprice As Decimal = dgLV.Rows(nRow).Cells("trndtlPrice").Value

            ' For example, qty 3 and price 12.50 store a line total of 37.50.
            dgLV.Rows(nRow).Cells("trndtlRcpLineAmt").Value = itemqty * unitprice

            CalTotal()
            ' Clearing it stops a later end-edit in another column from recomputing a row that was
            ' not changed.
            _nLVDirtyRow = 0
        End If

    End Sub

    ''' <summary>
    ''' Runs before CellEndEdit and changes the editor text before the value is committed, so the
    ''' total is computed from the corrected text.
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        ' Without an open editor there is no typed text to check.
        If dgLV.EditingControl Is Nothing Then Exit Sub
        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlQty" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim newqty As Decimal = mdVal(dgLV.EditingControl.Text)
            ' A qty that mdVal reads as 0, including blank input, becomes 1, so a line never has
            ' zero quantity.
            If newqty = 0 Then
                dgLV.EditingControl.Text = "1"
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "trndtlPrice" Then
            _nLVDirtyRow = dgLV.CurrentCell.RowIndex + 1
            Dim newprice As Decimal = mdVal(dgLV.EditingControl.Text)
            ' A zero or blank price is written as "0", so unlike qty a zero price is accepted.
            If newprice = 0 Then
                dgLV.EditingControl.Text = "0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the given deposit's header, detail and payment rows, then clears the deposit link
    ''' and void date, user and reason on the header in _nVoidtrnhdrId.
    ''' </summary>
    Private Sub DeleteVoidedDeposit(ByVal trnhdrid As Integer)
        Dim szSQL As String = "Delete from TTrnHdr where trnhdrid=" & trnhdrid & ";" & vbCrLf

        szSQL &= "Delete from TTrnDtl where trnhdrid=" & trnhdrid & ";" & vbCrLf
        szSQL &= "Delete from TTrnPym where trnhdrid=" & trnhdrid & ";" & vbCrLf

        ' _nVoidtrnhdrId must already hold the header to restore, since this statement does not
        ' use the trnhdrid argument.
        szSQL &= "Update TTrnHdr SET trnhdrDpstRefid=NULL, trnhdrVoidDate=NULL,trnhdrVoidUserDocid=0, trnhdrVoidReasonStr=N'' where trnhdrid=" & _nVoidtrnhdrId & ";" & vbCrLf

        ' All four statements go to mdSQLTransEndRet as one batch.
        mdSQLTransEndRet(szSQL)
    End Sub
End Class
