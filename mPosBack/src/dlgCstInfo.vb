' Shows a customer record for adding or editing, with all loading and saving handed to
' CtrlCustInfo1. The caller sets the public fields before showing the dialog, and Load copies them
' into the control. OK closes the dialog with an OK result only after a save reports success;
' otherwise the dialog stays open.
Imports ctrlTextBox

Public Class dlgCstInfo
    Public _nViewType As mdConst.enumTCstViewType = mdConst.enumTCstViewType.Cst
    Public _nId As Int32 = 0
    Public _szCstDispName As String = ""
    Public _nCstType As mdConst.enumTCstType = mdConst.enumTCstType.Personal

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim nStrLen As Integer = 0

        ' The trimmed name is stored before saving, so it is updated even when the save fails.
        _szCstDispName = CtrlCustInfo1.txtDispName.Text.Trim

        If _nViewType = mdConst.enumTCstViewType.Cst Then
            'Users who haven't logged in to Online save the customer locally only
            If (gModuleType And enumModuleType.CustomerCentralized) = 0 AndAlso clsKeyCode.GetKeyCode() <> "AhF7R4" AndAlso mdUseSyncMember() = False Then
                If CtrlCustInfo1.Save(_nId) = False Then
                    Return
                End If
            Else
                'Add Customer on Cloud
                If Not CtrlCustInfo1.SaveCustOnCloud(_nId, If(gnBchid = 9999, False, True)) Then
                    Return
                End If
            End If

        ElseIf _nViewType = mdConst.enumTCstViewType.StoDpst Then
            If CtrlCustInfo1.Save(_nId) = False Then
                Return
            End If

        End If

        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstInfo_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCstInfo))

        Dim rScreen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        ' Only the height is fitted to the working area, leaving 50 pixels spare.
        If rScreen.Height < Me.Height Then
            Me.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - 50
        End If

        If _nViewType = mdConst.enumTCstViewType.StoDpst Then
            Me.Text = Me.Text & " For Stock Deposit"
        End If

        CtrlCustInfo1._nId = _nId
        CtrlCustInfo1.ViewType = _nViewType
        CtrlCustInfo1._nCstType = _nCstType
        ' The fields are copied first so that LoadData sees the id, view type and customer type.
        ' Id 0 then opens blank entry.
        CtrlCustInfo1.LoadData()

        If _nId = 0 Then
            CtrlCustInfo1.EditNew()
        Else
            CtrlCustInfo1.DispDetail(_nId, 0)
            CtrlCustInfo1.Modify()
        End If
    End Sub

    Private Sub CtrlCustInfo1_Load(sender As Object, e As System.EventArgs) Handles CtrlCustInfo1.Load

    End Sub
End Class
