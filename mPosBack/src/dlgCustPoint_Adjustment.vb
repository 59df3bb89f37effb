''' <summary>
''' Records a manual point adjustment for one customer. The user picks the customer through
''' dlgCstListSel, which sets _nCstid, then chooses Debit(+) or Credit(-) and enters points and
''' remarks. OK runs Save, which validates the input and inserts one point row, and the dialog
''' closes with OK only when Save returns True.
''' </summary>
Public Class dlgCustPoint_Adjustment
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A False result leaves the dialog open so the user can correct the input.
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstPym_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCustPoint_Adjustment))
        Me.cbPymType.Properties.Items.Add("Debit(+)")
        Me.cbPymType.Properties.Items.Add("Credit(-)")
        Me.cbPymType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' Stays 0 until a customer is selected, and Save rejects any id of 1 or less.
    ''' </summary>
    Dim _nCstid As Int32 = 0

    Private Function Save() As Boolean
        Save = False
        If _nCstid <= 1 Then
            MsgBox(mdTools.mdGetLangString("Global", "InvalidCustomer", ""))
            Exit Function
        End If
        If mdUtil.mdVal(txtAdjPoint.Text) = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "AdjustmentPointCannotEmpty", ""))
            Exit Function
        End If
        Dim stInvNo As String = ""
        Dim nPointType As mdConst.enumCustomerPointType
        ' These literals must match the item texts added in Load, or neither branch sets the type.
        If cbPymType.SelectedItem = "Debit(+)" Then nPointType = mdConst.enumCustomerPointType.SalesAdj
        If cbPymType.SelectedItem = "Credit(-)" Then nPointType = mdConst.enumCustomerPointType.RedeemAdj
        ' The key code chooses which point class stores the row; the C2B call also takes an empty
        ' invoice number and a True flag.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            Dim nPoint As Int32 = mdUtil.mdVal(txtAdjPoint.Text)
            Return clsCustPoint_C2B.InsertCstPoint(_nCstid, nPoint, 0, nPointType, 0, 0, stInvNo, txtRemarks.Text.Trim(), True)
        Else
            Dim nPoint As Int32 = mdUtil.mdVal(txtAdjPoint.Text)
            Return clsCustPoint.InsertCstPoint(_nCstid, nPoint, 0, nPointType, 0, 0, txtRemarks.Text.Trim())
        End If
    End Function


    Private Sub btSelCust_Click(sender As System.Object, e As System.EventArgs) Handles btSelCust.Click
        Dim f As New dlgCstListSel()
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _nCstid = f._id
            txtCstName.Text = f._szCstName
        End If
        f.Dispose()
    End Sub
End Class
