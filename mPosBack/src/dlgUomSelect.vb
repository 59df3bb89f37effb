''' <summary>
''' Shows the units an item can be handled in at the current branch: its base unit plus each active
''' alternate unit, with that unit's conversion rate and prices. The caller sets _stoitmid before
''' showing the dialog. On load the grid gets its single visible column and read-only style, and
''' LoadData fills _dtList. OK hands back the selected grid row in _drRet with DialogResult OK.
''' </summary>
Public Class dlgUomSelect
    Public _stoitmid As Integer
    Public _drRet As DataRow
    Dim _dtList As New DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' OK does nothing unless exactly one row is selected, so _drRet is only set for a single,
        ' definite choice.
        If gvList.SelectedRowsCount <> 1 Then Exit Sub

        _drRet = gvList.GetDataRow(gvList.GetSelectedRows()(0))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptSelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call mdChgCulture(Me, GetType(dlgUomSelect))

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        col = gvList.Columns.AddField("unitName")
        col.FieldName = "unitName" : col.Caption = "Unit" : col.Visible = True

        Call InitListStyleReadonly()
        Call LoadData()
    End Sub

    Private Sub InitListStyleReadonly()
        gvList.OptionsView.ShowGroupPanel = False
        gvList.OptionsView.ShowGroupExpandCollapseButtons = False
        gvList.OptionsView.ShowIndicator = False
        gvList.OptionsBehavior.Editable = False
    End Sub

    Private Sub LoadData()
        Dim szSQL As String = ""
        ' The base unit comes from the item itself and gets id 0 and rate 1, which lets the caller
        ' tell it apart from alternate units with their real ids and rates. The item id and branch
        ' id are concatenated straight into the SQL text.
        szSQL = szSQL & " Select CAST(0 as Int) as stoitmuomid, unitName, CAST(1 as float) as 'stoitmuomRate',stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmAcc where stoitmActive=1 and stoitmid=" & _stoitmid & " and bchid=" & gnBchid & " " & vbCrLf
        ' UNION, unlike UNION ALL, also drops identical rows.
        szSQL = szSQL & " UNION " & vbCrLf
        szSQL = szSQL & " Select stoitmuomid, unitName, stoitmuomRate,stoitmMvAvg,stoitmCostPrice,stoitmPrice,stoitmPrice1,stoitmPrice2,stoitmPrice3,stoitmPrice4, stoitmBarCode from VStoItmUom where stoitmuomActive=1 and stoitmid=" & _stoitmid & " and bchid=" & gnBchid & ";  " & vbCrLf

        mdSQLFillData(szSQL, _dtList, Nothing)

        ' The table is bound to the grid only on the first call; later calls refill the same
        ' _dtList the grid already shows.
        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
    End Sub
End Class
