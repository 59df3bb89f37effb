''' <summary>
''' A dialog that adjusts sales amounts toward an expected total, either over a date range or for
''' one receipt. It uses a clsAdjSales instance created on load. btCurrentAmt or btReceipt first
''' fetches the current and rounding amounts and sets _bIsRcp, which decides which criteria btAdjAmt
''' hands to cAdjSales.DoAdj. Save becomes available only after an adjustment yields a nonzero
''' rounding amount. Saving locks the form through ProgressComplete(False) and may post a
''' before/after summary. cAdjSales is given this form as _Parent, and ProgressStep and
''' ProgressComplete are public so progress and completion can be driven from outside the form.
''' </summary>
Public Class dlgTransAdj
    ''' <summary>
    ''' Created in the Load handler, so every handler that touches it relies on Load having run
    ''' first.
    ''' </summary>
    Dim cAdjSales As clsAdjSales
    ''' <summary>
    ''' False after a date-range fetch and True after a receipt fetch; btAdjAmt uses it to pick
    ''' between receipt number and date range.
    ''' </summary>
    Dim _bIsRcp As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub dlgTransAdj_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Three queries run in one batch and return three tables, but only the first table is read
        ' below.
        Dim szSQL As String = " Select comInt32  from TCommon where comid=" & 55 & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & 100 & "; "
        szSQL &= " Select comInt32  from TCommon where comid=" & 155 & "; "
        Dim dsData As DataSet = New DataSet
        mdSqlComm.mdSQLFillData(szSQL, dsData, Nothing)
        ' Takes the first column of the first row, so an empty result throws here.
        gnRoundAmtType = dsData.Tables(0)(0)(0)

        Call clsCommon.GetSSTTax()

        Me.dpFrom.Format = DateTimePickerFormat.Custom
        Me.dpFrom.CustomFormat = "dd/MM/yyyy"
        Me.dpTo.Format = DateTimePickerFormat.Custom
        Me.dpTo.CustomFormat = "dd/MM/yyyy"

        cAdjSales = New clsAdjSales()
        cAdjSales._Parent = Me
        ' Starting flags are copied from the checkboxes; the CheckedChanged handlers keep them in
        ' step afterwards.
        cAdjSales._bCanAdjSto = ckAllowAdjSto.Checked
        cAdjSales._bCanAdjCust = ckAllowAdjCust.Checked
        ' Adjusting and saving stay disabled until a current amount has been fetched.
        Me.btAdjAmt.Enabled = False
        Me.btSave.Enabled = False
        lbWait.Visible = False
        gbProgress.Visible = False
        lbSaveComplete.Visible = False

    End Sub

    Private Sub btCurrentAmt_Click(sender As System.Object, e As System.EventArgs) Handles btCurrentAmt.Click
        lbWait.Visible = True
        lbSaveComplete.Visible = False
        Me.Refresh()
        Dim nCurAmt As Decimal
        Dim nRoundAmt As Decimal = 0
        ' nRoundAmt starts at zero and the call is expected to fill it with the rounding total for
        ' the range.
        nCurAmt = clsAdjSales.GetCurrentAmt(dpFrom.Value, dpTo.Value, nRoundAmt)
        ' Two decimals with thousands separators, for example -1234.5 shows as "-1,234.50".
        txtCurrentAmt.Text = nCurAmt.ToString("#,##0.00;-#,##0.00")
        txtRoundAmt.Text = nRoundAmt.ToString("#,##0.00;-#,##0.00")
        If nCurAmt <> 0 Then
            Me.btAdjAmt.Enabled = True
        End If
        lbWait.Visible = False
        _bIsRcp = False
    End Sub
    ''' <summary>
    ''' Adds trndtlLineAmt over rows whose del column is 0; an empty table gives 0.
    ''' </summary>
    Private Function CalSum(ByVal dt As DataTable) As Decimal
        Dim nSup As Decimal = 0
        For I As Integer = 0 To dt.Rows.Count - 1
            If dt.Rows(I)("del") = 0 Then
                nSup += dt.Rows(I)("trndtlLineAmt")
            End If
        Next
        Return nSup
    End Function
    Public Sub ProgressStep(nStep As Integer, ByVal nValue As Integer)
        gbProgress.Step = nStep
        gbProgress.Value = nValue
    End Sub
    ''' <summary>
    ''' False locks the buttons and shows the progress bar while work runs; True unlocks them, hides
    ''' the bar and shows the completion label.
    ''' </summary>
    Public Sub ProgressComplete(ByVal bEnable As Boolean)
        btAdjAmt.Enabled = bEnable
        btSave.Enabled = bEnable
        btClose.Enabled = bEnable
        gbProgress.Visible = Not bEnable
        btCurrentAmt.Enabled = bEnable
        btReceipt.Enabled = bEnable
        If bEnable Then
            lbSaveComplete.Visible = True
        End If
    End Sub
    Private Sub btSave_Click(sender As System.Object, e As System.EventArgs) Handles btSave.Click
        lbSaveComplete.Visible = False
        ' Locks the form before saving so the buttons cannot be pressed again mid-save.
        ProgressComplete(False)
        cAdjSales.Save()

        Dim szDeviceID As String = ""
        Dim szCode As String = ""
        ' The summary is sent only when CheckTransAdj returns True, which also supplies the device
        ' ID and code used for sending.
        If clsPendrive.CheckTransAdj(szDeviceID, szCode) = True Then
            Dim szContent As String = ""
            szContent = szContent & " Machine : " & System.Environment.MachineName & vbCrLf
            szContent = szContent & " Date : " & Format(dpFrom.Value, "dd/MM/yyyy") & " - " & Format(dpTo.Value, "dd/MM/yyyy") & vbCrLf
            ' The formatted box text is parsed back to a number and reformatted, so both boxes
            ' must already hold numbers.
            szContent &= " Before : " & CDec(txtRoundAmt.Text).ToString("#,##0.00;-#,##0.00") & vbCrLf
            szContent &= " After : " & CDec(txtNewRoundAmt.Text).ToString("#,##0.00;-#,##0.00") & vbCrLf

            Call clsCommon.SendToPostchat(szDeviceID, szCode, szContent, enumPostchatMsgType.Text)
        End If
    End Sub
    Private Sub btAdjAmt_Click(sender As System.Object, e As System.EventArgs) Handles btAdjAmt.Click
        lbWait.Visible = True
        lbSaveComplete.Visible = False
        Me.Refresh()
        Dim nItemAmt As Decimal = 0
        Dim nRoundAmt As Decimal = 0
        Dim szError As String = ""
        ' Receipt mode passes the receipt number; range mode passes both dates instead.
        If _bIsRcp = True Then
            cAdjSales._bIsRcp = True
            cAdjSales._decExpAmt = mdUtil.mdVal(txtExpAmt.Text)
            cAdjSales._szRcpNo = txtReceiptNo.Text.Trim
        Else
            cAdjSales._bIsRcp = False
            cAdjSales._decExpAmt = mdUtil.mdVal(txtExpAmt.Text)
            cAdjSales._dtTo = dpTo.Value
            cAdjSales._dtFrom = dpFrom.Value
        End If

        cAdjSales._bCanAdjSto = ckAllowAdjSto.Checked
        cAdjSales._decMinAdjAmt = mdUtil.mdVal(txtMinAmt.Text)
        Dim nRpt As Decimal
        Dim nRound As Decimal
        Dim nI As Integer
        ' The loop runs once, with nI = 0; results are summed into the totals in case there are
        ' more passes.
        For nI = 0 To 0
            nRpt = 0
            nRound = 0
            ' The last argument is True when the other-payment box is unchecked.
            Call cAdjSales.DoAdj(szError, nRpt, nRound, nI, ckAllowOtherPym.Checked = False)
            nItemAmt += nRpt
            nRoundAmt += nRound
        Next
        If szError = "" Then
            txtNewGrossAmt.Text = nItemAmt.ToString("#,##0.00;-#,##0.00")
            txtNewGrossAmt.BackColor = DefaultBackColor
            txtNewRoundAmt.Text = nRoundAmt.ToString("#,##0.00;-#,##0.00")
            txtNewRoundAmt.BackColor = DefaultBackColor
            If nRoundAmt <> 0 Then
                Me.btSave.Enabled = True
            End If
        Else
            txtNewGrossAmt.Text = nItemAmt.ToString("#,##0.00;-#,##0.00")
            txtNewGrossAmt.BackColor = Color.Red
            txtNewRoundAmt.Text = nRoundAmt.ToString("#,##0.00;-#,##0.00")
            txtNewRoundAmt.BackColor = Color.Red
            If nRoundAmt <> 0 Then
                Me.btSave.Enabled = True
            End If
            MsgBox(szError, MsgBoxStyle.Exclamation)
        End If
        lbWait.Visible = False
    End Sub
    Private Sub btClose_Click(sender As System.Object, e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub btReceipt_Click(sender As System.Object, e As System.EventArgs) Handles btReceipt.Click
        ' A blank receipt number does nothing.
        If txtReceiptNo.Text.Trim = "" Then Exit Sub
        lbWait.Visible = True
        lbSaveComplete.Visible = False
        Me.Refresh()
        Dim nCurAmt As Decimal
        Dim nRoundAmt As Decimal = 0
        nCurAmt = clsAdjSales.GetReceiptAmt(txtReceiptNo.Text.Trim, nRoundAmt)
        txtCurrentAmt.Text = nCurAmt.ToString("#,##0.00;-#,##0.00")
        txtRoundAmt.Text = nRoundAmt.ToString("#,##0.00;-#,##0.00")
        If nCurAmt <> 0 Then
            Me.btAdjAmt.Enabled = True
        End If
        lbWait.Visible = False
        _bIsRcp = True
    End Sub

    ''' <summary>
    ''' Handles both checkboxes but only syncs _bCanAdjSto; ckAllowOtherPym is read directly when
    ''' adjusting.
    ''' </summary>
    Private Sub ckAllowAdjSto_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckAllowAdjSto.CheckedChanged, ckAllowOtherPym.CheckedChanged
        cAdjSales._bCanAdjSto = ckAllowAdjSto.Checked
    End Sub

    Private Sub ckAdjByPercent_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckAdjByPercent.CheckedChanged

    End Sub

    ''' <summary>
    ''' Keeps the adjuster's customer-adjust flag in step with the checkbox.
    ''' </summary>
    Private Sub ckAllowAdjCust_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckAllowAdjCust.CheckedChanged
        cAdjSales._bCanAdjCust = ckAllowAdjCust.Checked
    End Sub
End Class
