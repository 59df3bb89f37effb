''' <summary>
''' Looks up a redemption record by the code typed on the number pad, through the member web
''' service, and fills the dialog's text boxes and public id fields from the first returned row.
''' Each number-pad key edits the code and clears earlier results, so shown details always come from
''' a lookup made after the last edit. Enter, or OK while member name or quantity is empty, runs the
''' lookup. OK with both filled closes with DialogResult.OK, after which the caller can read the
''' public id fields.
''' </summary>
Public Class dlgMbRdmPsvSel
    Public _mnitmid As Integer = 0
    Public _stoitmid As Integer = 0
    Public _mchtrdmpsvid As Integer = 0
    Public _mbinfid As Integer = 0
    Private Sub btOK_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' Member name and quantity are filled only by a successful lookup, so OK accepts only
        ' after one has run for the current code.
        If Me.txtMbName.Text = "" OrElse Me.txtQty.Text = "" Then
            GetRdmPsvList()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btCancel_ClickButtonArea(Sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgRdmPsvSel_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        'set textbox to receive input
        Me.CtlPadNum1.TextBoxControl = Me.txtRdmCode
        Me.CtlPadNum1.KeyMinus = False
        Me.CtlPadNum1.KeyDot = False
    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    Private Sub CtlPadNum1_NumClick(sender As Object, szNum As String) Handles CtlPadNum1.NumClick
        Dim Tbx As TextBox = Me.CtlPadNum1.TextBoxControl
        If szNum = "enter" Then
            GetRdmPsvList()
        Else
            If szNum = "clear" Then
                'clear
                Tbx.Text = ""
                Call Clr()
            Else
                If szNum = "back" Then
                    'back 
                    If Tbx.Text.Length > 0 Then
                        Tbx.Text = Tbx.Text.Substring(0, Tbx.Text.Length - 1)
                    End If
                    Call Clr()
                Else
                    ' Drops any selected text before appending, and the digit always goes at the
                    ' end of the text.
                    Tbx.SelectedText = ""
                    Tbx.Text &= szNum
                    Call Clr()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets only the two item ids; _mchtrdmpsvid and _mbinfid keep their last values.
    ''' </summary>
    Private Sub Clr()
        Me.txtMbName.Text = ""
        Me.txtMbPhoneNumber.Text = ""
        Me.txtQty.Text = ""
        Me.txtPoint.Text = ""
        Me.txtItem.Text = ""
        Me.txtNote.Text = ""
        Me.txtDesp.Text = ""
        _mnitmid = 0
        _stoitmid = 0
    End Sub

    Private Sub GetRdmPsvList()
        Dim _ws As New MemberWebSvc.Service1
        Dim _ds As DataSet
        Dim _dt As DataTable

        _ws.Url = mdConst.mdGetMemberWebSvcURL(_ws.Url)
        _ds = _ws.MMMchtGetRdmPsvListByCode("0.0.0.0", clsCommon.GetMchtCode, Me.txtRdmCode.Text.Trim())
        _dt = _ds.Tables(0)
        ' A single-column table is taken as a message: its first cell goes to txtItem and no ids
        ' are set, so OK still won't close.
        If _dt.Columns.Count = 1 Then
            Me.txtItem.Text = _dt.Rows(0)(0)
            Return
        End If

        ' Only the first row is read.
        Me.txtDesp.Text = _dt.Rows(0)("mchtrdmpsvDesp")
        Me.txtItem.Text = _dt.Rows(0)("mchtrdmpsvItemName")
        Me.txtNote.Text = _dt.Rows(0)("mchtrdmpsvMsg")
        Me.txtMbName.Text = _dt.Rows(0)("mbinfNickName")
        Me.txtMbPhoneNumber.Text = _dt.Rows(0)("mbinfPhoneNumber")
        Me.txtPoint.Text = _dt.Rows(0)("mchtrdmpsvPoint")
        Me.txtQty.Text = _dt.Rows(0)("mchtrdmpsvQtyRedim")
        _mnitmid = _dt.Rows(0)("mnitmid")
        _stoitmid = _dt.Rows(0)("stoitmid")
        _mchtrdmpsvid = _dt.Rows(0)("mchtrdmpsvid")
        _mbinfid = _dt.Rows(0)("mbinfid")
    End Sub

End Class
