' Loads one item's e-order details into an editing dialog and posts the edited details back to the
' e-order service. The Load handler runs InitList to build and bind three DataTables (prices,
' properties, sessions). It then runs DispDetail, which fills them from clsApiSvc.GetItemInfo and,
' when a menu item id is set, from local SQL views, pairing local rows with web rows by name. Save
' packs the editors and the non-blank table rows into one JObject and posts it to the AddEditItem
' endpoint. Delete removes the item by the id read during load, and the caller must set _nMnItmId
' or _nStoItmId before showing the dialog.
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Data
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.DataRowExtensions
Public Class dlgEOrder_ItemInfo
    ''' <summary>
    ''' Set by the caller. When above zero, DispDetail builds the price and property lists from
    ''' local views, and Save sends this value as both "ItemID" in each price and "lu".
    ''' </summary>
    Public _nMnItmId As Integer = 0
    Public _nStoItmId As Integer = 0
    ''' <summary>
    ''' Taken from "kt" of the first ListOfItem row, or left at 0 when the service returns no row.
    ''' Save sends it as "kt", and delete passes it to DeleteItem.
    ''' </summary>
    Private _lItemID As Int64 = 0
    ''' <summary>
    ''' Created in InitList and bound to the grids, so grid edits land directly in these tables,
    ''' which Save then reads.
    ''' </summary>
    Private _dtPrice As DataTable
    Private _dtProp As DataTable
    Private _dtSession As DataTable
    Private _dtImg As DataTable

    ''' <summary>
    ''' Filled from the first VMnItem row on the menu-item path, or reset to False, "" and 0
    ''' otherwise. No editor shows them; Save only passes them through as "of", "ow" and "od".
    ''' </summary>
    Private _bIsSvcChg As Boolean
    Private _szTaxCode As String = ""
    Private _decTaxPercent As Decimal = 0

    ''' <summary>
    ''' InitList must run before DispDetail, because DispDetail clears and merges into the tables
    ''' InitList creates. If loading fails, the dialog closes through the cancel handler with
    ''' DialogResult.Cancel.
    ''' </summary>
    Private Sub dlgCompInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call mdUtil.mdWait(True)

        Call InitList()

        If Not DispDetail() Then
            Call mdUtil.mdWait(False)
            Cancel_Button_Click(btCancel, EventArgs.Empty)
        End If

        Call mdUtil.mdWait(False)
    End Sub

    ''' <summary>
    ''' Save shows its own message on failure, so returning here keeps the dialog open for
    ''' correction.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        If Not Save() Then
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub InitList()
        '-- Set up Datatable --
        '------------------------------------------------------------------------------------------------------------------------
        _dtPrice = New DataTable
        ' The columns Name, Price, DespKtn, DespRcp, PrcDefault and ou hold the local price
        ' values. The columns ky, kz and lp hold the matched web values, and Save sends only rows
        ' whose kz is not blank.
        _dtPrice.Columns.Add("Name", Type.GetType("System.String"))
        _dtPrice.Columns.Add("Price", Type.GetType("System.Decimal"))
        _dtPrice.Columns.Add("DespKtn", Type.GetType("System.String"))
        _dtPrice.Columns.Add("DespRcp", Type.GetType("System.String"))
        _dtPrice.Columns.Add("PrcDefault", Type.GetType("System.Boolean"))
        _dtPrice.Columns.Add("ou", Type.GetType("System.Int64"))
        _dtPrice.Columns.Add("ky", Type.GetType("System.Int64"))
        _dtPrice.Columns.Add("kz", Type.GetType("System.String"))
        _dtPrice.Columns.Add("lp", Type.GetType("System.Decimal"))

        Call clsDevEx.GridViewAddColumn(gvPrice, "DespKtn", "DespKtn", False, False)
        Call clsDevEx.GridViewAddColumn(gvPrice, "DespRcp", "DespRcp", False, False)
        Call clsDevEx.GridViewAddColumn(gvPrice, "ky", "Price ID", False, False)
        Call clsDevEx.GridViewAddColumn(gvPrice, "ou", "Type", False, False)

        Call clsDevEx.GridViewAddColumn(gvPrice, "Name", "System Name", True, False)
        Call clsDevEx.GridViewAddColumn(gvPrice, "Price", "System Price", True, False, "#,##0.00;-#,##0.00")

        Call clsDevEx.GridViewAddColumn(gvPrice, "kz", "Web Name", True, True)
        Call clsDevEx.GridViewAddColumn(gvPrice, "lp", "Web Price", True, True, "#,##0.00;-#,##0.00")

        '----------------------------------------------------------------------------------------------
        _dtProp = New DataTable
        ' gm holds the property type. TypeStr is not read from any source and is filled only at
        ' the end of DispDetail from gm.
        _dtProp.Columns.Add("oo", Type.GetType("System.Int64"))
        _dtProp.Columns.Add("kt", Type.GetType("System.Int64"))
        _dtProp.Columns.Add("gm", Type.GetType("System.Int32"))
        _dtProp.Columns.Add("TypeStr", Type.GetType("System.String"))
        _dtProp.Columns.Add("mnpropName", Type.GetType("System.String"))
        _dtProp.Columns.Add("mnpropPrice", Type.GetType("System.Decimal"))
        _dtProp.Columns.Add("ez", Type.GetType("System.String"))
        _dtProp.Columns.Add("lp", Type.GetType("System.Double"))

        Call clsDevEx.GridViewAddColumn(gvProp, "oo", "Property ID", False, False)
        Call clsDevEx.GridViewAddColumn(gvProp, "kt", "Item ID", False, False)
        Call clsDevEx.GridViewAddColumn(gvProp, "gm", "Type", False, False)

        Call clsDevEx.GridViewAddColumn(gvProp, "TypeStr", "Type", True, False)
        Call clsDevEx.GridViewAddColumn(gvProp, "mnpropName", "System Name", True, False)
        Call clsDevEx.GridViewAddColumn(gvProp, "mnpropPrice", "System Price", True, False, "#,##0.00;-#,##0.00")

        Call clsDevEx.GridViewAddColumn(gvProp, "ez", "Web Name", True, True)
        Call clsDevEx.GridViewAddColumn(gvProp, "lp", "Web Price", True, True, "#,##0.00;-#,##0.00")

        '----------------------------------------------------------------------------------------------
        _dtSession = New DataTable
        ' InUsed is turned into "1" or "0" for every session row in Save.
        _dtSession.Columns.Add("la", Type.GetType("System.Int64"))
        _dtSession.Columns.Add("lb", Type.GetType("System.String"))
        _dtSession.Columns.Add("InUsed", Type.GetType("System.Boolean"))

        Call clsDevEx.GridViewAddColumn(gvSession, "la", "SessionID", False, False)
        Call clsDevEx.GridViewAddColumn(gvSession, "lb", "Session", True, False)
        Call clsDevEx.GridViewAddColumn(gvSession, "InUsed", "Type", True, True)

        '-- Setting Details --
        '------------------------------------------------------------------------------------------------------------------------
        gvPrice.OptionsView.ShowFooter = False
        gvPrice.OptionsView.ShowGroupPanel = False
        gvPrice.OptionsMenu.EnableColumnMenu = False
        gvPrice.OptionsMenu.EnableFooterMenu = False
        gvPrice.OptionsMenu.EnableGroupPanelMenu = False
        '-------------------------------------------------------------------
        gvProp.OptionsView.ShowFooter = False
        gvProp.OptionsView.ShowGroupPanel = False
        gvProp.OptionsMenu.EnableColumnMenu = False
        gvProp.OptionsMenu.EnableFooterMenu = False
        gvProp.OptionsMenu.EnableGroupPanelMenu = False
        '----------------------------------------------------------------------------------------------
        gvSession.OptionsView.ShowFooter = False
        gvSession.OptionsView.ShowGroupPanel = False
        gvSession.OptionsMenu.EnableColumnMenu = False
        gvSession.OptionsMenu.EnableFooterMenu = False
        gvSession.OptionsMenu.EnableGroupPanelMenu = False

        '-- Assign list data source to the grid --
        '------------------------------------------------------------------------------------------------------------------------
        gcPrice.DataSource = _dtPrice
        gcProp.DataSource = _dtProp
        gcSession.DataSource = _dtSession
    End Sub

    ''' <summary>
    ''' Returns True only when every step succeeds. A False result makes the Load handler close the
    ''' dialog.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim bRet As Boolean = False

        Try
            ' Exit Try leaves bRet False, so a dialog opened without either id closes right after
            ' the message.
            If _nMnItmId = 0 AndAlso _nStoItmId = 0 Then
                MsgBox("Item Not Found. Please Refresh Item List.")
                Exit Try
            End If

            ' The returned set must contain the tables ListOfItem, ListOfPrice, ListOfProp and
            ' ListOfSession. Indexing a missing table throws, and the Catch below turns that into
            ' a False result.
            Dim ds As DataSet = clsApiSvc.GetItemInfo(0, _nMnItmId, _nStoItmId)

            ' No item row means the item is not on the web yet. It starts active with id 0, and
            ' the delete button is hidden because there is nothing to delete.
            If ds.Tables("ListOfItem").Rows.Count = 0 Then
                _lItemID = 0
                ckActive.Checked = True
                btItemDel.Visible = False
            Else
                ' Only the first row is used if the service returns several.
                _lItemID = ds.Tables("ListOfItem").Rows(0).Item("kt")
                txtName.EditValue = ds.Tables("ListOfItem").Rows(0).Item("ku")
                txtDesc.EditValue = ds.Tables("ListOfItem").Rows(0).Item("kv")
                txtCategory.EditValue = ds.Tables("ListOfItem").Rows(0).Item("mr")

                ckActive.EditValue = ds.Tables("ListOfItem").Rows(0).Item("lc")
                ckSellingFast.EditValue = ds.Tables("ListOfItem").Rows(0).Item("sd")
                ckSoldOut.EditValue = ds.Tables("ListOfItem").Rows(0).Item("oc")
                ckHide.EditValue = ds.Tables("ListOfItem").Rows(0).Item("sq")
            End If

            If _nMnItmId > 0 Then
                Dim sql As String = ""
                ' The three SELECTs run as one batch, so dsMn.Tables(0), (1) and (2) follow the
                ' statement order below. Reordering the statements would shift every table index
                ' used afterwards.
                sql &= " SELECT * FROM VMnItem WHERE mnitmid=" & _nMnItmId & " " & vbCrLf
                '---------------------------------------------------------------------------------------------
                sql &= " SELECT * FROM VMapItmPrice WHERE mapItmPriceType IN (0,1) AND mnitmid=" & _nMnItmId & " ORDER BY mapItmPriceIndex " & vbCrLf
                sql &= " SELECT * FROM VMapItmProp WHERE mnitmid=" & _nMnItmId & " ORDER BY mnpropIndex " & vbCrLf

                Dim dsMn As New DataSet : mdSqlComm.mdSQLFillData(sql, dsMn)

                ' An empty VMnItem result makes Rows(0) throw, which is caught below and closes
                ' the dialog.
                _bIsSvcChg = CBool(dsMn.Tables(0).Rows(0)("mnitmSvcChg"))
                _szTaxCode = CStr(dsMn.Tables(0).Rows(0)("sstaccCode"))
                _decTaxPercent = CDec(dsMn.Tables(0).Rows(0)("sstaccPercent"))

                '------------------------------------------------------------------------------------------------------------------------
                _dtPrice.Clear()

                ' Each local price row becomes one grid row, with web values copied from the first
                ' ListOfPrice row whose mnPriceName equals the local name. For example, a local
                ' "Large" whose match has ky 12, kz "L" and lp 5.5 gets those values. A row with
                ' no match gets 0, "" and DBNull, and Save later skips it because kz is blank.
                For Each dr As DataRow In dsMn.Tables(1).Rows
                    Dim drNew As DataRow = _dtPrice.NewRow
                    drNew("Name") = dr("mnPriceName")
                    drNew("Price") = dr("mapItmPricePrice")
                    drNew("DespKtn") = dr("mnPriceDespKtn")
                    drNew("DespRcp") = dr("mnPriceDespRcp")
                    drNew("PrcDefault") = dr("mapItmPriceDefault")
                    drNew("ou") = dr("mapItmPriceType")

                    If ds.Tables("ListOfPrice").Rows.Count = 0 Then
                        drNew("ky") = 0
                        drNew("kz") = ""
                        drNew("lp") = DBNull.Value
                    Else
                        ' mdSQLMkStr is applied to the name before it is placed inside quotes in
                        ' the Select filter expression.
                        Dim drCh() As DataRow = ds.Tables("ListOfPrice").Select("mnPriceName='" & mdDBUtil.mdSQLMkStr(dr("mnPriceName")) & "'")

                        If drCh.Length = 0 Then
                            drNew("ky") = 0
                            drNew("kz") = ""
                            drNew("lp") = DBNull.Value
                        Else
                            drNew("ky") = drCh(0)("ky")
                            drNew("kz") = drCh(0)("kz")
                            drNew("lp") = drCh(0)("lp")
                        End If
                    End If

                    _dtPrice.Rows.Add(drNew)
                Next
                '------------------------------------------------------------------------------------------------------------------------
                _dtProp.Clear()

                ' Defaults are written first and overwritten only when a ListOfProp row's tl
                ' column equals the local mnpropName. An unmatched property keeps a blank ez and
                ' is therefore not sent by Save.
                For Each dr As DataRow In dsMn.Tables(2).Rows
                    Dim drNew As DataRow = _dtProp.NewRow
                    drNew("mnpropName") = dr("mnpropName")
                    drNew("mnpropPrice") = dr("mnpropPrice")
                    drNew("gm") = dr("mnpropType")

                    drNew("oo") = 0
                    drNew("kt") = 0
                    drNew("ez") = ""
                    drNew("lp") = DBNull.Value

                    If ds.Tables("ListOfProp").Rows.Count > 0 Then
                        Dim drCh() As DataRow = ds.Tables("ListOfProp").Select("tl='" & mdDBUtil.mdSQLMkStr(dr("mnpropName")) & "'")

                        If drCh.Length > 0 Then
                            drNew("oo") = drCh(0)("oo")
                            drNew("kt") = drCh(0)("kt")
                            drNew("ez") = drCh(0)("ez")
                            drNew("lp") = drCh(0)("lp")
                        End If
                    End If

                    _dtProp.Rows.Add(drNew)
                Next
            Else
                ' Store-item-only path: there is no local menu data, so the tax and service-charge
                ' values are cleared and the lists come straight from the service.
                _bIsSvcChg = False
                _szTaxCode = ""
                _decTaxPercent = 0

                _dtPrice.Clear()
                ' Merge matches columns by name and, by default, adds any service column the table
                ' lacks. Local-only columns such as Name or mnpropName stay empty on this path.
                _dtPrice.Merge(ds.Tables("ListOfPrice"))

                _dtProp.Clear()
                _dtProp.Merge(ds.Tables("ListOfProp"))
            End If

            ' Sessions always come from the service, whichever path filled prices and properties.
            _dtSession.Clear()
            _dtSession.Merge(ds.Tables("ListOfSession"))
            ''--------------------------------------------Get Property Type Name (ONCE/MULTIPLE)--------------------------------------------
            For Each drRow As DataRow In _dtProp.Rows
                ' A gm of 0 shows as "Once" and any other value as "Multiple". Save maps the text
                ' back to 0 or 1.
                drRow("TypeStr") = If(drRow("gm") = 0, "Once", "Multiple")
            Next

            gvPrice.BestFitColumns()
            gvProp.BestFitColumns()
            gvSession.BestFitColumns()

            bRet = True
        Catch ex As Exception
            ' The exception is logged and shown, and bRet stays False, so the Load handler closes
            ' the dialog.
            clsCommon.LogException("dlgEOrder_ItemInfo.DispDetail.Error : ", ex)
            MsgBox("dlgEOrder_ItemInfo.DispDetail.Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bRet
    End Function

    Private Function Save() As Boolean
        Dim bRet As Boolean = False

        Try
            ' Same guard as in DispDetail. Exit Try returns False, so the dialog stays open.
            If _nMnItmId = 0 AndAlso _nStoItmId = 0 Then
                MsgBox("Item Not Found. Please Refresh Item List.")
                Exit Try
            End If
            '--------------------------------------------Check If All Items Price Are Null!--------------------------------------------
            Dim bIsNULL1 As Boolean = True

            ' Stops at the first row whose kz is non-blank. An empty table keeps the initial True
            ' and triggers the message.
            For Each drPriceList As DataRow In _dtPrice.Rows
                If drPriceList.Item("kz") IsNot DBNull.Value AndAlso Not drPriceList.Item("kz").ToString.Trim = "" Then
                    bIsNULL1 = False
                    Exit For
                Else
                    bIsNULL1 = True
                End If
            Next

            If bIsNULL1 Then
                MsgBox("At least one price.", MsgBoxStyle.Exclamation)
                Exit Try
            End If
            ''--------------------------------------------PRICE--------------------------------------------

            Dim objPrice As New List(Of Object)
            Dim objSession As New List(Of Object)
            Dim objProp As New List(Of Object)

            For Each drPriceList As DataRow In _dtPrice.Rows
                ' Rows without a web name are skipped, so only prices the user named for the web
                ' are sent.
                If drPriceList.Item("kz") Is DBNull.Value OrElse drPriceList.Item("kz").ToString.Trim = "" Then
                    Continue For
                End If

                ' Each price entry carries both the web values (ky, kz, lp) and the local values
                ' (Name, PrcDefault, DespKtn, DespRcp) from the same row. The Price value goes
                ' through mdVal, and the other values go through mdCastVal.
                objPrice.Add(New JObject(New JProperty("PriceID", mdUtil.mdCastVal(drPriceList("ky"))), _
                                           New JProperty("ItemID", _nMnItmId), _
                                           New JProperty("Name", mdUtil.mdCastVal(drPriceList("kz"))), _
                                           New JProperty("Price", mdUtil.mdVal(drPriceList("lp"))), _
                                           New JProperty("Type", mdUtil.mdCastVal(drPriceList("ou"))), _
                                           New JProperty("PriceName", mdUtil.mdCastVal(drPriceList("Name"))), _
                                           New JProperty("PriceDefault", mdUtil.mdCastVal(drPriceList("PrcDefault"))), _
                                           New JProperty("PriceDespKtn", mdUtil.mdCastVal(drPriceList("DespKtn"))), _
                                           New JProperty("PriceDespRcp", mdUtil.mdCastVal(drPriceList("DespRcp")))))

            Next
            ''--------------------------------------------SESSION--------------------------------------------

            For Each drSession As DataRow In _dtSession.Rows
                ' CBool on a DBNull InUsed throws InvalidCastException, which the Catch turns into
                ' a failed save.
                Dim szCh = If(CBool(drSession("InUsed")), "1", "0")
                objSession.Add(New JObject(New JProperty("Session", mdUtil.mdCastVal(drSession("lb"))), New JProperty("Value", szCh)))
            Next
            ''--------------------------------------------PROPERTY--------------------------------------------

            Dim nNum As Integer = 1
            For Each drPriceList As DataRow In _dtProp.Rows
                If drPriceList.Item("ez") Is DBNull.Value OrElse drPriceList.Item("ez").ToString.Trim = "" Then
                    Continue For
                End If

                ' Reverses the display mapping from DispDetail: "Once" gives 0 and anything else
                ' gives 1.
                Dim nCh = If(drPriceList("TypeStr") = "Once", 0, 1)

                objProp.Add(New JObject(New JProperty("Index", nNum),
                                        New JProperty("Name", mdUtil.mdCastVal(drPriceList.Item("ez"))),
                                        New JProperty("Type", nCh),
                                        New JProperty("Price", mdUtil.mdVal(drPriceList.Item("lp"))),
                                        New JProperty("RefName", mdUtil.mdCastVal(drPriceList("mnpropName")))))

                nNum += 1
            Next
            ''--------------------------------------------Set json to send back to server--------------------------------------------
            Dim jo As New JObject(
                New JProperty("av", "5000"),
                New JProperty("kp", gszEOderMchtCode),
                New JProperty("f", 40000), '-- refer to EOrder API
                New JProperty("mc", ""),
                New JProperty("kt", _lItemID),
                New JProperty("ku", txtName.Text.Trim),
                New JProperty("kv", txtDesc.Text.Trim),
                New JProperty("mb", 1),
                New JProperty("mr", txtCategory.Text.Trim),
                New JProperty("md", 999),
                New JProperty("lu", _nMnItmId),
                New JProperty("lv", _nStoItmId),
                New JProperty("lc", ckActive.Checked),
                New JProperty("oc", ckSoldOut.Checked),
                New JProperty("of", _bIsSvcChg),
                New JProperty("ow", _szTaxCode),
                New JProperty("od", _decTaxPercent),
                New JProperty("sd", ckSellingFast.Checked),
                New JProperty("sq", ckHide.Checked),
                New JProperty("ih", 0),
                New JProperty("ListOfItemPrice", JsonConvert.SerializeObject(objPrice)),
                New JProperty("ListOfTmSsn", JsonConvert.SerializeObject(objSession)),
                New JProperty("ListOfProp", JsonConvert.SerializeObject(objProp)))

            ' The URL comes from mdGetEOrderURL with the AddEditItem path appended.
            Dim resp = clsApiSvc.GetJsonResponse(mdGetEOrderURL() & "/api/Order/AddEditItem", jo)

            ' Success is judged only by the reply text starting with "{" and ending with "}". The
            ' reply's fields are not examined.
            If resp.ToString.StartsWith("{") AndAlso resp.ToString.EndsWith("}") Then
                bRet = True
            Else
                ' Any other reply is logged and shown in full, and the dialog stays open.
                clsCommon.LogException("dlgEOrder_ItemInfo.Save.Error : " & resp.ToString)
                MsgBox("Save.Error : " & resp.ToString, MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_ItemInfo.Save.Error : ", ex)
            MsgBox("Save.Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bRet
    End Function

    Private Sub btItemDel_Click(sender As Object, e As EventArgs) Handles btItemDel.Click
        ' Answering No leaves the dialog unchanged.
        If MsgBox("Are you sure to delete eorder item? ", vbQuestion + vbYesNo) = vbNo Then
            Exit Sub
        End If

        Try
            ' The dialog closes with OK only when DeleteItem returns True. A False result leaves
            ' it open without any message from this handler.
            If clsApiSvc.DeleteItem(_lItemID) Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            clsCommon.LogException("dlgEOrder_ItemInfo.DeleteItem.Error : ", ex)
            MsgBox("DeleteItem.Error : " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
