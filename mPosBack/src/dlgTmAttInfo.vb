''' <summary>
''' Dialog for entering or editing one time-attendance punch for a chosen user. The caller sets the
''' four public fields before showing it. Load fills the user lookup, selects the user whose name
''' matches _szUser, and copies the date, time, reason and punch direction into the editors. OK runs
''' Save, which turns the chosen user id back into a name, fills the clsTimeAtt SQL template and
''' runs it. A save counts as successful only when the first cell returned is an Integer.
''' </summary>
Public Class dlgTmAttInfo
    Public _dateDateTime As Date
    Public _enumType As clsTimeAtt.enumType
    Public _szUser As String
    Public _szReason As String
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Save has already shown any server error text, so a failure just returns here.
        If Save() = False Then
            Exit Sub
        Else
            MessageBox.Show(mdGetLangString("Global", "SaveSuccess", ""), mdGetLangString("Global", "TimeAttandent", ""), MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgTmAttInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgTmAttInfo))

        Dim tmp As DataSet
        Dim sSQL As String
        Dim drSelect() As DataRow

        tmp = New DataSet
        ' Only active users are listed, and the Admin account is left out, so a _szUser of Admin
        ' finds no row below.
        sSQL = " select usrid,usrName,usrFullName from TUser where usrActive=1 and [usrName]<>N'Admin';" & vbCrLf
        mdSQLFillData(sSQL, tmp, Nothing)

        sluUser.Properties.DataSource = tmp.Tables(0)
        sluUser.Properties.ValueMember = "usrid"
        sluUser.Properties.DisplayMember = "usrName"

        Call clsDevEx.SearchlookupeditAddColumn(sluUserView, "usrName", mdGetLangString("Global", "Name", ""), True, False)
        Call clsDevEx.SearchlookupeditAddColumn(sluUserView, "usrFullName", mdGetLangString("Global", "FullName", ""), True, False)

        sluUser.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        ' Apostrophes are doubled so a name such as O'Neil does not break the DataTable filter
        ' expression.
        drSelect = tmp.Tables(0).Select("usrName='" & Replace(_szUser, "'", "''") & "'")
        If drSelect.Length > 0 Then
            sluUser.EditValue = drSelect(0)("usrid")
        Else
            sluUser.EditValue = -1
        End If

        dateDate.Properties.Mask.UseMaskAsDisplayFormat = True
        dateDate.Properties.Mask.EditMask = "dd/MM/yyyy"
        dateDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDate.Properties.EditFormat.FormatString = "dd/MM/yyyy"

        ' The same Date feeds both editors. Save rebuilds the stamp from the day part of one and
        ' the time part of the other.
        dateDate.EditValue = _dateDateTime
        timeTime.EditValue = _dateDateTime

        txtReason.EditValue = _szReason


        If _enumType = clsTimeAtt.enumType.TimeAttnClockIn Then
            ckClockIn.Checked = True
        Else
            ckClockIn.Checked = False
        End If

    End Sub

    Private Function Save() As Boolean
        Dim bSave As Boolean = False

        Dim sSQL As String = ""
        Dim tmp As DataTable
        Dim sUser As DataTable
        Dim drSelect() As DataRow
        Dim enumPunchType As mdConst.enumTmAttLogPunchType

        tmp = New DataTable
        sUser = sluUser.Properties.DataSource

        ' When no listed row has the selected id, Save returns False without showing any message.
        drSelect = sUser.Select("usrid=" & sluUser.EditValue)
        If drSelect.Length > 0 Then
            _szUser = drSelect(0)("usrName")
        Else
            Return False
        End If

        enumPunchType = mdConst.enumTmAttLogPunchType.TypeCustomize
        sSQL = clsTimeAtt.szSQL_TimeAttLogUserSet
        ' A checked box writes 1 (clock-in) and an unchecked one writes 2. The punch type is
        ' always TypeCustomize. The date and time are joined as yyyy-MM-dd HH:mm:ss.
        sSQL = String.Format(sSQL, Replace(_szUser, "'", "''"), clsHardware.GetMACAddress(), Environment.MachineName, IIf(ckClockIn.Checked = True, 1, 2), CInt(enumPunchType), Replace(txtReason.Text, "'", "''"), gnBchid,
                 CDate(dateDate.EditValue).ToString("yyyy-MM-dd") & " " & CDate(timeTime.EditValue).ToString("HH:mm:ss"))
        Try
            mdSQLFillData(sSQL, tmp, Nothing)
        Catch ex As Exception
            clsCommon.LogException("DoTimeAtt Fill Data", ex)
            Return False
        End Try
        ' A failed query leaves the table empty; mdSQLFillData has already logged its error.
        If tmp.Rows.Count = 0 Then Return False

        ' Any non-Integer first cell is treated as error text and appended to the localized Error
        ' caption.
        If TypeOf tmp.Rows(0).Item(0) Is Integer Then
        Else
            MsgBox(mdGetLangString("Global", "Error", "") & tmp.Rows(0).Item(0), vbInformation)
            Return False
        End If

        bSave = True
        Return bSave

    End Function
End Class
