' Stand-in for DevExpress.XtraReports (UI and UserDesigner) and DevExpress.XtraPrinting. XtraReports is
' a report renderer, so this is a plain stand-in: a report keeps the layout text the parts store, and
' prints its bound data as text tables. A layout names the tables and fields to print:
'   <XtraReport Title="..."><Table Name="..."><Field Name="..." Caption="..." Format="n2" Total="Sum"/></Table></XtraReport>
' With no layout, or no Table in it, every table and field of the data is printed. A field with Caption=""
' prints its value alone, as a bound label does: a value that carries its own label. The end-user designer
' edits the layout text and hands Save, Save As and closing to the parts' command handlers.
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner

Namespace DevExpress.XtraPrinting

    Public Class PrintDocumentEventArgs
        Inherits EventArgs
        Public ReadOnly Property PrintDocument As PrintDocument

        Public Sub New(document As PrintDocument)
            PrintDocument = document
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraReports.UI

    Public Class XtraReport
        Inherits ComponentModel.Component

        ''' <summary>The stored layout, as the parts saved it.</summary>
        Friend Property LayoutText As String = ""
        Public Property DataSource As Object
        Public Property DataSourceSchema As String
        ''' <summary>
        ''' Never read here, so no margins warning is ever shown, unlike DevExpress, which warns
        ''' when a report's page margins fall outside the printer's printable area.
        ''' </summary>
        Public Property ShowPrintMarginsWarning As Boolean = True

        ''' <summary>
        ''' The loadState argument is ignored and the stream's text is only kept as LayoutText,
        ''' whereas DevExpress builds the report's bands and controls from the layout it reads.
        ''' </summary>
        Public Shared Function FromStream(stream As Stream, loadState As Boolean) As XtraReport
            If stream.CanSeek Then stream.Position = 0
            Using reader As New StreamReader(stream, Encoding.UTF8, True, 4096, True)
                Return New XtraReport With {.LayoutText = reader.ReadToEnd()}
            End Using
        End Function

        ''' <summary>
        ''' Writes the stored text back unchanged, as UTF-8 without a byte order mark, where
        ''' DevExpress serializes the report's current bands and controls.
        ''' </summary>
        Public Sub SaveLayout(stream As Stream)
            Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(LayoutText)
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        Private Function LayoutXml() As XElement
            Try
                Return XElement.Parse(LayoutText)
            Catch ex As Xml.XmlException
                Return New XElement("XtraReport")
            End Try
        End Function

        ''' <summary>A layout listing every table and field of the data source schema.</summary>
        Friend Function DefaultLayout() As String
            Dim doc As New XElement("XtraReport", New XAttribute("Title", ""))
            If Not String.IsNullOrEmpty(DataSourceSchema) Then
                Dim ds As New DataSet
                ds.ReadXmlSchema(New StringReader(DataSourceSchema))
                For Each tbl As DataTable In ds.Tables
                    doc.Add(New XElement("Table", New XAttribute("Name", tbl.TableName),
                                         tbl.Columns.Cast(Of DataColumn).Select(Function(c) New XElement("Field", New XAttribute("Name", c.ColumnName), New XAttribute("Caption", c.ColumnName)))))
                Next
            End If
            Return doc.ToString()
        End Function

        ''' <summary>
        ''' The report as lines of text: the title, then each table of the data. A table of one row
        ''' prints as "Caption: value" lines, a longer one as a text table.
        ''' </summary>
        Friend Function RenderLines() As List(Of String)
            Dim layout As XElement = LayoutXml()
            Dim lines As New List(Of String)
            If CStr(layout.@Title) <> "" Then lines.Add(layout.@Title) : lines.Add("")
            Dim tables As New List(Of DataTable)
            If TypeOf DataSource Is DataSet Then tables.AddRange(CType(DataSource, DataSet).Tables.Cast(Of DataTable))
            If TypeOf DataSource Is DataTable Then tables.Add(CType(DataSource, DataTable))
            If TypeOf DataSource Is DataView Then tables.Add(CType(DataSource, DataView).ToTable())
            Dim listed As List(Of XElement) = layout.Elements("Table").ToList()
            For Each tbl As DataTable In tables
                Dim tx As XElement = listed.FirstOrDefault(Function(t) t.@Name = tbl.TableName)
                If listed.Count > 0 AndAlso tx Is Nothing Then Continue For
                Dim fields As List(Of XElement) = If(tx Is Nothing, New List(Of XElement), tx.Elements("Field").Where(Function(f) tbl.Columns.Contains(f.@Name)).ToList())
                If fields.Count = 0 Then fields = tbl.Columns.Cast(Of DataColumn).Select(Function(c) New XElement("Field", New XAttribute("Name", c.ColumnName))).ToList()
                Dim text = Function(dr As DataRow, f As XElement) As String
                               Dim v As Object = dr(CStr(f.@Name))
                               If IsDBNull(v) Then Return ""
                               If CStr(f.@Format) <> "" AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(f.@Format, Nothing)
                               Return v.ToString()
                           End Function
                Dim captions As String() = fields.Select(Function(f) If(f.@Caption, f.@Name)).ToArray()
                If tbl.Rows.Count = 1 Then
                    For i As Integer = 0 To fields.Count - 1
                        lines.Add(If(captions(i) = "", "", captions(i) & ": ") & text(tbl.Rows(0), fields(i)))
                    Next
                Else
                    Dim et As New ExportTable(captions)
                    For Each dr As DataRow In tbl.Rows
                        Dim texts As String() = fields.Select(Function(f) text(dr, f)).ToArray()
                        et.AddRow(texts.Cast(Of Object).ToArray(), texts)
                    Next
                    ' A field with Total="Sum" gets its column's total in a last row.
                    If fields.Any(Function(f) CStr(f.@Total) = "Sum") Then
                        Dim totals As String() = fields.Select(Function(f, i) If(CStr(f.@Total) = "Sum",
                            tbl.Rows.Cast(Of DataRow).Sum(Function(dr) If(IsDBNull(dr(CStr(f.@Name))), 0D, CDec(dr(CStr(f.@Name))))).ToString(If(CStr(f.@Format) <> "", CStr(f.@Format), "n2")),
                            If(i = 0, "Total", ""))).ToArray()
                        et.AddRow(totals.Cast(Of Object).ToArray(), totals)
                    End If
                    lines.AddRange(et.TextLines())
                End If
                lines.Add("")
            Next
            Return lines
        End Function

        ''' <summary>
        ''' Draws lines from nNext on in a monospaced font, 10 points or as large as the widest line
        ''' measured on this page allows, until the page is full, and returns the first line left for
        ''' the next page.
        ''' </summary>
        Private Shared Function DrawPage(g As Graphics, rc As Rectangle, lines As List(Of String), nNext As Integer) As Integer
            Dim szWidest As String = lines.OrderByDescending(Function(l) l.Length).DefaultIfEmpty("").First()
            Dim size As Single = 10
            Using f10 As New Font(FontFamily.GenericMonospace, 10, GraphicsUnit.Point)
                Dim nWidth As Single = g.MeasureString(szWidest, f10).Width
                If nWidth > rc.Width Then size = CSng(Math.Max(4, 10 * rc.Width / nWidth))
            End Using
            Using f As New Font(FontFamily.GenericMonospace, size, GraphicsUnit.Point)
                Dim lineH As Single = f.GetHeight(g)
                Dim y As Single = rc.Top
                While nNext < lines.Count AndAlso y + lineH <= rc.Bottom
                    g.DrawString(lines(nNext), f, Brushes.Black, rc.Left, y)
                    y += lineH
                    nNext += 1
                End While
            End Using
            Return nNext
        End Function

        Friend Function CreateDocument() As PrintDocument
            Dim doc As New PrintDocument With {.DocumentName = "Report"}
            Dim lines As List(Of String) = Nothing
            Dim nNext As Integer
            AddHandler doc.BeginPrint, Sub()
                                           lines = RenderLines()
                                           nNext = 0
                                       End Sub
            AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                          ' Mono draws a printed page's units as 1/72 inch, where Windows draws them as 1/100 inch.
                                          If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not doc.PrintController.IsPreview Then e.Graphics.ScaleTransform(0.72F, 0.72F)
                                          nNext = DrawPage(e.Graphics, e.MarginBounds, lines, nNext)
                                          e.HasMorePages = nNext < lines.Count
                                      End Sub
            Return doc
        End Function

        ''' <summary>A window with the report's A4 pages, drawn as they print, and a Print button.</summary>
        Private Function PreviewForm() As Form
            Dim frm As New Form With {.Text = "Preview", .Size = New Size(900, 750), .StartPosition = FormStartPosition.CenterScreen}
            Dim pages As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .BackColor = Color.Gray}
            Dim bar As New ToolStrip
            bar.Items.Add("Print", Nothing, Sub() Print())
            Dim lines As List(Of String) = RenderLines()
            Dim nNext As Integer = 0
            Do
                Dim bmp As New Bitmap(794, 1123)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    nNext = DrawPage(g, New Rectangle(75, 75, 644, 973), lines, nNext)
                End Using
                pages.Controls.Add(New PictureBox With {.Image = bmp, .Size = bmp.Size, .Margin = New Padding(20)})
            Loop While nNext < lines.Count
            frm.Controls.Add(pages)
            frm.Controls.Add(bar)
            Return frm
        End Function

        Public Sub ShowPreview()
            PreviewForm().Show()
        End Sub

        Public Sub ShowPreviewDialog()
            Using frm As Form = PreviewForm()
                frm.ShowDialog()
            End Using
        End Sub

        Public Sub Print()
            CreateDocument().Print()
        End Sub

        Public Sub Print(printerName As String)
            Dim doc As PrintDocument = CreateDocument()
            doc.PrinterSettings.PrinterName = printerName
            doc.Print()
        End Sub

        Public Sub ExportToPdf(path As String)
            PdfText.Write(path, RenderLines())
        End Sub
    End Class

    Public Module XtraReportExtensions
        <Extension>
        Public Sub ShowPreview(report As XtraReport)
            report.ShowPreview()
        End Sub
    End Module

    Public Class ReportPrintTool
        Private ReadOnly _Report As XtraReport

        Public Sub New(report As XtraReport)
            _Report = report
        End Sub

        Public Sub Print()
            _Report.Print()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraReports.UserDesigner

    Public Enum ReportCommand
        OpenFile
        NewReport
        AddNewDataSource
        SaveFile
        SaveFileAs
        Closing
    End Enum

    Public Enum CommandVisibility
        None
    End Enum

    Public Enum ReportState
        Opened
        Changed
        Saved
    End Enum

    Public Interface ICommandHandler
        Sub HandleCommand(command As ReportCommand, args As Object())
        Function CanHandleCommand(command As ReportCommand, ByRef useNextHandler As Boolean) As Boolean
    End Interface

    Public Class DesignerLoadedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Edits a report's layout text, with the fields of its data source schema beside it.</summary>
    Public Class XRDesignPanel
        Inherits Panel
        Private ReadOnly _Editor As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill, .AcceptsReturn = True, .AcceptsTab = True,
                                                     .Font = New Font(FontFamily.GenericMonospace, 9)}
        Private ReadOnly _Fields As New ListBox With {.Dock = DockStyle.Right, .Width = 220}
        Private _Report As XtraReport
        Friend ReadOnly Hidden As New HashSet(Of ReportCommand)

        Public Sub New()
            Controls.Add(_Editor)
            Controls.Add(_Fields)
            AddHandler _Editor.TextChanged, Sub()
                                                If _Report Is Nothing Then Return
                                                _Report.LayoutText = _Editor.Text
                                                ReportState = ReportState.Changed
                                            End Sub
        End Sub

        Public Property ReportState As ReportState

        Public ReadOnly Property Report As XtraReport
            Get
                Return _Report
            End Get
        End Property

        Friend Sub OpenReport(report As XtraReport)
            _Report = report
            If report.LayoutText.Trim() = "" Then report.LayoutText = report.DefaultLayout()
            _Editor.Text = report.LayoutText
            _Fields.Items.Clear()
            If Not String.IsNullOrEmpty(report.DataSourceSchema) Then
                Dim ds As New DataSet
                ds.ReadXmlSchema(New StringReader(report.DataSourceSchema))
                For Each tbl As DataTable In ds.Tables
                    For Each col As DataColumn In tbl.Columns
                        _Fields.Items.Add(tbl.TableName & "." & col.ColumnName)
                    Next
                Next
            End If
            ReportState = ReportState.Opened
        End Sub

        ''' <summary>
        ''' Only hiding is recorded, and CommandVisibility has no other value here, so a hidden
        ''' command cannot be shown again.
        ''' </summary>
        Public Sub SetCommandVisibility(command As ReportCommand, visibility As CommandVisibility)
            If visibility = CommandVisibility.None Then Hidden.Add(command)
        End Sub

        Public Sub CloseReport()
            _Report = Nothing
            _Editor.Clear()
        End Sub
    End Class

    ''' <summary>Opens reports in a design panel and passes commands to the handlers added.</summary>
    Public Class XRDesignMdiController
        Inherits ComponentModel.Component
        Public Event DesignPanelLoaded(sender As Object, e As DesignerLoadedEventArgs)
        Private ReadOnly _Handlers As New List(Of ICommandHandler)
        Friend Panel As New XRDesignPanel With {.Dock = DockStyle.Fill}

        Public ReadOnly Property ActiveDesignPanel As XRDesignPanel
            Get
                Return If(Panel.Report Is Nothing, Nothing, Panel)
            End Get
        End Property

        Public Sub AddCommandHandler(handler As ICommandHandler)
            _Handlers.Add(handler)
        End Sub

        Public Sub OpenReport(report As XtraReport)
            Panel.OpenReport(report)
            RaiseEvent DesignPanelLoaded(Panel, New DesignerLoadedEventArgs)
        End Sub

        ''' <summary>Gives a command to the handlers, last added first, until one keeps it.</summary>
        Friend Sub Execute(command As ReportCommand, args As Object())
            For i As Integer = _Handlers.Count - 1 To 0 Step -1
                Dim bNext As Boolean = True
                If _Handlers(i).CanHandleCommand(command, bNext) Then _Handlers(i).HandleCommand(command, args)
                If Not bNext Then Return
            Next
        End Sub
    End Class

    Public Class XRDesignForm
        Inherits Form
        Private ReadOnly _Controller As New XRDesignMdiController

        Public Sub New()
            Text = "Report Designer"
            Size = New Size(900, 650)
            StartPosition = FormStartPosition.CenterParent
            Dim bar As New ToolStrip
            bar.Items.Add("Save", Nothing, Sub() Command(ReportCommand.SaveFile))
            bar.Items.Add("Save As", Nothing, Sub() Command(ReportCommand.SaveFileAs))
            bar.Items.Add("Preview", Nothing, Sub() ActiveDesignPanel?.Report.ShowPreviewDialog())
            Controls.Add(_Controller.Panel)
            Controls.Add(bar)
        End Sub

        Public ReadOnly Property DesignMdiController As XRDesignMdiController
            Get
                Return _Controller
            End Get
        End Property

        Public ReadOnly Property ActiveDesignPanel As XRDesignPanel
            Get
                Return _Controller.ActiveDesignPanel
            End Get
        End Property

        ''' <summary>
        ''' A hidden command's toolbar button stays on the toolbar and a click on it does nothing,
        ''' where DevExpress removes a command set to None from the designer's interface.
        ''' </summary>
        Private Sub Command(command As ReportCommand)
            If ActiveDesignPanel Is Nothing OrElse ActiveDesignPanel.Hidden.Contains(command) Then Return
            _Controller.Execute(command, New Object() {})
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If ActiveDesignPanel IsNot Nothing Then _Controller.Execute(ReportCommand.Closing, New Object() {e})
            MyBase.OnFormClosing(e)
        End Sub
    End Class
End Namespace
