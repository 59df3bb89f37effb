' Looks an item up in the database, prices it and puts it on the touch screen's order: one SQL
' batch returns up to six result sets, which are read back by position, then the price is chosen
' from the customer's last price, the default unit or the header row and its price group. The
' result either merges into an existing line of _dtOdrDtl or becomes one or more new lines. It
' then runs DoPromotion, refreshes the grid, selects the row, and writes the item to the second
' screen and the customer pole display. It reads and changes state shared with the rest of
' frmMainRetailTouch: _dtOdrHdr for the customer, _dtTrnHdr for the refund type, _dtOdrDtl,
' dgOrder and _gfDualScreen.
Partial Public Class frmMainRetailTouch

    ''' <summary>
    ''' The touch screen's item selection, as frmMainRetail.MnItmSel: looks up an item by id or by
    ''' barcode/code/PLU text, picks unit and price, then merges into a matching order line or adds
    ''' new ones. Returns the affected row, or Nothing when the item is not found, the query fails
    ''' or the user cancels.
    ''' </summary>
    Private Function MnItmSel(ByVal stoitmid As Integer, ByVal szPLU As String, ByVal bSchHidden As Boolean, _
                              ByVal decRefQty As Decimal, ByVal decRefPrice As Decimal, ByVal bIsFlagCode As Boolean) As DataRow
        ' nPricePlan holds the customer's price group, which picks among the five stoitmPrice
        ' columns when multi-pricing is on.
        Dim nPricePlan As Double
        Dim bDefaultCost, bDefaultPrice As Boolean
        Dim decuomRate, decPrice As Decimal
        Dim drnew As DataRow
        Dim ds As DataSet
        Dim dtHd, dtUom, dtTrn, dtDtl As DataTable
        Dim dtBatch As DataTable
        Dim dtPrice, dtCstPrice As DataTable
        Dim selrow As DataRow
        Dim unit As String
        Dim itmxml As XElement
        Dim szFullStoItmUomSelect As String
        Dim decHistQty As Decimal
        Dim szWarningMsg As String
        Dim catid As Integer
        Dim n, r As Integer
        Dim drnewcur As DataRow
        Dim dtrc As Integer

        drnewcur = Nothing

        ' The second screen's item line is cleared before the lookup, so a failed lookup leaves it
        ' blank.
        If _gfDualScreen IsNot Nothing Then
            _gfDualScreen.ClearItem()
        End If

        Dim nstoloc As Integer

        decPrice = 0
        unit = ""
        decuomRate = 0
        selrow = Nothing

        Dim sql As String = ""
        ds = New DataSet
        Dim stoitmtypetext As String = ""

        ' The batch's variables are shared by all of its statements. @stoitmuomid starts at 0 so
        ' the final branch can tell whether the match came from a unit-of-measure barcode.
        sql += " DECLARE @Count int " + vbCrLf
        sql += " DECLARE @catid int " + vbCrLf
        sql += " DECLARE @stoitmid int " + vbCrLf
        sql += " DECLARE @stoitmuomid int = 0 " + vbCrLf
        sql += " DECLARE @SchVal nvarchar(4000) " + vbCrLf
        ' Text search path. In the two no-inventory start-up types, {1} becomes a filter to
        ' stoitmType=1; otherwise it is empty.
        If szPLU <> "" Then
            If gStartUpType = mdConst.enumStartUpType.POS_RetailNoInventory OrElse _
                       gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreenNoInventory Then
                stoitmtypetext = " AND stoitmType=1 "
            End If

            ' Searches unit barcodes, then item barcodes, item codes and PLUs. Each step accepts
            ' only exactly one match, so zero or several matches fall through to the next step.
            ' When all four steps fail, the batch returns the single-column row -1, which the code
            ' later treats as not found.
            itmxml = <a><![CDATA[
 SET @SchVal=N'{0}'; 
 SET @Count=(Select COUNT(*) from VStoItmUom where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and stoitmBarCode=@SchVal {1}); 
 IF @Count=1 BEGIN  
    SET @stoitmuomid=(Select stoitmuomid from VStoItmUom where stoitmActive=1 and stoitmCanSell=1 and ktnOpen=1 and stoitmBarCode=@SchVal {1}); 
	SET @stoitmid=(Select stoitmid from TStoItmUom where stoitmuomid=@stoitmuomid);    
 END ELSE BEGIN 
	SET @Count=(Select COUNT(*) from VStoItmAcc where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and stoitmBarCode=@SchVal {1}); 
	IF @Count=1 BEGIN 
		SET @stoitmid=(Select stoitmid from VStoItmAcc where stoitmActive=1 and stoitmCanSell=1 and ktnOpen=1 and stoitmBarCode=@SchVal {1}); 
	END ELSE BEGIN 
		SET @Count=(Select COUNT(*) from VStoItmAcc where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and stoitmCode=@SchVal {1}); 
		IF @Count=1 BEGIN 
			SET @stoitmid=(Select stoitmid from VStoItmAcc where stoitmActive=1 and stoitmCanSell=1 and ktnOpen=1 and stoitmCode=@SchVal {1}); 
		END ELSE BEGIN 
			SET @Count=(Select COUNT(*) from VStoItmAcc where stoitmCanSell=1 and stoitmActive=1 and ktnOpen=1 and stoitmPLU=@SchVal {1}); 
			IF @Count=1 BEGIN 
				SET @stoitmid=(Select stoitmid from VStoItmAcc where stoitmActive=1 and stoitmCanSell=1 and ktnOpen=1 and stoitmPLU=@SchVal {1}); 
			END ELSE BEGIN 
				SET @stoitmid=0; 
			END 
		END 
	END 
 END 
 IF @stoitmid=0 BEGIN 
	Select -1; 
 END ELSE IF @stoitmuomid>0 BEGIN
	Select * from VStoItmUom where stoitmuomid=@stoitmuomid
 END ELSE BEGIN 
	Select * from VStoItmAcc where stoitmid=@stoitmid
 END
     ]]></a>
            szFullStoItmUomSelect = itmxml.Value
            ' The search text is passed through mdDBUtil.mdSQLMkStr before it is placed inside the
            ' N'...' literal at {0}.
            sql += String.Format(szFullStoItmUomSelect, mdDBUtil.mdSQLMkStr(szPLU), stoitmtypetext)
        ElseIf stoitmid > 0 Then
            sql += " SET @stoitmid=(" & stoitmid & "); " + vbCrLf
            If bSchHidden Then
                sql += " Select * from VStoItmAcc where  " + _
                       " ktnOpen=1 and stoitmid=" & stoitmid & "; " + vbCrLf
            Else
                sql += " Select * from VStoItmAcc where  " + _
                       " stoitmActive=1 and ktnOpen=1 and stoitmid=" & stoitmid & "; " + vbCrLf
            End If
        End If

        ' These statements fix the positions of the result sets: 1 is the default active unit, 2
        ' is the branch stock balance sum, 3 is the first image row, and, for a customer, 4 is the
        ' price group and 5 is the last positive price that customer paid for the item.
        sql += " Select * from VStoItmUom where stoitmuomActive=1 and stoitmuomSpyDefault=1 and stoitmid=@stoitmid; " + vbCrLf
        sql += " Select SUM(StoTransQty) from TStoTrans where stoitmid=@stoitmid AND bchid=" & gnBchid & vbCrLf
        sql += " Select stoitmid, mnstoimgTN, mnstoimgFS from TMnStoImg where mnstoimgIndex=1 and stoitmid=@stoitmid; " + vbCrLf

        ' The customer queries are added only when the order's cstid is above 1; the same test at
        ' the table reads keeps the table indices aligned.
        If mdVal(_dtOdrHdr.Rows(0).Item("cstid")) > 1 Then
            sql += " Select cstPriceGroup from TCst where  " + _
                   " cstid=" & _dtOdrHdr.Rows(0).Item("cstid") & "; " & vbCrLf

            sql += " Select Top 1 ISNULL(stoitmid,-1) as 'stoitmid', ISNULL(trndtlPrice,0) as 'trndtlPrice' from VTrnFull where " + _
                   " cstid=" & _dtOdrHdr.Rows(0).Item("cstid") & " and trndtlPrice>0 and stoitmid=@stoitmid " + _
                   " order by trnhdrCreateDate desc; " & vbCrLf
        End If

        ' A failed query returns Nothing and leaves the order untouched.
        If mdSqlComm.mdSQLFillData(sql, ds, Nothing) = False Then
            Exit Function
        End If

        dtHd = ds.Tables(0)
        ' The header is empty, or has the single column of the batch's -1, when nothing matched.
        ' The barcode error is shown only for a text search, not for a lookup by id.
        If dtHd.Rows.Count = 0 _
            OrElse dtHd.Columns.Count = 1 Then

            If stoitmid <= 0 AndAlso _
                szPLU <> "" Then
                Me.lbBarcodeError.Text = mdTools.mdGetLangString("resLang", "PLUNotExist", "")
            End If

            Return Nothing
        End If

        dtUom = ds.Tables(1)
        ' Table 2 is the stock balance sum and table 3 the image row, whatever the variable names
        ' suggest.
        dtCstPrice = ds.Tables(2)
        dtBatch = ds.Tables(3)
        If mdVal(_dtOdrHdr.Rows(0).Item("cstid")) > 1 Then
            dtPrice = ds.Tables(4)
            dtDtl = ds.Tables(5)
        Else
            ' Without a customer, empty tables stand in for tables 4 and 5, so the later
            ' Rows.Count checks come out false.
            dtPrice = New DataTable
            dtDtl = New DataTable
        End If

        bDefaultCost = False
        nstoloc = 0
        ' The stock warning below applies only when stoitmType is 0.
        nstoloc = dtHd.Rows(0)("stoitmType")

        ' The balance check runs for eyewear shops, by key code or start-up type, and for
        ' moving-average costing.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            bDefaultCost = True
        Else
            If gCalCostType = enumCalCostType.MovingAverage Then
                bDefaultCost = True
            End If
        End If

        ' When the branch stock balance is 0 or less, the user is warned with the balance in the
        ' message. Moving-average costing adds a note that the cost may be inaccurate. Cancel
        ' returns Nothing before anything is added to the order.
        If bDefaultCost AndAlso _
            mdVal(dtCstPrice(0)(0)) <= 0 AndAlso nstoloc = 0 Then
            szWarningMsg = ""
            If gCalCostType = enumCalCostType.MovingAverage Then
                szWarningMsg = mdTools.mdGetLangString("Global", "WarningBalanceQuantityIs", "") & _
                        mdUtil.mdVal(dtCstPrice(0)(0)) & _
                        mdTools.mdGetLangString("Global", "MovingAverageCostMayNotAccurateDoYouWishToContinue", "")
            Else
                szWarningMsg = mdTools.mdGetLangString("Global", "WarningBalanceQuantityIs", "") & _
                        mdUtil.mdVal(dtCstPrice(0)(0)) & _
                        mdTools.mdGetLangString("Global", "dotDoYouWishToContinue", "")
            End If

            If dlgMsgBox.ShowMsg(Me, szWarningMsg, vbOKCancel) = MsgBoxResult.Cancel Then
                Exit Function
            End If
        End If

        bDefaultPrice = False
        ' With _nItmPriceType 1, a customer who paid a positive price for this item before gets
        ' that price again at unit rate 1 with the header's unit name. For example, a last price
        ' of 12.50 is used instead of the catalogue price.
        If _dtOdrHdr.Rows(0).Item("cstid") > 1 AndAlso _nItmPriceType = 1 AndAlso dtDtl.Rows.Count > 0 AndAlso _
            mdVal(dtDtl(0).Item("stoitmid")) > 0 AndAlso mdVal(dtDtl(0).Item("trndtlPrice")) > 0 Then

            bDefaultPrice = True
            decPrice = mdVal(dtDtl(0).Item("trndtlPrice"))
            decuomRate = 1
            unit = If(IsDBNull(dtHd.Rows(0).Item("unitName")), "", dtHd.Rows(0).Item("unitName"))
        End If

        If bDefaultPrice = False Then

            Dim tDt As DataTable

            ' The default unit row is the price source only when units are enabled, a default unit
            ' exists, and the header did not come from a unit barcode; a unit-barcode header has
            ' stoitmuomRate and already names its unit.
            If _bUseUOM = True AndAlso dtUom.Rows.Count > 0 AndAlso _
                dtHd.Columns.Contains("stoitmuomRate") = False Then

                tDt = dtUom

            Else
                tDt = dtHd
            End If

            unit = If(IsDBNull(tDt.Rows(0).Item("unitName")), "", tDt.Rows(0).Item("unitName"))

            If tDt.Columns.Contains("stoitmuomRate") Then
                decuomRate = mdVal(tDt.Rows(0).Item("stoitmuomRate"))
                ' A unit rate of 0 or missing is treated as 1, so the line's quantity conversion
                ' never multiplies by zero.
                If decuomRate = 0 Then decuomRate = 1
            Else
                decuomRate = 1
            End If

            ' With multi-pricing, price group 1 to 4 picks stoitmPrice1 to stoitmPrice4. No group
            ' row, group 0 or any other value uses stoitmPrice. For example, group 2 takes
            ' stoitmPrice2.
            If _bMultiPricing = True Then

                If dtPrice.Rows.Count = 0 Then
                    decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice"))
                Else
                    nPricePlan = mdVal(dtPrice(0).Item(0))
                    If nPricePlan = 0 Then
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice"))
                    ElseIf nPricePlan = 1 Then
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice1"))
                    ElseIf nPricePlan = 2 Then
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice2"))
                    ElseIf nPricePlan = 3 Then
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice3"))
                    ElseIf nPricePlan = 4 Then
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice4"))
                    Else
                        decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice"))
                    End If
                End If

            Else
                decPrice = mdVal(tDt.Rows(0).Item("stoitmPrice"))
            End If

        End If

        ' A text search was called with stoitmid 0, so the id comes from the header here, but only
        ' when the header has stoitmCostPrice; otherwise stoitmid stays 0 and the order block
        ' below is skipped.
        If szPLU <> "" Then
            If dtHd.Columns.Contains("stoitmCostPrice") Then
                stoitmid = dtHd.Rows(0).Item("stoitmid")
                catid = dtHd.Rows(0).Item("stoitmCatid")
            End If
        Else

            catid = dtHd.Rows(0).Item("stoitmCatid")
        End If

        dtTrn = _dtOdrDtl
        If stoitmid > 0 Then

            ' decHistQty is the quantity of a new line when no reference quantity is given.
            decHistQty = 1

            ' When combining is on, the first order line with the same item and the same unit name
            ' takes the new quantity instead of a new line being added.
            If gbCombineOrderItem Then 'combined order item
                For n = 0 To dtTrn.Rows.Count - 1
                    If dtTrn.Rows(n).Item("stoitmid") = dtHd.Rows(0).Item("stoitmid") AndAlso _
                        dtTrn.Rows(n).Item("odrdtlUnitName") = dtHd.Rows(0).Item("unitName") Then

                        ' For a flag code, decRefPrice is the amount for the whole scanned
                        ' quantity. The price becomes the line amount plus that amount, divided by
                        ' the new quantity. The quantity grows by decRefQty rounded to at most
                        ' four decimals (1.23456 adds 1.2346), or by 1 when no quantity is given.
                        If bIsFlagCode Then
                            If decRefPrice <> 0 And decRefQty <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += decRefQty.ToString("##0.####")
                                dtTrn.Rows(n).Item("odrdtlPrice") = (dtTrn.Rows(n).Item("odrdtlLineAmt") + decRefPrice) / dtTrn.Rows(n).Item("odrdtlQty")
                            ElseIf decRefPrice <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += 1
                                dtTrn.Rows(n).Item("odrdtlPrice") = (dtTrn.Rows(n).Item("odrdtlLineAmt") + decRefPrice) / dtTrn.Rows(n).Item("odrdtlQty")
                            ElseIf decRefQty <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += decRefQty.ToString("##0.####")
                            Else
                                dtTrn.Rows(n).Item("odrdtlQty") += 1
                            End If

                            ' On a refund bill, a merged line whose price is still positive is
                            ' reset to the negative looked-up price and marked as an item refund.
                            If _dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineRefund Then
                                If dtTrn.Rows(n).Item("odrdtlPrice") > 0 Then
                                    dtTrn.Rows(n).Item("odrdtlPrice") = -decPrice
                                    dtTrn.Rows(n).Item("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund
                                End If
                            End If
                        Else
                            ' Otherwise decRefPrice is a unit price, so the amount added is
                            ' decRefQty times decRefPrice before the price is averaged over the
                            ' new quantity.
                            If decRefPrice <> 0 And decRefQty <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += decRefQty.ToString("##0.####")
                                dtTrn.Rows(n).Item("odrdtlPrice") = (dtTrn.Rows(n).Item("odrdtlLineAmt") + (decRefQty * decRefPrice)) / dtTrn.Rows(n).Item("odrdtlQty")
                            ElseIf decRefPrice <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += 1
                                dtTrn.Rows(n).Item("odrdtlPrice") = (dtTrn.Rows(n).Item("odrdtlLineAmt") + decRefPrice) / dtTrn.Rows(n).Item("odrdtlQty")
                            ElseIf decRefQty <> 0 Then
                                dtTrn.Rows(n).Item("odrdtlQty") += decRefQty.ToString("##0.####")
                            Else
                                dtTrn.Rows(n).Item("odrdtlQty") += 1
                            End If

                            If _dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineRefund Then
                                If dtTrn.Rows(n).Item("odrdtlPrice") > 0 Then
                                    dtTrn.Rows(n).Item("odrdtlPrice") = -decPrice
                                    dtTrn.Rows(n).Item("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund
                                End If
                            End If
                        End If

                        ' The Barcode column shows the item code while this machine's registry
                        ' flag is "0" (the default), and the real barcode otherwise.
                        If mdRegistry.mdRegGetLocalMachineString("RetailGridColumnShowBarcode", "0") = "0" Then
                            dtTrn.Rows(n).Item("Barcode") = dtHd.Rows(0).Item("stoitmCode")
                        Else
                            dtTrn.Rows(n).Item("Barcode") = dtHd.Rows(0).Item("stoitmBarCode")
                        End If

                        selrow = dtTrn.Rows(n)
                        dgOrder.InvalidateRow(n)
                        ' The merged row is redrawn and the list refreshed, and the loop stops at
                        ' this first match.
                        Me.LVRefresh()

                        Exit For

                    End If

                Next
            End If
            Dim totalnewrow As Integer
            totalnewrow = 1

            If selrow Is Nothing Then

                ' With the AdvancePromotion module, a reference quantity above 1 becomes that many
                ' separate lines of quantity 1, so promotions can count units one line at a time.
                ' Convert.ToInt32 rounds half to even, so 2.5 gives 2 lines and 3.5 gives 4.
                If (gModuleType And enumModuleType.AdvancePromotion) <> 0 Then

                    If decRefQty > 1 Then
                        totalnewrow = Convert.ToInt32(decRefQty)
                    End If
                End If

                For n = 0 To (totalnewrow - 1)
                    drnew = dtTrn.NewRow()

                    drnew.Item("odrdtlDesp1") = dtHd.Rows(0).Item("stoitmName")
                    drnew.Item("odrdtlDesp2") = dtHd.Rows(0).Item("stoitmCode")
                    drnew.Item("odrdtlDesp3") = ""
                    drnew.Item("odrdtlDisp") = dtHd.Rows(0).Item("stoitmName")

                    ' A positive reference quantity is used, rounded to four decimals, except
                    ' under AdvancePromotion where each line gets 1. A negative one is used as
                    ' given, and zero gives decHistQty (1).
                    If decRefQty > 0 Then
                        If (gModuleType And enumModuleType.AdvancePromotion) = 0 Then
                            drnew.Item("odrdtlQty") = decRefQty.ToString("##0.####")
                            If bIsFlagCode Then
                                ' A flag-code quantity that rounds to 0, such as 0.00001, stops
                                ' with an error and returns Nothing.
                                If (drnew.Item("odrdtlQty") = 0) Then
                                    Call dlgMsgBox.ShowMsg(Me, "Error : Quantity Cannot Zero.", vbOKOnly)
                                    Exit Function
                                End If
                            End If
                        Else
                            drnew.Item("odrdtlQty") = 1
                        End If
                    ElseIf decRefQty < 0 Then
                        drnew.Item("odrdtlQty") = decRefQty
                    Else
                        drnew.Item("odrdtlQty") = decHistQty
                    End If

                    ' A flag-code reference price is a total and is split over the quantity; for
                    ' example, 15.00 for 3 gives 5.00. Any other reference price is used as the
                    ' unit price, and with none the looked-up price is used.
                    If decRefPrice <> 0 Then
                        If bIsFlagCode Then
                            drnew.Item("odrdtlPrice") = decRefPrice / drnew.Item("odrdtlQty")
                        Else
                            drnew.Item("odrdtlPrice") = decRefPrice
                        End If

                    Else
                        drnew.Item("odrdtlPrice") = decPrice
                    End If

                    drnew.Item("odrdtlUnitName") = unit
                    drnew.Item("odrdtlUomRate") = decuomRate
                    drnew.Item("odrdtlTakeAway") = 0
                    drnew.Item("TakeAway") = ""
                    drnew.Item("odrdtlcatMaxPrice") = 0
                    drnew.Item("mnitmid") = 0
                    ' catid comes from the header's stoitmCatid on both search paths.
                    drnew.Item("catitmid") = catid
                    drnew.Item("itmgrpid") = mdVal(dtHd.Rows(0).Item("itmgrpid"))
                    drnew.Item("itmtypeid") = mdVal(dtHd.Rows(0).Item("itmtypeid"))

                    drnew.Item("odrdtlSpCat") = 0
                    drnew.Item("odrdtlBillNo") = 0
                    drnew.Item("odrdtlid") = 0
                    drnew.Item("odrdtlQtyPaid") = 0
                    drnew.Item("pnthdrid") = 0
                    drnew.Item("pntdtlIndex") = 0
                    drnew.Item("odrdtlIndex") = 0
                    drnew.Item("odrdtlRowVer64") = 0

                    If mdRegistry.mdRegGetLocalMachineString("RetailGridColumnShowBarcode", "0") = "0" Then
                        drnew.Item("Barcode") = dtHd.Rows(0).Item("stoitmCode")
                    Else
                        drnew.Item("Barcode") = dtHd.Rows(0).Item("stoitmBarCode")
                    End If
                    drnew.Item("ktnid") = dtHd.Rows(0).Item("ktnid")
                    drnew.Item("stoitmid") = dtHd.Rows(0).Item("stoitmid")

                    drnew.Item("odrdtlKtnTime") = DBNull.Value
                    drnew.Item("odrdtlCreateTime") = DBNull.Value
                    ' odrdtlKtnEnd is set to the opposite of the item's stoitmCanPrint.
                    drnew.Item("odrdtlKtnEnd") = Not CBool(dtHd.Rows(0).Item("stoitmCanPrint"))
                    drnew.Item("odrdtlKtnPrepared") = 0
                    drnew.Item("odrdtlCreateUserDocid") = 0
                    drnew.Item("odrdtlPropAddAmt") = 0
                    drnew.Item("odrdtlPropMinusAmt") = 0
                    drnew.Item("odrdtlPropMinusPercent") = 0
                    drnew.Item("odrdtlLineType") = enumTrnDtlLineType.LineSto
                    drnew.Item("odrdtlCreateUser") = mdConst.glUsrName
                    drnew.Item("odrdtlCmbParent") = False
                    drnew.Item("odrdtlCmbGp") = 0
                    drnew.Item("odrdtlRdmPoint") = 0
                    drnew.Item("odrdtlRdmPhoneNumber") = ""
                    drnew.Item("odrdtlRdmMbinfid") = 0
                    drnew.Item("odrdtlRdmPsvid") = 0
                    drnew.Item("odrdtlIsSvcChg") = dtHd.Rows(0).Item("stoitmSvcChg")
                    drnew.Item("odrdtlIsGovTax") = dtHd.Rows(0).Item("stoitmGovTax")
                    drnew.Item("odrdtlDuration") = 0

                    ' The line's tax code and percent come from the SST fields when SST is on,
                    ' otherwise from the GST fields, otherwise they are empty; the tax amount
                    ' starts at 0 in each case.
                    If gbUseSST Then
                        drnew.Item("odrdtlSSTCode") = dtHd.Rows(0).Item("sstaccCode")
                        drnew.Item("odrdtlSSTPercent") = dtHd.Rows(0).Item("sstaccPercent")
                        drnew.Item("odrdtlSSTAmt") = 0
                    ElseIf gbUseGST Then
                        drnew.Item("odrdtlSSTCode") = dtHd.Rows(0).Item("stoitmGSTSpyCode")
                        drnew.Item("odrdtlSSTPercent") = dtHd.Rows(0).Item("stoitmGSTSpyPercent")
                        drnew.Item("odrdtlSSTAmt") = 0
                    Else
                        drnew.Item("odrdtlSSTCode") = ""
                        drnew.Item("odrdtlSSTPercent") = 0
                        drnew.Item("odrdtlSSTAmt") = 0
                    End If

                    drnew.Item("odrdtlSvcChgPercent") = 0
                    drnew.Item("odrdtlSvcChgAmt") = 0
                    drnew.Item("odrdtlSvcTaxPercent") = 0
                    drnew.Item("odrdtlSvcTaxAmt") = 0

                    ' On a refund bill, a positive price is negated and the line marked as an item
                    ' refund; a price that is already negative is kept.
                    If _dtTrnHdr.Rows(0).Item("trnhdrType") = enumTrnHdrLineType.HdrLineRefund Then
                        If drnew.Item("odrdtlPrice") > 0 Then
                            drnew.Item("odrdtlPrice") = -drnew.Item("odrdtlPrice")
                            drnew.Item("odrdtlLineType") = enumTrnDtlLineType.LineItemRefund
                        End If
                    End If

                    dtTrn.Rows.Add(drnew)
                    selrow = drnew
                Next

                ' The current cell moves to the quantity cell of the grid's last row, the newest
                ' line.
                Me.dgOrder.CurrentCell = Me.dgOrder.Rows(Me.dgOrder.Rows.Count - 1).Cells("odrdtlQty")
            End If

            If _gfDualScreen IsNot Nothing Then
                _gfDualScreen.DisplayItem(selrow("odrdtlDesp1"), selrow("odrdtlPrice"))
            End If

            ' Promotion runs once on selrow, which is the merged line or, when several lines were
            ' added, the last of them.
            DoPromotion(dtHd.Rows(0).Item("stoitmid"), 0, dtHd.Rows(0), selrow, _bIsMember, False)
            Me.LVRefresh()

            drnewcur = selrow

        End If

        ' In combine mode selrow may be any grid row, so its index is found by comparing each
        ' row's bound DataRow. Otherwise the new line is the last grid row.
        If dtTrn.TableName = "OdrDtl" Then
            If gbCombineOrderItem Then
                For r = 0 To dgOrder.Rows.Count - 1
                    If selrow.Equals(DirectCast(dgOrder.Rows(r).DataBoundItem, DataRowView).Row) Then
                        dtrc = r
                        Exit For
                    End If
                Next
            Else
                dtrc = dgOrder.Rows.Count - 1
            End If

            ' The affected row is selected and scrolled to the top of the visible area.
            dgOrder.Rows(dtrc).Selected = True
            dgOrder.FirstDisplayedScrollingRowIndex = dtrc

            Call SetCustDisp(1, selrow.Item("odrdtlDesp1"), ContentAlignment.TopLeft)
            ' The pole display's second line shows quantity and unit price, for example "3x
            ' 10.00", with refunds shown as "-10.00".
            Call SetCustDisp(2, selrow.Item("odrdtlQty") & "x " & CDbl(selrow.Item("odrdtlPrice")).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)

        End If
        ' The merged or newly added row is returned to the caller.
        drnewcur = selrow
        Return drnewcur

    End Function

End Class
