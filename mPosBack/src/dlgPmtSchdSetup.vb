''' <summary>
''' A dialog that creates or edits one promotion schedule record in TPmtSchdRef, made of a name, a
''' buy condition value and type, and a free condition value and type. On load, InitVal fills the
''' combo boxes, and DisplayDetails copies an existing row into the controls when _nId is non-zero,
''' closing the dialog if that row is not found. OK runs Save, which validates the input, builds one
''' SQL batch wrapped in a transaction, runs it, and keeps the returned id. When gnBchid is 9999 a
''' new record is inserted once per row of _dtGrpEdit; when it is 0 a single row is inserted; any
''' other branch id saves nothing. The _bInit flag keeps the buy-type handler idle during setup, and
''' that handler offers "Fixed Price" as a free type only while the buy type is Quantity.
''' </summary>
Public Class dlgPmtSchdSetup
    ''' <summary>
    ''' Zero means a new record and any other value is the id being edited; after a successful save
    ''' it holds the id the batch returned.
    ''' </summary>
    Public _nId As Integer

    ''' <summary>
    ''' Filled only when gnBchid is 9999, with bchinfoid values aliased as bchid, and Save walks it
    ''' to insert one copy per branch.
    ''' </summary>
    Dim _dtGrpEdit As DataTable
    ''' <summary>
    ''' Stays False until InitVal finishes, so SelectedIndex changes made while filling the combos
    ''' do not run the Fixed Price logic.
    ''' </summary>
    Dim _bInit As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Save returns False on a validation failure or an unhandled branch id, which leaves the
        ' dialog open.
        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub dlgPmtSchdDtl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgPmtSchdSetup))
        InitVal()
        _bInit = True
        ' This runs after _bInit is set, so the buy type chosen here can already add or remove
        ' "Fixed Price" from the free list before the free type is selected.
        If DisplayDetails() = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub
    Private Sub InitVal()
        Dim strSQL As String
        If gnBchid = 9999 Then
            strSQL = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(strSQL, _dtGrpEdit, Nothing)

        End If

        ' The item positions must match the Select Case indexes in Save and DisplayDetails: 0 is
        ' Quantity and 1 is TotalPrice.
        cbBuyType.Properties.Items.Add("Quantity")
        cbBuyType.Properties.Items.Add("Price")
        cbBuyType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cbBuyType.SelectedIndex = 0

        cbFreeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        ' Positions 0 to 3 map to Quantity, DiscountPrice, DiscountPercentage and FixedPrice.
        cbFreeType.Properties.Items.Add("Quantity")
        cbFreeType.Properties.Items.Add("Discount(RM)")
        cbFreeType.Properties.Items.Add("Discount(%)")
        cbFreeType.Properties.Items.Add("Fixed Price")
        cbFreeType.SelectedIndex = 0
    End Sub
    Private Function DisplayDetails() As Boolean
        Dim _rowIn As DataRow
        Dim ds As New DataSet
        Dim strsql As String

        If _nId = 0 Then
            Return True
        End If

        ' The row must match both the id and the current branch, so a record from another branch
        ' is not found.
        strsql = " Select * from TPmtSchdRef where pmtschdrefid=" & _nId & " and bchid=" & gnBchid & "; "
        mdSQLFillData(strsql, ds, Nothing)

        If ds.Tables(0).Rows.Count = 0 Then
            Return False
        End If

        _rowIn = ds.Tables(0).Rows(0)

        Me.txtPmtName.Text = _rowIn("pmtschdrefName")
        Me.txtBuyCond.Text = _rowIn("pmtschdrefBuyVal")
        Me.txtFreeCond.Text = _rowIn("pmtschdrefFreeVal")

        ' A stored type not listed here leaves the index that InitVal set, which is 0.
        Select Case _rowIn("pmtschdrefBuyType")
            Case enumPmtPricingType.Quantity
                cbBuyType.SelectedIndex = 0
            Case enumPmtPricingType.TotalPrice
                cbBuyType.SelectedIndex = 1
        End Select

        Select Case _rowIn("pmtschdrefFreeType")
            Case enumPmtPricingType.Quantity
                cbFreeType.SelectedIndex = 0
            Case enumPmtPricingType.DiscountPrice
                cbFreeType.SelectedIndex = 1
            Case enumPmtPricingType.DiscountPercentage
                cbFreeType.SelectedIndex = 2
            Case enumPmtPricingType.FixedPrice
                cbFreeType.SelectedIndex = 3
        End Select
        Return True
    End Function
    Private Function Save() As Boolean
        Dim strSum As String
        Dim strVal As String
        Dim strCond As String
        Dim strsql As String
        Dim objVal As Object

        Save = False

        If Me.txtPmtName.Text.Trim = "" Then
            MsgBox(mdGetLangString("Global", "PromotionNameCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' A buy value that does not evaluate above zero is rejected.
        If mdVal(txtBuyCond.Text.Trim) <= 0 Then
            MsgBox(mdGetLangString("Global", "BuyConditionCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        If mdVal(txtFreeCond.Text.Trim) <= 0 Then
            MsgBox(mdGetLangString("Global", "FreeConditionCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If

        mdWait(True)

        strsql = ""
        strsql = strsql & " declare @id int " & vbNewLine
        strsql = strsql & " declare @Count int " & vbNewLine

        If _nId = 0 Then
            ' The new id is the highest id across all branches plus one, for example 41 becomes
            ' 42, so every branch copy inserted below shares that one id.
            strsql = strsql & " select @id=(ISNULL((Select max(pmtschdrefid) From TPmtSchdRef),0)) " & vbNewLine
            strsql = strsql & " select @id=@id + 1 " & vbNewLine
        Else
            strsql = strsql & " select @id=(" & _nId & ")" & vbNewLine
        End If

        ' @id is computed before the transaction starts, and both live in this same batch text.
        strsql = strsql & " begin transaction " & vbNewLine

        strVal = ""
        strCond = ""
        strSum = ""
        ' The three columns common to every mode are added here; id, type and bchid columns are
        ' appended below depending on the mode.
        mdDBInstString(strVal, strCond, "pmtschdrefName", Me.txtPmtName.Text, strSum, False)
        mdDBInstString(strVal, strCond, "pmtschdrefBuyVal", mdVal(Me.txtBuyCond.Text), strSum, False)
        mdDBInstString(strVal, strCond, "pmtschdrefFreeVal", mdVal(Me.txtFreeCond.Text), strSum, False)

        Select Case cbBuyType.SelectedIndex
            Case 0
                mdDBInstString(strVal, strCond, "pmtschdrefBuyType", enumPmtPricingType.Quantity, strSum, False)
            Case 1
                mdDBInstString(strVal, strCond, "pmtschdrefBuyType", enumPmtPricingType.TotalPrice, strSum, False)
        End Select

        Select Case cbFreeType.SelectedIndex
            Case 0
                mdDBInstString(strVal, strCond, "pmtschdrefFreeType", enumPmtPricingType.Quantity, strSum, False)
            Case 1
                mdDBInstString(strVal, strCond, "pmtschdrefFreeType", enumPmtPricingType.DiscountPrice, strSum, False)

            Case 2
                mdDBInstString(strVal, strCond, "pmtschdrefFreeType", enumPmtPricingType.DiscountPercentage, strSum, False)
            Case 3
                mdDBInstString(strVal, strCond, "pmtschdrefFreeType", enumPmtPricingType.FixedPrice, strSum, False)
        End Select

        If gnBchid = 9999 Then
            If _nId = 0 Then
                mdDBInstString(strVal, strCond, "pmtschdrefid", "@id", strSum, True)


                For i As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Fresh copies on each pass keep one branch's bchid from piling onto the next
                    ' insert.
                    Dim strValBch As String = strVal
                    Dim strCondBch As String = strCond
                    mdDBInstString(strValBch, strCondBch, "bchid", _dtGrpEdit.Rows(i)("bchid"), "|", False)
                    mdSQLTransInsert(strsql, "TPmtSchdRef", strValBch, strCondBch)
                Next
            Else
                ' When editing at 9999, the update matches on id only, so the rows of every branch
                ' that share this id are changed.
                mdSQLTransSet(strsql, "TPmtSchdRef", strSum, "pmtschdrefid=@id")
            End If
            mdDBUpdateChangeTable(strsql, "TPmtSchdRef", "")
        Else
            If gnBchid = 0 Then
                If _nId = 0 Then
                    mdDBInstString(strVal, strCond, "pmtschdrefid", "@id", strSum, True)
                    mdDBInstString(strVal, strCond, "bchid", gnBchid, strSum, False)
                    mdSQLTransInsert(strsql, "TPmtSchdRef", strVal, strCond)
                Else
                    mdSQLTransSet(strsql, "TPmtSchdRef", strSum, "pmtschdrefid=@id")
                End If
            Else
                ' Any other branch id exits with Save still False and shows no message.
                mdWait(False)
                Exit Function
            End If
        End If

        strsql = strsql & " COMMIT TRANSACTION " & vbNewLine
        ' The final select returns @id as the batch result, which Save reads back.
        strsql = strsql & " select @id " & vbNewLine


        objVal = mdSQLTransEndRet(strsql)
        ' Only an Integer result above zero counts as success; storing it in _nId makes a later
        ' Save update this record instead of inserting again.
        If TypeOf (objVal) Is Integer AndAlso mdVal(objVal) > 0 Then
            _nId = objVal
            Save = True
        End If

        mdWait(False)
    End Function


    ''' <summary>
    ''' Choosing Price removes "Fixed Price" from the free types and falls back to Quantity if it
    ''' was selected, and choosing Quantity adds it back at the end of the list.
    ''' </summary>
    Private Sub cbBuyType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBuyType.SelectedIndexChanged
        If _bInit = False Then
            Exit Sub
        End If

        If cbBuyType.SelectedIndex = 0 Then
            If Not cbFreeType.Properties.Items.Contains("Fixed Price") Then
                cbFreeType.Properties.Items.Add("Fixed Price")
            End If
        Else
            If cbFreeType.Properties.Items.Contains("Fixed Price") Then
                cbFreeType.Properties.Items.Remove("Fixed Price")
                If cbFreeType.Text = "Fixed Price" Then
                    cbFreeType.SelectedIndex = 0
                End If
            End If
        End If
    End Sub


End Class
