' Handles the deposit dialog's printing, salesperson and top-up steps, and links the chosen
' customer to their prescription records. _nTrnhdrid is shared state: zero means the deposit is
' not yet saved, so printing does nothing and the prescription list shows only unlinked records.
' SetSalesPerson writes one chosen name into _szSalesPerson and into OrderByUser on every live row
' of _dtList. A top-up copies the saved deposit's reference and payments into the memo, keeps its
' id in _nVoidtrnhdrId, and resets the form for a new entry. Adding a customer or a prescription
' record feeds the new row back into the matching lookup.
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI

Partial Public Class dlgAxisDeposit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the name picked by SetSalesPerson, which is the same value written to OrderByUser; it
    ''' is empty when gnMustEnterCaptain is 0.
    ''' </summary>
    Private _szSalesPerson As String
    ''' <summary>
    ''' Set to True once btTopUp_Click has turned the form into a new top-up entry; nothing in this
    ''' file sets it back to False.
    ''' </summary>
    Private _bIsTopUp As Boolean

    Enum enumDepositType
        Non = 0
        Refund = 1
        Void = 2
        Topup = 3
    End Enum


    ''' <summary>
    ''' With the matching key code or the eyewear start-up type, a deposit receipt is printed for
    ''' the branch; otherwise the general receipt uses the default paper and the print-and-post chat
    ''' mode.
    ''' </summary>
    Private Sub btPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPrint.Click
        If _nTrnhdrid = 0 Then Return

        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            clsPrintShare.PrintDepositReceipt(Me, _nTrnhdrid, _nBchid)
        Else
            clsPrintShare.PrintRcp(Me, _nTrnhdrid, _
                     glUsrName, enumReceiptPaperType.UseDefault, 0, _
                     False, "", enumSendPostchatType.PostchatAndPrint, "")
        End If
    End Sub

    ''' <summary>
    ''' Only the new customer's row is fetched and merged into the lookup's own table, so that
    ''' setting EditValue to the new id finds a matching row to display.
    ''' </summary>
    Private Sub btNewCst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNewCst.Click
        Dim dlg As New dlgCstInfo
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            Dim dt As New DataTable
            Dim szSQL As String

            szSQL = " Select cstid,cstDispName,cstIC,cstTel,cstSMS  from TCst where cstid=" & dlg._nId

            dt.Clear()
            mdSQLFillData(szSQL, dt, Nothing)
            Dim dtCst As DataTable = sluCst.Properties.DataSource
            dtCst.Merge(dt, True)
            sluCst.EditValue = dlg._nId
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the name list fails to load or the user cancels a picker, and True
    ''' otherwise, including when gnMustEnterCaptain is outside 0 to 4, where nothing is changed.
    ''' Deleted rows are skipped because touching a field of a deleted DataRow throws.
    ''' </summary>
    Public Function SetSalesPerson() As Boolean

        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            Dim bRet As Boolean
            Dim dt As New DataTable
            Dim szSQL As String

            szSQL = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"

            ' A failed load returns False before any dialog is shown, leaving _dtList and
            ' _szSalesPerson unchanged.
            bRet = mdSQLFillData(szSQL, dt, Nothing)
            If bRet = False Then Return False

            Dim lst As New List(Of String)
            For i = 0 To dt.Rows.Count - 1
                lst.Add(dt.Rows(i)("usrName"))
            Next

            Dim dlg As New dlgVoidReason
            dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
            dlg._lstData = lst
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return False
            Dim szUser As String
            szUser = dlg._strRet

            For i = 0 To _dtList.Rows.Count - 1
                If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                    _dtList.Rows(i)("OrderByUser") = szUser
                End If
            Next
            _szSalesPerson = szUser

        Else


            ' Mode 0 needs no salesperson, so OrderByUser and _szSalesPerson are cleared to empty
            ' strings instead of left with an earlier choice.
            If gnMustEnterCaptain = 0 Then
                For i = 0 To _dtList.Rows.Count - 1
                    If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                        _dtList.Rows(i)("OrderByUser") = ""
                    End If
                Next
                _szSalesPerson = ""
                Return True
            ElseIf gnMustEnterCaptain = 1 Then
                Dim dlg As New dlgCaptainPw

                dlg._nViewType = dlgCaptainPw.enumViewType.CaptainByPassword
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    For i = 0 To _dtList.Rows.Count - 1
                        If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                            _dtList.Rows(i)("OrderByUser") = dlg._szUserName
                        End If
                    Next
                    _szSalesPerson = dlg._szUserName
                Else
                    Return False
                End If

            ElseIf gnMustEnterCaptain = 2 Then
                'override user
                Dim dt As New DataTable
                Dim szSQL As String

                szSQL = " select refvalid,refvalValue from TRefVal where refvalName=N'SalesPerson' order by  refvalValue "

                ' mdWait is turned off in Finally, so the wait state ends even when the fill
                ' fails. The failure is shown and then rethrown, so callers get an exception here
                ' rather than a False result.
                Using conn As New clsSQLConn(mdGetSQLConnectString)
                    Try
                        mdWait(True)
                        conn.FillData(szSQL, dt, Nothing)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                        Throw New Exception("Save Fail", ex)
                    Finally
                        mdWait(False)
                    End Try
                End Using
                Dim lst As New List(Of String)
                For i = 0 To dt.Rows.Count - 1
                    lst.Add(dt.Rows(i)("refvalValue"))
                Next

                Dim dlg As New dlgVoidReason
                dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
                dlg._lstData = lst
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return False
                Dim szUser As String
                szUser = dlg._strRet

                For i = 0 To _dtList.Rows.Count - 1
                    If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                        _dtList.Rows(i)("OrderByUser") = szUser
                    End If
                Next
                _szSalesPerson = szUser

            ElseIf gnMustEnterCaptain = 3 Then
                'enter from TUsr

                Dim bRet As Boolean
                Dim dt As New DataTable
                Dim szSQL As String

                szSQL = "Select usrName from VUser where usrActive<>0 and usrName<>N'Admin' order by usrName"

                bRet = mdSQLFillData(szSQL, dt, Nothing)
                If bRet = False Then Return False

                Dim lst As New List(Of String)
                For i = 0 To dt.Rows.Count - 1
                    lst.Add(dt.Rows(i)("usrName"))
                Next

                Dim dlg As New dlgVoidReason
                dlg._FormType = dlgVoidReason.enumFormType.TypeBillUserName
                dlg._lstData = lst
                Dim szUser As String
                szUser = dlg._strRet
                ' Only the value read after the dialog closes is used; the value read before it is
                ' overwritten.
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return False

                szUser = dlg._strRet

                For i = 0 To _dtList.Rows.Count - 1
                    If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                        _dtList.Rows(i)("OrderByUser") = szUser
                    End If
                Next
                _szSalesPerson = szUser
            ElseIf gnMustEnterCaptain = 4 Then
                Dim dlg As New dlgCaptainPw

                dlg._nViewType = dlgCaptainPw.enumViewType.CaptainByCardNumber
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    For i = 0 To _dtList.Rows.Count - 1
                        If _dtList.Rows(i).RowState <> DataRowState.Deleted Then
                            _dtList.Rows(i)("OrderByUser") = dlg._szUserName
                        End If
                    Next
                    _szSalesPerson = dlg._szUserName
                Else
                    Return False
                End If
            End If
        End If
        Return True
    End Function


    ''' <summary>
    ''' Converts the saved deposit into the start of a new top-up entry. The old reference and
    ''' payment summary move into the memo before the form is reset.
    ''' </summary>
    Private Sub btTopUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTopUp.Click
        If Not CheckCashierStatus() Then Return

        Dim nTrnhdrId As Integer = _nTrnhdrid

        Dim szPayTypeString As String = txtRefid.Text.Trim

        Dim szSQL As String = "Select * from VTrnPym where trnhdrid=" & nTrnhdrId
        Dim dt As New DataTable

        mdSQLFillData(szSQL, dt, Nothing)
        ' Example: reference D001 with a Cash payment of 100 (no number) and a Card payment
        ' numbered 1234 for 50.5 gives "D001 - Cash RM100.00,Card-1234 RM50.50". With no payment
        ' rows, only the reference is added.
        If dt.Rows.Count > 0 Then
            szPayTypeString &= " - "
            For i = 0 To dt.Rows.Count - 1
                Dim szPymNo As String = If(dt(i)("trnpymNo") Is DBNull.Value, "", dt(i)("trnpymNo"))
                If szPymNo <> "" Then
                    szPymNo = "-" & szPymNo
                End If
                If i > 0 Then
                    szPayTypeString &= ","
                End If
                ' The format string gives two decimals with thousands separators, so 1234.5 prints
                ' as 1,234.50 and -3 as -3.00.
                szPayTypeString += dt(i)("pymtypeName") & szPymNo & " RM" & CDec(dt(i)("trnpymAmt")).ToString("#,##0.00;-#,##0.00")
            Next
        End If

        ' A line break is added only when the memo already has text, so an empty memo does not
        ' start with a blank line.
        If txtMemo.Text.Trim.Length > 0 Then
            txtMemo.Text &= vbCrLf
        End If
        txtMemo.Text &= szPayTypeString

        _bIsTopUp = True
        ' The old id is kept before _nTrnhdrid is cleared, so InitForm and later steps run as for
        ' an unsaved entry while still knowing the source deposit.
        _nVoidtrnhdrId = _nTrnhdrid
        _nTrnhdrid = 0
        InitForm()
        dateDocDate.DateTime = Now

        txtRefNo.Properties.ReadOnly = True
        txtRefid.Text = ""
    End Sub


    Private Sub sluCst_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles sluCst.EditValueChanged
        Dim ds As New DataSet
        Dim szSQL As String

        If sluCst.EditValue Is Nothing Then Return

        ' A saved deposit also lists records already linked to it, so its own prescription stays
        ' selectable. A new one lists only records not yet linked to any deposit.
        If _nTrnhdrid > 0 Then

            szSQL = " Select axiscsteyeid,axiscsteyeDocDate,axiscsteyeRxRef from TAxisCstEye" & _
                                              " where (dpsthdrid is null or dpsthdrid=" & _nTrnhdrid & ")" & _
                                              " and cstid=" & sluCst.EditValue


        Else

            szSQL = " Select axiscsteyeid,axiscsteyeDocDate,axiscsteyeRxRef from TAxisCstEye" & _
                                              " where dpsthdrid is null " & _
                                              " and cstid=" & sluCst.EditValue

        End If

        mdSQLFillData(szSQL, ds, Nothing)


        sluEyesInfo.Properties.DataSource = ds.Tables(0)
        ' An empty ValueMember marks the first load, so the members and the two grid columns are
        ' set up only once and later customer changes only swap the data source.
        If sluEyesInfo.Properties.ValueMember = "" Then
            sluEyesInfo.Properties.ValueMember = "axiscsteyeid"
            sluEyesInfo.Properties.DisplayMember = "axiscsteyeDocDate"
            Dim col As DevExpress.XtraGrid.Columns.GridColumn = clsDevEx.SearchlookupeditAddColumn(sluDepositView, "axiscsteyeDocDate", "Date", True, False)
            col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            col.DisplayFormat.FormatString = gszDateTimeShortFormat

            clsDevEx.SearchlookupeditAddColumn(sluDepositView, "axiscsteyeRxRef", "Ref", True, False)

        End If

    End Sub

    ''' <summary>
    ''' Opens the prescription editor for the current customer, with its deposit controls hidden. On
    ''' OK it reloads the prescription lookup and selects the saved record.
    ''' </summary>
    Private Sub btAddEyesInfo_Click(sender As System.Object, e As System.EventArgs) Handles btAddEyesInfo.Click
        Dim dlg As New dlgAxisCustEyeInfo
        dlg.Text = "Customer Prescription Record"

        If sluCst.EditValue IsNot Nothing Then
            dlg.sluCst.EditValue = sluCst.EditValue
        End If

        dlg.lbDeposit.Visible = False
        dlg.sluDeposit.Visible = False

        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' Setting EditValue to the value it already has does not raise EditValueChanged, so
            ' the handler is called directly to reload the list with the new record. A different
            ' customer triggers it through the assignment.
            If sluCst.EditValue = dlg.sluCst.EditValue Then
                sluCst_EditValueChanged(Nothing, Nothing)
            Else
                sluCst.EditValue = dlg.sluCst.EditValue
            End If

            sluEyesInfo.EditValue = dlg._axiscsteyeid
        End If

    End Sub

    ''' <summary>
    ''' Returns False when the attendance dialog closes without a user name. The ByRef outputs are
    ''' assigned only on success, so callers keep their own values otherwise.
    ''' </summary>
    Private Function DoPermission(ByRef szUserName As String, ByRef nVerifyMethod As enumVerifyMethod) As Boolean
        Dim dlg As New frmTimeAttLog
        dlg._enumType = clsTimeAtt.enumType.Permission
        dlg.ShowDialog(Me)
        If dlg._szUserName = "" Then Return False
        szUserName = dlg._szUserName
        nVerifyMethod = dlg._nVerifyMethod
        Return True
    End Function

End Class
