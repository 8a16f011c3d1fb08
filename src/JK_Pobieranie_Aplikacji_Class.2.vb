Imports System.Net

''' <summary>
''' Downloads a chosen version of an application as &lt;application&gt;_v&lt;version&gt;.7z into the
''' temp folder while a wait window shows the percentage done. The public function tries up to three
''' sources in turn: the server address read from the registry, then two fixed mirrors. Each attempt
''' replaces the WebClient, starts an asynchronous download and loops on the UI thread until the
''' completion handler sets the shared flag. The handler passes any error back through a field, so
''' the loop can rethrow it and move on to the next source. The function returns the local path, or
''' "" when no source succeeds.
''' </summary>
Public Class JK_Pobieranie_Aplikacji_Class

    Private WithEvents _JK_Wait As New JK_Wait

    Private WithEvents _WebClient_Pobieranie_Nowej_Wersji_Aplikacji As New WebClient
    ''' <summary>
    ''' Set by the completion handler and read by the wait loop; reset before each attempt.
    ''' </summary>
    Private _Blad_Pobierania As Exception = Nothing
    Private _Pobieranie_Zakonczone As Boolean = False

    Private Sub _WebClient_Pobieranie_Nowej_Wersji_Aplikacji_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadProgressChanged
        ' Runs during the Application.DoEvents calls in the wait loop and updates the wait window
        ' text with the percentage.
        _JK_Wait.Ustaw_Tekst("Pobieranie: " & e.ProgressPercentage & " %")
    End Sub

    Private Sub _WebClient_Pobieranie_Nowej_Wersji_Aplikacji_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileCompleted
        ' Records the outcome for the waiting code, which rethrows a non-Nothing error to fall
        ' through to the next source.
        _Blad_Pobierania = e.Error
        _Pobieranie_Zakonczone = True
    End Sub

    ''' <summary>
    ''' Returns the full path of the downloaded archive, or "" after all sources fail or an
    ''' unexpected error occurs.
    ''' </summary>
    Public Function _Pobieranie_Nowej_Wersji_Aplikacji(Aplikacja_Do_Pobrania As String, Wersja_Aplikacji_Do_Pobrania As String, Optional _Pozycja_Wyswietlenia As FormStartPosition = FormStartPosition.CenterScreen, Optional Parent_Form As Form = Nothing) As String

        Try

            _JK_Wait.Pokaz("czekaj...", _Pozycja_Wyswietlenia, Parent_Form)
            ' Lets the wait window paint before the download loop starts.
            Application.DoEvents()

            Dim Download_Folder As String = My.Computer.FileSystem.SpecialDirectories.Temp()

            Dim Powiodlo_Sie As Boolean = False

            Try
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                ' Assigning a new instance to a WithEvents field moves the Handles bindings to it,
                ' so the progress and completion handlers follow each fresh client.
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                _Blad_Pobierania = Nothing
                _Pobieranie_Zakonczone = False
                ' The source is the registry value Serwer_WWW1 (Nothing reads as "") plus the
                ' Starsze_wersje_Aplikacji folder and the archive name; the same local path is
                ' used for every attempt.
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri(JK_LastChar(("" & JK_Rejestry.Rejestr_Odczytaj("Serwer_WWW1", False)).Trim, "/") & "Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(Download_Folder, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"))
                ' WebClient raises its events on the UI thread, so the loop must pump messages
                ' with DoEvents or the completion flag would never be set and the loop would not
                ' end.
                While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                    System.Threading.Thread.Sleep(10)
                    Application.DoEvents()
                End While
                Application.DoEvents()
                ' Rethrowing a failed download sends control to the Catch, which tries the next
                ' source.
                If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                Powiodlo_Sie = True
            Catch ex As Exception

                Try
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                    _Blad_Pobierania = Nothing
                    _Pobieranie_Zakonczone = False
                    ' Second source: same archive name and the same local path as the first
                    ' attempt.
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri("https://mirror1.example/Aplikacje_GarlaTo/Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(Download_Folder, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"))
                    While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                        System.Threading.Thread.Sleep(10)
                        Application.DoEvents()
                    End While
                    Application.DoEvents()
                    If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                    Powiodlo_Sie = True
                Catch ex11 As Exception

                    Try
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                        _Blad_Pobierania = Nothing
                        _Pobieranie_Zakonczone = False
                        ' Third and last source; if it fails the empty Catch leaves Powiodlo_Sie
                        ' False and the function returns "".
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri("https://mirror2.example/Aplikacje_GarlaTo/Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(Download_Folder, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"))
                        While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                            System.Threading.Thread.Sleep(10)
                            Application.DoEvents()
                        End While
                        Application.DoEvents()
                        If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                        Powiodlo_Sie = True
                    Catch ex1 As Exception

                    End Try

                End Try

            End Try

            If Powiodlo_Sie Then
                _JK_Wait.Ukryj()
                Application.DoEvents()
                ' Rebuilds the same temp path the download was written to.
                Return (JK_LastChar(Download_Folder, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z")
            Else
                _JK_Wait.Ukryj()
                Application.DoEvents()
                Return ""
            End If

        Catch ex As Exception
            ' Reached only by errors outside the three download attempts; the wait window is
            ' hidden before the message is shown.
            _JK_Wait.Ukryj()
            Application.DoEvents()
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd pobierania pliku:||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Return ""
        End Try

    End Function

End Class
