' Modal dialog for choosing a kitchen and a table group within one branch. The caller sets the
' public fields first: the branch id, and optionally the current kitchen and table group ids. Load
' fills both drop-down lists from a single two-statement query and preselects the current ids. OK
' writes the chosen ids and names back into the same fields and returns DialogResult.OK. Cancel
' leaves the fields unchanged.
Imports System.Windows.Forms

Public Class dlgEditPnt
    ''' <summary>
    ''' Must be set before the dialog loads, because both queries filter on it.
    ''' </summary>
    Public _nBchid As Integer = 0
    Public _nKtnid As Integer = 0
    Public _nTblGrpid As Integer = 0
    Public _szKtnName As String = ""
    Public _szTblGrpName As String = ""

    Private Sub dlgCatInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgEditPnt))

        Dim szSQLString As String = ""
        Dim myDs As New DataSet

        ' The two SELECTs run as one batch, so Tables(0) holds kitchens and Tables(1) holds table
        ' groups; reordering the statements would swap the bindings below.
        szSQLString &= " SELECT * FROM TKitchen WHERE " & _
                                    "ktnActive=1" & _
                                    " AND bchid=" & _nBchid & "; " & vbCrLf

        szSQLString &= " SELECT * FROM TTblGrp WHERE " & _
                                    "tblgrpActive=1" & _
                                    " AND bchid=" & _nBchid & "; " & vbCrLf
        mdSqlComm.mdSQLFillData(szSQLString, myDs, Nothing)

        cbKtn.DataSource = myDs.Tables(0)
        cbKtn.DisplayMember = "ktnName"
        cbKtn.ValueMember = "ktnid"
        cbKtn.DropDownStyle = ComboBoxStyle.DropDownList

        cbTblGrp.DataSource = myDs.Tables(1)
        cbTblGrp.DisplayMember = "tblgrpName"
        cbTblGrp.ValueMember = "tblgrpid"
        cbTblGrp.DropDownStyle = ComboBoxStyle.DropDownList

        ' Zero means nothing is preselected.
        If _nKtnid > 0 Then
            cbKtn.SelectedValue = _nKtnid
        End If

        If _nTblGrpid > 0 Then
            cbTblGrp.SelectedValue = _nTblGrpid
        End If

    End Sub

    ' OK button
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' SelectedValue is Nothing when the list is empty, for example when the branch has no
        ' active kitchens.
        If cbKtn.SelectedValue Is Nothing Then
            MsgBox("Department Cannot Empty.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If cbTblGrp.SelectedValue Is Nothing Then
            MsgBox("Table Group Cannot Empty.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        _nKtnid = CInt(cbKtn.SelectedValue)
        _nTblGrpid = CInt(cbTblGrp.SelectedValue)

        ' Names come from the bound DataRowView, so the caller gets the display text without
        ' another query.
        _szKtnName = CStr(CType(cbKtn.SelectedItem, DataRowView).Row("ktnName"))
        _szTblGrpName = CStr(CType(cbTblGrp.SelectedItem, DataRowView).Row("tblgrpName"))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ' Cancel button
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
