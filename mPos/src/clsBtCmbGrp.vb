''' <summary>
''' Holds the state for one button as public fields with no logic of its own: limits, colors, flags
''' and decimal amounts, plus nested instances of the same type.
''' </summary>
Public Class clsBtCmbGrp
    Public _btBtn As System.Windows.Forms.Button
    Public _ctrlCmbItem As ctrlCmbItem
    Public _nIndex As Integer
    Public _nID As Integer
    Public _nKtnID As Integer

    Public _szText As String
    Public _szCmbDesp As String

    Public _nMinSel As Integer
    Public _nMaxSel As Integer
    Public _nFreeQty As Integer

    Public _nForeColor As Integer
    Public _nBackColor As Integer
    Public _imgButton As Image

    Public _bErr As Boolean
    Public _bSel As Boolean
    Public _szDesp1 As String
    Public _szDesp2 As String
    Public _szDesp3 As String
    Public _bTakeAway As Boolean
    Public _bNoSend As Boolean
    Public _decQty As Decimal
    Public _decPrice As Decimal
    Public _decPropAmt As Decimal
    Public _decLineAmt As Decimal
    Public _decFreeItem As Decimal

    ''' <summary>
    ''' Child entries of this same type, forming a tree; it has no initializer, so it is Nothing
    ''' until other code assigns a list.
    ''' </summary>
    Public _cBtItm As List(Of clsBtCmbGrp)
End Class
