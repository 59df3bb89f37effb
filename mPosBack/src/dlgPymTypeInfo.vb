' A dialog that loads one payment type row for the current branch into its controls and writes
' edits back as a single SQL batch. On load it copies gnBchid, and for branch 9999 it also loads a
' list of branch ids that later saves repeat across. DispDetail either fills the controls or flags
' the record as new. OK runs Save, which checks the name, inserts or updates inside a transaction
' and reads back the id. The dialog closes with OK only when Save returns True. Callers set _nId
' and _bNew before showing it.
Imports System.Windows.Forms
Public Class dlgPymTypeInfo
    ''' <summary>
    ''' Set by the caller to pick the row; after a successful save it holds the id the batch
    ''' returned.
    ''' </summary>
    Public _nId As Integer = 0
    ''' <summary>
    ''' DispDetail also sets this when no row matches, so an unknown id is saved as an insert.
    ''' </summary>
    Public _bNew As Boolean = False
    Dim _nBchid As Integer
    ''' <summary>
    ''' Filled only when the branch is 9999; otherwise it stays Nothing.
    ''' </summary>
    Dim _dtGrpEdit As DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Save returns False on an empty name, a duplicate name or a database error, and the
        ' dialog stays open.
        If Save() = False Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCompInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgPymTypeInfo))
        If gnBchid = 9999 Then
            Dim sSQL As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999 and bchinfoActive=1"

            _dtGrpEdit = New DataTable
            mdSQLFillData(sSQL, _dtGrpEdit, Nothing)
        End If
        ' Every query and statement in the dialog uses this copy taken at load.
        _nBchid = gnBchid

        ' These stay hidden, and Save writes 1 to both columns whatever their loaded state.
        ckGovTax.Visible = False
        ckSvcFee.Visible = False

        DispDetail()
    End Sub

    Private Function DispDetail() As Boolean
        Dim oDR As DataRow
        Dim oDT As New DataTable
        Dim sSQl As String = " Select * from TPymType where pymtypeid=" & _nId & " and bchid=" & _nBchid

        mdSQLFillData(sSQl, oDT, Nothing)

        ' When no row is found, Active defaults to checked and the function falls out with its
        ' default False; Load ignores the return value.
        If oDT.Rows.Count = 0 Then
            ckActive.Checked = True
            Me._bNew = True
            Exit Function
        End If

        oDR = oDT.Rows(0)
        ' DBNull columns become an empty string or False.
        txtName.Text = If(oDR.Item("pymtypeName") Is DBNull.Value, "", oDR.Item("pymtypeName"))
        txtOthers.Text = If(oDR.Item("pymtypeOthersText") Is DBNull.Value, "", oDR.Item("pymtypeOthersText"))
        txtCardPrefixNo.Text = If(oDR.Item("pymtypeCardPrefixNo") Is DBNull.Value, "", oDR.Item("pymtypeCardPrefixNo"))
        ckActive.Checked = If(oDR.Item("pymtypeActive") Is DBNull.Value, False, oDR.Item("pymtypeActive"))
        ckOpenDrawer.Checked = If(oDR.Item("pymtypeOpenDrw") Is DBNull.Value, False, oDR.Item("pymtypeOpenDrw"))
        ckExpenses.Checked = If(oDR.Item("pymtypeExpenses") Is DBNull.Value, False, oDR.Item("pymtypeExpenses"))
        ckSvcFee.Checked = If(oDR.Item("pymtypeSvcTax") Is DBNull.Value, False, oDR.Item("pymtypeSvcTax"))
        ckGovTax.Checked = If(oDR.Item("pymtypeGovTax") Is DBNull.Value, False, oDR.Item("pymtypeGovTax"))
        ckMultiPym.Checked = If(oDR.Item("pymtypeAllowMultipym") Is DBNull.Value, False, oDR.Item("pymtypeAllowMultipym"))
        ckSignBill.Checked = If(oDR.Item("pymtypeSignBill") Is DBNull.Value, False, oDR.Item("pymtypeSignBill"))
        ckShowCardName.Checked = If(oDR.Item("pymtypeShowCardName") Is DBNull.Value, False, oDR.Item("pymtypeShowCardName"))

        ' System-controlled rows keep their name read-only, while the other fields stay editable.
        If Not oDR.Item("pymtypeIsSystemCtrl") Is dbnull.value Then
            if oDR.Item("pymtypeIsSystemCtrl") = TRUE THEN
                txtName.ReadOnly = true
            end if
        end if

        Return True
    End Function

    Private Function Save() As Boolean
        Dim sSQL As String
        Dim sVal As Object
        Save = False
        ' This check runs before mdWait(True), so the early exit needs no wait reset.
        If txtName.Text.Trim = "" Then
            MsgBox(mdTools.mdGetLangString("Global", "NameCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        Dim sFld As String = ""
        Dim sVals As String = ""
        Dim sVal2 As String = ""

        sSQL = ""

        mdWait(True)

        sSQL += " declare @pymtypeid int " & vbCrLf
        sSQL += " declare @Count int " & vbCrLf
        sSQL += " declare @Index int " & vbCrLf
        If _bNew Then
            ' The new id is the branch maximum plus one: a maximum of 7 gives 8, and an empty
            ' branch gives 0 + 1 = 1. The index is the maximum over the whole table plus one, with
            ' no branch filter.
            sSQL += " select @pymtypeid=(ISNULL((Select max(pymtypeid) From TPymType where bchid=" & _nBchid & "),0)) " & vbCrLf
            sSQL += " select @pymtypeid=@pymtypeid + 1 " & vbCrLf
            sSQL += " select @Index=(ISNULL((Select max(pymtypeIndex) From TPymType),0)+1) " & vbCrLf
        Else
            sSQL += " select @pymtypeid=" & _nId & vbCrLf
        End If

        ' The row's own id is excluded, so keeping the same name passes. A match makes the batch
        ' return the message text and stop before the transaction starts.
        sSQL += " select @Count=(Select count(*) From TPymType Where pymtypeid<>@pymtypeid AND bchid=" & _nBchid & " and pymtypeName=N'" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & "') " & vbCrLf
        sSQL += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "NameAlreadyExist", "Name Already Exist")) & "' RETURN END " & vbCrLf
        sSQL += " begin transaction " & vbCrLf

        ' sFld and sVals feed the inserts below, and sVal2 feeds the update statements.
        mdDBInstString(sFld, sVals, "pymtypeName", txtName.Text.Trim, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeOthersText", txtOthers.Text.Trim, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeCardPrefixNo", txtCardPrefixNo.Text.Trim, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeActive", If(ckActive.Checked, 1, 0), sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeOpenDrw", If(ckOpenDrawer.Checked, 1, 0), sVal2, False)
        ' GovTax, SvcTax and ExFee are always written as 1 and Value as 0, regardless of the
        ' checkboxes.
        mdDBInstString(sFld, sVals, "pymtypeGovTax", 1, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeSvcTax", 1, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeAllowMultipym", If(ckMultiPym.Checked, 1, 0), sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeValue", 0, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeExFee", 1, sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeExpenses", If(ckExpenses.Checked, 1, 0), sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeSignBill", If(ckSignBill.Checked, 1, 0), sVal2, False)
        mdDBInstString(sFld, sVals, "pymtypeShowCardName", If(ckShowCardName.Checked, 1, 0), sVal2, False)
        If _bNew Then
            mdDBInstString(sFld, sVals, "cmpid", 0, sVal2, False)
            mdDBInstString(sFld, sVals, "pymtypeIsSystemCtrl", 0, sVal2, False)
            ' These values are batch variable names rather than literals, and they are the only
            ' calls passing True.
            mdDBInstString(sFld, sVals, "pymtypeIndex", "@Index", sVal2, True)
            mdDBInstString(sFld, sVals, "pymtypeid", "@pymtypeid", sVal2, True)
            If _nBchid = 9999 Then
                Dim i As Integer
                For i = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Fresh copies for each branch keep one branch's bchid out of the next insert.
                    Dim sFldTmp As String = sFld
                    Dim sValsTmp As String = sVals

                    mdDBInstString(sFldTmp, sValsTmp, "bchid", _dtGrpEdit.Rows(i).Item("bchid"), "|", False)
                    mdSQLTransInsert(sSQL, "TPymType", sFldTmp, sValsTmp)
                    mdDBUpdateChangeTable(sSQL, "TPymType", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                mdDBInstString(sFld, sVals, "bchid", _nBchid, "|", False)
                mdSQLTransInsert(sSQL, "TPymType", sFld, sVals)
            End If
        Else
            If _nBchid = 9999 Then
                Dim i As Integer
                For i = 0 To _dtGrpEdit.Rows.Count - 1
                    ' The same id is updated in every listed branch.
                    mdSQLTransSet(sSQL, "TPymType", sVal2, "pymtypeid=@pymtypeid AND bchid=" & _dtGrpEdit.Rows(i).Item("bchid"))
                    mdDBUpdateChangeTable(sSQL, "TPymType", _dtGrpEdit.Rows(i).Item("bchid"))
                Next
            Else
                mdSQLTransSet(sSQL, "TPymType", sVal2, "pymtypeid=@pymtypeid AND bchid=" & _nBchid)
            End If
        End If

        sSQL += " COMMIT TRANSACTION " & vbCrLf
        sSQL += " select @pymtypeid " & vbCrLf

        ' The result is either the id as an Integer or the duplicate-name message string.
        sVal = mdSQLTransEndRet(sSQL)

        If TypeOf (sVal) Is Integer Then
            ' An integer of 0 or less counts as an internal error.
            If sVal > 0 Then
                _nId = sVal
            Else
                MsgBox(mdTools.mdGetLangString("Global", "SQLInternelError", ""), MsgBoxStyle.Exclamation)
                GoTo Exit2
            End If
        Else
            MsgBox(sVal, MsgBoxStyle.Exclamation)
            GoTo Exit2
        End If
        Save = True
Exit2:
        ' Every path after the name check reaches this point, so the wait state set earlier is
        ' always cleared.
        mdWait(False)
    End Function
End Class
