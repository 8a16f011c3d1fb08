''' <summary>
''' Shows and hides a JK_Progress wait window over the form that runs a long job.
''' </summary>
Public Module JK_Progress_Module

    ''' <summary>
    ''' Shows the window centred on _Forma (on the screen when there is none) and starts its
    ''' background worker, which keeps repainting it while the job runs on the UI thread.
    ''' </summary>
    Public Sub JK_Progres_Pokaz_Center_Form(_Forma As Form, _Progres As JK_Progress)
        Dim _Obszar As Rectangle = If(IsNothing(_Forma), Screen.PrimaryScreen.WorkingArea, _Forma.Bounds)
        _Progres.StartPosition = FormStartPosition.Manual
        _Progres.Location = New Point(_Obszar.Left + (_Obszar.Width - _Progres.Width) \ 2, _Obszar.Top + (_Obszar.Height - _Progres.Height) \ 2)
        If Not _Progres.Visible Then
            If IsNothing(_Forma) Then _Progres.Show() Else _Progres.Show(_Forma)
        End If
        If Not _Progres.BackgroundWorker1.IsBusy Then _Progres.BackgroundWorker1.RunWorkerAsync()
        _Progres.Refresh()
    End Sub

    ''' <summary>
    ''' Stops the worker and closes the window. Callers hide it on both the success and the error
    ''' path, so a second call does nothing.
    ''' </summary>
    Public Sub JK_Progres_Ukryj(_Progres As JK_Progress)
        If IsNothing(_Progres) OrElse _Progres.IsDisposed Then Exit Sub
        _Progres.BackgroundWorker1.CancelAsync()
        _Progres.Close()
    End Sub

End Module
