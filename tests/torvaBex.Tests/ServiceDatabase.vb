Imports System.Data.SqlClient
Imports Xunit

' Test helper of the web-service tests: a database of the test class's own on the SQL Server stand-in,
' made once per name from the program's schema scripts and chosen through the program's -dbname
' setting (mdConst.gszDBName); SQL with its values as parameters @p0, @p1, ...; a menu item; the orders
' and payments the waiter app sends; ESC/POS network printers; the service's XML answers read back.
Public Module ServiceDatabase

    Private ReadOnly gMade As New HashSet(Of String)
    ' The runner's display, which the back office's screens need (MenuPriceTests).
    Public gszDisplay As String

    Public Sub UseNewDatabase(ByVal szDBName As String)
        ' The service runs without a display, as under its FastCGI host.
        If gszDisplay Is Nothing Then gszDisplay = Environment.GetEnvironmentVariable("DISPLAY")
        Environment.SetEnvironmentVariable("DISPLAY", Nothing)
        ' The service keeps its log and the slips it prints for the app in the work folder.
        UseStartSettings()
        mdConst.gszDBName = szDBName
        If Not gMade.Add(szDBName) Then Return
        Run(mdConst.mdGetMasterSQLConnectString(), "IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@p0) DROP DATABASE " & szDBName, {szDBName}, False)
        Run(mdConst.mdGetMasterSQLConnectString(), "CREATE DATABASE " & szDBName, {}, False)
        ' The scripts, then the schema version stamp, as the program's update pass (clsUpdateSQL) runs them.
        For Each szFile As String In {"SQL_UPDATE_01.sql", "SQL_UPDATE_02.sql", "SQL_UPDATE_VIEW.sql"}
            Exec(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SQL", szFile)))
        Next
        Exec(String.Format(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SQL", "SQL_UPDATE_REQ_Update.sql")), 1437))
    End Sub

    Public Function Scalar(ByVal szSQL As String, ParamArray aVal() As Object) As Object
        Return Run(mdConst.mdGetSQLConnectString(), szSQL, aVal, True)
    End Function

    Public Sub Exec(ByVal szSQL As String, ParamArray aVal() As Object)
        Run(mdConst.mdGetSQLConnectString(), szSQL, aVal, False)
    End Sub

    Private Function Run(ByVal szConn As String, ByVal szSQL As String, ByVal aVal() As Object, ByVal bScalar As Boolean) As Object
        Using cn As New SqlConnection(szConn)
            cn.Open()
            Using cmd As New SqlCommand(szSQL, cn)
                For i As Integer = 0 To aVal.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aVal(i))
                Next
                Return If(bScalar, cmd.ExecuteScalar(), cmd.ExecuteNonQuery())
            End Using
        End Using
    End Function

    ' A menu item of kitchen 1 (open to the waiter app) in menu category nMnCatid, at its default price.
    Public Sub AddMenuItem(ByVal nMnItmid As Integer, ByVal szName As String, ByVal decPrice As Decimal, Optional ByVal nMnCatid As Integer = 1)
        Exec("IF NOT EXISTS(SELECT * FROM TKitchen WHERE ktnid=1) INSERT INTO TKitchen(ktnid,ktnActive,ktnIndex,ktnName,ktnOpenItem,bchid) VALUES(1,1,1,N'Kitchen',N'0',0); UPDATE TKitchen SET ktnOpen=1, ktnMobile=1 WHERE ktnid=1")
        Exec("IF NOT EXISTS(SELECT * FROM TMnCat WHERE mncatid=@p0) INSERT INTO TMnCat(mncatid,ktnid,mncatActive,mncatIndex,mncatName,mncatParentid,mncatPLU,mncatPrefix,bchid) VALUES(@p0,1,1,@p0,N'Category '+CAST(@p0 AS nvarchar(9)),0,N'',N'',0)", nMnCatid)
        Exec("INSERT INTO TMnItem(mnitmid,ktnid,mnitmActive,mnitmName,mnitmPLU,mnitmKtnName,mnitmRcpName,mnitmKtnRcpSplit,mnitmSortKtn,mnitmSortOrder,mnitmSortRcp,mnitmSvcChg,mnitmGovTax,mnitmHide,bchid) VALUES(@p0,1,1,@p1,N'',@p1,@p1,0,0,0,0,1,1,0,0)", nMnItmid, szName)
        Exec("INSERT INTO TMapItmCat(mncatid,mnitmid,ktnid,bchid) VALUES(@p0,@p1,1,0)", nMnCatid, nMnItmid)
        Exec("INSERT INTO TMapItmPrice(mnitmid,mnPriceid,ktnid,mapItmPriceDefault,mapItmPricePrice,mapItmPriceType,mapItmPriceIndex,bchid) VALUES(@p0,0,1,1,@p1,0,1,0)", nMnItmid, decPrice)
    End Sub

    ' The payment the app sends with SplitBill and PayBillMultiTbl: total, amount received, change, by payment type.
    Public Function PaymentXml(ByVal decTotal As Decimal, ByVal decRecv As Decimal, ByVal nPymType As Integer) As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "<NewDataSet><TrnHdrTable><trnhdrTaxFee>0</trnhdrTaxFee><trnhdrServiceFee>0</trnhdrServiceFee><trnhdrPymType>{2}</trnhdrPymType><trnhdrPymNoDocid>0</trnhdrPymNoDocid>" &
                             "<trnhdrRoundAmt>{0}</trnhdrRoundAmt><trnhdrTotalAmt>{0}</trnhdrTotalAmt><trnhdrPymRecvAmt>{1}</trnhdrPymRecvAmt><trnhdrPymChgAmt>{3}</trnhdrPymChgAmt><CardNum></CardNum>" &
                             "<trnhdrServicePercent>0</trnhdrServicePercent><trnhdrTaxPercent>0</trnhdrTaxPercent><trnhdrGrossAmt>{0}</trnhdrGrossAmt><trnhdrHide>false</trnhdrHide><trnhdrRefNo></trnhdrRefNo></TrnHdrTable></NewDataSet>",
                             decTotal, decRecv, nPymType, decRecv - decTotal)
    End Function

    ' The merchant whose printers are ESC/POS network printers (registry <merchant>NetworkPrinter = 1), with
    ' this PC's receipt printer: the service answers with the printer's ticket lines instead of printing here.
    Public Function NetworkPrinterMerchant() As String
        mdRegistry.mdRegSetLocalMachineString("tbxNetworkPrinter", "1")
        Exec("IF NOT EXISTS(SELECT * FROM TPntInfo) INSERT INTO TPntInfo(pidbid,piType,piPCName,piDevName,piCmd,piOPOS,bchid) VALUES(1,1,@p0,N'printer1',N'',0,0)", Environment.MachineName)
        Return "tbx"
    End Function

    ' The ticket lines in an answer of the service with an ESCPOS table.
    Public Function TicketText(ByVal szAnswer As String) As String
        Return String.Join(vbLf, ReadAnswer(szAnswer).Tables("ESCPOS").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("msg"))))
    End Function

    ' The columns of an order the waiter app sends (SendItem, MoveTbl, SplitBill, ...), with the values of
    ' a new order: the header, and a line of {0} mnitmid, {1} name, {2} price, {3} quantity.
    Private Const gszHdrFields As String = "odrhdrid=0|odrhdrRowVer64=0|odrhdrFinish=false|odrhdrSplitBill=false|odrhdrMultiTableBill=false|odrhdrOrderNo={0}|TableNo={0}|odrhdrSvcPercent=0|odrhdrPax=2|odrhdrKtnSeq=0|odrhdrTblGrp=0|cstid=0|cstDispName=|odrhdrTimeStr={1}|odrhdrCreateUserDocid=0|CreateUserName=admin|odrhdrPntBill=false|BillUserName=|odrhdrTblRefNo="
    Private Const gszDtlFields As String = "odrdtlid=0|stoitmid=0|mnitmid={0}|ktnid=1|pnthdrid=0|pntdtlIndex=0|odrdtlDesp1={1}|odrdtlDesp2=|odrdtlDesp3=|odrdtlBillNo=0|odrdtlQty={3}|odrdtlPrice={2}|odrdtlRowVer64=0|odrdtlTakeAway=false|odrdtlCreateUser=admin|odrdtlQtyPaid=0|odrdtlKtnTimeStr=|odrdtlCreateTimeStr=|odrdtlCreateUserDocid=0|odrdtlKtnEnd=false|odrdtlKtnPrepared=0|odrdtlIndex={4}|odrdtlcatMaxPrice=0|catitmid=0|odrdtlSpCat=0|odrdtlPropAddAmt=0|odrdtlPropMinusAmt=0|odrdtlPropMinusPercent=0|odrdtlLineAmt={5}|odrdtlPK=0|odrdtlLineType=1|odrdtlCmbGp=0|odrdtlCmbParent=false|odrdtlPKWeb=0|odrdtlRdmPoint=0|odrdtlRdmMbinfid=0|odrdtlRdmPhoneNumber=|odrdtlRdmPsvid=0|odrdtlSvcChgPercent=0|odrdtlSvcChgAmt=0|odrdtlSSTCode=|odrdtlSSTPercent=0|odrdtlSSTAmt=0|odrdtlSvcTaxPercent=0|odrdtlSvcTaxAmt=0|mnitmSortRcp=0"

    ' A new order on table szTblNo with a line of each item given as mnitmid, name, price, quantity.
    Public Function NewOrderXml(ByVal szTblNo As String, ParamArray aItem() As Object) As String
        Dim sb As New Text.StringBuilder("<NewDataSet>")
        XmlRow(sb, "OdrHdrTable", String.Format(gszHdrFields, szTblNo, Now.ToString("yyyy-MM-dd HH:mm:ss")), Nothing)
        For i As Integer = 0 To aItem.Length - 1 Step 4
            XmlRow(sb, "OdrDtlTable", String.Format(Globalization.CultureInfo.InvariantCulture, gszDtlFields, aItem(i), aItem(i + 1), aItem(i + 2), aItem(i + 3), i \ 4 + 1, CDec(aItem(i + 2)) * CDec(aItem(i + 3))), Nothing)
        Next
        Return sb.Append("</NewDataSet>").ToString()
    End Function

    ' The table as the app sends it back after GetTable: the same columns, filled from GetTable's answer.
    Public Function TableXml(ByVal szAnswer As String) As String
        Dim ds As DataSet = ReadAnswer(szAnswer)
        Dim sb As New Text.StringBuilder("<NewDataSet>")
        XmlRow(sb, "OdrHdrTable", String.Format(gszHdrFields, "", ""), ds.Tables("OdrHdrTable").Rows(0))
        For Each r As DataRow In ds.Tables("OdrDtlTable").Rows
            XmlRow(sb, "OdrDtlTable", String.Format(gszDtlFields, 0, "", 0, 0, 0, 0), r)
        Next
        Return sb.Append("</NewDataSet>").ToString()
    End Function

    Private Sub XmlRow(ByVal sb As Text.StringBuilder, ByVal szTable As String, ByVal szFields As String, ByVal r As DataRow)
        sb.Append("<" & szTable & ">")
        For Each szField As String In szFields.Split("|"c)
            Dim szName As String = szField.Substring(0, szField.IndexOf("="c))
            Dim szValue As String = szField.Substring(szName.Length + 1)
            Dim szColumn As String = If(szName.EndsWith("TimeStr"), szName.Replace("Str", ""), szName)
            If r IsNot Nothing AndAlso r.Table.Columns.Contains(szColumn) Then szValue = r(szColumn).ToString()
            sb.Append("<" & szName & ">" & Security.SecurityElement.Escape(szValue) & "</" & szName & ">")
        Next
        sb.Append("</" & szTable & ">")
    End Sub

    ' Reads an XML answer of the service (DataSet.GetXml) back into tables.
    Public Function ReadAnswer(ByVal szXml As String) As DataSet
        Dim ds As New DataSet
        Assert.StartsWith("<", szXml)
        ds.ReadXml(New IO.StringReader(szXml))
        Return ds
    End Function

End Module
