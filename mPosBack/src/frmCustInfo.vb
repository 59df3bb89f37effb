''' <summary>
''' Form that pairs a customer list control with a customer detail control and a group of buttons
''' that move the detail between view, new and modify modes. Load hands _nViewType to both controls
''' and decides from key codes, module type and gnBchid whether gpButton is enabled, then calls
''' DoMode. Each button asks ctlCustInfo to change its edit state and then calls DoMode, which reads
''' that state back to set button visibility, enablement and captions. Saving goes through SaveInfo,
''' which picks a cloud or local save and then adds or replaces the entry in the list.
''' </summary>
Public Class frmCustInfo

    ''' <summary>
    ''' Copied into both controls during Load, so it must be set before the form is shown; it
    ''' defaults to Cst.
    ''' </summary>
    Public _nViewType As mdConst.enumTCstViewType = mdConst.enumTCstViewType.Cst

    Enum enumEditType
        TypeView
        TypeNew
        TypeModify
    End Enum

    Dim lcEditType As enumEditType

    ''' <summary>
    ''' Stays False until Load has finished, and DoMode does nothing while it is False.
    ''' </summary>
    Dim lcInitialized As Boolean = False

    Private Sub frmCustInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(Global.mPosBack.frmCustInfo))

        Me.ctlCustInfo.ViewType = _nViewType
        Me.ctlCustInfo.LoadData()
        ctlCustList._nViewType = _nViewType


        ' One key code always enables gpButton. Otherwise gpButton is disabled only when all of
        ' these hold: the CustomerCentralized bit is clear, the second key code is absent, sync
        ' member is off, the third key code or eyewear startup applies, gnBchid is 9999, and the
        ' view type is Cst.
        If clsKeyCode.GetKeyCode = "BkJ8" Then
            gpButton.Enabled = True
        Else
            If gModuleType And enumModuleType.CustomerCentralized Then

            Else
                If clsKeyCode.GetKeyCode = "AhF7R4" Then

                ElseIf mdUseSyncMember Then

                ElseIf clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                    If gnBchid = 9999 Then
                        If _nViewType = enumTCstViewType.Cst Then gpButton.Enabled = False
                    End If
                End If

            End If
        End If



        Call InitVal()
        ' The flag has to be set before DoMode runs, or DoMode would exit without setting the
        ' buttons.
        lcInitialized = True
        Call DoMode()

    End Sub

    Private Sub InitVal()


    End Sub

    Private Sub DoMode()
        Dim nId As Integer, nBchid As Integer, nLCstId As Integer

        If Not lcInitialized Then Exit Sub

        If Me.ctlCustInfo.GetEditType = mdConst.enumEditType.TypeView Then
            btShowInfo.Visible = True
            ' GetSelItem fills the three ByRef values. An nLCstId of 0 means nothing is selected,
            ' so the details are hidden and modify, delete and print are disabled.
            Me.ctlCustList.GetSelItem(nLCstId, nId, nBchid)
            If nLCstId = 0 Then
                ctlCustInfo.Hide()
                btModify.Enabled = False
                btDel.Enabled = False
                btSavePrint.Enabled = False
            Else
                ' A selected record whose nBchid differs from gnBchid can be viewed but not
                ' changed.
                If gnBchid <> nBchid Then
                    btModify.Enabled = False
                    btDel.Enabled = False
                    btSavePrint.Enabled = False
                Else
                    If Not gpButton.Visible Then
                        ctlCustInfo.Visible = False
                    Else
                        ctlCustInfo.Show()
                    End If
                    btModify.Enabled = True
                    ' Delete is always allowed when gnBchid is 0 or 9999. For any other gnBchid it
                    ' is allowed only when the CustomerCentralized bit is clear.
                    If gnBchid = 0 OrElse gnBchid = 9999 Then
                        btDel.Enabled = True
                    Else
                        If gModuleType And enumModuleType.CustomerCentralized Then
                            btDel.Enabled = False
                        Else
                            btDel.Enabled = True
                        End If
                    End If
                    btSavePrint.Enabled = True
                End If
            End If

            ctlCustList.Visible = True

            btNew.Enabled = True
            ' These captions match the mode. The cancel/close and save/print handlers branch on
            ' the same edit type.
            btCancelClose.Text = mdGetLangString(Me.Name, "Close", "")
            btSavePrint.Text = mdGetLangString(Me.Name, "Print", "")
        ElseIf Me.ctlCustInfo.GetEditType = mdConst.enumEditType.TypeNew Then
            btShowInfo.Visible = False
            ' With no customer yet the fields were hidden (view mode above).
            ctlCustInfo.Show()
            ctlCustList.Visible = False
            btNew.Enabled = False
            btModify.Enabled = False
            btDel.Enabled = False
            btCancelClose.Text = mdGetLangString(Me.Name, "Cancel", "")
            btSavePrint.Text = mdGetLangString(Me.Name, "Save", "")
            btSavePrint.Enabled = True
        ElseIf Me.ctlCustInfo.GetEditType = mdConst.enumEditType.TypeModify Then
            btShowInfo.Visible = False
            ctlCustList.Visible = False
            btNew.Enabled = False
            btModify.Enabled = False
            btDel.Enabled = False
            btCancelClose.Text = mdGetLangString(Me.Name, "Cancel", "")
            btSavePrint.Text = mdGetLangString(Me.Name, "Save", "")
            btSavePrint.Enabled = True
        End If
    End Sub

    Private Sub btNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNew.Click
        ctlCustInfo.EditNew()
        Call DoMode()
    End Sub

    Private Sub btModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModify.Click
        ctlCustInfo.Modify()
        Call DoMode()
    End Sub

    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click

        ctlCustList.DelSelItem()

    End Sub

    Private Sub btCancelClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelClose.Click
        ' In view mode the button closes the form. In new or modify mode it cancels the edit and
        ' refreshes the buttons.
        If Me.ctlCustInfo.GetEditType = mdConst.enumEditType.TypeView Then
            Me.Close()

        Else    '取消编辑
            Call Me.ctlCustInfo.EditCancel()
            Call DoMode()
        End If
    End Sub

    Private Sub btSavePrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSavePrint.Click
        Dim nCustid As Long
        ' In view mode the button does nothing here.
        If Me.ctlCustInfo.GetEditType <> mdConst.enumEditType.TypeView Then
            If SaveInfo(nCustid) Then
                Call DoMode()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only after both the save and the list update succeed. nCustid receives the
    ''' saved id from whichever save call is used.
    ''' </summary>
    Private Function SaveInfo(ByRef nCustid As Long) As Boolean
        Dim bAddNew As Boolean, nViewCustid As Long
        Dim bRetVal As Boolean = False

        ' Recorded before saving so the list later either adds a new entry or replaces the
        ' existing one.
        If Me.ctlCustInfo.GetEditType = mdConst.enumEditType.TypeNew Then
            bAddNew = True
        End If


        If _nViewType = enumTCstViewType.Cst Then
            ' For the Cst view, a cloud save is used when the centralized bit, the key code or
            ' sync member applies. Its second argument is False only when gnBchid is 9999. GoTo
            ' SAVED skips the local save.
            If (gModuleType And enumModuleType.CustomerCentralized) <> 0 OrElse clsKeyCode.GetKeyCode = "AhF7R4" OrElse mdUseSyncMember() Then
                If Me.ctlCustInfo.SaveCustOnCloud(nCustid, gnBchid <> 9999) Then

                Else
                    Exit Function
                End If
                GoTo SAVED
            End If
        End If


        ' A failed save exits with False and leaves the list unchanged.
        If ctlCustInfo.Save(nCustid) Then
        Else
            Exit Function
        End If
SAVED:
        If bAddNew Then
            ctlCustList.AddItem(nCustid)
        Else
            ctlCustList.ReplaceItem(nCustid, nViewCustid)
        End If

        bRetVal = True


        Return bRetVal
    End Function

    ''' <summary>
    ''' Refreshes the buttons before showing the record. Only when gnBchid is 9999 is the caller's
    ''' nBchid passed on; for example, with gnBchid 5 the call becomes DispDetail(lid, 0).
    ''' </summary>
    Public Sub ListSel(ByVal lid As Integer, ByVal szCustName As String, Optional ByVal nBchid As Integer = 0)
        Call DoMode()

        If gnBchid = 9999 Then
            Me.ctlCustInfo.DispDetail(lid, nBchid)
        Else
            Me.ctlCustInfo.DispDetail(lid, 0)
        End If

    End Sub

    Public Sub ListDblClick(ByVal lid As Integer, ByVal szColName As String)

    End Sub

    Public Sub ShowInfo(ByVal bShow As Boolean)
        ' While gpButton is collapsed, the details stay hidden whatever bShow is.
        If Not gpButton.Visible Then
            ctlCustInfo.Visible = False
        Else
            ctlCustInfo.Visible = bShow
        End If
        btModify.Enabled = bShow
        btDel.Enabled = bShow
        btSavePrint.Enabled = bShow
    End Sub

    Private Sub frmPdtInfo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


    End Sub

    Private Sub btShowInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btShowInfo.Click
        ' Toggles the detail panel. When expanding, the button sits just left of ctlCustInfo and
        ' the list ends 3 pixels before the button. When collapsing with a client width of 800 and
        ' a button width of 20, the button moves to 780 and the list width becomes 800 - 3 - list
        ' Left - 20.
        If Not gpButton.Visible Then
            gpButton.Visible = True
            ctlCustInfo.Visible = True
            btShowInfo.Left = ctlCustInfo.Left - btShowInfo.Width
            btShowInfo.Text = ">"
            ctlCustList.Width = btShowInfo.Left - 3 - ctlCustList.Left
        Else
            gpButton.Visible = False
            ctlCustInfo.Visible = False
            btShowInfo.Left = Me.ClientSize.Width - btShowInfo.Width
            btShowInfo.Text = "<"
            ctlCustList.Width = Me.ClientSize.Width - 3 - ctlCustList.Left - btShowInfo.Width
        End If
    End Sub

    Private Sub ctlCustInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlCustInfo.Load

    End Sub
End Class
