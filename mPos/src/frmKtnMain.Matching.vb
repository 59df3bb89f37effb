' Highlights related order lines across every grid in the _dgLV array and toggles the grids' row
' height and split layout. DoMatching first clears all selection and colours, then shades the
' display cell of rows sharing a value with another row, then marks take-away rows. The two click
' handlers keep their toggle state in their own caption text, so each caption must stay in step
' with the string it is compared against.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSpreadsheet

Partial Public Class frmKtnMain
    Inherits System.Windows.Forms.Form

#Region "BIG View - Button Items Group Definitions and  Clicks   UP "

#End Region

#Region "Matching of Selection UP "

    Private Sub DoMatching()
        Dim cMatch As String

        ' The later passes only ever set colours, so this reset is what removes highlights left
        ' over from an earlier call.
        For nlv As Integer = 0 To _dgLV.Length - 1
            For rw As Integer = 0 To _dgLV(nlv).Rows.Count - 1
                _dgLV(nlv).Rows(rw).Selected = False
                _dgLV(nlv).Rows(rw).Cells("odrdtlDisp").Style.BackColor = Color.White
                _dgLV(nlv).Rows(rw).Cells("odrdtlDisp").Style.ForeColor = Color.Black
                _dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Style.BackColor = Color.White
                _dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Style.ForeColor = Color.Black
            Next
        Next
        For nlv As Integer = 0 To _dgLV.Length - 1
            For rw As Integer = 0 To _dgLV(nlv).Rows.Count - 1
                ' A row whose category is null never starts a match, so it gets highlighted only
                ' when another row's pass finds it.
                If (_dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Value Is DBNull.Value) = False Then
                    cMatch = _dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Value

                    ' An empty category falls back to the description column, e.g. two
                    ' uncategorised rows both described "A" highlight each other.
                    If cMatch = "" Then
                        If _dgLV(nlv).Rows(rw).Cells("odrdtlDesp1").Value Is DBNull.Value Then Continue For
                        cMatch = _dgLV(nlv).Rows(rw).Cells("odrdtlDesp1").Value
                        For znlv As Integer = 0 To _dgLV.Length - 1
                            For zrw As Integer = 0 To _dgLV(znlv).Rows.Count - 1
                                ' A row is never compared with itself; its own display cell turns
                                ' Wheat only when another row's pass matches it.
                                If nlv = znlv And rw = zrw Then
                                ElseIf (_dgLV(znlv).Rows(zrw).Cells("odrdtlDesp1").Value Is DBNull.Value) = True Then
                                ElseIf cMatch = _dgLV(znlv).Rows(zrw).Cells("odrdtlDesp1").Value Then
                                    _dgLV(znlv).Rows(zrw).Cells("odrdtlDisp").Style.BackColor = Color.Wheat
                                    _dgLV(znlv).Rows(zrw).Cells("odrdtlDisp").Style.ForeColor = Color.Black
                                End If
                            Next
                        Next
                    Else
                        ' If rows in two different grids share category "X", each row's pass
                        ' colours the other, so both end up Wheat.
                        For znlv As Integer = 0 To _dgLV.Length - 1
                            For zrw As Integer = 0 To _dgLV(znlv).Rows.Count - 1
                                If nlv = znlv And rw = zrw Then
                                ElseIf (_dgLV(znlv).Rows(zrw).Cells("ktndtlmncatName").Value Is DBNull.Value) = True Then
                                ElseIf cMatch = _dgLV(znlv).Rows(zrw).Cells("ktndtlmncatName").Value Then
                                    _dgLV(znlv).Rows(zrw).Cells("odrdtlDisp").Style.BackColor = Color.Wheat
                                    _dgLV(znlv).Rows(zrw).Cells("odrdtlDisp").Style.ForeColor = Color.Black
                                End If
                            Next
                        Next
                    End If
                End If
            Next
        Next

        ' This runs last and colours the category cell, a different cell from the match highlight,
        ' so both marks can show at once.
        For nlv As Integer = 0 To _dgLV.Length - 1
            For rw As Integer = 0 To _dgLV(nlv).Rows.Count - 1
                If CBool(_dgLV(nlv).Rows(rw).Cells("odrdtlTakeAway").Value) Then
                    _dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Style.BackColor = Color.GreenYellow
                    _dgLV(nlv).Rows(rw).Cells("ktndtlmncatName").Style.ForeColor = Color.Black
                End If
            Next
        Next


    End Sub

#End Region


    Private Sub btSmlRow_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btSmlRow.ClickButtonArea
        ' "Big" means rows are currently at a fixed height, so this click autosizes them to their
        ' content.
        If btSmlRow.Text = "Big" Then
            For nlv As Integer = 0 To _dgLV.Length - 1
                _dgLV(nlv).AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
            Next
            btSmlRow.Text = "Small"
        Else
            For nlv As Integer = 0 To _dgLV.Length - 1
                For rw As Integer = 0 To _dgLV(nlv).Rows.Count - 1
                    _dgLV(nlv).Rows(rw).Height = 40
                Next
            Next
            btSmlRow.Text = "Big"
        End If

    End Sub

    Private Sub btShowUp_ClickButtonArea(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles btShowUp.ClickButtonArea
        ' "Full" collapses the lower panel so the upper panel fills the split container, and the
        ' caption then offers "Half" to bring the lower panel back.
        If btShowUp.Text = "Full" Then
            spcUpDn.Panel2Collapsed = True
            spcUpDn.Panel2.Hide()
            btShowUp.Text = "Half"
        Else
            spcUpDn.Panel2Collapsed = False
            spcUpDn.Panel2.Show()
            btShowUp.Text = "Full"
        End If
    End Sub


End Class
