''' <summary>
''' Dialog for editing up to ten discount slots for the current branch. Each slot is a name textbox,
''' a value textbox, an RM/% combo and an item-type combo, found by name with the slot number 1 to
''' 10 appended. On load it fills the combos, then copies each TDscntRef row whose dscntrefid
''' matches a slot into that slot's controls. OK builds one transactional SQL batch that deletes
''' emptied slots and updates or inserts filled ones, and closes only when the batch reports
''' success.
''' </summary>
Public Class dlgDiscountInfo
    ''' <summary>
    ''' Ids of the branches grouped under 9999. It is filled on load only when gnBchid is 9999, and
    ''' Save reads it to insert one row per grouped branch.
    ''' </summary>
    Private _dtGrpEdit As DataTable
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A failed save leaves the dialog open with DialogResult unset, so the entries can be
        ' corrected.
        If Save() = False Then
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgDiscountInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgDiscountInfo))

        ' Loaded on startup because Save needs these branch ids in the grouping case. For any
        ' other branch the table stays Nothing.
        If gnBchid = 9999 Then 'branch grouping
            Dim strSQL As String = "SELECT bchinfoid as bchid FROM TBchInfo WHERE bchid=9999"
            _dtGrpEdit = New DataTable
            mdSQLFillData(strSQL, _dtGrpEdit, Nothing)
        End If

        ' InitForm must run before DisplayData, because DisplayData sets SelectedIndex on combos
        ' that have no items until InitForm adds them.
        InitForm()
        Call DisplayData()
    End Sub
    Private Sub InitForm()

        ' Only direct children of the form are visited. Every ComboBoxEdit not named cbType* gets
        ' the item-type list.
        For Each oDt In Controls
            If TypeOf oDt Is DevExpress.XtraEditors.ComboBoxEdit Then
                ' For a cbType combo, index 0 is RM and index 1 is %, with % as the default. For
                ' an item-type combo, the index is what Save stores as dscntrefType: 0 all-item
                ' discount, 1 one-item discount, 2 extra charges.
                If oDt.name Like "cbType*" Then
                    oDt.Properties.Items.Add("RM")
                    oDt.Properties.Items.Add("%")
                    oDt.SelectedIndex = 1
                    oDt.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                Else
                    oDt.Properties.Items.Add("Discount - All Item")
                    oDt.Properties.Items.Add("Discount - One Item")
                    oDt.Properties.Items.Add("Extra Charges - All Item")
                    oDt.SelectedIndex = 0
                    oDt.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                End If

            End If
        Next
    End Sub

    Private Function DisplayData()
        Dim blnDisp As Boolean = False

        Dim strSQL As String = ""
        Dim ods As New DataSet
        ' Reads only the rows whose bchid equals gnBchid, ordered by slot id.
        strSQL += " SELECT * FROM TDscntRef where bchid=" & gnBchid & " order by dscntrefid "
        mdSQLFillData(strSQL, ods, Nothing)

        If ods.Tables(0).Rows.Count > 0 Then
            ' Slot numbers are dscntrefid values. Ids above 10 are ignored, and a slot with no row
            ' keeps its InitForm defaults.
            For ii As Integer = 1 To 10
                Dim cbTemp As DevExpress.XtraEditors.ComboBoxEdit
                Dim dRow1() = ods.Tables(0).Select("dscntrefid=" & ii)
                If dRow1.Length > 0 Then
                    Dim oCtrlName As String = "txtName" & ii
                    Dim oCtrlVal As String = "txtValue" & ii
                    Dim oCtrlRef As String = "cbType" & ii
                    Dim oCtrlType As String = "cbItemType" & ii
                    Try
                        Dim tCon As Control() = Controls.Find(oCtrlName, True)
                        tCon(0).Text = dRow1(0).Item("dscntrefName")
                        tCon = Controls.Find(oCtrlVal, True)
                        ' Shows the value with thousands separators and two decimals, so 1234.5
                        ' appears as 1,234.50.
                        tCon(0).Text = mdVal(dRow1(0).Item("dscntrefVal")).ToString("#,##0.00;-#,##0.00")

                        tCon = Controls.Find(oCtrlRef, True)
                        cbTemp = tCon(0)

                        ' A true dscntrefPercent selects "%" (index 1); otherwise the combo shows
                        ' "RM".
                        If dRow1(0).Item("dscntrefPercent") = True Then
                            cbTemp.SelectedIndex = 1
                        Else
                            cbTemp.SelectedIndex = 0
                        End If

                        tCon = Controls.Find(oCtrlType, True)
                        cbTemp = tCon(0)
                        ' The stored dscntrefType becomes the combo index directly, so it must be
                        ' 0, 1 or 2.
                        cbTemp.SelectedIndex = dRow1(0).Item("dscntrefType")
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        Return blnDisp
                    End Try
                End If
            Next
        End If

        blnDisp = True

        Return blnDisp
    End Function
    Private Function Save()
        Dim blnSave As Boolean = False

        Dim strSQLCmd As String = ""
        Dim dsCheck As DataSet
        Dim oFillResult As Object

        Dim SqlCommand As String = ""
        Dim strFieldG As String = ""
        Dim strField As String = ""
        ' The whole save is one SQL string. @Count is reassigned for each slot to the number of
        ' matching rows, and every statement runs between begin transaction and COMMIT.
        SqlCommand = " declare @Count int " & vbCrLf
        SqlCommand &= " begin transaction " & vbCrLf
        For ii As Integer = 1 To 10
            strSQLCmd = ""
            strFieldG = ""
            strField = ""
            Dim oCtrlName As String = "txtName" & ii
            Dim oCtrlVal As String = "txtValue" & ii
            Dim oCtrlRef As String = "cbType" & ii
            Dim oCtrlType As String = "cbItemType" & ii
            Dim oCboTemp As Control()
            Dim oTxtNameTemp As Control()
            Dim oTxtValueTemp As Control()
            Dim ocbTypeTemp As Control()
            oTxtNameTemp = Controls.Find(oCtrlName, True)
            oTxtValueTemp = Controls.Find(oCtrlVal, True)
            ocbTypeTemp = Controls.Find(oCtrlRef, True)
            oCboTemp = Controls.Find(oCtrlType, True)

            Dim strBchCond As String = " and bchid=" & gnBchid
            ' In the grouping case, the existence check and the deletes cover every branch whose
            ' TBchInfo row has bchid 9999, the same ids loaded into _dtGrpEdit.
            If gnBchid = 9999 Then strBchCond = " and bchid IN (SELECT bchinfoid FROM TBchInfo WHERE bchid=9999)"
            SqlCommand &= " select @Count=(Select count(*) From TDscntRef Where dscntrefid=" & ii & strBchCond & ") " & vbCrLf
            ' An empty name clears the slot: its discount and permission rows for this branch are
            ' removed if the slot exists.
            If oTxtNameTemp(0).Text = "" Then
                SqlCommand &= " if @Count>0 BEGIN " & vbCrLf
                SqlCommand &= "  DELETE FROM TDscntRef where dscntrefid=" & ii & strBchCond & vbCrLf
                SqlCommand &= "  DELETE FROM TDscntPermission where dscntRefid=" & ii & strBchCond & vbCrLf
                SqlCommand &= " END " & vbCrLf
            Else
                mdDBInstString(strField, strFieldG, "dscntrefid", ii, strSQLCmd, False)
                mdDBInstString(strField, strFieldG, "dscntrefName", oTxtNameTemp(0).Text.Trim, strSQLCmd, False)
                mdDBInstString(strField, strFieldG, "dscntrefVal", mdVal(oTxtValueTemp(0).Text.Trim), strSQLCmd, False)
                Dim cbTemp As DevExpress.XtraEditors.ComboBoxEdit = ocbTypeTemp(0)
                ' Index 0 (RM) stores False; any other index stores True.
                mdDBInstString(strField, strFieldG, "dscntrefPercent", cbTemp.SelectedIndex <> 0, strSQLCmd, False)
                cbTemp = oCboTemp(0)
                mdDBInstString(strField, strFieldG, "dscntrefType", cbTemp.SelectedIndex, strSQLCmd, False)


                If gnBchid = 9999 Then 'branch grouping 
                    SqlCommand &= " if @Count>0 BEGIN " & vbCrLf
                    ' If any grouped branch already has this slot, the update is appended.
                    ' Otherwise one insert per grouped branch is appended.
                    mdSQLTransSet(SqlCommand, "TDscntRef", strSQLCmd, "dscntrefid=" & ii)
                    SqlCommand &= " END ELSE BEGIN " & vbCrLf
                    For iloop As Integer = 0 To _dtGrpEdit.Rows.Count - 1
                        ' Each branch works on copies of the field lists, so one branch's bchid is
                        ' not carried into the next insert.
                        Dim strFieldTmp As String = strField
                        Dim strFieldGTmp As String = strFieldG
                        mdDBInstString(strFieldTmp, strFieldGTmp, "bchid", _dtGrpEdit.Rows(iloop).Item("bchid"), "|", False)
                        mdSQLTransInsert(SqlCommand, "TDscntRef", strFieldTmp, strFieldGTmp)
                    Next
                    SqlCommand &= " END " & vbCrLf
                    mdDBUpdateChangeTable(SqlCommand, "TDscntRef", "")
                ElseIf gnBchid = 0 Then 'head office 
                    mdDBInstString(strField, strFieldG, "bchid", gnBchid, strSQLCmd, False)
                    SqlCommand &= " if @Count>0 BEGIN " & vbCrLf
                    mdSQLTransSet(SqlCommand, "TDscntRef", strSQLCmd, "dscntrefid=" & ii & " AND bchid=" & gnBchid)
                    SqlCommand &= " END ELSE BEGIN " & vbCrLf
                    mdSQLTransInsert(SqlCommand, "TDscntRef", strField, strFieldG)
                    SqlCommand &= " END " & vbCrLf

                End If
            End If
        Next
        SqlCommand &= " COMMIT TRANSACTION " & vbCrLf
        ' The trailing select gives the batch a one-row result for the success check below.
        SqlCommand &= " Select 1 " & vbCrLf

        dsCheck = New DataSet
        oFillResult = mdSQLFillData(SqlCommand, dsCheck, Nothing)
        ' Save returns True only when the first cell is an Integer greater than zero. Any other
        ' result returns False, and OK then keeps the dialog open.
        If TypeOf dsCheck.Tables(0).Rows(0).Item(0) Is Integer Then
            If dsCheck.Tables(0).Rows(0).Item(0) > 0 Then
                blnSave = True
            End If
        End If

        Return blnSave
    End Function

End Class
