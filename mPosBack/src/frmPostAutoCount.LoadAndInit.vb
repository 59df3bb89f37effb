' Prepares the post-to-accounting form when it loads and reads the settings and lookup data that
' later export steps use. The Load handler sets up the branch picker, a month-to-date range,
' read-only grids, and which layout groups are visible. For the AutoCount form type, it builds the
' export DataSet's header row and then loads the payment-method mapping. It closes the form if
' that mapping cannot be loaded. Finally it reads the SO and OR prefixes and the cashier date type
' from TCommon into form fields for later use.
Imports System.IO

Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    Private Sub frmPostAcc_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim dsSet As New DataSet
        Dim sSQL As String
        Dim dr As DataRow

        Call mdTools.mdChgCulture(Me, GetType(frmPostAutoCount))

        ' Only when gnBchid is 9999 is a branch picker offered; otherwise the branch layout item
        ' is hidden.
        If gnBchid = 9999 Then
            dsSet = New DataSet
            sSQL = " Select bchinfoid,bchinfoName,bchinfoCode from TBchInfo where  bchid=" & gnBchid & " and bchinfoActive=1 order by bchinfoid ; "
            Call mdSqlComm.mdSQLFillData(sSQL, dsSet, Nothing)

            ' The rows are merged into _dtGrpEdit before the "(All)" row is inserted, so
            ' _dtGrpEdit holds only real branches.
            _dtGrpEdit.Merge(dsSet.Tables(0))

            ' Inserting at index 0 places the "(All)" choice at the top, with id -1; setting
            ' EditValue to -1 below selects it by default.
            dr = dsSet.Tables(0).NewRow
            dr("bchinfoid") = -1
            dr("bchinfoCode") = "(All)"
            dr("bchinfoName") = "(All)"
            dsSet.Tables(0).Rows.InsertAt(dr, 0)

            sluBch.Properties.DataSource = dsSet.Tables(0)
            sluBch.Properties.ValueMember = "bchinfoid"
            sluBch.Properties.DisplayMember = "bchinfoCode"
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoCode", mdTools.mdGetLangString("Global", "Code", ""), True, False)
            Call clsDevEx.SearchlookupeditAddColumn(sluBchView, "bchinfoName", mdTools.mdGetLangString("Global", "Name", ""), True, False)

            sluBch.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
            sluBch.EditValue = -1
        Else
            lcBranch.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If

        ' Subtracting (Day - 1) days gives the first of the current month; on day 17, 16 days are
        ' taken off, so the range runs from day 1 through today.
        dateFrom.EditValue = Today.AddDays(0 - (Today.Day - 1))
        dateTo.EditValue = Today

        dateFrom.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        dateTo.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"

        dateFrom.Properties.EditMask = "dd/MM/yyyy"
        dateTo.Properties.EditMask = "dd/MM/yyyy"

        gvARInvoice.OptionsBehavior.ReadOnly = True
        gvARInvoice.OptionsBehavior.Editable = False

        gvARPayment.OptionsBehavior.ReadOnly = True
        gvARPayment.OptionsBehavior.Editable = False

        gvCashBook.OptionsBehavior.ReadOnly = True
        gvCashBook.OptionsBehavior.Editable = False

        gvARCN.OptionsBehavior.ReadOnly = True
        gvARCN.OptionsBehavior.Editable = False

        ' The settings and import groups stay visible only when the key code and startup type do
        ' not match and gnBchid is 0 or 9999.
        If clsKeyCode.GetKeyCode = "pKhG54" OrElse gStartUpType = enumStartUpType.POS_Eyewear Then
            lcSetting.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lcImport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

        ElseIf gnBchid <> 0 AndAlso gnBchid <> 9999 Then
            lcSetting.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            lcImport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never


        End If

        If _nFormType = enumFormType.AutoCount Then
            ' Import is also hidden for AutoCount, even where the branch rules above would have
            ' shown it.
            lcImport.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            Call InitdsAutoCount()
            ' The payment-method table must load for this form type; any failure returns False,
            ' which leads to the deferred close.
            If InitAutoCountPaymentMethod() = False Then
                ' Posted: Mono's MDI window fails on a child that closes inside its own Load.
                Me.BeginInvoke(New MethodInvoker(AddressOf Close))
            End If
        ElseIf _nFormType = enumFormType.SQLAccount Then
            lcExportXml.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            TabbedControlGroup1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If


        dsSet = New DataSet
        sSQL = ""
        ' The three statements come back as three result tables in this order, so Tables(0), (1)
        ' and (2) below match comid 82, 83 and 175.
        sSQL = sSQL & " SELECT * FROM TCommon WHERE comid=" & 82 & vbNewLine
        sSQL = sSQL & " SELECT * FROM TCommon WHERE comid=" & 83 & vbNewLine
        sSQL = sSQL & " SELECT * FROM TCommon WHERE comid=" & 175 & vbNewLine
        Call mdSqlComm.mdSQLFillData(sSQL, dsSet, Nothing)

        If dsSet.Tables(0).Rows.Count > 0 Then
            ' A prefix is taken only when comInt64 is positive; otherwise the field keeps its
            ' previous value.
            If mdVal(dsSet.Tables(0).Rows(0)("comInt64")) > 0 Then
                _szPrefixSO = dsSet.Tables(0).Rows(0)("comString").ToString.Trim
            End If
        End If

        If dsSet.Tables(1).Rows.Count > 0 Then
            If mdVal(dsSet.Tables(1).Rows(0)("comInt64")) > 0 Then
                _szPrefixOR = dsSet.Tables(1).Rows(0)("comString").ToString.Trim
            End If
        End If

        If dsSet.Tables(2).Rows.Count > 0 Then
            _nCashierDateType = CType(CInt(dsSet.Tables(2).Rows(0)("comInt32")), mdConst.enumPostAccCashierDateType)
        End If

    End Sub
    Private Sub InitdsAutoCount()
        Try
            ' The relative schema path is resolved against the process's current directory.
            _dsAC.ReadXmlSchema("dsAutoCount.xsd")
            _dsAC.DataSetName = "AutoCount"

            Dim dr As DataRow
            dr = _dsAC.Tables("zAutoCountz").NewRow
            dr("Product") = "AutoCount Accounting"
            dr("Version") = "1.5"
            dr("CreatedDateTime") = Today
            dr("CreatedBy") = glUsrName
            _dsAC.Tables("zAutoCountz").Rows.Add(dr)

            ' _nAutoCountId holds the largest zAutoCountz_id in the header table after the row is
            ' added.
            _nAutoCountId = CInt(_dsAC.Tables("zAutoCountz").Compute("MAX(zAutoCountz_id)", ""))


        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, True, True, "InitdsAutoCount")
            Me.Close()
        End Try
    End Sub
    Private Function InitAutoCountPaymentMethod() As Boolean
        Dim bRet As Boolean = False
        Dim dr As DataRow
        Try
            ' A second call fails here because the columns already exist; it shows the message and
            ' returns False.
            _dtPymMth.Columns.Add("PymMth", Type.GetType("System.String"))
            _dtPymMth.Columns.Add("AccNo", Type.GetType("System.String"))
            _dtPymMth.Columns.Add("Bchid", Type.GetType("System.Int32"))
            _dtPymMth.Columns.Add("Type", Type.GetType("System.Int32"))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Function
        End Try

        ' The folder path is joined directly to the file name, so GetTmpFolder's result must end
        ' with a separator.
        Dim szFile As String = clsCommon.GetTmpFolder & "PaymentMethod.txt"
        ' A missing file only shows a message; bRet stays False, so the caller closes the form.
        If File.Exists(szFile) = False Then
            MsgBox(mdTools.mdGetLangString("Global", "CannotFindPaymentMethodFile", ""), MsgBoxStyle.Exclamation)
        Else
            Dim szLine As String = ""

            Using objStmReader As StreamReader = New StreamReader(szFile)
                Do
                    szLine = objStmReader.ReadLine()
                    If szLine Is Nothing Then Exit Do
                    Try
                        ' Each line must read PymMth|AccNo|Bchid|Type, e.g. "Cash|1000|0|1" gives
                        ' Bchid 0 and Type 1, and extra fields are ignored.
                        Dim szVal() = szLine.Split("|"c)
                        dr = _dtPymMth.NewRow
                        dr("PymMth") = Trim(szVal(0))
                        dr("AccNo") = Trim(szVal(1))
                        ' Bchid and Type are Int32 columns, so non-numeric text fails the
                        ' conversion and lands in the Catch below.
                        dr("Bchid") = Trim(szVal(2))
                        dr("Type") = Trim(szVal(3))
                        _dtPymMth.Rows.Add(dr)

                    Catch szEx As Exception
                        ' A blank or short line, or a failed conversion, aborts the whole load
                        ' with False. Rows already added stay in _dtPymMth, and the Using still
                        ' disposes the reader.
                        MsgBox(szEx.Message, MsgBoxStyle.Exclamation)
                        Exit Function
                    End Try
                Loop
            End Using

            bRet = True
        End If
        Return bRet
    End Function
End Class
