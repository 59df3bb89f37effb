''' <summary>
''' Puts the stock items ticked in the list into the item group chosen (TItmGrp). At the head office
''' (gnBchid 9999) the change goes to every branch of the edit group _szGrpEditName, and the lists
''' come from the first of them; elsewhere to this branch.
''' </summary>
Public Class dlgStoItmGroup
    Public Enum enumMenuType
        Stock = 0
    End Enum

    Public _enumMenuType As enumMenuType = enumMenuType.Stock
    Public _szGrpEditName As String = ""

    ''' <summary>
    ''' Filled once in Load; element 0 feeds the group combo and the item list, and Save writes to
    ''' every element, so Load must run before DispList or Save index it.
    ''' </summary>
    Private _lstBchid As New List(Of Integer)
    ''' <summary>
    ''' Rows of the last search; Save reads the Sel ticks from here, so running a new search drops
    ''' earlier ticks.
    ''' </summary>
    Private _dtList As DataTable

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not Save() Then Exit Sub
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgStoItmGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgStoItmGroup))

        If gnBchid = 9999 Then
            ' Highest branch id first, as in frmStoItmList, so the lists come from the same branch.
            Dim dtBch As DataTable = mdSqlComm.mdSQLFillParam(" SELECT bchinfoid AS bchid FROM TBchInfo WHERE bchid=9999 AND bchinfoActive=1 AND bchinfoGroupEditName=@p0 ORDER BY bchinfoid DESC ", _szGrpEditName).Tables(0)
            For Each dr As DataRow In dtBch.Rows
                _lstBchid.Add(dr("bchid"))
            Next
        Else
            _lstBchid.Add(gnBchid)
        End If
        ' Reached when the head office has no active branch under this edit group name; the dialog
        ' closes as cancelled before any list is loaded.
        If _lstBchid.Count = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "CannotFindBranchId", "Cannot Find Branch Id"), MsgBoxStyle.Exclamation)
            Cancel_Button_Click(Cancel_Button, EventArgs.Empty)
            Exit Sub
        End If

        cbGroup.DisplayMember = "itmgrpName"
        cbGroup.ValueMember = "itmgrpid"
        ' Groups come from the first branch only, so at the head office the chosen itmgrpid is
        ' written unchanged to every branch.
        cbGroup.DataSource = mdSqlComm.mdSQLFillParam(" SELECT itmgrpid, itmgrpName FROM TItmGrp WHERE bchid=@p0 ORDER BY itmgrpName ", _lstBchid(0)).Tables(0)

        dgLV.AllowUserToAddRows = False
        dgLV.AllowUserToDeleteRows = False
        dgLV.RowHeadersVisible = False
        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Call DispList()
    End Sub

    Private Sub btSch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSch.Click
        Call DispList()
    End Sub

    ''' <summary>
    ''' Lists the active stock items whose code, name or barcode holds the search text, with their
    ''' current group.
    ''' </summary>
    Private Sub DispList()
        ' A blank search gives "%%" and lists every active item; a % or _ typed by the user acts
        ' as a LIKE wildcard.
        Dim szSch As String = "%" & txtSch.Text.Trim & "%"
        ' Sel starts as bit 0 so every row starts unticked, and the LEFT JOIN keeps items that
        ' have no group, shown with a blank group name.
        _dtList = mdSqlComm.mdSQLFillParam(" SELECT CAST(0 AS bit) AS Sel, s.stoitmid, s.stoitmCode, s.stoitmName, g.itmgrpName FROM TStoItmAcc s " & _
                                           " LEFT JOIN TItmGrp g ON g.itmgrpid=s.itmgrpid AND g.bchid=s.bchid " & _
                                           " WHERE s.bchid=@p0 AND s.stoitmActive=1 AND (s.stoitmCode LIKE @p1 OR s.stoitmName LIKE @p1 OR s.stoitmBarCode LIKE @p1) ORDER BY s.stoitmName ", _
                                           _lstBchid(0), szSch).Tables(0)
        dgLV.DataSource = _dtList
        dgLV.Columns("stoitmid").Visible = False
        dgLV.Columns("Sel").HeaderText = ""
        dgLV.Columns("stoitmCode").HeaderText = mdTools.mdGetLangString("Global", "ItemCode", "Item Code")
        dgLV.Columns("stoitmName").HeaderText = mdTools.mdGetLangString("Global", "ItemName", "Item Name")
        dgLV.Columns("itmgrpName").HeaderText = mdTools.mdGetLangString("Global", "Group", "Group")
        For Each col As DataGridViewColumn In dgLV.Columns
            col.ReadOnly = (col.Name <> "Sel")
        Next
        dgLV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
    End Sub

    Private Function Save() As Boolean
        ' Commits a checkbox still in edit mode, so the last tick reaches _dtList before it is
        ' read.
        dgLV.EndEdit()
        If cbGroup.SelectedValue Is Nothing Then Return False
        Dim lstPrm As New List(Of Object) From {cbGroup.SelectedValue}
        Dim szItems As String = ""
        For Each dr As DataRow In _dtList.Rows
            If Not CBool(dr("Sel")) Then Continue For
            ' Parameters are numbered by list position: with group 5 and items 11 and 12 ticked,
            ' lstPrm is {5,11,12} and szItems is "@p1,@p2".
            szItems &= If(szItems = "", "", ",") & "@p" & lstPrm.Count
            lstPrm.Add(dr("stoitmid"))
        Next
        ' No group or no ticked item returns False quietly, leaving the dialog open.
        If szItems = "" Then Return False

        Dim szSQL As String = ""
        For Each nBchid As Integer In _lstBchid
            ' Each branch gets its own UPDATE with the next free parameter for its id: continuing
            ' the example, two branches use @p3 and @p4, all in one batch sharing @p0 and the item
            ' list.
            szSQL &= " UPDATE TStoItmAcc SET itmgrpid=@p0 WHERE bchid=@p" & lstPrm.Count & " AND stoitmid IN (" & szItems & ") " & vbCrLf
            lstPrm.Add(nBchid)
            ' Passed the batch built so far and the branch id, once per branch, before the batch
            ' runs.
            mdDBUpdateChangeTable(szSQL, "TStoItmAcc", nBchid)
        Next
        Try
            ' The whole batch runs in one call; an error shows its message and keeps the dialog
            ' open.
            mdSqlComm.mdSQLFillParam(szSQL, lstPrm.ToArray)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
        Return True
    End Function
End Class
