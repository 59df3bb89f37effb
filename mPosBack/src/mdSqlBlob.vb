' Reads whole files into memory as bytes or text and writes text or bytes to a file. When no path
' is given, the writers substitute a temporary file name from mdUtil and hand that name back
' through the ByRef argument.
Imports System.Data.SqlClient
Imports System.IO

Module mdSqlBlob
    ''' <summary>
    ''' Reads the file in one call; the length is narrowed with CInt, so a file longer than
    ''' Integer.MaxValue bytes raises an overflow.
    ''' </summary>
    Public Function mdReadFile(ByVal filePath As String) As Byte()
        ' Open file for reading
        Dim fileStream As New System.IO.FileStream(filePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)

        ' attach filestream to binary reader
        Dim binaryReader As System.IO.BinaryReader = New BinaryReader(fileStream)

        ' get total byte length of the file
        Dim totalBytes As Long = fileStream.Length

        ' read entire file into buffer
        Dim buffer As Byte() = binaryReader.ReadBytes(CInt(totalBytes))

        ' close file reader
        binaryReader.Close()
        fileStream.Close()

        Return buffer
    End Function
    Public Function mdReadFileStr(ByVal filePath As String) As String
        Dim movies As String
        Dim objReader As System.IO.TextReader
        objReader = System.IO.File.OpenText(filePath)
        movies = objReader.ReadToEnd()
        objReader.Close()

        Return movies
    End Function

    ''' <summary>
    ''' An empty filePath is replaced by a temporary name and returned to the caller. An existing
    ''' file is overwritten, and failures surface as exceptions because the result is always True.
    ''' </summary>
    Public Function mdWriteFile(ByRef filePath As String, ByVal szText As String) As Boolean
        If filePath = "" Then
            filePath = mdUtil.mdGetTmpFileName
        End If

        Dim objWriter As System.IO.TextWriter
        objWriter = System.IO.File.CreateText(filePath)
        objWriter.Write(szText)
        objWriter.Close()

        Return True
    End Function
    ''' <summary>
    ''' Same temporary-name and overwrite behaviour as the text overload, writing raw bytes.
    ''' </summary>
    Public Function mdWriteFile(ByRef filePath As String, ByVal byteImg() As Byte) As Boolean
        If filePath = "" Then
            filePath = mdUtil.mdGetTmpFileName
        End If

        System.IO.File.WriteAllBytes(filePath, byteImg)

        Return True
    End Function
End Module
