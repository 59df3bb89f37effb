' Saves or sends an order through subSendSaveOrderNew, then prints an order-item bill and a
' kitchen list from copies of the order tables, depending on settings read from TCommon.
' SendSaveOrder first loads nine TCommon settings in one batch. It then may force the command to
' "Send", may fill an empty table reference with a queue number, and decides from the rows whether
' new items need printing. Only after a successful save does it filter the copied rows to the
' highest bill number and pass them to clsPrintPOS. PropStringGetTableProp splits a "^~"-delimited
' string and adds the pieces that start with a given code to the caller's list.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Security.Cryptography
Imports Newtonsoft
Imports Newtonsoft.Json
Partial Public Class clsDBExec

#Region "Orders"

    ''' <summary>
    ''' Returns the result of subSendSaveOrderNew, or True at once for eyewear startup. szErr and
    ''' lstPntHdrid are passed straight through to that call. szBmpFile is only set to "" after a
    ''' successful save when no order-item bill is printed; a failed save leaves it as passed.
    ''' </summary>
    Public Shared Function SendSaveOrder(ByRef dtOdrHdr As DataTable,
                                            ByRef dtOdrDtl As DataTable,
                                            ByRef dtOdrDtlRowVersion As DataTable,
                                            ByVal szCmd As String,
                           ByVal szUserName As String,
                           ByRef szErr As String,
                           ByRef lstPntHdrid As List(Of Integer),
                           Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault,
                           Optional ByRef szBmpFile As String = "",
                           Optional ByVal szMerchantCode As String = "",
                           Optional bEorderMarkEnd As Boolean = False) As Boolean

        ' In eyewear mode nothing is saved or printed, yet callers still see success.
        If gStartUpType = enumStartUpType.POS_Eyewear Then Return True

        Dim szSQL As String = ""
        Dim szParamJSon As String

        Dim szBillingPrinter = ""

        Dim ds As DataSet = Nothing

        Dim bSaveOrderRes As Boolean = False

        Dim nMacOdd As Integer

        Dim bCheckedGenskek As Boolean = False     ''Already checked genskek 
        Dim bGenskek As Boolean = False
        Dim bMarkEndOrder As Boolean = False      ''Mark end after save order 

        Dim bPrnTblNo As Boolean = True           ''''Add. 20150505 - CheckBox to set can show dining table no. or not in Print Kitchen List dlg.
        Dim nPrnNoOfPax As Integer = 0            ''''Add. 20150505 - Setting to show No. of Pax or not in Print Kitchen List dlg.
        Dim szStoreType As String = ""
        Dim szOrderItemSortField As String = ""
        Dim nAutoGenTblCode As Integer = 0

        Dim bPrnNewOrder As Boolean
        Dim bNewTrnHdr As Boolean
        Dim szOrderItemSort As String = ""

        ds = New DataSet
        ' The nine statements run in one round trip, and ds.Tables(n) follows the order they are
        ' appended, so adding or removing a query shifts every later index. Each read below takes
        ' row 0, so each of these comid rows must exist.
        szSQL = " Select  comInt32 From TCommon Where comid=" & 47 & "; "
        szSQL &= " Select  comInt32 From TCommon Where comid=" & 51 & "; "
        szSQL &= " Select  comInt32 From TCommon Where comid=" & 158 & "; "
        szSQL &= " select comString from TCommon where comid=" & 180 & "; "
        szSQL &= " select comString from TCommon where comid=" & 181 & "; "
        szSQL &= " select comInt32 from TCommon where comid=" & 182 & "; "
        szSQL &= " select comInt32 from TCommon where comid=" & 183 & "; "
        szSQL &= " select comInt32 from TCommon where comid=" & 184 & "; "
        szSQL &= " select comInt32 from TCommon where comid=" & 43 & "; "
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' Option Strict off lets the comInt32 values convert straight to Boolean, so any nonzero
        ' value counts as True.
        bPrnNewOrder = ds.Tables(0)(0)(0)
        bNewTrnHdr = ds.Tables(1)(0)(0)
        bGenskek = ds.Tables(2)(0)(0)
        szBillingPrinter = ds.Tables(3)(0)(0)
        szStoreType = ds.Tables(4)(0)(0)
        szOrderItemSort = ds.Tables(5)(0)(0)
        bPrnTblNo = ds.Tables(6)(0)(0)
        nPrnNoOfPax = ds.Tables(7)(0)(0)
        ' When comid 43 holds NULL, the gStartUpType value is used instead, and it is later
        ' compared against 1 and 2.
        nAutoGenTblCode = If(ds.Tables(8)(0)("comInt32") Is DBNull.Value, gStartUpType, ds.Tables(8)(0)("comInt32"))

        ''If it's temp order then use new print function
        If dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
        Else
            ' Only orders whose number does not start with "#" get here. For them, a configured
            ' billing printer or the new-order print flag turns any command into "Send".
            If szBillingPrinter <> "" OrElse bPrnNewOrder Then szCmd = "Send"
        End If

        ''If no table code is defined then use the queue no as table code.
        If bGenskek = True Then
            If szCmd = "Send" Then
                If nAutoGenTblCode = 1 OrElse nAutoGenTblCode = 2 Then
                    ' The queue number is written only when the genskek flag is on, the command is
                    ' "Send", the mode is 1 or 2, and the reference is NULL or "". The change
                    ' lands in the caller's header row.
                    If dtOdrHdr.Rows(0)("odrhdrTblRefNo") Is DBNull.Value OrElse dtOdrHdr.Rows(0)("odrhdrTblRefNo") = "" Then
                        dtOdrHdr.Rows(0)("odrhdrTblRefNo") = clsCommon.GetQueueNo.ToString()
                    End If
                End If
            End If
        End If

        ''Print order after temp printed order.
        If dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
            ''Temp order nothing
            If szCmd = "Send" Then
                ' A temporary "#" order that is sent is marked for ending and printing.
                bMarkEndOrder = True
            End If
        Else
            For Each drDtl As DataRow In dtOdrDtl.Rows
                ''Find a unsend items then can mark
                If drDtl("odrdtlid") Is DBNull.Value OrElse drDtl("odrdtlid") = 0 Then
                    bMarkEndOrder = True
                    Exit For
                End If
            Next
        End If

        ' bMarkEndOrder is not passed here. It was decided from the rows as they stood before this
        ' call and only gates the printing below.
        bSaveOrderRes = subSendSaveOrderNew(dtOdrHdr,
                                            dtOdrDtl,
                                            dtOdrDtlRowVersion,
                                            szCmd,
                                            szUserName,
                                            szErr,
                                            lstPntHdrid, bEorderMarkEnd)

        If bSaveOrderRes Then
            ' The order-item bill needs both the new-header setting and unsaved items.
            If bNewTrnHdr And bMarkEndOrder Then
                Dim dsPrn As New DataSet
                Dim drPrn As DataRow
                ' These are copies, so removing rows and rewriting descriptions does not touch the
                ' caller's tables.
                Dim dtPrnDtl As DataTable = dtOdrDtl.Copy
                Dim dtPrnHdr As DataTable = dtOdrHdr.Copy
                Dim nBillNo As Integer = 0

                ''Sorting the item before print.
                SortingItem(dtPrnDtl)
                ' Finds the highest bill number. For example, rows with bill numbers 1, 1 and 2
                ' give 2. If every bill number is 0 or less, nBillNo stays 0.
                For i As Integer = 0 To dtPrnDtl.Rows.Count - 1
                    If nBillNo < dtPrnDtl.Rows(i)("odrdtlBillNo") Then
                        nBillNo = dtPrnDtl.Rows(i)("odrdtlBillNo")
                    End If
                Next

                ' The loop runs backwards so RemoveAt does not skip rows. It keeps only rows on
                ' the highest bill that are not IB pay discount, extra charge or discount lines.
                ' For example, rows (bill 1, item), (bill 2, item) and (bill 2, discount) leave
                ' only the second row.
                For i As Integer = dtPrnDtl.Rows.Count - 1 To 0 Step -1
                    If nBillNo = dtPrnDtl.Rows(i)("odrdtlBillNo") Then
                        If dtPrnDtl.Rows(i)("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then
                        ElseIf dtPrnDtl.Rows(i)("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges Then
                        ElseIf dtPrnDtl.Rows(i)("odrdtlLineType") = enumTrnDtlLineType.LineDiscount Then
                        Else
                            Continue For
                        End If
                    End If
                    dtPrnDtl.Rows.RemoveAt(i)
                Next
                For i As Integer = dtPrnDtl.Rows.Count - 1 To 0 Step -1
                    drPrn = dtPrnDtl.Rows(i)
                    ' A description that converts to "" drops the line. Delete only marks the row,
                    ' and AcceptChanges below removes it before printing.
                    Dim strNew As String = clsCommon.ConvertToRcpName(drPrn("odrdtlDesp1"), drPrn("mnitmid"), drPrn("stoitmid"), drPrn("odrdtlLineAmt"), -1)
                    If strNew = "" Then
                        drPrn.Delete()
                    Else
                        drPrn("odrdtlDesp1") = strNew
                    End If
                Next
                dtPrnDtl.AcceptChanges()
                ' The header copy goes in first and the detail copy second, under the names
                ' TOdrHdr and TOdrDtl.
                dsPrn.Tables.Add(dtPrnHdr)
                dsPrn.Tables.Add(dtPrnDtl)
                dsPrn.Tables(0).TableName = "TOdrHdr"
                dsPrn.Tables(1).TableName = "TOdrDtl"
                If dsPrn.Tables(1).Rows.Count > 0 Then
                    Dim prnPOS As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                    prnPOS.Rpt_TableBill(mdGetLangString("Global", "OrderItem", ""), dsPrn, False, nPaperType, szBmpFile, szMerchantCode)
                Else
                    ' With no lines left, the caller gets an empty bitmap path instead of a stale
                    ' one.
                    szBmpFile = ""
                End If
            Else
                szBmpFile = ""
            End If
        End If

        If bSaveOrderRes = True Then
            If szCmd = "Send" Then
                ''Print after save order if first save order
                ''Print sequence
                ''   1.Begin Trn
                ''   2.IB Trn
                ''   3.Other Trn
                ''   4.Adjustment Trn
                ''   5.End Trn.
                ''6. Assign priner follow product setting

                If bMarkEndOrder AndAlso szBillingPrinter <> "" Then

                    ' Sort mode 0 maps to the receipt sort column, 1 to kitchen and 2 to order;
                    ' any other number falls back to receipt. For example, "1" gives mnitmSortKtn.
                    If CDbl(szOrderItemSort) = 0 Then
                        szOrderItemSortField = "mnitmSortRcp"
                    ElseIf CDbl(szOrderItemSort) = 1 Then
                        szOrderItemSortField = "mnitmSortKtn"
                    ElseIf CDbl(szOrderItemSort) = 2 Then
                        szOrderItemSortField = "mnitmSortOrder"
                    Else
                        szOrderItemSortField = "mnitmSortRcp"
                    End If

                    Dim nKitchenIds() As Integer = New Integer() {}
                    Dim szKitchenIds As String = ""
                    Dim szParse As String = ""
                    ' The store-type setting is a comma list of kitchen names. Each name is
                    ' trimmed, escaped with mdSQLMkStr and quoted, so "Bar, Grill" becomes N'Bar',
                    ' N'Grill' for the IN clause.
                    For Each szParse In szStoreType.Trim.Split(","c)
                        If szKitchenIds <> "" Then szKitchenIds &= ", "
                        szKitchenIds &= "N'" & mdDBUtil.mdSQLMkStr(szParse.Trim) & "'"
                    Next

                    If szKitchenIds <> "" Then

                        Dim szKitchenSQL As String = "SELECT ktnid FROM TKitchen WHERE ktnName IN (" & szKitchenIds & ")"
                        Dim dtKItchen As New DataTable
                        Call mdSqlComm.mdSQLFillData(szKitchenSQL, dtKItchen, Nothing)

                        ' If no kitchen name matches, nKitchenIds stays empty, and the kitchen
                        ' filter below is then skipped.
                        If dtKItchen.Rows.Count > 0 Then
                            ReDim nKitchenIds(dtKItchen.Rows.Count - 1)
                            For i As Integer = 0 To dtKItchen.Rows.Count - 1
                                Dim drKitchen As DataRow = dtKItchen.Rows(i)
                                nKitchenIds(i) = drKitchen("ktnid")
                            Next
                        End If

                    End If

                    Dim dsPrn As New DataSet
                    Dim dtPrnDtl As DataTable = dtOdrDtl.Copy
                    Dim dtPrnHdr As DataTable = dtOdrHdr.Copy
                    Dim nBillNo As Integer = 0
                    ' Mode 0 needs no lookup, because mnitmSortRcp already holds the receipt sort
                    ' value.
                    If CDbl(szOrderItemSort) = 0 Then
                        ''Dont Get the item sort as recipt name because already assign during filling.
                    Else
                        Dim szPrnDtlMnItmid As String = ""
                        For Each drPrnDtl As DataRow In dtPrnDtl.Rows
                            ' Rows with mnitmid 0 are kept out of the IN list and keep their
                            ' current mnitmSortRcp.
                            If drPrnDtl("mnitmid") = 0 Then Continue For
                            If szPrnDtlMnItmid <> "" Then szPrnDtlMnItmid &= ", "
                            szPrnDtlMnItmid &= drPrnDtl("mnitmid").ToString
                        Next
                        ''Avoid error when item sort = 1 and every item is take out item.
                        If szPrnDtlMnItmid <> "" Then
                            szSQL = "SELECT mnitmid, " & szOrderItemSortField & " FROM TMnItem WHERE mnitmid IN (" & szPrnDtlMnItmid & ")"
                            Dim dtMnItem As New DataTable
                            mdSqlComm.mdSQLFillData(szSQL, dtMnItem, Nothing)

                            Dim drMnItem() As DataRow
                            For Each drPrnDtl As DataRow In dtPrnDtl.Rows
                                If drPrnDtl("mnitmid") = 0 Then Continue For
                                ' Whatever the mode, the chosen sort value is written into
                                ' mnitmSortRcp of the print copy. Items missing from TMnItem keep
                                ' their old value.
                                drMnItem = dtMnItem.Select("mnitmid=" & drPrnDtl("mnitmid"))
                                If drMnItem.Length > 0 Then
                                    drPrnDtl("mnitmSortRcp") = drMnItem(0).Item(szOrderItemSortField)
                                End If
                            Next
                        End If
                    End If

                    ''Sorting the item before print.
                    SortingItem(dtPrnDtl)
                    For i As Integer = 0 To dtPrnDtl.Rows.Count - 1
                        If nBillNo < dtPrnDtl.Rows(i)("odrdtlBillNo") Then
                            nBillNo = dtPrnDtl.Rows(i)("odrdtlBillNo")
                        End If
                    Next
                    '' it purpose is to update then only print
                    For i As Integer = dtPrnDtl.Rows.Count - 1 To 0 Step -1
                        ' Only the highest bill is kept, and IB pay discount lines are dropped.
                        ' Unlike the order-item bill, discount and extra charge lines stay here.
                        ' When kitchens were resolved, rows whose ktnid is not among them are also
                        ' removed.
                        If nBillNo <> dtPrnDtl.Rows(i)("odrdtlBillNo") OrElse dtPrnDtl.Rows(i)("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then
                            dtPrnDtl.Rows.RemoveAt(i)
                        ElseIf nKitchenIds.Length > 0 Then
                            If Not nKitchenIds.Contains(dtPrnDtl.Rows(i)("ktnid")) Then
                                dtPrnDtl.Rows.RemoveAt(i)
                            End If
                        End If
                    Next


                    For i As Integer = 0 To dtPrnDtl.Rows.Count - 1
                        Dim drPrn As DataRow = dtPrnDtl.Rows(i)
                        ' Here every row is kept even if its converted name is empty. The call
                        ' passes 999 and the numeric sort mode instead of the line amount and -1
                        ' used for the bill.
                        drPrn("odrdtlDesp1") = clsCommon.ConvertToRcpName(drPrn("odrdtlDesp1"), drPrn("mnitmid"), drPrn("stoitmid"), 999, CInt(szOrderItemSort))
                    Next
                    dtPrnDtl.AcceptChanges()
                    If dtPrnDtl.Rows.Count > 0 Then
                        dsPrn.Tables.Add(dtPrnHdr)
                        dsPrn.Tables.Add(dtPrnDtl)
                        dsPrn.Tables(0).TableName = "TOdrHdr"
                        dsPrn.Tables(1).TableName = "TOdrDtl"
                        Dim prnPOS As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                        ' The kitchen list uses default paper and empty bitmap and merchant
                        ' arguments, so it does not change szBmpFile.
                        prnPOS.Rpt_KitchenList(szBillingPrinter, mdGetLangString("Global", "KitchenList", ""), dsPrn, False, bPrnTblNo, nPrnNoOfPax, enumReceiptPaperType.UseDefault, "", "")
                    End If
                Else
                    ''Not to print
                End If
            End If
        End If

        ' Whether printing happened or not does not change the returned save result.
        Return bSaveOrderRes
    End Function

    ''' <summary>
    ''' Adds each "^~"-separated piece of szRef that starts with szTablePropCode to lstPropList,
    ''' once. For example, "T1a^~X2^~T1b" with code "T1" adds "T1a" and "T1b".
    ''' </summary>
    Private Shared Sub PropStringGetTableProp(ByVal szRef As String, ByVal lstPropList As List(Of String), ByVal szTablePropCode As String)

        ' An empty code would match every piece through StartsWith, so the sub returns without
        ' adding anything.
        If szTablePropCode = "" Then Exit Sub

        Dim szPropCode As String = ""
        Dim szPropDesp As String = ""
        Dim dRate As Decimal = 0
        Dim szPropType As String = ""
        Dim nValue As Integer = 0

        Dim szPropDtl As String = ""
        Dim aPropDtl As String()
        Dim aPropItemDtl As String()

        ' The two-character "^~" is the separator, and empty pieces from doubled separators are
        ' dropped.
        aPropDtl = szRef.Split(New [String]() {"^~"}, StringSplitOptions.RemoveEmptyEntries)
        szPropType = ""
        szPropCode = ""

        For i As Integer = 0 To aPropDtl.Length - 1
            If aPropDtl(i).StartsWith(szTablePropCode) Then
                ' The Contains check also skips pieces that were already in the list before this
                ' call.
                If lstPropList.Contains(aPropDtl(i)) = False Then lstPropList.Add(aPropDtl(i))
            End If
        Next

    End Sub


#End Region




End Class
