' Defines enums and a small payment holder used by this posting form, plus a routine that creates
' a supplier record in TCstSpr from a DataSet. SaveSupplier reads row 0 of the "ROW" table (code,
' company name, registration and GST numbers) and of the "ROWsdsBranch" table (phone, fax,
' address, email). From these it builds one T-SQL batch that checks for duplicates, inserts inside
' a transaction and selects the new id. That batch goes through mdSqlComm.mdSQLTransEndRet, and
' the type of the returned value decides between the success and failure messages. gnBchid and
' _dtGrpEdit choose which branches get a row.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class frmPostAutoCount
    Inherits System.Windows.Forms.Form

    Public Enum enumFormType
        Non = 0
        AutoCount = 1
        SQLAccount = 2
    End Enum

    Private Enum SQLAccBizObject
        ARInvoice = 0
        ARPayment = 1
        ARCustomer = 2
        ARCreditNote = 3
        ARRefund = 4
        APSupplier = 5
        APInvoice = 6
        APCreditNote = 7
    End Enum

    Private Enum enumDsAC
        BranchInfo = 0
        TotalSalesbyHdr = 1
        TotalSalesbyDtl = 2
        TotalSalesPymByCash = 3
        TotalSalesPymByDeposit = 4
        TotalSalesPymByCard = 5
        CNRecordbyHdr = 6
        CNRecordbyDtl = 7
        CNPayment = 8
        TotalDepositReceive = 9
        TotalDpstRecPymByCash = 10
        TotalDpstRecPymByCard = 11
        TotalDepositRefund = 12
        TotalDpstRefByCash = 13
        TotalDpstRefByCard = 14
    End Enum

    Private Enum enumDsInv
        BranchInfo = 0
        SalesByHdr = 1
        SalesByDtl = 2
        KnockOffDtl = 3
        PurchaseByHdr = 4
        PurchaseByDtl = 5
        CNByHdr = 6
        CNByDtl = 7
        CNKnockOffDtl = 8
    End Enum

#Region "Sync Supplier"

    Private Class clsPymNo
        Public szPymNo As String
        Public decARPaymentAmount As Decimal
        Public decCNAmount As Decimal
        Public decNewAmount As Decimal
    End Class
#End Region


    ''' <summary>
    ''' Returns True only when the batch hands back a positive Integer id; szMsg receives the result
    ''' text on every path. Needs a "ROW" table with CODE and COMPANYNAME columns and a
    ''' "ROWsdsBranch" table.
    ''' </summary>
    Private Function SaveSupplier(ByVal ds As DataSet, ByRef szMsg As String) As Boolean

        Dim _sSQLFld, _sSQLVal As String
        Dim bRet As Boolean = False
        _sSQLFld = ""
        Dim _sSQLIns As String
        Dim _sSQLVal_TB1 As String
        Dim _nRes As Object


        _sSQLVal = ""
        _sSQLVal_TB1 = ""
        _sSQLIns = ""

        ' Every exit below passes through RetExit, where the wait state is cleared again.
        mdUtil.mdWait(True)

        _sSQLIns += " declare @usrid int " & vbCrLf
        _sSQLIns += " declare @Count int " & vbCrLf

        ' The new id is the branch's highest cstsprid plus one, with 0 standing in when the branch
        ' has none: a max of 41 gives @usrid 42, and an empty branch gives 1.
        _sSQLIns += " select @usrid=(ISNULL((Select max(cstsprid) From TCstSpr where bchid=" & gnBchid & "),0)) " & vbCrLf
        _sSQLIns += " select @usrid=@Usrid + 1 " & vbCrLf
        'Check if Code exists

        _sSQLIns += " select @Count=(Select count(*) From TCstSpr Where cstsprDebtorCode=N'" & mdDBUtil.mdSQLMkStr(Trim(ds.Tables("ROW")(0)("CODE"))) & "' and bchid=" & gnBchid & ") " & vbCrLf
        ' On a duplicate the batch selects a message made of the code plus a localized text and
        ' stops with RETURN before the transaction begins, so nothing is inserted. That string
        ' comes back as _nRes and reaches szMsg below.
        _sSQLIns += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(ds.Tables("ROW")(0)("CODE") & mdTools.mdGetLangString("Global", "DebtorCodeAlreadyExist", "")) & "' RETURN END " & vbCrLf

        'Check if Company name exists
        _sSQLIns += " select @Count=(Select count(*) From TCstSpr Where cstsprName=N'" & mdDBUtil.mdSQLMkStr(Trim(ds.Tables("ROW")(0)("COMPANYNAME"))) & "' and bchid=" & gnBchid & ") " & vbCrLf
        ' Same early exit for a duplicate company name; the message still starts with the code,
        ' not the name.
        _sSQLIns += " if @Count>0 BEGIN select N'" & mdDBUtil.mdSQLMkStr(ds.Tables("ROW")(0)("CODE") & mdTools.mdGetLangString("Global", "CompanyNameAlreadyExist", "")) & "' RETURN END " & vbCrLf

        _sSQLIns += " begin transaction " & vbCrLf

        'Create Debtor
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprid", "@usrid", _sSQLVal_TB1, True)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprDebtorCode", Trim(ds.Tables("ROW")(0)("CODE")), _sSQLVal_TB1, False)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprName", Trim(ds.Tables("ROW")(0)("COMPANYNAME")), _sSQLVal_TB1, False)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprDisp", Trim(ds.Tables("ROW")(0)("COMPANYNAME")), _sSQLVal_TB1, False)
        ' Branch contact columns are optional; a missing column writes an empty string, so the
        ' insert keeps the same column list whatever the source table holds.
        If ds.Tables("ROWsdsBranch").Columns.Contains("FAX1") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprFax", Trim(ds.Tables("ROWsdsBranch")(0)("FAX1")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprFax", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("PHONE1") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprTel", Trim(ds.Tables("ROWsdsBranch")(0)("PHONE1")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprTel", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS1") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr1", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS1")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr1", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS2") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr2", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS2")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr2", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS3") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr3", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS3")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr3", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("ADDRESS4") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr4", Trim(ds.Tables("ROWsdsBranch")(0)("ADDRESS4")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr4", "", _sSQLVal_TB1, False)
        End If
        If ds.Tables("ROWsdsBranch").Columns.Contains("EMAIL") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprEmail", Trim(ds.Tables("ROWsdsBranch")(0)("EMAIL")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprEmail", "", _sSQLVal_TB1, False)
        End If

        If ds.Tables("ROW").Columns.Contains("REGISTERNO") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprCmpRegNo", Trim(ds.Tables("ROW")(0)("REGISTERNO")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprCmpRegNo", "", _sSQLVal_TB1, False)
        End If

        If ds.Tables("ROW").Columns.Contains("GSTNO") Then
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprGSTNo", Trim(ds.Tables("ROW")(0)("GSTNO")), _sSQLVal_TB1, False)
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprGSTNo", "", _sSQLVal_TB1, False)
        End If

        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprIsCst", 0, _sSQLVal_TB1, False)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprActive", 1, _sSQLVal_TB1, False)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "cstsprInvAddr5", "", _sSQLVal_TB1, False)
        Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "gstaccid", "null", _sSQLVal_TB1, True)

        ' Branch id 9999 writes one row per branch listed in _dtGrpEdit, all sharing the same
        ' @usrid; any other id writes a single row for gnBchid.
        If gnBchid = 9999 Then
            For ndx As Integer = 0 To (_dtGrpEdit.Rows.Count - 1)
                ' Fresh copies each pass make sure only one bchid is added per insert; appending
                ' to _sSQLFld itself would pile up one extra bchid column per branch.
                Dim szFld As String = _sSQLFld
                Dim szVal As String = _sSQLVal
                Call mdDBUtil.mdDBInstString(szFld, szVal, "bchid", _dtGrpEdit.Rows(ndx)("bchid"), "|", False)
                Call mdSqlTSql.mdSQLTransInsert(_sSQLIns, "TCstSpr", szFld, szVal)
            Next
            Call mdDBUtil.mdDBUpdateChangeTable(_sSQLIns, "TCstSpr", "")
        Else
            Call mdDBUtil.mdDBInstString(_sSQLFld, _sSQLVal, "bchid", gnBchid, "|", False)
            Call mdSqlTSql.mdSQLTransInsert(_sSQLIns, "TCstSpr", _sSQLFld, _sSQLVal)
        End If
        _sSQLIns += " COMMIT TRANSACTION " & vbCrLf
        _sSQLIns += " select @usrid " & vbCrLf
        _nRes = mdSqlComm.mdSQLTransEndRet(_sSQLIns)

        ' A positive Integer means the insert ran, so @usrid 42 returning 42 gives "Record Added".
        ' An Integer of 0 or less is reported as an error, and any other result, such as the
        ' duplicate text, is copied into szMsg as it is.
        If TypeOf _nRes Is Integer Then
            If _nRes > 0 Then
                szMsg = ds.Tables("ROW")(0)("COMPANYNAME") & " \ " & ds.Tables("ROW")(0)("CODE") & " - Record Added"
                GoTo KeepExit
            Else
                szMsg = ds.Tables("ROW")(0)("COMPANYNAME") & " \ " & ds.Tables("ROW")(0)("CODE") & " - SQL Internel Error."
                GoTo RetExit
            End If
        End If
        szMsg = _nRes
        GoTo RetExit

KeepExit:
        bRet = True
RetExit:

        mdUtil.mdWait(False)
        Return bRet
    End Function
End Class
