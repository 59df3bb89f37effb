' Looks up a redemption record by the code typed in txtRdmCode through the member web service and
' fills the form from the first returned row. GetRdmPsvList stores that row's id in _mchtrdmpsvid
' for the caller to read after OK. The OK button keeps searching until the member name and
' quantity are filled, and only then closes with OK.
Imports System.Windows.Forms

Public Class dlgMbRdmPsvWinSel
    ''' <summary>
    ''' Zero means no record is loaded; GetRdmPsvList sets it on each lookup.
    ''' </summary>
    Public _mchtrdmpsvid As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An empty name or quantity means no record has been loaded yet, so OK reruns the lookup
        ' instead of closing.
        If txtMbName.Text = "" OrElse txtQty.Text = "" Then
            GetRdmPsvList()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgMbRdmPsvWinSel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Clr()
        txtMbName.Text = ""
        txtMbPhoneNumber.Text = ""
        txtQty.Text = ""
        txtPoint.Text = ""
        txtItem.Text = ""
        txtNote.Text = ""
        txtDesp.Text = ""
    End Sub
    Private Sub GetRdmPsvList()
        Dim ds As DataSet
        Dim dt As DataTable

        Dim ws As New MemberWebSvc.Service1
        ' The service URL is replaced by whatever mdGetMemberWebSvcURL returns for the default
        ' URL.
        ws.Url = mdConst.mdGetMemberWebSvcURL(ws.Url)
        ds = ws.MMMchtGetRdmPsvListByCode("0.0.0.0", clsCommon.GetMchtCode, txtRdmCode.Text.Trim)
        dt = ds.Tables(0)
        ' A one-column reply holds a single value, shown in the item box; member fields are
        ' cleared, so OK keeps searching.
        If dt.Columns.Count = 1 Then
            Clr()
            _mchtrdmpsvid = 0
            txtItem.Text = dt.Rows(0).Item(0)
        Else
            txtDesp.Text = dt.Rows(0).Item("mchtrdmpsvDesp")
            txtItem.Text = dt.Rows(0).Item("mchtrdmpsvItemName")
            txtNote.Text = dt.Rows(0).Item("mchtrdmpsvMsg")
            txtMbName.Text = dt.Rows(0).Item("mbinfNickName")
            txtMbPhoneNumber.Text = dt.Rows(0).Item("mbinfPhoneNumber")
            txtPoint.Text = dt.Rows(0).Item("mchtrdmpsvPoint")
            txtQty.Text = dt.Rows(0).Item("mchtrdmpsvQtyRedim")
            ' This is the value the caller gets once OK closes the dialog.
            _mchtrdmpsvid = dt.Rows(0).Item("mchtrdmpsvid")
        End If
    End Sub

    ''' <summary>
    ''' Runs the same lookup that OK runs while the fields are still empty.
    ''' </summary>
    Private Sub btSch_Click(sender As Object, e As EventArgs) Handles btSch.Click
        GetRdmPsvList()
    End Sub
End Class
