''' <summary>
''' Loads the distinct group names into the combo box when the form opens and preselects "ALL"; the
''' OK and Cancel handlers only set DialogResult and close, so the caller reads the chosen value
''' after the dialog returns.
''' </summary>
Public Class dlgGrpEdit


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgGrpEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim VStrSQL As String = ""
        Dim VBlnRet As Boolean
        Dim DTable As DataTable

        ' Grouping by the name returns one row per distinct group name.
        VStrSQL = "SELECT grpeditName FROM TGrpEdit Group by grpeditName"

        DTable = New DataTable
        Using SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            ' If the connection fails, the table gets no columns, so the binding below is skipped.
            If SQLConn.IsConnOK(False) = False Then
                VBlnRet = False
            Else
                Try
                    VBlnRet = SQLConn.FillData(VStrSQL, DTable, Nothing)
                Catch Exp As Exception
                    MsgBox(Exp.Message, vbExclamation)
                End Try
            End If
        End Using
        If DTable.Columns.Contains("grpeditName") Then
            ' The name is both the shown text and the selected value.
            Me.cbxGrpEdit.DataSource = DTable.DefaultView
            Me.cbxGrpEdit.DisplayMember = DTable.Columns("grpeditName").ColumnName
            Me.cbxGrpEdit.ValueMember = DTable.Columns("grpeditName").ColumnName
            Me.cbxGrpEdit.SelectedValue = "ALL"
        End If
    End Sub
End Class
