' Defines the advanced-settings dialog form's construction and disposal, along with its
' per-instance data tables, retail and table button lists, and the table-button field references
' paired with display labels.
Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim _dtRcpPnt As New DataTable, _dtDrw As New DataTable, _dtPCKtn As New DataTable
    Dim _clsRetailButton As New List(Of clsRetailBtn)
    Dim _clsTblButton As New List(Of clsRetailBtn)
    ''' <summary>
    ''' Index-aligned with _szTblBtnName, so the label at each position names the reference at the
    ''' same position; both arrays must keep the same length and order.
    ''' </summary>
    Dim _szTblBtnRef() As String = {"TableNo", "eOrderRefNo", "TableRefNo", "OrderTime", "TotalAmount"}
    Dim _szTblBtnName() As String = {"Table No", "eOrder Ref No", "Table Ref No", "Order Time", "Total Amount"}
    Public _bShowHiddenSetting As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal sits in Finally so it still runs if disposing the component container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
