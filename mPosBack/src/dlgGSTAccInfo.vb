''' <summary>
''' A dialog for creating or editing one TGSTAcc row, which is identified by gstaccid and branch id
''' and holds a code, percentage, account code, description and purchase flag. On load it fills the
''' fields from the stored row when _id is positive, and it closes as cancelled if no row matches.
''' OK runs Save, which builds a single SQL batch. The batch picks the id, rejects a code that
''' another id already uses in the branch, inserts or updates inside a transaction, and then selects
''' the id back. When the branch id is 9999, the batch repeats the write for each bchid read from
''' TBchInfo at load.
''' </summary>
Public Class dlgGSTAccInfo
    ''' <summary>
    ''' The caller sets this before showing the dialog: 0 means a new record and a positive value
    ''' means edit. Save replaces it with the id the batch returns.
    ''' </summary>
    Public _id As Integer = 0
    Private _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999, and Save reads it only in that same case.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgCompInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If gnBchid = 9999 Then
            Dim sqlGrpEdit As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New System.Data.DataTable()
            Call mdSQLFillData(sqlGrpEdit, _dtGrpEdit, Nothing)
        End If

        ' Taken from gnBchid once at load, so every later query in this dialog uses the same
        ' branch.
        _nBchid = gnBchid
        ' When editing, the code and purchase flag are locked; the other fields stay editable.
        If _id > 0 Then
            txtCode.ReadOnly = True
            ckIsPurchase.Enabled = False
        End If

        ' DispDetail returns False only when editing and no row matches _id and the branch.
        If DispDetail() = False Then
            Cancel_Button_Click(btCancel, EventArgs.Empty)
        End If
    End Sub

    Private Function DispDetail() As Boolean
        Dim sqlGetData As String
        Dim tbData As New DataTable()
        ' A new record keeps its fields blank.
        If _id = 0 Then
            Return True
        End If

        sqlGetData = " Select * from TGSTAcc where gstaccid=" & _id & " and bchid=" & _nBchid
        Call mdSQLFillData(sqlGetData, tbData, Nothing)

        If tbData.Rows.Count = 0 Then
            Return False
        End If

        Dim drCuData As DataRow = tbData.Rows(0)

        ' A DBNull column is shown as an empty text box.
        txtCode.Text = CStr(If(IsDBNull(drCuData("gstaccCode")), "", drCuData("gstaccCode")))
        txtPercentage.Text = CStr(If(IsDBNull(drCuData("gstaccPercent")), "", drCuData("gstaccPercent")))
        txtAccCode.Text = CStr(If(IsDBNull(drCuData("gstaccAccCode")), "", drCuData("gstaccAccCode")))
        txtDesp.Text = CStr(If(IsDBNull(drCuData("gstaccDesp")), "", drCuData("gstaccDesp")))
        ckIsPurchase.Checked = CBool(drCuData("gstaccIsPurchaseCode"))

        Return True
    End Function

    Private Function Save() As Boolean
        Dim retValue As Object
        Dim sqlCmd As String
        ' Starts as False so that every early exit reports failure to the OK handler.
        Save = False

        If txtCode.Text.Trim = "" Then
            MsgBox("GST Code Cannot Empty", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Dim sFields As String = ""
        Dim sValues As String = ""

        Dim sVar As String
        Dim sSet As String = ""

        sqlCmd = ""
        mdWait(True)
        sqlCmd &= " declare @usrid int " & vbCrLf
        sqlCmd &= " declare @Count int " & vbCrLf
        If _id = 0 Then
            ' For a new record, a branch whose highest gstaccid is 7 gives @usrid 8. A branch with
            ' no rows gives 0 through ISNULL, so @usrid becomes 1.
            sqlCmd &= " select @usrid=(ISNULL((Select max(gstaccid) From TGSTAcc where bchid=" & _nBchid & "),0)) " & vbCrLf
            sqlCmd &= " select @usrid=@Usrid + 1 " & vbCrLf
        Else
            sqlCmd &= " select @usrid=" & _id & vbCrLf
        End If

        ' The check excludes the record's own id, so saving an edit with an unchanged code passes.
        sqlCmd &= " select @Count=(Select count(*) From TGSTAcc Where gstaccid<>@usrid AND gstaccCode=N'" & mdSQLMkStr(txtCode.Text.Trim) & "' and bchid=" & _nBchid & ") " & vbCrLf
        ' On a duplicate, the batch selects the message text and returns before the transaction
        ' starts, so the caller gets a string back.
        sqlCmd &= " if @Count>0 BEGIN select N'" & mdSQLMkStr(mdTools.mdGetLangString(Me.Name, "CodeAlreadyExist", "GST Code Already Exist")) & "' RETURN END " & vbCrLf

        sqlCmd &= " begin transaction " & vbCrLf

        ' These five columns feed both the insert field and value lists and the sSet text used for
        ' updates.
        mdDBInstString(sFields, sValues, "gstaccCode", txtCode.Text.Trim, sSet, False)
        mdDBInstString(sFields, sValues, "gstaccPercent", mdVal(txtPercentage.Text.Trim), sSet, False)
        mdDBInstString(sFields, sValues, "gstaccDesp", txtDesp.Text.Trim, sSet, False)
        mdDBInstString(sFields, sValues, "gstaccIsPurchaseCode", If(ckIsPurchase.Checked, 1, 0), sSet, False)
        mdDBInstString(sFields, sValues, "gstaccAccCode", txtAccCode.Text.Trim, sSet, False)

        If _id = 0 Then
            mdDBInstString(sFields, sValues, "gstaccid", "@usrid", sSet, True)
            If _nBchid = 9999 Then
                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Each branch gets fresh copies, so every insert carries only its own bchid.
                    Dim sBchFields As String = sFields
                    Dim sBchValues As String = sValues
                    mdDBInstString(sBchFields, sBchValues, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                    mdSQLTransInsert(sqlCmd, "TGSTAcc", sBchFields, sBchValues)
                    mdDBUpdateChangeTable(sqlCmd, "TGSTAcc", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                mdDBInstString(sFields, sValues, "bchid", _nBchid, "|", False)
                mdSQLTransInsert(sqlCmd, "TGSTAcc", sFields, sValues)
            End If
        Else
            If _nBchid = 9999 Then
                For j As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Each branch's update starts again from the original sSet text.
                    sVar = sSet
                    mdSQLTransSet(sqlCmd, "TGSTAcc", sVar, "gstaccid=@usrid and bchid=" & _dtGrpEdit.Rows(j).Item("bchid"))
                    mdDBUpdateChangeTable(sqlCmd, "TGSTAcc", _dtGrpEdit.Rows(j).Item("bchid"))
                Next
            Else
                mdSQLTransSet(sqlCmd, "TGSTAcc", sSet, "gstaccid=@usrid and bchid=" & _nBchid)
            End If
        End If

        sqlCmd &= " COMMIT TRANSACTION " & vbCrLf
        ' The final select hands the saved id back as the batch result.
        sqlCmd &= " select @usrid " & vbCrLf

        retValue = mdSQLTransEndRet(sqlCmd)
        ' Only a positive Integer counts as success. Any other value, such as the duplicate-code
        ' text, is shown to the user.
        If TypeOf (retValue) Is Integer Then
            If retValue > 0 Then
                _id = retValue
                Save = True
            Else
                MsgBox("SQL Internel Error.", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox(retValue, MsgBoxStyle.Exclamation)
        End If

        mdWait(False)
    End Function

End Class
