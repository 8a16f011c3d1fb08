Imports System.Net

''' <summary>
''' Downloads one named version of an application as a .7z archive into the user's temp folder. It
''' tries three hosts in turn and blocks the caller while keeping the UI responsive.
''' </summary>
Public Class JK_Pobieranie_Aplikacji_Class

#Region "Zmienne"
    Private WithEvents _JK_Wait As New JK_Wait
    ''' <summary>
    ''' Declared WithEvents, so each time the field is assigned a new WebClient, the Handles clauses
    ''' below attach to the new instance and every retry still reports progress and completion.
    ''' </summary>
    Private WithEvents _WebClient_Pobieranie_Nowej_Wersji_Aplikacji As New WebClient
    ''' <summary>
    ''' The completion handler and the polling loops share these two fields. They are reset before
    ''' each attempt so a result from an earlier attempt is never read.
    ''' </summary>
    Private _Blad_Pobierania As Exception = Nothing
    Private _Pobieranie_Zakonczone As Boolean = False
#End Region

    Private Sub _WebClient_Pobieranie_Nowej_Wersji_Aplikacji_DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs) Handles _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadProgressChanged

        _JK_Wait.Ustaw_Tekst("Pobieranie: " & e.ProgressPercentage & " %")
    End Sub
    ''' <summary>
    ''' e.Error is Nothing on success. The flag set here lets the polling loop stop only after this
    ''' handler has recorded the outcome.
    ''' </summary>
    Private Sub _WebClient_Pobieranie_Nowej_Wersji_Aplikacji_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileCompleted
        _Blad_Pobierania = e.Error
        _Pobieranie_Zakonczone = True
    End Sub
    ''' <summary>
    ''' Returns the local archive path: the temp folder passed through JK_LastChar with "\",
    ''' followed by name_v version .7z, e.g. Prog and 1.2 give that folder plus Prog_v1.2.7z. It
    ''' returns "" if every host fails or setup fails.
    ''' </summary>
    Public Function _Pobieranie_Nowej_Wersji_Aplikacji(ByVal Aplikacja_Do_Pobrania As String, ByVal Wersja_Aplikacji_Do_Pobrania As String, Optional ByVal _Pozycja_Wyswietlenia As System.Windows.Forms.FormStartPosition = Windows.Forms.FormStartPosition.CenterScreen, Optional ByVal Parent_Form As System.Windows.Forms.Form = Nothing) As String
        Try
            _JK_Wait.Pokaz("czekaj...", _Pozycja_Wyswietlenia, Parent_Form)
            ' Lets the wait window paint before the blocking download starts.
            Application.DoEvents()
            Dim _Lokacja As String = My.Computer.FileSystem.SpecialDirectories.Temp

            Dim _OK As Boolean = False
            Try
                ' Each attempt replaces the previous WebClient with a fresh one and clears the
                ' shared state.
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                _Blad_Pobierania = Nothing
                _Pobieranie_Zakonczone = False
                _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri("https://serwis.app-updates.example/Aplikacje_GarlaTo/Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(_Lokacja, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z").ToString)
                ' Polls every 10 ms and calls DoEvents, so the progress and completion events and
                ' the wait window keep being processed while this method blocks.
                Do While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                    Threading.Thread.Sleep(10)
                    Application.DoEvents()
                Loop

                System.Windows.Forms.Application.DoEvents()
                ' Rethrowing the stored error sends control to the next host's attempt.
                If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                _OK = True
            Catch ex As Exception
                Try
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                    _Blad_Pobierania = Nothing
                    _Pobieranie_Zakonczone = False
                    _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri("https://mirror1.app-updates.example/Aplikacje_GarlaTo/Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(_Lokacja, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z").ToString)
                    Do While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                        Threading.Thread.Sleep(10)
                        Application.DoEvents()
                    Loop

                    System.Windows.Forms.Application.DoEvents()
                    If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                    _OK = True
                Catch ex1 As Exception
                    ' Third and last host. Its failure is swallowed, which leaves _OK False and
                    ' makes the method return "".
                    Try
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.Dispose()
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji = New WebClient
                        _Blad_Pobierania = Nothing
                        _Pobieranie_Zakonczone = False
                        _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.DownloadFileAsync(New Uri("https://mirror2.app-updates.example/Aplikacje_GarlaTo/Starsze_wersje_Aplikacji/" & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z"), (JK_LastChar(_Lokacja, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z").ToString)
                        Do While _WebClient_Pobieranie_Nowej_Wersji_Aplikacji.IsBusy OrElse Not _Pobieranie_Zakonczone
                            Threading.Thread.Sleep(10)
                            Application.DoEvents()
                        Loop

                        System.Windows.Forms.Application.DoEvents()
                        If _Blad_Pobierania IsNot Nothing Then Throw _Blad_Pobierania
                        _OK = True
                    Catch ex2 As Exception

                    End Try
                End Try
            End Try

            If _OK Then
                _JK_Wait.Ukryj()
                System.Windows.Forms.Application.DoEvents()
                Return (JK_LastChar(_Lokacja, "\") & Aplikacja_Do_Pobrania & "_v" & Wersja_Aplikacji_Do_Pobrania & ".7z").ToString
            Else
                _JK_Wait.Ukryj()
                System.Windows.Forms.Application.DoEvents()

                Return ""
            End If

        Catch ex As Exception
            ' Reached only by failures outside the three attempts, such as showing the wait
            ' window. The user gets a message and the result is "".
            _JK_Wait.Ukryj()
            System.Windows.Forms.Application.DoEvents()
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd pobierania pliku:||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Return ""
        End Try
    End Function
End Class
