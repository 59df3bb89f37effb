' Lists one customer's deposits that are not yet linked to a transaction, oldest document date
' first, in a read-only grid where one whole row can be selected. On load the form is localized,
' the grid is styled, and then DispDetail queries VDpstHdr for _nCstid and binds the result. OK
' and Cancel only set DialogResult and close; neither reads the grid.
Imports mPos.clsCommon

Public Class dlgDepositSel

    ''' <summary>
    ''' The caller must set this before the form loads, because DispDetail runs only once, from
    ''' Load. It is an Integer, so it goes into the SQL text unquoted.
    ''' </summary>
    Public _nCstid As Integer
    ''' <summary>
    ''' This one table instance is the grid's DataSource; DispDetail empties and refills it.
    ''' </summary>
    Dim _dtList As New DataTable

#Region "Button Click "

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

    Private Sub dlgDepositSel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgDepositSel))
        ' Styling must come before DispDetail, because RowTemplate settings (height 70, 10-point
        ' font) apply only to rows created afterwards, when data is bound.
        InitListStyle(dgLV)
        DispDetail()
    End Sub

    Private Sub InitListStyle(dgLV As DataGridView)
        With dgLV
            .RowsDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]
            .RowHeadersVisible = False
            .RowHeadersWidth = 15
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[True]
            .AllowUserToResizeRows = True
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowUserToOrderColumns = False
            .StandardTab = False
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .ShowCellToolTips = False
            .AllowUserToDeleteRows = False
            .AllowUserToAddRows = False
            .ReadOnly = True
            .RowTemplate.Height = 70
            .RowTemplate.DefaultCellStyle.Font = New Font(Me.Font.Name, 10)
            .ColumnHeadersVisible = False
        End With
    End Sub

    Private Sub DispDetail()
        Dim sqlCmd As String
        Dim sSearch As String = ""
        Dim dtTemp As New DataTable

        ' The Finally block always turns the wait state off, even when the query throws.
        mdUtil.mdWait(True)

        Try
            sqlCmd = "select * from VDpstHdr where cstid=" & _
                      _nCstid & " and (trnhdrid is null or trnhdrid=0)" & _
                      "  Order by dpsthdrDocDate"
            ' Clearing first stops a repeat call from appending duplicate rows to earlier results.
            _dtList.Clear()
            mdSqlComm.mdSQLFillData(sqlCmd, _dtList, Nothing)
            dgLV.DataSource = _dtList

        Catch ex As Exception
            ' On failure the error is only logged; the dialog still opens, showing whatever rows
            ' the table held.
            LogException("DispDetail - clsCommon.SQLStoreTransList(dtFrom, dtTo, cbView.SelectedIndex, cbKtn.SelectedValue)", ex)
        Finally
            mdUtil.mdWait(False)
        End Try
    End Sub
End Class
