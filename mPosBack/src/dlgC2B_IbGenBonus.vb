' Generates a monthly investor bonus by inserting one debit transaction of type 1 per branch and
' customer, using the share amount from TIbInfo. The current user name, or "Admin" when it is
' empty, is recorded as the creator. When _bIsAutoRun is set, showing the dialog runs the
' generation straight away.
Imports System.Windows.Forms

Public Class dlgC2B_IbGenBonus

    ''' <summary>
    ''' The NOT EXISTS check skips any branch and customer pair that already has a type 1 row dated
    ''' in the current calendar month, so a second run in the same month inserts nothing.
    ''' </summary>
    Private Shared szSQL_GivePoint As String = <a><![CDATA[

DECLARE @CreateDate datetime = GETDATE()
--DECLARE @Rate money = 120

INSERT INTO TIbTrn(bchid, cstid, trnhdrid, ibtrnDebit, ibtrnCredit, ibtrnType, ibtrnRcpNo, ibtrnRemarks, ibtrnCreateDate, ibtrnCreateUser)
SELECT bchid, cstid, 0, ibinfoShare, 0, 1, '', '', @CreateDate, '{0}' 
FROM TIbInfo
WHERE NOT EXISTS (SELECT 1 FROM TIbTrn 
					WHERE TIbTrn.bchid=TIbInfo.bchid AND TIbTrn.cstid=TIbInfo.cstid 
					AND TIbTrn.ibtrnType=1
					AND YEAR(TIbTrn.ibtrnCreateDate)=YEAR(GETDATE())
					AND MONTH(TIbTrn.ibtrnCreateDate)=MONTH(GETDATE()))

]]></a>.Value

    ''' <summary>
    ''' Set this before showing the dialog to have the Shown handler run the generation without user
    ''' input.
    ''' </summary>
    Public _bIsAutoRun As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btGenPoint.Click
        ' On failure the dialog stays open so the user can retry or cancel.
        If Not Save() Then
            Exit Sub
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCustPoint_GivePoint_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If _bIsAutoRun Then
            btGenPoint.PerformClick()
        End If
    End Sub

    Private Function Save() As Boolean
        Dim szSQL As String
        Dim bRes As Boolean = False
        Const _szFuncName As String = "Investor Bonus Generate"

        LogException(_szFuncName & " - Start", Nothing)

        Try


            ' Single quotes are doubled because the name is placed inside a SQL string literal, so
            ' O'Neil becomes O''Neil.
            szSQL = String.Format(szSQL_GivePoint, If(glUsrName = "", "Admin", glUsrName.Replace("'", "''")))

            Using _sqlConn As New clsSQLConn(mdGetSQLConnectString())
                _sqlConn._nCmdTimeOut = 0
                If _sqlConn.ExecString(szSQL) Then
                    MsgBox("Bonus Generate Completed", MsgBoxStyle.Information)
                    bRes = True
                    ' This early return skips the "End" log line, so that line is written only
                    ' when the insert fails.
                    Return bRes
                End If
            End Using

        Catch ex As Exception
            LogException(_szFuncName & ".Error : ", ex)
            MsgBox("Error : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        LogException(_szFuncName & " - End", Nothing)
        Return bRes

    End Function


End Class
