''' <summary>
''' Creates new stock items listed in _dtList by copying settings from the item picked in sluStoitm,
''' or deletes the listed items, for branch _nBchid or, when _nBchid is 9999, for each branch row in
''' _dtGrpEdit. Save and DeleteLens both stop with False when sluStoitm has no value. Each walks
''' _dtList one row at a time, sends one SQL batch per row through mdSQLTransEndRet and steps
''' pbProgress. After the loop, AddChangeUpdates appends change-table and TCommon updates once, and
''' only if some row was inserted or deleted. The OK and Delete buttons close the dialog with OK
''' only when their method returns True.
''' </summary>
Public Class dlgMatrixGen

    ''' <summary>
    ''' The dialog stays open when Save returns False, for example when nothing is picked in
    ''' sluStoitm or a batch returns a non-integer result.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Save() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each row holds a Name and a stoitmCode. Its row count drives both loops and the progress bar
    ''' maximum.
    ''' </summary>
    Dim _dtList As New DataTable
    ''' <summary>
    ''' The branch id that every query filters or inserts on. The value 9999 switches the insert and
    ''' the change updates to the rows of _dtGrpEdit.
    ''' </summary>
    Dim _nBchid As Integer
    Private Sub dlgAxisStoLenGen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Adding the same column names a second time throws, so this must run only once per table. The
    ''' grid is bound only when it has no data source yet.
    ''' </summary>
    Private Sub InitListItem()
        _dtList.Columns.Add("Name", Type.GetType("System.String"))
        _dtList.Columns.Add("stoitmCode", Type.GetType("System.String"))

        If gcList.DataSource Is Nothing Then gcList.DataSource = _dtList
    End Sub

    Private Sub btGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenerate.Click
    End Sub

    ''' <summary>
    ''' Read only when _nBchid is 9999. Each row's bchid gets its own insert and its own
    ''' change-table update.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    ' The change-table updates of each grouped branch (at HQ) and the TCommon updates that a save
    ' or a delete of items ends with.
    Private Sub AddChangeUpdates(ByRef strSQL As String)
        If _nBchid = 9999 Then
            For nIndex As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                mdDBUpdateChangeTable(strSQL, "TStoItmAcc", _dtGrpEdit.Rows(nIndex)("bchid"))
            Next
        End If

        ' Each call adds one to the revision, so a save that inserts three rows moves it from 10
        ' to 11, not 14.
        strSQL &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        strSQL &= " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf
    End Sub

    Private Function Save() As Boolean
        Dim strSQL As String
        Dim strTmp, strFld, strVal As String

        Dim dsTmp As New DataSet
        Dim dtTmp As New DataTable
        Dim drTmp As DataRow

        Dim I As Integer
        Dim bSave As Boolean = False

        ' Returns before the progress bar or the wait state is touched, so nothing needs
        ' resetting.
        If sluStoitm.EditValue Is Nothing Then Return False

        ' The source row for the picked item in this branch. Its values are copied into every new
        ' row.
        strSQL = " Select *,  CAST(stoitmRowVer AS bigint) as stoitmRowVer64 " &
                " from VStoItmAcc where stoitmid=" & sluStoitm.EditValue &
                " and bchid=" & _nBchid & "; "
        mdSQLFillData(strSQL, dsTmp)
        dtTmp.Merge(dsTmp.Tables(0))

        drTmp = dtTmp.Rows(0)

        pbProgress.Visible = True
        pbProgress.Properties.Maximum = _dtList.Rows.Count
        pbProgress.Properties.Minimum = 0
        pbProgress.Properties.Step = 1
        pbProgress.Position = 0
        mdWait(True)

        For I = 0 To _dtList.Rows.Count - 1
            Me.Update()
            pbProgress.PerformStep()
            pbProgress.Update()

            strTmp = "" : strFld = "" : strVal = ""

            '-----Check Exist-------
            strSQL = ""
            strSQL &= " declare @stoitmid int " & vbCrLf
            strSQL &= " declare @Count int " & vbCrLf
            ' Names and codes have single quotes doubled so they stay inside SQL string literals.
            strSQL &= " select @Count=(Select count(*) From TStoItmAcc " &
            "Where stoitmName='" & _dtList.Rows(I)("Name").ToString().Replace("'", "''") & "' AND stoitmCode='" & _dtList.Rows(I)("stoitmCode").ToString().Replace("'", "''") & "' AND bchid=" & _nBchid & ") " & vbCrLf
            ' A row that already exists with this name and code makes the batch return -1. Nothing
            ' is inserted, and the loop moves on without a message.
            strSQL &= " if @Count>0 BEGIN select -1 RETURN END " & vbCrLf
            ' The new id is one above the highest id below the cap in this branch. If the highest
            ' is 41, the new row gets 42. With no rows, ISNULL gives 0 and the first id is 1.
            strSQL &= " select @stoitmid=(ISNULL((Select max(stoitmid) From TStoItmAcc where bchid=" & _nBchid & " AND stoitmid<CAST(0x7FFFFBFF as int)),0)) " & vbCrLf
            strSQL &= " select @stoitmid=@stoitmid + 1 " & vbCrLf
            strSQL &= " begin transaction " & vbCrLf
            '------Insert TStoItmAcc-------
            strTmp = "" : strFld = "" : strVal = ""

            ' The True flag passes @stoitmid as SQL text, so the variable computed in the batch is
            ' used.
            mdDBInstString(strTmp, strFld, "stoitmid", "@stoitmid", strVal, True)
            mdDBInstString(strTmp, strFld, "stoitmName", _dtList.Rows(I)("Name"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmRcpName", _dtList.Rows(I)("Name"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmKtnName", "", strVal)
            mdDBInstString(strTmp, strFld, "stoitmCode", _dtList.Rows(I)("stoitmCode"), strVal)

            mdDBInstString(strTmp, strFld, "stoitmBarCode", "", strVal)
            mdDBInstString(strTmp, strFld, "stoitmPLU", "", strVal)

            '-----Inherit from Stock Master------
            mdDBInstString(strTmp, strFld, "stoitmCommission", drTmp("stoitmCommission"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmTypeCommissionPercent", drTmp("stoitmTypeCommissionPercent"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmPmtCommission", drTmp("stoitmPmtCommission"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmTypePmtCommPercent", drTmp("stoitmTypePmtCommPercent"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmPointPrice", drTmp("stoitmPointPrice"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmTypePointPricePercent", drTmp("stoitmTypePointPricePercent"), strVal)

            mdDBInstString(strTmp, strFld, "stoitmSvcChg", drTmp("stoitmSvcChg"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmGovTax", drTmp("stoitmGovTax"), strVal)

            mdDBInstString(strTmp, strFld, "stoitmHide", drTmp("stoitmHide"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmCanSell", drTmp("stoitmCanSell"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmCanPrint", drTmp("stoitmCanPrint"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmActive", drTmp("stoitmActive"), strVal)

            mdDBInstString(strTmp, strFld, "stoitmBackColor", 0, strVal)
            mdDBInstString(strTmp, strFld, "stoitmForeColor", 0, strVal)

            mdDBInstString(strTmp, strFld, "cstsprid", drTmp("cstsprid"), strVal)
            mdDBInstString(strTmp, strFld, "itmtypeid", drTmp("itmtypeid"), strVal)
            mdDBInstString(strTmp, strFld, "itmgrpid", drTmp("itmgrpid"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmMemo", drTmp("stoitmMemo"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmMemo1", drTmp("stoitmMemo1"), strVal)

            ' A null source value is passed as the word null with the same True flag, so the
            ' column is set to SQL NULL and not to a quoted string.
            If drTmp("stoitmReOrder") Is DBNull.Value Then
                mdDBInstString(strTmp, strFld, "stoitmReOrder", "null", strVal, True)
            Else
                mdDBInstString(strTmp, strFld, "stoitmReOrder", drTmp("stoitmReOrder"), strVal)
            End If

            If drTmp("stoitmOrderQty") Is DBNull.Value Then
                mdDBInstString(strTmp, strFld, "stoitmOrderQty", "null", strVal, True)
            Else
                mdDBInstString(strTmp, strFld, "stoitmOrderQty", drTmp("stoitmOrderQty"), strVal)
            End If

            If drTmp("stoitmPrice") Is DBNull.Value Then
                mdDBInstString(strTmp, strFld, "stoitmPrice", "null", strVal, True)
            Else
                mdDBInstString(strTmp, strFld, "stoitmPrice", drTmp("stoitmPrice"), strVal)
            End If

            If drTmp("stoitmMinPrice") Is DBNull.Value Then
                mdDBInstString(strTmp, strFld, "stoitmMinPrice", "null", strVal, True)
            Else
                mdDBInstString(strTmp, strFld, "stoitmMinPrice", drTmp("stoitmMinPrice"), strVal)
            End If

            mdDBInstString(strTmp, strFld, "stoitmCatid", drTmp("stoitmCatid"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmUnitID", drTmp("stoitmUnitID"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmSyncFlag", 0, strVal)
            mdDBInstString(strTmp, strFld, "stoitmType", drTmp("stoitmType"), strVal)

            mdDBInstString(strTmp, strFld, "ktnid", drTmp("ktnid"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmCostPrice", drTmp("stoitmCostPrice"), strVal)
            mdDBInstString(strTmp, strFld, "stoitmMvAvg", drTmp("stoitmMvAvg"), strVal)

            ' Every branch insert in the group reuses the same @stoitmid, so the item has one id
            ' across the branches.
            If _nBchid = 9999 Then
                Dim nIndex As Integer
                For nIndex = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Fresh copies for each branch keep one bchid from building up on top of the
                    ' one before.
                    Dim strTmpBch As String = strTmp
                    Dim strFldBch As String = strFld
                    mdDBInstString(strTmpBch, strFldBch, "bchid", _dtGrpEdit.Rows(nIndex)("bchid"))
                    mdSQLTransInsert(strSQL, "TStoItmAcc", strTmpBch, strFldBch)
                    strSQL &= " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                    strSQL &= " Values (@stoitmid," & drTmp("stoitmMvAvg") & "," & drTmp("stoitmCostPrice") & "," & _dtGrpEdit.Rows(nIndex)("bchid") & ") ; " & vbCrLf
                Next
            Else
                mdDBInstString(strTmp, strFld, "bchid", _nBchid)
                mdSQLTransInsert(strSQL, "TStoItmAcc", strTmp, strFld)
                strSQL &= " Insert Into TStoItmMvg(stoitmid,stoitmMvAvg,stoitmCostPrice,bchid) "
                strSQL &= " Values (@stoitmid," & drTmp("stoitmMvAvg") & "," & drTmp("stoitmCostPrice") & "," & _nBchid & ") ; " & vbCrLf
            End If

            ' The insert for one row commits on its own, so rows inserted before a later failure
            ' stay saved.
            strSQL &= " COMMIT TRANSACTION " & vbCrLf
            strSQL &= " Select @stoitmid " & vbCrLf
            ' The batch returns the new id, or -1 for a duplicate. Any result that is not an
            ' integer is shown as a message and ends the save with False.
            Dim objret As Object = mdSQLTransEndRet(strSQL)
            If Not TypeOf objret Is Integer Then
                MsgBox(objret, MsgBoxStyle.Exclamation)
                GoTo NoSave
            End If
            ' Only a positive id counts as an insert, so a run made up only of duplicates skips
            ' the change updates.
            If CInt(objret) > 0 Then bSave = True
        Next

        ' The change-table and TCommon updates run once per save, after the rows, when any row
        ' was inserted.
        If bSave = True Then
            strSQL = ""
            AddChangeUpdates(strSQL)
            mdSQLTransEndRet(strSQL)
        End If

        pbProgress.Visible = False
        Me.Update()
        MsgBox("Successful Save", MsgBoxStyle.Information)

        Save = True
NoSave:
        mdWait(False)
    End Function

    ''' <summary>
    ''' Deletes each listed code from branch _nBchid, but only where no TStoTrans row refers to it.
    ''' Items that still have transactions are left without a message.
    ''' </summary>
    Private Function DeleteLens() As Boolean
        Dim strSQL As String
        Dim strTmp, strFld, strVal As String

        Dim dsTmp As New DataSet
        Dim dtTmp As New DataTable

        Dim I, nIndex As Integer
        Dim retObj As Object
        Dim bDelete, bSave As Boolean

        bDelete = False : bSave = False
        ' With 9999 the condition is empty, so the transaction check and the deletes cover every
        ' branch for the found id.
        Dim strBchCond As String = If(_nBchid = 9999, "", " AND bchid=" & _nBchid)

        If sluStoitm.EditValue Is Nothing Then Return False

        strSQL = ""
        pbProgress.Visible = True
        pbProgress.Properties.Maximum = _dtList.Rows.Count
        pbProgress.Properties.Minimum = 0
        pbProgress.Properties.Step = 1
        pbProgress.Position = 0
        mdWait(True)
        For I = 0 To _dtList.Rows.Count - 1
            strSQL = ""

            strSQL &= " declare @stoitmid int " & vbCrLf
            strSQL &= " declare @Count int " & vbCrLf
            strSQL &= " declare @delete int " & vbCrLf
            strSQL &= " SET @delete=0 " & vbCrLf
            strSQL &= " begin transaction " & vbCrLf
            Me.Update()
            pbProgress.PerformStep()
            pbProgress.Update()

            strTmp = "" : strFld = "" : strVal = ""

            ' The id is looked up by code alone in branch _nBchid. If no row matches, ISNULL gives
            ' 0 and the guard below skips the deletes.
            strSQL &= " select @stoitmid=(ISNULL((Select stoitmid From TStoItmAcc where stoitmCode='" & _dtList.Rows(I)("stoitmCode").ToString().Replace("'", "''") & "' AND bchid=" & _nBchid & "),0)) " & vbCrLf
            strSQL &= " select @Count=(Select count(*) From TStoTrans Where stoitmid=@stoitmid" & strBchCond & ") " & vbCrLf
            ' Deletes only when no transaction refers to the item and an id was found. @delete
            ' then becomes 1 and is what the batch returns.
            strSQL &= " IF @count=0 AND @stoitmid>0 BEGIN " & vbCrLf
            strSQL &= " DELETE FROM TStoItmAcc WHERE stoitmid=@stoitmid" & strBchCond & " " & vbCrLf
            strSQL &= " DELETE FROM TStoItmMvg WHERE stoitmid=@stoitmid" & strBchCond & " " & vbCrLf
            strSQL &= " SET @delete=1 " & vbCrLf
            strSQL &= " END " & vbCrLf

            strSQL &= " COMMIT TRANSACTION " & vbCrLf
            strSQL &= " Select @delete " & vbCrLf
            retObj = mdSQLTransEndRet(strSQL)

            ' Only a returned integer 1 marks a deletion. This decides whether AddChangeUpdates
            ' runs.
            If TypeOf retObj Is Integer AndAlso retObj = 1 Then
                bDelete = True
            End If
        Next

        If bDelete = True Then
            strSQL = ""
            AddChangeUpdates(strSQL)
            retObj = mdSQLTransEndRet(strSQL)
        End If

        pbProgress.Visible = False
        Me.Update()
        MsgBox("Successful Delete", MsgBoxStyle.Information)

        ' Reaching this point returns True even if no row was deleted, so the dialog closes with
        ' OK.
        DeleteLens = True
        mdWait(False)
    End Function

    ''' <summary>
    ''' Nothing is deleted unless the user answers Yes. The dialog closes only when DeleteLens
    ''' returns True.
    ''' </summary>
    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDelete.Click
        If MsgBox("Are you sure to delete records? ", vbYesNo + vbQuestion, "Delete Records") = vbNo Then Exit Sub
        If DeleteLens() = False Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
