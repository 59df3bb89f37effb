''' <summary>
''' Shows progress text pushed from another thread, then ends through RunComplete.
''' </summary>
Public Class dlgWaitDlgBox

    Private Delegate Sub DoStuffDelegate(ByVal data As String, ByVal szPrevData As String)

    Public Sub RunComplete(ByVal szErrorMsg As String)
        ' An empty message means success and closes the box. If the box was never shown, the whole
        ' application exits.
        If szErrorMsg = "" Then
            If Not Me.Visible Then
                System.Windows.Forms.Application.Exit()
            End If

            Me.Close()

        Else

            ' On error, the box is shown if hidden, turns the text red, hides the wait picture and
            ' moves the text up 20 px.
            If Not Me.Visible Then
                Me.Show()
            End If

            txtMsg.Text = "Error: " & szErrorMsg
            txtMsg.ForeColor = Color.Red
            picWait.Visible = False
            txtMsg.Top = txtMsg.Top - 20
        End If

    End Sub

    Public Sub CallBack_Msg(ByVal data As String, ByVal szPrevData As String)
        ' Updates that arrive after the form is disposed are dropped.
        If IsDisposed Then
            Return
        End If

        ' try to update the user interface from a thread
        If InvokeRequired Then
            ' Invoke re-enters this method on the UI thread and blocks the caller until the text
            ' is set.
            Invoke(New DoStuffDelegate(AddressOf CallBack_Msg), New Object() {data, szPrevData})
        Else
            ' set data here or do something 
            txtMsg.Text = "Update :" & data
        End If
    End Sub

    Private Sub dlgWaitDlgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgWaitDlgBox))
    End Sub
End Class
