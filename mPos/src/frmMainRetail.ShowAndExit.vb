' Holds the sales form's behaviour around showing and exiting. PrepareShow enables buttons from
' the user's rights bits, starts the auto-logout timer and fills the order header with a cash
' customer through InitCust. WndProc restarts that timer on mouse activity, and pauses it between
' two window messages told apart by WParam. RunExit sets _bExit, which FormClosing reads to decide
' between closing and hiding the form. A form-level KeyPress handler sends typing from other
' controls into the barcode box.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Threading
Imports System.Runtime.InteropServices
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet
Imports System.ComponentModel

Imports System.Drawing.Printing
Imports Newtonsoft.Json.Serialization
Imports System.Security.Cryptography

Imports Newtonsoft.Json
Imports Microsoft.AspNet.SignalR.Client
Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form



    Default Public Property btCmdAry(ByVal p1 As Integer) As Button
        Get
            Return _btCmdAry
        End Get
        Set(ByVal value As Button)
            _btCmdAry = value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Messages are watched only when an auto-logout interval is set; otherwise the timer is
        ' left alone.
        If gnAutoLogoutInterval > 0 Then
            If m.Msg = &HAL AndAlso m.WParam = CType(0, IntPtr) Then
                '- Menu of Caption Window is Opened
                _bWinMsg_EnterMenuLoop = True
                tmLogout.Stop()
            End If

            If m.Msg = &HAL AndAlso m.WParam = CType(1, IntPtr) Then
                '- Menu of Caption Window is Closed
                _bWinMsg_EnterMenuLoop = False
                tmLogout.Start()
            End If

            ' While the flag is set, the timer stays stopped and clicks do not restart it until
            ' the message with WParam 1 arrives.
            If _bWinMsg_EnterMenuLoop = False Then
                If m.Msg = &H21L Then
                    '0x21 is WM_MOUSEACTIVATE - Mouse Active/Click
                    tmLogout.Stop()
                    tmLogout.Start()
                End If
            End If
        End If


        ' Messages are only observed here, never consumed, so the base form still handles every
        ' one of them.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Setting _bExit lets the next FormClosing go through instead of hiding the form.
    ''' </summary>
    Public Function RunExit() As Boolean
        _bExit = True
    End Function

    ''' <summary>
    ''' Called before the form is shown. Each button follows one bit of glUsrLevel: a cleared bit
    ''' disables the button, and a set bit enables it.
    ''' </summary>
    Public Sub PrepareShow()
        lbBarcodeError.Text = ""

        If (glUsrLevel And enumUsrLevel.LevelCanOpenDrawer) = 0 Then
            btOpenDrawer.Enabled = False
        Else
            btOpenDrawer.Enabled = True
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanPayCash) = 0 Then
            btCash.Enabled = False
        Else
            btCash.Enabled = True
        End If

        ' When _bUseDiscountButton is True, the discount button's Enabled state is left as it
        ' already is.
        If _bUseDiscountButton = False Then
            If (glUsrLevel And enumUsrLevel.LevelCanDoDiscountOverride) = 0 Then
                btAddDiscount.Enabled = False
            Else
                btAddDiscount.Enabled = True
            End If
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanViewSalesReport) = 0 Then
            btRpt.Enabled = False
        Else
            btRpt.Enabled = True
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanDoSalesInvoice) = 0 Then
            btInvoice.Enabled = False
        Else
            btInvoice.Enabled = True
        End If
        If (gModuleType And enumModuleType.MultiPricing) = 0 Then
            _bMultiPricing = False
        Else
            _bMultiPricing = True
        End If
        If gnAutoLogoutInterval > 0 Then
            ' The interval is held in seconds, so a value of 300 gives 300000 ms.
            tmLogout.Interval = gnAutoLogoutInterval * 1000 ' in milliseconds
            tmLogout.Start()
        End If

        ' Concatenating with "" turns a Nothing user name into an empty label.
        lbLoginUser.Text = "" & glUsrName
        Me.Text = gszProjName & " - " & glUsrName

        If _gfDualScreen IsNot Nothing Then
            _gfDualScreen.ShowFullPic(False)
        End If

        If _gfDualScreen IsNot Nothing Then
            _gfDualScreen.ClearItem()
        End If
        ' Runs last, so the header reset happens after the screen state is prepared.
        InitCust()

    End Sub

    Private Sub InitCust()


        ' Without a header row there is nowhere to put the customer.
        If _dtOdrHdr.Rows.Count = 0 Then Exit Sub


        ' Applies only for one key code or for the eyewear startup type.
        If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim ds As New DataSet
            Dim sSQL As String = "select top 1 cstid,cstDispName from TCst  where cstDispName=N'" & "CASH" & "'"

            mdSQLFillData(sSQL, CObj(ds), Nothing) ' Option Strict On: a value, as the ByRef Object parameter may not copy back into a DataSet

            ' If no customer named CASH exists, the header is left unchanged, but the list is
            ' still refreshed.
            If ds.Tables(0).Rows.Count > 0 Then
                _dtOdrHdr.Rows(0).Item("cstid") = ds.Tables(0).Rows(0).Item("cstid")
                _dtOdrHdr.Rows(0).Item("cstDispName") = ds.Tables(0).Rows(0).Item("cstDispName")
                ' The cash customer's id is kept in _nCashCstid for later use by the form.
                _nCashCstid = CInt(ds.Tables(0).Rows(0).Item("cstid"))
            End If

            LVRefresh()
        End If
    End Sub

    Private Sub InitListStyle_Order(dgLV As DataGridView)
        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[False]

        dgLV.AllowUserToResizeRows = True
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = False

        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = False
        dgLV.RowTemplate.MinimumHeight = 40

        dgLV.ColumnHeadersVisible = True
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.None


        ' Retail and eyewear layouts use a font 5 points larger, so a size of 12 becomes 17.
        If gStartUpType = enumStartUpType.POS_RetailBarcode OrElse gStartUpType = enumStartUpType.POS_RetailNoInventory OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            dgLV.Font = New System.Drawing.Font(gszFontName, CSng(gnOrderListFontSize + 5), FontStyle.Regular, GraphicsUnit.Point)
        Else
            dgLV.Font = New System.Drawing.Font(gszFontName, CSng(gnOrderListFontSize), FontStyle.Regular, GraphicsUnit.Point)
        End If
        ' This later assignment overrides the None set above, so cells end up with single borders.
        dgLV.CellBorderStyle = DataGridViewCellBorderStyle.Single
    End Sub

    Private Sub frmMainRetail_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unless RunExit was called, the close is cancelled. The login form is shown and this form
        ' is only hidden, so it can be shown again.
        If _bExit = False Then
            CType(fMain, frmOrder_Login).DoVisible()
            Me.Visible = False
            e.Cancel = True
        End If

        ' The extra-info dialog is closed and disposed whether or not the close was cancelled.
        If _dlgItmExtraInfo IsNot Nothing Then
            _dlgItmExtraInfo.Close()
            _dlgItmExtraInfo.Dispose()
        End If
    End Sub

    Private Sub dlgBarcode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Keys typed while a grid cell is being edited belong to that cell.
        If dgOrder.EditingControl IsNot Nothing Then Exit Sub

        lbBarcodeError.Text = ""

        ' The barcode and reference boxes take their own keystrokes, so nothing is redirected from
        ' them.
        If Me.ActiveControl.Equals(txtBarcode) Then
        Else
            If Me.ActiveControl.Equals(txtRefNo) Then
            Else
                ' Backspace removes the last barcode character, and does nothing when the box is
                ' empty.
                If e.KeyChar = Convert.ToChar(Keys.Back) Then
                    If txtBarcode.Text.Length = 0 Then Exit Sub

                    txtBarcode.Text = txtBarcode.Text.Substring(0, txtBarcode.Text.Length - 1)

                    Exit Sub
                ElseIf e.KeyChar = Convert.ToChar(Keys.Enter) Then
                    Exit Sub
                End If

                ' Any other key is appended to the barcode with the caret moved to the end, so
                ' typing 7 after 12 gives 127.
                txtBarcode.Focus()
                txtBarcode.SelectedText = ""

                txtBarcode.Text += e.KeyChar
                txtBarcode.SelectionStart = txtBarcode.Text.Length
            End If
        End If
    End Sub

End Class
