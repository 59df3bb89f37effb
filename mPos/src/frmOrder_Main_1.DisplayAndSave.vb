' Loads an order for a table or takeaway ticket into the form's header, detail and row-version
' tables, then sends changes back through clsDBExec. DisplayDetail rebuilds all three tables from
' clsCommon.GetTable, either as a blank new header or by merging a saved order. Save then posts
' the whole order, modified rows or deleted rows, depending on the command string. _dtOdrDtlRowVer
' is filled from the same detail data at load, so SaveItem_Add can spot rows added since then by
' comparing row counts. Member pricing runs over every loaded detail row through
' clsMain.DoPromotion.
Imports CtrlLock.clsLock
Imports CtrlLlsen.clsLlsen
Imports System.Data.SqlClient

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

    Private Sub DoMemberPromotion()
        Dim drDtl As DataRow

        ' Reprices each detail row; the last argument is True exactly when the customer is not a
        ' member. The list view is refreshed once, after all rows.
        For i = 0 To _dtOdrDtl.Rows.Count - 1

            drDtl = _dtOdrDtl.Rows(i)

            If _bIsMember Then
                DoPromotion(drDtl("stoitmid"), drDtl("mnitmid"), drDtl("odrdtlDesp3"), Nothing, drDtl, _bIsMember, False)
            Else
                DoPromotion(drDtl("stoitmid"), drDtl("mnitmid"), drDtl("odrdtlDesp3"), Nothing, drDtl, _bIsMember, True)
            End If
        Next
        LVRefresh()
    End Sub

    Private Sub DoPromotion(ByVal stoitmid As Integer, ByVal mnitmid As Integer, ByVal szPriceName As String, ByVal drRef As DataRow, ByVal drDtl As DataRow, ByVal bIsMmrPmt As Boolean, ByVal bReversePrice As Boolean)
        ' Reads cstid from the first header row, so a header row must already exist, as
        ' DisplayDetail ensures.
        clsMain.DoPromotion(Me, _dtPmt, stoitmid, mnitmid, szPriceName, drRef, drDtl, bIsMmrPmt, bReversePrice, _dtOdrHdr.Rows(0)("cstid"))
    End Sub

    Private Function GetStoItmPrice(ByVal stoitmid As Integer, ByVal Qty As Decimal) As Decimal
        Dim stoitmGroupPriceQty1 As Decimal
        Dim stoitmGroupPriceQty2 As Decimal
        Dim stoitmGroupPriceQty3 As Decimal
        Dim stoitmGroupPriceQty4 As Decimal
        Dim stoitmPrice As Decimal

        Dim ds As New DataSet
        Dim szSql As String = " Select *  from TStoItmAcc where stoitmid=" & stoitmid & " "

        ' The reads below take the first row directly, so an item id with no TStoItmAcc row throws
        ' here.
        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
        stoitmGroupPriceQty1 = ds.Tables(0).Rows(0)("stoitmGroupPriceQty1")
        stoitmGroupPriceQty2 = ds.Tables(0).Rows(0)("stoitmGroupPriceQty2")
        stoitmGroupPriceQty3 = ds.Tables(0).Rows(0)("stoitmGroupPriceQty3")
        stoitmGroupPriceQty4 = ds.Tables(0).Rows(0)("stoitmGroupPriceQty4")
        stoitmPrice = ds.Tables(0).Rows(0)("stoitmPrice")

        Return Nothing
    End Function

    Private Function GetMnItmPrice(ByVal mnitmid As Integer) _
    As Decimal
        Dim mapItmPricePrice As Decimal = 0
        Dim ds As New DataSet
        Dim szSql As String = " Select * from TMapItmPrice where mnitmid=" & mnitmid & " "
        mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
        ' With no result table the price is 0; otherwise the first row's mapItmPricePrice is
        ' passed through mdVal.
        If ds.Tables.Count = 0 Then Return 0
        mapItmPricePrice = mdVal(ds.Tables(0)(0)("mapItmPricePrice"))

        Return mapItmPricePrice
    End Function

    Private Sub DisplayDetail(ByVal Odrhdrid As Integer, ByVal szTblNo As String, ByVal bTakeAway As Boolean)
        Dim szMsg As String
        Dim dr As DataRow
        Dim ds As New DataSet


        szMsg = clsCommon.GetTable(szTblNo, bTakeAway, Odrhdrid, ds)
        ' A non-empty message from GetTable leaves the current order and deposit state untouched.
        If szMsg <> "" Then Exit Sub

        ' Deposit state is cleared before loading, so a deposit reaches the loaded order only
        ' through DoReloadDepositPayment below.
        _decDepositAmt = 0 'reset deposit amount
        _szDepositRcpStr = "" 'reset deposit receipt

        _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
        _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value

        _dtOdrHdr.Clear()
        _dtOdrDtl.Clear()

        ' Clearing the row-version copy together with the details keeps their row counts equal,
        ' which SaveItem_Add depends on.
        _dtOdrDtlRowVer.Clear()

        ' A single table with an empty first cell means no saved order exists yet, so a new header
        ' is built with the given table number as both order and table number.
        If ds.Tables.Count = 1 AndAlso ds.Tables(0).Rows(0)(0) = "" Then
            dr = _dtOdrHdr.NewRow
            dr("odrhdrid") = 0
            dr("odrhdrFinish") = 0
            dr("odrhdrOrderNo") = szTblNo
            dr("TableNo") = szTblNo
            dr("odrhdrSvcPercent") = gdecSvcChgFee
            dr("odrhdrTime") = DBNull.Value
            dr("odrhdrRowVer64") = 0
            dr("odrhdrCreateUserDocid") = 0
            dr("CreateUserName") = glUsrName
            dr("cstDispName") = ""
            dr("odrhdrBillUserDocid") = 0
            dr("odrhdrPax") = 0
            dr("cstid") = 0
            dr("odrhdrPntBill") = 0
            dr("odrhdrMinusAmtBeforeTax") = 0
            dr("odrhdrMinusAmtAfterTax") = 0
            dr("odrhdrDiscountAmtBeforeTax") = 0
            dr("odrhdrDiscountAmtAfterTax") = 0
            dr("BillUserName") = ""
            dr("odrhdrTblRefNo") = ""
            dr("odrhdrEodrEnd") = 0
            _dtOdrHdr.Rows.Add(dr)


            ' Orders from e-ordering skip the pax prompt. If the prompt is cancelled the method
            ' exits here, so detail display text, InitCust and the list refresh are skipped.
            If _bFromEOrder Then
            ElseIf gbMustEnterPax Then
                If DoPax() = False Then Exit Sub
            End If

            If gbMustEnterTblRefNo Then
                DoTableRefNo()
            End If


        ElseIf ds.Tables.Count = 1 AndAlso CStr(ds.Tables(0).Rows(0)(0)).StartsWith("TA") Then
            dr = _dtOdrHdr.NewRow
            dr("odrhdrid") = 0
            dr("odrhdrFinish") = 0
            dr("odrhdrOrderNo") = ds.Tables(0).Rows(0)(0)
            dr("TableNo") = ds.Tables(0).Rows(0)(0)
            dr("odrhdrSvcPercent") = gdecSvcChgFee
            dr("odrhdrTime") = DBNull.Value
            dr("odrhdrCreateUserDocid") = 0
            dr("CreateUserName") = glUsrName
            dr("cstDispName") = ""
            dr("odrhdrBillUserDocid") = 0
            dr("odrhdrRowVer64") = 0
            dr("odrhdrPax") = 0
            dr("cstid") = 0
            dr("odrhdrPntBill") = 0
            dr("BillUserName") = ""
            dr("odrhdrMinusAmtBeforeTax") = 0
            dr("odrhdrMinusAmtAfterTax") = 0
            dr("odrhdrDiscountAmtBeforeTax") = 0
            dr("odrhdrDiscountAmtAfterTax") = 0
            dr("odrhdrTblRefNo") = ""
            dr("odrhdrEodrEnd") = 0
            _dtOdrHdr.Rows.Add(dr)


            If _bFromEOrder Then
            ElseIf gbMustEnterPax Then
                If DoPax() = False Then Exit Sub
            End If

            If gbMustEnterTblRefNo Then
                DoTableRefNo()
            End If
        Else
            ' A saved order: the header goes to table 0 and the details to table 1. The details
            ' are also merged into the row-version table as the baseline for later saves.
            _dtOdrHdr.Merge(ds.Tables(0), True, MissingSchemaAction.Ignore)
            _dtOdrDtl.Merge(ds.Tables(1), True, MissingSchemaAction.Ignore)
            _dtOdrDtlRowVer.Merge(ds.Tables(1), True, MissingSchemaAction.Ignore)

            For i = 0 To _dtOdrDtl.Rows.Count - 1
                ' Null print references become 0.
                If _dtOdrDtl.Rows(i)("pnthdrid") Is DBNull.Value Then _dtOdrDtl.Rows(i)("pnthdrid") = 0
                If _dtOdrDtl.Rows(i)("pntdtlindex") Is DBNull.Value Then _dtOdrDtl.Rows(i)("pntdtlindex") = 0
            Next

            ' And binds tighter than Or, so this tests whether either deposit module bit is set in
            ' gModuleType.
            If gModuleType And enumModuleType.DepositSelectItem Or gModuleType And enumModuleType.DepositNoItem Then
                If Not ds.Tables(0)(0)("odrhdrDpstRefid") Is DBNull.Value AndAlso ds.Tables(0)(0)("odrhdrDpstRefid") > 0 Then
                    DoReloadDepositPayment(ds.Tables(0)(0)("odrhdrDpstRefid"))
                End If
            End If

        End If

        For i = 0 To _dtOdrDtl.Rows.Count - 1


            dr = _dtOdrDtl.Rows(i)
            ' Each detail row gets its display text from its three description fields.
            dr("odrdtlDisp") = GenDisp(dr("odrdtlDesp1"), dr("odrdtlDesp2"), dr("odrdtlDesp3"))
        Next

        dgOrder.Refresh()
        InitCust()
        LVRefresh()


    End Sub

    Private Function SaveItem_Add() As Boolean

        ' An empty header or detail table counts as success with nothing to save.
        If _dtOdrHdr.Rows.Count = 0 Then Return True
        If _dtOdrDtl.Rows.Count = 0 Then Return True


        ' Only when rows were added since load (detail count differs from the row-version count)
        ' is an "Order" save with printing made. The result is False only if that save fails.
        If _dtOdrDtlRowVer.Rows.Count <> _dtOdrDtl.Rows.Count AndAlso Save("Order", Nothing, Nothing, Nothing, True) = False Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Function Save(ByVal szCmd As String _
                         , ByVal dtDtlid As List(Of Integer) _
                         , ByVal dtDtlSplitQty As List(Of Decimal) _
                         , ByVal dtDtlModify As DataTable _
                         , ByVal bPrint As Boolean) As Boolean

        Dim szMsg As String
        Dim ls As List(Of Integer)
        Dim bRet As Boolean

        ' Pending row states are accepted before saving, so the tables handed to clsDBExec carry
        ' no pending row changes.
        _dtOdrDtl.AcceptChanges()

        ' An empty grid blocks only a "Send" of an order never saved (odrhdrid 0). An empty saved
        ' order may still be sent.
        If dgOrder.RowCount = 0 Then
            If _dtOdrHdr.Rows(0)("odrhdrid") = 0 _
                AndAlso szCmd = "Send" _
                Then

                dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "NoItemOrder", ""), MsgBoxStyle.OkOnly)

                Return False

            End If
        End If

        ' A finished order is never saved; the call returns False with no message.
        If _dtOdrHdr.Rows(0)("odrhdrFinish") = True Then

            Return False
        End If

        szMsg = ""

        ls = New List(Of Integer)

        If szCmd = "Send" Or szCmd = "Order" Then

            Dim i As Integer
            ' odrdtlIndex is rewritten from the grid's current row order, 1-based, before sending.
            For i = 0 To dgOrder.Rows.Count - 1

                CType(dgOrder.Rows(i).DataBoundItem, DataRowView).Row("odrdtlIndex") = i + 1

            Next

            Dim j As Integer

            Dim _k3yHtkey As String = clsKeyCode.GetKeyCode

            ' With this key code, the first detail row whose third description is "X" triggers the
            ' pax prompt. Cancelling aborts the save; otherwise the loop stops after one prompt.
            If _k3yHtkey = "K3yHt6" Then
                For j = 0 To _dtOdrDtl.Rows.Count - 1
                    If _dtOdrDtl.Rows(j)("odrdtlDesp3") = "X" Then
                        If (DoPax()) = False Then
                            Return False
                        Else : Exit For
                        End If
                    End If
                Next
            End If

            ' ls is filled by the save and later passed to the kitchen print call.
            bRet = clsDBExec.SendSaveOrder(_dtOdrHdr _
                                           , _dtOdrDtl _
                                           , _dtOdrDtlRowVer _
                                           , szCmd _
                                           , glUsrName _
                                           , szMsg _
                                           , ls _
                                           , enumReceiptPaperType.A4Size _
                                           , "" _
                                           , "" _
                                           , False _
                                           )

        ElseIf szCmd = "RowModify" Then
            Dim j As Integer
            Dim drNew As DataRow
            Dim decPrice As Decimal
            ' When _bExit is set, nothing is sent. bRet keeps its default False, so the failure
            ' branch below shows szMsg.
            If _bExit = False Then
                For j = 0 To dtDtlModify.Rows.Count - 1
                    drNew = dtDtlModify.Rows(j)

                    ' The unit price is the base price plus the property add and minus amounts.
                    decPrice = drNew("odrdtlPrice") + drNew("odrdtlPropAddAmt") + drNew("odrdtlPropMinusAmt")

                    ' Both branches amount to decPrice × (1 + percent/100). At price 10, a percent
                    ' of 10 gives 11 and -10 gives 9.
                    If drNew("odrdtlPropMinusPercent") > 0 Then
                        decPrice = decPrice + ((decPrice / 100) * drNew("odrdtlPropMinusPercent"))
                    ElseIf drNew("odrdtlPropMinusPercent") < 0 Then
                        decPrice = decPrice - ((decPrice / 100) * -drNew("odrdtlPropMinusPercent"))
                    End If

                    ' Line amount is the adjusted unit price times quantity, e.g. 9 × 3 = 27.
                    drNew("odrdtlLineAmt") = CDec(decPrice * drNew("odrdtlQty"))

                    If gbUseSST Then
                        drNew("odrdtlSSTAmt") = mdVal(drNew("odrdtlLineAmt")) * (mdVal(drNew("odrdtlSSTPercent")) / 100)
                        drNew("odrdtlSvcChgAmt") = mdVal(drNew("odrdtlLineAmt")) * (mdVal(drNew("odrdtlSvcChgPercent")) / 100)
                    ElseIf gbUseGST Then
                        ' In GST mode this value is the service charge on the line amount, before
                        ' any tax split.
                        Dim decAfterTax As Decimal = mdVal(drNew("odrdtlLineAmt")) * (mdVal(drNew("odrdtlSvcChgPercent")) / 100) 'calculate after tax
                        Dim decTax, decBeforeTax As Decimal
                        decBeforeTax = 0
                        decTax = 0
                        If gbTaxInclusive Then
                            decBeforeTax = CDec((decAfterTax * 100) / (100 + mdVal(drNew("odrdtlSSTPercent"))))
                            decTax = ((drNew("odrdtlLineAmt") + decAfterTax) * mdVal(drNew("odrdtlSSTPercent"))) / (100 + mdVal(drNew("odrdtlSSTPercent")))
                        Else
                            decBeforeTax = decAfterTax
                            ' Exclusive example with the same numbers: service stays 10 and tax is
                            ' 110×6/100 = 6.6.
                            decTax = ((drNew("odrdtlLineAmt") + decAfterTax) * mdVal(drNew("odrdtlSSTPercent"))) / 100
                        End If
                        drNew("odrdtlSvcChgAmt") = decBeforeTax
                        drNew("odrdtlSSTAmt") = decTax
                    Else
                        drNew("odrdtlSSTAmt") = mdVal(drNew("odrdtlLineAmt")) * (mdVal(drNew("odrdtlSSTPercent")) / 100)
                        drNew("odrdtlSvcChgAmt") = mdVal(drNew("odrdtlLineAmt")) * (mdVal(drNew("odrdtlSvcChgPercent")) / 100)
                    End If


                Next
                ' The recomputed modified rows are accepted before RowModify sends them.
                dtDtlModify.AcceptChanges()
                bRet = clsDBExec.RowModify(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, glUsrName, szMsg, ls, dtDtlModify, System.Environment.MachineName)
            End If
        ElseIf szCmd = "DelRow" Then
            If _bExit = False Then
                ' On success a deletion reloads the whole order from the database instead of just
                ' refreshing the list.
                bRet = clsDBExec.RowDelete(_dtOdrHdr, _dtOdrDtl, _dtOdrDtlRowVer, dtDtlid, glUsrName, szMsg, ls, System.Environment.MachineName)
            End If
        End If

        _dtOdrDtl.AcceptChanges()
        ' This specific message is shown, but the call still returns True and skips the refresh
        ' and print.
        If szMsg = "Fail, Need to Refresh" Then
            dlgMsgBox.ShowMsg(Me, szMsg, MsgBoxStyle.OkOnly)
            Return True
        ElseIf bRet Then

            If szCmd = "DelRow" Then
                DisplayDetail(_dtOdrHdr.Rows(0)("odrhdrid"), "", Nothing)
            Else
                LVRefresh()
            End If


            If bPrint Then
                ' Kitchen printing uses the list filled by the save call and happens only after a
                ' successful save.
                clsPrintDoc.KtnPrint(Me, ls)
            End If
            Return True
        Else

            ' Any other failure shows the message from clsDBExec and returns False.
            dlgMsgBox.ShowMsg(Me, szMsg, MsgBoxStyle.OkOnly)
            Return False

        End If

    End Function

End Class
