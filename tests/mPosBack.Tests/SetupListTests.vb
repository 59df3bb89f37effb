Imports Xunit

' Back-office lists and setup dialogs as a user works them under Mono's DataGridView: a click on the
' new-row placeholder, typing into a row, OK while a row is still being edited, then the table read.
Public Class SetupListTests

    Public Sub New()
        UseDatabase("mPosBackListsTest")
    End Sub

    ''' <summary>Types text into a cell as a user does, the cell left in edit (no EndEdit).</summary>
    Private Shared Sub TypeInto(ByVal dg As DataGridView, ByVal nRow As Integer, ByVal szColumn As String, ByVal szText As String)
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

End Class
