''' <summary>
''' The settings frmPostAutoCount reads before an export: the sales order prefix (TCommon 82), the
''' official receipt prefix (TCommon 83), each used only while its comInt64 is above 0, and whether
''' cashier batches are dated by opening or closing (TCommon 175).
''' </summary>
Public Class dlgPostAccSetting

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPostAccSetting_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgPostAccSetting))
        ' Index = enumPostAccCashierDateType.
        cbCashierDate.Items.AddRange(New String() {"Opening Date", "Closing Date"})
        ' Opening Date stays selected unless TCommon 175 holds ClosingDate; the item order must
        ' match the enum, since Save stores the selected index as its value.
        cbCashierDate.SelectedIndex = enumPostAccCashierDateType.OpeningDate

        Dim ds As New DataSet
        ' The three result sets become Tables(0), (1) and (2) in query order; a comid with no row
        ' leaves its controls at their defaults.
        mdSqlComm.mdSQLFillData(" SELECT * FROM TCommon WHERE comid=82; SELECT * FROM TCommon WHERE comid=83; SELECT * FROM TCommon WHERE comid=175; ", ds, Nothing)
        If ds.Tables(0).Rows.Count > 0 Then
            ' The prefix is ticked only while comInt64 is above 0; the prefix text is loaded
            ' whether or not it is ticked.
            ckPrefixSO.Checked = mdUtil.mdVal(ds.Tables(0).Rows(0)("comInt64")) > 0
            txtPrefixSO.Text = ds.Tables(0).Rows(0)("comString").ToString.Trim
        End If
        If ds.Tables(1).Rows.Count > 0 Then
            ckPrefixOR.Checked = mdUtil.mdVal(ds.Tables(1).Rows(0)("comInt64")) > 0
            txtPrefixOR.Text = ds.Tables(1).Rows(0)("comString").ToString.Trim
        End If
        ' A missing row or any value other than ClosingDate leaves Opening Date selected.
        If ds.Tables(2).Rows.Count > 0 AndAlso mdUtil.mdVal(ds.Tables(2).Rows(0)("comInt32")) = enumPostAccCashierDateType.ClosingDate Then
            cbCashierDate.SelectedIndex = enumPostAccCashierDateType.ClosingDate
        End If
    End Sub

    Private Function Save() As Boolean
        Try
            ' Only UPDATEs are run, so a comid with no row gets nothing written while Save still
            ' returns True; each tick is stored as 1 or 0, and the combo's index as the date type.
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt64=@p0, comString=@p1 WHERE comid=82; " & _
                                     " UPDATE TCommon SET comInt64=@p2, comString=@p3 WHERE comid=83; " & _
                                     " UPDATE TCommon SET comInt32=@p4 WHERE comid=175; ", _
                                     If(ckPrefixSO.Checked, 1, 0), txtPrefixSO.Text.Trim, If(ckPrefixOR.Checked, 1, 0), txtPrefixOR.Text.Trim, cbCashierDate.SelectedIndex)
            Return True
        Catch ex As Exception
            ' On an error the message is shown and OK leaves the dialog open.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
End Class
