' Labels five selling-price captions from a pipe-separated string stored for the current branch,
' and ties each price field's type combo box to its sign combo box. When a sign box is at index 2,
' its type box is reset to index 0 and locked until another sign is chosen. A checkbox turns the
' from and to date pickers on and off. The handlers share no state beyond the form's own controls.
Imports net.norlador.icpos.db
Imports DevExpress.LookAndFeel
Imports System.Math
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports Newtonsoft.Json
Imports net.norlador.icpos.helper


Partial Public Class frmStockPriceAdj
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the first column of the first row matching the current branch with comid 1, splits it
    ''' on "|", and fills each label from the segment at its position. For example, "A||C" gives "SP
    ''' - A", "SP - Non" and "SP - C", and the last two labels fall back to "Selling Price 3" and
    ''' "Selling Price 4" because indices 3 and 4 are out of range.
    ''' </summary>
    Private Sub DisplayPricingGroupName()
        Dim ds As New DataSet
        Dim sQry = " Select comString from TSyncCommon where bchid=" & mdConst.gnBchid & " AND comid=" & 1
        mdSQLFillData(sQry, ds, Nothing)
        Dim dataarray() As String
        ' When no row matches, every label keeps the text it already had.
        If ds.Tables(0).Rows.Count > 0 Then
            dataarray = ds.Tables(0).Rows(0)(0).ToString.Split("|")
            ' Each label has its own Try, so a short string only affects the labels past its end,
            ' and a blank or whitespace-only segment shows "Non".
            Try
                lbSellPrice.Text = "SP - " & If(dataarray(0).Trim = "", "Non", dataarray(0))
            Catch ex As Exception
                lbSellPrice.Text = "Selling Price"
            End Try
            Try
                lbSellPrice1.Text = "SP - " & If(dataarray(1).Trim = "", "Non", dataarray(1))
            Catch ex As Exception
                lbSellPrice1.Text = "Selling Price 1"
            End Try
            Try
                lbSellPrice2.Text = "SP - " & If(dataarray(2).Trim = "", "Non", dataarray(2))
            Catch ex As Exception
                lbSellPrice2.Text = "Selling Price 2"
            End Try
            Try
                lbSellPrice3.Text = "SP - " & If(dataarray(3).Trim = "", "Non", dataarray(3))
            Catch ex As Exception
                lbSellPrice3.Text = "Selling Price 3"
            End Try
            Try
                lbSellPrice4.Text = "SP - " & If(dataarray(4).Trim = "", "Non", dataarray(4))
            Catch ex As Exception
                lbSellPrice4.Text = "Selling Price 4"
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sign index 2 forces the type box to index 0 and disables it, while any other sign re-enables
    ''' it without changing its selection.
    ''' </summary>
    Private Sub cbSignPrice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignPrice.SelectedIndexChanged
        If cbSignPrice.SelectedIndex = 2 Then
            cbTypePrice.SelectedIndex = 0
            cbTypePrice.Enabled = False
        Else : cbTypePrice.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same lock rule to the minimum-price pair.
    ''' </summary>
    Private Sub cbSignMinPrice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignMinPrice.SelectedIndexChanged
        If cbSignMinPrice.SelectedIndex = 2 Then
            cbTypeMinPrice.SelectedIndex = 0
            cbTypeMinPrice.Enabled = False
        Else : cbTypeMinPrice.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same lock rule to the NorCom pair.
    ''' </summary>
    Private Sub cbSignNorCom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSignNorCom.SelectedIndexChanged
        If cbSignNorCom.SelectedIndex = 2 Then
            cbTypeNorCom.SelectedIndex = 0
            cbTypeNorCom.Enabled = False
        Else : cbTypeNorCom.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same lock rule to the point-price pair.
    ''' </summary>
    Private Sub cbSignPointPrice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSignPointPrice.SelectedIndexChanged
        If cbSignPointPrice.SelectedIndex = 2 Then
            cbTypePointPrice.SelectedIndex = 0
            cbTypePointPrice.Enabled = False
        Else : cbTypePointPrice.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The four numbered selling-price pairs below repeat this rule one by one, so a change to the
    ''' rule must be made in each handler.
    ''' </summary>
    Private Sub cbSignPrice1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignPrice1.SelectedIndexChanged
        If cbSignPrice1.SelectedIndex = 2 Then
            cbTypePrice1.SelectedIndex = 0
            cbTypePrice1.Enabled = False
        Else : cbTypePrice1.Enabled = True
        End If
    End Sub

    Private Sub cbSignPrice2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignPrice2.SelectedIndexChanged
        If cbSignPrice2.SelectedIndex = 2 Then
            cbTypePrice2.SelectedIndex = 0
            cbTypePrice2.Enabled = False
        Else : cbTypePrice2.Enabled = True
        End If
    End Sub

    Private Sub cbSignPrice3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignPrice3.SelectedIndexChanged
        If cbSignPrice3.SelectedIndex = 2 Then
            cbTypePrice3.SelectedIndex = 0
            cbTypePrice3.Enabled = False
        Else : cbTypePrice3.Enabled = True
        End If
    End Sub

    Private Sub cbSignPrice4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSignPrice4.SelectedIndexChanged
        If cbSignPrice4.SelectedIndex = 2 Then
            cbTypePrice4.SelectedIndex = 0
            cbTypePrice4.Enabled = False
        Else : cbTypePrice4.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both date pickers can be edited only while the box is checked, and unchecking disables them
    ''' without clearing their values.
    ''' </summary>
    Private Sub ckDate_CheckedChanged(sender As Object, e As EventArgs) Handles ckDate.CheckedChanged
        dpFrom.Enabled = ckDate.Checked
        dpTo.Enabled = ckDate.Checked
    End Sub
End Class
