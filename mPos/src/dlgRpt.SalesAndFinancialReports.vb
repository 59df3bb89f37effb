' Produces sales and financial reports into the form's print preview control. Each report button
' gathers its inputs through a selection dialog (a date range from SelectDate, or a batch and
' machine from dlgRptChrSel) and builds a header date string. It then hands these to a new
' clsPrintPOS whose _fRpt points back at this form. The last chosen dates live in form fields, so
' each date dialog reopens with the previous choice. Print sends whatever document the preview
' currently holds.
Imports mPos.clsPrintPOS

Partial Public Class dlgRpt
    Inherits System.Windows.Forms.Form

    Private Sub dlgRpt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(dlgRpt))
        ' The commission buttons stay enabled only when the user level has the commission-report
        ' flag bit set; the bitwise And isolates that bit.
        If (mdConst.glUsrLevel And enumUsrLevel.LevelCanViewCommissionReport) = 0 Then
            btComissionByCaptainDetail.Enabled = False
            btComissionByCaptainSum.Enabled = False
        End If
        ctrlPrintPreview.Zoom = 0.1
    End Sub

    ''' <summary>
    ''' Five report buttons share this handler; the sender alone picks the report kind, while the
    ''' date selection and header are common to all.
    ''' </summary>
    Private Sub btRptSales_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRptSales.ClickButtonArea, btRptSales2.ClickButtonArea, btSalesItemByCat.ClickButtonArea, btRptSales3.ClickButtonArea, btRptSales4.ClickButtonArea
        Dim bSchTime As Boolean
        Dim dtFrom, dtTo As Date
        ' Cancelling the date dialog leaves the current preview untouched.
        If Not SelectDate(dtFrom, dtTo, bSchTime, True) Then
            Exit Sub
        End If

        ctrlPrintPreview.Document = Nothing
        Dim szDate As String = ""
        ' _bTo was just refreshed by SelectDate, so the header shows a single date or a "from to"
        ' range, matching the dialog choice.
        If _bTo = False Then
            szDate = "Date: " + dtFrom.ToString("dd/MM/yyyy")
        Else
            szDate = "Date: " + dtFrom.ToString("dd/MM/yyyy") + " to " + dtTo.ToString("dd/MM/yyyy")
        End If

        ctrlPrintPreview.Document = Nothing

        ' The checkbox maps to enum value 1 when checked and 0 otherwise.
        Dim _fPrintPOS As clsPrintPOS = New clsPrintPOS(CType(If(ckSendToPostchat.Checked, 1, 0), enumSendPostchatType))
        _fPrintPOS._fRpt = Me
        If Sender.Equals(btRptSales) Then
            _fPrintPOS.Rpt_SalesItemTrans_Date(enumRpt.RptTotalSalesSummary, szDate, dtFrom, dtTo, bSchTime)
        ElseIf Sender.Equals(btRptSales2) Then
            _fPrintPOS.Rpt_SalesItemTrans_Date(enumRpt.RptSalesItemGroupByTransDate, szDate, dtFrom, dtTo, bSchTime)
        ElseIf Sender.Equals(btSalesItemByCat) Then
            _fPrintPOS.Rpt_SalesItemTrans_Date(enumRpt.RptSalesItemGroupByCategory, szDate, dtFrom, dtTo, bSchTime)
        ElseIf Sender.Equals(btRptSales3) Then
            _fPrintPOS.Rpt_SalesItemTrans_Date(enumRpt.RptSalesItemGroupByCategoryNoPrice, szDate, dtFrom, dtTo, bSchTime)
        ElseIf Sender.Equals(btRptSales4) Then
            _fPrintPOS.Rpt_SalesItemTrans_Date(enumRpt.RptSalesItemGroupByCategoryNoPriceGrp, szDate, dtFrom, dtTo, bSchTime)
        End If

    End Sub
    Public Sub SetPage(ByVal nTotalPage As Integer)
        _nTotalPage = nTotalPage
        ' A page count below 1 leaves the preview's row count as it was.
        If _nTotalPage >= 1 Then
            ctrlPrintPreview.Rows = _nTotalPage
        End If

    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        Me.Close()
    End Sub

    Private Sub btPrint_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btPrint.ClickButtonArea
        ' Nothing is printed until a report has put a document in the preview.
        If ctrlPrintPreview.Document Is Nothing Then Exit Sub
        ctrlPrintPreview.StartPage = 1
        ctrlPrintPreview.Document.PrinterSettings.FromPage = 1
        ctrlPrintPreview.Document.Print()
    End Sub

    Private Sub btRptFinancialChr_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRptFinancialChr.ClickButtonArea
        ' Exits before any dialog opens when the package check fails.
        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) Then Exit Sub

        Dim f As New dlgRptChrSel
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub
        ctrlPrintPreview.Document = Nothing


        Dim _fPrintPOS As clsPrintPOS = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        _fPrintPOS._fRpt = Me
        Dim szDate As String = ""

        szDate = "Date: " + f._dateBatchFrom.ToString(gszDateTimeShortFormat)
        ' When no end batch date was chosen, the current time is shown as the range end.
        szDate += " To " + If(f._dateBatchTo = Nothing, Now.ToString(gszDateTimeShortFormat), f._dateBatchTo.ToString(gszDateTimeShortFormat))
        _fPrintPOS.Rpt_Financial_Chr(Me, 1, szDate, f._nBatch, f._szMachineName)

    End Sub

    ''' <summary>
    ''' Seeds the date dialog with the last saved choice, or with Now on first use, and saves the
    ''' result back to the form fields on OK. For a single-date pick without scheduled time, dtToTmp
    ''' equals dtFromTmp, so the report covers one day. Otherwise dtToTmp is the dialog's end date.
    ''' Returns False on Cancel, leaving the saved fields unchanged.
    ''' </summary>
    Private Function SelectDate(ByRef dtFromTmp As Date, ByRef dtToTmp As Date, ByRef bSchTime As Boolean, ByRef bCanUseTime As Boolean) As Boolean
        Dim f As New dlgRptDateSel
        f._bCanUseTime = bCanUseTime
        ' An unset Date field equals the default Date value, which marks the first call.
        If Date.Equals(_dtFrom, Nothing) Then
            f._dtFrom = Now
            f._dtTo = Now
            f._bTo = False
            f._bSchTime = _bSchTime
        Else
            f._dtFrom = _dtFrom
            f._dtTo = _dtTo
            f._bTo = _bTo
            f._bSchTime = _bSchTime
        End If
        If f.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Return False

        _dtFrom = f._dtFrom
        _dtTo = f._dtTo
        _bTo = f._bTo
        _bSchTime = f._bSchTime

        dtFromTmp = _dtFrom
        bSchTime = f._bSchTime
        If bSchTime = True Then
            dtToTmp = _dtTo
        ElseIf _bTo = False Then
            dtToTmp = _dtFrom
        Else
            dtToTmp = _dtTo
        End If
        Return True
    End Function

    Private Sub btRptFinancial_ClickButtonArea(ByVal Sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btRptFinancial.ClickButtonArea
        If Not clsPkgCtrl.ChkPkg(Me, enumSubPkg.FnbOpenAndCloseCashAndEOD, True) Then Exit Sub
        Dim bSchTime As Boolean
        Dim dtFrom, dtTo As Date
        ' Unlike the sales reports, this one passes False for bCanUseTime to the date dialog.
        If Not SelectDate(dtFrom, dtTo, bSchTime, False) Then
            Exit Sub
        End If
        Dim szDate As String = ""
        ctrlPrintPreview.Document = Nothing
        If _bTo = False Then
            szDate = "Date: " + dtFrom.ToString("dd/MM/yyyy")
        Else
            szDate = "Date: " + dtFrom.ToString("dd/MM/yyyy") + " to " + dtTo.ToString("dd/MM/yyyy")
        End If

        Dim _fPrintPOS As clsPrintPOS = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
        _fPrintPOS._fRpt = Me

        _fPrintPOS.Rpt_Financial_Date(Me, 11, szDate, dtFrom, dtTo)
    End Sub

End Class
