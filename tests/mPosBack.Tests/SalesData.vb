Imports System.Data.SqlClient

' Test data for the report tests: rows as the POS saves them (clsDBExec.SplitCashNew): the header in
' TTrnHdr, its lines in TTrnDtl (each from an order line), its payment in TTrnPym, the stock items in TStoItmAcc
' (of department 1), all of branch 0.
Public Module SalesData

    ' Runs one statement with the values as parameters @p0, @p1, …; returns the first value it reads.
    Public Function ExecSQL(ByVal szSQL As String, ParamArray args() As Object) As Object
        Using conn As New SqlConnection(mdConst.mdGetSQLConnectString()), cmd As New SqlCommand(szSQL, conn)
            For i As Integer = 0 To args.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ' Runs the job while a timer answers every message box with OK and hands each other window that
    ' opens modally to onForm, or closes it; returns the message texts shown.
    Public Function MessagesOf(ByVal job As Action, Optional ByVal onForm As Action(Of Form) = Nothing) As List(Of String)
        Dim lst As New List(Of String), seen As New HashSet(Of Form)
        Using tmrAnswer As New Timer With {.Interval = 200}
            AddHandler tmrAnswer.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                               If Not f.Visible OrElse seen.Contains(f) Then Continue For
                                               If f.GetType().Name = "MessageBoxForm" Then
                                                   If f.DialogResult <> DialogResult.None Then Continue For
                                                   lst.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                                   f.DialogResult = DialogResult.OK
                                               ElseIf f.Modal Then
                                                   seen.Add(f)
                                                   ' Posted, so a window that onForm opens in turn is answered too.
                                                   If onForm Is Nothing Then f.Close() Else f.BeginInvoke(Sub() onForm(f))
                                               End If
                                           Next
                                       End Sub
            tmrAnswer.Start()
            job()
        End Using
        ' Disposed here, not by Mono's finalizer, which fails on a form that had an owner.
        For Each f As Form In seen
            If Not f.IsDisposed Then f.Dispose()
        Next
        Return lst
    End Function

    ' Answers the save-file dialog that opens with this file name.
    Public Function SaveAs(ByVal szFile As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = szFile
                   f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    Public Sub AddStoItem(ByVal nId As Integer, ByVal szCode As String, ByVal szName As String, ByVal decPrice As Decimal, ByVal decCost As Decimal)
        ExecSQL(" INSERT INTO TStoItmAcc(stoitmid,stoitmCode,stoitmName,stoitmPrice,stoitmCostPrice,stoitmMvAvg,stoitmActive,stoitmCanSell,stoitmType,stoitmUnitID,stoitmCatid,ktnid,stoitmCreateDate,bchid) " &
                " VALUES(@p0,@p1,@p2,@p3,@p4,@p4,1,1,0,1,0,1,GETDATE(),0) ", nId, szCode, szName, decPrice, decCost)
    End Sub

    ' A sale (type 1) or invoice (type 4) with one line, paid in full by one payment type. The line
    ' carries the tax code and amount, the cost and the commission; the header their totals.
    Public Sub AddSale(ByVal nHdrId As Integer, ByVal nType As Integer, ByVal dtCreate As Date, ByVal nCstId As Integer,
                       ByVal nStoItmId As Integer, ByVal decQty As Decimal, ByVal decPrice As Decimal, ByVal decCost As Decimal,
                       ByVal szGSTCode As String, ByVal decGST As Decimal, ByVal decCommission As Decimal, ByVal nPymTypeId As Integer)
        Dim decLine As Decimal = decQty * decPrice
        ExecSQL(" INSERT INTO TTrnHdr(trnhdrid,trnhdrType,trnhdrRcpPrfx,trnhdrRcpid,trnhdrRcpStr,trnhdrCreateDate,trnhdrDateTrans,cstid,trnhdrGrossAmt,trnhdrTotalAmt,trnhdrTaxFee,trnhdrCost,trnhdrPymType,trnhdrPymRecvAmt,trnhdrPymChgAmt,trnhdrRoundAmt,trnhdrCreateUserDocid,trnhdrMachineNameid,bchid) " &
                " VALUES(@p0,@p1,N'R',@p0,@p2,@p3,CAST(@p3 AS date),@p4,@p5,@p5+@p6,@p6,@p7,@p8,@p5+@p6,0,@p5+@p6,1,1,0) ",
                nHdrId, nType, "R" & nHdrId.ToString("00000"), dtCreate, nCstId, decLine, decGST, decQty * decCost, nPymTypeId)
        ExecSQL(" INSERT INTO TTrnDtl(trndtlid,trnhdrid,odrhdrid,odrdtlid,trndtlIndex,stoitmid,trndtlLineType,trndtlQty,trndtlPrice,trndtlLineAmt,trndtlRcpLineAmt,trndtlCost,trndtlGSTCode,trndtlGSTAmt,trndtlGSTLineAmt,trndtlGSTPercent,trndtlCommission,trndtlUomRate,trndtlOrderTime,bchid) " &
                " VALUES(@p0,@p0,@p0,@p0,1,@p1,2,@p2,@p3,@p4,@p4,@p5,@p6,@p7,@p4+@p7,6,@p8,1,@p9,0) ",
                nHdrId, nStoItmId, decQty, decPrice, decLine, decQty * decCost, szGSTCode, decGST, decCommission, dtCreate)
        ExecSQL(" INSERT INTO TTrnPym(trnhdrid,pymtypeid,trnpymAmt,trnpymType,trnpymCreateDate,bchid) VALUES(@p0,@p1,@p2,@p1,@p3,0) ",
                nHdrId, nPymTypeId, decLine + decGST, dtCreate)
        ' The last header and line ids, which the POS keeps in TCommon 188 and 189.
        ExecSQL(" UPDATE TCommon SET comInt32=@p0 WHERE comid IN (188,189) AND comInt32<@p0 ", nHdrId)
    End Sub

    ' A stock movement as the POS and the stock screens write it to TStoTrans (type 1 sale, 3 receive).
    Public Sub AddStoTrans(ByVal nId As Integer, ByVal nStoItmId As Integer, ByVal decQty As Decimal, ByVal decCost As Decimal, ByVal nType As Integer, ByVal dtCreate As Date)
        ExecSQL(" INSERT INTO TStoTrans(StoTransid,stoitmid,StoTransQty,StoTransCost,StoTransType,StoTransCreateDate,StoTransUserDocid,StoTransIsNegBal,ktnid,bchid) VALUES(@p0,@p1,@p2,@p3,@p4,@p5,1,0,1,0) ",
                nId, nStoItmId, decQty, decCost, nType, dtCreate)
    End Sub

    ' Goods received from supplier 1 (type 1), or returned to it (type 2), in one line with its tax.
    Public Sub AddGoodsReceived(ByVal nId As Integer, ByVal nLineType As Integer, ByVal dtDoc As Date, ByVal nStoItmId As Integer, ByVal decQty As Decimal,
                                ByVal decAmt As Decimal, ByVal szGSTCode As String, ByVal decGST As Decimal)
        ExecSQL(" IF NOT EXISTS(SELECT * FROM TCstSpr WHERE cstsprid=1) INSERT INTO TCstSpr(cstsprid,cstsprName,cstsprDisp,cstsprCmpRegNo,cstsprActive,cstsprIsCst,bchid) VALUES(1,N'Acme Trading',N'Acme',N'R-1',1,0,0) ")
        ExecSQL(" INSERT INTO TGdRcvHdr(gdRcvhdrid,gdRcvhdrLineType,gdRcvhdrDocDate,gdRcvhdrDateCreated,gdRcvhdrRcpStr,gdRcvhdrAmt,gdRcvhdrGSTAmt,gdRcvhdrRoundAmt,gdRcvhdrRefid,Sprid,bchid) " &
                " VALUES(@p0,@p1,@p2,@p2,@p3,@p4,@p5,@p4+@p5,@p0,1,0) ", nId, nLineType, dtDoc, "GR" & nId.ToString("0000"), decAmt, decGST)
        ExecSQL(" INSERT INTO TGdRcvDtl(gdRcvdtlid,gdRcvhdrid,gdRcvdtlIndex,stoitmid,gdRcvdtlQty,gdRcvdtlUnitAmt,gdRcvdtlLineAmt,gdRcvdtlOrgLineAmt,gdRcvdtlGSTCode,gdRcvdtlGSTPercent,gdRcvdtlGSTAmt,gdRcvdtlGSTLineAmt,gdRcvdtlItemNameDocid,gdRcvdtlUomRate,bchid) " &
                " VALUES(@p0,@p0,1,@p1,@p2,@p3/@p2,@p3,@p3,@p4,6,@p5,@p3+@p5,1,1,0) ", nId, nStoItmId, decQty, decAmt, szGSTCode, decGST)
    End Sub

    ' Voids a sale through the POS's own void (a reversing receipt of type 7); returns its id.
    Public Function VoidSale(ByVal nHdrId As Integer) As Integer
        Dim nNewId As Integer, szErr As String = "", szDpst As String = ""
        Xunit.Assert.Empty(MessagesOf(Sub() Xunit.Assert.True(clsDBExec.RefundVoidTrans(nHdrId, nNewId, 0, glUsrName, szErr, "Wrong item", "PC1", False, szDpst), szErr)))
        Return nNewId
    End Function

End Module
