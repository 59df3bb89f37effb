''' <summary>
''' Moves transaction detail rows from one GST code to another. The load handler fills both combo
''' boxes with the non-purchase, zero-percent codes. OK calls Save, which takes a backup and then
''' runs one batched UPDATE on detail rows whose header was created after a fixed cutoff date. The
''' dialog closes only when Save returns True.
''' </summary>
Public Class dlgPatchGSTCode

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        ' When Save returns False the dialog stays open, which includes the silent case where both
        ' codes match.
        If Not Save() Then
            Exit Sub
        End If
        MsgBox("Patch Complete", MsgBoxStyle.Information)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgPatchGSTCode_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim StrSql As String
        Dim dt As DataTable
        StrSql = "SELECT * FROM TGSTAcc where gstaccIsPurchaseCode=0 and gstaccPercent=0"
        dt = New DataTable
        mdSQLFillData(StrSql, dt, Nothing)

        For I As Integer = 0 To dt.Rows.Count - 1
            Me.cbGstCode.Items.Add(dt(I).Item("gstaccCode"))
            Me.cbOriGST.Items.Add(dt(I).Item("gstaccCode"))
        Next
        ' These defaults select ES as the source code and ZRL as the target code.
        Me.cbOriGST.SelectedItem = "ES"
        Me.cbGstCode.SelectedItem = "ZRL"
    End Sub

    Private Function Save() As Boolean
        Dim OK As Boolean = False
        ' Equal selections, including both being Nothing, return False before any backup is taken.
        If Me.cbGstCode.SelectedItem = Me.cbOriGST.SelectedItem Then
            Exit Function
        End If
        Dim StrSql As String = ""
        Dim Res
        Dim origst As String
        Dim newgst As String

        mdWait(True)
        clsSQLBackupRestore.DoBackup(Me.Handle.ToString, clsCommon.GetWorkFolder, "")
        ' Single quotes are doubled so each code stays inside its SQL string literal.
        origst = Replace(CStr(Me.cbOriGST.SelectedItem), "'", "''")
        newgst = Replace(CStr(Me.cbGstCode.SelectedItem), "'", "''")

        StrSql = StrSql & " UPDATE dtl SET" & vbTab & "dtl.trndtlGSTCode='" & newgst & "' " & vbNewLine
        StrSql = StrSql & " FROM TTrnDtl dtl LEFT OUTER JOIN TTrnHdr hdr ON dtl.trnhdrid = hdr.trnhdrid AND dtl.bchid = hdr.bchid " & vbNewLine
        ' Filtering on the header date in the WHERE clause drops detail rows with no matching
        ' header, despite the LEFT JOIN.
        StrSql = StrSql & " Where dtl.trndtlGSTCode='" & origst & "' AND hdr.trnhdrCreateDate > '2014-03-31' " & vbNewLine
        ' The closing "select 0" comes back only when the update ran; a failed one gives Nothing.
        StrSql = StrSql & " select 0 " & vbNewLine
        Res = mdSQLTransEndRet(StrSql)

        mdWait(False)
        ' Any non-Integer result counts as a failure, so OK stays False.
        If Not TypeOf Res Is Integer Then
            MsgBox("Patch Fail", MsgBoxStyle.Exclamation)
            Return OK
        End If
        OK = True
        Return OK
    End Function

End Class
