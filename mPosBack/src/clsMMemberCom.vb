''' <summary>
''' Shared helpers that normalise Malaysian phone numbers to a "+60-" form, derive hyphenated and
''' unhyphenated lookup variants, and scale, Base64-encode and decode images. The methods share no
''' state and can be called in any order. ConvertImageToString produces JPEG Base64 text that
''' ConvertStringToImage turns back into a readable stream.
''' </summary>
Public Class clsMMemberCom
    Public Enum enumMchtRdmInfoType
        Non = 0
        TypeTotalContinueSpecifyRedeemDay = 1
        TypeTotalContinueRedeemDay = 2
    End Enum

    Public Shared Function TrimPhoneNumber(ByVal szPhoneNumber As String) As String


        szPhoneNumber.StartsWith("+")

        ' Order matters: after this rewrite the value starts with "+", so the "01" check below
        ' cannot also fire. For example, both "60123456789" and "0123456789" become
        ' "+60-123456789".
        If szPhoneNumber.StartsWith("601") Then
            szPhoneNumber = "+60-" & szPhoneNumber.Substring(2, szPhoneNumber.Length - 2)
        End If
        If szPhoneNumber.StartsWith("01") Then
            szPhoneNumber = "+60-" & szPhoneNumber.Substring(1, szPhoneNumber.Length - 1)
        End If

        Return szPhoneNumber
    End Function
    Public Shared Function GetRefPhoneNumber(ByVal szPhoneNumber As String, ByRef szRef1 As String, ByRef szRef2 As String) As Boolean

        ' Only "+"-prefixed numbers yield references; anything else returns False and leaves both
        ' ByRef outputs untouched.
        If szPhoneNumber.StartsWith("+") Then

            If szPhoneNumber.StartsWith("+60-") Then
                szRef1 = szPhoneNumber
                szRef2 = szPhoneNumber.Replace("-", "")

            ElseIf szPhoneNumber.StartsWith("+60") Then
                ' Index 3 is just after "+60", so "+60123" gives "+60-123" and "+60123".
                szRef1 = szPhoneNumber.Insert(3, "-")
                szRef2 = szPhoneNumber

            ElseIf (szPhoneNumber.Contains("-")) Then
                szRef1 = szPhoneNumber
                szRef2 = szPhoneNumber.Replace("-", "")

            ElseIf (Not szPhoneNumber.Contains("-")) Then
                szRef1 = szPhoneNumber.Insert(3, "-")
                szRef2 = szPhoneNumber
            Else
                Return False
            End If
            Return True

        End If

        Return False
    End Function

    Public Shared Function ResizeImage(ByVal bm As Bitmap, ByVal nWidth As Integer) As Image
        ' bm is the bitmap of the photo
        ' we resize it so that its biggest side is nWidth pixels
        Dim graph As Graphics
        Dim biggestDimension As Integer = (If(bm.Width > bm.Height, bm.Width, bm.Height))
        ' Example: an 800x600 bitmap with nWidth 200 gives a factor of 4 and a 200x150 result;
        ' smaller images are enlarged the same way.
        Dim dec1 As Decimal = CDec(biggestDimension / nWidth)
        Dim imgDestX As Integer = Convert.ToInt32((bm.Width / dec1))
        Dim imgDestY As Integer = Convert.ToInt32((bm.Height / dec1))
        Dim imgNew As New Bitmap(imgDestX, imgDestY)
        graph = Graphics.FromImage(imgNew)
        graph.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        graph.DrawImage(bm, New Rectangle(0, 0, imgDestX, imgDestY), New Rectangle(0, 0, bm.Width, bm.Height), GraphicsUnit.Pixel)
        graph.Dispose()
        ' The caller's bitmap is disposed here, so it must not be used after the call.
        bm.Dispose()
        Return imgNew
    End Function
    Public Shared Function ConvertStringToImage(ByVal imageEncodedString As String) As IO.MemoryStream
        If String.IsNullOrEmpty(imageEncodedString) Then
            Return Nothing
        End If
        ' Malformed Base64 throws FormatException; the returned stream starts at position 0.
        Dim fileBytes As Byte() = Convert.FromBase64String(imageEncodedString)
        Dim b3 As Image = Nothing
        Dim ms As New IO.MemoryStream(fileBytes, 0, fileBytes.Length)
        Return ms
    End Function

    Public Shared Function ConvertImageToString(ByVal value As Image) As String
        Using fs As New System.IO.MemoryStream()
            ' Always re-encodes as JPEG, whatever the source format.
            value.Save(fs, System.Drawing.Imaging.ImageFormat.Jpeg)
            fs.Flush()
            fs.Position = 0
            Dim b As Byte() = fs.ToArray()
            Return Convert.ToBase64String(b)
        End Using
    End Function


End Class
