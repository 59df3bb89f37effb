' A dialog that changes the payment type of one sales transaction, identified by _nId. On load it
' reads the transaction's payment rows and the payment types that may be chosen, and refuses to
' edit unless there is exactly one payment row whose type is in that list. OK runs Save, which
' builds one T-SQL batch that updates TTrnPym and TTrnHdr inside a transaction. The dialog closes
' with OK only when that batch returns an integer; _nId must be set before the dialog is shown.
Imports System.Windows.Forms
Imports DevExpress
Imports DevExpress.XtraEditors

Public Class dlgSalesPymEdit

    ''' <summary>
    ''' The transaction header id, used in the load query and in the WHERE clause of both updates.
    ''' </summary>
    Public _nId As Integer

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click

        ' On failure the dialog stays open, because Save has already shown the reason and the user
        ' may retry or cancel.
        If Save() = False Then
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstPym_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdTools.mdChgCulture(Me, GetType(dlgSalesPymEdit))

        Try

            Dim ds As DataSet
            Dim sSQL As String
            Dim bValid As Boolean

            ds = New DataSet

            sSQL = ""
            ' The four SELECT statements run as one batch, so ds receives tables 0 to 3 in this
            ' order: current payment, editable types, the 'CC MC' type and the 'QR MC' type.
            sSQL = sSQL & " SELECT * FROM VTrnPym WHERE trnhdrid=" & _nId & vbNewLine
            sSQL = sSQL & " SELECT pymtypeid, pymtypeName FROM TPymType WHERE pymtypeActive=1 AND (pymtypeid=1 OR pymtypeIsSystemCtrl=0) ORDER BY pymtypeid " & vbNewLine
            sSQL = sSQL & " SELECT pymtypeid, pymtypeName FROM TPymType WHERE pymtypeName='CC MC' " & vbNewLine
            sSQL = sSQL & " SELECT pymtypeid, pymtypeName FROM TPymType WHERE pymtypeName='QR MC' " & vbNewLine

            Using SQLConn As clsSQLConn = New clsSQLConn(mdConst.mdGetSQLConnectString)
                Call SQLConn.FillData(sSQL, ds, Nothing)
            End Using

            If ds.Tables(0).Rows.Count = 0 Then
                MsgBox("Record Not Found", vbExclamation)
                GoTo ExitProc
            End If

            If ds.Tables(0).Rows.Count > 1 Then
                MsgBox("Multiple payment type. Cannot Edit.", vbExclamation)
                GoTo ExitProc
            End If

            ' The two named types are appended to the editable list, so they count as valid
            ' current types and also appear as choices.
            ds.Tables(1).Merge(ds.Tables(2))
            ds.Tables(1).Merge(ds.Tables(3))

            Dim drCurPym As DataRow, i As Integer

            drCurPym = ds.Tables(0).Rows(0)

            'check if current payment type can be edited
            bValid = False

            ' Linear search; bValid is set only if the current header payment type matches one of
            ' the listed pymtypeid values.
            For i = 0 To ds.Tables(1).Rows.Count - 1

                If drCurPym.Item("trnhdrPymType") = ds.Tables(1).Rows(i).Item("pymtypeid") Then
                    bValid = True
                    Exit For
                End If
            Next i

            If bValid = False Then
                MsgBox("Cannot Edit this payment type.", vbExclamation)
                GoTo ExitProc
            End If

            'current payment type
            txtRcpNo.Text = drCurPym.Item("trnhdrRcpStr")
            txtTotalAmt.Text = Format(drCurPym.Item("trnpymAmt"), "#,##0.00;-#,##0.00")
            txtCurPymType.Text = drCurPym.Item("pymtypeName")
            txtPymRefNo.Text = drCurPym.Item("trnpymNo")

            'new payment type
            With cbNewPymType
                .Properties.DataSource = ds.Tables(1).DefaultView
                .Properties.DisplayMember = "pymtypeName"
                .Properties.ValueMember = "pymtypeid"
                .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
                .Properties.ShowHeader = False
                .Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo With {.FieldName = "pymtypeName"})
                ' Preselects pymtypeid 1, which the second query includes whenever that type is
                ' active.
                .EditValue = 1
            End With

        Catch ex As Exception
            clsCommon.LogException("dlgSalesPymEdit.Load : ", ex)
            MsgBox(ex.Message, vbExclamation)
            GoTo ExitProc
        End Try
        ' Needed so that a successful load does not fall through into ExitProc and cancel the
        ' dialog.
        Exit Sub

' Shared exit for not found, multiple rows, a non-editable type or an exception: the dialog is
' closed as Cancel.
ExitProc:
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function Save() As Boolean

        Dim bResult As Boolean = False
        Dim sField As String

        ' Nothing here means no new type is chosen; Save returns False without touching the
        ' database.
        If cbNewPymType.EditValue Is Nothing Then
            MsgBox("Please select new payment type", vbExclamation)
            Exit Function
        End If

        sField = ""
        Dim sVal As String, sSQL As String
        Dim sCol As String = ""
        sVal = ""
        sSQL = ""

        mdUtil.mdWait(True)

        Try
            Dim iResult As Object

            ' The variable is declared before BEGIN TRANSACTION so that later statements in the
            ' same batch can fill and read it.
            sSQL &= " declare @docCardNumid int " & vbNewLine
            sSQL &= " BEGIN TRANSACTION " & vbNewLine

            'get docCardNumid of new payment ref no
            Call clsDBExec.SQLGetDocName(sSQL, "@docCardNumid", txtPymRefNo.Text.Trim, False)

            'update TTrnPym
            Call mdDBUtil.mdDBInstString(sField, sCol, "trnpymType", cbNewPymType.EditValue, sVal, False)
            Call mdDBUtil.mdDBInstString(sField, sCol, "pymtypeid", cbNewPymType.EditValue, sVal, False)
            Call mdDBUtil.mdDBInstString(sField, sCol, "trnpymNo", txtPymRefNo.Text.Trim, sVal, False)
            ' Appends an update of TTrnPym, using the collected values, for rows with this header
            ' id.
            Call mdSqlTSql.mdSQLTransSet(sSQL, "TTrnPym", sVal, "trnhdrid=" & _nId)

            'update TTrnHdr
            sField = ""
            ' The buffers are cleared so that the header update does not carry the payment
            ' columns.
            sCol = ""
            sVal = ""
            Call mdDBUtil.mdDBInstString(sField, sCol, "trnhdrPymType", cbNewPymType.EditValue, sVal, False)
            ' Only this call passes True, and its value is the batch variable @docCardNumid rather
            ' than a literal.
            Call mdDBUtil.mdDBInstString(sField, sCol, "trnhdrPymNoDocid", "@docCardNumid", sVal, True)
            Call mdSqlTSql.mdSQLTransSet(sSQL, "TTrnHdr", sVal, "trnhdrid=" & _nId)

            sSQL &= " COMMIT TRANSACTION " & vbNewLine
            ' The trailing SELECT 1 is the scalar that signals the batch reached its end.
            sSQL &= " SELECT 1 " & vbNewLine

            Using SQLConn As clsSQLConn = New clsSQLConn(mdConst.mdGetSQLConnectString)
                iResult = SQLConn.ExecuteScalar(sSQL)
            End Using

            ' Any non-Integer result, such as a message returned by the batch, is shown to the
            ' user, and bResult stays False.
            If TypeOf iResult Is Integer Then
                bResult = True 'success
            Else
                MsgBox(iResult, vbExclamation)
                Exit Try
            End If

        Catch ex As Exception
            clsCommon.LogException("dlgSalesPymEdit.Save : ", ex)
            MsgBox(ex.Message, vbExclamation)
        Finally
            ' Clears the wait indicator on every path after it was switched on.
            mdUtil.mdWait(False)
        End Try

        Save = bResult
    End Function
End Class
