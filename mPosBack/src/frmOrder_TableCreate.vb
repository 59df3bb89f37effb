''' <summary>
''' Shows a floor plan of tables read from TTblPos and, when _bCreate is set, lets the user edit it.
''' Every table lives in a slot of _TblData whose index plus one is its id. Load fills the slots
''' through DispDetail and OnPaint draws them, while the mouse and context-menu handlers hit-test
''' _ptCursor against each slot's rectangle to drag, renumber, add or delete tables. In design mode
''' btExit runs Save, which rewrites TTblPos and the background picture in one SQL transaction, and
''' btSave and btLoad write and read the same layout as an XML template. Outside design mode
''' DispDetail adds take-away and special buttons with ids 100000 and 100001, which Save and btSave
''' skip, and btOK returns the picked tables in the multi-table modes.
''' </summary>
Public Class frmOrder_TableCreate

    ''' <summary>
    ''' Shape codes stored in tblposidType. OnPaint draws ShapeRound as an ellipse and every other
    ''' value as a rectangle, and a new rectangle table gets a frame 140 wide against 80 for the
    ''' others.
    ''' </summary>
    Public Enum enumTableShape
        ShapeNon = 0
        ShapeSquare
        ShapeRectangle
        ShapeRound
    End Enum

    ''' <summary>
    ''' TypeMove is pinned to 3, so TypeOpenTble is 1, TypeJoin 4, TypeMultiTableBill 5 and
    ''' TypeMultiTableCash 6. Only the two multi-table values keep btOK visible and fill the
    ''' selection lists.
    ''' </summary>
    Public Enum enumTableSelType
        TypeNon = 0
        TypeOpenTble
        TypeMove = 3
        TypeJoin
        TypeMultiTableBill
        TypeMultiTableCash
    End Enum

    ''' <summary>
    ''' State of one table slot. Its layout (rectangle, shape, angle, number, group) is what Save
    ''' and btSave write out. Its order state (_nOdrHdrid, _nOdrhdrPntBill, _nSel) is what OnPaint
    ''' colours by and what btOK selects on.
    ''' </summary>
    Private Class clsTableData
        Public _nID As Integer
        Public _nTableGrpId As Integer
        Public _nMinutesDiff As Integer
        Public _szTableNum As String
        Public _nSel As Integer
        Public _nAngle As Single
        Public _nType As enumTableShape
        Public _rectPos As Rectangle
        Public _nOdrHdrid As Integer
        Public _nOdrhdrTblGrp As Integer
        Public _nOdrhdrDuration As Integer
        Public _nOdrhdrPntBill As Boolean
        Public _szTblRefNo As String
        Public _decTotalAmt As Decimal
        Public _nNoSendItem As Integer
        Public _szEdrRefNo As String

        Public Sub New(ByVal ID As Integer)
            _nID = ID
        End Sub
    End Class

    Private _rcRefrech(450) As Rectangle
    Private _bResetRect As Boolean = False
    ''' <summary>
    ''' Table slots 0 to 450, 451 in all. A filled slot at index i holds the plan table with id i +
    ''' 1; empty slots are Nothing and are refilled first by GetDirtyArray.
    ''' </summary>
    Private _TblData(450) As clsTableData
    ''' <summary>
    ''' Point recorded when the context menu opens or the mouse goes down. The menu handlers and the
    ''' drag code hit-test table rectangles against it after the menu has closed.
    ''' </summary>
    Private _ptCursor As Point

    Public _bCreate As Boolean = False
    Public _TableSelType As enumTableSelType = enumTableSelType.TypeNon
    Public _szTableNum As String
    Public _nID As Integer = 0
    Public _lstSelhdrid As List(Of Integer) = Nothing
    Public _lstSelTblNo As List(Of String) = Nothing
    Private _xmlPrev As String = ""
    Private _xmlTimePrev As String = ""
    Private _Init As Boolean = False
    Public _bIsLogout As Boolean = False
    Public _bIsEOrderList As Boolean = False
    Public _bPromptMsgOnExit As Boolean = False
    Private _nFontSize As Integer = 0
    Private _bShowEorderRef As Boolean = False
    Private _bShowTableRef As Boolean = False
    Private _bShowOrderTime As Boolean = False
    Private _bShowTotalAmount As Boolean = False
    Private _nDispLineCount As Integer = 1
    Private _Picture As Image = Nothing
    ''' <summary>
    ''' Default folder for the XML templates that btSave writes and btLoad reads; Load creates it
    ''' when absent.
    ''' </summary>
    Private _szTempleteFolder As String = clsCommon.GetWorkFolder() & "\Table Plan"
    ''' <summary>
    ''' True when a background picture exists after DispDetail. Outside design mode,
    ''' OnPaintBackground then leaves the fill to the picture drawn in OnPaint.
    ''' </summary>
    Private _bPaintBackground As Boolean = False

    Public Sub New()
        InitializeComponent()

        ' All three new-table items share one handler, which picks the shape by comparing the
        ' sender with each item.
        AddHandler NewRoundTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler NewSqualTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler NewRectangleTableToolStripMenuItem.Click, AddressOf NewRoundTableToolStripMenuItem_Click
        AddHandler btLoad.Click, AddressOf btLoad_Click
    End Sub

    Private Sub frmOrder_TableCreate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops both timers so no tick runs against a form that is closing.
        tmRefresh.Stop()
        tmLogout.Stop()
    End Sub

    Private Sub frmOrder_TableCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        mdTools.mdChgCulture(Me, GetType(frmOrder_TableCreate))

        btTemplete.Visible = _bCreate
        pnlTemplete.Visible = False
        pnlTemplete.BackColor = Color.Black

        Try
            ' Any failure to create the template folder is ignored here.
            If IO.Directory.Exists(_szTempleteFolder) = False Then
                IO.Directory.CreateDirectory(_szTempleteFolder)
            End If
        Catch ex As Exception

        End Try

        ' Runs while _Init is still False, so this first DispDetail is the one that reads the
        ' background picture.
        DispDetail()

        ' The e-order list button shows only when this form is opening a table and a merchant code
        ' is set, and never when the form was reached from the e-order list itself.
        If _bIsEOrderList Then
            btEOrderList.Visible = False

        ElseIf _TableSelType = enumTableSelType.TypeOpenTble _
                    AndAlso gszEOderMchtCode <> "" Then
            btEOrderList.Top = btOK.Top
            btEOrderList.Visible = True
        Else
            btEOrderList.Visible = False
        End If

        ' btOK stays visible only in the two multi-table modes, where it gathers the picked
        ' tables.
        If _TableSelType = enumTableSelType.TypeMultiTableBill _
                Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
        Else
            btOK.Visible = False
        End If

        ' OnPaint and OnPaintBackground do nothing until this flag is set, so half-filled slots
        ' are never drawn; the Invalidate then paints the full plan.
        _Init = True

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Returns the index of the first empty slot. New tables and the two buttons are put there, so
    ''' a new table takes the id of the lowest freed slot.
    ''' </summary>
    Private Function GetDirtyArray() As Integer
        For i As Integer = 0 To _TblData.Length - 1
            If _TblData(i) Is Nothing Then
                Return i
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Finds the take-away button (id 100000) by scanning for its id rather than a fixed index,
    ''' since it sits in whatever slot GetDirtyArray gave it.
    ''' </summary>
    Private Function GetTakeAwayTbl() As Integer
        For i As Integer = 0 To _TblData.Length - 1
            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._nID = 100000 Then
                Return i
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Same search for the special-table button, id 100001.
    ''' </summary>
    Private Function GetSpTbl() As Integer
        For i As Integer = 0 To _TblData.Length - 1
            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._nID = 100001 Then
                Return i
            End If
        Next
        Return 1
    End Function

    Protected Overrides Sub OnPaintBackground(e As System.Windows.Forms.PaintEventArgs)

        If Not _Init Then Return

        ' In design mode, or when no background picture exists, the clip area is filled with the
        ' TableBkgnColor registry value read as hexadecimal ARGB; the default FF000000 gives
        ' opaque black. Otherwise the picture drawn in OnPaint covers the whole client area.
        If _bCreate OrElse Not _bPaintBackground Then
            Using semBrush As New SolidBrush(Color.FromArgb(Convert.ToInt32(mdRegistry.mdRegGetLocalMachineString("TableBkgnColor", "FF000000"), 16)))
                e.Graphics.FillRectangle(semBrush, e.ClipRectangle)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns the named resource image turned by decAngle degrees, on a bitmap just large enough
    ''' to hold it. At angle 0 the resource image itself is returned and is not disposed here.
    ''' </summary>
    Private Function ImgRotate(ByVal szImgName As String, ByVal decAngle As Single) As System.Drawing.Bitmap

        Dim objImg As Image = My.Resources.ResourceManager.GetObject(szImgName)

        If decAngle = 0.0F Then
            Return objImg
        End If

        Dim objBmp As New System.Drawing.Bitmap(objImg)

        Dim w As Single = objBmp.Width
        Dim h As Single = objBmp.Height
        Dim ws As Single
        Dim hs As Single
        ' The corners are integer Points, so each step below rounds the coordinates.
        Dim pts() As System.Drawing.Point = { _
            New System.Drawing.Point(0, 0), _
            New System.Drawing.Point(w, 0), _
            New System.Drawing.Point(0, h), _
            New System.Drawing.Point(w, h)}

        Dim ang As Single
        Dim sin_theta As Single
        Dim cos_theta As Single

        Dim cx As Single
        Dim cy As Single
        Dim x As Single
        Dim y As Single
        Dim i As Long

        Dim xmin As Single
        Dim ymin As Single

        ' Translate to center the bounding box at the origin.
        cx = w / 2
        cy = h / 2
        For i = 0 To 3
            pts(i).X -= cx
            pts(i).Y -= cy
        Next i

        ' Rotate.
        ang = (Single.Parse(decAngle) * Math.PI / 180.0)
        sin_theta = Math.Sin(ang)
        cos_theta = Math.Cos(ang)
        For i = 0 To 3
            x = pts(i).X
            y = pts(i).Y
            pts(i).X = x * cos_theta + y * sin_theta
            pts(i).Y = -x * sin_theta + y * cos_theta
        Next i

        ' Translate so X >= 0 and Y >= 0 for all corners.
        xmin = pts(0).X
        ymin = pts(0).Y
        For i = 1 To 3
            If xmin > pts(i).X Then xmin = pts(i).X
            If ymin > pts(i).Y Then ymin = pts(i).Y
        Next i
        For i = 0 To 3
            pts(i).X -= xmin
            pts(i).Y -= ymin
        Next i

        ' Create the new bitmap and Graphics objects.
        Dim bm_XFormed As New Bitmap(CInt(-2 * xmin), CInt(-2 * ymin))
        Dim gr_XFormed As Graphics = Graphics.FromImage(bm_XFormed)

        ' Draw the result onto the output bitmap.
        ReDim Preserve pts(2)
        gr_XFormed.DrawImage(objBmp, pts)
        gr_XFormed.Dispose()
        objBmp.Dispose()
        objImg.Dispose()

        Return bm_XFormed

    End Function

    ''' <summary>
    ''' Removes the first table whose rectangle contains the point where the menu opened. Its slot
    ''' becomes free, so the next new table reuses that id. The change reaches the database only
    ''' when Save runs.
    ''' </summary>
    Private Sub DeleteTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteTableToolStripMenuItem.Click
        Dim i As Integer

        For i = 0 To _TblData.Length - 1

            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._rectPos.Contains(_ptCursor) Then
                _TblData(i) = Nothing
                Me.Invalidate()
                Exit For
            End If
        Next
    End Sub

    Private Sub cmMain_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmMain.Opening
        ' The context menu exists only in design mode.
        If Not _bCreate Then
            e.Cancel = True : Return
        End If

        _ptCursor = Cursor.Position
        _ptCursor.Offset(-Me.Left, 0)

        ' Delete and number start disabled and are enabled only when a table lies under the
        ' cursor.
        DeleteTableToolStripMenuItem.Enabled = False
        TableNumberToolStripMenuItem.Enabled = False

        Dim i As Integer
        For i = 0 To _TblData.Length - 1

            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._rectPos.Contains(_ptCursor) Then
                DeleteTableToolStripMenuItem.Enabled = True
                TableNumberToolStripMenuItem.Enabled = True
                Exit For
            Else
                ' The items are set per table that is checked. With no tables at all, they stay
                ' disabled.
                DeleteTableToolStripMenuItem.Enabled = False
                TableNumberToolStripMenuItem.Enabled = False
            End If

        Next
    End Sub

    ''' <summary>
    ''' Opens the number dialog filled from the table under _ptCursor, then writes back its size,
    ''' number, angle and group. The menu enables this item only over a table, which is how nPos
    ''' gets set.
    ''' </summary>
    Private Sub TableNumberToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableNumberToolStripMenuItem.Click
        Dim dlgTNum As New dlgOrder_CreateTableNumber()

        Dim nPos As Integer
        Dim i As Integer
        For i = 0 To _TblData.Length - 1

            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._rectPos.Contains(_ptCursor) Then
                dlgTNum._nLenX = _TblData(i)._rectPos.Width
                dlgTNum._nLenY = _TblData(i)._rectPos.Height
                dlgTNum._szTableNum = _TblData(i)._szTableNum
                dlgTNum._nAngle = _TblData(i)._nAngle
                dlgTNum._nTableGrpId = _TblData(i)._nTableGrpId
                nPos = i
                Exit For
            End If
        Next

        dlgTNum.StartPosition = FormStartPosition.Manual
        ' Puts the dialog against the right edge of this form.
        dlgTNum.Left = Me.Width - dlgTNum.Width

        If dlgTNum.ShowDialog(Me) = DialogResult.OK Then
            ' Inflate grows each side by half the size change, which keeps the centre. Changing
            ' width 80 to 120 inflates by 20, moving X left by 20 and giving width 120.
            _TblData(nPos)._rectPos.Inflate(CInt((dlgTNum._nLenX - _TblData(nPos)._rectPos.Width) / 2), _
                                         CInt((dlgTNum._nLenY - _TblData(nPos)._rectPos.Height) / 2))
            ' Numbers are stored trimmed and upper-case, so the duplicate check in Save treats "
            ' a1" and "A1" as the same number.
            _TblData(nPos)._szTableNum = dlgTNum._szTableNum.Trim.ToUpper
            _TblData(nPos)._nAngle = dlgTNum._nAngle
            _TblData(nPos)._nTableGrpId = dlgTNum._nTableGrpId
            Me.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole plan back to the database; outside design mode it returns True without
    ''' touching it. It returns False when a duplicate number is found, before the wait state
    ''' starts, or when the SQL batch reports an error, and btExit then keeps the form open.
    ''' </summary>
    Private Function Save() As Boolean

        If Not _bCreate Then Return True

        Dim bSave As Boolean = False

        Dim nTbl As Integer
        For nTbl = 0 To _TblData.Length - 1
            If _TblData(nTbl) Is Nothing Then
                Continue For
            End If

            ' Each real table is compared with every other real table of a different id, and the
            ' buttons are skipped. The first shared number shows a message and leaves with False.
            If _TblData(nTbl)._nID <> 100000 _
                    AndAlso _TblData(nTbl)._nID <> 100001 Then

                Dim nID As Integer = _TblData(nTbl)._nID
                Dim szTableNum As String = _TblData(nTbl)._szTableNum

                Dim nTbl1 As Integer
                For nTbl1 = 0 To _TblData.Length - 1
                    If _TblData(nTbl1) Is Nothing Then
                        Continue For
                    End If

                    If _TblData(nTbl1)._nID <> 100000 _
                            AndAlso _TblData(nTbl1)._nID <> 100001 _
                            AndAlso _TblData(nTbl1)._szTableNum = szTableNum _
                            AndAlso _TblData(nTbl1)._nID <> nID Then
                        MsgBox("Table No " & szTableNum & " duplicate.", MsgBoxStyle.Exclamation)
                        Exit Function
                    End If
                Next

            End If
        Next

        Dim szField As String = ""
        Dim szValue As String = ""
        Dim szParm As String = ""
        Dim szSQL As String = ""

        mdUtil.mdWait(True)

        ' The statements go into one batch: delete every TTblPos row, insert one row per table,
        ' store the picture in TCommon row 187, update rows 6 and 45, then commit.
        szSQL &= " begin transaction " & vbNewLine

        mdSqlTSql.mdSQLTransDelete(szSQL, "TTblPos", Nothing)

        Dim nTblNo As Integer
        For nTblNo = 0 To _TblData.Length - 1

            If _TblData(nTblNo) Is Nothing Then
                Continue For
            End If

            If _TblData(nTblNo)._nID <> 100000 _
                    AndAlso _TblData(nTblNo)._nID <> 100001 Then

                szField = ""
                szValue = ""

                ' The id written is the slot index plus one, which is how LoadPos puts each row
                ' back into the same slot.
                mdDBUtil.mdDBInstString(szField, szValue, "tblposid", nTblNo + 1, szParm, True)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposNum", _TblData(nTblNo)._szTableNum, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposidX", _TblData(nTblNo)._rectPos.X, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposidY", _TblData(nTblNo)._rectPos.Y, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposidW", _TblData(nTblNo)._rectPos.Width, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposidH", _TblData(nTblNo)._rectPos.Height, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposidType", _TblData(nTblNo)._nType, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblposAngle", _TblData(nTblNo)._nAngle, szParm, False)
                mdDBUtil.mdDBInstString(szField, szValue, "tblgrpid", _TblData(nTblNo)._nTableGrpId, szParm, False)

                mdSqlTSql.mdSQLTransInsert(szSQL, "TTblPos", szField, szValue)
            End If

        Next

        szField = ""
        szValue = ""
        szParm = ""

        ' With no picture, NULL is passed for comImg. Otherwise the picture goes in as base64 JPEG
        ' text, the form DispDetail decodes.
        If _Picture Is Nothing Then
            mdDBUtil.mdDBInstString(szField, szValue, "comImg", "NULL", szParm, True)
        Else
            mdDBUtil.mdDBInstString(szField, szValue, "comImg", clsCommon.ImageToBase64(_Picture, Imaging.ImageFormat.Jpeg), szParm, False)
        End If

        mdSqlTSql.mdSQLTransSet(szSQL, "TCommon", szParm, "comid=" & 187)

        ' Each save stamps row 6 with the server time and raises the counter in row 45 by one.
        szSQL &= " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbNewLine
        szSQL &= " Update TCommon set comInt32=comInt32+1 where comid=" & 45 & vbNewLine
        szSQL &= " COMMIT TRANSACTION " & vbNewLine

        ' The trailing Select 1 gives the batch a result. An Integer back counts as success;
        ' anything else is shown as the error text.
        szSQL &= " Select 1 " & vbNewLine

        Dim vErr As Object
        vErr = mdSqlComm.mdSQLTransEndRet(szSQL)

        If TypeOf (vErr) Is Integer Then
        Else
            MsgBox(vErr, MsgBoxStyle.Exclamation)
            GoTo SaveEnd
        End If

        bSave = True

SaveEnd:
        mdUtil.mdWait(False)

        Return bSave

    End Function

    ''' <summary>
    ''' Drag state. nDragPos is the slot hit by the last mouse-down, or -1 when it hit no table.
    ''' </summary>
    Private bMouseDown As Boolean = False
    Private nDragPos As Integer

    ''' <summary>
    ''' Hit-tests the press point against every slot and arms a drag on the first table found. A
    ''' miss leaves nDragPos at -1, which MouseMove checks.
    ''' </summary>
    Private Sub frmOrder_TableCreate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        _ptCursor = Cursor.Position
        _ptCursor.Offset(-Me.Left, 0)
        nDragPos = -1

        Dim i As Integer
        For i = 0 To _TblData.Length - 1

            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._rectPos.Contains(_ptCursor) Then
                nDragPos = i : bMouseDown = True
                Exit For
            End If
        Next
    End Sub

    Private Sub frmOrder_TableCreate_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If Not _bCreate Then Exit Sub

        If Not bMouseDown Then Exit Sub

        If nDragPos = -1 Then Exit Sub

        ' Moves the table by how far the cursor went since the last event, then makes this point
        ' the new reference. A move from (100,200) to (110,195) shifts the rectangle by (10,-5).
        Dim pt As Point = Cursor.Position
        pt.Offset(-Me.Left, 0)
        Dim rect1 As Rectangle = _TblData(nDragPos)._rectPos
        _TblData(nDragPos)._rectPos.Offset(pt - CType(_ptCursor, Size))
        Dim rect2 As Rectangle = _TblData(nDragPos)._rectPos
        _ptCursor = pt

        ' Only the old and new rectangles are repainted. OnPaint skips tables outside the clip
        ' area, so a drag does not redraw the whole plan.
        Me.Invalidate(rect1)
        Me.Invalidate(rect2)
    End Sub

    Private Sub frmOrder_TableCreate_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        ' Ends any drag; in design mode nothing else happens on release.
        bMouseDown = False

        If _bCreate Then
            Return
        End If

        ' In the multi-table modes the table hit test below is skipped.
        If _TableSelType = enumTableSelType.TypeMultiTableBill _
                Or _TableSelType = enumTableSelType.TypeMultiTableCash Then
            GoTo OpenTable1
        End If

        Dim i As Integer
        For i = 0 To _TblData.Length - 1
            If _TblData(i) Is Nothing Then
                Continue For
            End If

            If _TblData(i)._rectPos.Contains(_ptCursor) _
                    AndAlso nDragPos = i Then
                Exit For
            End If
        Next

OpenTable1:

    End Sub

    ''' <summary>
    ''' In design mode the plan is saved first, and the form stays open if Save fails or finds a
    ''' duplicate number.
    ''' </summary>
    Private Sub btExit_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btExit.ClickButtonArea
        If _bCreate Then
            If Not Save() Then
                Exit Sub
            End If
        End If

        Me.Close()
    End Sub

    Private Sub btOK_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea

        ' Rebuilds the public selection lists from every slot whose _nSel is 2, in slot order, so
        ' the order id and table number at the same index belong together. In other modes the
        ' lists keep their previous value.
        If _TableSelType = enumTableSelType.TypeMultiTableBill _
                Or _TableSelType = enumTableSelType.TypeMultiTableCash Then

            _lstSelhdrid = New List(Of Integer)
            _lstSelTblNo = New List(Of String)

            For i As Integer = 0 To _TblData.Length - 1
                If _TblData(i) Is Nothing Then
                    Continue For
                End If

                If _TblData(i)._nSel = 2 Then
                    _lstSelhdrid.Add(_TblData(i)._nOdrHdrid)
                    _lstSelTblNo.Add(_TblData(i)._szTableNum)
                End If

            Next
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private _bWinMsg_EnterMenuLoop As Boolean = False

    Protected Overrides Sub WndProc(ByRef m As Message)

        ' With auto logout on, message 10 with WParam 0 stops the logout timer and sets the flag,
        ' and message 10 with WParam 1 clears the flag and restarts the timer. While the flag is
        ' clear, each message 33 restarts the timer and so pushes the logout back.
        If gnAutoLogoutInterval > 0 Then
            If m.Msg = 10 AndAlso m.WParam = CType(0, IntPtr) Then
                _bWinMsg_EnterMenuLoop = True
                tmLogout.Stop()
            End If

            If m.Msg = 10 AndAlso m.WParam = CType(1, IntPtr) Then
                _bWinMsg_EnterMenuLoop = False
                tmLogout.Start()
            End If

            If Not _bWinMsg_EnterMenuLoop AndAlso m.Msg = 33 Then
                tmLogout.Stop() : tmLogout.Start()
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub btEOrderList_ClickButtonArea(ByVal Sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btEOrderList.ClickButtonArea
        ' Closes with OK and _bIsEOrderList set, so this result differs from a table choice by
        ' that flag.
        _bIsEOrderList = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the plan to an XML file as DataSet TablePlan, with an Image table holding one row of
    ''' base64 JPEG or empty text. It also writes a Position table whose columns match TTblPos, the
    ''' layout btLoad reads back. The buttons are left out, as in Save.
    ''' </summary>
    Private Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        pnlTemplete.Visible = False

        Dim dw As New SaveFileDialog()
        dw.Filter = "XML file| *.xml"
        dw.InitialDirectory = _szTempleteFolder

        If DialogResult.OK <> dw.ShowDialog() Then
            Return
        End If

        Dim Data As New DataSet()
        Data.DataSetName = "TablePlan"

        Dim Image As New DataTable()
        Image.TableName = "Image"
        Dim TableX As DataTable = Image

        TableX.Columns.Add("comImg", Type.GetType("System.String"))

        Dim row As DataRow = TableX.NewRow()

        If _Picture Is Nothing Then
            row("comImg") = ""
        Else
            row("comImg") = clsCommon.ImageToBase64(_Picture, Imaging.ImageFormat.Jpeg)
        End If

        TableX.Rows.Add(row)
        TableX.AcceptChanges()


        Dim Position As New DataTable()
        Position.TableName = "Position"
        Dim Table As DataTable = Position

        Table.Columns.Add("tblposid", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposidX", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposidY", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposidW", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposidH", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposidType", Type.GetType("System.Int32"))
        ' The angle column is Int32, so a fractional angle is kept only as a whole number.
        Table.Columns.Add("tblposAngle", Type.GetType("System.Int32"))
        Table.Columns.Add("tblposNum", Type.GetType("System.String"))
        Table.Columns.Add("tblgrpid", Type.GetType("System.Int32"))

        Dim nTblNo As Integer
        For nTblNo = 0 To _TblData.Length - 1

            If _TblData(nTblNo) Is Nothing Then
                Continue For
            End If

            If _TblData(nTblNo)._nID <> 100000 _
                    AndAlso _TblData(nTblNo)._nID <> 100001 Then

                Dim NewRow As DataRow = Table.NewRow()

                ' Uses the same slot-plus-one id as Save, so loading the template puts each table
                ' back into its slot.
                NewRow("tblposid") = nTblNo + 1
                NewRow("tblposidX") = _TblData(nTblNo)._rectPos.X
                NewRow("tblposidY") = _TblData(nTblNo)._rectPos.Y
                NewRow("tblposidW") = _TblData(nTblNo)._rectPos.Width
                NewRow("tblposidH") = _TblData(nTblNo)._rectPos.Height
                NewRow("tblposidType") = _TblData(nTblNo)._nType
                NewRow("tblposAngle") = _TblData(nTblNo)._nAngle
                NewRow("tblposNum") = _TblData(nTblNo)._szTableNum
                NewRow("tblgrpid") = _TblData(nTblNo)._nTableGrpId

                Table.Rows.Add(NewRow)
            End If

        Next

        Table.AcceptChanges()

        Data.Tables.Add(TableX)
        Data.Tables.Add(Table)
        Data.WriteXml(dw.FileName)

    End Sub

    ''' <summary>
    ''' Replaces the background picture with an image file and disposes the old one first.
    ''' Image.FromFile keeps the file open while the image is in use.
    ''' </summary>
    Private Sub btPlanImage_Click(sender As Object, e As EventArgs) Handles btPlanImage.Click
        pnlTemplete.Visible = False

        Dim dw As New OpenFileDialog()
        dw.Filter = "Image files (*.jpg, *.jpeg, *.png, *.jfif) | *.jpg; *.jpeg; *.png; *.jfif"
        dw.Multiselect = False

        If DialogResult.OK <> dw.ShowDialog() Then
            Return
        End If

        If _Picture IsNot Nothing Then _Picture.Dispose()
        _Picture = Image.FromFile(dw.FileName)
        Me.Invalidate()

    End Sub

    Private Sub btClear_Click(sender As Object, e As EventArgs) Handles btClear.Click
        pnlTemplete.Visible = False
        If _Picture IsNot Nothing Then _Picture.Dispose()
        _Picture = Nothing
        Me.Invalidate()
    End Sub

    Private Sub btTemplete_Click(sender As Object, e As EventArgs) Handles btTemplete.Click
        ' Places the panel 5 pixels above the button with both right edges aligned, then toggles
        ' it.
        pnlTemplete.Top = btTemplete.Top - pnlTemplete.Height - 5
        pnlTemplete.Left = btTemplete.Left - (pnlTemplete.Width - btTemplete.Width)
        pnlTemplete.Visible = Not pnlTemplete.Visible
    End Sub

    Private _bFirstLoad As Boolean = False

    ''' <summary>
    ''' Colours the e-order button every 5 seconds: green by default, and a blue blend when TCommon
    ''' row 26 holds a value above 0. The timer is stopped while this runs and restarted at the end,
    ''' so ticks never overlap. Without a merchant code it returns before restarting, and the
    ''' polling ends.
    ''' </summary>
    Private Sub tmEorder_Tick(sender As Object, e As EventArgs) Handles tmEorder.Tick

        tmEorder.Stop()

        If gszEOderMchtCode = "" Then Return

        ' HasNewOrder is called on the first tick only.
        If Not _bFirstLoad Then
            _bFirstLoad = True
            clsApiSvc.HasNewOrder()
        End If

        Dim blendItems1 As New CButtonLib.cBlendItems
        blendItems1.iColor = New Color() {Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer)), _
                                           Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(100, Byte), Integer))}

        blendItems1.iPoint = New Single() {0.0!, 1.0!}

        ' A failed query is ignored and leaves the green blend for this tick.
        Try
            Dim dTblEo As New DataTable
            Using sqlConn As New clsSQLConn(mdGetSQLConnectString())
                sqlConn.FillData(" SELECT ISNULL(comInt32,0) FROM TCommon WHERE comid=" & 26, dTblEo, Nothing)
            End Using

            If dTblEo.Rows.Count > 0 _
                    AndAlso dTblEo.Rows(0)(0) > 0 Then
                blendItems1.iColor = New Color() {Color.FromArgb(0, 0, 192),
                                                  Color.FromArgb(0, 191, 255),
                                                  Color.Navy}
                blendItems1.iPoint = New Single() {0.0!, 0.00308642!, 1.0!}
            End If
        Catch ex As Exception

        End Try

        btEOrderList.ColorFillBlend = blendItems1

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
        mdSqlComm.mdSQLFillData(" SELECT * FROM TTblPos ORDER BY tblposid; SELECT comImg FROM TCommon WHERE comid=" & 187 & "; ", ds, Nothing)
        ' Clearing every slot first drops any unsaved design changes and the old buttons.
        Array.Clear(_TblData, 0, _TblData.Length)
        LoadPos(ds.Tables(0))
        If Not _Init AndAlso ds.Tables(1).Rows.Count > 0 AndAlso ds.Tables(1).Rows(0)(0) IsNot DBNull.Value AndAlso ds.Tables(1).Rows(0)(0).ToString <> "" Then
            _Picture = clsCommon.ConvertBase64ToImage(ds.Tables(1).Rows(0)(0).ToString)
        End If
        ' _bPaintBackground follows whether a picture exists once this call is done.
        _bPaintBackground = _Picture IsNot Nothing
        If _bCreate Then Exit Sub
        ' The buttons are stacked 120 pixels from the right edge, each 109 by 58, at y 10 and 75.
        ' With a 1024-wide client area both start at x 904.
        Dim nLeft As Integer = Me.ClientSize.Width - 120
        For Each nID As Integer In New Integer() {100000, 100001}
            ' LoadPos leaves the last two slots empty, so these two buttons still find a free slot
            ' even with a full plan.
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
            ' Rows with an id outside 1 to 449 are skipped. For example, tblposid 5 goes to slot 4
            ' as id 5, and the cap keeps slots 449 and 450 free for the two buttons.
            If n < 0 OrElse n >= _TblData.Length - 2 Then Continue For
            _TblData(n) = New clsTableData(n + 1)
            _TblData(n)._szTableNum = dr("tblposNum").ToString
            _TblData(n)._rectPos = New Rectangle(mdVal(dr("tblposidX")), mdVal(dr("tblposidY")), mdVal(dr("tblposidW")), mdVal(dr("tblposidH")))
            _TblData(n)._nType = mdVal(dr("tblposidType"))
            _TblData(n)._nAngle = mdVal(dr("tblposAngle"))
        Next
    End Sub

    ''' <summary>
    ''' Draws the background picture and every table: its shape turned by its angle, coloured by
    ''' state (free, open, bill printed, picked), with its number.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If _Init = False Then Exit Sub
        If _Picture IsNot Nothing Then e.Graphics.DrawImage(_Picture, Me.ClientRectangle)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using fnt As New Font(gszFontName, If(_nFontSize > 0, _nFontSize, 12), FontStyle.Bold), sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            For Each tbl As clsTableData In _TblData
                ' Tables outside the invalidated area are skipped, which keeps the repaints during
                ' a drag small.
                If tbl Is Nothing OrElse Not tbl._rectPos.IntersectsWith(e.ClipRectangle) Then Continue For
                Dim clr As Color = Color.SeaGreen
                ' Colour precedence: buttons are slate blue, then picked tables (_nSel 2) royal
                ' blue. A table with an open order is orange once its bill is printed and red
                ' before that; any other table is sea green.
                If tbl._nID >= 100000 Then
                    clr = Color.SlateBlue
                ElseIf tbl._nSel = 2 Then
                    clr = Color.RoyalBlue
                ElseIf tbl._nOdrHdrid <> 0 Then
                    clr = If(tbl._nOdrhdrPntBill, Color.DarkOrange, Color.Firebrick)
                End If
                Dim rc As Rectangle = tbl._rectPos
                Dim state As Drawing2D.GraphicsState = e.Graphics.Save()
                ' The shape is drawn around the table's centre and turned by its angle. The saved
                ' state is restored before the text is drawn, so numbers stay upright inside the
                ' unrotated rectangle.
                e.Graphics.TranslateTransform(rc.X + rc.Width / 2.0F, rc.Y + rc.Height / 2.0F)
                e.Graphics.RotateTransform(tbl._nAngle)
                ' The shape is centred at the origin using integer halves, so a width of 81 starts
                ' at -40.
                Dim rcShape As New Rectangle(-rc.Width \ 2, -rc.Height \ 2, rc.Width, rc.Height)
                Using br As New SolidBrush(clr)
                    If tbl._nType = enumTableShape.ShapeRound Then e.Graphics.FillEllipse(br, rcShape) Else e.Graphics.FillRectangle(br, rcShape)
                End Using
                e.Graphics.Restore(state)
                e.Graphics.DrawString(If(tbl._nID = 100000, "Take Away", If(tbl._nID = 100001, "Special", tbl._szTableNum)), fnt, Brushes.White, rc, sf)
            Next
        End Using
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Design mode: adds a round, square or rectangular table, by the menu item used, where the
    ''' context menu was opened, numbered after the highest number in use.
    ''' </summary>
    Private Sub NewRoundTableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim nNum As Integer = 0
        ' The new number is one above the highest numeric table number, so with tables 3 and 7 the
        ' new one is 8.
        For Each tbl As clsTableData In _TblData
            If tbl IsNot Nothing Then nNum = Math.Max(nNum, CInt(mdVal(tbl._szTableNum)))
        Next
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
        ' The top-left corner goes where the context menu opened. Rectangle tables are 140 by 80;
        ' round and square tables are 80 by 80.
        _TblData(n)._rectPos = New Rectangle(_ptCursor.X, _ptCursor.Y, If(_TblData(n)._nType = enumTableShape.ShapeRectangle, 140, 80), 80)
        Me.Invalidate()
    End Sub

    ''' <summary>Design mode: replaces the plan with a template saved by btSave.</summary>
    Private Sub btLoad_Click(ByVal sender As Object, ByVal e As EventArgs)
        pnlTemplete.Visible = False
        Dim ofd As New OpenFileDialog
        ofd.Filter = "XML file| *.xml"
        ofd.InitialDirectory = _szTempleteFolder
        If ofd.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim objDS As New DataSet
        objDS.ReadXml(ofd.FileName)
        ' A file without a Position table leaves the current plan untouched. Otherwise the file
        ' replaces the slots and the picture in memory only, and they reach the database only
        ' through Save on exit.
        If Not objDS.Tables.Contains("Position") Then Exit Sub
        Array.Clear(_TblData, 0, _TblData.Length)
        LoadPos(objDS.Tables("Position"))
        _Picture = Nothing
        If objDS.Tables.Contains("Image") AndAlso objDS.Tables("Image").Rows.Count > 0 AndAlso objDS.Tables("Image").Rows(0)("comImg").ToString <> "" Then
            _Picture = clsCommon.ConvertBase64ToImage(objDS.Tables("Image").Rows(0)("comImg").ToString)
        End If
        Me.Invalidate()
    End Sub
#End Region

End Class
