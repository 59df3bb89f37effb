' A Windows Forms dialog that creates or edits one customer repayment row in TRepym. The caller
' sets _id before showing it, where 0 means a new record. On load, an existing row is read into
' the text boxes. OK runs Save, which recomputes the balance, validates, and sends one T-SQL batch
' that picks the id, inserts or updates inside a transaction and selects the id back. After an OK
' result, _id holds the saved row's id.
Imports mPosBack.mdConst
Imports mPosBack.mdGlobal
Imports mPosBack.mdUtil
Imports mPosBack.mdDBUtil
Imports mPosBack.mdSqlComm
Imports mPosBack.mdSqlTSql

Public Class dlgCustRepayment

    ''' <summary>
    ''' Key of the TRepym row being edited. It is read again after OK to learn the id a new row
    ''' received.
    ''' </summary>
    Public _id As Integer = 0
    ''' <summary>
    ''' Customer id written to repymCstid. It is set from the loaded row or from the customer
    ''' picker, and stays 0 if neither supplies one.
    ''' </summary>
    Dim nCustId As Integer = 0

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCompInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Existing records keep their receipt number, total and customer fixed; only the repayment
        ' amount and memo stay editable.
        If _id > 0 Then
            txtRcpNo.ReadOnly = True
            txTtlAmt.ReadOnly = True
            btNewCust.Enabled = False
        End If

        ' A missing row for a nonzero _id closes the dialog with Cancel.
        If DispDetail() = False Then
            Cancel_Button_Click(btCancel, EventArgs.Empty)
        End If
    End Sub

    Private Function DispDetail() As Boolean
        Dim cm As String
        Dim tb As New DataTable
        Dim rw As DataRow

        If _id = 0 Then Return True

        cm = " Select * from TRepym where repymid=" & _id
        mdSqlComm.mdSQLFillData(cm, tb, Nothing)
        If tb.Rows.Count = 0 Then
            Return False
        End If

        rw = tb.Rows(0)
        ' Setting the total and repay boxes below fires their TextChanged handlers and CalBal. The
        ' stored balance set afterwards is what shows until the user edits an amount.
        nCustId = If(IsDBNull(rw.Item("repymCstid")), 0, rw.Item("repymCstid"))
        txtCustomer.Text = If(IsDBNull(rw.Item("repymCstName")), "", rw.Item("repymCstName"))
        txtRcpNo.Text = If(IsDBNull(rw.Item("repymRcpStr")), "", rw.Item("repymRcpStr"))
        txTtlAmt.Text = If(IsDBNull(rw.Item("repymTotalAmt")), "0.00", CDec(rw.Item("repymTotalAmt")).ToString("#,##0.00;-#,##0.00"))
        txtRepayAmt.Text = If(IsDBNull(rw.Item("repymRepayAmt")), "0.00", CDec(rw.Item("repymRepayAmt")).ToString("#,##0.00;-#,##0.00"))
        txtOutstandAmt.Text = If(IsDBNull(rw.Item("repymBalAmt")), "0.00", CDec(rw.Item("repymBalAmt")).ToString("#,##0.00;-#,##0.00"))
        txtMemo.Text = If(IsDBNull(rw.Item("repymMemo")), "", rw.Item("repymMemo"))

        Return True
    End Function

    Private Function Save() As Boolean
        Dim cf, cv As String
        Dim cm, tSql As String
        Dim cMsg As Object
        Dim bRes As Boolean = False

        ' This recomputes the balance from the current total and repay boxes, so the stored
        ' repymBalAmt is the recomputed value rather than the one loaded.
        CalBal()

        ' Only the customer name text is checked; nCustId may still be 0.
        If txtCustomer.Text.Trim = "" Then
            MsgBox("Customer Cannot Empty", vbExclamation)
            Exit Function
        End If

        If txtRcpNo.Text.Trim = "" Then
            MsgBox("Receipt No Cannot Empty", vbExclamation)
            Exit Function
        End If

        cf = ""
        cv = ""
        cm = ""
        tSql = ""
        mdWait(True)
        tSql &= " declare @usrid int " & vbCrLf
        tSql &= " declare @Count int " & vbCrLf
        If _id = 0 Then
            ' A new id is max(repymid)+1, so 41 gives 42, and an empty table gives ISNULL 0 and
            ' then 1.
            tSql &= " select @usrid=(ISNULL((Select max(repymid) From TRepym),0)) " & vbCrLf
            tSql &= " select @usrid=@usrid + 1 " & vbCrLf
        Else
            tSql &= " select @usrid=" & _id & vbCrLf
        End If
        tSql &= " begin transaction " & vbCrLf

        mdDBInstString(cf, cv, "repymCstid", nCustId, cm, False)
        mdDBInstString(cf, cv, "repymCstName", txtCustomer.Text.Trim, cm, False)
        mdDBInstString(cf, cv, "repymRcpStr", txtRcpNo.Text.Trim, cm, False)
        mdDBInstString(cf, cv, "repymTotalAmt", mdVal(txTtlAmt.Text.Trim), cm, False)
        mdDBInstString(cf, cv, "repymRepayAmt", mdVal(txtRepayAmt.Text.Trim), cm, False)
        mdDBInstString(cf, cv, "repymBalAmt", mdVal(txtOutstandAmt.Text.Trim), cm, False)
        mdDBInstString(cf, cv, "repymMemo", txtMemo.Text.Trim, cm, False)
        ' The trailing True marks values that are SQL expressions or variables, such as GETDATE()
        ' and @usrid, rather than literal data.
        mdDBInstString(cf, cv, "repymLsUpdate", "GETDATE()", cm, True)
        If _id = 0 Then
            mdDBInstString(cf, cv, "bchid", gnBchid, cm, False)
            mdDBInstString(cf, cv, "repymCreateDate", "GETDATE()", cm, True)
            mdDBInstString(cf, cv, "repymid", "@usrid", cm, True)
            mdSQLTransInsert(tSql, "TRepym", cf, cv)
        Else
            mdSQLTransSet(tSql, "TRepym", cm, "repymid=@usrid")
        End If

        tSql += " COMMIT TRANSACTION " & vbCrLf
        ' The batch ends by selecting @usrid, which is the result mdSQLTransEndRet hands back.
        tSql += " select @usrid " & vbCrLf
        cMsg = mdSQLTransEndRet(tSql)
        ' A positive Integer means success and becomes _id. Any non-Integer result is shown as an
        ' error message and leaves bRes False.
        If TypeOf cMsg Is Integer Then
            If cMsg > 0 Then
                _id = cMsg
            Else
                MsgBox("SQL Internel Error.", vbExclamation)
                GoTo L1
            End If
        Else
            MsgBox(cMsg, vbExclamation)
            GoTo L1
        End If
        bRes = True

' Every path past the validation checks reaches this line, so mdWait(True) is always paired with
' mdWait(False).
L1:
        mdWait(False)

        Return bRes
    End Function

    Private Sub CalBal()
        Dim nAmt As Decimal = 0.00

        ' Outstanding is total minus repaid; for example, 1,000.00 - 250.00 gives 750.00, and
        ' overpaying by 50 shows -50.00.
        nAmt = mdVal(txTtlAmt.Text) - mdVal(txtRepayAmt.Text)
        txtOutstandAmt.Text = nAmt.ToString("#,##0.00;-#,##0.00")
    End Sub

    Private Sub btNewCust_Click(sender As System.Object, e As System.EventArgs) Handles btNewCust.Click
        Using dg As New dlgCstListSel

            ' The picker's name and id are copied together, so the name and nCustId stay in step.
            If dg.ShowDialog(Me) = DialogResult.OK Then
                txtCustomer.Text = dg._szCstName
                nCustId = dg._id
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Editing either amount box refreshes the outstanding amount at once.
    ''' </summary>
    Private Sub txTtlAmt_TextChanged(sender As System.Object, e As System.EventArgs) Handles txTtlAmt.TextChanged
        CalBal()
    End Sub

    Private Sub txtRepayAmt_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRepayAmt.TextChanged
        CalBal()
    End Sub
End Class
