' Voids a stock adjustment by sending one T-SQL batch that, inside a transaction, checks the row
' version, stamps void date and user on TStoAdj, and inserts negated copies of the adjustment's
' TStoTrans rows. The batch's first result cell tells the method whether it succeeded.
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors.Repository
Partial Public Class clsDBExec

    Public Shared Function VoidStoAdj(ByVal stoadjid As Integer, ByVal stoAdjRowVer As Long, ByVal szUserName As String, ByRef szErr As String) As Boolean
        Dim ds As DataSet
        Dim szTranStr As String = ""
        Dim szAddStr As String, szUpdStr As String
        Dim szVoidUserCol As String = ""

        szAddStr = ""
        szUpdStr = ""
        szAddStr += " declare @Count int " & vbCrLf
        szAddStr += " declare @docUserNameid int " & vbCrLf
        szAddStr += " begin transaction " & vbCrLf
        ' If no TStoAdj row carries the given row version, the batch rolls back and returns the
        ' refresh message instead of 1.
        szAddStr += " select @Count=(Select count(*) From TStoAdj Where stoAdjRowVer=" & stoAdjRowVer & ") " & vbCrLf
        szAddStr += " if @Count=0 BEGIN ROLLBACK TRANSACTION  select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("resLang", "FailNeedRefresh", "Fail, Need to Refresh")) & "' RETURN END " & vbCrLf
        SQLGetDocName(szAddStr, "@docUserNameid", szUserName, False)
        mdSqlTSql.mdSQLTransSet(szAddStr, "TStoAdj", "stoAdjVoidDate=GetDate(),stoadjVoidUserDocid=@docUserNameid " _
                                         , "stoadjid=" & stoadjid)
        ' New ids continue from the current max StoTransid via ROW_NUMBER, e.g. max 40 with two
        ' source rows gives 41 and 42; quantities are negated and type is 3.
        szAddStr += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  " & _
                      " (SELECT  (ISNULL((Select max(StoTransid) From TStoTrans),0))+ROW_NUMBER() OVER (ORDER BY StoTransid),-(StoTransQty), StoTransCost ,stoitmid,mnitmid," & stoadjid & ", trnhdrid, trndtlid," & _
                        3 & ",0,StoTransCreateDate,ktnid,@docUserNameid," & gnBchid & " FROM TStoTrans WHERE stoadjid=" & stoadjid & ") " & vbCrLf
        szAddStr += " COMMIT TRANSACTION " & vbCrLf
        szAddStr += " Select 1 " & vbCrLf
        ds = New DataSet
        mdSQLFillData(szAddStr, ds, Nothing)
        ' An integer means the batch reached Select 1; otherwise the cell holds the message,
        ' returned through szErr.
        If TypeOf ds.Tables(0).Rows(0).Item(0) Is Integer Then
            Return True
        Else
            szErr = ds.Tables(0).Rows(0).Item(0)
            Return False
        End If

    End Function

End Class
