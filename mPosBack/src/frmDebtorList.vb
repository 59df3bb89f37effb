''' <summary>
''' Declares a class that defines no members, state or behavior.
''' </summary>
Public Class frmDebtorList

End Class
