Imports SecuGen
Imports System.Windows.Forms
Imports RockeyARM
Imports System.Security.Cryptography
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Linq

Partial Public Class dlgAdvSetting
    Inherits System.Windows.Forms.Form

    Private Function GetPrevSyncVal(nKey As Integer, Optional szField As String = "") As Object
        Dim drCur As DataRow
        ' Assumes the previous sync set has at least nine tables and the ninth holds one row per
        ' common setting.
        Dim dtPrev = _dsPrev.Tables(8)
        For i = 0 To dtPrev.Rows.Count - 1
            drCur = dtPrev.Rows(i)
            If drCur.Item("comid") <> nKey Then
                Continue For
            End If

            ' The first row matching the key decides the result. A key without a case here keeps
            ' scanning, so it ends as Nothing.
            Select Case drCur.Item("comid")
                Case enumTSyncCommon.MultiPricingGroup : Return CStr(drCur.Item("comString"))
                Case enumTSyncCommon.RetailMenuButton : Return CStr(drCur.Item("comString"))
                Case enumTSyncCommon.TimeAttPromptInputBox : Return CStr(drCur.Item("comInt32"))
                Case enumTSyncCommon.CutomerPointRedeemRate : Return CDec(drCur.Item("comMoney"))
                Case enumTSyncCommon.MinRedeemPoint : Return CInt(drCur.Item("comInt32"))
                ' Any nonzero integer reads as True.
                Case enumTSyncCommon.RedeemGivenPoint : Return CBool(drCur.Item("comInt32"))
                Case enumTSyncCommon.CustomerPointType : Return CInt(drCur.Item("comInt32"))
                Case enumTSyncCommon.CustomerPointEarnWording : Return CStr(drCur.Item("comString"))
                Case enumTSyncCommon.CustomerPointRedeemWording : Return CStr(drCur.Item("comString"))
                Case enumTSyncCommon.CustomerPointBalanceWording : Return CStr(drCur.Item("comString"))
            End Select
        Next

        ' Nothing also means no row carried this key.
        Return Nothing
    End Function

    ''' <summary>
    ''' The stored value of TCommon row nKey as loaded (table 6 of _dsPrev): szField, or when szField
    ''' is "" the value Save writes for that key (text, the mail server with its port, the lock date,
    ''' the daily amount, otherwise comInt32). It may be DBNull; Nothing means the row does not exist.
    ''' </summary>
    Private Function GetPrevVal(nKey As Integer, szField As String) As Object
        For Each drCur As DataRow In _dsPrev.Tables(6).Rows
            If drCur.Item("comid") <> nKey Then Continue For
            If szField <> "" Then Return drCur.Item(szField)
            Select Case nKey
                Case 48, 56, 59, 60, 118, 134, 163, 164, 166, 180, 181 : Return drCur.Item("comString").ToString
                Case 57, 58 : Return drCur.Item("comString").ToString & drCur.Item("comInt32").ToString
                Case 141 : Return drCur.Item("comDateTime")
                Case 149 : Return drCur.Item("comMoney")
            End Select
            Return drCur.Item("comInt32")
        Next
        Return Nothing
    End Function
End Class
