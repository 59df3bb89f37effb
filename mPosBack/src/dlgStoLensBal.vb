' Builds a stock lens balance report for one base item code and a range of SPH values. On load it
' fills an item picker with base codes, and fills a branch picker only when gnBchid is 9999. It
' also defines the columns of the shared _dtList table. Printing first runs GenLensBal, which
' refills _dtList with each matching item's summed transaction quantity, keeps only rows inside
' the SPH range and splits their codes into X and Y parts. The print handler then passes _dtList
' to the report, opening the report designer first when the registry asks for it.
Imports DevExpress.XtraReports.UI
Public Class dlgStoLensBal

    ''' <summary>
    ''' Filled and filtered by GenLensBal and read by the print handler; its columns are added once
    ''' by InitListItem during Load.
    ''' </summary>
    Dim _dtList As New DataTable
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoLensBal_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim strSQL As String

        ' Only when gnBchid is 9999 can the user pick a branch; otherwise the picker and its label
        ' are hidden and the current branch is used.
        If gnBchid = 9999 Then
            'bchid
            strSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where " & _
                     " bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            mdSQLFillData(strSQL, ds, Nothing)
            sluBch.Properties.DataSource = ds.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdGetLangString("Global", "Code", ""), True, False)
            SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdGetLangString("Global", "Name", ""), True, False)
            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            sluBch.EditValue = gnBchid
        Else
            lbBch.Visible = False
            sluBch.Visible = False
        End If

        InitListItem()

        ' The LIKE pattern matches codes ending in a dash, four characters, a dash and three
        ' characters, nine characters in all, which SUBSTRING strips; "ABC-0125-050" becomes
        ' "ABC", and distinct merges its variants into one entry.
        strSQL = " Select distinct SUBSTRING(stoitmCode,1,(LEN(stoitmCode)-9)) as stoitmCode, SUBSTRING(stoitmName,1,(LEN(stoitmName)-9)) as stoitmName, stoitmCatName " & _
                 " from VStoItmAcc " & _
                 " where bchid=" & gnBchid & " and stoitmActive=1 and stoitmCode LIKE '%-____-___'; "
        Dim dt As New DataTable
        mdSQLFillData(strSQL, dt, Nothing)
        sluStoitm.Properties.DataSource = dt
        sluStoitm.Properties.ValueMember = "stoitmCode"
        sluStoitm.Properties.DisplayMember = "stoitmName"
        SearchlookupeditAddColumn(sluStoitmView, "stoitmCode", mdGetLangString("Global", "ItemCode", ""), True, False)
        SearchlookupeditAddColumn(sluStoitmView, "stoitmName", mdGetLangString("Global", "ItemName", ""), True, False)
        SearchlookupeditAddColumn(sluStoitmView, "stoitmCatName", mdGetLangString("Global", "Brand", ""), True, False)

    End Sub

    ''' <summary>
    ''' Adding a column name twice throws, so this must run only once; stoitmCodeX and stoitmCodeY
    ''' are not returned by the query and are set later by GenLensBal.
    ''' </summary>
    Private Sub InitListItem()
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCodeX", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCodeY", Type.GetType("System.String"))
        _dtList.Columns.Add("BL", Type.GetType("System.Int32"))
        _dtList.Columns.Add("bchid", Type.GetType("System.Int32"))

    End Sub

    Private Sub btReportPrint_Click(sender As System.Object, e As System.EventArgs) Handles btReportPrint.Click

        ' False means a validation message, a silent stop or a logged exception, so nothing is
        ' printed.
        If Not GenLensBal() Then Exit Sub
        If _dtList.Rows.Count = 0 Then
            MsgBox(mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim strHead As String = "Stock Lens Balance Report As At " & Format(Today, "dd/MM/yyyy")

        ' When xmlDesign is "1", the designer opens on the same data before the normal print
        ' preview.
        If mdRegGetLocalMachineString("xmlDesign", "0") = "1" Then
            Dim c As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockLensBalance, 0)
            If c.SelectReportid(dlgRptSelect.enumAction.Design) Then
                c.Run(clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", True, strHead))
            End If
        End If

        Dim repRpt As New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockLensBalance, 0)
        If Not repRpt.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        Dim rpt As XtraReport = repRpt.LoadRpt
        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", True, strHead)
        rpt.ShowPreview()

    End Sub

    Private Function GenLensBal() As Boolean
        Dim ret As Boolean = False

        If sluStoitm.EditValue Is Nothing Then
            MsgBox("Item Cannot Empty", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If txtSPHPFrom.Text.Trim = "" Then MsgBox("SPH From Cannot Empty", MsgBoxStyle.Exclamation) : Exit Function
        If txtSPHPTo.Text.Trim = "" Then MsgBox("SPH To Cannot Empty", MsgBoxStyle.Exclamation) : Exit Function
        ' A required but empty branch choice ends the function with False and no message.
        If gnBchid = 9999 AndAlso sluBch.EditValue Is Nothing Then Exit Function

        mdWait(True)

        Dim iBchid As Integer
        If gnBchid = 9999 Then
            iBchid = sluBch.EditValue
        Else
            iBchid = gnBchid
        End If

        Dim iPwdFr As Integer = mdVal(txtSPHPFrom.Text)
        Dim iPwdTo As Integer = mdVal(txtSPHPTo.Text)

        Dim dt As New DataTable
        ' The subquery sums StoTransQty per branch and item, and ISNULL turns an item with no
        ' transactions into 0; the format call below doubles single quotes in the chosen code.
        Dim strSQL As String = "" & _
                vbLf & vbLf & _
                " Select a.stoitmCode, a.stoitmName, a.bchid, ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=a.bchid and stoitmid=a.stoitmid),0) as BL" & vbLf & _
                " From TStoItmAcc AS a Where a.bchid={0} AND a.stoitmCode LIKE '{1}-____-___'" & vbLf & _
                vbLf & vbLf & _
                "     "

        strSQL = String.Format(strSQL, iBchid, CStr(sluStoitm.EditValue).Replace("'", "''"))
        ' Clears rows left from an earlier run before refilling.
        _dtList.Clear()
        mdSQLFillData(strSQL, _dtList, Nothing)

        Dim b() As String

        Try
            For r As Integer = 0 To _dtList.Rows.Count - 1
                Dim stoitmCode As String = _dtList(r).Item("stoitmCode")
                b = stoitmCode.Split("-")
                ' A code with fewer than two dashes makes the whole generation return False.
                If b.Length < 3 Then Exit Function

                ' The second-to-last segment is tested inclusively; with From 100 and To 300,
                ' "ABC-0125-050" gives 125 and is kept, with X "0125" and Y "050".
                If iPwdFr <= mdVal(b(b.Length - 2)) And iPwdTo >= mdVal(b(b.Length - 2)) Then
                    _dtList(r).Item("stoitmCodeX") = b(b.Length - 2)
                    _dtList(r).Item("stoitmCodeY") = b(b.Length - 1)
                Else
                    ' Delete marks the row, and AcceptChanges after the loop removes marked rows
                    ' before the report reads the table.
                    _dtList(r).Delete()
                End If

            Next

        Catch ex As Exception
            ' Logs the exception, clears the wait state and returns False.
            mdLogException(ex, False, False, "StoLensBal ")
            mdWait(False)
            Return ret
        End Try

        _dtList.AcceptChanges()

        ret = True

        mdWait(False)
        Return ret

    End Function


End Class
