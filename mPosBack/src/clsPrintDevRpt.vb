' Wraps clsRptDesigner for the screens that design, print and manage stored DevExpress reports of
' one storage type. Each design or print call builds a clsRptDesigner for the parent form and lets
' SelectReportid pick a stored layout, returning early if the user cancels. It then either opens
' the designer on a dataset, or loads the layout and binds data for preview or printing. The
' DataTable overloads wrap the table in a dataset named ItemTransactionList, so a layout designed
' from a table binds the same way when printed. Manage only opens the selection dialog.
Imports mPosBack.clsXmlSto
Imports DevExpress.XtraReports.UI
Public Class clsPrintDevRpt
    Public Sub DevReportDesign(fParent As Object, _dtList As DataTable, RptType As clsXmlSto.enumXmlStoType)
        ' A table with no columns gives the designer no fields to bind, so the user is warned and
        ' nothing opens.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdGetLangString(CStr(fParent.Name), "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The id starts at 0. SelectReportid fills in the chosen stored layout, and the id stays 0
        ' when none exists, so a blank report is designed.
        Dim oRpt = New clsRptDesigner(CType(fParent, Form), RptType, 0)

        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If

        oRpt.Run(clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList"))
    End Sub
    Public Sub DevReportDesign(fParent As Object, ds As DataSet, RptType As clsXmlSto.enumXmlStoType)
        Dim oRpt = New clsRptDesigner(CType(fParent, Form), RptType, 0)

        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Design) Then
            Exit Sub
        End If
        oRpt.Run(ds)
    End Sub
    ''' <summary>
    ''' Called without bPreview (clsAxis's daily closing report), the report opens in a preview.
    ''' </summary>
    Public Sub DevReportPrint(fParent As Object, ds As DataSet, RptType As clsXmlSto.enumXmlStoType, Optional bPreview As Boolean = True, Optional bShowDialog As Boolean = False, Optional szPrinterName As String = "")
        Dim oRpt = New clsRptDesigner(CType(fParent, Form), RptType, 0)

        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        ' With no stored layout for this type, LoadRpt returns an empty report, so the data goes
        ' onto a blank page.
        Dim rpt = oRpt.LoadRpt()
        rpt.DataSource = ds

        ' Preview takes precedence: the printer name is used only when bPreview is False. An empty
        ' name sends the job through ReportPrintTool to the default printer.
        If bPreview Then
            If bShowDialog Then
                rpt.ShowPreviewDialog()
            Else
                rpt.ShowPreview()
            End If
        ElseIf szPrinterName <> "" Then
            rpt.Print(szPrinterName)
        Else
            Using printTool1 As New ReportPrintTool(rpt)
                printTool1.Print()
            End Using
            rpt.Dispose()
        End If
    End Sub
    Public Sub DevReportPrint(fParent As Object, _dtList As DataTable, RptType As clsXmlSto.enumXmlStoType, bPreview As Boolean, Optional bShowDialog As Boolean = False)
        Dim oRpt = New clsRptDesigner(CType(fParent, Form), RptType, 0)

        If Not oRpt.SelectReportid(dlgRptSelect.enumAction.Print) Then
            Exit Sub
        End If

        Dim rpt = oRpt.LoadRpt()
        ' Printing wraps the table as "ItemTransactionList", the name the design overload uses.
        rpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList")

        If bPreview Then
            If bShowDialog Then
                rpt.ShowPreviewDialog()
            Else
                rpt.ShowPreview()
            End If
        Else
            Using printTool1 As New ReportPrintTool(rpt)
                printTool1.Print()
            End Using
            rpt.Dispose()
        End If
    End Sub

    Public Sub DevReportManage(fParent As Object, RptType As clsXmlSto.enumXmlStoType)
        Dim ds As dsXmlSto = dlgRptSelect.LoadData(RptType)
        ' With no stored layouts of this type there is nothing to manage, so no dialog opens.
        If ds.Tables("TXmlSto").Rows.Count <= 0 Then
            Exit Sub
        End If

        Dim oDlg = New dlgRptSelect()
        oDlg._XmlStoType = RptType
        oDlg._dsXmlSto = ds
        oDlg._Action = dlgRptSelect.enumAction.Manage
        Dim dlgResult = oDlg.ShowDialog(CType(fParent, IWin32Window))
        oDlg.Dispose()
        If dlgResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

    End Sub
End Class
