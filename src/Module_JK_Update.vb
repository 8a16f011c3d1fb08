' Checks for and downloads program updates, keeps the last used program version in the database,
' copies per-workstation messages from a remote service into the JK_Komunikaty table, and uploads
' a usage record. An update check is a chain of asynchronous WebClient downloads: JK_Update_Start
' fetches a version text file into Temp, WebClient1_DownloadFileCompleted compares it with the
' running version and wires the status form's TSB_Piorun button to Aktualizacja_Pobieranie, and
' that download's completion in WebClient2_DownloadFileCompleted rewires the same button to
' Unpaker_Pobieranie. Module fields carry state between these steps: the shared status form,
' server addresses, the last save path, the silent-mode flag and the caller control that stays
' disabled while a step runs. A one-shot timer polls every 10 seconds until message display is
' allowed, then marshals Sprawdz_Komunikaty onto the UI thread.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Threading

Imports System.Net.NetworkInformation

Imports System.Threading.Thread


Imports FenmeRia.JK_Komunikacja
Imports FenmeRia.JK_FTP
Imports FenmeRia.JK_Funkcje_Graficzne

Public Module Module_JK_Update
    ''' <summary>
    ''' Control that started the update check. It is disabled while a step runs and re-enabled by
    ''' the completion handlers and on cancel, so it needs an Enabled property (late-bound through
    ''' Object).
    ''' </summary>
    Dim _Wolajacy As Object

    ''' <summary>
    ''' Base addresses read from the registry in JK_Update_Start: the first holds the version file
    ''' and update archives, the second holds the unpacker executable.
    ''' </summary>
    Dim _Serwer1 As String = ""
    Dim _Serwer2 As String = ""
    ''' <summary>
    ''' One status window shared by every step of the update chain; JK_Update_Start recreates it
    ''' when the user has closed it.
    ''' </summary>
    Dim _Status As New JK_Form_Status
    Dim _WebClient1 As New WebClient
    Dim _WebClient2 As New WebClient
    Dim _WebClient3 As New WebClient
    ''' <summary>
    ''' Starts as the Temp folder, then holds the full path of the last file the user chose, which
    ''' later becomes the next save dialog's InitialDirectory.
    ''' </summary>
    Dim _Gdzie_Pobrac As String = My.Computer.FileSystem.SpecialDirectories.Temp
    ''' <summary>
    ''' True until the first WebClient2 completion in this process, so the unpacker download is
    ''' offered at most once per process.
    ''' </summary>
    Dim _Unpaker As Boolean = True
    Dim _Tryb_Cichy As Boolean = False

    ''' <summary>
    ''' Set after the first pass of Sprawdz_Komunikaty; while it is True, later calls do nothing.
    ''' </summary>
    Public _Komunikaty_Czy_Pokazano As Boolean = False
    Public _Komunikaty_Czy_Mozna_Juz_Pokazac As Boolean = False
    Public _Komunikaty_Czy_Zablokowac_Pokazywanie As Boolean = False
    Public _Komunikaty_Data_Ostatniego_Odczytu As Date

    ''' <summary>
    ''' One-shot timer, 10 s due time and Infinite period. It fires once, and the callback re-arms
    ''' it by creating a new timer when needed.
    ''' </summary>
    Public Sprawdz_Komunikaty_Timer As New Threading.Timer(New Threading.TimerCallback(AddressOf Sprawdz_Komunikaty0), Nothing, 10000, Threading.Timeout.Infinite)
    ''' <summary>
    ''' Runs on a thread-pool thread. It keeps re-arming itself every 10 s until
    ''' _Komunikaty_Czy_Mozna_Juz_Pokazac is True, then stops. After that it triggers the message
    ''' check at most once, and only when SQL is available and messages were not yet shown.
    ''' </summary>
    Private Sub Sprawdz_Komunikaty0(state As Object)
        If _Komunikaty_Czy_Zablokowac_Pokazywanie = True Then
            Exit Sub
        End If

        If _Komunikaty_Czy_Mozna_Juz_Pokazac = True Then
            If _Czy_Jest_SQL = True Then
                If _Komunikaty_Czy_Pokazano = False Then      '/////////// JEŻELI STARTUJE PROGRAM
                    If Application.OpenForms.Count > 0 Then
                        ' Forms must be touched on the UI thread, so the check is queued to the
                        ' first open form with BeginInvoke. When no form is open the check is
                        ' skipped, and no new timer is created on this path.
                        Application.OpenForms(0).BeginInvoke(New MethodInvoker(Sub() Sprawdz_Komunikaty(False)))
                    End If
                End If
            End If
        Else
            ' Replaces the timer object, which starts a fresh 10-second countdown.
            Sprawdz_Komunikaty_Timer = New Threading.Timer(New Threading.TimerCallback(AddressOf Sprawdz_Komunikaty0), Nothing, 10000, Threading.Timeout.Infinite)
        End If
    End Sub
    ''' <summary>
    ''' Downloads new messages for this workstation, stores the unseen ones with status 0, then
    ''' opens JK_Form_Komunikaty when any status-0 rows exist or when _CzyPokazacZawsze is True.
    ''' Everything is gated by _Komunikaty_Czy_Pokazano, so _CzyPokazacZawsze only has effect before
    ''' the first pass.
    ''' </summary>
    Sub Sprawdz_Komunikaty(_CzyPokazacZawsze As Boolean)
        Dim Identyfikator_Max As Integer = -1
        Dim Dane_Tabela_Komunikaty As DataTable
        JK_Stop("Sprawdz_Komunikaty")
        ' The listener program skips the download and the form entirely but is still marked as
        ' shown, so later calls also return at once.
        If My.Application.Info.AssemblyName.ToUpper = "JK_PayNow_Listener".ToUpper Then      '///// Nie pokazywać nie inforacji pobierania informacji o komunikatach dla programu JK_PayNow_Listener
            _Komunikaty_Czy_Pokazano = True
            _Komunikaty_Data_Ostatniego_Odczytu = Now
            Exit Sub
        End If
        If _Komunikaty_Czy_Pokazano = False Then
            ' Gets the highest message identifier already stored for this computer and for this
            ' application or "Wszystkie". Identyfikator_Max stays -1 when no row matches, and that
            ' value is what goes to the service.
            Dane_Tabela_Komunikaty = Tabela_Select("TOP (1) JK_Komunikaty_Identyfikator", "JK_Komunikaty", "(JK_Komunikaty_Stanowisko = N'" & My.Computer.Name.Trim & "') AND ( (JK_Komunikaty_Aplikacja = N'" & My.Application.Info.AssemblyName & "' or JK_Komunikaty_Aplikacja = N'Wszystkie' ) )  and JK_Komunikaty_Stanowisko = N'" & My.Computer.Name.Trim & "' ", "JK_Komunikaty_Identyfikator DESC", False, 0)
            If Dane_Tabela_Komunikaty.Rows.Count > 0 Then
                Identyfikator_Max = Dane_Tabela_Komunikaty.Rows(0)("JK_Komunikaty_Identyfikator")
            End If

            ' The reply is either one of the three status texts checked below or a list of
            ' "identifier^date^text^" groups.
            Dim Odp As String = JK_Komunikacja_Odbierz_JK_Komunikaty(Identyfikator_Max, Signature_Key, Api_Key, 1)
            ' Only a reply that is none of these texts is parsed. The comparisons ignore case, and
            ' only the first one trims the reply.
            If Odp.Trim.ToUpper <> "BrakKomunikatow".ToUpper And Odp.ToUpper <> "The operation has timed out".ToUpper And Odp.ToUpper <> "Unable to connect to the remote server".ToUpper Then       '/// wersja , komunikaty , identyfikator kazdego komuniktau
                Try
                    ' Drops the last character of the reply so that Split does not yield an empty
                    ' trailing element; for example "5^d^A^7^d^B^" becomes six fields.
                    Odp = Mid(Odp, 1, Odp.Length - 1)
                    Dim Komunikaty_Rozdziel() As String = Odp.Split("^")
                    Dim Linia_SQL As String = ""
                    Dim _Dane_Tabela_JK As DataTable

                    ' Walks the fields in groups of three (identifier, date, text). If the last
                    ' group is incomplete, Lp + 1 or Lp + 2 goes past the array and the Catch ends
                    ' the whole loop.
                    For Lp As Integer = 0 To Komunikaty_Rozdziel.Length - 1 Step 3
                        Dim Identyfikator_Komunikatu As Long
                        ' A group whose first field is not a whole number is skipped, which also
                        ' skips stray fields before the next multiple of three.
                        If Not Long.TryParse(Komunikaty_Rozdziel(Lp).Trim, Identyfikator_Komunikatu) Then Continue For
                        ' Builds the VALUES list in the same column order as the insert below.
                        ' Single quotes in the text are doubled to keep the literal closed, the
                        ' date is normalised to yyyy-MM-dd, and status 0 marks the message as not
                        ' yet read.
                        Linia_SQL = "'" & My.Application.Info.AssemblyName & "','" & My.Computer.Name.Trim & "','" & Format(JK_Data_Parse(Komunikaty_Rozdziel(Lp + 1), ""), "yyyy-MM-dd") & "', N'" & Komunikaty_Rozdziel(Lp + 2).Replace("'", "''") & "',0," & Identyfikator_Komunikatu.ToString
                        ' Returns a single 1 or 0 row, so only identifiers not already in the
                        ' table are inserted and repeated downloads add no duplicates.
                        _Dane_Tabela_JK = Tabela_WykonajPolecenie_ExecuteReader("select case when EXISTS (select 1 from dbo.JK_Komunikaty where JK_Komunikaty_Identyfikator = " & Identyfikator_Komunikatu.ToString & "  ) then 1 else 0 end ", False, 0)
                        If IsNothing(_Dane_Tabela_JK) = False Then
                            If _Dane_Tabela_JK.Rows(0).Item(0) = 0 Then
                                Tabela_Insert("dbo.JK_Komunikaty", "JK_Komunikaty_Aplikacja, JK_Komunikaty_Stanowisko, JK_Komunikaty_Data, JK_Komunikaty_Komunikat, JK_Komunikaty_Status, JK_Komunikaty_Identyfikator", Linia_SQL, "JK_Komunikaty_ID", "JK_Komunikaty_ID", False, 0)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    JK_Stop("Sprawdz_Komunikaty(_CzyPokazacZawsze = " & _CzyPokazacZawsze & ")")
                    oo()
                End Try
            End If

            '*************************************  Pobranie komunikatów do pokazania
            Try
                ' Counts unread (status 0) messages for this application or "Wszystkie" on this
                ' computer, including ones stored in earlier runs.
                Dane_Tabela_Komunikaty = Tabela_Select("JK_Komunikaty_ID", "dbo.JK_Komunikaty", " (JK_Komunikaty_Aplikacja = N'" & My.Application.Info.AssemblyName & "' or JK_Komunikaty_Aplikacja = N'Wszystkie' )  and JK_Komunikaty_Stanowisko = N'" & My.Computer.Name.Trim & "' and JK_Komunikaty_Status = 0", "", False, 0)
                If Dane_Tabela_Komunikaty.Rows.Count > 0 Or _CzyPokazacZawsze = True Then
                    Dim JK_Form_Komunikaty As New JK_Form_Komunikaty
                    JK_Form_Komunikaty.Show()
                    JK_Form_Komunikaty.Focus()
                End If
            Catch ex As Exception
                JK_Stop("Sprawdz_Komunikaty(_CzyPokazacZawsze = " & _CzyPokazacZawsze & ")")
                oo()
            End Try
            ' Both flags are set even when downloading or showing failed, so a failure is not
            ' retried in this session.
            _Komunikaty_Czy_Pokazano = True
            _Komunikaty_Data_Ostatniego_Odczytu = Now
        End If
    End Sub


    ''' <summary>
    ''' Compares the running version with the one stored in JK_Nakladki for this assembly. It
    ''' returns False when the stored version is higher (an older copy is running). Otherwise it
    ''' returns True and records the running version, inserting the row when none exists.
    ''' </summary>
    Public Function Sprawdz_Wersje() As Boolean
        Dim Wynik As Boolean = True
        Dim Dane_Tabela As DataTable

        Dane_Tabela = Tabela_Select("*", "JK_Nakladki", "JK_Nakladki_Nazwa='" & My.Application.Info.AssemblyName & "'", "", False, 0)
        'TU trzeba sprawdzić czy nakładka istnieje jesli nie to ją dopisac jeśli jest to sprawdzić czy wersja nakładki jest poprawna bo ktoś może używac starej wersji nakładki
        If Dane_Tabela.Rows.Count > 0 Then
            ' Both version strings must have four numeric dot-separated parts. Fewer parts or
            ' non-numbers make CInt or indexing throw, and this method has no handler, so the
            ' exception reaches the caller.
            Dim Tab1 As String() = Dane_Tabela.Rows(0)("JK_Nakladki_Wersja").ToString.Split(".")
            Dim Tab2 As String() = (My.Application.Info.Version.ToString.Split("."))

            If Format(CInt(Tab1(0)), "00000") + Format(CInt(Tab1(1)), "00000") + Format(CInt(Tab1(2)), "00000") + Format(CInt(Tab1(3)), "00000") > Format(CInt(Tab2(0)), "00000") + Format(CInt(Tab2(1)), "00000") + Format(CInt(Tab2(2)), "00000") + Format(CInt(Tab2(3)), "00000") Then
                If JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "Używasz starej wersji nakładki (" & My.Application.Info.Version.ToString & ")!||Była już używana nakładka w wersji " & Dane_Tabela.Rows(0)("JK_Nakladki_Wersja") & "||Czy chcesz pobrać aktualizację?", "Tak", _Button_Ikona.ICO_OK, "Nie, przerwij pracę", _Button_Ikona.ICO_Zamknij, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Ok Then
                    ' Starts a visible update check. It only begins asynchronous downloads, so the
                    ' follow-up reminder appears at once, before anything has finished.
                    JK_Update_Start(False, Nothing)
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "Po pobraniu zainstaluj nową wersję!", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End If
                ' False is returned whether or not the user accepted the download.
                Wynik = False
            Else
                ' Equal or newer running version: the stored value is overwritten, so it tracks
                ' the version most recently run, which is never lower than before.
                Tabela_WykonajPolecenie("UPDATE JK_Nakladki set  JK_Nakladki_Wersja='" & My.Application.Info.Version.ToString & "' where JK_Nakladki_Nazwa='" & My.Application.Info.AssemblyName & "'", False, 0)
            End If
        Else
            Tabela_WykonajPolecenie("INSERT INTO JK_Nakladki (JK_Nakladki_Nazwa, JK_Nakladki_Wersja) VALUES('" & My.Application.Info.AssemblyName & "','" & My.Application.Info.Version.ToString & "')", False, 0)
        End If
        Return Wynik
    End Function
    ''' <summary>
    ''' Pobiera z serwera aplikacji (rejestr "Serwer_WWW1") plik z numerem najnowszej wersji do Temp. Po jego
    ''' pobraniu WebClient1_DownloadFileCompleted porównuje wersje i podpina pod TSB_Piorun pobieranie
    ''' (Aktualizacja_Pobieranie), a po nim program do rozpakowania z serwera wspólnego ("Serwer_WWW2").
    ''' W trybie cichym okno statusu się nie pokazuje, a o nowej wersji informuje komunikat.
    ''' </summary>
    Public Sub JK_Update_Start(Czy_Tryb_Cichy As Boolean, ByRef Button_Wolajacy As Object)
        _Tryb_Cichy = Czy_Tryb_Cichy
        _Wolajacy = Button_Wolajacy
        ' Disabled here and re-enabled by a completion handler, or on cancel in the download
        ' steps.
        If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = False
        _Serwer1 = JK_LastChar(("" & JK_Rejestry.Rejestr_Odczytaj("Serwer_WWW1", False)).Trim, "/")
        _Serwer2 = JK_LastChar(("" & JK_Rejestry.Rejestr_Odczytaj("Serwer_WWW2", False)).Trim, "/")

        ' A closed form is disposed and cannot be shown again, so a new instance takes its place.
        If _Status.IsDisposed Then _Status = New JK_Form_Status
        If _Tryb_Cichy = False Then
            _Status.TSB_Ok.Enabled = False
            _Status.TSB_Piorun.Visible = False
            _Status.TSL_StatusBledow.Text = ""
            _Status.Show()
            _Status.Form_Status_Dodaj_Opis_Jezyk("Sprawdzanie dostępności nowej wersji...")
        End If

        ' Plik wersji zostaje pusty, gdy pobranie się nie uda, i WebClient1_DownloadFileCompleted zgłasza wtedy błąd.
        Dim Plik_Wersji As String = My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Application.Info.AssemblyName & ".txt"
        My.Computer.FileSystem.WriteAllText(Plik_Wersji, "", False)

        ' Removing before adding keeps exactly one subscription even when this method runs many
        ' times; otherwise each completion would run the handler once per earlier call.
        RemoveHandler _WebClient1.DownloadFileCompleted, AddressOf WebClient1_DownloadFileCompleted
        AddHandler _WebClient1.DownloadFileCompleted, AddressOf WebClient1_DownloadFileCompleted
        RemoveHandler _WebClient2.DownloadFileCompleted, AddressOf WebClient2_DownloadFileCompleted
        AddHandler _WebClient2.DownloadFileCompleted, AddressOf WebClient2_DownloadFileCompleted
        ' Clears both button actions from an earlier run, so a click only performs the step that
        ' this run's handlers wire up later.
        RemoveHandler _Status.TSB_Piorun.Click, AddressOf Aktualizacja_Pobieranie
        RemoveHandler _Status.TSB_Piorun.Click, AddressOf Unpaker_Pobieranie

        Try
            ' Returns immediately. The result is judged in WebClient1_DownloadFileCompleted from
            ' the contents of the Temp file, not from the event's error.
            _WebClient1.DownloadFileAsync(New System.Uri(_Serwer1 & My.Application.Info.AssemblyName & ".txt"), Plik_Wersji)
        Catch ex As Exception
            ' Adres, którego nie da się użyć, kończy się jak nieudane pobranie.
            WebClient1_DownloadFileCompleted(_WebClient1, New AsyncCompletedEventArgs(ex, False, Nothing))
        End Try
    End Sub
    ''' <summary>
    ''' Pokazuje wersje programu lepsze od używanej: z cennika serwisu producenta (cena bazowa używanej
    ''' wersji, potem "#nazwa^opis^cena") bierze te droższe od niej. Przycisk "Nie pokazuj więcej" wyłącza
    ''' tę informację w rejestrze, do czasu uruchomienia nowszej wersji programu.
    ''' </summary>
    Public Sub Sprawdz_Liste_Lepszych_Nowszych_Wersji()
        ' Reply layout: base price of the licensed version, then "#" entries. Index 0 is always
        ' present after Split, even for an empty reply.
        Dim _Wynik As String = JK_Komunikacja_Odbierz_JK("Aplikacja:" & My.Application.Info.AssemblyName, "Wersja:" & _Licencja_Wersja, Signature_Key, Api_Key)
        Dim _Podzial() As String = _Wynik.Split("#")
        Dim _Cena_Bazowa As Double
        ' Parsed with the invariant culture so "1200.50" reads the same on any system locale. An
        ' unparsable or negative base price ends the method silently.
        If Not Double.TryParse(_Podzial(0).Trim, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, _Cena_Bazowa) OrElse _Cena_Bazowa < 0 Then Exit Sub

        Dim _Lista As String = ""
        For _Wsp As Integer = 1 To _Podzial.Length - 1
            Dim _Wersja() As String = _Podzial(_Wsp).Split("^")
            Dim _Cena As Double
            ' Entries with fewer than three "^" fields, an unparsable price, or a price not above
            ' the base are skipped. For example, with base 500, "Pro^opis^800" is listed and
            ' "Lite^opis^300" is not.
            If _Wersja.Length > 2 AndAlso Double.TryParse(_Wersja(2).Trim, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, _Cena) AndAlso _Cena > _Cena_Bazowa Then
                _Lista &= "|" & _Wersja(0).Trim & " => " & Format(_Cena, "### ##0.00") & " PLN netto, " & _Wersja(1).Trim
            End If
        Next
        ' No better version means no dialog.
        If _Lista = "" Then Exit Sub

        ' The second button ("Nie pokazuj więcej") returns Button_Cancel, which is what stores
        ' "Nie" in the registry.
        If JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Dostępne są lepsze wersje programu " & My.Application.Info.AssemblyName & " niż używana (" & _Licencja_Wersja & "):|" & _Lista, "OK", _Button_Ikona.ICO_OK, "Nie pokazuj więcej", _Button_Ikona.ICO_Zamknij, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Cancel Then
            JK_Rejestry.Rejestr_Zapisz("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Nie", False)
        End If
    End Sub
    ''' <summary>
    ''' TSB_Piorun click after a newer version was found. It reads the version number saved by the
    ''' check, lets the user pick a target path, and starts the archive download on _WebClient2.
    ''' </summary>
    Private Sub Aktualizacja_Pobieranie(sender As Object, e As EventArgs)
        If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = False
        Dim SaveFileDialog1 As New SaveFileDialog
        ' This is the same Temp file that JK_Update_Start cleared and _WebClient1 filled, so it
        ' holds the remote version text.
        Dim TextReader As New StreamReader(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Application.Info.AssemblyName & ".txt")
        Dim Numer_Wersji As String = ""

        Numer_Wersji = TextReader.ReadToEnd
        TextReader.Close()
        Numer_Wersji = Numer_Wersji.Replace(".", "_")

        SaveFileDialog1.FileName = My.Application.Info.AssemblyName & "_v" & Numer_Wersji & ".7z"
        SaveFileDialog1.InitialDirectory = _Gdzie_Pobrac
        SaveFileDialog1.Filter = "7-Zip (*.7z)|*.7z"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' From here on the chosen full file path is reused as the download target and as the
            ' next dialog's starting location.
            _Gdzie_Pobrac = SaveFileDialog1.FileName
            _Status.TSB_Ok.Enabled = False
            _Status.TSB_Piorun.Enabled = False
            _Status.TSL_StatusBledow.Text = ""
            _Status.Form_Status_Dodaj_Opis_Jezyk("Podczas pobierania można normalnie pracować na nakładce.")
            _Status.Form_Status_Dodaj_Opis_Jezyk("Pobiearanie uaktualnienia...")
            ' Completion is reported in WebClient2_DownloadFileCompleted, which afterwards offers
            ' the unpacker download.
            _WebClient2.DownloadFileAsync(New System.Uri(_Serwer1 & "Starsze_wersje_Aplikacji/" & My.Application.Info.AssemblyName & "_v" & Numer_Wersji & ".7z"), _Gdzie_Pobrac)
        Else
            ' Cancel leaves TSB_Piorun disabled but still wired, and only OK is enabled.
            _Status.TSB_Ok.Enabled = True
            _Status.TSB_Piorun.Enabled = False
            _Status.TSL_StatusBledow.Text = ""
            _Status.Form_Status_Dodaj_Opis_Jezyk("Pobieranie aktualizacji anulowano.")
            If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Second TSB_Piorun action, wired after the first update download completes. It saves the
    ''' unpacker executable from the second server through the same _WebClient2, so the same
    ''' completion handler reports the result.
    ''' </summary>
    Private Sub Unpaker_Pobieranie(sender As Object, e As EventArgs)
        If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = False

        Dim SaveFileDialog1 As New SaveFileDialog

        SaveFileDialog1.FileName = "Instalka_7z.exe"
        SaveFileDialog1.InitialDirectory = _Gdzie_Pobrac
        SaveFileDialog1.Filter = "Aplikacja (*.exe)|*.exe"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            _Gdzie_Pobrac = SaveFileDialog1.FileName
            _Status.TSB_Ok.Enabled = False
            _Status.TSB_Piorun.Enabled = False
            _Status.TSL_StatusBledow.Text = ""
            _Status.Form_Status_Dodaj_Opis_Jezyk("Podczas pobierania można normalnie pracować na nakładce.")
            _Status.Form_Status_Dodaj_Opis_Jezyk("Pobiearanie aplikacji do rozpakowania uaktualnienia...")
            _WebClient2.DownloadFileAsync(New System.Uri(_Serwer2 & "Instalka_7z.exe"), _Gdzie_Pobrac)
        Else
            _Status.TSB_Ok.Enabled = True
            _Status.TSB_Piorun.Enabled = False
            _Status.TSL_StatusBledow.Text = ""
            _Status.Form_Status_Dodaj_Opis_Jezyk("Pobieranie anulowano.")
            If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True
        End If
    End Sub
    Private Sub WebClient2_DownloadProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)
    End Sub
    ''' <summary>
    ''' Shared completion for both downloads on _WebClient2. It reports the error message or the
    ''' saved path, then re-enables OK and the caller.
    ''' </summary>
    Private Sub WebClient2_DownloadFileCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If Not IsNothing(e.Error) Then
            _Status.Form_Status_Dodaj_Opis_wew(e.Error.Message, False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
        Else
            _Status.Form_Status_Dodaj_Opis_wew(JK_Jezyk_Interfejsu_Oddaj("Pobrany plik zapisano w : ") & _Gdzie_Pobrac, False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
        End If
        _Status.TSB_Ok.Enabled = True
        _Status.TSL_StatusBledow.Text = ""
        If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True

        ' Runs whether or not the download failed, and only while _Unpaker is True. After this it
        ' is False for the rest of the process, so the unpacker download's own completion does not
        ' rewire the button again.
        If _Unpaker = True Then
            _Unpaker = False
            _Status.Form_Status_Dodaj_Opis_Jezyk("Czy pobrać program do rozpakowania aktualizacji?")
            _Status.TSB_Ok.Enabled = True
            _Status.TSB_Piorun.Visible = True
            _Status.TSB_Piorun.Enabled = True
            _Status.TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("Kliknij aby ropocząć pobieranie programu")

            ' Swaps the button's action, so the next click downloads the unpacker instead of the
            ' update archive again.
            RemoveHandler _Status.TSB_Piorun.Click, AddressOf Aktualizacja_Pobieranie
            AddHandler _Status.TSB_Piorun.Click, AddressOf Unpaker_Pobieranie
        End If
    End Sub
    ''' <summary>
    ''' Completion of the version file download. An empty file means the download failed or there
    ''' was nothing to read. In normal mode the result goes to the status form; in silent mode only
    ''' a newer version produces a dialog.
    ''' </summary>
    Private Sub WebClient1_DownloadFileCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Try
            Dim Wersja As String = My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Application.Info.AssemblyName & ".txt")

            If _Tryb_Cichy = False Then
                If Wersja = "" Then
                    _Status.Form_Status_Dodaj_Opis_Jezyk("#CBłąd: Proszę sprawdzić połączenie z internetem, spróbować później lub brak aktualizacji.")
                    _Status.TSL_StatusBledow.Text = ""
                    _Status.TSB_Ok.Enabled = True
                Else
                    Dim Tab1 As String() = Wersja.Split(".")
                    Dim Tab2 As String() = (My.Application.Info.Version.ToString.Split("."))

                    ' Same five-digit padded comparison as in Sprawdz_Wersje. A version text
                    ' without four numeric parts throws, and the Catch below reports it.
                    If Format(CInt(Tab1(0)), "00000") + Format(CInt(Tab1(1)), "00000") + Format(CInt(Tab1(2)), "00000") + Format(CInt(Tab1(3)), "00000") > Format(CInt(Tab2(0)), "00000") + Format(CInt(Tab2(1)), "00000") + Format(CInt(Tab2(2)), "00000") + Format(CInt(Tab2(3)), "00000") Then
                        _Status.Form_Status_Dodaj_Opis_wew(JK_Jezyk_Interfejsu_Oddaj("Nowa wersja (") & Wersja & JK_Jezyk_Interfejsu_Oddaj(") gotowa do pobrania!"), False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
                        _Status.TSB_Ok.Enabled = True
                        _Status.TSB_Piorun.Visible = True
                        _Status.TSB_Piorun.Enabled = True
                        _Status.TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("Kliknij aby ropocząć pobieranie aktualizacji")

                        ' Safe from stacking across runs because JK_Update_Start removes this
                        ' handler before each check.
                        AddHandler _Status.TSB_Piorun.Click, AddressOf Aktualizacja_Pobieranie
                    Else
                        _Status.Form_Status_Dodaj_Opis_Jezyk("Posiadasz aktualną wersję!")
                        _Status.TSB_Ok.Enabled = True
                    End If
                End If
            Else
                If Wersja <> "" Then
                    Dim Tab1 As String() = Wersja.Split(".")
                    Dim Tab2 As String() = (My.Application.Info.Version.ToString.Split("."))
                    If Wersja <> "" And Format(CInt(Tab1(0)), "00000") + Format(CInt(Tab1(1)), "00000") + Format(CInt(Tab1(2)), "00000") + Format(CInt(Tab1(3)), "00000") > Format(CInt(Tab2(0)), "00000") + Format(CInt(Tab2(1)), "00000") + Format(CInt(Tab2(2)), "00000") + Format(CInt(Tab2(3)), "00000") Then
                        ' The text on the first button returns Button_Ok; any other way of closing
                        ' the dialog leaves the silent check finished.
                        If JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga", "Dostępna jest now wersja (" & Wersja & ") programu!||Pamiętaj aby zawsze używać najnowszej wersji programu.||Nową wersję możesz pobrać klikająć przycisk pobierz.", "Pobierz aktualizację", _Button_Ikona.ICO_Brak, "", _Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Ok Then


                            ' Reruns the whole check visibly. A new Button is passed as the
                            ' caller, so the original caller control is no longer tracked for
                            ' re-enabling.
                            JK_Update_Start(False, New Button)
                        End If
                    End If
                End If
            End If
            ' Reached on every non-exception path, including an empty version file in silent mode.
            If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True
        Catch ex As Exception
            ' In silent mode a malformed version file is ignored without any message.
            If _Tryb_Cichy = False Then
                _Status.Form_Status_Dodaj_Opis_wew(ex.Message, False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
                _Status.TSL_StatusBledow.Text = ""
                _Status.TSB_Ok.Enabled = True
            End If
            If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Same decisions as WebClient1_DownloadFileCompleted but without exception handling, so a
    ''' malformed version text throws out of this handler.
    ''' </summary>
    Private Sub WebClient3_DownloadFileCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        Dim Wersja As String = My.Computer.FileSystem.ReadAllText(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & My.Application.Info.AssemblyName & ".txt")

        If _Tryb_Cichy = False Then
            If Wersja = "" Then
                _Status.Form_Status_Dodaj_Opis_Jezyk("#CBłąd: Proszę sprawdzić połączenie z internetem, spróbować później lub brak aktualizacji.")
                _Status.TSL_StatusBledow.Text = ""
                _Status.TSB_Ok.Enabled = True
            Else
                Dim Tab1 As String() = Wersja.Split(".")
                Dim Tab2 As String() = (My.Application.Info.Version.ToString.Split("."))

                If Format(CInt(Tab1(0)), "00000") + Format(CInt(Tab1(1)), "00000") + Format(CInt(Tab1(2)), "00000") + Format(CInt(Tab1(3)), "00000") > Format(CInt(Tab2(0)), "00000") + Format(CInt(Tab2(1)), "00000") + Format(CInt(Tab2(2)), "00000") + Format(CInt(Tab2(3)), "00000") Then
                    _Status.Form_Status_Dodaj_Opis_wew(JK_Jezyk_Interfejsu_Oddaj("Nowa wersja (") & Wersja & JK_Jezyk_Interfejsu_Oddaj(") gotowa do pobrania!"), False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
                    _Status.TSB_Ok.Enabled = True
                    _Status.TSB_Piorun.Visible = True
                    _Status.TSB_Piorun.Enabled = True
                    _Status.TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("Kliknij aby ropocząć pobieranie aktualizacji")

                    AddHandler _Status.TSB_Piorun.Click, AddressOf Aktualizacja_Pobieranie
                Else
                    _Status.Form_Status_Dodaj_Opis_Jezyk("Posiadasz aktualną wersję!")
                    _Status.TSB_Ok.Enabled = True
                End If
            End If
        Else
            Dim Tab1 As String() = Wersja.Split(".")
            Dim Tab2 As String() = (My.Application.Info.Version.ToString.Split("."))
            ' AndAlso makes an empty version skip the CInt calls; the Split above it cannot fail.
            If Wersja <> "" AndAlso Format(CInt(Tab1(0)), "00000") + Format(CInt(Tab1(1)), "00000") + Format(CInt(Tab1(2)), "00000") + Format(CInt(Tab1(3)), "00000") > Format(CInt(Tab2(0)), "00000") + Format(CInt(Tab2(1)), "00000") + Format(CInt(Tab2(2)), "00000") + Format(CInt(Tab2(3)), "00000") Then
                If JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga", "Dostępna jest now wersja (" & Wersja & ") programu!||Pamiętaj aby zawsze używać najnowszej wersji programu.||Nową wersję możesz pobrać klikająć przycisk pobierz.", "Pobierz aktualizację", _Button_Ikona.ICO_Brak, "", _Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Ok Then

                    JK_Update_Start(False, New Button)
                End If
            End If

        End If
        If Not IsNothing(_Wolajacy) Then _Wolajacy.Enabled = True
    End Sub
    ''' <summary>
    ''' Builds one semicolon-separated usage record (assembly, version, computer, OS, user,
    ''' timestamp, tax id, company name, registry "Serwer Licencji" value, public IP) and uploads it
    ''' as a .log file. Where the tax id and company name come from depends on SQL availability and
    ''' on which integration flag is set. It also sets _Licencja_NIP with spaces and dashes removed.
    ''' </summary>
    Sub JK_UploadFile_UzyciaAplikacji(_My_Application, _My_Computer, _My_User)
        Dim _Tekst As String = ""
        Dim _NazwaFirmy As String = ""
        ' Any failure, such as a missing expected row, ends the method through the empty Catch,
        ' and nothing is uploaded.
        Try
            _Tekst &= _My_Application.Info.AssemblyName.Trim & ";"       ' nazwa Plikui wersja 
            _Tekst &= _My_Application.Info.Version.ToString.Trim & ";"        ' Numer Wersji Programu

            _Tekst &= _My_Computer.Name.ToString.Trim & ";"

            _Tekst &= _My_Computer.Info.OSFullName.ToString.Trim & ";"
            _Tekst &= _My_User.Name.Trim & ";"
            _Tekst &= Format(Now, "yyyy-MM-dd HH:mm:ss") & ";"

            Dim Dane_Tabela_JK As DataTable = Nothing
            If _Czy_Jest_SQL = True Then
                If _Wspolpraca_Z_Optima = True Then
                    ' Rows come back ordered by Fir_Numer: the first is used as the tax id, and
                    ' the next two are joined with a space into the name. Fewer than three rows
                    ' makes Rows(1) or Rows(2) throw.
                    Dane_Tabela_JK = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101 or Fir_Numer=1156 or Fir_Numer=1157", "Fir_Numer", False, 0)
                    If IsNothing(Dane_Tabela_JK) = False Then
                        If Dane_Tabela_JK.Rows.Count > 0 Then
                            _Tekst &= Dane_Tabela_JK.Rows(0)("Fir_Wartosc") & ";"
                            _Licencja_NIP = Dane_Tabela_JK.Rows(0)("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
                            _Tekst &= (Dane_Tabela_JK.Rows(1)("Fir_Wartosc").ToString.Trim & " " & Dane_Tabela_JK.Rows(2)("Fir_Wartosc")).ToString.Trim & ";"
                        End If
                    End If

                    Dane_Tabela_JK = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=2222", "", False, 0)
                Else
                    If _Wspolpraca_Z_Subiekt = True Then
                        Dane_Tabela_JK = Tabela_Select("pd_LicNIP, pd_LicNazwaFirmy", "pd__Podmiot", "", "", False, 0)
                        If IsNothing(Dane_Tabela_JK) = False Then
                            If Dane_Tabela_JK.Rows.Count > 0 Then
                                ' An empty license tax id falls back to the adr__Ewid row of type
                                ' 8 with the highest adr_Id and adr_IdWersja.
                                If Dane_Tabela_JK.Rows(0)("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "").Trim = "" Then
                                    Dane_Tabela_JK = Tabela_Select("adr_NIP, adr_NazwaPelna", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                    If Dane_Tabela_JK.Rows.Count > 0 Then
                                        _Tekst &= Replace(Replace(Dane_Tabela_JK.Rows(0)("adr_NIP"), " ", ""), "-", "") & ";"
                                        _Licencja_NIP = Dane_Tabela_JK.Rows(0)("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                        _Tekst &= Dane_Tabela_JK.Rows(0)("adr_NazwaPelna").ToString.Trim & ";"
                                    End If
                                Else
                                    _Tekst &= Replace(Replace(Dane_Tabela_JK.Rows(0)("pd_LicNIP"), " ", ""), "-", "") & ";"
                                    _Licencja_NIP = Dane_Tabela_JK.Rows(0)("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "")
                                    _Tekst &= Dane_Tabela_JK.Rows(0)("pd_LicNazwaFirmy").ToString.Trim & ";"
                                End If
                            Else
                                Dane_Tabela_JK = Tabela_Select("adr_NIP, adr_NazwaPelna", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                If Dane_Tabela_JK.Rows.Count > 0 Then
                                    _Tekst &= Replace(Replace(Dane_Tabela_JK.Rows(0)("adr_NIP"), " ", ""), "-", "") & ";"
                                    _Licencja_NIP = Dane_Tabela_JK.Rows(0)("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                    _Tekst &= Dane_Tabela_JK.Rows(0)("adr_NazwaPelna").ToString.Trim & ";"
                                End If
                            End If
                        End If
                    Else
                        ' With neither integration flag set, the registry values are copied as
                        ' stored, and only _Licencja_NIP is normalised.
                        _Tekst &= JK_Rejestry.Rejestr_Odczytaj("NIP", False) & ";" & JK_Rejestry.Rejestr_Odczytaj("Nazwa", False) & ";"
                        _Licencja_NIP = JK_Rejestry.Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                    End If
                End If
            Else
                ' Without SQL, a non-empty HASP value wins over the registry tax id. The name
                ' order depends on the branch: when the registry has a NIP and the HASP value is
                ' set, _Licencja_Text is preferred over the registry "Nazwa"; in the other cases
                ' the registry "Nazwa" comes first.
                If JK_Rejestry.Rejestr_Czy_jest("NIP", False) = True Then
                    If _Licencja_Numer_HASP_NIP.Trim <> "" Then
                        _Licencja_NIP = _Licencja_Numer_HASP_NIP.Replace(" ", "").Replace("-", "").Trim
                        If _Licencja_Text.Trim <> "" Then
                            _NazwaFirmy = _Licencja_Text
                        Else
                            If JK_Rejestry.Rejestr_Czy_jest("Nazwa", False) = True Then
                                _NazwaFirmy = JK_Rejestry.Rejestr_Odczytaj("Nazwa", False)
                            End If
                        End If
                    Else
                        _Licencja_NIP = JK_Rejestry.Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "").Trim
                        If JK_Rejestry.Rejestr_Czy_jest("Nazwa", False) = True Then
                            _NazwaFirmy = JK_Rejestry.Rejestr_Odczytaj("Nazwa", False)
                        End If
                    End If
                Else
                    If _Licencja_Numer_HASP_NIP.Trim <> "" Then
                        _Licencja_NIP = _Licencja_Numer_HASP_NIP.Replace(" ", "").Replace("-", "").Trim
                    End If
                    If JK_Rejestry.Rejestr_Czy_jest("Nazwa", False) = True Then
                        _NazwaFirmy = JK_Rejestry.Rejestr_Odczytaj("Nazwa", False)
                    Else
                        If _Licencja_Text.Trim <> "" Then
                            _NazwaFirmy = _Licencja_Text
                        End If
                    End If
                End If

                ' Only this branch appends the values at the end, so both fields are always
                ' present here, possibly empty.
                _Tekst &= _Licencja_NIP & ";" & _NazwaFirmy & ";"
            End If

            Dim Nazwa_Pliku As String = ""
            Nazwa_Pliku &= _My_Application.Info.AssemblyName.Trim & "_"        ' nazwa Plikui wersja 
            Nazwa_Pliku &= _My_Application.Info.Version.ToString.Trim & "_"        ' Numer Wersji Programu
            ' The timestamp to the second keeps file names from different runs apart; the shape is
            ' "<assembly>_<version>_yyyy-MM-dd_HH.mm.ss".
            Nazwa_Pliku &= Format(Now, "yyyy-MM-dd_HH.mm.ss")

            ' The registry value is read with a default of "1".
            _Tekst = JK_LastChar(_Tekst, ";") & JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Serwer Licencji", "1").ToString.Trim & ";"
            Dim kk As Integer = 0
            ' Up to 10 attempts with 100 ms pauses, about one second in all, to get the public IP.
            ' If it is still empty after the last attempt, the record carries an empty field.
            Do While kk < 10
                kk += +1
                If Pobrany_Publiczny_Adres_IP.Trim = "" Then
                    Pobranie_Publicznego_Adresu_IP()
                    Thread.Sleep(100)
                Else
                    Exit Do
                End If
            Loop
            _Tekst = JK_LastChar(_Tekst, ";") & Pobrany_Publiczny_Adres_IP & ";"

            ' The ".log" suffix is added here; the record itself is passed unchanged.
            FTP_Update_Uzycie_Aplikacji(_Tekst, Nazwa_Pliku & ".log")
        Catch ex As Exception
        End Try
    End Sub
End Module
