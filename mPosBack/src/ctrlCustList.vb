' Searches customer records, or stored-deposit customer records depending on _nViewType, and shows
' them in the grid dgLV bound to lcdtList, with a second grid dgEx for extra per-customer columns
' laid out from TCstColEx and filled from TCstDataEx. DoSearch builds a WHERE clause from the
' search inputs, formats it into szSQL_CusList and merges the row result into lcdtList. Selection
' changes then flow through SelChange, which reports the chosen customer to the parent frmCustInfo
' and reloads the extra grid through DispCstEx. _bDataLoading keeps SelChange from running while
' lcdtList is being refilled. The control also deletes customers after usage checks, saves the
' extra grid, exports the list to Excel on a background worker, opens an SMS dialog and fills the
' IC search from a card reader.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Printing
Imports System.Web
Imports System.Data.SqlClient
Imports RockeyMyKad
Imports DevExpress.XtraEditors.DXErrorProvider

Public Class ctrlCustList

    ''' <summary>
    ''' Chooses which query szSQL_CusList returns and which checks and delete statements DelSelItem
    ''' uses, so the host must set it before any search runs.
    ''' </summary>
    Public _nViewType As mdConst.enumTCstViewType = mdConst.enumTCstViewType.Cst
    Const _szCtrlName As String = "ctrlCustList"

    ''' <summary>
    ''' Stays False until the Load handler has built the grid, so a Resize event raised during
    ''' construction does nothing in DoResize, and DoSearch also exits early.
    ''' </summary>
    Private lcInitialized As Boolean = False
    ''' <summary>
    ''' Its columns are fixed once in InitListItem. Query results are merged in with
    ''' MissingSchemaAction.Ignore, so any column the query returns that is not declared here is
    ''' dropped.
    ''' </summary>
    Private lcdtList As New DataTable
    ''' <summary>
    ''' Built by InitListItemEx, with columns named "001", "002" and so on in TCstColEx order. While
    ''' it is Nothing, DispCstEx returns False without querying.
    ''' </summary>
    Private _dtListEx As DataTable
    ''' <summary>
    ''' True while lcdtList is being refilled, so the grid's intermediate selection changes do not
    ''' reach SelChange and the parent form.
    ''' </summary>
    Private _bDataLoading As Boolean = False

    ''' <summary>
    ''' Created on first use in IsMyCardReady and kept for later reads. _szMyCardReader holds the
    ''' first reader name that GetReaders reports.
    ''' </summary>
    Private mkNet As Kad = Nothing
    Private _szMyCardReader As String = ""

    ''' <summary>
    ''' Six count queries, each returning its own result set, with {0} replaced by the customer id.
    ''' DelSelItem refuses the delete when any of these counts is above zero.
    ''' </summary>
    Private Shared szSQL_SQLCustDel As String = <a><![CDATA[

select count(*) from TTrnHdr Where cstid={0}
select count(*) from TTrnHdr Where compcstid={0}
select count(*) from TCstPoint Where cstid={0}
select count(*) from TCstPym Where cstid={0}
select count(*) from TAxisCstEye Where cstid={0}
select count(*) from TTrnKnkOff Where cstid={0}

     ]]></a>.Value

    ''' <summary>
    ''' The declared bound of 100 gives 101 slots. InitListItemEx puts a new list into the first
    ''' empty slot for each combo column, and it adds nothing once every slot is filled.
    ''' </summary>
    Private _lstCstDataCombo(100) As List(Of String)
    ''' <summary>
    ''' The last WHERE clause DoSearch ran. When ckPrvSch is checked, the next search is ANDed onto
    ''' it, so repeated searches keep narrowing the result.
    ''' </summary>
    Private _szPrevSch As String = ""

    ''' <summary>
    ''' Returns two statements: a count that uses {0} as the WHERE clause, then the rows with {1} as
    ''' an optional TOP clause. Callers read Tables(0) for the total and Tables(1) for the rows. If
    ''' _nViewType matches neither branch, the result is an empty string.
    ''' </summary>
    Private Function szSQL_CusList() As String
        szSQL_CusList = ""

        If _nViewType = mdConst.enumTCstViewType.Cst Then
            szSQL_CusList = <a><![CDATA[

 Select count(cstid) from VCst Where {0}
 Select {1} cstid as ID , cstDispName as Display,* from VCst Where {0}

     ]]></a>.Value
        ElseIf _nViewType = mdConst.enumTCstViewType.StoDpst Then
            szSQL_CusList = <a><![CDATA[

 Select count(cstid) from TCstStoDpst Where {0}
 Select {1} cstid as ID , cstDispName as Display, * from TCstStoDpst Where {0}

     ]]></a>.Value
        End If

    End Function




    ''' <summary>
    ''' The combo boxes and grid columns are set up before lcInitialized is set, and DoResize runs
    ''' last so that the first layout pass actually happens.
    ''' </summary>
    Private Sub ctrlCustList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(ctrlCustList))

        LoadComboBoxCategory()
        InitListStyle()
        InitListItem()
        pnlSchDate.Visible = False
        ' Both search panels share one position, so cbSchCat_SelectedIndexChanged can swap them
        ' just by toggling Visible.
        pnlSchDate.Top = pnlSchText.Top
        lcInitialized = True
        DoResize()
    End Sub

    ''' <summary>
    ''' Makes dgLV a read-only, full-row, multi-select list. ReadOnly overrides the edit mode that
    ''' is also set here, so cells cannot be edited.
    ''' </summary>
    Private Sub InitListStyle()

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgLV.RowHeadersVisible = False
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgLV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = True
        dgLV.StandardTab = False
        dgLV.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgLV.ShowCellToolTips = False
        dgLV.AllowUserToDeleteRows = True
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True
    End Sub
    ''' <summary>
    ''' Applies the same read-only settings to dgEx. LVEditMode later switches these same properties
    ''' between viewing and editing.
    ''' </summary>
    Private Sub InitListStyleEx()

        dgEx.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        dgEx.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgEx.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        dgEx.RowHeadersVisible = False
        dgEx.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        dgEx.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgEx.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        dgEx.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgEx.MultiSelect = True
        dgEx.AllowUserToOrderColumns = True
        dgEx.StandardTab = False
        dgEx.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        dgEx.ShowCellToolTips = False
        dgEx.AllowUserToDeleteRows = False
        dgEx.AllowUserToAddRows = False
        dgEx.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Declares the schema of lcdtList and binds it through a DataView, so the grid generates one
    ''' column per DataTable column. The rest of the method then configures those columns by name.
    ''' The branch columns exist only when gnBchid is 9999, which GetSelBchid and GetSelBchidId
    ''' depend on.
    ''' </summary>
    Private Sub InitListItem()
        Dim lcdv As New DataView(lcdtList)

        If mdConst.gnBchid = 9999 Then
            lcdtList.Columns.Add("bchinfoCode", Type.GetType("System.String"))
            lcdtList.Columns.Add("bchid", Type.GetType("System.Int32"))
        End If
        lcdtList.Columns.Add("cstCmpRegNo", Type.GetType("System.String"))

        lcdtList.Columns.Add("ID", Type.GetType("System.Int32"))
        lcdtList.Columns.Add("Display", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstIC", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstTel", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstSMS", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstRace", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstBirthday", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("cstCardNum", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstExpiredDate", Type.GetType("System.DateTime"))
        lcdtList.Columns.Add("cstAddr1", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr2", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr3", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr4", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr5", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr6", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstAddr7", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstCitizen", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstEmail", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstMale", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("cstActive", Type.GetType("System.Boolean"))
        lcdtList.Columns.Add("cstMemo", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstDateCreated", Type.GetType("System.String"))
        lcdtList.Columns.Add("cstLastModifiedUser", Type.GetType("System.String"))

        Dim lcbsListSrc = New BindingSource()

        lcbsListSrc.DataSource = lcdv
        ' With AllowNew off on the view and AllowUserToAddRows off on the grid, no placeholder row
        ' appears for adding customers.
        lcdv.AllowNew = False
        dgLV.DataSource = lcbsListSrc


        ' The company registration column is shown only when the key code equals one value;
        ' otherwise it stays in the table but is hidden.
        If clsKeyCode.GetKeyCode() = "K5YqH" Then
            dgLV.Columns("cstCmpRegNo").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Company", "")
        Else
            dgLV.Columns("cstCmpRegNo").Visible = False
        End If
        dgLV.Columns("ID").Visible = False
        dgLV.Columns("ID").Width = 50
        dgLV.Columns("ID").ReadOnly = True

        dgLV.Columns("Display").Width = 160
        dgLV.Columns("Display").ReadOnly = True
        dgLV.Columns("Display").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Display", "")

        Dim szColName As String
        Dim cmsMenu As ToolStripMenuItem

        szColName = "cstIC"
        dgLV.Columns(szColName).HeaderText = mdTools.mdGetLangString(_szCtrlName, "IC", "")
        dgLV.Columns(szColName).HeaderCell.ContextMenuStrip = cmsdgColHdr
        ' Each menu item is named after its column. cmsdgColHdr_Opening and cmsdgColHdr_Click act
        ' only on the item named "cstIC".
        cmsMenu = cmsdgColHdr.Items.Add(dgLV.Columns(szColName).HeaderText, Nothing, AddressOf cmsdgColHdr_Click)
        cmsMenu.Name = szColName

        dgLV.Columns("cstTel").Width = 100
        dgLV.Columns("cstTel").ReadOnly = True
        dgLV.Columns("cstTel").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Tel", "")
        szColName = "cstTel"
        dgLV.Columns(szColName).HeaderCell.ContextMenuStrip = cmsdgColHdr
        cmsMenu = cmsdgColHdr.Items.Add(dgLV.Columns(szColName).HeaderText, Nothing, AddressOf cmsdgColHdr_Click)
        cmsMenu.Name = szColName

        dgLV.Columns("cstSMS").Width = 100
        dgLV.Columns("cstSMS").ReadOnly = True
        dgLV.Columns("cstSMS").HeaderText = mdTools.mdGetLangString(_szCtrlName, "SMS", "")
        szColName = "cstSMS"
        dgLV.Columns(szColName).HeaderCell.ContextMenuStrip = cmsdgColHdr
        cmsMenu = cmsdgColHdr.Items.Add(dgLV.Columns(szColName).HeaderText, Nothing, AddressOf cmsdgColHdr_Click)
        cmsMenu.Name = szColName

        dgLV.Columns("cstRace").ReadOnly = True
        dgLV.Columns("cstRace").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Race", "")
        dgLV.Columns("cstRace").HeaderCell.ContextMenuStrip = cmsdgColHdr
        ' This item is added without a Name, so clicking it toggles its check mark but no column
        ' visibility changes.
        cmsdgColHdr.Items.Add(dgLV.Columns("cstRace").HeaderText, Nothing, AddressOf cmsdgColHdr_Click)

        ' For two key code values, the first two address columns are headed as department and
        ' division instead of address lines.
        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            dgLV.Columns("cstAddr1").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Department", "")
        Else
            dgLV.Columns("cstAddr1").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Addr1", "")
        End If
        dgLV.Columns("cstAddr1").HeaderCell.ContextMenuStrip = cmsdgColHdr
        cmsdgColHdr.Items.Add(dgLV.Columns("cstAddr1").HeaderText, Nothing, AddressOf cmsdgColHdr_Click)
        If clsKeyCode.GetKeyCode() = "Wa7jK" OrElse clsKeyCode.GetKeyCode() = "K5YqH" Then
            dgLV.Columns("cstAddr2").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Division", "")
        Else
            dgLV.Columns("cstAddr2").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Addr2", "")
        End If
        dgLV.Columns("cstAddr2").HeaderCell.ContextMenuStrip = cmsdgColHdr
        cmsdgColHdr.Items.Add(dgLV.Columns("cstAddr2").HeaderText, Nothing, AddressOf cmsdgColHdr_Click)

        dgLV.Columns("cstAddr3").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Addr3", "")
        dgLV.Columns("cstAddr4").HeaderText = mdTools.mdGetLangString(_szCtrlName, "City", "")
        dgLV.Columns("cstAddr5").HeaderText = mdTools.mdGetLangString(_szCtrlName, "State", "")
        dgLV.Columns("cstAddr6").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Postcode", "")
        dgLV.Columns("cstAddr7").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Country", "")
        dgLV.Columns("cstCitizen").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Citizen", "")
        dgLV.Columns("cstMemo").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Memo", "")

        dgLV.Columns("cstMale").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Female", "")
        dgLV.Columns("cstActive").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Active", "")
        dgLV.Columns("cstEmail").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Email", "")
        dgLV.Columns("cstCardNum").HeaderText = mdTools.mdGetLangString(_szCtrlName, "CardNum", "")

        ' The branch code column is shown and the branch id column hidden, but only when both
        ' columns were created in the 9999 case above.
        If mdConst.gnBchid = 9999 Then
            dgLV.Columns("bchinfoCode").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Branch", "")
            dgLV.Columns("bchid").Visible = False
        End If

        dgLV.Columns("cstExpiredDate").HeaderText = mdTools.mdGetLangString(_szCtrlName, "ExpiredDate", "")
        dgLV.Columns("cstExpiredDate").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("cstExpiredDate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("cstExpiredDate").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("cstBirthday").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Birthday", "")
        dgLV.Columns("cstBirthday").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("cstBirthday").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("cstBirthday").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("cstDateCreated").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Created", "")
        dgLV.Columns("cstDateCreated").DefaultCellStyle.Format = "dd/MM/yyyy"
        dgLV.Columns("cstDateCreated").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgLV.Columns("cstDateCreated").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        dgLV.Columns("cstLastModifiedUser").ReadOnly = True
        dgLV.Columns("cstLastModifiedUser").HeaderText = mdTools.mdGetLangString(_szCtrlName, "Modifier", "")

        dgLV.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
        dgLV.DefaultCellStyle.ForeColor = Color.Black
    End Sub
    ''' <summary>
    ''' Builds the extra grid from TCstColEx in cstcolexColIndex order. The i-th row becomes a
    ''' column named (i+1) formatted "000", so row 0 becomes "001" and row 11 becomes "012". That
    ''' 1-based number is the cstdataexCol value DispCstEx reads and Save writes. cstcolexType
    ''' selects the column's .NET type, and combo columns get their drop-down items from values
    ''' already stored.
    ''' </summary>
    Private Sub InitListItemEx()
        _dtListEx = New DataTable
        Dim lcdv As New DataView(_dtListEx)

        Dim lcbsListSrc = New BindingSource()
        lcbsListSrc.DataSource = lcdv
        dgEx.DataSource = lcbsListSrc

        Dim ds As New DataSet
        Dim szSQL As String
        Dim dt As DataTable
        szSQL = " Select * from TCstColEx order by cstcolexColIndex; "
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        dt = ds.Tables(0)

        Dim szColName As String
        Dim i, j As Integer
        For i = 0 To dt.Rows.Count - 1
            ' The name is the 1-based position padded to three digits, which keeps the grid column
            ' and the DataTable column addressable by the same key.
            szColName = (i + 1).ToString("000")
            If dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeBool Then
                _dtListEx.Columns.Add(szColName, Type.GetType("System.Boolean"))
            ElseIf dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeInt Then
                _dtListEx.Columns.Add(szColName, Type.GetType("System.Int32"))
            ElseIf dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeString Then
                _dtListEx.Columns.Add(szColName, Type.GetType("System.String"))
            ElseIf dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeMoney Then
                _dtListEx.Columns.Add(szColName, Type.GetType("System.Decimal"))
            ElseIf dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeComboBox Then
                ' The combo column is added to dgEx by hand and bound through DataPropertyName to
                ' the string DataTable column of the same name, so the grid edits that column with
                ' a drop-down.
                Dim dgArmLegs As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn()
                dgArmLegs.HeaderText = dt.Rows(i)("cstcolexName")
                dgArmLegs.Name = szColName
                dgArmLegs.DataPropertyName = szColName
                dgArmLegs.ValueType = Type.GetType("System.String")
                dgArmLegs.SortMode = DataGridViewColumnSortMode.NotSortable
                dgEx.Columns.Add(dgArmLegs)
                _dtListEx.Columns.Add(szColName, Type.GetType("System.String"))

                For j = 0 To _lstCstDataCombo.Length - 1
                    If _lstCstDataCombo(j) Is Nothing Then
                        _lstCstDataCombo(j) = New List(Of String)
                        Exit For
                    End If
                Next

                Dim dtCombo As New DataTable
                ' The drop-down lists every distinct string already stored for this column number
                ' across all customers, sorted. The number i + 1 matches the column name built
                ' above.
                szSQL = " Select distinct cstdataexStr from TCstDataEx where cstdataexCol=" & i + 1 & " order by cstdataexStr; "
                mdSqlComm.mdSQLFillData(szSQL, dtCombo, Nothing)
                For j = 0 To dtCombo.Rows.Count - 1
                    dgArmLegs.Items.Add(dtCombo.Rows(j)(0))
                Next
            ElseIf dt.Rows(i)("cstcolexType") = mdConst.enumColType.TypeDate Then
                _dtListEx.Columns.Add(szColName, Type.GetType("System.DateTime"))
                dgEx.Columns(szColName).DefaultCellStyle.Format = "dd/MM/yyyy"
            End If
            dgEx.Columns(szColName).HeaderText = dt.Rows(i)("cstcolexName")
        Next

        dgEx.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(249, 244, 232)
        dgEx.DefaultCellStyle.ForeColor = Color.Black
    End Sub


    ''' <summary>
    ''' The view and customer-type entries are English literals, and DoSearch compares against these
    ''' exact texts, so renaming them changes which filter is applied.
    ''' </summary>
    Private Sub LoadComboBoxCategory()
        pnlSchDate.Hide()

        ' DoSearch compares cbSchCat.Text with English category names, so the text returned here
        ' must equal one of them for the first search to build a clause.
        cbSchCat.Text = mdTools.mdGetLangString(Me.Name, "Name", "")

        '----view
        cbView.DropDownStyle = ComboBoxStyle.DropDownList
        cbView.Items.Add("Active")
        cbView.Items.Add("Inactive")
        cbView.Items.Add("All")
        cbView.SelectedIndex = 0

        '----cust type
        cbCstType.DropDownStyle = ComboBoxStyle.DropDownList
        cbCstType.Items.Add("Personal")
        cbCstType.Items.Add("Company")
        cbCstType.SelectedIndex = 0

    End Sub

    Private Sub ctrlCustList_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        DoResize()
    End Sub

    ''' <summary>
    ''' Places SplitContainer1 three pixels below the search text panel and stretches it to the
    ''' bottom of gpList, leaving two pixels. It also collapses Panel2 on every call.
    ''' </summary>
    Private Sub DoResize()
        If Not (lcInitialized) Then
            Exit Sub
        End If

        SplitContainer1.Top = pnlSchText.Bottom + 3
        SplitContainer1.Height = gpList.Height - SplitContainer1.Top - 2

        SplitContainer1.Panel2Collapsed = True
        SplitContainer1.Panel2.Hide()
    End Sub

    Public Sub DoFocus()
        txtSch.Focus()
    End Sub

    ''' <summary>
    ''' Returns the current customer id and its branch id through the ByRef parameters. lType is
    ''' always set to 0.
    ''' </summary>
    Public Sub GetSelItem(ByRef lId As Int32, ByRef lType As Int32, ByRef nBchid As Int32)
        Dim lCustId As Integer = GetSelCustId()

        lId = lCustId
        lType = 0

        nBchid = GetSelBchidId()
    End Sub


    ''' <summary>
    ''' Reads the hidden ID column of the current row, and returns 0 when there is no current row.
    ''' </summary>
    Public Function GetSelCustId() As Int32
        Dim lcCustId As Int32

        If dgLV.CurrentRow Is Nothing Then
            Return 0
        End If

        lcCustId = dgLV.CurrentRow.Cells("ID").Value

        Return lcCustId
    End Function


    ''' <summary>
    ''' When the bchid column was not created (gnBchid is not 9999), indexing it throws, and the
    ''' catch falls back to the logged-in gnBchid.
    ''' </summary>
    Public Function GetSelBchidId() As Int32
        If dgLV.CurrentRow Is Nothing Then
            Return 0
        End If

        Dim nCustId As Int32
        Try
            nCustId = mdUtil.mdVal(dgLV.CurrentRow.Cells("bchid").Value)
        Catch ex As Exception
            nCustId = mdConst.gnBchid
        End Try

        Return nCustId
    End Function

    Public Function GetSelCustDisp() As String
        If dgLV.CurrentRow Is Nothing Then
            Return ""
        End If

        Dim lcszCustDisp As String

        lcszCustDisp = dgLV.CurrentRow.Cells("Display").Value

        Return lcszCustDisp
    End Function

    ''' <summary>
    ''' Reads the bchid cell as a string. SelChange calls it only when gnBchid is 9999, the one case
    ''' in which that column exists.
    ''' </summary>
    Public Function GetSelBchid() As String
        If dgLV.CurrentRow Is Nothing Then
            Return ""
        End If

        Dim lcszBchid As String

        lcszBchid = dgLV.CurrentRow.Cells("bchid").Value

        Return lcszBchid
    End Function

    ''' <summary>
    ''' Fetches one customer by id, limited to the current branch, and appends it to lcdtList.
    ''' lcdtList has no primary key, so Merge adds the row instead of matching an existing one. The
    ''' new last row is then made current and reported through SelChange.
    ''' </summary>
    Public Sub AddItem(ByVal nCustid As Integer)

        mdUtil.mdWait(True)

        Dim lcszSQL As String
        Dim lcszSch As String

        lcszSch = "Cstid=" & nCustid
        lcszSch = lcszSch & " AND bchid=" & mdConst.gnBchid
        lcszSQL = String.Format(szSQL_CusList(), lcszSch, "top 500")

        Dim lcdsData As New DataSet

        _bDataLoading = True
        mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)

        ' Only columns declared in lcdtList are copied. The extra columns from the view's select *
        ' are ignored.
        lcdtList.Merge(lcdsData.Tables(1), True, MissingSchemaAction.Ignore)
        lcdtList.AcceptChanges()

        _bDataLoading = False

        If lcdtList.Rows.Count <> 0 Then
            If dgLV.RowCount > 1 Then
                ' Cell 0 is the company column, which is visible only for this key code. For the
                ' other key codes a later cell index is used so the current cell lands on a
                ' visible column.
                If clsKeyCode.GetKeyCode() = "K5YqH" Then
                    dgLV.CurrentCell = dgLV.Rows(lcdtList.Rows.Count - 1).Cells(0)
                Else
                    dgLV.CurrentCell = dgLV.Rows(lcdtList.Rows.Count - 1).Cells(4)
                End If
            End If

            SelChange()
        End If

        mdUtil.mdWait(False)
    End Sub
    ''' <summary>
    ''' Reloads one customer and copies each column that lcdtList and the query result share into
    ''' the list row whose ID matches. The row found first by a linear scan is updated in place, so
    ''' the grid keeps its position. The customer is expected to be both in the list and in the
    ''' query result.
    ''' </summary>
    Public Sub ReplaceItem(ByVal nCustid As Integer, ByVal nCustdbid As Integer)

        Dim lcdsData As New DataSet
        Dim lcszSQL As String
        Dim lcszSch As String
        Dim l As Integer
        Dim nIdx As Integer = -1

        mdUtil.mdWait(True)
        lcszSch = "Cstid=" & nCustid
        lcszSch = lcszSch & " AND bchid=" & mdConst.gnBchid

        lcszSQL = String.Format(szSQL_CusList(), lcszSch, "")
        mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)

        For l = 0 To lcdtList.Rows.Count - 1 Step 1
            If lcdtList.Rows(l)("ID") = nCustid Then
                nIdx = l
                Exit For
            End If
        Next l

        For l = 0 To lcdtList.Columns.Count - 1 Step 1
            If lcdsData.Tables(1).Columns.Contains(lcdtList.Columns(l).ColumnName) = True Then
                lcdtList.Rows(nIdx)(lcdtList.Columns(l).ColumnName) = lcdsData.Tables(1).Rows(0)(lcdtList.Columns(l).ColumnName)
            End If
        Next l

        mdUtil.mdWait(False)

        SelChange()
    End Sub

    ''' <summary>
    ''' Deletes the current customer after confirming with the user and checking that no related
    ''' records exist. For the customer view in centralized mode (module flag or key code), the
    ''' usage counts are checked on the cloud database and then the local one. The delete goes to
    ''' the cloud, and also to the local database unless gnBchid is 9999. The method returns False
    ''' only when nothing is selected or the user cancels.
    ''' </summary>
    Public Function DelSelItem() As Boolean
        If dgLV.CurrentRow Is Nothing Then
            Return False
        End If

        ' Cancelling returns before mdWait(True), so no matching mdWait(False) is needed on this
        ' path.
        If MsgBox(mdTools.mdGetLangString("Global", "AreYouSureYouWantToDelete", ""), MsgBoxStyle.Information + MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
            Return False
        End If
        mdUtil.mdWait(True)


        ' Index and ID are read before any dialog or query, and the list row shown at this index
        ' is removed afterwards.
        Dim nIdx As Int32 = dgLV.CurrentRow.Index
        Dim nCustid As Int32 = dgLV.CurrentRow.Cells("ID").Value

        Dim lcdsData As New DataSet
        Dim lcszSQL As String
        Dim l, l2, l3 As Int32
        If _nViewType = mdConst.enumTCstViewType.Cst Then
            lcszSQL = String.Format(szSQL_SQLCustDel, nCustid)
            ' Centralized customers may be referenced on the cloud database, so its counts are
            ' checked first. Any count above zero stops the delete with a message.
            If (mdConst.gModuleType And (mdConst.enumModuleType.CustomerCentralized)) <> 0 OrElse clsKeyCode.GetKeyCode() = "AhF7R4" Then
                mdSqlComm.mdSQLFillDataByCloud(lcszSQL, lcdsData, Nothing)
                For l = 0 To lcdsData.Tables.Count - 1
                    ' Each result set is a single count, so cell (0)(0) of each table is the
                    ' number of referencing rows.
                    If mdUtil.mdVal(lcdsData.Tables(l)(0)(0)) > 0 Then
                        MsgBox(mdTools.mdGetLangString("Global", "CannotDeleteCustomerAlreadyInUsePleseUseActiveInstead", ""), MsgBoxStyle.Information)
                        GoTo ExitFunc
                    End If
                Next
            End If
            ' The local counts are checked for every customer-view delete, whether or not the
            ' cloud check ran first.
            lcdsData = New DataSet
            mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)
            For l2 = 0 To lcdsData.Tables.Count - 1
                If mdUtil.mdVal(lcdsData.Tables(l2)(0)(0)) > 0 Then
                    MsgBox(mdTools.mdGetLangString("Global", "CannotDeleteCustomerAlreadyInUsePleseUseActiveInstead", ""), MsgBoxStyle.Information)
                    GoTo ExitFunc
                End If
            Next
        ElseIf _nViewType = mdConst.enumTCstViewType.StoDpst Then
            lcdsData = New DataSet
            ' Stored-deposit customers are checked only against TStoDpstHdr rows that reference
            ' them.
            lcszSQL = "select count(*) from TStoDpstHdr Where stodpsthdrCstid=" & nCustid
            mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)
            For l3 = 0 To lcdsData.Tables.Count - 1
                If mdUtil.mdVal(lcdsData.Tables(l3)(0)(0)) > 0 Then
                    MsgBox(mdTools.mdGetLangString("Global", "CannotDeleteCustomerAlreadyInUsePleseUseActiveInstead", ""), MsgBoxStyle.Information)
                    GoTo ExitFunc
                End If
            Next
        End If

        lcdsData = New DataSet
        lcszSQL = ""
        If _nViewType = mdConst.enumTCstViewType.Cst Then
            ' Removes the customer from TCst and TCstmg in one batch. For the stored-deposit view
            ' only the TCstStoDpst row is removed.
            lcszSQL = " delete from TCst where cstid=" & nCustid & vbCrLf
            lcszSQL = lcszSQL & " delete from TCstmg where cstid=" & nCustid & vbCrLf
        ElseIf _nViewType = mdConst.enumTCstViewType.StoDpst Then
            lcszSQL = " delete from TCstStoDpst where cstid=" & nCustid & vbCrLf
        End If
        ' The trailing select gives the batch a result set for the fill call to read.
        lcszSQL = lcszSQL & " select 1 " & vbCrLf


        If _nViewType = mdConst.enumTCstViewType.Cst Then
            If (mdConst.gModuleType And (mdConst.enumModuleType.CustomerCentralized)) <> 0 OrElse clsKeyCode.GetKeyCode() = "AhF7R4" Then
                mdSqlComm.mdSQLFillDataByCloud(lcszSQL, lcdsData, Nothing)
                ' When gnBchid is 9999, the delete goes only to the cloud database.
                If mdConst.gnBchid <> 9999 Then
                    mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)
                End If
            Else
                mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)
            End If
        ElseIf _nViewType = mdConst.enumTCstViewType.StoDpst Then
            mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)
        End If

        ' Removes the DataRow behind the grid row at the index captured earlier. The bound view
        ' then drops the row from dgLV.
        lcdtList.Rows.Remove(CType(dgLV.Rows(nIdx).DataBoundItem, DataRowView).Row)
        ' Mono's grid moves the selection while the removed row is still counted; the row now
        ' current is shown once the removal is done.
        SelChange()

ExitFunc:
        mdUtil.mdWait(False)

        Return True
    End Function

    ''' <summary>
    ''' Runs a search. The category in cbSchCat and the text or date inputs produce a clause, to
    ''' which the active filter, the customer-type filter and the branch filter are appended. The
    ''' previous clause is prepended when ckPrvSch is checked, and rows named '~Supplier~' are
    ''' excluded. Up to 500 rows are loaded into lcdtList, together with the total count.
    ''' </summary>
    Private Sub DoSearch()

        If Not (lcInitialized) Then
            Exit Sub
        End If

        mdUtil.mdWait(True)

        If cbSchCat.Text = "" Then
            GoTo ExitSub
        End If

        Dim lcszSQL As String
        Dim lcszSch As String = ""

        If cbSchCat.Text = "Name" Then
            If txtSch.Text = "" Then
                ' With no text, LIKE '%' keeps every row whose name is not null.
                lcszSch = "(cstName like '%')"
            Else
                ' The text passes through mdSQLMkStr before it is embedded. "ali", for example,
                ' becomes cstName like '%ali%' or cstDispName like '%ali%'.
                lcszSch = "(cstName like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%' or cstDispName like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%')"
            End If
        ElseIf cbSchCat.Text = "Created User" Then
            If txtSch.Text = "" Then
                lcszSch = "(cstCreatedUser like '%')"
            Else
                ' The created-user and modified-user categories need an exact match once text is
                ' given, unlike the substring match used for names.
                lcszSch = "(cstCreatedUser = '" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "')"
            End If

        ElseIf cbSchCat.Text = "Modified User" Then
            If txtSch.Text = "" Then
                lcszSch = "(cstLastModifiedUser like '%')"
            Else
                lcszSch = "(cstLastModifiedUser = '" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "')"
            End If

        ElseIf cbSchCat.Text = "Memo" Then
            If txtSch.Text = "" Then
                lcszSch = "(cstMemo like '%')"
            Else
                lcszSch = "(cstMemo like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%')"
            End If
        ElseIf cbSchCat.Text = "Tel" Then
            ' Tel, Address and State refuse an empty search, showing a status message and leaving
            ' the current list as it is.
            If txtSch.Text = "" Then
                lbStatus.Text = "Please input text to search."
                GoTo ExitSub
            End If
            lcszSch = "(cstTel like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%' or cstSMS like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%')"
        ElseIf cbSchCat.Text = "Address" Then
            If txtSch.Text = "" Then
                lbStatus.Text = "Please input text to search."
                GoTo ExitSub
            End If
            lcszSch = "(cstAddr1 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' or "
            lcszSch = lcszSch & " cstAddr2 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' or "
            lcszSch = lcszSch & " cstAddr3 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' or "
            lcszSch = lcszSch & " cstAddr4 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' ) "
        ElseIf cbSchCat.Text = "State" Then
            If txtSch.Text = "" Then
                lbStatus.Text = "Please input text to search."
                GoTo ExitSub
            End If
            ' State covers cstAddr5 and cstAddr6, which InitListItem heads as State and Postcode.
            lcszSch = "( cstAddr5 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' or "
            lcszSch = lcszSch & " cstAddr6 like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' ) "
        ElseIf cbSchCat.Text = "Birthday" Then
            ' Year, day and month are each optional and joined with AND. Year 1990 with month 5
            ' gives (YEAR(cstBirthday)=1990 AND MONTH(cstBirthday)=5). When none is given, no
            ' search runs. Val turns non-numeric year or day text into 0.
            lcszSch = ""
            If txtDateYear.Text.Trim <> "" Then
                lcszSch = lcszSch & "YEAR(cstBirthday)=" & Val(txtDateYear.Text) & ""
            End If
            If txtDateDay.Text.Trim <> "" Then
                If lcszSch <> "" Then
                    lcszSch = lcszSch & " AND "
                End If
                lcszSch = lcszSch & "DAY(cstBirthday)=" & Val(txtDateDay.Text) & ""
            End If
            If cbDateMonth.Text.Trim <> "" Then
                If lcszSch <> "" Then
                    lcszSch = lcszSch & " AND "
                End If
                lcszSch = lcszSch & "MONTH(cstBirthday)=" & cbDateMonth.Text & ""
            End If

            If lcszSch = "" Then
                GoTo ExitSub
            End If

            lcszSch = "(" & lcszSch & ")"

        ElseIf cbSchCat.Text = "Expired Date" Then
            ' Builds the same year, day and month clause as the birthday case, applied to
            ' cstExpiredDate.
            lcszSch = ""
            If txtDateYear.Text.Trim <> "" Then
                lcszSch = lcszSch & "YEAR(cstExpiredDate)=" & Val(txtDateYear.Text) & ""
            End If
            If txtDateDay.Text.Trim <> "" Then
                If lcszSch <> "" Then
                    lcszSch = lcszSch & " AND "
                End If
                lcszSch = lcszSch & "DAY(cstExpiredDate)=" & Val(txtDateDay.Text) & ""
            End If
            If cbDateMonth.Text.Trim <> "" Then
                If lcszSch <> "" Then
                    lcszSch = lcszSch & " AND "
                End If
                lcszSch = lcszSch & "MONTH(cstExpiredDate)=" & cbDateMonth.Text & ""
            End If

            If lcszSch = "" Then
                GoTo ExitSub
            End If

            lcszSch = "(" & lcszSch & ")"

        ElseIf cbSchCat.Text = "IC" Then
            ' IC is an exact match. Empty text searches for cstIC equal to an empty string.
            lcszSch = "(cstIC='" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "')"
        ElseIf cbSchCat.Text = "Race" Then
            lcszSch = "(cstRace like '" & mdSqlTSql.mdSQLMakeSearchString(txtSch.Text) & "' ) "

        ElseIf cbSchCat.Text = "Age" Then
            ' Age is the difference between the current year and the birth year, so month and day
            ' are ignored. Blank text finds customers with no birthday, a single number finds that
            ' exact age, and "20-25" finds ages 20 through 25 inclusive.
            If txtSch.Text.Trim = "" Then
                lcszSch = "(cstBirthday is null)"
            ElseIf txtSch.Text.Contains("-") = False Then
                Dim nVal As Int32
                If Int32.TryParse(txtSch.Text, nVal) = False Then
                    lbStatus.Text = "Error, example 20-25."
                    GoTo ExitSub
                End If
                lcszSch = "(YEAR(getdate())-YEAR(cstBirthday)=" & nVal & ")"
            Else
                Dim arrText() As String = {"-"}
                Dim arrSch() As String
                Dim nFrom, nTo As Int32

                ' RemoveEmptyEntries means "-25" or "20-" splits into one element and falls
                ' through to the error message.
                arrSch = txtSch.Text.Split(arrText, StringSplitOptions.RemoveEmptyEntries)

                If arrSch.Length = 2 Then
                    If arrSch(0).Trim = "" Then
                        GoTo ExitErr
                    End If
                    If Int32.TryParse(arrSch(0), nFrom) = False Then
                        GoTo ExitErr
                    End If
                    If arrSch(1).Trim = "" Then
                        GoTo ExitErr
                    End If
                    ' Only a valid second number jumps to ExitSch. Every other path falls through
                    ' to ExitErr.
                    If Int32.TryParse(arrSch(1), nTo) = True Then
                        GoTo ExitSch
                    End If
                End If

' These labels sit inside the age branch and are reached only by GoTo or by falling through the
' checks above.
ExitErr:
                lbStatus.Text = "Error, example 20-25."
                GoTo ExitSub
ExitSch:
                lcszSch = "(YEAR(getdate())-YEAR(cstBirthday)>=" & nFrom & ") and (YEAR(getdate())-YEAR(cstBirthday)<=" & nTo & ")"
            End If

        ElseIf cbSchCat.Text = "Card Number" Then

            If txtSch.Text = "" Then
                lcszSch = "(cstCardNum like '%')"
            Else
                ' Card numbers are substring matches, and empty text keeps every non-null card
                ' number.
                lcszSch = "(cstCardNum like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%' or cstCardNum like '%" & mdDBUtil.mdSQLMkStr(txtSch.Text) & "%')"
            End If

        Else
            ' An unrecognised category runs no query and leaves the current list unchanged.
            GoTo ExitSub
        End If

        ' "All" adds no active filter.
        If cbView.Text = "Active" Then
            lcszSch = lcszSch & " AND (cstActive = 1) "
        ElseIf cbView.Text = "Inactive" Then
            lcszSch = lcszSch & " AND (cstActive = 0) "
        End If


        ' Any value other than "Personal" filters on cstType=1.
        If cbCstType.Text = "Personal" Then
            lcszSch = lcszSch & " AND (cstType=0) "
        Else
            lcszSch = lcszSch & " AND (cstType=1) "
        End If

        ' The branch filter applies only to the customer view in centralized mode or for one key
        ' code, which is where rows from several branches can appear.
        If _nViewType = mdConst.enumTCstViewType.Cst Then
            If (mdConst.gModuleType And (mdConst.enumModuleType.CustomerCentralized)) <> 0 OrElse clsKeyCode.GetKeyCode() = "AhF7R4" Then
                lcszSch = lcszSch & " AND bchid=" & mdConst.gnBchid
            End If
        End If

        ' Both clauses already carry their filters, so ANDing them keeps only rows that match both
        ' searches. Because the combined clause is stored next, checking the box repeatedly keeps
        ' narrowing.
        If ckPrvSch.Checked = True Then
            If _szPrevSch <> "" Then
                lcszSch = _szPrevSch & " AND " & lcszSch
            End If
        End If

        ' Stored before the supplier exclusion is added, so that condition is not repeated when
        ' clauses are chained.
        _szPrevSch = lcszSch

        lbStatus.Text = "Loading ..."

        ' One key code removes the 500-row TOP limit. Every other key code loads at most 500 rows.
        If clsKeyCode.GetKeyCode() = "pKhG54" Then
            lcszSQL = String.Format(szSQL_CusList(), lcszSch & " and cstName<>'~Supplier~'", "")
        Else
            lcszSQL = String.Format(szSQL_CusList(), lcszSch & " and cstName<>'~Supplier~'", "top 500")
        End If

        ' The old rows are cleared so the list shows only this search's results.
        lcdtList.Clear()

        Dim lcdsData As New DataSet

        _bDataLoading = True
        dgLV.SuspendLayout()
        mdSqlComm.mdSQLFillData(lcszSQL, lcdsData, Nothing)

        lcdtList.Merge(lcdsData.Tables(1), True, MissingSchemaAction.Ignore)
        lcdtList.AcceptChanges()

        dgLV.ResumeLayout()
        _bDataLoading = False

        ' The total comes from the count query, so it can be larger than the number of rows
        ' loaded.
        lbStatus.Text = "Total " & lcdsData.Tables(0)(0)(0) & " Items"

        ' Exactly 500 rows is taken as the cap having been reached. A search that matches exactly
        ' 500 rows shows this note as well.
        If lcdtList.Rows.Count = 500 Then
            lbStatus.Text &= ", only display top 500 items"
        End If

        ' An empty result does not call SelChange, so the parent form is not updated here.
        If lcdtList.Rows.Count > 0 Then
            SelChange()
        End If


ExitSub:
        mdUtil.mdWait(False)
    End Sub

    Private Sub btCustSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCustSel.Click
        DoSearch()
    End Sub

    Private Sub dgLV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgLV.SelectionChanged
        ' Mono's grid clears its selection as it is disposed, when the control has left its form.
        If _bDataLoading = True OrElse Disposing Then Exit Sub
        SelChange()
    End Sub

    ''' <summary>
    ''' Requires the parent to be a frmCustInfo, because Me.Parent is assigned to that type. With
    ''' exactly one selected row it enables Modify and passes the id, display name and branch to the
    ''' parent. The branch is the bchid text when gnBchid is 9999 and 0 otherwise. It then reloads
    ''' the extra grid. With no rows or several rows selected, the info panel is hidden and Modify
    ''' is disabled.
    ''' </summary>
    Private Sub SelChange()
        Dim frmInfo As frmCustInfo
        frmInfo = Me.Parent

        If dgLV.SelectedRows.Count = 1 Then
            btModify.Enabled = True
            frmInfo.ShowInfo(True)
            Dim nSelID As Integer = GetSelCustId()
            If mdConst.gnBchid = 9999 Then
                frmInfo.ListSel(nSelID, GetSelCustDisp(), GetSelBchid())
            Else
                frmInfo.ListSel(nSelID, GetSelCustDisp(), 0)
            End If

            DispCstEx(nSelID)
        Else
            frmInfo.ShowInfo(False)
            btModify.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds _dtListEx from the customer's TCstDataEx cells, ordered by row and then column,
    ''' converting the stored 1-based numbers to 0-based indexes. Cells (1,1), (1,2), (2,1), for
    ''' example, add row 0, fill its second column, then add row 1. The value is taken from the
    ''' field that matches the column's type, and nulls leave the cell as DBNull.
    ''' </summary>
    Public Function DispCstEx(ByVal nCustid As Integer) As Boolean
        If _dtListEx Is Nothing Then
            Return False
        End If

        Dim ds As New DataSet
        Dim dt As DataTable
        Dim nCol, nRow As Integer
        Dim szSQL As String
        szSQL = " Select * from TCstDataEx where cstid=" & nCustid & " order by cstdataexRow,cstdataexCol; "
        mdSqlComm.mdSQLFillData(szSQL, ds, Nothing)
        dt = ds.Tables(0)
        _dtListEx.Clear()
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            nRow = dt.Rows(i)("cstdataexRow") - 1
            nCol = dt.Rows(i)("cstdataexCol") - 1
            ' A row is added only when the stored row number equals the current row count, so rows
            ' must be numbered consecutively from 1, which is how Save writes them.
            If _dtListEx.Rows.Count = nRow Then
                Dim r = _dtListEx.NewRow
                _dtListEx.Rows.Add(r)
            End If
            ' Combo columns are String columns, so they read cstdataexStr like plain text columns.
            If _dtListEx.Columns(nCol).DataType = Type.GetType("System.Boolean") Then
                If Not IsDBNull(dt.Rows(i)("cstdataexBool")) Then
                    _dtListEx.Rows(nRow)(nCol) = dt.Rows(i)("cstdataexBool")
                End If
            ElseIf _dtListEx.Columns(nCol).DataType = Type.GetType("System.Int32") Then
                If Not IsDBNull(dt.Rows(i)("cstdataexInt")) Then
                    _dtListEx.Rows(nRow)(nCol) = dt.Rows(i)("cstdataexInt")
                End If
            ElseIf _dtListEx.Columns(nCol).DataType = Type.GetType("System.DateTime") Then
                If Not IsDBNull(dt.Rows(i)("cstdataexDate")) Then
                    _dtListEx.Rows(nRow)(nCol) = dt.Rows(i)("cstdataexDate")
                End If
            ElseIf _dtListEx.Columns(nCol).DataType = Type.GetType("System.String") Then
                If Not IsDBNull(dt.Rows(i)("cstdataexStr")) Then
                    _dtListEx.Rows(nRow)(nCol) = dt.Rows(i)("cstdataexStr")
                End If
            ElseIf _dtListEx.Columns(nCol).DataType = Type.GetType("System.Decimal") Then
                If Not IsDBNull(dt.Rows(i)("cstdataexMoney")) Then
                    _dtListEx.Rows(nRow)(nCol) = dt.Rows(i)("cstdataexMoney")
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Up and Down in the search boxes move focus to the list. The month combo is skipped so its
    ''' arrow keys still change the month.
    ''' </summary>
    Private Sub txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDateDay.KeyDown, txtDateYear.KeyDown, txtSch.KeyDown, cbDateMonth.KeyDown
        If sender.Equals(cbDateMonth) Then Exit Sub

        If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Then
            e.Handled = True
            dgLV.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in any search input runs the search. Marking the key handled stops the control from
    ''' processing it further.
    ''' </summary>
    Private Sub txt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDateDay.KeyPress, txtDateYear.KeyPress, txtSch.KeyPress, cbDateMonth.KeyPress
        If e.KeyChar = vbCr Then
            e.Handled = True
            DoSearch()
        End If
    End Sub

    ''' <summary>
    ''' Birthday and Expired Date use the year, month and day inputs. Every other category uses the
    ''' text box.
    ''' </summary>
    Private Sub cbSchCat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSchCat.SelectedIndexChanged
        If cbSchCat.Text = "Birthday" Or cbSchCat.Text = "Expired Date" Then
            pnlSchText.Visible = False
            pnlSchDate.Visible = True
        Else
            pnlSchText.Visible = True
            pnlSchDate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs clsExcelCom.Generate off the UI thread, with the grid to export passed as the worker
    ''' argument.
    ''' </summary>
    Public WithEvents dgwrExportToExcel As New System.ComponentModel.BackgroundWorker
    Const _nPregressStepMod As Integer = 10

    Public Delegate Sub _CallBackPregressStep(ByVal StepVal As Object)

    Public Sub CallBackPregressStep(ByVal StepVal As Object)
        If StepVal Mod _nPregressStepMod = 0 Then
        End If
    End Sub

    ''' <summary>
    ''' The dgLV parameter shadows the field, so the grid passed in is the one exported.
    ''' </summary>
    Public Sub ExportToExcel(ByVal dgLV As DataGridView, ByVal szExcelTitle As String)
        Me.Update()
        lcszExcelTitle = szExcelTitle
        ' A second export cannot start before the first ends; the request is ignored while the
        ' worker is busy.
        If dgwrExportToExcel.IsBusy Then Exit Sub
        dgwrExportToExcel.RunWorkerAsync(dgLV)
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The grid arrives as e.Argument, and the title is read from
    ''' lcszExcelTitle.
    ''' </summary>
    Private Sub dgwrExportToExcel_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles dgwrExportToExcel.DoWork
        Dim dlgStep As New _CallBackPregressStep(AddressOf CallBackPregressStep)
        clsExcelCom.Generate(Me.Parent, e.Argument, dlgStep, lcszExcelTitle, False)
    End Sub

    ''' <summary>
    ''' An exception thrown in Generate arrives here as e.Error and is shown on the UI thread.
    ''' </summary>
    Private Sub dgwrExportToExcel_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles dgwrExportToExcel.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' An empty list is refused before the worker starts.
    ''' </summary>
    Private Sub cmsdgLVExportToExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsdgLVExportToExcel.Click
        If dgLV.RowCount = 0 Then
            MsgBox(mdTools.mdGetLangString("Global", "EmptyListCannotExport", ""), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim szTitle As String = "Customer List"
        ExportToExcel(dgLV, szTitle)
    End Sub

    ''' <summary>
    ''' Stores the row under the mouse in the menu's Tag. cmLVList_Closed clears it again.
    ''' </summary>
    Private Sub dgLV_RowContextMenuStripNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowContextMenuStripNeededEventArgs) Handles dgLV.RowContextMenuStripNeeded
        cmsdgLV.Tag = e.RowIndex
    End Sub

    ''' <summary>
    ''' The SMS item is enabled only when an SMS key code is configured.
    ''' </summary>
    Private Sub cmLVList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsdgLV.Opening
        If mdConst.gszSMSKeyCode = "" Then
            cmsdgLVToSMS.Enabled = False
        Else
            cmsdgLVToSMS.Enabled = True
        End If

        If cmsdgLV.Tag Is Nothing Then
        End If
    End Sub

    Private Sub cmLVList_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsdgLV.Closed
        cmsdgLV.Tag = Nothing
    End Sub

    Private Sub cmsdgLVToSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsdgLVToSMS.Click
        SendSMS(True)
    End Sub

    ''' <summary>
    ''' Reads the IC number from the card reader into txtSch, switches the category to IC and starts
    ''' a search. The button is disabled and the status updated during the read. Refresh forces a
    ''' repaint because the reading blocks the UI thread.
    ''' </summary>
    Private Sub btReadMyCard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReadMyCard.Click
        If Not IsMyCardReady() Then
            MsgBox(mdTools.mdGetLangString("Global", "MyCardReaderError", ""), MsgBoxStyle.Information)
            Exit Sub
        End If

        btReadMyCard.Enabled = False
        lbStatus.Text = "Card Connecting..."
        Me.Refresh()

        If Not mkNet.SelectReader(_szMyCardReader) Then
            MsgBox(mdTools.mdGetLangString("Global", "MyCardReaderError", ""), MsgBoxStyle.Information)
            lbStatus.Text = "Ready"
            btReadMyCard.Enabled = True
            Exit Sub
        End If

        lbStatus.Text = "Reading Data..."
        Me.Refresh()

        txtSch.Text = mkNet.ReadInfo("IC")

        btReadMyCard.Enabled = True
        lbStatus.Text = "Ready"

        cbSchCat.Text = "IC"
        ' Calling the handler directly makes sure the text panel is visible even when setting Text
        ' does not raise SelectedIndexChanged.
        cbSchCat_SelectedIndexChanged(Nothing, Nothing)
        btCustSel.PerformClick()
    End Sub

    ''' <summary>
    ''' Creates the reader object once, then asks it for the connected readers. Two specific return
    ''' codes and any other nonzero code all report not ready. On success the first reader's name is
    ''' kept for SelectReader.
    ''' </summary>
    Private Function IsMyCardReady() As Boolean
        Dim arrReaders As Char()() = New Char(-1)() {}

        If mkNet Is Nothing Then
            mkNet = New Kad()
        End If

        Dim nRet As Integer = mkNet.GetReaders(arrReaders)
        If nRet = -2146435043 Then
            Return False
        End If
        If nRet = -2146435026 Then
            Return False
        End If
        If nRet <> 0 Then
            Return False
        End If

        _szMyCardReader = New String(arrReaders(0))
        Return True
    End Function

    ''' <summary>
    ''' Builds an OR list of the selected customer ids and queries their SMS numbers. Only
    ''' 10-character numbers starting with "01" are kept, so "0123456789" passes and a 9-character
    ''' number is skipped. Kept numbers are comma-joined into the dialog, with "{NAME}" as the
    ''' message template. Any exit inside the Try still disposes the dialog in Finally.
    ''' </summary>
    Private Sub SendSMS(ByVal bShowError As Boolean)
        If dgLV.SelectedRows.Count = 0 Then
            Exit Sub
        End If

        Dim cstSms As dlgSMS.clsSMSCst
        Dim dlg As dlgSMS
        Dim dt As DataTable
        Dim lstCst As List(Of dlgSMS.clsSMSCst)
        Dim szSQL As String
        Dim szWhere As String = ""

        lstCst = New List(Of dlgSMS.clsSMSCst)

        Dim szSMS As String
        Dim i, j As Integer
        For i = 0 To dgLV.SelectedRows.Count - 1
            If szWhere <> "" Then
                szWhere &= " OR "
            End If
            szWhere += " cstid=" & dgLV.SelectedRows(i).Cells("ID").Value
        Next

        dlg = New dlgSMS()
        Try
        ' The dialog holds the same list object, so the customers added below are visible to it.
        dlg._lstCst = lstCst

        dt = New DataTable
        szSQL = "select cstid,cstDispName,cstSMS from TCst where " & szWhere
        mdSqlComm.mdSQLFillData(szSQL, dt, Nothing)

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        For j = 0 To dt.Rows.Count - 1
            szSMS = dt.Rows(j)("cstSMS").ToString().Trim
            If szSMS.Length = 10 Then
                If Not szSMS.StartsWith("01") Then
                    Continue For
                End If

                cstSms = New dlgSMS.clsSMSCst
                cstSms.id = CInt(dt.Rows(j)("cstid"))
                cstSms.szName = CStr(dt.Rows(j)("cstDispName"))
                cstSms.szSMS = szSMS
                lstCst.Add(cstSms)

                If dlg.txtNumber.Text <> "" Then
                    dlg.txtNumber.Text &= ","
                End If
                dlg.txtNumber.Text &= szSMS
            End If
        Next

        If lstCst.Count = 0 Then
            Exit Sub
        End If

        dlg.txtMsg.Text = "{NAME}"
        dlg.ShowDialog(Me)
        Finally
            dlg.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the extra grid for the single selected customer and returns the grid to read-only
    ''' mode.
    ''' </summary>
    Private Sub btSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSave.Click
        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        Save(GetSelCustId())

        btModify.Enabled = True
        btSave.Enabled = False
        LVEditMode(False)
    End Sub

    ''' <summary>
    ''' Rewrites the customer's extra data as one T-SQL batch: begin transaction, delete every
    ''' TCstDataEx row for the customer, insert one row per cell, commit, then select 1. Row and
    ''' column are stored 1-based to match DispCstEx, so 2 rows by 3 columns gives 6 inserts. A null
    ''' cell is still inserted, carrying only cstid, row and column.
    ''' </summary>
    Public Function Save(ByVal nCustid As Integer) As Boolean
        Dim szFields As String
        Dim objRet As Object
        Dim bRet As Boolean
        Dim szSQL As String

        bRet = False
        szFields = ""
        Dim szValues As String = ""
        szSQL = ""

        mdUtil.mdWait(True)

        ' Commits pending edits in _dtListEx so the loop reads the edited values as the rows'
        ' current values.
        _dtListEx.AcceptChanges()

        szSQL &= " begin transaction " & vbCrLf

        mdSqlTSql.mdSQLTransDelete(szSQL, "TCstDataEx", "cstid=" & nCustid)

        Dim i, j As Integer
        For i = 0 To _dtListEx.Rows.Count - 1
            ' Stops at the grid's new-row index so the placeholder row that edit mode shows for
            ' adding is not saved.
            If dgEx.NewRowIndex = i Then
                Exit For
            End If

            For j = 0 To _dtListEx.Columns.Count - 1
                szFields = ""
                szValues = ""
                mdDBUtil.mdDBInstString(szFields, szValues, "cstid", nCustid, "|", False)
                mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexRow", i + 1, "|", False)
                mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexCol", j + 1, "|", False)

                If _dtListEx.Rows(i)(j) IsNot DBNull.Value Then
                    If _dtListEx.Columns(j).DataType = Type.GetType("System.Boolean") Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexBool", _dtListEx.Rows(i)(j), "|", False)
                    ElseIf _dtListEx.Columns(j).DataType = Type.GetType("System.Int32") Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexInt", _dtListEx.Rows(i)(j), "|", False)
                    ElseIf _dtListEx.Columns(j).DataType = Type.GetType("System.DateTime") Then
                        ' Dates are converted by mdSQLDateTime before being inserted, unlike the
                        ' other types, which are passed as they are.
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexDate", mdDBUtil.mdSQLDateTime(CDate(_dtListEx.Rows(i)(j)), False), "|", True)
                    ElseIf _dtListEx.Columns(j).DataType = Type.GetType("System.String") Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexStr", _dtListEx.Rows(i)(j), "|", False)
                    ElseIf _dtListEx.Columns(j).DataType = Type.GetType("System.Decimal") Then
                        mdDBUtil.mdDBInstString(szFields, szValues, "cstdataexMoney", _dtListEx.Rows(i)(j), "|", False)
                    End If
                End If

                mdSqlTSql.mdSQLTransInsert(szSQL, "TCstDataEx", szFields, szValues)
            Next
        Next

        szSQL &= " COMMIT TRANSACTION " & vbCrLf
        szSQL &= " Select 1 " & vbCrLf

        objRet = mdSqlComm.mdSQLTransEndRet(szSQL)

        bRet = True

        mdUtil.mdWait(False)

        Return bRet
    End Function

    Private lcszExcelTitle As String

    ''' <summary>
    ''' Set by dgEx_EditingControlShowing and cleared in dgEx_CellValidated, so CellValidating
    ''' rewrites text only while an editor is open.
    ''' </summary>
    Private _ctrlEditingControl As Control

    Private Sub dgEx_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEx.CellValidated
        _ctrlEditingControl = Nothing
    End Sub

    ''' <summary>
    ''' Normalises the editor's text before the value is committed. Dates are tried as d/M/yyyy,
    ''' then d/M/yy, and blanked when both fail, so a two-digit year passes only the second pattern.
    ''' Integers are formatted through mdVal with "0", decimals through mdVal. For combo columns the
    ''' typed text is added to the items so the column accepts a value that was not in its list.
    ''' </summary>
    Private Sub dgEx_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgEx.CellValidating
        If Not IsNothing(_ctrlEditingControl) Then
            If _dtListEx.Columns(e.ColumnIndex).DataType = Type.GetType("System.DateTime") Then
                Dim bOK As Boolean = False
                Try
                    _ctrlEditingControl.Text = DateTime.ParseExact(_ctrlEditingControl.Text, "d/M/yyyy", Nothing)
                    bOK = True
                Catch ex As Exception
                End Try

                If Not bOK Then
                    Try
                        _ctrlEditingControl.Text = DateTime.ParseExact(_ctrlEditingControl.Text, "d/M/yy", Nothing)
                        bOK = True
                    Catch ex As Exception
                    End Try
                End If

                If Not bOK Then
                    _ctrlEditingControl.Text = ""
                End If
            ElseIf _dtListEx.Columns(e.ColumnIndex).DataType = Type.GetType("System.Int32") Then
                If _ctrlEditingControl.Text <> "" Then
                    _ctrlEditingControl.Text = mdUtil.mdVal(_ctrlEditingControl.Text).ToString("0")
                End If
            ElseIf _dtListEx.Columns(e.ColumnIndex).DataType = Type.GetType("System.Decimal") Then
                If _ctrlEditingControl.Text <> "" Then
                    _ctrlEditingControl.Text = mdUtil.mdVal(_ctrlEditingControl.Text)
                End If
            ElseIf dgEx.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewComboBoxColumn) Then
                dgEx.EditingControl.Text = _ctrlEditingControl.Text
                CType(dgEx.Columns(e.ColumnIndex), DataGridViewComboBoxColumn).Items.Add(_ctrlEditingControl.Text)
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' The combo editor is switched to DropDown so users can type a new value as well as pick one,
    ''' and CellValidating adds that new value to the items.
    ''' </summary>
    Private Sub dgEx_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgEx.EditingControlShowing
        _ctrlEditingControl = e.Control

        If e.Control.GetType() Is GetType(DataGridViewComboBoxEditingControl) Then
            Dim cbEdit As ComboBox = TryCast(e.Control, ComboBox)
            If cbEdit IsNot Nothing Then
                cbEdit.DropDownStyle = ComboBoxStyle.DropDown
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edit mode shows row headers for selecting rows and allows adding and deleting rows. Leaving
    ''' edit mode restores the read-only settings of InitListStyleEx.
    ''' </summary>
    Private Sub LVEditMode(ByVal bEdit As Boolean)
        If bEdit Then
            dgEx.RowHeadersVisible = True
            dgEx.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            dgEx.AllowUserToDeleteRows = True
            dgEx.AllowUserToAddRows = True
            dgEx.ReadOnly = False
        Else
            dgEx.RowHeadersVisible = False
            dgEx.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgEx.AllowUserToDeleteRows = False
            dgEx.AllowUserToAddRows = False
            dgEx.ReadOnly = True
        End If
    End Sub

    Private Sub btModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btModify.Click
        If dgLV.SelectedRows.Count <> 1 Then
            Exit Sub
        End If

        LVEditMode(True)
        btModify.Enabled = False
        btSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the selected rows from the last to the first, because each removal shifts the
    ''' positions in SelectedRows.
    ''' </summary>
    Private Sub btDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDel.Click
        Dim i As Integer
        For i = dgEx.SelectedRows.Count - 1 To 0 Step -1
            dgEx.Rows.Remove(dgEx.SelectedRows(i))
        Next
    End Sub

    ''' <summary>
    ''' Delete is enabled only in edit mode and only while at least one row is selected.
    ''' </summary>
    Private Sub dgEx_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgEx.SelectionChanged
        If Not dgEx.ReadOnly Then
            If dgEx.SelectedRows.Count > 0 Then
                btDel.Enabled = True
            Else
                btDel.Enabled = False
            End If
        Else
            btDel.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the visibility of the cstIC column. It starts True because that column is visible
    ''' when created.
    ''' </summary>
    Private _cmsdgColHdr_cstIC As Boolean = True

    ''' <summary>
    ''' Syncs the check mark of the menu item named "cstIC" with the flag each time the header menu
    ''' opens.
    ''' </summary>
    Private Sub cmsdgColHdr_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsdgColHdr.Opening
        Dim cms As ContextMenuStrip = CType(sender, ContextMenuStrip)
        Dim mnuItem As ToolStripMenuItem = CType(cms.Items("cstIC"), ToolStripMenuItem)

        If mnuItem.Name = "cstIC" Then
            mnuItem.Checked = _cmsdgColHdr_cstIC
        End If
    End Sub

    ''' <summary>
    ''' Toggles the check mark of whichever item was clicked. Only the "cstIC" item also shows or
    ''' hides a column.
    ''' </summary>
    Public Sub cmsdgColHdr_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mnuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        mnuItem.Checked = Not mnuItem.Checked

        If mnuItem.Name = "cstIC" Then
            _cmsdgColHdr_cstIC = mnuItem.Checked
            dgLV.Columns("cstIC").Visible = mnuItem.Checked
        End If
    End Sub

End Class
