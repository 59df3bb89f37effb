' Closes the dialog with a result that depends on the global gnBchid and the _bMultiId flag. When
' gnBchid is 9999 or 0, OK saves through Save; otherwise it saves through SaveStoItmMvg. A failed
' save keeps the dialog open.
Partial Public Class dlgStoItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If mdConst.gnBchid = 9999 OrElse mdConst.gnBchid = 0 Then
            If _bMultiId = True Then
                If Save() = False Then Exit Sub

                ' After a successful save in multi-id mode, _lstInfo gains an entry holding _nId
                ' and txtQtyInStore's numeric value.
                Dim oInfo As New clsStoItmInfo
                oInfo.nStoItmId = _nId
                oInfo.nStockQty = CInt(mdUtil.mdVal(txtQtyInStore.Text))
                _lstInfo.Add(oInfo)
            Else
                If Save() = False Then Exit Sub
            End If
        Else
            If SaveStoItmMvg() = False Then Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If mdConst.gnBchid = 9999 OrElse mdConst.gnBchid = 0 Then
            If _bMultiId = True Then
                ' In multi-id mode, Cancel still returns OK rather than Cancel.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

End Class
