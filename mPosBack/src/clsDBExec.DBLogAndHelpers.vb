' Writes audit rows into TLog and returns their new id, spreads the price of special-category root
' items over their sub items, and supplies a T-SQL script that declares a detail table variable.
' The short DoDBLog form fills in the machine and the current user, then calls the full form. The
' full form builds one SQL batch that resolves the device, user and log-type names into variables,
' inserts the row with the branch id from TCompany, and reads back the identity. DoPriceSpCat
' walks the order detail rows and calls subDoPriceSpCat once per category; that call fills the
' shared hashtable with odrdtlid-to-price entries.
Partial Public Class clsDBExec
    '--------------------------------------------------------------------------
    Public Shared Sub DoDBLog(ByVal DBLog As mdConst.enumDBLog, ByVal szMsg As String, ByVal decAmt As Decimal)

        ' Entries made through this form always carry this machine's name and the global
        ' mdConst.glUsrName, and the returned row id is discarded.
        DoDBLog(DBLog, System.Environment.MachineName, mdConst.glUsrName, szMsg, decAmt)
    End Sub
    '------------------------------------------------------------------------------------
    Public Shared Function DoDBLog(ByVal DBLog As mdConst.enumDBLog, ByVal szDev As String, ByVal szUserName As String, ByVal szMsg As String, ByVal decAmt As Decimal) As Integer
        ' In these retail startup types, order delete and modify events are not written. The
        ' function returns 0 without touching the database, so here 0 means nothing was logged
        ' rather than a row id.
        If gStartUpType = enumStartUpType.POS_RetailBarcode _
        OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory _
        OrElse gStartUpType = enumStartUpType.POS_Eyewear _
        OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreen _
        OrElse gStartUpType = enumStartUpType.POS_RetailTouchScreenNoInventory _
        Then

            If DBLog = enumDBLog.LogOrderDeleteItem Then
                Return 0
            End If
            If DBLog = enumDBLog.LogOrderDeleteTable Then
                'log delete table is same as delete item
                Return 0
            End If
            If DBLog = enumDBLog.LogOrderModifyItem Then
                'cant log modify item in retail 
                Return 0
            End If

        End If
        Dim dtCommand As New DataTable
        Dim sFieldNameList As String = ""
        Dim sValueList As String = ""
        Dim sSQLList As String = ""
        Dim Value As String = ""

        sFieldNameList = ""
        sValueList = ""
        sSQLList = ""

        'Don't monitor value because this might exceed varchar(500)
        If szMsg.Length >= 500 Then
            szMsg = szMsg.Substring(0, 494)
            szMsg = szMsg & " ..."
        End If
        ' The insert runs as one batch, so the three @docid variables and @bchid are declared
        ' first for the later statements to use. @bchid falls back to 0 when TCompany yields no
        ' value.
        Value = " declare @docid1 int " & vbCrLf _
                          & " declare @docid2 int " & vbCrLf _
        & " declare @docid3 int " & vbCrLf & " declare @bchid int " & vbCrLf _
        & " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        ' Each call extends the batch in Value for the named variable, given the text quoted by
        ' mdSQLMkStr. Those variables then feed the three Docid columns below.
        Call SQLGetDocName(Value, "@docid1", mdDBUtil.mdSQLMkStr(szDev), False)
        Call SQLGetDocName(Value, "@docid2", mdDBUtil.mdSQLMkStr(szUserName), False)
        Call SQLGetDocName(Value, "@docid3", mdDBUtil.mdSQLMkStr(mdConst.mdGetDBLogName(DBLog)), False)

        ' True is passed only where the value is a SQL variable or expression (the @ variables and
        ' GetDate()). The log type number, message, sync flag 0 and amount are passed with False.
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogDevNameDocid", "@docid1", "|", True)
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogUsrNameDocid", "@docid2", "|", True)

        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogTypeDocid", "@docid3", "|", True)
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogTypeid", DBLog, "|", False)

        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogMsg", szMsg, "|", False)
        ' GetDate() stamps the row with the database server's clock, not the terminal's.
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogTime", "GetDate()", "|", True)
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogSync", 0, "|", False)
        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "LogAmount", decAmt, "|", False)

        Call mdDBUtil.mdDBInstString(sFieldNameList, sValueList, "bchid", "@bchid", sSQLList, True)

        Call mdSqlTSql.mdSQLTransInsert(Value, "TLog", sFieldNameList, sValueList)
        ' The new identity is selected after the insert in the same batch, and the first cell of
        ' the result is returned as the TLog row id.
        Value = Value & " select CAST(@@IDENTITY  as int) " & vbCrLf

        Call mdSqlComm.mdSQLFillData(Value, dtCommand, Nothing)

        Return CInt(dtCommand(0)(0))
    End Function

    ''' <summary>
    ''' Spreads the root total over the unpaid part of each sub item. Example: a root row at 10 x 2
    ''' gives 20. Sub A has 1 unpaid at 6 and sub B has 2 unpaid at 3, which makes 12. The ratio is
    ''' 20/12, so A and B each get 10, and the shares add back to the root total.
    ''' </summary>
    Private Shared Sub subDoPriceSpCat(ByVal catid As Integer, ByRef dtOdrDtl As DataTable, ByRef htPrice As Hashtable)
        Dim startrow As Integer = -1
        Dim totalprice As Decimal = 0.0
        Dim price As Decimal = 0.0
        Dim avgprice As Decimal = 0.0
        ' Leave at once when the category has no root row; the index found is only used for this
        ' check.
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(i)("catitmid") = catid AndAlso dtOdrDtl(i)("odrdtlSpCat") = enumSpCat.RootItem Then
                startrow = i
                Exit For
            End If
        Next
        If startrow = -1 Then Exit Sub
        ' Several root rows in the same category are summed as price times full quantity.
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(i)("catitmid") = catid AndAlso dtOdrDtl(i)("odrdtlSpCat") = enumSpCat.RootItem Then
                totalprice = totalprice + dtOdrDtl(i)("odrdtlPrice") * dtOdrDtl(i)("odrdtlQty")
            End If
        Next
        ' Only the unpaid quantity of each sub row counts, so fully paid sub rows add nothing and
        ' get a share of 0.
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(i)("catitmid") = catid AndAlso dtOdrDtl(i)("odrdtlSpCat") = enumSpCat.SubItem Then
                price = price + (dtOdrDtl(i)("odrdtlQty") - dtOdrDtl(i)("odrdtlQtyPaid")) * dtOdrDtl(i)("odrdtlPrice")
            End If
        Next
        ' A sub total of 0 or less adds no entries, which also avoids dividing by zero.
        If price > 0 Then
            avgprice = totalprice / price
            For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl(i)("catitmid") = catid AndAlso dtOdrDtl(i)("odrdtlSpCat") = enumSpCat.SubItem Then
                    price = (dtOdrDtl(i)("odrdtlQty") - dtOdrDtl(i)("odrdtlQtyPaid")) * dtOdrDtl(i)("odrdtlPrice")
                    price = price * avgprice
                    ' Hashtable.Add throws if odrdtlid is already a key, so htPrice must not hold
                    ' these sub rows before the call.
                    htPrice.Add(dtOdrDtl(i)("odrdtlid"), price)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each distinct category that has a root row is priced once, and the results accumulate in
    ''' htPrice.
    ''' </summary>
    Private Shared Sub DoPriceSpCat(ByRef dtOdrDtl As DataTable, ByRef htPrice As Hashtable)
        Dim catid As Integer = 0
        Dim totalprice As Decimal = 0.0
        Dim lstCatId As New List(Of Integer)
        For i As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(i)("odrdtlSpCat") = enumSpCat.RootItem Then
                catid = dtOdrDtl(i)("catitmid")
                ' Categories with id 0 or below are skipped. The list stops a second root row of
                ' the same category from repeating the call, which would otherwise add duplicate
                ' keys.
                If catid > 0 Then
                    If lstCatId.Contains(catid) Then
                        Continue For
                    Else
                        lstCatId.Add(catid)
                        subDoPriceSpCat(catid, dtOdrDtl, htPrice)
                    End If
                End If

            End If
        Next
    End Sub

    Private Shared Function VarTableSplitCash() As String
        Dim ns As System.Xml.Linq.XNamespace = ""
        Dim User As New XElement(ns + "a")
        User.Add(New XCData(Chr(10) & " " _
            & "DECLARE @NumberRecords int" & Chr(10) _
            & " DECLARE @RowCount int" & Chr(10) _
              & " DECLARE @tblDtl TABLE (" & Chr(10) _
                 & Chr(9) & "[trnhdrid] [int] NULL, " _
       & "[trndtlDesp1id] [int] NULL, " _
        & "[trndtlDesp2id] [int] NULL, " _
        & "[trndtlIndex] [int] NULL, " _
        & "[trndtlQty] [float] NULL, " _
        & "[trndtlPaidQty] [float] NULL, " _
        & "[trndtlPrice] [money] NULL, " _
        & "[trndtlRowVer] [timestamp] NULL, " _
        & "[odrdtlid] [int] NULL," & Chr(10) _
        & Chr(9) & "[odrhdrid] [int] NULL, " _
        & "[trndtlCost] [money] NULL, " _
        & "[ktnid] [int] NULL, " _
        & "[trndtlDesp3id] [int] NULL, " _
        & "[trndtlTakeAway] [bit] NULL, " _
        & "[trndtlKtnNameid] [int] NULL, " _
        & "[trndtlRcpLineAmt] [money] NULL, " _
        & "[trndtlSpCat] [int] NULL," & Chr(10) _
        & Chr(9) & "[trndtlRcpNameid] [int] NULL, " _
        & "[trndtlInt1] [int] NULL, " _
        & "[trndtlInt2] [int] NULL, " _
        & "[trndtlInt3] [int] NULL, " _
        & "[trndtlInt4] [int] NULL, " _
        & "[trndtlStrid1] [int] NULL, " _
        & "[trndtlStrid2] [int] NULL, " _
        & "[trndtlDouble1] [float] NULL," & Chr(10) _
        & Chr(9) & "[trndtlDouble2] [float] NULL, " _
        & "[trndtlMoney1] [money] NULL, " _
        & "[trndtlMoney2] [money] NULL, " _
        & "[trndtlCommission] [money] NULL, " _
        & "[trndtlPropAddAmt] [money] NULL, " _
        & "[trndtlPropMinusAmt] [money] NULL, " _
        & "[trndtlPropMinusPercent] [float] NULL, " _
        & "[trndtlLineAmt] [money] NULL," & Chr(10) _
        & Chr(9) & "[stoitmid] [int] NULL, " _
        & "[catitmid] [int] NULL, " _
        & "[mnitmid] [int] NULL, " _
        & "[trndtlCatNameid] [int] NOT NULL, " _
        & "[trndtlLineType] [tinyint] NOT NULL, " _
        & "[trndtlOrderByUserDocid] [int] NULL, " _
        & "[trndtlOrderTime] [datetime] NULL, " _
        & "[cmpid] [int] NULL," & Chr(10) _
        & Chr(9) & "[bchid] [int] NULL, " _
        & "[trndtlSyncFlag] [int] NOT NULL, " _
        & "[trndtlSyncTime] [datetime] NULL, " _
        & "[trndtlRdmPoint] [int] NOT NULL," _
        & Chr(9) & "[trndtlRdmMbinfid] [int] NOT NULL, " _
        & "[trndtlRdmPhoneNumberDocid] [int] NOT NULL, " _
        & "[trndtlRdmPsvid] [int] NOT NULL, " _
        & "[trndtlPointPrice] [money] NOT NULL," & Chr(10) _
        & Chr(9) & "[trndtlIsSvcChg] [bit] NOT NULL, " _
        & "[trndtlIsGovTax] [bit] NOT NULL, " _
        & "[trndtlid] [int] NULL, " _
        & "[trndtlVerifyUserDocid] [int] NOT NULL, " _
        & "[trndtlVerifyMethod] [int] NULL, " _
        & "[trndtlGSTCode] [nvarchar](12) NULL, " _
        & "[trndtlGSTPercent] [tinyint] NULL, " _
        & "[trndtlGSTAmt] [money] NULL," & Chr(10) _
        & Chr(9) & "[trndtlGSTLineAmt] [money] NULL, " _
        & "[trndtlGSTInclusive] [bit] NULL, " _
        & "[trndtlSvcAmt] [money] NULL, " _
        & "[trndtlUOMDocid] [int] NULL," _
        & Chr(9) & "[trndtlUOMRate] [float] NULL, " _
        & "[trndtlCNRefid] [int] NULL, " _
        & "[trndtlSvcPercent] [tinyint] NULL, " _
        & "[trndtlSvcTaxPercent] [tinyint] NULL," & Chr(10) _
        & Chr(9) & "[trndtlSvcTaxAmt] [money] NULL, " _
        & "[trndtlDesp1] [nvarchar](MAX) NULL, " _
        & "[trndtlDesp2] [nvarchar](MAX) NULL, " _
        & "[trndtlDesp3] [nvarchar](MAX) NULL, " _
        & "[trndtlRdmPhoneNumber] [nvarchar](MAX) NULL, " _
        & "[trndtlCreateUser] [nvarchar](MAX) NULL, " _
        & "[trndtlUOM] [nvarchar](MAX) NULL" & Chr(10) & ")" & Chr(10) _
     & "     "))
        ' Value returns just the CDATA text; the element is discarded and no SQL runs here.
        Return (User.Value)
    End Function
End Class
