''' <summary>
''' A status box for background work. CallBack_Msg moves message updates onto the UI thread.
''' RunComplete ends the run: an empty error string closes the box, and also exits the application
''' if the box was never shown. Any other string shows the error in red and reveals the Close
''' button, which Load starts hidden.
''' </summary>
Public Class dlgWaitDlgBox
    Public Sub RunComplete(szErrorMsg As String)
        If szErrorMsg = "" Then
            If Not Me.Visible Then
                Windows.Forms.Application.Exit()
            End If
            Me.Close()
            Return
        End If

        If Not Me.Visible Then
            Me.Show()
        End If

        Me.txtMsg.Text = "Error: " & szErrorMsg
        Me.txtMsg.ForeColor = Color.Red
        Me.picWait.Visible = False

        ' In the error layout, the message and the Close button each move up 20 pixels while
        ' txtMsg1 is hidden.
        Me.txtMsg.Top = Me.txtMsg.Top - 20
        Me.txtMsg1.Visible = False
        Me.btClose.Top = Me.btClose.Top - 20
        Me.btClose.Visible = True
    End Sub
    Private Delegate Sub DoStuffDelegate(ByVal data As String, ByVal szPrevData As String)
    Public Sub CallBack_Msg(ByVal data As String, ByVal szPrevData As String)
        If Me.IsDisposed = True Then
            Return
        End If
        ' When called from a worker thread, the method calls itself again on the UI thread through
        ' Invoke, which waits until the update has run.
        If Me.InvokeRequired Then
            Dim d As New DoStuffDelegate(AddressOf CallBack_Msg)
            Me.Invoke(d, New Object() {data, szPrevData})
        Else
            ' An empty szPrevData gives a single "Update :" line; otherwise data and szPrevData
            ' fill the two message boxes.
            If szPrevData = "" Then
                Me.txtMsg.Text = "Update :" & data
            Else
                Me.txtMsg.Text = data
                Me.txtMsg1.Text = szPrevData
            End If
        End If
    End Sub

    Private Sub btClose_Click(sender As System.Object, e As System.EventArgs) Handles btClose.Click
        Me.Close()

    End Sub

    Private Sub dlgWaitDlgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.btClose.Visible = False
    End Sub
End Class
