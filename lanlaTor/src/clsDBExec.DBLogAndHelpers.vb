' Writes audit rows to the TLog table and splits a root item's value across its sub items for
' price testing. It also supplies a fixed T-SQL declaration block for a detail table variable. The
' short DoDBLog overload fills in the machine name and glUsrName, then hands off to the full
' overload. The full overload builds one SQL batch that declares variables, resolves the three
' name ids, inserts the row and selects the new identity, all in a single round trip. DoPriceSpCat
' finds each distinct root category and lets subDoPriceSpCat write per-line amounts into the
' caller's Hashtable.
Imports mLib
Imports System.Management

Partial Public Class clsDBExec
    ''' <summary>
    ''' Convenience overload that discards the new log id returned by the full overload.
    ''' </summary>
    Public Shared Sub DoDBLog(ByVal DBLog As enumDBLog, ByVal szMsg As String, ByVal decAmt As Decimal)
        DoDBLog(DBLog, Environment.MachineName, glUsrName, szMsg, decAmt)
    End Sub
    Public Shared Function DoDBLog(ByVal DBLog As enumDBLog, ByVal szDev As String, ByVal szUserName As String, ByVal szMsg As String, ByVal decAmt As Decimal) As Integer
        ' In the listed retail and eyewear startup modes, the three order-edit log types are
        ' dropped and 0 is returned without any database call.
        If gStartUpType = mdConst.enumStartUpType.POS_RetailBarcode OrElse _
            gStartUpType = mdConst.enumStartUpType.POS_RetailNoInventory OrElse _
            gStartUpType = mdConst.enumStartUpType.POS_Eyewear OrElse _
            gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreen OrElse _
           gStartUpType = mdConst.enumStartUpType.POS_RetailTouchScreenNoInventory Then

            If DBLog = enumDBLog.LogOrderDeleteItem Then Return 0
            If DBLog = enumDBLog.LogOrderDeleteTable Then Return 0
            If DBLog = enumDBLog.LogOrderModifyItem Then Return 0
        End If

        Dim dttmp As New DataTable
        Dim szFld As String = ""
        Dim szVal As String = ""
        Dim szBchID As String
        Dim szSQL As String

        szBchID = ""
        szSQL = ""

        ' Caps the message below 500 characters: a 600-character message keeps 494 characters plus
        ' " ..." for 498 in total.
        If szMsg.Length >= 500 Then
            szMsg = szMsg.Substring(0, 494)
            szMsg &= " ..."
        End If

        szSQL &= " declare @docid1 int " & vbCrLf
        szSQL &= " declare @docid2 int " & vbCrLf
        szSQL &= " declare @docid3 int " & vbCrLf
        szSQL &= " declare @bchid int " & vbCrLf
        ' The branch id comes from TCompany, and ISNULL turns a missing or null value into 0.
        szSQL &= " select @bchid=(ISNULL((Select bchid From TCompany),0)) " & vbCrLf
        ' These name lookups are appended to szSQL ahead of the insert, because the insert reads
        ' @docid1 to @docid3 in the same batch.
        SQLGetDocName(szSQL, "@docid1", mdDBUtil.mdSQLMkStr(szDev), False)
        SQLGetDocName(szSQL, "@docid2", mdDBUtil.mdSQLMkStr(szUserName), False)
        SQLGetDocName(szSQL, "@docid3", mdDBUtil.mdSQLMkStr(mdConst.mdGetDBLogName(DBLog)), False)

        ' The final True is passed where the value is a SQL variable or expression (the @
        ' variables and GetDate()), and False where it is a plain value.
        mdDBInstString(szFld, szVal, "LogDevNameDocid", "@docid1", "|", True)
        mdDBInstString(szFld, szVal, "LogUsrNameDocid", "@docid2", "|", True)
        mdDBInstString(szFld, szVal, "LogTypeDocid", "@docid3", "|", True)
        mdDBInstString(szFld, szVal, "LogTypeid", DBLog, "|", False)
        mdDBInstString(szFld, szVal, "LogMsg", szMsg, "|", False)
        mdDBInstString(szFld, szVal, "LogTime", "GetDate()", "|", True)
        mdDBInstString(szFld, szVal, "LogSync", 0, "|", False)
        mdDBInstString(szFld, szVal, "LogAmount", decAmt, "|", False)
        ' This last field passes szBchID, which is empty, as its separator where the earlier
        ' fields use "|".
        mdDBInstString(szFld, szVal, "bchid", "@bchid", szBchID, True)
        mdSqlTSql.mdSQLTransInsert(szSQL, "TLog", szFld, szVal)

        ' Makes the batch end with a one-row, one-column result holding the identity value
        ' produced in this session.
        szSQL &= " select CAST(@@IDENTITY  as int) " & vbCrLf

        mdSqlComm.mdSQLFillData(szSQL, dttmp, Nothing)

        ' Returns the first cell of that result as the new TLog row id.
        Return dttmp(0)(0)
    End Function
#Region "PriceTester"
    ''' <summary>
    ''' Shares the total of the root lines of one category across its sub lines, in proportion to
    ''' each sub line's unpaid value. Example: a root at 10 x 2 gives 20. Sub A is (3-1) x 5 = 10
    ''' and sub B is 1 x 30 = 30, for 40. The portion is 0.5, so A gets 5 and B gets 15, which adds
    ''' back to 20.
    ''' </summary>
    Private Shared Sub subDoPriceSpCat(ByVal catid As Integer, ByRef dtOdrDtl As DataTable, ByRef htPrice As Hashtable)
        Dim x As Integer
        Dim decPortion As Decimal
        Dim rootidx As Integer = -1
        Dim decTtlRoot As Decimal = 0
        Dim decTtlSub As Decimal = 0
        Dim decNewRootAmt As Decimal = 0

        For x = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(x)("catitmid") = catid AndAlso dtOdrDtl(x)("odrdtlSpCat") = enumSpCat.RootItem Then '--root
                rootidx = x
                Exit For
            End If
        Next
        ' If the category has no root line, nothing is priced.
        If rootidx = -1 Then Exit Sub

        ' Every root line of the category counts toward the total, not only the first one found.
        For x = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(x)("catitmid") = catid AndAlso dtOdrDtl(x)("odrdtlSpCat") = enumSpCat.RootItem Then '--root
                decTtlRoot += dtOdrDtl(x)("odrdtlPrice") * dtOdrDtl(x)("odrdtlQty")
            End If
        Next

        For x = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(x)("catitmid") = catid AndAlso dtOdrDtl(x)("odrdtlSpCat") = enumSpCat.SubItem Then '--sub
                decTtlSub += (dtOdrDtl(x)("odrdtlQty") - dtOdrDtl(x)("odrdtlQtyPaid")) * dtOdrDtl(x)("odrdtlPrice")
            End If
        Next

        ' This guard prevents division by zero. If every sub line is fully paid, or there are
        ' none, no entries are added.
        If decTtlSub > 0 Then
            decPortion = decTtlRoot / decTtlSub
            For x = 0 To dtOdrDtl.Rows.Count - 1
                If dtOdrDtl(x)("catitmid") = catid AndAlso dtOdrDtl(x)("odrdtlSpCat") = enumSpCat.SubItem Then '--sub
                    decNewRootAmt = (dtOdrDtl(x)("odrdtlQty") - dtOdrDtl(x)("odrdtlQtyPaid")) * dtOdrDtl(x)("odrdtlPrice")
                    decNewRootAmt = decNewRootAmt * decPortion
                    ' Hashtable.Add throws if odrdtlid is already a key, so each sub line may be
                    ' priced only once per htPrice.
                    htPrice.Add(dtOdrDtl(x)("odrdtlid"), decNewRootAmt)
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Runs subDoPriceSpCat once for each category id that has a root line.
    ''' </summary>
    Private Shared Sub DoPriceSpCat(ByRef dtOdrDtl As DataTable, ByRef htPrice As Hashtable)
        Dim x As Integer
        Dim catid As Integer = 0
        Dim decAmt As Decimal = 0
        Dim lstCat As New List(Of Integer)

        For x = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl(x)("odrdtlSpCat") = enumSpCat.RootItem Then '--root 
                catid = dtOdrDtl(x)("catitmid")
                ' Category ids of 0 or below are skipped. lstCat keeps a category from being
                ' processed twice, which would otherwise add the same keys to htPrice again.
                If catid > 0 Then
                    If lstCat.Contains(catid) Then Continue For
                    lstCat.Add(catid)
                    subDoPriceSpCat(catid, dtOdrDtl, htPrice)
                End If
            End If
        Next
    End Sub

#End Region

    Private Shared Function VarTableSplitCash() As String
        Return <a><![CDATA[
 DECLARE @NumberRecords int
 DECLARE @RowCount int
 DECLARE @tblDtl TABLE (
	[trnhdrid] [int] NULL, [trndtlDesp1id] [int] NULL, [trndtlDesp2id] [int] NULL, [trndtlIndex] [int] NULL, [trndtlQty] [float] NULL, [trndtlPaidQty] [float] NULL, [trndtlPrice] [money] NULL, [trndtlRowVer] [timestamp] NULL, [odrdtlid] [int] NULL,
	[odrhdrid] [int] NULL, [trndtlCost] [money] NULL, [ktnid] [int] NULL, [trndtlDesp3id] [int] NULL, [trndtlTakeAway] [bit] NULL, [trndtlKtnNameid] [int] NULL, [trndtlRcpLineAmt] [money] NULL, [trndtlSpCat] [int] NULL,
	[trndtlRcpNameid] [int] NULL, [trndtlInt1] [int] NULL, [trndtlInt2] [int] NULL, [trndtlInt3] [int] NULL, [trndtlInt4] [int] NULL, [trndtlStrid1] [int] NULL, [trndtlStrid2] [int] NULL, [trndtlDouble1] [float] NULL,
	[trndtlDouble2] [float] NULL, [trndtlMoney1] [money] NULL, [trndtlMoney2] [money] NULL, [trndtlCommission] [money] NULL, [trndtlPropAddAmt] [money] NULL, [trndtlPropMinusAmt] [money] NULL, [trndtlPropMinusPercent] [float] NULL, [trndtlLineAmt] [money] NULL,
	[stoitmid] [int] NULL, [catitmid] [int] NULL, [mnitmid] [int] NULL, [trndtlCatNameid] [int] NOT NULL, [trndtlLineType] [tinyint] NOT NULL, [trndtlOrderByUserDocid] [int] NULL, [trndtlOrderTime] [datetime] NULL, [cmpid] [int] NULL,
	[bchid] [int] NULL, [trndtlSyncFlag] [int] NOT NULL, [trndtlSyncTime] [datetime] NULL, [trndtlRdmPoint] [int] NOT NULL,	[trndtlRdmMbinfid] [int] NOT NULL, [trndtlRdmPhoneNumberDocid] [int] NOT NULL, [trndtlRdmPsvid] [int] NOT NULL, [trndtlPointPrice] [money] NOT NULL,
	[trndtlIsSvcChg] [bit] NOT NULL, [trndtlIsGovTax] [bit] NOT NULL, [trndtlid] [int] NULL, [trndtlVerifyUserDocid] [int] NOT NULL, [trndtlVerifyMethod] [int] NULL, [trndtlGSTCode] [nvarchar](12) NULL, [trndtlGSTPercent] [tinyint] NULL, [trndtlGSTAmt] [money] NULL,
	[trndtlGSTLineAmt] [money] NULL, [trndtlGSTInclusive] [bit] NULL, [trndtlSvcAmt] [money] NULL, [trndtlUOMDocid] [int] NULL,	[trndtlUOMRate] [float] NULL, [trndtlCNRefid] [int] NULL, [trndtlSvcPercent] [tinyint] NULL, [trndtlSvcTaxPercent] [tinyint] NULL,
	[trndtlSvcTaxAmt] [money] NULL, [trndtlDesp1] [nvarchar](MAX) NULL, [trndtlDesp2] [nvarchar](MAX) NULL, [trndtlDesp3] [nvarchar](MAX) NULL, [trndtlRdmPhoneNumber] [nvarchar](MAX) NULL, [trndtlCreateUser] [nvarchar](MAX) NULL, [trndtlUOM] [nvarchar](MAX) NULL
)
     ]]></a>.Value
    End Function

End Class
