''' <summary>
''' Shows one combo child line, held in _cCmbItm, as a card with picture, description, properties,
''' quantity and amount. The plus and minus buttons and the property dialog write straight into that
''' shared record, then raise OnChanged with the record's _nIndex. The labels are recalculated only
''' by CardRefresh, which runs on Load and can be called again by the owner. _cCmbItm must be
''' assigned before the control loads.
''' </summary>
Public Class ctrlCmbItem

    Public _cCmbItm As clsBtCmbGrp
    Public Event OnChanged(ByVal sender As Object, ByVal e As EventArgs, ByVal nIndex As Integer)

    Private Sub ctrlCmbItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CardRefresh()
    End Sub

    Private Sub btQtyAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyAdd.Click
        With _cCmbItm
            ' There is no upper limit, and the card is not redrawn here; the owner sees the change
            ' through OnChanged.
            ._decQty += 1
            RaiseEvent OnChanged(Me, New EventArgs(), _cCmbItm._nIndex)
        End With
    End Sub

    Private Sub btQtyMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyMinus.Click
        With _cCmbItm
            ' Quantity never goes below zero: for example, 0.5 becomes 0 rather than -0.5.
            If ._decQty - 1 <= 0 Then
                ._decQty = 0

            Else
                ._decQty -= 1
            End If
            RaiseEvent OnChanged(Me, New EventArgs(), _cCmbItm._nIndex)
        End With
    End Sub

    Private Sub btProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProp.Click
        Using dlg As New dlgOrder_Prop
        With _cCmbItm

            dlg._bEdit = True
            dlg._bReadOnly = False
            dlg._szItmName = ._szDesp1
            dlg._nItmId = ._nID
            dlg._bTakeAway = ._bTakeAway
            dlg._bNoSend = ._bNoSend
            dlg._decQty = ._decQty
            dlg._decPrice = ._decPrice
            dlg._szPropCode = ._szDesp2
            dlg._szPrevPropCode = dlg._szPropCode
            dlg._decMaxPrice = 0
            dlg._DtlLineType = enumTrnDtlLineType.LineCmbChild
            dlg._szPriceName = ._szDesp3
            dlg.Text = "Menu Item"
            dlg.StartPosition = FormStartPosition.CenterParent
            ' Fields are copied back only on OK, so Cancel leaves the record unchanged and raises
            ' no event.
            If dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ._szDesp1 = dlg.txtName.Text
                ._szDesp2 = dlg._szPropCode
                ._szDesp3 = dlg._szPriceName
                ._bTakeAway = dlg._bTakeAway
                ._bNoSend = dlg._bNoSend
                ._decQty = dlg._decQty
                ' Both prices are read back from the dialog's text boxes and parsed with mdVal.
                ._decPropAmt = mdVal(dlg.txtPropPrice.Text)
                ._decPrice = mdVal(dlg.txtPrice.Text)
                RaiseEvent OnChanged(Me, New EventArgs(), _cCmbItm._nIndex)
            End If
        End With
        End Using
    End Sub
    Public Sub CardRefresh()
        With _cCmbItm
            ' Free items are not charged the base price, but properties are charged on the full
            ' quantity. For example, qty 3, free 1, price 5 and property 0.5 give 2*5 + 3*0.5 =
            ' 11.5.
            ._decLineAmt = (._decQty - ._decFreeItem) * (._decPrice) + (._decQty * ._decPropAmt)
            pbxImg.Image = ._imgButton

            lbDesp1.Text = ._szDesp1

            lbDesp2.Text = DoDespPrice()
            lbDesp3.Text = If(._szDesp2 = "", "", clsCommon.PropCodeToView(._szDesp2, enumPropListType.Comma))
            txtQty.Text = ._decQty.ToString("##0.####")
            lbAmt.Text = ._decLineAmt.ToString(gszCurrencyFormat)
        End With

    End Sub
    ''' <summary>
    ''' Chooses the price label: an empty price name shows nothing, "-" shows only the price, and
    ''' any other name is shown before the formatted price.
    ''' </summary>
    Private Function DoDespPrice() As String
        With _cCmbItm
            If ._szDesp3 = "" Then
                Return ""
            End If
            If ._szDesp3 = "-" Then
                Return ._decPrice.ToString(gszCurrencyFormat)
            End If

            Return ._szDesp3 & " " & ._decPrice.ToString(gszCurrencyFormat)
        End With
    End Function
End Class
