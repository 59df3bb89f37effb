''' <summary>
''' Lets the user pick one of the branch's discount presets and hands its settings back to the
''' caller through the public fields. On load, the branch's discount references and permission rows
''' are read in one query, and each reference is shown on a btDiscount button. A button click checks
''' the logged-in user's permission first, then offers a sign-in for another user. When the check
''' passes, the mode, value and type are copied into the fields and the dialog closes with OK.
''' </summary>
Public Class dlgOrder_DiscountSelect
    ''' <summary>
    ''' CheckPermission fills this field, and the caller reads it after an OK result. True means the
    ''' value is an amount; False means it is a percent.
    ''' </summary>
    Public _bModeAmount As Boolean = False
    Public _decDiscountValue As Decimal = 0
    Public _nDiscountType As enumDiscountType = enumDiscountType.AllItem
    Public Enum enumDiscountType
        AllItem
        OneItem
        ExtraCharges
    End Enum


    ''' <summary>
    ''' Both tables are filled once on Load, and CheckPermission queries them on every button click.
    ''' </summary>
    Private _dtDscntPermission As New DataTable
    Private _dtDscntRef As New DataTable
    Private Sub dlgOrder_SpTable_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgOrder_DiscountSelect))
        Dim sSql As String = ""
        Dim oDS As New DataSet

        ' The two statements run as one batch, so the references come back as table 0 and the
        ' permission view as table 1, which is the order the Merge calls rely on.
        sSql = sSql & " SELECT * FROM TDscntRef where bchid=" & gnBchid & " Order by dscntRefid " & vbCrLf
        sSql = sSql & " SELECT * FROM VDscntPermission where bchid=" & gnBchid & vbCrLf
        mdSqlComm.mdSQLFillData(sSql, oDS, Nothing)
        _dtDscntRef.Merge(oDS.Tables(0))
        _dtDscntPermission.Merge(oDS.Tables(1))


        For Ix As Integer = 0 To _dtDscntRef.Rows.Count - 1
            Dim sTyp As String
            ' Only OneItem is labelled ONE; AllItem and ExtraCharges both show ALL.
            If _dtDscntRef(Ix).Item("dscntrefType") = enumDiscountType.OneItem Then
                sTyp = " (ONE)"
            Else
                sTyp = " (ALL)"
            End If


            ' Row Ix fills button Ix+1, so the third reference lands on btDiscount3. The loop
            ' stops at the first missing button, and any later references get no button.
            Dim bt() As Control = Me.Controls.Find("btDiscount" & Ix + 1, True)
            If bt.Length = 0 Then Exit For
            bt(0).Text = _dtDscntRef(Ix).Item("dscntrefName") + sTyp
            bt(0).Tag = _dtDscntRef(Ix).Item("dscntrefid")
            bt(0).Visible = True
        Next
    End Sub
    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub
    Private Sub btCancel_Click(sender As System.Object, e As System.EventArgs) Handles btCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btDiscount1_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles _
        btDiscount7.ClickButtonArea, btDiscount6.ClickButtonArea, btDiscount5.ClickButtonArea, btDiscount4.ClickButtonArea, btDiscount10.ClickButtonArea, btDiscount1.ClickButtonArea, _
        btDiscount9.ClickButtonArea, btDiscount8.ClickButtonArea, btDiscount3.ClickButtonArea, btDiscount2.ClickButtonArea


        Dim nDscntref As Integer = Sender.tag
        ' If the logged-in user is refused, another user can approve the discount by signing in.
        ' Cancelling that sign-in leaves this dialog open.
        If CheckPermission(glUsrid, nDscntref) Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Dim dlgPass As New dlgPasswordInput
            dlgPass._enumCheckType = dlgPasswordInput.enumCheckType.GetUserInfo
            If dlgPass.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                If CheckPermission(dlgPass._usrid, nDscntref) Then
                    DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    MsgBox(mdGetLangString("Global", "NoPermission", ""), MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If
        End If

    End Sub
    Private Function CheckPermission(usrid As Integer, dscntrefid As Integer) As Boolean
        Dim bResult As Boolean = False
        ' When the login name is admin, in any letter case, the row is matched on the reference
        ' alone, without the usrid and allow filters of the other branch.
        If glUsrName.ToLower = "admin" Then
            Dim dr() As DataRow = _dtDscntPermission.Select("dscntRefid=" & dscntrefid)
            If dr.Length > 0 Then
                If dr(0).Item("dscntrefPercent") Is DBNull.Value Then
                    MsgBox(mdGetLangString("Global", "ErrorDiscountPercentOnPermission", ""), MsgBoxStyle.Critical)
                    ' Exit Function returns False here, so a row with missing data is handled like
                    ' a refused permission.
                    Exit Function
                End If
                ' A percent flag of 1 with a value of 10 gives _bModeAmount False and
                ' _decDiscountValue 10, which is a 10 percent discount.
                _bModeAmount = Not CBool(dr(0).Item("dscntrefPercent"))
                If dr(0).Item("dscntrefVal") Is DBNull.Value Then
                    MsgBox(mdGetLangString("Global", "ErrorDiscountValOnPermission", ""), MsgBoxStyle.Critical)
                    Exit Function
                End If
                _decDiscountValue = mdUtil.mdVal(dr(0).Item("dscntrefVal"))
                _nDiscountType = CInt(dr(0).Item("dscntrefType"))
                Return True
            End If
        Else
            Dim dr() As DataRow = _dtDscntPermission.Select("usrid=" & usrid & " and dscntRefid=" & dscntrefid & " and dscntpermissionAllow=1")
            If dr.Length > 0 Then
                If dr(0).Item("dscntrefPercent") Is DBNull.Value Then
                    MsgBox(mdGetLangString("Global", "ErrorDiscountPercentOnPermission", ""), MsgBoxStyle.Critical)
                    Exit Function
                End If
                _bModeAmount = Not CBool(dr(0).Item("dscntrefPercent"))
                If dr(0).Item("dscntrefVal") Is DBNull.Value Then
                    MsgBox(mdGetLangString("Global", "ErrorDiscountValOnPermission", ""), MsgBoxStyle.Critical)
                    Exit Function
                End If
                _decDiscountValue = mdUtil.mdVal(dr(0).Item("dscntrefVal"))
                _nDiscountType = CInt(dr(0).Item("dscntrefType"))
                Return True
            End If
        End If
        Return bResult
    End Function

    Private Sub btClear_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btClear.ClickButtonArea
        ' Clear returns OK with a value of 0, so the caller's discount becomes zero. _bModeAmount
        ' keeps whatever value it already held.
        _nDiscountType = enumDiscountType.OneItem
        _decDiscountValue = 0
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
