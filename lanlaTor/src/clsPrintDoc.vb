' Sends a configured byte sequence to a per-machine device and routes kitchen tickets and reports
' to the printers set up for this computer in TPntInfo. PrintEmpty looks up the type-2 device and
' sends its stored codes either as a file through the Windows print command, watched by the nested
' clsCashDrw so a stuck command is killed, or as a raw string through clsDrawer. The report
' methods share one pattern: fetch the type-1 printer and the company rows in a single batch,
' check the printer, then hand the table to a clsPrintPOS method and show any exception in a
' message box. Kitchen printing is delegated to clsPrintShare.PrintKtn with a paper type read from
' the registry.
Imports lanlaTor.mdConst
Imports System.Data.SqlClient
Public Class clsPrintDoc
    Public Shared Sub PrintEmpty()
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        Dim PrinterName As String = ""
        Dim Cmd As String = ""
        Dim OPosLst() As String
        Dim X As Integer
        Dim Bytes() As Byte
        ' Only the first matching row for this machine name is used; the name is passed through
        ' mdSQLMkStr before going into the N'' literal.
        szSQL = " Select piDevName,piCmd,piOPOS from TPntInfo where piType=2 AND piPCName=N'" & mdSQLMkStr(System.Environment.MachineName) & "'"
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        ' A NULL or empty device name or command makes the call a silent no-op.
        If ds.Tables(0).Rows(0)(0) Is DBNull.Value OrElse _
            ds.Tables(0).Rows(0)(0) = "" Then
            Exit Sub
        ElseIf ds.Tables(0).Rows(0)(1) Is DBNull.Value OrElse _
         ds.Tables(0).Rows(0)(1) = "" Then
            Exit Sub
        End If
        PrinterName = ds.Tables(0).Rows(0)(0)
        Cmd = ds.Tables(0).Rows(0)(1)

        ' A NULL piOPOS value is treated as False, choosing the raw path.
        Dim bIsOPOS As Boolean = If(IsDBNull(ds.Tables(0).Rows(0)(2)), False, ds.Tables(0).Rows(0)(2))

        ' piCmd holds comma-separated numeric codes; each becomes both a character for the raw
        ' path and a byte for the file path, so 65,66 gives the string AB and the bytes {65,66}.
        OPosLst = Cmd.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
        Cmd = ""
        ReDim Bytes(OPosLst.Length - 1)
        For X = 0 To OPosLst.Length - 1
            Cmd &= Chr(mdVal(OPosLst(X)))
            Bytes(X) = CByte(mdVal(OPosLst(X)))
        Next

        ' A command made only of commas splits into no entries, leaving Cmd empty, so nothing is
        ' sent.
        If Cmd = "" Then
            Exit Sub
        End If
        If bIsOPOS Then
            Dim filename As String
            Dim WorkFolder As String
            WorkFolder = mdRegGetLocalMachineString("WorkFolder", "")
            filename = WorkFolder & "\kick.tmp"

            ' The byte file is written only when absent, so an existing kick.tmp is reused even if
            ' piCmd has changed since it was written.
            If Not IO.File.Exists(filename) Then
                IO.File.WriteAllBytes(filename, Bytes)
            End If
            'send the file to the POS printer through the shell
            'in POS printer name can check at control panel-> device and printer
            Cmd = "print /d:""" & PrinterName & """ """ & filename & """"

            ' The object is not kept; its constructor starts the command and arms its own timeout.
            Dim obj As New clsCashDrw(Cmd)
        Else
            clsDrawer.PrintRaw(PrinterName, Cmd)
        End If
    End Sub
    ''' <summary>
    ''' Prints each header id in list order with the default printer name and no logging.
    ''' </summary>
    Public Shared Sub KtnPrint(ByVal fParent As Form, ByVal lstPntHdrid As List(Of Integer))
        If lstPntHdrid.Count = 0 Then
            Exit Sub
        End If
        Dim N As Integer
        For N = 0 To lstPntHdrid.Count - 1
            KtnPrint(fParent, lstPntHdrid(N))
        Next
    End Sub
    ''' <summary>
    ''' PaperType comes from the KitchenPrinter registry value, defaulting to 0; the pay-source code
    ''' is fixed at 999 and the copy strings are passed empty.
    ''' </summary>
    Public Shared Sub KtnPrint(ByVal fParent As Form, ByVal PntHdrid As Integer, Optional ByVal szPrinterName As String = "", Optional ByVal DoLog As Boolean = False)
        Dim nPntHdrID As Integer = PntHdrid
        Dim NumCopies As String = ""
        Dim PaperType As Integer = mdVal(mdRegGetLocalMachineString("KitchenPrinter", "0"))
        Dim LOG As Boolean = DoLog
        Dim PaySourceCode As Integer = 999
        Dim SummTotalCopy As String = ""
        clsPrintShare.PrintKtn(nPntHdrID, NumCopies, szPrinterName, PaperType, LOG, PaySourceCode, SummTotalCopy, "")
    End Sub
    Public Shared Sub TrnHdrSalesItemPrint(ByVal fParent As Form, ByVal dtTbl As DataTable, ByVal szPrintTitle As String, ByVal PntDrw As enumPntDrw)
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        ' Two statements in one batch fill two tables: Tables(0) holds this machine's type-1
        ' device name and Tables(1) the company rows handed to the printer.
        szSQL = " Select piDevName from TPntInfo where piType=1 AND piPCName=N'" & mdSQLMkStr(System.Environment.MachineName) & "'"
        szSQL &= " Select * from TCompany"
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        ' Exits quietly when the device name is NULL, empty, or rejected by
        ' clsPrintShare.PrinterIsExist.
        If ds.Tables(0).Rows(0)(0) Is DBNull.Value OrElse _
            ds.Tables(0).Rows(0)(0) = "" OrElse Not clsPrintShare.PrinterIsExist(ds.Tables(0).Rows(0)(0)) Then
            Exit Sub
        End If

        Try
            Dim prtDoc As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            prtDoc.TrnHdrSalesItemPrint(dtTbl, ds.Tables(1), ds.Tables(0).Rows(0)(0), szPrintTitle, PntDrw)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Exit Sub

    End Sub
    ''' <summary>
    ''' Same lookup and checks as TrnHdrSalesItemPrint; only the clsPrintPOS method differs and no
    ''' draw option is passed.
    ''' </summary>
    Public Shared Sub TrnWorkerPrint(ByVal fParent As Form, ByVal dtTbl As DataTable, ByVal szPrintTitle As String)
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        szSQL = " Select piDevName from TPntInfo where piType=1 AND piPCName=N'" & mdSQLMkStr(System.Environment.MachineName) & "'"
        szSQL &= " Select * from TCompany"
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        If ds.Tables(0).Rows(0)(0) Is DBNull.Value OrElse _
            ds.Tables(0).Rows(0)(0) = "" OrElse Not clsPrintShare.PrinterIsExist(ds.Tables(0).Rows(0)(0)) Then
            Exit Sub
        End If

        Try
            Dim prtDoc As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            prtDoc.TrnWorkerPrint(dtTbl, ds.Tables(1), ds.Tables(0).Rows(0)(0), szPrintTitle)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same flow as TrnHdrSalesItemPrint, ending in clsPrintPOS.StockTransaction.
    ''' </summary>
    Public Shared Sub StockTransaction(ByVal fParent As Form, ByVal dtTbl As DataTable, ByVal szPrintTitle As String, ByVal PntDrw As enumPntDrw)
        Dim ds As DataSet = New DataSet
        Dim szSQL As String
        szSQL = " Select piDevName from TPntInfo where piType=1 AND piPCName=N'" & mdSQLMkStr(System.Environment.MachineName) & "'"
        szSQL &= " Select * from TCompany"
        mdSQLFillData(szSQL, ds, Nothing)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If
        If ds.Tables(0).Rows(0)(0) Is DBNull.Value OrElse _
            ds.Tables(0).Rows(0)(0) = "" OrElse Not clsPrintShare.PrinterIsExist(ds.Tables(0).Rows(0)(0)) Then
            Exit Sub
        End If

        Try
            Dim prtDoc As New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            prtDoc.StockTransaction(dtTbl, ds.Tables(1), ds.Tables(0).Rows(0)(0), szPrintTitle, PntDrw)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Exit Sub

    End Sub
    ''' <summary>
    ''' Runs a shell command hidden and kills it if it is still running 2.2 seconds later.
    ''' </summary>
    Private Class clsCashDrw
        Private tmPntRcp As System.Timers.Timer = Nothing
        Private m_DrwProcess As Process
        Sub New(ByVal szCmd As String)
            ' Shell returns the process id; GetProcessById throws ArgumentException when that
            ' process is no longer running, which ends the constructor without a timer.
            Dim procid As Integer = Shell(szCmd, AppWinStyle.Hide)
            Try
                m_DrwProcess = Process.GetProcessById(procid)
            Catch ex As ArgumentException
                ' The print command has already finished, so there is nothing to time out.
                Exit Sub
            End Try
            'Timer run worker on other thread
            tmPntRcp = New System.Timers.Timer(2200)
            AddHandler tmPntRcp.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf tmTask_Elapsed)
            ' With AutoReset False the timer fires once, and its Elapsed handler runs on a
            ' thread-pool thread.
            tmPntRcp.AutoReset = False
            tmPntRcp.Enabled = True
        End Sub
        Private Sub tmTask_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            tmPntRcp.Stop()
            tmPntRcp.Enabled = False
            ' Errors from HasExited or Kill, such as the process ending between the check and the
            ' kill, are logged and do not stop the cleanup below.
            Try
                If Not m_DrwProcess.HasExited Then
                    m_DrwProcess.Kill()
                End If
            Catch ex As Exception
                clsCommon.LogException("clsCashDrw - tmTask_Elapsed", ex)
            End Try
            ' The process handle and the timer are released after the single tick, so this
            ' instance does no further work.
            m_DrwProcess.Dispose()
            m_DrwProcess = Nothing
            tmPntRcp.Dispose()
            tmPntRcp = Nothing
        End Sub
    End Class
End Class
