' Saves edited price and commission values for stock items back to the database, and exports the
' adjustment grid to a file. Both save routines walk _dtList and skip rows whose IsUpdate is 0.
' They write only the columns whose value editors are visible on the form, storing a null cell as
' 0. gnBchid decides whether one branch or every branch of the selected edit group (_szGrpEdit
' looked up in _dtGrpEdit) is written. Save sends one transaction of per-item updates to
' TStoItmAcc, while Save2 stages rows in a table of its own and then applies one joined update;
' both finish by touching two TCommon rows. The handlers reload the category lookup when the
' department combo changes and export the grid in the format picked in cbExport.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Utils

Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

#Region "Save"

    ''' <summary>
    ''' Builds a single T-SQL batch of updates for every edited row and runs it in one ExecuteScalar
    ''' call. Returns True only when the batch comes back with an Integer. Returns False at once,
    ''' without showing the wait indicator, when _dtList is empty.
    ''' </summary>
    Private Function Save() As Boolean
        Dim rowData, drGrp() As DataRow
        Dim nCol, nRow, nB As Integer
        Dim nRet As Object
        Dim bRes As Boolean
        Dim szIns, szQry, szUpd, szTmp1, szTmp2, szQryTmp As String

        bRes = False
        nRow = _dtList.Rows.Count
        If nRow = 0 Then
            Return False
        End If

        ' mdWait(True) is paired with mdWait(False) at SaveEnd; the only Return after this point
        ' sits at SaveEnd, which is reached by normal flow, by the empty-group jump and after a
        ' caught exception.
        mdUtil.mdWait(True)

        szQry = ""
        ' @stoitmid is declared once for the whole batch and reassigned for each row, so each
        ' update's WHERE clause picks up the item of the row being written at that moment.
        szQry += " declare @stoitmid int " & vbCrLf

        szQry += " BEGIN TRANSACTION " & vbCrLf
        For nB = 0 To _dtList.Rows.Count - 1
            rowData = _dtList.Rows(nB)
            If rowData("IsUpdate") = 0 Then
                Continue For
            End If
            ' szIns, szUpd and szQryTmp are reset for each row so columns from one item do not
            ' carry into the next; szQryTmp is what is later handed to mdSQLTransSet as this
            ' item's column text.
            szIns = ""
            szUpd = ""
            szQryTmp = ""
            szQry += " select @stoitmid= " & rowData("stoitmid") & vbCrLf
            ' A column is written only while its value editor is visible, so hidden fields keep
            ' their stored values. A null cell is sent as 0; for example, an empty stoitmPrice is
            ' saved as 0 rather than being left unchanged.
            If (txtValPrice.Visible = True) Then
                If (rowData("stoitmPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice", rowData("stoitmPrice"), szQryTmp, False)
                End If

            End If
            If (txtValMinPrice.Visible = True) Then
                If (rowData("stoitmMinPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmMinPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmMinPrice", rowData("stoitmMinPrice"), szQryTmp, False)
                End If

            End If
            If (txtValNorCom.Visible = True) Then
                If (rowData("stoitmCommission") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmCommission", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmCommission", rowData("stoitmCommission"), szQryTmp, False)
                End If
            End If
            ' The percent-type flags are passed straight from the row, without the null check used
            ' for the numeric fields.
            If (cbNorComPercent.Visible = True) Then
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypeCommissionPercent", rowData("stoitmTypeCommissionPercent"), szQryTmp, False)
            End If

            If (txtValPointPrice.Visible = True) Then
                If (rowData("stoitmPointPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPointPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPointPrice", rowData("stoitmPointPrice"), szQryTmp, False)
                End If
            End If
            If (cbPointPricePercent.Visible = True) Then
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypePointPricePercent", rowData("stoitmTypePointPricePercent"), szQryTmp, False)
            End If

            If (txtValPrice1.Visible = True) Then
                If (rowData("stoitmPrice1") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice1", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice1", rowData("stoitmPrice1"), szQryTmp, False)
                End If
            End If
            If (txtValPrice2.Visible = True) Then
                If (rowData("stoitmPrice2") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice2", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice2", rowData("stoitmPrice2"), szQryTmp, False)
                End If
            End If
            If (txtValPrice3.Visible = True) Then
                If (rowData("stoitmPrice3") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice3", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice3", rowData("stoitmPrice3"), szQryTmp, False)
                End If
            End If
            If (txtValPrice4.Visible = True) Then
                If (rowData("stoitmPrice4") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice4", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice4", rowData("stoitmPrice4"), szQryTmp, False)
                End If
            End If
            ' stocommlvlid is written only when GetKeyCode returns this exact code and the row
            ' holds a value; a null level leaves the column untouched.
            If (clsKeyCode.GetKeyCode = "pKhG54" AndAlso rowData("stocommlvlid") IsNot DBNull.Value) Then
                mdDBUtil.mdDBInstString(szIns, szUpd, "stocommlvlid", rowData("stocommlvlid"), szQryTmp, False)
            End If
            ' With gnBchid 9999 the item is updated once for each branch listed under the current
            ' edit group, so a group of three branches yields three UPDATE statements on
            ' TStoItmAcc, each keyed by stoitmid and that bchid. Otherwise only the gnBchid row is
            ' updated.
            If (gnBchid = 9999) Then
                szTmp1 = szQryTmp
                ' Single quotes in the group name are doubled so the name stays one literal inside
                ' the DataTable.Select filter.
                drGrp = _dtGrpEdit.Select("bchinfoGroupEditName='" & Replace(_szGrpEdit, "'", "''") & "'")
                ' An edit group with no branches abandons the whole save: control jumps to
                ' SaveEnd, nothing is sent to the server and the method returns False.
                If (drGrp.Length = 0) Then GoTo SaveEnd
                For nCol = 0 To drGrp.Length - 1
                    mdSqlTSql.mdSQLTransSet(szQry, "TStoItmAcc", szTmp1, "stoitmid=@stoitmid and bchid=" & drGrp(nCol)("bchid"))
                Next
            Else
                mdSqlTSql.mdSQLTransSet(szQry, "TStoItmAcc", szQryTmp, "stoitmid=@stoitmid and bchid=" & gnBchid)
            End If
        Next
        ' These two TCommon updates sit inside the same transaction, after every item update:
        ' comid 6 gets the server's current time and comid 45 has its counter raised by one.
        szQry += " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbCrLf
        szQry += " Update TCommon set comInt32=comInt32+1 where comid=" & 45 & vbCrLf
        szQry += " COMMIT TRANSACTION " & vbCrLf
        ' The trailing Select 1 supplies the value ExecuteScalar returns. Success is judged only
        ' by getting an Integer back; anything else is shown to the user as the message text.
        szQry += " Select 1 " & vbCrLf
        Try
            Using conn As New clsSQLConn(mdGetSQLConnectString())
                ' If IsConnOK reports no connection, nothing runs and no message is shown here, so
                ' bRes stays False.
                If (conn.IsConnOK(False)) Then
                    conn._nCmdTimeOut = 0
                    nRet = conn.ExecuteScalar(szQry)
                    If (TypeOf (nRet) Is Integer) Then
                        bRes = True
                    Else
                        '##### Alert Msg Error
                        MsgBox(nRet, MsgBoxStyle.Exclamation)
                        Exit Try
                    End If
                End If
            End Using
        Catch Ex As Exception
            ' Exceptions are logged and not rethrown, so the caller sees only a False result.
            clsCommon.LogException("frmStockPriceAdj.Save.Error1 : ", Ex)
        End Try

SaveEnd:
        mdUtil.mdWait(False)
        Return bRes
    End Function

    ''' <summary>
    ''' Saves the same edits through a staging table. It creates an empty copy of TStoItmAcc and
    ''' inserts one row per edited item and branch, each item in its own batch. It then copies the
    ''' edited columns into TStoItmAcc in one joined update. Returns True only when that final batch
    ''' returns an Integer; an empty _dtList returns False before any table is created.
    ''' </summary>
    Private Function Save2() As Boolean
        Dim rowData, drGrp() As DataRow
        Dim nRow, nB, nID As Integer
        Dim nRet As Object
        Dim bRes As Boolean
        Dim szIns, szQry, szUpd, szTmp1, szTmp2, szQryTmp, szTTB As String

        bRes = False
        nRow = _dtList.Rows.Count
        If nRow = 0 Then
            Return False
        End If

        mdUtil.mdWait(True)

        ' The staging table is an ordinary user table, not a # temporary table, so it outlives the
        ' connection and must be dropped at DropTmpTable. Its name ends in a new GUID written as
        ' 32 hex digits, so each save stages its rows in a table of its own.
        szTTB = "tmpTStoItmAcc" & Guid.NewGuid().ToString("N")

        szQry = " IF (OBJECT_ID(N'" & szTTB & "', N'U') IS NOT NULL) BEGIN DROP TABLE " & szTTB & " END " & vbCrLf
        ' SELECT TOP 0 * INTO copies TStoItmAcc's column layout and nullability into the new table
        ' without any rows.
        szQry += " SELECT TOP 0 * INTO " & szTTB & " FROM TStoItmAcc " & vbCrLf
        mdSqlComm.mdSQLTransEndRet(szQry)
        For nB = 0 To _dtList.Rows.Count - 1
            rowData = _dtList.Rows(nB)
            If rowData("IsUpdate") = 0 Then
                Continue For
            End If
            szIns = ""
            szUpd = ""
            szQryTmp = ""
            ' szQry is restarted for each item, so every edited row is sent as its own
            ' BEGIN/COMMIT batch over a fresh connection.
            szQry = ""
            szQry += " BEGIN TRANSACTION " & vbCrLf
            ' These fixed values fill columns that the edit does not touch, so the staging insert
            ' still supplies them. They never reach TStoItmAcc, because the final UPDATE copies
            ' only the columns chosen further down.
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmBackColor", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmForeColor", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmSyncFlag", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmBarCode2", "", szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmBarCode3", "", szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmBarCode4", "", szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmCode", "", szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmHide", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmSvcChg", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmGovTax", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "cstsprid", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "itmgrpid", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "itmtypeid", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "gstaccid", 0, szQryTmp, False)
            mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmType", 0, szQryTmp, False)

            If (txtValPrice.Visible = True) Then
                If (rowData("stoitmPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice", rowData("stoitmPrice"), szQryTmp, False)
                End If
            End If
            If (txtValMinPrice.Visible = True) Then
                If (rowData("stoitmMinPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmMinPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmMinPrice", rowData("stoitmMinPrice"), szQryTmp, False)
                End If
            End If
            If (txtValNorCom.Visible = True) Then
                If (rowData("stoitmCommission") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmCommission", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmCommission", rowData("stoitmCommission"), szQryTmp, False)
                End If
            End If
            ' When hidden, the percent flags are staged as 0 for commission and 1 for point price.
            ' Like the placeholders above, they are not copied back, since the final UPDATE
            ' includes these columns only while the matching combo is visible.
            If (cbNorComPercent.Visible = True) Then
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypeCommissionPercent", rowData("stoitmTypeCommissionPercent"), szQryTmp, False)
            Else
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypeCommissionPercent", 0, szQryTmp, False)
            End If
            If (txtValPointPrice.Visible = True) Then
                If (rowData("stoitmPointPrice") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPointPrice", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPointPrice", rowData("stoitmPointPrice"), szQryTmp, False)
                End If
            Else
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPointPrice", 0, szQryTmp, False)
            End If
            If (cbPointPricePercent.Visible = True) Then
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypePointPricePercent", rowData("stoitmTypePointPricePercent"), szQryTmp, False)
            Else
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmTypePointPricePercent", 1, szQryTmp, False)
            End If

            ' Unlike the fields above, a hidden Price1 to Price4 editor adds nothing to the
            ' staging insert for that column.
            If (txtValPrice1.Visible = True) Then
                If (rowData("stoitmPrice1") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice1", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice1", rowData("stoitmPrice1"), szQryTmp, False)
                End If
            End If
            If (txtValPrice2.Visible = True) Then
                If (rowData("stoitmPrice2") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice2", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice2", rowData("stoitmPrice2"), szQryTmp, False)
                End If
            End If
            If (txtValPrice3.Visible = True) Then
                If (rowData("stoitmPrice3") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice3", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice3", rowData("stoitmPrice3"), szQryTmp, False)
                End If
            End If
            If (txtValPrice4.Visible = True) Then
                If (rowData("stoitmPrice4") Is DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice4", 0, szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmPrice4", rowData("stoitmPrice4"), szQryTmp, False)
                End If
            End If
            ' When the key code matches, stocommlvlid is staged in both cases. A null row value
            ' goes through as the text null with the last argument True, the only call in this
            ' method that passes True.
            If (clsKeyCode.GetKeyCode = "pKhG54") Then
                If (rowData("stocommlvlid") IsNot DBNull.Value) Then
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stocommlvlid", rowData("stocommlvlid"), szQryTmp, False)
                Else
                    mdDBUtil.mdDBInstString(szIns, szUpd, "stocommlvlid", "null", szQryTmp, True)
                End If
            End If

            ' For group edits, each branch gets its own staging row. szTmp1 and szTmp2 start as
            ' fresh copies of szIns and szUpd for every branch, so one branch's stoitmid and bchid
            ' do not pile onto the next insert. A group of two branches gives two INSERTs per
            ' item.
            If (gnBchid = 9999) Then
                drGrp = _dtGrpEdit.Select("bchinfoGroupEditName='" & Replace(_szGrpEdit, "'", "''") & "'")
                ' A group with no branches jumps to DropTmpTable: the staging table is dropped,
                ' TStoItmAcc is not updated and the method returns False.
                If (drGrp.Length = 0) Then GoTo DropTmpTable

                For nID = 0 To drGrp.Length - 1
                    szTmp1 = szIns
                    szTmp2 = szUpd
                    mdDBUtil.mdDBInstString(szTmp1, szTmp2, "stoitmid", rowData("stoitmid"), szQryTmp, False)
                    mdDBUtil.mdDBInstString(szTmp1, szTmp2, "bchid", drGrp(nID)("bchid"), szQryTmp, False)
                    mdSqlTSql.mdSQLTransInsert(szQry, szTTB, szTmp1, szTmp2)
                Next
            Else
                mdDBUtil.mdDBInstString(szIns, szUpd, "stoitmid", rowData("stoitmid"), szQryTmp, False)
                mdDBUtil.mdDBInstString(szIns, szUpd, "bchid", gnBchid, szQryTmp, False)
                mdSqlTSql.mdSQLTransInsert(szQry, szTTB, szIns, szUpd)
            End If

            szQry += " COMMIT TRANSACTION " & vbCrLf
            szQry += " Select 1 " & vbCrLf
            Try
                Using conn As New clsSQLConn(mdGetSQLConnectString())
                    If (conn.IsConnOK(False)) Then
                        conn._nCmdTimeOut = 0
                        nRet = conn.ExecuteScalar(szQry)
                        If (TypeOf (nRet) Is Integer) Then
                        Else
                            '##### Alert Msg Error
                            MsgBox(nRet, MsgBoxStyle.Exclamation)
                            ' A failure on any item stops the loop and drops the staging table.
                            ' Rows already staged for earlier items are discarded with it, and
                            ' TStoItmAcc stays unchanged.
                            GoTo DropTmpTable
                        End If
                    End If
                End Using
            Catch Ex As Exception
                clsCommon.LogException("frmStockPriceAdj.Save2.Error1 : ", Ex)
                GoTo DropTmpTable
            End Try
        Next

        ' szTmp2 is reused here as the SET list, gathering one assignment per visible editor with
        ' commas between them. With only Price and MinPrice visible it becomes
        ' a.stoitmPrice=b.stoitmPrice, a.stoitmMinPrice=b.stoitmMinPrice.
        szTmp2 = ""
        If (txtValPrice.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPrice=b.stoitmPrice"
        End If
        If (txtValMinPrice.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmMinPrice=b.stoitmMinPrice"
        End If
        If (txtValNorCom.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmCommission=b.stoitmCommission"
        End If
        If (cbNorComPercent.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmTypeCommissionPercent=b.stoitmTypeCommissionPercent"
        End If

        If (txtValPointPrice.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPointPrice=b.stoitmPointPrice"
        End If
        If (cbPointPricePercent.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmTypePointPricePercent=b.stoitmTypePointPricePercent"
        End If

        If (txtValPrice1.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPrice1=b.stoitmPrice1"
        End If
        If (txtValPrice2.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPrice2=b.stoitmPrice2"
        End If
        If (txtValPrice3.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPrice3=b.stoitmPrice3"
        End If
        If (txtValPrice4.Visible = True) Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stoitmPrice4=b.stoitmPrice4"
        End If

        ' stocommlvlid is copied whenever the key code matches, in step with the staging loop,
        ' which writes it for every item under that code.
        If (clsKeyCode.GetKeyCode = "pKhG54") Then
            If (szTmp2 <> "") Then
                szTmp2 += ", "
            End If
            szTmp2 += "a.stocommlvlid=b.stocommlvlid"
        End If

        szQry = ""
        szQry += " UPDATE a SET " & szTmp2 & vbCrLf
        ' The LEFT JOIN together with the b.stoitmid is not null filter keeps only TStoItmAcc rows
        ' that have a staged row with the same stoitmid and bchid, so items and branches that were
        ' not edited are left alone.
        szQry += " FROM TStoItmAcc as a LEFT JOIN " & szTTB & " as b ON a.stoitmid=b.stoitmid AND a.bchid=b.bchid " & vbCrLf
        szQry += " WHERE b.stoitmid is not null " & vbCrLf

        ' The TCommon stamps match those in Save and run after the item update. If no row was
        ' marked IsUpdate, the staging table is empty and no item changes, yet these two updates
        ' still run and the result can be True.
        szQry += " Update TCommon set comDateTime=GetDate() where comid=" & 6 & vbCrLf
        szQry += " Update TCommon set comInt32=comInt32+1 where comid=" & 45 & vbCrLf

        szQry += " Select 1 " & vbCrLf
        Try
            Using conn As New clsSQLConn(mdGetSQLConnectString())
                If (conn.IsConnOK(False)) Then
                    conn._nCmdTimeOut = 0
                    nRet = conn.ExecuteScalar(szQry)
                    If (TypeOf (nRet) Is Integer) Then
                        bRes = True
                    Else
                        '##### Alert Msg Error
                        MsgBox(nRet, MsgBoxStyle.Exclamation)
                        Exit Try
                    End If
                End If
            End Using
        Catch Ex As Exception
            clsCommon.LogException("frmStockPriceAdj.Save2.Error2 : ", Ex)
        End Try

' The loop's error and empty-group jumps, and both outcomes of the final update, all end here, so
' the staging table is dropped in each of those cases. The OBJECT_ID check keeps the DROP from
' failing when the table is absent.
DropTmpTable:
        szQry = " IF (OBJECT_ID(N'" & szTTB & "', N'U') IS NOT NULL) BEGIN DROP TABLE " & szTTB & " END " & vbCrLf
        mdSqlComm.mdSQLTransEndRet(szQry)

        ' The wait indicator is turned off only after the staging table has been dropped.
        mdUtil.mdWait(False)
        Return bRes
    End Function

#End Region

#Region "Handler"

    ''' <summary>
    ''' Reloads the category lookup for the department now chosen in cbKtn. Changes made before
    ''' _bInit is True are ignored.
    ''' </summary>
    Private Sub cbKtn_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbKtn.SelectedIndexChanged
        Dim szQry As String
        Dim dt As New DataTable

        If (_bInit = False) Then
            Exit Sub
        End If

        ' The combo text is the key into _htDept that gives the ktnid. Categories are limited to
        ' the current gnBchid and sorted by name.
        szQry = "select * from TStoItmCat where bchid=" & gnBchid & " and ktnid=" & _htDept(cbKtn.Text) & " Order by stoitmCatName"
        mdSqlComm.mdSQLFillData(szQry, dt, Nothing)
        sluCat.Properties.DataSource = dt
        sluCat.Properties.ValueMember = "stoitmCatid"
        sluCat.Properties.DisplayMember = "stoitmCatName"

        ' Columns are cleared before being added again, so repeated department changes do not
        ' stack duplicate columns; the headers come from the language table through
        ' mdGetLangString.
        sluCatView.Columns.Clear()
        clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatName", mdTools.mdGetLangString("Global", "Code", ""), True, False)
        clsDevEx.SearchlookupeditAddColumn(sluCatView, "stoitmCatDesp", mdTools.mdGetLangString("Global", "Name", ""), True, False)

    End Sub

    ''' <summary>
    ''' Writes gcList to a file in the format named by cbExport.Text. Nothing happens when _dtList
    ''' has no rows, when the dialog is cancelled, or when the text matches none of CSV, PDF, Text,
    ''' XLS and XLSX.
    ''' </summary>
    Private Sub btExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btExport.Click
        Dim dlgAction As New SaveFileDialog
        Dim szFile As String

        If (_dtList.Rows.Count = 0) Then
            Exit Sub
        End If

        If (cbExport.Text = "CSV") Then
            dlgAction.RestoreDirectory = False
            dlgAction.DefaultExt = "*.csv"
            dlgAction.Filter = "CSV File|*.csv"
            ' The save dialog is shown with this form's Owner as its parent window; Cancel leaves
            ' without writing anything.
            If (dlgAction.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            szFile = dlgAction.FileName
            ' The DevExpress export methods write the grid's current view, so each file follows
            ' what the grid shows, not _dtList directly.
            gcList.ExportToCsv(szFile)
        ElseIf (cbExport.Text = "PDF") Then
            dlgAction.RestoreDirectory = False
            dlgAction.DefaultExt = "*.PDF"
            dlgAction.Filter = "PDF File|*.PDF"
            If (dlgAction.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            szFile = dlgAction.FileName
            gcList.ExportToPdf(szFile)
        ElseIf (cbExport.Text = "Text") Then
            dlgAction.RestoreDirectory = False
            dlgAction.DefaultExt = "*.TXT"
            dlgAction.Filter = "TXT File|*.TXT"
            If (dlgAction.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            szFile = dlgAction.FileName
            gcList.ExportToText(szFile)
        ElseIf (cbExport.Text = "XLS") Then
            dlgAction.RestoreDirectory = False
            dlgAction.DefaultExt = "*.XLS"
            dlgAction.Filter = "XLS File|*.XLS"
            If (dlgAction.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            szFile = dlgAction.FileName
            gcList.ExportToXls(szFile)
        ElseIf (cbExport.Text = "XLSX") Then
            dlgAction.RestoreDirectory = False
            dlgAction.DefaultExt = "*.XLSX"
            dlgAction.Filter = "XLSX File|*.XLSX"
            If (dlgAction.ShowDialog(Me.Owner) = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            End If
            szFile = dlgAction.FileName
            gcList.ExportToXlsx(szFile)
        End If
    End Sub

#End Region

End Class
