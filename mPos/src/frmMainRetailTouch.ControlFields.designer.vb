Partial Class frmMainRetailTouch
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgOrder As System.Windows.Forms.DataGridView
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents lbBarcodeError As System.Windows.Forms.Label
    Friend WithEvents lbLoginUser As System.Windows.Forms.Label
    Friend WithEvents btFormReturn As System.Windows.Forms.Button
    Friend WithEvents lbTime As System.Windows.Forms.Label
    Friend WithEvents lbTotalPrice As System.Windows.Forms.Label
    Friend WithEvents lbHdrTaxFee As System.Windows.Forms.Label
    Friend WithEvents tmLogout As System.Windows.Forms.Timer
    Friend WithEvents tmClock As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbTotalTitle As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbCst As System.Windows.Forms.Label
    Friend WithEvents lbQty As System.Windows.Forms.Label
    Friend WithEvents txtRefNo As System.Windows.Forms.TextBox
    Friend WithEvents lbRefNo As System.Windows.Forms.Label
    Friend WithEvents panelDeposit As System.Windows.Forms.Panel
    Friend WithEvents lbDepositTitle As System.Windows.Forms.Label
    Friend WithEvents lblDepositAmt As System.Windows.Forms.Label
    Friend WithEvents lbBalanceTitle As System.Windows.Forms.Label
    Friend WithEvents lblBalanceAmt As System.Windows.Forms.Label
    Friend WithEvents tmCst As System.Windows.Forms.Timer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlOdrList As System.Windows.Forms.Panel
    Friend WithEvents btReplaceCard As CButtonLib.CButton
    Friend WithEvents btPaidDebitCard As CButtonLib.CButton
    Friend WithEvents btDeposit As CButtonLib.CButton
    Friend WithEvents btCheckBalance As CButtonLib.CButton
    Friend WithEvents btNewCust As CButtonLib.CButton
    Friend WithEvents btCstList As CButtonLib.CButton
    Friend WithEvents btKnockOff As CButtonLib.CButton
    Friend WithEvents btInvoice As CButtonLib.CButton
    Friend WithEvents tblpnlCmdDel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btDelRowOpt As CButtonLib.CButton
    Friend WithEvents tblpnlCmdCash As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btCashOpt As CButtonLib.CButton
    Friend WithEvents pnlCatMn As System.Windows.Forms.Panel
    Friend WithEvents ctlBtnAryCat As ctrlBtnAry
    Friend WithEvents ctlBtnAryItm As ctrlBtnAry
    Friend WithEvents btEdit As CButtonLib.CButton
    Friend WithEvents btPLU As CButtonLib.CButton
    Friend WithEvents btRpt As CButtonLib.CButton
    Friend WithEvents btFinance As CButtonLib.CButton
    Friend WithEvents btCash As CButtonLib.CButton
    Friend WithEvents btMore As CButtonLib.CButton
    Friend WithEvents btHoldBill As CButtonLib.CButton
    Friend WithEvents btQty As CButtonLib.CButton
    Friend WithEvents btDelRow As CButtonLib.CButton
    Friend WithEvents btAddDiscount As CButtonLib.CButton
    Friend WithEvents btOpenDrawer As CButtonLib.CButton
    Friend WithEvents btExit As CButtonLib.CButton
    Friend WithEvents tblpnlCmd As System.Windows.Forms.TableLayoutPanel

    Private Property btCmdAry(ByVal p1 As Integer) As System.Windows.Forms.Button
        Get
            Return _btCmdAry
        End Get
        Set(ByVal value As System.Windows.Forms.Button)
            _btCmdAry = value
        End Set
    End Property

    Friend WithEvents btDtlDn As System.Windows.Forms.Button
    Friend WithEvents btDtlUp As System.Windows.Forms.Button
    Friend WithEvents btQtyX3 As System.Windows.Forms.Button
    Friend WithEvents btQtyX1 As System.Windows.Forms.Button
    Friend WithEvents btQtyX2 As System.Windows.Forms.Button
    Friend WithEvents btCstDlg As CButtonLib.CButton
    Friend WithEvents btFind As CButtonLib.CButton
    Friend WithEvents btOther As CButtonLib.CButton
    Friend WithEvents btOpenItem As CButtonLib.CButton
    Friend WithEvents btDepositList As CButtonLib.CButton
    Friend WithEvents btDepositInvoice As CButtonLib.CButton
    Friend WithEvents btStoItmInfo As CButtonLib.CButton
    Friend WithEvents btReleaseBill As CButtonLib.CButton
End Class
