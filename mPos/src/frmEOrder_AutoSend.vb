' A background loop runs about once a second, pulling pending auto-send orders from the API
' service, building local order lines for each order's table, then saving and sending the order
' and printing kitchen slips. Load prepares the shared order tables and common tax values, checks
' the merchant configuration and starts the worker itself when that configuration is found. Start,
' Stop and Exit drive the BackgroundWorker, with bStart and the button colours showing whether it
' is running, stopping or stopped. Messages from either thread go through AddMsg_CallBack, which
' moves them onto the UI thread.
Imports System.Threading


Public Class frmEOrder_AutoSend

    ''' <summary>
    ''' Filled once on Load by clsMain.InitListItem and then reused by the worker for every order;
    ''' GetTableInfo takes the header, detail and row-version tables, and each order's new lines are
    ''' appended to dtOdrDtl before SendSaveOrder.
    ''' </summary>
    Private dtOdrHdr As New DataTable
    Private dtOdrDtl As New DataTable
    Private dtOdrDtlRowVer As New DataTable
    Private dtTrnHdr As New DataTable
    ''' <summary>
    ''' True from Start until RunWorkerCompleted; it blocks a second start and makes Stop a no-op
    ''' when nothing is running.
    ''' </summary>
    Private bStart As Boolean = False

    ''' <summary>
    ''' Prepends a timestamped line, so the newest message is on top: with "A" shown, adding B gives
    ''' "time - B", a line break, then "A".
    ''' </summary>
    Private Sub AddMsg_CallBack(ByVal data As String)
        ' Returns quietly once the form is disposed, so a message arriving from the worker after
        ' closing does not touch a dead control.
        If Me.IsDisposed Then
            Return
        End If
        ' Invoke is synchronous, so the worker blocks until the UI thread has shown the message.
        If Me.InvokeRequired Then
            ' This is a worker thread so delegate the task.
            Me.Invoke(New DoStuffDelegate(AddressOf AddMsg_CallBack), New Object() {data})
        Else
            ' This is the UI thread so perform the task.
            If txtMsg.Text = "" Then
                txtMsg.Text = Now.ToString(gszDateTimeShortSecondFormat) & " - " & data
            Else
                txtMsg.Text = Now.ToString(gszDateTimeShortSecondFormat) & " - " & data & vbCrLf & txtMsg.Text
            End If
        End If
    End Sub

    Private Delegate Sub DoStuffDelegate(ByVal data As String)

    Private Sub bgwkWork_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwkWork.DoWork
        Dim dblCount As Integer = 1

        ' Each pass is one full poll. An exception is logged and shown, but the loop keeps
        ' running, so one failing poll does not stop the worker.
        While (Not bgwkWork.CancellationPending)

            Try
                Call DoEOrderAutoSendOrder()
            Catch ex As Exception
                clsCommon.LogException("frmEOrder_AutoSend.bgwkWork_DoWork.Error : ", ex)
                AddMsg_CallBack("Error : " & ex.Message)
            End Try

            ' Checked again after the pass so a cancel skips the one-second sleep.
            If bgwkWork.CancellationPending Then
                Exit Sub
            End If

            dblCount = dblCount + 1
            System.Threading.Thread.Sleep(1000)
        End While
    End Sub
    ''' <summary>
    ''' Clears bStart so Start works again; silver Start with red Stop marks the stopped state.
    ''' </summary>
    Private Sub bgwkWork_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwkWork.RunWorkerCompleted
        bStart = False
        btStart.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Silver, Color.White},
                        .iPoint = {0.0F, 1.0F}}
        btStop.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Red, Color.White},
                       .iPoint = {0.0F, 1.0F}}

    End Sub

    ''' <summary>
    ''' InitListItem and InitVal must run before the worker starts, because the worker uses these
    ''' tables. An empty merchant code, a Nothing config or an exception falls through and disables
    ''' both buttons.
    ''' </summary>
    Private Sub frmEOrder_AutoSend_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call clsMain.InitListItem(dtOdrDtl,
                                dtOdrDtlRowVer,
                                dtOdrHdr,
                                dtTrnHdr)
        Call InitVal()

        If gszEOderMchtCode = "" Then
            AddMsg_CallBack("EOrder Merchant Code Empty")
        Else
            Try
                Dim dsMcht As DataSet = clsApiSvc.GetMchtConfig(gszEOderMchtCode)

                If dsMcht Is Nothing Then
                    AddMsg_CallBack("Merchant Not Found")
                Else
                    ' Starts the worker directly and leaves before the buttons are disabled.
                    btStart_ClickButtonArea(btStart, Nothing)
                    Exit Sub
                End If
            Catch ex As Exception
                AddMsg_CallBack(ex.Message)
            End Try

        End If

        btStart.Enabled = False
        btStop.Enabled = False

    End Sub


    ''' <summary>
    ''' Refuses to start while bStart is set or the worker is still busy, for example while a
    ''' cancelled pass is finishing. Green Start with silver Stop marks running.
    ''' </summary>
    Private Sub btStart_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btStart.ClickButtonArea
        If bStart Then
            Exit Sub
        End If

        If bgwkWork.IsBusy Then
            Exit Sub
        End If

        bStart = True
        AddMsg_CallBack("Start")
        bgwkWork.RunWorkerAsync()

        btStart.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Green, Color.White},
                       .iPoint = {0.0F, 1.0F}}
        btStop.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Silver, Color.White},
                       .iPoint = {0.0F, 1.0F}}

    End Sub

    ''' <summary>
    ''' Only requests cancellation; the worker ends at its next CancellationPending check. Orange
    ''' stays until RunWorkerCompleted sets red, and repeat clicks are ignored while cancellation is
    ''' pending.
    ''' </summary>
    Private Sub btStop_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btStop.ClickButtonArea
        If Not bStart Then
            Exit Sub
        End If

        If bgwkWork.CancellationPending Then
            Exit Sub
        End If

        bgwkWork.CancelAsync()
        AddMsg_CallBack("Cancel by user")
        btStart.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Silver, Color.White},
                                                                   .iPoint = {0.0F, 1.0F}}
        btStop.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = {Color.Orange, Color.White},
                       .iPoint = {0.0F, 1.0F}}
    End Sub
    Private Sub btExit_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles btExit.ClickButtonArea
        ' Keeps clicking Stop and waiting until the worker is no longer busy, and only then closes
        ' the form.
        Do While bgwkWork.IsBusy
            Call btStop.PerformClick()
            Thread.Sleep(500)
            ' The worker's messages (Invoke) and its end, which clears IsBusy, run on this thread.
            Application.DoEvents()
        Loop
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the highest odrdtlCmbGp in dtOdrDtl plus one, or 1 when the table is empty; with
    ''' groups 0, 2 and 5 it returns 6. Lines already added for the current order are counted, so
    ''' each new group gets a distinct id.
    ''' </summary>
    Private Function GetNextMnCmbGpID() As Integer
        Dim intCmbGpID As Integer = 0
        For intI As Integer = 0 To dtOdrDtl.Rows.Count - 1
            If dtOdrDtl.Rows(intI).Item("odrdtlCmbGp") > intCmbGpID Then
                intCmbGpID = dtOdrDtl.Rows(intI).Item("odrdtlCmbGp")
            End If
        Next

        Return intCmbGpID + 1

    End Function
    ''' <summary>
    ''' For each header row, picks its detail rows, loads the table's order via GetTableInfo,
    ''' appends one line per item, updates the header and sends. Rows without lz, without details or
    ''' whose table fails to load are skipped.
    ''' </summary>
    Private Sub DoEOrderAutoSendOrder()
        Try
            Dim bOK As Boolean
            Dim drDetail As DataRow
            Dim dsOrdList As DataSet

            dsOrdList = clsApiSvc.GetAutoSendOrderList()
            If dsOrdList.Tables("ListOfTrnHdr").Rows.Count > 0 Then
                AddMsg_CallBack("Food Order Count : " & dsOrdList.Tables("ListOfTrnHdr").Rows.Count)
            End If

            If bgwkWork.CancellationPending Then
                Exit Sub
            End If

            For Each drRow As DataRow In dsOrdList.Tables("ListOfTrnHdr").Rows
                If bgwkWork.CancellationPending Then
                    Exit Sub
                End If

                ' lz is the value passed to GetTableInfo, so a header row without it cannot be
                ' placed.
                If drRow.Item("lz") = "" Then Continue For

                ' The detail rows sharing this row's lf, sorted by fk; the value is placed in the
                ' filter unquoted.
                Dim darr() As DataRow = dsOrdList.Tables("ListOfTrnDtl").Select("lf=" & drRow.Item("lf"), "fk")

                If darr.Length = 0 Then Continue For

                bOK = clsMain.GetTableInfo(drRow.Item("lz"), False, dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer)
                If bOK = False Then Continue For

                AddMsg_CallBack("Order Process : " & drRow.Item("oa"))

                Dim szOrdNo As String = ""
                Dim szItemList As String = ""
                Dim intDuration As Integer = 0
                Dim lstMnFmID As New List(Of Integer)
                Dim intCatID As Integer
                Dim intCmbGp As Integer = 0
                Dim intCmbNewGp As Integer = 0


                For intI As Integer = 0 To darr.Length - 1
                    drDetail = darr(intI)

                    ' Lines with both lu and lv zero, or with no item info, are skipped. Because
                    ' odrdtlIndex comes from intI, a skipped line leaves a gap: if the first line
                    ' is skipped, the next one gets index 2.
                    If drDetail.Item("lu") = 0 AndAlso drDetail.Item("lv") = 0 Then Continue For

                    intCatID = 0
                    Dim dtMn As DataTable = clsMain.GetItemInfo(drDetail.Item("lu"), drDetail.Item("lv"))
                    If dtMn Is Nothing Then Continue For

                    ' The category comes from the item's first row when a mncatid column exists;
                    ' otherwise it stays 0.
                    If intCatID = 0 Then
                        If dtMn.Columns.Contains("mncatid") Then
                            intCatID = dtMn.Rows(0).Item("mncatid")
                        End If
                    End If

                    ' ss 0 means no combo group. A change to a new non-zero ss opens a new group,
                    ' and consecutive lines with the same ss share it. With a max group of 3, ss
                    ' values 0, 7, 7, 9 give 0, 4, 4, 5.
                    If CInt(drDetail.Item("ss")) = 0 Then
                        intCmbNewGp = 0
                    ElseIf intCmbGp <> CInt(drDetail.Item("ss")) Then
                        intCmbGp = drDetail.Item("ss")
                        intCmbNewGp = GetNextMnCmbGpID()
                    End If


                    ' For example, ls = 10 yields "10%", which GenDisp adds to the display text.
                    Dim szPercentUnit As String = ""
                    If mdVal(drDetail.Item("ls")) <> 0 Then
                        szPercentUnit = mdVal(drDetail.Item("ls")).ToString & "%"
                    End If

                    Dim drOrdDtl As DataRow = dtOdrDtl.NewRow
                    drOrdDtl("odrDtlPKWeb") = drDetail.Item("lk")
                    drOrdDtl("odrdtlDesp1") = drDetail.Item("ll")
                    drOrdDtl("odrdtlDesp2") = drDetail.Item("lm")
                    drOrdDtl("odrdtlDesp3") = drDetail.Item("ln")
                    drOrdDtl("odrdtlDisp") = clsMain.GenDisp(drOrdDtl("odrdtlDesp1"), drOrdDtl("odrdtlDesp2"), drOrdDtl("odrdtlDesp3"), szPercentUnit)
                    drOrdDtl("odrdtlQty") = mdVal(drDetail.Item("lo"))
                    drOrdDtl("odrdtlPropAddAmt") = mdVal(drDetail.Item("lq"))
                    drOrdDtl("odrdtlPropMinusAmt") = mdVal(drDetail.Item("lr"))
                    drOrdDtl("odrdtlPropMinusPercent") = mdVal(drDetail.Item("ls"))
                    drOrdDtl("odrdtlPrice") = mdVal(drDetail.Item("lp"))
                    drOrdDtl("odrdtlLineAmt") = mdVal(drDetail.Item("lt"))
                    drOrdDtl("odrdtlTakeAway") = False
                    drOrdDtl("TakeAway") = ""
                    drOrdDtl("odrdtlcatMaxPrice") = 0
                    drOrdDtl("stoitmid") = 0
                    drOrdDtl("catitmid") = intCatID
                    drOrdDtl("odrdtlBillNo") = 0
                    drOrdDtl("odrdtlSpCat") = 0
                    drOrdDtl("odrdtlid") = 0
                    drOrdDtl("odrdtlQtyPaid") = 0
                    drOrdDtl("pnthdrid") = 0
                    drOrdDtl("pntdtlIndex") = 0
                    drOrdDtl("odrdtlIndex") = intI + 1
                    drOrdDtl("odrdtlRowVer64") = 0
                    drOrdDtl("Select") = False
                    drOrdDtl("ktnid") = dtMn.Rows(0).Item("ktnid")
                    drOrdDtl("mnitmid") = dtMn.Rows(0).Item("mnitmid")
                    drOrdDtl("odrdtlKtnTime") = DBNull.Value
                    drOrdDtl("odrdtlCreateTime") = DBNull.Value
                    drOrdDtl("odrdtlKtnEnd") = False
                    drOrdDtl("KtnEnd") = ""
                    drOrdDtl("odrdtlKtnPrepared") = False
                    drOrdDtl("Prepared") = ""
                    drOrdDtl("odrdtlCreateUserDocid") = 0
                    drOrdDtl("odrdtlCreateUser") = glUsrName
                    drOrdDtl("odrdtlRdmPoint") = 0
                    drOrdDtl("odrdtlRdmPhoneNumber") = ""
                    drOrdDtl("odrdtlRdmMbinfid") = 0
                    drOrdDtl("odrdtlRdmPsvid") = 0
                    ' Duration is copied only when the item has one, and only non-null durations
                    ' are added to intDuration.
                    If dtMn.Rows(0).Item("mnitmDuration") IsNot DBNull.Value Then
                        drOrdDtl("odrdtlDuration") = dtMn.Rows(0).Item("mnitmDuration")
                    End If
                    drOrdDtl("odrdtlIsSvcChg") = dtMn.Rows(0).Item("mnitmSvcChg")
                    drOrdDtl("odrdtlIsGovTax") = dtMn.Rows(0).Item("mnitmGovTax")

                    drOrdDtl("odrdtlSvcChgPercent") = mdVal(drDetail.Item("oe"))
                    drOrdDtl("odrdtlSvcChgAmt") = mdVal(drDetail.Item("oh"))
                    drOrdDtl("odrdtlSSTCode") = drDetail.Item("ow")
                    drOrdDtl("odrdtlSSTPercent") = mdVal(drDetail.Item("od"))
                    drOrdDtl("odrdtlSSTAmt") = mdVal(drDetail.Item("og"))

                    drOrdDtl("odrdtlSvcTaxPercent") = 0
                    drOrdDtl("odrdtlSvcTaxAmt") = 0

                    drOrdDtl("odrdtlLineType") = mdGetEOrderLineType(drDetail.Item("sr"))
                    ' A line is marked as combo parent only when sr is 1.
                    drOrdDtl("odrdtlCmbParent") = If(drDetail.Item("sr") = 1, True, False)
                    drOrdDtl("odrdtlCmbGp") = intCmbNewGp

                    If Not IsDBNull(drOrdDtl("odrdtlDuration")) Then
                        intDuration += drOrdDtl("odrdtlDuration")
                    End If
                    If szItemList <> "" Then
                        szItemList += ","
                    End If
                    ' Comma-separated lk values, such as "101,102", which are marked loaded only
                    ' after a successful send.
                    szItemList += drDetail.Item("lk").ToString

                    dtOdrDtl.Rows.Add(drOrdDtl)

                Next

                ' drDetail is reused here for the first header row of the loaded table order.
                drDetail = dtOdrHdr.Rows(0)
                drDetail.Item("cstid") = drRow.Item("m")
                drDetail.Item("cstDispName") = clsMain.GetCustomerName(drRow.Item("m"))
                drDetail.Item("odrhdrPax") = drRow.Item("ot")
                drDetail.Item("odrhdrDuration") = intDuration
                ' odrhdrEodrRefid collects the lf values without duplicates: "12" plus 15 becomes
                ' "12,15", while 12 again leaves it unchanged.
                If drDetail.Item("odrhdrEodrRefid") IsNot DBNull.Value AndAlso drDetail.Item("odrhdrEodrRefid") <> "" Then
                    If Not drDetail.Item("odrhdrEodrRefid").ToString.Split(",").ToList.Contains(drRow.Item("lf")) Then
                        drDetail.Item("odrhdrEodrRefid") += "," & drRow.Item("lf")
                    End If
                Else
                    drDetail.Item("odrhdrEodrRefid") = drRow.Item("lf")
                End If

                ' This is the last cancel check; once SendSaveOrder is called, the order is
                ' finished even if Stop is pressed.
                If bgwkWork.CancellationPending Then
                    Exit Sub
                End If

                ' szOrdNo and lstMnFmID are passed in here and then used in the failure message
                ' and for kitchen printing.
                bOK = clsDBExec.SendSaveOrder(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, "Send", glUsrName, szOrdNo, lstMnFmID, enumReceiptPaperType.mPOSStarBasic, "")
                If bOK Then
                    AddMsg_CallBack("Order Send Success : " & drRow.Item("oa"))
                    If szItemList <> "" Then
                        clsApiSvc.SetDtlLoaded(szItemList, True)
                    End If

                    clsPrintDoc.KtnPrint(Me, lstMnFmID)

                Else
                    AddMsg_CallBack("Order Send Fail : " & drRow.Item("oa") & " : " & szOrdNo)
                    clsCommon.LogException("DoEOrderAutoSendOrder.SendSaveOrder.Error : " & szOrdNo)
                End If

            Next

        Catch ex As Exception
            ' The exception is wrapped so the worker loop logs it and carries on to the next poll.
            Throw New Exception("DoEOrderAutoSendOrder", ex)
        End Try
    End Sub


    ''' <summary>
    ''' Runs two queries in one batch: table 0 gives the GST display name, and table 1 gives the
    ''' service charge rate and name. A global is set only when its row exists, so otherwise the
    ''' earlier value is kept.
    ''' </summary>
    Private Sub InitVal()
        Dim szSqlquery As String = ""
        Dim dsTmp As New DataSet

        szSqlquery = szSqlquery & " Select comFloat, comString  from TCommon where comid=" & enumComID.GSTTax & "; "
        szSqlquery = szSqlquery & " Select comFloat, comString  from TCommon where comid=" & enumComID.SvcChgFee & "; "

        Call mdSQLFillData(szSqlquery, dsTmp)

        If dsTmp.Tables(0).Rows.Count <> 0 Then
            gszTaxDisplayName = dsTmp.Tables(0)(0).Item("comString")
        End If
        If dsTmp.Tables(1).Rows.Count <> 0 Then
            gdecSvcChgFee = dsTmp.Tables(1)(0).Item("comFloat")
            gszSvcChgDisplayName = dsTmp.Tables(1)(0).Item("comString")
        End If

    End Sub
End Class
