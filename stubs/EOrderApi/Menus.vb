' E-order stand-in: the merchant's online menu as the back office uploads it (items, prices,
' properties, combos, pictures) and its time sessions and schedules.
Imports Newtonsoft.Json.Linq

Module Menus

    Private Const ItemColumns As String = " i.odrmnitmid, i.mnitmid, i.stoitmid, i.odrmnitmName, i.odrmnitmDesp, i.odrmnitmCatName, i.odrmnitmActive, i.odrmnitmSoldOut, i.odrmnitmHide, i.odrmnitmSellFast, i.odrmnitmSvcChg, i.odrmnitmTaxCode, i.odrmnitmTaxPercent, i.odrmnitmTNFileUrl, i.odrmnitmFSFileUrl, i.odrfileid AS fileid "

    ''' <summary>The merchant's item by its e-order id (kt), else by its menu item (lu) or stock item (lv); 0 if none.</summary>
    Public Function FindItem(ByVal nMcht As Integer, ByVal lItem As Long, ByVal nMnItm As Integer, ByVal nStoItm As Integer) As Long
        Dim o As Object = Value(" SELECT TOP 1 odrmnitmid FROM TOdrMnItm WHERE odrmchhdrid=@p0 AND ((@p1>0 AND odrmnitmid=@p1) OR (@p1=0 AND @p2>0 AND mnitmid=@p2) OR (@p1=0 AND @p2=0 AND @p3>0 AND stoitmid=@p3)) ",
                                nMcht, lItem, nMnItm, nStoItm)
        Return If(o Is Nothing, 0L, CLng(o))
    End Function

    ''' <summary>
    ''' gm 2: one row an item (the picture list); otherwise a row for each of the item's prices, with
    ''' the sessions, the items' sessions and the properties, as the menu export reads them.
    ''' </summary>
    Public Function GetItemList(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim dtItem As DataTable
        If r.Num("gm") = 2 Then
            dtItem = Rows(" SELECT " & ItemColumns & " FROM TOdrMnItm i WHERE i.odrmchhdrid=@p0 ORDER BY i.odrmnitmIndex, i.odrmnitmid ", nMcht)
        Else
            dtItem = Rows(" SELECT " & ItemColumns & ", p.mnPriceName, p.odrmnprcName, p.odrmnprcPrice FROM TOdrMnItm i LEFT JOIN TOdrMnPrc p ON p.odrmnitmid=i.odrmnitmid WHERE i.odrmchhdrid=@p0 ORDER BY i.odrmnitmIndex, i.odrmnitmid, p.odrmnprcid ", nMcht)
        End If
        Return New JObject From {
            {"ListOfItem", Arr(dtItem)},
            {"ListOfSession", Arr(Rows(" SELECT odrtmssnid, odrtmssnName FROM TOdrTmSsn WHERE odrmchhdrid=@p0 ORDER BY odrtmssnid ", nMcht))},
            {"ListOfMapSsn", Arr(Rows(" SELECT m.odrmnitmid, m.odrtmssnid FROM TOdrMnItmMapTmSsn m JOIN TOdrMnItm i ON i.odrmnitmid=m.odrmnitmid WHERE i.odrmchhdrid=@p0 ", nMcht))},
            {"ListOfProp", Arr(Rows(" SELECT i.mnitmid, p.mnpropName, p.odrmnpropName, p.odrmnpropPrice FROM TOdrMnProp p JOIN TOdrMnItm i ON i.odrmnitmid=p.odrmnitmid WHERE i.odrmchhdrid=@p0 ORDER BY i.mnitmid, p.odrmnpropIndex ", nMcht))}}
    End Function

    ''' <summary>One item with its prices, properties and every session (InUsed: the item is sold in it).</summary>
    Public Function GetItemInfo(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lItem As Long = FindItem(nMcht, CLng(r.Num("kt")), CInt(r.Num("lu")), CInt(r.Num("lv")))
        Return New JObject From {
            {"ListOfItem", Arr(Rows(" SELECT odrmnitmid AS kt, odrmnitmName AS ku, odrmnitmDesp AS kv, odrmnitmCatName AS mr, odrmnitmActive AS lc, odrmnitmSellFast AS sd, odrmnitmSoldOut AS oc, odrmnitmHide AS sq, mnitmid AS lu, stoitmid AS lv FROM TOdrMnItm WHERE odrmnitmid=@p0 ", lItem))},
            {"ListOfPrice", Arr(Rows(" SELECT odrmnprcid AS ky, odrmnprcName AS kz, odrmnprcPrice AS lp, mnPriceName, odrmnprcType AS ou, odrmnprcDefault AS PrcDefault FROM TOdrMnPrc WHERE odrmnitmid=@p0 ORDER BY odrmnprcid ", lItem))},
            {"ListOfProp", Arr(Rows(" SELECT odrmnpropid AS oo, odrmnitmid AS kt, odrmnpropName AS ez, odrmnpropPrice AS lp, mnpropName AS tl, odrmnpropType AS gm FROM TOdrMnProp WHERE odrmnitmid=@p0 ORDER BY odrmnpropIndex ", lItem))},
            {"ListOfSession", Arr(Rows(" SELECT s.odrtmssnid AS la, s.odrtmssnName AS lb, CAST(CASE WHEN EXISTS(SELECT * FROM TOdrMnItmMapTmSsn m WHERE m.odrtmssnid=s.odrtmssnid AND m.odrmnitmid=@p1) THEN 1 ELSE 0 END AS bit) AS InUsed FROM TOdrTmSsn s WHERE s.odrmchhdrid=@p0 ORDER BY s.odrtmssnid ", nMcht, lItem))}}
    End Function

    ''' <summary>
    ''' Adds or replaces an item: its fields, prices (ListOfItemPrice), sessions (ListOfTmSsn, by
    ''' name) and, when sent, properties (ListOfProp). The menu import sends kt 0 and finds the item
    ''' by its menu item id (lu).
    ''' </summary>
    Public Function AddEditItem(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lItem As Long = FindItem(nMcht, CLng(r.Num("kt")), CInt(r.Num("lu")), CInt(r.Num("lv")))
        If lItem = 0 Then
            lItem = CLng(Value(" INSERT INTO TOdrMnItm(odrmchhdrid,mnitmid,stoitmid,odrmnitmIndex) VALUES(@p0,@p1,@p2,(SELECT ISNULL(MAX(odrmnitmIndex),0)+1 FROM TOdrMnItm WHERE odrmchhdrid=@p0)); SELECT SCOPE_IDENTITY() ",
                               nMcht, CInt(r.Num("lu")), CInt(r.Num("lv"))))
        End If
        Exec(" UPDATE TOdrMnItm SET odrmnitmName=@p1, odrmnitmDesp=@p2, odrmnitmCatName=@p3, odrmnitmActive=@p4, odrmnitmSoldOut=@p5, odrmnitmHide=@p6, odrmnitmSellFast=@p7, odrmnitmSvcChg=@p8, odrmnitmTaxCode=@p9, odrmnitmTaxPercent=@p10 WHERE odrmnitmid=@p0 ",
             lItem, r.Str("ku"), r.Str("kv"), r.Str("mr"), r.Flag("lc"), r.Flag("oc"), r.Flag("sq"), r.Flag("sd"), r.Flag("of"), r.Str("ow"), CDbl(r.Num("od")))
        If r.Str("kw") <> "" Then Exec(" UPDATE TOdrMnItm SET odrmnitmTNFileUrl=@p1, odrmnitmFSFileUrl=@p2 WHERE odrmnitmid=@p0 ", lItem, r.Str("kw"), If(r.Str("kx") = "", r.Str("kw"), r.Str("kx")))
        If r.Str("mr") <> "" Then
            Exec(" IF NOT EXISTS(SELECT * FROM TOdrMnCat WHERE odrmchhdrid=@p0 AND odrmncatName=@p1) INSERT INTO TOdrMnCat(odrmchhdrid,odrmncatName,odrmncatIndex,odrmncatActive) VALUES(@p0,@p1,(SELECT ISNULL(MAX(odrmncatIndex),0)+1 FROM TOdrMnCat WHERE odrmchhdrid=@p0),1) ",
                 nMcht, r.Str("mr"))
        End If

        Exec(" DELETE TOdrMnPrc WHERE odrmnitmid=@p0 ", lItem)
        Dim jaPrice As JArray = r.List("ListOfItemPrice")
        ' The first price is the default when none is marked.
        Dim bAnyDefault As Boolean = jaPrice.Any(Function(p) CBool(If(p("PriceDefault"), False)))
        For i As Integer = 0 To jaPrice.Count - 1
            Dim p As JToken = jaPrice(i)
            Exec(" INSERT INTO TOdrMnPrc(odrmnitmid,odrmnprcName,odrmnprcPrice,odrmnprcDefault,odrmnprcType,mnPriceName,odrmnprcDespKtn,odrmnprcDespRcp) VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7) ",
                 lItem, CStr(p("Name")), CDec(If(p("Price"), 0)), If(bAnyDefault, CBool(If(p("PriceDefault"), False)), i = 0), CInt(If(p("Type"), 0)),
                 CStr(If(p("PriceName"), "")), CStr(If(p("PriceDespKtn"), "")), CStr(If(p("PriceDespRcp"), "")))
        Next

        Exec(" DELETE TOdrMnItmMapTmSsn WHERE odrmnitmid=@p0 ", lItem)
        For Each s As JToken In r.List("ListOfTmSsn")
            If CStr(If(s("Value"), "")).Trim <> "1" Then Continue For
            Exec(" INSERT INTO TOdrMnItmMapTmSsn(odrmnitmid,odrtmssnid) SELECT @p0, odrtmssnid FROM TOdrTmSsn WHERE odrmchhdrid=@p1 AND odrtmssnName=@p2 ", lItem, nMcht, CStr(s("Session")))
        Next

        If r.Body("ListOfProp") IsNot Nothing Then SaveProps(lItem, r.List("ListOfProp"))
        Return New JObject From {{"kt", lItem}, {"ht", "Record Saved"}}
    End Function

    ''' <summary>Replaces the item's properties: web name, once/multiple, price, local name (RefName).</summary>
    Private Sub SaveProps(ByVal lItem As Long, ByVal jaProp As JArray)
        Exec(" DELETE TOdrMnProp WHERE odrmnitmid=@p0 ", lItem)
        For Each p As JToken In jaProp
            Exec(" INSERT INTO TOdrMnProp(odrmnitmid,odrmnpropIndex,odrmnpropName,odrmnpropType,odrmnpropPrice,mnpropName) VALUES(@p0,@p1,@p2,@p3,@p4,@p5) ",
                 lItem, CInt(If(p("Index"), 0)), CStr(p("Name")), CInt(If(p("Type"), 0)), CDec(If(p("Price"), 0)), CStr(If(p("RefName"), "")))
        Next
    End Sub

    Private Sub RemoveItems(ByVal szWhere As String, ByVal ParamArray aVal() As Object)
        Dim szItems As String = " (SELECT odrmnitmid FROM TOdrMnItm WHERE " & szWhere & ") "
        Exec(" DELETE TOdrMnPrc WHERE odrmnitmid IN " & szItems & "; DELETE TOdrMnProp WHERE odrmnitmid IN " & szItems &
             "; DELETE TOdrMnItmMapTmSsn WHERE odrmnitmid IN " & szItems & "; DELETE TOdrMnItm WHERE " & szWhere, aVal)
    End Sub

    Public Function DeleteItem(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lItem As Long = FindItem(nMcht, CLng(r.Num("kt")), 0, 0)
        If lItem = 0 Then Throw New ApiError("Item Not Found")
        RemoveItems(" odrmnitmid=@p0 ", lItem)
        Return New JObject From {{"ht", "Record Deleted"}}
    End Function

    ''' <summary>After a menu import: drops the merchant's menu items whose menu item id is not in ListOfItemID.</summary>
    Public Function DeleteExcessItem(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim szIds As String = String.Join(",", r.List("ListOfItemID").Select(Function(t) CInt(t)).Concat({0}))
        RemoveItems(" odrmchhdrid=@p0 AND mnitmid>0 AND mnitmid NOT IN (" & szIds & ") ", nMcht)
        Return Saved()
    End Function

    Public Function AddMenuProp(ByVal r As Req) As JToken
        Dim lItem As Long = FindItem(Merchant.Id(r), 0, CInt(r.Num("lu")), 0)
        If lItem = 0 Then Return New JObject From {{"ht", "Item Not Found"}}
        SaveProps(lItem, r.List("ListOfProp"))
        Return Saved()
    End Function

    ''' <summary>
    ''' Keeps the combo rows (parent sj, child sk, group, limits, names) of ListOfCmb: all of the
    ''' merchant's combos are replaced when bo is set, else those of the parents sent. A parent or
    ''' child not on the online menu refuses the upload: jb, with those ids under kt.
    ''' </summary>
    Public Function AddMenuCmb(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim jaCmb As JArray = r.List("ListOfCmb")
        Dim lstOnMenu As List(Of Integer) = Rows(" SELECT mnitmid FROM TOdrMnItm WHERE odrmchhdrid=@p0 ", nMcht).Rows.Cast(Of DataRow).Select(Function(dr) CInt(dr(0))).ToList
        Dim lstMissing = jaCmb.SelectMany(Function(c) {CInt(c("sj")), CInt(c("sk"))}).Where(Function(n) Not lstOnMenu.Contains(n)).Distinct.ToList
        If lstMissing.Count > 0 Then
            Return New JObject From {{"jb", "Combo Item Not Found"}, {"kt", New JArray(lstMissing.Select(Function(n) New JObject From {{"lu", n}}))}}
        End If
        If r.Flag("bo") Then
            Exec(" DELETE TOdrMnCmb WHERE odrmchhdrid=@p0 ", nMcht)
        Else
            For Each nParent As Integer In jaCmb.Select(Function(c) CInt(c("sj"))).Distinct
                Exec(" DELETE TOdrMnCmb WHERE odrmchhdrid=@p0 AND mncmbParentid=@p1 ", nMcht, nParent)
            Next
        End If
        For Each c As JToken In jaCmb
            Exec(" INSERT INTO TOdrMnCmb(odrmchhdrid,mncmbParentid,mncmbChildid,mncmbChildGrp,mncmbChildIndex,mncmbMinSel,mncmbMaxSel,mncmbFreeQty,mncmbMaxPerItem,mncmbName,mncmbDesp,mncmbTN,mncmbFS) VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12) ",
                 nMcht, CInt(c("sj")), CInt(c("sk")), CInt(If(c("sl"), 0)), CInt(If(c("sm"), 0)), CInt(If(c("sn"), 0)), CInt(If(c("so"), 0)), CInt(If(c("su"), 0)), CInt(If(c("tm"), 0)),
                 CStr(If(c("st"), "")), CStr(If(c("sx"), "")), CStr(If(c("sv"), "")), CStr(If(c("sw"), "")))
        Next
        Return Saved()
    End Function

    ''' <summary>Drops the combos of the parent lu, or all of the merchant's when lu is 0.</summary>
    Public Function DelMenuCmb(ByVal r As Req) As JToken
        Exec(" DELETE TOdrMnCmb WHERE odrmchhdrid=@p0 AND (@p1=0 OR mncmbParentid=@p1) ", Merchant.Id(r), CInt(r.Num("lu")))
        Return Saved()
    End Function

    Public Function GetItemPrcList(ByVal r As Req) As JToken
        Return Arr(Rows(" SELECT i.mnitmid, i.odrmnitmName AS mnitmName, i.odrmnitmid, p.odrmnprcid, p.odrmnprcName, p.odrmnprcPrice, p.mnPriceName FROM TOdrMnItm i JOIN TOdrMnPrc p ON p.odrmnitmid=i.odrmnitmid WHERE i.odrmchhdrid=@p0 ORDER BY i.odrmnitmIndex, p.odrmnprcid ", Merchant.Id(r)))
    End Function

    ''' <summary>
    ''' The item's picture (multipart): a thumbnail (kw) and full-size (kx) file uploaded from a
    ''' folder, or one of the merchant's pictures already kept (ih). Answers the item's row.
    ''' </summary>
    Public Function UpdateImage(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lItem As Long = FindItem(nMcht, CLng(r.Num("odrmnitmid")), 0, 0)
        If lItem = 0 Then Throw New ApiError("Item Not Found")
        If Not r.Files.ContainsKey("kw") Then Return ItemImage(nMcht, lItem, CInt(r.Num("ih")))
        Dim fTN = Files.Store(nMcht, r.Files("kw").Key, r.Files("kw").Value)
        Dim fFS = If(r.Files.ContainsKey("kx"), Files.Store(nMcht, r.Files("kx").Key, r.Files("kx").Value), fTN)
        Exec(" UPDATE TOdrMnItm SET odrfileid=@p1, odrmnitmTNFileUrl=@p2, odrmnitmFSFileUrl=@p3 WHERE odrmnitmid=@p0 ", lItem, fTN.Key, fTN.Value, fFS.Value)
        Return ItemImage(nMcht, lItem, 0)
    End Function

    Public Function UpdateItemInfo(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        Dim lItem As Long = FindItem(nMcht, CLng(r.Num("kt")), 0, 0)
        If lItem = 0 Then Throw New ApiError("Item Not Found")
        Return ItemImage(nMcht, lItem, CInt(r.Num("ih")))
    End Function

    ''' <summary>Gives the item the kept picture nFile (when not 0); answers the item's row.</summary>
    Private Function ItemImage(ByVal nMcht As Integer, ByVal lItem As Long, ByVal nFile As Integer) As JArray
        If nFile <> 0 Then
            Dim szName As Object = Value(" SELECT odrfileName FROM TOdrFile WHERE odrfileid=@p0 AND odrmchhdrid=@p1 ", nFile, nMcht)
            If szName Is Nothing Then Throw New ApiError("Image Not Found")
            Exec(" UPDATE TOdrMnItm SET odrfileid=@p1, odrmnitmTNFileUrl=@p2, odrmnitmFSFileUrl=@p2 WHERE odrmnitmid=@p0 ", lItem, nFile, szName)
        End If
        Return Arr(Rows(" SELECT odrmnitmid, odrfileid AS fileid, odrmnitmTNFileUrl, odrmnitmFSFileUrl FROM TOdrMnItm WHERE odrmnitmid=@p0 ", lItem))
    End Function

#Region "Time sessions"

    ''' <summary>The merchant's sessions, or the one of id la or of name lb; times on 1 Jan 2000.</summary>
    Public Function GetTimeSessionList(ByVal r As Req) As JToken
        Return Arr(Rows(" SELECT odrtmssnid AS la, odrtmssnName AS lb, odrtmssnTimeFrom AS cr, odrtmssnTimeTo AS cs, odrtmssnActive AS lc, odrtmssnCanDineIn AS mo, odrtmssnCanTakeAway AS mp, odrtmssnCanDelivery AS mq, odrtmssnCanSitOrder AS ok FROM TOdrTmSsn WHERE odrmchhdrid=@p0 AND (@p1=0 OR odrtmssnid=@p1) AND (@p2=N'' OR odrtmssnName=@p2) ORDER BY odrtmssnid ",
                        Merchant.Id(r), CLng(r.Num("la")), r.Str("lb")))
    End Function

    ''' <summary>Adds (la 0) or edits a session; answers it as GetTimeSessionList does.</summary>
    Public Function AddEditTimeSession(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        If r.Str("lb") = "" Then Throw New ApiError("Name Cannot Empty")
        Dim lId As Long = CLng(r.Num("la"))
        If lId = 0 Then
            lId = CLng(Value(" INSERT INTO TOdrTmSsn(odrmchhdrid,odrtmssnName) VALUES(@p0,@p1); SELECT SCOPE_IDENTITY() ", nMcht, r.Str("lb")))
        End If
        Exec(" UPDATE TOdrTmSsn SET odrtmssnName=@p2, odrtmssnTimeFrom=@p3, odrtmssnTimeTo=@p4, odrtmssnActive=@p5, odrtmssnCanDineIn=@p6, odrtmssnCanTakeAway=@p7, odrtmssnCanDelivery=@p8, odrtmssnCanSitOrder=@p9 WHERE odrtmssnid=@p0 AND odrmchhdrid=@p1 ",
             lId, nMcht, r.Str("lb"), FromStamp(CLng(r.Num("cr")), False), FromStamp(CLng(r.Num("cs")), False), r.Flag("lc"), r.Flag("mo"), r.Flag("mp"), r.Flag("mq"), r.Flag("ok"))
        r.Body("la") = lId
        r.Body("lb") = ""
        Return GetTimeSessionList(r)
    End Function

    Public Function GetTmSchdList(ByVal r As Req) As JToken
        Return Arr(Rows(" SELECT d.odrtmssnid, d.odrtmschdDate FROM TOdrTmSchd d JOIN TOdrTmSsn s ON s.odrtmssnid=d.odrtmssnid WHERE s.odrmchhdrid=@p0 ORDER BY d.odrtmschdDate, d.odrtmssnid ", Merchant.Id(r)))
    End Function

    ''' <summary>
    ''' The schedule sheet: each row a Date (time stamp) and, under each session's id, "1" when the
    ''' session runs that day; any other value takes the day off that session.
    ''' </summary>
    Public Function AddTimeSchd(ByVal r As Req) As JToken
        Dim nMcht As Integer = Merchant.Id(r)
        For Each jo As JObject In r.List("ListOfTmSchd")
            Dim dtDay As DateTime = FromStamp(CLng(jo("Date")), False).Date
            For Each p As JProperty In jo.Properties.Where(Function(x) x.Name <> "Date")
                Dim lSsn As Long
                If Not Long.TryParse(p.Name, lSsn) OrElse Value(" SELECT odrtmssnid FROM TOdrTmSsn WHERE odrtmssnid=@p0 AND odrmchhdrid=@p1 ", lSsn, nMcht) Is Nothing Then Continue For
                Exec(" DELETE TOdrTmSchd WHERE odrtmssnid=@p0 AND odrtmschdDate=@p1 ", lSsn, dtDay)
                If CStr(p.Value).Trim = "1" Then Exec(" INSERT INTO TOdrTmSchd(odrtmssnid,odrtmschdDate) VALUES(@p0,@p1) ", lSsn, dtDay)
            Next
        Next
        Return Saved()
    End Function

#End Region

End Module
