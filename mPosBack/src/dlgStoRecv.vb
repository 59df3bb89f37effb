' Records a stock receipt for one item from a supplier. On load, one query batch reads the item,
' the summed quantity of its stock transactions and the active suppliers. On OK, the input is
' checked and a single SQL batch is built. That batch checks the item's row version, inserts a
' receipt transaction and recomputes the moving-average cost. The dialog closes with OK only when
' that batch returns the item id.
Imports System.Windows.Forms

Public Class dlgStoRecv
    ''' <summary>
    ''' Item id used by both load and save, then overwritten with the id the save batch returns.
    ''' </summary>
    Public _nId As Integer = 0
    Public _nKtnId As Integer = 0
    ''' <summary>
    ''' Row version read at load; save compares it with the stored row to catch changes made since
    ''' the dialog opened.
    ''' </summary>
    Public _nRowVer As Long = 0
    ''' <summary>
    ''' Copy of the supplier rows, kept so the chosen combo text can be mapped back to a supplier
    ''' id.
    ''' </summary>
    Dim _dtSpr As DataTable

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoRecv_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        DispDetail()
    End Sub

    Private Function DispDetail() As Boolean
        Dim cSQL As String = ""
        Dim ds As New DataSet
        Dim dt As New DataTable

        ' The batch returns three result sets in order (item row, summed quantity, suppliers),
        ' read below as tables 0, 1 and 2. The row version is cast to bigint so it fits a Long and
        ' can be written into SQL as a plain number.
        cSQL += " Select *,  CAST(stoitmRowVer AS bigint) as stoitmRowVer64  from TStoItmAcc where stoitmid=" & _nId & "; "
        cSQL += " Select ISNull(SUM(StoTransQty),0) From TStoTrans Where stoitmid=" & _nId & "; "
        cSQL = cSQL + " SELECT  cstsprName,cstsprid FROM  TCstSpr where cstsprIsCst=0 and cstsprActive=1 order by cstsprName; "
        mdSqlComm.mdSQLFillData(cSQL, ds, Nothing)
        dt.Merge(ds.Tables(0))

        ' Assumes the item row exists; an empty result throws here.
        Dim Row As DataRow = dt.Rows(0)
        _nRowVer = Row("stoitmRowVer64")
        Me.txtName.Text = Row("stoitmName")
        ' For example, a sum of 12.5000 is shown as "12.5".
        Me.txtQtyStock.Text = CDec(ds.Tables(1).AsEnumerable()(0)(0)).ToString("##0.####")
        Me.txtPrice.Text = CDec(Row("stoitmCostPrice")).ToString("#,##0.00;-#,##0.00")
        Dim dtSpr As DataTable = ds.Tables(2)
        _dtSpr = New DataTable
        _dtSpr.Merge(dtSpr)
        For i As Integer = 0 To dtSpr.Rows.Count - 1
            cbSpr.Items.Add(dtSpr.Rows(i).Item("cstsprName"))
        Next

        Return True
    End Function
    Private Function Save() As Boolean
        Dim cRes As String
        Dim nSprId As Integer = 0
        Dim nStoTransId As Integer = 0
        Dim oRes As Object
        Dim ret As Boolean = False
        Dim oTmp As String
        Dim cMsg As String
        Dim cTmp As String

        If mdVal(txtQtyRecv.Text) = 0 Then
            MsgBox(mdGetLangString(Me.Name, "QtyCannotEmpty", ""), MsgBoxStyle.Exclamation) : Return False
        ElseIf cbSpr.Text = "" Then
            MsgBox(mdGetLangString(Me.Name, "SupplierCannotEmpty", "Supplier Cannot Empty"), MsgBoxStyle.Exclamation) : Return False
        End If

        ' The first row whose name matches wins. Zero after the loop means the typed text matched
        ' no listed supplier.
        For n As Integer = 0 To _dtSpr.Rows.Count - 1
            If _dtSpr.Rows(n).Item("cstsprName") = cbSpr.Text Then
                nSprId = _dtSpr.Rows(n).Item("cstsprid")
                Exit For
            End If
        Next
        If nSprId = 0 Then
            MsgBox(mdGetLangString(Me.Name, "SupplierCannotEmpty", "Supplier Error"), MsgBoxStyle.Exclamation) : Return False
        End If


        cRes = "" : oTmp = "" : cMsg = "" : cTmp = ""
        mdWait(True)
        cTmp += " declare @stoitmMvAvg money " & vbCrLf
        cTmp += " declare @NewstoitmMvAvg money " & vbCrLf
        cTmp += " declare @stoitmid int " & vbCrLf
        cTmp += " declare @QtyLeft float " & vbCrLf
        cTmp += " declare @QtyTotal float " & vbCrLf
        cTmp += " declare @Count int " & vbCrLf
        cTmp += " declare @StoTransid int " & vbCrLf
        cTmp += " declare @type int " & vbCrLf
        cTmp += " declare @sprid int " & vbCrLf
        cTmp += " declare @docUserNameid int " & vbCrLf
        cTmp += " select @sprid= " + CStr(nSprId) + vbCrLf
        cTmp += " select @stoitmid= " + CStr(_nId) + vbCrLf
        ' If the item changed since load, the count is 0. The batch then returns a message string
        ' instead of an id, which reaches the message box below.
        cTmp += " select @Count=(Select count(*) From TStoItmAcc Where stoitmRowVer=" + CStr(_nRowVer) + ") " & vbCrLf
        cTmp += " if @Count=0 BEGIN select N'" + mdDBUtil.mdSQLMkStr(mdGetLangString("resLang", "ItemUpdatedNeedRefresh", "")) + "' RETURN END " & vbCrLf
        cTmp += " select @stoitmMvAvg=(Select stoitmMvAvg From TStoItmMvg Where stoitmid=@stoitmid) " & vbCrLf
        cTmp += " select @QtyLeft=(Select ISNULL(SUM(StoTransQty),0) From TStoTrans Where stoitmid=@stoitmid) " & vbCrLf
        ' Negative stock is treated as zero so the old average isn't weighted by a negative
        ' quantity.
        cTmp += " if @QtyLeft<0 BEGIN select @QtyLeft=0 END " & vbCrLf
        cTmp += " select @QtyTotal=(@QtyLeft+" + CStr(mdVal(txtQtyRecv.Text)) + ")"
        ' Weighted average, e.g. old average 10 with 4 on hand, receiving 6 at 15: (40+90)/10 =
        ' 13.
        cTmp += " select @NewstoitmMvAvg=(((@stoitmMvAvg*@QtyLeft)+(" + CStr(mdVal(txtQtyRecv.Text) * mdVal(txtPrice.Text)) + "))/@QtyTotal)"
        cTmp += " select @type=" + CStr(5)


        cTmp += " begin transaction " & vbCrLf
        clsDBExec.SQLGetDocName(cTmp, "@docUserNameid", glUsrName, False)

        ' The next id is the current maximum plus one, or 1 for an empty table.
        cTmp += " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
        cTmp += " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,stotransSprid,bchid)  " & vbCrLf
        cTmp += " VALUES (@StoTransid," & mdVal(txtQtyRecv.Text) & ", " & mdVal(txtPrice.Text) & " ,@stoitmid,0, 0, 0, 0,@type,0,GetDate()," & _nKtnId & ",@docUserNameid,@sprid ," & gnBchid & ") " & vbCrLf

        ' With no TStoItmMvg row, a NULL operand makes this test false
        ' and the average and cost price are left unchanged.
        cTmp += " if @NewstoitmMvAvg>0 BEGIN " & vbCrLf
        mdSQLTransSet(cTmp, "TStoItmMvg", "stoitmMvAvg=@NewstoitmMvAvg,stoitmCostPrice=" & CStr(mdVal(txtPrice.Text)), "stoitmid=@stoitmid")
        cTmp += " END " & vbCrLf
        cTmp += " COMMIT TRANSACTION " & vbCrLf
        cTmp += " Select @stoitmid " & vbCrLf
        oRes = mdSQLTransEndRet(cTmp)
        ' An Integer means the batch reached its final select; anything else is shown as a
        ' message.
        If TypeOf oRes Is Integer Then
            _nId = oRes
        Else
            MsgBox(oRes, MsgBoxStyle.Exclamation) : GoTo Exit_Ln
        End If


        ret = True
' Both the success and failure paths pass here, so the wait indicator is always cleared.
Exit_Ln:
        mdWait(False)

        Return ret
    End Function


End Class
