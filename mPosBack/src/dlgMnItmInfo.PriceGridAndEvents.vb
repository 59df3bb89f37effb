' Handles the price, stock mapping, colour and image controls of the menu item dialog. The price
' grid keeps the clicked row as its only default. `_DirtyPrice` is set whenever a price, category
' name, commission or rate field changes, and `_DirtyStore` when the stock mapping dialog returns
' OK. Choosing a price group loads the prices of an active item in that group into `_dtItmPrice`
' or the rate fields, then reruns the price-type handler so the grid or the rate fields are
' enabled to match.
Imports System.IO
Imports System.Management
Imports Newtonsoft
Imports Newtonsoft.Json

Imports DevExpress.XtraEditors.Repository
Imports System.Xml.Linq

Partial Public Class dlgMnItmInfo
    Inherits System.Windows.Forms.Form

#Region "Option Price"
    ''' <summary>
    ''' Acts only on the default column. `EndEdit` commits the checkbox's pending value first, so
    ''' the read below sees the click. Every other row is cleared and the clicked row is forced to
    ''' True. Example: rows 0 to 2 with row 0 as default; clicking row 2 leaves rows 0 and 1 False
    ''' and row 2 True.
    ''' </summary>
    Private Sub DoDefaultPrice(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If Me.dgLVItmPrice.Columns(e.ColumnIndex).Name = "mapItmPriceDefault" Then
            dgLVItmPrice.EndEdit()
            Me._DirtyPrice = True
            Dim a As Integer
            For a = 0 To dgLVItmPrice.Rows.Count - 1
                If e.RowIndex <> a Then
                    Me.dgLVItmPrice.Rows(a).Cells("mapItmPriceDefault").Value = False
                End If
            Next
            ' Clicking the current default would untick it and leave no default row, so it is
            ' ticked again.
            If Me.dgLVItmPrice.Rows(e.RowIndex).Cells("mapItmPriceDefault").Value = False Then
                Me.dgLVItmPrice.Rows(e.RowIndex).Cells("mapItmPriceDefault").Value = True
            End If
        End If
    End Sub

    Private Sub dgLVItmPrice_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLVItmPrice.CellContentClick
        ' Header clicks carry `RowIndex` -1, which the row lookups in `DoDefaultPrice` cannot use.
        If e.RowIndex = -1 Then Exit Sub

        DoDefaultPrice(e)

    End Sub
    ''' <summary>
    ''' Double clicks go through the same rule, so quick repeated clicks on a checkbox still leave
    ''' one default.
    ''' </summary>
    Private Sub dgLVItmPrice_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLVItmPrice.CellContentDoubleClick
        If e.RowIndex = -1 Then Exit Sub

        DoDefaultPrice(e)
    End Sub

    Private Sub dgLVItmPrice_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgLVItmPrice.MouseDown
        ' Under Mono a dialog closed over this one (the prices' Edit) leaves no control focused, and a
        ' click selects the grid without giving it the keyboard: the typed price would go nowhere.
        If Not dgLVItmPrice.ContainsFocus Then dgLVItmPrice.Focus()
    End Sub

    ''' <summary>
    ''' The price column is not handled here; `CellValidating` compares its typed text instead.
    ''' </summary>
    Private Sub dgLVItmPrice_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLVItmPrice.CellEndEdit
        If Me.dgLVItmPrice.Columns(e.ColumnIndex).Name = "mapItmPriceCatName" Or Me.dgLVItmPrice.Columns(e.ColumnIndex).Name = "mapItmPriceCommission" Then
            Me._DirtyPrice = True
        End If
    End Sub

    Private Sub dgLVItmPrice_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLVItmPrice.CellValidating
        ' Validation also fires when leaving a cell that was never edited; with no editing control
        ' there is no typed text to compare.
        If dgLVItmPrice.EditingControl Is Nothing Then Exit Sub
        If Me.dgLVItmPrice.Columns(e.ColumnIndex).Name = "mapItmPricePrice" Then
            ' Compares the stored value with `mdUtil.mdVal` of the typed text. When they differ,
            ' that result is written back into the editor so the committed cell holds it.
            If Me.dgLVItmPrice.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> mdUtil.mdVal(dgLVItmPrice.EditingControl.Text) Then
                Me._DirtyPrice = True
                dgLVItmPrice.EditingControl.Text = mdUtil.mdVal(dgLVItmPrice.EditingControl.Text)
            End If
        End If
    End Sub
#End Region

#Region "Condiment Mapping Stock"
    Private Sub btStock_Click(sender As System.Object, e As System.EventArgs) Handles btStock.Click
        ' Stops when `ChkPkg` returns False.
        If Not clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbCondiment, True) Then Exit Sub
        Dim ldlg As New dlgMapMnItmStoItm
        ldlg._nRefBchid = Me._nRefBchid
        ldlg._nKtnId = Me._nKtnId
        ldlg.lcdtList = Me._dtMapMnItmStoItm
        ' Only an OK result marks the stock mapping as changed.
        If ldlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            _DirtyStore = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Also fires when `cbPriceGrp_EditValueChanged` fills these boxes from code, so loading a
    ''' price group marks prices dirty.
    ''' </summary>
    Private Sub txtPriceUseRate_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPriceUseRate.TextChanged, txtPriceUseBase.TextChanged, txtPriceUseUnit.TextChanged
        _DirtyPrice = True

    End Sub

    Private Sub btBackColor_Click(sender As System.Object, e As System.EventArgs) Handles btColor.Click
        Using ldlg As New dlgColor
        If ldlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' With no active button chosen, the button takes the form's own colours.
            If ldlg._btActive Is Nothing Then
                Me.btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
            Else
                Me.btColor.ForeColor = ldlg._btActive.ForeColor
                btColor.BackColor = ldlg._btActive.BackColor
            End If
        End If
        End Using
    End Sub

    ''' <summary>
    ''' Merging into a new table renamed `ItmPropTable` gives the XML a fixed table name.
    ''' `WriteSchema` keeps the column types so the text can be read back as a table.
    ''' </summary>
    Private Sub btCopyItmProp_Click(sender As System.Object, e As System.EventArgs) Handles btCopyItmProp.Click
        Dim ds As New DataSet
        ds.Tables.Add(New DataTable)
        ds.Tables(0).Merge(_dtItmProp)
        ds.Tables(0).TableName = "ItmPropTable"

        Dim sWriter As New StringWriter()
        ds.WriteXml(sWriter, XmlWriteMode.WriteSchema)

        Clipboard.SetText(sWriter.ToString())
    End Sub

    Private Sub cbPriceGrp_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles cbPriceGrp.EditValueChanged
        Dim constr As String

        ' The SQL sits in the CDATA of a throwaway element so the multi-line text needs no quote
        ' escaping; `xe.Value` returns it.
        Dim dx As XNamespace = XNamespace.Get("")
        Dim dt As XName = dx.GetName("a")

        If IsNothing(Me.cbPriceGrp.EditValue) Then Exit Sub
        ' An edit value equal to 0 is treated as no group chosen.
        If cbPriceGrp.EditValue = New Integer Then Exit Sub

        Dim xe As New XElement(dt)
        xe.Add(New XCData("

DECLARE @mnitmid int
DECLARE @bchid int
DECLARE @mnpricegrpid int
DECLARE @ktnid int

SET @mnpricegrpid={0}
SET @bchid={1}
SET @ktnid={2}
SET @mnitmid=(SELECT TOP 1 mnitmid FROM TMnItem WHERE mnpricegrpid=@mnpricegrpid AND bchid=@bchid AND mnitmActive=1)

IF @mnitmid IS NULL BEGIN
    SELECT 0 RETURN
END ELSE BEGIN
    SELECT *, CAST(mapItmPriceRowVer AS bigint) as mapItmPriceRowVer64 from VMapItmPrice where ktnid=@ktnid and mnitmid=@mnitmid AND bchid=@bchid ORDER BY mnPriceName
END
     "))
        constr = xe.Value
        Dim ldtMnItm As New DataTable
        ' Fills `{0}`, `{1}` and `{2}` with the group id, `gnBchid` and `_nKtnId`, matching the
        ' SET lines of the query.
        constr = String.Format(constr, CInt(cbPriceGrp.EditValue), gnBchid, _nKtnId)
        mdSQLFillData(constr, ldtMnItm, Nothing)

        ' The query answers with a single column holding 0 when the group has no active item; the
        ' current prices are then left untouched.
        If ldtMnItm.Rows.Count = 1 AndAlso ldtMnItm.Columns.Count = 1 AndAlso ldtMnItm.Rows(0)(0) = 0 Then
            Exit Sub
        Else
            ' Otherwise the old prices are cleared before any branch refills them.
            _dtItmPrice.Clear()

            ' A single row of type `UseRate` fills the rate fields with up to four decimals, for
            ' example 2.5 shown as "2.5" and 0 as "0".
            If (ldtMnItm.Rows.Count = 1) AndAlso ldtMnItm.Rows(0).Item("mapItmPriceType") = mdConst.enumMnItmPriceType.UseRate Then
                cbPriceType.SelectedIndex = 1
                txtPriceUseRate.Text = CDec(ldtMnItm.Rows(0).Item("mapItmPriceRate")).ToString("##0.####")
                txtPriceUseBase.Text = CDec(ldtMnItm.Rows(0).Item("mapItmPriceBase")).ToString("##0.####")

                txtPriceUseUnit.Text = ldtMnItm.Rows(0).Item("mapItmPriceUnit")
            ElseIf (ldtMnItm.Rows.Count = 1) AndAlso ldtMnItm.Rows(0).Item("mapItmPriceType") = mdConst.enumMnItmPriceType.CustomPrice Then
                cbPriceType.SelectedIndex = 2
                txtPriceUseRate.Text = ""
                txtPriceUseBase.Text = ""
                txtPriceUseUnit.Text = ""
            Else
                cbPriceType.SelectedIndex = 0
                ' Several rows, or one row of another type, go into the grid.
                ' `MissingSchemaAction.Ignore` drops columns that `_dtItmPrice` lacks.
                _dtItmPrice.Merge(ldtMnItm, False, MissingSchemaAction.Ignore)
            End If
            ' Called directly so the enabled state is applied even when `SelectedIndex` did not
            ' change and raised no event.
            cbPriceType_SelectedIndexChanged(Nothing, Nothing)

            clsLV.LVAutoColumn(dgLVItmPrice)

        End If
    End Sub

    ''' <summary>
    ''' Index 0 enables only the grid and its add button, index 1 only the rate, base and unit
    ''' fields, and any other index disables all of them.
    ''' </summary>
    Private Sub cbPriceType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPriceType.SelectedIndexChanged
        If cbPriceType.SelectedIndex = 0 Then
            Me.dgLVItmPrice.Enabled = True
            btAddItmPrice.Enabled = True

            txtPriceUseRate.Enabled = False
            lbPriceUseRate.Enabled = False

            txtPriceUseBase.Enabled = False
            lbPriceUseBase.Enabled = False

            txtPriceUseUnit.Enabled = False
            lbPriceUseUnit.Enabled = False
        ElseIf cbPriceType.SelectedIndex = 1 Then
            Me.dgLVItmPrice.Enabled = False
            btAddItmPrice.Enabled = False

            txtPriceUseRate.Enabled = True
            lbPriceUseRate.Enabled = True

            txtPriceUseBase.Enabled = True
            lbPriceUseBase.Enabled = True

            txtPriceUseUnit.Enabled = True
            lbPriceUseUnit.Enabled = True

        Else
            Me.dgLVItmPrice.Enabled = False
            btAddItmPrice.Enabled = False

            txtPriceUseRate.Enabled = False
            lbPriceUseRate.Enabled = False

            txtPriceUseBase.Enabled = False
            lbPriceUseBase.Enabled = False

            txtPriceUseUnit.Enabled = False
            lbPriceUseUnit.Enabled = False

        End If
    End Sub

    Private Sub btWebInfo_Click(sender As System.Object, e As System.EventArgs) Handles btWebInfo.Click


        Dim ldlg As New dlgEOrder_ItemInfo
        ldlg._nMnItmId = Me._nId
        ldlg.ShowDialog(Me)


    End Sub

    Private Sub btImage_Click(sender As System.Object, e As System.EventArgs) Handles btImage.Click
        ' An `_nId` of 0 marks an item not yet saved, which has no id to map an image to.
        If _nId = 0 Then
            MsgBox("New Item Cannot Add Image. Please save item first.", MsgBoxStyle.Information)
            Exit Sub
        Else
            Dim ldlg As New dlgMnMapImage
            ldlg._mnitmid = _nId
            ldlg._stoitmid = 0
            ldlg._szItemName = txtName.Text


            If ldlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            End If

        End If
    End Sub
End Class
