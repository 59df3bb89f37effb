' Recalculates the moving-average stock cost of every item in the current branch on a background
' worker and writes the results back to the database. Start launches bgwkSync, whose DoWork runs
' DoRecalculate. For each item it loads the stock transactions in creation order, RecalCost
' computes a new cost and negative-balance flag per row in memory, and UpdateDtlCost turns these
' into batched UPDATE scripts. Progress lines reach the dialog through DisplayMsg, and an error
' message kept in _szError is shown when RunWorkerCompleted re-enables the buttons.
Imports System.Data

Public Class dlgCostRecalculate

    Public _bIsHide As Boolean = False
    Public _bIsSyncMemberOnly As Boolean = False
    ''' <summary>
    ''' Set by DoRecalculate on failure on the worker thread, and read by RunWorkerCompleted to pick
    ''' the error or completed status.
    ''' </summary>
    Private _szError As String = ""
    ''' <summary>
    ''' Last message shown, so that repeated identical messages are not added twice.
    ''' </summary>
    Private _szPData As String = ""
    Private _bHasError As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind DoWork and RunWorkerCompleted to it.
    ''' </summary>
    Friend WithEvents bgwkSync As New ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Sets each header's cost to the sum of its detail costs, touching only headers in branch {0}
    ''' whose stored cost differs from that sum.
    ''' </summary>
    Private Shared szSQL_UpdateHdrCost As String = <a><![CDATA[

UPDATE	TTrnHdr 
SET		trnhdrCost=ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE TTrnDtl.trnhdrid=TTrnHdr.trnhdrid and TTrnDtl.bchid=TTrnHdr.bchid),0)
WHERE	trnhdrCost<>ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE TTrnDtl.trnhdrid=TTrnHdr.trnhdrid and TTrnDtl.bchid=TTrnHdr.bchid),0)
        AND bchid={0}

     ]]></a>.Value

    ''' <summary>
    ''' The two zero columns are scratch fields that RecalCost fills per row, and the joined void
    ''' date and void reference let it skip voided rows. The ordering by creation date is what makes
    ''' the running balance chronological. {0} takes the WHERE condition.
    ''' </summary>
    Private Shared szSQL_StoTrans As String = <a><![CDATA[

SELECT TStoTrans.*, CAST(0 as money) as NewCost, CAST(0 as bit) as NewStoTransIsNegBal, VGdRcvFull.gdRcvhdrVoidDate, VStoIssDtl.stoisshdrVoidRefNo
FROM TStoTrans 
LEFT JOIN VGdRcvFull ON TStoTrans.gdRcvdtlid=VGdRcvFull.gdRcvdtlid AND TStoTrans.bchid=VGdRcvFull.bchid
LEFT JOIN VStoIssDtl ON TStoTrans.stoissdtlid=VStoIssDtl.stoissdtlid AND TStoTrans.bchid=VStoIssDtl.bchid
WHERE {0}
ORDER BY StoTransCreateDate


         ]]></a>.Value

    ''' <summary>
    ''' Called from the worker thread, so it re-enters itself through Invoke on the UI thread. The
    ''' newest message is put above the older ones.
    ''' </summary>
    Public Sub DisplayMsg(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)
        If Me.InvokeRequired Then
            Dim d As New CallMsgDelegate(AddressOf DisplayMsg)
            Me.Invoke(d, New Object() {data, szPrevData, szPercent})
        Else
            If _szPData <> data Then
                _szPData = data
                lblMsg.Text = data & vbCrLf & lblMsg.Text
            End If
        End If
    End Sub

    Private Sub bgwkSync_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwkSync.DoWork
        DoRecalculate()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork returns. On error the message replaces the whole progress
    ''' log, and the mdWait(True) started in btStart_Click is ended here.
    ''' </summary>
    Private Sub bgwkSync_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkSync.RunWorkerCompleted
        If _szError <> "" Then
            lblMsg.Text = _szError
            lbStatus.Text = "Error"
            lbStatus.ForeColor = Color.Red
        Else
            lbStatus.Text = "Completed"
            lbStatus.ForeColor = Color.Green
        End If
        btStart.Enabled = True
        Cancel_Button.Enabled = True
        lbStatus.Visible = True
        pbProgress.Visible = False
        mdUtil.mdWait(False)
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub dlgDBUpload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgCostRecalculate))

        ' Turns null flags into 0 before any recalculation, so UpdateDtlCost compares the flag
        ' against 0 or 1 and never against a null.
        mdSqlComm.mdDBExecString(" UPDATE TStoTrans SET StoTransIsNegBal=0 WHERE StoTransIsNegBal is null ")
        lblTitle.Text = ""
        lblMsg.Text = ""
        pbProgress.Visible = False
        lbStatus.Visible = False
    End Sub

    ''' <summary>
    ''' Both buttons stay disabled until RunWorkerCompleted, so a second run cannot start while one
    ''' is still going.
    ''' </summary>
    Private Sub btStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStart.Click
        lblTitle.Text = "Cost Recalculate"
        btStart.Enabled = False
        Cancel_Button.Enabled = False
        pbProgress.Visible = True
        lbStatus.Visible = False
        bgwkSync.RunWorkerAsync()
        mdUtil.mdWait(True)
    End Sub


    ''' <summary>
    ''' A failure in any item stops the loop, so later items are left unprocessed, while batches
    ''' already committed for earlier items stay in the database.
    ''' </summary>
    Private Function DoRecalculate() As Boolean
        DoRecalculate = False
        _szError = ""
        Dim szSQL As String = ""
        DisplayMsg("Start Calculate Item Cost", "", "")
        Dim szCond As String = ""
        Dim dtItmAcc As New DataTable

        szSQL = " SELECT stoitmid, stoitmName FROM TStoItmAcc ORDER BY stoitmid "
        mdSqlComm.mdSQLFillData(szSQL, dtItmAcc)
        Try
            Dim dtHist As DataTable
            Dim decMvAvg As Decimal
            For Each drItmAcc As DataRow In dtItmAcc.Rows
                DisplayMsg("Item Name : " & drItmAcc("stoitmName"), "", "")
                decMvAvg = 0
                dtHist = New DataTable
                szCond = " TStoTrans.stoitmid=" & drItmAcc("stoitmid") & " AND TStoTrans.bchid=" & gnBchid
                szSQL = String.Format(szSQL_StoTrans, szCond)
                mdSqlComm.mdSQLFillData(szSQL, dtHist)

                ' decMvAvg is passed ByRef, so RecalCost leaves the item's final moving average in
                ' it for UpdateDtlCost to use as its fallback cost.
                RecalCost(dtHist, drItmAcc("stoitmid"), decMvAvg)
                UpdateDtlCost(dtHist, drItmAcc("stoitmid"), decMvAvg)
            Next
        Catch ex As Exception
            clsCommon.LogException("dlgCostRecalculate.DoRecalculate.Error : ", ex)
            _szError = ex.Message
        End Try
        DisplayMsg("Finish Calculate Item Cost", "", "")

    End Function

    ''' <summary>
    ''' Its signature must match DisplayMsg, since DisplayMsg passes itself through this delegate to
    ''' Invoke.
    ''' </summary>
    Public Delegate Sub CallMsgDelegate(ByVal data As String, ByVal szPrevData As String, ByVal szPercent As String)

    ''' <summary>
    ''' Walks the rows in date order, keeping a running quantity balance in decQtyCost and the
    ''' moving average in decMvAvg, and results go only into NewCost and NewStoTransIsNegBal.
    ''' </summary>
    Private Sub RecalCost(ByRef dtTrans As DataTable, ByRef nStoitmid As Integer, ByRef decMvAvg As Decimal)

        decMvAvg = 0
        Dim decQtyCost As Decimal = 0
        Dim decOldCost As Decimal
        Dim decNewCost As Decimal
        Dim decSearchQty As Decimal

        Try
            For Each dr As DataRow In dtTrans.Rows
                If dr("gdRcvhdrVoidDate") IsNot DBNull.Value Then
                    Continue For
                End If
                If dr("stoisshdrVoidRefNo") IsNot DBNull.Value Then
                    Continue For
                End If

                dr("NewStoTransIsNegBal") = False

                Select Case dr("StoTransType")
                    Case enumStoTransType.TransInvSto, _
                        enumStoTransType.TransVoidInvSto, _
                        enumStoTransType.TransInvMn, _
                        enumStoTransType.TransVoidInvMn, _
                        enumStoTransType.ReturnItemRefundSto, _
                        enumStoTransType.ReturnItemRefundMn
                        ' An outgoing row that would push the balance below zero gets cost 0 and
                        ' is flagged. For example, a balance of 3 and a quantity of -5 gives -2,
                        ' so the row is flagged and the balance becomes -2.
                        If decQtyCost + dr("StoTransQty") < 0 Then
                            dr("NewCost") = 0
                            dr("NewStoTransIsNegBal") = True
                        Else
                            dr("NewCost") = decMvAvg
                        End If
                        decQtyCost += dr("StoTransQty")
                    Case enumStoTransType.StoAdj, _
                        enumStoTransType.RecvItem, _
                        enumStoTransType.ReturnItem, _
                        enumStoTransType.StoIssue, _
                        enumStoTransType.StoRecv, _
                        enumStoTransType.StoIssueVoid, _
                        enumStoTransType.StoRecvVoid

                        ' With a negative balance the average resets to this row's cost, and
                        ' earlier flagged rows are repriced in date order as long as this row's
                        ' quantity covers them. Continuing the example, receiving 10 at cost 4
                        ' sets the average to 4, and the -5 row leaves 10-5=5>=0, so it gets cost
                        ' 4 and loses its flag.
                        If decQtyCost < 0 Then
                            decMvAvg = dr("StoTransCost")
                            'Sort tran & adjust to postive
                            decSearchQty = dr("StoTransQty")
                            Dim dr2 As DataRow
                            For Each dr2 In dtTrans.Select("StoTransType IN (1,2,9,10,14,15) AND NewStoTransIsNegBal=1 AND StoTransCreateDate<'" & dr("StoTransCreateDate") & "'", "StoTransCreateDate")
                                If decSearchQty + dr2("StoTransQty") >= 0 Then
                                    dr2("NewCost") = decMvAvg
                                    dr2("NewStoTransIsNegBal") = False
                                    decSearchQty += dr2("StoTransQty")
                                Else
                                    Exit For
                                End If
                            Next
                        ElseIf decQtyCost + dr("StoTransQty") > 0 Then
                            decOldCost = decQtyCost * decMvAvg
                            decNewCost = dr("StoTransQty") * dr("StoTransCost")
                            decMvAvg = (decOldCost + decNewCost) / (decQtyCost + dr("StoTransQty"))
                        End If
                        decQtyCost += dr("StoTransQty")
                End Select

            Next
        Catch ex As Exception
            Throw New Exception("RecalCost", ex)
        End Try
    End Sub

    Private Sub UpdateDtlCost(ByRef dtTrans As DataTable, ByRef nStoitmid As Integer, ByRef decMvAvg As Decimal)
        Dim szSQL As String = ""
        Try
            '-- Update Trn Detail Cost
            Dim bIsUpdStoTrans As Boolean, decStoNewCost As Decimal, decUpdMvAmt As Decimal
            szSQL = ""
            szSQL &= " BEGIN TRANSACTION " & vbCrLf
            For nRow As Integer = 0 To dtTrans.Rows.Count - 1
                Dim dr As DataRow = dtTrans.Rows(nRow)
                ' Rows with no transaction detail are skipped, and this also skips the batch check
                ' below, so their pending statements are flushed by a later row or by the final
                ' block.
                If dr("trndtlid") = 0 Then
                    Continue For
                End If

                ' Rows with cost 0, which include flagged and voided rows, fall back to the item's
                ' final moving average.
                decStoNewCost = If(dr("NewCost") = 0, decMvAvg, dr("NewCost"))
                ' The detail cost is minus cost times quantity. For example, cost 4 and quantity
                ' -5 give 20.
                decUpdMvAmt = CDec(-(decStoNewCost * mdVal(dr("StoTransQty"))))
                bIsUpdStoTrans = False
                ' When the cost changed, the detail, the header sum and the stock row are written
                ' without conditions, and the stock row receives decStoNewCost, which may be the
                ' fallback.
                If dr("NewCost") <> dr("StoTransCost") Then
                    bIsUpdStoTrans = True
                    'Update header total cost and detail cost
                    'Updatedetail
                    mdSQLTransSet(szSQL, "TTrnDtl", "trndtlCost=" & decUpdMvAmt.ToString(System.Globalization.CultureInfo.InvariantCulture), "trndtlid=" & dr("trndtlid") & "AND bchid=" & gnBchid)
                    'Updateheader
                    mdSQLTransSet(szSQL, "TTrnHdr", "trnhdrCost=ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE trnhdrid=" & dr("trnhdrid") & " AND bchid=" & gnBchid & "),0)", "trnhdrid=" & dr("trnhdrid") & "AND bchid=" & gnBchid)
                    'Update TStoTran
                    mdSQLTransSet(szSQL, "TStoTrans", "StoTransCost=" & decStoNewCost.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", StoTransIsNegBal=" & If(dr("NewStoTransIsNegBal") = False, 0, 1), "StoTransid=" & dr("StoTransid") & "AND bchid=" & gnBchid)
                ElseIf dr("NewStoTransIsNegBal") <> dr("StoTransIsNegBal") Then
                    mdSQLTransSet(szSQL, "TStoTrans", "StoTransIsNegBal=" & If(dr("NewStoTransIsNegBal") = False, 0, 1), "StoTransid=" & dr("StoTransid") & "AND bchid=" & gnBchid)
                End If

                ' Otherwise the detail and the header are still resynced, but their WHERE clauses
                ' only touch rows whose stored value differs.
                If bIsUpdStoTrans = False Then
                    mdSQLTransSet(szSQL, "TTrnDtl", "trndtlCost=" & decUpdMvAmt.ToString(System.Globalization.CultureInfo.InvariantCulture), "trndtlid=" & dr("trndtlid") & "AND bchid=" & gnBchid & " AND trndtlCost<>" & decUpdMvAmt.ToString(System.Globalization.CultureInfo.InvariantCulture))
                    mdSQLTransSet(szSQL, "TTrnHdr", "trnhdrCost=ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE trnhdrid=" & dr("trnhdrid") & " AND bchid=" & gnBchid & "),0)", "trnhdrid=" & dr("trnhdrid") & "AND bchid=" & gnBchid & " AND trnhdrCost<>ISNULL((SELECT SUM(trndtlCost) FROM TTrnDtl WHERE trnhdrid=" & dr("trnhdrid") & " AND bchid=" & gnBchid & "),0)")
                End If

                ' Written for every processed row with the same final average, so the item's
                ' stored average ends as decMvAvg.
                mdSQLTransSet(szSQL, "TStoItmMvg", "stoitmMvAvg=" & decMvAvg.ToString(System.Globalization.CultureInfo.InvariantCulture), "stoitmid=" & nStoitmid & "AND bchid=" & gnBchid)

                ' Row 0 commits alone, and after that about every 500th row closes a transaction,
                ' which runs on a fresh connection with a timeout of 0.
                If (nRow Mod 500 = 0) Or (nRow = dtTrans.Rows.Count - 1) Then
                    szSQL &= " COMMIT TRANSACTION " & vbCrLf
                    Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                        sqlConn._nCmdTimeOut = 0
                        sqlConn.ExecString(szSQL)
                    End Using
                    szSQL = ""
                    szSQL &= " BEGIN TRANSACTION " & vbCrLf
                End If
            Next
            ' Pending statements remain only when trailing rows were skipped before reaching the
            ' commit check. An empty table leaves just the BEGIN line, so nothing is run.
            If szSQL <> " BEGIN TRANSACTION " & vbCrLf Then
                szSQL &= " COMMIT TRANSACTION " & vbCrLf
                Using sqlConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
                    sqlConn._nCmdTimeOut = 0
                    sqlConn.ExecString(szSQL)
                End Using
            End If
        Catch ex As Exception
            ' The wrapped exception reaches DoRecalculate, which records its message for the
            ' dialog.
            Throw New Exception("UpdateCost", ex)
        End Try
    End Sub

End Class
