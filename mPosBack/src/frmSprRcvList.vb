''' <summary>
''' Form whose only code, at load, passes itself and its type to mdChgCulture.
''' </summary>
Public Class frmSprRcvList

    Private Sub frmSprRcvList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdChgCulture(Me, GetType(frmSprRcvList))
    End Sub

End Class
