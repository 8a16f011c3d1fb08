' Memory-trimming helpers for the current process or for processes matched by name. Each collects
' and finalizes managed garbage, then calls the Win32 SetProcessWorkingSetSize with both limits
' set to -1 to trim the working set. A COM object can be released before trimming. Errors never
' reach callers: two routines pass them to Module_JK_Funkcje.oo, and the name-based one logs the
' message.
Imports System.Runtime.InteropServices

Public Module JK_Reduktor_Pamieci

    ''' <summary>
    ''' Passing -1 as both minimum and maximum asks Windows to remove as many pages as possible from
    ''' the process's working set.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
        ' Leave function empty - DllImport attribute forwards calls to Win32 API    
    End Function

    Public Sub JK_Redukuj_Pamiec_COM(obiekt As Object)
        Try
            ' A Nothing argument skips the release but still trims memory.
            If IsNothing(obiekt) = False Then Marshal.ReleaseComObject(obiekt)
            JK_Redukuj_Pamiec()
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try
    End Sub

    Public Sub JK_Redukuj_Pamiec()
        Try
            Using Proces As Process = Process.GetCurrentProcess()
                ' The second collection reclaims objects whose finalizers ran after the first.
                GC.Collect()
                GC.WaitForPendingFinalizers()
                GC.Collect()
                GC.WaitForPendingFinalizers()
                SetProcessWorkingSetSize(Proces.Handle, New IntPtr(-1), New IntPtr(-1))
            End Using

        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try
    End Sub

    Public Sub JK_Redukuj_Pamiec_Aplikacji(Nazwa_Aplikacji As String)
        Try
            Dim processes() As System.Diagnostics.Process = Process.GetProcesses
            Try
                For Each Proces As Process In processes
                    ' Names are compared after trimming and upper-casing, so every process with
                    ' that name, in any case, is trimmed.
                    If Proces.ProcessName.Trim.ToUpper = Nazwa_Aplikacji.Trim.ToUpper Then
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                        SetProcessWorkingSetSize(Proces.Handle, New IntPtr(-1), New IntPtr(-1))

                    End If
                Next Proces
            Finally
                ' Every Process returned, matching or not, is disposed here even if trimming
                ' throws.
                For Each p As Process In processes
                    p.Dispose()
                Next p
            End Try
        Catch ex As Exception
            Dim _Sciezka_do_logu As Object = ""
            LOG_Zapisz_do_LOGu("Błąd! (JK_Redukuj_Pamiec_Aplikacji): " & ex.Message, "", "Ścieżka do plików LOG")
        End Try
    End Sub

End Module
