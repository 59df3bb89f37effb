Imports System.Data.SqlClient

' Test helper shared by the test projects of mPos and mPosBack (linked into each): a database of the
' test's own, made by the program's own new-database path (dlgProgramModule, as -newdb does) and update
' pass (clsUpdateSQL), with the seed user logged in through mdLogon as the login forms do. Message boxes
' are answered OK by a timer, so a failure ends the test instead of waiting for a click.
Public Module TestDatabase

    Public Sub UseNewDatabase(ByVal szDBName As String)
#If MPOS Then
        ' An earlier test's screens would go on with the new database (its timers save and start
        ' lanlaTor): they end first. A screen may refuse to close (an order it can't save); the next
        ' start is a new run all the same.
        If fMain IsNot Nothing AndAlso Not fMain.IsDisposed Then RunJob(Sub() fMain.Close())
        If fMain IsNot Nothing AndAlso Not fMain.IsDisposed Then fMain.Dispose()
        ' The printer monitor of an earlier test's log-in form queries on the program's shared
        ' connection, which the update pass below uses from its worker thread.
        If _gcPntMon IsNot Nothing Then _gcPntMon.EndRun()
#End If
        Dim cmd As New SqlCommand(" IF EXISTS(SELECT * FROM master.dbo.sysdatabases WHERE name=@name) DROP DATABASE " & szDBName & " ")
        cmd.Parameters.AddWithValue("@name", szDBName)
        Using oSC As New clsSQLConn(mdConst.mdGetMasterSQLConnectString())
            oSC.ExecuteCommand(cmd)
        End Using
        mdConst.gszDBName = szDBName
        UseStartSettings()
        AnswerMessageBoxes(Sub()
                               Dim dlg As New dlgProgramModule() With {._bGenNewDB = True, ._bCheckDB = True}
                               AddHandler dlg.Shown, Sub()
                                                         dlg.OK_Button.PerformClick()
                                                         dlg.Close()
                                                     End Sub
                               Xunit.Assert.Equal(DialogResult.OK, dlg.ShowDialog())
                               Using oUpdateSQL As New clsUpdateSQL
                                   Xunit.Assert.True(oUpdateSQL.Run())
                               End Using
                           End Sub)
        Xunit.Assert.True(mdLogon.DoLogon("1234"))
#If MPOS Then
        ' The database's start-up type, as mdMain reads it before any screen: not the one an earlier
        ' test's database left (an Eyewear type asks a late clock-in for its reason).
        clsPkgCtrl.SetModuleStartupType()
#End If
    End Sub

    ''' <summary>
    ''' The back office's Company Information (mPosBack's dlgCompInfo) on the test's database, as the README's
    ''' HQ section makes a head office or a branch: the shop's name, merchant id and branch id saved with OK.
    ''' Returns how many message boxes were shown.
    ''' </summary>
    Public Function SaveCompanyInfo(ByVal szName As String, ByVal szMchtId As String, ByVal nBchid As Integer) As Integer
        Global.mPosBack.mdConst.gszDBName = mdConst.gszDBName
        Return AnswerMessageBoxes(Sub()
                                      Dim dlg As New Global.mPosBack.dlgCompInfo
                                      AddHandler dlg.Shown, Sub()
                                                                dlg.txtName.Text = szName
                                                                dlg.txtMerchantId.Text = szMchtId
                                                                dlg.txtBranchId.Text = nBchid.ToString
                                                                dlg.OK_Button.PerformClick()
                                                            End Sub
                                      Xunit.Assert.Equal(DialogResult.OK, dlg.ShowDialog())
                                  End Sub)
    End Function

    ' Runs the job while a timer answers every message box with OK; returns how many were shown.
    Public Function AnswerMessageBoxes(ByVal job As Action) As Integer
        Dim nAsked As Integer = 0
        Using tmrAnswer As New Timer With {.Interval = 200}
            AddHandler tmrAnswer.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                               If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                                   nAsked += 1
                                                   f.DialogResult = DialogResult.OK
                                               End If
                                           Next
                                       End Sub
            tmrAnswer.Start()
            job()
        End Using
        Return nAsked
    End Function

End Module
