' Saves an order through subSendSaveOrderNew and then, depending on settings read from TCommon,
' prints a bill of the latest items and a kitchen list. SendSaveOrder reads every setting first,
' because the settings decide whether the command becomes Send, whether a queue number is
' assigned, and what counts as new. Only after a successful save does it build filtered copies of
' the header and detail tables and pass them to clsPrintPOS. Within this method, the caller's
' tables change only by the queue number on the header. PropStringGetTableProp collects matching
' segments from a delimited reference string.
Imports lanlaTor.mdConst
Imports lanlaTor.mdTools

Partial Public Class clsDBExec

    Public Shared Function SendSaveOrder(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable, ByVal szCmd As String, ByVal szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer), Optional ByVal nPaperType As enumReceiptPaperType = enumReceiptPaperType.UseDefault, Optional ByRef szBmpFile As String = "", Optional ByVal szMerchantCode As String = "", Optional ByVal bEorderMarkEnd As Boolean = False) As Boolean

        ' Eyewear startup skips saving and printing entirely and reports success.
        If gStartUpType = enumStartUpType.POS_Eyewear Then
            Return True
        End If

        Dim bOK As Boolean = False
        Dim bChkPrnBillWhenSendOrder As Boolean
        Dim bPrnBillWhenSendOrder As Boolean

        Dim bPrnKitchenListWhenSendOrder As Boolean

        Dim bShowKitchenReceipt As Boolean
        Dim szKitchenSortingMode As String
        Dim szKitchenPrinter As String = ""
        Dim szKitchenPrinter1 As String
        Dim bKitchenHotLine As Boolean
        Dim nKitchenPrintMode As Integer

        Dim szSortFieldName As String = ""

        Dim bHaveQueueNo As Boolean

        Dim nOdrType As Integer

        bKitchenHotLine = False
        bChkPrnBillWhenSendOrder = False
        bHaveQueueNo = False
        bPrnBillWhenSendOrder = False
        szKitchenPrinter1 = ""
        szKitchenSortingMode = ""
        bShowKitchenReceipt = True
        nKitchenPrintMode = 0
        nOdrType = 0

        Dim dsR As New DataSet

        ' Nine single-value queries go in one round trip, and each result table is read by
        ' position below, so the statement order must match the Tables(n) indexes. Each query must
        ' return a row or the read throws.
        Dim szGetData As String
        szGetData = " Select  comInt32 From TCommon Where comid=" & 47 & "; "
        szGetData = szGetData & " Select  comInt32 From TCommon Where comid=" & 51 & "; "

        szGetData = szGetData & " Select  comInt32 From TCommon Where comid=" & 158 & "; "
        szGetData = szGetData & " select comString from TCommon where comid=" & 180 & "; "

        szGetData = szGetData & " select comString from TCommon where comid=" & 181 & "; "
        szGetData = szGetData & " select comInt32 from TCommon where comid=" & 182 & "; "

        szGetData = szGetData & " select comInt32 from TCommon where comid=" & 183 & "; "
        szGetData = szGetData & " select comInt32 from TCommon where comid=" & 184 & "; "
        szGetData = szGetData & " select comInt32 from TCommon where comid=" & 43 & "; "
        mdSqlComm.mdSQLFillData(szGetData, dsR, Nothing)
        ' Table n holds the nth statement's value: comids 47, 51, 158, 180, 181, 182, 183, 184 and
        ' 43, in that order. A DBNull in any of the first eight fails its conversion.
        bPrnKitchenListWhenSendOrder = dsR.Tables(0)(0)(0)
        bChkPrnBillWhenSendOrder = dsR.Tables(1)(0)(0)
        bKitchenHotLine = dsR.Tables(2)(0)(0)
        szKitchenPrinter = dsR.Tables(3)(0)(0)
        szKitchenPrinter1 = dsR.Tables(4)(0)(0)

        szKitchenSortingMode = dsR.Tables(5)(0)(0)
        bShowKitchenReceipt = dsR.Tables(6)(0)(0)
        nKitchenPrintMode = dsR.Tables(7)(0)(0)
        ' Only the order type tolerates a null setting, falling back to the startup type.
        nOdrType = If(dsR.Tables(8)(0)("comInt32") Is DBNull.Value, gStartUpType, dsR.Tables(8)(0)("comInt32"))

        ' Orders whose number starts with '#' keep the caller's command. Any other order is forced
        ' to Send when a kitchen printer is named or the kitchen-list setting is on; szCmd is
        ' ByVal, so the caller never sees the change.
        If Not dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
            If szKitchenPrinter <> "" OrElse bPrnKitchenListWhenSendOrder Then
                szCmd = "Send"
            End If
        End If

        ' With the hot line on, a Send for order type 1 or 2 writes a queue number into an empty
        ' or null table reference; an existing reference is kept.
        If bKitchenHotLine AndAlso szCmd = "Send" Then
            If nOdrType = 1 OrElse nOdrType = 2 Then
                If dtOdrHdr.Rows(0)("odrhdrTblRefNo") Is DBNull.Value OrElse dtOdrHdr.Rows(0)("odrhdrTblRefNo") = "" Then
                    dtOdrHdr.Rows(0)("odrhdrTblRefNo") = clsCommon.GetQueueNo.ToString
                End If
            End If
        End If


        ' bHaveQueueNo means there is something new to print. For '#' orders any Send qualifies;
        ' for other orders only a detail line whose odrdtlid is null or zero qualifies. It is
        ' worked out before the save call.
        If dtOdrHdr.Rows(0)("odrhdrOrderNo").ToString.StartsWith("#") Then
            If szCmd = "Send" Then
                bHaveQueueNo = True
            End If
        Else
            For Each dr As DataRow In dtOdrDtl.Rows
                If dr("odrdtlid") Is DBNull.Value OrElse dr("odrdtlid") = 0 Then
                    bHaveQueueNo = True
                    Exit For
                End If
            Next
        End If
        ' The save result gates all printing below, and szErr and lstPntHdrid pass straight
        ' through to it.
        bOK = subSendSaveOrderNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVersion, szCmd, szUserName, szErr, lstPntHdrid, bEorderMarkEnd)


        ' When the save fails, nothing is printed and szBmpFile is left as passed.
        If bOK Then
            If bChkPrnBillWhenSendOrder And bHaveQueueNo Then
                ' The bill is built from copies, so the filtering below leaves the caller's tables
                ' untouched.
                Dim ds As New DataSet

                Dim dtNewOrder As DataTable = dtOdrDtl.Copy
                Dim dtNewOrderHdr As DataTable = dtOdrHdr.Copy
                Dim nBillNo, nCnt As Integer
                nBillNo = 0

                SortingItem(dtNewOrder)

                ' The highest odrdtlBillNo marks the latest bill; with no value above zero,
                ' nBillNo stays 0.
                For nCnt = 0 To dtNewOrder.Rows.Count - 1
                    If nBillNo < dtNewOrder.Rows(nCnt)("odrdtlBillNo") Then
                        nBillNo = dtNewOrder.Rows(nCnt)("odrdtlBillNo")
                    End If
                Next
                ' Walking backward keeps RemoveAt from shifting rows not yet visited. Lines of the
                ' latest bill stay unless they are IB pay discount, extra charge or discount
                ' lines, and every line of an earlier bill falls through to removal. Example: bill
                ' numbers 1, 2, 2, where the last is a discount line, leaves only the middle row.
                For nCnt = dtNewOrder.Rows.Count - 1 To 0 Step -1
                    If nBillNo = dtNewOrder.Rows(nCnt)("odrdtlBillNo") Then
                        If dtNewOrder.Rows(nCnt)("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then

                        ElseIf dtNewOrder.Rows(nCnt)("odrdtlLineType") = enumTrnDtlLineType.LineExtraCharges Then

                        ElseIf dtNewOrder.Rows(nCnt)("odrdtlLineType") = enumTrnDtlLineType.LineDiscount Then

                        Else
                            Continue For
                        End If
                    End If
                    dtNewOrder.Rows.RemoveAt(nCnt)
                Next

                ' Each remaining line gets its receipt name. A line whose converted name is empty
                ' is deleted, and AcceptChanges then drops it so it is never printed.
                For nCnt = dtNewOrder.Rows.Count - 1 To 0 Step -1
                    Dim dr As DataRow = dtNewOrder.Rows(nCnt)
                    Dim szDesp1 As String
                    szDesp1 = clsCommon.ConvertToRcpName(dr("odrdtlDesp1"), dr("mnitmid"), dr("stoitmid"), dr("odrdtlLineAmt"), -1)
                    If szDesp1 = "" Then
                        dr.Delete()
                    Else
                        dr("odrdtlDesp1") = szDesp1
                    End If
                Next
                dtNewOrder.AcceptChanges()

                ds.Tables.Add(dtNewOrderHdr)
                ds.Tables.Add(dtNewOrder)
                ds.Tables(0).TableName = "TOdrHdr"
                ds.Tables(1).TableName = "TOdrDtl"

                ' The bill prints only if a line survived; otherwise szBmpFile is cleared for the
                ' caller.
                If ds.Tables(1).Rows.Count > 0 Then
                    Dim p As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                    p.Rpt_TableBill(mdTools.mdGetLangString("Global", "OrderItem", ""), ds, False, nPaperType, szBmpFile, szMerchantCode)
                Else
                    szBmpFile = ""
                End If
            Else
                ' No bill was wanted, so szBmpFile is cleared here too.
                szBmpFile = ""
            End If
        End If

        If bOK AndAlso szCmd = "Send" Then

            If bHaveQueueNo AndAlso szKitchenPrinter <> "" Then

                ' szKitchenSortingMode is a string compared with integers, so VB converts it.
                ' Values 0, 1 and 2 pick the receipt, kitchen or order sort field, and any other
                ' number falls back to the receipt field.
                If szKitchenSortingMode = 0 Then
                    szSortFieldName = "mnitmSortRcp"
                ElseIf szKitchenSortingMode = 1 Then
                    szSortFieldName = "mnitmSortKtn"
                ElseIf szKitchenSortingMode = 2 Then
                    szSortFieldName = "mnitmSortOrder"
                Else
                    szSortFieldName = "mnitmSortRcp"
                End If

                Dim nListID(-1) As Integer

                Dim szItemIDList As String = ""
                ' The comma-separated kitchen names from comid 181 are trimmed, escaped with
                ' mdSQLMkStr and quoted as Unicode literals to form an IN list.
                Dim arrKitchenPrinter As String() = szKitchenPrinter1.Trim.Split(",")
                Dim szKitchenPrinter3 As String
                For Each szKitchenPrinter3 In arrKitchenPrinter
                    If szItemIDList <> "" Then
                        szItemIDList += ", "
                    End If
                    szItemIDList += "N'" + mdDBUtil.mdSQLMkStr(szKitchenPrinter3.Trim) + "'"
                Next

                If szItemIDList <> "" Then
                    Dim szSQL As String = "SELECT ktnid FROM TKitchen WHERE ktnName IN (" + szItemIDList + ")"
                    Dim tbl As New DataTable

                    mdSqlComm.mdSQLFillData(szSQL, tbl, Nothing)
                    ' nListID stays empty when no kitchen name matches, and an empty nListID turns
                    ' off filtering by kitchen below.
                    If tbl.Rows.Count > 0 Then
                        ReDim nListID(tbl.Rows.Count - 1)
                        For nIndex As Integer = 0 To tbl.Rows.Count - 1
                            Dim dr As DataRow = tbl.Rows(nIndex)
                            nListID(nIndex) = dr("ktnid")
                        Next
                    End If
                End If

                Dim dsKitchenList As New DataSet
                Dim dtKitchenList As DataTable = dtOdrDtl.Copy
                Dim dtPrnList As DataTable = dtOdrHdr.Copy
                Dim nBillNo As Integer
                Dim drKitchenItem As DataRow

                nBillNo = 0
                ' Mode 0 keeps the receipt sort values already on the lines. Other modes copy the
                ' chosen TMnItem field, matched by mnitmid, into mnitmSortRcp on the copy before
                ' SortingItem runs; lines with mnitmid 0 are skipped in both the lookup and the
                ' update.
                If szKitchenSortingMode = 0 Then
                Else
                    szItemIDList = ""
                    For Each dr As DataRow In dtKitchenList.Rows
                        If dr("mnitmid") = 0 Then
                            Continue For
                        End If
                        If szItemIDList <> "" Then
                            szItemIDList += ", "
                        End If
                        szItemIDList += dr("mnitmid").ToString
                    Next

                    If szItemIDList <> "" Then
                        Dim szSQL As String = "SELECT mnitmid, " + szSortFieldName + " FROM TMnItem WHERE mnitmid IN (" + szItemIDList + ")"
                        Dim dtMnItem As New DataTable
                        Dim arrDr() As DataRow

                        mdSqlComm.mdSQLFillData(szSQL, dtMnItem, Nothing)
                        For Each dr As DataRow In dtKitchenList.Rows
                            If dr("mnitmid") = 0 Then
                                Continue For
                            End If
                            arrDr = dtMnItem.Select("mnitmid=" & dr("mnitmid"))
                            If arrDr.Length > 0 Then
                                dr("mnitmSortRcp") = arrDr(0).Item(szSortFieldName)
                            End If
                        Next
                    End If

                End If

                SortingItem(dtKitchenList)
                For nCnt As Integer = 0 To dtKitchenList.Rows.Count - 1
                    If nBillNo < dtKitchenList.Rows(nCnt)("odrdtlBillNo") Then
                        nBillNo = dtKitchenList.Rows(nCnt)("odrdtlBillNo")
                    End If
                Next
                ' Removal again walks backward. A kitchen line must belong to the latest bill,
                ' must not be an IB pay discount line, and, when nListID has entries, must carry
                ' one of its ktnid values. Example: with nListID {3}, a latest-bill line with
                ' ktnid 5 is dropped.
                For nCnt As Integer = dtKitchenList.Rows.Count - 1 To 0 Step -1
                    If nBillNo <> dtKitchenList.Rows(nCnt)("odrdtlBillNo") OrElse dtKitchenList.Rows(nCnt)("odrdtlLineType") = enumTrnDtlLineType.LineIBPayDiscount Then
                        dtKitchenList.Rows.RemoveAt(nCnt)
                        Continue For
                    End If
                    If nListID.Length > 0 Then
                        If nListID.Contains(dtKitchenList.Rows(nCnt)("ktnid")) = False Then
                            dtKitchenList.Rows.RemoveAt(nCnt)
                            Continue For
                        End If
                    End If
                Next

                ' Kitchen names are converted with 999 and the sort mode, where the bill above
                ' passes the line amount and -1.
                For nCnt As Integer = 0 To dtKitchenList.Rows.Count - 1
                    drKitchenItem = dtKitchenList.Rows(nCnt)
                    drKitchenItem("odrdtlDesp1") = clsCommon.ConvertToRcpName(drKitchenItem("odrdtlDesp1"), drKitchenItem("mnitmid"), drKitchenItem("stoitmid"), 999, szKitchenSortingMode)
                Next
                dtKitchenList.AcceptChanges()
                ' The list prints to szKitchenPrinter only when a line survives, and the header
                ' copy travels with it as TOdrHdr.
                If dtKitchenList.Rows.Count > 0 Then
                    dsKitchenList.Tables.Add(dtPrnList)
                    dsKitchenList.Tables.Add(dtKitchenList)
                    dsKitchenList.Tables(0).TableName = "TOdrHdr"
                    dsKitchenList.Tables(1).TableName = "TOdrDtl"

                    Dim p As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
                    p.Rpt_KitchenList(szKitchenPrinter, mdTools.mdGetLangString("Global", "KitchenList", ""), dsKitchenList, False, bShowKitchenReceipt, nKitchenPrintMode, enumReceiptPaperType.UseDefault, "", "")
                End If

            End If

        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Adds each distinct '^~'-separated segment of szRef that starts with szTablePropCode to
    ''' lstPropList. The list object is the caller's, so the additions show there. Example:
    ''' 'A1^~B2^~A1^~A3' with code 'A' adds A1 and A3, each once.
    ''' </summary>
    Private Shared Sub PropStringGetTableProp(ByVal szRef As String, ByVal lstPropList As List(Of String), ByVal szTablePropCode As String)
        ' An empty code would match every segment, so the method returns without adding anything.
        If szTablePropCode = "" Then
            Return
        End If

        Dim nPax As Decimal
        Dim szQueueNo As String = ""

        nPax = 0
        ' RemoveEmptyEntries drops the empty pieces left by leading, trailing or doubled
        ' separators.
        Dim arrProp() As String = szRef.Split(New String() {"^~"}, StringSplitOptions.RemoveEmptyEntries)
        Dim szReserve_TimePeriod As String
        Dim szGuestName As String

        szReserve_TimePeriod = ""
        szGuestName = ""
        For nIndex As Integer = 0 To arrProp.Length - 1
            If arrProp(nIndex).StartsWith(szTablePropCode) Then
                If lstPropList.Contains(arrProp(nIndex)) = False Then
                    lstPropList.Add(arrProp(nIndex))
                End If
            End If
        Next
    End Sub

End Class
