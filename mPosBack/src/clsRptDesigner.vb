' Opens the DevExpress end-user report designer on layouts stored as text in the TXmlSto table,
' and loads those layouts for printing. A caller constructs clsRptDesigner, calls SelectReportid
' to fix which stored layout (_xmlstoid) to use, then calls Run to design or LoadRpt to print;
' both read the id that SelectReportid set. Run attaches the dataset's XML schema so the designer
' lists its fields. When each design panel loads, a SaveCommandHandler is registered to take over
' save, save-as and closing, writing the layout through clsXmlSto.Save and tracking its own copy
' of the id.
Option Explicit On
Imports System.IO
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Public Class clsRptDesigner

    Private mdiController As XRDesignMdiController
    Private _XtraRptType As clsXmlSto.enumXmlStoType
    Private _xmlstoid As Integer = 0
    Private _szName As String
    Private _dsSchema As DataSet
    Private _fParent As Form
    Private Const _nVersion As Integer = 1

    Public Sub New(fParent As Form, XtraRptType As clsXmlSto.enumXmlStoType, xmlstoid As Integer)
        _XtraRptType = XtraRptType
        _xmlstoid = xmlstoid
        _fParent = fParent
    End Sub
    ''' <summary>
    ''' Returns False only when the user cancels the selection dialog. With no stored layouts the id
    ''' becomes 0 (a new blank report) without a dialog. Exactly one layout is used directly when
    ''' printing, but other actions still go through the dialog, and two or more layouts always show
    ''' it.
    ''' </summary>
    Public Function SelectReportid(Action As dlgRptSelect.enumAction) As Boolean
        Dim _dsXmlSto As dsXmlSto = dlgRptSelect.LoadData(_XtraRptType)
        If _dsXmlSto.Tables("TXmlSto").Rows.Count = 0 Then
            _xmlstoid = 0
        ElseIf _dsXmlSto.Tables("TXmlSto").Rows.Count = 1 Then
            If Action = dlgRptSelect.enumAction.Print Then
                _xmlstoid = _dsXmlSto.TXmlSto(0).xmlstoid
            Else
                Dim dlgRptSelect = New dlgRptSelect()
                dlgRptSelect._XmlStoType = _XtraRptType
                dlgRptSelect._dsXmlSto = _dsXmlSto
                dlgRptSelect._Action = Action
                If dlgRptSelect.ShowDialog(_fParent) = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
                _xmlstoid = dlgRptSelect._xmlstoid
            End If
        Else
            Dim dlgRptSelect = New dlgRptSelect()
            dlgRptSelect._XmlStoType = _XtraRptType
            dlgRptSelect._dsXmlSto = _dsXmlSto
            dlgRptSelect._Action = Action
            If dlgRptSelect.ShowDialog(_fParent) = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If
            _xmlstoid = dlgRptSelect._xmlstoid
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the dataset a report binds to. The table is copied because a DataTable owned by one
    ''' DataSet cannot be added to another, and this leaves the caller's table untouched. Table
    ''' names are set by position: with company info, Tables(0) is the TCompany result and Tables(1)
    ''' the copy, so the copy must be added after the query fills.
    ''' </summary>
    Public Shared Function CreateDataSet(dtSchema As DataTable, szName As String, Optional bIncludeCompanyInfo As Boolean = False, Optional szReportName As String = "") As DataSet
        Dim ds As DataSet = New DataSet(szName)

        If bIncludeCompanyInfo Then
            Dim strSQL As String

            strSQL = ""
            ' Single quotes in the user and report names are doubled so they stay inside the SQL
            ' literals. The query adds the server time, the logged-in user and the report name as
            ' extra columns on each TCompany row.
            strSQL += " Select *, GETDATE() as Now, '" & Replace(glUsrName, "'", "''") & "' as UserLogon, '" & Replace(szReportName, "'", "''") & "' as ReportName from TCompany ; " & vbCrLf
            mdSQLFillData(strSQL, ds, Nothing)

            ds.Tables.Add(dtSchema.Copy())
            ds.Tables(0).TableName = "TCompany"
            ds.Tables(1).TableName = szName
        Else
            ds.Tables.Add(dtSchema.Copy())
            ds.Tables(0).TableName = szName

        End If

        Return ds
    End Function
    ''' <summary>
    ''' Any exception is logged and swallowed, so the caller sees Run return normally whether or not
    ''' the designer opened.
    ''' </summary>
    Public Sub Run(dsSchema As DataSet)
        Try
            _dsSchema = dsSchema
            Dim _designForm As XRDesignForm = New XRDesignForm()
            mdiController = _designForm.DesignMdiController
            ' The handler is attached before OpenReport so that the DesignPanelLoaded event raised
            ' for this report's panel reaches it and the save handler gets registered.
            AddHandler mdiController.DesignPanelLoaded, AddressOf mdiController_DesignPanelLoaded
            mdiController.OpenReport(LoadRpt())
            ' OpenFile, NewReport and AddNewDataSource are hidden, along with three commands given
            ' by number, so the designer works only on the report opened here.
            _designForm.ActiveDesignPanel.SetCommandVisibility(ReportCommand.OpenFile, CommandVisibility.None)
            _designForm.ActiveDesignPanel.SetCommandVisibility(CType(115, ReportCommand), CommandVisibility.None)
            _designForm.ActiveDesignPanel.SetCommandVisibility(ReportCommand.NewReport, CommandVisibility.None)
            _designForm.ActiveDesignPanel.SetCommandVisibility(ReportCommand.AddNewDataSource, CommandVisibility.None)
            _designForm.ActiveDesignPanel.SetCommandVisibility(CType(6, ReportCommand), CommandVisibility.None)
            _designForm.ActiveDesignPanel.SetCommandVisibility(CType(18, ReportCommand), CommandVisibility.None)

            _designForm.ShowDialog()

            ' Once the dialog closes, the active panel's report is closed; the check covers the
            ' case where no panel is left active.
            If Not mdiController.ActiveDesignPanel Is Nothing Then
                mdiController.ActiveDesignPanel.CloseReport()
            End If
        Catch ex As Exception
            clsCommon.LogException("clsRptDesigner.Run.Error : ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report for the current _xmlstoid. Above 0, the id must name an existing TXmlSto
    ''' row, whose xmlstoData text passes through clsXmlSto.HttpTrimStr and is loaded as a layout;
    ''' otherwise an empty report is returned. When Run has stored a dataset, its XML schema becomes
    ''' DataSourceSchema so the field list shows its tables and columns.
    ''' </summary>
    Public Function LoadRpt() As XtraReport
        Dim _dsXmlSto As New dsXmlSto
        Dim strSQL As String
        If _xmlstoid > 0 Then
            strSQL = " Select * from TXmlSto where xmlstoid=" & _xmlstoid & "; "
            mdSQLFillData(strSQL, _dsXmlSto, "TXmlSto")
            _xmlstoid = CType(_dsXmlSto.Tables("TXmlSto").Rows(0)("xmlstoid"), Integer)
            Dim strData As String = clsXmlSto.HttpTrimStr(CType(_dsXmlSto.Tables("TXmlSto").Rows(0)("xmlstoData"), String), False).ToString()
            Using writer As StreamWriter = New StreamWriter(New MemoryStream())
                writer.Write(strData)
                ' Flush pushes the buffered text into the memory stream before the report reads
                ' the writer's base stream.
                writer.Flush()

                Dim Rpt = XtraReport.FromStream(writer.BaseStream, True)
                If _dsSchema IsNot Nothing Then Rpt.DataSourceSchema = _dsSchema.GetXmlSchema()
                Return Rpt
            End Using
        Else
            Dim Rpt = New XtraReport()
            If _dsSchema IsNot Nothing Then Rpt.DataSourceSchema = _dsSchema.GetXmlSchema()
            Return Rpt
        End If
    End Function
    Private Sub mdiController_DesignPanelLoaded(ByVal sender As Object, ByVal e As DesignerLoadedEventArgs)
        Dim panel As XRDesignPanel = CType(sender, XRDesignPanel)
        ' The handler receives the id as it is when the panel loads and keeps its own copy from
        ' then on, so a save-as in the designer changes the handler's id but not this class's
        ' _xmlstoid.
        mdiController.AddCommandHandler(New SaveCommandHandler(_fParent, panel, _XtraRptType, _xmlstoid))
    End Sub

    ''' <summary>
    ''' Intercepts the designer's save, save-as and closing commands so that layouts are written to
    ''' TXmlSto through clsXmlSto.Save.
    ''' </summary>
    Public Class SaveCommandHandler
        Implements ICommandHandler
        Private panel As XRDesignPanel
        Private _XtraRptType As clsXmlSto.enumXmlStoType
        Private _xmlstoid As Integer = 0
        Private _fParent As Form

        Public Sub New(fParent As Form, panel As XRDesignPanel, XtraRptType As clsXmlSto.enumXmlStoType, xmlstoid As Integer)
            Me.panel = panel
            _XtraRptType = XtraRptType
            _xmlstoid = xmlstoid
            _fParent = fParent
        End Sub
        Public Sub HandleCommand(command As ReportCommand, args() As Object) Implements ICommandHandler.HandleCommand
            If command = ReportCommand.SaveFile Then
                Dim Name As String = ""
                ' A report not yet stored (id 0) needs a name first. A stored report is
                ' overwritten in place, with an empty name and bSaveNew False.
                If _xmlstoid = 0 Then
                    Dim dlgRptSaveAsName = New dlgRptSaveAsName()
                    If dlgRptSaveAsName.ShowDialog(_fParent) = Windows.Forms.DialogResult.Cancel Then Exit Sub
                    Name = dlgRptSaveAsName.txtName.Text.Trim
                End If
                If Save(Name, False) Then panel.ReportState = ReportState.Saved
            ElseIf command = ReportCommand.SaveFileAs Then
                Dim dlgRptSaveAsName = New dlgRptSaveAsName()
                If dlgRptSaveAsName.ShowDialog(_fParent) = Windows.Forms.DialogResult.Cancel Then Exit Sub
                If Save(dlgRptSaveAsName.txtName.Text, True) Then panel.ReportState = ReportState.Saved
            ElseIf command = ReportCommand.Closing Then
                If panel.ReportState = ReportState.Changed Then
                    Dim doClose As Boolean = True
                    Dim SaveDlgResult As DialogResult = CType(MsgBox(mdGetLangString("clsRptDesigner", "AreYouSureYouWantToSave", "Are you sure you want to save?"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Information), DialogResult)
                    If (SaveDlgResult = DialogResult.Yes) Then
                        If _xmlstoid > 0 Then
                            If Save("", False) Then
                                doClose = False
                                panel.ReportState = ReportState.Saved
                            End If
                        Else
                            Dim dlgRptSaveAsName = New dlgRptSaveAsName()
                            If dlgRptSaveAsName.ShowDialog(_fParent) = Windows.Forms.DialogResult.OK Then
                                If Save(dlgRptSaveAsName.txtName.Text, True) Then
                                    doClose = False
                                    panel.ReportState = ReportState.Saved
                                End If
                            End If
                        End If
                    ElseIf SaveDlgResult = DialogResult.Cancel Then
                    ElseIf SaveDlgResult = DialogResult.No Then
                        doClose = False
                        panel.ReportState = ReportState.Saved
                    End If
                    If doClose Then
                        For i As Integer = 0 To args.Length - 1
                            If TypeOf args(i) Is FormClosingEventArgs Then
                                CType(args(i), System.Windows.Forms.FormClosingEventArgs).Cancel = True
                            End If
                        Next i
                    End If
                End If
            End If
        End Sub

        Public Function CanHandleCommand(command As ReportCommand, ByRef useNextHandler As Boolean) As Boolean Implements ICommandHandler.CanHandleCommand
            ' Claims exactly SaveFile, SaveFileAs and Closing. For every other command
            ' useNextHandler stays True, so the designer's default handlers run.
            useNextHandler = Not (command = ReportCommand.SaveFile OrElse command = ReportCommand.SaveFileAs OrElse command = ReportCommand.Closing)
            Return Not useNextHandler
        End Function

        ''' <summary>
        ''' Serializes the panel's layout to text and stores it. On success clsXmlSto.Save returns
        ''' the Integer id, which replaces _xmlstoid so that later plain saves overwrite that
        ''' record; any other result is shown as a warning and reported as False.
        ''' </summary>
        Private Function Save(szName As String, bSaveNew As Boolean) As Boolean
            Dim objResult As Object
            Dim data As Stream = New MemoryStream()
            panel.Report.SaveLayout(data)
            ' SaveLayout leaves the position at the end of the stream, and rewinding to 0 lets
            ' ReadToEnd read the whole layout instead of nothing.
            data.Position = 0

            Dim strData As String
            Using reader As StreamReader = New StreamReader(data)
                strData = reader.ReadToEnd()
            End Using
            objResult = clsXmlSto.Save(szName, bSaveNew, _xmlstoid, _nVersion, _XtraRptType, strData, False)
            If TypeOf objResult Is Integer Then
                _xmlstoid = CInt(objResult)
            Else
                MsgBox(objResult, MsgBoxStyle.Exclamation)
                Return False
            End If

            Return True
        End Function
    End Class
End Class
