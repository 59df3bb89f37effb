' Stand-in for GoogleMapHelper, which draws points on an online map page in a WebBrowser. Written
' from its one caller (002 dlgEOrder_Location, which shows the shop's stored location): with no map
' service here it shows the points as a plain page instead, without the network.
Public Class GoogleMapHelper
    Private ReadOnly _wb As WebBrowser
    Private ReadOnly _arrPoint(,) As Double

    ''' <summary>
    ''' arrPoint holds one point per row: column 0 the X (longitude), column 1 the Y (latitude).
    ''' </summary>
    Public Sub New(ByVal wb As WebBrowser, ByVal arrPoint(,) As Double)
        _wb = wb
        _arrPoint = arrPoint
    End Sub

    Public Sub loadMap()
        Dim sb As New System.Text.StringBuilder("<html><body><p>Location</p><ul>")
        For i As Integer = 0 To _arrPoint.GetUpperBound(0)
            sb.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "<li>{0}, {1}</li>", _arrPoint(i, 1), _arrPoint(i, 0))
        Next
        sb.Append("</ul></body></html>")
        _wb.DocumentText = sb.ToString
    End Sub
End Class
