' Edits one TCstSpr record, chosen by _id and the current branch, in a dialog. Load fills the
' purchase GST lookup through InitVal and then the fields through DispDetail. DispDetail sets
' _bNew when no row matches, and Save relies on that flag. On OK, Save builds one T-SQL batch that
' checks the name and display for duplicates, then inserts or updates inside a transaction. When
' gnBchid is 9999, the write is repeated for every branch listed in _dtGrpEdit, which is loaded on
' Load. The batch returns the record id, which Save stores back into _id.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Public Class dlgSprInfo
    ''' <summary>
    ''' Set True by DispDetail when no row matches; Save then inserts with a generated id and debtor
    ''' code instead of updating.
    ''' </summary>
    Private _bNew As Boolean = False
    Private _memStmLogoPOS As System.IO.MemoryStream = Nothing

    ''' <summary>
    ''' The caller sets _id before showing the dialog; after a successful Save it holds the id the
    ''' batch returned. _szSprDisp seeds name and display for a new record and afterwards holds the
    ''' saved display text.
    ''' </summary>
    Public _id As Integer = 0
    Public _bCst As Boolean = False
    Public _szSprDisp As String = ""
    ''' <summary>
    ''' Copied from gnBchid on load and used to filter every read and write.
    ''' </summary>
    Private _nBchid As Int32
    ''' <summary>
    ''' Filled only when gnBchid is 9999; Save writes one row per bchid in this table in that case.
    ''' </summary>
    Private _dtGrpEdit As System.Data.DataTable

    ''' <summary>
    ''' If Save returns False the dialog stays open so the input can be corrected.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        If Not Save() Then
            Return
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCompInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Call mdTools.mdChgCulture(Me, GetType(dlgSprInfo))
        ' Lists the branch ids of TBchInfo rows whose bchid is 9999, aliasing bchinfoid as bchid
        ' for the loops in Save.
        If gnBchid = 9999 Then
            Dim szSQL As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            Call mdSqlComm.mdSQLFillData(szSQL, _dtGrpEdit, Nothing)
        End If
        _nBchid = gnBchid
        ' For any other nonzero branch the dialog is view-only; branch 0 and 9999 keep OK.
        If gnBchid <> 9999 AndAlso gnBchid <> 0 Then
            btOK.Visible = False
        End If

        ' Debtor codes are generated by Save for new records, so this field is never typed.
        txtDebtorCode.ReadOnly = True

        ' InitVal must run first so the lookup has a data source before DispDetail assigns its
        ' EditValue.
        Call InitVal()

        Call DispDetail()
    End Sub
    ''' <summary>
    ''' Loads TGSTAcc rows flagged as purchase codes; the lookup stores gstaccid and shows
    ''' gstaccCode. Always returns True.
    ''' </summary>
    Private Function InitVal() As Boolean


        Dim ds As New DataSet

        Dim szSQL As String

        szSQL = " Select gstaccid,gstaccCode,gstaccDesp,gstaccPercent from TGSTAcc where gstaccIsPurchaseCode=1; "

        Call mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)

        sluGSTPchCode.Properties.DataSource = ds.Tables(0)

        sluGSTPchCode.Properties.ValueMember = "gstaccid" '{groupview Colid}
        sluGSTPchCode.Properties.DisplayMember = "gstaccCode" '{Col colum want display on searchlookup}

        Call clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
        Dim col As GridColumn = clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccPercent", mdTools.mdGetLangString("Global", "Percent(%)", ""), True, False)
        col.DisplayFormat.FormatType = FormatType.Custom
        ' Shows the percent with no decimals, e.g. 6 displays as "6%".
        col.DisplayFormat.FormatString = "{0:0}%"
        col.AppearanceCell.TextOptions.HAlignment = HorzAlignment.Center
        col.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Center
        Call clsDevEx.SearchlookupeditAddColumn(sluGSTPchCodeView, "gstaccDesp", mdTools.mdGetLangString("Global", "Description", ""), True, False)

        Return True

    End Function
    ''' <summary>
    ''' Returns False and marks the record new when nothing matches _id in this branch; otherwise
    ''' copies the row into the controls, turning DBNull text into empty strings.
    ''' </summary>
    Private Function DispDetail() As Boolean
        Dim dt As New DataTable

        Dim szSQL As String

        szSQL = " Select * from TCstSpr where cstsprid=" & _id & " and bchid=" & _nBchid

        Call mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

        If dt.Rows.Count = 0 Then

            ckActive.Checked = True

            txtDisplay.Text = _szSprDisp
            txtName.Text = _szSprDisp
            _bNew = True
            Return False
        End If

        Dim dr As DataRow

        dr = dt.Rows(0)

        txtName.Text = If(IsDBNull(dr("cstsprName")) = True, "", dr("cstsprName"))
        txtDisplay.Text = If(IsDBNull(dr("cstsprDisp")) = True, "", dr("cstsprDisp"))

        txtTel.Text = If(IsDBNull(dr("cstsprTel")) = True, "", dr("cstsprTel"))

        txtFax.Text = If(IsDBNull(dr("cstsprFax")) = True, "", dr("cstsprFax"))
        txtEmail.Text = If(IsDBNull(dr("cstsprEmail")) = True, "", dr("cstsprEmail"))

        txtAddr1.Text = If(IsDBNull(dr("cstsprInvAddr1")) = True, "", dr("cstsprInvAddr1"))
        txtAddr2.Text = If(IsDBNull(dr("cstsprInvAddr2")) = True, "", dr("cstsprInvAddr2"))
        txtAddr3.Text = If(IsDBNull(dr("cstsprInvAddr3")) = True, "", dr("cstsprInvAddr3"))
        txtAddr4.Text = If(IsDBNull(dr("cstsprInvAddr4")) = True, "", dr("cstsprInvAddr4"))
        txtAddr5.Text = If(IsDBNull(dr("cstsprInvAddr5")) = True, "", dr("cstsprInvAddr5"))

        txtCmpRegNo.Text = If(IsDBNull(dr("cstsprCmpRegNo")) = True, "", dr("cstsprCmpRegNo"))
        txtGSTNo.Text = If(IsDBNull(dr("cstsprGSTNo")) = True, "", dr("cstsprGSTNo"))

        txtDebtorCode.Text = If(IsDBNull(dr("cstsprDebtorCode")) = True, "", dr("cstsprDebtorCode"))

        ' _bCst keeps the stored flag, but Save writes cstsprIsCst as 0 regardless.
        _bCst = dr("cstsprIsCst")
        ckActive.Checked = dr("cstsprActive")

        ' A null or 0 gstaccid leaves the lookup empty, so a later Save writes null.
        If IsDBNull(dr("gstaccid")) = False AndAlso dr("gstaccid") <> 0 Then
            sluGSTPchCode.EditValue = dr("gstaccid")
        End If

        Return True

    End Function
    ''' <summary>
    ''' Validates the input, builds the batch, and runs it through mdSQLTransEndRet. Returns True
    ''' only when a positive Integer id comes back.
    ''' </summary>
    Private Function Save() As Boolean

        Dim szFieldList As String
        Dim szValueList As String
        Dim szInsert As String
        Dim szSet As String
        Dim szSQL As String
        Dim objRet As Object


        Save = False

        If txtName.Text.Trim = "" Then

            MsgBox(mdTools.mdGetLangString("Global", "NameCannotEmpty", ""), MsgBoxStyle.Exclamation)
            Exit Function
        End If
        ' Name is already non-blank here, so after this copy the display duplicate check below
        ' always runs.
        If txtDisplay.Text.Trim = "" Then
            txtDisplay.Text = txtName.Text
        End If

        szInsert = ""
        szFieldList = ""
        szValueList = ""
        szSQL = ""

        mdUtil.mdWait(True)

        szSQL = szSQL & " declare @usrid int " & vbCrLf
        szSQL = szSQL & " declare @Count int " & vbCrLf

        szSQL = szSQL & " declare @docPrefixDebtor nvarchar(10) " & vbCrLf
        szSQL = szSQL & " declare @DebtorCode nvarchar(20) " & vbCrLf

        If _bNew = True Then

            ' New id is the branch's highest cstsprid plus one, e.g. max 41 gives 42, and an empty
            ' branch gives 0+1=1. The debtor code is the TCommon prefix plus the id padded to five
            ' digits, e.g. 42 becomes prefix+"00042".
            szSQL = szSQL & " select @usrid=(ISNULL((Select max(cstsprid) From TCstSpr where bchid=" & _nBchid & "),0)) " & vbCrLf
            szSQL = szSQL & " select @usrid=@Usrid + 1 " & vbCrLf

            szSQL = szSQL & " SET @docPrefixDebtor=(select comString from TCommon where comid=" & 117 & ")" & vbCrLf
            szSQL = szSQL & " SET @DebtorCode=@docPrefixDebtor + RIGHT('00000' + CAST(@usrid AS varchar(5)), 5)" & vbCrLf

        Else
            szSQL = szSQL & " select @usrid=" & _id & vbCrLf
        End If

        ' Both duplicate checks run before the transaction starts and skip the record itself
        ' through cstsprid<>@usrid. On a hit the batch selects the localized message and RETURNs,
        ' so nothing is written.
        szSQL = szSQL & " select @Count=(Select count(*) From TCstSpr Where cstsprid<>@usrid AND cstsprName=N'" & mdDBUtil.mdSQLMkStr(txtName.Text.Trim) & "' and bchid=" & _nBchid & ") " & vbCrLf
        szSQL = szSQL & " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "NameAlreadyExist", "Name Already Exist")) & "' RETURN END " & vbCrLf

        If txtDisplay.Text.Trim <> "" Then

            szSQL = szSQL & " select @Count=(Select count(*) From TCstSpr Where cstsprid<>@usrid AND cstsprDisp=N'" & mdDBUtil.mdSQLMkStr(txtDisplay.Text.Trim) & "' and bchid=" & _nBchid & ") " & vbCrLf
            szSQL = szSQL & " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(mdTools.mdGetLangString("Global", "DisplayAlreadyExist", "Display Already Exist")) & "' RETURN END " & vbCrLf

        End If

        szSQL = szSQL & " begin transaction " & vbCrLf

        ' Each call appends a column and its value to the insert lists and to szValueList for
        ' updates; True is passed where the value is a SQL expression such as null or @usrid.
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprName", txtName.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprDisp", txtDisplay.Text.Trim, szValueList, False)

        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprTel", txtTel.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprFax", txtFax.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprEmail", txtEmail.Text.Trim, szValueList, False)

        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprIsCst", 0, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprActive", If(ckActive.Checked = True, 1, 0), szValueList, False)

        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprInvAddr1", txtAddr1.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprInvAddr2", txtAddr2.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprInvAddr3", txtAddr3.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprInvAddr4", txtAddr4.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprInvAddr5", txtAddr5.Text.Trim, szValueList, False)

        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprCmpRegNo", txtCmpRegNo.Text.Trim, szValueList, False)
        Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprGSTNo", txtGSTNo.Text.Trim, szValueList, False)

        ' No lookup selection stores SQL null.
        If sluGSTPchCode.EditValue Is Nothing Then
            Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "gstaccid", "null", szValueList, True)
        Else
            Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "gstaccid", sluGSTPchCode.EditValue, szValueList, False)
        End If

        If _bNew = True Then


            ' Id and debtor code are added only on insert, so an update keeps the existing ones.
            Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprid", "@usrid", szValueList, True)
            Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "cstsprDebtorCode", "@DebtorCode", szValueList, True)

            ' Each branch starts from fresh copies of szInsert and szFieldList so only its own
            ' bchid is appended. Every branch gets the same @usrid, which was computed from branch
            ' 9999's rows.
            If _nBchid = 9999 Then
                Dim x As Integer
                Dim szInsertBch As String
                Dim szFieldListBch As String
                For x = 0 To _dtGrpEdit.Rows.Count - 1
                    szInsertBch = szInsert
                    szFieldListBch = szFieldList
                    ' Passing a literal in place of szValueList keeps bchid out of the update
                    ' list.
                    Call mdDBUtil.mdDBInstString(szInsertBch, szFieldListBch, "bchid", _dtGrpEdit.Rows(x)("bchid"), "|", False)
                    Call mdSqlTSql.mdSQLTransInsert(szSQL, "TCstSpr", szInsertBch, szFieldListBch)
                    Call mdDBUtil.mdDBUpdateChangeTable(szSQL, "TCstSpr", _dtGrpEdit.Rows(x)("bchid"))
                Next
            Else
                Call mdDBUtil.mdDBInstString(szInsert, szFieldList, "bchid", _nBchid, "|", False)
                Call mdSqlTSql.mdSQLTransInsert(szSQL, "TCstSpr", szInsert, szFieldList)
            End If
        Else
            If _nBchid = 9999 Then
                Dim x As Integer
                For x = 0 To _dtGrpEdit.Rows.Count - 1
                    ' Same SET list for every branch, with each update limited to @usrid in that
                    ' row's bchid.
                    szSet = szValueList
                    Call mdSqlTSql.mdSQLTransSet(szSQL, "TCstSpr", szSet, "cstsprid=@usrid and bchid=" & _dtGrpEdit.Rows(x)("bchid"))
                    Call mdDBUtil.mdDBUpdateChangeTable(szSQL, "TCstSpr", _dtGrpEdit.Rows(x)("bchid"))
                Next
            Else
                Call mdSqlTSql.mdSQLTransSet(szSQL, "TCstSpr", szValueList, "cstsprid=@usrid and bchid=" & _nBchid)
            End If
        End If

        szSQL = szSQL & " COMMIT TRANSACTION " & vbCrLf

        ' The final select makes @usrid the batch's result, which Save reads as the id.
        szSQL = szSQL & " select @usrid " & vbCrLf

        objRet = mdSqlComm.mdSQLTransEndRet(szSQL)
        ' An Integer above 0 is the saved id, and an Integer of 0 or less gets a generic error.
        ' Any other result, such as the text selected by a duplicate check, is shown as the
        ' message.
        If TypeOf objRet Is Integer Then
            If objRet > 0 Then
                _id = objRet
            Else
                MsgBox(mdTools.mdGetLangString("Global", "SQLInternelError", ""), MsgBoxStyle.Exclamation)
                mdUtil.mdWait(False)
                Exit Function
            End If
        Else
            MsgBox(objRet, MsgBoxStyle.Exclamation)
            mdUtil.mdWait(False)
            Exit Function
        End If

        ' Lets the caller read the saved display text after the dialog closes.
        _szSprDisp = txtDisplay.Text.Trim

        Save = True
        ' Wait state is cleared on this path and on each early exit after mdWait(True).
        mdUtil.mdWait(False)
    End Function

End Class
