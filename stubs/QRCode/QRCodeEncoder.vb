' Stand-in for ThoughtWorks.QRCode's QRCodeEncoder, which the e-order table screen (002
' dlgEOrder_TblQRCode) uses to draw a table's ordering link as a QR code. Written from that
' caller, with only the members it sets; the code itself is made by the QRCoder package.
Imports QRCoder

Namespace Codec
    Public Class QRCodeEncoder
        Public Enum ENCODE_MODE
            [BYTE]
        End Enum

        Public Enum ERROR_CORRECTION
            L
        End Enum

        Public Property QRCodeEncodeMode As ENCODE_MODE = ENCODE_MODE.[BYTE]
        Public Property QRCodeErrorCorrect As ERROR_CORRECTION = ERROR_CORRECTION.L
        ''' <summary>Pixels per module.</summary>
        Public Property QRCodeScale As Integer = 4
        ''' <summary>The symbol version, 1 to 40; 0 takes the smallest that holds the text.</summary>
        Public Property QRCodeVersion As Integer

        ''' <summary>
        ''' Draws content as a QR symbol in byte mode, black on white with no quiet zone, so a
        ''' version 5 symbol at scale 10 is 370 pixels square. The bytes are UTF-8.
        ''' </summary>
        Public Function Encode(ByVal content As String, ByVal encoding As System.Text.Encoding) As Bitmap
            Dim nLevel As QRCodeGenerator.ECCLevel = CType([Enum].Parse(GetType(QRCodeGenerator.ECCLevel), QRCodeErrorCorrect.ToString()), QRCodeGenerator.ECCLevel)
            Using gen As New QRCodeGenerator
                Using data As QRCodeData = gen.CreateQrCode(content, nLevel, True, False, QRCodeGenerator.EciMode.Default, If(QRCodeVersion > 0, QRCodeVersion, -1))
                    Using qr As New QRCoder.QRCode(data)
                        Return qr.GetGraphic(QRCodeScale, Color.Black, Color.White, False)
                    End Using
                End Using
            End Using
        End Function
    End Class
End Namespace
