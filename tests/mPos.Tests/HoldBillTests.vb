' Rings up three of a barcode item on the retail screen and holds the bill under a unique name
' through the Other menu. It then checks that the screen empties and the name joins the held list.
' It recalls the bill by selecting that name and checks that the line, quantity and rounded total
' come back and the name leaves the list. A second test writes a gelato item list with WriteCls
' and reads it back with ReadCls over a changed list.
Imports Xunit

' Holding a bill under a name from the retail screen's Other menu and recalling it.
Public Class HoldBillTests

    <Fact>
    Public Sub HeldBillComesBackWithItsLines()
        StartPos("mPosHoldBillTest", enumStartUpType.POS_RetailBarcode)
        AddStockItem("9555003", "Roti Canai", 1.8D)
        LogIn("1234")
        Dim f As frmMainRetail = _fOrder_Retail
        ' A GUID fragment keeps the name unique, so bills held by earlier runs can't satisfy the
        ' Contains and DoesNotContain checks.
        Dim szName As String = "Table " & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The number before the plus sign is the quantity, so this adds three of the item: 3 ×
        ' 1.80 = 5.40, the rounded total checked after recall.
        f.txtBarcode.Text = "3+9555003"
        f.btFormReturn.PerformClick()

        ' Hold Bill leads to a text-input dialog, and the text typed there becomes the held bill's
        ' name.
        Dim lstMsg = RunJob(Sub() f.btOther.PerformClick(),
                            Answer(Sub(d As dlgRetailOther) d.btHoldBill.PerformClick()),
                            Answer(Sub(d As dlgVoidReasonInput)
                                       d.txtReason.Text = szName
                                       d.btOK.PerformClick()
                                   End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(0, f._dtOdrDtl.Rows.Count)
        Assert.Contains(szName, clsXmlSto.GetHoldBillList())

        lstMsg = RunJob(Sub() f.btOther.PerformClick(),
                        Answer(Sub(d As dlgRetailOther) d.btReleaseBill.PerformClick()),
                        Answer(Sub(d As dlgVoidReason)
                                   For Each r As DataGridViewRow In d.dgLV.Rows
                                       ' Every row's selection is set, so only the row with this
                                       ' name stays selected, even when other held bills are
                                       ' listed.
                                       r.Selected = r.Cells("Msg").Value = szName
                                   Next
                                   d.btOK.PerformClick()
                               End Sub))
        Assert.True(lstMsg.Count = 0, String.Join(" | ", lstMsg))
        Assert.Equal(1, f._dtOdrDtl.Rows.Count)
        Assert.Equal(3.0, f._dtOdrDtl.Rows(0)("odrdtlQty"))
        Assert.Equal(5.4D, f._decRoundAmount)
        Assert.DoesNotContain(szName, clsXmlSto.GetHoldBillList())
    End Sub

    ' Gelato items parked with a held bill come back under the indexes its lines keep, though the
    ' order the recall replaces has items of its own.
    <Fact>
    Public Sub ParkedGelatoItemComesBackUnderItsIndex()
        UseStartSettings()
        Dim cGelato As New clsZGelato
        ' Each call builds a fresh item with one cup and one flavour before appending it, so the
        ' two items don't share lists.
        Dim AddItem = Sub(szCup As String)
                          cGelato._cItem = New clsZGelato.clsItem(cGelato)
                          cGelato._cItem._lstMnItmIDCups.Add(4)
                          cGelato._cItem._lstMnItmNameCups.Add(szCup)
                          cGelato._cItem._lstMnItmIDFavours.Add(5)
                          cGelato._cItem._lstMnItmNameFavours.Add("Vanilla")
                          cGelato.AddItemToList()
                      End Sub
        AddItem("Cone")
        Assert.True(cGelato.WriteCls())
        ' This item is added after the write, so ReadCls must drop it for index 0 to read Cone
        ' again.
        AddItem("Cup")
        Assert.True(cGelato.ReadCls())
        Assert.Equal("Cone", cGelato.GetItem(0)._lstMnItmNameCups(0))
    End Sub

End Class
