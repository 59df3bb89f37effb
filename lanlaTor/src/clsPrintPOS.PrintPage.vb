' Handles each PrintPage event of a print job: it corrects page units on Mono, counts the page and
' hands drawing to one PrintDoc_ routine chosen by _enumPntType. That routine draws into
' e.Graphics and sets e.HasMorePages to decide whether the event fires again, so both the page
' count and the final send step depend on it. After the last page, the job may also go through
' SendToPostchat. A small private record class sits alongside.
Imports System.Drawing.Printing

Partial Public Class clsPrintPOS

    ''' <summary>
    ''' Runs once per page, and _nTotalPage is never reset here, so page numbering relies on it
    ''' holding its starting value before the job begins.
    ''' </summary>
    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Mono draws a printed page's units as 1/72 inch, where Windows draws them as 1/100 inch.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not CType(sender, PrintDocument).PrintController.IsPreview Then e.Graphics.ScaleTransform(0.72F, 0.72F)
        ' Incremented before drawing, so the page being drawn already carries its own number, e.g.
        ' a starting value of 0 gives page 1.
        _nTotalPage += 1

        If (_fRpt IsNot Nothing) Then
            ' _fRpt is optional; when present it learns the current page number before the page is
            ' drawn.
            _fRpt.SetPage(_nTotalPage)
        End If
        If _enumPntType = mdConst.enumPntDrw.KtnPnt Then
            ' The Ktn layout uses PrintDoc_Ktn2 only when the key code equals this exact string;
            ' any other value uses PrintDoc_Ktn.
            If clsKeyCode.GetKeyCode() = "K3yHt6" Then
                ' For alternative printing format for Ktn
                PrintDoc_Ktn2(e)
            Else
                PrintDoc_Ktn(e)

            End If

        ElseIf _enumPntType = mdConst.enumPntDrw.KtnStickerPnt Then
            PrintDoc_StickerPnt(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.KtnStickerPnt_2 Then
            PrintDoc_StickerPnt_2(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RcpPnt Then
            ' Receipts and bills share PrintDoc_Rcp; the Boolean is True for RcpPnt and False for
            ' BillPnt.
            PrintDoc_Rcp(e, True)

        ElseIf _enumPntType = mdConst.enumPntDrw.BillPnt Then
            PrintDoc_Rcp(e, False)

        ElseIf _enumPntType = mdConst.enumPntDrw.TrnWorkerPrint Then
            PrintDoc_TrnWorker(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.StockTransaction Then
            PrintDoc_StockTransaction(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.StockTransactionWithCost Then
            PrintDoc_StockTransactionWithCost(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.StockTransactionTotalSellingPrice Then
            PrintDoc_StockTransactionTotalSellingPrice(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.StockPhyWorksheet Then
            PrintDoc_StockPhyWorksheet(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CashOpen Then
            PrintDoc_CashOpen(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CashBankIn Then
            PrintDoc_CashBankIn(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CashClose Then
            PrintDoc_CashClose(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CashExpenses Then
            PrintDoc_CashExpenses(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CashAdditionalCash Then
            PrintDoc_CashAdditionalCash(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptFinancial Then
            PrintDoc_RptFinancial(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptLog Then
            PrintDoc_Log(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptCaptainDesp1List Then
            PrintDoc_CaptainDesp1List(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptCaptainCategory Then
            PrintDoc_CaptainCategory(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.VoidAudit Then
            PrintDoc_VoidAudit(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.DeleteItemAfterSendAudit Then
            PrintDoc_DeleteItemAfterSendAudit(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptGoodRecv Then
            PrintDoc_GoodRecv(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.RptTableBill Then
            PrintDoc_TableBill(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.ZCommission Then
            PrintDoc_ZCommission(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CommissionByCaptainDetail Then
            PrintDoc_CommissionByCaptainDetail(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.CommissionByCaptainSum Then
            PrintDoc_CommissionByCaptainSum(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.BillByUser Then
            PrintDoc_BillUser(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.PCKtnPrint Then
            PrintDoc_PCKtnPrint(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.KitchenList Then
            PrintDoc_KitchenList(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.EodTillOut Then
            PrintDoc_EodTillOut(e)

        ElseIf _enumPntType = mdConst.enumPntDrw.MoveTablePrint Then
            PrintDoc_MoveTable(e)
        ElseIf _enumPntType = mdConst.enumPntDrw.EOrderNewOrderNotify Then
            PrintDoc_EOrderNewOrderNotify(e)
        ElseIf _enumPntType = mdConst.enumPntDrw.EOrderNewOrderList Then
            PrintDoc_EOrderNewOrderList(e)
        ElseIf (_enumPntType = mdConst.enumPntDrw.StockMovingReport) Then
            PrintDoc_StockMovingReport(e)
        End If
        ' Sends only once the drawing routine has left HasMorePages False, after the final page,
        ' so a multi-page job is sent once rather than per page.
        If _nSendToPostchat = mdConst.enumSendPostchatType.PostchatAndPrint And e.HasMorePages = False Then
            SendToPostchat()
        End If
    End Sub

    ''' <summary>
    ''' Private data holder with five public fields and no behaviour, reachable only inside
    ''' clsPrintPOS.
    ''' </summary>
    Private Class clsGSTCode
        Public szCode As String
        Public decPercent As Decimal
        Public decGSTAmt As Decimal
        Public decLineAmt As Decimal
        Public szSign As String
    End Class

End Class
