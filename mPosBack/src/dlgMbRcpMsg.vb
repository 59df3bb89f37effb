' Lets the user edit three receipt message texts: top, bottom and instruction. They are stored in
' TCommon rows with comid 63, 64 and 65. When clsCommon.IsPos is true, loading reads all three
' rows with one batched query into the public fields. The form shows them with stored line-break
' markers turned into real line breaks. OK checks that no box is blank, converts the breaks back
' and, in POS mode, updates the three rows together before closing.
Imports CtrlGlobal

Public Class dlgMbRcpMsg
    ''' <summary>
    ''' When clsCommon.IsPos is false these fields must be set before the form loads, because
    ''' DispDetail reads them without loading. After OK they hold the saved text in stored form.
    ''' </summary>
    Public _szMsgTop As String
    Public _szMsgBtm As String
    Public _szMsgInstruct As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed validation leaves the dialog open with no DialogResult set.
        If Not Save() Then
            Exit Sub
        End If


        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMbRcpMsg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DispDetail()
    End Sub
    Private Function DispDetail() As Boolean
        If clsCommon.IsPos Then
            Dim ds As New DataSet
            Dim szSql As String

            ' The three statements run as one batch, so tables 0, 1 and 2 match comid 63, 64 and
            ' 65 in that order. Each row is expected to exist.
            szSql = " Select comString from TCommon where " _
                 & " comid=" & 63 & ";"
            szSql = szSql _
                & " Select comString from TCommon where " _
                & " comid=" & 64 & ";"
            szSql = szSql _
                 & " Select comString from TCommon where " _
                 & " comid=" & 65 & ";"

            mdSqlComm.mdSQLFillData(szSql, ds, Nothing)
            _szMsgTop = ds.Tables(0).Rows(0)(0)
            _szMsgBtm = ds.Tables(1).Rows(0)(0)
            _szMsgInstruct = ds.Tables(2).Rows(0)(0)


        End If

        ' Stored text marks line breaks with the literal \\n, so "Thanks\\nVisit again" is shown
        ' as two lines.
        txtMsgTop.Text = _szMsgTop.Replace("\\n", vbNewLine)
        txtMsgBtm.Text = _szMsgBtm.Replace("\\n", vbNewLine)
        txtMsgInstruct.Text = _szMsgInstruct.Replace("\\n", vbNewLine)


        Return True
    End Function
    Private Function Save() As Boolean
        Dim rc As Boolean = False
        ' Any box that is blank after trimming rejects the whole save.
        If txtMsgTop.Text.Trim = "" Or txtMsgBtm.Text.Trim = "" Or _
            txtMsgInstruct.Text.Trim = "" Then
            MessageBox.Show(Me, "Message Cannet be Empty", clsCommon.GetProjTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Function
        End If
        ' Reverses the conversion done in DispDetail so that the stored text keeps its markers.
        _szMsgTop = txtMsgTop.Text.Trim().Replace(vbNewLine, "\\n")
        _szMsgBtm = txtMsgBtm.Text.Trim().Replace(vbNewLine, "\\n")
        _szMsgInstruct = txtMsgInstruct.Text.Trim().Replace(vbNewLine, "\\n")

        ' Outside POS mode nothing is written to the database, and the edited values are only
        ' returned through the fields.
        If clsCommon.IsPos Then
            If SavePos() = False Then
                Exit Function
            End If

        End If

        Return True
    End Function

    Private Function SavePos() As Boolean
        Dim rc As Boolean = False
        Dim ret
        Dim szSql As String = ""
        Dim szUpd As String = ""
        Dim szIns As String = ""

        mdUtil.mdWait(True)

        ' The three updates sit in one transaction so that they change together.
        szUpd = szUpd + " begin transaction " + vbNewLine
        szUpd = szUpd + " Update TCommon SET comString=N'" + mdDBUtil.mdSQLMkStr(_szMsgTop) + "' where " _
                   & " comid=" & 63 & ";"
        szUpd = szUpd + " Update TCommon SET comString=N'" + mdDBUtil.mdSQLMkStr(_szMsgBtm) + "' where " _
                 & " comid=" & 64 & ";"
        szUpd = szUpd + " Update TCommon SET comString=N'" + mdDBUtil.mdSQLMkStr(_szMsgInstruct) + "' where " _
                  & " comid=" & 65 & ";"

        szUpd = szUpd + " COMMIT TRANSACTION " + vbNewLine


        ret = mdSqlComm.mdSQLTransEndRet(szUpd)
        rc = True

        mdUtil.mdWait(False)
        Return rc

    End Function

    ''' <summary>
    ''' Only the text boxes are replaced, and nothing is stored until OK.
    ''' </summary>
    Private Sub btLoadDefault_Click(sender As Object, e As EventArgs) Handles btLoadDefault.Click
        txtMsgTop.Text = clsMbPrint.GetMessageTop()
        txtMsgBtm.Text = clsMbPrint.GetMessageBtm()
        txtMsgInstruct.Text = clsMbPrint.GetMessageInstruct()
    End Sub
End Class
