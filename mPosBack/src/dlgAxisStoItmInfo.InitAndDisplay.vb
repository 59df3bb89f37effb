' Fills the lookup controls of the item dialog from one batched query, sets which fields are
' visible, and loads an existing item into the fields. InitVal binds the group, department, unit,
' supplier, type and commission-level sources. Binding the department list triggers
' cbDept_SelectedIndexChanged, which loads that department's categories. DispDetail then sets
' values that are resolved against these sources, so it depends on InitVal having bound them
' first. The methods share _nId (0 for a new item), _nRefBchid, _nKtnId, _nRowVer and
' _dtCommLevel, and all three check the same key-code literal to decide whether the extra
' commission fields are used.
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository


Imports System.Resources

Partial Public Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form


    '****************
    '*   Functions  *
    '****************

    Private Function InitVal() As Boolean
        ' Builds seven SELECT statements separated by semicolons and fills them into one DataSet.
        ' Results are read by position, so statement order sets the table index: 1 units, 2
        ' suppliers, 3 groups, 4 types, 5 departments, 6 commission levels.
        Dim ds As New DataSet
        Dim szSQLString As String

        szSQLString = " Select *,  CAST(stoitmCatRowVer AS bigint) as stoitmCatRowVer64  from TStoItmCat" _
                    & " where ktnid=" & _nKtnId & " AND bchid=" & _nRefBchid & " order by stoitmCatName; " & vbCrLf

        szSQLString = szSQLString & " Select *  from TUnit" _
                    & " where bchid=" & _nRefBchid & " ; " & vbCrLf

        ' Only rows with cstsprIsCst = 0 and cstsprActive = 1 are offered, sorted by display code.
        szSQLString = szSQLString & " Select cstsprid,cstsprDisp,cstsprName from TCstSpr" _
                    & " where cstsprIsCst=0" _
                    & " and cstsprActive=1" _
                    & " and bchid=" & _nRefBchid _
                    & " order by cstsprDisp; " & vbCrLf

        szSQLString = szSQLString & " Select itmgrpid,itmgrpName,itmgrpDesp from TItmGrp" _
                    & " where bchid=" & _nRefBchid _
                    & " order by itmgrpName; " & vbCrLf

        szSQLString = szSQLString & " Select itmtypeid,itmtypeName,itmtypeMoney01 from TItmType" _
                    & " where bchid=" & _nRefBchid _
                    & " order by itmtypeName; " & vbCrLf
        szSQLString = szSQLString & " Select ktnid,ktnName from TKitchen" _
                    & " where bchid=" & _nRefBchid _
                    & " ; " & vbCrLf
        ' Only active commission levels are loaded; itmtypeid is included with each level.
        szSQLString = szSQLString & " Select stocommlvlid, stocommlvlName, stocommlvlLevel1, stocommlvlLevel2, stocommlvlLevel3, itmtypeid from TStoCommLvl" _
                    & " where stocommlvlActive=1 AND bchid=" & _nRefBchid _
                    & " order by stocommlvlName; " & vbCrLf

        Call mdSQLFillData(szSQLString, ds, Nothing)

        sluGrp.Properties.DataSource = ds.Tables(3)
        sluGrp.Properties.ValueMember = "itmgrpid"
        sluGrp.Properties.DisplayMember = "itmgrpName"
        Call clsDevEx.SearchlookupeditAddColumn(sluGrpView, "itmgrpName", "Name", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluGrpView, "itmgrpDesp", "Description", True, False)

        ' Display and value members are set before DataSource because assigning DataSource raises
        ' SelectedIndexChanged. The handler reads SelectedValue, which must already resolve to
        ' ktnid rather than to the row object.
        cbDept.DisplayMember = "ktnName"
        cbDept.ValueMember = "ktnid"
        cbDept.DataSource = ds.Tables(5)

        cbUnit.DisplayMember = "unitName"
        cbUnit.ValueMember = "unitID"
        cbUnit.DataSource = ds.Tables(1)

        sluSpr.Properties.DataSource = ds.Tables(2)
        sluSpr.Properties.ValueMember = "cstsprid"
        sluSpr.Properties.DisplayMember = "cstsprName"
        Call clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstsprDisp", "Code", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluSprView, "cstsprName", "Name", True, False)
        ' A supplier is preselected only when _nSprId is positive; zero or a negative value leaves
        ' the lookup empty.
        If _nSprId > 0 Then
            sluSpr.EditValue = _nSprId
        End If
        sluType.Properties.DataSource = ds.Tables(4)
        sluType.Properties.ValueMember = "itmtypeid"
        sluType.Properties.DisplayMember = "itmtypeName"
        Call clsDevEx.SearchlookupeditAddColumn(sluTypeView, "itmtypeName", "Name", True, False)

        ' The percentage column is added to the type lookup only when the key code differs from
        ' this literal. When it matches, the commission-level lookup is set up instead.
        If clsKeyCode.GetKeyCode = "pKhG54" Then

        Else
            ' The custom format appends a percent sign with no decimals, so 12.6 displays as
            ' "13%".
            With clsDevEx.SearchlookupeditAddColumn(sluTypeView, "itmtypeMoney01", "Percentage", True, False)
                .DisplayFormat.FormatType = FormatType.Custom
                .DisplayFormat.FormatString = "{0:0}%"
            End With
        End If

        If clsKeyCode.GetKeyCode = "pKhG54" Then

            Try

                ' Copy gives _dtCommLevel its own rows, separate from the table bound to the
                ' lookup. If it fails, a message box is shown and binding continues.
                _dtCommLevel = ds.Tables(6).Copy()

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try


            sluCommLvl.Properties.DataSource = ds.Tables(6)
            sluCommLvl.Properties.ValueMember = "stocommlvlid"
            sluCommLvl.Properties.DisplayMember = "stocommlvlName"
            ' Existing view columns are cleared so the lookup shows only the four columns added
            ' next.
            sluCommLvlView.Columns.Clear()
            Call clsDevEx.SearchlookupeditAddColumn(sluCommLvlView, "stocommlvlName", "Name", True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluCommLvlView, "stocommlvlLevel1", "Comm. Level 1", True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluCommLvlView, "stocommlvlLevel2", "Comm. Level 2", True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluCommLvlView, "stocommlvlLevel3", "Comm. Level 3", True, False)

        Else
            ' When the key code does not match, the commission-level label and lookup are hidden.
            lbCommLvl.Visible = False
            sluCommLvl.Visible = False
        End If

        ' Always returns True; a failed query is not reported through this value.
        Return True

    End Function

    ''' <summary>
    ''' Runs whenever the department changes, including when InitVal binds the list and when
    ''' DispDetail sets SelectedValue. It stores the new ktnid in _nKtnId and reloads the categories
    ''' for that department and branch.
    ''' </summary>
    Private Sub cbDept_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDept.SelectedIndexChanged
        Dim ds As New DataSet
        Dim szSQLString As String

        _nKtnId = cbDept.SelectedValue
        szSQLString = " Select *,  CAST(stoitmCatRowVer AS bigint) as stoitmCatRowVer64  from TStoItmCat" _
            & " where ktnid=" & _nKtnId & " and bchid=" & _nRefBchid & " order by stoitmCatName; "

        Call mdSQLFillData(szSQLString, ds, Nothing)

        sluCat.Properties.DataSource = ds.Tables(0)
        sluCat.Properties.ValueMember = "stoitmCatid"
        sluCat.Properties.DisplayMember = "stoitmCatName"
        Call clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatName", "Name", True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatDesp", "Description", True, False)

    End Sub

    ''' <summary>
    ''' _nId = 0 means a new item. New items hide the moving average and use the editable type
    ''' combo; existing items lock the quantity in store and show the type as read-only text.
    ''' </summary>
    Private Sub InitFormLayout()

        If _nId = 0 Then
            Me.txtMvAvg.Visible = False
            Me.lbMvAvg.Visible = False
            Me.txtStoItmType.Visible = False
            Me.cbStoItmType.Visible = True

        Else

            Me.txtQtyInStore.ReadOnly = True
            Me.txtStoItmType.Visible = True
            Me.cbStoItmType.Visible = False
        End If

        ' Only the editable combo is checked. Its text must be exactly "Stock Item" or "Service";
        ' any other text leaves the visibility set above unchanged.
        If cbStoItmType.Visible Then
            If cbStoItmType.Text = "Stock Item" Then
                Me.txtQtyInStore.Visible = True
                Me.lbQtyInStore.Visible = True
                Me.lbMvAvg.Visible = True
                Me.txtMvAvg.Visible = True
            ElseIf cbStoItmType.Text = "Service" Then

                Me.txtQtyInStore.Visible = False
                Me.lbQtyInStore.Visible = False
                Me.lbMvAvg.Visible = False
                Me.txtMvAvg.Visible = False
            End If
        End If

        ' glUsrLevel is a bit mask. If the purchase-cost bit is clear, the moving average is
        ' hidden even when the type branch above made it visible, so this step must come after
        ' that branch.
        If (glUsrLevel And enumUsrLevel.LevelCanViewPurchaseCost) = 0 Then
            Me.txtMvAvg.Visible = False
            Me.lbMvAvg.Visible = False
        End If

        ' Retail-barcode and eyewear start-ups hide the print, sell and hide checkboxes. Every
        ' other start-up type hides the minimum sell price instead.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Me.ckCanPrint.Visible = False
            Me.ckCanSell.Visible = False
            Me.ckHide.Visible = False
        Else
            Me.txtMinSellPrice.Visible = False
            Me.lbMinSellPrice.Visible = False
        End If

        ' The second and third commission inputs are shown only under the same key-code match used
        ' in InitVal.
        If clsKeyCode.GetKeyCode = "pKhG54" Then
            lbCommission2.Visible = True
            lbCommission3.Visible = True
            txtCommission2.Visible = True
            txtCommission3.Visible = True
            cbTypeCommissionPercent2.Visible = True
            cbTypeCommissionPercent3.Visible = True
        Else
            lbCommission2.Visible = False
            lbCommission3.Visible = False
            txtCommission2.Visible = False
            txtCommission3.Visible = False
            cbTypeCommissionPercent2.Visible = False
            cbTypeCommissionPercent3.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' A new item gets default values and returns without querying. Index 1 on the commission-type
    ''' combos matches a stored flag of False, as the mapping further down shows.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim szSQLString As String
        Dim ds As New DataSet
        Dim dt As New DataTable
        Dim dRow As DataRow

        If _nId = 0 Then
            txtQtyInStore.Text = 0
            ckActive.Checked = True
            ckGovTax.Checked = True
            cbTypeCommissionPercent.SelectedIndex = 1
            cbTypePmtCommPercent.SelectedIndex = 1
            cbTypeCommissionPercent2.SelectedIndex = 1
            cbTypeCommissionPercent3.SelectedIndex = 1
            ckCanPrint.Checked = False
            ckCanSell.Checked = True
            cbStoItmType.SelectedIndex = 0
            Return True
        End If

        ' Reads the item row, with its row version cast to bigint, and the sum of its
        ' stock-transaction quantities. The sum is filtered by gnBchid, while the item row is
        ' filtered by _nRefBchid.
        szSQLString = " Select *,  CAST(stoitmRowVer AS bigint) as stoitmRowVer64  from VStoItmAcc" _
            & " where stoitmid=" & _nId & " and bchid=" & _nRefBchid & " ; "


        szSQLString = szSQLString & " Select SUM(StoTransQty) From TStoTrans Where stoitmid=" & _nId & " and bchid=" & gnBchid & " ; "
        Call mdSQLFillData(szSQLString, ds, Nothing)
        ' Merge copies the first result into dt. If no item matches, Rows(0) raises an exception.
        dt.Merge(ds.Tables(0))
        ' Setting cbDept.SelectedValue next fires the department handler, which rebinds sluCat for
        ' that department. This lets the later sluCat.EditValue find its category.
        dRow = dt.Rows(0)

        ''1. Display General info 
        cbDept.SelectedValue = dRow.Item("ktnid")
        ' The 64-bit row version is kept in _nRowVer for the rest of the class to use.
        _nRowVer = dRow.Item("stoitmRowVer64")
        Me.txtName.Text = dRow.Item("stoitmName")
        Me.txtBarcode1.Text = dRow.Item("stoitmBarCode")
        Me.txtCode.Text = dRow.Item("stoitmCode")

        ' A null or zero group id leaves the lookup empty; the same rule applies to category, type
        ' and supplier below.
        If Not IsDBNull(dRow.Item("itmgrpid")) Then
            If dRow.Item("itmgrpid") = 0 Then

            Else
                sluGrp.EditValue = dRow.Item("itmgrpid")
            End If
        End If

        If Not IsDBNull(dRow.Item("stoitmCatid")) Then
            If dRow.Item("stoitmCatid") = 0 Then

            Else
                sluCat.EditValue = dRow.Item("stoitmCatid")
            End If
        End If

        If Not IsDBNull(dRow.Item("itmtypeid")) Then
            If dRow.Item("itmtypeid") = 0 Then

            Else
                sluType.EditValue = dRow.Item("itmtypeid")
                ' When an item type is set, the commission-level lookup is disabled.
                sluCommLvl.Enabled = False
            End If
        End If


        Me.txtMemo.Text = If(IsDBNull(dRow.Item("stoitmMemo")), "", dRow.Item("stoitmMemo"))
        Me.txtMemo1.Text = If(IsDBNull(dRow.Item("stoitmMemo1")), "", dRow.Item("stoitmMemo1"))

        If Not IsDBNull(dRow.Item("cstsprid")) Then
            If dRow.Item("cstsprid") = 0 Then
            Else
                sluSpr.EditValue = dRow.Item("cstsprid")
            End If
        End If

        ' Null prices show as blank. Other values get thousands separators and two decimals, so
        ' 1234.5 becomes "1,234.50" and -3 becomes "-3.00".
        If IsDBNull(dRow.Item("stoitmCostPrice")) Then
            Me.txtCostPrice.Text = ""
        Else
            Me.txtCostPrice.Text = CDec(dRow.Item("stoitmCostPrice")).ToString("#,##0.00;-#,##0.00")
        End If
        If IsDBNull(dRow.Item("stoitmPrice")) Then
            txtSellPrice.Text = ""
        Else
            txtSellPrice.Text = CDec(dRow.Item("stoitmPrice")).ToString("#,##0.00;-#,##0.00")
        End If

        If IsDBNull(dRow.Item("stoitmMinPrice")) Then
            Me.txtMinSellPrice.Text = ""
        Else
            Me.txtMinSellPrice.Text = CDec(dRow.Item("stoitmMinPrice")).ToString("#,##0.00;-#,##0.00")
        End If
        If IsDBNull(dRow.Item("stoitmOrderQty")) Then
            Me.txtOrderQty.Text = ""
        Else
            ' Quantities show up to four decimals without trailing zeros, so 2.5000 becomes "2.5"
            ' and 0 becomes "0".
            Me.txtOrderQty.Text = CDec(dRow.Item("stoitmOrderQty")).ToString("##0.####")
        End If
        If IsDBNull(dRow.Item("stoitmReOrder")) Then
            Me.txtReOrder.Text = ""
        Else
            Me.txtReOrder.Text = CDec(dRow.Item("stoitmReOrder")).ToString("##0.####")
        End If
        'Qty
        If IsDBNull(ds.Tables(1)(0)(0)) Then
            ' SUM over no transactions returns NULL, so an item with no stock movements shows 0.
            Me.txtQtyInStore.Text = 0
        Else
            Me.txtQtyInStore.Text = CDec(ds.Tables(1)(0)(0)).ToString("##0.####")
        End If

        If IsDBNull(dRow.Item("unitName")) Then
        Else
            ' The unit is chosen by matching its display text, not by id.
            cbUnit.Text = dRow.Item("unitName")
        End If

        'CkBox items
        Me.ckCanSell.Checked = CBool(dRow.Item("stoitmCanSell"))
        ' These flags are converted directly, with no null check.
        Me.ckCanPrint.Checked = CBool(dRow.Item("stoitmCanPrint"))
        Me.ckActive.Checked = CBool(dRow.Item("stoitmActive"))
        Me.txtMvAvg.Text = CDec(dRow.Item("stoitmMvAvg")).ToString("#,##0.00;-#,##0.00")

        If IsDBNull(dRow.Item("stoitmCommission")) Then
            Me.txtCommission.Text = ""
        Else
            Me.txtCommission.Text = CDec(dRow.Item("stoitmCommission")).ToString("#,##0.00;-#,##0.00")
        End If

        ' A null or True flag selects index 0, and False selects index 1. OrElse stops CBool from
        ' running on a null value.
        Me.cbTypeCommissionPercent.SelectedIndex = If(dRow.Item("stoitmTypeCommissionPercent") Is DBNull.Value = True OrElse CBool(dRow.Item("stoitmTypeCommissionPercent")), 0, 1)


        If IsDBNull(dRow.Item("stoitmPmtCommission")) Then
            Me.txtPmtComm.Text = ""
        Else
            Me.txtPmtComm.Text = CDec(dRow.Item("stoitmPmtCommission")).ToString("#,##0.00;-#,##0.00")
        End If

        ' The payment-commission type follows the same rule: null or True gives index 0, False
        ' gives index 1.
        If IsDBNull(dRow.Item("stoitmTypePmtCommPercent")) Then
            Me.cbTypePmtCommPercent.SelectedIndex = 0
        Else
            Me.cbTypePmtCommPercent.SelectedIndex = If(CBool(dRow.Item("stoitmTypePmtCommPercent")), 0, 1)
        End If

        If IsDBNull(dRow.Item("stoitmCommission2")) Then
            Me.txtCommission2.Text = ""
        Else
            Me.txtCommission2.Text = CDec(dRow.Item("stoitmCommission2")).ToString("#,##0.00;-#,##0.00")
        End If

        Me.cbTypeCommissionPercent2.SelectedIndex = If(dRow.Item("stoitmTypeCommissionPercent2") Is DBNull.Value = True OrElse CBool(dRow.Item("stoitmTypeCommissionPercent2")), 0, 1)

        If IsDBNull(dRow.Item("stoitmCommission3")) Then
            Me.txtCommission3.Text = ""
        Else
            Me.txtCommission3.Text = CDec(dRow.Item("stoitmCommission3")).ToString("#,##0.00;-#,##0.00")
        End If

        Me.cbTypeCommissionPercent3.SelectedIndex = If(dRow.Item("stoitmTypeCommissionPercent3") Is DBNull.Value = True OrElse CBool(dRow.Item("stoitmTypeCommissionPercent3")), 0, 1)

        Me.ckGovTax.Checked = CBool(dRow.Item("stoitmGovTax"))
        Me.ckHide.Checked = CBool(dRow.Item("stoitmHide"))

        ' Type 0 is shown as "Stock Item" (index 0); any other value is shown as "Service" (index
        ' 1), the same strings InitFormLayout compares.
        If dRow.Item("stoitmType") = 0 Then
            Me.txtStoItmType.Text = "Stock Item"
            cbStoItmType.SelectedIndex = 0
        Else
            Me.txtStoItmType.Text = "Service"
            cbStoItmType.SelectedIndex = 1
        End If

        If clsKeyCode.GetKeyCode = "pKhG54" Then


            ' The commission level is restored only under the key-code match, and only when the
            ' stored id is not null.
            If Not IsDBNull(dRow.Item("stocommlvlid")) Then

                sluCommLvl.EditValue = dRow.Item("stocommlvlid")
            End If
        End If

        ' Returns True whenever the item loads without an exception.
        Return True

    End Function

End Class
