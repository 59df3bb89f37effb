''' <summary>
''' Shows the commission on a store item when it sells at the price set in _decPrice. On load it
''' reads the item's row for the current branch: its list price, three discount levels and three
''' commission settings. Each level whose discounted price _decPrice still reaches picks that
''' level's commission, with later checks overwriting earlier ones. The result goes into the memo
''' box. Callers must set both public fields before the form loads.
''' </summary>
Public Class dlgStoItmExtraInfo
    Public _nItemId As Integer = 0
    Public _decPrice As Decimal = 0

    Private Sub dlgStoItmExtraInfo_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call mdChgCulture(Me, GetType(dlgStoItmExtraInfo))

        Dim dts As New DataSet
        Dim qrystring As String
        Dim dPrice As Decimal
        Dim nlevel1 As Integer
        Dim nlevel2 As Integer
        Dim nlevel3 As Integer
        Dim decComissionAmt As Decimal
        Dim ex As Exception


        ' Only the first returned row is used below.
        qrystring = " select * from VStoItmAcc where stoitmid=" & _nItemId & " AND bchid=" & gnBchid & vbCrLf
        mdSQLFillData(qrystring, dts, Nothing)

        ' With no matching row the memo is left as it was.
        If dts.Tables(0).Rows.Count > 0 Then
            Dim sInfo As String = ""

            Try
                dPrice = mdVal(dts.Tables(0).Rows(0).Item("stoitmPrice"))
                nlevel1 = mdVal(dts.Tables(0).Rows(0).Item("stocommlvlLevel1"))
                nlevel2 = mdVal(dts.Tables(0).Rows(0).Item("stocommlvlLevel2"))
                nlevel3 = mdVal(dts.Tables(0).Rows(0).Item("stocommlvlLevel3"))

                decComissionAmt = 0
                ' Levels are checked loosest first, so the last one met wins. For example, with
                ' price 100 and levels 5/10/20, the thresholds are 95/90/80. A sale at 92 meets 80
                ' and 90 but not 95, so it gets the level-2 commission. If no level is met the
                ' commission stays 0.
                If _decPrice >= ((dPrice * (100 - nlevel3)) / 100) Then
                    ' A flag of 1 means the commission is a percent of the sale price. Otherwise
                    ' it is a flat amount.
                    If dts.Tables(0).Rows(0).Item("stoitmTypeCommissionPercent3") = 1 Then
                        decComissionAmt = (_decPrice / 100) * mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission3"))
                    Else
                        decComissionAmt = mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission3"))
                    End If
                End If

                If _decPrice >= ((dPrice * (100 - nlevel2)) / 100) Then
                    If dts.Tables(0).Rows(0).Item("stoitmTypeCommissionPercent2") = 1 Then
                        decComissionAmt = (_decPrice / 100) * mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission2"))
                    Else
                        decComissionAmt = mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission2"))
                    End If
                End If

                If _decPrice >= ((dPrice * (100 - nlevel1)) / 100) Then
                    If dts.Tables(0).Rows(0).Item("stoitmTypeCommissionPercent") = 1 Then
                        decComissionAmt = (_decPrice / 100) * mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission"))
                    Else
                        decComissionAmt = mdVal(dts.Tables(0).Rows(0).Item("stoitmCommission"))
                    End If
                End If

                sInfo = sInfo & "Commission : " & Format(decComissionAmt, gszCurrencyFormat).ToString

            Catch ex
                ' On error sInfo stays empty, so the memo is cleared.
                MsgBox(ex.Message)
            End Try

            txtMemo.EditValue = sInfo
            txtMemo.DeselectAll()
        End If
    End Sub
End Class
