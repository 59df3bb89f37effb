Imports Xunit

' Back-office lists and setup dialogs as a user works them under Mono's DataGridView: a click on the
' new-row placeholder, typing into a row, OK while a row is still being edited, then the table read.
Public Class SetupListTests

    Public Sub New()
        UseDatabase("mPosBackListsTest")
    End Sub

    ''' <summary>Types text into a cell as a user does, the cell left in edit (no EndEdit).</summary>
    Friend Shared Sub TypeInto(ByVal dg As DataGridView, ByVal nRow As Integer, ByVal szColumn As String, ByVal szText As String)
        dg.CurrentCell = dg.Rows(nRow).Cells(szColumn)
        dg.BeginEdit(True)
        dg.EditingControl.Text = szText
    End Sub

    Private Shared Function Shown(ByVal dg As DataGridView, ByVal szColumn As String) As String()
        Return dg.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(szColumn).Value)).ToArray()
    End Function

    <Fact>
    Public Sub MenuCategoriesAreAddedThroughTheClickedNewRow()
        ' A click on the placeholder makes Mono's grid add rows, so NewRowIndex no longer points at it.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat},
                      Sub(dlg)
                          For Each szName As String In {"Noodles", "Rice"}
                              dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("mncatName")
                              WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                           dlgCat.txtName.Text = szName
                                                           dlgCat.OK_Button.PerformClick()
                                                       End Sub, Sub() dlg.btEdit.PerformClick())
                          Next
                          Assert.Equal({"Noodles", "Rice"}, Shown(dlg.dgLV, "mncatName"))
                          dlg.OK_Button.PerformClick()
                      End Sub)
        ' Reopened, the categories (no picture: DBNull in the hidden picture column) are listed.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat},
                      Sub(dlg)
                          Assert.Equal({"Noodles", "Rice"}, Shown(dlg.dgLV, "mncatName"))
                          dlg.OK_Button.PerformClick()
                      End Sub)
    End Sub

    <Fact>
    Public Sub UnitSetupShowsTheUnitAndAddsTheTypedOne()
        ' The units are merged into the table after the grid is bound.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeUnit},
                      Sub(dlg)
                          Assert.Equal({"Unit"}, Shown(dlg.dgLV, "unitName"))
                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("unitName")
                          TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, "unitName", "Box")
                          dlg.OK_Button.PerformClick()
                      End Sub)
        Assert.Equal({"Unit", "Box"}, Query("SELECT unitName FROM TUnit WHERE bchid=0 ORDER BY unitIndex").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DepartmentPrinterAndMobileAreSavedFromTheRowBeingEdited()
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                      Sub(dlg)
                          Dim nRow As Integer = Array.IndexOf(Shown(dlg.dgLV, "ktnName"), "Kitchen")
                          TypeInto(dlg.dgLV, nRow, "ktnPrinter", "PDF")
                          dlg.dgLV.CurrentCell = dlg.dgLV.Rows(nRow).Cells("ktnMobile")
                          dlg.dgLV.BeginEdit(True)
                          CType(dlg.dgLV.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
                          dlg.OK_Button.PerformClick()
                      End Sub)
        Dim dr As DataRow = Query("SELECT ktnPrinter, ktnMobile FROM TKitchen WHERE ktnName=N'Kitchen' AND bchid=0").Rows(0)
        Assert.Equal("PDF", dr(0))
        Assert.True(CBool(dr(1)))
    End Sub

    ''' <summary>Clicks a grid cell as the mouse does: pressed and let go over its middle.</summary>
    Friend Shared Sub ClickCell(ByVal dg As DataGridView, ByVal nRow As Integer, ByVal szColumn As String)
        Dim rc As Rectangle = dg.GetCellDisplayRectangle(dg.Columns(szColumn).Index, nRow, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        For Each szOn As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(szOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dg, {e})
        Next
    End Sub

    ''' <summary>Clicks the new row's cell in szColumn and types szText into the row Mono's grid makes current.</summary>
    Private Shared Sub TypeIntoNewRow(ByVal dg As DataGridView, ByVal szColumn As String, ByVal szText As String)
        ClickCell(dg, dg.NewRowIndex, szColumn)
        TypeInto(dg, dg.CurrentCell.RowIndex, szColumn, szText)
    End Sub

    <Fact>
    Public Sub DepartmentOpenItemIsTickedOnOneDepartmentOnly()
        ' A department typed into the clicked new row, then each tick clears the others; the grid's
        ' new-row placeholder is shown meanwhile.
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          TypeIntoNewRow(dlg.dgLV, "ktnName", "Bar")
                                          dlg.dgLV.EndEdit()
                                          For Each szName As String In {"Bar", "Kitchen"}
                                              ClickCell(dlg.dgLV, dlg.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) Object.Equals(r.Cells("ktnName").Value, szName)).Index, "ktnOpenItem")
                                          Next
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Kitchen True", "Bar False"}, Query("SELECT ktnName, ktnOpenItem FROM TKitchen WHERE bchid=0 AND ktnName IN (N'Kitchen', N'Bar') ORDER BY ktnid").AsEnumerable().Select(Function(r) CStr(r(0)) & " " & CBool(r(1)).ToString()))
    End Sub

    ''' <summary>A key pressed in the cell being edited (or, with none, in the grid), handed on as the message loop hands it.</summary>
    Friend Shared Sub PressKey(ByVal dg As DataGridView, ByVal key As Keys)
        Dim ctl As Control = If(dg.IsCurrentCellInEditMode, dg.EditingControl, dg)
        Dim msg As Message = Message.Create(ctl.Handle, &H100, New IntPtr(key), IntPtr.Zero)
        If ctl.PreProcessControlMessage(msg) <> PreProcessControlState.MessageProcessed Then SendMessage(ctl, &H100, key, 0)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DepartmentsAreAddedOneAfterAnotherThroughTheNewRow()
        ' Each opened afresh, its current cell on the first department, so that from the second on the
        ' click on the new row comes from a row above the last one.
        Dim szNames As New List(Of String)
        For Each szName As String In {"Satay Stall", "Roti Canai", "Kopi Tiam", ""}
            Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                          Sub(dlg)
                                              Assert.Equal(szNames, Shown(dlg.dgLV, "ktnName").Intersect(szNames))
                                              If szName <> "" Then
                                                  TypeIntoNewRow(dlg.dgLV, "ktnName", szName)
                                                  PressKey(dlg.dgLV, Keys.Enter)
                                              End If
                                              dlg.OK_Button.PerformClick()
                                          End Sub))
            szNames.Add(szName)
        Next
    End Sub

    <Fact>
    Public Sub DepartmentsAreAddedOneAfterAnotherInOneOpening()
        ' After Enter the grid shows one blank row, its new row, which the next department is clicked and typed into;
        ' at last its Printer cell, another than the one Enter left current, is clicked and a printer typed there.
        Dim szNames As String() = {"Mee Goreng", "Roti Bakar", "Cendol"}
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          For Each szName As String In szNames
                                              TypeIntoNewRow(dlg.dgLV, "ktnName", szName)
                                              PressKey(dlg.dgLV, Keys.Enter)
                                              Assert.Equal(1, dlg.dgLV.Rows.Cast(Of DataGridViewRow).Count(Function(r) Convert.ToString(r.Cells("ktnName").Value) = ""))
                                              Assert.Equal(dlg.dgLV.NewRowIndex, dlg.dgLV.CurrentCell.RowIndex) ' typing goes on in the new row
                                          Next
                                          TypeIntoNewRow(dlg.dgLV, "ktnPrinter", "PDF")
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                      Sub(dlg) Assert.Equal(szNames, Shown(dlg.dgLV, "ktnName").Intersect(szNames)))
    End Sub

    <Fact>
    Public Sub DepartmentTypedIntoTheNewRowStaysWhenTheBlankRowAboveIsTypedInto()
        ' Bakery typed into the clicked new row, the blank row Mono's grid makes above it clicked in the same column,
        ' Cakes, Enter, OK: both kept.
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          TypeIntoNewRow(dlg.dgLV, "ktnName", "Bakery")
                                          ClickCell(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex - 1, "ktnName")
                                          Application.DoEvents()
                                          TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, "ktnName", "Cakes")
                                          PressKey(dlg.dgLV, Keys.Enter)
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Bakery", "Cakes"}, Query("SELECT ktnName FROM TKitchen WHERE bchid=0 AND ktnName IN (N'Bakery', N'Cakes') ORDER BY ktnName").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DepartmentNameThenTabThenPrinterAreSavedTogether()
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          TypeIntoNewRow(dlg.dgLV, "ktnName", "Tea Corner")
                                          PressKey(dlg.dgLV, Keys.Tab)
                                          TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, dlg.dgLV.CurrentCell.OwningColumn.Name, "PDF")
                                          PressKey(dlg.dgLV, Keys.Enter)
                                          Assert.Same(dlg.dgLV.Rows(dlg.dgLV.NewRowIndex).Cells("ktnPrinter"), dlg.dgLV.CurrentCell) ' on in the new row
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"PDF"}, Query("SELECT ktnPrinter FROM TKitchen WHERE ktnName=N'Tea Corner' AND bchid=0").AsEnumerable().Select(Function(r) Convert.ToString(r(0))))
    End Sub

    <Fact>
    Public Sub EmptiedNameOfASavedDepartmentComesBack()
        ' Saved in one opening (not in use), its name cleared in the next.
        For Each szName As String In {"Nasi Lemak", ""}
            Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                          Sub(dlg)
                                              If szName = "" Then
                                                  TypeInto(dlg.dgLV, Array.IndexOf(Shown(dlg.dgLV, "ktnName"), "Nasi Lemak"), "ktnName", "")
                                              Else
                                                  TypeIntoNewRow(dlg.dgLV, "ktnName", szName)
                                                  PressKey(dlg.dgLV, Keys.Enter)
                                              End If
                                              dlg.OK_Button.PerformClick()
                                          End Sub))
        Next
        Assert.Equal(1, CInt(Query("SELECT COUNT(*) FROM TKitchen WHERE ktnName=N'Nasi Lemak' AND bchid=0").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub MenuCategoryIsAddedAfterEnterAndAClickOnTheRowBelow()
        ' Department Kitchen with no category yet: a database of its own.
        UseDatabase("mPosBackListsMnCat")
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat},
                                      Sub(dlg)
                                          Dim nRow As Integer = dlg.dgLV.NewRowIndex
                                          ClickCell(dlg.dgLV, nRow, "mncatName")
                                          PressKey(dlg.dgLV, Keys.Enter)
                                          ClickCell(dlg.dgLV, nRow + 1, "mncatName")
                                          WhenShown(Of dlgCatInfo)(Sub(dlgCat)
                                                                       dlgCat.txtName.Text = "Drinks"
                                                                       dlgCat.OK_Button.PerformClick()
                                                                   End Sub, Sub() dlg.btEdit.PerformClick())
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Drinks"}, Query("SELECT mncatName FROM TMnCat").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub MenuCategoryIsAddedToTheDepartmentPickedWhileTheNewRowWasCurrent()
        ' A department of its own, empty; Kitchen's new row clicked, then that department picked.
        ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                      Sub(dlg)
                          TypeIntoNewRow(dlg.dgLV, "ktnName", "Laksa Stall")
                          PressKey(dlg.dgLV, Keys.Enter)
                          dlg.OK_Button.PerformClick()
                      End Sub)
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeMnCat},
                                      Sub(dlg)
                                          ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "mncatName")
                                          dlg.cbKitchen.SelectedItem = "Laksa Stall"
                                          CateringMenuTests.EditNewRow(Of dlgCatInfo)(dlg, Sub(dlgCat)
                                                                                               dlgCat.txtName.Text = "Soups"
                                                                                               dlgCat.OK_Button.PerformClick()
                                                                                           End Sub)
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Laksa Stall"}, Query("SELECT ktnName FROM TMnCat JOIN TKitchen ON TKitchen.ktnid=TMnCat.ktnid AND TKitchen.bchid=TMnCat.bchid WHERE mncatName=N'Soups'").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub OnlyUnitRenamedAndEndedWithEnterIsSaved()
        ' Enter in the last listed row moves into the new row. The new database's one unit: a database of its own.
        UseDatabase("mPosBackListsMnCat")
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeUnit},
                                      Sub(dlg)
                                          TypeInto(dlg.dgLV, 0, "unitName", "Pcs")
                                          PressKey(dlg.dgLV, Keys.Enter)
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Pcs"}, Query("SELECT unitName FROM TUnit WHERE bchid=0").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub TwoDepartmentsEndedWithEnterAreAddedToTheOnlyOne()
        ' A new shop lists Kitchen alone (a database of its own); after Enter the next name is typed where the current cell stands.
        UseDatabase("mPosBackListsOneKtn")
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "ktnName")
                                          For Each szName As String In {"Satay", "Noodle"}
                                              PressKey(dlg.dgLV, CType(Asc(szName(0)), Keys)) ' its first letter's key begins the edit
                                              TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, dlg.dgLV.CurrentCell.OwningColumn.Name, szName)
                                              PressKey(dlg.dgLV, Keys.Enter)
                                          Next
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal({"Kitchen", "Satay", "Noodle"}, Query("SELECT ktnName FROM TKitchen WHERE bchid=0 ORDER BY ktnid").AsEnumerable().Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub DepartmentRowWithAPrinterAndNoNameIsDropped()
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeKitchen},
                                      Sub(dlg)
                                          TypeIntoNewRow(dlg.dgLV, "ktnPrinter", "Counter")
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TKitchen WHERE ktnPrinter=N'Counter'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub UnitTypedAndErasedInTheNewRowIsDropped()
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeUnit},
                                      Sub(dlg)
                                          TypeIntoNewRow(dlg.dgLV, "unitName", "Jar")
                                          dlg.dgLV.EditingControl.Text = ""
                                          PressKey(dlg.dgLV, Keys.Enter)
                                          dlg.OK_Button.PerformClick()
                                      End Sub))
        Dim szUnits As String() = Query("SELECT unitName FROM TUnit WHERE bchid=0").AsEnumerable().Select(Function(r) Convert.ToString(r(0))).ToArray()
        Assert.Contains("Unit", szUnits)
        Assert.DoesNotContain("", szUnits)
    End Sub

    <Fact>
    Public Sub StockCategoryTypedIntoAnEmptyDepartmentsNewRowClosesUnsaved()
        ' Kitchen with no stock category (a database of its own): the new row clicked, a name, Tab, a description, Tab,
        ' Close. The list is read-only (categories come through Edit): nothing typed lands, the row is dropped.
        UseDatabase("mPosBackListsMnCat")
        Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = dlgEditList.enumDialogType.TypeStoItmCat},
                                      Sub(dlg)
                                          ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "stoitmCatName")
                                          For Each c As Char In "CHIPS" & vbTab & "SALTED" & vbTab
                                              PressKey(dlg.dgLV, If(c = vbTab, Keys.Tab, CType(Asc(c), Keys)))
                                          Next
                                          dlg.OK_Button.PerformClick()
                                          Assert.Equal(DialogResult.OK, dlg.DialogResult)
                                      End Sub))
        Assert.Equal(0, CInt(Query("SELECT COUNT(*) FROM TStoItmCat").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub SalesTargetIsDeleted()
        ' Two targets saved; opened again, 5000 clicked, Delete, 1000 clicked, OK. A database of its own.
        UseDatabase("mPosBackListsSalesTrg")
        ShowAndAnswer(New dlgSalesTarget, Sub(dlg)
                                              AddGridRow(dlg.dgLV, 1000D, 1D, 2D)
                                              AddGridRow(dlg.dgLV, 5000D, 2D, 3D)
                                              dlg.OK_Button.PerformClick()
                                          End Sub)
        Assert.Equal(0, ShowAndAnswer(New dlgSalesTarget, Sub(dlg)
                                                              ClickCell(dlg.dgLV, 1, "salestrgAmount")
                                                              PressKey(dlg.dgLV, Keys.Delete)
                                                              SendMessage(dlg.dgLV, &H101, Keys.Delete, 0) ' the key let go
                                                              ClickCell(dlg.dgLV, 0, "salestrgAmount")
                                                              dlg.OK_Button.PerformClick()
                                                          End Sub))
        ShowAndAnswer(New dlgSalesTarget, Sub(dlg) Assert.Equal({1000D}, Shown(dlg.dgLV, "salestrgAmount").Select(Function(v) CDec(v))))
    End Sub

    <Fact>
    Public Sub TwoSalesTargetsAreTypedOneAfterAnother()
        ' Each typed into the clicked new row, Amount, Tab, Normal Rate, Tab, Promotion Rate, Enter. A database of its own.
        UseDatabase("mPosBackListsSalesTrgTyped")
        Assert.Equal(0, ShowAndAnswer(New dlgSalesTarget, Sub(dlg)
                                                              For Each szValues As String() In {New String() {"1000", "1", "2"}, New String() {"5000", "2", "3"}}
                                                                  ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, "salestrgAmount")
                                                                  For Each szValue As String In szValues
                                                                      PressKey(dlg.dgLV, CType(Asc(szValue(0)), Keys)) ' its first digit's key begins the edit
                                                                      TypeInto(dlg.dgLV, dlg.dgLV.CurrentCell.RowIndex, dlg.dgLV.CurrentCell.OwningColumn.Name, szValue)
                                                                      PressKey(dlg.dgLV, If(szValue Is szValues.Last(), Keys.Enter, Keys.Tab))
                                                                  Next
                                                              Next
                                                              dlg.OK_Button.PerformClick()
                                                          End Sub))
        Assert.Equal({1000D, 1D, 2D, 5000D, 2D, 3D}, Query("SELECT salestrgAmount, salestrgNormalRate, salestrgPromotionRate FROM TSalesTrg WHERE bchid=0 ORDER BY salestrgAmount").AsEnumerable().SelectMany(Function(r) r.ItemArray.Select(Function(v) CDec(v))))
    End Sub

    ''' <summary>
    ''' Adds szName through Edit on the clicked new row and closes; opened again, the new row is clicked and
    ''' Up pressed, which moves a row with no name above the saved one, and the list is closed.
    ''' </summary>
    Private Shared Sub AddThenMoveTheNewRowUp(Of T As Form)(ByVal type As dlgEditList.enumDialogType, ByVal szColumn As String, ByVal szName As String)
        For Each bUp As Boolean In {False, True}
            Assert.Equal(0, ShowAndAnswer(New dlgEditList With {._DialogType = type},
                                          Sub(dlg)
                                              ClickCell(dlg.dgLV, dlg.dgLV.NewRowIndex, szColumn)
                                              If bUp Then dlg.btUp.PerformClick() Else WhenShown(Of T)(Sub(dlgEdit)
                                                                                                          dlgEdit.Controls.Find("txtName", True)(0).Text = szName
                                                                                                          CType(dlgEdit.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                                                                                                      End Sub, Sub() dlg.btEdit.PerformClick())
                                              dlg.OK_Button.PerformClick()
                                          End Sub))
        Next
    End Sub

    <Fact>
    Public Sub ItemPropertyStaysWhenTheNewRowIsMovedUp()
        AddThenMoveTheNewRowUp(Of dlgMnPropAddNew)(dlgEditList.enumDialogType.TypeMnProp, "mnpropName", "Less Sugar")
        Assert.Equal({"Less Sugar"}, Query("SELECT mnpropName FROM TMnProp WHERE bchid=0").AsEnumerable().Select(Function(r) Convert.ToString(r(0))))
    End Sub

    <Fact>
    Public Sub PricePropertyStaysWhenTheNewRowIsMovedUp()
        AddThenMoveTheNewRowUp(Of dlgMnPriceEdit)(dlgEditList.enumDialogType.TypeMnPrice, "mnPriceName", "Takeaway")
        Assert.Equal({"Takeaway"}, Query("SELECT mnPriceName FROM TMnPrice WHERE bchid=0").AsEnumerable().Select(Function(r) Convert.ToString(r(0))))
    End Sub

    <Fact>
    Public Sub FirstCustomerIsEnteredModifiedAndFound()
        Using frm As New frmCustInfo
            frm.Show()
            frm.btNew.PerformClick()
            Assert.True(frm.ctlCustInfo.Visible)
            frm.ctlCustInfo.txtName.Text = "Tan Ah Kow"
            frm.btSavePrint.PerformClick()
            frm.btModify.PerformClick()
            frm.ctlCustInfo.txtTel.Text = "012-3456789"
            frm.btSavePrint.PerformClick()
        End Using
        Assert.Equal({"012-3456789"}, Query("SELECT cstTel FROM TCst WHERE cstName=N'Tan Ah Kow'").AsEnumerable().Select(Function(r) CStr(r(0))))
        Using frm As New frmCustList
            frm.Show()
            frm.txtSch.Text = "Tan"
            Assert.Equal(0, AnswerMessages(Sub() frm.btSch.PerformClick(), DialogResult.OK))
            Assert.Equal(1, frm.gvList.DataRowCount)
        End Using
    End Sub

    <Fact>
    Public Sub CustomersAreListedByCreatedUserWithAnEmptySearch()
        ' An empty search lists every customer, whichever category is chosen.
        Using frm As New frmCustInfo
            frm.Show()
            frm.btNew.PerformClick()
            frm.ctlCustInfo.txtName.Text = "Wong Kah Wai"
            frm.btSavePrint.PerformClick()
            frm.ctlCustList.cbSchCat.Text = "Created User"
            frm.ctlCustList.txtSch.Text = ""
            frm.ctlCustList.btCustSel.PerformClick()
            Assert.Contains("Wong Kah Wai", Shown(frm.ctlCustList.dgLV, "Display"))
        End Using
    End Sub

    <Fact>
    Public Sub UnusedCustomerIsDeleted()
        ' One box: "are you sure". The delete's batch also clears the customer's TCstmg rows; an
        ' error there came as a second box. The list then holds the customers around it, each
        ' showing its own details when clicked.
        Dim szNames As String() = {"Nurul Huda", "Ahmad Zaki", "Lim Mei Ling"}
        Using frm As New frmCustInfo
            frm.Show()
            For Each szName As String In szNames
                frm.btNew.PerformClick()
                frm.ctlCustInfo.txtName.Text = szName
                frm.btSavePrint.PerformClick()
            Next
            Dim dg As DataGridView = frm.ctlCustList.dgLV
            ClickCell(dg, Array.IndexOf(Shown(dg, "Display"), szNames(1)), "Display")
            Assert.Equal(1, AnswerMessages(Sub() frm.btDel.PerformClick(), DialogResult.OK))
            Assert.Equal({szNames(0), szNames(2)}, Shown(dg, "Display"))
            ClickCell(dg, 1, "Display")
            Assert.Equal(szNames(2), frm.ctlCustInfo.txtName.Text)
        End Using
        Assert.Equal(0, Query("SELECT cstid FROM TCst WHERE cstName=N'Ahmad Zaki'").Rows.Count)
    End Sub

End Class
