' Wraps the report designer for design, manage, print, preview and PDF export. Each entry point
' except DevReportManage creates a clsRptDesigner and lets the user pick a stored report of the
' given type through SelectReportid, stopping if nothing is picked. Design calls pass the data to
' the designer, while print and export load the chosen XtraReport and bind the DataSet to it.
' Overloads taking a DataTable wrap it in a DataSet named "ItemTransactionList", so report field
' bindings must use that name.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Windows.Forms

Public Class clsPrintDevRpt
    Public Sub DevReportDesign(ByVal fParent As Object, ByVal _dtList As DataTable, ByVal RptType As clsXmlSto.enumXmlStoType)
        ' A table without columns gives the designer no fields, so the user gets a localized
        ' warning instead.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(fParent.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim cRptDesigner As New clsRptDesigner(fParent, RptType, 0)
        If Not cRptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        Dim dsRpt As DataSet = clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", False)
        cRptDesigner.Run(dsRpt)

    End Sub
    Public Sub DevReportDesign(ByVal fParent As Object, ByVal ds As DataSet, ByVal RptType As clsXmlSto.enumXmlStoType)
        Dim cRptDesigner As New clsRptDesigner(fParent, RptType, 0)
        If Not cRptDesigner.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        cRptDesigner.Run(ds)

    End Sub
    ''' <summary>
    ''' Called without bPreview (002 clsAxis's daily closing report), the report opens in a preview.
    ''' </summary>
    Public Sub DevReportPrint(ByVal fParent As Object, ByVal ds As DataSet, ByVal RptType As clsXmlSto.enumXmlStoType, _
                            Optional ByVal bPreview As Boolean = True, Optional ByVal bShowDialog As Boolean = True, Optional ByVal szPrinterName As String = "")
        Dim cRptDesigner As New clsRptDesigner(fParent, RptType, 0)
        If Not cRptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        Dim _devicesrp As DevExpress.XtraReports.UI.XtraReport = cRptDesigner.LoadRpt()
        _devicesrp.DataSource = ds
        ' Suppresses the margin warning that would otherwise interrupt printing.
        _devicesrp.ShowPrintMarginsWarning = False

        ' With bShowDialog the preview blocks until its window closes, and without it the preview
        ' is modeless. The report is disposed only after direct printing, since an open preview
        ' still uses it.
        If bPreview Then
            If bShowDialog Then
                _devicesrp.ShowPreviewDialog()
            Else
                _devicesrp.ShowPreview()
            End If
        Else
            ' An empty printer name prints to the default printer.
            If szPrinterName = "" Then
                _devicesrp.Print()
            Else
                _devicesrp.Print(szPrinterName)
            End If
            _devicesrp.Dispose()
        End If


    End Sub

    Public Sub DevReportPrint(ByVal fParent As Object, ByVal _dtList As DataTable, ByVal RptType As clsXmlSto.enumXmlStoType, _
                              ByVal bPreview As Boolean, Optional ByVal bShowDialog As Boolean = True)
        Dim cRptDesigner As New clsRptDesigner(fParent, RptType, 0)
        If Not cRptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        Dim _devicesrp As DevExpress.XtraReports.UI.XtraReport = cRptDesigner.LoadRpt()
        _devicesrp.DataSource = clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", False)

        If bPreview Then
            If bShowDialog Then
                _devicesrp.ShowPreviewDialog()
            Else
                _devicesrp.ShowPreview()
            End If
        Else
            ' ReportPrintTool.Print sends the report to the default printer without showing a
            ' print dialog.
            Dim printTool As ReportPrintTool = New ReportPrintTool(_devicesrp)
            printTool.Print()
            _devicesrp.Dispose()

        End If

    End Sub
    Public Sub DevReportManage(ByVal fParent As Object, ByVal RptType As clsXmlSto.enumXmlStoType)
        ' The manage dialog opens only when at least one report of this type is stored.
        Dim _dsXmlSto As dsXmlSto = dlgRptSelect.LoadData(RptType)
        If _dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = RptType
            dlg._dsXmlSto = _dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            Dim dlgResult As DialogResult = dlg.ShowDialog(fParent)
            dlg.Dispose()
            If dlgResult = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
    End Sub

    Public Sub DevReportPrintToPdf(ByVal fParent As Object, ByVal szFileName As String, ByVal ds As DataSet, ByVal RptType As clsXmlSto.enumXmlStoType)

        Dim cRptDesigner As New clsRptDesigner(fParent, RptType, 0)
        If Not cRptDesigner.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        Dim _devicesrp As DevExpress.XtraReports.UI.XtraReport = cRptDesigner.LoadRpt()
        _devicesrp.DataSource = ds
        ' Writes the bound report straight to the file, with no preview or printer involved.
        _devicesrp.ExportToPdf(szFileName)

    End Sub


End Class
