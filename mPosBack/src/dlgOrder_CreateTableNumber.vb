''' <summary>
''' Edits one table of the table layout: its number, size, angle and table group. The caller sets
''' the fields before showing the dialog and reads them back after OK.
''' </summary>
Public Class dlgOrder_CreateTableNumber
    Public _szTableNum As String = ""
    Public _nLenX As Integer = 0
    Public _nLenY As Integer = 0
    Public _nAngle As Single = 0
    Public _nTableGrpId As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A table number that is empty after trimming is refused here, before any field is
        ' written, so the caller's values stay as they were and the dialog stays open.
        If txtTableNum.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "TableNoCannotEmpty", "Table No. Cannot Empty"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        _szTableNum = txtTableNum.Text.Trim
        _nLenX = CInt(updnLenX.Value)
        _nLenY = CInt(updnLenY.Value)
        _nAngle = CSng(updnAngle.Value)
        ' With no row selected the combo gives Nothing, which is stored as group 0, the same id as
        ' the no-group row the Load query puts first.
        _nTableGrpId = If(cbTblGrp.SelectedValue Is Nothing, 0, CInt(cbTblGrp.SelectedValue))
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgOrder_CreateTableNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgOrder_CreateTableNumber))

        ' Group 0 is a table outside every group.
        Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT 0 AS tblgrpid, N'' AS tblgrpName UNION ALL SELECT tblgrpid, tblgrpName FROM TTblGrp WHERE bchid=@p0 ORDER BY tblgrpName ", gnBchid).Tables(0)
        cbTblGrp.DisplayMember = "tblgrpName"
        cbTblGrp.ValueMember = "tblgrpid"
        cbTblGrp.DataSource = dt
        ' The caller's group id picks its row; an id of 0 matches the fixed first row of the
        ' UNION.
        cbTblGrp.SelectedValue = _nTableGrpId

        txtTableNum.Text = _szTableNum
        ' Assigning a NumericUpDown a value outside Minimum..Maximum throws, so the caller's size
        ' is clamped first: a value below Minimum becomes Minimum, one above Maximum becomes
        ' Maximum.
        updnLenX.Value = Math.Max(updnLenX.Minimum, Math.Min(updnLenX.Maximum, _nLenX))
        updnLenY.Value = Math.Max(updnLenY.Minimum, Math.Min(updnLenY.Maximum, _nLenY))
        ' CInt rounds the angle, and VB's Mod keeps the sign, so 360 is added before a second Mod:
        ' -90 gives -90, then 270, then 270; 450 gives 90.
        updnAngle.Value = CDec(((CInt(_nAngle) Mod 360) + 360) Mod 360)
    End Sub
End Class
