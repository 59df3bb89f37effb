Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls

Partial Public Class dlgAxisDeposit
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents txtMemo As System.Windows.Forms.TextBox
    Friend WithEvents btItmDelete As System.Windows.Forms.Button
    Friend WithEvents btItmAdd As System.Windows.Forms.Button
    Friend WithEvents txtTotalAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtRefid As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents sluCst As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluCstView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dateDocDate As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtRefNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dgLV As System.Windows.Forms.DataGridView
    Friend WithEvents btRefund As System.Windows.Forms.Button
    Friend WithEvents txtBalanceAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDepositAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbVoid As System.Windows.Forms.Label
    Friend WithEvents lbGST As System.Windows.Forms.Label
    Friend WithEvents txtTaxAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtItmName As System.Windows.Forms.TextBox
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtQty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtItmCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dateCollect As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btNewCst As System.Windows.Forms.Button
    Friend WithEvents btVoid As System.Windows.Forms.Button
    Friend WithEvents btTopUp As System.Windows.Forms.Button
    Friend WithEvents sluEyesInfo As DevExpress.XtraEditors.SearchLookUpEdit
    Friend WithEvents sluDepositView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lbEyeInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btAddEyesInfo As System.Windows.Forms.Button

#Region "Automatic Generate by Visual Basic.Net"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save leaves the dialog open with no result set.
        If Save() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public _nBchid As Integer ' the deposit's branch, set by the deposit list (frmAxisDpstList); 0 is the log-in branch, gnBchid
    Private _nRefundPymType As Integer

    Private Function Save() As Boolean

        Return True

    End Function


    ''' <summary>
    ''' Any close while DialogResult is Cancel asks first; answering No keeps the form open. OK sets
    ''' DialogResult to OK before closing, so a save never prompts.
    ''' </summary>
    Private Sub dlgAxisDeposit_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            If MsgBox("Are You Sure to Cancel? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

#End Region


    Private Sub dlgBchDOInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            btRefund.Text = "HQ Issue Cheque"
        End If

        Dim clsdev As New clsDevEx
        clsdev.DoSearchLookUpEditViewColumnFilterContain(sluCst, sluCstView)

        Dim ds As New DataSet
        'Cst

        Dim strSQL = " Select cstid,cstDispName,cstIC,cstTel,cstSMS from TCst where cstActive=1 and bchid=" & If(_nBchid = 0, gnBchid, _nBchid) & "; "
        strSQL &= " Select gstaccPercent from TGSTAcc where  gstaccCode='SR' ; "
        strSQL &= " Select comString from TSyncCommon where comid=" & 5 & " and bchid=" & gnBchid & " ; "
        strSQL &= " Select comInt32 from TCommon where comid=" & 133 & " ; "
        mdSQLFillData(strSQL, ds, Nothing)

        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstDispName", "Display name", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstIC", "IC", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstTel", "Tel", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstSMS", "SMS", True, False)


        If gbUseGST Then
            ' With GST on, at least one 'SR' row must exist, since row 0 is read without a count
            ' check.
            _decGovTaxPercent = CDec(mdVal((ds.Tables(1)(0)(0))))
            ' For example, 6 shows as "GST @ 6%:" and 6.5 as "GST @ 6.5%:".
            lbGST.Text = "GST @ " & _decGovTaxPercent.ToString("##0.#") & "%:"

            lbGST.Visible = True
            txtTaxAmt.Visible = True
        Else
            _decGovTaxPercent = 0
            lbGST.Visible = False
            txtTaxAmt.Visible = False
            dgLV.Height = 300
        End If

        ' With no setting row, _nRefundPymType keeps its prior value.
        If ds.Tables(3).Rows.Count > 0 Then
            _nRefundPymType = CInt(mdVal(ds.Tables(3)(0)(0)))
        End If

        dateDocDate.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateDocDate.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateDocDate.Properties.EditMask = "dd/MM/yyyy"

        dateCollect.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        dateCollect.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateCollect.Properties.EditMask = "dd/MM/yyyy"

        ' List setup must come before DispDetail, which merges item rows into _dtList and sizes
        ' the grid columns.
        InitListStyle()
        InitListItem()

        InitForm()
        DispDetail()

        ' The button caption comes from the shared setting row and is replaced only when that row
        ' exists and is non-null; otherwise the designer text stays.
        If ds.Tables(2).Rows.Count <> 0 AndAlso ds.Tables(2)(0)(0) IsNot DBNull.Value Then
            btVoid.Text = CStr(ds.Tables(2)(0)(0))
        End If

        ' The rights checks run after DispDetail, so they override the buttons it made visible.
        ' Moving them earlier would let a loaded open deposit show buttons the user has no right
        ' to.
        If (glUsrLevel And enumUsrLevel.LevelCanVoidDepositTransferCashSales) = 0 Then
            btVoid.Visible = False
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanRefundDeposit) = 0 Then
            btRefund.Visible = False
        End If

        If (glUsrLevel And enumUsrLevel.LevelCanTopUpDeposit) = 0 Then
            btTopUp.Visible = False
        End If

        ' An existing deposit cannot get new eye info from here.
        If _nTrnhdrid > 0 Then
            btAddEyesInfo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Returns False only when cash must be open and the status is a new day or closed.
    ''' </summary>
    Private Function CheckCashierStatus() As Boolean
        Dim blnOK As Boolean = False

        If gbMustOpenCash = True Then
            Dim nStatus As Integer
            nStatus = CInt(clsChrCtrl.GetCashierStatus(""))
            If nStatus = clsChrCtrl.enumChrStatus.ChrNotInit Or nStatus = clsChrCtrl.enumChrStatus.ChrNotOpen Then
                dlgMsgBox.ShowMsg(Me, "Cash not yet open.", MsgBoxStyle.OkOnly)
                Return blnOK
            End If
        End If

        blnOK = True
        Return blnOK
    End Function

    Private Function DispDetail() As Boolean

        Dim ds As New DataSet
        ' A new deposit runs no query. It only ensures the supplied header has a rounding column
        ' and defaults the dates to today and tomorrow.
        If _nTrnhdrid = 0 Then
            If _dtTrnHdr IsNot Nothing AndAlso (Not _dtTrnHdr.Columns.Contains("trnhdrRounding")) Then
                _dtTrnHdr.Columns.Add("trnhdrRounding", Type.GetType("System.Decimal"))
            End If

            Me.dateDocDate.DateTime = Now
            Me.dateCollect.EditValue = Now.AddDays(1)

            Return True

        End If

        Dim dr As DataRow
        Dim strSQL As String
        Dim szBch As String = If(_nBchid = 0, "", " and bchid=" & _nBchid)
        strSQL = " Select * from VTrnHdr where trnhdrid=" & _nTrnhdrid & szBch & "; "
        strSQL &= " Select * from VTrnDtl where trnhdrid=" & _nTrnhdrid & szBch & " order by trndtlIndex; "
        strSQL &= " Select axiscsteyeid from TAxisCstEye where dpsthdrid=" & _nTrnhdrid & "; "
        mdSQLFillData(strSQL, ds, Nothing)

        ' The header is rebuilt from scratch. Items are merged into the existing _dtList, and
        ' columns _dtList lacks are dropped.
        _dtTrnHdr = New DataTable
        _dtTrnHdr.Merge(ds.Tables(0))
        _dtList.Merge(ds.Tables(1), False, MissingSchemaAction.Ignore)

        ' The deposit header row must exist; an unknown id fails here.
        dr = ds.Tables(0).Rows(0)

        If dr.Item("trnhdrRemarks") Is DBNull.Value Then
            txtMemo.Text = ""
        Else
            txtMemo.Text = CStr(dr.Item("trnhdrRemarks"))
        End If

        ' CStr on DBNull throws, so the receipt string must be set.
        txtRefid.Text = CStr(dr.Item("trnhdrRcpStr"))
        sluCst.EditValue = dr.Item("cstid")
        If dr.Item("trnhdrCreateDate") IsNot DBNull.Value Then dateDocDate.DateTime = CDate(dr.Item("trnhdrCreateDate"))
        If dr.Item("trnhdrCollectDate") IsNot DBNull.Value Then dateCollect.DateTime = CDate(dr.Item("trnhdrCollectDate"))

        ' A null or zero reference means the deposit is still open. Any other value shows lbVoid
        ' and hides every action button.
        If dr.Item("trnhdrDpstRefid") Is DBNull.Value OrElse dr.Item("trnhdrDpstRefid") = 0 Then
            lbVoid.Visible = False
            btRefund.Visible = True

            If clsKeyCode.GetKeyCode() = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
                btVoid.Visible = True
                btTopUp.Visible = True
            Else
                btRefund.Text = "Refund"
            End If

        Else
            lbVoid.Visible = True
            btRefund.Visible = False
            btVoid.Visible = False
            btTopUp.Visible = False
        End If

        ' The format gives thousands separators and two decimals, e.g. -1234.5 shows "-1,234.50".
        txtTaxAmt.Text = CDec(dr.Item("trnhdrTaxFee")).ToString("#,##0.00;-#,##0.00")
        ' The displayed total is gross + tax + rounding, e.g. 100.00 + 6.00 - 0.02 = 105.98. A
        ' null in any of the three throws.
        txtTotalAmt.Text = CDec(dr.Item("trnhdrGrossAmt") + dr.Item("trnhdrTaxFee") + dr.Item("trnhdrRounding")).ToString("#,##0.00;-#,##0.00")
        txtDepositAmt.Text = CDec(dr.Item("trnhdrRoundAmt")).ToString("#,##0.00;-#,##0.00")
        txtBalanceAmt.Text = CDec(dr.Item("trnhdrTotalAmt")).ToString("#,##0.00;-#,##0.00")


        If dr.Item("trnhdrRefNo") Is DBNull.Value Then
            txtRefNo.Text = ""
        Else
            txtRefNo.Text = CStr(dr.Item("trnhdrRefNo"))
        End If

        If ds.Tables(2).Rows.Count > 0 Then
            ' Only the first linked eye-info row is selected.
            sluEyesInfo.EditValue = ds.Tables(2).Rows(0).Item(0)
        End If


        clsLV.LVAutoColumn(dgLV)
        CalTotal()

        Return True
    End Function
End Class
