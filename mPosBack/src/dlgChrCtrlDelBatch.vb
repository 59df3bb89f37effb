' Shows the latest type 2 record (read from VChrTrn) of this cashier machine's most recent batch
' and lets the user delete it. On load it fills a table from SQL, stores the row's chrtrndbid in
' _nId and shows the amount and time; with no row it hides the fields and the delete button. The
' delete button then removes the row with that id from TChrTrn.
Imports System.Xml.Linq
Imports mPosBack.mdTools
Imports mPosBack.mdSqlComm
Imports mPosBack.mdConst

Public Class dlgChrCtrlDelBatch
    ''' <summary>
    ''' Holds the chrtrndbid found on load; it is set only when a row exists, and only then is the
    ''' delete button visible.
    ''' </summary>
    Dim _nId As Integer = 0
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgChrCtrlDelBatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        mdChgCulture(Me, GetType(dlgChrCtrlDelBatch))
        Dim xO As XNamespace
        xO = XNamespace.Get("")
        Dim x As XElement = New XElement(xO + "a")
        ' The CDATA text works as a multi-line SQL literal. The batch used is the one on this
        ' machine's row with the highest chrtrndbid, or 0 when there is none.
        x.Add(New XCData(vbLf & vbLf & "declare @BatchNo int" & vbLf & _
                         "declare @MachineName nvarchar(250)" & vbLf & vbLf & _
                         "Set @MachineName=N'{0}'" & vbLf & _
                         "set @BatchNo=(select top 1 chrtrnBatch from VChrTrn " & _
                         " where  MachineName=@MachineName order by chrtrndbid desc)" & vbLf & _
                         "if(@BatchNo is null) begin set @BatchNo=0 end" & vbLf & vbLf & _
                         "select * from VChrTrn where chrtrnBatch=@BatchNo and chrtrnType=2 " & _
                         " and  MachineName=@MachineName" & vbLf & vbLf & _
                         "        "))

        Dim szSql As String = x.Value
        Dim oDt As New DataTable
        ' Single quotes are doubled before the name goes into N'{0}', so a name like O'B becomes
        ' O''B.
        mdSQLFillData(String.Format(szSql, Replace(clsCommon.GetCashierMachineName(""), "'", "''")), oDt, Nothing)

        If oDt.Rows.Count > 0 Then
            _nId = oDt(0)("chrtrndbid")
            ' The sign is dropped, so an amount of -1234.5 shows as 1,234.50.
            txtAmt.Text = CDec(Math.Abs(oDt(0)("chrtrnAmount"))).ToString("#,##0.00;-#,##0.00")
            txtDate.Text = Format(oDt(0)("chrtrnCreateTime"), gszDateTimeShortFormat)

            lbMsg.Visible = False

        Else
            lbMsg.Text = " No Closing Cash Record can be Delete"
            lbMsg.Visible = True
            Label2.Visible = False
            Label3.Visible = False
            txtAmt.Visible = False
            txtDate.Visible = False
            btDelete.Visible = False
        End If
    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        If MsgBox(mdGetLangString("Global", "AreYouSureToDelete", ""), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Dim sSQL As String = "Delete from TChrTrn where chrtrndbid=" & _nId
            mdSQLTransEndRet(sSQL)
            Me.Close()
        End If
    End Sub
End Class
