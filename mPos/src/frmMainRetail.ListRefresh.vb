' Refreshes the retail order screen after the order changes, and adds helpers for item pricing,
' display text and voided quantities. LVRefresh passes the order grid and total labels to
' clsMain.LVRefresh. It then fills the reference number from the first header row and shows or
' hides the deposit panel. When _nItmId is set, it also pops up the item extra-info dialog.
Imports mPosApp.NetSrvModel
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports Microsoft.AspNet.SignalR.Client
Imports DevExpress.XtraSpreadsheet
Imports System.Web.Services
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraReports.Design

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

    Private Sub LVRefresh()
        ' These labels are never placed on the form, so whatever clsMain.LVRefresh writes into
        ' them is not shown.
        Dim lbTax As Label = New Label
        Dim lbDisc As Label = New Label
        Dim lbGross As Label = New Label
        Dim lbCstVal As Label = New Label
        Call clsMain.LVRefresh(Me, Me.dgOrder, Me.lbHdrTaxFee, Me.lbTotalPrice, lbTax, lbDisc, Me.lbCst, lbGross, lbCstVal, Me.lbQty)

        '------------------
        If _dtTrnHdr.Rows.Count > 0 Then
            ' A null reference number is shown as an empty box.
            txtRefNo.Text = If(_dtTrnHdr.Rows(0).Item("trnhdrRefNo") Is DBNull.Value, "", _dtTrnHdr.Rows(0).Item("trnhdrRefNo"))
        End If
        '--check for deposit----
        If IsNothing(_dtDepositPym) Then
            panelDeposit.Visible = False
            lblDepositAmt.Text = ""
            lblBalanceAmt.Text = ""
        Else
            If _dtDepositPym.Rows.Count > 0 Then
                panelDeposit.Visible = True
                lblDepositAmt.Text = CDec(_dtDepositPym.Rows(0).Item("trnpymAmt")).ToString("#,##0.00;-#,##0.00")
                ' Balance is the rounded total minus the deposit, read back from its formatted
                ' label; for example, 150.00 with a 50.00 deposit shows 100.00.
                lblBalanceAmt.Text = CDec(_decRoundAmount - mdUtil.mdVal(lblDepositAmt.Text)).ToString("#,##0.00;-#,##0.00")
            Else
                panelDeposit.Visible = False
                lblDepositAmt.Text = ""
                lblBalanceAmt.Text = ""
            End If
        End If

        '------------------
        If _nItmId > 0 Then
            ' Any earlier dialog is closed and disposed so that only one stays open.
            If _dlgItmExtraInfo IsNot Nothing Then
                _dlgItmExtraInfo.Close()
                _dlgItmExtraInfo.Dispose()
            End If

            _dlgItmExtraInfo = New dlgStoItmExtraInfo
            _dlgItmExtraInfo._nItemId = _nItmId
            _dlgItmExtraInfo.StartPosition = FormStartPosition.Manual
            ' Places the dialog near the form's bottom-right corner, 30 pixels in from each edge.
            _dlgItmExtraInfo.Location = New Point(Me.Width - _dlgItmExtraInfo.Width - 30, Me.Height - _dlgItmExtraInfo.Height - 30)
            _dlgItmExtraInfo.Show()

            ' Cleared so the next refresh does not reopen the dialog.
            _nItmId = 0
        End If

    End Sub

    Function GetStockItemPrice(ByVal stoitmid As Integer) As Decimal
        Dim sSQL As String
        Dim dtItem As DataTable
        Dim dPrice As Decimal = 0

        sSQL = " SELECT stoitmPrice FROM TStoItmAcc where stoitmid=" & stoitmid
        dtItem = New DataTable
        Call mdSqlComm.mdSQLFillData(sSQL, dtItem)
        ' With no matching row, the price stays 0.
        If dtItem.Rows.Count <> 0 Then
            dPrice = mdUtil.mdVal(dtItem(0).Item(0))
        End If

        Return dPrice

    End Function

    Private Function GenDisp(ByVal sz1 As String, ByVal sz2 As String, ByVal sz3 As String) As String
        Dim sStr As String

        sStr = sz1
        ' A line break goes before each of the later parts only when that part is not empty.
        If sz2 <> "" Then
            sStr = sStr & vbCrLf
        End If
        sStr = sStr & clsCommon.PropCodeToView(sz2, mdConst.enumPropListType.Comma)
        If sz3 <> "" Then
            sStr = sStr & vbCrLf
        End If
        sStr = sStr & sz3


        GenDisp = sStr

    End Function
    'if new item is inserted / sold  - 
    'this function is to maintain the voided qty that is alrdy sold to customer but later on have to change to new item
    Public Sub InsertVoidNewItem(ByRef dtTrndtl As DataTable)
        Dim i As Integer

        'look for item row that is void qty
        For i = 0 To dtTrndtl.Rows.Count - 1
            If mdUtil.mdVal(dtTrndtl.Rows(i).Item("VoidQty")) <> 0 Then

                ' The voided quantity is passed negated at the row's original price, so a VoidQty
                ' of 2 goes through MnItmSel as -2.
                Call MnItmSel(dtTrndtl.Rows(i).Item("stoitmid"), "", False, -1 * dtTrndtl.Rows(i).Item("VoidQty"), dtTrndtl.Rows(i).Item("trndtlPrice"), False)
            End If

        Next

    End Sub
End Class
