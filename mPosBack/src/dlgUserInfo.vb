''' <summary>
''' Adds or edits one user of TUser: name, full name, password and swipe card (both kept encrypted,
''' as the login compares them), commission level, receipt printer and whether the user is active.
''' The access levels are set in User Level Permission; a new user starts with none. _nId 0 adds a
''' user; after OK it holds the saved id. Only the head office (gnBchid 9999 or 0) changes users,
''' elsewhere the dialog only shows them.
''' </summary>
Public Class dlgUserInfo
    Public _nId As Integer = 0
    ''' <summary>
    ''' Shown in the password and card boxes of an existing user, so the stored values are never
    ''' shown; left unchanged, they are kept.
    ''' </summary>
    Private Const _szDummyPw As String = "~![}{~%*"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            Cancel_Button.PerformClick()
            Exit Sub
        End If
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgUserInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgUserInfo))
        cbPrinter.Items.Add("")
        For Each szPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cbPrinter.Items.Add(szPrinter)
        Next
        ckActive.Checked = True

        If _nId <> 0 Then
            Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT TOP 1 * FROM TUser WHERE usrid=@p0 ", _nId).Tables(0)
            If dt.Rows.Count = 0 Then
                Cancel_Button_Click(Cancel_Button, EventArgs.Empty)
                Exit Sub
            End If
            Dim dr As DataRow = dt.Rows(0)
            txtName.Text = dr("usrName").ToString
            txtFullName.Text = dr("usrFullName").ToString
            txtPw.Text = _szDummyPw
            txtVerPw.Text = _szDummyPw
            txtCard.Text = If(dr("usrMegnaticCard").ToString = "", "", _szDummyPw)
            updnCommLevel.Value = Math.Min(updnCommLevel.Maximum, Math.Max(0, CDec(mdUtil.mdVal(dr("usrCommLevel")))))
            cbPrinter.Text = dr("usrPrinterName").ToString
            ckActive.Checked = Not IsDBNull(dr("usrActive")) AndAlso CBool(dr("usrActive"))
        End If

        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            For Each ctl As Control In Me.Controls
                If Not TypeOf ctl Is Label AndAlso ctl IsNot TableLayoutPanel1 Then ctl.Enabled = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refuses an empty name, a name or password another user has, and a new user without a
    ''' password. A new user gets the highest usrid plus one.
    ''' </summary>
    Private Function Save() As Boolean
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "UserNameCannotEmpty", "User Name Cannot Empty"), MsgBoxStyle.Exclamation)
            Return False
        End If
        If txtPw.Text.Trim = "" OrElse (_nId = 0 AndAlso txtPw.Text = _szDummyPw) Then
            MsgBox(mdTools.mdGetLangString("Global", "PasswordCannotEmpty", "Password Cannot Empty"), MsgBoxStyle.Exclamation)
            Return False
        End If
        If txtPw.Text.Trim <> txtVerPw.Text.Trim Then
            MsgBox(mdTools.mdGetLangString("Global", "UserPasswordVerifyError", "Password Verify Error"), MsgBoxStyle.Exclamation)
            Return False
        End If

        ' Nothing keeps the stored value.
        Dim szPw As String = If(txtPw.Text = _szDummyPw, Nothing, clsKeyCode.GetPasswordEncrypt(txtPw.Text.Trim))
        Dim szCard As String = If(txtCard.Text = _szDummyPw, Nothing, If(txtCard.Text.Trim = "", "", clsKeyCode.GetPasswordEncrypt(txtCard.Text.Trim)))

        Dim szSQL As String = " DECLARE @id int, @Count int " & vbCrLf & _
            " SET @id=@p0 " & vbCrLf & _
            " SET @Count=(SELECT COUNT(*) FROM TUser WHERE usrid<>@id AND usrName=@p2) " & vbCrLf & _
            " IF @Count>0 BEGIN SELECT @p9 RETURN END " & vbCrLf & _
            " SET @Count=(SELECT COUNT(*) FROM TUser WHERE usrid<>@id AND @p4 IS NOT NULL AND usrPassword=@p4) " & vbCrLf & _
            " IF @Count>0 BEGIN SELECT @p10 RETURN END " & vbCrLf & _
            " BEGIN TRANSACTION " & vbCrLf & _
            " IF @id=0 BEGIN " & vbCrLf & _
            "  SET @id=ISNULL((SELECT MAX(usrid) FROM TUser),0)+1 " & vbCrLf & _
            "  INSERT INTO TUser(usrid,usrLevel,usrLevel2,usrRptLevel,usrRptLevel2,usrMegnaticCard,usrCardNumber,bchid) VALUES(@id,0,0,0,0,N'',N'',@p1) " & vbCrLf & _
            " END " & vbCrLf & _
            " UPDATE TUser SET usrName=@p2, usrFullName=@p3, usrPassword=ISNULL(@p4,usrPassword), usrMegnaticCard=ISNULL(@p5,usrMegnaticCard), " & _
            " usrActive=@p6, usrCommLevel=@p7, usrPrinterName=@p8 WHERE usrid=@id " & vbCrLf
        mdDBUpdateChangeTable(szSQL, "TUser", "")
        szSQL &= " COMMIT TRANSACTION " & vbCrLf & " SELECT @id "

        Dim dt As DataTable
        Try
            dt = mdSqlComm.mdSQLFillParam(szSQL, _nId, gnBchid, txtName.Text.Trim, txtFullName.Text.Trim, szPw, szCard, ckActive.Checked, _
                                          CInt(updnCommLevel.Value), cbPrinter.Text.Trim, _
                                          mdTools.mdGetLangString("Global", "UserNameAlreadyExist", "User Name Already Exist"), _
                                          mdTools.mdGetLangString("Global", "PasswordAlreadyExist", "Password Already Exist")).Tables(0)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        If Not TypeOf dt.Rows(0)(0) Is Integer Then
            MsgBox(dt.Rows(0)(0), MsgBoxStyle.Exclamation)
            Return False
        End If
        _nId = dt.Rows(0)(0)
        Return True
    End Function
End Class
