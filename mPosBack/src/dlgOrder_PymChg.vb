' Post-payment dialog that shows amount, tender and change labels. From it the user can reprint
' receipts for the headers in _lstPntHdrid, open a calculator that rewrites those labels, or
' record a repayment. Callers set _lstPntHdrid and _bRepayment before showing it, because Shown
' lays out the buttons from the flag. A repayment goes from an amount input dialog into
' InsertRepaymentRecord, which sends a single T-SQL batch that allocates an id, copies order
' details and inserts the row inside one transaction.
Imports CButtonLib
Imports System.Data.SqlClient
Imports System.Management

Public Class dlgOrder_PymChg

    ''' <summary>
    ''' Header ids for this order: every id is passed to receipt printing, but only the first is
    ''' used for a repayment.
    ''' </summary>
    Public _lstPntHdrid As List(Of Integer)
    ''' <summary>
    ''' Left False, the repayment button stays hidden and its space is given to the close button.
    ''' </summary>
    Public _bRepayment As Boolean = False

    Private Sub dlgOrder_PymChg_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgOrder_PymChg))


    End Sub

    Private Sub dlgOrder_PymChg_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown

        If _bRepayment = True Then
            btRepayment.Visible = True
        Else
            btRepayment.Visible = False
            ' The close button takes over the repayment slot and widens to cover both buttons plus
            ' the 10-pixel gap, e.g. two 100-wide buttons give a 210-wide close button.
            btClose.Width = btClose.Width + btRepayment.Width + 10
            btClose.Location = New Point(btRepayment.Location.X, btRepayment.Location.Y)
        End If

        Me.btClose.Focus()
    End Sub

    Private Sub Form1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Call clsForm.DoPaint(Me, sender, e)

    End Sub

    Private Sub btPnt_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPnt.ClickButtonArea

        Dim bDisplayBalance As Boolean = False


        ' The captain password prompt appears only when this setting is on; confirming it prints
        ' with bDisplayBalance False, while cancelling prints with True.
        If gbShowDuplicateCopyOnRcp = True Then
            Dim dlgPw As New dlgCaptainPw
            dlgPw._nViewType = dlgCaptainPw.enumViewType.PermissionPrintOriginalReceipt
            If dlgPw.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                bDisplayBalance = False
            Else
                bDisplayBalance = True
            End If
        End If

        clsPrintShare.RcpPrint(Me, _lstPntHdrid, enumReceiptPaperType.UseDefault, gnBchid, bDisplayBalance, enumSendPostchatType.PostchatAndPrint)

    End Sub

    Private Sub btClose_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btClose.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btRepayment_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRepayment.ClickButtonArea
        Dim dlg As New dlgVoidReasonInput
        dlg.lbReason.Text = "Enter Repayment Amount :"

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Indexing item 0 throws if the list is empty; the typed text is converted with mdVal
            ' before being passed as the amount.
            If InsertRepaymentRecord(_lstPntHdrid(0), mdVal(dlg.txtReason.Text.Trim)) = True Then
                dlgMsgBox.ShowMsg(Me, mdGetLangString("Global", "RecordAdded"), vbOKOnly)
            End If
        End If

    End Sub
    Public Shared Function InsertRepaymentRecord(ByVal nHdrid As Integer, ByVal decRepayAmt As Decimal) As Boolean

        ' The function-name variable holds the False default, which the final line returns on
        ' every failure path.
        InsertRepaymentRecord = False
        Dim szValue As String = ""
        Dim strsql As String
        Dim oRet As Object

        Dim szField As String = ""
        Dim szParam As String = ""

        strsql = ""
        strsql = strsql & " declare @repymid int " & vbCrLf
        strsql = strsql & " declare @cstid int " & vbCrLf
        strsql = strsql & " declare @cstName nvarchar(50) " & vbCrLf
        strsql = strsql & " declare @RcpStr nvarchar(50) " & vbCrLf
        strsql = strsql & " declare @TtlAmt money " & vbCrLf
        strsql = strsql & " declare @RepymAmt money " & vbCrLf
        strsql = strsql & " declare @BalAmt money " & vbCrLf
        strsql = strsql & " begin transaction " & vbCrLf
        ' UPDLOCK with HOLDLOCK keeps TRepym locked until COMMIT, so concurrent batches cannot
        ' read the same maximum; an empty table yields id 1.
        strsql = strsql & " select @repymid=(ISNULL((Select max(repymid) From TRepym WITH (UPDLOCK, HOLDLOCK)),0)) " & vbCrLf
        strsql = strsql & " select @repymid=@repymid + 1 " & vbCrLf
        strsql = strsql & " SELECT @cstid=cstid, @cstName=cstDispName, @RcpStr=trnhdrRcpStr, @TtlAmt=trnhdrRoundAmt from VTrnHdr where trnhdrid=" & nHdrid & vbCrLf
        ' Invariant culture keeps a period as the decimal separator, so 12.5 is embedded as 12.5
        ' rather than 12,5 under a comma locale.
        strsql = strsql & " select @RepymAmt=(" & decRepayAmt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ") " & vbCrLf

        Call mdDBUtil.mdDBInstString(szValue, szField, "repymCstid", "@cstid", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymCstName", "@cstName", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymRcpStr", "@RcpStr", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymTotalAmt", "@TtlAmt", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymRepayAmt", "@RepymAmt", szParam, True)
        ' The balance is computed in SQL from the order's rounded total, e.g. total 100 and
        ' repayment 30 store 70.
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymBalAmt", "@TtlAmt-@RepymAmt", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymMemo", "", szParam, False)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymLsUpdate", "GETDATE()", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "bchid", gnBchid, szParam, False)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymCreateDate", "GETDATE()", szParam, True)
        Call mdDBUtil.mdDBInstString(szValue, szField, "repymid", "@repymid", szParam, True)

        Call mdSqlTSql.mdSQLTransInsert(strsql, "TRepym", szValue, szField)
        strsql = strsql & " COMMIT TRANSACTION " & vbCrLf
        ' The new id is the batch's returned value; an Integer above zero means success, and any
        ' other returned object is shown as is in a message box.
        strsql = strsql & " select @repymid " & vbCrLf
        oRet = mdSqlComm.mdSQLTransEndRet(strsql)
        If TypeOf (oRet) Is Integer Then
            If oRet > 0 Then
                Return True
            Else
                MsgBox(mdTools.mdGetLangString("Global", "SQLInternelError"), MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox(oRet, MsgBoxStyle.Exclamation)
        End If

        Return InsertRepaymentRecord
    End Function

    Private Sub btCalculator_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCalculator.ClickButtonArea

        Dim dlgCal As New dlgOrder_Calculator

        dlgCal.StartPosition = FormStartPosition.CenterScreen
        ' Label texts are parsed back to decimals for the calculator, and after it closes,
        ' whatever the dialog result, all three labels are rewritten with thousands separators and
        ' two decimals, e.g. 1234.5 becomes 1,234.50 and -3 becomes -3.00.
        dlgCal._decAmount = mdUtil.mdVal(lbAmt.Text)
        dlgCal._decTender = mdUtil.mdVal(lbPym.Text)
        dlgCal._decChange = mdUtil.mdVal(lbChg.Text)

        Call dlgCal.ShowDialog(Me)

        lbAmt.Text = dlgCal._decAmount.ToString("#,##0.00;-#,##0.00")
        lbPym.Text = dlgCal._decTender.ToString("#,##0.00;-#,##0.00")
        lbChg.Text = dlgCal._decChange.ToString("#,##0.00;-#,##0.00")
    End Sub
End Class
