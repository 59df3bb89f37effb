' Declares fields for this part of the partial class clsPrintPOS: dates, data tables and sets,
' enum settings, HTML and CSS builders, token strings and a PrintDocument, all shared with the
' class's other parts.
Imports System.Drawing.Printing
Imports System.Text
Imports CtrlLlsen.CtrlLlsen
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports CtrlLlsen
Imports System.Web.Script.Serialization

Partial Public Class clsPrintPOS

    Dim _datePrint As DateTime
    Dim _decTillOut As Decimal
    Dim _lstUserName As List(Of String)
    Dim _dtPnt As DataTable
    Dim _dsPnt As DataSet
    Dim _dsPnt2 As DataSet
    Dim _dtPnt2 As DataTable
    Dim _dtCompInfo As DataTable
    Dim _enumPntType As mdConst.enumPntDrw
    Dim _lEorderSetting As mdConst.enumEOrder_Setting
    ''' <summary>
    ''' Public fields, so code outside the class can read or set them directly.
    ''' </summary>
    Public _dtm1 As DateTime
    Public _dtm2 As DateTime
    Dim _nSendToPostchat As mdConst.enumSendPostchatType
    Dim _szHtml As StringBuilder
    Dim _szCss As StringBuilder
    Public _szChatAccTokenForEOD As String
    Public _szSenderTokenForEOD As String
    Public _szChatAccTokenForRcp As String
    Public _szSenderTokenForRcp As String
    ''' <summary>
    ''' Declared without New, so it stays Nothing until something assigns it.
    ''' </summary>
    Dim _PrintDoc As PrintDocument
    Dim _nPntHdrid As Integer


    Dim _nCompAddrFontSize As Integer

End Class
