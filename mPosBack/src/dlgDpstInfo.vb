' Shows, creates, edits or voids one deposit header for a customer. Callers set _dpsthdrid and
' _bchid before showing the dialog, and a _dpsthdrid of zero means a new deposit. On load, the
' customer lookup is filled first and then DispDetail fills the fields and sets which buttons are
' visible. OK runs Save, which sends one SQL batch that inserts or updates inside a transaction
' and returns the id. The dialog closes only if Save returns True. The void button sends a similar
' batch that stamps the void user and date, and both batches stop with a localized message when
' the deposit is already linked to a transaction.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid

Public Class dlgDpstInfo

    ''' <summary>
    ''' Zero means a new deposit. Save and the void handler overwrite it with the id returned by
    ''' their batch.
    ''' </summary>
    Public _dpsthdrid As Int32
    ''' <summary>
    ''' Used only to narrow the DispDetail query together with the deposit id.
    ''' </summary>
    Public _bchid As Integer

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' A failed Save leaves the dialog open so the user can correct the input.
        If Save() = False Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDpstInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ds As New DataSet
        Dim sSQL As String

        mdChgCulture(Me, GetType(dlgDiscountPermission))

        ' The date is display only. Inserts store the server's GetDate(), and updates never write
        ' dpsthdrDocDate.
        With dateDocDate
            .Properties.AllowDropDownWhenReadOnly = DefaultBoolean.False
            .Properties.ReadOnly = True
        End With

        sSQL = " Select * from TCst where  cstActive=1; "
        mdSQLFillData(sSQL, ds, Nothing)
        sluCust.Properties.DataSource = ds.Tables(0)
        sluCust.Properties.ValueMember = "cstid"
        sluCust.Properties.DisplayMember = "cstDispName"
        SearchlookupeditAddColumn(sluCustView, "cstDispName", mdGetLangString("Global", "DisplayName", ""), True, False)
        SearchlookupeditAddColumn(sluCustView, "cstIC", mdGetLangString("Global", "ICTxt", ""), True, False)
        SearchlookupeditAddColumn(sluCustView, "cstTel", mdGetLangString("Global", "Tel", ""), True, False)
        SearchlookupeditAddColumn(sluCustView, "cstSMS", mdGetLangString("Global", "SMS", ""), True, False)

        ' Runs after the lookup's data source is set, so the loaded cstid can match a customer
        ' row.
        DispDetail()

    End Sub


    Private Function DispDetail() As Boolean
        Dim dt As New DataTable
        Dim sSQL As String
        Dim dr As DataRow

        ' A new deposit has no stored row, so the void label is hidden and the current time is
        ' shown.
        If _dpsthdrid = 0 Then
            lbVoid.Visible = False
            dateDocDate.DateTime = Now
            Return True
        End If

        sSQL = " Select * from VDpstHdr where dpsthdrid=" & _dpsthdrid & " and bchid=" & _bchid & "; "
        mdSQLFillData(sSQL, dt, Nothing)
        ' Expects a matching row; if the query returns none, Rows(0) throws.
        dr = dt.Rows(0)

        txtMemo.Text = dr("dpsthdrMemo")
        sluCust.EditValue = dr("cstid")
        txtRefNo.Text = dr("dpsthdrRefNo")
        dateDocDate.DateTime = dr("dpsthdrDocDate")
        ' Pads the reference number to six digits, for example 42 becomes "000042".
        txtDocNumber.Text = CInt(dr("dpsthdrRefid")).ToString("000000")
        ' For example, 1234.5 shows as "1,234.50" and -3 shows as "-3.00".
        txtAmt.Text = CDec(dr("dpsthdrAmt")).ToString("#,##0.00;-#,##0.00")
        txtDesp.Text = dr("dpsthdrDescription")

        ' A row with a nonzero void user, or one linked to a nonzero trnhdrid, is read-only: the
        ' label shows and void and OK are hidden. Otherwise voiding is offered.
        If dr("dpsthdrVoidUserDocid") Is DBNull.Value OrElse dr("dpsthdrVoidUserDocid") = 0 Then
            If dr("trnhdrid") Is DBNull.Value OrElse dr("trnhdrid") = 0 Then
                lbVoid.Visible = False
                btVoid.Visible = True
            Else
                lbVoid.Visible = True
                btVoid.Visible = False
                OK_Button.Visible = False
            End If
        Else
            lbVoid.Visible = True
            btVoid.Visible = False
            OK_Button.Visible = False
        End If

        ' Branch 9999 or 0 hides void, OK and print whatever the record's state. This runs only
        ' for existing deposits, because new ones return earlier.
        If gnBchid = 9999 Or gnBchid = 0 Then
            btVoid.Visible = False
            OK_Button.Visible = False
            btPrint.Visible = False
        End If

        Return True
    End Function

    Private Function Save() As Boolean
        Dim bReturn As Boolean
        Dim sFld As String
        Dim sVal As String
        Dim sDoc As String
        Dim sSQL As String
        Dim sTable As String
        Dim objRet As Object

        bReturn = False

        ' With no customer chosen, Save fails silently without a message.
        If sluCust.EditValue Is Nothing Then Return False

        If (txtDesp.Text.Trim = "") Then
            MsgBox(mdGetLangString("Global", "ErrorNameEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' A zero amount is rejected; the amount is saved as the text typed.
        If mdVal(txtAmt.Text) = 0 Then
            MsgBox(mdGetLangString("Global", "ErrorAmountEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        sFld = ""
        sVal = ""
        sDoc = ""
        sSQL = ""
        mdWait(True)
        sSQL = sSQL & " declare @dpsthdrid int " & vbCrLf
        sSQL = sSQL & " declare @dpsthdrRefid int " & vbCrLf
        sSQL = sSQL & " declare @cstid int " & vbCrLf
        sSQL = sSQL & " declare @docUserNameid int " & vbCrLf
        sSQL = sSQL & " declare @trnhdrid int " & vbCrLf
        ' New ids are the column maximum plus one, for example a maximum of 17 gives 18. They are
        ' computed in the batch before the transaction begins.
        If _dpsthdrid = 0 Then
            sSQL = sSQL & " Set @dpsthdrid=(ISNULL((select max(dpsthdrid) from TDpstHdr),0)+1) " & vbCrLf
            sSQL = sSQL & " Set @dpsthdrRefid=(ISNULL((select MAX(dpsthdrRefid) from TDpstHdr),0)+1) " & vbCrLf
        Else
            sSQL = sSQL & " select @dpsthdrid= " & _dpsthdrid & "; " & vbCrLf
        End If
        sSQL += " select @cstid=" & sluCust.EditValue & "; " & vbCrLf
        ' For a new id no row exists, so @trnhdrid is NULL and the test below is not true, which
        ' lets the insert proceed.
        sSQL = sSQL & " Set @trnhdrid=(select ISNULL(trnhdrid,0) from TDpstHdr where dpsthdrid=@dpsthdrid); " & vbCrLf
        ' Selects the localized message and returns before the transaction. The caller then
        ' receives a string instead of an integer.
        sSQL = sSQL & " if(@trnhdrid<>0) begin select N'" & mdSQLMkStr(mdGetLangString("Global", "ItemAlreadyInUse", "")) & "'; Return; END;  " & vbCrLf
        sSQL = sSQL & " begin transaction " & vbCrLf

        ' Adds code to the batch for @docUserNameid using glUsrName, before the field lists below
        ' refer to it.
        SQLGetDocName(sSQL, "@docUserNameid", glUsrName, False)

        sFld = ""
        sVal = ""
        sDoc = ""
        ' Values passed with True are SQL expressions or variables such as GetDate() and @cstid.
        ' Values passed with False are plain values.
        mdDBInstString(sFld, sVal, "dpsthdrCreateUserDocid", "@docUserNameid", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrMemo", txtMemo.Text.Trim, sDoc, False)
        mdDBInstString(sFld, sVal, "dpsthdrAmt", txtAmt.Text, sDoc, False)
        mdDBInstString(sFld, sVal, "dpsthdrRefNo", txtRefNo.Text, sDoc, False)
        mdDBInstString(sFld, sVal, "dpsthdrDescription", txtDesp.Text.Trim, sDoc, False)
        mdDBInstString(sFld, sVal, "cstid", "@cstid", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrLastModDate", "GetDate()", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrLastModUserDocid", "@docUserNameid", sDoc, True)
        mdDBInstString(sFld, sVal, "bchid", gnBchid, sDoc, False)
        ' Only inserts set the ids, document date and creation date; an update leaves them as
        ' stored.
        If _dpsthdrid = 0 Then
            mdDBInstString(sFld, sVal, "dpsthdrDocDate", "GetDate()", sDoc, True)
            mdDBInstString(sFld, sVal, "dpsthdrid", "@dpsthdrid", sDoc, True)
            mdDBInstString(sFld, sVal, "dpsthdrRefid", "@dpsthdrRefid", sDoc, True)
            mdDBInstString(sFld, sVal, "dpsthdrCreateDate", "GetDate()", sDoc, True)
            sTable = "TDpstHdr"
            mdSQLTransInsert(sSQL, sTable, sFld, sVal)
        Else
            sTable = "TDpstHdr"
            mdSQLTransSet(sSQL, sTable, sDoc, "dpsthdrid=@dpsthdrid")
        End If

        sSQL = sSQL + " COMMIT TRANSACTION " & vbCrLf
        ' The final id select is the success signal that the caller checks for.
        sSQL = sSQL + " Select @dpsthdrid " & vbCrLf

        objRet = mdSQLTransEndRet(sSQL)
        ' Any result that is not an Integer is treated as a message to show.
        If TypeOf (objRet) Is Integer Then
            _dpsthdrid = CInt(objRet)
        Else
            MsgBox(objRet, MsgBoxStyle.Exclamation)
            GoTo EndFunc
        End If
        ' Reads back the stored reference number so a new deposit shows its assigned number.
        txtDocNumber.Text = CInt(mdSQLFillParam(" Select dpsthdrRefid from TDpstHdr where dpsthdrid=@p0 ", _dpsthdrid).Tables(0).Rows(0)(0)).ToString("000000")

        bReturn = True
' Both the success and error paths reach here, so the wait state is always cleared.
EndFunc:
        mdWait(False)
        Return bReturn
    End Function

    Private Sub btVoid_Click(sender As System.Object, e As System.EventArgs) Handles btVoid.Click
        Dim objRet As Object
        Dim sFld As String
        Dim sVal As String
        Dim sDoc As String
        Dim sSQL As String
        Dim sTable As String

        ' Only a saved deposit can be voided.
        If _dpsthdrid = 0 Then Exit Sub

        If MsgBox(mdGetLangString("Global", "AreYouSureToVoidAndRefundThisDeposit", ""), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        sFld = ""
        sVal = ""
        sDoc = ""
        sSQL = ""
        mdWait(True)
        sSQL = sSQL & " declare @dpsthdrid int " & vbCrLf
        sSQL = sSQL & " declare @trnhdrid int " & vbCrLf
        sSQL = sSQL & " declare @cstid int " & vbCrLf
        sSQL = sSQL & " declare @docUserNameid int " & vbCrLf
        sSQL = sSQL + " select @dpsthdrid= " & _dpsthdrid & "; " & vbCrLf
        ' Same guard as in Save: a deposit linked to a transaction cannot be voided.
        sSQL = sSQL & " Set @trnhdrid=(select ISNULL(trnhdrid,0) from TDpstHdr where dpsthdrid=@dpsthdrid); " & vbCrLf
        sSQL = sSQL & " if(@trnhdrid<>0) begin select N'" & mdSQLMkStr(mdGetLangString("Global", "ItemAlreadyInUse", "")) & "'; Return; END;  " & vbCrLf
        sSQL = sSQL & " begin transaction; " & vbCrLf

        SQLGetDocName(sSQL, "@docUserNameid", glUsrName, False)

        sFld = ""
        sVal = ""
        sDoc = ""
        ' Voiding writes only the void stamps, memo and modification fields; the amount and
        ' customer stay unchanged.
        mdDBInstString(sFld, sVal, "dpsthdrVoidUserDocid", "@docUserNameid", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrMemo", txtMemo.Text.Trim, sDoc, False)
        mdDBInstString(sFld, sVal, "dpsthdrLastModDate", "GetDate()", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrLastModUserDocid", "@docUserNameid", sDoc, True)
        mdDBInstString(sFld, sVal, "dpsthdrVoidDate", "GetDate()", sDoc, True)
        sTable = "TDpstHdr"
        mdSQLTransSet(sSQL, sTable, sDoc, "dpsthdrid=@dpsthdrid")

        sSQL = sSQL + " COMMIT TRANSACTION " & vbCrLf
        sSQL = sSQL + " Select @dpsthdrid " & vbCrLf

        objRet = mdSQLTransEndRet(sSQL)
        If TypeOf (objRet) Is Integer Then
            _dpsthdrid = CInt(objRet)
            ' Sets the same read-only state DispDetail would show for a voided row, without
            ' reloading it.
            lbVoid.Visible = True
            btVoid.Visible = False
            OK_Button.Visible = False
        Else
            MsgBox(objRet, MsgBoxStyle.Exclamation)
        End If

        mdWait(False)

    End Sub

End Class
