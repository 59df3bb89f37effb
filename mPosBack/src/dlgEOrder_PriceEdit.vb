''' <summary>
''' Lets the user choose a kitchen, then one of its local price lists, then a web item price fetched
''' through clsApiSvc. Each choice refills the DataTable field behind the next combo and enables
''' that combo, so selection runs kitchen, local price, web price in that order. The tables are
''' bound once and afterwards cleared and refilled in place.
''' </summary>
Public Class dlgEOrder_PriceEdit
    Private _dtKtn As DataTable = New DataTable
    Private _dtItm As DataTable = New DataTable
    Private _dtWeb As DataTable = New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The dialog stays open unless Save returns True.
        If (Save() = False) Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgMnPriceEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strSQL As String
        Dim dt = New DataTable()

        strSQL = " SELECT * FROM TKitchen Order by ktnName "
        Call mdSqlComm.mdSQLFillData(strSQL, _dtKtn, Nothing)
        cbKtn.Properties.DataSource = _dtKtn
        cbKtn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        cbKtn.Properties.ValueMember = "ktnid"
        cbKtn.Properties.DisplayMember = "ktnName"
        cbKtn.Properties.NullText = ""

        ' Both dependent combos stay disabled until a kitchen is picked.
        cbLocalPrc.Enabled = False
        cbWebPrc.Enabled = False
    End Sub

    Private Sub cbKtn_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKtn.EditValueChanged
        ' Cleared first so the local price list never shows the previous kitchen's rows, even when
        ' the method exits early below.
        _dtItm.Clear()

        If cbKtn.EditValue Is Nothing OrElse mdVal(cbKtn.EditValue) = 0 Then
            cbLocalPrc.Enabled = False
            Exit Sub
        End If

        cbLocalPrc.Enabled = True

        Dim strSQL As String
        ' For a kitchen value of 3, the query reads "... WHERE ktnid=3 Order by mnPriceName".
        strSQL = " SELECT mnPriceid, mnPriceName FROM TMnPrice WHERE ktnid=" & mdVal(cbKtn.EditValue) & " Order by mnPriceName "
        Call mdSqlComm.mdSQLFillData(strSQL, _dtItm, Nothing)
        ' The combo is bound on the first fill only. Later fills reuse the same _dtItm object, so
        ' the existing binding shows the new rows.
        If cbLocalPrc.Properties.DataSource Is Nothing Then
            cbLocalPrc.Properties.DataSource = _dtItm
            cbLocalPrc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            cbLocalPrc.Properties.ValueMember = "mnPriceid"
            cbLocalPrc.Properties.DisplayMember = "mnPriceName"
            cbLocalPrc.Properties.NullText = ""
        End If
    End Sub
    Private Sub cbLocalPrc_EditValueChanged(sender As Object, e As EventArgs) Handles cbLocalPrc.EditValueChanged
        _dtWeb.Clear()
        If cbLocalPrc.EditValue Is Nothing OrElse mdVal(cbLocalPrc.EditValue) = 0 Then
            cbWebPrc.Enabled = False
            Exit Sub
        End If

        Try
            ' Merge copies the returned rows into the already bound _dtWeb instead of replacing
            ' the object.
            _dtWeb.Merge(clsApiSvc.GetItemPriceList())


            If cbWebPrc.Properties.DataSource Is Nothing Then
                cbWebPrc.Properties.DataSource = _dtWeb
                cbWebPrc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                cbWebPrc.Properties.ValueMember = "mnitmid"
                cbWebPrc.Properties.DisplayMember = "mnitmName"
                cbWebPrc.Properties.NullText = ""
            End If

            cbWebPrc.Enabled = True

        Catch ex As Exception
            ' On failure, the enable step above is skipped, and the error is logged and shown to
            ' the user.
            clsCommon.LogException("dlgEOrder_PriceEdit.GetItemPriceList.Error : ", ex)
            MsgBox("GetItemPriceList.Error : " & ex.Message)
        End Try

    End Sub

    Private Function Save() As Boolean
        Dim blnV As Boolean = False


        Return blnV
    End Function
End Class
