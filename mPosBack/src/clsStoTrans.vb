Public Class clsStoTrans

    ''' <summary>
    ''' Nothing is executed here; sqlTrans is extended in place. bIsVoid only suppresses the simple
    ''' and last-cost updates.
    ''' </summary>
    Public Shared Sub InsertStoTrans(ByRef sqlTrans As String, bCalCost As Boolean, bIsVoid As Boolean, nCalCostType As mdConst.enumCalCostType, nStoTransType As mdConst.enumStoTransType _
                                     , objCreateDate As Object, decQty As Decimal, decUnitAmt As Decimal, decUomRate As Decimal _
                                     , objKtnid As Object, objMnitmid As Object, objTrnhdrid As Object, objTrndtlid As Object, objStoitmid As Object, objStoadjid As Object, objGdRcvdtlid As Object _
                                     , objStoissdtlid As Object, objStotransSprid As Object, objStodpstdtlid As Object, objRemarkDocid As Object, szUserDocid As String, nBchid As Integer)
        Dim sqlFldLst As String = ""
        Dim sqlValLst As String = ""
        Dim sqlTemp As String = ""
        Dim decCostPerUnit As Decimal
        ' Cost per base unit is the line amount over the unit rate, e.g. 24 / 2 = 12 before
        ' mdUtil.mdVal; a zero decUomRate makes the Decimal division throw before any SQL is
        ' added.
        decCostPerUnit = mdUtil.mdVal(decUnitAmt / decUomRate)

        If bCalCost Then
            ' Moving average runs for every movement, including voids and zero amounts, unlike the
            ' two cases below.
            If (nCalCostType = mdConst.enumCalCostType.MovingAverage) Then
                sqlTrans = sqlTrans & " SELECT @stoitmMvAvg=(SELECT stoitmMvAvg From TStoItmMvg Where stoitmid=@stoitmid and bchid=" & nBchid & ") " & vbCrLf
                ' @QtyLeft is the on-hand quantity from prior TStoTrans rows, taken before this
                ' movement's row is inserted.
                sqlTrans = sqlTrans & " SELECT @QtyLeft=IsNull((SELECT SUM(StoTransQty) From TStoTrans Where stoitmid=@stoitmid and bchid=" & nBchid & "),0) " & vbCrLf
                sqlTrans = sqlTrans & " IF @QtyLeft<0 BEGIN " & vbCrLf
                sqlTrans = sqlTrans & "   SELECT @NewstoitmMvAvg=(" & decCostPerUnit & ") "
                sqlTrans = sqlTrans & " END ELSE BEGIN " & vbCrLf
                sqlTrans = sqlTrans & "   SELECT @QtyTotal=(@QtyLeft+" & decQty & ")"
                sqlTrans = sqlTrans & "   IF @QtyTotal>0 BEGIN " & vbCrLf
                ' With average 10 on 5 units and 5 more at 12, (10*5 + 5*12) / 10 = 11; if stock
                ' was already negative the incoming cost replaces the average, and if the new
                ' total is zero or below the old average is kept.
                sqlTrans = sqlTrans & "     SELECT @NewstoitmMvAvg=(((@stoitmMvAvg*@QtyLeft)+(" & (decQty * decCostPerUnit) & "))/@QtyTotal) " & vbCrLf
                sqlTrans = sqlTrans & "   END ELSE BEGIN " & vbCrLf
                sqlTrans = sqlTrans & "     SELECT @NewstoitmMvAvg=@stoitmMvAvg "
                sqlTrans = sqlTrans & "   END " & vbCrLf
                sqlTrans = sqlTrans & " END " & vbCrLf
                ' Only a positive average is stored; with no TStoItmMvg row the average is NULL,
                ' the test fails and nothing is updated.
                sqlTrans = sqlTrans & " IF @NewstoitmMvAvg>0 BEGIN " & vbCrLf
                mdSqlTSql.mdSQLTransSet(sqlTrans, "TStoItmMvg", "stoitmMvAvg=@NewstoitmMvAvg, stoitmCostPrice=" & decCostPerUnit, "stoitmid=@stoitmid and bchid=" & nBchid)
                sqlTrans = sqlTrans & " END; " & vbCrLf
                ' The table variable is shared by every call in the script, so it is emptied and
                ' refilled with this item's transaction-linked rows still flagged as sold into a
                ' negative balance, numbered in id order.
                sqlTrans = sqlTrans & " DELETE FROM @tmpTrans " & vbCrLf
                sqlTrans = sqlTrans & " INSERT INTO @tmpTrans (rowno, StoTransQty, StoTransCost, trnhdrid, trndtlid, StoTransid) " & vbCrLf
                sqlTrans = sqlTrans & " SELECT ROW_NUMBER() OVER(ORDER BY StoTransid) as rowno, StoTransQty, StoTransCost, trnhdrid, trndtlid, StoTransid " & vbCrLf
                sqlTrans = sqlTrans & " FROM TStoTrans " & vbCrLf
                sqlTrans = sqlTrans & " WHERE stoitmid=@stoitmid and bchid=" & nBchid & " AND trndtlid>0 AND StoTransIsNegBal=1 " & vbCrLf
                sqlTrans = sqlTrans & " ORDER BY StoTransid " & vbCrLf
                sqlTrans = sqlTrans & " SET @NumberRecords = @@ROWCOUNT " & vbCrLf
                sqlTrans = sqlTrans & " SET @RowCount = 1 " & vbCrLf
                sqlTrans = sqlTrans & " SET @tmpQty = (" & decQty & ") " & vbCrLf
                ' Spends the incoming quantity on those rows oldest first: a row that fits is
                ' repriced at the new average, its detail and header costs are recomputed, its
                ' flag is cleared and @tmpQty shrinks. Receiving 10 against rows -4 and -8
                ' reprices the -4 row, leaves 6, skips the -8 row, and still tries later rows.
                sqlTrans = sqlTrans & " WHILE @RowCount <= @NumberRecords " & vbCrLf
                sqlTrans = sqlTrans & " BEGIN " & vbCrLf
                sqlTrans = sqlTrans & " 	 SET @StoQty=(SELECT StoTransQty FROM @tmpTrans WHERE rowno=@RowCount) " & vbCrLf
                sqlTrans = sqlTrans & " 	 IF ((@tmpQty+@StoQty)>=0) BEGIN " & vbCrLf
                sqlTrans = sqlTrans & "      UPDATE TStoTrans SET StoTransCost=@NewstoitmMvAvg, StoTransIsNegBal=0 WHERE StoTransid IN (SELECT StoTransid FROM @tmpTrans WHERE rowno=@RowCount) and bchid=" & nBchid & " " & vbCrLf
                ' A failed update rolls back the caller's whole transaction and returns -1 as the
                ' batch's result.
                sqlTrans = sqlTrans & "      IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END " & vbCrLf
                sqlTrans = sqlTrans & "      UPDATE TTrnDtl SET trndtlCost=trndtlQty*@NewstoitmMvAvg WHERE trndtlid IN (SELECT trndtlid FROM @tmpTrans WHERE rowno=@RowCount) and bchid=" & nBchid & " " & vbCrLf
                sqlTrans = sqlTrans & "      IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END " & vbCrLf
                sqlTrans = sqlTrans & "      UPDATE TTrnHdr SET trnhdrCost=(SELECT SUM(trndtlCost) FROM TTrnDtl WHERE TTrnHdr.trnhdrid=TTrnDtl.trnhdrid AND TTrnHdr.bchid=TTrnDtl.bchid) WHERE trnhdrid IN (SELECT trnhdrid FROM @tmpTrans WHERE rowno=@RowCount) and bchid=" & nBchid & " " & vbCrLf
                sqlTrans = sqlTrans & "      IF @@error <> 0 BEGIN ROLLBACK TRANSACTION SELECT (-1) RETURN END " & vbCrLf
                sqlTrans = sqlTrans & " 	    SET @tmpQty=@tmpQty+@StoQty " & vbCrLf
                sqlTrans = sqlTrans & "   END " & vbCrLf
                sqlTrans = sqlTrans & "   SET @RowCount = @RowCount + 1 " & vbCrLf
                sqlTrans = sqlTrans & " END " & vbCrLf
            ElseIf (nCalCostType = mdConst.enumCalCostType.SimpleCost) AndAlso (Not bIsVoid) AndAlso decUnitAmt > 0 Then
                mdSqlTSql.mdSQLTransSet(sqlTrans, "TStoItmMvg", "stoitmCostPrice=" & decCostPerUnit, "stoitmid=@stoitmid " & " and bchid=" & nBchid & "")

            ElseIf (nCalCostType = mdConst.enumCalCostType.LastCost) AndAlso (Not bIsVoid) AndAlso decUnitAmt > 0 Then
                ' Last cost overwrites both the average and the cost price with this unit cost.
                mdSqlTSql.mdSQLTransSet(sqlTrans, "TStoItmMvg", "stoitmMvAvg=" & decCostPerUnit & ", stoitmCostPrice=" & decCostPerUnit, "stoitmid=@stoitmid " & " and bchid=" & nBchid & "")

            End If
        End If

        ' Field and value lists grow in step; the new row's id is the script variable @StoTransid.
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransid", "@StoTransid", sqlTemp, True)
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransQty", decQty, sqlTemp, False)
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransCost", decCostPerUnit, sqlTemp, False)
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransType", nStoTransType, sqlTemp, False)
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransUserDocid", szUserDocid, sqlTemp, True)

        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "bchid", nBchid, sqlTemp, False)

        ' Each link id is an Object, and the boolean passed to mdDBInstString follows its runtime
        ' type: True for strings, False for anything else, including Nothing.
        If TypeOf objKtnid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "ktnid", objKtnid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "ktnid", objKtnid, sqlTemp, False)
        End If

        If TypeOf objMnitmid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "mnitmid", objMnitmid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "mnitmid", objMnitmid, sqlTemp, False)
        End If

        If TypeOf objTrnhdrid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "trnhdrid", objTrnhdrid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "trnhdrid", objTrnhdrid, sqlTemp, False)
        End If

        If TypeOf objTrndtlid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "trndtlid", objTrndtlid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "trndtlid", objTrndtlid, sqlTemp, False)
        End If

        If TypeOf objCreateDate Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransCreateDate", objCreateDate, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransCreateDate", objCreateDate, sqlTemp, False)
        End If

        If TypeOf objStoitmid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoitmid", objStoitmid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoitmid", objStoitmid, sqlTemp, False)
        End If

        If TypeOf objStoadjid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoadjid", objStoadjid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoadjid", objStoadjid, sqlTemp, False)
        End If

        If TypeOf objGdRcvdtlid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "gdRcvdtlid", objGdRcvdtlid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "gdRcvdtlid", objGdRcvdtlid, sqlTemp, False)
        End If

        If TypeOf objStoissdtlid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoissdtlid", objStoissdtlid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stoissdtlid", objStoissdtlid, sqlTemp, False)
        End If

        If TypeOf objStotransSprid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stotransSprid", objStotransSprid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stotransSprid", objStotransSprid, sqlTemp, False)
        End If

        If TypeOf objStodpstdtlid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stodpstdtlid", objStodpstdtlid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "stodpstdtlid", objStodpstdtlid, sqlTemp, False)
        End If

        If TypeOf objRemarkDocid Is String Then
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransRemarkDocid", objRemarkDocid, sqlTemp, True)
        Else
            mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransRemarkDocid", objRemarkDocid, sqlTemp, False)
        End If

        ' New rows start with the negative-balance flag cleared, so the repricing loop above only
        ' reaches them if other code sets it.
        mdDBUtil.mdDBInstString(sqlFldLst, sqlValLst, "StoTransIsNegBal", False, sqlTemp, False)

        mdSqlTSql.mdSQLTransInsert(sqlTrans, "TStoTrans", sqlFldLst, sqlValLst)
        ' Advances the id so the next InsertStoTrans in the same script inserts a distinct row.
        sqlTrans = sqlTrans & " SET @StoTransid=@StoTransid + 1; " & vbCrLf

    End Sub
End Class
