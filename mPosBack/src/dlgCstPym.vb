''' <summary>
''' Records a deposit or payment for one customer in TCstPym. Load picks the connection string from
''' the startup type, module flags, branch id and key code, then fills the type list. OK runs Save,
''' which sends one SQL batch that computes the next id, inserts a row and selects that id. The
''' dialog closes with OK only when Save returns True, while Cancel closes without saving.
''' _szConString is set in Load and read in Save, so Load must run first.
''' </summary>
Public Class dlgCstPym
    ''' <summary>
    ''' Chosen once in Load and used by Save to open its connection.
    ''' </summary>
    Dim _szConString As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save leaves the dialog open so the user can correct the input.
        If (Save() = False) Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCstPym_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgCstPym))

        If gStartUpType = enumStartUpType.POS_MSSG OrElse
           (gModuleType And enumModuleType.DepositPoint) <> 0 Then
            ' Branch id 0 or 9999 uses the local SQL connection string, and any other branch uses
            ' the cloud server string.
            If gnBchid = 0 OrElse gnBchid = 9999 Then
                _szConString = mdGetSQLConnectString()
            Else
                _szConString = mdGetCloudSvrSQLConnectString()
            End If
        Else
            Dim szKeyCode As String = clsKeyCode.GetKeyCode()

            ' This check runs only outside the POS_MSSG/DepositPoint case, and a match takes
            ' priority over the DebitCard flags.
            If szKeyCode = "AhF7R4" Then    'Universal
                _szConString = mdGetCloudSvrSQLConnectString()
            ElseIf (gModuleType And enumModuleType.DebitCard) <> 0 Then
                ' DebitCard with CustomerCentralized uses the cloud server, and DebitCard alone
                ' uses the local one.
                If (gModuleType And enumModuleType.CustomerCentralized) <> 0 Then
                    _szConString = mdGetCloudSvrSQLConnectString()
                Else
                    _szConString = mdGetSQLConnectString()
                End If

            Else
                _szConString = mdGetSQLConnectString()
            End If
        End If

        cbPymType.Properties.Items.Add("Deposit")
        cbPymType.Properties.Items.Add("Payment")
        ' With the text editor disabled, the user can only pick the two items, which Save compares
        ' by exact text.
        cbPymType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
    End Sub

    ''' <summary>
    ''' Maps the display text to enumCstPymType, and any other text gives 0.
    ''' </summary>
    Private Function GetCstPymId(ByVal szTypeName As String) As Integer
        Dim nPymTypeId As Integer = 0

        Select Case szTypeName
            Case "Deposit"
                nPymTypeId = enumCstPymType.Deposit

            Case "Payment"
                nPymTypeId = enumCstPymType.Payment
        End Select

        Return nPymTypeId
    End Function

    Private Function Save() As Boolean
        Dim dtTemp As DataTable
        Dim nCstID As Integer
        Dim blOK As Boolean = False

        nCstID = mdVal(txtCstId.Text)
        ' Ids below 2, including text that mdVal turns into 0, return False before any database
        ' access.
        If nCstID < 2 Then GoTo Quit_Fun

        Dim szSqlstr As String = ""

        dtTemp = New DataTable
        szSqlstr = szSqlstr & " DECLARE @id int " & vbNewLine
        szSqlstr = szSqlstr & " DECLARE @ActualAmt money " & vbNewLine
        ' The new id is the current maximum plus 1, or 1 on an empty table, so a maximum of 41
        ' gives 42.
        szSqlstr = szSqlstr & " SET @id=(ISNULL((SELECT MAX(cstpymid) FROM TCstPym),0))+1 " & vbNewLine
        szSqlstr = szSqlstr & " SET @ActualAmt=(" & mdVal(txtAmt.Text) & ") " & vbNewLine
        ' A Deposit writes the amount to both deposit columns, and a Payment writes it to
        ' cstpymPay with the deposit columns set to 0.
        If cbPymType.SelectedItem = "Deposit" Then
            szSqlstr = szSqlstr & " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser) " &
                       "VALUES(@id," & nCstID & ",0,@ActualAmt,@ActualAmt,GETDATE()," & enumCstPymType.Deposit & ",'','" & Replace(glUsrName, "'", "''") & "');" & vbNewLine
        ElseIf cbPymType.SelectedItem = "Payment" Then
            szSqlstr = szSqlstr & " INSERT INTO TCstPym(cstpymid,cstid,cstpymPay,cstpymDeposit,cstpymDepositActual,cstpymCreateDate,cstpymType,cstpymDocStr,cstpymCreateuser) " &
                       "VALUES(@id," & nCstID & ",@ActualAmt,0,0,GETDATE()," & enumCstPymType.Payment & ",'','" & Replace(glUsrName, "'", "''") & "');" & vbNewLine
        Else
            ' With no type selected, nothing is inserted and False is returned.
            GoTo Quit_Fun
        End If

        ' The final SELECT makes the new id the single value read into dtTemp.
        szSqlstr = szSqlstr & " SELECT @id " & vbNewLine
        Using cnSQL As New clsSQLConn(_szConString)
            If cnSQL.IsConnOK(True) Then
                Try
                    cnSQL.FillData(szSqlstr, dtTemp, Nothing)

                Catch ex As Exception
                    ' A query error is shown to the user, and Save returns False.
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    GoTo Quit_Fun
                End Try
            Else
                MsgBox(mdTools.mdGetLangString("Global", "SQLConnectionError", ""), MsgBoxStyle.Exclamation)
                GoTo Quit_Fun
            End If
        End Using

        ' Success requires the batch to return an Integer id (the first is 1); anything else returns
        ' False.
        If TypeOf dtTemp.Rows(0).Item(0) Is Integer Then
            If dtTemp(0)(0) > 0 Then
                Return True
            End If
        End If

Quit_Fun:
        ' Every early exit lands here, and blOK is still False.
        Return blOK
    End Function
End Class
