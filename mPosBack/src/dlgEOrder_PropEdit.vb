''' <summary>
''' A dialog for entering a price set's name, kitchen and receipt descriptions and an optional time
''' window. It writes a record to TMnPrice only when _bSave is True. Load fills the branch table
''' when gnBchid is 9999 and sets up the time pickers. OK checks the input, copies the name into an
''' empty kitchen description, and runs Save_MnPrice. _nKtnid is read when the dialog saves, and _id
''' receives the new mnPriceid after a successful save.
''' </summary>
Public Class dlgEOrder_PropEdit

    Public _bSave As Boolean = False

    Public _id As Integer = 0
    Public _nKtnid As Integer = 0
    Private _nBchid As Integer
    ''' <summary>
    ''' Filled only in Load when gnBchid is 9999; the save inserts one row for each bchid it holds.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A blank name leaves the dialog open with no message.
        If txtName.Text.Trim = "" Then Exit Sub

        If txtDespKtn.Text.Trim = "" Then
            txtDespKtn.Text = txtName.Text.Trim
        End If

        If _bSave Then
            ' A failed save keeps the dialog open, so the user can change the name and try again.
            If Save_MnPrice() = False Then Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ckTime_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckTime.CheckedChanged
        gpTime.Enabled = ckTime.Checked
    End Sub

    Private Sub dlgMnPriceEdit_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(dlgMnPriceEdit))

        ' The alias makes the column name bchid, which is the name the save loop reads.
        If gnBchid = 9999 Then
            Dim str As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"

            _dtGrpEdit = New DataTable
            mdSQLFillData(str, _dtGrpEdit, Nothing)

        End If

        ' The branch is captured once at load, and the save checks this copy rather than gnBchid.
        _nBchid = gnBchid

        ckTime.Enabled = clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbAutoSwitchPrice, False)

        ' Brings gpTime's enabled state in line with the checkbox before the user changes it.
        ckTime_CheckedChanged(Nothing, Nothing)

        dpTimeFrom.Format() = DateTimePickerFormat.Custom
        dpTimeFrom.CustomFormat = gszTimeFormat
        dpTimeTo.Format() = DateTimePickerFormat.Custom
        dpTimeTo.CustomFormat = gszTimeFormat

    End Sub


    Private Function Save_MnPrice() As Boolean
        Dim bRet As Boolean = False

        Dim szField As String = ""
        Dim szValue As String = ""
        Dim szPk As String = ""

        Dim szSql As String = ""
        Dim nRet As Object

        Dim dt As DateTime

        ' The whole batch runs as one transaction. A name that already exists for this ktnid rolls
        ' it back and returns the localized message text instead of an id.
        szSql = szSql & " declare @Count int " & vbCrLf
        szSql = szSql & " declare @id int " & vbCrLf
        szSql = szSql & " declare @index int " & vbCrLf
        szSql = szSql & " begin transaction " & vbCrLf
        szSql = szSql & " select @Count=(Select COUNT(*) From TMnPrice where mnPriceName=N'" & mdSQLMkStr(txtName.Text.Trim) & "' AND ktnid=" & _nKtnid & ") " & vbCrLf
        szSql = szSql & " IF @Count>0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(mdGetLangString(Me.Name, "CannotDuplicateName", "")) & "' RETURN END " & vbCrLf

        ' The id is the table-wide maximum plus one (41 becomes 42), while the index is counted
        ' per ktnid. Every branch row gets the same @id.
        szSql = szSql & " select @id=(ISNULL((Select max(mnPriceid) From TMnPrice),0)) " & vbCrLf
        szSql = szSql & " select @id=@id + 1 " & vbCrLf

        szSql = szSql & " select @index=(ISNULL((Select max(mnPriceIndex) From TMnPrice where ktnid=" & _nKtnid & "),0)) " & vbCrLf
        szSql = szSql & " select @index=@index + 1 " & vbCrLf

        ' mnPriceid, ktnid, mnPriceIndex, mnPriceName, mnPriceDespKtn, mnPriceDespRcp, mnPriceSyncTime, mnPriceTimeFrom, mnPriceTimeTo
        mdDBInstString(szField, szValue, "mnPriceid", "@id", szPk, True)
        mdDBInstString(szField, szValue, "ktnid", _nKtnid, szPk, False)
        mdDBInstString(szField, szValue, "mnPriceIndex", "@index", szPk, True)
        mdDBInstString(szField, szValue, "mnPriceName", txtName.Text.Trim, szPk, False)
        mdDBInstString(szField, szValue, "mnPriceDespKtn", txtDespKtn.Text.Trim, szPk, False)
        mdDBInstString(szField, szValue, "mnPriceDespRcp", txtDespRcp.Text.Trim, szPk, False)
        mdDBInstString(szField, szValue, "mnPriceSyncTime", 0, szPk, False)

        If ckTime.Checked Then

            dt = dpTimeFrom.Value
            ' The date is fixed to 2000-01-01 and seconds are dropped, so a pick of 14:35:52 on
            ' any day is stored as 2000-01-01 14:35.
            dt = New DateTime(2000, 1, 1, dt.Hour, dt.Minute, 0)
            mdDBInstString(szField, szValue, "mnPriceTimeFrom", mdSQLDateTime(dt, True), szPk, True)

            dt = dpTimeTo.Value
            dt = New DateTime(2000, 1, 1, dt.Hour, dt.Minute, 0)
            mdDBInstString(szField, szValue, "mnPriceTimeTo", mdSQLDateTime(dt, True), szPk, True)

        Else

            mdDBInstString(szField, szValue, "mnPriceTimeFrom", "null", szPk, True)
            mdDBInstString(szField, szValue, "mnPriceTimeTo", "null", szPk, True)

        End If


        If _nBchid = 9999 Then
            For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                ' Fresh copies on each pass, so one branch's bchid is never added to the next
                ' row's field lists.
                Dim szF As String = szField
                Dim szV As String = szValue

                mdDBInstString(szF, szV, "bchid", _dtGrpEdit.Rows(i)("bchid"), "|", False)
                mdSQLTransInsert(szSql, "TMnPrice", szF, szV)
            Next
        Else
            mdDBInstString(szField, szValue, "bchid", _nBchid, "|", False)
            mdSQLTransInsert(szSql, "TMnPrice", szField, szValue)
        End If

        ' The refresh timestamp and revision counter are updated inside the same transaction as
        ' the insert.
        szSql = szSql & " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        szSql = szSql & " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

        szSql = szSql & " COMMIT TRANSACTION " & vbCrLf
        szSql = szSql & " select @id " & vbCrLf


        mdWait(True)
        nRet = mdSQLTransEndRet(szSql)
        mdWait(False)

        ' Only an Integer result (the selected @id) counts as success. Anything else, such as the
        ' duplicate-name text, is shown to the user.
        If TypeOf nRet Is Integer Then
            _id = nRet
            bRet = True
        Else
            MsgBox(nRet, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return bRet
    End Function

End Class
