''' <summary>
''' Collects a menu price's name, kitchen and receipt descriptions and an optional time window, and
''' inserts it as a TMnPrice row when OK is pressed. Inserting happens only if the public _bSave
''' flag is set, and the new row uses the public _nKtnid. When the global branch is 9999, Load fills
''' _dtGrpEdit with branch ids, and Save_MnPrice then inserts one row per branch; otherwise it
''' inserts a single row for the current branch. On success the new id is left in _id and the dialog
''' closes with OK. If the save fails, a message is shown and the dialog stays open.
''' </summary>
Public Class dlgMnPriceEdit
    Public _bSave As Boolean = False
    Public _id As Integer = 0
    Public _nKtnid As Integer = 0
    Private _nBchid As Integer
    Private _dtGrpEdit As DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' An empty name keeps the dialog open without any message. An empty kitchen description
        ' falls back to the trimmed name.
        If txtName.Text.Trim = "" Then
            Exit Sub
        End If
        If txtDespKtn.Text.Trim = "" Then
            txtDespKtn.Text = txtName.Text.Trim
        End If

        ' With _bSave False, nothing is written and the dialog still returns OK.
        If _bSave Then
            If Not Save_MnPrice() Then
                Exit Sub
            End If
        End If

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub ckTime_CheckedChanged(sender As Object, e As EventArgs) Handles ckTime.CheckedChanged
        gpTime.Enabled = ckTime.Checked
    End Sub

    Private Sub dlgMnPriceEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgMnPriceEdit))
        ' Only branch 9999 loads the branch list that Save_MnPrice loops over; for other branches
        ' _dtGrpEdit stays Nothing.
        If mdConst.gnBchid = 9999 Then
            Dim szSQL As String
            szSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(szSQL, _dtGrpEdit, Nothing)
        End If
        _nBchid = mdConst.gnBchid
        ckTime.Enabled = clsPkgCtrl.ChkPkg(Me, mdConst.enumSubPkg.FnbAutoSwitchPrice, False)

        ' Calling the handler directly makes gpTime match the checkbox's initial state.
        ckTime_CheckedChanged(Nothing, Nothing)
        '
        dpTimeFrom.Format = DateTimePickerFormat.Custom
        dpTimeFrom.CustomFormat = mdConst.gszTimeFormat
        dpTimeTo.Format = DateTimePickerFormat.Custom
        dpTimeTo.CustomFormat = mdConst.gszTimeFormat
    End Sub
    Private Function Save_MnPrice() As Boolean
        Dim bOK As Boolean = False
        Dim szFld As String
        Dim szSQL As String
        Dim objRet As Object
        Dim nIdx As Integer
        Dim tmTmp As Date

        szFld = ""
        '
        Dim _id_, _idx_ As String
        _id_ = ""
        _idx_ = ""
        '
        szSQL = ""
        szSQL &= " declare @Count int " & vbCrLf
        szSQL &= " declare @id int " & vbCrLf
        szSQL &= " declare @index int " & vbCrLf
        szSQL &= " begin transaction " & vbCrLf
        '检查名字是否有重复
        szSQL &= " select @Count=(Select COUNT(*) From TMnPrice where mnPriceName=N'" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & "' AND ktnid=" & _nKtnid & ") " & vbCrLf
        szSQL &= " IF @Count>0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CannotDuplicateName", "")) & "' RETURN END " & vbCrLf
        '
        szSQL &= " select @id=(ISNULL((Select max(mnPriceid) From TMnPrice),0)) " & vbCrLf
        szSQL &= " select @id=@id + 1 " & vbCrLf
        '
        szSQL &= " select @index=(ISNULL((Select max(mnPriceIndex) From TMnPrice where ktnid=" & _nKtnid & "),0)) " & vbCrLf
        szSQL &= " select @index=@index + 1 " & vbCrLf
        '
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceid", "@id", _idx_, True)
        mdDBUtil.mdDBInstString(szFld, _id_, "ktnid", _nKtnid, _idx_, False)
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceIndex", "@index", _idx_, True)
        '
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceName", txtName.Text.Trim, _idx_, False)
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceDespKtn", txtDespKtn.Text.Trim, _idx_, False)
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceDespRcp", txtDespRcp.Text.Trim, _idx_, False)
        '
        mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceSyncTime", 0, _idx_, False) '不需要上传,已取消上传

        '
        If ckTime.Checked Then
            '
            tmTmp = dpTimeFrom.Value
            ' Only hour and minute are kept on a fixed day, so 14:35:50 becomes 14:35:00.
            tmTmp = New Date(2000, 1, 1, tmTmp.Hour, tmTmp.Minute, 0)
            mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceTimeFrom", mdDBUtil.mdSQLDateTime(tmTmp, True), _idx_, True)
            '
            tmTmp = dpTimeTo.Value
            tmTmp = New Date(2000, 1, 1, tmTmp.Hour, tmTmp.Minute, 0)
            mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceTimeTo", mdDBUtil.mdSQLDateTime(tmTmp, True), _idx_, True)
        Else
            mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceTimeFrom", "null", _idx_, True)
            mdDBUtil.mdDBInstString(szFld, _id_, "mnPriceTimeTo", "null", _idx_, True)
        End If
        '
        If _nBchid = 9999 Then
            ' Each branch gets fresh copies of the field and value strings, so bchid is added once
            ' per insert. Every copy shares @id, so all branch rows get the same mnPriceid.
            For nIdx = 0 To _dtGrpEdit.Rows.Count - 1
                Dim szFld_ As String = szFld
                Dim szVal_ As String = _id_
                mdDBUtil.mdDBInstString(szFld_, szVal_, "bchid", _dtGrpEdit.Rows(nIdx).Item("bchid"), "|", False)
                mdSqlTSql.mdSQLTransInsert(szSQL, "TMnPrice", szFld_, szVal_)
            Next nIdx
        Else
            mdDBUtil.mdDBInstString(szFld, _id_, "bchid", _nBchid, "|", False)
            mdSqlTSql.mdSQLTransInsert(szSQL, "TMnPrice", szFld, _id_)
        End If

        '
        szSQL &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        szSQL &= " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf  '用于通知iPad更新数据
        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        szSQL &= " select @id " & vbCrLf

        Call mdUtil.mdWait(True)
        objRet = mdSqlComm.mdSQLTransEndRet(szSQL)
        Call mdUtil.mdWait(False)
        ' An Integer from the final select @id means the batch committed. Anything else, such as
        ' the duplicate-name text, is shown and the save returns False.
        If TypeOf objRet Is Integer Then
            _id = CInt(objRet)
            bOK = True
        Else
            MsgBox(objRet, MsgBoxStyle.Exclamation)
            Save_MnPrice = False
            Exit Function
        End If
        '
        Save_MnPrice = bOK
    End Function

End Class
