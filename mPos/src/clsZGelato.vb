''' <summary>
''' Builds gelato items for an order, parks them in a text file between sessions and turns them into
''' stock deductions. An item is filled in through _cItem and appended by AddItemToList, which
''' stamps it with its list position so GetItem can find it again. WriteCls writes every item into
''' Hold_Gelato.txt under the registry WorkFolder and empties the list, ReadCls loads the file back
''' and deletes it, and DeleteCls just removes it. SaveInventory matches order detail rows to items
''' through odrdtlInt1 and runs one SQL batch of TStoTrans inserts inside a transaction. AddMsgOut
''' keeps a label and _szItemDisp in step as the running text of the item being built.
''' </summary>
Public Class clsZGelato
    ''' <summary>
    ''' Items of the current order; GetItem matches on each item's _nIndex, not on its position, so
    ''' indexes restored by ReadCls stay valid.
    ''' </summary>
    Public _lstItem As List(Of clsItem) = Nothing
    ''' <summary>
    ''' Item under construction; AddItemToList needs it set and sets it back to Nothing, so a new
    ''' clsItem must be assigned before the next add.
    ''' </summary>
    Public _cItem As clsItem = Nothing
    ''' <summary>
    ''' Full display text of the current item; unlike the label it is never trimmed, and
    ''' clsItem.Clear empties it.
    ''' </summary>
    Public _szItemDisp As String
    Public _nCatid As Integer
    Public _nKtnid As Integer
    Public Const _nDummyMnItemID As Integer = 1
    Public Sub New()
        _lstItem = New List(Of clsItem)
        _szItemDisp = ""
    End Sub
    ''' <summary>
    ''' The index is the count before the add, so the first item gets 0 and the second 1; the added
    ''' item is returned because _cItem is cleared.
    ''' </summary>
    Public Function AddItemToList() As clsItem
        Dim nIndex As Integer
        nIndex = _lstItem.Count
        _cItem._nIndex = nIndex
        _lstItem.Add(_cItem)
        ' A second call without assigning a new _cItem throws NullReferenceException on the
        ' _nIndex assignment above.
        _cItem = Nothing
        Return _lstItem(nIndex)
    End Function
    ''' <summary>
    ''' Linear search on _nIndex. With no match it shows a message box and returns Nothing, and
    ''' SaveInventory then treats that detail row as having no gelato item.
    ''' </summary>
    Public Function GetItem(nIndex As Integer) As clsItem
        Dim cItem As clsItem
        For ii = 0 To _lstItem.Count - 1
            cItem = _lstItem(ii)
            If cItem._nIndex = nIndex Then
                Return cItem
            End If
        Next
        MsgBox("Error:  clsZGelato.GetItem", MsgBoxStyle.Exclamation)
        Return Nothing
    End Function
    ''' <summary>
    ''' Appends szStr to the label and to _szItemDisp: a new line when bNewLine is set, a comma
    ''' otherwise, and no separator while the label is empty.
    ''' </summary>
    Public Sub AddMsgOut(txtText As Label, szStr As String, bNewLine As Boolean)
        Dim szSplit() As String
        If bNewLine AndAlso txtText.Text <> "" Then
            _szItemDisp = _szItemDisp & vbCrLf
            ' Empty entries are dropped, so blank lines do not count toward the four-line limit.
            szSplit = txtText.Text.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            ' The label keeps only its last lines: with "A","B","C","D" and new text "E" it
            ' becomes "B","C","D","E"; _szItemDisp still gets every line.
            If szSplit.Length >= 4 Then
                txtText.Text = szSplit(1) & vbCrLf
                txtText.Text = txtText.Text & szSplit(2) & vbCrLf
                txtText.Text = txtText.Text & szSplit(3) & vbCrLf
            Else
                txtText.Text = txtText.Text & vbCrLf
            End If
        ElseIf txtText.Text <> "" Then
            txtText.Text = txtText.Text & ","
            _szItemDisp = _szItemDisp & ","
        End If

        txtText.Text = txtText.Text & szStr
        _szItemDisp = _szItemDisp & szStr

    End Sub
#Region "File Save"
    ''' <summary>
    ''' Returns False without touching the list when WorkFolder is empty; otherwise the file holds
    ''' one record per item, joined by "$$$". An empty list writes an empty file.
    ''' </summary>
    Public Function WriteCls() As Boolean
        Dim cItem As clsItem
        Dim szToWrite As String = ""
        Dim szCur As String
        For ii = 0 To _lstItem.Count - 1
            cItem = _lstItem(ii)

            szCur = cItem.WriteCls()
            If szToWrite <> "" Then
                szToWrite = szToWrite & "$$$"
            End If
            szToWrite = szToWrite & szCur
        Next
        Dim szFolder As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        Dim szPath As String
        If szFolder = "" Then
            Return False
        End If
        szPath = szFolder & "\Hold_Gelato.txt"

        ' File.Delete does not throw when the file is absent, so delete followed by append
        ' overwrites the file.
        System.IO.File.Delete(szPath)
        System.IO.File.AppendAllText(szPath, szToWrite)
        ' After a save the parked items exist only in the file until ReadCls loads them.
        _lstItem.Clear()

        Return True
    End Function
    ''' <summary>
    ''' Discards parked items without touching the in-memory list; False only when WorkFolder is
    ''' empty.
    ''' </summary>
    Public Function DeleteCls() As Boolean
        Dim szToWrite As String = ""

        Dim szFolder As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        Dim szPath As String
        If szFolder = "" Then
            Return False
        End If
        szPath = szFolder & "\Hold_Gelato.txt"
        System.IO.File.Delete(szPath)

        Return True
    End Function
    ''' <summary>
    ''' Replaces the current list with the parked items, which keep the indexes their lines hold,
    ''' then deletes the file so they restore only once. ReadAllText throws when there is no file.
    ''' </summary>
    Public Function ReadCls() As Boolean
        Dim szFull As String = ""

        Dim szFolder As String = mdRegistry.mdRegGetLocalMachineString("WorkFolder", "")
        Dim szPath As String

        If szFolder = "" Then
            Return False
        End If
        szPath = szFolder & "\Hold_Gelato.txt"

        szFull = System.IO.File.ReadAllText(szPath)
        Dim szSplit() As String
        ' Empty entries are dropped, so an empty file yields an empty list rather than one blank
        ' item.
        szSplit = szFull.Split(New String() {"$$$"}, StringSplitOptions.RemoveEmptyEntries)

        Dim cItem As clsItem
        _lstItem.Clear()
        For ii = 0 To szSplit.Length - 1
            ' Each item is bound to this object so its Clear can reset _szItemDisp here.
            cItem = New clsItem(Me)
            cItem.ReadCls(szSplit(ii))

            _lstItem.Add(cItem)
        Next
        System.IO.File.Delete(szPath)

        Return True
    End Function
#End Region


    ''' <summary>
    ''' Returns False with szErr "No Detail" when there are no detail rows, no detail ids, no modify
    ''' rows, or when the first modify row has a zero total but a nonzero received amount. Otherwise
    ''' it builds one T-SQL batch of stock deductions and returns True whenever that batch runs
    ''' without an exception.
    ''' </summary>
    Public Function SaveInventory(ByRef dtOdrHdr As DataTable, ByRef dtOdrDtl As DataTable, ByRef dtOdrDtlRowVersion As DataTable,
                                  lstDtlid As List(Of Integer), dtDtlSplitQty As List(Of Decimal),
                                  szCmd As String, szUserName As String, ByRef szErr As String, ByRef lstPntHdrid As List(Of Integer),
                                  dtDtlModify As DataTable, dtPym As DataTable, Optional bVerity As Boolean = True) As Boolean
        Dim cItem As clsItem
        Dim dsData As DataSet
        Dim nOrgQty As Integer
        Dim bReturn As Boolean = False


        dsData = New DataSet

        If dtOdrDtl.Rows.Count = 0 Then
            szErr = "No Detail"
            Return False
        End If
        If lstDtlid.Count = 0 Then
            szErr = "No Detail"
            Return False
        End If

        If dtDtlModify.Rows.Count = 0 Then
            szErr = "No Detail"
            Return False
        End If
        If dtDtlModify.Rows(0)("trnhdrTotalAmt") = 0 And dtDtlModify.Rows(0)("trnhdrPymRecvAmt") <> 0 Then
            clsCommon.LogException("-----Error, trnhdr no detail---" & Now.ToString("dd-MM HH:mm:ss:fff") & " " & vbCrLf & vbCrLf & vbCrLf, Nothing)
            szErr = "No Detail"
            Return False
        End If

        Try
            Dim nHdrid As Integer
            ' Reading the first header row throws on an empty header table, and the Catch below
            ' rethrows it wrapped.
            nHdrid = dtOdrHdr.Rows(0)("odrhdrid")
            Dim szStr As String
            Dim szMapMnItmStoItmQty As String
            Dim szStoitmMvAvg As String
            Dim szktnid As String
            szStr = ""
            szMapMnItmStoItmQty = ""
            szStoitmMvAvg = ""
            szktnid = ""
            ' The batch declares these variables once and reuses them for every insert.
            szStr = szStr & " declare @trnhdrid int " & vbCrLf
            szStr = szStr & " declare @trndtlid int " & vbCrLf
            szStr = szStr & " declare @mapMnItmStoItmQty int " & vbCrLf
            szStr = szStr & " declare @StoTransid int " & vbCrLf
            szStr = szStr & " declare @ktnid int " & vbCrLf
            szStr = szStr & " declare @mnitmid int " & vbCrLf
            szStr = szStr & " declare @stoitmid int " & vbCrLf
            szStr = szStr & " declare @docUserNameid int " & vbCrLf
            szStr = szStr & " declare @stoitmMvAvg money " & vbCrLf

            ' Ids are seeded as the table's current max plus one and bumped after each insert, so
            ' the rows of this batch get consecutive ids.
            szStr = szStr & " Set @StoTransid=(ISNULL((Select max(StoTransid) From TStoTrans),0))+1; " & vbCrLf
            szStr = szStr & " begin transaction " & vbCrLf
            ' The inserts below use @docUserNameid as the user document id, so this call has to
            ' come before them.
            clsDBExec.SQLGetDocName(szStr, "@docUserNameid", szUserName, False)

            ' Only rows with stoitmid 0 or less are handled here; odrdtlInt1 holds an item index
            ' plus one, so 1 finds the item with _nIndex 0 and null or 0 means no item.
            For ii = 0 To dtOdrDtl.Rows.Count - 1
                'Gelato always
                If dtOdrDtl.Rows(ii)("stoitmid") > 0 Then
                    Continue For
                End If
                If dtOdrDtl.Rows(ii)("odrdtlInt1") Is DBNull.Value OrElse dtOdrDtl.Rows(ii)("odrdtlInt1") = 0 Then
                    cItem = Nothing
                Else
                    cItem = GetItem(dtOdrDtl.Rows(ii)("odrdtlInt1") - 1)
                End If
                'Minus ingradient that use for make Gelato
                If cItem Is Nothing Then
                    ' Without an item, an INSERT ... SELECT deducts each stock item mapped to the
                    ' menu item, mapQty times odrdtlQty: a mapping of 2 and a quantity of 3 give
                    ' -6.
                    szStr = szStr & " SET @mnitmid=(" & dtOdrDtl.Rows(ii)("mnitmid") & ") " & vbCrLf

                    ' Every insert uses the first entry of lstPntHdrid as trnhdrid and the newest
                    ' VTrnDtl row for the detail as trndtlid.
                    szStr = szStr & " SET  @trnhdrid=(" & lstPntHdrid(0) & ") " & vbCrLf
                    szStr = szStr & " SET @trndtlid=(select top 1 trndtlid from VTrnDtl where odrdtlid=" & dtOdrDtl.Rows(ii)("odrdtlid") & " order by trndtlid desc) " & vbCrLf

                    szStr = szStr & " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  "
                    szStr = szStr & " (SELECT  @StoTransid, -(mapMnItmStoItmQty * " & dtOdrDtl.Rows(ii)("odrdtlQty") & "), stoitmMvAvg ,stoitmid,mnitmid,0, @trnhdrid, @trndtlid," & mdConst.enumStoTransType.TransInvMn & ",0,GetDate(),ktnid,@docUserNameid," & mdConst.gnBchid & " FROM VMapMnItmStoItm WHERE mnitmid=@mnitmid) " & vbCrLf
                    szStr = szStr & " SET @StoTransid=@StoTransid + 1; " & vbCrLf
                Else
                    Dim nCntMnItmIDFavours As Integer = cItem._lstMnItmIDFavours.Count
                    Dim nCntMnItmIDCups As Integer = cItem._lstMnItmIDCups.Count

                    'Gelato always
                    If dtOdrDtl.Rows(ii)("stoitmid") > 0 Then
                        Continue For
                    End If
                    ' Grams per flavour: 300 g with quantity 2 and three flavours gives 600 / 3 =
                    ' 200, rounded when stored in the Integer. With grams set and no flavours the
                    ' division throws, and the Catch rethrows it.
                    If cItem._nGram > 0 Then
                        nOrgQty = cItem._nGram
                        nOrgQty = nOrgQty * dtOdrDtl.Rows(ii)("odrdtlQty")
                        nOrgQty = nOrgQty / nCntMnItmIDFavours
                    Else
                        nOrgQty = 0
                    End If

                    'Minus Favours Always has 2 or 3
                    Dim aFavour() As Integer

                    aFavour = cItem._lstMnItmIDFavours.ToArray()

                    szStr = szStr & " SET  @trnhdrid=(" & lstPntHdrid(0) & ") " & vbCrLf
                    szStr = szStr & " SET @trndtlid=(select top 1 trndtlid from VTrnDtl where odrdtlid=" & dtOdrDtl.Rows(ii)("odrdtlid") & " order by trndtlid desc) " & vbCrLf

                    'Minus Cup
                    Dim aCup() As Integer

                    Dim jj As Integer
                    Dim nCup As Integer
                    Dim nCupCount As Integer
                    Dim kk As Integer
                    aCup = cItem._lstMnItmIDCups.ToArray()
                    ' Repeated cup ids are counted into their first occurrence and later copies
                    ' are zeroed so they are skipped: cups {5,5,7} at quantity 2 give 4 of cup 5
                    ' and 2 of cup 7. An id of 0 never deducts.
                    For jj = 0 To nCntMnItmIDCups - 1 Step 1
                        nCupCount = 1
                        nCup = aCup(jj)
                        If nCup = 0 Then
                            Continue For
                        End If
                        For kk = jj + 1 To nCntMnItmIDCups - 1 Step 1
                            If nCup = aCup(kk) Then
                                nCupCount += 1
                                aCup(kk) = 0
                            End If
                        Next
                        nCupCount = nCupCount * dtOdrDtl.Rows(ii)("odrdtlQty")
                        szMapMnItmStoItmQty = ""
                        szStoitmMvAvg = ""
                        szktnid = ""
                        szStr = szStr & " SET @mnitmid=(" & nCup & ") " & vbCrLf
                        szStr = szStr & " SET @ktnid=(select ktnid from TMnItem where mnitmid=@mnitmid) " & vbCrLf
                        'Gelato need to plus by favours count
                        If cItem._nGram = 0 Then
                            szStr = szStr & " SET @stoitmid=(select stoitmid from VMapMnItmStoItm where mapMnItmStoItmQty=1 and mnitmid=@mnitmid) " & vbCrLf
                            szStr = szStr & " SET @mapMnItmStoItmQty=(select mapMnItmStoItmQty from VMapMnItmStoItm where  mapMnItmStoItmQty=1 and mnitmid=@mnitmid) " & vbCrLf
                            szStr = szStr & " SET @stoitmMvAvg=(select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid); " & vbCrLf

                            szStr = szStr & " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  "
                            szStr = szStr & " VALUES(@StoTransid,-(" & nCupCount & "), @stoitmMvAvg ,@stoitmid,@mnitmid,0, @trnhdrid, @trndtlid," & enumStoTransType.TransRestaurant & ",0,GetDate(),@ktnid,@docUserNameid," & gnBchid & ") " & vbCrLf

                            szStr = szStr & " SET @mapMnItmStoItmQty=(select mapMnItmStoItmQty from VMapMnItmStoItm where mapMnItmStoItmQty<>1 and mnitmid=@mnitmid) " & vbCrLf
                            szStr = szStr & " SET @mapMnItmStoItmQty=(@mapMnItmStoItmQty/" & nCntMnItmIDFavours & ")" & vbCrLf

                        Else
                            ' By weight: the cup's mapped stock item is deducted by the cup count
                            ' alone; the per-flavour quantity set here is not used by this insert.
                            szStr = szStr & " SET @stoitmid=(select stoitmid from VMapMnItmStoItm where  mnitmid=@mnitmid) " & vbCrLf
                            szStr = szStr & " SET @mapMnItmStoItmQty=(select mapMnItmStoItmQty from VMapMnItmStoItm where   mnitmid=@mnitmid) " & vbCrLf
                            szStr = szStr & " SET @mapMnItmStoItmQty=(@mapMnItmStoItmQty/" & nCntMnItmIDFavours & ")" & vbCrLf

                            szStr = szStr & " SET @stoitmMvAvg=(select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid); " & vbCrLf

                            szStr = szStr & " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  "
                            szStr = szStr & " VALUES(@StoTransid,-(" & nCupCount & "), @stoitmMvAvg ,@stoitmid,@mnitmid,0, @trnhdrid, @trndtlid," & enumStoTransType.TransRestaurant & ",0,GetDate(),@ktnid,@docUserNameid," & gnBchid & ") " & vbCrLf
                        End If

                        szStr = szStr & " SET @StoTransid=@StoTransid + 1; " & vbCrLf

                    Next
                    ' Flavours use the same duplicate counting as cups; by weight, odrdtlQty is
                    ' already inside nOrgQty, so only the piece case multiplies by it here.
                    For k = 0 To nCntMnItmIDFavours - 1 Step 1
                        Dim nFav As Integer
                        Dim nFavCount As Integer
                        Dim ll As Integer
                        nFavCount = 1
                        nFav = aFavour(k)
                        If nFav = 0 Then
                            Continue For
                        End If
                        For ll = k + 1 To nCntMnItmIDFavours - 1 Step 1
                            If nFav = aFavour(ll) Then
                                nFavCount += 1
                                aFavour(ll) = 0
                            End If
                        Next
                        If cItem._nGram = 0 Then
                            nFavCount = nFavCount * dtOdrDtl.Rows(ii)("odrdtlQty")
                        End If

                        szMapMnItmStoItmQty = ""
                        szStoitmMvAvg = ""
                        szktnid = ""
                        szStr = szStr & " SET @mnitmid=(" & nFav & ") " & vbCrLf
                        szStr = szStr & " SET @ktnid=(select ktnid from TMnItem where mnitmid=@mnitmid) " & vbCrLf
                        szStr = szStr & " SET @stoitmid=(select stoitmid from VMapMnItmStoItm where mnitmid=@mnitmid) " & vbCrLf
                        szStr = szStr & " SET @stoitmMvAvg=(select stoitmMvAvg from TStoItmMvg where stoitmid=@stoitmid) " & vbCrLf
                        ' For a detail row with mnitmid 103 the quantity is re-read from this
                        ' flavour's own mapping instead of the value left by the cup loop.
                        If dtOdrDtl.Rows(ii)("mnitmid") = 103 Then
                            szStr = szStr & " SET @mapMnItmStoItmQty=(select mapMnItmStoItmQty from VMapMnItmStoItm where  mnitmid=@mnitmid) " & vbCrLf
                        End If
                        'Restaurant
                        If cItem._nGram = 0 Then
                            szStr = szStr & " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  "
                            szStr = szStr & " VALUES(@StoTransid,-(@mapMnItmStoItmQty*" & nFavCount & "), @stoitmMvAvg ,@stoitmid,@mnitmid,0, @trnhdrid, @trndtlid," & enumStoTransType.TransRestaurant & ",0,GetDate(),@ktnid,@docUserNameid," & gnBchid & ") " & vbCrLf
                        Else
                            szStr = szStr & " INSERT INTO TStoTrans(StoTransid,StoTransQty,StoTransCost,stoitmid,mnitmid,stoadjid,trnhdrid,trndtlid,StoTransType,StoTransRemarkDocid,StoTransCreateDate,ktnid,StoTransUserDocid,bchid)  "
                            szStr = szStr & " VALUES(@StoTransid,-(" & nFavCount * nOrgQty & "), @stoitmMvAvg ,@stoitmid,@mnitmid,0, @trnhdrid, @trndtlid," & enumStoTransType.TransRestaurant & ",0,GetDate(),@ktnid,@docUserNameid," & gnBchid & ") " & vbCrLf
                        End If

                        szStr = szStr & " SET @StoTransid=@StoTransid + 1; " & vbCrLf

                    Next
                End If
            Next

            ' The trailing Select 1 makes the batch return one table, whose value ends up in
            ' szErr.
            szStr = szStr & " COMMIT TRANSACTION " & vbCrLf
            szStr = szStr & " Select 1 " & vbCrLf
            mdSqlComm.mdSQLFillData(szStr, dsData, Nothing)
        Catch ex As Exception
            ' GetFileLineNumber gives 0 when no debug symbols are loaded, so the line in the
            ' message may be 0.
            Throw New Exception("SplitCash - mdSQLFillData - " & _
                                "Line: " & New System.Diagnostics.StackTrace(ex, True).GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try
        Try
            ' Both branches return True; failure shows only as an exception from the batch or from
            ' this read.
            If dsData.Tables.Count = 1 Then
                szErr = dsData.Tables(0).Rows(0).Item(0)
                bReturn = True

            Else
                bReturn = True
            End If
        Catch ex As Exception
            Throw New Exception("SplitCash - DataSet Table - " & _
                                "Line: " & New System.Diagnostics.StackTrace(ex, True).GetFrame(0).GetFileLineNumber().ToString & " - " & ex.Message, ex)
        End Try

        Return bReturn
    End Function
    ''' <summary>
    ''' One gelato item: cup and flavour menu item ids with their display names, weight mode, grams
    ''' and its index in the owner's list.
    ''' </summary>
    Public Class clsItem
        ''' <summary>
        ''' Flavour ids may repeat; SaveInventory counts repeats instead of writing one row each.
        ''' </summary>
        Public _lstMnItmIDFavours As List(Of Integer) = Nothing
        Public _lstMnItmIDCups As List(Of Integer) = Nothing
        Public _lstMnItmNameFavours As List(Of String) = Nothing
        Public _lstMnItmNameCups As List(Of String) = Nothing
        Public _bUseWeight As Boolean = False
        Public _bLastPressIsCup As Boolean = False
        Public _nGram As Integer
        Public _nIndex As Integer
        Public _nFavoursCount As Integer = 0
        Private _cZGelato As clsZGelato
        Public Sub New(cZGelato As clsZGelato)
            _lstMnItmIDFavours = New List(Of Integer)
            _lstMnItmIDCups = New List(Of Integer)
            _lstMnItmNameFavours = New List(Of String)
            _lstMnItmNameCups = New List(Of String)
            _cZGelato = cZGelato
        End Sub
        ''' <summary>
        ''' Record layout: cup ids, flavour ids, flavour names and cup names, each list "||"-joined
        ''' and closed by "^^^", then "###" and weight flag, grams, flavour count and index. The
        ''' separator test looks at the whole string, so later lists start with "||": cups {5},
        ''' flavours {8,9} begin "5^^^||8||9^^^".
        ''' </summary>
        Public Function WriteCls() As String
            Dim szToWrite As String = ""
            For ii = 0 To _lstMnItmIDCups.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & "||"
                End If
                szToWrite = szToWrite & _lstMnItmIDCups(ii).ToString
            Next
            szToWrite = szToWrite & "^^^"
            For ii = 0 To _lstMnItmIDFavours.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & "||"
                End If
                szToWrite = szToWrite & _lstMnItmIDFavours(ii).ToString
            Next
            szToWrite = szToWrite & "^^^"

            For ii = 0 To _lstMnItmNameFavours.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & "||"
                End If
                szToWrite = szToWrite & _lstMnItmNameFavours(ii).ToString
            Next
            szToWrite = szToWrite & "^^^"
            For ii = 0 To _lstMnItmNameCups.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & "||"
                End If
                szToWrite = szToWrite & _lstMnItmNameCups(ii).ToString
            Next
            szToWrite = szToWrite & "^^^###"

            If _bUseWeight Then
                szToWrite = szToWrite & "1"
            Else
                szToWrite = szToWrite & "0"
            End If

            szToWrite = szToWrite & "###" & _nGram.ToString & "###" & _nFavoursCount.ToString() & "###" & _nIndex.ToString

            Return szToWrite
        End Function
        Public Function ReadCls(szFull As String) As Boolean
            Dim szCalc() As String
            Dim szLevel1() As String
            Dim szLevel2() As String
            Dim szStr() As String
            Dim ii As Integer
            ' The record splits at "^^^###" into the list part and the scalar part; empty entries
            ' are dropped throughout, so the leading "||" written by WriteCls is harmless.
            szCalc = szFull.Split(New String() {"^^^###"}, StringSplitOptions.RemoveEmptyEntries)

            ' A list with no elements leaves an empty section that is dropped, so later sections
            ' move up one slot; with fewer than four sections the indexing below throws.
            szLevel1 = szCalc(0).Split(New String() {"^^^"}, StringSplitOptions.RemoveEmptyEntries)

            szLevel2 = szCalc(1).Split(New String() {"###"}, StringSplitOptions.RemoveEmptyEntries)

            szStr = szLevel1(0).Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            _lstMnItmIDCups.Clear()
            For ii = 0 To szStr.Length - 1
                _lstMnItmIDCups.Add(mdUtil.mdVal(szStr(ii)))
            Next
            szStr = szLevel1(1).Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            _lstMnItmIDFavours.Clear()
            For ii = 0 To szStr.Length - 1
                _lstMnItmIDFavours.Add(mdUtil.mdVal(szStr(ii)))
            Next
            szStr = szLevel1(2).Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            _lstMnItmNameFavours.Clear()
            For ii = 0 To szStr.Length - 1
                _lstMnItmNameFavours.Add((szStr(ii)))
            Next
            szStr = szLevel1(3).Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            _lstMnItmNameCups.Clear()
            For ii = 0 To szStr.Length - 1
                _lstMnItmNameCups.Add(szStr(ii))
            Next

            ' Any flag text other than "1" reads as not weighed.
            If szLevel2(0) = "1" Then
                _bUseWeight = True
            Else
                _bUseWeight = False
            End If

            _nGram = mdUtil.mdVal(szLevel2(1))
            _nFavoursCount = mdUtil.mdVal(szLevel2(2))
            _nIndex = mdUtil.mdVal(szLevel2(3))

            Return True
        End Function
        ''' <summary>
        ''' Cup ids and flavour ids as comma lists joined by "!!"; as in WriteCls the second list
        ''' starts with a comma once cups were written, so cups {5} and flavours {8,9} give
        ''' "5!!,8,9".
        ''' </summary>
        Public Function IdToString() As String
            Dim szToWrite As String = ""
            For ii = 0 To _lstMnItmIDCups.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & ","
                End If
                szToWrite = szToWrite & _lstMnItmIDCups(ii).ToString
            Next
            szToWrite = szToWrite & "!!"
            For ii = 0 To _lstMnItmIDFavours.Count - 1
                If szToWrite <> "" Then
                    szToWrite = szToWrite & ","
                End If
                szToWrite = szToWrite & _lstMnItmIDFavours(ii).ToString
            Next

            Return szToWrite
        End Function
        ''' <summary>
        ''' Weighed items return 0; an item with more than one cup shows a message and returns 0;
        ''' otherwise the single cup id is returned, and with no cups the indexing throws
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Function GetMnItmID() As Integer
            'gelato
            If _bUseWeight Then
                Return 0
            End If

            If _lstMnItmIDCups.Count > 1 Then
                MsgBox("Error, More then 2 Cups", MsgBoxStyle.Exclamation)
                Return 0
            End If

            Return _lstMnItmIDCups(0)
        End Function
        ''' <summary>
        ''' Resets the item for reuse and also clears the owner's display text, so it needs the
        ''' clsZGelato passed to the constructor.
        ''' </summary>
        Public Sub Clear()
            _lstMnItmIDFavours.Clear()
            _lstMnItmIDCups.Clear()
            _lstMnItmNameFavours.Clear()
            _lstMnItmNameCups.Clear()
            _bUseWeight = False
            _bLastPressIsCup = False
            _nIndex = 0
            _nGram = 0

            _cZGelato._szItemDisp = ""
        End Sub
    End Class
End Class
