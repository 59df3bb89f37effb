' Saves an edited stock item and keeps the dialog's price, commission and lookup fields in step
' with each other. UpdateLens checks the form and builds one T-SQL batch inside a single
' transaction. The batch writes a shared set of columns to the item row and to its variant rows,
' whose codes are the item code plus a "-____-___" suffix, for one branch or for each row of
' _dtGrpEdit. It then commits and reports the result. Handlers that test _bInit do nothing until
' it is set, and the key code from clsKeyCode picks between commission-level handling and
' percentage handling for colour tags.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Partial Public Class dlgAxisStoItmInfo
    Inherits System.Windows.Forms.Form

    Private Sub ckCanSell_CheckedChanged(sender As Object, e As EventArgs) Handles ckCanSell.CheckedChanged
        ' Does nothing before _bInit is set. After that, the sell flag enables or disables all six
        ' price, print, commission and tax controls together.
        If Not _bInit Then Exit Sub

        Dim bEnable As Boolean

        If ckCanSell.Checked = True Then
            bEnable = True
        Else
            bEnable = False
        End If

        ' UpdateLens only demands a selling price while txtSellPrice is enabled, so clearing the
        ' sell flag lets an item be saved with no price, stored as null.
        txtSellPrice.Enabled = bEnable
        txtMinSellPrice.Enabled = bEnable

        ckCanPrint.Enabled = bEnable
        txtCommission.Enabled = bEnable
        cbTypeCommissionPercent.Enabled = bEnable
        ckGovTax.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' Returns True only when the batch result comes back as an Integer. Each failed check shows a
    ''' message and returns False before the wait state is turned on and before any SQL is built.
    ''' </summary>
    Private Function UpdateLens() As Boolean
        Dim nCnt As Integer
        Dim msg As Object
        Dim szCode As String
        Dim sqlupd As String = ""
        Dim sqlupdGrp As String
        Dim sqlupdItm As String
        Dim sqlflds As String = ""
        Dim sqlvals As String = ""
        Dim sql As String = ""

        UpdateLens = False
        nCnt = 0

        '-- validate Product  name
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "ProductNameCannotEmpty", "Product Name Cannot Empty"), vbExclamation)
            Exit Function
        End If

        If sluCat.EditValue Is Nothing Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "CategoryCannotEmpty", "Category Cannot Empty"), vbExclamation)
            Exit Function
        End If

        If cbUnit.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "UnitCannotEmpty", "Unit Cannot Empty"), vbExclamation)
            Exit Function
        End If

        If txtSellPrice.Enabled Then
            If txtSellPrice.Text.Trim = "" Then
                MsgBox(mdTools.mdGetLangString(Me.Name, "SellingPriceCannotEmpty", "Selling Price Cannot Empty"), vbExclamation)
                Exit Function
            End If
        End If

        szCode = txtCode.Text
        ' The length check counts the text as typed, spaces included. For example, with
        ' _nCodeLength 8, "ABC-1234X" (9 characters) is rejected.
        If szCode.Length > _nCodeLength Then
            MsgBox("Item Code Length more than " & _nCodeLength, vbExclamation)
            Exit Function
        End If

        ' Non-stock items lose their store, reorder and order quantities, so the reorder and order
        ' quantity columns below are written as null for them.
        If cbStoItmType.Text <> "Stock Item" Then
            txtQtyInStore.Text = ""
            txtReOrder.Text = ""
            txtOrderQty.Text = ""
        End If

        sqlflds = ""
        sqlvals = ""
        sqlupd = ""
        sql = ""

        mdUtil.mdWait(True)

        ' Only @cstsprid, @itmtypeid, @itmgrpid and @stoitmCatid get values below. The matching
        ' columns refer to these variables, so each value is resolved once inside the batch.
        sql = sql & " declare @dbid int " & vbCrLf
        sql = sql & " declare @stoitmid int " & vbCrLf
        sql = sql & " declare @Count int " & vbCrLf
        sql = sql & " declare @subid int " & vbCrLf
        sql = sql & " declare @cstsprid int " & vbCrLf
        sql = sql & " declare @itmtypeid int " & vbCrLf
        sql = sql & " declare @itmgrpid int " & vbCrLf
        sql = sql & " declare @docUserNameid int " & vbCrLf
        sql = sql & " declare @stoitmCatid int " & vbCrLf
        sql = sql & " declare @StoTransid int " & vbCrLf

        ' No supplier, type or group selected stores 0. The category needs no such branch because
        ' validation already rejected an empty category.
        If sluSpr.EditValue Is Nothing Then
            sql = sql & " select @cstsprid=0; " & vbCrLf
        Else
            sql = sql & " select @cstsprid=(" & sluSpr.EditValue & "); " & vbCrLf
        End If

        If Not sluType.EditValue Is Nothing Then
            sql = sql & " select @itmtypeid=" & sluType.EditValue & "; " & vbCrLf
        Else
            sql = sql & " set @itmtypeid=0; " & vbCrLf
        End If

        If Not sluGrp.EditValue Is Nothing Then
            sql = sql & " select @itmgrpid=" & sluGrp.EditValue & "; " & vbCrLf
        Else
            sql = sql & " set @itmgrpid=0; " & vbCrLf
        End If

        sql = sql & " select @stoitmCatid=" & sluCat.EditValue & " ; " & vbCrLf

        ' Every update and both TCommon changes below sit between this and the COMMIT, so they are
        ' applied as one unit.
        sql = sql & " begin transaction " & vbCrLf

        ' Each call adds a column to sqlupd, the shared SET list that every update below copies.
        ' KTN name and PLU are written as empty text, and service charge, colours and sync flag as
        ' fixed values.
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmKtnName", "", sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmPLU", "", sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCommission", (mdUtil.mdVal(txtCommission.Text)), sqlupd, False)
        ' The first entry of each commission-type combo stores 1 and any other entry stores 0. So
        ' SelectedIndex 0 gives 1 and SelectedIndex 1 gives 0.
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmTypeCommissionPercent", (IIf(cbTypeCommissionPercent.SelectedIndex = 0, 1, 0)), sqlupd, False)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCommission2", (mdUtil.mdVal(txtCommission2.Text)), sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmTypeCommissionPercent2", (IIf(cbTypeCommissionPercent2.SelectedIndex = 0, 1, 0)), sqlupd, False)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCommission3", (mdUtil.mdVal(txtCommission3.Text)), sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmTypeCommissionPercent3", (IIf(cbTypeCommissionPercent3.SelectedIndex = 0, 1, 0)), sqlupd, False)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmPmtCommission", (mdUtil.mdVal(txtPmtComm.Text)), sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmTypePmtCommPercent", (IIf(cbTypePmtCommPercent.SelectedIndex = 0, 1, 0)), sqlupd, False)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmSvcChg", False, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmGovTax", ckGovTax.Checked, sqlupd, False)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmHide", ckHide.Checked, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCanSell", ckCanSell.Checked, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCanPrint", ckCanPrint.Checked, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmActive", ckActive.Checked, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmBackColor", 0, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmForeColor", 0, sqlupd, False)

        ' These columns take the batch variables and pass True as the last argument, the same flag
        ' used for the literal null and the RIGHT(...) name expression below.
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "cstsprid", "@cstsprid", sqlupd, True)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "itmtypeid", "@itmtypeid", sqlupd, True)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "itmgrpid", "@itmgrpid", sqlupd, True)

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmMemo", txtMemo.Text.Trim(), sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmMemo1", txtMemo1.Text.Trim(), sqlupd, False)

        ' A blank box stores null, while any other text goes through mdVal. So "" becomes null and
        ' "12" becomes 12.
        If txtReOrder.Text.Trim = "" Then
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmReOrder", "null", sqlupd, True)
        Else
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmReOrder", mdUtil.mdVal(txtReOrder.Text), sqlupd, False)
        End If

        If txtOrderQty.Text.Trim = "" Then
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmOrderQty", "null", sqlupd, True)
        Else
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmOrderQty", mdUtil.mdVal(txtOrderQty.Text), sqlupd, False)
        End If

        If txtSellPrice.Text.Trim = "" Then
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmPrice", "null", sqlupd, True)
        Else
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmPrice", mdUtil.mdVal(txtSellPrice.Text), sqlupd, False)
        End If

        If txtMinSellPrice.Text.Trim = "" Then
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmMinPrice", "null", sqlupd, True)
        Else
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmMinPrice", mdUtil.mdVal(txtMinSellPrice.Text), sqlupd, False)
        End If


        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCatid", "@stoitmCatid", sqlupd, True)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmUnitID", cbUnit.SelectedValue, sqlupd, False)
        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmSyncFlag", 0, sqlupd, False)

        ' The type comes from the combo when it is visible, else from txtStoItmType. Any text
        ' other than "Stock Item" is saved as a service item.
        If cbStoItmType.Visible Then
            If cbStoItmType.Text = "Stock Item" Then
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmType", mdConst.enumStoItmType.StoItmSto, sqlupd, False)
            Else
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmType", mdConst.enumStoItmType.StoItmSvc, sqlupd, False)
            End If
        ElseIf txtStoItmType.Text = "Stock Item" Then
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmType", mdConst.enumStoItmType.StoItmSto, sqlupd, False)
        Else
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmType", mdConst.enumStoItmType.StoItmSvc, sqlupd, False)
        End If


        ' The commission level is written only under this key code and only when one is chosen;
        ' otherwise the column is left out of the update.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            If sluCommLvl.EditValue IsNot Nothing Then
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stocommlvlid", sluCommLvl.EditValue, sqlupd, False)
            End If
        End If

        mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmMvAvg", mdUtil.mdVal(txtMvAvg.Text), sqlupd, False)


        ' LIKE's "_" matches exactly one character, so for code A100 this matches variants such as
        ' "A100-0001-002" in the branch later filled into {0}. The pattern uses the code as typed
        ' now.
        Dim StoWhere As String = " stoitmCode LIKE '" & mdDBUtil.mdSQLMkStr(szCode) & "-____-___' AND bchid={0}"
        ' Each variant is named with the new item name plus the last 9 characters of its own code.
        ' For "A100-0001-002" and name "Shirt" the variant name is "Shirt -0001-002".
        Dim StoName As String = "'" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & " '+ RIGHT(stoitmCode, 9)"

        ' With no group-edit name only _nRefBchid is updated; otherwise the same statements repeat
        ' for each bchid in _dtGrpEdit.
        If (_szGrpEditName = "") Then
            ' Copying sqlupd first keeps the shared list free of name columns. Variants get the
            ' expression names and the item row gets plain names without each polluting the
            ' other's list.
            sqlupdGrp = sqlupd
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmName", StoName, sqlupdGrp, True)
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmRcpName", StoName, sqlupdGrp, True)

            ' Variants are updated with the shared columns and their derived names but keep their
            ' own codes.
            mdSqlTSql.mdSQLTransSet(sql, "TStoItmAcc", sqlupdGrp, String.Format(StoWhere, _nRefBchid))

            ' Only the item row itself, matched by _nId, also receives the code and the plain name
            ' and receipt name.
            sqlupdItm = sqlupd
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCode", txtCode.Text.Trim, sqlupdItm, False)
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmName", txtName.Text.Trim, sqlupdItm, False)
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmRcpName", txtName.Text.Trim & "", sqlupdItm, False)
            mdSqlTSql.mdSQLTransSet(sql, "TStoItmAcc", sqlupdItm, "stoitmid=" & _nId & " AND bchid=" & _nRefBchid)

            ' The moving average goes into TStoItmMvg for the variants (found through TStoItmAcc
            ' with the same pattern) and then for the item, in the same branch.
            mdSqlTSql.mdSQLTransSet(sql, "TStoItmMvg", "stoitmMvAvg=" & mdUtil.mdVal(txtMvAvg.Text),
                " stoitmid in (select stoitmid from TStoItmAcc where " &
                String.Format(StoWhere, _nRefBchid) & ") and bchid=" & _nRefBchid)

            mdSqlTSql.mdSQLTransSet(sql, "TStoItmMvg", "stoitmMvAvg=" & mdUtil.mdVal(txtMvAvg.Text),
                "stoitmid=" & _nId & " AND bchid=" & _nRefBchid)
        Else
            Dim i As Integer

            ' Each pass starts from a fresh copy of sqlupd and uses that row's bchid in every
            ' WHERE clause.
            For i = 0 To _dtGrpEdit.Rows.Count - 1
                sqlupdGrp = sqlupd
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmName", StoName, sqlupdGrp, True)
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmRcpName", StoName, sqlupdGrp, True)

                mdSqlTSql.mdSQLTransSet(sql, "TStoItmAcc", sqlupdGrp, String.Format(StoWhere, _dtGrpEdit.Rows(i)("bchid")))

                sqlupdItm = sqlupd
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmCode", txtCode.Text, sqlupdItm, False)
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmName", txtName.Text.Trim, sqlupdItm, False)
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "stoitmRcpName", txtName.Text.Trim & "", sqlupdItm, False)
                mdSqlTSql.mdSQLTransSet(sql, "TStoItmAcc", sqlupdItm, "stoitmid=" & _nId & " AND bchid=" & _dtGrpEdit.Rows(i)("bchid"))
                mdSqlTSql.mdSQLTransSet(sql, "TStoItmMvg", "stoitmMvAvg=" & mdUtil.mdVal(txtMvAvg.Text),
                    " stoitmid in (select stoitmid from TStoItmAcc where " &
                    String.Format(StoWhere, _dtGrpEdit.Rows(i)("bchid")) & ") and bchid=" & _dtGrpEdit.Rows(i)("bchid"))

                mdSqlTSql.mdSQLTransSet(sql, "TStoItmMvg", "stoitmMvAvg=" & mdUtil.mdVal(txtMvAvg.Text),
                    "stoitmid=" & _nId & " AND bchid=" & _dtGrpEdit.Rows(i)("bchid"))

            Next
        End If

        ' Both TCommon rows change inside the transaction: comid 6 gets the server time and comid
        ' 45's counter goes up by one, so they change only if the item updates commit.
        sql = sql & " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbCrLf
        sql = sql & " Update TCommon set comInt32=comInt32+1 where comid=" & 45 & vbCrLf

        sql = sql & " COMMIT TRANSACTION " & vbCrLf
        ' The trailing Select 1 is the Integer result tested below; any other value returned is
        ' shown as the message.
        sql = sql & " Select 1 " & vbCrLf

        msg = mdSqlComm.mdSQLTransEndRet(sql)
        If TypeOf (msg) Is Integer Then
            UpdateLens = True
        Else
            MsgBox(msg, vbExclamation)
        End If

        mdUtil.mdWait(False)

    End Function

    Private Sub cbStoItmType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbStoItmType.SelectedIndexChanged
        ' A change of item type rebuilds the layout through InitFormLayout.
        Call InitFormLayout()
    End Sub

    Private Sub sluType_AddNewValue(sender As Object, e As AddNewValueEventArgs) Handles sluType.AddNewValue

        ' Reuses the generic edit dialog, with txtDesp as the tag's percentage.
        Dim dlg As New dlgEditInfo
        dlg.Text = "Add New " & "Color Tag"

        ' Under this key code the percentage box is hidden and preset to "0" so the numeric check
        ' below still passes; otherwise it is labelled Percentage.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            dlg.txtDesp.Text = "0"
            dlg.lbDesp.Visible = False
            dlg.txtDesp.Visible = False
            dlg.btColor.Visible = False
            dlg.ckActive.Visible = False
        Else
            dlg.lbDesp.Text = "Percentage"
            dlg.btColor.Visible = False
            dlg.ckActive.Visible = False
        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' A blank name cancels silently, and a non-numeric percentage is rejected before any
            ' SQL is built.
            If dlg.txtName.Text = "" Then
                Exit Sub
            End If
            If Not IsNumeric(dlg.txtDesp.Text) Then
                MsgBox("Percentage must be digit", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim info As String = Trim(dlg.txtName.Text)
            Dim tagpercentage As Decimal = CDec(dlg.txtDesp.Text)
            Dim sqlflds As String = ""
            Dim sqlvals As String = ""
            Dim szSQL As String = ""
            Dim msg As Object

            sqlflds = ""
            sqlvals = ""

            szSQL = ""
            szSQL = szSQL & " declare @itmtypeid int " & vbCrLf
            szSQL = szSQL & " declare @Count int " & vbCrLf

            '  check if exist
            szSQL = szSQL & " select @Count=(Select count(*) From TItmType Where itmtypeName=N'" & mdDBUtil.mdSQLMkStr(info) & "' and bchid=" & mdConst.gnBchid & ") " & vbCrLf
            ' A name already used in this branch makes the batch return 0 and stop before the
            ' transaction, so only one result table comes back.
            szSQL = szSQL & " if @Count>0 BEGIN select 0 RETURN END " & vbCrLf
            ' --
            szSQL = szSQL & " select @itmtypeid=(ISNULL((Select max(itmtypeid) From TItmType where bchid=" & mdConst.gnBchid & "),0)) " & vbCrLf
            ' The new id is one above the branch's highest id. For example, max 7 gives 8, and no
            ' rows gives ISNULL 0 plus 1, which is 1.
            szSQL = szSQL & " select @itmtypeid=@itmtypeid + 1 " & vbCrLf

            szSQL = szSQL & " begin transaction " & vbCrLf
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "itmtypeid", "@itmtypeid", "|", True)
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "itmtypeName", info, "|", False)
            mdDBUtil.mdDBInstString(sqlflds, sqlvals, "itmtypeMoney01", mdUtil.mdVal(tagpercentage), "|", False)

            ' When gnBchid is 9999, one row is inserted for each active TBchInfo entry under it,
            ' using its bchinfoid as the row's bchid, and the change table is updated for that
            ' branch.
            If mdConst.gnBchid = 9999 Then
                Dim adoTmp As New DataTable
                Dim szSQLbchid As String
                Dim bchflds As String
                Dim bchvals As String

                Dim j As Integer

                szSQLbchid = " Select bchinfoid as bchid from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 ; "
                mdSqlComm.mdSQLFillData(szSQLbchid, adoTmp, Nothing)

                For j = 0 To adoTmp.Rows.Count - 1
                    ' Copying the shared lists on each pass gives every inserted row exactly one
                    ' bchid column.
                    bchflds = sqlflds
                    bchvals = sqlvals
                    mdDBUtil.mdDBInstString(bchflds, bchvals, "bchid", adoTmp.Rows(j)("bchid"), "|", False)
                    mdSqlTSql.mdSQLTransInsert(szSQL, "TItmType", bchflds, bchvals)
                    mdDBUtil.mdDBUpdateChangeTable(szSQL, "TItmType", adoTmp.Rows(j)("bchid"))
                Next
            Else
                ' Any other branch inserts a single row under its own bchid.
                mdDBUtil.mdDBInstString(sqlflds, sqlvals, "bchid", mdConst.gnBchid, "|", False)
                mdSqlTSql.mdSQLTransInsert(szSQL, "TItmType", sqlflds, sqlvals)
            End If

            szSQL = szSQL & " COMMIT TRANSACTION " & vbCrLf
            ' After the commit the batch returns the new id, then the refreshed tag list for the
            ' current branch sorted by name.
            szSQL = szSQL & " Select @itmtypeid " & vbCrLf

            szSQL = szSQL & " Select itmtypeid,itmtypeName,itmtypeMoney01 from TItmType where bchid=" & mdConst.gnBchid & " order by itmtypeName " & vbCrLf
            Dim stoitmds As New DataSet
            msg = mdSqlComm.mdSQLFillData(szSQL, stoitmds, Nothing)

            ' The first cell is the new id or 0. Tables(1) is read only when the id is above 0,
            ' because the duplicate path returns before the list query.
            If TypeOf (stoitmds.Tables(0)(0)(0)) Is Integer Then
                If stoitmds.Tables(0)(0)(0) > 0 Then
                    sluType.Properties.DataSource = stoitmds.Tables(1)
                    e.NewValue = stoitmds.Tables(0)(0)(0)
                ElseIf stoitmds.Tables(0)(0)(0) = 0 Then
                    MsgBox("Color Tag already exists", MsgBoxStyle.Exclamation)
                End If
            End If

        End If
        Exit Sub
    End Sub

    Private Sub sluType_EditValueChanged(sender As Object, e As EventArgs) Handles sluType.EditValueChanged
        ' Does nothing before _bInit is set, so loading a saved tag does not recompute prices.
        If Not _bInit Then Exit Sub

        ' Under this key code the tag drives commission instead of minimum price. The level picker
        ' is reset and the three commission boxes are cleared before any lookup.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            sluCommLvl.Enabled = True
            txtCommission.Text = ""
            txtCommission2.Text = ""
            txtCommission3.Text = ""

            If sluType.EditValue IsNot Nothing Then
                Try
                    Dim rows() As DataRow
                    Dim itmtypeid As Integer = CInt(sluType.EditValue)

                    ' If _dtCommLevel links the tag to a level, the picker is locked to that level
                    ' and the commission boxes are filled from it; otherwise the picker stays
                    ' free.
                    rows = _dtCommLevel.Select("itmtypeid=" & itmtypeid)

                    If rows.Length > 0 Then
                        sluCommLvl.Enabled = False
                        sluCommLvl.EditValue = rows(0)("stocommlvlid")
                        Call GetCommValue(CInt(rows(0)("stocommlvlid")))
                    End If
                Catch ex As Exception
                    ' Lookup or conversion errors are shown with the handler name and leave the
                    ' commission boxes empty.
                    MsgBox("sluType_EditValueChanged : " & ex.Message)
                End Try
            End If
        Else
            ' A selling price that mdVal reads as 0 leaves the minimum price untouched.
            If mdUtil.mdVal(txtSellPrice.Text) <> 0 Then
                Dim nSellPrice As Decimal
                Dim nComm As Decimal
                Dim nMinSellPrice As Decimal

                ' Clearing the tag also clears the minimum price.
                If sluType.EditValue Is Nothing Then
                    txtMinSellPrice.Text = ""
                    Exit Sub
                End If

                ' The percentage is itmtypeMoney01 of the selected tag's row in the editor's own
                ' list. This is the value entered as Percentage when the tag was added.
                nComm = CDec(CType(sluType.Properties.DataSource, DataTable).Select("itmtypeid=" & sluType.EditValue)(0)("itmtypeMoney01"))
                nSellPrice = CDec(txtSellPrice.Text)

                ' The tag's percentage is taken off the price. For example, 200 with 15 gives 200
                ' × 85 / 100 = 170, shown as "170.00".
                nMinSellPrice = nSellPrice * ((100 - nComm) / 100)

                txtMinSellPrice.Text = nMinSellPrice.ToString("#,##0.00;-#,##0.00")

            End If
        End If

    End Sub

    ''' <summary>
    ''' A new category is made in the category dialog for the department picked here, as the stock
    ''' item list does; the list is then reloaded so the new id can be selected.
    ''' </summary>
    Private Sub sluCat_AddNewValue(sender As Object, e As AddNewValueEventArgs) Handles sluCat.AddNewValue
        Dim dlg As New dlgCatInfo
        dlg.ckActive.Checked = True
        ' The dialog starts with _nCatid 0, and its value is read back after OK as the id to
        ' select.
        dlg._nKtnid = _nKtnId
        dlg._nBchid = gnBchid
        dlg._bIsMnItem = False
        dlg._nCatid = 0
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The list must be reloaded through the department handler before e.NewValue is set, so
        ' the new id is present in the data source.
        Call cbDept_SelectedIndexChanged(Nothing, Nothing)
        e.NewValue = dlg._nCatid
    End Sub

    ''' <summary>
    ''' Adds a group the way a colour tag is added above: the name must be new, the id is the
    ''' branch's highest plus one, and head office writes one row for each of its active branches.
    ''' The batch returns 0 for a duplicate name, else the new id, then the refreshed group list.
    ''' </summary>
    Private Sub sluGrp_AddNewValue(sender As Object, e As AddNewValueEventArgs) Handles sluGrp.AddNewValue
        Dim dlg As New dlgEditInfo
        dlg.Text = "Add New " & lbGroup.Text
        dlg.btColor.Visible = False
        dlg.ckActive.Visible = False
        If dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' The whole add runs as one parameterised batch. @bchid is the branch written to, and
        ' @refbchid is the branch whose list is returned.
        Dim szSQL As String = _
            " declare @itmgrpid int " & vbCrLf & _
            " if (Select count(*) From TItmGrp Where itmgrpName=@itmgrpName and bchid=@bchid)>0 BEGIN select 0 RETURN END " & vbCrLf & _
            " select @itmgrpid=ISNULL((Select max(itmgrpid) From TItmGrp where bchid=@bchid),0)+1 " & vbCrLf & _
            " begin transaction " & vbCrLf & _
            " if @bchid=9999 BEGIN " & vbCrLf & _
            "   insert into TItmGrp(itmgrpid,itmgrpName,itmgrpDesp,bchid) Select @itmgrpid,@itmgrpName,@itmgrpDesp,bchinfoid from TBchInfo where bchid=@bchid and bchinfoActive=1 " & vbCrLf & _
            "   UPDATE TSyncCtrl SET syncUpdateid=syncUpdateid+1 WHERE syncTblName=N'TItmGrp' AND bchid IN (Select bchinfoid from TBchInfo where bchid=@bchid and bchinfoActive=1) " & vbCrLf & _
            " END ELSE BEGIN " & vbCrLf & _
            "   insert into TItmGrp(itmgrpid,itmgrpName,itmgrpDesp,bchid) values(@itmgrpid,@itmgrpName,@itmgrpDesp,@bchid) " & vbCrLf & _
            " END " & vbCrLf & _
            " COMMIT TRANSACTION " & vbCrLf & _
            " Select @itmgrpid " & vbCrLf & _
            " Select itmgrpid,itmgrpName,itmgrpDesp from TItmGrp where bchid=@refbchid order by itmgrpName "

        Dim ds As New DataSet
        ' The Using block disposes the connection and adapter whether or not Fill succeeds.
        Using conn As New SqlConnection(mdConst.mdGetSQLConnectString()), da As New SqlDataAdapter(szSQL, conn)
            da.SelectCommand.Parameters.AddWithValue("@itmgrpName", dlg.txtName.Text.Trim)
            da.SelectCommand.Parameters.AddWithValue("@itmgrpDesp", dlg.txtDesp.Text.Trim)
            da.SelectCommand.Parameters.AddWithValue("@bchid", mdConst.gnBchid)
            da.SelectCommand.Parameters.AddWithValue("@refbchid", _nRefBchid)
            da.Fill(ds)
        End Using

        ' A first cell of 0 means the name already exists and no list table was returned.
        If CInt(ds.Tables(0)(0)(0)) = 0 Then
            MsgBox(lbGroup.Text & " already exists", MsgBoxStyle.Exclamation)
        Else
            sluGrp.Properties.DataSource = ds.Tables(1)
            e.NewValue = ds.Tables(0)(0)(0)
        End If
    End Sub

    ''' <summary>
    ''' The minimum price follows a new selling price through the tag's percentage, as it does when
    ''' the tag is picked. With no tag, or under the key that uses tags for commission, nothing
    ''' changes, and text that is not yet a number is left alone.
    ''' </summary>
    Private Sub txtSellPrice_TextChanged(sender As Object, e As EventArgs) Handles txtSellPrice.TextChanged
        ' The handler is called directly, so it still applies its own _bInit check.
        If sluType.EditValue Is Nothing OrElse clsKeyCode.GetKeyCode() = "pKhG54" Then Exit Sub
        If Not IsNumeric(txtSellPrice.Text) Then Exit Sub
        Call sluType_EditValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Fills the three commission boxes from levels 1 to 3 of commission level nCommLvlId, as listed
    ''' in _dtCommLevel. An id not in the list leaves them as they are.
    ''' </summary>
    Private Sub GetCommValue(ByVal nCommLvlId As Integer)
        Dim rows() As DataRow = _dtCommLevel.Select("stocommlvlid=" & nCommLvlId)
        If rows.Length = 0 Then Exit Sub
        ' Each level value goes through mdVal before CDec and is shown with two decimals and
        ' thousands separators.
        txtCommission.Text = CDec(mdUtil.mdVal(rows(0)("stocommlvlLevel1"))).ToString("#,##0.00;-#,##0.00")
        txtCommission2.Text = CDec(mdUtil.mdVal(rows(0)("stocommlvlLevel2"))).ToString("#,##0.00;-#,##0.00")
        txtCommission3.Text = CDec(mdUtil.mdVal(rows(0)("stocommlvlLevel3"))).ToString("#,##0.00;-#,##0.00")
    End Sub

End Class
