' Lets the user replace the company customer on one transaction header. The caller sets _trnhdrid
' and _szCstName before showing the dialog. The customer picker stores the chosen id, and OK
' writes that id to the header row. The dialog closes with OK only when a customer has been
' picked.
Imports System.Data.SqlClient

Public Class dlgOrder_EditInfo
#Region "Declarations"
    Public _trnhdrid As Integer
    Public _szCstName As String
    ''' <summary>
    ''' Zero means no new customer has been picked yet, and Save refuses to continue while it stays
    ''' zero.
    ''' </summary>
    Dim _nNewCstId As Integer
#End Region

#Region "Form Load"
    Private Sub dlgOrder_EditInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(dlgOrder_EditInfo))

        _nNewCstId = 0
        txtNewCst.Text = ""
        txtCurrentCst.Text = _szCstName
    End Sub
#End Region

#Region "Button Events"
    Private Sub btOK_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btOK.ClickButtonArea
        ' When Save returns False, the dialog stays open so the user can still pick a customer.
        If Not Save() Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btCancel_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCancel.ClickButtonArea
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btCst_ClickButtonArea(Sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btCst.ClickButtonArea
        Using d As New dlgCstListSel

        d._nCstType = enumTCstType.Company
        ' Cancelling the picker leaves any earlier choice of id and name unchanged.
        If d.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            _nNewCstId = d._id
            txtNewCst.Text = d._szCstName
        End If
        End Using
    End Sub

#End Region

#Region "Save"


    Private Function Save() As Boolean
        Dim dt As New DataTable
        Dim Sql As String


        If _nNewCstId = 0 Then
            MsgBox(mdGetLangString("Global", "NewCustomerCannotEmpty", ""), MsgBoxStyle.Information)
            Return False
        End If

        ' Only compcstid changes, and only on the header row whose trnhdrid matches _trnhdrid.
        Sql = " UPDATE TTrnHdr SET compcstid=" & _nNewCstId & " WHERE trnhdrid=" & _trnhdrid
        Call mdSQLTransEndRet(Sql)

        Return True

    End Function

#End Region



End Class
