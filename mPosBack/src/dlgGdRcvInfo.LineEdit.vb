' Recalculates goods-receive line amounts in the dgLV grid, tidies numeric cell edits, and checks
' stock balance before a goods return. A double-click on the unit column opens a unit-of-measure
' picker, whose cost price goes through DoRowCal and then CalTotal. DoRowCal derives the
' tax-inclusive price, line amounts and GST amount for one row from its quantity, price and GST
' percent. CheckBalQty works on lcdtList: it fills in missing unit rates, then asks the database
' for each item's branch balance and lists items that would go below zero.
Imports System.Drawing.Imaging
Imports mPosBack.clsCommon
Imports System.Data.SqlClient
Partial Public Class dlgGdRcvInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' nCol names the column that changed and picks which value drives the rest; an nRow of -1
    ''' means the last grid row. Example: quantity 2, unit price 10 and GST 6 give a line amount of
    ''' 20, an inclusive amount of 21.2 and GST of 1.2.
    ''' </summary>
    Private Sub DoRowCal(ByVal nCol As Integer, ByVal nRow As Integer)
        If nRow = -1 Then
            nRow = dgLV.RowCount - 1
        End If
        If dgLV.Columns(nCol).Name = "gdRcvdtlGSTCodeCmb" Then
            ' The first _dtGST row with a matching gstaccCode is used, so the chosen code must
            ' exist there.
            dgLV.Rows(nRow).Cells("gdRcvdtlGSTPercent").Value = _dtGST.Select("gstaccCode='" & dgLV.Rows(nRow).Cells("gdRcvdtlGSTCodeCmb").Value & "'")(0)("gstaccPercent")
        ElseIf dgLV.Columns(nCol).Name = "gdRcvdtlUnitInclu" Then
            ' Takes GST out of the inclusive price, so 106 at 6% gives a unit price of 100.
            dgLV.Rows(nRow).Cells("gdRcvdtlUnitAmt").Value = dgLV.Rows(nRow).Cells("gdRcvdtlUnitInclu").Value * 100 / (100 + dgLV.Rows(nRow).Cells("gdRcvdtlGSTPercent").Value)
        End If
        Dim dQty As Decimal
        Dim dPrice As Decimal
        Dim dLineAmt, dLineAmtIncl As Decimal

        dQty = dgLV.Rows(nRow).Cells("gdRcvdtlQty").Value
        dPrice = dgLV.Rows(nRow).Cells("gdRcvdtlUnitAmt").Value
        ' When the inclusive price was the edited cell, the unit price was just derived from it
        ' and it is left as typed; otherwise it is rebuilt from the unit price, so 100 at 6%
        ' becomes 106.
        If dgLV.Columns(nCol).Name = "gdRcvdtlUnitInclu" Then
        Else
            dgLV.Rows(nRow).Cells("gdRcvdtlUnitInclu").Value = dPrice * (100 + dgLV.Rows(nRow).Cells("gdRcvdtlGSTPercent").Value) / 100
        End If

        dLineAmt = dQty * dPrice
        dLineAmtIncl = dLineAmt + dLineAmt * (dgLV.Rows(nRow).Cells("gdRcvdtlGSTPercent").Value / 100)
        ' Only the displayed line amount follows the checkbox; OrgLineAmt and GSTLineAmt below
        ' always keep the amounts without and with GST.
        If ckLineAmtInclusive.Checked Then
            dgLV.Rows(nRow).Cells("gdRcvdtlLineAmt").Value = dLineAmtIncl
        Else
            dgLV.Rows(nRow).Cells("gdRcvdtlLineAmt").Value = dLineAmt
        End If
        dgLV.Rows(nRow).Cells("gdRcvdtlOrgLineAmt").Value = dLineAmt
        dgLV.Rows(nRow).Cells("gdRcvdtlGSTLineAmt").Value = dLineAmtIncl

        dgLV.Rows(nRow).Cells("gdRcvdtlGSTAmt").Value = dLineAmt * (dgLV.Rows(nRow).Cells("gdRcvdtlGSTPercent").Value / 100)
    End Sub

    Private Sub dgLV_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLV.CellMouseDoubleClick
        ' Unit editing runs only when _bUseUOM is set, and header clicks with a negative row or
        ' column index are ignored.
        If Not _bUseUOM Then Exit Sub
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim lnStoItmId As Integer
        If dgLV.Columns(e.ColumnIndex).Name = "unitName" Then
            lnStoItmId = dgLV.Rows(e.RowIndex).Cells("stoitmid").Value
            DoUomEdit(lnStoItmId, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Works on the editor text before it is committed. A quantity that mdVal reads as zero becomes
    ''' 1, and price and GST cells are rewritten as the parsed number, with zero written as "0".
    ''' </summary>
    Private Sub dgLV_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgLV.CellValidating
        If dgLV.EditingControl Is Nothing Then
            Exit Sub
        End If
        If dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "gdRcvdtlQty" Then
            Dim dVal As Decimal
            dVal = mdVal(dgLV.EditingControl.Text)
            If dVal = 0 Then dgLV.EditingControl.Text = "1"
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "gdRcvdtlUnitAmt" Then
            Dim dVal As Decimal
            dVal = mdVal(dgLV.EditingControl.Text)
            If dVal = 0 Then
                dgLV.EditingControl.Text = "0"
            Else
                dgLV.EditingControl.Text = dVal
            End If
        ElseIf dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "gdRcvdtlUnitInclu" OrElse _
            dgLV.Columns(dgLV.CurrentCell.ColumnIndex).Name = "gdRcvdtlGSTAmt" Then
            Dim dVal As Decimal
            dVal = mdVal(dgLV.EditingControl.Text)
            If dVal = 0 Then
                dgLV.EditingControl.Text = "0"
            Else
                dgLV.EditingControl.Text = dVal
            End If
        End If
    End Sub

    Private Sub DoUomEdit(ByVal stoitmid As Integer, ByVal rowIndex As Integer)
        Dim dlg As dlgUomSelect
        dlg = New dlgUomSelect()
        dlg._stoitmid = stoitmid

        ' On OK, unit name, rate and cost price are copied from the picked row, and a null rate
        ' becomes 1. The row is then recalculated as if the unit price had been edited, and the
        ' totals are refreshed. The dialog is disposed whatever the result.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dgLV.Rows(rowIndex).Cells("UnitName").Value = dlg._drRet("unitName")
            dgLV.Rows(rowIndex).Cells("gdRcvdtlUomRate").Value = If(dlg._drRet("stoitmuomRate") Is DBNull.Value, 1, dlg._drRet("stoitmuomRate"))
            dgLV.Rows(rowIndex).Cells("gdRcvdtlUnitAmt").Value = mdVal(dlg._drRet("stoitmCostPrice"))
            DoRowCal(dgLV.Columns("gdRcvdtlUnitAmt").Index, rowIndex)
            CalTotal()
        End If
        dlg.Dispose()
    End Sub

    Private Function CheckBalQty() As Boolean
        Dim lsSql As String
        Dim chkBalStockNotMin As Object

        ' Receive lines, and a TCommon setting value of 1, skip the balance check and pass.
        If _Type = enumRcvhdrLineType.RcvhdrLineRecv Then Return True

        lsSql = "SELECT comInt32 FROM TCommon WHERE comid=" & 157
        chkBalStockNotMin = mdSQLTransEndRet(lsSql)

        If chkBalStockNotMin = 1 Then Return True

        Dim lnR As Integer
        Dim lsItmLs As List(Of String)
        Dim dQty As Decimal
        Dim lsItmName As String
        Dim lclresult As Boolean
        lclresult = True

        lcdtList.AcceptChanges()
        lsItmLs = New List(Of String)
        lsSql = ""
        Dim lsUom As String
        Dim ldtUomTmp As DataTable
        lsUom = ""
        lsItmName = ""

        For lnR = 0 To lcdtList.Rows.Count - 1
            ' A missing rate is logged, then looked up in TStoItmUom by item, branch and unit
            ' name. It falls back to 1 when there is no row or the rate is null.
            If IsDBNull(lcdtList.Rows(lnR)("gdRcvdtlUomRate")) Then
                clsCommon.LogException("gdRcvdtlUomRate is null : " & lcdtList.Rows(lnR)("stoitmid") & ", " &
                                       lcdtList.Rows(lnR)("gdRcvdtlItemName") & ", " & lcdtList.Rows(lnR)("unitName"), Nothing)
                lsUom = " SELECT * FROM TStoItmUom WHERE stoitmid=" & lcdtList.Rows(lnR)("stoitmid") & " AND bchid=" & gnBchid & " AND stoitmuomUnit=N'" & mdDBUtil.mdSQLMkStr(lcdtList.Rows(lnR)("unitName")) & "'"
                ldtUomTmp = New DataTable
                mdSQLFillData(lsUom, ldtUomTmp, Nothing)
                If ldtUomTmp.Rows.Count = 0 Then
                    lcdtList.Rows(lnR)("gdRcvdtlUomRate") = 1
                Else
                    lcdtList.Rows(lnR)("gdRcvdtlUomRate") = If(ldtUomTmp.Rows(0)("stoitmuomRate") Is DBNull.Value, 1, ldtUomTmp.Rows(0)("stoitmuomRate"))
                End If
            End If
            ' Quantity in base units, with the lines above for the same item. For example, 2 units
            ' at a rate of 12 checks 24 against the balance.
            dQty = mdVal(lcdtList.Rows(lnR)("gdRcvdtlQty")) * lcdtList.Rows(lnR)("gdRcvdtlUomRate")
            ' Earlier rows were handled in earlier passes, so their rates are already filled in
            ' here.
            For j As Integer = 0 To lnR - 1
                If lcdtList.Rows(j)("stoitmid") = lcdtList.Rows(lnR)("stoitmid") Then dQty += mdVal(lcdtList.Rows(j)("gdRcvdtlQty")) * lcdtList.Rows(j)("gdRcvdtlUomRate")
            Next

            lsSql = ""
            lsSql &= " declare @stoBalQty float" & vbCrLf
            lsSql &= " declare @IsNoStock int" & vbCrLf
            ' Items whose stoitmType is not 0 return 0 straight away and are never flagged. For
            ' the rest, the balance is the sum of the branch's TStoTrans quantities, and a balance
            ' of 20 against a need of 24 returns 1.
            lsSql &= " IF (" &
                "SELECT stoitmType FROM TStoItmAcc WHERE bchid=" & gnBchid & " and stoitmid=" & lcdtList.Rows(lnR)("stoitmid") &
                ")<>0 BEGIN SELECT 0 RETURN END " & vbCrLf
            lsSql &= " SET @IsNoStock = 0" & vbCrLf
            lsSql &= " SET @stoBalQty = (ISNULL((Select SUM(StoTransQty) From TStoTrans Where bchid=" & gnBchid & " and stoitmid=" & lcdtList.Rows(lnR)("stoitmid") & "),0))" & vbCrLf
            lsSql &= " IF ((@stoBalQty-" & dQty & ")<0) BEGIN SET @IsNoStock = 1 END " & vbCrLf
            lsSql &= " SELECT @IsNoStock " & vbCrLf

            chkBalStockNotMin = mdSQLTransEndRet(lsSql)

            ' Only an Integer result is checked, and each item name is listed once, however many
            ' of its lines fall short.
            If TypeOf chkBalStockNotMin Is Integer Then
                If chkBalStockNotMin = 1 AndAlso Not lsItmLs.Contains(lcdtList.Rows(lnR)("gdRcvdtlItemName")) Then
                    lsItmLs.Add(lcdtList.Rows(lnR)("gdRcvdtlItemName"))
                End If
            End If
        Next
        lcdtList.AcceptChanges()

        ' Any short item shows a numbered warning and makes the check fail.
        If lsItmLs.Count > 0 Then
            lsItmName = ""
            lsItmName &= "Below item are not enough quantity to issue good return." & vbCrLf
            For lnR = 0 To lsItmLs.Count - 1
                lsItmName &= lnR + 1 & ") : " & lsItmLs(lnR) & vbCrLf
            Next
            MsgBox(lsItmName, MsgBoxStyle.Exclamation)
            Return False
        End If

        ' When no item is short, this returns True.
        Return lclresult

    End Function

End Class
