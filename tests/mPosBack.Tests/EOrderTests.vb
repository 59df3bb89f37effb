' Drives the back office's eOrder windows and dialogs by setting their controls and clicking their
' buttons, then reads back what the eOrder server keeps through clsApiSvc, and sometimes what the
' windows show. The shared merchant code is fetched once per class and copied into
' mdConst.gszEOderMchtCode before every test, so each call in a test goes to the same merchant.
' Tests build their data in order: MenuItem creates a kitchen item (calling SSTCode when needed),
' Publish then gives it a web name, price and sessions, and any session named there must first
' exist through AddSession. File dialogs are answered by PickingFile's timer, and ImportExport
' uses it to run a dialog button and wait for the worker's end marker.
Imports Xunit
Imports Newtonsoft.Json.Linq

' The back office's eOrder menu against the e-order stand-in (stubs/EOrderApi): the shop's settings
' with its logo, its menu items published with prices, sessions and pictures and the menu sheet
' exported and imported, the time sessions with their schedule and special-day link, the table QR
' codes, and the listings and sorting of what customers ordered.
Public Class EOrderTests

    ''' <summary>
    ''' Shared because xUnit builds a new class instance for every test; keeping the code here means
    ''' UseEOrderMerchant runs once rather than before each test.
    ''' </summary>
    Private Shared _szMcht As String

    Public Sub New()
        ' Every test starts on the named test database before any dialog opens.
        UseDatabase("mPosBackEOrderTest")
        ' Only the first constructor fills the field; later ones reuse the same merchant.
        If _szMcht Is Nothing Then _szMcht = UseEOrderMerchant("BO")
        ' Set on every construction, since the dialogs and clsApiSvc read the merchant from this
        ' global, not from the test.
        mdConst.gszEOderMchtCode = _szMcht
    End Sub

    ''' <summary>The SST code SR (6 %), added once on its dialog as Account > SST Code Listing adds one; returns its id.</summary>
    Private Shared Function SSTCode() As Integer
        ' The dialog runs only while no SR row exists, so repeated calls within one database reuse
        ' the code instead of adding a second SR.
        If Query("SELECT sstaccid FROM TSSTAcc WHERE sstaccCode=N'SR'").Rows.Count = 0 Then
            ShowAndAnswer(New dlgSSTAccInfo, Sub(dlg)
                                                 dlg.txtCode.Text = "SR"
                                                 dlg.txtPercentage.Text = "6"
                                                 dlg.ckActive.Checked = True
                                                 dlg.btOK.PerformClick()
                                             End Sub)
        End If
        ' Read back after the dialog saves; Rows(0) throws if the dialog did not save the code.
        Return CInt(Query("SELECT sstaccid FROM TSSTAcc WHERE sstaccCode=N'SR'").Rows(0)(0))
    End Function

    ''' <summary>
    ''' A menu item of the kitchen with one price and the SST code (none without bSST), added on the
    ''' Menu Items window as CateringMenuTests adds one; returns its id.
    ''' </summary>
    Private Shared Function MenuItem(ByVal szName As String, ByVal decPrice As Decimal, Optional ByVal bSST As Boolean = True) As Integer
        ' Without bSST the id is 0 and SSTCode is not called, so this call never adds the SR code.
        Dim nSST As Integer = If(bSST, SSTCode(), 0)
        ' The price level with id 900 is inserted only when absent, so every MenuItem in one
        ' database shares it; the map dialog below ticks it by that id.
        Query(" IF NOT EXISTS(SELECT * FROM TMnPrice WHERE mnPriceid=900) INSERT INTO TMnPrice(mnPriceid,ktnid,mnPriceName,mnPriceDespKtn,mnPriceDespRcp,mnPriceIndex,bchid) VALUES(900,1,N'Regular',N'Regular',N'Regular',1,0) ")
        Using frm As New frmMnItmComList With {._FormType = frmMnItmComList.enumFormType.TypeMnItem}
            frm.Show()
            WhenShown(Of dlgMnItmInfo)(Sub(dlg)
                                           dlg.txtName.Text = szName
                                           If bSST Then dlg.cbSSTCode.EditValue = nSST
                                           WhenShown(Of dlgMapList)(Sub(dlgMap)
                                                                        ' Select returns the matching rows, so (0) throws
                                                                        ' when price level 900 is not in the map list.
                                                                        dlgMap.lcdtList.Select("mnPriceid=900")(0)("Active") = True
                                                                        dlgMap.OK_Button.PerformClick()
                                                                    End Sub, Sub() dlg.btAddItmPrice.PerformClick())
                                           ' The price row exists only after the map dialog has
                                           ' added the price; the value is typed as text in the
                                           ' current culture's format.
                                           EditCell(dlg.dgLVItmPrice, 0, "mapItmPricePrice", decPrice.ToString)
                                           dlg.OK_Button.PerformClick()
                                       End Sub, Sub() frm.btAdd.PerformClick())
        End Using
        ' The new item's id is found by the name typed on the dialog.
        Return CInt(Query("SELECT mnitmid FROM TMnItem WHERE mnitmName=@p0", szName).Rows(0)(0))
    End Function

    ''' <summary>
    ''' Publishes the menu item as the item's Web Info button does: the web name and price typed in
    ''' dlgEOrder_ItemInfo, sold in the sessions given, and saved.
    ''' </summary>
    Private Shared Sub Publish(ByVal nMnItm As Integer, ByVal szWebName As String, ByVal decWebPrice As Decimal, ParamArray aSession() As String)
        ' _nId makes the dialog open the saved item rather than a new one.
        ShowAndAnswer(New dlgMnItmInfo With {._nId = nMnItm}, Sub(dlgItm)
                                                                   WhenShown(Of dlgEOrder_ItemInfo)(Sub(dlg)
                                                                                                        dlg.txtName.EditValue = szWebName
                                                                                                        Dim dtPrice As DataTable = dlg.gcPrice.DataSource
                                                                                                        ' Name and price go into the first row of the web
                                                                                                        ' price table.
                                                                                                        dtPrice.Rows(0)("kz") = szWebName
                                                                                                        dtPrice.Rows(0)("lp") = decWebPrice
                                                                                                        For Each dr As DataRow In CType(dlg.gcSession.DataSource, DataTable).Rows
                                                                                                            ' Each session row is marked in use only when its lb
                                                                                                            ' name is among aSession; with no sessions given,
                                                                                                            ' every row is left unused.
                                                                                                            dr("InUsed") = aSession.Contains(CStr(dr("lb")))
                                                                                                        Next
                                                                                                        dlg.btSave.PerformClick()
                                                                                                    End Sub, Sub() dlgItm.btWebInfo.PerformClick())
                                                                   ' The item dialog is cancelled, so only what
                                                                   ' dlgEOrder_ItemInfo saved is kept and the menu item
                                                                   ' itself is not saved again.
                                                                   dlgItm.Cancel_Button.PerformClick()
                                                               End Sub)
    End Sub

    ''' <summary>Adds a time session on the Time Session window, as Add and its dialog do.</summary>
    Private Shared Sub AddSession(ByVal frm As frmEOrder_TimeSsn, ByVal szName As String, ByVal nFrom As Integer, ByVal nTo As Integer)
        WhenShown(Of dlgEOrder_TmSsn)(Sub(dlg)
                                          dlg.txtName.Text = szName
                                          ' Only the hour matters, so the date is fixed; nFrom and
                                          ' nTo must be 0 to 23 or the DateTime constructor
                                          ' throws. A session of 11 to 15 is kept as 2000-01-01
                                          ' 15:00 for its end.
                                          dlg.dpTimeFrom.Value = New DateTime(2000, 1, 1, nFrom, 0, 0)
                                          dlg.dpTimeTo.Value = New DateTime(2000, 1, 1, nTo, 0, 0)
                                          dlg.OK_Button.PerformClick()
                                      End Sub, Sub() frm.btAdd.PerformClick())
    End Sub

    ''' <summary>Runs job; the file dialog it opens (Mono's dialog form) is given szPath and confirmed.</summary>
    Private Shared Sub PickingFile(ByVal szPath As String, ByVal job As Action)
        ' A Windows Forms timer ticks on the UI thread, so it keeps firing while job shows a modal
        ' file dialog; every 100 ms it looks for that dialog, and disposing it at End Using stops
        ' the ticks.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' ToArray takes a snapshot first, because clicking the button
                                     ' closes the form and changes Application.OpenForms while it
                                     ' is being read.
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "DialogForm").ToArray()
                                         ' The editable combo box is the dialog's file name box;
                                         ' First throws when the form has none.
                                         f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = szPath
                                         ' Either caption is accepted, so the same helper answers
                                         ' both open and save dialogs.
                                         f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                     Next
                                 End Sub
            tmr.Start()
            job()
        End Using
    End Sub

    ''' <summary>
    ''' Runs one of the Import / Export buttons with the file (in .xlsx format for an .xlsx file) on
    ''' the dialog that open shows (eOrder > Import &amp; Export Item unless given); waits for its worker's end.
    ''' </summary>
    Private Shared Function ImportExport(ByVal getButton As Func(Of dlgEOrder_ImportMenu, Button), ByVal szFile As String, Optional ByVal open As Action = Nothing) As String
        ' Stays empty when the dialog is never shown.
        Dim szMsg As String = ""
        WhenShown(Of dlgEOrder_ImportMenu)(Sub(dlg)
                                               ' An .xls file leaves the box unchecked, which is
                                               ' the default format, as the schedule test uses.
                                               dlg.ckUseXlsx.Checked = szFile.EndsWith(".xlsx")
                                               PickingFile(szFile, Sub() getButton(dlg).PerformClick())
                                               ' Waits at most 60 seconds; on timeout the text so
                                               ' far is returned and the caller's marker assertion
                                               ' fails.
                                               Dim dtEnd As Date = Now.AddSeconds(60)
                                               Do While Not dlg.txtMsg.Text.Contains("-EXIT-") AndAlso Now < dtEnd
                                                   ' DoEvents lets the worker's messages reach txtMsg
                                                   ' while this loop runs on the UI thread.
                                                   Application.DoEvents()
                                                   Threading.Thread.Sleep(50)
                                               Loop
                                               szMsg = dlg.txtMsg.Text
                                           End Sub, If(open, Sub() Call New dlgEOrder_ImportMenu().ShowDialog()))
        Return szMsg
    End Function

    <Fact>
    Public Sub SettingIsKeptOnTheServerWithTheMerchantLogo()
        ' A 120 x 80 orange PNG written to the temp folder serves as the logo.
        Dim szLogo As String = IO.Path.Combine(IO.Path.GetTempPath(), "mPosBackEOrderLogo.png")
        Using bmp As New Bitmap(120, 80), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.Orange)
            bmp.Save(szLogo, Imaging.ImageFormat.Png)
        End Using
        Assert.Equal(0, ShowAndAnswer(New dlgEOrder_Setting, Sub(dlg)
                                                                  dlg.txtTitle.Text = "Demo Cafe"
                                                                  dlg.txtSvcChr.Text = "10"
                                                                  dlg.tabSetting.SelectedTab = dlg.tpCmpInfo
                                                                  PickingFile(szLogo, Sub() dlg.btLogoAdd.PerformClick())
                                                                  dlg.OK_Button.PerformClick()
                                                              End Sub))
        ' Reads back from the server; the typed title is kept under ez and the service charge
        ' under oe as a number.
        Dim drMcht As DataRow = clsApiSvc.GetMchtConfig(_szMcht).Tables("ListOfMcht").Rows(0)
        Assert.Equal("Demo Cafe", drMcht("ez"))
        Assert.Equal(10.0, CDbl(drMcht("oe")))

        ' Opened again, it shows what the server keeps, the logo as it was cropped (50 x 50).
        ShowAndAnswer(New dlgEOrder_Setting, Sub(dlg)
                                                 Assert.Equal("Demo Cafe", dlg.txtTitle.Text)
                                                 Assert.Equal(New Size(50, 50), dlg.pbxCmpLogo.Image.Size)
                                             End Sub)
    End Sub

    <Fact>
    Public Sub PublishedItemIsListedAndTakesItsPicture()
        Dim nMnItm As Integer = MenuItem("Nasi Goreng", 8.5D)
        Publish(nMnItm, "Fried Rice", 9.9D)
        ' The web name and price typed in Publish come back as kz and lp of the first price row.
        Dim drItem As DataRow = clsApiSvc.GetItemInfo(0, nMnItm, 0).Tables("ListOfPrice").Rows(0)
        Assert.Equal("Fried Rice", drItem("kz"))
        Assert.Equal(9.9, CDbl(drItem("lp")))

        ' Item Add Image: the folder's picture given to the item, then shown from the server.
        Dim szFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), "mPosBackEOrderImages")
        IO.Directory.CreateDirectory(szFolder)
        Using bmp As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.SaddleBrown)
            bmp.Save(IO.Path.Combine(szFolder, "rice.jpg"), Imaging.ImageFormat.Jpeg)
        End Using
        Using frm As New frmEOrder_ItemList
            frm.Show()
            Dim dtItems As DataTable = frm.gcList.DataSource
            ' The focused row handle is the DataTable row index, which holds only while the grid
            ' shows rows in table order.
            frm.gvList.FocusedRowHandle = dtItems.Rows.IndexOf(dtItems.Select("odrmnitmName='Fried Rice'")(0))
            ' ProcessFile is non-public and called by reflection with the folder; if it is
            ' renamed, GetMethod returns Nothing and this line throws.
            frm.GetType().GetMethod("ProcessFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {szFolder})
            ' Ticks the first picture of the first gallery group before the update.
            frm.GalleryControl1.Gallery.Groups(0).Items(0).Checked = True
            Assert.Equal(0, AnswerMessages(Sub() frm.btUpdate.PerformClick(), DialogResult.OK))
            Dim dr As DataRow = dtItems.Select("odrmnitmName='Fried Rice'")(0)
            ' After the update the item's thumbnail URL ends with the chosen file name.
            Assert.EndsWith("rice.jpg", CStr(dr("odrmnitmTNFileUrl")))
            ' The full-size picture is downloaded from the image URL base plus the stored path;
            ' the 400 x 300 source must come back square.
            Using wc As New Net.WebClient, ms As New IO.MemoryStream(wc.DownloadData(mdConst.mdGetImageURL() & CStr(dr("odrmnitmFSFileUrl")))), img As Image = Image.FromStream(ms)
                Assert.Equal(img.Width, img.Height)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ItemWithoutSSTCodeIsPublished()
        ' A shop that doesn't use SST: the menu item has no SST code, eOrder Item opens and publishes it without it.
        Dim nMnItm As Integer = MenuItem("Air Sirap", 1.5D, False)
        Publish(nMnItm, "Rose Syrup", 1.8D)
        Assert.Equal("Rose Syrup", clsApiSvc.GetItemInfo(0, nMnItm, 0).Tables("ListOfPrice").Rows(0)("kz"))
    End Sub

    <Fact>
    Public Sub MenuSheetIsExportedAndImportedWithItsSessionsAndPrices()
        Using frm As New frmEOrder_TimeSsn
            frm.Show()
            ' The session must exist before Publish so its Breakfast row is listed to mark.
            AddSession(frm, "Breakfast", 7, 10)
        End Using
        Dim nMnItm As Integer = MenuItem("Roti Canai", 2D)
        Publish(nMnItm, "Roti", 2.5D, "Breakfast")
        Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "mPosBackEOrderMenu.xlsx")
        ' File.Delete does not throw when the file is missing, and removing it makes sure the
        ' sheet checked is the one this export writes.
        IO.File.Delete(szFile)
        Assert.Contains("-EXPORT MENU FINISH-", ImportExport(Function(d) d.btExportMenu, szFile))

        ' The sheet as the shop edits it: the new web price typed in.
        Dim dtSheet As DataTable = clsDevEx.ExcelToDataTable(szFile)
        ' Rows are matched by ItemID; each session gets its own column, holding "1" where the item
        ' is sold in it.
        Dim drRoti As DataRow = dtSheet.Select("ItemID=" & nMnItm)(0)
        Assert.Equal("Roti", drRoti("WebName"))
        Assert.Equal("1", CStr(drRoti("Breakfast")))
        ' The new web price 3.2 replaces 2.5 in the sheet, and the import below must carry it to
        ' the server.
        drRoti("WebPricePrice") = 3.2D
        Assert.True(clsDevEx.DataTableToExcel(szFile, dtSheet, True))
        ' Only the start marker is asserted here; the import's effect is checked against the
        ' server after it.
        Assert.Contains("-IMPORT MENU START-", ImportExport(Function(d) d.btImportMenu, szFile))

        Dim ds As DataSet = clsApiSvc.GetItemInfo(0, nMnItm, 0)
        Assert.Equal(3.2, CDbl(ds.Tables("ListOfPrice").Rows(0)("lp")))
        ' The session flag from the sheet survives the round trip.
        Assert.True(CBool(ds.Tables("ListOfSession").Select("lb='Breakfast'")(0)("InUsed")))
    End Sub

    <Fact>
    Public Sub CateringExportItemWritesTheMenuItemsWithTheirPrices()
        Using frm As New frmEOrder_TimeSsn
            frm.Show()
            AddSession(frm, "Tea Time", 15, 17)
        End Using
        Dim nMnItm As Integer = MenuItem("Kopi O", 1.8D)
        Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "mPosBackExportItem.xlsx")
        IO.File.Delete(szFile)
        ' Here the dialog is opened from the main window's Export Item menu rather than by the
        ' default action.
        MenuJobTests.OnMain(Sub(main) Assert.Contains("-EXPORT MENU FINISH-", ImportExport(Function(d) d.btExportMenu, szFile, Sub() main.ExportItemToolStripMenuItem.PerformClick())))
        Dim drKopi As DataRow = clsDevEx.ExcelToDataTable(szFile).Select("ItemID=" & nMnItm)(0)
        Assert.Equal("Kopi O", drKopi("ItemName"))
        ' PricePrice holds the 1.8 given to MenuItem, not a web price, since this item was never
        ' published.
        Assert.Equal(1.8, CDbl(drKopi("PricePrice")))
    End Sub

    <Fact>
    Public Sub TimeSessionScheduleGivesTheSpecialDayLinkAndIsDeleted()
        Using frm As New frmEOrder_TimeSsn
            frm.Show()
            AddSession(frm, "Lunch", 11, 15)
            ' The grid's data comes through a BindingSource over a DataView, so the table is
            ' reached through both; la is the session id and cs its end time.
            Dim drLunch As DataRow = CType(CType(frm.dgLV.DataSource, BindingSource).DataSource, DataView).Table.Select("lb='Lunch'")(0)
            Assert.Equal(New DateTime(2000, 1, 1, 15, 0, 0), drLunch("cs"))

            ' No schedule yet: the exported sheet runs each session on the next 30 days; imported back
            ' from the default .xls format.
            Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "mPosBackEOrderSchedule.xls")
            IO.File.Delete(szFile)
            Assert.Contains("-EXPORT TIME SCHEDULE FINISH-", ImportExport(Function(d) d.btExportSchd, szFile))
            Assert.Contains("-IMPORT TIME SCHEDULE FINISH-", ImportExport(Function(d) d.btImportSchd, szFile))
            Dim dtSchd As New DataTable
            Assert.True(clsApiSvc.GetTimeSchdList(dtSchd))
            ' Compares the 30 dates from today to today+29, in date order, with the schedule rows
            ' kept for the Lunch session's id.
            Assert.Equal(Enumerable.Range(0, 30).Select(Function(n) Today.AddDays(n)), dtSchd.Select("odrtmssnid=" & drLunch("la"), "odrtmschdDate").Select(Function(r) CDate(r("odrtmschdDate"))))

            ' The special-day link of today's dine-in lunch.
            ShowAndAnswer(New dlgEOrder_SpecialDayGenerator, Sub(dlg)
                                                                 ' Schedule type index 0 gives the di part of the
                                                                 ' link, followed by the date as yyyy-MM-dd and the
                                                                 ' session id.
                                                                 dlg.cbSchdType.SelectedIndex = 0
                                                                 dlg.dpSchdDate.EditValue = Today
                                                                 dlg.cbSession.EditValue = CLng(drLunch("la"))
                                                                 Assert.EndsWith("/special/di/" & Today.ToString("yyyy-MM-dd") & "/" & drLunch("la"), dlg.txtUrl.Text)
                                                             End Sub)

            ' The Lunch row must be selected, since Delete acts on the selection; one confirmation
            ' is answered Yes.
            frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("lb").Value) = "Lunch").Selected = True
            Assert.Equal(1, AnswerMessages(Sub() frm.btDelete.PerformClick(), DialogResult.Yes))
        End Using
        Dim dtLeft As New DataTable
        ' An empty list for the name confirms the server deleted the session as well.
        Assert.True(clsApiSvc.GetTimeSessionList(0, "Lunch", dtLeft))
        Assert.Equal(0, dtLeft.Rows.Count)
    End Sub

    <Fact>
    Public Sub TableQRCodeIsRenewedReactivatedAndDeleted()
        Using frm As New frmEOrder_TableQRList
            frm.Show()
            Dim dtList As DataTable = frm.gcList.DataSource
            For i As Integer = 1 To 2
                ' A second code for the table asks for a supervisor's password first.
                WhenShown(Of dlgEOrder_TblQRCode)(Sub(dlg)
                                                      dlg.txtTblNo.Text = "5"
                                                      WhenShown(Of dlgPasswordInput)(Sub(dlgPwd)
                                                                                         dlgPwd.txtPassword.Text = "1234"
                                                                                         dlgPwd.OK_Button.PerformClick()
                                                                                     End Sub, Sub() dlg.btGenerate.PerformClick())
                                                      ' Each generated code is a link under the eOrder
                                                      ' URL's /t/ path.
                                                      Assert.StartsWith(mdConst.mdGetEOrderURL() & "/t/", dlg.txtToken.Text)
                                                  End Sub, Sub() frm.btAdd.PerformClick())
            Next
            Assert.Equal(2, dtList.Rows.Count)
            ' After two codes for table 5 exactly one row has an end date, the older code's, and
            ' Rows(0) takes it.
            Dim drOld As DataRow = dtList.Select("EndDate IS NOT NULL")(0)
            Dim szOldURL As String = drOld("odrtblURL")

            frm.gvList.FocusedRowHandle = dtList.Rows.IndexOf(drOld)
            ' Making the old code active again asks one question, answered Yes; the server then
            ' hands out the old URL for table 5.
            Assert.Equal(1, AnswerMessages(Sub() frm.btSetActive.PerformClick(), DialogResult.Yes))
            Dim szToken As String = ""
            Assert.True(clsApiSvc.GetTableQRCode("5", szToken))
            Assert.Equal(szOldURL, szToken)

            frm.gvList.FocusedRowHandle = 0
            ' Deleting asks for the password and then a Yes; afterwards both the window and the
            ' server hold one code.
            WhenShown(Of dlgPasswordInput)(Sub(dlgPwd)
                                               dlgPwd.txtPassword.Text = "1234"
                                               dlgPwd.OK_Button.PerformClick()
                                           End Sub, Sub() frm.btDelete.PerformClick(), DialogResult.Yes)
            Assert.Equal(1, dtList.Rows.Count)
        End Using
        Dim dtServer As New DataTable
        Assert.True(clsApiSvc.GetTableQRList(dtServer))
        Assert.Equal(1, dtServer.Rows.Count)
    End Sub

    <Fact>
    Public Sub CustomersOrdersAreListedRescheduledAndDeleted()
        Dim nMnItm As Integer = MenuItem("Teh Tarik", 2D)
        Publish(nMnItm, "Pulled Tea", 2.5D)
        ' kt from ListOfItem is the item id the order line refers to.
        Dim lItem As Long = clsApiSvc.GetItemInfo(0, nMnItm, 0).Tables("ListOfItem").Rows(0)("kt")
        ' Tomorrow at 12:00; the schedule change below must move it to 14:00.
        Dim dtSchd As Date = Today.AddDays(1).AddHours(12)
        ' Keys are as the server takes them; ld carries the schedule as a long from
        ' mdConvertDateToLong, and the reply's lf is the new order's id.
        Dim joRet As JToken = PlaceOrder(New JObject From {{"mw", 3}, {"ld", mdDBUtil.mdConvertDateToLong(dtSchd)}, {"ez", "Siti"}, {"en", "1 Jalan Satu"},
                                                           {"lh", 5.5}, {"ListOfTrnDtl", New JArray(New JObject From {{"kt", lItem}, {"lo", 2}})}})
        Dim lOrder As Long = joRet("lf")

        Using frm As New frmEOrder_OrderListing
            frm.Show()
            ' Today to today+2 takes in tomorrow noon.
            frm.dpFrom.Value = Today
            frm.dpTo.Value = Today.AddDays(2)
            frm.btSch.PerformClick()
            ' Single throws unless exactly one line carries the name Siti, so the order must show
            ' as one line.
            Dim drLine As DataRow = CType(frm.gcList.DataSource, DataTable).Rows.Cast(Of DataRow).Single(Function(r) CStr(r("odrtrnhdrName")) = "Siti")
            Assert.Equal("Pulled Tea", drLine("odrtrndtlDesp1"))
            Assert.Equal(2.0, CDbl(drLine("odrtrndtlQty")))
        End Using

        Using frm As New frmEOrder_SummaryListing
            frm.Show()
            frm.dpFrom.Value = Today
            frm.dpTo.Value = Today.AddDays(2)
            frm.btSch.PerformClick()
            Dim dtList As DataTable = frm.gcList.DataSource
            ' Search fits each column to its caption and the values it shows.
            Dim dg As DataGridView = frm.gcList.Controls.OfType(Of DataGridView)().Single()
            For Each col As DataGridViewColumn In dg.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible)
                Dim aText = dg.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(TryCast(r.Cells(col.Index).FormattedValue, String), "")).Concat({col.HeaderText})
                ' Each visible column must be at least as wide as the widest measured text among
                ' its cell values and its caption.
                Assert.True(col.Width >= aText.Max(Function(t) TextRenderer.MeasureText(t, dg.Font).Width), col.HeaderText & " " & col.Width)
            Next
            frm.gvList.FocusedRowHandle = dtList.Rows.IndexOf(dtList.Select("odrtrnhdrid=" & lOrder)(0))
            WhenShown(Of dlgEOrder_ScheduleEdit)(Sub(dlg)
                                                     ' A click on the box's button opens its calendar (Mono's, the box's own), where the day's number shows and a click on it takes it.
                                                     Dim dp As DevExpress.XtraEditors.DateEdit = dlg.dpNewSchd
                                                     ' The point is packed with y in the high 16 bits and
                                                     ' x in the low ones: the middle of the box's height,
                                                     ' 8 pixels in from its right edge.
                                                     SendMessage(dp, &H201, 1, (dp.Height \ 2 << 16) Or (dp.Width - 8))
                                                     SendMessage(dp, &H202, 0, (dp.Height \ 2 << 16) Or (dp.Width - 8))
                                                     ' Reads DateTimePicker's non-public month_calendar
                                                     ' field by reflection; if the field is not found,
                                                     ' GetField returns Nothing and this line throws.
                                                     Dim mc As MonthCalendar = GetType(DateTimePicker).GetField("month_calendar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dp)
                                                     Assert.True(mc.Visible)
                                                     ' Every pixel of the calendar is hit-tested; points
                                                     ' on the scheduled day are kept, and the title month
                                                     ' area is left out so only the day's own cell
                                                     ' remains.
                                                     Dim aDay As Point() = (From y In Enumerable.Range(0, mc.Height) From x In Enumerable.Range(0, mc.Width)
                                                                            Let hit = mc.HitTest(x, y) Where hit.Time = dtSchd.Date AndAlso hit.HitArea <> MonthCalendar.HitArea.TitleMonth
                                                                            Select New Point(x, y)).ToArray()
                                                     Using bmp As New Bitmap(mc.Width, mc.Height)
                                                         mc.DrawToBitmap(bmp, New Rectangle(Point.Empty, mc.Size))
                                                         ' At least one point of the cell must be darker than
                                                         ' 0.8 brightness, showing the day's number is drawn.
                                                         Assert.Contains(aDay, Function(pt) bmp.GetPixel(pt.X, pt.Y).GetBrightness() < 0.8F)
                                                     End Using
                                                     ' The middle point of the found points lands inside
                                                     ' the day's cell rather than on its edge.
                                                     Dim ptDay As Point = aDay(aDay.Length \ 2)
                                                     SendMessage(mc, &H201, 1, (ptDay.Y << 16) Or ptDay.X)
                                                     SendMessage(mc, &H202, 0, (ptDay.Y << 16) Or ptDay.X)
                                                     Assert.Equal(dtSchd.Date, CDate(dp.EditValue))
                                                     ' The time typed into the box (the day was taken at 00:00): Right to the hour, 14, Right, 00.
                                                     For Each nKey As Integer In {Keys.Right, Keys.Right, Keys.Right, Keys.Right, Asc("1"), Asc("4"), Keys.Right, Asc("0"), Asc("0")}
                                                         SendMessage(dp, &H100, nKey, 0)
                                                         ' Right keys get only the first message; digits also
                                                         ' get the second one, which carries the character.
                                                         If nKey <> Keys.Right Then SendMessage(dp, &H102, nKey, 0)
                                                     Next
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub, Sub() frm.btChgSchd.PerformClick())
            ' The 12:00 schedule now reads 14:00, two hours later.
            Assert.Equal(dtSchd.AddHours(2), CDate(dtList.Select("odrtrnhdrid=" & lOrder)(0)("odrtrnhdrSchdDate")))
            ' Mark Delete asks one question, answered Yes.
            Assert.Equal(1, AnswerMessages(Sub() frm.btMarkDelete.PerformClick(), DialogResult.Yes))
        End Using
        Dim dtOrder As DataTable = clsApiSvc.GetOrderList(lOrder, 0, 0, enumEOrder_TranHdrSchType.ViewOrder).Tables("ListOfTrnHdr")
        ' The server's ld, turned back into a date, holds the new 14:00 schedule too.
        Assert.Equal(dtSchd.AddHours(2), mdConvertLongToDate(dtOrder.Rows(0)("ld"), False))
        ' The deleted order is no longer in the server's full order list.
        Assert.DoesNotContain(clsApiSvc.GetOrderList(0, 0, 0, enumEOrder_TranHdrSchType.ViewOrder).Tables("ListOfTrnHdr").Rows.Cast(Of DataRow), Function(r) CLng(r("lf")) = lOrder)
    End Sub

    <Fact>
    Public Sub OrderWithoutScheduleTimeIsListedAtItsCreationTime()
        Dim nMnItm As Integer = MenuItem("Kopi O", 1.5D)
        Publish(nMnItm, "Black Coffee", 1.8D)
        Dim lItem As Long = clsApiSvc.GetItemInfo(0, nMnItm, 0).Tables("ListOfItem").Rows(0)("kt")
        ' Sent as a table's phone sends it, with no schedule time (ld).
        Dim lOrder As Long = PlaceOrder(New JObject From {{"mw", 4}, {"lz", "5"}, {"ez", "Aminah"}, {"ListOfTrnDtl", New JArray(New JObject From {{"kt", lItem}, {"lo", 3}})}})("lf")

        Using frm As New frmEOrder_SummaryListing
            frm.Show()
            frm.dpFrom.Value = Today
            frm.dpTo.Value = Today.AddDays(1)
            frm.btSch.PerformClick()
            Dim drOrder As DataRow = CType(frm.gcList.DataSource, DataTable).Rows.Cast(Of DataRow).Single(Function(r) CLng(r("odrtrnhdrid")) = lOrder)
            ' With no schedule, the listing shows the creation time as its schedule date.
            Assert.Equal(drOrder("odrtrnhdrCreateDate"), drOrder("odrtrnhdrSchdDate"))
        End Using
    End Sub

    <Fact>
    Public Sub ItemSortingIsSavedOnTheServer()
        Publish(MenuItem("Cendol", 3D), "Cendol", 3D)
        Publish(MenuItem("Ais Kacang", 3D), "Ais Kacang", 3D)
        ' Not in a Using block: the Close below ends it, and that close is what asks to save the
        ' new order.
        Dim frm As New frmEOrder_Sorting With {._nViewType = frmEOrder_Sorting.enumViewType.Item}
        frm.Show()
        Dim nRow As Integer = frm.dgLV.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("odrmnitmName").Value) = "Ais Kacang").Index
        ' Selection is cleared so only the Ais Kacang row moves.
        frm.dgLV.ClearSelection()
        frm.dgLV.Rows(nRow).Selected = True
        ' Up moves the selected row one place higher.
        frm.btUp.PerformClick()
        ' Closing asks one question about saving; answering Yes sends the order to the server.
        Assert.Equal(1, AnswerMessages(Sub() frm.Close(), DialogResult.Yes))
        Dim dtItems As DataTable = clsApiSvc.GetItemList(2).Tables("ListOfItem")
        Dim aName() As String = dtItems.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("odrmnitmName"))).ToArray()
        ' The check holds only if the move put Ais Kacang ahead of Cendol in the server's list.
        Assert.True(Array.IndexOf(aName, "Ais Kacang") < Array.IndexOf(aName, "Cendol"))
    End Sub

End Class
