''' <summary>
''' Lets the user pick one active kitchen or one active user of branch gnBchid, or ALL, for a
''' report. The caller must set _nViewType before the dialog loads, because Load reads it to choose
''' the query. After OK, the caller reads the choice from _lstDept.
''' </summary>
Public Class dlgRptSelCat
    Enum enumViewType As Integer
        Kitchen = 0
        User = 1
    End Enum
    Public _lstDept As List(Of String) = Nothing
    Public _nViewType As enumViewType = enumViewType.Kitchen


    Private Sub btOK_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' A fresh list is made on each OK, so ALL comes back as an empty list and any other pick
        ' as a one-name list. Cancel leaves _lstDept as it was, Nothing by default.
        _lstDept = New List(Of String)
        If lbxList.SelectedItem = "ALL" Then
        Else
            _lstDept.Add(lbxList.SelectedItem)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRptSelCat_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim sSql As String
        mdTools.mdChgCulture(Me, GetType(dlgRptSelCat))
        Dim ds As New DataSet

        ' ALL is added before any rows, so setting index 0 at the end makes it the default choice.
        lbxList.Items.Add("ALL")
        If (_nViewType = enumViewType.Kitchen) Then
            sSql = " Select * from TKitchen where ktnActive=1 and bchid=" & gnBchid & " ORDER BY ktnName "
            mdSQLFillData(sSql, ds, Nothing)
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                lbxList.Items.Add(ds.Tables(0)(i)("ktnName"))
            Next
        ElseIf (_nViewType = enumViewType.User) Then
            ' The Admin account is left out of the user list.
            sSql = " Select * from TUser where usrActive=1 and bchid=" & gnBchid & " AND usrName<>'Admin' ORDER BY usrName "
            mdSQLFillData(sSql, ds, Nothing)
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                lbxList.Items.Add(ds.Tables(0)(i)("usrName"))
            Next
        End If
        lbxList.SelectedIndex = 0
    End Sub

End Class
