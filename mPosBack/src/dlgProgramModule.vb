Imports System.Data.SqlClient

''' <summary>
''' Program Control: the program type (enumStartUpType) the shop runs as, kept in TCommon 43 where
''' clsPkgCtrl.SetModuleStartupType and the registration check read it. With _bGenNewDB it first
''' creates the database named in the settings with its base tables (SQL_UPDATE_01) and first rows
''' (SQL_UPDATE_02); mPos's own update pass then brings it to the current version. _bCheckDB makes it
''' refuse a database that already exists. The licensed modules and the registration are not touched.
''' </summary>
Public Class dlgProgramModule
    Public _bGenNewDB As Boolean = False
    Public _bCheckDB As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If _bGenNewDB AndAlso Not GenNewDB() Then Exit Sub
        Try
            mdSqlComm.mdSQLFillParam(" UPDATE TCommon SET comInt32=@p0 WHERE comid=43 ", cbStartUpType.SelectedIndex + 1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgProgramModule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mdTools.mdChgCulture(Me, GetType(dlgProgramModule))
        ' Item i is start-up type i + 1; Non is not offered.
        For nType As Integer = enumStartUpType.POS_Rtl_PLU To enumStartUpType.POS_RetailTouchScreenNoInventory
            cbStartUpType.Items.Add([Enum].GetName(GetType(enumStartUpType), nType).Replace("POS_", "").Replace("_", " "))
        Next
        lbDBName.Text = mdGetSQLDBName()

        ' A new database starts from the type this PC was set up as, as SetModuleStartupType does.
        Dim nStartUpType As Integer
        If _bGenNewDB Then
            nStartUpType = mdUtil.mdVal(mdRegistry.mdRegGetLocalMachineString("StartupType", "0"))
        Else
            Dim dt As DataTable = mdSqlComm.mdSQLFillParam(" SELECT comInt32 FROM TCommon WHERE comid=43 ").Tables(0)
            If dt.Rows.Count > 0 Then nStartUpType = mdUtil.mdVal(dt.Rows(0)(0))
        End If
        If nStartUpType < 1 OrElse nStartUpType > cbStartUpType.Items.Count Then nStartUpType = enumStartUpType.POS_Rtl_PLU
        cbStartUpType.SelectedIndex = nStartUpType - 1
    End Sub

    ''' <summary>
    ''' Runs each script as one batch, as clsUpdateSQL does. A failure is shown and stops here.
    ''' </summary>
    Private Function GenNewDB() As Boolean
        Dim szDBName As String = mdGetSQLDBName()
        mdUtil.mdWait(True)
        Try
            Using sqlConn As New SqlConnection(mdGetMasterSQLConnectString())
                sqlConn.Open()
                Using cmd As New SqlCommand(" SELECT COUNT(*) FROM master.dbo.sysdatabases WHERE name=@name ", sqlConn)
                    cmd.Parameters.AddWithValue("@name", szDBName)
                    If _bCheckDB AndAlso CInt(cmd.ExecuteScalar()) > 0 Then
                        MsgBox(mdTools.mdGetLangString(Me.Name, "DatabaseAlreadyExist", "Database already exists: ") & szDBName, MsgBoxStyle.Exclamation)
                        Return False
                    End If
                    ' The name is an identifier, which a parameter cannot carry; it is bracket-quoted.
                    cmd.CommandText = " CREATE DATABASE [" & szDBName.Replace("]", "]]") & "] "
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            Using sqlConn As New SqlConnection(mdGetSQLConnectString())
                sqlConn.Open()
                For Each szSQL As String In New String() {My.Resources.SQL_UPDATE_01, My.Resources.SQL_UPDATE_02}
                    Using cmd As New SqlCommand(szSQL, sqlConn)
                        cmd.CommandTimeout = 0
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        Catch ex As Exception
            mdExceptionHandler.mdLogException(ex, False, False, "dlgProgramModule.GenNewDB ")
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        Finally
            mdUtil.mdWait(False)
        End Try
        Return True
    End Function
End Class
