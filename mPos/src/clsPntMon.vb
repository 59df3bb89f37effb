' Polls the local print queues on a timer to find printers whose jobs are stuck. When kitchen
' printers fail, it cancels their jobs and resends kitchen tickets to the receipt printer. The
' constructor starts a 4-second timer. Each tick reloads the interval from the PrinterFailTimeOut
' registry value and calls IsPrinterOK on mdMain._gcPntMon. IsPrinterOK builds the printer lists
' once and then acts on _nErrorMode: mode 0 checks kitchen queues and reprints, mode 1 rechecks
' the remaining printers after a reprint, and mode 2 waits until the kitchen queues have no stuck
' job. A job counts as stuck once mdGetTime passes its submission time plus 8 hours and 20
' seconds.
Imports System.Printing
''' <summary>
''' Printer Monitor
''' </summary>
''' <remarks></remarks>
Public Class clsPntMon
    ''' <summary>
    ''' Each tick stops the timer first and restarts it at the end, so a slow check is not entered
    ''' again by the next tick.
    ''' </summary>
    Friend WithEvents tmPntMon As Timer
    Private _fParent As Form
    Private _nPntCount As Integer = 0 '实体打印机数量
    Private _bInit As Boolean = False

    Private _nErrorMode As Integer = 0  '0-normal; 1-呈现未出现所有的Error状态; 2-所有Printer都不能用，请检查打印机

    Private _lstLastPrinterError As List(Of String) = Nothing
    ''' <summary>
    ''' Holds the kitchen printers only, a subset of _lstPhyPntName. Modes 0 and 2 inspect just
    ''' these.
    ''' </summary>
    Private _lstPhyKtnPntName As List(Of String) = Nothing
    Private _lstPhyPntName As List(Of String) = Nothing '实体打印机名
    ''' <summary>
    ''' Holds the kitchen printers found with stuck jobs in the last mode-0 check. Reprint cancels
    ''' jobs on these printers.
    ''' </summary>
    Private _lstErrorPrinter As List(Of String) = Nothing
    ''' <summary>
    ''' Holds this machine's receipt printer, which is the target that Reprint sends kitchen tickets
    ''' to.
    ''' </summary>
    Private _lstFailerPrinter As List(Of String) = Nothing
    ''' <summary>
    ''' Timer interval in milliseconds, as last read from the registry.
    ''' </summary>
    Private _nTime As Integer

    Private Const _constLastSendSecond As Integer = 20 '上次发送秒数
    Private Const _constTimeZoneHours As Integer = 8 '时区差小时数

    ''' <summary>
    ''' The parent form is used only as the fallback owner for dialogs; see GetParent.
    ''' </summary>
    Sub New(ByVal fParent As Form)
        _fParent = fParent

        tmPntMon = New Timer
        _nTime = 4000
        tmPntMon.Interval = _nTime
        tmPntMon.Start()
    End Sub

    Public Sub EndRun()
        tmPntMon.Stop()
    End Sub

    ''' <summary>
    ''' Picks the owner for the error dialog: the first open order form among the three, or else the
    ''' form given to the constructor.
    ''' </summary>
    Private Function GetParent() As Form
        If mdMain._fOrder_Main IsNot Nothing Then Return mdMain._fOrder_Main
        If mdMain._fOrder_Retail IsNot Nothing Then Return mdMain._fOrder_Retail
        If mdMain._fOrder_RtlTouch IsNot Nothing Then Return mdMain._fOrder_RtlTouch
        Return _fParent
    End Function

    Private Sub tmPntMon_Tick(sender As Object, e As System.EventArgs) Handles tmPntMon.Tick
        tmPntMon.Stop()

        ' The registry value is in seconds, so "180" gives 180000 ms. It is set before IsPrinterOK
        ' runs, which lets the 30-second interval set by Reprint apply to the next tick only,
        ' because that tick resets it again.
        _nTime = mdVal(mdRegGetLocalMachineString("PrinterFailTimeOut", "180")) * 1000

        tmPntMon.Interval = _nTime
        mdMain._gcPntMon.IsPrinterOK()

        ' After setup, with one or no physical printer, the timer is not restarted and monitoring
        ' ends. Until setup completes the timer keeps running.
        If _bInit AndAlso _nPntCount <= 1 Then Return

        tmPntMon.Start()
    End Sub


    ''' <summary>
    ''' The first call loads the printer lists, and later calls run one step of the mode state
    ''' machine. Every queue opened is kept in lstPntQ so that Finally can dispose it. Exceptions
    ''' are logged and not rethrown, and the returned string carries no status on any path.
    ''' </summary>
    Public Function IsPrinterOK() As String
        '有错误Printer列表
        Dim dt As New DataTable
        Dim nTime As DateTime
        Dim prtLocalSvr As LocalPrintServer
        Dim lErrorList As New List(Of String)
        Dim lReprintList As New List(Of String)
        Dim szSql As String
        Dim szData As String
        Dim szLst() As String
        Dim szKtnPnt As String
        Dim i, j As Integer
        If Not _bInit Then
            _lstPhyPntName = New List(Of String) '实体打印机名称
            _lstPhyKtnPntName = New List(Of String) '实体打印机名称 for kitchen
            _lstErrorPrinter = New List(Of String) '有错误Printer列表
            _lstFailerPrinter = New List(Of String) '有错误Printer列表(因为Error State原因未能打印)

            '添加 Kitchenn Printer
            szSql = " select ktnPrinter,ktnName,ktnid from TKitchen where ktnPrinter<>'' "
            ' Each TKitchen row may name several printers separated by commas. Names rejected by
            ' clsPrintShare.PrinterMonIsExist are skipped, and duplicates are added only once.
            mdSqlComm.mdSQLFillData(szSql, dt, Nothing)

            For i = 0 To dt.Rows.Count - 1
                szData = dt.Rows(i)("ktnPrinter")

                szLst = szData.Split(",")
                For j = 0 To szLst.Length - 1
                    szData = szLst(j).Trim

                    If Not clsPrintShare.PrinterMonIsExist(szData) Then Continue For
                    If Not _lstPhyPntName.Contains(szData) Then
                        _lstPhyPntName.Add(szData)
                        _lstPhyKtnPntName.Add(szData)
                    End If
                Next
            Next

            dt.Clear()
            dt.Dispose()
            dt = New DataTable

            '添加 Retail Printer
            szSql = " select top 1 piPCName,piDevName from TPntInfo where piType=" & enumPntInfoType.Receipt & _
                                                  " and piPCName='" & mdSQLMkStr(Environment.MachineName) & "'"
            mdSqlComm.mdSQLFillData(szSql, dt, Nothing)

            ' Without a receipt printer row for this machine, setup stops here and _bInit stays
            ' False, so the whole load repeats on the next tick.
            If dt.Rows.Count = 0 Then Return ""
            If Not _lstPhyPntName.Contains(dt.Rows(0)("piDevName")) Then _
                _lstPhyPntName.Add(dt.Rows(0)("piDevName"))

            ' The receipt printer is added as the reprint target even when it is also a kitchen
            ' printer.
            _lstFailerPrinter.Add(dt.Rows(0)("piDevName"))

            _nPntCount = _lstPhyPntName.Count
            _bInit = True
            ' Monitoring needs at least two distinct printers to move jobs between. With fewer,
            ' all lists are emptied and the tick stops the timer.
            If _lstPhyPntName.Count <= 1 Then
                _lstPhyPntName.Clear()
                _lstPhyKtnPntName.Clear()
                _lstErrorPrinter.Clear()
                _lstFailerPrinter.Clear()
                Return ""
            End If
        End If

        Dim lstPntQ As New List(Of PrintQueue)
        prtLocalSvr = New LocalPrintServer
        Try
            ' Mode 1 runs after a reprint and checks every printer not in _lstErrorPrinter. If
            ' those have stuck jobs too, every printer counts as down and the mode becomes 2.
            If _nErrorMode = 1 Then
                Dim bHasError As Boolean
                For i = 0 To _lstPhyPntName.Count - 1
                    '检查其它Printer是否可用
                    bHasError = False

                    For j = 0 To _lstErrorPrinter.Count - 1
                        If _lstPhyPntName(i) = _lstErrorPrinter(j) Then
                            bHasError = True
                            Exit For
                        End If
                    Next
                    If bHasError Then Continue For


                    Dim pntQ As PrintQueue
                    szKtnPnt = _lstPhyPntName(i)
                    pntQ = prtLocalSvr.GetPrintQueue(szKtnPnt)
                    lstPntQ.Add(pntQ)
                    Dim prtColl As PrintJobInfoCollection = pntQ.GetPrintJobInfoCollection()


                    bHasError = False
                    For Each prtInfo As PrintSystemJobInfo In prtColl
                        ' For example, a job stamped 10:00:00 is stuck once mdGetTime is later
                        ' than 18:00:20. One stuck job is enough to list the printer, and it is
                        ' listed once.
                        nTime = prtInfo.TimeJobSubmitted.AddHours(_constTimeZoneHours)
                        nTime = nTime.AddSeconds(_constLastSendSecond)

                        If bHasError Or (Date.Compare(mdGetTime, nTime) > 0) Then
                            lReprintList.Add(szKtnPnt)
                            bHasError = True
                            Exit For
                        End If
                    Next
                Next
                If _lstErrorPrinter.Count + lReprintList.Count = _lstPhyPntName.Count Then
                    _nErrorMode = 2
                    dlgMsgBox.ShowMsg(GetParent, "All Printer Error! Pls Check Cable.", vbOKOnly)
                End If
            ElseIf _nErrorMode = 2 Then
                Dim bStart As Boolean = False
                For i = 0 To _lstPhyKtnPntName.Count - 1
                    szKtnPnt = _lstPhyKtnPntName(i)

                    Dim pntQ As PrintQueue = prtLocalSvr.GetPrintQueue(szKtnPnt)
                    lstPntQ.Add(pntQ)
                    Dim prtColl As PrintJobInfoCollection = pntQ.GetPrintJobInfoCollection()
                    For Each prtInfo As PrintSystemJobInfo In prtColl
                        nTime = prtInfo.TimeJobSubmitted.AddHours(_constTimeZoneHours)
                        nTime = nTime.AddSeconds(_constLastSendSecond)
                        If Date.Compare(mdGetTime, nTime) > 0 Then
                            bStart = True
                            Exit For
                        End If
                    Next
                Next
                If Not bStart Then
                    tmPntMon.Interval = _nTime
                    _nErrorMode = 0
                End If
            ElseIf _nErrorMode = 0 Then
                ' Mode 0 rebuilds the error list from scratch. For each kitchen queue with a stuck
                ' job, every job name in that queue, stuck or not, goes to lErrorList for Reprint.
                _lstErrorPrinter.Clear()
                For i = 0 To _lstPhyKtnPntName.Count - 1
                    szKtnPnt = _lstPhyKtnPntName(i)

                    Dim pntQ As PrintQueue = prtLocalSvr.GetPrintQueue(szKtnPnt)
                    lstPntQ.Add(pntQ)
                    Dim prtColl As PrintJobInfoCollection = pntQ.GetPrintJobInfoCollection()

                    Dim bError As Boolean = False
                    For Each prtInfo As PrintSystemJobInfo In prtColl
                        nTime = prtInfo.TimeJobSubmitted.AddHours(_constTimeZoneHours)
                        nTime = nTime.AddSeconds(_constLastSendSecond)
                        If Date.Compare(mdGetTime, nTime) > 0 Then
                            bError = True
                            Exit For
                        End If
                    Next
                    If bError Then
                        For Each prtInfo As PrintSystemJobInfo In prtColl
                            lErrorList.Add(prtInfo.Name)
                            clsCommon.LogException("clsPntMon.bError : " & szKtnPnt & ", jobName : " & prtInfo.Name, Nothing)
                        Next
                        _lstErrorPrinter.Add(szKtnPnt)
                    End If
                Next

                ' Exit Try still runs Finally, so the queues are disposed.
                If _lstErrorPrinter.Count = 0 Then Exit Try

                ' Every kitchen printer is failing and there is no other printer, so no printer
                ' can take over the jobs.
                If _lstErrorPrinter.Count = _lstPhyKtnPntName.Count AndAlso _
                    _lstErrorPrinter.Count = _lstPhyPntName.Count Then
                    dlgMsgBox.ShowMsg(GetParent, "All Printer Error! Pls Check Cable.", vbOKOnly)
                    _nErrorMode = 2

                Else
                    '检查其它Printer是否可用
                    Dim bHasError As Boolean
                    ' Checks the printers that are not kitchen printers, such as the receipt
                    ' printer. If they also have stuck jobs, a reprint cannot help, so mode 2 is
                    ' entered instead.
                    For i = 0 To _lstPhyPntName.Count - 1
                        bHasError = False

                        For j = 0 To _lstPhyKtnPntName.Count - 1
                            If _lstPhyPntName(i) = _lstPhyKtnPntName(j) Then
                                bHasError = True
                                Exit For
                            End If
                        Next
                        If bHasError Then Continue For


                        Dim pntQ As PrintQueue
                        szKtnPnt = _lstPhyPntName(i)
                        pntQ = prtLocalSvr.GetPrintQueue(szKtnPnt)
                        lstPntQ.Add(pntQ)
                        Dim prtColl As PrintJobInfoCollection = pntQ.GetPrintJobInfoCollection()


                        For Each prtInfo As PrintSystemJobInfo In prtColl
                            nTime = prtInfo.TimeJobSubmitted.AddHours(_constTimeZoneHours)
                            nTime = nTime.AddSeconds(_constLastSendSecond)

                            If Date.Compare(mdGetTime, nTime) > 0 Then
                                lReprintList.Add(szKtnPnt)
                                Exit For
                            End If
                        Next
                    Next

                    If _lstErrorPrinter.Count + lReprintList.Count = _lstPhyPntName.Count Then
                        dlgMsgBox.ShowMsg(GetParent, "All Printer Error! Pls Check Cable.", vbOKOnly)
                        _nErrorMode = 2
                    Else
                        Reprint(lErrorList)
                    End If
                End If
            End If

        Catch ex As Exception
            clsCommon.LogException("clsPntMon IsPrinterOK.Error ", ex)
        Finally
            For Each q As PrintQueue In lstPntQ
                q.Dispose()
            Next
            prtLocalSvr.Dispose()
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' First cancels jobs on each failing kitchen printer: "rest_" jobs named in lstDocName are
    ''' cancelled at once, and other jobs only when stuck. Then it resends each kitchen ticket to
    ''' the receipt printer unless that printer is failing itself, and switches to mode 1 with a
    ''' 30-second interval.
    ''' </summary>
    Private Sub Reprint(lstDocName As List(Of String))
        Dim lstCancelJob As New List(Of PrintSystemJobInfo)
        Dim prtLocalSvr As LocalPrintServer
        For i As Integer = 0 To _lstErrorPrinter.Count - 1
            prtLocalSvr = New LocalPrintServer
            Dim pntQ As PrintQueue = prtLocalSvr.GetPrintQueue(_lstErrorPrinter(i))
            Dim prtColl As PrintJobInfoCollection = pntQ.GetPrintJobInfoCollection()

            Dim nTime As DateTime
            For Each prtInfo As PrintSystemJobInfo In prtColl
                If prtInfo.Name.StartsWith("rest_") Then
                    If lstDocName.Contains(prtInfo.Name) Then prtInfo.Cancel()
                Else
                    nTime = prtInfo.TimeJobSubmitted.AddHours(_constTimeZoneHours)
                    nTime = nTime.AddSeconds(_constLastSendSecond)

                    If Date.Compare(mdGetTime, nTime) > 0 Then
                        lstCancelJob.Add(prtInfo)
                    End If
                End If
            Next

            ' Stuck jobs without the "rest_" prefix are gathered during the scan and cancelled
            ' afterwards. The list is cleared before the next printer.
            For Each prtInfo As PrintSystemJobInfo In lstCancelJob
                prtInfo.Cancel()
            Next
            lstCancelJob.Clear()
            pntQ.Dispose()
            prtLocalSvr.Dispose()
        Next

        Dim bFound As Boolean
        Dim szDocLst() As String
        Dim szDocName As String
        Dim nPntDrwEum As enumPntDrw
        Dim nKeyID As Integer
        Dim nKtnID As Integer
        With _lstFailerPrinter
            For i As Integer = 0 To .Count - 1
                bFound = False
                For j As Integer = 0 To _lstErrorPrinter.Count - 1
                    If .Item(i) = _lstErrorPrinter(j) Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound Then Continue For

                For j As Integer = 0 To lstDocName.Count - 1
                    szDocName = lstDocName(j)
                    If szDocName.StartsWith("rest_") Then
                        clsCommon.LogException("clsPntMon.Reprint.DocName : " & szDocName, Nothing)

                        ' Document names carry their parameters after the prefix, so
                        ' "rest_3_120_5" gives draw type 3, key 120 and kitchen 5. A part that is
                        ' not numeric makes the conversion throw, and the Catch in IsPrinterOK
                        ' logs it.
                        szDocLst = szDocName.Split(New String() {"_"}, StringSplitOptions.RemoveEmptyEntries)
                        nPntDrwEum = szDocLst(1)
                        nKeyID = szDocLst(2)
                        nKtnID = szDocLst(3)

                        ' Only tickets whose draw type equals enumPntDrw.KtnPnt are printed again,
                        ' by kitchen id, on the receipt printer.
                        If nPntDrwEum = enumPntDrw.KtnPnt Then
                            clsPrintDoc.KtnPrint(GetParent, nKtnID, _lstFailerPrinter(i), False)
                            _nErrorMode = 1

                        End If
                    End If
                Next
            Next
        End With

        ' The short interval makes the mode-1 check run soon after the reprint. The tick after
        ' that one restores the registry interval.
        If _nErrorMode = 1 Then tmPntMon.Interval = 30000
    End Sub

End Class
