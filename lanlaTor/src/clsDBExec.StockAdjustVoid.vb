' Voids a stock adjustment by building one T-SQL batch as text and running it once: inside a
' transaction it checks the passed row version, sets the void date and user on the adjustment, and
' inserts reversing stock transactions. The first cell of the result tells success from a refresh
' message.
Partial Public Class clsDBExec
#Region "StockAdjust"

    Public Shared Function VoidStoAdj(ByVal stoadjid As Integer, ByVal stoAdjRowVer As Long, ByVal szUserName As String, ByRef szErr As String) As Boolean
        Dim ds As DataSet
        Dim szSQL As String = ""
        Dim szTmp As String, szTmp1 As String, szTmp2 As String

        szTmp = ""
        szTmp1 = ""
        szTmp2 = ""
        szTmp += " declare @Count int " & vbCrLf
        szTmp += " declare @docUserNameid int " & vbCrLf

        szTmp += " begin transaction " & vbCrLf
        szTmp += " select @Count=(Select count(*) From TStoAdj Where stoAdjRowVer=" & stoAdjRowVer & ") " & vbCrLf
        ' When no TStoAdj row has this row version, the batch rolls back and selects the localized
        ' message as its only result.
        szTmp += " if @Count=0 BEGIN ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf

        Call SQLGetDocName(szTmp, "@docUserNameid", szUserName, False)

        mdSqlTSql.mdSQLTransSet(szTmp, "TStoAdj", "stoAdjVoidDate=GetDate(),stoadjVoidUserDocid=@docUserNameid ", "stoadjid=" & stoadjid)
        ' New ids continue from the current maximum StoTransid; for example, a maximum of 40 and
        ' two source rows give 41 and 42. The negated quantities, with type 3, offset the
        ' originals.
        szTmp += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid) " & _
                    " (SELECT  (ISNULL((Select max(StoTransid) From TStoTrans),0))+ROW_NUMBER() OVER (ORDER BY StoTransid),-(StoTransQty), StoTransCost ,stoitmid,mnitmid," & stoadjid & ", trnhdrid, trndtlid," & 3 & ",0,StoTransCreateDate,ktnid,@docUserNameid," & gnBchid & " FROM TStoTrans WHERE stoadjid=" & stoadjid & ") " & vbCrLf
        szTmp += " COMMIT TRANSACTION " & vbCrLf
        szTmp += " Select 1 " & vbCrLf
        ds = New DataSet
        mdSqlComm.mdSQLFillData(szTmp, ds, Nothing)
        ' Success ends with Select 1, an Integer; the failure branch yields a string, which
        ' becomes szErr.
        If TypeOf (ds.Tables(0).Rows(0)(0)) Is Integer Then
            Return True
        Else
            szErr = ds.Tables(0).Rows(0)(0)
            Return False
        End If
    End Function

#End Region

End Class
