' Exports a DataGridView to Excel on a background thread. Run stores the owner form, grid and
' title, then starts the worker with the grid as its argument. DoWork hands these to
' clsExcelCom.Generate with a progress callback. The completion handler shows any error in a
' message box captioned with the title.
Imports System.ComponentModel

Public Class clsExportExcel
    Private m_Owner As System.Windows.Forms.Form
    Private m_LV As System.Windows.Forms.DataGridView
    Private m_szExcelTitle As String
    Public WithEvents dgwrExportToExcel As New System.ComponentModel.BackgroundWorker

    Private Const _nPregressStepMod As Integer = 10     'Value for progressbar plus
    Private lcszExcelTitle As String

    Public Delegate Sub _CallBackPregressStep(ByVal StepVal As Object)

    Public Sub CallBackPregressStep(ByVal StepVal As Object)
        If StepVal Mod _nPregressStepMod = 0 Then
        End If
    End Sub

    Public Sub Run(ByVal Owner As System.Windows.Forms.Form, ByVal LV As System.Windows.Forms.DataGridView, ByVal szExcelTitle As String)
        m_Owner = Owner
        m_LV = LV
        m_szExcelTitle = szExcelTitle
        m_Owner.Update()
        ' RunWorkerAsync throws InvalidOperationException if an earlier export on this instance is
        ' still running.
        dgwrExportToExcel.RunWorkerAsync(m_LV)
    End Sub

    Private Sub dgwrExportToExcel_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles dgwrExportToExcel.DoWork
        Dim callBackPregressStepVar As _CallBackPregressStep = AddressOf CallBackPregressStep
        clsExcelCom.Generate(m_Owner, e.Argument, callBackPregressStepVar, m_szExcelTitle, False)
    End Sub

    Private Sub dgwrExportToExcel_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles dgwrExportToExcel.RunWorkerCompleted
        ' Exceptions thrown inside Generate arrive here through e.Error rather than on the worker
        ' thread.
        If e.Error IsNot Nothing Then
            System.Windows.Forms.MessageBox.Show(m_Owner, "Export to Excel failed: " & e.Error.Message, m_szExcelTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End If
    End Sub

End Class
