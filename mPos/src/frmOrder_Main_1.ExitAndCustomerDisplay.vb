' Handles the order form's shutdown, shows text on the on-screen customer display labels and on a
' 20-character display device, and drives the auto-logout timer from window messages. Closing the
' form runs RunExit, which must first get a True result from SaveItem_Add before it releases the
' comm port and sets _bExit. If that save fails, the close is cancelled. One window message pauses
' or resumes the logout timer depending on its wParam. The shared _bWinMsg_EnterMenuLoop flag
' stops a second message from restarting the timer while it is paused.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class frmOrder_Main_1
    Inherits System.Windows.Forms.Form

    Private Sub frmOrder_Main_1_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If _PopupMenu.Visible = True Then _PopupMenu.Hide()
    End Sub

    Private Sub frmOrder_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If RunExit() = False Then
            MsgBox(mdTools.mdGetLangString("Global", "RunExit", ""))
            ' Cancelling here leaves the comm port open and _bExit unset, because RunExit returned
            ' before touching them.
            e.Cancel = True
        End If
    End Sub
    Public Function RunExit() As Boolean
        If SaveItem_Add() = False Then
            Return False
        End If
        If _clsCommPort IsNot Nothing Then
            _clsCommPort.PortClose()
            _clsCommPort = Nothing
        End If
        _bExit = True
        Return True
    End Function
    Private Sub SetCustDisp(ByVal nline12 As Integer, ByVal szMsg As String, ByVal TextAlign As ContentAlignment)

        If nline12 = 1 Then
            If _lbCstDispLine1 IsNot Nothing Then
                _lbCstDispLine1.Text = szMsg
                _lbCstDispLine1.TextAlign = TextAlign
            End If
        ElseIf nline12 = 2 Then
            If _lbCstDispLine2 IsNot Nothing Then
                _lbCstDispLine2.Text = szMsg
                _lbCstDispLine2.TextAlign = TextAlign
            End If
        End If
        ' Device text is capped at 20 characters. TopRight pads on the left, so "12.50" becomes 15
        ' spaces then "12.50". Other alignments are only truncated, never padded. An nline12 other
        ' than 1 or 2 changes neither the labels nor the device.
        If _gcVFD Is Nothing = False Then

            Dim nlen As Integer = 20
            Dim szOut As String

            If TextAlign = ContentAlignment.TopRight Then
                szOut = If(szMsg.Length > nlen, szMsg.Substring(0, nlen), szMsg).PadLeft(nlen, " "c)
            Else

                If szMsg.Length > nlen Then szMsg = szMsg.Substring(0, nlen)
                szOut = szMsg

            End If

            If nline12 = 1 Then
                _gcVFD.MsgLine1 = szOut
            ElseIf nline12 = 2 Then
                _gcVFD.MsgLine2 = szOut
            End If
        End If
    End Sub
    Private Sub Set3DCmdButton(ByVal bt As Button)

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If gnAutoLogoutInterval > 0 Then
            If m.Msg = 10 AndAlso m.WParam = New IntPtr(0) Then
                _bWinMsg_EnterMenuLoop = True
                tmLogout.Stop()
            End If
            If m.Msg = 10 AndAlso m.WParam = New IntPtr(1) Then
                _bWinMsg_EnterMenuLoop = False
                tmLogout.Start()
            End If

            ' Stopping and then starting restarts the countdown from the full interval. This is
            ' skipped while the timer is paused.
            If _bWinMsg_EnterMenuLoop = False AndAlso m.Msg = 33 Then
                tmLogout.Stop()
                tmLogout.Start()
            End If
        End If
        ' Every message still reaches the base handler, whatever the timer logic did.
        MyBase.WndProc(m)

    End Sub

End Class
