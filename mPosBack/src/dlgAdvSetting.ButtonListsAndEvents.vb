' Drives the advanced-settings dialog: two pick lists of buttons and display items, a set of five
' price-group names, and the checkboxes whose state depends on one another. Pick-list items live
' in the shared lists _clsRetailButton and _clsTblButton. The Init routines fill a list, and the
' Display routines mark items selected from a stored "|"-separated string. The Refresh routines
' rebuild both list boxes from the selection flags, the add/remove clicks flip those flags, and
' the Get routines turn the flags back into a string. Init must run before Display, because
' Display only marks items that are already in the list.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports CmnFunction
Imports CmnEncDec
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One pick-list entry, used for both the retail buttons and the table display items. szBtnName
    ''' is the key written to the settings string, szBtnText is the label shown in the list boxes,
    ''' and bIsSelect decides which of the two list boxes shows the entry.
    ''' </summary>
    Private Class clsRetailBtn
        Public nId As Integer
        Public szBtnName As String
        Public szBtnText As String
        Public bIsSelect As Boolean
    End Class


    ''' <summary>
    ''' Shared by three delete buttons; the sender picks the grid, so the grid is always set for
    ''' these three handlers.
    ''' </summary>
    Private Sub btPntDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPntDel.Click, btDrwDel.Click, btPCKtnDel.Click

        Dim dgTarget As DataGridView = Nothing

        If sender.Equals(btPntDel) Then
            dgTarget = dgRcpPnt
        ElseIf sender.Equals(btDrwDel) Then
            dgTarget = dgDrw
        ElseIf sender.Equals(btPCKtnDel) Then
            dgTarget = dgPCKtnPnt
        End If



        ' These guards stop the handler on an empty grid, a grid holding only the new-row
        ' placeholder, or a selection with no cell or on the placeholder. Only then is
        ' SelectedCells(0) read.
        If dgTarget.Rows.Count = 0 Then Exit Sub
        If dgTarget.Rows.Count = 1 AndAlso dgTarget.Rows(0).IsNewRow = True Then Exit Sub
        If dgTarget.SelectedCells.Count > 0 AndAlso dgTarget.Rows(dgTarget.SelectedCells(0).RowIndex).IsNewRow = True Then Exit Sub
        If dgTarget.SelectedCells.Count = 0 Then Exit Sub

        ' Passes the data-bound item of the row holding the first selected cell to
        ' clsLV.LVEndEdit.
        clsLV.LVEndEdit(dgTarget, dgTarget.Rows(dgTarget.SelectedCells(0).RowIndex).DataBoundItem)


    End Sub

    Private Sub btRetreveMachineName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRetreveMachineName.Click
        txtEmailMachine.Text = System.Environment.MachineName
    End Sub

    ''' <summary>
    ''' SMS depends on both loyalty options. For example, unchecking Active disables web
    ''' registration, and then SMS is disabled too, even if web registration is still checked.
    ''' </summary>
    Private Sub ckLoyaltyActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckLoyaltyActive.CheckedChanged
        ckLoyaltyAllowWebRegister.Enabled = ckLoyaltyActive.Checked
        ckLoyaltyAllowSMS.Enabled = ckLoyaltyAllowWebRegister.Checked And ckLoyaltyAllowWebRegister.Enabled
    End Sub

    ''' <summary>
    ''' This handler looks only at Checked, not at Enabled.
    ''' </summary>
    Private Sub ckLoyaltyAllowWebRegister_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckLoyaltyAllowWebRegister.CheckedChanged
        ckLoyaltyAllowSMS.Enabled = ckLoyaltyAllowWebRegister.Checked
    End Sub

    Private Sub btRcpRoundingType_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btRcpRoundingType.Click
        Dim xe As XElement
        ' The XML literal with CDATA is used as a multi-line string. xe.Value returns the text
        ' with no markup.
        xe = <a><![CDATA[
Rounding Amount Type:
Type 0: No Rounding
Type 1: 0.01~0.02=0 | 0.03~0.04=0.05 | 0.06~0.07=0.05 | 0.08~0.09=0.10
Type 2: 0.01~0.09=0.10
Type 3: 0.01=0 | 0.02~0.09=0.10
Type 4: 0.01~0.02=0 | 0.03~0.09=0.10
Type 5: 0.01~0.03=0 | 0.04~0.09=0.10
Type 6: 0.01~0.04=0 | 0.05~0.09=0.10
Type 7: 0.01~0.05=0 | 0.06~0.09=0.10
Type 8: 0.01~0.06=0 | 0.07~0.09=0.10
Type 9: 0.01~0.07=0 | 0.08~0.09=0.10
Type 10: 0.01~0.08=0 | 0.09=0.10
Type 11: 0.01~0.49=0 | 0.50~0.99=1
     ]]></a>
        MsgBox(xe.Value, vbInformation)
    End Sub


    ''' <summary>
    ''' Each field is assigned in its own Try, so a stored string with fewer parts blanks only the
    ''' missing boxes. For example, "Retail|Member" fills boxes 1 and 2 and clears 3 to 5. Parts
    ''' after the fifth are ignored.
    ''' </summary>
    Private Sub DisplayPricingGroupName(ByVal szValue As String)
        Dim szStr() As String = szValue.Split("|"c)

        Try
            txtPriceGroup1.Text = szStr(0)
        Catch ex As Exception
            txtPriceGroup1.Text = ""
        End Try
        Try
            txtPriceGroup2.Text = szStr(1)
        Catch ex As Exception
            txtPriceGroup2.Text = ""
        End Try
        Try
            txtPriceGroup3.Text = szStr(2)
        Catch ex As Exception
            txtPriceGroup3.Text = ""
        End Try
        Try
            txtPriceGroup4.Text = szStr(3)
        Catch ex As Exception
            txtPriceGroup4.Text = ""
        End Try
        Try
            txtPriceGroup5.Text = szStr(4)
        Catch ex As Exception
            txtPriceGroup5.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Always writes exactly four separators, so the string keeps five positions even when boxes
    ''' are empty. For example, only box 1 holding "A" gives "A||||", which DisplayPricingGroupName
    ''' reads back into the same boxes.
    ''' </summary>
    Private Function GetPricingGroupName() As String
        Dim szStr As String

        szStr = txtPriceGroup1.Text.Trim & "|"
        szStr = szStr & txtPriceGroup2.Text.Trim & "|"
        szStr = szStr & txtPriceGroup3.Text.Trim & "|"
        szStr = szStr & txtPriceGroup4.Text.Trim & "|"
        szStr = szStr & txtPriceGroup5.Text.Trim
        GetPricingGroupName = szStr
    End Function
    ''' <summary>
    ''' Appends to _clsRetailButton without clearing it first. nId keeps the array index, so when
    ''' btInvoice is skipped the ids jump from 0 to 2.
    ''' </summary>
    Private Sub InitRetailButtonName()
        Dim x, i As Integer
        Dim clsTemp As clsRetailBtn
        Dim szBtnName() As String = New String() {"btCash", "btInvoice", "btDelRow", _
                                                  "btAddDiscount", "btOpenDrawer", _
                                                  "btRpt", "btFind", "btOpenItem", "btCstDlg", _
                                                  "btCstList", "btOther", _
                                                  "btStoItmInfo"}


        For x = 0 To szBtnName.Length - 1
            ' btInvoice is offered only when the Invoicing bit is set in gModuleType.
            If szBtnName(x) = "btInvoice" AndAlso (gModuleType And enumModuleType.Invoicing) = 0 Then
                Continue For
            End If
            clsTemp = New clsRetailBtn
            clsTemp.nId = x
            clsTemp.szBtnName = szBtnName(x)
            clsTemp.szBtnText = mdConst.mdGetButtonName(szBtnName(x))
            clsTemp.bIsSelect = False
            _clsRetailButton.Add(clsTemp)
        Next x
        RefreshListRetailButtonName()
    End Sub
    ''' <summary>
    ''' Only sets flags to True and never clears them. An empty string leaves every entry as it was,
    ''' and names with no matching entry are skipped.
    ''' </summary>
    Private Sub DisplayRetailButtonName(ByVal szValue As String)
        Dim szStr() As String
        Dim i, j As Integer

        If szValue = "" Then Exit Sub
        szStr = szValue.Split("|"c)
        Try
            For i = 0 To szStr.Length - 1
                For j = 0 To _clsRetailButton.Count - 1
                    If szStr(i) = _clsRetailButton(j).szBtnName Then
                        _clsRetailButton(j).bIsSelect = True
                        Exit For
                    End If
                Next j
            Next i
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        RefreshListRetailButtonName()
    End Sub
    ''' <summary>
    ''' Both boxes are rebuilt in master-list order, so an added button takes its fixed place rather
    ''' than going to the end.
    ''' </summary>
    Private Sub RefreshListRetailButtonName()
        Dim i As Integer

        lstBtnList.Items.Clear()
        lstBtnSel.Items.Clear()
        For i = 0 To _clsRetailButton.Count - 1
            If _clsRetailButton(i).bIsSelect = True Then
                lstBtnSel.Items.Add(_clsRetailButton(i).szBtnText)
            Else
                lstBtnList.Items.Add(_clsRetailButton(i).szBtnText)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Has no Handles clause. A sender equal to btAdd moves the selected label to the chosen list;
    ''' any other sender moves it back. Entries are matched by display text, and the first match
    ''' wins.
    ''' </summary>
    Private Sub btAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i, j As Integer

        If sender.Equals(btAdd) Then
            If lstBtnList.SelectedItem Is Nothing Then Exit Sub

            For i = 0 To _clsRetailButton.Count - 1
                If lstBtnList.SelectedItem = _clsRetailButton(i).szBtnText Then
                    _clsRetailButton(i).bIsSelect = True
                    Exit For
                End If
            Next i
        Else
            If lstBtnSel.SelectedItem Is Nothing Then Exit Sub

            For i = 0 To _clsRetailButton.Count - 1
                If lstBtnSel.SelectedItem = _clsRetailButton(i).szBtnText Then
                    _clsRetailButton(i).bIsSelect = False
                    Exit For
                End If
            Next i
        End If
        RefreshListRetailButtonName()
    End Sub
    ''' <summary>
    ''' Joins the keys of selected entries in master-list order and returns "" when none is
    ''' selected. For example, selecting btCash and btRpt gives "btCash|btRpt".
    ''' </summary>
    Private Function GetRetailButtonString() As String
        Dim szValue As String
        Dim i As Integer

        szValue = ""
        For i = 0 To _clsRetailButton.Count - 1
            If _clsRetailButton(i).bIsSelect = True Then
                If szValue <> "" Then szValue = szValue & "|"
                szValue = szValue & _clsRetailButton(i).szBtnName
            End If
        Next i
        GetRetailButtonString = szValue
    End Function
    ''' <summary>
    ''' Maps the combo text to a value: Style A gives 2, B gives 4, C gives 8 and D gives 32. The
    ''' "Show Item Price" branch has no Return, so the function gives the Integer default 0, the
    ''' same as any unknown text.
    ''' </summary>
    Private Function GetPrintKitchenStyle() As Integer
        If cbKitchenStyle.Text = "Show Item Price" Then
        ElseIf cbKitchenStyle.Text = "Style A" Then
            Return 2
        ElseIf cbKitchenStyle.Text = "Style B" Then
            Return 4
        ElseIf cbKitchenStyle.Text = "Style C" Then
            Return 8
        ElseIf cbKitchenStyle.Text = "Style D" Then
            Return 32
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The two combine options are mutually exclusive. Checking this one clears and locks the
    ''' other.
    ''' </summary>
    Private Sub ckCombineOrderItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCombineOrderItem.CheckedChanged
        If ckCombineOrderItem.Checked = True Then
            ckCombineItemAfterCash.Checked = False
            ckCombineItemAfterCash.Enabled = False
        Else
            ckCombineItemAfterCash.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Turning off table receipts also clears the two order-list options, so they cannot stay on
    ''' while disabled.
    ''' </summary>
    Private Sub ckPrintTableReceipt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckPrintTableReceipt.CheckedChanged
        If ckPrintTableReceipt.Checked = True Then
            ckShowPropOnOrderList.Enabled = True
            ckOrderListShowLineAmt.Enabled = True
        Else
            ckShowPropOnOrderList.Checked = False
            ckShowPropOnOrderList.Enabled = False
            ckOrderListShowLineAmt.Checked = False
            ckOrderListShowLineAmt.Enabled = False
        End If
    End Sub

    Private Sub dlgAdvSetting_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    End Sub

    ''' <summary>
    ''' Only index 2 shows the stock-adjustment checkbox. Every other index hides it and forces it
    ''' to checked.
    ''' </summary>
    Private Sub cbCostType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCostType.SelectedIndexChanged
        If cbCostType.SelectedIndex = 2 Then
            ckCalCostStockAdj.Visible = True
        Else
            ckCalCostStockAdj.Visible = False
            ckCalCostStockAdj.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Has no Handles clause. The two labels show only while the box is unchecked.
    ''' </summary>
    Private Sub ckRedeemGivenPoint_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ckRedeemGivenPoint.Checked = True Then
            lbRedeemGivenPoint1.Visible = False
            lbRedeemGivenPoint2.Visible = False
        Else
            lbRedeemGivenPoint1.Visible = True
            lbRedeemGivenPoint2.Visible = True
        End If
    End Sub
    Private Sub ckMultiCashier_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckMultiCashier.CheckedChanged
        cbMultiCashierType.Enabled = ckMultiCashier.Checked
    End Sub
    ''' <summary>
    ''' Unlike the retail version, this clears the list first, so calling it again does not
    ''' duplicate entries. _szTblBtnRef and _szTblBtnName are read by the same index, so they must
    ''' line up.
    ''' </summary>
    Private Sub InitTableButtonName()
        Dim x As Integer
        Dim clsTemp As clsRetailBtn

        _clsTblButton.Clear()
        For x = 0 To _szTblBtnRef.Length - 1
            ' The eOrderRefNo item is offered only when gszEOderMchtCode is non-empty.
            If _szTblBtnRef(x) = "eOrderRefNo" AndAlso gszEOderMchtCode = "" Then Continue For

            clsTemp = New clsRetailBtn
            clsTemp.nId = x
            clsTemp.szBtnName = _szTblBtnRef(x)
            clsTemp.szBtnText = _szTblBtnName(x)
            clsTemp.bIsSelect = False
            _clsTblButton.Add(clsTemp)
        Next x
        RefreshListTableButtonName()
    End Sub
    Private Function GetTableButtonString() As String
        Dim szValue As String
        Dim i As Integer

        szValue = ""
        For i = 0 To _clsTblButton.Count - 1
            If _clsTblButton(i).bIsSelect = True Then
                If szValue <> "" Then szValue = szValue & "|"
                szValue = szValue & _clsTblButton(i).szBtnName
            End If
        Next i
        GetTableButtonString = szValue
    End Function
    Private Sub DisplayTableButtonName(ByVal szValue As String)
        Dim szStr() As String
        Dim i, j As Integer

        ' An empty stored string means the default: TableNo and OrderTime are shown.
        If szValue = "" Then
            For j = 0 To _clsTblButton.Count - 1
                If _clsTblButton(j).szBtnName = "TableNo" OrElse _
                    _clsTblButton(j).szBtnName = "OrderTime" Then
                    _clsTblButton(j).bIsSelect = True
                End If
            Next j
            RefreshListTableButtonName()
            Exit Sub
        End If
        szStr = szValue.Split("|"c)
        Try
            ' A non-empty string first clears every flag, so only the listed keys end up shown.
            For j = 0 To _clsTblButton.Count - 1
                _clsTblButton(j).bIsSelect = False
            Next j
            For i = 0 To szStr.Length - 1
                For j = 0 To _clsTblButton.Count - 1
                    If szStr(i) = _clsTblButton(j).szBtnName Then
                        _clsTblButton(j).bIsSelect = True
                        Exit For
                    End If
                Next j
            Next i
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        RefreshListTableButtonName()
    End Sub
    Private Sub RefreshListTableButtonName()
        Dim i As Integer

        lstTblShow.Items.Clear()
        lstTblHide.Items.Clear()
        For i = 0 To _clsTblButton.Count - 1
            If _clsTblButton(i).bIsSelect = True Then
                lstTblShow.Items.Add(_clsTblButton(i).szBtnText)
            Else
                lstTblHide.Items.Add(_clsTblButton(i).szBtnText)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Has no Handles clause. The sender decides whether to show or hide an item, and items are
    ''' matched by display text.
    ''' </summary>
    Private Sub btTblDispAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i, j, k As Integer

        If sender.Equals(btTblDispAdd) Then
            If lstTblHide.SelectedItem Is Nothing Then Exit Sub

            'Assume always display Table No
            k = 0
            For i = 0 To _clsTblButton.Count - 1
                If _clsTblButton(i).bIsSelect = True Then k += 1
            Next i
            ' Counts the items already shown. For example, with Table No, Order Time and one other
            ' shown, k is 3 and a fourth is refused.
            If k = 3 Then
                MsgBox("Up to 3 info can be displayed", vbExclamation)
                Exit Sub
            End If

            For i = 0 To _clsTblButton.Count - 1
                If lstTblHide.SelectedItem = _clsTblButton(i).szBtnText Then
                    _clsTblButton(i).bIsSelect = True
                    Exit For
                End If
            Next i
        Else
            If lstTblShow.SelectedItem Is Nothing Then Exit Sub

            ' The protected item is found by its label "Table No", not by its key.
            If lstTblShow.SelectedItem = "Table No" Then
                MsgBox("Table No info cannot be delete.", vbExclamation)
                Exit Sub
            End If
            For i = 0 To _clsTblButton.Count - 1
                If lstTblShow.SelectedItem = _clsTblButton(i).szBtnText Then
                    _clsTblButton(i).bIsSelect = False
                    Exit For
                End If
            Next i
        End If
        RefreshListTableButtonName()
    End Sub

    ''' <summary>
    ''' The dialog closes only after Save succeeds; a failed check leaves the entries open for
    ''' correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes with Cancel without calling Save, so no edits are kept.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
