' Edit dialog for a store item that saves through Save() and reports the result through
' DialogResult. When an item is saved with Save & New, _bMultiId switches on and each saved id and
' quantity goes into _lstInfo, so OK, Cancel and closing the window all return OK and the caller
' can read every saved item. Load sets the reference branch and the visible fields, then fills the
' form, in that order.
Partial Public Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A failed Save keeps the dialog open; in multi-id mode the last item is appended to the items
    ''' already collected by Save &amp; New.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If _bMultiId Then
            If Save() = False Then
                Exit Sub
            End If
            Dim clsInfo As New clsStoItmInfo
            clsInfo.nStoItmId = _nId
            clsInfo.nStockQty = CInt(mdUtil.mdVal(txtQtyInStore.Text))
            _lstInfo.Add(clsInfo)
        Else
            If Save() = False Then
                Exit Sub
            End If

        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Once any item has been saved with Save &amp; New, Cancel still reports OK so the caller
    ''' handles _lstInfo.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        If _bMultiId Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub btSaveNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSaveNew.Click
        If Save() = False Then
            Exit Sub
        End If
        ' Switches to multi-id mode so OK, Cancel and closing all return OK from now on.
        _bMultiId = True
        Dim clsInfo As New clsStoItmInfo
        clsInfo.nStoItmId = _nId 'It is updated in Save()
        clsInfo.nStockQty = CInt(mdUtil.mdVal(txtQtyInStore.Text))
        _lstInfo.Add(clsInfo)
        ' Zeroing the id makes the next Save treat the form as a new item, while the values shown
        ' stay as a template.
        _nId = 0
        MsgBox("Save Successful")
    End Sub

    ''' <summary>
    ''' Covers closing by the title bar too, which otherwise would not return OK.
    ''' </summary>
    Private Sub dlgAxisStoItmInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _bMultiId Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub dlgAxisStoItmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' OK stays visible only for branch id 9999 or 0.
        If gnBchid = 9999 Or gnBchid = 0 Then
            'administrative point (set your branchid in common/consDim
        Else
            OK_Button.Visible = False
        End If

        mdTools.mdChgCulture(Me, GetType(dlgStoItmInfo))
        Me.Text = mdTools.mdGetLangString(Me.Name, "Title", "")

        ' With a group edit name, the reference branch is the newest active matching bchinfoid;
        ' quotes are doubled for the SQL literal.
        If _szGrpEditName = "" Then
            _nRefBchid = gnBchid
        Else
            Dim str As String = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 and bchinfoGroupEditName=N'" & _szGrpEditName.Replace("'", "''") & "' order by bchinfoid desc; "
            _dtGrpEdit = New DataTable
            mdSQLFillData(str, _dtGrpEdit, Nothing)
            _nRefBchid = CInt(_dtGrpEdit(0)("bchid"))
        End If

        ckGovTax.Visible = False
        cbStoItmType.Properties.Items.Add("Stock Item")
        cbStoItmType.Properties.Items.Add("Service")
        cbStoItmType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        txtStoItmType.Left = cbStoItmType.Left

        'Duplicate item
        If _bNewCopy Then
            ' A copy gets id 0 so saving creates a new record.
            _nId = 0
        End If

        'View new item button
        If _bNewItem Then
            cbDept.SelectedValue = _nNewKtnId
            sluCat.EditValue = _nCatId
        End If

        InitVal()
        InitFormLayout()
        DispDetail()

        ' This key code selects 5-digit codes and hides unit and minimum price; otherwise codes
        ' are 7 digits.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            _nCodeLength = 5
            cbUnit.Visible = False : lbUnit.Visible = False
            lbMinSellPrice.Visible = False : txtMinSellPrice.Visible = False
        Else
            _nCodeLength = 7
            cbUnit.Visible = True : lbUnit.Visible = True
            lbMinSellPrice.Visible = True : txtMinSellPrice.Visible = True
        End If

        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lbMemo1.Visible = True : txtMemo1.Visible = True
            lbMemo1.Text = "Cost Code" : lblType.Text = "Color Tag" : lbCat.Text = "Brand Code" : lbGroup.Text = "Type" : lbMvAvg.Text = "Cost"
        Else
            lbMemo1.Visible = False : txtMemo1.Visible = False
        End If

        btSaveNew.Visible = _bIsSaveNew
        ' _bInit is set before the handler is called with Nothing arguments, so it applies the
        ' loaded check state once.
        _bInit = True
        ckCanSell_CheckedChanged(Nothing, Nothing)
    End Sub
End Class
