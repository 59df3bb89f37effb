Imports System.Data.SqlClient
Imports Xunit
Imports mPosBack

' The schema: a database made the way -newdb makes it (dlgProgramModule) is brought to the current
' version by clsUpdateSQL's update pass. The windows run under Xvfb; a timer answers the message boxes
' (TestDatabase.AnswerMessageBoxes): the question whether to update, and any error, which then fails.
Public Class NewDatabaseTests

    Private Const DBName As String = "mPosBackNewDBTest"

    Private Shared Function CheckVersion() As Integer
        Dim dt As New DataTable
        Assert.True(mdSqlComm.mdSQLFillData(String.Format(mPosBack.My.Resources.SQL_UPDATE_REQ, 1437), dt))
        Return CInt(dt.Rows(0)(0))
    End Function

    <Fact>
    Public Sub NewDatabaseIsCurrentAfterTheUpdatePass()
        Dim cmd As New SqlCommand(" IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@name) DROP DATABASE " & DBName & " ")
        cmd.Parameters.AddWithValue("@name", DBName)
        Using oSC As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
            oSC.ExecuteCommand(cmd)
        End Using
        mdConst.gszDBName = DBName

        Dim nAsked As Integer = AnswerMessageBoxes(Sub()
                                                       Dim dlg As New dlgProgramModule()
                                                       dlg._bGenNewDB = True
                                                       dlg._bCheckDB = True
                                                       ' A failed creation leaves the dialog open; it is closed then, and gives Cancel.
                                                       AddHandler dlg.Shown, Sub()
                                                                                 dlg.OK_Button.PerformClick()
                                                                                 dlg.Close()
                                                                             End Sub
                                                       Assert.Equal(DialogResult.OK, dlg.ShowDialog())
                                                   End Sub)
        Assert.Equal(0, nAsked)
        Assert.Equal(1, CheckVersion())

        nAsked = AnswerMessageBoxes(Sub()
                                        Using oUpdateSQL As New clsUpdateSQL
                                            Assert.True(oUpdateSQL.Run())
                                        End Using
                                    End Sub)
        Assert.Equal(1, nAsked)
        Assert.Equal(0, CheckVersion())
    End Sub

End Class
