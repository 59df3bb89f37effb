''' <summary>
''' Dialog for viewing and saving one customer's share record at one branch. The caller sets _nId,
''' _nBchid and _szCompany before showing it. On load the fixed fields are filled, and the record is
''' either read from VIbInfo or, when _nId is 0, the inputs are cleared for a new entry. btSelCst
''' picks the customer and sets _nCstid. OK runs Save, which sends one transactional SQL batch (an
''' insert or an update). The dialog closes with OK only when that batch returns a positive integer
''' id, which is then stored in _nId.
''' </summary>
Public Class dlgC2B_IbInfo
    Public _nId As Integer = 0
    Public _nBchid As Integer = 0
    Public _szCompany As String = ""
    ''' <summary>
    ''' Customer id of the record. A value of 0 means no customer is chosen, and Save refuses to run
    ''' in that case. It is set by DispDetail or btSelCst_Click.
    ''' </summary>
    Dim _nCstid As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCompInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitVal()
        DispDetail()
    End Sub
    Private Sub InitVal()
        txtCompany.Text = _szCompany
        txtCompany.ReadOnly = True
        txtName.ReadOnly = True
        txtTelNo.ReadOnly = True
        txtCardNum.ReadOnly = True
    End Sub
    Private Function DispDetail() As Boolean
        Dim dr As DataRow
        Dim ds As New DataTable
        Dim szSQL As String

        ' An id of 0 means a new record, so no query runs and the editable fields start empty.
        If _nId = 0 Then
            _nCstid = 0
            txtName.Text = ""
            txtTelNo.Text = ""
            txtCardNum.Text = ""
            txtShare.Text = ""
            txtLot.Text = ""
            txtMemo.Text = ""
            Return True
        End If
        ' Both the record id and the branch must match, so a record from another branch reads as
        ' not found.
        szSQL = " Select * from VIbInfo where ibinfoid=" & _nId & " and bchid=" & _nBchid
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        ' The Load handler ignores this False, so the dialog still opens with empty fields.
        If ds.Rows.Count = 0 Then
            MsgBox("Record Not Found", MsgBoxStyle.Exclamation)
            Return False
        End If
        dr = ds.Rows(0)
        txtName.Text = dr("cstName")
        txtTelNo.Text = dr("cstTel")
        txtCardNum.Text = dr("cstCardNum")
        ' Shows at least one integer digit and up to four decimals, e.g. 12.5 shows as "12.5" and
        ' 3 as "3".
        txtShare.Text = Format(dr("ibinfoShare"), "##0.####")
        txtLot.Text = Format(dr("ibinfoLot"), "##0.####")
        txtMemo.Text = dr("ibinfoMemo")
        _nCstid = dr("cstid")

        txtShare.TabIndex = 0
        txtShare.Focus()
        txtShare.SelectAll()
        Return True
    End Function

    Private Function Save() As Boolean
        Dim LI As Boolean = False
        Dim szSQL As String
        Dim vRes As Object
        Dim szColm As String
        Dim szValu As String
        Dim szFilt As String

        ' Exit Function returns the default False, so OK_Button_Click keeps the dialog open.
        If _nCstid = 0 Then
            MsgBox("Customer Cannot Empty", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If mdVal(txtShare.Text.Trim) = 0 Then
            MsgBox("Bonus Amount Cannot Empty", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        szColm = ""
        szValu = ""
        szFilt = ""
        szSQL = ""

        mdWait(True)
        szSQL = szSQL & " declare @ibinfoid int " & vbCrLf
        szSQL = szSQL & " declare @Count int " & vbCrLf
        szSQL = szSQL & " begin transaction " & vbCrLf
        ' On the insert path a duplicate customer for the branch rolls back and selects a message
        ' string instead of an id. That non-integer result is shown by the MsgBox in the final
        ' Else branch.
        If _nId = 0 Then
            szSQL = szSQL & " SET @Count=(SELECT count(*) FROM TIbInfo WHERE cstid=" & _nCstid & " AND bchid=" & _nBchid & ") " & vbCrLf
            szSQL = szSQL & " IF @Count>0 BEGIN ROLLBACK TRANSACTION SELECT N'" & mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CustomerAlreadyExist", "Customer Already Exist")) & "' RETURN END " & vbCrLf
            ' The new id is the table-wide maximum plus one, e.g. 41 becomes 42, and an empty
            ' table gives 1.
            szSQL = szSQL & " SET @ibinfoid=ISNULL((SELECT MAX(ibinfoid) FROM TIbInfo),0)+1 " & vbCrLf
            ' The variable and, below, GETDATE() are passed with True like SQL expressions, while
            ' plain values use False.
            mdDBInstString(szColm, szValu, "ibinfoid", "@ibinfoid", szFilt, True)
            mdDBInstString(szColm, szValu, "bchid", _nBchid, szFilt, False)
            mdDBInstString(szColm, szValu, "cstid", _nCstid, szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoShare", mdVal(txtShare.Text.Trim), szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoLot", mdVal(txtLot.Text.Trim), szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoMemo", txtMemo.Text.Trim, szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoCreateDate", "GETDATE()", szFilt, True)
            mdDBInstString(szColm, szValu, "ibinfoCreateUser", glUsrName, szFilt, False)
            mdSQLTransInsert(szSQL, "TIbInfo", szColm, szValu)
        Else
            ' The update path changes only share, lot and memo. Customer and branch stay as
            ' stored.
            szSQL = szSQL & " SET @ibinfoid=" & _nId & " " & vbCrLf
            mdDBInstString(szColm, szValu, "ibinfoShare", mdVal(txtShare.Text.Trim), szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoLot", mdVal(txtLot.Text.Trim), szFilt, False)
            mdDBInstString(szColm, szValu, "ibinfoMemo", txtMemo.Text.Trim, szFilt, False)
            mdSQLTransSet(szSQL, "TIbInfo", szFilt, "ibinfoid=@ibinfoid")
        End If

        szSQL = szSQL & " COMMIT TRANSACTION " & vbCrLf
        szSQL = szSQL & " select @ibinfoid " & vbCrLf

        vRes = mdSQLTransEndRet(szSQL)
        ' A positive integer is the saved id. Any other type, such as the duplicate message, is
        ' shown to the user.
        If TypeOf vRes Is Integer Then
            If vRes > 0 Then
                _nId = vRes
            Else
                MsgBox("SQL Internel Error.", MsgBoxStyle.Exclamation)
                GoTo LX
            End If
        Else
            MsgBox(vRes, MsgBoxStyle.Exclamation)
            GoTo LX
        End If

        LI = True
' Every path after mdWait(True) passes this label, so the wait state is always cleared before
' returning.
LX:
        mdWait(False)
        Return LI
    End Function

    Private Sub btSelCst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSelCst.Click
        Dim dlgX As New dlgCstListSel
        If dlgX.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Only a confirmed selection replaces the customer id and its display fields.
        _nCstid = dlgX._id
        txtName.Text = dlgX._szCstName
        txtTelNo.Text = dlgX._szTelNo
        txtCardNum.Text = dlgX._szCardNum
        txtShare.Focus()
    End Sub
End Class
