' Sets up the kitchen display form when it opens. The load handler builds six grid/label pairs,
' calls InitKtn to find this machine's kitchen and set the display flags, then gives each grid its
' look and columns. InitKtn makes up to three database round trips. Each uses its own connection
' and a fresh DataSet, and the result is stored in _nKtnid. InitListStyle gives every grid the
' same read-only, full-row-select, large bold text look.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Environment
Imports System.Threading

Partial Public Class frmKtnMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the panel arrays in grid order, reads this station's kitchen and display flags before
    ''' the columns are built (InitListItem reads the flags), then shows the first open orders as
    ''' Next does. With no kitchen for this station the panels stay empty until one is picked.
    ''' </summary>
    Private Sub frmKtnMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Index i in _dgLV, _lbTbl and lcdtList all refer to the same panel, so the array order
        ' sets the grid layout order.
        _dgLV = New DataGridView() {dgLV1, dgLV2, dgLV3, dgLV4, dgLV5, dgLV6}
        _lbTbl = New Label() {lbTbl1, lbTbl2, lbTbl3, lbTbl4, lbTbl5, lbTbl6}

        Dim bHasKtn As Boolean = InitKtn()

        For nIndex As Integer = 0 To _dgLV.Length - 1
            lcdtList(nIndex) = New DataTable
            Call InitListStyle(_dgLV(nIndex))
            Call InitListItem(lcdtList(nIndex), _dgLV(nIndex))
        Next

        If bHasKtn Then Call btNext_ClickButtonArea(btNext, Nothing)
    End Sub

    Private Sub tmRefresh_Tick(sender As Object, e As EventArgs) Handles tmRefresh.Tick

    End Sub

    Private Function InitKtn() As Boolean

        Dim oDs As New DataSet
        Dim strSQL As String
        Dim nTmp As Integer
        Dim strKtnName As String


        ' Both statements run in one batch: Tables(0) holds this machine's type-3 piCmd row and
        ' Tables(1) holds the comid 67 setting. The machine name goes through mdSQLMkStr before it
        ' is placed in the quoted literal.
        strSQL = " Select piCmd from TPntInfo where piType=" & 3 & " AND piPCName=N'" & mdDBUtil.mdSQLMkStr(Environment.MachineName) & "'; "
        strSQL = strSQL & " Select comInt32  from TCommon where comid=" & 67 & "; "
        strSQL = String.Format(strSQL)

        Using oConn = New clsSQLConn(mdConst.mdGetSQLConnectString())
            oConn.FillData(strSQL, oDs, Nothing)
        End Using

        ' A machine with no type-3 row returns False before the flags are read, so _bShowWeight
        ' and _bShowDept keep their current values.
        If oDs.Tables(0).Rows.Count = 0 Then
            Return False
        End If

        ' Assumes the comid 67 row exists. 1 shows weight, 2 shows department, 3 shows both (for
        ' example, 3 sets both flags) and any other value sets neither.
        nTmp = CInt(oDs.Tables(1).Rows(0)("comInt32"))
        If nTmp = 1 Then
            _bShowWeight = True
        Else
            If nTmp = 2 Then
                _bShowDept = True
            Else
                If nTmp = 3 Then
                    _bShowWeight = True
                    _bShowDept = True
                End If
            End If
        End If

        ' A null or empty piCmd counts as no named kitchen, and the query takes the first open,
        ' active kitchen.
        strKtnName = CStr(If(oDs.Tables(0).Rows(0)("piCmd") Is DBNull.Value, "", oDs.Tables(0).Rows(0)("piCmd")))
        If strKtnName = "" Then
            strSQL = " Select top 1 ktnid from TKitchen where ktnOpen=1 AND ktnActive=1"
        Else
            strSQL = " Select ktnid from TKitchen where ktnOpen=1 AND ktnActive=1 AND ktnName=N'" & mdDBUtil.mdSQLMkStr(strKtnName) & "' "
        End If

        oDs.Dispose()
        oDs = New DataSet
        Using oConn = New clsSQLConn(mdConst.mdGetSQLConnectString())
            oConn.FillData(strSQL, oDs, Nothing)
        End Using

        ' If the named kitchen is missing, closed or inactive, the query falls back to the first
        ' open, active kitchen.
        If oDs.Tables(0).Rows.Count = 0 Then
            strSQL = " Select top 1 ktnid from TKitchen where ktnOpen=1 AND ktnActive=1"
            oDs.Dispose()
            oDs = New DataSet
            Using oConn = New clsSQLConn(mdConst.mdGetSQLConnectString())
                oConn.FillData(strSQL, oDs, Nothing)
            End Using
        End If

        If oDs.Tables(0).Rows.Count = 0 Then
            Return False
        End If

        ' _nKtnid is only assigned on this success path.
        _nKtnid = CInt(oDs.Tables(0).Rows(0)("ktnid"))

        Return True

    End Function

    Private Sub InitListStyle(dgLV As DataGridView)

        dgLV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        dgLV.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgLV.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False

        ' Turn off the row headers.
        dgLV.RowHeadersVisible = False

        ' Don't allow resize headers
        dgLV.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

        ' Turn on wrap mode for the row headers.
        dgLV.RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True

        dgLV.AllowUserToResizeRows = False

        dgLV.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgLV.MultiSelect = True
        dgLV.AllowUserToOrderColumns = False
        dgLV.StandardTab = False

        dgLV.EditMode = DataGridViewEditMode.EditProgrammatically
        dgLV.ShowCellToolTips = False

        dgLV.AllowUserToDeleteRows = False
        dgLV.AllowUserToAddRows = False
        dgLV.ReadOnly = True

        ' Copies the current default style and replaces only the font with a 15-point bold face of
        ' the same family before applying it back.
        Dim cs As New DataGridViewCellStyle(dgLV.DefaultCellStyle)
        cs.Font = New Font(dgLV.DefaultCellStyle.Font.Name, 15, FontStyle.Bold)
        dgLV.DefaultCellStyle.ApplyStyle(cs)

    End Sub

End Class
