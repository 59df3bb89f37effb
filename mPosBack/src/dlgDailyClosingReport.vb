''' <summary>
''' Collects a date range and, in one mode, a branch, then passes them to clsAxis.PrintDailyReportHQ
''' to print the daily closing report. The Load handler decides which controls show from gnBchid
''' being 9999. The print handler repeats that same test to choose where the branch id comes from,
''' so the two checks must stay in step.
''' </summary>
Public Class dlgDailyClosingReport

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDailyClosingReport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgDailyClosingReport))
        If gnBchid = 9999 Then
            Dim Ds As New DataSet
            ' Inside this block gnBchid is always 9999, so the query lists active TBchInfo rows
            ' whose bchid is 9999; each row shows its code and yields bchinfoid as the selected
            ' value.
            mdSQLFillData(" Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; ", Ds, Nothing)
            sluBch.Properties.DataSource = Ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If
        OK_Button.Visible = False
        dpFrom.Format = DateTimePickerFormat.Custom
        dpFrom.CustomFormat = "dd/MM/yyyy"
        dpTo.Format = DateTimePickerFormat.Custom
        dpTo.CustomFormat = "dd/MM/yyyy"
    End Sub



    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btPrint.Click
        Dim lnBchId As Integer
        If gnBchid = 9999 Then
            ' With no branch chosen, the click returns silently and nothing is printed.
            If sluBch.EditValue Is Nothing Then
                Exit Sub
            End If
            lnBchId = CInt(sluBch.EditValue)
        Else
            lnBchId = gnBchid
        End If

        Dim oOLap As New clsAxis
        ' Both picker values carry a time of day as well as the date; the dd/MM/yyyy format only
        ' hides it.
        oOLap.PrintDailyReportHQ(Me, dpFrom.Value, dpTo.Value, lnBchId)


    End Sub
End Class
