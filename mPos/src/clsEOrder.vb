' Turns one web e-order (a DataSet with tables "ListOfTrnHdr" and "ListOfTrnDtl") into the local
' order header, detail and payment tables. It then saves them through clsDBExec.SendSaveOrder.
' DoSendOrder loads the existing transaction for the table named in the web header and merges the
' customer and reference fields into it. It then builds one detail row per web line, using
' GetNextMnCmbGpID to number combo groups, and lets InsertItemDiscount append a delivery charge
' line. After a successful save, the web lines are marked as loaded, and in "Send" mode the
' kitchen print is triggered.
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports DevExpress.XtraGrid
Imports DevExpress.XtraSpreadsheet.Commands
Imports System.Windows
Imports System.Net.Mail
Imports DevExpress.Office.History

Public Class clsEOrder
    ' The property code the e-order app puts in a line's remark ("lm") when that line is taken away.
    Private Const EOrderPropTakeAwayName As String = "Take Away"

    ''' <summary>
    ''' Scans every detail row for the highest odrdtlCmbGp and returns one more, so a new combo
    ''' group never reuses an existing number. For example, rows with groups 0, 2 and 1 give 3, and
    ''' an empty table gives 1.
    ''' </summary>
    Private Function GetNextMnCmbGpID(ByVal dtOdrDtl As DataTable) As Integer
        Dim nMnCmbGpID As Integer = 0

        For n As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl.Rows(n).Item("odrdtlCmbGp") > nMnCmbGpID Then
                nMnCmbGpID = dtOdrDtl.Rows(n).Item("odrdtlCmbGp")
            End If
        Next

        Return nMnCmbGpID + 1
    End Function

    ''' <summary>
    ''' Returns False without saving when the header's "mw" is not ScanAndOrder, when "lz" is empty,
    ''' when the table lookup fails, or when this web order's "lf" reference is already recorded on
    ''' the transaction. Otherwise it returns the save result, and any exception is rethrown wrapped
    ''' in a new one.
    ''' </summary>
    Public Function DoSendOrder(ByVal dsWeb As DataSet, ByVal lEorderSetting As enumEOrder_Setting) As Boolean
        Dim bOk As Boolean
        Dim dtOdrHdr As DataTable = New DataTable
        Dim dtOdrDtl As DataTable = New DataTable
        Dim dtOdrTxn As DataTable = New DataTable
        Dim dtOdrPay As DataTable = New DataTable
        Dim szErr As String = ""
        Dim nAdultOrderNo As Integer = 0
        Dim lsOrderNo As List(Of Integer) = New List(Of Integer)
        Dim nMain As Integer
        Dim nSub As Integer
        Dim nSumDuration As Integer = 0
        Dim szWIPItemPKs As String = ""
        Dim nCmbGpID As Integer = 0
        Dim LastCmbGpID As Integer = 0
        Dim szSendType As String = ""
        ' The ScanAndOrderSentToKtn flag bit picks the mode. "Order" prefixes "#" to the table
        ' number, and only "Send" prints to the kitchen after saving; the mode string is also
        ' passed to SendSaveOrder.
        If (lEorderSetting And enumEOrder_Setting.ScanAndOrderSentToKtn) = 0 Then
            szSendType = "Order"
        Else
            szSendType = "Send"
        End If
        Try
            ' Only the first header row is read, so each call handles a single web order.
            Dim drHdr As DataRow = dsWeb.Tables("ListOfTrnHdr").Rows(0)
            If drHdr.Item("mw") <> enumEOrder_SchdType.ScanAndOrder Then Return False
            If drHdr.Item("lz") = "" Then Return False
            clsMain.InitListItem(dtOdrDtl, dtOdrPay, dtOdrTxn, dtOdrHdr)

            ' Get Table Information
            Dim TableNo As String = drHdr.Item("lz")

            ' For "TA", GetTableInfo is called with an empty table number and True, and the order
            ' number it returns becomes the table number. For example, order number 57 in "Order"
            ' mode gives "#57", which is written into both odrhdrOrderNo and TableNo.
            If TableNo.Trim.ToUpper = "TA" Then
                TableNo = ""
                bOk = clsMain.GetTableInfo(TableNo, True, dtOdrTxn, dtOdrDtl, dtOdrPay)
                If bOk = False Then Return False
                TableNo = ((If((szSendType = "Order"), "#", "")) & dtOdrTxn.Rows(0)("odrhdrOrderNo"))
                dtOdrTxn.Rows(0)("odrhdrOrderNo") = TableNo       ' Force Table No
                dtOdrTxn.Rows(0)("TableNo") = TableNo
            Else
                ' For example, "lz" = "12" becomes "#12" in "Order" mode and stays "12" in "Send"
                ' mode. The same string is then used to look up the table.
                TableNo = ((If((szSendType = "Order"), "#", "")) & TableNo)       ' Append the # in front of Table No
                bOk = clsMain.GetTableInfo(TableNo, False, dtOdrTxn, dtOdrDtl, dtOdrPay)
                If bOk = False Then Return False
            End If

            ' These e-order fields are turned from DBNull into empty strings so the string
            ' comparisons and appends below operate on strings rather than on DBNull.
            Dim drTrn As DataRow = dtOdrTxn.Rows(0)
            If drTrn("odrhdrEodrRefid") Is DBNull.Value Then
                drTrn("odrhdrEodrRefid") = ""
            End If
            If drTrn("odrhdrEodrName") Is DBNull.Value Then
                drTrn("odrhdrEodrName") = ""
            End If
            If drTrn("odrhdrEodrEmail") Is DBNull.Value Then
                drTrn("odrhdrEodrEmail") = ""
            End If
            If drTrn("odrhdrEodrPhone") Is DBNull.Value Then
                drTrn("odrhdrEodrPhone") = ""
            End If
            ' Refid holds a comma-separated list of web order references already merged into this
            ' transaction. For example, if it holds "A1,B2" and "lf" is "B2", the call returns
            ' False, so the same web order is not loaded twice; the match is on exact list
            ' entries.
            If Array.IndexOf(drTrn("odrhdrEodrRefid").ToString.Split(","c), drHdr.Item("lf").ToString()) >= 0 Then Return False

            If Not drTrn("odrhdrEodrRefid") = "" Then drTrn("odrhdrEodrRefid") += ","
            drTrn("odrhdrEodrRefid") += drHdr.Item("lf").ToString()

            ' Pax, customer id and customer display name are overwritten by each merged web order,
            ' while name, email and phone below are appended with ", " so that earlier values are
            ' kept.
            drTrn("odrhdrPax") = drHdr.Item("ot")
            drTrn("cstid") = drHdr.Item("m")
            drTrn("cstDispName") = clsMain.GetCustomerName(drHdr.Item("m"))

            If Not drHdr.Item("ez") = "" Then
                If Not drTrn("odrhdrEodrName") = "" Then
                    drTrn("odrhdrEodrName") += ", "
                End If
                drTrn("odrhdrEodrName") += drHdr.Item("ez").ToString()
            End If

            If Not drHdr.Item("ly") = "" Then
                If Not drTrn("odrhdrEodrEmail") = "" Then drTrn("odrhdrEodrEmail") += ", "
                drTrn("odrhdrEodrEmail") += drHdr.Item("ly").ToString()
            End If

            If Not drHdr.Item("y") = "" Then
                If Not drTrn("odrhdrEodrPhone") = "" Then drTrn("odrhdrEodrPhone") += ", "
                drTrn("odrhdrEodrPhone") += drHdr.Item("y").ToString()
            End If

            ' Delivery address and memo are overwritten. Reference numbers from "oa" are trimmed
            ' and appended to a comma-separated list, like Refid above.
            drTrn("odrhdrDvAddr") = drHdr.Item("en")
            drTrn("odrhdrDvMemo") = drHdr.Item("dy")
            drTrn("odrhdrEodrEnd") = 1
            If drTrn("odrhdrEodrRefNo") Is DBNull.Value Then
                drTrn("odrhdrEodrRefNo") = ""
            End If
            If Not drTrn("odrhdrEodrRefNo") = "" Then drTrn("odrhdrEodrRefNo") += ","
            drTrn("odrhdrEodrRefNo") += (drHdr.Item("oa").ToString).Trim()

            '_____________Create Detail Grid____________
            For n As Integer = 0 To dsWeb.Tables("ListOfTrnDtl").Rows.Count - 1         ' Orders Tbl
                Dim drDtl As DataRow = dsWeb.Tables("ListOfTrnDtl").Rows(n)
                ' Web lines whose "lu" and "lv" are both zero are skipped, although their row
                ' position still counts toward odrdtlIndex.
                If drDtl.Item("lu") = 0 AndAlso drDtl.Item("lv") = 0 Then Continue For

                Dim nCatID As Integer = 0
                Dim drnewDtl As DataRow = dtOdrDtl.NewRow()
                ' A zero "ss" means the line is not in a combo. A non-zero "ss" that differs from
                ' the previous line's value starts a new local group numbered from the rows
                ' already added. For example, with an existing maximum of 2, "ss" values 7, 7, 0,
                ' 9 map to 3, 3, 0, 4. Only the previous line is compared, so 7, 9, 7 maps to 3,
                ' 4, 5.
                If CInt(drDtl("ss")) = 0 Then
                    nCmbGpID = 0
                    LastCmbGpID = 0
                Else
                    If LastCmbGpID <> CInt(drDtl("ss")) Then
                        LastCmbGpID = CInt(drDtl("ss"))
                        nCmbGpID = GetNextMnCmbGpID(dtOdrDtl)
                    Else
                        ' Stay the same
                    End If
                End If
                Dim bIsTakeAway As Boolean = False
                Dim szRemarkDesc As String = drDtl.Item("lm")

                ' A line counts as take-away when "lz" starts with "TA" or when the remark
                ' contains the take-away property code. In the second case, the remark is passed
                ' to PropRemoveCode with that code before it is stored in Desp2.
                If drHdr.Item("lz").ToString.StartsWith("TA") Then bIsTakeAway = True
                If clsCommon.PropIsContainCode(szRemarkDesc, EOrderPropTakeAwayName) Then
                    bIsTakeAway = True
                    clsCommon.PropRemoveCode(szRemarkDesc, EOrderPropTakeAwayName)
                End If

                ' When GetItemInfo finds no menu item, the line is stored as an open item: its
                ' name comes from "ll", its ids are zero, and its service charge and tax flags are
                ' true only when the web percentages "oe" and "od" are above zero.
                Dim dtMn As DataTable = clsMain.GetItemInfo(drDtl.Item("lu"), drDtl.Item("lv"))
                If Not dtMn Is Nothing Then
                    ' nCatID is still 0 at this point, so the category is taken whenever the
                    ' result has a "mncatid" column, and otherwise stays 0.
                    If nCatID = 0 _
                        AndAlso dtMn.Columns.Contains("mncatid") Then nCatID = dtMn.Rows(0).Item("mncatid")

                    drnewDtl.Item("odrdtlDesp1") = dtMn.Rows(0).Item("mnitmName")
                    drnewDtl.Item("odrdtlDesp2") = szRemarkDesc
                    drnewDtl.Item("odrdtlDesp3") = drDtl.Item("kz")
                    drnewDtl.Item("stoitmid") = drDtl.Item("lv")
                    drnewDtl.Item("catitmid") = nCatID
                    drnewDtl.Item("ktnid") = dtMn.Rows(0).Item("ktnid")
                    drnewDtl.Item("mnitmid") = drDtl.Item("lu")
                    ' A web line type of 0 is stored as 1; any other "sr" value is kept as it is.
                    ' Value 5 also marks the row as the combo parent.
                    drnewDtl.Item("odrdtlLineType") = If(CInt(drDtl.Item("sr")) = 0, 1, CInt(drDtl.Item("sr")))
                    drnewDtl.Item("odrdtlCmbParent") = drDtl.Item("sr") = 5 'Is_MainCombo
                    drnewDtl.Item("odrdtlCmbGp") = nCmbGpID

                    If Not dtMn.Rows(0).Item("mnitmDuration") Is DBNull.Value Then
                        drnewDtl.Item("odrdtlDuration") = dtMn.Rows(0).Item("mnitmDuration")
                    End If
                    drnewDtl.Item("odrdtlIsSvcChg") = dtMn.Rows(0).Item("mnitmSvcChg")
                    drnewDtl.Item("odrdtlIsGovTax") = dtMn.Rows(0).Item("mnitmGovTax")

                Else
                    drnewDtl.Item("odrdtlDesp1") = drDtl.Item("ll")
                    drnewDtl.Item("odrdtlDesp2") = clsCommon.PropAddToCode(szRemarkDesc, "Open Item", 0)
                    drnewDtl.Item("odrdtlDesp3") = drDtl.Item("kz")
                    drnewDtl.Item("stoitmid") = 0
                    drnewDtl.Item("catitmid") = 0
                    drnewDtl.Item("ktnid") = 0
                    drnewDtl.Item("mnitmid") = 0
                    drnewDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineOpenItem
                    drnewDtl.Item("odrdtlCmbParent") = False
                    drnewDtl.Item("odrdtlCmbGp") = 0 ' openItem = no parent = 0
                    drnewDtl.Item("odrdtlIsSvcChg") = If(mdVal(drDtl.Item("oe")) > 0, True, False)
                    drnewDtl.Item("odrdtlIsGovTax") = If(mdVal(drDtl.Item("od")) > 0, True, False)
                End If

                ' The minus-percent property shows in the display text only when it is non-zero.
                ' For example, "ls" = 10 gives "10%", which GenDisp combines with the three
                ' description fields.
                Dim szPercent As String = ""
                If mdVal(drDtl.Item("ls")) = 0 Then
                    szPercent = ""
                Else
                    szPercent = mdVal(drDtl.Item("ls")).ToString & "%"
                End If
                drnewDtl.Item("odrdtlDisp") = clsMain.GenDisp(drnewDtl.Item("odrdtlDesp1"), drnewDtl.Item("odrdtlDesp2"), drnewDtl.Item("odrdtlDesp3"), szPercent)

                ' odrDtlPKWeb keeps the web line's key "lk" so the saved line can be traced back
                ' to the web order. Amounts go through mdVal before being stored.
                drnewDtl.Item("odrDtlPKWeb") = drDtl.Item("lk")
                drnewDtl.Item("odrdtlQty") = mdVal(drDtl.Item("lo"))
                drnewDtl.Item("odrdtlPropAddAmt") = mdVal(drDtl.Item("lq"))
                drnewDtl.Item("odrdtlPropMinusAmt") = mdVal(drDtl.Item("lr"))
                drnewDtl.Item("odrdtlPropMinusPercent") = mdVal(drDtl.Item("ls"))
                drnewDtl.Item("odrdtlPrice") = mdVal(drDtl.Item("lp"))
                drnewDtl.Item("odrdtlLineAmt") = mdVal(drDtl.Item("lt"))

                drnewDtl.Item("odrdtlTakeAway") = bIsTakeAway
                drnewDtl.Item("TakeAway") = If(bIsTakeAway, "P", "")
                drnewDtl.Item("odrdtlcatMaxPrice") = 0
                drnewDtl.Item("odrdtlBillNo") = 0

                drnewDtl.Item("odrdtlSpCat") = 0

                drnewDtl.Item("odrdtlid") = 0
                drnewDtl.Item("odrdtlQtyPaid") = 0

                drnewDtl.Item("pnthdrid") = 0
                drnewDtl.Item("pntdtlIndex") = 0
                ' The index follows the web row position, including skipped rows, so indexes can
                ' have gaps. For example, if the second web line is skipped, the lines are indexed
                ' 1, 3.
                drnewDtl.Item("odrdtlIndex") = n + 1

                drnewDtl.Item("odrdtlRowVer64") = 0
                drnewDtl.Item("Select") = False

                drnewDtl.Item("odrdtlKtnTime") = DBNull.Value
                drnewDtl.Item("odrdtlCreateTime") = DBNull.Value

                drnewDtl.Item("odrdtlKtnEnd") = False
                drnewDtl.Item("KtnEnd") = ""

                drnewDtl.Item("odrdtlKtnPrepared") = False
                drnewDtl.Item("Prepared") = ""

                drnewDtl.Item("odrdtlCreateUserDocid") = 0
                ' Lines are credited to the logged-in user held in the global glUsrName.
                drnewDtl.Item("odrdtlCreateUser") = glUsrName

                drnewDtl.Item("odrdtlRdmPoint") = 0
                drnewDtl.Item("odrdtlRdmPhoneNumber") = ""
                drnewDtl.Item("odrdtlRdmMbinfid") = 0
                drnewDtl.Item("odrdtlRdmPsvid") = 0

                drnewDtl.Item("odrdtlSvcChgPercent") = mdVal(drDtl.Item("oe"))
                drnewDtl.Item("odrdtlSvcChgAmt") = mdVal(drDtl.Item("oh"))
                drnewDtl.Item("odrdtlSSTCode") = drDtl.Item("ow")
                drnewDtl.Item("odrdtlSSTPercent") = mdVal(drDtl.Item("od"))
                drnewDtl.Item("odrdtlSSTAmt") = mdVal(drDtl.Item("og"))
                drnewDtl.Item("odrdtlSvcTaxPercent") = 0
                drnewDtl.Item("odrdtlSvcTaxAmt") = 0

                ' Only menu items with a duration add to the total. Open items never set
                ' odrdtlDuration, and this check skips them.
                If Not IsDBNull(drnewDtl.Item("odrdtlDuration")) Then nSumDuration += drnewDtl.Item("odrdtlDuration")

                ' Collects the web keys as "k1,k2,...". After a successful save they are passed to
                ' clsApiSvc.SetDtlLoaded, so only the lines actually converted are flagged.
                If szWIPItemPKs <> "" Then szWIPItemPKs += ","
                szWIPItemPKs += drDtl.Item("lk").ToString

                dtOdrDtl.Rows.Add(drnewDtl)
            Next
            '_____________Create Detail Grid____________       

            If mdVal(drHdr.Item("rs")) > 0 Then InsertItemDiscount(dtOdrDtl, enumDiscountType.DeliveryCharges, True, mdVal(drHdr.Item("rs")))
            ' The total is written after the delivery charge line is added; that line carries a
            ' duration of 0, so it does not change the sum.
            dtOdrTxn.Rows(0).Item("odrhdrDuration") = nSumDuration ' Update total order duration

            ' SendSaveOrder receives the mode string and noPrint. It fills lsOrderNo with the
            ' saved order numbers used for kitchen printing, and fills szErr on failure.
            bOk = (clsDBExec.SendSaveOrder(dtOdrTxn, dtOdrDtl, dtOdrPay, szSendType, glUsrName, szErr, lsOrderNo, enumReceiptPaperType.noPrint, "", "", True))

            ' On failure, nothing is marked as loaded and no kitchen print happens; the error text
            ' is logged and False is returned to the caller.
            If bOk = True Then
                If szWIPItemPKs <> "" Then clsApiSvc.SetDtlLoaded(szWIPItemPKs, True)
                If (szSendType = "Send") Then
                    '_________Print Order__________
                    clsPrintDoc.KtnPrint(fMain, lsOrderNo)
                    '_________Print Order__________
                End If
            Else
                clsCommon.LogException("DoEOrderAutoSendOrder.SendSaveOrder.Error : " & szErr, Nothing)
            End If
        Catch ex As Exception
            ' The new exception carries "DoEOrderAutoSendOrder" as its message, with the original
            ' exception as the inner exception.
            Throw New Exception("DoEOrderAutoSendOrder", ex)
        End Try

        Return bOk
    End Function

    ''' <summary>
    ''' Appends one charge or discount line whose stock item is found in VStoItmAcc by a fixed code
    ''' for the given type. Types other than ExtraCharges, Discount, IBPayDisc and DeliveryCharges,
    ''' or a code with no matching stock row, leave the table unchanged.
    ''' </summary>
    Private Sub InsertItemDiscount(ByRef dtOdrDtl As DataTable, ByVal nDiscountType As enumDiscountType, _
                                   ByVal bIsAmount As Boolean, ByVal decAmount As Decimal)
        Dim nCatID As Integer = 0
        Dim szSql As String
        Dim decPrice As Decimal
        Dim dtStoItm As New DataTable
        Dim szCode As String = ""

        If nDiscountType = enumDiscountType.ExtraCharges Then
            szSql = "select * from VStoItmAcc " &
                "where stoitmCode=N'EXTRA CHARGES'"
        ElseIf nDiscountType = enumDiscountType.Discount OrElse nDiscountType = enumDiscountType.IBPayDisc Then
            szSql = "select * from VStoItmAcc " &
                "where stoitmCode=N'DISCOUNT'"
        ElseIf nDiscountType = enumDiscountType.DeliveryCharges Then
            szSql = "select * from VStoItmAcc " &
                "where stoitmCode=N'DELIVERY CHARGES'"
        Else
            Exit Sub
        End If

        mdSqlComm.mdSQLFillData(szSql, dtStoItm, Nothing)

        If dtStoItm.Rows.Count = 0 Then Exit Sub

        ' The price sign depends on the type. ExtraCharges and DeliveryCharges use the amount as
        ' it is, while Discount and IBPayDisc store it negated. For example, a delivery charge of
        ' 5.00 becomes one line at price 5.00, and a 3.00 discount becomes -3.00. Quantity is
        ' always 1.
        If bIsAmount AndAlso nDiscountType = enumDiscountType.ExtraCharges Then
            decPrice = decAmount
            szCode = ""
        Else
            If bIsAmount Then
                If nDiscountType = enumDiscountType.Discount OrElse nDiscountType = enumDiscountType.IBPayDisc Then
                    decPrice = -decAmount
                    szCode = ""
                End If
            End If

            If nDiscountType = enumDiscountType.DeliveryCharges Then
                decPrice = decAmount
                szCode = ""
            End If
        End If

        If dtStoItm.Rows.Count > 0 Then
            Dim drnewDtl As DataRow = dtOdrDtl.NewRow()
            ' szCode is always empty in the branches above, so the description is just the stock
            ' item name.
            drnewDtl.Item("odrdtlDesp1") = dtStoItm.Rows(0).Item("stoitmName") & If(szCode = "", "", " " & szCode)
            drnewDtl.Item("odrdtlDesp2") = ""
            drnewDtl.Item("odrdtlDesp3") = ""
            drnewDtl.Item("odrdtlDisp") = clsMain.GenDisp(drnewDtl.Item("odrdtlDesp1"), drnewDtl.Item("odrdtlDesp2"), drnewDtl.Item("odrdtlDesp3"), "")

            drnewDtl.Item("odrdtlPrice") = decPrice
            drnewDtl.Item("odrdtlQty") = 1
            drnewDtl.Item("odrdtlTakeAway") = 0
            drnewDtl.Item("TakeAway") = ""
            drnewDtl.Item("odrdtlcatMaxPrice") = 0
            drnewDtl.Item("mnitmid") = 0

            drnewDtl.Item("catitmid") = dtStoItm.Rows(0).Item("stoitmCatid")
            drnewDtl.Item("odrdtlSpCat") = 0
            drnewDtl.Item("odrdtlBillNo") = 0

            drnewDtl.Item("odrdtlid") = 0
            drnewDtl.Item("odrdtlQtyPaid") = 0

            drnewDtl.Item("pnthdrid") = 0
            drnewDtl.Item("pntdtlIndex") = 0
            ' Unlike web lines, which are indexed from 1, this added line gets index 0.
            drnewDtl.Item("odrdtlIndex") = 0

            drnewDtl.Item("odrdtlRowVer64") = 0
            ' Kitchen, stock item id and category come from the stock row, not from a menu item,
            ' so mnitmid stays 0.
            drnewDtl.Item("ktnid") = dtStoItm.Rows(0).Item("ktnid")
            drnewDtl.Item("stoitmid") = dtStoItm.Rows(0).Item("stoitmid")
            drnewDtl.Item("odrdtlKtnTime") = DBNull.Value
            drnewDtl.Item("odrdtlCreateTime") = DBNull.Value
            ' When the stock item cannot be printed, the line starts as already ended at the
            ' kitchen.
            drnewDtl.Item("odrdtlKtnEnd") = Not CBool(dtStoItm.Rows(0).Item("stoitmCanPrint"))
            drnewDtl.Item("odrdtlKtnPrepared") = 0

            drnewDtl.Item("odrdtlCreateUserDocid") = 0

            drnewDtl.Item("odrdtlPropAddAmt") = 0
            drnewDtl.Item("odrdtlPropMinusAmt") = 0
            drnewDtl.Item("odrdtlPropMinusPercent") = 0
            ' DeliveryCharges has no branch of its own here, so it falls through to LineNon.
            If nDiscountType = enumDiscountType.Discount Then
                drnewDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineDiscount
            ElseIf nDiscountType = enumDiscountType.ExtraCharges Then
                drnewDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges
            ElseIf nDiscountType = enumDiscountType.IBPayDisc Then
                drnewDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount
            Else
                drnewDtl.Item("odrdtlLineType") = enumTrnDtlLineType.LineNon
            End If
            drnewDtl.Item("odrdtlCreateUser") = glUsrName
            drnewDtl.Item("odrdtlCmbParent") = False
            drnewDtl.Item("odrdtlCmbGp") = 0
            drnewDtl.Item("odrdtlRdmPoint") = 0
            drnewDtl.Item("odrdtlRdmPhoneNumber") = ""
            drnewDtl.Item("odrdtlRdmMbinfid") = 0
            drnewDtl.Item("odrdtlRdmPsvid") = 0

            drnewDtl.Item("odrdtlIsSvcChg") = dtStoItm.Rows(0).Item("stoitmSvcChg")
            drnewDtl.Item("odrdtlIsGovTax") = dtStoItm.Rows(0).Item("stoitmGovTax")

            drnewDtl.Item("odrdtlDuration") = 0

            drnewDtl.Item("odrdtlSvcChgPercent") = 0
            drnewDtl.Item("odrdtlSvcChgAmt") = 0

            ' The tax code and percent come from the SST account columns when gbUseSST is set,
            ' otherwise from the GST columns when gbUseGST is set, otherwise empty and 0. SST wins
            ' when both flags are set. The tax amount itself is left at 0.
            If gbUseSST Then
                drnewDtl.Item("odrdtlSSTCode") = If(dtStoItm.Rows(0).Item("sstaccCode") Is DBNull.Value, _
                                                    "", dtStoItm.Rows(0).Item("sstaccCode"))
                drnewDtl.Item("odrdtlSSTPercent") = mdVal(dtStoItm.Rows(0).Item("sstaccPercent"))
            ElseIf gbUseGST Then

                drnewDtl.Item("odrdtlSSTCode") = If(dtStoItm.Rows(0).Item("stoitmGSTSpyCode") Is DBNull.Value, _
                                                        "", dtStoItm.Rows(0).Item("stoitmGSTSpyCode"))
                drnewDtl.Item("odrdtlSSTPercent") = mdVal(dtStoItm.Rows(0).Item("stoitmGSTSpyPercent"))
            Else
                drnewDtl.Item("odrdtlSSTCode") = ""
                drnewDtl.Item("odrdtlSSTPercent") = 0
            End If
            drnewDtl.Item("odrdtlSSTAmt") = 0
            drnewDtl.Item("odrdtlSvcTaxPercent") = 0
            drnewDtl.Item("odrdtlSvcTaxAmt") = 0

            dtOdrDtl.Rows.Add(drnewDtl)
        End If
    End Sub

End Class
