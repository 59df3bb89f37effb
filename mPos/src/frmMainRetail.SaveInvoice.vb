' Saves the current order as an invoice. It shows the total on the customer display and fills row
' 0 of the transaction header with the type, service and tax fees and totals. It then hands the
' order and transaction tables to clsDBExec.SplitCashNew. On success it prints an A4 receipt
' preview, clears the form's discount, deposit and reference state, and refreshes the list. On
' failure it shows the returned error message. Either way, it returns whether the save succeeded.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class frmMainRetail
    Inherits System.Windows.Forms.Form

#Region "Save Invoice"

    Public Function SaveInvoice(fParent As Form, ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVer As DataTable, _
                                 ByRef dtTrnHdr As DataTable, ByRef decChange As Decimal _
                                     ) As Boolean

        Dim nSignedSPList As New List(Of Integer)

        Dim decSignedGrpList As New List(Of Decimal)

        SetCustDisp(1, "Total:", ContentAlignment.TopLeft)
        SetCustDisp(2, _decRoundAmount.ToString(gszCurrencyFormat), ContentAlignment.TopRight)

        Refresh()

        dtTrnHdr.Rows(0)("trnhdrType") = enumTrnHdrLineType.HdrLineInvoice

        Dim bNoSvcFee As Boolean = False

        ' The service fee is suppressed only when auto service fee is on and the form's own
        ' _dtOdrHdr order number starts with "TA". When auto service fee is off, bNoSvcFee stays
        ' False, so the fee depends only on gdecSvcChgFee.
        If CStr(_dtOdrHdr.Rows(0)("odrhdrOrderNo")).StartsWith("TA") = False AndAlso gbAutoSvcFee = True Then

        ElseIf gbAutoSvcFee = True Then

            bNoSvcFee = True

        End If


        If bNoSvcFee = False AndAlso gdecSvcChgFee > 0 Then
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = gdecSvcChgFee
            ' The fee is a percentage of _decSvcChgAmt. For example, a base of 200 at 10 gives 20.
            dtTrnHdr.Rows(0)("trnhdrServiceFee") = (_decSvcChgAmt / 100) * gdecSvcChgFee
        Else
            dtTrnHdr.Rows(0)("trnhdrServicePercent") = 0
            dtTrnHdr.Rows(0)("trnhdrServiceFee") = 0
        End If

        If gdecTaxFee > 0 Then
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = gdecTaxFee
            dtTrnHdr.Rows(0)("trnhdrTaxFee") = (_decGovTaxAmt / 100) * gdecTaxFee
        Else
            dtTrnHdr.Rows(0)("trnhdrTaxPercent") = 0
            dtTrnHdr.Rows(0)("trnhdrTaxFee") = 0
        End If

        dtTrnHdr.Rows(0)("trnhdrRefNo") = txtRefNo.Text
        dtTrnHdr.Rows(0)("trnhdrPymRecvAmt") = 0
        dtTrnHdr.Rows(0)("trnhdrPymChgAmt") = 0
        dtTrnHdr.Rows(0)("trnhdrTotalAmt") = _decGrossAfterTaxAmount
        dtTrnHdr.Rows(0)("CardNum") = ""
        dtTrnHdr.Rows(0)("trnhdrRoundAmt") = clsCommon.GetRoundAmt(_decRoundAmount)
        dtTrnHdr.Rows(0)("trnhdrGrossAmt") = _decGrossAmount
        dtTrnHdr.Rows(0)("trnhdrHide") = False

        Dim bTaxInclusive As Boolean

        Dim bSuccess As Boolean
        Dim mErrMsg As String = ""

        Dim li As New List(Of Integer)

        ' The retail, retail barcode, retail no-inventory and eyewear startup types treat prices
        ' as tax-inclusive.
        If gStartUpType = enumStartUpType.POS_Retail Or gStartUpType = enumStartUpType.POS_RetailBarcode Or _
            gStartUpType = enumStartUpType.POS_RetailNoInventory Or gStartUpType = enumStartUpType.POS_Eyewear Then
            bTaxInclusive = True
        Else
            bTaxInclusive = False
        End If

        ' The same list li is then passed to RcpPrint to choose what gets printed.
        bSuccess = clsDBExec.SplitCashNew(dtOdrHdr, dtOdrDtl, dtOdrDtlRowVer, Nothing, Nothing, "SplitCash", glUsrName, mErrMsg, li, _
                                dtTrnHdr, Nothing, True, bTaxInclusive, "")

        If bSuccess = True Then

            clsPrintShare.RcpPrint(Me, li, enumReceiptPaperType.A4PaperShowPreview, gnBchid, False, enumSendPostchatType.PostchatAndPrint)

            ' Errors while resetting the state are only shown in a message box. The save still
            ' returns True.
            Try

                _dtOdrHdr.Rows(0)("odrhdrMinusAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrMinusAmtAfterTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrDiscountAmtBeforeTax") = 0
                _dtOdrHdr.Rows(0)("odrhdrDiscountAmtAfterTax") = 0

                _decDepositAmt = 0
                _dtDepositPym = Nothing

                _dtTrnHdr.Rows(0)("trnhdrRefNo") = ""
                _dtTrnHdr.Rows(0)("trnhdrDpstRefid") = DBNull.Value

                LVRefresh()

            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation)

            End Try

            Return True
        Else
            ' The form is activated first so the error dialog appears over it.
            Activate()
            dlgMsgBox.ShowMsg(Me, mErrMsg, MsgBoxStyle.OkOnly)
            Return False
        End If

    End Function

#End Region


End Class
