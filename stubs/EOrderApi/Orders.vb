' E-order stand-in: the orders customers place (AddOrder, as their phone sends them), as the shop's
' POS lists, loads and settles them, and the table QR codes a scan-and-order phone reads.
Imports Newtonsoft.Json.Linq

Module Orders

    Private Const HdrColumns As String = " h.odrtrnhdrid AS lf, h.odrtrnhdrRcpStr AS oa, h.odrtrnhdrSchdType AS mw, h.odrtrnhdrSchdDate AS ld, h.odrtrnhdrCreateDate AS mx, h.odrtrnhdrReadDate AS gt, h.odrtrnhdrEndDate AS lx, h.odrtrnhdrOdrHdrId AS ma, h.odrtrnhdrTableNo AS lz, h.odrtrnhdrPax AS ot, h.odrtrnhdrName AS ez, h.odrtrnhdrEmail AS ly, h.odrtrnhdrPhoneNo AS y, h.odrtrnhdrFullAddr AS en, h.odrtrnhdrMemo AS dy, h.odrtrnhdrCstid AS m, h.odrtrnhdrGrossAmt AS rq, h.odrtrnhdrSvcAmt AS oh, h.odrtrnhdrTaxAmt AS og, h.odrtrnhdrDvCharges AS rs, h.odrtrnhdrRounding AS oi, h.odrtrnhdrRoundAmt AS oj, h.odrtrnhdrPymAmt AS lh FROM TOdrTrnHdr h "
    Private Const DtlColumns As String = " d.odrtrndtlid AS lk, d.odrtrnhdrid AS lf, d.odrmnitmid AS kt, d.odrmnprcid AS ky, d.odrtrndtlIndex AS fk, d.odrtrndtlDesp1 AS ll, d.odrtrndtlDesp2 AS lm, d.odrtrndtlDesp3 AS ln, d.odrtrndtlQty AS lo, d.odrtrndtlPrice AS lp, d.odrtrndtlPropAddAmt AS lq, d.odrtrndtlPropMinusAmt AS lr, d.odrtrndtlPropMinusPercent AS ls, d.odrtrndtlLineAmt AS lt, d.mnitmid AS lu, d.stoitmid AS lv, d.odrtrndtlPriceName AS kz, d.odrtrndtlCmbGp AS ss, d.odrtrndtlLineType AS sr, d.odrtrndtlSvcPercent AS oe, d.odrtrndtlSvcAmt AS oh, d.odrtrndtlTaxCode AS ow, d.odrtrndtlTaxPercent AS od, d.odrtrndtlTaxAmt AS og, d.odrtrndtlLoaded AS ib FROM TOdrTrnDtl d JOIN TOdrTrnHdr h ON h.odrtrnhdrid=d.odrtrnhdrid "
    ''' <summary>Orders the shop still has to serve: paid (or free), neither finished, deleted nor refunded.</summary>
    Private Const OpenOrder As String = " h.odrtrnhdrEndDate IS NULL AND h.odrtrnhdrDeleteDate IS NULL AND h.odrtrnhdrRefundDate IS NULL AND (h.odrtrnhdrPymAmt=0 OR h.paymentCompleteDate IS NOT NULL) "

    Private Function Headers(ByVal szWhere As String, ByVal ParamArray aVal() As Object) As DataTable
        Dim dt As DataTable = Rows(" SELECT " & HdrColumns & " WHERE " & szWhere, aVal)
        Stamps(dt, False, "mx", "gt", "lx")
        Stamps(dt, True, "ld")
        Return dt
    End Function

    ''' <summary>The orders and their lines, as ListOfTrnHdr and ListOfTrnDtl.</summary>
    Private Function OrderSet(ByVal szWhere As String, ByVal szDtlWhere As String, ByVal szOrderBy As String, ByVal ParamArray aVal() As Object) As JObject
        Return New JObject From {{"ListOfTrnHdr", Arr(Headers(szWhere & szOrderBy, aVal))},
                                 {"ListOfTrnDtl", Arr(Rows(" SELECT " & DtlColumns & " WHERE " & szWhere & szDtlWhere & " ORDER BY d.odrtrnhdrid, d.odrtrndtlIndex ", aVal))}}
    End Function

    ''' <summary>
    ''' The order lf (whatever its state), or with lf 0 the open orders of schedule type mw (0 all),
    ''' by schedule (gm 0), create (1) or read date (2).
    ''' </summary>
    Public Function GetOrderList(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lHdr As Long = CLng(r.Num("lf"))
        If lHdr > 0 Then Return OrderSet(" h.odrmchhdrid=@p0 AND h.odrtrnhdrid=@p1 ", "", "", nMcht, lHdr)
        Dim szOrderBy As String = {" ORDER BY h.odrtrnhdrSchdDate, h.odrtrnhdrid ", " ORDER BY h.odrtrnhdrCreateDate, h.odrtrnhdrid ", " ORDER BY h.odrtrnhdrReadDate, h.odrtrnhdrid "}(Math.Min(Math.Max(CInt(r.Num("gm")), 0), 2))
        Return OrderSet(" h.odrmchhdrid=@p0 AND (@p1=0 OR h.odrtrnhdrSchdType=@p1) AND " & OpenOrder, "", szOrderBy, nMcht, CInt(r.Num("mw")))
    End Function

    ''' <summary>The open orders with lines the POS has not loaded yet, with those lines only.</summary>
    Public Function GetAutoSendOrderList(ByVal r As Req) As JToken
        Return OrderSet(" h.odrmchhdrid=@p0 AND " & OpenOrder & " AND EXISTS(SELECT * FROM TOdrTrnDtl x WHERE x.odrtrnhdrid=h.odrtrnhdrid AND x.odrtrndtlLoaded=0) ",
                        " AND d.odrtrndtlLoaded=0 ", " ORDER BY h.odrtrnhdrid ", Merchant.Id(r))
    End Function

    ''' <summary>ht: an open order waits that the POS has not taken into an order of its own.</summary>
    Public Function HasNewOrder(ByVal r As Req) As JToken
        Dim o As Object = Value(" SELECT COUNT(*) FROM TOdrTrnHdr h WHERE h.odrmchhdrid=@p0 AND h.odrtrnhdrOdrHdrId=0 AND " & OpenOrder, Merchant.Id(r))
        Return New JObject From {{"ht", CInt(o) > 0}}
    End Function

    ''' <summary>The orders the shop has not been told of yet; they count as told once listed.</summary>
    Public Function GetUnNotifyList(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim dt As DataTable = Headers(" h.odrmchhdrid=@p0 AND h.odrtrnhdrNotifyDate IS NULL AND " & OpenOrder & " ORDER BY h.odrtrnhdrid ", nMcht)
        For Each dr As DataRow In dt.Rows
            Exec(" UPDATE TOdrTrnHdr SET odrtrnhdrNotifyDate=@p1 WHERE odrtrnhdrid=@p0 ", dr("lf"), DateTime.UtcNow)
        Next
        Return Arr(dt)
    End Function

    ''' <summary>Marks the lines iy (a comma list) loaded into the POS, or not (ib).</summary>
    Public Function SetDtlLoaded(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        For Each nDtl As Integer In r.Ids("iy")
            Exec(" UPDATE TOdrTrnDtl SET odrtrndtlLoaded=@p2 WHERE odrtrndtlid=@p0 AND odrtrnhdrid IN (SELECT odrtrnhdrid FROM TOdrTrnHdr WHERE odrmchhdrid=@p1) ", nDtl, nMcht, r.Flag("ib"))
        Next
        Return Saved()
    End Function

    ''' <summary>
    ''' The POS order (iy, 0 when it let go of them) and table (lz, kept when empty) that hold the
    ''' orders ma (a comma list).
    ''' </summary>
    Public Function SetHdrRefId(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        For Each nHdr As Integer In r.Ids("ma")
            Exec(" UPDATE TOdrTrnHdr SET odrtrnhdrOdrHdrId=@p2, odrtrnhdrTableNo=CASE WHEN @p3=N'' THEN odrtrnhdrTableNo ELSE @p3 END WHERE odrtrnhdrid=@p0 AND odrmchhdrid=@p1 ",
                 nHdr, nMcht, CInt(r.Num("iy")), r.Str("lz"))
        Next
        Return Saved()
    End Function

    ''' <summary>
    ''' Sets the read (gm 1), end (2, the POS settled it), delete (3, by user x) or refund (4) date of
    ''' the orders ma; answers an empty list when none of them is the merchant's.
    ''' </summary>
    Public Function SetTrnHdrDate(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim nType As Integer = CInt(r.Num("gm"))
        If nType < 1 OrElse nType > 4 Then Throw New ApiError("Invalid Date Type")
        Dim szCol As String = {"odrtrnhdrReadDate", "odrtrnhdrEndDate", "odrtrnhdrDeleteDate", "odrtrnhdrRefundDate"}(nType - 1)
        Dim nDone As Integer = 0
        For Each nHdr As Integer In r.Ids("ma")
            If Value(" SELECT odrtrnhdrid FROM TOdrTrnHdr WHERE odrtrnhdrid=@p0 AND odrmchhdrid=@p1 ", nHdr, nMcht) Is Nothing Then Continue For
            Exec(" UPDATE TOdrTrnHdr SET " & szCol & "=@p1, odrtrnhdrDeleteUser=CASE WHEN @p2=3 THEN @p3 ELSE odrtrnhdrDeleteUser END WHERE odrtrnhdrid=@p0 ", nHdr, DateTime.UtcNow, nType, r.Str("x"))
            nDone += 1
        Next
        If nDone = 0 Then Return New JArray
        Return Saved()
    End Function

#Region "Table QR codes"

    Public Function GetTableQRCodeList(ByVal r As Req) As JToken
        Return Arr(Rows(" SELECT odrtblid, odrtblTblNo, odrtblURL, odrtblCreateDate, odrtblEndDate FROM TOdrTbl WHERE odrmchhdrid=@p0 ORDER BY odrtblTblNo, odrtblid ", Merchant.Id(r)))
    End Function

    ''' <summary>co: the link of the table's QR code in use; none when it has none.</summary>
    Public Function GetTableQRCode(ByVal r As Req) As JToken
        Dim o As Object = Value(" SELECT odrtblURL FROM TOdrTbl WHERE odrmchhdrid=@p0 AND odrtblTblNo=@p1 AND odrtblEndDate IS NULL ", Merchant.Id(r), r.Str("lz"))
        Return If(o Is Nothing, New JObject, New JObject From {{"co", CStr(o)}})
    End Function

    ''' <summary>A new QR code for the table (ending the one in use): the link a scan opens, with its token.</summary>
    Public Function GenTableQRCode(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        If r.Str("lz") = "" Then Throw New ApiError("Table No Empty")
        Dim szToken As String = Guid.NewGuid.ToString("N").Substring(0, 16)
        Dim szURL As String = "http://" & r.Host & "/t/" & szToken
        Exec(" UPDATE TOdrTbl SET odrtblEndDate=@p2 WHERE odrmchhdrid=@p0 AND odrtblTblNo=@p1 AND odrtblEndDate IS NULL; INSERT INTO TOdrTbl(odrmchhdrid,odrtblTblNo,odrtblToken,odrtblURL,odrtblCreateDate) VALUES(@p0,@p1,@p3,@p4,@p2) ",
             nMcht, r.Str("lz"), DateTime.UtcNow, szToken, szURL)
        Return New JObject From {{"co", szURL}}
    End Function

    ''' <summary>Puts the QR code iy back in use for its table lz, ending the table's other one.</summary>
    Public Function SetActiveTableQRCode(ByVal r As Req) As JToken
        Exec(" UPDATE TOdrTbl SET odrtblEndDate=@p3 WHERE odrmchhdrid=@p0 AND odrtblTblNo=@p2 AND odrtblid<>@p1 AND odrtblEndDate IS NULL; UPDATE TOdrTbl SET odrtblEndDate=NULL WHERE odrmchhdrid=@p0 AND odrtblid=@p1 ",
             Merchant.Id(r), CInt(r.Num("iy")), r.Str("lz"), DateTime.UtcNow)
        Return Saved()
    End Function

    Public Function DelTableQRCode(ByVal r As Req) As JToken
        Exec(" DELETE TOdrTbl WHERE odrmchhdrid=@p0 AND odrtblid=@p1 ", Merchant.Id(r), CInt(r.Num("iy")))
        Return New JObject From {{"ht", "Record Deleted"}}
    End Function

#End Region

    ''' <summary>
    ''' An order as a customer's phone sends it: the merchant (kp), the table QR link or token it
    ''' scanned (co) or a table (lz), the schedule type (mw: 1 dine in, 2 take away, 3 delivery, 4
    ''' scan and order, the default with co) and date (ld, a time stamp; 0 none), pax (ot), name (ez),
    ''' e-mail (ly), phone (y), address (en), memo (dy), the amount paid (lh) and the lines
    ''' (ListOfTrnDtl: item kt, price ky (else the default price), qty lo, the property names chosen
    ''' (ListOfProp) and a remark (lm)). Prices, service charge, tax and totals are the menu's.
    ''' Answers the order's id (lf), number (oa) and amount (oj).
    ''' </summary>
    Public Function AddOrder(ByVal r As Req) As JToken
        Dim dtMcht As DataTable = Rows(" SELECT odrmchhdrid FROM TOdrMchHdr WHERE odrmchhdrCode=@p0 AND odrmchhdrActive=1 ", r.Str("kp"))
        If dtMcht.Rows.Count = 0 Then Throw New ApiError("Merchant Not Found")
        Dim nMcht As Integer = dtMcht.Rows(0)(0)
        Dim cfg As JObject = Merchant.Config(nMcht)
        Dim szTable As String = r.Str("lz")
        Dim nType As Integer = CInt(r.Num("mw"))
        If r.Str("co") <> "" Then
            Dim o As Object = Value(" SELECT odrtblTblNo FROM TOdrTbl WHERE odrmchhdrid=@p0 AND (odrtblURL=@p1 OR odrtblToken=@p1) AND odrtblEndDate IS NULL ", nMcht, r.Str("co"))
            If o Is Nothing Then Throw New ApiError("Table QR Code Not Valid")
            szTable = CStr(o)
            If nType = 0 Then nType = 4
        End If
        If nType < 1 OrElse nType > 4 Then Throw New ApiError("Invalid Schedule Type")

        ' The lines, priced from the menu.
        Dim lstLine As New List(Of Object())
        Dim decGross, decSvc, decTax As Decimal
        For Each jl As JToken In r.List("ListOfTrnDtl")
            Dim dtItm As DataTable = Rows(" SELECT odrmnitmid, mnitmid, stoitmid, odrmnitmName, odrmnitmSvcChg, odrmnitmTaxCode, odrmnitmTaxPercent FROM TOdrMnItm WHERE odrmchhdrid=@p0 AND odrmnitmid=@p1 AND odrmnitmActive=1 AND odrmnitmSoldOut=0 ", nMcht, CLng(If(jl("kt"), 0)))
            If dtItm.Rows.Count = 0 Then Throw New ApiError("Item Not Available : " & CStr(jl("kt")))
            Dim drItm As DataRow = dtItm.Rows(0)
            Dim dtPrc As DataTable = Rows(" SELECT TOP 1 odrmnprcid, odrmnprcName, odrmnprcPrice, mnPriceName FROM TOdrMnPrc WHERE odrmnitmid=@p0 ORDER BY CASE WHEN odrmnprcid=@p1 THEN 0 WHEN odrmnprcDefault=1 THEN 1 ELSE 2 END, odrmnprcid ", drItm("odrmnitmid"), CInt(If(jl("ky"), 0)))
            If dtPrc.Rows.Count = 0 Then Throw New ApiError("Item Has No Price : " & drItm("odrmnitmName"))
            Dim drPrc As DataRow = dtPrc.Rows(0)
            Dim decQty As Decimal = CDec(If(jl("lo"), 1))
            ' The properties chosen: their price, and the POS's property code of their local names.
            Dim szProp As String = ""
            Dim decPropAdd As Decimal = 0
            For Each jp As JToken In If(jl("ListOfProp"), New JArray)
                Dim dtProp As DataTable = Rows(" SELECT mnpropName, odrmnpropPrice FROM TOdrMnProp WHERE odrmnitmid=@p0 AND odrmnpropName=@p1 ", drItm("odrmnitmid"), CStr(jp))
                Dim szName As String = If(dtProp.Rows.Count = 0 OrElse CStr(dtProp.Rows(0)(0)) = "", CStr(jp), CStr(dtProp.Rows(0)(0)))
                Dim decPrice As Decimal = If(dtProp.Rows.Count = 0, 0D, CDec(dtProp.Rows(0)(1)))
                szProp &= If(szProp = "", "", "^~") & szName & If(decPrice = 0, "", "^`" & decPrice.ToString("#,##0.00"))
                decPropAdd += decPrice
            Next
            If CStr(If(jl("lm"), "")) <> "" Then szProp &= If(szProp = "", "", "^~") & CStr(jl("lm"))
            Dim decLine As Decimal = Math.Round(decQty * (CDec(drPrc("odrmnprcPrice")) + decPropAdd), 2)
            Dim dblSvcPct As Double = If(CBool(drItm("odrmnitmSvcChg")), CDbl(cfg("oe")), 0)
            Dim decSvcAmt As Decimal = Math.Round(decLine * CDec(dblSvcPct) / 100, 2)
            Dim decTaxAmt As Decimal = Math.Round((decLine + decSvcAmt) * CDec(drItm("odrmnitmTaxPercent")) / 100, 2)
            decGross += decLine : decSvc += decSvcAmt : decTax += decTaxAmt
            lstLine.Add({drItm("odrmnitmid"), drPrc("odrmnprcid"), lstLine.Count + 1, drItm("odrmnitmName"), szProp, drPrc("odrmnprcName"), drPrc("mnPriceName"),
                         decQty, CDec(drPrc("odrmnprcPrice")), decPropAdd, decLine, drItm("mnitmid"), drItm("stoitmid"), CInt(If(jl("ss"), 0)), CInt(If(jl("sr"), 0)),
                         dblSvcPct, decSvcAmt, drItm("odrmnitmTaxCode"), drItm("odrmnitmTaxPercent"), decTaxAmt})
        Next
        If lstLine.Count = 0 Then Throw New ApiError("No Item")

        Dim decDelivery As Decimal = If(nType = 3, CDec(cfg("rs")), 0D)
        Dim decTotal As Decimal = decGross + decSvc + decTax + decDelivery
        Dim decPaid As Decimal = r.Num("lh")
        Dim lSchd As Long = CLng(r.Num("ld"))
        ' Without a schedule time (ld) the order is due when it is made, as the POS reads it; the back office's listings go by this date.
        Dim dtNow As DateTime = DateTime.UtcNow
        Dim lHdr As Long = CLng(Value(" INSERT INTO TOdrTrnHdr(odrmchhdrid,odrtrnhdrSchdType,odrtrnhdrSchdDate,odrtrnhdrCreateDate,odrtrnhdrTableNo,odrtrnhdrPax,odrtrnhdrName,odrtrnhdrEmail,odrtrnhdrPhoneNo,odrtrnhdrFullAddr,odrtrnhdrMemo,odrtrnhdrGrossAmt,odrtrnhdrSvcAmt,odrtrnhdrTaxAmt,odrtrnhdrDvCharges,odrtrnhdrTotalAmt,odrtrnhdrRoundAmt,odrtrnhdrPymAmt,paymentCompleteDate) " &
                                      " VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p15,@p16,@p17); SELECT SCOPE_IDENTITY() ",
                                      nMcht, nType, If(lSchd = 0, dtNow, FromStamp(lSchd, True)), dtNow, szTable, CInt(r.Num("ot")), r.Str("ez"), r.Str("ly"), r.Str("y"), r.Str("en"), r.Str("dy"),
                                      decGross, decSvc, decTax, decDelivery, decTotal, decPaid, If(decPaid > 0 AndAlso decPaid >= decTotal, CObj(DateTime.UtcNow), Nothing)))
        Dim szNo As String = lHdr.ToString("00000")
        Exec(" UPDATE TOdrTrnHdr SET odrtrnhdrRcpStr=@p1 WHERE odrtrnhdrid=@p0 ", lHdr, szNo)
        For Each aLine As Object() In lstLine
            Exec(" INSERT INTO TOdrTrnDtl(odrtrnhdrid,odrmnitmid,odrmnprcid,odrtrndtlIndex,odrtrndtlDesp1,odrtrndtlDesp2,odrtrndtlDesp3,odrtrndtlPriceName,odrtrndtlQty,odrtrndtlPrice,odrtrndtlPropAddAmt,odrtrndtlLineAmt,mnitmid,stoitmid,odrtrndtlCmbGp,odrtrndtlLineType,odrtrndtlSvcPercent,odrtrndtlSvcAmt,odrtrndtlTaxCode,odrtrndtlTaxPercent,odrtrndtlTaxAmt) " &
                 " VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20) ", {CObj(lHdr)}.Concat(aLine).ToArray)
        Next
        Return New JObject From {{"lf", lHdr}, {"oa", szNo}, {"oj", decTotal}}
    End Function

End Module
