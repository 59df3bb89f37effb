' Turns a string of byte-sized characters into a byte array and hands it to a named printer as one
' raw job. PrintRaw converts first and then picks a route by platform. Off Windows it pipes the
' bytes into the lp command's standard input and reports lp's exit code. On Windows it opens the
' printer, wraps the bytes in one RAW document holding one page, writes them, and reports success
' by comparing the bytes written with the bytes given.
Imports System.Runtime.InteropServices

''' <summary>
''' Sends bytes to a printer unchanged, past its driver: how a cash drawer on the receipt printer
''' gets its kick command. Windows takes them through the spooler's RAW data type, other systems
''' through CUPS (lp -o raw).
''' </summary>
Public Class clsDrawer
    ''' <summary>
    ''' Mirrors the Win32 DOC_INFO_1 layout: sequential Unicode marshalling passes the three strings
    ''' as wide-string pointers in the order StartDocPrinterW reads them. pOutputFile is left
    ''' Nothing, so a null pointer goes through and the job goes to the printer's own port.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure DOC_INFO_1
        Public pDocName As String
        Public pOutputFile As String
        Public pDatatype As String
    End Structure

    ''' <summary>
    ''' Only the calls that take strings are bound to their W entry points. The rest take just a
    ''' handle, so character set does not matter for them.
    ''' </summary>
    Private Declare Unicode Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterW" (ByVal pPrinterName As String, ByRef hPrinter As IntPtr, ByVal pDefault As IntPtr) As Boolean
    Private Declare Function ClosePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Unicode Function StartDocPrinter Lib "winspool.drv" Alias "StartDocPrinterW" (ByVal hPrinter As IntPtr, ByVal nLevel As Integer, ByRef di As DOC_INFO_1) As Integer
    Private Declare Function EndDocPrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function StartPagePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function EndPagePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function WritePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr, ByVal aData() As Byte, ByVal nCount As Integer, ByRef nWritten As Integer) As Boolean

    ''' <summary>
    ''' szData holds one character per byte, as Chr made them.
    ''' </summary>
    Public Shared Function PrintRaw(ByVal szPrinter As String, ByVal szData As String) As Boolean
        ' The array has one slot per character, so an empty string gives a zero-length array. And
        ' &HFF keeps only the low byte, so CByte cannot overflow: Chr(27) gives 27 and is stored
        ' as &H1B.
        Dim aData(szData.Length - 1) As Byte
        For i As Integer = 0 To szData.Length - 1
            aData(i) = CByte(Asc(szData(i)) And &HFF)
        Next

        ' Every platform other than Win32NT returns from inside this block, so the spooler code
        ' below runs only on Windows.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            ' The printer name is wrapped in quotes so a name with spaces stays one argument.
            ' UseShellExecute must be False for standard input to be redirected.
            Dim psi As New ProcessStartInfo("lp", "-d """ & szPrinter & """ -o raw")
            psi.UseShellExecute = False
            psi.RedirectStandardInput = True
            Using p As Process = Process.Start(psi)
                ' Writing to BaseStream sends the bytes as they are, without the StreamWriter's
                ' text encoding. Closing input tells lp the data has ended, and WaitForExit must
                ' finish before ExitCode can be read.
                p.StandardInput.BaseStream.Write(aData, 0, aData.Length)
                p.StandardInput.Close()
                p.WaitForExit()
                Return p.ExitCode = 0
            End Using
        End If

        Dim hPrinter As IntPtr
        ' If the printer cannot be opened, there is no handle and nothing to close.
        If Not OpenPrinter(szPrinter, hPrinter, IntPtr.Zero) Then Return False
        Dim nWritten As Integer = 0
        Dim di As New DOC_INFO_1 With {.pDocName = "Drawer", .pDatatype = "RAW"}
        ' StartDocPrinter returns a job id, or 0 on failure. The nesting means each End call
        ' follows only a successful Start, while ClosePrinter runs on every path that opened the
        ' handle.
        If StartDocPrinter(hPrinter, 1, di) <> 0 Then
            If StartPagePrinter(hPrinter) Then
                WritePrinter(hPrinter, aData, aData.Length, nWritten)
                EndPagePrinter(hPrinter)
            End If
            EndDocPrinter(hPrinter)
        End If
        ClosePrinter(hPrinter)
        ' nWritten stays 0 if the document or page could not be started, so the result rests on
        ' the spooler's own count of bytes accepted.
        Return nWritten = aData.Length
    End Function
End Class
