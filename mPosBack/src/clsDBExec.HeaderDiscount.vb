' Writes the order header's minus and discount amounts, before and after tax, from the first table
' row back to its TOdrHdr record.
Imports mPosBack.clsVar , mPosBack.clsConstant , mPosBack.clsModule
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting , DevExpress.XtraReports.UI

Partial Public Class clsDBExec

    Public Shared Function HdrDiscountModify(ByRef dtOdrHdr As DataTable) As Boolean
        Dim dt As New DataTable
        ' Only row 0 is read, so the table needs at least one row; values are inserted unquoted
        ' into the statement text.
        mdSqlComm.mdSQLFillData("update TOdrHdr set " & _
                                "odrhdrMinusAmtBeforeTax=" & dtOdrHdr.Rows(0).Item("odrhdrMinusAmtBeforeTax") & _
                                ",odrhdrMinusAmtAfterTax=" & dtOdrHdr.Rows(0).Item("odrhdrMinusAmtAfterTax") & _
                                ",odrhdrDiscountAmtBeforeTax=" & dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtBeforeTax") & _
                                ",odrhdrDiscountAmtAfterTax=" & dtOdrHdr.Rows(0).Item("odrhdrDiscountAmtAfterTax") & _
                                " where odrhdrid=" & dtOdrHdr.Rows(0).Item("odrhdrid"), dt, Nothing)
        ' Returns True whenever the update call returns without throwing.
        Return True
    End Function


End Class
