Public Class frmTableGroup

    Private _dtGrpEdit As DataTable
    Private _enumEditType As enumEditType = enumEditType.Non
    Private Enum enumEditType
        Non
        Add
        Edit
    End Enum

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStockType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmTableGroup))

        If gnBchid = 9999 Then
            Dim sSQL As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(sSQL, _dtGrpEdit, Nothing)
        End If

        InitVal()
    End Sub

    Private Function InitVal() As Boolean
        Dim oDs As DataSet = New DataSet
        Dim sSQL As String = " Select tblgrpid, tblgrpName from TTblGrp where bchid=" & gnBchid & " order by tblgrpName; "

        mdSQLFillData(sSQL, oDs, Nothing)

        gcList.DataSource = oDs.Tables(0)

        gvList.Columns("tblgrpid").Visible = False

        gvList.Columns("tblgrpName").Caption = mdGetLangString(Me.Name, "Name", "")
        gvList.OptionsBehavior.ReadOnly = True
        gvList.OptionsBehavior.Editable = False
        Return True
    End Function

    Private Function Save() As Boolean
        Dim bOK As Boolean = False


        Dim dlg As New dlgEditInfo
        Dim tblgrpid As Integer = 0

        dlg.lbDesp.Visible = False
        dlg.txtDesp.Visible = False
        dlg.btColor.Visible = False
        dlg.ckActive.Visible = False
        dlg.Height = 140

        If _enumEditType = enumEditType.Add Then
            dlg.txtName.Text = ""
            dlg.Text = "New Table Group"

            tblgrpid = 0

        ElseIf _enumEditType = enumEditType.Edit Then
            Dim dr As DataRow
            dr = gvList.GetFocusedDataRow()
            dlg.Text = "Edit Table Group"
            dlg.txtName.Text = dr("tblgrpName")

            tblgrpid = dr("tblgrpid")

        End If

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            If dlg.txtName.Text = "" Then
                Exit Function
            End If

            Dim tblgrpName As String = Trim(dlg.txtName.Text)
            Dim SQL As String = ""
            Dim strField As String = ""
           
            Dim strNewVal As String = ""
            Dim strOldVal As String = ""


            SQL &= " declare @tblgrpid int " & vbNewLine
            SQL &= " declare @Count int " & vbNewLine

            If _enumEditType = enumEditType.Add Then
                SQL &= " select @Count=(Select count(*) From TTblGrp Where tblgrpName=N'" & mdDBUtil.mdSQLMkStr(tblgrpName) & "' and bchid=" & gnBchid & ") " & vbNewLine
                SQL &= " select @tblgrpid=(ISNULL((Select max(tblgrpid) From TTblGrp where bchid=" & gnBchid & "),0)) " & vbNewLine
                SQL &= " select @tblgrpid=@tblgrpid + 1 " & vbNewLine

            ElseIf _enumEditType = enumEditType.Edit Then
                SQL &= " select @Count=(Select count(*) From TTblGrp Where tblgrpName=N'" & mdDBUtil.mdSQLMkStr(tblgrpName) & "' and bchid=" & gnBchid & " AND tblgrpid<>" & tblgrpid & ") " & vbNewLine
                SQL &= " select @tblgrpid=(" & tblgrpid & ")" & vbNewLine
            End If
            SQL &= " if @Count>0 BEGIN select 0 RETURN END " & vbNewLine
            SQL &= " begin transaction " & vbNewLine

            mdDBInstString(strField, strNewVal, "tblgrpName", tblgrpName, strOldVal, False)
            mdDBInstString(strField, strNewVal, "tblgrpActive", True, strOldVal, False)

            If _enumEditType = enumEditType.Add Then
                mdDBInstString(strField, strNewVal, "tblgrpid", "@tblgrpid", strOldVal, True)

                If gnBchid = 9999 Then
                    For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                        Dim strField2 As String = strField
                        Dim strNewVal2 As String = strNewVal
                        mdDBInstString(strField2, strNewVal2, "bchid", _dtGrpEdit.Rows(i)("bchid"), "|", False)
                        mdSQLTransInsert(SQL, "TTblGrp", strField2, strNewVal2)
                    Next
                Else
                    mdDBInstString(strField, strNewVal, "bchid", gnBchid, "|", False)
                    mdSQLTransInsert(SQL, "TTblGrp", strField, strNewVal)
                End If
                

            ElseIf _enumEditType = enumEditType.Edit Then
                mdSQLTransSet(SQL, "TTblGrp", strOldVal, "tblgrpid=@tblgrpid")
            End If

            SQL &= " COMMIT TRANSACTION " & vbNewLine
            SQL &= " Select @tblgrpid " & vbNewLine

            Dim dsChk As New DataSet
            Dim o = mdSQLFillData(SQL, dsChk, Nothing)
            If TypeOf (dsChk.Tables(0)(0)(0)) Is Integer Then
                If dsChk.Tables(0)(0)(0) > 0 Then
                    Return True
                ElseIf dsChk.Tables(0)(0)(0) = 0 Then
                    MsgBox(mdGetLangString(Me.Name, "TableGroupAlreadyExists", ""), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                End If
            End If

        End If
    End Function

    Private Sub btAdd_Click(sender As System.Object, e As System.EventArgs) Handles btAdd.Click
        _enumEditType = enumEditType.Add
        If Save() = False Then
            Exit Sub
        End If

        InitVal()
    End Sub

    Private Sub btEdit_Click(sender As System.Object, e As System.EventArgs) Handles btEdit.Click
        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        _enumEditType = enumEditType.Edit
        If Save() = False Then
            Exit Sub
        End If

        InitVal()
    End Sub

    Private Sub btDelete_Click(sender As System.Object, e As System.EventArgs) Handles btDelete.Click
        If gvList.SelectedRowsCount = 0 Then
            Exit Sub
        End If

        If MsgBox(mdGetLangString("Global", "AreYouSureToDeleteThisItem", ""), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim dr As DataRow
        dr = gvList.GetFocusedDataRow()

        Dim SQL As String = ""
        Dim strField As String = ""
        Dim strOldVal As String = ""
        Dim strWhere As String = ""


        SQL &= " declare @tblgrpid int " & vbNewLine
        SQL &= " declare @Count int " & vbNewLine

        SQL &= " select @tblgrpid=(" & dr("tblgrpid") & ") " & vbNewLine
        SQL &= " select @Count=(Select count(*) From TStoItmAcc Where tblgrpid=@tblgrpid) " & vbNewLine
        SQL &= " if @Count>0 BEGIN select 0 RETURN END " & vbNewLine

        SQL &= " begin transaction " & vbNewLine


        If gnBchid = 9999 Then
            For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                mdSQLTransDelete(SQL, "TTblGrp", "tblgrpid=@tblgrpid AND bchid=" & _dtGrpEdit.Rows(i)("bchid"))
                mdDBUpdateChangeTable(SQL, "TTblGrp", _dtGrpEdit.Rows(i)("bchid"))
            Next
        Else
            mdSQLTransDelete(SQL, "TTblGrp", "tblgrpid=@tblgrpid")
        End If

        SQL &= " COMMIT TRANSACTION " & vbNewLine
        SQL &= " Select @tblgrpid " & vbNewLine

        Dim dsChk As New DataSet
        Dim o = mdSQLFillData(SQL, dsChk, Nothing)
        If TypeOf (dsChk.Tables(0)(0)(0)) Is Integer Then
            If dsChk.Tables(0)(0)(0) > 0 Then
                InitVal()
            ElseIf dsChk.Tables(0)(0)(0) = 0 Then
                MsgBox(mdGetLangString("Global", "ColorCodeInUsedCannotDelete", ""), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
End Class
