' Takes an online order chosen in dlgEOrder_TransList and merges it into the order the form is
' showing. It also opens the queue-number and customer dialogs, prints the order list, and runs
' two timers. DoEOrderList first loads or opens a table through DisplayDetail. It then copies the
' chosen order's header fields into row 0 of _dtOdrHdr and checks the kitchens and menu items
' involved. Next it adds each detail line through MnItmSel or DoEOrderAddOpenItem, and marks the
' lines as loaded through clsApiSvc. Most order methods here read or write row 0 of _dtOdrHdr, and
' they finish with LVRefresh so the list redraws.
Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    Private Class clsBtCat
        Public _bOpenTbl As Boolean
    End Class

    Private Delegate Sub DoStuffDelegate(data As String, szPrevData As String)

    Public Sub DoEOrderList()
        Dim dlg As New dlgEOrder_TransList
        dlg.StartPosition = FormStartPosition.CenterParent

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' SelectedRows(0) is read without a guard here and below, so this relies on the dialog
            ' returning OK only while a row is selected.
            If dlg.dgLVHdr.SelectedRows(0).Cells("mw").Value = mdConst.enumEOrder_SchdType.ScanAndOrder Then
                DisplayDetail(0, dlg.dgLVHdr.SelectedRows(0).Cells("lz").Value, False)
                ' EnableTable follows whether DisplayDetail actually loaded a header row.
                If _dtOdrHdr.Rows.Count > 0 Then
                    EnableTable(True)
                Else
                    EnableTable(False)
                End If

                lbHdrClosed.Visible = False
            Else
                ' _bFromEOrder is True only while the table dialog is open, and it is cleared on
                ' both the OK and the cancel outcome.
                _bFromEOrder = True
                Dim dlg2 As New frmOrder_TableCreate
                dlg2._bCreate = False
                dlg2._bIsEOrderList = True
                dlg2._bPromptMsgOnExit = True
                dlg2._TableSelType = frmOrder_TableCreate.enumTableSelType.TypeOpenTble
                clsShare.MaximizedWindow(dlg2)
                If dlg2.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' A nonzero _nID opens an existing order by id. Otherwise the table number is
                    ' used, and an empty table number passes True as the third argument.
                    If dlg2._nID <> 0 Then
                        DisplayDetail(dlg2._nID, "0", False)
                    Else
                        If dlg2._szTableNum = "" Then
                            DisplayDetail(0, dlg2._szTableNum, True)
                        Else
                            DisplayDetail(0, dlg2._szTableNum, False)
                        End If
                    End If

                    If _dtOdrHdr.Rows.Count > 0 Then
                        EnableTable(True)
                    Else
                        EnableTable(False)
                    End If
                    lbHdrClosed.Visible = False
                    _bFromEOrder = False
                Else
                    _bFromEOrder = False
                    Exit Sub
                End If
            End If

            ' Each path that reaches lbEnableBtn calls mdWait(False) first, so the wait state
            ' never stays on.
            mdWait(True)
            btSendToKtn.Enabled = False
            btTableSel.Enabled = False
            Dim szUsrName As String
            Dim szOrderDetailId As String
            Dim szEodrRefId As String
            szUsrName = mdConst.glUsrName
            szOrderDetailId = dlg.dgLVHdr.SelectedRows(0).Cells("lf").Value
            ' With no header row there is nothing to merge into, so the import stops here.
            If _dtOdrHdr.Rows.Count = 0 Then
                mdWait(False)
                GoTo lbEnableBtn
            End If

            ' DBNull is turned into "" so the string comparison and the += appends below work.
            If _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") = ""
            ' Wrapping both the list and the id in commas matches whole ids only. For example, the
            ' list "12,34" becomes ",12,34,". Searching for ",3," finds nothing, while ",34," is
            ' found and the order is refused as already added.
            If _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" AndAlso ("," & _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid").ToString & ",").Contains("," & szOrderDetailId & ",") Then
                mdWait(False)
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "OrderAlreadyAdded", ""), MsgBoxStyle.OkOnly)
                GoTo lbEnableBtn
            End If

            ' Appends the id with a comma separator: "" plus "34" gives "34", and "12" plus "34"
            ' gives "12,34".
            If _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") <> "" Then
                _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") += ","
            End If
            _dtOdrHdr.Rows(0).Item("odrhdrEodrRefid") += szOrderDetailId

            ' When ld is positive, an empty schedule time takes the row's SchdDate. If a time is
            ' already set, for example from an earlier merged order, it is replaced with
            ' 1970-01-01.
            If dlg.dgLVHdr.SelectedRows(0).Cells("ld").Value > 0 Then 'odrhdrEodrSchdTime
                If _dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") Is DBNull.Value Then
                    _dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") = dlg.dgLVHdr.SelectedRows(0).Cells("SchdDate").Value
                Else
                    _dtOdrHdr.Rows(0).Item("odrhdrEodrSchdTime") = New Date(1970, 1, 1)
                End If
            End If
            ' Pax, customer id and display name are overwritten by the most recently merged order,
            ' not combined.
            _dtOdrHdr.Rows(0).Item("odrhdrPax") = dlg.dgLVHdr.SelectedRows(0).Cells("ot").Value
            _dtOdrHdr.Rows(0).Item("cstid") = dlg.dgLVHdr.SelectedRows(0).Cells("m").Value
            _dtOdrHdr.Rows(0).Item("cstDispName") = dlg.dgLVHdr.SelectedRows(0).Cells("ez").Value

            ' Address and memo are filled only while the header's value is empty, so the first
            ' non-empty value merged is kept.
            If _dtOdrHdr.Rows(0).Item("odrhdrDvAddr") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrDvAddr") = ""
            If dlg.dgLVHdr.SelectedRows(0).Cells("en").Value <> "" AndAlso _dtOdrHdr.Rows(0).Item("odrhdrDvAddr") = "" Then
                _dtOdrHdr.Rows(0).Item("odrhdrDvAddr") = dlg.dgLVHdr.SelectedRows(0).Cells("en").Value
            End If

            If _dtOdrHdr.Rows(0).Item("odrhdrDvMemo") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrDvMemo") = ""
            If dlg.dgLVHdr.SelectedRows(0).Cells("dy").Value <> "" AndAlso _dtOdrHdr.Rows(0).Item("odrhdrDvMemo") = "" Then
                _dtOdrHdr.Rows(0).Item("odrhdrDvMemo") = dlg.dgLVHdr.SelectedRows(0).Cells("dy").Value
            End If

            ' Reference numbers are appended with a comma, like the ref ids, but are not checked
            ' for duplicates.
            If _dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") = ""
            If _dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") <> "" Then
                _dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") += ","
            End If
            _dtOdrHdr.Rows(0).Item("odrhdrEodrRefNo") += dlg.dgLVHdr.SelectedRows(0).Cells("oa").Value.ToString.Trim

            If _dtOdrHdr.Rows(0).Item("odrhdrEodrName") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrEodrName") = ""
            ' Name, email and phone are appended with ", " only when the incoming trimmed value is
            ' non-empty, so blanks add no separator.
            If dlg.dgLVHdr.SelectedRows(0).Cells("ez").Value.ToString.Trim <> "" Then
                If _dtOdrHdr.Rows(0).Item("odrhdrEodrName") <> "" Then
                    _dtOdrHdr.Rows(0).Item("odrhdrEodrName") += ", "
                End If
                _dtOdrHdr.Rows(0).Item("odrhdrEodrName") += dlg.dgLVHdr.SelectedRows(0).Cells("ez").Value.ToString.Trim
            End If

            If _dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") = ""
            If dlg.dgLVHdr.SelectedRows(0).Cells("ly").Value.ToString.Trim <> "" Then
                If _dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") <> "" Then
                    _dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") += ", "
                End If
                _dtOdrHdr.Rows(0).Item("odrhdrEodrEmail") += dlg.dgLVHdr.SelectedRows(0).Cells("ly").Value.ToString.Trim
            End If

            If _dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") = ""
            If dlg.dgLVHdr.SelectedRows(0).Cells("y").Value.ToString.Trim <> "" Then
                If _dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") <> "" Then
                    _dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") += ", "
                End If
                _dtOdrHdr.Rows(0).Item("odrhdrEodrPhone") += dlg.dgLVHdr.SelectedRows(0).Cells("y").Value.ToString.Trim
            End If

            Dim szSQL As String
            szSQL = ""
            Dim szMnItmId As String
            Dim nNxtCmbGpID As Integer
            Dim nCmbGpId As Integer
            szMnItmId = ""
            ' Gathers each row's positive lu value as a comma list of whole numbers for the IN
            ' clauses below.
            For i As Integer = 0 To dlg._dtDtl.Rows.Count - 1 Step 1
                With dlg._dtDtl.Rows(i)
                    If mdVal(.Item("lu")) > 0 Then
                        If szMnItmId <> "" Then szMnItmId += ","
                        szMnItmId += CStr(CLng(mdVal(.Item("lu"))))
                    End If
                End With
            Next
            If szMnItmId <> "" Then
                ' One batch of two statements fills two tables. Table 0 lists kitchens with
                ' ktnOpen=0 that serve those items, and table 1 lists those items with
                ' mnitmActive=0.
                szSQL += " SELECT ktnid, ktnName FROM TKitchen WHERE ktnOpen=0 AND ktnid IN (SELECT ktnid FROM TMnItem WHERE mnitmid IN (" & szMnItmId & "))" & vbCrLf
                szSQL += " SELECT mnitmid, mnitmName FROM TMnItem WHERE mnitmActive=0 AND mnitmid IN (" & szMnItmId & ")" & vbCrLf

                Dim ds As New DataSet
                Call mdSQLFillData(szSQL, ds, Nothing)

                Dim szMsg As String
                szMsg = ""

                ' A table is used only when it has both columns and at least one row.
                If ds.Tables(0).Columns.Count > 1 AndAlso ds.Tables(0).Rows.Count > 0 Then
                    If szMsg <> "" Then
                        szMsg += vbCrLf
                    End If
                    szMsg += "Below Kitchen Not Open : "
                    For Each dr As DataRow In ds.Tables(0).Rows
                        ' Since szMsg is never empty inside the loop, each name goes on its own
                        ' line, e.g. "Below Kitchen Not Open : " followed by a new line and
                        ' "Grill".
                        If szMsg <> "" Then
                            szMsg += vbCrLf
                        End If
                        szMsg += dr.Item("ktnName")
                    Next
                End If
                If ds.Tables(1).Columns.Count > 1 AndAlso ds.Tables(1).Rows.Count > 0 Then
                    If szMsg <> "" Then
                        szMsg += vbCrLf
                    End If
                    szMsg += "Below Menu Item Not Active : "
                    For Each dr As DataRow In ds.Tables(1).Rows
                        If szMsg <> "" Then
                            szMsg += vbCrLf
                        End If
                        szMsg += dr.Item("mnitmName")
                    Next
                End If
                ' Any closed kitchen or inactive item stops the import before a single line is
                ' added, though the header changes above stay in place.
                If szMsg <> "" Then
                    mdWait(False)
                    dlgMsgBox.ShowMsg(Me, szMsg, vbExclamation)
                    GoTo lbEnableBtn
                End If
            End If

            szEodrRefId = ""
            nCmbGpId = 0
            nNxtCmbGpID = 0
            ' Consecutive rows with the same nonzero ss share one id from GetNextMnCmbGpID, and a
            ' zero ss resets it. For example, ss values 5,5,0,5 give ids A,A,0,B, because the zero
            ' breaks the run.
            For i As Integer = 0 To dlg._dtDtl.Rows.Count - 1 Step 1
                With dlg._dtDtl.Rows(i)
                    If CInt(.Item("ss")) = 0 Then
                        nNxtCmbGpID = 0
                        nCmbGpId = 0
                    ElseIf nCmbGpId <> CInt(.Item("ss")) Then
                        nCmbGpId = CInt(.Item("ss"))
                        nNxtCmbGpID = GetNextMnCmbGpID()
                    End If
                    ' When MnItmSel returns Nothing, the line is added as an open item from the
                    ' row's own text, quantity, price and tax values.
                    If MnItmSel(.Item("lu"), .Item("lv"), 0, "", False, .Item("lo"), .Item("lp"), .Item("kz"), .Item("lm"), nNxtCmbGpID, .Item("sr"), True) Is Nothing Then
                        Call DoEOrderAddOpenItem(.Item("ll"), .Item("lm"), .Item("ln"), .Item("lo"), .Item("lp"), .Item("lq"), .Item("oe"), .Item("ow"), .Item("od"))
                    End If
                    ' Every row's lk is collected, whichever path added the line.
                    If szEodrRefId <> "" Then szEodrRefId += ","
                    szEodrRefId += .Item("lk").ToString
                End With
            Next

            ' A positive rs value is added as a delivery-charge discount line.
            If mdVal(dlg.dgLVHdr.SelectedRows(0).Cells("rs").Value) > 0 Then
                Call InsertItemDiscount(mdConst.enumDiscountType.DeliveryCharges, True, mdVal(dlg.dgLVHdr.SelectedRows(0).Cells("rs").Value))
            End If

            ' The lh value accumulates in odrhdrMoney2 across merged orders, with DBNull starting
            ' at 0.
            If mdVal(dlg.dgLVHdr.SelectedRows(0).Cells("lh").Value) > 0 Then
                If _dtOdrHdr.Rows(0).Item("odrhdrMoney2") Is DBNull.Value Then _dtOdrHdr.Rows(0).Item("odrhdrMoney2") = 0
                _dtOdrHdr.Rows(0).Item("odrhdrMoney2") += mdVal(dlg.dgLVHdr.SelectedRows(0).Cells("lh").Value)
            End If

            ' A failure to mark the lines as loaded is only logged; the added lines stay in the
            ' order.
            Try
                If szEodrRefId <> "" Then
                    Call clsApiSvc.SetDtlLoaded(szEodrRefId, True)
                End If
            Catch ex As Exception
                Call clsCommon.LogException("RowDelete.SetTrnHdrDate.Error : ", ex)
            End Try

            LVRefresh()
            mdWait(False)

lbEnableBtn:
            btSendToKtn.Enabled = True
            btTableSel.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds a detail row for a line that matched no menu item. Ids, kitchen and links are set to
    ''' zero, the line type is LineOpenItem, and each service and tax flag is set when its
    ''' percentage is positive. The row is appended to _dtOdrDtl, then the list and the customer
    ''' display are refreshed.
    ''' </summary>
    Public Sub DoEOrderAddOpenItem(szDesp1 As String, szDesp2 As String, szDesp3 As String, decQty As Decimal, decPrice As Decimal, _
                 decPropAddAmt As Decimal, decSvcPercent As Decimal, szTaxCode As String, decTaxPercent As Decimal)
        Dim dr As DataRow

        dr = _dtOdrDtl.NewRow
        dr.Item("odrdtlDesp1") = szDesp1
        ' The second description goes through PropAddToCode with "Open Item" and a zero amount
        ' before being stored.
        dr.Item("odrdtlDesp2") = clsCommon.PropAddToCode(szDesp2, "Open Item", 0D)
        dr.Item("odrdtlDesp3") = szDesp3
        dr.Item("odrdtlDisp") = GenDisp(dr.Item("odrdtlDesp1"), dr.Item("odrdtlDesp2"), dr.Item("odrdtlDesp3"))
        dr.Item("odrdtlQty") = decQty
        dr.Item("odrdtlPropAddAmt") = decPropAddAmt
        dr.Item("odrdtlPrice") = decPrice
        dr.Item("odrdtlTakeAway") = False
        dr.Item("TakeAway") = IIf(dr.Item("odrdtlTakeAway"), "P", "")
        dr.Item("odrdtlcatMaxPrice") = 0
        dr.Item("stoitmid") = 0
        dr.Item("catitmid") = 0
        dr.Item("odrdtlBillNo") = 0
        dr.Item("odrdtlSpCat") = 0
        dr.Item("odrdtlid") = 0
        dr.Item("odrdtlQtyPaid") = 0
        dr.Item("pnthdrid") = 0
        dr.Item("pntdtlIndex") = 0
        dr.Item("odrdtlIndex") = 0
        dr.Item("odrdtlRowVer64") = 0
        dr.Item("Select") = False
        dr.Item("ktnid") = 0
        dr.Item("mnitmid") = 0
        dr.Item("odrdtlKtnTime") = DBNull.Value
        dr.Item("odrdtlCreateTime") = DBNull.Value
        dr.Item("odrdtlKtnEnd") = 0
        dr.Item("odrdtlKtnPrepared") = 0
        dr.Item("odrdtlCreateUserDocid") = 0
        dr.Item("odrdtlPropMinusAmt") = 0
        dr.Item("odrdtlPropMinusPercent") = 0
        dr.Item("odrdtlLineType") = mdConst.enumTrnDtlLineType.LineOpenItem
        dr.Item("odrdtlCreateUser") = mdConst.glUsrName
        dr.Item("odrdtlCmbParent") = False
        dr.Item("odrdtlCmbGp") = 0
        dr.Item("odrdtlRdmPoint") = 0
        dr.Item("odrdtlRdmPhoneNumber") = ""
        dr.Item("odrdtlRdmMbinfid") = 0
        dr.Item("odrdtlRdmPsvid") = 0
        ' Only strictly positive percentages set the flags. The tax percentage is stored while the
        ' service percentage is stored as 0, and all amounts start at 0.
        dr.Item("odrdtlIsSvcChg") = IIf(decSvcPercent > 0, True, False)
        dr.Item("odrdtlIsGovTax") = IIf(decTaxPercent > 0, True, False)
        dr.Item("odrdtlSvcChgPercent") = 0
        dr.Item("odrdtlSvcChgAmt") = 0
        dr.Item("odrdtlSSTCode") = szTaxCode
        dr.Item("odrdtlSSTPercent") = decTaxPercent
        dr.Item("odrdtlSSTAmt") = 0
        dr.Item("odrdtlSvcTaxPercent") = 0
        dr.Item("odrdtlSvcTaxAmt") = 0

        _dtOdrDtl.Rows.Add(dr)

        Call LVRefresh()

        'customer display
        SetCustDisp(1, dr.Item("odrdtlDesp1"), ContentAlignment.TopLeft)
        ' For example, quantity 2 at price 1234.5 shows "2x   1,234.50", and negative prices keep
        ' their minus sign.
        SetCustDisp(2, dr.Item("odrdtlQty") & "x   " & CDbl(dr.Item("odrdtlPrice")).ToString("#,##0.00;-#,##0.00"), ContentAlignment.TopRight)

    End Sub

    ''' <summary>
    ''' Returns at once when the queue-number type is Non. For a new queue the dialog starts with an
    ''' empty number and its result opens a table. Otherwise the current TableNo is prefilled and
    ''' the result is written back to the header.
    ''' </summary>
    Public Sub DoQueue(Optional bNewQueue As Boolean = True)
        If mdConst.gnQueueNoType = mdConst.enumQueueNoType.Non Then Exit Sub
        With New dlgOrder_Queue
            If bNewQueue Then
                ._szTableNo = ""
            Else
                ._szTableNo = _dtOdrHdr.Rows(0).Item("TableNo")
            End If

            ' Only Cancel exits; any other dialog result goes on.
            If .ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            If bNewQueue Then
                Call DisplayDetail(0, ._szTableNo, False)
                Call EnableTable(True)
            Else
                _dtOdrHdr.Rows(0).Item("TableNo") = ._szTableNo
                _dtOdrHdr.Rows(0).Item("odrhdrOrderNo") = ._szTableNo
                ' AcceptChanges marks the renamed header row as unchanged.
                _dtOdrHdr.AcceptChanges()
            End If

            Call LVRefresh()

        End With
    End Sub

    ''' <summary>
    ''' Acts as a one-shot timer that clicks btPLU. PerformClick raises Click only on an enabled
    ''' button, so a disabled button is enabled just for the click and then disabled again.
    ''' </summary>
    Private Sub tmMenu_Tick(sender As System.Object, e As System.EventArgs) Handles tmMenu.Tick
        tmMenu.Stop()

        Dim bPLUEnabled As Boolean
        bPLUEnabled = btPLU.Enabled
        If Not bPLUEnabled Then btPLU.Enabled = True
        btPLU.PerformClick()
        If Not bPLUEnabled Then btPLU.Enabled = False

    End Sub

    ''' <summary>
    ''' The timer is stopped while it works and restarted at tmSignalR_Start on every path, so ticks
    ''' never overlap. An empty merchant code clears the label and skips all checks.
    ''' </summary>
    Private Sub tmSignalR_Tick(sender As System.Object, e As System.EventArgs) Handles tmSignalR.Tick
        tmSignalR.Stop()
        If mdConst.gszEOderMchtCode = "" Then
            lbSignalrStatus.Text = ""
            GoTo tmSignalR_Start
        End If

        ' Only on the server, lanlaTor is relaunched with the database name whenever no process of
        ' that name is running.
        If clsCommon.IsServer Then
            Try
                If clsCommon.GetProcessesByName("lanlaTor").Length = 0 Then
                    clsCommon.LogException("tmSignalR.lanlaTor Not run", Nothing)
                    Process.Start("lanlaTor.exe", "-dbname:" & mdGetSQLDBName())
                End If
            Catch ex As Exception
                clsCommon.LogException("tmSignalR.GetProcessesByName : ", ex)
            End Try
        End If

        lbSignalrStatus.Text = clsCommon.SignalrStatus
        ' dateDisconnected keeps the first tick on which the status was not "Connected" and is
        ' cleared once it is.
        If lbSignalrStatus.Text = "Connected" Then
            dateDisconnected = Nothing
            lbSignalrStatus.ForeColor = Color.Lime
        Else
            ' An unset Date equals Nothing, so this tests whether a disconnect time has been
            ' recorded yet.
            If dateDisconnected = Nothing Then
                dateDisconnected = Now
            End If
            lbSignalrStatus.ForeColor = Color.Red
        End If

        ' After more than 5 minutes without "Connected", every lanlaTor process is killed. On the
        ' next tick none is running, so the block above starts a new one. WaitForExit has no
        ' timeout, so the UI thread waits here until each process exits.
        If clsCommon.IsServer AndAlso dateDisconnected <> Nothing AndAlso DateDiff(DateInterval.Minute, dateDisconnected, Now) > 5 Then
            Try
                For Each p As Process In clsCommon.GetProcessesByName("lanlaTor")
                    p.Kill()
                    p.WaitForExit()
                Next
                dateDisconnected = Nothing
            Catch ex As Exception
                clsCommon.LogException("tmSignalR.Force Close lanlaTor : ", ex)
            End Try
        End If

tmSignalR_Start:
        tmSignalR.Start()
    End Sub

    ''' <summary>
    ''' An odrhdrid of 0 means the order has no saved id yet, so nothing is printed. Row 0 must
    ''' exist.
    ''' </summary>
    Public Sub DoPrintOrderList()
        If _dtOdrHdr.Rows(0).Item("odrhdrid") = 0 Then Exit Sub

        Call clsPrintShare.PrintOderList(Me, _dtOdrHdr.Rows(0).Item("odrhdrid"), mdConst.enumReceiptPaperType.UseDefault, "", "")
    End Sub

    ''' <summary>
    ''' Checks run in order: the CstInfo package, a loaded table, a nonzero customer id, then the
    ''' permission bit. Only an OK from the customer dialog changes the header, and only its display
    ''' name.
    ''' </summary>
    Private Sub lbCst_Click(sender As System.Object, e As System.EventArgs) Handles lbCst.Click
        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.CstInfo, True) Then Exit Sub
        If _dtOdrHdr.Rows.Count = 0 Then Call dlgMsgBox.ShowMsg(Me, mdGetLangString("resLang", "PlsSelectTable", "Please Select Table"), MsgBoxStyle.OkOnly) : Exit Sub

        If mdVal(_dtOdrHdr.Rows(0).Item("cstid")) = 0 Then Exit Sub

        ' The user level is a bit set, and this bit must be present to open the customer list.
        If (glUsrLevel And mdConst.enumUsrLevel.LevelCanViewCustomerList) = 0 Then
            Call dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        With New dlgCstInfo
            ._nId = _dtOdrHdr.Rows(0).Item("cstid")
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                _dtOdrHdr.Rows(0).Item("cstDispName") = ._szCstDispName
                Call LVRefresh()
            End If
        End With

    End Sub

End Class
