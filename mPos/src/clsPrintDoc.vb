' Sends this machine's print jobs: cash-drawer codes, kitchen tickets and three kinds of POS
' report. Each report method reads this PC's type-1 printer row from TPntInfo and the TCompany
' rows in one batch, checks that the printer exists, and passes both tables to clsPrintPOS.
' PrintEmpty reads the type-2 row and turns its comma-separated numeric codes into characters and
' bytes. It then either sends the characters raw or writes the bytes to a file and prints it
' through a hidden shell command that clsCashDrw ends after 2.2 seconds.
Imports System.IO

Public Class clsPrintDoc
    ''' <summary>
    ''' Runs a command hidden and owns the started process; a one-shot timer later kills it if it is
    ''' still running, then disposes the process and the timer.
    ''' </summary>
    Private Class clsCashDrw
        Private tmPntRcp As Timers.Timer = Nothing
        Private m_DrwProcess As Process

        Public Sub New(szCmd As String)
            Dim dPrcsID As Integer

            ' Shell returns the process ID, which is turned into a Process so the timer handler
            ' can check and kill it.
            dPrcsID = Shell(szCmd, AppWinStyle.Hide)
            m_DrwProcess = Process.GetProcessById(dPrcsID)

            tmPntRcp = New Timers.Timer(2200)
            AddHandler tmPntRcp.Elapsed, AddressOf tmTask_Elapsed
            ' With AutoReset off the timer fires once, and the handler stops and disposes it.
            tmPntRcp.AutoReset = False
            tmPntRcp.Enabled = True
        End Sub
        Private Sub tmTask_Elapsed(ByVal sender As Object, ByVal e As Timers.ElapsedEventArgs)
            tmPntRcp.Stop()
            tmPntRcp.Enabled = False

            Try
                ' A failed check or Kill is only logged, so the disposal below still runs.
                If Not m_DrwProcess.HasExited Then
                    m_DrwProcess.Kill()
                End If
            Catch ex As Exception
                clsCommon.LogException("clsCashDrw - tmTask_Elapsed", ex)
            End Try

            m_DrwProcess.Dispose()
            m_DrwProcess = Nothing

            tmPntRcp.Dispose()
            tmPntRcp = Nothing
        End Sub
    End Class
    Public Shared Sub PrintEmpty()
        Dim DrwData() As String
        Dim dsPnt As New DataSet
        Dim DrwOpen As Boolean
        Dim sPrinter As String
        Dim sSql As String
        Dim DrwStr As String
        Dim DrwList() As String
        Dim DrwCount As Integer
        Dim DrwByte() As Byte
        Dim pName As String
        Dim DrwCash As clsCashDrw
        Dim baseDir As String

        ' piType 2 selects the drawer row for this PC; the machine name passes through mdSQLMkStr
        ' before it is quoted into the query.
        sSql = " Select piDevName,piCmd,piOPOS from TPntInfo where piType=" & 2 & _
               " AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'"

        mdSQLFillData(sSql, dsPnt, Nothing)
        If dsPnt.Tables(0).Rows.Count = 0 Then Exit Sub

        ' Only the first row is used; the printer name and the code list must both be present and
        ' non-empty, or nothing is sent.
        If dsPnt.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) = "" Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(1) Is DBNull.Value Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(1) = "" Then Exit Sub

        sPrinter = dsPnt.Tables(0).Rows(0).Item(0)
        DrwStr = dsPnt.Tables(0).Rows(0).Item(1)
        ' A null piOPOS counts as False, which picks the raw-print path.
        DrwOpen = If(IsDBNull(dsPnt.Tables(0).Rows(0).Item(2)), False, dsPnt.Tables(0).Rows(0).Item(2))

        DrwData = New String() {","}
        ' For example, "10,,20" splits into two entries, because empty entries are dropped, giving
        ' Chr(10) & Chr(20) and the bytes {10, 20}; CByte throws for a value outside 0 to 255.
        DrwList = DrwStr.Split(DrwData, StringSplitOptions.RemoveEmptyEntries)
        DrwStr = ""
        ReDim DrwByte(DrwList.Length - 1)
        For DrwCount = 0 To DrwList.Length - 1
            DrwStr = DrwStr & Chr(mdVal(DrwList(DrwCount)))
            DrwByte(DrwCount) = CByte(mdVal(DrwList(DrwCount)))
        Next

        ' An empty code list leaves the string empty, so nothing is printed.
        If DrwStr = "" Then Exit Sub

        If DrwOpen = True Then
            ' The printer name goes unquoted into the command line, so a name containing a quote
            ' stops here.
            If sPrinter.Contains("""") Then Exit Sub
            baseDir = mdRegGetLocalMachineString("WorkFolder", "")
            pName = baseDir + "\kick.tmp"
            ' An existing kick.tmp is reused as it is; it is written only when absent, so later
            ' changes to the codes do not reach the file while it exists.
            If File.Exists(pName) Then
            Else
                File.WriteAllBytes(pName, DrwByte)
            End If
            ' Gives, for example, print /d:PRN1 "C:\work\kick.tmp", which clsCashDrw runs hidden.
            DrwStr = "print /d:" & sPrinter & " " & """" & pName & """"
            DrwCash = New clsCashDrw(DrwStr)
        Else
            clsDrawer.PrintRaw(sPrinter, DrwStr)
        End If
    End Sub
    ''' <summary>
    ''' Prints each id in turn with the default printer name and logging off; an empty list does
    ''' nothing.
    ''' </summary>
    Public Shared Sub KtnPrint(fParent As Form, lstPntHdrid As List(Of Integer))
        If lstPntHdrid.Count = 0 Then Exit Sub

        For dCount = 0 To lstPntHdrid.Count - 1
            KtnPrint(fParent, lstPntHdrid.Item(dCount), "", False)
        Next
    End Sub
    Public Shared Sub KtnPrint(fParent As Form, PntHdrid As Integer, Optional szPrinterName As String = "", Optional DoLog As Boolean = False)
        Dim dTransId As Integer = PntHdrid
        Dim szNewTransno As String = ""
        ' The KitchenPrinter registry value, default "0", becomes the drawer number; print type
        ' 999 and the empty strings are passed as they are.
        Dim dDrawerNo As Integer = mdVal(mdRegGetLocalMachineString("KitchenPrinter", "0"))
        Dim bDoLog As Boolean = DoLog
        Dim nPrintType As Integer = 999
        Dim szErrMsg As String = ""

        clsPrintShare.PrintKtn(dTransId, szNewTransno, szPrinterName, dDrawerNo, bDoLog, nPrintType, szErrMsg, "")
    End Sub
    Public Shared Sub TrnHdrSalesItemPrint(fParent As Form, dtTbl As DataTable, szPrintTitle As String, PntDrw As enumPntDrw)
        Dim printer As clsPrintPOS
        Dim sSql As String
        Dim rowPrinter As DataRow
        Dim dsPnt As New DataSet
        Dim bPrinterHasExist As Boolean

        ' Two statements in one batch fill Tables(0) with the printer row and Tables(1) with the
        ' company rows that the printer class receives.
        sSql = " Select piDevName from TPntInfo where piType=" & 1 & _
               " AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'"
        sSql = sSql & " Select * from TCompany"

        mdSQLFillData(sSql, dsPnt, Nothing)
        If dsPnt.Tables(0).Rows.Count = 0 Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) = "" Then Exit Sub

        rowPrinter = dsPnt.Tables(0).Rows(0)
        ' A printer that PrinterIsExist does not find ends the call silently.
        bPrinterHasExist = clsPrintShare.PrinterIsExist(rowPrinter.Item(0))
        If bPrinterHasExist = False Then Exit Sub

        ' Errors from creating or printing are shown in a critical message box and not passed to
        ' the caller.
        Try
            printer = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            printer.TrnHdrSalesItemPrint(dtTbl, dsPnt.Tables(1), dsPnt.Tables(0).Rows(0).Item(0), szPrintTitle, PntDrw)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same printer and company lookup as TrnHdrSalesItemPrint but passes no drawer
    ''' setting.
    ''' </summary>
    Public Shared Sub TrnWorkerPrint(fParent As Form, dtTbl As DataTable, szPrintTitle As String)
        Dim printer As clsPrintPOS
        Dim sSql As String
        Dim rowPrinter As DataRow
        Dim dsPnt As New DataSet
        Dim bPrinterHasExist As Boolean

        sSql = " Select piDevName from TPntInfo where piType=" & 1 & _
               " AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'"
        sSql = sSql & " Select * from TCompany"

        mdSQLFillData(sSql, dsPnt, Nothing)
        If dsPnt.Tables(0).Rows.Count = 0 Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) = "" Then Exit Sub

        rowPrinter = dsPnt.Tables(0).Rows(0)
        bPrinterHasExist = clsPrintShare.PrinterIsExist(rowPrinter.Item(0))
        If bPrinterHasExist = False Then Exit Sub

        Try
            printer = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            printer.TrnWorkerPrint(dtTbl, dsPnt.Tables(1), dsPnt.Tables(0).Rows(0).Item(0), szPrintTitle)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same lookup again and passes PntDrw through to clsPrintPOS.StockTransaction.
    ''' </summary>
    Public Shared Sub StockTransaction(fParent As Form, dtTbl As DataTable, szPrintTitle As String, PntDrw As enumPntDrw)
        Dim printer As clsPrintPOS
        Dim sSql As String
        Dim rowPrinter As DataRow
        Dim dsPnt As New DataSet
        Dim bPrinterHasExist As Boolean

        sSql = " Select piDevName from TPntInfo where piType=" & 1 & _
               " AND piPCName=N'" & mdSQLMkStr(Environment.MachineName) & "'"
        sSql = sSql & " Select * from TCompany"

        mdSQLFillData(sSql, dsPnt, Nothing)
        If dsPnt.Tables(0).Rows.Count = 0 Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
        If dsPnt.Tables(0).Rows(0).Item(0) = "" Then Exit Sub

        rowPrinter = dsPnt.Tables(0).Rows(0)
        bPrinterHasExist = clsPrintShare.PrinterIsExist(rowPrinter.Item(0))
        If bPrinterHasExist = False Then Exit Sub

        Try
            printer = New clsPrintPOS(enumSendPostchatType.NoSendPostchat)
            printer.StockTransaction(dtTbl, dsPnt.Tables(1), dsPnt.Tables(0).Rows(0).Item(0), szPrintTitle, PntDrw)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Sub

End Class
