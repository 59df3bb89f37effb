' Shows the table plan as a form where the user picks a table for an order, or, in design mode
' (`_bCreate`), lays the plan out. Table layout rows from TTblPos and the background picture are
' loaded into the shared `_TblData` slots by DispDetail/LoadPos. DoTable then lays the open orders
' from clsTorvaBex.GetDirtyTable over those slots, and OnPaint draws them. Outside design mode the
' tmRefresh timer polls GetIfTableDirty and reloads only when the data changed. Picking a table or
' pressing OK closes the form with DialogResult.OK and leaves the choice in the public fields.
' Design changes are written back by Save on exit or exported as XML templates.
Imports System.Drawing.Drawing2D
Imports System.Xml

Public Class frmOrder_TableCreate
    ''' <summary>
    ''' Per-slot repaint areas, the same 451-slot size as `_TblData`. DoTable fills an entry with a
    ''' table's rectangle only when an order matched that table, and tmRefresh invalidates just
    ''' these after a time-only change.
    ''' </summary>
    Private _rcRefrech(450) As Rectangle
    ''' <summary>
    ''' Set to True before a full reload; DoTable sets it back to False when it finishes.
    ''' </summary>
    Private _bResetRect As Boolean = False
    ''' <summary>
    ''' One table slot. `_nID`, `_szTableNum`, `_rectPos`, `_nType`, `_nAngle` and `_nTableGrpId`
    ''' hold the layout. The `_nOdrhdr*`, `_szTblRefNo`, `_szEdrRefNo`, `_decTotalAmt`,
    ''' `_nNoSendItem`, `_nMinutesDiff` and `_nSel` fields hold order state that DoTable resets and
    ''' refills on every refresh.
    ''' </summary>
    Private Class clsTableData
        Public _nID As Integer
        Public _nTableGrpId As Integer
        Public _nMinutesDiff As Integer
        Public _szTableNum As String
        ''' <summary>
        ''' 0 means not pickable, 1 pickable, 2 picked; only the multi-table modes set non-zero
        ''' values.
        ''' </summary>
        Public _nSel As Integer
        ''' <summary>
        ''' Angle in degrees, passed straight to Graphics.RotateTransform by OnPaint.
        ''' </summary>
        Public _nAngle As Single
        Public _nType As enumTableShape
        ''' <summary>
        ''' Unrotated bounding box in client coordinates. It is used both for hit-testing clicks and
        ''' as the box the rotated shape and the text are drawn in.
        ''' </summary>
        Public _rectPos As Rectangle
        ''' <summary>
        ''' Order header id of the open order on this table; 0 means the table is free.
        ''' </summary>
        Public _nOdrHdrid As Integer
        Public _nOdrhdrTblGrp As Integer
        Public _nOdrhdrDuration As Integer
        Public _nOdrhdrPntBill As Boolean
        Public _szTblRefNo As String
        Public _decTotalAmt As Decimal
        Public _nNoSendItem As Integer
        Public _szEdrRefNo As String

        Public Sub New(ID As Integer)
            _nID = ID
        End Sub
    End Class
    ''' <summary>
    ''' Slot n holds the plan table with tblposid n+1. LoadPos never fills the last two slots, so
    ''' after a reload there is always room for the take-away (id 100000) and special (id 100001)
    ''' buttons.
    ''' </summary>
    Private _TblData(450) As clsTableData
    ''' <summary>
    ''' Last mouse point. It is shared by the context menu (opening records it, the item handlers
    ''' hit-test it) and by drag tracking between MouseDown and MouseMove.
    ''' </summary>
    Private _ptCursor As Point
    Public _bCreate As Boolean = False
    Public Enum enumTableSelType
        TypeNon = 0
        TypeOpenTble = 1
        TypeMove = 3
        TypeJoin = 4
        TypeMultiTableBill = 5
        TypeMultiTableCash = 6
    End Enum
    Public Enum enumTableShape
        ShapeNon = 0
        ShapeSquare = 1
        ShapeRectangle = 2
        ShapeRound = 3
    End Enum
    ''' <summary>
    ''' Chosen by the caller before the form is shown. The multi-table modes enable picking several
    ''' tables with the OK button and run no refresh timers.
    ''' </summary>
    Public _TableSelType As enumTableSelType = enumTableSelType.TypeNon
    ''' <summary>
    ''' In the multi-table modes, the caller's current table, which starts picked and cannot be
    ''' unpicked. On a single pick, it holds the chosen table number, or "" for take-away.
    ''' </summary>
    Public _szTableNum As String
    ''' <summary>
    ''' Order header id of the chosen table after a single pick; 0 for a free table or take-away.
    ''' </summary>
    Public _nID As Integer = 0
    ''' <summary>
    ''' Filled by btOK only in the multi-table modes, in slot order, with matching positions in both
    ''' lists.
    ''' </summary>
    Public _lstSelhdrid As List(Of Integer) = Nothing
    Public _lstSelTblNo As List(Of String) = Nothing

    ''' <summary>
    ''' XML snapshots of the last open-order data, without SvcDate and minutesDiff (`_xmlPrev`) and
    ''' with minutesDiff (`_xmlTimePrev`). They start empty, so the first check always reports a
    ''' full change unless the fetch fails.
    ''' </summary>
    Private _xmlPrev As String = ""
    Private _xmlTimePrev As String = ""
    ''' <summary>
    ''' False until Load finishes. It blocks both paint overrides, and DispDetail reads the
    ''' background picture from the database only while it is still False.
    ''' </summary>
    Private _Init As Boolean = False
    Public _bIsLogout As Boolean = False
    Public _bIsEOrderList As Boolean = False

    Public _bPromptMsgOnExit As Boolean = False
    ''' <summary>
    ''' 0 makes OnPaint fall back to a 12-point font.
    ''' </summary>
    Private _nFontSize As Integer = 0
    Private _bShowEorderRef As Boolean = False
    Private _bShowTableRef As Boolean = False
    Private _bShowOrderTime As Boolean = False
    Private _bShowTotalAmount As Boolean = False
    Private _nDispLineCount As Integer = 1

    ''' <summary>
    ''' All three new-table menu items share one handler, which tells the shapes apart by comparing
    ''' the sender.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler NewRoundTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler NewSqualTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler NewRectangleTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler btLoad.Click, AddressOf btLoad_Click
    End Sub

    ''' <summary>
    ''' Stops the timers so no refresh or logout tick runs while the form is closing or closed.
    ''' </summary>
    Private Sub frmOrder_TableCreate_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tmRefresh.Stop()
        tmLogout.Stop()
    End Sub
    Private Sub frmOrder_TableCreate_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(frmOrder_TableCreate))
        btTemplete.Visible = _bCreate
        pnlTemplete.Visible = False
        pnlTemplete.BackColor = Color.Black
        Try
            ' A failure to create the template folder is ignored so the form still opens.
            If Not IO.Directory.Exists(_szTempleteFolder) Then IO.Directory.CreateDirectory(_szTempleteFolder)
        Catch ex As Exception
        End Try

        ' The plan is loaded before any order data, because DoTable fills orders into existing
        ' slots by table number.
        DispDetail()

        If _bIsEOrderList Then
            Me.btEOrderList.Visible = False
        ElseIf _TableSelType = enumTableSelType.TypeOpenTble AndAlso gszEOderMchtCode <> "" Then
            Me.btEOrderList.Top = Me.btOK.Top
            Me.btEOrderList.Visible = True
        Else
            Me.btEOrderList.Visible = False
        End If
        ' The OK button is only useful in the multi-table modes, where picks are collected rather
        ' than closing on the first click.
        If _TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
        Else
            Me.btOK.Visible = False
        End If
        If _bCreate = False Then
            Dim ds As New DataSet
            ' GetIfTableDirty returns 0, 1 or 2, and any non-zero value counts as True here. On
            ' the first call it gives 2, because `_xmlPrev` is still empty.
            If GetIfTableDirty(ds) Then
                _bResetRect = True
                DoTable(ds)
            End If
            ' The multi-table modes get no refresh timer, since each DoTable resets `_nSel` and
            ' would wipe the user's picks.
            If _TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
            Else
                ' The first refresh comes after 5 s; tmRefresh_Tick switches later ticks to 3 s.
                tmRefresh.Interval = 5000
                tmRefresh.Start()
                If gszEOderMchtCode <> "" Then
                    tmEorder.Interval = 1000
                    tmEorder.Start()
                End If
            End If
            If gnAutoLogoutInterval > 0 Then
                ' The global setting is in seconds, so for example 60 becomes 60000 ms.
                tmLogout.Interval = gnAutoLogoutInterval * 1000
                tmLogout.Start()
            End If
        End If
        ' Set last, so painting only starts once slots and orders are loaded; the Invalidate then
        ' forces the first full paint.
        _Init = True
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Fills `ds` from GetDirtyTable and classifies the change against the previous call. It
    ''' returns 0 on an "Error…" result or when nothing changed, 2 when anything besides SvcDate and
    ''' minutesDiff changed, and 1 when only minutesDiff changed. For example, if only one table's
    ''' minutes go from 5 to 6, the minutes-free XML matches `_xmlPrev` but the other snapshot
    ''' differs, so it returns 1.
    ''' </summary>
    Private Function GetIfTableDirty(ds As DataSet) As Integer
        Dim szDirty As String = clsTorvaBex.GetDirtyTable(ds)
        If szDirty.StartsWith("Error") Then
            Return False
        End If
        ' Columns are removed from a copy so that `ds`, which DoTable reads afterwards, keeps
        ' minutesDiff.
        Dim objCopy As DataSet = ds.Copy
        ' SvcDate is dropped from both snapshots, so a change in it alone is never reported.
        If objCopy.Tables(0).Columns.Contains("SvcDate") Then
            objCopy.Tables(0).Columns.Remove(objCopy.Tables(0).Columns("SvcDate"))
        End If
        Dim sztimeDiffCheck As String = objCopy.GetXml()
        If objCopy.Tables(0).Columns.Contains("minutesDiff") Then
            objCopy.Tables(0).Columns.Remove(objCopy.Tables(0).Columns("minutesDiff"))
        End If
        Dim szxmlCheck As String = objCopy.GetXml()
        Debug.Print(szxmlCheck)
        ' On a full change both snapshots are stored, so the next call does not report the same
        ' data again as a time-only change.
        If _xmlPrev <> szxmlCheck Then
            _xmlTimePrev = sztimeDiffCheck
            _xmlPrev = szxmlCheck
            Return 2
        End If
        If _xmlTimePrev <> sztimeDiffCheck Then
            _xmlTimePrev = sztimeDiffCheck
            Return 1
        End If
        Return False
    End Function
    ''' <summary>
    ''' Index of the first empty slot, used for new tables and the fixed buttons; returns 1 when
    ''' every slot is occupied.
    ''' </summary>
    Private Function GetDirtyArray() As Integer
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Return n
            End If
        Next
        Return 1
    End Function
    ''' <summary>
    ''' Slot index of the take-away button (id 100000), found by id because its slot depends on how
    ''' many plan tables precede it; returns 1 when not found.
    ''' </summary>
    Private Function GetTakeAwayTbl() As Integer
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._nID = 100000 Then
                Return n
            End If
        Next
        Return 1
    End Function
    ''' <summary>
    ''' Slot index of the special-table button (id 100001), found by id like the take-away one;
    ''' returns 1 when not found.
    ''' </summary>
    Private Function GetSpTbl() As Integer
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._nID = 100001 Then
                Return n
            End If
        Next
        Return 1
    End Function

    Dim _Picture As Image = Nothing
    ''' <summary>
    ''' Default folder for the XML plan templates, created on Load.
    ''' </summary>
    Private _szTempleteFolder As String = clsCommon.GetWorkFolder + "\Table Plan"
    Private _bPaintBackground As Boolean = False
    ''' <summary>
    ''' The registry colour fill is skipped when a background picture exists outside design mode,
    ''' because OnPaint then covers the client area with the picture. The registry value is a hex
    ''' ARGB string; the default "FF000000" parses to an opaque black ARGB integer.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As System.Windows.Forms.PaintEventArgs)
        If _Init = False Then Exit Sub
        If _bCreate OrElse _bPaintBackground = False Then
            Dim cBack As New SolidBrush(Color.FromArgb(Convert.ToInt32(mdRegistry.mdRegGetLocalMachineString("TableBkgnColor", "FF000000"), 16)))
            e.Graphics.FillRectangle(cBack, e.ClipRectangle)
            cBack.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Returns the named resource image rotated about its centre by `decAngle` degrees, on a bitmap
    ''' sized to the rotated bounding box; an angle of 0 returns the resource image itself. For
    ''' example, a 100×50 image at 90° has corners (±50, ±25) that map to (±25, ±50) after rotation,
    ''' giving xMin −25 and yMin −50 and so a 50×100 bitmap.
    ''' </summary>
    Private Function ImgRotate(szImgName As String, decAngle As Single) As Bitmap
        Dim B1 As Bitmap
        Dim img As Image
        img = My.Resources.ResourceManager.GetObject(szImgName)
        If decAngle = 0 Then Return img
        B1 = New Bitmap(img)
        Dim x1 As Single = B1.Width
        Dim y1 As Single = B1.Height
        Dim ptFrom(3) As Point
        ptFrom(0) = New Point(0, 0)
        ptFrom(1) = New Point(x1, 0)
        ptFrom(2) = New Point(0, y1)
        ptFrom(3) = New Point(x1, y1)
        Dim ptTo() As Point = ptFrom
        Dim xMid As Single, yMid As Single
        xMid = x1 / 2
        yMid = y1 / 2
        ' The corners are first moved so the image centre is the origin, which makes the rotation
        ' turn about the centre.
        Dim i As Long
        For i = 0 To 3
            ptTo(i).X -= xMid
            ptTo(i).Y -= yMid
        Next i
        Dim angle As Single, sin_theta As Single, cos_theta As Single
        angle = Single.Parse(decAngle) * Math.PI / 180
        sin_theta = Math.Sin(angle)
        cos_theta = Math.Cos(angle)
        For i = 0 To 3
            Dim X As Single, Y As Single
            X = ptTo(i).X
            Y = ptTo(i).Y
            ptTo(i).X = X * cos_theta + Y * sin_theta
            ptTo(i).Y = -X * sin_theta + Y * cos_theta
        Next i
        ' Shifting by the smallest rotated coordinates moves every corner into non-negative bitmap
        ' space.
        Dim xMin As Single, yMin As Single
        xMin = ptTo(0).X
        yMin = ptTo(0).Y
        For i = 1 To 3
            If xMin > ptTo(i).X Then xMin = ptTo(i).X
            If yMin > ptTo(i).Y Then yMin = ptTo(i).Y
        Next i
        For i = 0 To 3
            ptTo(i).X -= xMin
            ptTo(i).Y -= yMin
        Next i
        Dim B2 As New Bitmap(CInt(-2 * xMin), CInt(-2 * yMin))
        Dim g As Graphics = Graphics.FromImage(B2)
        ' Only the first three points (upper-left, upper-right, lower-left) are kept, as the
        ' parallelogram overload of DrawImage expects.
        ReDim Preserve ptTo(2)
        g.DrawImage(B1, ptTo)
        g.Dispose()
        B1.Dispose()
        Return B2
    End Function

    ''' <summary>
    ''' Deletes the first table under the point where the context menu opened. The freed slot is
    ''' reused by the next GetDirtyArray call.
    ''' </summary>
    Private Sub DeleteTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteTableToolStripMenuItem.Click
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._rectPos.Contains(_ptCursor) Then
                _TblData(n) = Nothing
                Me.Invalidate()
                Exit For
            End If
        Next n
    End Sub

    ''' <summary>
    ''' The context menu exists only in design mode. Its items are enabled only when a table lies
    ''' under the point where it opened.
    ''' </summary>
    Private Sub cmMain_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmMain.Opening
        If _bCreate = False Then
            e.Cancel = True
            Exit Sub
        End If
        ' The screen position is shifted by the form's left edge only; Y stays the screen Y. The
        ' same conversion is used by every hit-test in the form.
        _ptCursor = Cursor.Position
        _ptCursor.Offset(-Me.Left, 0)
        ' The items stay disabled unless a table is under the cursor.
        DeleteTableToolStripMenuItem.Enabled = False
        TableNumberToolStripMenuItem.Enabled = False
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._rectPos.Contains(_ptCursor) Then
                DeleteTableToolStripMenuItem.Enabled = True
                TableNumberToolStripMenuItem.Enabled = True
                Exit For
            End If
            DeleteTableToolStripMenuItem.Enabled = False
            TableNumberToolStripMenuItem.Enabled = False
        Next n
    End Sub

    ''' <summary>
    ''' Edits the table under the context-menu point. The dialog is prefilled from that table and
    ''' docked at the form's right edge.
    ''' </summary>
    Private Sub TableNumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TableNumberToolStripMenuItem.Click
        Dim dlg As New dlgOrder_CreateTableNumber
        ' Stays 0 when no table is under the point. The menu item is disabled in that case, so the
        ' handler is not normally reached.
        Dim nSel As Integer
        For n1 As Integer = 0 To _TblData.Length - 1
            If _TblData(n1) Is Nothing Then
                Continue For
            End If
            If _TblData(n1)._rectPos.Contains(_ptCursor) Then
                dlg._nLenX = _TblData(n1)._rectPos.Width
                dlg._nLenY = _TblData(n1)._rectPos.Height
                dlg._szTableNum = _TblData(n1)._szTableNum
                dlg._nAngle = _TblData(n1)._nAngle
                dlg._nTableGrpId = _TblData(n1)._nTableGrpId
                nSel = n1
                Exit For
            End If
        Next
        dlg.StartPosition = FormStartPosition.Manual
        dlg.Left = Me.Width - dlg.Width
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            ' Inflate by half the size change on each side keeps the table centred. For example, a
            ' width going from 80 to 120 inflates by 20, moving X left 20 and making the width
            ' 120.
            _TblData(nSel)._rectPos.Inflate(((dlg._nLenX - _TblData(nSel)._rectPos.Width) / 2), _
                                          ((dlg._nLenY - _TblData(nSel)._rectPos.Height) / 2))
            ' Numbers are stored trimmed and upper-cased, so Save's exact-match duplicate check
            ' treats "a1" and "A1" as the same table.
            _TblData(nSel)._szTableNum = dlg._szTableNum.Trim.ToUpper
            _TblData(nSel)._nAngle = dlg._nAngle
            _TblData(nSel)._nTableGrpId = dlg._nTableGrpId
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Writes the plan back to the database; outside design mode it does nothing and returns True,
    ''' so exiting is never blocked. It returns False on a duplicate table number or when the batch
    ''' does not return an Integer. The fixed buttons (ids 100000 and 100001) are left out of both
    ''' the check and the write, because DispDetail rebuilds them on every load.
    ''' </summary>
    Private Function Save() As Boolean
        If _bCreate = False Then
            Return True
        End If
        Dim bRc As Boolean = False
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._nID <> 100000 AndAlso _TblData(n)._nID <> 100001 Then
                Dim nID As Integer = _TblData(n)._nID
                Dim szTblNum As String = _TblData(n)._szTableNum
                For n1 As Integer = 0 To _TblData.Length - 1
                    If _TblData(n1) Is Nothing Then
                        Continue For
                    End If
                    ' Ids are slot index + 1, so two different slots with the same number count as
                    ' duplicates while a table is never compared with itself.
                    If _TblData(n1)._nID <> 100000 AndAlso _TblData(n1)._nID <> 100001 _
                    AndAlso _TblData(n1)._szTableNum = szTblNum AndAlso _TblData(n1)._nID <> nID Then
                        MsgBox("Table No " & szTblNum & " duplicate.", MsgBoxStyle.Exclamation)
                        Exit Function
                    End If
                Next n1
            End If
        Next n

        Dim sql As String = ""
        Dim szFld As String
        Dim szVal As String
        Dim objRc As Object
        Dim sqlCmd As String

        szFld = ""
        szVal = ""
        ' The wait state is cleared at the Err label on both the success and the failure path.
        mdUtil.mdWait(True)
        sqlCmd = ""
        sqlCmd += " begin transaction " & vbCrLf

        ' The whole TTblPos table is deleted and rewritten in the same transaction, so the stored
        ' plan always matches the slots exactly.
        mdSqlTSql.mdSQLTransDelete(sqlCmd, "TTblPos", Nothing)
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._nID <> 100000 AndAlso _TblData(n)._nID <> 100001 Then
                sql = "" : szFld = ""
                ' tblposid is stored as slot index + 1, which lets LoadPos put every table back
                ' into the same slot.
                mdDBUtil.mdDBInstString(sql, szFld, "tblposid", n + 1, szVal, True)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposNum", _TblData(n)._szTableNum, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposidX", _TblData(n)._rectPos.X, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposidY", _TblData(n)._rectPos.Y, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposidW", _TblData(n)._rectPos.Width, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposidH", _TblData(n)._rectPos.Height, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposidType", _TblData(n)._nType, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblposAngle", _TblData(n)._nAngle, szVal, False)
                mdDBUtil.mdDBInstString(sql, szFld, "tblgrpid", _TblData(n)._nTableGrpId, szVal, False)
                mdSqlTSql.mdSQLTransInsert(sqlCmd, "TTblPos", sql, szFld)
            End If
        Next n

        sql = "" : szFld = "" : szVal = ""
        If _Picture Is Nothing Then
            ' With no picture, the literal NULL is stored, which DispDetail's DBNull check then
            ' skips.
            mdDBUtil.mdDBInstString(sql, szFld, "comImg", "NULL", szVal, True)
        Else
            mdDBUtil.mdDBInstString(sql, szFld, "comImg", clsCommon.ImageToBase64(_Picture, System.Drawing.Imaging.ImageFormat.Jpeg), szVal, False)
        End If
        mdSqlTSql.mdSQLTransSet(sqlCmd, "TCommon", szVal, "comid=" & 187)
        ' Besides the plan, the same batch stamps the refresh time and increments the revision
        ' counter in TCommon.
        sqlCmd &= " Update TCommon set comDateTime=GetDate() where comid=" & enumComID.MasterDBRefreshDateTime & vbCrLf
        sqlCmd += " Update TCommon set comInt32=comInt32+1 where comid=" & enumComID.MasterDBRevision & vbCrLf

        sqlCmd += " COMMIT TRANSACTION " & vbCrLf
        sqlCmd += " Select 1 " & vbCrLf
        objRc = mdSqlComm.mdSQLTransEndRet(sqlCmd)
        ' The trailing "Select 1" makes a committed batch return an Integer. Any other result is
        ' shown as message text and Save returns False.
        If TypeOf objRc Is Integer Then

        Else
            MsgBox(objRc, MsgBoxStyle.Exclamation)
            GoTo Err
        End If

        bRc = True
Err:
        mdUtil.mdWait(False)
ErrX:
        Return bRc
    End Function

    ''' <summary>
    ''' Hit-tests every slot against the click point and does nothing in design mode. In the
    ''' multi-table modes it toggles picks. Otherwise a click on the special button opens its
    ''' dialog, and a click on any other table returns that table's number and order id and closes
    ''' the form.
    ''' </summary>
    Private Sub frmOrder_TableCreate_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        _ptCursor = Cursor.Position
        _ptCursor.Offset(-Me.Left, 0)
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._rectPos.Contains(_ptCursor) = True Then

                If _bCreate = True Then
                    Continue For
                End If
                If _TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
                    ' Toggles between pickable (1) and picked (2). Tables with `_nSel` 0 (no open
                    ' order) never change, and the caller's own table stays picked.
                    If _TblData(n)._nSel = 1 Then
                        _TblData(n)._nSel = 2
                    ElseIf _TblData(n)._nSel = 2 AndAlso _TblData(n)._szTableNum <> _szTableNum Then
                        _TblData(n)._nSel = 1
                    End If
                    Me.Invalidate(_TblData(n)._rectPos)
                Else
                    ' Compares the clicked slot with the special button's slot, which is found by
                    ' id because its index varies.
                    If n = GetSpTbl() Then
                        Dim dlg As New dlgOrder_SpTable
                        dlg.StartPosition = FormStartPosition.CenterParent
                        If dlg.ShowDialog(Me) = DialogResult.OK Then
                            _szTableNum = dlg._szTblNum.Trim.ToUpper
                            If _TableSelType = enumTableSelType.TypeOpenTble Then
                                ' When opening a table, a comma-separated entry of two or more
                                ' numbers is refused if any listed table already has an order. For
                                ' example, "5,6" with an order on table 6 shows the message and
                                ' keeps the form open.
                                Dim lst() As String = _szTableNum.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
                                If lst.Length >= 2 Then
                                    For n1 As Integer = 0 To lst.Length - 1
                                        For n2 As Integer = 0 To _TblData.Length - 1
                                            If _TblData(n2) Is Nothing Then Continue For
                                            If _TblData(n2)._szTableNum = lst(n1) AndAlso _TblData(n2)._nOdrHdrid <> 0 Then
                                                dlgMsgBox.ShowMsg(Me, "Table already in-used.", MsgBoxStyle.OkOnly)
                                                Exit Sub
                                            End If
                                        Next
                                    Next
                                End If
                            End If
                            If _bPromptMsgOnExit Then
                                ' An empty table number is shown as "Take Away" in the
                                ' confirmation prompt.
                                If dlgMsgBox.ShowMsg(Me, "Table No : " & If(_szTableNum = "", "Take Away", _szTableNum) & "." + vbCrLf + "Do you wish to continue? ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                    Exit Sub
                                End If
                            End If
                            DialogResult = Windows.Forms.DialogResult.OK
                            Close()
                            Exit Sub
                        End If
                    Else
                        ' The take-away button has an empty number and DoTable sets its
                        ' `_nOdrHdrid` to 0, so picking it returns "" and 0.
                        _nID = _TblData(n)._nOdrHdrid
                        _szTableNum = _TblData(n)._szTableNum
                        If _bPromptMsgOnExit Then
                            If dlgMsgBox.ShowMsg(Me, "Table No : " & If(_szTableNum = "", "Take Away", _szTableNum) & "." + vbCrLf + "Do you wish to continue? ", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                Exit Sub
                            End If
                        End If
                        DialogResult = Windows.Forms.DialogResult.OK
                        Close()
                    End If
                End If
            End If
        Next n
    End Sub

    ''' <summary>
    ''' Drag state: set by MouseDown, used by MouseMove, and cleared by MouseUp.
    ''' </summary>
    Private bMouseDown As Boolean = False
    Private nDragPos As Integer
    ''' <summary>
    ''' Records the point and the slot under it; `nDragPos` is −1 when the press missed every table.
    ''' </summary>
    Private Sub frmOrder_TableCreate_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _ptCursor = Cursor.Position
        _ptCursor.Offset(-Me.Left, 0)
        nDragPos = -1
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If
            If _TblData(n)._rectPos.Contains(_ptCursor) Then
                nDragPos = n
                bMouseDown = True
                Exit For
            End If
        Next n
    End Sub
    ''' <summary>
    ''' Design mode only: moves the pressed table by the cursor movement since the last event. For
    ''' example, a move from (100,200) to (110,195) offsets the table by (10,−5).
    ''' </summary>
    Private Sub frmOrder_TableCreate_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If _bCreate = False Then
            Exit Sub
        End If
        If bMouseDown = False Then
            Exit Sub
        End If
        If nDragPos = -1 Then
            Exit Sub
        End If

        Dim ptCur As Point = Cursor.Position
        ptCur.Offset(-Me.Left, 0)
        Dim rcOld As Rectangle = _TblData(nDragPos)._rectPos
        _TblData(nDragPos)._rectPos.Offset(ptCur - _ptCursor)
        Dim rcNew As Rectangle = _TblData(nDragPos)._rectPos
        ' Storing the new point makes each move apply only the delta since the previous event.
        _ptCursor = ptCur

        ' The old and new rectangles are both repainted, so the table disappears from its old
        ' place and appears at the new one.
        Me.Invalidate(rcOld)
        Me.Invalidate(rcNew)
    End Sub
    Private Sub frmOrder_TableCreate_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        bMouseDown = False
        If _bCreate = False Then
            If _TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If
        For n As Integer = 0 To _TblData.Length - 1
            If _TblData(n) Is Nothing Then
                Continue For
            End If

            If _TblData(n)._rectPos.Contains(_ptCursor) AndAlso nDragPos = n Then

                Exit Sub
            End If
        Next n
    End Sub

    Private Sub tmRefresh_Tick(sender As System.Object, e As System.EventArgs) Handles tmRefresh.Tick
        Dim ds As New DataSet
        ' The timer is stopped while working, so a slow query or reload cannot overlap the next
        ' tick.
        tmRefresh.Stop()
        Dim nDirty As Integer = GetIfTableDirty(ds)
        ' On a full change every slot is rebuilt and the whole form repainted. On a time-only
        ' change DispDetail and DoTable still rebuild the slots, but only the rectangles of tables
        ' with orders are invalidated.
        If nDirty = 2 Then
            _bResetRect = True
            DispDetail()
            DoTable(ds)
            Me.Invalidate()
        ElseIf nDirty = 1 Then
            DispDetail()
            DoTable(ds)
            For n1 As Integer = 0 To _rcRefrech.Length - 1
                If _rcRefrech(n1).IsEmpty = False Then
                    Me.Invalidate(_rcRefrech(n1))
                End If
            Next
        End If
        ' After the first 5 s wait, later checks run every 3 s.
        tmRefresh.Interval = 3000
        tmRefresh.Start()
    End Sub


    ''' <summary>
    ''' Auto-logout: sets the flag the caller can read, then clicks the exit button, which saves in
    ''' design mode before closing.
    ''' </summary>
    Private Sub tmLogout_Tick(sender As System.Object, e As System.EventArgs) Handles tmLogout.Tick
        tmLogout.Stop()
        _bIsLogout = True
        btExit.PerformClick()
    End Sub

    ''' <summary>
    ''' In design mode a failed save (duplicate number or database error) keeps the form open.
    ''' </summary>
    Private Sub btExit_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        If Save() = False Then
            Exit Sub
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' In the multi-table modes, collects every picked table's order id and number, in slot order,
    ''' before closing with OK.
    ''' </summary>
    Private Sub btOK_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        If _TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
            _lstSelhdrid = New List(Of Integer)
            _lstSelTblNo = New List(Of String)
            For n As Integer = 0 To _TblData.Length - 1
                If _TblData(n) Is Nothing Then
                    Continue For
                End If
                If _TblData(n)._nSel = 2 Then
                    _lstSelhdrid.Add(_TblData(n)._nOdrHdrid)
                    _lstSelTblNo.Add(_TblData(n)._szTableNum)
                End If
            Next
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Dim _bWinMsg_EnterMenuLoop As Boolean = False
    ''' <summary>
    ''' Only when auto-logout is enabled: message 10 with WParam 0 pauses the logout timer and sets
    ''' the flag, and message 10 with WParam 1 clears the flag and resumes it. Message 33 while the
    ''' flag is clear restarts the countdown from its full interval.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If gnAutoLogoutInterval > 0 Then
            If m.Msg = 10 AndAlso m.WParam = 0 Then
                _bWinMsg_EnterMenuLoop = True
                tmLogout.Stop()
            End If
            If m.Msg = 10 AndAlso m.WParam = 1 Then
                _bWinMsg_EnterMenuLoop = False
                tmLogout.Start()
            End If
            If _bWinMsg_EnterMenuLoop = False AndAlso (m.Msg = 33) Then
                tmLogout.Stop()
                tmLogout.Start()
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Closes with OK and the flag set, so the caller can tell this exit apart from a table pick.
    ''' </summary>
    Private Sub btEOrderList_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btEOrderList.ClickButtonArea
        _bIsEOrderList = True
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Exports the plan as an XML DataSet "TablePlan". It holds an "Image" table with one row
    ''' (base64 JPEG, or "" without a picture) and a "Position" table with the TTblPos columns,
    ''' which btLoad reads back through LoadPos. The fixed buttons are left out; the Int32
    ''' tblposAngle column stores the angle as an integer.
    ''' </summary>
    Private Sub btSave_Click(sender As System.Object, e As System.EventArgs) Handles btSave.Click
        pnlTemplete.Visible = False
        Dim objSfd As New SaveFileDialog()
        objSfd.Filter = "XML file| *.xml"
        objSfd.InitialDirectory = _szTempleteFolder
        If objSfd.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim objDS As New DataSet
            objDS.DataSetName = "TablePlan"
            Dim objDTImage As New DataTable("Image")
            objDTImage.Columns.Add("comImg", Type.GetType("System.String"))
            Dim drImage As DataRow = objDTImage.NewRow
            If _Picture Is Nothing Then
                drImage("comImg") = ""
            Else
                drImage("comImg") = clsCommon.ImageToBase64(_Picture, System.Drawing.Imaging.ImageFormat.Jpeg)
            End If
            objDTImage.Rows.Add(drImage)
            objDTImage.AcceptChanges()

            Dim objDTPos As New DataTable("Position")
            objDTPos.Columns.Add("tblposid", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposidX", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposidY", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposidW", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposidH", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposidType", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposAngle", Type.GetType("System.Int32"))
            objDTPos.Columns.Add("tblposNum", Type.GetType("System.String"))
            objDTPos.Columns.Add("tblgrpid", Type.GetType("System.Int32"))
            For n As Integer = 0 To _TblData.Length - 1
                If _TblData(n) Is Nothing Then
                    Continue For
                End If
                If _TblData(n)._nID <> 100000 AndAlso _TblData(n)._nID <> 100001 Then
                    Dim drPos As DataRow = objDTPos.NewRow()
                    drPos("tblposid") = n + 1
                    drPos("tblposidX") = _TblData(n)._rectPos.X
                    drPos("tblposidY") = _TblData(n)._rectPos.Y
                    drPos("tblposidW") = _TblData(n)._rectPos.Width
                    drPos("tblposidH") = _TblData(n)._rectPos.Height
                    drPos("tblposidType") = _TblData(n)._nType
                    drPos("tblposAngle") = _TblData(n)._nAngle
                    drPos("tblposNum") = _TblData(n)._szTableNum
                    drPos("tblgrpid") = _TblData(n)._nTableGrpId
                    objDTPos.Rows.Add(drPos)
                End If
            Next n
            objDTPos.AcceptChanges()

            objDS.Tables.Add(objDTImage)
            objDS.Tables.Add(objDTPos)
            objDS.WriteXml(objSfd.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Sets a new background picture from a file and disposes the previous one only after the new
    ''' one is in place.
    ''' </summary>
    Private Sub btPlanImage_Click(sender As System.Object, e As System.EventArgs) Handles btPlanImage.Click
        pnlTemplete.Visible = False
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Image files (*.jpg, *.jpeg, *.png, *.jfif) | *.jpg; *.jpeg; *.png; *.jfif"
        ofd.Multiselect = False
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim imgOld As Image = _Picture
            _Picture = Image.FromFile(ofd.FileName)
            If imgOld IsNot Nothing Then imgOld.Dispose()
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Removes the background picture; OnPaintBackground fills with the registry colour again once
    ''' DispDetail clears `_bPaintBackground`.
    ''' </summary>
    Private Sub btClear_Click(sender As System.Object, e As System.EventArgs) Handles btClear.Click
        pnlTemplete.Visible = False
        If _Picture IsNot Nothing Then _Picture.Dispose()
        _Picture = Nothing
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Toggles the template panel just above its button, 5 px up, with the right edges aligned:
    ''' Left = button left − (panel width − button width).
    ''' </summary>
    Private Sub btTemplete_Click(sender As System.Object, e As System.EventArgs) Handles btTemplete.Click
        pnlTemplete.Top = btTemplete.Top - pnlTemplete.Height - 5
        pnlTemplete.Left = btTemplete.Left - (pnlTemplete.Width - btTemplete.Width)
        pnlTemplete.Visible = Not pnlTemplete.Visible
    End Sub
    Private _bFirstLoad As Boolean = False
    ''' <summary>
    ''' Runs only with an e-order merchant code. The first tick calls HasNewOrder once. Each tick
    ''' colours the e-order button green by default, or blue when TCommon comid 26 holds a comInt32
    ''' above 0; any query error keeps it green. The first tick comes after 1 s and later ones every
    ''' 5 s.
    ''' </summary>
    Private Sub tmEorder_Tick(sender As System.Object, e As System.EventArgs) Handles tmEorder.Tick
        tmEorder.Stop()
        If gszEOderMchtCode = "" Then Exit Sub
        If _bFirstLoad = False Then
            _bFirstLoad = True
            clsApiSvc.HasNewOrder()
        End If
        Dim cBlend As New CButtonLib.cBlendItems
        cBlend.iColor = New Color() {System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), _
                         Color.FromArgb(CInt(CByte(100)), CInt(CByte(255)), CInt(CByte(100)))}
        cBlend.iPoint = New Single() {0.0F, 1.0F}
        Try
            Dim tblTCommon As New DataTable
            Using zsql As New clsSQLConn(mdGetSQLConnectString)
                zsql.FillData(" SELECT ISNULL(comInt32,0) FROM TCommon WHERE comid=" & 26, tblTCommon, Nothing)
            End Using
            If tblTCommon.Rows.Count > 0 AndAlso tblTCommon.Rows(0)(0) > 0 Then
                cBlend.iColor = New Color() {Color.FromArgb(CInt(CByte(0)), CInt(CByte(0)), CInt(CByte(192))), Color.FromArgb(CInt(CByte(0)), CInt(CByte(191)), CInt(CByte(255))), Color.Navy}
                cBlend.iPoint = New Single() {0.0!, 0.00308642!, 1.0!}
            End If
        Catch ex As Exception
        End Try

        Me.btEOrderList.ColorFillBlend = cBlend
        tmEorder.Interval = 5000
        tmEorder.Start()
    End Sub

#Region "Table plan"
    ''' <summary>
    ''' Loads the plan: each TTblPos table into the slot of its id (Save numbers them by slot) and,
    ''' outside design mode, the take-away (id 100000) and special-table (id 100001) buttons at the
    ''' top right. The background picture (TCommon 187) is read on the first load only.
    ''' </summary>
    Private Sub DispDetail()
        Dim ds As New DataSet
        ' Two result sets land in `ds.Tables(0)` (plan rows) and `ds.Tables(1)` (the stored
        ' picture).
        mdSqlComm.mdSQLFillData(" SELECT * FROM TTblPos ORDER BY tblposid; SELECT comImg FROM TCommon WHERE comid=" & 187 & "; ", ds, Nothing)
        ' Clearing every slot also drops order data, so DoTable must run afterwards to restore it.
        Array.Clear(_TblData, 0, _TblData.Length)
        LoadPos(ds.Tables(0))
        ' The picture is read only before `_Init`, so periodic refreshes do not reload and replace
        ' it.
        If Not _Init AndAlso ds.Tables(1).Rows.Count > 0 AndAlso ds.Tables(1).Rows(0)(0) IsNot DBNull.Value Then
            _Picture = clsCommon.ConvertBase64ToImage(ds.Tables(1).Rows(0)(0).ToString)
        End If
        ' Tells OnPaintBackground to skip its fill when OnPaint will cover the area with the
        ' picture.
        _bPaintBackground = _Picture IsNot Nothing
        If _bCreate Then Exit Sub
        ' The fixed buttons are placed 120 px from the right edge, 109×58 each, at y 10
        ' (take-away) and y 75 (special).
        Dim nLeft As Integer = Me.ClientSize.Width - 120
        For Each nID As Integer In New Integer() {100000, 100001}
            ' GetDirtyArray returns the first free slot, so these buttons can fall between plan
            ' tables; other code finds them by id.
            Dim n As Integer = GetDirtyArray()
            _TblData(n) = New clsTableData(nID)
            _TblData(n)._szTableNum = If(nID = 100000, "", "*")
            _TblData(n)._nType = enumTableShape.ShapeRectangle
            _TblData(n)._rectPos = New Rectangle(nLeft, If(nID = 100000, 10, 75), 109, 58)
        Next
    End Sub

    ''' <summary>Fills the table slots from TTblPos rows or a template's Position rows.</summary>
    Private Sub LoadPos(ByVal dtPos As DataTable)
        For Each dr As DataRow In dtPos.Rows
            Dim n As Integer = CInt(dr("tblposid")) - 1
            ' Rows with a tblposid outside 1..449 are skipped, which keeps the last two slots free
            ' for the fixed buttons. For example, tblposid 0 gives n = −1 and tblposid 450 gives n
            ' = 449, and both are skipped.
            If n < 0 OrElse n >= _TblData.Length - 2 Then Continue For
            _TblData(n) = New clsTableData(n + 1)
            _TblData(n)._szTableNum = dr("tblposNum").ToString
            _TblData(n)._rectPos = New Rectangle(mdVal(dr("tblposidX")), mdVal(dr("tblposidY")), mdVal(dr("tblposidW")), mdVal(dr("tblposidH")))
            _TblData(n)._nType = mdVal(dr("tblposidType"))
            _TblData(n)._nAngle = mdVal(dr("tblposAngle"))
            _TblData(n)._nTableGrpId = mdVal(dr("tblgrpid"))
        Next
    End Sub

    ''' <summary>
    ''' Puts the open orders (GetDirtyTable) on their tables by table number, the take-away orders
    ''' as a count on the take-away button, and in the multi-table modes marks the tables that can
    ''' be picked (1) and the current one as picked (2). The slots whose time changes are kept for
    ''' the repaint of a time-only refresh.
    ''' </summary>
    Private Sub DoTable(ByVal ds As DataSet)
        ' With no result table, the slots keep whatever state they already have.
        If ds.Tables.Count = 0 Then Exit Sub
        Dim bMulti As Boolean = (_TableSelType = enumTableSelType.TypeMultiTableBill Or _TableSelType = enumTableSelType.TypeMultiTableCash)
        Dim nTakeAway As Integer = 0
        For Each dr As DataRow In ds.Tables(0).Rows
            ' Take-away orders are those whose order number starts with "TA"; their count appears
            ' on the take-away button.
            If dr("odrhdrOrderNo").ToString.StartsWith("TA") Then nTakeAway += 1
        Next
        For n As Integer = 0 To _TblData.Length - 1
            _rcRefrech(n) = Rectangle.Empty
            If _TblData(n) Is Nothing Then Continue For
            With _TblData(n)
                ' The order fields are reset first, so a table whose order has closed since the
                ' last refresh shows as free.
                ._nOdrHdrid = 0
                ._nSel = 0
                ._decTotalAmt = 0
                If ._nID = 100000 Then
                    ._szTblRefNo = If(nTakeAway > 0, nTakeAway.ToString, "")
                    Continue For
                End If
                For Each dr As DataRow In ds.Tables(0).Rows
                    ' Order numbers match table numbers case-insensitively, and the special button
                    ' never takes an order. If several rows match, the last one wins.
                    If String.Compare(dr("odrhdrOrderNo").ToString, ._szTableNum, True) <> 0 OrElse ._nID = 100001 Then Continue For
                    ._nOdrHdrid = dr("odrhdrid")
                    ._nMinutesDiff = mdVal(dr("minutesDiff"))
                    ._nOdrhdrTblGrp = mdVal(dr("odrhdrTblGrp"))
                    ._nOdrhdrDuration = mdVal(dr("odrhdrDuration"))
                    ._nOdrhdrPntBill = CBool(mdVal(dr("odrhdrPntBill")))
                    ._szTblRefNo = dr("odrhdrTblRefNo").ToString
                    ._szEdrRefNo = dr("odrhdrEodrRefNo").ToString
                    ._nNoSendItem = mdVal(dr("NoSendItem"))
                    ._decTotalAmt = mdVal(dr("TotalAmt"))
                    _rcRefrech(n) = ._rectPos
                Next
                ' In the multi-table modes only tables with an open order are pickable, and the
                ' caller's current table starts picked.
                If bMulti AndAlso ._nOdrHdrid <> 0 Then ._nSel = If(._szTableNum = _szTableNum, 2, 1)
            End With
        Next
        _bResetRect = False
    End Sub

    ''' <summary>
    ''' Draws the background picture and every table: its shape turned by its angle, coloured by
    ''' state (free, open, bill printed, picked), with its number and, for an open order, the
    ''' minutes since ordering and the selected display details.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Nothing is drawn before Load completes. The picture is stretched over the whole client
        ' area, and only tables intersecting the clip rectangle are drawn.
        If _Init = False Then Exit Sub
        If _Picture IsNot Nothing Then e.Graphics.DrawImage(_Picture, Me.ClientRectangle)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using fnt As New Font(gszFontName, If(_nFontSize > 0, _nFontSize, 12), FontStyle.Bold), sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            For Each tbl As clsTableData In _TblData
                If tbl Is Nothing OrElse Not tbl._rectPos.IntersectsWith(e.ClipRectangle) Then Continue For
                ' Colour priority: fixed buttons, then picked, then bill printed (orange) or open
                ' (red); a free table stays green.
                Dim clr As Color = Color.SeaGreen
                If tbl._nID >= 100000 Then
                    clr = Color.SlateBlue
                ElseIf tbl._nSel = 2 Then
                    clr = Color.RoyalBlue
                ElseIf tbl._nOdrHdrid <> 0 Then
                    clr = If(tbl._nOdrhdrPntBill, Color.DarkOrange, Color.Firebrick)
                End If
                Dim rc As Rectangle = tbl._rectPos
                ' The shape is drawn rotated about the table centre, and the saved graphics state
                ' is restored so the text is drawn upright within the unrotated box.
                Dim state As Drawing2D.GraphicsState = e.Graphics.Save()
                e.Graphics.TranslateTransform(rc.X + rc.Width / 2.0F, rc.Y + rc.Height / 2.0F)
                e.Graphics.RotateTransform(tbl._nAngle)
                ' Integer division centres the shape on the translated origin.
                Dim rcShape As New Rectangle(-rc.Width \ 2, -rc.Height \ 2, rc.Width, rc.Height)
                Using br As New SolidBrush(clr)
                    If tbl._nType = enumTableShape.ShapeRound Then e.Graphics.FillEllipse(br, rcShape) Else e.Graphics.FillRectangle(br, rcShape)
                End Using
                e.Graphics.Restore(state)

                Dim szText As String = If(tbl._nID = 100000, "Take Away", If(tbl._nID = 100001, "Special", tbl._szTableNum))
                If tbl._nID = 100000 AndAlso tbl._szTblRefNo <> "" Then szText &= " (" & tbl._szTblRefNo & ")"
                ' Only plan tables with an order get the minutes line and, as enabled, the table
                ' reference, e-order reference and total, for example 1234.5 shown as "1,234.50".
                If tbl._nOdrHdrid <> 0 AndAlso tbl._nID < 100000 Then
                    szText &= vbCrLf & tbl._nMinutesDiff & " min"
                    If _bShowTableRef AndAlso tbl._szTblRefNo <> "" Then szText &= vbCrLf & tbl._szTblRefNo
                    If _bShowEorderRef AndAlso tbl._szEdrRefNo <> "" Then szText &= vbCrLf & tbl._szEdrRefNo
                    If _bShowTotalAmount Then szText &= vbCrLf & tbl._decTotalAmt.ToString("#,##0.00")
                End If
                e.Graphics.DrawString(szText, fnt, Brushes.White, rc, sf)
            Next
        End Using
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Design mode: adds a round, square or rectangular table, by the menu item used, where the
    ''' context menu was opened, numbered after the highest number in use.
    ''' </summary>
    Private Sub NewRoundTableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The new table's number is one above the highest mdVal value of the existing numbers; for
        ' example, with tables 3 and 7 it becomes "8".
        Dim nNum As Integer = 0
        For Each tbl As clsTableData In _TblData
            If tbl IsNot Nothing Then nNum = Math.Max(nNum, CInt(mdVal(tbl._szTableNum)))
        Next
        ' The id is slot index + 1, the same rule Save and LoadPos use.
        Dim n As Integer = GetDirtyArray()
        _TblData(n) = New clsTableData(n + 1)
        _TblData(n)._szTableNum = (nNum + 1).ToString
        If sender Is NewRoundTableToolStripMenuItem Then
            _TblData(n)._nType = enumTableShape.ShapeRound
        ElseIf sender Is NewSqualTableToolStripMenuItem Then
            _TblData(n)._nType = enumTableShape.ShapeSquare
        Else
            _TblData(n)._nType = enumTableShape.ShapeRectangle
        End If
        ' The new table's top-left corner is the point where the context menu opened; rectangles
        ' are 140×80 and other shapes 80×80.
        _TblData(n)._rectPos = New Rectangle(_ptCursor.X, _ptCursor.Y, If(_TblData(n)._nType = enumTableShape.ShapeRectangle, 140, 80), 80)
        Me.Invalidate()
    End Sub

    ''' <summary>Design mode: replaces the plan with a template saved by btSave.</summary>
    Private Sub btLoad_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Reached through the template panel, whose button appears only in design mode. It
        ' replaces all slots and the picture with the template's contents.
        pnlTemplete.Visible = False
        Dim ofd As New OpenFileDialog
        ofd.Filter = "XML file| *.xml"
        ofd.InitialDirectory = _szTempleteFolder
        If ofd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim objDS As New DataSet
        objDS.ReadXml(ofd.FileName)
        ' A file without a "Position" table leaves the current plan untouched.
        If Not objDS.Tables.Contains("Position") Then Exit Sub
        Array.Clear(_TblData, 0, _TblData.Length)
        LoadPos(objDS.Tables("Position"))
        _Picture = Nothing
        ' A template without an image row leaves the plan with no background picture.
        If objDS.Tables.Contains("Image") AndAlso objDS.Tables("Image").Rows.Count > 0 Then
            _Picture = clsCommon.ConvertBase64ToImage(objDS.Tables("Image").Rows(0)("comImg").ToString)
        End If
        Me.Invalidate()
    End Sub
#End Region

End Class
