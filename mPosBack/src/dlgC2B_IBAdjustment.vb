' Dialog for a manual point adjustment: the user picks a customer through dlgCstListSel, a branch
' from TBchInfo rows for gnBchid, and enters a point amount and remarks. OK runs Save, which
' checks these in order and passes them to clsCustPoint_C2B.InsertIBPay as type BOSPosManual. The
' dialog closes with OK only when that call returns True.
Imports System.Windows.Forms
Public Class dlgC2B_IBAdjustment

    ''' <summary>
    ''' Stays 0 until a customer is chosen, so Save rejects the form until then; any id of 1 or less
    ''' is refused.
    ''' </summary>
    Private _nCstid As Integer = 0
    Private _szErrMsg As String = ""

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        If Save() = False Then
            ' Validation failures show their own warning and leave _szErrMsg empty, so this box
            ' appears only for a message set during InsertIBPay.
            If _szErrMsg <> "" Then
                MsgBox(_szErrMsg, MsgBoxStyle.Exclamation, "Error")
            End If

        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstPym_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim sSql As String
        ' Branch 9999 and inactive branches are left out of the list.
        sSql = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " AND bchinfoid<>9999 AND bchinfoActive=1 order by bchinfoid ; "
        mdSQLFillData(sSql, ds, Nothing)

        sluBch.Properties.DataSource = ds.Tables(0)
        sluBch.Properties.ValueMember = "bchinfoid"
        sluBch.Properties.DisplayMember = "bchinfoCode"
        sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        SearchlookupeditAddColumn(sluBchView, "bchinfoCode", "Code", True, False)
        SearchlookupeditAddColumn(sluBchView, "bchinfoName", "Name", True, False)
    End Sub

    Private Function Save() As Boolean
        Dim b As Boolean = False
        Save = False
        _szErrMsg = ""

        ' Checks stop at the first failure and return False.
        If sluBch.EditValue Is Nothing OrElse sluBch.EditValue = 0 Then
            MsgBox("Branch Cannot Empty.", MsgBoxStyle.Exclamation, "Warning")
            Exit Function
        End If

        If _nCstid <= 1 Then
            MsgBox("Invalid Customer", MsgBoxStyle.Exclamation, "Warning")
            Exit Function
        End If

        ' Only zero is rejected, so any nonzero amount, including a negative one, passes.
        If mdVal(txtAdjPoint.Text) = 0 Then
            MsgBox("Adjustment Point Cannot Empty", MsgBoxStyle.Exclamation, "Warning")
            Exit Function
        End If


        b = clsCustPoint_C2B.InsertIBPay(_nCstid, mdVal(txtAdjPoint.Text.Trim), 0, enumIBPayType.BOSPosManual, _szErrMsg, False, txtRemarks.Text.Trim, sluBch.EditValue)

        Return b

    End Function

    Private Sub btSelCust_Click(sender As Object, e As EventArgs) Handles btSelCust.Click
        Dim dlg As New dlgCstListSel
        ' Id and name change only on OK; cancelling keeps the earlier customer.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me._nCstid = dlg._id
            Me.txtCstName.Text = dlg._szCstName
        End If
        dlg.Dispose()
    End Sub
End Class
