Public Class dlgMnPropAddNew

    ''' <summary>
    ''' When False, OK closes with DialogResult.OK without writing to the database.
    ''' </summary>
    Public _bSave As Boolean = False
    ''' <summary>
    ''' Holds the mnpropid returned by the batch after a successful save.
    ''' </summary>
    Public _id As Integer = 0
    ''' <summary>
    ''' Must be 0 to 3, because it is used as cbType's SelectedIndex on load.
    ''' </summary>
    Public _nPropType As Integer = 0
    Dim _nBchid As Integer
    ''' <summary>
    ''' Filled only when gnBchid is 9999, which is the same case where Save_Prop loops over it.
    ''' </summary>
    Private _dtGrpEdit As DataTable

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' An empty name aborts silently and leaves the dialog open.
        If txtName.Text.Trim = "" Then Exit Sub
        If txtDespKtn.Text.Trim = "" Then txtDespKtn.Text = txtName.Text.Trim

        If _bSave Then
            ' A failed save keeps the dialog open so the user can retry.
            If Not Save() Then
                Exit Sub
            End If
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMnPropAddNew_Load(sender As Object, e As EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgMnPropAddNew))


        ' Each returned row supplies one target branch id, with bchinfoid aliased as bchid, for
        ' the group insert.
        If gnBchid = 9999 Then
            Dim nStrSQL As String
            nStrSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSqlComm.mdSQLFillData(nStrSQL, _dtGrpEdit, Nothing)
        End If
        ' Save_Prop uses this copy, taken at load time.
        _nBchid = gnBchid

        cbType.Items.Add("Select Once")
        cbType.Items.Add("Select Multiple")
        cbType.Items.Add("Press Only")
        cbType.Items.Add("Press Multiple")
        cbType.SelectedIndex = _nPropType
    End Sub
    Private Function Save() As Boolean
        Return Save_Prop()
    End Function
    Private Function Save_Prop() As Boolean
        Dim nRet As Boolean = False

        Dim nStrField As String
        Dim i As Integer
        Dim nValue As Object
        Dim dt As DataTable

        nStrField = ""

        Dim nStrSQL As String
        Dim T_Field, T_Value As String
        T_Value = ""
        T_Field = ""

        nStrSQL = ""
        nStrSQL &= " declare @Count int " & vbCrLf
        nStrSQL &= " declare @id int " & vbCrLf
        nStrSQL &= " declare @index int " & vbCrLf
        ' The next id is the branch's maximum plus one, for example 7 gives 8 and no rows gives 1;
        ' in 9999 mode this single @id and @index are reused for every branch row.
        nStrSQL &= " select @id=(ISNULL((Select max(mnpropid) From TMnProp where bchid=" & _nBchid & "),0)) " & vbCrLf
        nStrSQL &= " select @id=@id + 1 " & vbCrLf

        nStrSQL &= " select @index=(ISNULL((Select max(mnpropIndex) From TMnProp where bchid=" & _nBchid & "),0)) " & vbCrLf
        nStrSQL &= " select @index=@index + 1 " & vbCrLf

        nStrSQL &= " begin transaction " & vbCrLf

        nStrField = ""
        T_Value = ""
        T_Field = ""
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropName", txtName.Text.Trim, "|", False)
        If txtDespKtn.Text.Trim = "" Then txtDespKtn.Text = txtName.Text.Trim
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropDespKtn", txtDespKtn.Text.Trim, T_Field, False)
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropDespRcp", txtDespRcp.Text.Trim, T_Field, False)
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropPrice", mdVal(txtPrice.Text), T_Field, False)
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropType", cbType.SelectedIndex, T_Field, False)

        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropIndex", "@index", "|", True)
        mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropid", "@id", "|", True)

        ' Unchanged default colours are stored as 0 rather than as ARGB values.
        If btColor.ForeColor = Me.ForeColor AndAlso btColor.BackColor = Me.BackColor Then
            mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropBackColor", 0, T_Field, False)
            mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropForeColor", 0, T_Field, False)
        Else
            mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropBackColor", btColor.BackColor.ToArgb(), T_Field, False)
            mdDBUtil.mdDBInstString(nStrField, T_Value, "mnpropForeColor", btColor.ForeColor.ToArgb(), T_Field, False)
        End If

        If _nBchid = 9999 Then
            ' Each pass copies the shared field and value strings, so one branch's bchid is not
            ' carried into the next branch's insert.
            For i = 0 To _dtGrpEdit.Rows.Count - 1
                Dim mdNFieldE As String = nStrField
                Dim mdNValueE As String = T_Value

                mdDBUtil.mdDBInstString(mdNFieldE, mdNValueE, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)

                mdSqlTSql.mdSQLTransInsert(nStrSQL, "TMnProp", mdNFieldE, mdNValueE)

                mdDBUtil.mdDBUpdateChangeTable(nStrSQL, "TMnProp", _dtGrpEdit.Rows(i).Item("bchid"))
            Next i
        Else
            mdDBUtil.mdDBInstString(nStrField, T_Value, "bchid", _nBchid, "|", False)
            mdSqlTSql.mdSQLTransInsert(nStrSQL, "TMnProp", nStrField, T_Value)
        End If

        nStrSQL &= " COMMIT TRANSACTION " & vbCrLf

        ' The batch's result is @id, read below from the first cell.
        nStrSQL &= " select @id " & vbCrLf


        mdUtil.mdWait(True)
        dt = New DataTable
        mdSqlComm.mdSQLFillData(nStrSQL, dt, Nothing)
        nValue = dt.Rows(0).Item(0)
        mdUtil.mdWait(False)

        ' Any non-Integer result is shown to the user and the save reports failure.
        If TypeOf (nValue) Is Integer Then
        Else
            MsgBox(nValue, MsgBoxStyle.Exclamation)
            Return False
        End If
        _id = nValue

        nRet = True
        Return nRet
    End Function

    Private Sub btBackColor_Click(sender As Object, e As EventArgs) Handles btColor.Click
        Dim nFrm As New dlgColor

        If nFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' With no active button chosen, the colours reset to the form's, which Save_Prop then
            ' stores as 0.
            If nFrm._btActive Is Nothing Then
                btColor.ForeColor = Me.ForeColor
                btColor.BackColor = Me.BackColor
            Else
                btColor.ForeColor = nFrm._btActive.ForeColor
                btColor.BackColor = nFrm._btActive.BackColor
            End If
        End If
        nFrm.Dispose()
    End Sub


End Class
