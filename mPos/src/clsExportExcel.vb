''' <summary>
''' Exports a DataGridView to Excel off the UI thread. Run keeps the owner form, grid and title,
''' repaints the owner, then starts the worker with the grid. DoWork hands these, with a progress
''' callback, to clsExcelCom.Generate, and on completion any error message is shown over the owner.
''' </summary>
Public Class clsExportExcel
    Private m_Owner As Form
    Private m_LV As DataGridView
    Private m_szExcelTitle As String

    Public WithEvents dgwrExportToExcel As New System.ComponentModel.BackgroundWorker

    Private Const _nPregressStepMod As Integer = 10

    Private lcszExcelTitle As String

    Public Sub CallBackPregressStep(ByVal StepVal As Object)
        If StepVal Mod _nPregressStepMod = 0 Then

        End If
    End Sub

    Public Sub Run(ByVal Owner As Form, ByVal LV As DataGridView, ByVal szExcelTitle As String)
        m_Owner = Owner
        m_LV = LV
        m_szExcelTitle = szExcelTitle

        m_Owner.Update()

        ' Calling Run again while an export is still running makes RunWorkerAsync throw, because
        ' the worker is busy.
        dgwrExportToExcel.RunWorkerAsync(m_LV)
    End Sub

    Delegate Sub _CallBackPregressStep(ByVal StepVal As Object)

    Private Sub dgwrExportToExcel_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles dgwrExportToExcel.DoWork
        Dim callBackProgressStep As New _CallBackPregressStep(AddressOf CallBackPregressStep)
        clsExcelCom.Generate(m_Owner, e.Argument, callBackProgressStep, m_szExcelTitle, False)
    End Sub

    Private Sub dgwrExportToExcel_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles dgwrExportToExcel.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            dlgMsgBox.ShowMsg(m_Owner, e.Error.Message, MsgBoxStyle.OkOnly)
        End If
    End Sub
End Class
