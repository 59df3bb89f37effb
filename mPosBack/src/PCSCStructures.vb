''' <summary>
''' Plain structures for PC/SC smart-card work: the first two are shaped like the native reader
''' protocol and reader-state records, and the rest hold an APDU command and card file, directory
''' and key descriptors.
''' </summary>
Public Structure SCARD_IO_REQUEST
    Dim dwProtocol As Integer
    Dim cbPciLength As Integer
End Structure

Public Structure SCARD_READERSTATE
    Dim RdrName As String
    Dim UserData As Integer
    Dim RdrCurrState As Integer
    Dim RdrEventState As Integer
    Dim ATRLength As Integer
    ''' <summary>
    ''' Marshaled inline as a fixed 37-byte block rather than as a pointer.
    ''' </summary>
    <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=37)> _
    Dim ATRValue() As Byte
End Structure

Public Structure APDURec
    Dim CLA As Byte
    Dim INS As Byte
    Dim P1 As Byte
    Dim P2 As Byte
    Dim Lc As Byte
    Dim Le As Object
    Dim Data() As Byte
End Structure

''' <summary>
''' Auto layout lets the runtime reorder fields, so this structure cannot be marshaled to native
''' code.
''' </summary>
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)> _
Public Structure SCFILE
    Dim FileID() As Byte
    Dim FileLength As Integer
    Dim Prop() As Byte
    Dim ShortID As Byte
    Dim AC1 As Byte
    Dim AC2 As Byte
End Structure

Public Structure SCDIRECTORY
    Dim DirID() As Byte
    Dim NoF As Byte
    Dim DirFlag As Byte
    Dim KeyType As Byte
    Dim IKFLength As Integer
    Dim AC1 As Byte
    Dim AC2 As Byte
    Dim AID() As Byte
    Dim Key() As Byte
End Structure

Public Structure SCKEYFILE
    Dim KeyId As Byte
    Dim AC1 As Byte
    Dim AC2 As Byte
    Dim State As Byte
    Dim KeyUsage As Byte
    Dim ErrorRetry As Byte
End Structure
