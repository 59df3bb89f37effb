' Loads and edits the combo groups of one menu item, using fifteen clsItem helpers that each wrap
' one numbered set of list, button and text controls. On load, the reference branch is resolved
' and DispDetail fills each group from the VMnCmb rows for _mnitmid. The Add and Image buttons
' first find the group that owns the clicked button and store it in _cItemActive, which is state
' shared with CallBack_Select. The item selection dialog reports each chosen item back through
' CallBack_Select, which adds it to that active group. OK closes the form only when Save succeeds.
Partial Public Class dlgMnCmbInfo
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' If Save returns False, the dialog stays open with no DialogResult set, so the user can
        ' correct the input.
        If Save() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnCmbInfo_Load(sender As Object, e As EventArgs)
        mdChgCulture(Me, GetType(dlgMnCmbInfo))

        ' Each helper gets its group number (1 to 15) and its row of controls. The array index is
        ' the group number minus one, and DispDetail relies on this when it maps mncmbChildGrp to
        ' a slot.
        _cItem(0) = New clsItem(1, dgLV1, btAdd1, btDel1, txtMin1, txtMax1, txtFreeQty1, txtCmbName1, btImg1, txtCmbDesp1, txtMaxPerItem1)
        _cItem(1) = New clsItem(2, dgLV2, btAdd2, btDel2, txtMin2, txtMax2, txtFreeQty2, txtCmbName2, btImg2, txtCmbDesp2, txtMaxPerItem2)
        _cItem(2) = New clsItem(3, dgLV3, btAdd3, btDel3, txtMin3, txtMax3, txtFreeQty3, txtCmbName3, btImg3, txtCmbDesp3, txtMaxPerItem3)
        _cItem(3) = New clsItem(4, dgLV4, btAdd4, btDel4, txtMin4, txtMax4, txtFreeQty4, txtCmbName4, btImg4, txtCmbDesp4, txtMaxPerItem4)
        _cItem(4) = New clsItem(5, dgLV5, btAdd5, btDel5, txtMin5, txtMax5, txtFreeQty5, txtCmbName5, btImg5, txtCmbDesp5, txtMaxPerItem5)
        _cItem(5) = New clsItem(6, dgLV6, btAdd6, btDel6, txtMin6, txtMax6, txtFreeQty6, txtCmbName6, btImg6, txtCmbDesp6, txtMaxPerItem6)
        _cItem(6) = New clsItem(7, dgLV7, btAdd7, btDel7, txtMin7, txtMax7, txtFreeQty7, txtCmbName7, btImg7, txtCmbDesp7, txtMaxPerItem7)
        _cItem(7) = New clsItem(8, dgLV8, btAdd8, btDel8, txtMin8, txtMax8, txtFreeQty8, txtCmbName8, btImg8, txtCmbDesp8, txtMaxPerItem8)
        _cItem(8) = New clsItem(9, dgLV9, btAdd9, btDel9, txtMin9, txtMax9, txtFreeQty9, txtCmbName9, btImg9, txtCmbDesp9, txtMaxPerItem9)
        _cItem(9) = New clsItem(10, dgLV10, btAdd10, btDel10, txtMin10, txtMax10, txtFreeQty10, txtCmbName10, btImg10, txtCmbDesp10, txtMaxPerItem10)
        _cItem(10) = New clsItem(11, dgLV11, btAdd11, btDel11, txtMin11, txtMax11, txtFreeQty11, txtCmbName11, btImg11, txtCmbDesp11, txtMaxPerItem11)
        _cItem(11) = New clsItem(12, dgLV12, btAdd12, btDel12, txtMin12, txtMax12, txtFreeQty12, txtCmbName12, btImg12, txtCmbDesp12, txtMaxPerItem12)
        _cItem(12) = New clsItem(13, dgLV13, btAdd13, btDel13, txtMin13, txtMax13, txtFreeQty13, txtCmbName13, btImg13, txtCmbDesp13, txtMaxPerItem13)
        _cItem(13) = New clsItem(14, dgLV14, btAdd14, btDel14, txtMin14, txtMax14, txtFreeQty14, txtCmbName14, btImg14, txtCmbDesp14, txtMaxPerItem14)
        _cItem(14) = New clsItem(15, dgLV15, btAdd15, btDel15, txtMin15, txtMax15, txtFreeQty15, txtCmbName15, btImg15, txtCmbDesp15, txtMaxPerItem15)

        ' With no group edit name, the current branch gnBchid is the reference. Otherwise the
        ' active branch-info row with that name gives the reference, and quotes are doubled so
        ' that A'B is sent as N'A''B'.
        If _szGrpEditName = "" Then
            _nRefBchid = gnBchid
        Else
            Dim szSQL As String
            szSQL = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 and bchinfoGroupEditName=N'" & Replace(_szGrpEditName, "'", "''") & "' ; "
            _dtGrpEdit = New DataTable
            mdSQLFillData(szSQL, _dtGrpEdit, Nothing)
            _nRefBchid = _dtGrpEdit.AsEnumerable(0).Item("bchid")
        End If

        DispDetail()
    End Sub

    ''' <summary>
    ''' Returns True on both paths, so callers get no failure signal from it.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim dr As DataRow, ds As New DataSet, dt As DataTable, szSQL As String

        Dim nIdx As Integer, i As Integer

        '** Retrieve combo rows from VMnCmb
        szSQL = " Select * from VMnCmb where mncmbParentid=" & _mnitmid & " and bchid=" & _nRefBchid & " order by mncmbChildGrp,mncmbChildIndex"
        mdSQLFillData(szSQL, ds, Nothing)
        dt = ds.Tables(0)

        ' With no saved combo rows, the checkbox is shown and checked only when the
        ' AdvanceComboItem bit is set in gModuleType. The handler is called directly because
        ' CheckedChanged does not fire when the value stays the same.
        If dt.Rows.Count = 0 Then
            If (gModuleType And enumModuleType.AdvanceComboItem) = 0 Then
                ckAdvCmbItem.Visible = False
                ckAdvCmbItem.Checked = False
            Else
                ckAdvCmbItem.Visible = True
                ckAdvCmbItem.Checked = True
            End If
            ckAdvCmbItem_CheckedChanged(Nothing, Nothing)
            Return True
        End If

        If (gModuleType And enumModuleType.AdvanceComboItem) = 0 Then
            ckAdvCmbItem.Visible = False
            ckAdvCmbItem.Checked = False
        Else
            ckAdvCmbItem.Visible = True
            ' The type of the first row sets the checkbox for every group.
            ckAdvCmbItem.Checked = dt.Rows(0).Item("mncmbType")
        End If

        For i = 0 To dt.Rows.Count - 1
            ' mncmbChildGrp is 1-based, so group 3 gives nIdx 2, the helper built with number 3.
            nIdx = dt.Rows(i).Item("mncmbChildGrp") - 1
            '** Maitain ListView Data
            dr = _cItem(nIdx)._dtCmb.NewRow
            dr.Item("mnitmName") = dt.Rows(i).Item("mnitmChildName")
            dr.Item("mnitmid") = dt.Rows(i).Item("mncmbChildid")
            _cItem(nIdx)._dtCmb.Rows.Add(dr)

            '** side effect : display cmb info
            If dt.Rows(i).Item("mncmbChildIndex") = 1 Then
                _cItem(nIdx)._nPrevType = dt.Rows(0).Item("mncmbType")
                _cItem(nIdx).SetMinSel(dt.Rows(i).Item("mncmbMinSel"))
                _cItem(nIdx).SetMaxSel(dt.Rows(i).Item("mncmbMaxSel"))
                _cItem(nIdx).SetFreeQty(dt.Rows(i).Item("mncmbFreeQty"))
                _cItem(nIdx).SetMaxPerItem(dt.Rows(i).Item("mncmbMaxPerItem"))
                _cItem(nIdx).SetCmbName(dt.Rows(i).Item("mncmbName"))
                _cItem(nIdx).SetCmbDesp(dt.Rows(i).Item("mncmbDesp"))

                ' The thumbnail is stored as base64 and converted only when it is not null, so a
                ' group without an image keeps none.
                If dt.Rows(i).Item("mncmbTN") IsNot DBNull.Value Then
                    _cItem(nIdx).SetImage(ConvertBase64ToByteArray(dt.Rows(i).Item("mncmbTN")))
                End If
            End If

        Next

        Dim j As Integer
        ' Columns are sized in all fifteen lists, including empty ones.
        For j = 0 To _cItem.Length - 1
            LVAutoColumn(_cItem(j)._dgLV)
        Next

        ' Runs after loading so that the dependent controls match the loaded checkbox state.
        ckAdvCmbItem_CheckedChanged(Nothing, Nothing)

        Return True
    End Function

    Private Sub btAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd1.Click, btAdd2.Click, btAdd3.Click, btAdd4.Click, btAdd5.Click, btAdd6.Click, btAdd7.Click, btAdd8.Click, btAdd9.Click, btAdd10.Click, btAdd11.Click, btAdd12.Click, btAdd13.Click, btAdd14.Click, btAdd15.Click
        Dim i As Integer

        '** Get Active ComboSel
        For i = 0 To _cItem.Length - 1
            If _cItem(i).IsAddButton(sender) = True Then
                _cItemActive = _cItem(i)
                Exit For
            End If
        Next

        '** Popup ComboItemSel Window
        Using dlgCIS As New dlgMnItmSel
        ' The selector opens in selection mode, with this form as the parent to call back and with
        ' the reference branch passed in.
        dlgCIS.ctlMnItm._FormType = ctrlMnItm.enumFormType.TypeSel
        dlgCIS.ctlMnItm._fParent = Me   'CallBack for Selection
        dlgCIS.ctlMnItm._nRefBachid = _nRefBchid
        dlgCIS.ShowDialog(Me)
        End Using
    End Sub

    Private Sub btImg1_Click(sender As Object, e As EventArgs) Handles btImg1.Click, btImg2.Click, btImg3.Click, btImg4.Click, btImg5.Click, btImg6.Click, btImg7.Click, btImg8.Click, btImg9.Click, btImg10.Click, btImg11.Click, btImg12.Click, btImg13.Click, btImg14.Click, btImg15.Click
        Dim i As Integer
        '** Get Active ComboSel
        For i = 0 To _cItem.Length - 1
            If _cItem(i).IsImgButton(sender) = True Then
                _cItemActive = _cItem(i)
                Exit For
            End If
        Next

        Using dlgIV As New dlgImgViewer
        With dlgIV
            ._byteImgTN = _cItemActive._imgTN
            ' Cancelling leaves the group's thumbnail as it was; only OK stores the viewer's
            ' bytes.
            If dlgIV.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            _cItemActive.AddImage(._byteImgTN)
        End With
        End Using

    End Sub

    ''' <summary>
    ''' Receives one chosen item and adds it to the group recorded by the last Add click. A disposed
    ''' form is skipped, and a call from another thread is re-invoked on the form's thread before
    ''' the list is touched.
    ''' </summary>
    Sub CallBack_Select(ByVal mnitmid As Integer, ByVal mnitmName As String)
        If (Me.IsDisposed) Then Exit Sub

        If InvokeRequired Then
            Invoke(New DoStuffDelegate(AddressOf CallBack_Select), New Object() {mnitmid, mnitmName})
        Else
            _cItemActive.AddMnItm(mnitmid, mnitmName)   'add mnitmid to Listview
        End If
    End Sub
End Class
