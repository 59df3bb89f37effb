Imports Xunit
Imports torvaBex

' The waiter app's menu of items with two price options, made in the back office
' (mPosBack) on the service's database as a shop does: Department Setup opens the kitchen to the app,
' Catering > Item Price Properties, Menu Categories and Menu Items add the price options, the categories and
' the item.
Public Class MenuPriceTests

    Public Sub New()
        UseNewDatabase("torvaBexMenuPrice")
        ' The back office's screens need the display that UseNewDatabase takes from the service.
        Environment.SetEnvironmentVariable("DISPLAY", gszDisplay)
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Assert.True(Global.mPosBack.mdLogon.DoLogon("1234"))
    End Sub

    ' Shows the dialog or window the job opens and hands it to answer; message boxes are answered OK.
    Private Shared Sub WhenShown(Of T As Form)(ByVal answer As Action(Of T), ByVal job As Action)
        Dim exAnswer As Exception = Nothing
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray()
                                         If f.GetType().Name = "MessageBoxForm" Then
                                             f.DialogResult = DialogResult.OK
                                         ElseIf TypeOf f Is T AndAlso f.Tag Is Nothing Then
                                             f.Tag = "answered"
                                             Try
                                                 answer(CType(f, T))
                                             Catch ex As Exception
                                                 exAnswer = If(exAnswer, ex)
                                             End Try
                                             If f.Visible Then f.Close()
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
        If exAnswer IsNot Nothing Then Throw New Exception("The dialog failed: " & exAnswer.Message, exAnswer)
    End Sub

    ' A list of Catering or Administration (dlgEditList) with a row added through its own editor.
    Private Shared Sub AddToList(Of T As Form)(ByVal nType As Global.mPosBack.dlgEditList.enumDialogType, ByVal fill As Action(Of T))
        Dim dlg As New Global.mPosBack.dlgEditList With {._DialogType = nType}
        WhenShown(Of Global.mPosBack.dlgEditList)(Sub(d)
                                                      d.dgLV.ClearSelection()
                                                      d.dgLV.Rows(d.dgLV.NewRowIndex).Cells(d.dgLV.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index).Selected = True
                                                      WhenShown(Of T)(fill, Sub() d.btEdit.PerformClick())
                                                      d.OK_Button.PerformClick()
                                                  End Sub, Sub() dlg.ShowDialog())
    End Sub

    ' Ticks the rows of a picker (dlgMapList) whose szColumn is one of the values.
    Private Shared Sub Pick(ByVal dlg As Global.mPosBack.dlgMapList, ByVal szColumn As String, ByVal ParamArray aName() As String)
        For Each r As DataRow In dlg.lcdtList.Rows
            If aName.Contains(CStr(r(szColumn))) Then r("Active") = True
        Next
        dlg.OK_Button.PerformClick()
    End Sub

    <Fact>
    Public Sub MenuOfItemsWithTwoPricesGivesTheCategorysPrice()
        ' Department Setup: the kitchen serves the waiter app (Mobile).
        Dim dlgKtn As New Global.mPosBack.dlgEditList With {._DialogType = Global.mPosBack.dlgEditList.enumDialogType.TypeKitchen}
        WhenShown(Of Global.mPosBack.dlgEditList)(Sub(d)
                                                      d.dgLV.CurrentCell = d.dgLV.Rows(0).Cells("ktnMobile")
                                                      d.dgLV.BeginEdit(True)
                                                      CType(d.dgLV.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
                                                      d.OK_Button.PerformClick()
                                                  End Sub, Sub() dlgKtn.ShowDialog())
        For Each szPrice As String In {"Regular", "Large"}
            AddToList(Of Global.mPosBack.dlgMnPriceEdit)(Global.mPosBack.dlgEditList.enumDialogType.TypeMnPrice, Sub(d)
                                                                                                                 d.txtName.Text = szPrice
                                                                                                                 d.OK_Button.PerformClick()
                                                                                                             End Sub)
        Next
        ' A category named after a price option, and one that is not.
        For Each szCat As String In {"Drinks", "Large"}
            AddToList(Of Global.mPosBack.dlgCatInfo)(Global.mPosBack.dlgEditList.enumDialogType.TypeMnCat, Sub(d)
                                                                                                           d.txtName.Text = szCat
                                                                                                           d.OK_Button.PerformClick()
                                                                                                       End Sub)
        Next
        ' Catering > Menu Items: Iced Tea, Regular 2.50 (the default) and Large 3.20, in both categories.
        Using frm As New Global.mPosBack.frmMnItmComList With {._FormType = Global.mPosBack.frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            WhenShown(Of Global.mPosBack.dlgMnItmInfo)(Sub(dlg)
                                                           dlg.txtName.Text = "Iced Tea"
                                                           WhenShown(Of Global.mPosBack.dlgMapList)(Sub(d) Pick(d, "mnPriceName", "Regular", "Large"), Sub() dlg.btAddItmPrice.PerformClick())
                                                           WhenShown(Of Global.mPosBack.dlgMapList)(Sub(d) Pick(d, "mncatHierachyName", "Drinks", "Large"), Sub() dlg.btAddMnCat.PerformClick())
                                                           For Each r As DataGridViewRow In dlg.dgLVItmPrice.Rows
                                                               If r.IsNewRow Then Continue For
                                                               EditPrice(dlg.dgLVItmPrice, r.Index, If(CStr(r.Cells("mnPriceName").Value) = "Regular", "2.50", "3.20"))
                                                           Next
                                                           dlg.OK_Button.PerformClick()
                                                       End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        Dim nItem As Integer = CInt(Scalar("SELECT mnitmid FROM TMnItem WHERE mnitmName=N'Iced Tea'"))
        Dim nDrinks As Integer = CInt(Scalar("SELECT mncatid FROM TMnCat WHERE mncatName=N'Drinks'"))
        Dim nLarge As Integer = CInt(Scalar("SELECT mncatid FROM TMnCat WHERE mncatName=N'Large'"))

        ' The menu: in Drinks at its default price, in Large at its Large price.
        Dim svc As New Service1()
        Dim szMenu As String = svc.GetOrderMenuItem(clsKeyCode.GetKeyCode(), "")
        Dim lstItem = ReadAnswer(szMenu).Tables("OrderMenuTable").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Desp1")) & " " & CStr(r("mncatid")) & " " & CStr(r("itmPrice"))).ToList()
        Assert.Contains("Iced Tea " & nDrinks & " 2.50", lstItem)
        Assert.Contains("Iced Tea " & nLarge & " 3.20", lstItem)
        ' The item's price options, with the price the category gives.
        Dim ds As DataSet = ReadAnswer(svc.GetItemProp(clsKeyCode.GetKeyCode(), "", CStr(nItem), "0", CStr(nDrinks)))
        Assert.Equal(2.5D, CDec(ds.Tables("MnItemTable").Rows(0)("itmPrice")))
        Assert.Equal(2, ds.Tables("PriceTable").Rows.Count)
        ds = ReadAnswer(svc.GetItemProp(clsKeyCode.GetKeyCode(), "", CStr(nItem), "0", CStr(nLarge)))
        Assert.Equal(3.2D, CDec(ds.Tables("MnItemTable").Rows(0)("itmPrice")))
    End Sub

    ' Types a price into the item's price grid as a user does.
    Private Shared Sub EditPrice(ByVal dg As DataGridView, ByVal nRow As Integer, ByVal szPrice As String)
        dg.CurrentCell = dg.Rows(nRow).Cells("mapItmPricePrice")
        dg.BeginEdit(True)
        dg.EditingControl.Text = szPrice
        dg.EndEdit()
        dg.BindingContext(dg.DataSource, dg.DataMember).EndCurrentEdit()
    End Sub

End Class
