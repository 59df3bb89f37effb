Partial Public Class dlgSalesInvoice
    Inherits System.Windows.Forms.Form

    Private Function Save() As Boolean
        Dim decQty, decUomRate As Decimal
        Dim szFnm As String
        Dim objRet As Object
        Save = False
        lcdtList.AcceptChanges()
        CalTotal()

        If _trnhdrid <= 0 Then
            If _nViewType = ViewType.Franchise AndAlso sluCst.EditValue Is Nothing Then
                MsgBox("Customer Cannot Empty", MsgBoxStyle.Exclamation)
                Exit Function
            End If

            If lcdtList.Rows.Count = 0 Then
                MsgBox("Cannot Empty Item.", MsgBoxStyle.Exclamation)
                Exit Function
            End If

            If mdUtil.mdVal(txtTotalAmt.Text) = 0 Then
                If MsgBox("Total Amount it empty. Do you want to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If

            If Not (CashRecv()) Then Exit Function
            szFnm = ""
            Dim szFvlData As String = ""
            Dim szEndFileData As String = ""
            Dim drwData As DataRow
            Dim szSQL As String
            szSQL = ""

            Call mdUtil.mdWait(True)
            Try
                szSQL += " declare @Count int " & vbCrLf
                szSQL += " declare @dtlid int " & vbCrLf
                szSQL += " declare @hdrid int " & vbCrLf
                szSQL += " declare @docid1 int " & vbCrLf
                szSQL += " declare @trndtlRcpNameid int " & vbCrLf
                szSQL += " declare @docid2 int " & vbCrLf
                szSQL += " declare @docid3 int " & vbCrLf
                szSQL += " declare @docCardNumid int " & vbCrLf
                szSQL += " declare @trnhdrid int " & vbCrLf
                szSQL += " declare @trnhdrRcpid int " & vbCrLf
                szSQL += " declare @trndtlid int " & vbCrLf
                szSQL += " declare @trndtlIndex int " & vbCrLf
                szSQL += " declare @TrnInvid int " & vbCrLf
                szSQL += " declare @StoTransid int " & vbCrLf
                szSQL += " declare @ktnid int " & vbCrLf
                szSQL += " declare @mnitmid int " & vbCrLf
                szSQL += " declare @stoitmid int " & vbCrLf
                szSQL += " declare @catitmid int " & vbCrLf
                szSQL += " declare @docUserNameid int " & vbCrLf
                szSQL += " DECLARE @tmpBit bit " & vbCrLf
                szSQL += " declare @docOrderNoid int " & vbCrLf
                szSQL += " declare @stoitmMvAvg money " & vbCrLf
                szSQL += " declare @Cost money " & vbCrLf
                szSQL += " declare @TotalCost money " & vbCrLf
                szSQL += " declare @docKtnNameid int " & vbCrLf
                szSQL += " declare @KtnName nvarchar(4000) " & vbCrLf
                szSQL += " declare @trndtlRcpName nvarchar(100) " & vbCrLf
                szSQL += " declare @catNameid int " & vbCrLf
                szSQL += " declare @catName nvarchar(250) " & vbCrLf
                szSQL += " declare @TimeShiftHour int " & vbCrLf
                szSQL += " declare @docBillUserid int " & vbCrLf
                szSQL += " declare @trndtlCommission money " & vbCrLf
                szSQL += " declare @trndtlTypeCommissionPercent bit " & vbCrLf
                szSQL += " declare @docMachineNameid int " & vbCrLf
                szSQL += " declare @docidRdmPhoneNumber int " & vbCrLf
                szSQL += " declare @docidCreateUser int " & vbCrLf
                szSQL += " declare @trndtlPointPrice money " & vbCrLf
                szSQL += " declare @trndtlTypePointPricePercent bit " & vbCrLf
                szSQL += " declare @trnhdrPointPrice money " & vbCrLf
                szSQL += " declare @bchid int " & vbCrLf
                szSQL += " declare @docPrefix nvarchar(10) " & vbCrLf
                szSQL += " declare @trndtlLineAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTLineAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTAmt money " & vbCrLf
                szSQL += " declare @trndtlGSTCode nvarchar(12) " & vbCrLf
                szSQL += " declare @trndtlGSTPercent money " & vbCrLf
                szSQL += " declare @trndtlQty money " & vbCrLf
                szSQL += " declare @TotalSvcAmt money " & vbCrLf
                szSQL += " declare @TotalGSTAmt money " & vbCrLf
                szSQL += " declare @bGSTInclusive int " & vbCrLf
                szSQL += " declare @bUseGST int " & vbCrLf
                szSQL += " declare @trnpymid int " & vbCrLf
                szSQL += " declare @trndtlUOM nvarchar(12) " & vbCrLf
                szSQL += " declare @docUomid int " & vbCrLf
                szSQL += " declare @uomrate float " & vbCrLf

                szSQL += " IF (SELECT COUNT(*) FROM TCommon WHERE comid=" & 10 & " AND comInt32=" & If(gnBchid = 9999, 1000, 1437) & ")=0 BEGIN " & vbCrLf
                szSQL += " SELECT N'Program Version Not Match. Please use latest version.' RETURN END " & vbCrLf

                szSQL += " begin transaction " & vbCrLf
                szSQL += " DECLARE @getLockRes int EXEC @getLockRes = sp_getapplock @Resource = 'mutexSQL',@LockMode = 'Exclusive',@LockOwner = 'Transaction',@LockTimeout = 10000 " & vbCrLf
                szSQL += " IF @getLockRes<0 BEGIN ROLLBACK TRANSACTION select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

                szSQL += " Set @TotalCost=0 " & vbCrLf
                szSQL += " Set @TotalSvcAmt=0 " & vbCrLf
                szSQL += " Set @TotalGSTAmt=0 " & vbCrLf
                szSQL += " Set @trnhdrPointPrice=0 " & vbCrLf

                ''Set All Common Value
                szSQL += " SET @bchid=(Select bchid  from TCompany); "
                szSQL += " SET @bGSTInclusive=(Select comInt32 from TCommon where  comid=" & 100 & "); "
                szSQL += " SET @bUseGST=(Select comInt32 from TCommon where  comid=" & 85 & "); "
                szSQL += " SET @docPrefix=(SELECT comString from TCommon where comid=" & 80 & ")" & vbCrLf
                szSQL += " Set @TimeShiftHour=(SELECT DATEPART(hh, comDateTime) FROM TCommon  where comid=" & 4 & "); " & vbCrLf
                szSQL += " SET @trnhdrid=((SELECT comInt32 FROM TCommon WHERE comid=" & 188 & ")+1) " & vbCrLf
                szSQL += " if @trnhdrid is null BEGIN  SET @trnhdrid=(ISNULL((select MAX(trnhdrid) from TTrnHdr),0)+1) END " & vbCrLf
                szSQL += " Set @trndtlid=((SELECT comInt32 FROM TCommon WHERE comid=" & 189 & ")+1) " & vbCrLf
                szSQL += " if @trndtlid is null BEGIN  SET @trndtlid=(ISNULL((Select MAX(trndtlid) from TTrnDtl),0)+1) END " & vbCrLf
                szSQL += " Set @trnhdrRcpid=(ISNULL((select MAX(trnhdrRcpid) from TTrnHdr where bchid=@bchid AND trnhdrRcpPrfx=@docPrefix and trnhdrType=" & 1 & "),0)+1); " & vbCrLf
                szSQL += " Set @trndtlIndex=(0); " & vbCrLf
                szSQL += " SET @StoTransid=(ISNULL((Select MAX(StoTransid) from TStoTrans where bchid=@bchid),0) + 1); " & vbCrLf
                szSQL += " SET @trnpymid=(ISNULL((select MAX(trnpymid) from TTrnPym where bchid=@bchid),0) + 1); " & vbCrLf

                clsDBExec.SQLGetDocName(szSQL, "@docUserNameid", glUsrName)


                For n = 0 To lcdtList.Rows.Count - 1
                    drwData = lcdtList.Rows(n)
                    decQty = drwData("trndtlQty")
                    If drwData("trndtlUomRate") IsNot DBNull.Value Then
                        decUomRate = drwData("trndtlUomRate")
                    Else
                        decUomRate = 1
                    End If

                    If drwData("trndtlUOM") IsNot DBNull.Value Then
                        szSQL += " SET @trndtlUOM=N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlUOM")) & "'; " & vbCrLf
                    Else
                        szSQL += " SET @trndtlUOM=N'' " & vbCrLf
                    End If
                    clsDBExec.SQLGetDocName(szSQL, "@docUomid", "@trndtlUOM", True)

                    clsDBExec.SQLGetDocName(szSQL, "@docid1", drwData("trndtlDesp1"))
                    clsDBExec.SQLGetDocName(szSQL, "@docid2", drwData("trndtlDesp2"))
                    clsDBExec.SQLGetDocName(szSQL, "@docid3", "")
                    clsDBExec.SQLGetDocName(szSQL, "@docidRdmPhoneNumber", 0)
                    clsDBExec.SQLGetDocName(szSQL, "@docidCreateUser", glUsrName)

                    szFnm = ""
                    szFvlData = ""
                    szEndFileData = ""
                    szSQL += " SET @trndtlIndex=(@trndtlIndex+1) " & vbCrLf
                    szSQL += " SET @mnitmid=0 " & vbCrLf
                    szSQL += " SET @stoitmid=" & drwData("stoitmid") & " " & vbCrLf
                    szSQL += " SET @ktnid=" & drwData("ktnid") & " " & vbCrLf
                    szSQL += " if(@ktnid=0) begin set @KtnName='' end else begin " & vbCrLf
                    szSQL += " SET @KtnName=(select ktnName from TKitchen where ktnid=@ktnid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " END " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@docKtnNameid", "@KtnName", True)
                    szSQL += " IF (@stoitmid >0) BEGIN " & vbCrLf
                    szSQL += " SET @Cost=ISNULL((SELECT SUM( " & (decQty * decUomRate) & " * stoitmMvAvg)  FROM TStoItmMvg WHERE stoitmid=@stoitmid and bchid=" & _Refbchid & "),0) " & vbCrLf
                    szSQL += " SET @trndtlRcpName=(select stoitmRcpName from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlCommission=(select stoitmCommission from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlTypeCommissionPercent=(select stoitmTypeCommissionPercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=(select stoitmPointPrice from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @trndtlTypePointPricePercent=(select stoitmTypePointPricePercent from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @catitmid=(select stoitmCatid from TStoItmAcc where stoitmid=@stoitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " SET @catName=(SELECT stoitmCatName FROM TStoItmCat WHERE stoitmCatid=@catitmid and bchid=" & _Refbchid & ") " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlRcpName=N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlDesp1")) & "'" & vbCrLf
                    szSQL += " SET @catitmid=0 " & vbCrLf
                    szSQL += " SET @catName='' " & vbCrLf
                    szSQL += " SET @Cost=0 " & vbCrLf
                    szSQL += " SET @trndtlCommission=0 " & vbCrLf
                    szSQL += " SET @trndtlTypeCommissionPercent=0 " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=0 " & vbCrLf
                    szSQL += " SET @trndtlTypePointPricePercent=0 " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    szSQL += " SET @trndtlGSTCode=(N'" & mdDBUtil.mdSQLMkStr(drwData("trndtlGSTCode").ToString()) & "'); " & vbCrLf
                    szSQL += " SET @trndtlGSTPercent=(" & drwData("trndtlGSTPercent") & "); " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@trndtlRcpNameid", "@trndtlRcpName", True)
                    szSQL += " if (@catName is null) BEGIN " & vbCrLf
                    szSQL += " SET @catName='' " & vbCrLf
                    szSQL += " END  " & vbCrLf
                    clsDBExec.SQLGetDocName(szSQL, "@catNameid", "@catName", True)

                    szSQL += " SET @trndtlLineAmt=(" & drwData("trndtlLineAmt") & "); " & vbCrLf
                    szSQL += " if (@trndtlTypeCommissionPercent=1) BEGIN " & vbCrLf
                    szSQL += " SET @trndtlCommission=((@trndtlLineAmt/100)*@trndtlCommission); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlCommission=(@trndtlCommission*" & decQty & "); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    szSQL += " if (@trndtlTypePointPricePercent=1) BEGIN " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=((@trndtlLineAmt/100)*@trndtlPointPrice); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlPointPrice=(@trndtlPointPrice*" & decQty & "); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    szSQL += " SET @trnhdrPointPrice=@trnhdrPointPrice+@trndtlPointPrice; " & vbCrLf

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlDesp1id", "@docid1", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRcpNameid", "@trndtlRcpNameid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlDesp2id", "@docid2", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlDesp3id", "@docid3", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlIndex", "@trndtlIndex", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrid", "@trnhdrid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlid", "@trndtlid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlQty", decQty, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlTakeAway", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "odrdtlid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "odrhdrid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlCost", "@Cost", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "ktnid", "@ktnid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlKtnNameid", "@docKtnNameid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "stoitmid", "@stoitmid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "mnitmid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "catitmid", "@catitmid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlCatNameid", "@catNameid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlPointPrice", "@trndtlPointPrice", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlCommission", "@trndtlCommission", szEndFileData, True)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlPropAddAmt", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlPropMinusAmt", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlPropMinusPercent", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlPrice", drwData("trndtlPrice"), szEndFileData)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlSpCat", enumSpCat.NonItem, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlLineType", enumTrnDtlLineType.LineSto, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlOrderTime", "GetDate()", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlOrderByUserDocid", "@docidCreateUser", szEndFileData, True)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRdmPoint", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRdmMbinfid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRdmPsvid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRdmPhoneNumberDocid", "@docidRdmPhoneNumber", szEndFileData, True)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlRcpLineAmt", drwData("trndtlLineAmt"), szEndFileData)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTCode", "@trndtlGSTCode", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTPercent", "@trndtlGSTPercent", szEndFileData, True)

                    If gbUseGST = True Then
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTInclusive", "@bGSTInclusive", szEndFileData, True)
                    Else
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTInclusive", False, szEndFileData)
                    End If
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlSvcAmt", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlSvcPercent", 0, szEndFileData)

                    szSQL += " if @bGSTInclusive=1 begin " & vbCrLf
                    szSQL += " SET @trndtlGSTAmt=(@trndtlLineAmt*@trndtlGSTPercent/(100 + @trndtlGSTPercent)); " & vbCrLf
                    szSQL += " SET @trndtlGSTLineAmt=(@trndtlLineAmt); " & vbCrLf
                    szSQL += " SET @trndtlLineAmt=(@trndtlLineAmt-@trndtlGSTAmt); " & vbCrLf
                    szSQL += " END ELSE BEGIN " & vbCrLf
                    szSQL += " SET @trndtlGSTAmt=(@trndtlLineAmt*(@trndtlGSTPercent/100)); " & vbCrLf
                    szSQL += " SET @trndtlGSTLineAmt=(@trndtlLineAmt + @trndtlGSTAmt); " & vbCrLf
                    szSQL += " END  " & vbCrLf

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlLineAmt", "@trndtlLineAmt", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTLineAmt", "@trndtlGSTLineAmt", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlGSTAmt", "@trndtlGSTAmt", szEndFileData, True)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlUOMDocid", "@docUomid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlUOMRate", decUomRate, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlIsGovTax", 1, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlIsSvcChg", 1, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", "@bchid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlSvcTaxPercent", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trndtlSvcTaxAmt", 0, szEndFileData)

                    mdSQLTransInsert(szSQL, "TTrnDtl", szFnm, szFvlData)
                    szSQL += " if (@stoitmid >0) BEGIN " & vbCrLf
                    szSQL += " SET @stoitmMvAvg=ISNULL((select stoitmMvAvg from TStoItmMvg where bchid=" & _Refbchid & " and stoitmid=@stoitmid),0) " & vbCrLf
                    szSQL += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & vbCrLf
                    szSQL += " VALUES (@StoTransid, " & -(decQty * decUomRate) & ", @stoitmMvAvg ,@stoitmid,0,0, @trnhdrid, @trndtlid," & 1 & ",@docid2,GetDate(),@ktnid,@docUserNameid,@bchid ) " & vbCrLf
                    szSQL += " END  " & vbCrLf


                    If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then
                        szSQL += " SET @trndtlQty=(" & decQty & "); " & vbCrLf
                        szFnm = ""
                        szFvlData = ""
                        szEndFileData = ""
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlid", "@trndtlid", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "stoitmid", "@stoitmid", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "StoTransid", "@StoTransid", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlIndex", n + 1, szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlQty", decQty, szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlLineAmt", drwData("trndtlLineAmt"), szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlUnitAmt", drwData("trndtlPrice"), szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlItemName", drwData("trndtlDesp1"), szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlGSTCode", "TX", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlGSTPercent", "@trndtlGSTPercent", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlOrgLineAmt", "@trndtlLineAmt", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlGSTLineAmt", "@trndtlGSTLineAmt", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlGSTAmt", "@trndtlGSTAmt", szEndFileData, True)

                        If drwData("trndtlUOM") Is DBNull.Value Then
                            mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlUnitName", "", szEndFileData)
                        Else
                            mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlUnitName", drwData("trndtlUOM"), szEndFileData)
                        End If
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlUomRate", decUomRate, szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlIsAccept", 0, szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrndtlType", enumTDOTransferType.SalesInvoice, szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", sluCst.EditValue, szEndFileData)
                        mdSQLTransInsert(szSQL, "TDOTrnDtl", szFnm, szFvlData)
                    End If

                    szSQL += " SET @TotalCost=(@Cost+@TotalCost) " & vbCrLf
                    szSQL += " SET @TotalGSTAmt=(@TotalGSTAmt+@trndtlGSTAmt) " & vbCrLf
                    szSQL += " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                    szSQL += " SET @trndtlid=@trndtlid + 1 " & vbCrLf
                Next
                szFnm = ""
                szFvlData = ""
                szEndFileData = ""
                clsDBExec.SQLGetDocName(szSQL, "@docOrderNoid", "")
                clsDBExec.SQLGetDocName(szSQL, "@docCardNumid", _szCardNum)
                clsDBExec.SQLGetDocName(szSQL, "@docBillUserid", glUsrName)
                clsDBExec.SQLGetDocName(szSQL, "@docMachineNameid", clsCommon.GetCashierMachineName(""))

                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPointPrice", "@trnhdrPointPrice", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrOrderNoDocid", "@docOrderNoid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrCreateDate", dpInvDate.Value, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrTotalAmt", _decTotalAmt, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRemarks", txtMemo.Text.Trim, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrTaxFee", "@TotalGSTAmt", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrServiceFee", "@TotalSvcAmt", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrServicePercent", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrTaxPercent", gdecTaxFee, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrGrossAmt", _decGrossAmount, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRoundAmt", mdUtil.mdVal(txtTotalAmt.Text), szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRounding", mdUtil.mdVal(txtRounding.Text), szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrHide", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPax", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrMinusAmtBeforeTax", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrMinusAmtAfterTax", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrDiscountAmtBeforeTax", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrDiscountAmtAfterTax", 0, szEndFileData)

                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrVoidDate", "null", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrCreateUserDocid", "@docUserNameid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrBillUserDocid", "@docBillUserid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrMachineNameid", "@docMachineNameid", szEndFileData, True)

                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrVoidUserDocid", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrCost", "@TotalCost", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrDateTrans", " case when DATEPART(hh, GetDate()) <@TimeShiftHour then DATEADD(dd, -1, DATEDIFF(dd, 0, GetDate())) else DATEADD(dd, 0, DATEDIFF(dd, 0, GetDate())) end ", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrType", enumTrnHdrLineType.HdrLineSales, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRefNo", txtRefNo.Text.Trim, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrCollectDate", "NULL", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrMbUniqueKey", clsUtil.GetRcpUniqueCode(), szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrid", "@trnhdrid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRcpid", "@trnhdrRcpid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRcpStr", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", "@bchid", szEndFileData, True)

                If _nViewType = ViewType.Customer Then
                    If sluCst.EditValue Is Nothing Then
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "cstid", 0, szEndFileData)
                    Else
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "cstid", sluCst.EditValue, szEndFileData)
                    End If

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrFranchiseId", 0, szEndFileData)
                ElseIf _nViewType = ViewType.Franchise Then
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "cstid", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrFranchiseId", sluCst.EditValue, szEndFileData)
                End If

                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPymRecvAmt", _decPymRecvAmt, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPymChgAmt", _decPymChgAmt, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPymNoDocid", "@docCardNumid", szEndFileData, True)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrPymType", _PymTypeid, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrRcpPrfx", "@docPrefix", szEndFileData, True)

                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrCstSchType", 0, szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrDvAddr", "", szEndFileData)
                mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrDvMemo", "", szEndFileData)

                mdSQLTransInsert(szSQL, "TTrnHdr", szFnm, szFvlData)

                If gnBchid = 9999 AndAlso _nViewType = ViewType.Franchise Then
                    szFnm = ""
                    szFvlData = ""
                    szEndFileData = ""
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrDocDate", dpInvDate.Value, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrCreatedUser", glUsrName, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrMemo", txtMemo.Text.Trim, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrAmt", mdUtil.mdVal(txtTotalAmt.Text), szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrRefNo", txtRefNo.Text, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrBchid", gnBchid, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", sluCst.EditValue, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrType", enumTDOTransferType.SalesInvoice, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrDateCreated", "GetDate()", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrRefDocNo", "@docPrefix + RIGHT('00000000' + CAST(@trnhdrRcpid AS varchar(8)), 8)", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrGSTAmt", "@TotalGSTAmt", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrRounding", mdUtil.mdVal(txtRounding.Text), szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrRoundAmt", mdUtil.mdVal(txtTotalAmt.Text), szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrGSTInclusive", gbTaxInclusive, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrGSTCostInclusive", gbTaxInclusive, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrIsAccept", 0, szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "dotrnhdrReturnType", 0, szEndFileData)
                    mdSQLTransInsert(szSQL, "TDOTrnHdr", szFnm, szFvlData)
                    mdDBUtil.mdDBUpdateChangeTable(szSQL, "TDOTrnHdr", sluCst.EditValue)
                    mdDBUtil.mdDBUpdateChangeTable(szSQL, "TDOTrnDtl", sluCst.EditValue)
                End If

                If _dtPym IsNot Nothing AndAlso _dtPym.Rows.Count > 0 Then
                    For rc As Integer = 0 To _dtPym.Rows.Count - 1
                        szFnm = ""
                        szFvlData = ""
                        szEndFileData = ""
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrid", "@trnhdrid", , True)
                        If gnBchid = 9999 Then
                            mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymid", "@trnpymid", , True)
                        End If
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymType", _dtPym.Rows(rc)("trnpymType"))
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "pymtypeid", _dtPym.Rows(rc)("trnpymType"))
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymAmt", _dtPym.Rows(rc)("trnpymAmt"))
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymNo", _dtPym.Rows(rc)("trnpymNo"))
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", "@bchid", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymCreateDate", "GETDATE()", szEndFileData, True)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymUniqueId", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymTerminalId", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymApprovalCode", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymInvNo", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymIssuerId", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymIssuerName", "", szEndFileData)

                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymTranId", "", szEndFileData)
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymRefNo", "", szEndFileData)

                        mdSQLTransInsert(szSQL, "TTrnPym", szFnm, szFvlData)
                        If gnBchid = 9999 Then
                            szSQL += " SET @trnpymid=@trnpymid + 1; " & vbCrLf
                        End If
                    Next
                Else
                    szFnm = ""
                    szFvlData = ""
                    szEndFileData = ""
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnhdrid", "@trnhdrid", , True)
                    If gnBchid = 9999 Then
                        mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymid", "@trnpymid", , True)
                    End If
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymType", _PymTypeid)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "pymtypeid", _PymTypeid)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymAmt", _decRoundAmt)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymNo", _szCardNum)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "bchid", "@bchid", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymCreateDate", "GETDATE()", szEndFileData, True)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymUniqueId", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymTerminalId", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymApprovalCode", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymInvNo", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymIssuerId", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymIssuerName", "", szEndFileData)

                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymTranId", "", szEndFileData)
                    mdDBUtil.mdDBInstString(szFnm, szFvlData, "trnpymRefNo", "", szEndFileData)

                    mdSQLTransInsert(szSQL, "TTrnPym", szFnm, szFvlData)
                End If

                szSQL += " UPDATE TCommon SET comInt32=@trnhdrid WHERE comid=" & 188 & vbCrLf
                szSQL += " UPDATE TCommon SET comInt32=@trndtlid-1 WHERE comid=" & 189 & vbCrLf

                szSQL += " COMMIT TRANSACTION " & vbCrLf
                szSQL += " Select @trnhdrid " & vbCrLf

                objRet = mdSQLTransEndRet(szSQL)

                If TypeOf objRet Is Integer Then
                    If objRet > 0 Then
                        _trnhdrid = objRet

                    Else
                        MsgBox(objRet, MsgBoxStyle.Exclamation)
                        GoTo Exit_Save
                    End If
                Else
                    MsgBox(objRet, MsgBoxStyle.Exclamation)
                    GoTo Exit_Save
                End If
            Catch ex As Exception
                Call mdUtil.mdWait(False)
                Dim trace As StackTrace = New StackTrace(ex, True)
                Throw New Exception("Save Sales Invoice - mdSQLFillData - Line: " & trace.GetFrame(0).GetFileLineNumber.ToString & " - " & ex.Message, ex)
            End Try
            Save = True
Exit_Save:
            Call mdUtil.mdWait(False)
        End If
    End Function


End Class
