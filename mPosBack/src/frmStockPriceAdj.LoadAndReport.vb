' Closing the form releases `_gcClass`, and loading it localizes, relabels and hides controls
' before setting default selections. The labels depend on a key code and the startup type, and the
' controls hidden depend on module flags, branch id and the key code. Both report buttons pass
' `_dtList` to `clsRptDesigner` as a data set named "ItemTransactionList" under the stock-balance
' report type. One button opens the designer and the other shows a print preview, and both refuse
' a list with no columns.
Imports DevExpress.XtraReports.UI

Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

    Private Sub frmStockPriceAdj_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the field after disposing means a later close event skips the dispose instead
        ' of repeating it.
        If _gcClass IsNot Nothing Then
            _gcClass.Dispose()
            _gcClass = Nothing
        End If
    End Sub

    Private Sub frmStockPriceAdj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmStockPriceAdj))

        sluCat.Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith

        ' On this key code or the eyewear startup, the category, type and group captions read
        ' Brand, Color and Type.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lbCat.Text = "Brand"
            lbType.Text = "Color"
            lbGroup.Text = "Type"
        End If

        ' This is a bitwise flag test, so without MultiPricing all four sell-price adjustment rows
        ' are hidden.
        If (gModuleType And enumModuleType.MultiPricing) <> 0 Then
            DisplayPricingGroupName()
        Else
            lbSellPrice1.Visible = False
            lbSellPrice2.Visible = False
            lbSellPrice3.Visible = False
            lbSellPrice4.Visible = False

            cbSignPrice1.Visible = False
            cbSignPrice2.Visible = False
            cbSignPrice3.Visible = False
            cbSignPrice4.Visible = False

            txtValPrice1.Visible = False
            txtValPrice2.Visible = False
            txtValPrice3.Visible = False
            txtValPrice4.Visible = False

            cbTypePrice1.Visible = False
            cbTypePrice2.Visible = False
            cbTypePrice3.Visible = False
            cbTypePrice4.Visible = False
        End If

        ' The group-edit option stays visible only when `gnBchid` equals 9999.
        If gnBchid <> 9999 Then
            lbGrpEdit.Visible = False
            cbGrpEdit.Visible = False
        End If

        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            lbMinPrice.Visible = False
            cbSignMinPrice.Visible = False
            txtValMinPrice.Visible = False
            cbTypeMinPrice.Visible = False
        End If

        InitList()
        InitVal()

        cbKtn.SelectedIndex = 0
        ' The handler is called directly with Nothing arguments so its logic runs even if setting
        ' the index raised no event.
        cbKtn_SelectedIndexChanged(Nothing, Nothing)
        cbGrpEdit.SelectedIndex = 0
        cbStockType.SelectedIndex = 0

        ckDate_CheckedChanged(Nothing, Nothing)

    End Sub

    Private Sub btReportDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportDesign.Click
        Dim rpt As clsRptDesigner

        ' A table with columns but zero rows passes this check.
        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemTodesign", "No Item to design"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        rpt = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockBalance, 0)

        ' When `SelectReportid` returns False, nothing is designed.
        If Not rpt.SelectReportid(dlgRptSelect.enumAction.Design) Then Exit Sub

        rpt.Run(clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", True, ""))

    End Sub

    Private Sub btReportPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReportPrint.Click
        Dim rpt As clsRptDesigner
        Dim xRpt As DevExpress.XtraReports.UI.XtraReport

        If _dtList.Columns.Count = 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "NoItemToPrint", "No Item to Print"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If


        rpt = New clsRptDesigner(Me, clsXmlSto.enumXmlStoType.TypeRptStockBalance, 0)

        If Not rpt.SelectReportid(dlgRptSelect.enumAction.Print) Then Exit Sub

        xRpt = rpt.LoadRpt()

        ' The print path loads the saved layout and binds the same data set shape the designer
        ' uses.
        xRpt.DataSource = clsRptDesigner.CreateDataSet(_dtList, "ItemTransactionList", True, "")

        xRpt.ShowPreview()

    End Sub

End Class
