' A dialog for entering the quantity and price of one stock item on an order. The caller sets the
' public fields before showing it. On load, DispDetail fills the text boxes from those fields in
' edit mode, or from the item's stored price in the database otherwise. The caller reads the
' DialogResult afterwards: OK only when the inputs changed and passed validation, and Cancel
' otherwise.
Imports System.Windows.Forms

Partial Public Class dlgOdrStoItm

#Region "Declaration"
    ''' <summary>
    ''' The fields below carry the caller's inputs, and in edit mode they are the baseline that
    ''' OK_Button_Click compares against.
    ''' </summary>
    Dim lstMapID As New List(Of Integer)
    Dim _bInit As Boolean = False
    Public _bEdit As Boolean = False
    Public _bReadOnly As Boolean = False
    Public _nItmId As Integer = 0
    Public _szItmName As String = ""
    Public _decQty As Decimal
    Public _decPrice As Decimal
#End Region

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles OK_Button.Click
        '********************************
        'BEGIN: Check duplicated entry.
        Dim bDup As Boolean = False
        ' Despite its name, bDup becomes True when any field differs from the value passed in. For
        ' a new item _decQty is still 0 while the box shows "1", so the check passes on to
        ' validation.
        If Not bDup AndAlso _szItmName <> txtName.Text Then
            bDup = True
        End If

        If Not bDup AndAlso _decQty <> mdUtil.mdVal(txtQty.Text) Then
            bDup = True
        End If

        If Not bDup AndAlso _decPrice <> mdUtil.mdVal(txtPrice.Text) Then
            bDup = True
        End If

        ' If nothing changed, the dialog closes as Cancel, so the caller skips an update that
        ' would have no effect.
        If Not bDup Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        'END 
        '********************************


        '********************************
        'BEGIN: Item basic validation.
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "ItemNameCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' A price of zero is allowed, but the quantity below must be strictly positive.
        If mdUtil.mdVal(txtPrice.Text.Trim) < 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "PriceError", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If mdUtil.mdVal(txtQty.Text.Trim) <= 0 Then
            MsgBox(mdTools.mdGetLangString(Me.Name, "QtyError", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        'END
        '********************************

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgOdrStoItm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        ' The Enter key submits through the OK button, so it runs the same change check and
        ' validation.
        If e.KeyCode = Keys.Enter Then
            OK_Button.PerformClick()
            e.Handled = True
        End If
    End Sub

    Private Sub dlgOdrStoItm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Me.Load
        mdTools.mdChgCulture(Me, GetType(dlgOdrStoItm))
        Call DispDetail()
        '********************************
        'BEGIN: Shape object
        clsShapeWindow.SetButtonShape(20, btQtyPlus, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, btQtyMinus, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, OK_Button, False, 1, 1)
        clsShapeWindow.SetButtonShape(20, Cancel_Button, False, 1, 1)
        'END
        '********************************
        If _bReadOnly Then
            OK_Button.Visible = False
            ' In read-only mode the dialog can only be dismissed, so it can never return OK.
            Cancel_Button.Text = mdTools.mdGetLangString("resLang", "Close", "")
        End If
        _bInit = True
    End Sub

    Private Sub dlgOdrMnItm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.Shown
        ' Selecting the quantity lets the user type over it at once.
        txtQty.Focus()
        txtQty.SelectAll()
    End Sub

    Private Sub dlgBarcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
    Handles Me.KeyDown
        ' PageUp and PageDown step the quantity through the same handlers as the buttons.
        If e.KeyCode = Keys.PageUp Then
            e.Handled = True
            btQtyPlus.PerformClick()
        ElseIf e.KeyCode = Keys.PageDown Then
            e.Handled = True
            btQtyMinus.PerformClick()
        End If
    End Sub

    Sub DispDetail()
        txtName.Text = _szItmName
        If _bEdit = True Then
            ' The quantity is shown with up to four decimals, so 2.5 displays as "2.5". The price
            ' always has two decimals and thousands separators, so 1234.5 displays as "1,234.50".
            txtQty.Text = _decQty.ToString("##0.####")
            txtPrice.Text = _decPrice.ToString("#,##0.00;-#,##0.00")
        Else
            Dim clsDS As New DataSet
            Dim szSQL As String = ""
            ' Rows(0) is read directly, so a row must exist for _nItmId.
            szSQL = " Select *  from TStoItmAcc where stoitmid=" & _nItmId & " "
            mdSqlComm.mdSQLFillData(szSQL, clsDS, Nothing)
            txtPrice.Text = CDec(clsDS.Tables(0).Rows(0)("stoitmPrice")).ToString("#,##0.00;-#,##0.00")
            txtQty.Text = "1"
        End If
    End Sub

    Private Sub btQtyMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyMinus.Click
        ' The quantity never steps below 1: 3 becomes 2, while 1 is left unchanged.
        If mdUtil.mdVal(txtQty.Text) <= 1 Then Exit Sub
        txtQty.Text = mdUtil.mdVal(txtQty.Text) - 1
        txtQty.SelectAll()
    End Sub

    Private Sub btQtyPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btQtyPlus.Click
        txtQty.Text = mdUtil.mdVal(txtQty.Text) + 1
        txtQty.SelectAll()
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        ' Marking the key as handled keeps "+" and "-" out of the text, and the quantity steps
        ' instead.
        If e.KeyChar = "+" Then
            e.Handled = True
            btQtyPlus.PerformClick()
        ElseIf e.KeyChar = "-" Then
            e.Handled = True
            btQtyMinus.PerformClick()
        End If
    End Sub
End Class
