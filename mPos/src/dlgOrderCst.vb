''' <summary>
''' Lets the user choose the customer for an order by searching, creating a new customer, reading a
''' debit tag, or clearing the choice, and hands the result back through public fields when the
''' dialog closes with OK. Load reads the search-mode setting before any search can run. The OK and
''' tag handlers call DoSch, which builds a WHERE clause, queries VCst, asks dlgCstListSel to pick
''' when several rows match, and then fills the balance. Callers read _id, the names, the card
''' number, the balance and _nCstSchType after ShowDialog returns OK.
''' </summary>
Public Class dlgOrderCst
    ''' <summary>
    ''' Selected customer id. Clear sets it to 0, and DoSch forces it to 1 ("CASH") when deposit
    ''' points are on and the id is not above 1.
    ''' </summary>
    Public _id As Integer

    Public _szCstName As String
    Public _szCstDispName As String
    Public _szCardNum As String
    Public _nCstSchType As mdConst.enumTCstSchType = mdConst.enumTCstSchType.Non

    ''' <summary>
    ''' Filled by the tag dialog or by DoSch's balance lookups, and reset to 0 by New and Clear.
    ''' </summary>
    Public _decBalanceAmt As Decimal = 0
    Public _decFloatAmt As Decimal = 0
    Public _nCstType As mdConst.enumTCstType = mdConst.enumTCstType.Personal
    ''' <summary>
    ''' Read from TCommon in Load. A value of 0 matches the card number with a LIKE pattern, and any
    ''' other value matches it exactly.
    ''' </summary>
    Private _nCustDlgSchType As Integer

    ''' <summary>
    ''' When the search fails, the dialog stays open and shows lbError, which txtSch_TextChanged
    ''' hides again on the next edit.
    ''' </summary>
    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If Not DoSch() Then
            lbError.Visible = True
            Exit Sub
        End If

        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub


    ''' <summary>
    ''' When nCstid is above 0, the customer is fetched by id and the search text only feeds the
    ''' match-type check. Otherwise empty text fails at once. Returns False on no match, on a
    ''' cancelled list choice or on a failed balance check.
    ''' </summary>
    Private Function DoSch(Optional ByVal nCstid As Integer = 0) As Boolean
        Dim sSql As String
        Dim dt As New DataTable
        If nCstid = 0 Then
            If txtSch.Text.Trim = "" Then
                Return False
            End If
        End If

        Dim szWhere As String = ""
        Dim szCustValue As String = txtSch.Text.Trim
        ' Strips a leading % and a trailing ?, so "%1234?" becomes "1234". Only szCustValue is
        ' stripped; the IC and phone comparisons below still use the raw trimmed text.
        If szCustValue.StartsWith("%") AndAlso szCustValue.EndsWith("?") Then
            szCustValue = szCustValue.Remove(0, 1)
            szCustValue = szCustValue.Remove(szCustValue.Length - 1, 1)
        End If
        If nCstid > 0 Then
            szWhere = szWhere & " AND cstid=" + nCstid.ToString

        Else
            ' For this key code, only the phone and the card number are compared, exactly and
            ' against the stripped value.
            If clsKeyCode.GetKeyCode() = "BkJ8" Then
                szCustValue = mdSQLMkStr(szCustValue)
                szWhere = szWhere & " AND (cstTel = N'" & szCustValue & "' OR"
                szWhere = szWhere & " cstCardNum = N'" & szCustValue & "')"
            Else
                If (_nCustDlgSchType = 0) Then
                    szWhere = szWhere & " AND (cstIC = N'" & mdSQLMkStr(txtSch.Text.Trim) & "' OR"
                    szWhere = szWhere & " cstTel = N'" & mdSQLMkStr(txtSch.Text.Trim) & "' OR"
                    szWhere = szWhere & " cstCardNum like N'" & mdSqlTSql.mdSQLMakeSearchString(szCustValue) & "')"
                Else

                    szWhere = szWhere & " AND (cstIC = N'" & mdSQLMkStr(txtSch.Text.Trim) & "' OR"
                    szWhere = szWhere & " cstTel = N'" & mdSQLMkStr(txtSch.Text.Trim) & "' OR"
                    szWhere = szWhere & " cstCardNum = N'" & mdSQLMkStr(txtSch.Text.Trim) & "')"
                End If
            End If


        End If

        ' szWhere always starts with " AND", so it appends after the fixed filters: active
        ' customers of _nCstType, excluding the '~Supplier~' row.
        sSql = " Select cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum " &
                " from VCst where cstActive=1 and cstName<>'~Supplier~' and cstType=" & CInt(_nCstType) & szWhere & " order by cstid "

        mdSQLFillData(sSql, dt, Nothing)
        If dt.Rows.Count = 0 Then
            Return False
        ElseIf dt.Rows.Count = 1 Then
            _id = CInt(dt(0)("cstid"))
            _szCstName = CStr(dt(0)("cstName"))
            _szCstDispName = CStr(dt(0)("cstDispName"))
            _szCardNum = CStr(dt(0)("cstCardNum"))
        Else
            ' Joins the matching ids, so ids 3 and 7 give "3, 7", for dlgCstListSel to load as its
            ' candidate list.
            Dim szCstid As String = ""
            For ii As Integer = 0 To dt.Rows.Count - 1
                If szCstid <> "" Then
                    szCstid = szCstid & ", "
                End If
                szCstid = szCstid & dt.Rows(ii)("cstid").ToString
            Next
            Using dlg As New dlgCstListSel
            dlg._nCstType = _nCstType
            dlg._szLoadCstid = szCstid
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                _id = dlg._id
                _szCstName = dlg._szCstName
                _szCstDispName = dlg._szCstDispName
                _szCardNum = dlg._szCardNum
            Else
                Return False
            End If
            End Using
        End If

        ' Records which field matched, checked in this order: an empty card number gives Non, then
        ' phone, then a case-insensitive card number. If none matches, the previous value is kept.
        ' Always reads the first row of dt.
        If clsKeyCode.GetKeyCode() = "BkJ8" Then
            If dt(0)("cstCardNum") = "" Then
                _nCstSchType = mdConst.enumTCstSchType.Non
            ElseIf dt(0)("cstTel").ToString.Trim = szCustValue.Trim Then
                _nCstSchType = mdConst.enumTCstSchType.PhoneNum
            ElseIf dt(0)("cstCardNum").ToString.ToLower = szCustValue.ToLower Then
                _nCstSchType = mdConst.enumTCstSchType.CardNum
            End If
        End If

        If mdConst.mdUseDepositPoint = True Then
            If _id > 1 Then
                If Not clsTopic.CheckBalanceAmount(_id, _decBalanceAmt) Then
                    Return False
                End If
            Else
                ' An id of 0 or 1 falls back to the CASH customer with a zero balance.
                _id = 1
                _szCstName = "CASH"
                _szCstDispName = "CASH"
                _szCardNum = ""
                _decBalanceAmt = 0
            End If
        Else
            ' The point balance is read only when the CustomerPoint bit is set in gModuleType and
            ' the key code differs from the fixed one.
            If (gModuleType And enumModuleType.CustomerPoint) <> 0 Then
                If clsKeyCode.GetKeyCode() <> "BkJ8" Then
                    _decBalanceAmt = CDec(clsCustPoint.CheckBalancePoint(_id))
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' After dlgCstInfo returns OK, the new customer is reloaded by its id. If no row comes back,
    ''' this dialog stays open. The balances are zeroed without running DoSch's lookups.
    ''' </summary>
    Private Sub btNew_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btNew.ClickButtonArea
        Dim dlg As New dlgCstInfo()
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim dt As New DataTable
            Dim sSql As String
            sSql = " Select cstid,cstName,cstDispName,cstIC,cstTel,cstSmlImg,cstCardNum " &
                             " from VCst where cstid=" & dlg._nId
            mdSQLFillData(sSql, dt, Nothing)

            If dt.Rows.Count = 0 Then Exit Sub
            _id = CInt(dt(0)("cstid"))
            _szCstName = CStr(dt(0)("cstName"))
            _szCstDispName = CStr(dt(0)("cstDispName"))
            _szCardNum = CStr(dt(0)("cstCardNum"))
            _decBalanceAmt = 0
            _decFloatAmt = 0
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns OK with id 0 and empty fields, so the caller receives "no customer" rather than a
    ''' cancel.
    ''' </summary>
    Private Sub btClear_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btClear.ClickButtonArea
        _id = 0
        _szCstName = ""
        _szCstDispName = ""
        _szCardNum = ""
        _decBalanceAmt = 0
        _decFloatAmt = 0
        _nCstSchType = mdConst.enumTCstSchType.Non
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub


    Private Sub txtSch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSch.TextChanged
        lbError.Visible = False
    End Sub


    Private Sub dlgOrderCst_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgOrderCst))
        Dim szSQL As String
        ' This setting row decides the card-number matching mode used by DoSch.
        szSQL = " SELECT comInt32 FROM TCommon WHERE comid=" & enumTCommon.CustomerDialogSearchType
        Dim retobject As Object = mdSQLTransEndRet(szSQL)
        _nCustDlgSchType = CInt(mdVal(retobject))


        ' The tag button is shown only when the DebitCard bit is set in gModuleType.
        If (gModuleType And enumModuleType.DebitCard) <> 0 Then
            btTag.Visible = True
        Else
            btTag.Visible = False
        End If
    End Sub

    Private Sub btTag_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btTag.ClickButtonArea
        Dim dlg As New dlgRcvCashDebit
        dlg._formType = dlgRcvCashDebit.enumFormType.CheckBalance
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _id = dlg._nCstid
            _decBalanceAmt = dlg._decBalanceAmt

            ' Reruns the lookup by the tag's customer id to fill the names and card number.
            ' DoSch's balance logic may replace the balance taken from the tag dialog.
            If Not DoSch(_id) Then
                lbError.Visible = True
                Exit Sub
            End If

            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub
End Class
