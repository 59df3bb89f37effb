' Runs the kitchen display panels. Each panel is a DataGridView bound to lcdtList(nIndex) and
' shows the open kitchen lines of one order. The order header shown in each panel is kept in
' _nOdrHdr and the current kitchen in _nKtnid. Loading a panel goes through SQLRefreshMenu, then
' LVRefresh, which merges the rows, then DoColor, which builds each row's status button, display
' text and weight. DoWeight reprices a weight-priced line through UpdatePrice. UpdatePrice writes
' only if the database row is unchanged, and otherwise turns the panel's Refresh button red
' through DoRefreshBtn until btRefresh reloads that panel.
Imports System
Imports System.Data.SqlClient
Imports System.Xml.Linq

Imports Newtonsoft.Json

Partial Public Class frmKtnMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a new price and line amount for drRef's detail row, but only if the database still
    ''' holds the values drRef was loaded with. It returns True only when the row was written. drRef
    ''' must still carry the old values when it is passed in, because they form the match condition.
    ''' </summary>
    Private Function UpdatePrice(ByVal drRef As DataRow, ByVal nIndex As Integer, ByVal odrdtlPrice As Decimal, ByVal decLineAmt As Decimal) As Boolean
        Dim ds As DataSet
        Dim ssql As String
        Dim odrdtlid As Integer
        Dim ret As Boolean
        Dim odrdtlStr As String
        Dim orderdtlXML As String

        odrdtlid = CInt(drRef("odrdtlid"))

        ' The batch counts VKtnDtl rows that match the old line amount, the three descriptions and
        ' both kitchen flags. It updates TOdrDtl only when exactly one row matches, then returns
        ' the 1/0 flag, the kitchen's open lines for the order, and the single detail row, in that
        ' order.
        Dim xt As XElement _
          = <a><![CDATA[

DECLARE @count int
DECLARE @ktnid int
DECLARE @odrdtlid int
DECLARE @odrhdrid int


DECLARE @OldodrdtlKtnEnd bit
DECLARE @OldodrdtlKtnPrepared int

DECLARE @odrdtlPriceNew money
DECLARE @odrdtlLineAmt money
DECLARE @odrdtlLineAmtNew money

DECLARE @odrdtlDesp1 nvarchar(250)
DECLARE @odrdtlDesp2 nvarchar(250)
DECLARE @odrdtlDesp3 nvarchar(250)



Set @odrdtlid={0}
Set @odrhdrid={1}
Set @odrdtlLineAmt={2}

Set @OldodrdtlKtnPrepared={3}
Set @OldodrdtlKtnEnd={4}


Set @ktnid={5}
Set @odrdtlDesp1=N'{6}'
Set @odrdtlDesp2=N'{7}'
Set @odrdtlDesp3=N'{8}'
Set @odrdtlPriceNew={9}
Set @odrdtlLineAmtNew={10}

Begin Transaction
set @count=(select count(*) from VKtnDtl where odrdtlid=@odrdtlid and odrhdrid=@odrhdrid and odrdtlLineAmt=@odrdtlLineAmt 
                                    and odrdtlDesp1=@odrdtlDesp1 and odrdtlDesp2=@odrdtlDesp2 and odrdtlDesp3=@odrdtlDesp3
                                    and odrdtlKtnPrepared=@OldodrdtlKtnPrepared and odrdtlKtnEnd=@OldodrdtlKtnEnd)

if @count=1 begin
--Begin Transaction
--Commit  Transaction
    update TOdrDtl SET odrdtlPrice=@odrdtlPriceNew,odrdtlLineAmt=@odrdtlLineAmtNew  where odrdtlid=@odrdtlid
    select 1
end else begin
    select 0
end
Commit  Transaction
select * from VKtnDtl where odrdtlKtnEnd=0 and ktnid=@ktnid and odrhdrid=@odrhdrid
select * from VKtnDtl where odrdtlid=@odrdtlid

        ]]></a>
        ' xt.Value is the raw CDATA text, and its {0}..{10} placeholders are filled positionally
        ' by the String.Format below.
        ssql = xt.Value
        ds = New DataSet
        ' The boolean odrdtlKtnEnd becomes a 1/0 literal so it can be compared with the bit
        ' column. The description texts go through mdSQLMkStr before being placed inside the
        ' N'...' literals.
        ssql = String.Format(ssql, _
                             CInt(drRef("odrdtlid")), _
                             CInt(drRef("odrhdrid")), _
                             CDbl(drRef("odrdtlLineAmt")), _
                             CInt(drRef("odrdtlKtnPrepared")), _
                             If(CBool(drRef("odrdtlKtnEnd")), 1, 0), _
                             CInt(drRef("ktnid")), _
                             mdDBUtil.mdSQLMkStr(CStr(drRef("odrdtlDesp1"))), _
                             mdDBUtil.mdSQLMkStr(CStr(drRef("odrdtlDesp2"))), _
                             mdDBUtil.mdSQLMkStr(CStr(drRef("odrdtlDesp3"))), _
                             odrdtlPrice, _
                             decLineAmt)

        ' FillData loads each SELECT of the batch into its own table: Tables(0) holds the flag,
        ' Tables(1) the open lines and Tables(2) the updated row.
        Using _SQLConn As New clsSQLConn(mdConst.mdGetSQLConnectString)
            _SQLConn.FillData(ssql, ds)
        End Using

        odrdtlStr = clsCommon.GetXMLFromTbl(ds.Tables(1))
        orderdtlXML = clsCommon.GetXMLFromTbl(ds.Tables(1))

        ' A flag of 0 means the row no longer matched, so the panel is marked stale. For example,
        ' if another station set odrdtlKtnPrepared from 0 to 1 after this grid was loaded, the
        ' count is 0, nothing is written, and the Refresh button turns red.
        ret = False
        If ds.Tables(0).Rows(0).Item(0) = 0 Then
            ret = True
        End If

        DoRefreshBtn(nIndex, ret)
        If ds.Tables(0).Rows(0).Item(0) <> 1 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Restyles the status and weight button cells of every row when nRowIndex is -1, or of one row
    ''' otherwise. It also rebuilds odrdtlDisp and WeightStr. It assumes grid row n and
    ''' lcdtList(nIndex) row n are the same record.
    ''' </summary>
    Private Sub DoColor(ByVal dgLV As DataGridView, ByVal nRowIndex As Integer, ByVal nIndex As Integer)

        Dim nFromRow As Integer
        Dim nToRow As Integer
        Dim nRow As Integer
        Dim decWeight As Decimal


        ' Layout is suspended so that the many per-cell style changes are applied in one pass.
        dgLV.SuspendLayout()
        If nRowIndex = -1 Then
            nFromRow = 0
            nToRow = dgLV.Rows.Count - 1
        Else
            nFromRow = nRowIndex
            nToRow = nRowIndex
        End If
        For nRow = nFromRow To nToRow

            ' Three states are shown: prepared but not ended shows "P" on yellow, not prepared
            ' shows blank on white, and ended shows "OK" on blue. A row with odrdtlKtnEnd False
            ' and any other Prepared value keeps its previous styling.
            If dgLV.Rows(nRow).Cells("odrdtlKtnPrepared").Value = 1 AndAlso _
                dgLV.Rows(nRow).Cells("odrdtlKtnEnd").Value = False Then

                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Value = "P"
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.BackColor = Color.Yellow
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.ForeColor = Color.Black
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionBackColor = Color.Yellow
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionForeColor = Color.Black

            ElseIf dgLV.Rows(nRow).Cells("odrdtlKtnPrepared").Value = 0 AndAlso _
                dgLV.Rows(nRow).Cells("odrdtlKtnEnd").Value = False Then

                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Value = ""
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.BackColor = Color.White
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.ForeColor = Color.Black
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionBackColor = Color.White
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionForeColor = Color.Black

            ElseIf dgLV.Rows(nRow).Cells("odrdtlKtnEnd").Value = True Then

                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Value = "OK"
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.BackColor = Color.Blue
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.ForeColor = Color.White
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionBackColor = Color.Blue
                CType(dgLV.Rows(nRow).Cells("ktndtlStatusStrButton"), DataGridViewButtonCell).Style.SelectionForeColor = Color.White
            End If
            ' For price type 0 the weight button gets black text on black, which hides its
            ' caption.
            If dgLV.Rows(nRow).Cells("ktndtlmapItmPriceType").Value = 0 Then
                CType(dgLV.Rows(nRow).Cells("WeightStrButton"), DataGridViewButtonCell).Style.BackColor = Color.Black
                CType(dgLV.Rows(nRow).Cells("WeightStrButton"), DataGridViewButtonCell).Style.ForeColor = Color.Black
                CType(dgLV.Rows(nRow).Cells("WeightStrButton"), DataGridViewButtonCell).Style.SelectionBackColor = Color.Black
                CType(dgLV.Rows(nRow).Cells("WeightStrButton"), DataGridViewButtonCell).Style.SelectionForeColor = Color.Black
            End If

            ' The display text is rebuilt from scratch each time, so repeated calls do not keep
            ' appending. It is Desp1, a new line, Desp3, a comma, then Desp2 rendered by
            ' PropCodeToView.
            lcdtList(nIndex).Rows(nRow).Item("odrdtlDisp") = lcdtList(nIndex).Rows(nRow).Item("odrdtlDesp1") & vbCrLf & _
                lcdtList(nIndex).Rows(nRow).Item("odrdtlDesp3") & ", " & _
                clsCommon.PropCodeToView(CStr(lcdtList(nIndex).Rows(nRow).Item("odrdtlDesp2")), mdConst.enumPropListType.Comma)
            ' A price of -1000 marks a line with no price entered yet. The price line is left out
            ' here, WeightStr shows "X" below, and DoWeight opens with a blank weight.
            If CDec(lcdtList(nIndex).Rows(nRow).Item("odrdtlPrice")) <> CDec(-1000) Then
                lcdtList(nIndex).Rows(nRow).Item("odrdtlDisp") += _
                    vbCrLf & " " & CDec(lcdtList(nIndex).Rows(nRow).Item("odrdtlPrice")).ToString(mdConst.gszCurrencyFormat)
            End If
            lcdtList(nIndex).Rows(nRow).Item("odrdtlDisp") += vbCrLf
            If CInt(lcdtList(nIndex).Rows(nRow).Item("ktndtlmapItmPriceType")) = 1 Then
                If CDec(lcdtList(nIndex).Rows(nRow).Item("odrdtlPrice") = -1000) Then
                    lcdtList(nIndex).Rows(nRow).Item("WeightStr") = "X"
                Else
                    ' Weight is (price - base) / rate, the inverse of the formula in DoWeight. For
                    ' example, price 17, base 5 and rate 4 give 12 / 4 = 3.
                    decWeight = (CDec(lcdtList(nIndex).Rows(nRow).Item("odrdtlPrice")) - CDec(lcdtList(nIndex).Rows(nRow).Item("ktndtlmapItmPriceBase"))).ToString("#,##0.00;-#,##0.00") / CDec(lcdtList(nIndex).Rows(nRow).Item("ktndtlmapItmPriceRate"))
                    lcdtList(nIndex).Rows(nRow).Item("WeightStr") = decWeight
                End If
            End If
        Next
        ' Resumes layout and forces a repaint so that the new styles and text appear at once.
        dgLV.ResumeLayout(True)
        dgLV.Refresh()

    End Sub

    ''' <summary>
    ''' Replaces a panel's contents with ds.Tables(0) and records odrhdrid as the panel's order
    ''' header. It then sizes the text column, restyles all rows and sets the panel's table label.
    ''' </summary>
    Private Sub LVRefresh(ByVal nIndex As Integer, ByVal odrhdrid As Integer, ByVal ds As DataSet)
        Dim nDesp3Width As Integer
        Dim nPriceWidth As Integer
        Dim nmncatNameWidth As Integer
        Dim dgLV As DataGridView
        Dim lblTable As Label

        lcdtList(nIndex).Clear()
        _nOdrHdr(nIndex) = odrhdrid
        dgLV = _dgLV(nIndex)
        lcdtList(nIndex).Merge(ds.Tables(0))

        ' Hidden optional columns count as zero width, so the text column takes up their space.
        nPriceWidth = If(dgLV.Columns("WeightStrButton").Visible, dgLV.Columns("WeightStrButton").Width, 0)
        nmncatNameWidth = If(dgLV.Columns("ktndtlmncatName").Visible, dgLV.Columns("ktndtlmncatName").Width, 0)

        ' The text column gets whatever client width the other columns leave. For example, with a
        ' client width of 800, qty 50, visible weight 80, hidden category, status 60, print 60 and
        ' no row headers: 800-50-80-0-60-60-1-5 = 544.
        nDesp3Width = dgLV.ClientRectangle.Width - dgLV.Columns("odrdtlQty").Width - nPriceWidth - nmncatNameWidth - dgLV.Columns("ktndtlStatusStrButton").Width - dgLV.Columns("PrintButton").Width - _
            IIf(dgLV.RowHeadersVisible, dgLV.RowHeadersWidth + 1, 1) - 5
        dgLV.Columns("odrdtlDisp").Width = nDesp3Width

        ' Runs after the merge because DoColor composes odrdtlDisp from the newly merged rows.
        Call DoColor(dgLV, -1, nIndex)

        ' Panel indexes 0 to 5 map to labels lbTbl1 to lbTbl6.
        If nIndex = 0 Then
            lblTable = lbTbl1
        ElseIf nIndex = 1 Then
            lblTable = lbTbl2
        ElseIf nIndex = 2 Then
            lblTable = lbTbl3
        ElseIf nIndex = 3 Then
            lblTable = lbTbl4
        ElseIf nIndex = 4 Then
            lblTable = lbTbl5
        ElseIf nIndex = 5 Then
            lblTable = lbTbl6
        End If

        ' The label uses the order number of the first row, and an empty result clears it.
        If ds.Tables(0).Rows.Count = 0 Then
            lblTable.Text = ""
        Else
            lblTable.Text = "Table " & ds.Tables(0).Rows(0).Item("odrhdrOrderNo")
        End If
        ' Row heights are fitted after DoColor has set the multi-line odrdtlDisp text.
        dgLV.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
    End Sub

    ''' <summary>
    ''' Lets the user enter a weight and rate for a weight-priced line. It turns them into a price
    ''' and line amount, stores these through UpdatePrice, and updates the local row only if the
    ''' store succeeded.
    ''' </summary>
    Private Sub DoWeight(ByVal dgLV As DataGridView, ByVal nRowIndex As Integer, ByVal nIndex As Integer)
        Dim drref As DataRow

        Dim decPrice As Decimal
        Dim odrdtlid As Integer

        Dim dlg As dlgOrder_PriceRate

        Dim PriceF As Decimal
        Dim Rate As Decimal
        Dim ktndtlmapItmPriceType As Integer

        drref = CType(dgLV.Rows(nRowIndex).DataBoundItem, DataRowView).Row
        decPrice = CDec(drref.Item("odrdtlPrice"))
        odrdtlid = CInt(drref.Item("odrdtlid"))
        ktndtlmapItmPriceType = CInt(drref.Item("ktndtlmapItmPriceType"))
        ' Lines with price type 0 are not weight-priced, so no dialog is shown.
        If ktndtlmapItmPriceType = 0 Then
            Exit Sub
        End If

        dlg = New dlgOrder_PriceRate
        ' The dialog is prefilled with the current weight worked back from the price, or left
        ' blank when no price has been set (-1000).
        If decPrice = CDec(-1000) Then
            dlg.txtWeight.Text = ""
        Else
            dlg.txtWeight.Text = (decPrice - CDec(drref.Item("ktndtlmapItmPriceBase"))).ToString("#,##0.00;-#,##0.00") / CDec(drref.Item("ktndtlmapItmPriceRate"))
        End If
        ' The dialog title shows the item's unit, or "Weight" when the unit is empty.
        dlg.lbTitle.Text = If(drref.Item("ktndtlmapItmPriceUnit") = "", "Weight", drref.Item("ktndtlmapItmPriceUnit"))
        dlg.txtRate.Text = CDec(drref.Item("ktndtlmapItmPriceRate")).ToString("##0.####")

        Dim decPriceDesp3 As Decimal
        Dim decLineAmt As Decimal
        ' The Finally block disposes the dialog on every path, including the Exit Sub branches.
        Try
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Rate = mdVal(dlg.txtRate.Text)

            ' Price is rate × weight + base, with the rate taken from the dialog so that an edited
            ' rate applies. For example, rate 4, weight 2.5 and base 5 give 15.
            PriceF = (mdVal(dlg.txtRate.Text) * mdVal(dlg.txtWeight.Text)) + CDec(drref.Item("ktndtlmapItmPriceBase"))

            ' Formatting to two decimals and parsing back rounds the price to cents.
            decPrice = CDec((PriceF).ToString("#,##0.00;-#,##0.00"))
            decPriceDesp3 = clsCommon.PropCodeToPrice(CStr(drref.Item("odrdtlDesp3")))
            ' Line amount is (Desp3 surcharge + price) × qty, also rounded to cents. For example,
            ' a surcharge of 1.50, price 15 and qty 2 give 33.00.
            decLineAmt = CDec(CDec((decPriceDesp3 + decPrice) * drref.Item("odrdtlQty")).ToString("#,##0.00;-#,##0.00"))
            ' This must run before the row is changed below, since UpdatePrice matches on drref's
            ' old values. On rejection the local row stays as loaded and the panel's Refresh
            ' button is already red.
            If UpdatePrice(drref, nIndex, decPrice, decLineAmt) = False Then
                Exit Sub
            End If

            drref("WeightStr") = dlg.txtWeight.Text
            drref("odrdtlPrice") = decPrice
            drref("odrdtlLineAmt") = decLineAmt
            ' Only the edited row is restyled, which also recomputes its WeightStr and display
            ' text.
            Call DoColor(dgLV, nRowIndex, nIndex)
        Else
            Exit Sub
        End If
        Finally
            dlg.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Sends the clicked line to this PC's kitchen printer. For a take-away line, every take-away
    ''' line in the same grid is sent with it.
    ''' </summary>
    Private Sub DoPrint(ByVal dgLV As DataGridView, ByVal nRowIndex As Integer, ByVal nIndex As Integer)

        Dim drref As DataRow
        Dim decPrice As Decimal
        Dim odrdtlid As Integer
        Dim ktndtlmapItmPriceType As Integer

        Dim ssql As String

        Dim ds As DataSet
        Dim PCPrintPOS As clsPrintPOS

        drref = CType(dgLV.Rows(nRowIndex).DataBoundItem, DataRowView).Row
        decPrice = CDec(drref.Item("odrdtlPrice"))
        odrdtlid = CInt(drref.Item("odrdtlid"))
        ktndtlmapItmPriceType = CInt(drref.Item("ktndtlmapItmPriceType"))

        Dim szWhere As String
        Dim nTake As Integer

        szWhere = " odrdtlid=" & odrdtlid
        ' The clicked row's id is already in szWhere, so repeating it in the OR list changes
        ' nothing.
        If CBool(dgLV.Rows(nRowIndex).Cells("odrdtlTakeAway").Value) Then
            For nTake = 0 To dgLV.Rows.Count - 1
                If CBool(dgLV.Rows(nTake).Cells("odrdtlTakeAway").Value) Then
                    szWhere += " OR odrdtlid=" & dgLV.Rows(nTake).Cells("odrdtlid").Value
                End If
            Next
        End If

        ' One batch holds two SELECTs. Tables(0) gets this machine's POSKitchen printer entry and
        ' Tables(1) gets the lines to print.
        ssql = " Select piPCName,piDevName from TPntInfo where piType=" & mdConst.enumKeyPlace.POSKitchen & " AND piPCName=N'" & _
            mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'"

        ssql &= " select * from VOdrFull where " & szWhere

        ds = New DataSet
        ssql = String.Format(ssql)

        Using _sql As New clsSQLConn(mdConst.mdGetSQLConnectString)
            _sql.FillData(ssql, ds)
        End Using

        ' Without a printer entry for this machine, nothing is printed.
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        ' The whole dataset goes to the printer class, with the device name taken from the first
        ' printer row.
        PCPrintPOS = New clsPrintPOS(mdConst.enumSendPostchatType.NoSendPostchat)
        PCPrintPOS.PCKtnPrint(CStr(ds.Tables(0).Rows(0).Item("piDevName")), ds)

    End Sub

    ''' <summary>
    ''' Shows on the panel's Refresh button, in red, that its grid no longer matches the database;
    ''' False restores the normal colour.
    ''' </summary>
    Private Sub DoRefreshBtn(ByVal nIndex As Integer, ByVal bRefresh As Boolean)
        ' The search covers nested controls by name, so index 0 finds btRefresh1. If no such
        ' control exists, nothing happens.
        Dim ctl() As Control = Me.Controls.Find("btRefresh" & (nIndex + 1), True)
        If ctl.Length > 0 Then ctl(0).ForeColor = If(bRefresh, Color.Red, Color.Black)
    End Sub

    ''' <summary>
    ''' Lets the user choose which order a panel shows. Each panel's button maps to its index.
    ''' </summary>
    Private Sub btTblSel_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles _
    btTblSel3.ClickButtonArea, _
    btTblSel2.ClickButtonArea, _
    btTblSel1.ClickButtonArea, _
    btTblSel4.ClickButtonArea, _
    btTblSel5.ClickButtonArea, _
    btTblSel6.ClickButtonArea


        Dim nIndex As Integer
        Dim dgLV As DataGridView

        nIndex = 0
        If Sender.Equals(btTblSel1) Then
            nIndex = 0
            dgLV = dgLV1
        ElseIf Sender.Equals(btTblSel2) Then
            nIndex = 1
            dgLV = dgLV2
        ElseIf Sender.Equals(btTblSel3) Then
            nIndex = 2
            dgLV = dgLV3
        ElseIf Sender.Equals(btTblSel4) Then
            nIndex = 3
            dgLV = dgLV4
        ElseIf Sender.Equals(btTblSel5) Then
            nIndex = 4
            dgLV = dgLV5
        ElseIf Sender.Equals(btTblSel6) Then
            nIndex = 5
            dgLV = dgLV6
        End If

        Dim ds As DataSet
        ' The dataset for the panel's current order header, built with the current kitchen, is
        ' passed to the selection dialog.
        ds = SQLRefreshMenu(_nKtnid, _nOdrHdr(nIndex), False)

        Using dlgPCKtnSelTbl As New dlgPCKtnSelTbl
        dlgPCKtnSelTbl._ds = ds
        dlgPCKtnSelTbl._fKtnMain = Me
        ' On OK the panel is reloaded with the chosen order header. Cancel leaves the panel
        ' unchanged.
        If dlgPCKtnSelTbl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ds = SQLRefreshMenu(_nKtnid, dlgPCKtnSelTbl._odrhdrid, False)
            Call LVRefresh(nIndex, dlgPCKtnSelTbl._odrhdrid, ds)
        Else
            Exit Sub
        End If
        End Using


    End Sub

    ''' <summary>
    ''' Reloads one panel from the database and clears its stale marker.
    ''' </summary>
    Private Sub btRefresh_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles _
        btRefresh3.ClickButtonArea, _
        btRefresh2.ClickButtonArea, _
        btRefresh1.ClickButtonArea, _
        btRefresh4.ClickButtonArea, _
        btRefresh5.ClickButtonArea, _
        btRefresh6.ClickButtonArea


        Dim nIndex As Integer
        Dim dgLV As DataGridView

        nIndex = 0
        If Sender.Equals(btRefresh1) Then
            nIndex = 0
            dgLV = dgLV1
        ElseIf Sender.Equals(btRefresh2) Then
            nIndex = 1
            dgLV = dgLV2
        ElseIf Sender.Equals(btRefresh3) Then
            nIndex = 2
            dgLV = dgLV3
        ElseIf Sender.Equals(btRefresh4) Then
            nIndex = 3
            dgLV = dgLV4
        ElseIf Sender.Equals(btRefresh5) Then
            nIndex = 4
            dgLV = dgLV5
        ElseIf Sender.Equals(btRefresh6) Then
            nIndex = 5
            dgLV = dgLV6
        End If
        ' An empty panel has no order header (0), so there is nothing to reload.
        If _nOdrHdr(nIndex) = 0 Then
            Exit Sub
        End If
        Dim ds As DataSet
        ds = SQLRefreshMenu(_nKtnid, _nOdrHdr(nIndex), False)

        Call LVRefresh(nIndex, _nOdrHdr(nIndex), ds)
        ' This resets the red marker that UpdatePrice sets when a write is rejected.
        Call DoRefreshBtn(nIndex, False)


    End Sub

    ''' <summary>
    ''' Switches the kitchen this station shows. All panels are emptied and the choice is recorded
    ''' for this machine in TPntInfo.
    ''' </summary>
    Private Sub btDeptSel_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btDeptSel.ClickButtonArea
        Dim dlg As dlgPCKtnDeptSel
        dlg = New dlgPCKtnDeptSel
        dlg._ktnid = _nKtnid
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ' Choosing the current kitchen again keeps the panels as they are.
            If _nKtnid = dlg._ktnid Then
                Exit Sub
            End If

            Dim ds As DataSet

            Dim nIndex As Integer
            ' Every panel is cleared because its orders were loaded for the previous kitchen.
            For nIndex = 0 To _nOdrHdr.Length - 1
                _nOdrHdr(nIndex) = 0
                lcdtList(nIndex).Clear()
                Call DoRefreshBtn(nIndex, False)
            Next

            lbTbl1.Text = ""
            lbTbl2.Text = ""
            lbTbl3.Text = ""
            lbTbl4.Text = ""
            lbTbl5.Text = ""
            lbTbl6.Text = ""

            ds = New DataSet
            Dim ssql As String
            ' Stores the new kitchen's name in piCmd of this machine's POSKitchen row. FillData is
            ' used here only to run the UPDATE.
            ssql = " Update TPntInfo SET  piCmd=(Select ktnName from TKitchen where ktnid=" & dlg._ktnid & ")" & _
                "   where piType=" & mdConst.enumKeyPlace.POSKitchen & " AND piPCName=N'" & _
            mdDBUtil.mdSQLMkStr(System.Environment.MachineName) & "'"

            ssql = String.Format(ssql)
            Using _sql As New clsSQLConn(mdConst.mdGetSQLConnectString)
                _sql.FillData(ssql, ds)
            End Using

            ' _nKtnid changes only after the database write, so a failed write leaves the old
            ' kitchen selected.
            _nKtnid = dlg._ktnid
        End If
    End Sub

    Private Sub btExit_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btExit.ClickButtonArea
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills the panels in order with the kitchen's orders. Panels left over when there are fewer
    ''' orders are cleared.
    ''' </summary>
    Private Sub btNext_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btNext.ClickButtonArea
        Dim dt As DataTable
        Dim ds As DataSet
        Dim nIndex As Integer

        ' With order header 0, Tables(1) lists the kitchen's orders, and panel n takes row n. For
        ' example, with 4 orders and 6 panels, panels 0–3 are loaded and panels 4–5 are cleared.
        ds = SQLRefreshMenu(_nKtnid, 0, False)
        dt = ds.Tables(1)

        For nIndex = 0 To _dgLV.Length - 1
            If dt.Rows.Count >= (nIndex + 1) Then
                ds = SQLRefreshMenu(_nKtnid, CInt(dt.Rows(nIndex).Item("odrhdrid")), False)
                Call LVRefresh(nIndex, CInt(dt.Rows(nIndex).Item("odrhdrid")), ds)
            Else
                _nOdrHdr(nIndex) = 0
                lcdtList(nIndex).Clear()
                _lbTbl(nIndex).Text = ""
            End If
        Next

        ' DoMatching runs only after every panel has been loaded or cleared.
        Call DoMatching()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Clicking a row highlights the matching rows in every other panel. Rows match on category
    ''' name, or on Desp1 when the clicked row has no category. Non-matching rows are deselected.
    ''' </summary>
    Private Sub dgLV1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLV1.CellMouseClick, _
        dgLV2.CellMouseClick, _
        dgLV3.CellMouseClick, _
        dgLV4.CellMouseClick, _
        dgLV5.CellMouseClick, _
        dgLV6.CellMouseClick

        Dim dgLV As DataGridView
        Dim nR1 As Integer
        Dim nR2 As Integer
        Dim nC1 As Integer
        Dim nC2 As Integer

        ' Clicks on the header row (RowIndex -1) are ignored.
        If e.RowIndex < 0 Then
            Exit Sub
        End If

        dgLV = CType(sender, DataGridView)
        Dim value As String
        value = CStr(dgLV.Rows(e.RowIndex).Cells("ktndtlmncatName").Value)
        If value = "" Then
            value = CStr(dgLV.Rows(e.RowIndex).Cells("odrdtlDesp1").Value)
            For nR1 = 0 To _dgLV.Length - 1
                ' The grid that was clicked is skipped, so its own selection is left alone.
                If dgLV.Equals(_dgLV(nR1)) Then

                Else
                    For nR2 = 0 To _dgLV(nR1).Rows.Count - 1
                        If value = _dgLV(nR1).Rows(nR2).Cells("odrdtlDesp1").Value Then
                            _dgLV(nR1).Rows(nR2).Selected = True
                            ' Each match scrolls its grid to that row, so when several rows match,
                            ' the last one ends up at the top.
                            _dgLV(nR1).FirstDisplayedCell = _dgLV(nR1).Rows(nR2).Cells("odrdtlDisp")
                        Else
                            _dgLV(nR1).Rows(nR2).Selected = False
                        End If
                    Next
                End If
            Next

        Else
            For nC1 = 0 To _dgLV.Length - 1
                If dgLV.Equals(_dgLV(nC1)) Then

                Else
                    For nC2 = 0 To _dgLV(nC1).Rows.Count - 1
                        If value = _dgLV(nC1).Rows(nC2).Cells("ktndtlmncatName").Value Then
                            _dgLV(nC1).Rows(nC2).Selected = True
                            _dgLV(nC1).FirstDisplayedCell = _dgLV(nC1).Rows(nC2).Cells("odrdtlDisp")
                        Else
                            _dgLV(nC1).Rows(nC2).Selected = False
                        End If
                    Next
                End If
            Next
        End If

    End Sub

End Class
