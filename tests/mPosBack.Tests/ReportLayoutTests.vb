' Checks the report layout buttons of the Sales Report With Detail against a test database built
' once and shared by every test in the class. Each test opens the report, searches, and clicks
' Design, Print or Manage through Click, which uses MessagesOf to pass each modal window to a
' handler. It then checks the TXmlSto rows through Stored, or counts the preview pages through
' PreviewPages. Layouts are written to the database directly with clsXmlSto.Save, and TXmlSto is
' emptied before every test.
Imports Xunit
Imports mPosBack

' Report layouts (Design, Print and Manage beside every report grid), here from the Sales Report With
' Detail: the designer (clsRptDesigner) saves a layout to TXmlSto (clsXmlSto), Print previews the data
' through the stored layout, and Manage (dlgRptSelect) renames or deletes the stored layouts.
Public Class ReportLayoutTests

    Private Const DBName As String = "mPosBackReportLayoutTest"
    Private Const Layout As String = "<XtraReport Title=""Takings""><Table Name=""TransactionList""><Field Name=""trnhdrRcpStr"" Caption=""Receipt"" /></Table></XtraReport>"
    Private Shared _bMade As Boolean

    ''' <summary>
    ''' xUnit makes a new instance for each test, so the shared flag makes sure the database and its
    ''' single tea sale are built only once.
    ''' </summary>
    Public Sub New()
        If Not _bMade Then
            UseNewDatabase(DBName)
            AddStoItem(1, "TEA", "Tea", 3D, 1D)
            AddSale(1, 1, Today.AddHours(10), 1, 1, 2D, 3D, 1D, "SR", 0D, 0D, 1)
            _bMade = True
        End If
        ' Set on every test, since other test classes point gszDBName at their own databases.
        mdConst.gszDBName = DBName
        ' Each test starts with no stored layouts, so the Single and exact-list assertions see
        ' only the rows that test saved.
        ExecSQL(" DELETE FROM TXmlSto ")
    End Sub

    ' Opens the report, searches, clicks the button; each window it opens goes to onForm.
    Private Shared Function Click(ByVal getButton As Func(Of frmSalesReport, Button), ByVal onForm As Action(Of Form)) As List(Of String)
        ' Search runs before the button click so the grid holds the sale before a layout is
        ' designed or printed.
        Dim frm As New frmSalesReport With {._nViewType = frmSalesReport.enumViewType.Sales}
        Return MessagesOf(Sub()
                              frm.Show()
                              frm.btSch.PerformClick()
                              getButton(frm).PerformClick()
                              frm.Close()
                          End Sub, onForm)
    End Function

    Private Shared Function Stored() As DataTable
        Dim dt As New DataTable
        mdSqlComm.mdSQLFillData(" SELECT xmlstoName, xmlstoType, xmlstoData FROM TXmlSto ", dt, Nothing)
        Return dt
    End Function

    <Fact>
    Public Sub DesignerSavesTheLayoutUnderItsName()
        Assert.Empty(Click(Function(f) f.btReportDesign,
                           Sub(f)
                               ' Save in the designer opens this name dialog modally, and the
                               ' timer passes it to this same handler, so the handler sorts out
                               ' which window it was given.
                               If TypeOf f Is dlgRptSaveAsName Then
                                   CType(f, dlgRptSaveAsName).txtName.Text = "Takings"
                                   CType(f, dlgRptSaveAsName).OK_Button.PerformClick()
                                   Return
                               End If
                               ' The layout text is put into the design panel's text box and then
                               ' saved with the toolbar's Save item.
                               Dim panel As Control = f.Controls.OfType(Of DevExpress.XtraReports.UserDesigner.XRDesignPanel).Single()
                               panel.Controls.OfType(Of TextBox).Single().Text = Layout
                               f.Controls.OfType(Of ToolStrip).Single().Items.Cast(Of ToolStripItem).First(Function(i) i.Text = "Save").PerformClick()
                               f.Close()
                           End Sub))
        Dim r As DataRow = Assert.Single(Stored().Rows.Cast(Of DataRow))
        Assert.Equal("Takings", r("xmlstoName"))
        Assert.Equal(clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, CType(r("xmlstoType"), clsXmlSto.enumXmlStoType))
        ' The stored data goes through HttpTrimStr before the field name is looked for in it.
        Assert.Contains("trnhdrRcpStr", clsXmlSto.HttpTrimStr(CStr(r("xmlstoData")), False).ToString())
    End Sub

    <Fact>
    Public Sub PrintPreviewsTheDataThroughTheStoredLayout()
        Assert.IsType(Of Integer)(clsXmlSto.Save("Takings", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, Layout))
        ' With no handler, any modal window is closed, but the preview stays open for PreviewPages
        ' to count.
        Assert.Empty(Click(Function(f) f.btReportPrint, Nothing))
        ' The single sale fits on one page.
        Assert.Equal(1, PreviewPages())
    End Sub

    <Fact>
    Public Sub ManageRenamesAndDeletesStoredLayouts()
        clsXmlSto.Save("Takings", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, Layout)
        clsXmlSto.Save("Old", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptTrnHdrList, Layout)
        Assert.Empty(Click(Function(f) f.btReportManage,
                           Sub(f)
                               ' Manage opens dlgRptSelect, whose dataset rows are edited in
                               ' place, and OK saves the changes.
                               Dim dlg As dlgRptSelect = f
                               dlg._dsXmlSto.TXmlSto.Single(Function(r) r.xmlstoName = "Takings").xmlstoName = "Daily takings"
                               dlg._dsXmlSto.TXmlSto.Single(Function(r) r.xmlstoName = "Old").Delete()
                               dlg.OK_Button.PerformClick()
                           End Sub))
        ' The rename and the delete both reach TXmlSto, so only the renamed row is left.
        Assert.Equal({"Daily takings"}, Stored().AsEnumerable().Select(Function(r) CStr(r("xmlstoName"))))
    End Sub

    <Fact>
    Public Sub TablePrintBindsTheLayoutOfTheTableDesign()
        ' The table overloads wrap the table as ItemTransactionList, the name a layout designed through them binds to.
        clsXmlSto.Save("Items", True, 0, 1, clsXmlSto.enumXmlStoType.TypeRptTrnDtlList, "<XtraReport Title=""Items""><Table Name=""ItemTransactionList""><Field Name=""Code"" /></Table></XtraReport>")
        Dim dt As New DataTable
        dt.Columns.Add("Code")
        ' 150 rows are more than one page can hold, so the preview must page.
        For i As Integer = 1 To 150
            dt.Rows.Add("Item " & i)
        Next
        Using frm As New Form
            Dim rpt As New clsPrintDevRpt
            rpt.DevReportPrint(frm, dt, clsXmlSto.enumXmlStoType.TypeRptTrnDtlList, True, False)
        End Using
        Assert.True(PreviewPages() > 1)
    End Sub

    ''' <summary>The pages of the print preview the report left open, which it closes.</summary>
    Private Function PreviewPages() As Integer
        ' Exactly one preview must be open, which requires every earlier test to have closed its
        ' own.
        Dim frmPreview As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Text = "Preview")
        ' Each page of the preview is one control in its flow panel.
        PreviewPages = frmPreview.Controls.OfType(Of FlowLayoutPanel).Single().Controls.Count
        frmPreview.Close()
    End Function

End Class
