' A form whose background worker loops without end, reporting a value that cycles from 2 up to 100
' and back to 1 every 100 ms until cancellation is requested. Each report only repaints the
' progress bar and the form.
Imports System.ComponentModel

Public Class JK_Progress

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim i As Integer = 1
        Dim ii As Integer = 1
        While (True)

            ' The value climbs by one per pass and drops to 1 after reaching 100, so every
            ' reported value lies between 1 and 100.
            If i < 100 Then
                i = i + 1
            Else
                i = 1
            End If

            ' Cancellation is checked once per pass, so a CancelAsync call takes effect within
            ' about 100 ms. Setting e.Cancel marks the run as cancelled when it completes.
            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit While
            Else
                ' Wait a moment and report progress.
                System.Threading.Thread.Sleep(100)

                worker.ReportProgress(i)
            End If
        End While

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' The reported value in e is not read here.
        ProgressBar1.Refresh()
        Me.Refresh()
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

    End Sub

    Private Sub BackgroundWorker1_Disposed(sender As Object, e As EventArgs) Handles BackgroundWorker1.Disposed

    End Sub

    Private Sub JK_Progres_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
