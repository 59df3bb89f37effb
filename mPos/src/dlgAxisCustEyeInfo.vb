''' <summary>
''' One prescription record of an eyewear customer (TAxisCstEye): customer, date, prescription
''' reference and, when sluDeposit is shown, the deposit bill it belongs to. _axiscsteyeid names the
''' record to edit (0 adds one) and holds the saved record's id after OK.
''' </summary>
Public Class dlgAxisCustEyeInfo
    Public _axiscsteyeid As Integer = 0
    ''' <summary>
    ''' Keeps the loaded deposit id until Shown, because the deposit list is only filled after the
    ''' customer is known and the deposit link is visible.
    ''' </summary>
    Private _dpsthdrid As Object = Nothing

    Private Sub dlgAxisCustEyeInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Returns two tables: table 0 holds the active customers of branch gnBchid, and table 1
        ' holds the record with the given id, which is empty when no row matches.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam( _
            " Select cstid,cstDispName,cstIC,cstTel from TCst where cstActive=1 and bchid=@p0; " & _
            " Select * from TAxisCstEye where axiscsteyeid=@p1; ", gnBchid, _axiscsteyeid)
        sluCst.Properties.DataSource = ds.Tables(0)
        sluCst.Properties.ValueMember = "cstid"
        sluCst.Properties.DisplayMember = "cstDispName"
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstDispName", "Display name", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstIC", "IC", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCstView, "cstTel", "Tel", True, False)
        sluDeposit.Properties.ValueMember = "trnhdrid"
        sluDeposit.Properties.DisplayMember = "trnhdrRcpStr"
        clsDevEx.SearchlookupeditAddColumn(sluDepositView, "trnhdrRcpStr", "Deposit", True, False)
        clsDevEx.SearchlookupeditAddColumn(sluDepositView, "trnhdrCreateDate", "Date", True, False)

        ' Now stays as the date when there is no record or the stored date is null.
        dateDocDate.DateTime = Now
        If ds.Tables(1).Rows.Count > 0 Then
            Dim dr As DataRow = ds.Tables(1).Rows(0)
            If dr("axiscsteyeDocDate") IsNot DBNull.Value Then dateDocDate.DateTime = dr("axiscsteyeDocDate")
            txtRxRef.EditValue = dr("axiscsteyeRxRef").ToString
            sluCst.EditValue = dr("cstid")
            _dpsthdrid = If(dr("dpsthdrid") Is DBNull.Value, Nothing, dr("dpsthdrid"))
        End If
    End Sub

    ''' <summary>
    ''' The deposits are listed once the form shows, when sluDeposit.Visible tells whether the
    ''' caller hid the deposit link.
    ''' </summary>
    Private Sub dlgAxisCustEyeInfo_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Called directly so the deposit list is filled for the customer set in Load; it returns
        ' early when the deposit link is hidden.
        sluCst_EditValueChanged(Nothing, Nothing)
        If sluDeposit.Visible Then sluDeposit.EditValue = _dpsthdrid
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        clsForm.DoPaint(Me, sender, e)
    End Sub

    ''' <summary>Lists the customer's deposit bills that are not voided.</summary>
    Private Sub sluCst_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sluCst.EditValueChanged
        ' With no customer there is nothing to list, and a hidden deposit link needs no list.
        If sluCst.EditValue Is Nothing OrElse Not sluDeposit.Visible Then Exit Sub
        sluDeposit.Properties.DataSource = mdSqlComm.mdSQLFillParam( _
            " Select trnhdrid, trnhdrRcpStr, trnhdrCreateDate from TTrnHdr where cstid=@p0 and trnhdrType=@p1 and trnhdrVoidDate is null order by trnhdrid desc ", _
            sluCst.EditValue, CInt(enumTrnHdrLineType.HdrLineDpstRecv)).Tables(0)
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' Without a customer, OK does nothing and the dialog stays open.
        If sluCst.EditValue Is Nothing Then Exit Sub
        Dim szSQL As String = " DECLARE @id int " & vbCrLf & " BEGIN TRANSACTION " & vbCrLf
        If _axiscsteyeid = 0 Then
            ' The exclusive app lock stops concurrent inserts from reading the same MAX, so an id
            ' of 41 leads to 42, and an empty table leads to 1.
            szSQL &= " EXEC sp_getapplock @Resource='TAxisCstEye', @LockMode='Exclusive' " & vbCrLf
            szSQL &= " SET @id=ISNULL((SELECT MAX(axiscsteyeid) FROM TAxisCstEye),0)+1 " & vbCrLf
            szSQL &= " INSERT INTO TAxisCstEye(axiscsteyeid,axiscsteyeDocDate,axiscsteyeRxRef,cstid,dpsthdrid,bchid) VALUES(@id,@p1,@p2,@p3,@p4,@p5) " & vbCrLf
        Else
            szSQL &= " SET @id=@p0 " & vbCrLf
            szSQL &= " UPDATE TAxisCstEye SET axiscsteyeDocDate=@p1,axiscsteyeRxRef=@p2,cstid=@p3,dpsthdrid=@p4 WHERE axiscsteyeid=@id " & vbCrLf
        End If
        szSQL &= " COMMIT TRANSACTION " & vbCrLf & " SELECT @id " & vbCrLf
        ' A hidden deposit link saves Nothing instead of any earlier selection.
        Dim dpsthdrid As Object = If(sluDeposit.Visible, sluDeposit.EditValue, Nothing)
        ' Arguments map to @p0..@p5 in order; @p0 is not used on the insert path.
        Dim ds As DataSet = mdSqlComm.mdSQLFillParam(szSQL, _axiscsteyeid, dateDocDate.DateTime, If(txtRxRef.EditValue, "").ToString, sluCst.EditValue, dpsthdrid, gnBchid)
        ' Reads the value from the final SELECT @id, so the caller gets the new or kept id.
        _axiscsteyeid = ds.Tables(0).Rows(0)(0)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btCancel_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
