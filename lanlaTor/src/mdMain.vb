''' <summary>
''' lanlaTor, the program that mPos and mPosBack start beside themselves as "lanlaTor.exe -dbname:&lt;db&gt;".
''' While the shop has an e-order merchant code it keeps the link with the e-order server: every few
''' seconds it tells the server that it listens, writes the state of the link and the time into TCommon
''' comidSignalrSvc (which the POS shows), prints each new order that the server has not yet notified, and
''' keeps TCommon 26 (an order waits, which the F&amp;B table plan reads) current through clsApiSvc.HasNewOrder.
''' It has no window: what the shared code would show in a message box goes to LoglanlaTor.txt.
''' </summary>
Module mdMain
    Public fMain As Form = Nothing

    Sub Main()
        For Each szArg As String In Environment.GetCommandLineArgs()
            If szArg.ToLower.StartsWith("-dbname:") Then gszDBName = szArg.Substring(8)
        Next
        Do
            KeepLink()
            Threading.Thread.Sleep(5000)
        Loop
    End Sub

    ''' <summary>One round of the link; the state is "Connected" once the server reads back that the shop listens.</summary>
    Public Sub KeepLink()
        Dim szState As String = "Disconnected"
        Try
            gszEOderMchtCode = mdSqlComm.mdSQLFillParam(" SELECT ISNULL(cmpEOrderMchtCode,'') FROM TCompany ").Tables(0).Rows(0)(0)
            If gszEOderMchtCode = "" Then Exit Sub
            clsApiSvc.SetShopStatus(nIsSignal:=1)
            If CInt(clsApiSvc.GetShopStatus()("ti")) = 1 Then szState = "Connected"
            For Each dr As DataRow In clsApiSvc.GetUnNotifyList().Rows
                clsPrintShare.PrintEOrder_OrderList(dr("lf"))
            Next
            clsApiSvc.HasNewOrder()
        Catch ex As Exception
            Log(ex.ToString)
        End Try
        Try
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comString=@p0, comDateTime=GETDATE() WHERE comid=@p1 ", szState, CInt(mdConst.enumComID.comidSignalrSvc))
        Catch ex As Exception
            Log(ex.ToString)
        End Try
    End Sub

    Public Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        Log(CStr(Prompt))
        Return MsgBoxResult.Ok
    End Function

    Private Sub Log(ByVal szMsg As String)
        IO.File.AppendAllText(clsCommon.GetTmpFolder() & "LoglanlaTor.txt", Now.ToString("yyyy-MM-dd HH:mm:ss ") & szMsg & vbCrLf)
    End Sub
End Module
