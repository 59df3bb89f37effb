' Adds one menu item to an order's detail table, optionally letting the user choose its price and
' properties in a dialog first. The item is reloaded from the database with counts of its mapped
' prices and properties, and those counts decide whether the dialog is needed. Whatever the dialog
' form holds afterwards becomes the new detail row. A nonzero combo group id marks the row as a
' complimentary member of that group.
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds nothing when the order is finished, the item is not found, or the dialog is cancelled;
    ''' dtOdrDtl is the caller's detail table and receives at most one new row.
    ''' </summary>
    Private Sub MnCmbItmSel(ByVal mnitmid As Integer, ByVal catid As Integer, nMnCmbGpID As Integer, ByVal dtOdrDtl As DataTable)
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim bShow As Boolean
        Dim frm As dlgOrder_Prop
        Dim rx As DialogResult
        Dim szSQL As String
        Dim dr As DataRow
        Dim nPropRowIdx As Integer
        Dim decMaxPrice As Decimal

        'check
        If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then Return

        'need to refresh item
        szSQL = " Select *,(select count(*)   from TMapItmPrice where mnitmid=mi.mnitmid)as countPrice, (select count(*)   from TMapItmProp where mnitmid=mi.mnitmid)as countProp from VMnItem mi " _
                & "where  ktnOpen=1 and mnitmid=" & mnitmid & " "
        ' The query only returns the item when ktnOpen is 1, so an item whose kitchen is closed
        ' also lands in the refresh message below.
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        dt = ds.Tables(0)
        If dt.Rows.Count = 0 Then
            dlgMsgBox.ShowMsg(Me, mdTools.mdGetLangString("resLang", "ItemUpdatedNeedRefresh", ""), MsgBoxStyle.OkOnly) 'Menu Item updated. Please refresh Pos Item.
            Return
        End If

        bShow = False
        ' An id of zero or less passes the lookup but skips the dialog and the row entirely.
        If mnitmid > 0 Then
            nPropRowIdx = -1
            decMaxPrice = 0
            ' The dialog is only worth showing when there is a choice to make: more than one
            ' price, or any property. For example, one price and no properties leaves bShow False.
            If dt.Rows(0)("countPrice") > 1 Then
                bShow = True
            End If
            If dt.Rows(0)("countProp") > 0 Then
                bShow = True
            End If

            frm = New dlgOrder_Prop
            frm._nCatId = catid
            frm._decMaxPrice = decMaxPrice
            frm._szItmName = dt.Rows(0)("mnitmName")
            frm._nItmId = dt.Rows(0)("mnitmid")
            ' A table number such as "TA3" marks take-away (1), while "12" gives 0.
            frm._bTakeAway = If(CStr(_dtOdrHdr.Rows(0)("TableNo")).StartsWith("TA"), 1, 0)
            frm._bNoSend = 0
            frm.Text = "Menu Item"

            ' The global setting can suppress the dialog even when there are choices.
            If mdConst.gbPropDlgDefaultOpen = False Then bShow = False
            If bShow = True Then
                frm.StartPosition = Windows.Forms.FormStartPosition.CenterParent
                rx = frm.ShowDialog(Me)
            Else
                ' Without showing the form, DispDetail is called and the result is taken as OK, so
                ' the row below is built from what the unshown form holds.
                rx = Windows.Forms.DialogResult.OK
                frm.DispDetail()
            End If

            If rx = Windows.Forms.DialogResult.OK Then
                dr = dtOdrDtl.NewRow
                dr("odrdtlDesp1") = frm.txtName.Text
                dr("odrdtlDesp2") = frm._szPropCode
                dr("odrdtlDesp3") = frm._szPriceName
                dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
                dr("odrdtlQty") = 1

                dr("odrdtlPropAddAmt") = mdUtil.mdVal(frm.txtPropPrice.Text)

                dr("odrdtlPrice") = mdUtil.mdVal(frm.txtPrice.Text)
                dr("odrdtlTakeAway") = frm._bTakeAway
                ' "P" flags take-away lines for display.
                dr("TakeAway") = If(frm._bTakeAway, "P", "")
                dr("odrdtlcatMaxPrice") = 0
                dr("stoitmid") = 0
                dr("catitmid") = catid
                dr("odrdtlBillNo") = 0
                dr("odrdtlSpCat") = 0
                dr("odrdtlid") = 0
                dr("odrdtlQtyPaid") = 0
                dr("pnthdrid") = 0
                dr("pntdtlIndex") = 0
                dr("odrdtlIndex") = 0
                dr("odrdtlRowVer64") = 0

                dr("Select") = False
                dr("ktnid") = dt.Rows(0)("ktnid")
                dr("mnitmid") = dt.Rows(0)("mnitmid")
                dr("odrdtlKtnTime") = DBNull.Value
                dr("odrdtlCreateTime") = DBNull.Value
                dr("odrdtlKtnEnd") = frm._bNoSend
                dr("odrdtlKtnPrepared") = 0
                dr("odrdtlCreateUserDocid") = 0

                dr("odrdtlPropMinusAmt") = 0
                dr("odrdtlPropMinusPercent") = 0

                ' Group 0 gives a Normal line; any other group, e.g. 5, gives a Complimentary line
                ' tied to group 5.
                dr("odrdtlLineType") = If(nMnCmbGpID = 0, enumTrnDtlLineType.Normal, enumTrnDtlLineType.Complimentary)
                dr("odrdtlCreateUser") = mdConst.glUsrName
                dr("odrdtlCmbParent") = False
                dr("odrdtlCmbGp") = nMnCmbGpID
                dr("odrdtlRdmPoint") = 0
                dr("odrdtlRdmPhoneNumber") = ""
                dr("odrdtlRdmMbinfid") = 0
                dr("odrdtlRdmPsvid") = 0
                dr("odrdtlIsSvcChg") = dt.Rows(0)("mnitmSvcChg")
                dr("odrdtlIsGovTax") = dt.Rows(0)("mnitmGovTax")
                dr("odrdtlSvcChgPercent") = 0
                dr("odrdtlSvcChgAmt") = 0

                dr("odrdtlSSTCode") = frm._szSSTCode
                dr("odrdtlSSTPercent") = frm._decSSTPercent
                dr("odrdtlSSTAmt") = 0
                dr("odrdtlSvcTaxPercent") = 0
                dr("odrdtlSvcTaxAmt") = 0
                ' Ids, indexes and kitchen times stay zero or null at this point.
                dtOdrDtl.Rows.Add(dr)
            End If
            ' The form is disposed whether or not the dialog was shown or accepted.
            frm.Dispose()
        End If
    End Sub

End Class
