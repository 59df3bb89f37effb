Imports System.Data.SqlClient
Public Class dlgAxisStoLenGen
    Dim _dtList As New DataTable
    Private _nBchid As Integer
    Dim _dtGrpEdit As DataTable
    Dim _nCodeLength As Integer = 5

    ''' <summary>
    ''' Stays open when Save returns False, so the user can correct the list or the selected item
    ''' and try again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' In group mode (branch id 9999), _dtGrpEdit is loaded with the TBchInfo ids, aliased to
    ''' bchid. Save, DeleteLens and AddChangeUpdates later read these ids to write one row per
    ''' listed branch.
    ''' </summary>
    Private Sub dlgAxisStoLenGen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If gnBchid = 9999 Then
            Dim sSQLGrp As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(sSQLGrp, _dtGrpEdit, Nothing)
        End If
        _nBchid = gnBchid

        'InitGrid
        InitListItem()

        ' Index 1 selects "-" as the default sign. The sign text is pasted directly into the
        ' generated names and codes.
        cbSPHSign.Properties.Items.Add("+")
        cbSPHSign.Properties.Items.Add("-")
        cbSPHSign.SelectedIndex = 1

        cbCYLSign.Properties.Items.Add("+")
        cbCYLSign.Properties.Items.Add("-")
        cbCYLSign.SelectedIndex = 1

        pbProgress.Visible = False
        Dim Stotem As New DataSet

        Dim sSQL As String

        'Dapatkan
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            _nCodeLength = 5

        Else
            _nCodeLength = 7

        End If

        ' The lookup offers only active items in the current branch with ktnOpen=1 and codes no
        ' longer than _nCodeLength. The query text ends in ";" and fills table 0 of Stotem.
        sSQL = " Select stoitmid,stoitmCode,stoitmName,stoitmCatName from VStoItmAcc where  LEN(stoitmCode)<=" & _nCodeLength & " and stoitmActive=1 and ktnOpen=1 and bchid=" & _nBchid & "; "

        mdSQLFillData(sSQL, Stotem, Nothing)

        sluStoitm.Properties.DataSource = Stotem.Tables(0)
        sluStoitm.Properties.ValueMember = "stoitmid"
        sluStoitm.Properties.DisplayMember = "stoitmName"
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmCode", "Item Code", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmName", "Item Name", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluStoitmView, "stoitmCatName", "Brand", True, False)
    End Sub

    ''' <summary>
    ''' Builds the two columns that btGenerate fills and that Save and DeleteLens read back by name.
    ''' The grid is bound once, so later Clear and Add calls on _dtList show in the grid without
    ''' binding again.
    ''' </summary>
    Private Sub InitListItem()

        _dtList.Columns.Add("Name", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))
        If gcList.DataSource Is Nothing Then
            gcList.DataSource = _dtList
        End If


    End Sub
    Private Sub btGenerate_Click(sender As Object, e As EventArgs) Handles btGenerate.Click
        ' Clearing first makes each Generate replace the list rather than add to it. The list is
        ' also left empty when one of the checks below exits.
        _dtList.Clear()
        Dim sSQL As String

        ' Generation stops without a message when no template is chosen or any of the four range
        ' boxes is blank.
        If sluStoitm.EditValue Is Nothing Then Exit Sub
        If txtSPHPFrom.Text.Trim = "" Then Exit Sub
        If txtSPHPTo.Text.Trim = "" Then Exit Sub
        If txtCYLPFrom.Text.Trim = "" Then Exit Sub
        If txtCYLPTo.Text.Trim = "" Then Exit Sub

        Dim nSPHFrom As Integer = mdVal(txtSPHPFrom.Text)
        Dim nSPHTo As Integer = mdVal(txtSPHPTo.Text)
        Dim nCYLFrom As Integer = mdVal(txtCYLPFrom.Text)
        Dim nCYLTo As Integer = mdVal(txtCYLPTo.Text)

        Dim dtStoItm As New DataTable
        Dim dtItmtype As New DataTable

        Dim dr As DataRow
        Dim sItemCode As String

        ' Reads the template item's code in the current branch. Rows(0) expects the selected id to
        ' exist there.
        sSQL = " Select stoitmCode  from VStoItmAcc where stoitmid=" & sluStoitm.EditValue & " and bchid=" & _nBchid & "; "
        mdSQLFillData(sSQL, dtStoItm, Nothing)
        dr = dtStoItm.Rows(0)

        'Check Length
        If CStr(dr("stoitmCode")).Length + 9 > 80 Then
            sItemCode = CStr(dr("stoitmCode")).Substring(0, 71)
        Else
            sItemCode = Trim(CStr(dr("stoitmCode")))
        End If


        ' Powers step by 25 inclusive at both ends. SPH 0 to 100 gives 0, 25, 50, 75 and 100, and
        ' CYL 0 to 50 gives 0, 25 and 50, which makes 5 × 3 = 15 rows. A From larger than its To
        ' yields no rows.
        For nSphPower = nSPHFrom To nSPHTo Step 25
            For nCylPower = nCYLFrom To nCYLTo Step 25
                dr = _dtList.NewRow
                ' The name uses the displayed item name and a space plus the selected sign before
                ' each power, while the code uses the bare sign. For example, minus signs with SPH
                ' 125 and CYL 50 give "Name -0125 -050" and "CODE-0125-050".
                dr("Name") = sluStoitm.Text & " " & cbSPHSign.Text & nSphPower.ToString("0000") & " " & cbCYLSign.Text & nCylPower.ToString("000")
                dr("stoitmCode") = sItemCode & cbSPHSign.Text & nSphPower.ToString("0000") & cbCYLSign.Text & nCylPower.ToString("000")
                _dtList.Rows.Add(dr)
            Next

        Next

    End Sub

    ''' <summary>
    ''' The change-table and TCommon updates that end a save or a delete.
    ''' </summary>
    Private Sub AddChangeUpdates(ByRef sSQL As String)
        ' ByRef lets the caller pass in either its running batch or an empty string, and then send
        ' the result. In group mode, one change-table entry is added for each branch id in
        ' _dtGrpEdit.
        If _nBchid = 9999 Then
            For ngrp As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                mdDBUpdateChangeTable(sSQL, "TStoItmAcc", _dtGrpEdit.Rows(ngrp)("bchid"))
            Next
        End If

        ' Every save or delete that changed something stamps the refresh time and adds 1 to the
        ' revision counter in TCommon.
        sSQL = sSQL & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf

        sSQL = sSQL & " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf
    End Sub

    ''' <summary>
    ''' Returns True only when every generated row's batch returned an Integer. Each new item copies
    ''' the template's settings from the full VStoItmAcc row and takes its name and code from
    ''' _dtList. An empty list still shows the success message and returns True, with no change
    ''' updates sent.
    ''' </summary>
    Private Function Save() As Boolean
        Dim Stotem As New DataSet
        Dim dtSto As New DataTable
        Dim sSQL As String
        Dim dr As DataRow
        Dim bSaved As Boolean = False
        If sluStoitm.EditValue Is Nothing Then Return False

        sSQL = " Select *,  CAST(stoitmRowVer AS bigint) as stoitmRowVer64  from VStoItmAcc where stoitmid=" & sluStoitm.EditValue

        sSQL = sSQL & " and bchid=" & _nBchid & "; "

        mdSQLFillData(sSQL, Stotem, Nothing)
        ' Later fields are read from dr, the template row, for every generated item.
        dtSto.Merge(Stotem.Tables(0))

        dr = dtSto.Rows(0)
        pbProgress.Visible = True
        ' Max equals the row count, and each loop pass steps by 1, so the bar is full after the
        ' last row.
        pbProgress.Properties.Maximum = _dtList.Rows.Count
        pbProgress.Properties.Minimum = 0
        pbProgress.Properties.Step = 1
        pbProgress.Position = 0
        ' Paired with mdWait(False) at SaveEnd, which the normal path and the failure GoTo both
        ' reach.
        mdWait(True)
        For nRow = 0 To _dtList.Rows.Count - 1
            ' Repaints the form and progress bar during the long loop, which runs on the UI
            ' thread.
            Me.Update()
            pbProgress.PerformStep()
            pbProgress.Update()
            Dim sSQLVal As String = ""
            Dim sSQLIns As String = ""
            Dim sSQLParam As String = ""
            ' Each list row is sent as its own batch, so a failure partway leaves earlier rows
            ' saved.
            sSQL = ""

            sSQL = sSQL & " declare @stoitmid int " & vbCrLf
            sSQL = sSQL & " declare @Count int " & vbCrLf

            ' A row counts as a duplicate only when both its name and code match in this branch.
            ' Single quotes are doubled for the SQL literal, so O'Neil becomes O''Neil.
            sSQL = sSQL & " select @Count=(Select count(*) From TStoItmAcc Where stoitmName='" & Replace(CStr(_dtList.Rows(nRow)("Name")), "'", "''") & "'" & " AND stoitmCode='" & Replace(CStr(_dtList.Rows(nRow)("stoitmCode")), "'", "''") & "'" & " AND bchid=" & _nBchid & ") " & vbCrLf
            ' A duplicate returns -1 before the transaction starts, so nothing is inserted for it.
            sSQL = sSQL & " if @Count>0 BEGIN select -1 RETURN END " & vbCrLf

            ' The new id is the highest id in this branch below the fixed bound, plus 1. With no
            ' rows, ISNULL gives 0 and the first id is 1.
            sSQL = sSQL & " select @stoitmid=(ISNULL((Select max(stoitmid) From TStoItmAcc where bchid=" & _nBchid & " AND stoitmid<CAST(0x7FFFFBFF as int)),0)) " & vbCrLf

            sSQL = sSQL & " select @stoitmid=@stoitmid + 1 " & vbCrLf

            sSQL = sSQL & " begin transaction " & vbCrLf
            'InsertString
            sSQLVal = ""
            sSQLIns = ""
            sSQLParam = ""


            ' The True flag is used for values that are SQL expressions rather than data, such as
            ' @stoitmid, null and GETDATE(). The name and code come from the generated list, while
            ' the other fields below copy the template.
            mdDBInstString(sSQLIns, sSQLVal, "stoitmid", "@stoitmid", sSQLParam, True)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmName", _dtList.Rows(nRow)("Name"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmRcpName", _dtList.Rows(nRow)("Name"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmKtnName", "", sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCode", _dtList.Rows(nRow)("stoitmCode"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmBarCode", "", sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmPLU", "", sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCommission", dr("stoitmCommission"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmTypeCommissionPercent", dr("stoitmTypeCommissionPercent"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmCommission2", dr("stoitmCommission2"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmTypeCommissionPercent2", dr("stoitmTypeCommissionPercent2"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCommission3", dr("stoitmCommission3"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmTypeCommissionPercent3", dr("stoitmTypeCommissionPercent3"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmPmtCommission", dr("stoitmPmtCommission"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmTypePmtCommPercent", dr("stoitmTypePmtCommPercent"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmPointPrice", dr("stoitmPointPrice"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmTypePointPricePercent", dr("stoitmTypePointPricePercent"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmSvcChg", dr("stoitmSvcChg"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmGovTax", dr("stoitmGovTax"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmHide", dr("stoitmHide"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCanSell", dr("stoitmCanSell"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCanPrint", dr("stoitmCanPrint"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmActive", dr("stoitmActive"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmBackColor", 0, sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmForeColor", 0, sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "cstsprid", dr("cstsprid"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "itmtypeid", dr("itmtypeid"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "itmgrpid", dr("itmgrpid"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmMemo", dr("stoitmMemo"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmMemo1", dr("stoitmMemo1"), sSQLParam, False)

            ' Nullable template values are written as a literal null expression. The remaining
            ' fields are passed unchanged.
            If dr("stoitmReOrder") Is DBNull.Value Then
                mdDBInstString(sSQLIns, sSQLVal, "stoitmReOrder", "null", sSQLParam, True)
            Else
                mdDBInstString(sSQLIns, sSQLVal, "stoitmReOrder", dr("stoitmReOrder"), sSQLParam, False)
            End If

            If dr("stoitmOrderQty") Is DBNull.Value Then
                mdDBInstString(sSQLIns, sSQLVal, "stoitmOrderQty", "null", sSQLParam, True)
            Else
                mdDBInstString(sSQLIns, sSQLVal, "stoitmOrderQty", dr("stoitmOrderQty"), sSQLParam, False)
            End If
            If dr("stoitmPrice") Is DBNull.Value Then
                mdDBInstString(sSQLIns, sSQLVal, "stoitmPrice", "null", sSQLParam, True)
            Else
                mdDBInstString(sSQLIns, sSQLVal, "stoitmPrice", dr("stoitmPrice"), sSQLParam, False)
            End If

            If dr("stoitmMinPrice") Is DBNull.Value Then
                mdDBInstString(sSQLIns, sSQLVal, "stoitmMinPrice", "null", sSQLParam, True)
            Else
                mdDBInstString(sSQLIns, sSQLVal, "stoitmMinPrice", dr("stoitmMinPrice"), sSQLParam, False)
            End If

            mdDBInstString(sSQLIns, sSQLVal, "stoitmCatid", dr("stoitmCatid"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmUnitID", dr("stoitmUnitID"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmSyncFlag", 0, sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmType", dr("stoitmType"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "ktnid", dr("ktnid"), sSQLParam, False)

            mdDBInstString(sSQLIns, sSQLVal, "stoitmCostPrice", dr("stoitmCostPrice"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmMvAvg", dr("stoitmMvAvg"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmCreateDate", "GETDATE()", sSQLParam, True)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmGSTSpyid", dr("stoitmGSTSpyid"), sSQLParam, False)
            mdDBInstString(sSQLIns, sSQLVal, "stoitmGSTPchid", dr("stoitmGSTPchid"), sSQLParam, False)

            If dr("stocommlvlid") Is DBNull.Value Then
                mdDBInstString(sSQLIns, sSQLVal, "stocommlvlid", "null", sSQLParam, True)
            Else
                mdDBInstString(sSQLIns, sSQLVal, "stocommlvlid", dr("stocommlvlid"), sSQLParam, False)
            End If

            Dim sSQLInsRow As String
            Dim sSQLValRow As String
            If _nBchid = 9999 Then
                For nRowGrp = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Each branch starts from fresh copies of the shared column and value lists.
                    ' Without the copies, each branch's bchid would be added on top of the
                    ' previous ones.
                    sSQLInsRow = sSQLIns
                    sSQLValRow = sSQLVal

                    mdDBInstString(sSQLInsRow, sSQLValRow, "bchid", _dtGrpEdit.Rows(nRowGrp)("bchid"), "|", False)

                    ' All branches share the same @stoitmid, so one id is used across every branch
                    ' in the group.
                    mdSqlTSql.mdSQLTransInsert(sSQL, "TStoItmAcc", sSQLInsRow, sSQLValRow)

                    ' The delete before the insert keeps a single TStoItmMvg row per item and
                    ' branch. The moving average and cost price are copied from the template.
                    sSQL = sSQL & " DELETE FROM TStoItmMvg where stoitmid=@stoitmid AND bchid=" & _dtGrpEdit.Rows(nRowGrp)("bchid") & vbCrLf

                    sSQL = sSQL & " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                    sSQL = sSQL & " Values (@stoitmid," & SqlNumber(dr("stoitmMvAvg")) & "," & SqlNumber(dr("stoitmCostPrice")) & "," & _dtGrpEdit.Rows(nRowGrp)("bchid") & ") ; " & vbCrLf


                Next
            Else
                mdDBInstString(sSQLIns, sSQLVal, "bchid", _nBchid, "|", False)

                mdSqlTSql.mdSQLTransInsert(sSQL, "TStoItmAcc", sSQLIns, sSQLVal)

                'Add New
                sSQL = sSQL & " DELETE FROM TStoItmMvg where stoitmid=@stoitmid AND bchid=" & _nBchid & vbCrLf

                sSQL = sSQL & " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                sSQL = sSQL & " Values (@stoitmid," & SqlNumber(dr("stoitmMvAvg")) & "," & SqlNumber(dr("stoitmCostPrice")) & "," & _nBchid & ") ; " & vbCrLf

            End If
            ' Change-table and TCommon updates are sent once, in the last row's batch, or in a batch
            ' of their own when the last row already exists after earlier rows were saved. A failure
            ' on an earlier row exits before they are sent.
            If nRow = _dtList.Rows.Count - 1 Then
                AddChangeUpdates(sSQL)
            End If
            sSQL = sSQL & " COMMIT TRANSACTION " & vbCrLf
            ' The batch's result is the new id, or -1 from the duplicate check above.
            sSQL = sSQL & " Select @stoitmid " & vbCrLf


            ' An Integer result counts as success. Anything else is treated as a message to show.
            Dim RetVal As Object = mdSQLTransEndRet(sSQL)

            If TypeOf (RetVal) Is Integer Then
                ' bSaved records that at least one row in this run was inserted. Only then are the
                ' change updates sent on their own when the last row turns out to be a duplicate.
                If RetVal <> -1 Then bSaved = True
                If RetVal = -1 AndAlso bSaved AndAlso nRow = _dtList.Rows.Count - 1 Then
                    sSQL = ""
                    AddChangeUpdates(sSQL)
                    mdSQLTransEndRet(sSQL)
                End If
            Else
                ' The message is shown, and the jump leaves Save at its default False, so the
                ' dialog stays open.
                MsgBox(RetVal, MsgBoxStyle.Exclamation)
                GoTo SaveEnd

            End If

        Next
        pbProgress.Visible = False
        Me.Update()
        MsgBox("Successful Save", MsgBoxStyle.Information)

        Save = True
SaveEnd:
        mdWait(False)

    End Function

    ''' <summary>
    ''' Deletes the items whose codes match the current generated list, so the list must be
    ''' generated first with the same item and ranges. An item is removed only when it exists in
    ''' this branch and has no rows in TStoTrans.
    ''' </summary>
    Private Function DeleteLens() As Boolean
        Dim DtSet As New DataSet
        Dim dtGrp As New DataTable
        Dim sSQL As String
        Dim bDelete As Boolean = False
        Dim bFailed As Boolean = False
        If sluStoitm.EditValue Is Nothing Then Return False
        sSQL = ""

        pbProgress.Visible = True
        pbProgress.Properties.Maximum = _dtList.Rows.Count
        pbProgress.Properties.Minimum = 0
        pbProgress.Properties.Step = 1
        pbProgress.Position = 0
        mdWait(True)
        For nRow = 0 To _dtList.Rows.Count - 1
            sSQL = ""
            sSQL = sSQL & " declare @stoitmid int " & vbCrLf
            sSQL = sSQL & " declare @Count int " & vbCrLf
            sSQL = sSQL & " declare @delete int " & vbCrLf
            sSQL = sSQL & " SET @delete=0 " & vbCrLf
            sSQL = sSQL & " begin transaction " & vbCrLf
            Me.Update()
            pbProgress.PerformStep()
            pbProgress.Update()
            Dim sSQLVal As String = ""
            Dim sSQLIns As String = ""
            Dim sSQLParam As String = ""

            'Get StoItmid
            sSQL = sSQL & " select @stoitmid=(ISNULL((Select stoitmid From TStoItmAcc where stoitmCode='" & Replace(CStr(_dtList.Rows(nRow)("stoitmCode")), "'", "''") & "'" & " AND bchid=" & _nBchid & "),0)) " & vbCrLf
            sSQL = sSQL & " select @Count=(Select count(*) From TStoTrans Where stoitmid=@stoitmid) " & vbCrLf
            sSQL = sSQL & " IF @count=0 AND @stoitmid>0 BEGIN " & vbCrLf

            ' In group mode this delete has no bchid filter, so it removes the id from every branch.
            Dim sBchFilter As String = ""
            If _nBchid <> 9999 Then sBchFilter = " AND bchid=" & _nBchid
            sSQL = sSQL & " DELETE FROM TStoItmAcc WHERE stoitmid=@stoitmid" & sBchFilter & " " & vbCrLf

            sSQL = sSQL & " DELETE FROM TStoItmMvg WHERE stoitmid=@stoitmid" & sBchFilter & " " & vbCrLf
            sSQL = sSQL & " SET @delete=1 " & vbCrLf

            sSQL = sSQL & " END " & vbCrLf


            sSQL = sSQL & " COMMIT TRANSACTION " & vbCrLf
            ' Returns 1 when the item was deleted and 0 when it was skipped because it was missing
            ' or had transactions.
            sSQL = sSQL & " Select @delete " & vbCrLf

            Dim RetVal As Object = mdSQLTransEndRet(sSQL)

            ' A result of 1 means this row was deleted. Other Integer results are not reported. A
            ' non-Integer result is shown to the user and ends the delete.
            If TypeOf (RetVal) Is Integer Then
                If RetVal = 1 Then
                    bDelete = True

                End If
            Else
                MsgBox(RetVal, MsgBoxStyle.Exclamation)
                bFailed = True
                Exit For
            End If

        Next

        ' The change updates are sent once after the loop. Because of that, rows deleted before a
        ' failing batch still get them.
        If bDelete Then
            sSQL = ""
            AddChangeUpdates(sSQL)
            Dim RetVal As Object = mdSQLTransEndRet(sSQL)
        End If

        pbProgress.Visible = False
        Me.Update()
        If bFailed Then
            mdWait(False)
            Return False
        End If
        MsgBox("Successful Delete", MsgBoxStyle.Information)

        ' True unless a batch failed, so the dialog closes even when nothing was deleted.
        DeleteLens = True
        mdWait(False)

    End Function

    ''' <summary>
    ''' Formats numbers with the invariant culture, so 12.5 is written as "12.5" and not "12,5",
    ''' which would break the VALUES list. DBNull becomes the SQL keyword null.
    ''' </summary>
    Private Function SqlNumber(ByVal oValue As Object) As String
        If oValue Is DBNull.Value Then Return "null"
        Return Convert.ToString(oValue, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub btDelete_Click(sender As Object, e As EventArgs) Handles btDelete.Click
        ' Answering No leaves both the list and the database unchanged.
        If MsgBox("Are you sure to delete records? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete Records") = MsgBoxResult.No Then
            Exit Sub

        End If
        ' The dialog closes with OK only when DeleteLens reports that no batch failed.
        If Not DeleteLens() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()


    End Sub
End Class
