' Builds the item grid and the filter and lookup controls of the stock price adjustment form, and
' wires its buttons to search, price generation, report management and the update save. InitList
' defines the columns of _dtList, the shared table behind gvList, and adds matching grid columns.
' Their captions and visibility depend on the module flags in gModuleType, on gStartUpType and on
' the key code returned by clsKeyCode.GetKeyCode. InitVal loads kitchens, item groups, item types,
' group-edit names and commission levels for the current branch in one batch query and fills the
' controls from the result. The update button reads the IsUpdate flags in _dtList to choose
' between Save and Save2.
Imports DevExpress.XtraGrid.Views.Base

Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks

Imports Newtonsoft.Json

Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the print document's printer to the first entry of the installed printers collection,
    ''' so output goes to that printer rather than to whatever printer the document was set up with.
    ''' </summary>
    Private Sub printingSystem_StartPrint(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)
        e.PrintDocument.PrinterSettings.PrinterName = System.Drawing.Printing.PrinterSettings.InstalledPrinters(0)
    End Sub


    Private Sub btReportManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportManage.Click
        Dim dsXmlSto As dsXmlSto
        ' LoadData runs before the dialog is built, so the management dialog opens only when
        ' stored entries of the stock balance report type exist; with zero rows in TXmlSto the
        ' click does nothing.
        dsXmlSto = dlgRptSelect.LoadData(clsXmlSto.enumXmlStoType.TypeRptStockBalance)

        If dsXmlSto.Tables("TXmlSto").Rows.Count > 0 Then
            Dim dlg As New dlgRptSelect
            dlg._XmlStoType = clsXmlSto.enumXmlStoType.TypeRptStockBalance
            dlg._dsXmlSto = dsXmlSto
            dlg._Action = dlgRptSelect.enumAction.Manage
            ' Whatever the dialog returns, nothing more runs after it closes; the Cancel check
            ' only makes that path explicit.
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

        End If
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        DispDetail()
    End Sub

    Private Sub btGenNewPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenNewPrice.Click
        CalPriceAdjust()
    End Sub

    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        ' Answering No leaves before any row is counted or saved.
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureToUpdatePrice"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbNo Then Exit Sub
        Dim nCount As Integer
        ' COUNT over the rows whose IsUpdate is true gives the number of items ticked in the grid,
        ' and mdVal turns the object returned by Compute into a number for the comparison below.
        nCount = mdUtil.mdVal(_dtList.Compute("COUNT(stoitmid)", "IsUpdate=1"))
        ' The count picks the save routine: 1000 ticked rows still go through Save, while 1001 go
        ' through Save2. In both branches the completion message appears only when the chosen
        ' routine returns True.
        If nCount > 1000 Then
            If Save2() = True Then
                MsgBox(mdTools.mdGetLangString("Global", "UpdateComplete"), MsgBoxStyle.Information)
            End If
        Else
            If Save() = True Then
                MsgBox(mdTools.mdGetLangString("Global", "UpdateComplete"), MsgBoxStyle.Information)
            End If
        End If

    End Sub

    Public Sub InitList()
        ' A new table replaces any earlier _dtList on every call. The column names added here are
        ' the field names that the grid columns below bind to, so renaming one side means renaming
        ' the other.
        _dtList = New DataTable
        _dtList.Columns.Add("IsUpdate", Type.GetType("System.Boolean"))
        _dtList.Columns.Add("stoitmid", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stocommlvlid", Type.GetType("System.Int32"))

        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmName", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCatName", Type.GetType("System.String"))
        _dtList.Columns.Add("itmgrpName", Type.GetType("System.String"))
        _dtList.Columns.Add("itmtypeName", Type.GetType("System.String"))

        _dtList.Columns.Add("stoitmPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmPrice1", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmPrice2", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmPrice3", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmPrice4", Type.GetType("System.Decimal"))

        _dtList.Columns.Add("stoitmMinPrice", Type.GetType("System.Decimal"))

        _dtList.Columns.Add("stoitmCommission", Type.GetType("System.Decimal"))
        ' Each commission and point amount comes with an integer type field and a matching Str
        ' field; only the Str field gets a visible grid column below, so the grid shows the type
        ' as text.
        _dtList.Columns.Add("stoitmTypeCommissionPercent", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmTypeCommissionPercentStr", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmPointPrice", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmTypePointPricePercent", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmTypePointPricePercentStr", Type.GetType("System.String"))

        _dtList.Columns.Add("stoitmCommission2", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmTypeCommissionPercent2", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmTypeCommissionPercent2Str", Type.GetType("System.String"))


        _dtList.Columns.Add("stoitmCommission3", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmTypeCommissionPercent3", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmTypeCommissionPercent3Str", Type.GetType("System.String"))

        _dtList.Columns.Add("stoitmPmtCommission", Type.GetType("System.Decimal"))
        _dtList.Columns.Add("stoitmTypePmtCommPercent", Type.GetType("System.Int32"))
        _dtList.Columns.Add("stoitmTypePmtCommPercentStr", Type.GetType("System.String"))

        _dtList.Columns.Add("stocommlvlName", Type.GetType("System.String"))

        ' IsUpdate is the only field passed with both trailing flags True; the id fields and
        ' integer type fields are passed with both False, and the descriptive text fields with
        ' True and False.
        clsDevEx.SearchlookupeditAddColumn(gvList, "IsUpdate", mdTools.mdGetLangString(Me.Name, "Update?"), True, True)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmid", "stoitmid", False, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stocommlvlid", "stocommlvlid", False, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmTypeCommissionPercent", "stoitmTypeCommissionPercent", False, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmTypePointPricePercent", "stoitmTypePointPricePercent", False, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmTypePmtCommPercent", "stoitmTypePmtCommPercent", False, False)

        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmCode", mdTools.mdGetLangString(Me.Name, "ItemCode"), True, False)
        clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmName", mdTools.mdGetLangString(Me.Name, "ItemName"), True, False)

        ' The same literal key code is compared in several places in this file, in both InitList
        ' and InitVal, so any change to the expected code has to be made in every comparison.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            clsDevEx.SearchlookupeditAddColumn(gvList, "stocommlvlName", mdTools.mdGetLangString(Me.Name, "CommLevelName"), True, True)
        Else
            clsDevEx.SearchlookupeditAddColumn(gvList, "stocommlvlName", mdTools.mdGetLangString(Me.Name, "CommLevelName"), False, False)
        End If

        ' Under the key code or the eyewear startup type, the category, item type and group fields
        ' keep their field names but are captioned Brand, Color and Type instead of Category,
        ' ItemType and ItemGroup.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmCatName", mdTools.mdGetLangString(Me.Name, "Brand"), True, False)
            clsDevEx.SearchlookupeditAddColumn(gvList, "itmtypeName", mdTools.mdGetLangString(Me.Name, "Color"), True, False)
            clsDevEx.SearchlookupeditAddColumn(gvList, "itmgrpName", mdTools.mdGetLangString(Me.Name, "Type"), True, False)

        Else
            clsDevEx.SearchlookupeditAddColumn(gvList, "stoitmCatName", mdTools.mdGetLangString(Me.Name, "Category"), True, False)
            clsDevEx.SearchlookupeditAddColumn(gvList, "itmtypeName", mdTools.mdGetLangString(Me.Name, "ItemType"), True, False)
            clsDevEx.SearchlookupeditAddColumn(gvList, "itmgrpName", mdTools.mdGetLangString(Me.Name, "ItemGroup"), True, False)

        End If

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' AddField creates a grid column for the field and attaches it to the main view. The money
        ' columns that follow are set up the same way: read-only, with a format that shows 1234.5
        ' as 1,234.50 and -5 as -5.00.
        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPrice")
        col.FieldName = "stoitmPrice"
        ' The caption is copied from the label used for the selling price elsewhere on the form,
        ' so the grid header and that label read the same.
        col.Caption = lbSellPrice.Text
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        col.Visible = True

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPrice1")
        col.FieldName = "stoitmPrice1"
        col.Caption = lbSellPrice1.Text
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        ' And with the MultiPricing flag yields that flag's value when the bit is set and zero
        ' otherwise, and any nonzero value counts as True. Price1 to Price4 are therefore shown
        ' only when multi-pricing is enabled.
        If (gModuleType And enumModuleType.MultiPricing) Then
            col.Visible = True
        Else
            col.Visible = False

        End If

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPrice2")
        col.FieldName = "stoitmPrice2"
        col.Caption = lbSellPrice2.Text
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        If (gModuleType And enumModuleType.MultiPricing) Then
            col.Visible = True
        Else
            col.Visible = False

        End If


        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPrice3")
        col.FieldName = "stoitmPrice3"
        col.Caption = lbSellPrice3.Text
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        If (gModuleType And enumModuleType.MultiPricing) Then
            col.Visible = True
        Else
            col.Visible = False

        End If

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPrice4")
        col.FieldName = "stoitmPrice4"
        col.Caption = lbSellPrice4.Text
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        If (gModuleType And enumModuleType.MultiPricing) Then
            col.Visible = True
        Else
            col.Visible = False

        End If


        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmMinPrice")
        col.FieldName = "stoitmMinPrice"
        col.Caption = mdTools.mdGetLangString(Me.Name, "MinSellingPrice")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        ' The minimum selling price column is created in every case but hidden under the key code.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            col.Visible = False
        Else
            col.Visible = True
        End If

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmCommission")
        col.FieldName = "stoitmCommission"
        col.Caption = mdTools.mdGetLangString(Me.Name, "Commission")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        col.Visible = True

        ' The type columns show text and get no number format, unlike the amount columns around
        ' them.
        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmTypeCommissionPercentStr")
        col.FieldName = "stoitmTypeCommissionPercentStr"
        col.Caption = mdTools.mdGetLangString(Me.Name, "CommType")
        col.OptionsColumn.AllowEdit = False
        col.Visible = True

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPointPrice")
        col.FieldName = "stoitmPointPrice"
        col.Caption = mdTools.mdGetLangString(Me.Name, "LoyaltyPoint")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        col.Visible = True

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmTypePointPricePercentStr")
        col.FieldName = "stoitmTypePointPricePercentStr"
        col.Caption = mdTools.mdGetLangString(Me.Name, "LoyaltyPointType")
        col.OptionsColumn.AllowEdit = False
        col.Visible = True

        ' The second and third commission columns are created only under the key code; otherwise
        ' those fields exist in _dtList but have no grid column at all.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmCommission2")
            col.FieldName = "stoitmCommission2"
            col.Caption = mdTools.mdGetLangString(Me.Name, "Commission2")
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
            col.OptionsColumn.AllowEdit = False
            col.Visible = True

            col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmTypeCommissionPercent2Str")
            col.FieldName = "stoitmTypeCommissionPercent2Str"
            col.Caption = mdTools.mdGetLangString(Me.Name, "CommType2")
            col.OptionsColumn.AllowEdit = False
            col.Visible = True

            col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmCommission3")
            col.FieldName = "stoitmCommission3"
            col.Caption = mdTools.mdGetLangString(Me.Name, "Commission3")
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
            col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
            col.OptionsColumn.AllowEdit = False
            col.Visible = True

            col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmTypeCommissionPercent3Str")
            col.FieldName = "stoitmTypeCommissionPercent3Str"
            col.Caption = mdTools.mdGetLangString(Me.Name, "CommType3")
            col.OptionsColumn.AllowEdit = False
            col.Visible = True
        End If


        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmPmtCommission")
        col.FieldName = "stoitmPmtCommission"
        col.Caption = mdTools.mdGetLangString(Me.Name, "PromoComm")
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        col.DisplayFormat.FormatString = "{0:#,##0.00;-#,##0.00}"
        col.OptionsColumn.AllowEdit = False
        ' The key code is tested before the startup type, so it hides the promotion commission
        ' columns even when the startup type is eyewear; they show only for the eyewear startup
        ' type without that key code.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            col.Visible = False
        ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then
            col.Visible = True
        Else
            col.Visible = False
        End If

        col = CType(gcList.MainView, DevExpress.XtraGrid.Views.Grid.GridView).Columns.AddField("stoitmTypePmtCommPercentStr")
        col.FieldName = "stoitmTypePmtCommPercentStr"
        col.Caption = mdTools.mdGetLangString(Me.Name, "PromoCommType")
        col.OptionsColumn.AllowEdit = False
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            col.Visible = False
        ElseIf gStartUpType = enumStartUpType.POS_Eyewear Then
            col.Visible = True
        Else
            col.Visible = False
        End If

    End Sub


    Private Sub InitVal()
        ' Items are added to the combo without clearing it first.
        cbStockType.Properties.Items.Add("Stock Item")
        cbStockType.Properties.Items.Add("Service")
        ' The Expenses choice appears only when the GSTReturnO3 module flag is set in gModuleType;
        ' the other two stock types are always offered.
        If gModuleType And enumModuleType.GSTReturnO3 Then
            cbStockType.Properties.Items.Add("Expenses")
        End If
        ' Disabling the text editor restricts the combo to its listed choices; the same setting is
        ' applied to the kitchen, group-edit and export combos below.
        cbStockType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        Dim ds As New DataSet
        Dim strSql As String

        ' The batch holds six statements whose results are read by position as ds.Tables(0) to
        ' ds.Tables(5) in the order written, so adding or reordering a statement shifts every
        ' index used below.
        strSql = " select * from TKitchen where bchid=" & gnBchid & " and ktnActive=1 Order by ktnName;" & vbCrLf
        strSql &= " select * from TItmGrp where bchid=" & gnBchid & " order by itmgrpName;" & vbCrLf
        strSql &= " select * from TItmType where bchid=" & gnBchid & " order by itmtypeName;" & vbCrLf
        ' Grouping by the name gives one row per distinct group-edit name for the combo, while the
        ' next statement keeps one row per branch info record with its id returned under the name
        ' bchid.
        strSql &= " Select bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 Group by bchinfoGroupEditName order by bchinfoGroupEditName ; " & vbCrLf
        strSql &= " Select bchinfoid as bchid, bchinfoGroupEditName from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; " & vbCrLf

        ' Only active commission levels of the current branch are loaded, sorted by name, with
        ' their three level values.
        strSql &= " select stocommlvlid, stocommlvlName, stocommlvlLevel1, stocommlvlLevel2, stocommlvlLevel3 from TStoCommLvl where stocommlvlActive=1 AND bchid=" & gnBchid & " order by stocommlvlName;" & vbCrLf

        mdSqlComm.mdSQLFillData(strSql, ds, Nothing)
        Dim r As DataRow
        ' The kitchen combo holds names only, so _htDept maps each kitchen name to its ktnid and
        ' the selected text serves as the lookup key. It is cleared first so a repeated load
        ' starts from an empty map.
        _htDept.Clear()

        cbKtn.Properties.Items.Clear()
        For Each r In ds.Tables(0).Rows
            _htDept.Add(r("ktnName"), r("ktnid"))
            cbKtn.Properties.Items.Add(r("ktnName"))
        Next
        cbKtn.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        cbGrp.Properties.DataSource = ds.Tables(1)
        ' The group lookup's display member follows the same key code and eyewear test that
        ' InitList uses for its Brand, Color and Type captions.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            cbGrp.Properties.DisplayMember = "itmgrpDesp"
        Else
            cbGrp.Properties.DisplayMember = "itmgrpName"
        End If
        ' Whatever text is displayed, the value taken from the group and type lookups is the id
        ' column.
        cbGrp.Properties.ValueMember = "itmgrpid"
        cbGrp.Properties.DropDownRows = 20


        cbType.Properties.DataSource = ds.Tables(2)
        cbType.Properties.DisplayMember = "itmtypeName"
        cbType.Properties.ValueMember = "itmtypeid"
        cbType.Properties.DropDownRows = 20

        Dim rGrpEdit As DataRow
        cbGrpEdit.Properties.Items.Clear()
        For Each rGrpEdit In ds.Tables(3).Rows
            cbGrpEdit.Properties.Items.Add(rGrpEdit("bchinfoGroupEditName"))
        Next
        cbGrpEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' Merge adds the loaded rows into the tables _dtGrpEdit and _dtCommLvl already hold
        ' instead of replacing them.
        _dtGrpEdit.Merge(ds.Tables(4))
        _dtCommLvl.Merge(ds.Tables(5))

        cbExport.Properties.Items.Add("CSV")
        cbExport.Properties.Items.Add("PDF")
        cbExport.Properties.Items.Add("Text")
        cbExport.Properties.Items.Add("XLS")
        cbExport.Properties.Items.Add("XLSX")
        cbExport.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor

        ' The flag is set only after every control above has been filled, so it stays unset if any
        ' earlier step throws.
        _bInit = True
    End Sub

End Class
