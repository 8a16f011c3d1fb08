Imports FenmeRia

Public Class UpdateTests

    ''' <summary>Lets the program's windows and downloads run until the condition holds (at most 20 s).</summary>
    Friend Shared Function Czekaj(Of T)(Warunek As Func(Of T)) As T
        Dim Koniec As Date = Now.AddSeconds(20)
        Dim Wynik As T = Warunek()
        Do While (IsNothing(Wynik) OrElse Wynik.Equals(False)) AndAlso Now < Koniec
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            Wynik = Warunek()
        Loop
        Return Wynik
    End Function

    Private Shared Function Opisy(Status As JK_Form_Status) As String
        Return String.Join(vbLf, Status.LV_Opis.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
    End Function

    ''' <summary>An update server by FTP as the program expects it: applications, older versions, shared files.</summary>
    Private Shared Function Serwer_Aktualizacji(Katalog As String, Wersja As String) As Serwer
        IO.Directory.CreateDirectory(IO.Path.Combine(Katalog, "Aplikacje", "Starsze_wersje_Aplikacji"))
        IO.Directory.CreateDirectory(IO.Path.Combine(Katalog, "Wspolny"))
        IO.File.WriteAllText(IO.Path.Combine(Katalog, "Aplikacje", My_Nazwa() & ".txt"), Wersja)
        IO.File.WriteAllText(IO.Path.Combine(Katalog, "Aplikacje", "Starsze_wersje_Aplikacji", My_Nazwa() & "_v" & Wersja.Replace(".", "_") & ".7z"), "7z nowej wersji")
        IO.File.WriteAllText(IO.Path.Combine(Katalog, "Wspolny", "Instalka_7z.exe"), "program do rozpakowania")
        Return Serwer.FTP(Katalog)
    End Function

    Private Shared Function My_Nazwa() As String
        Return GetType(JK_Form_Status).Assembly.GetName().Name
    End Function

    ''' <summary>A version newer than the program's own.</summary>
    Private Shared Function Nowsza_Wersja() As String
        Return (GetType(JK_Form_Status).Assembly.GetName().Version.Major + 1) & ".0.0.0"
    End Function

    <Fact>
    Public Sub Finds_a_newer_version_and_downloads_it_with_the_unpacker()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "aktualizacje_" & Guid.NewGuid().ToString("N"))
        Dim Pobrane As String = Katalog & "_pobrane"
        Dim Cel_7z As String = IO.Path.Combine(Pobrane, "nowa.7z"), Cel_Exe As String = IO.Path.Combine(Pobrane, "Instalka_7z.exe")
        IO.Directory.CreateDirectory(Pobrane)
        ' The save dialogs open in the program's download folder, Temp at first. On a test machine Temp holds
        ' thousands of files, and Mono's file list then fails to paint (X11 BadAlloc) and the dialog returns
        ' Cancel: the user's download folder here is an empty one.
        GetType(Module_JK_Update).GetField("_Gdzie_Pobrac", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, Pobrane)
        Using S As Serwer = Serwer_Aktualizacji(Katalog, Nowsza_Wersja()), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000)
            R.Ustaw("Serwer_WWW1", S.Adres & "Aplikacje/")
            R.Ustaw("Serwer_WWW2", S.Adres & "Wspolny/")
            ' The downloads report back on the window thread, as in the program (xunit's own context would
            ' run them on the thread pool).
            Dim Kontekst As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
            Module_JK_Update.JK_Update_Start(False, Nothing)
            Dim Status As JK_Form_Status = Czekaj(Function() Application.OpenForms.OfType(Of JK_Form_Status).FirstOrDefault(Function(f) f.TSB_Piorun.Available))
            Assert.NotNull(Status)
            Assert.Contains("Nowa wersja (" & Nowsza_Wersja() & ") gotowa do pobrania!", Opisy(Status))

            Okna_Wczytane.Wybierz_Sciezke(Cel_7z)
            Okna.Kliknij(Status, "TSB_Piorun")
            Assert.True(Czekaj(Function() Opisy(Status).Contains("Czy pobrać program do rozpakowania aktualizacji?")), Opisy(Status))
            Assert.Equal("7z nowej wersji", IO.File.ReadAllText(Cel_7z))

            Okna_Wczytane.Wybierz_Sciezke(Cel_Exe)
            Okna.Kliknij(Status, "TSB_Piorun")
            Assert.True(Czekaj(Function() IO.File.Exists(Cel_Exe) AndAlso Opisy(Status).Contains(Cel_Exe)), Opisy(Status))
            Assert.Equal("program do rozpakowania", IO.File.ReadAllText(Cel_Exe))
            ' Checking again in the same session works (the version file is free again).
            Module_JK_Update.JK_Update_Start(False, Nothing)
            Assert.True(Czekaj(Function() Opisy(Status).Split(CChar(vbLf)).Count(Function(l) l.StartsWith("Nowa wersja")) = 2), Opisy(Status))
            Status.Close()
            Threading.SynchronizationContext.SetSynchronizationContext(Kontekst)
        End Using
        IO.Directory.Delete(Katalog, True) : IO.Directory.Delete(Pobrane, True)
    End Sub

    <Fact>
    Public Sub Downloads_a_chosen_version_from_the_update_server()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "aktualizacje_" & Guid.NewGuid().ToString("N"))
        Using S As Serwer = Serwer_Aktualizacji(Katalog, "2024.6.0.0"), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            R.Ustaw("Serwer_WWW1", S.Adres & "Aplikacje/")
            Dim Plik As String = New JK_Pobieranie_Aplikacji_Class()._Pobieranie_Nowej_Wersji_Aplikacji(My_Nazwa(), "2024_6_0_0")
            Assert.Equal("7z nowej wersji", IO.File.ReadAllText(Plik))
            IO.File.Delete(Plik)
        End Using
        IO.Directory.Delete(Katalog, True)
    End Sub

    <Fact>
    Public Sub A_version_missing_on_the_update_server_gives_no_file()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "aktualizacje_" & Guid.NewGuid().ToString("N"))
        Using S As Serwer = Serwer_Aktualizacji(Katalog, "2024.6.0.0"), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            R.Ustaw("Serwer_WWW1", S.Adres & "Aplikacje/")
            Assert.Equal("", New JK_Pobieranie_Aplikacji_Class()._Pobieranie_Nowej_Wersji_Aplikacji(My_Nazwa(), "2024_5_0_0"))
        End Using
        IO.File.Delete(IO.Path.Combine(IO.Path.GetTempPath(), My_Nazwa() & "_v2024_5_0_0.7z"))
        IO.Directory.Delete(Katalog, True)
    End Sub

    <Fact>
    Public Sub Shows_the_better_versions_from_the_vendors_price_list()
        Dim Byla_Wersja As String = Module_JK_Licencja._Licencja_Wersja
        Using S As Serwer = Serwer.Uslugi(), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            R.Pilnuj("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>")
            R.Pilnuj("Pomijaj komunikaty nr")
            Module_JK_Licencja._Licencja_Wersja = "STANDARD"
            Dim Tekst As String = ""
            Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(
                Sub(f)
                    Tekst = f.Label1.Text
                    Okna.Kliknij(f, "NO_Button")
                End Sub)
            Try
                Module_JK_Update.Sprawdz_Liste_Lepszych_Nowszych_Wersji()
            Finally
                Module_JK_Licencja._Licencja_Wersja = Byla_Wersja
            End Try
            Assert.Contains("PRO => 1", Tekst)
            Assert.Contains("BIURO => 2", Tekst)
            Assert.DoesNotContain("STANDARD =>", Tekst)
            Assert.Equal("Nie", JK_Rejestry.Rejestr_Odczytaj("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>"))
        End Using
    End Sub

    <Fact>
    Public Sub A_version_file_that_cannot_be_compared_is_reported()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "aktualizacje_" & Guid.NewGuid().ToString("N"))
        Dim Przycisk As New Button
        Using S As Serwer = Serwer_Aktualizacji(Katalog, "3.0"), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            R.Ustaw("Serwer_WWW1", S.Adres & "Aplikacje/")
            R.Ustaw("Serwer_WWW2", S.Adres & "Wspolny/")
            Dim Kontekst As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
            Module_JK_Update.JK_Update_Start(False, Przycisk)
            ' "3.0" has two parts, not four: the check fails, and the window lets the user close it.
            Dim Status As JK_Form_Status = Czekaj(Function() Application.OpenForms.OfType(Of JK_Form_Status).FirstOrDefault(Function(f) f.TSB_Ok.Enabled))
            Threading.SynchronizationContext.SetSynchronizationContext(Kontekst)
            Assert.NotNull(Status)
            Assert.True(Przycisk.Enabled)
            Assert.False(Status.TSB_Piorun.Available)
            Status.Close()
        End Using
        IO.Directory.Delete(Katalog, True)
    End Sub

    <Fact>
    Public Sub Update_server_without_the_version_file_is_reported()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "aktualizacje_" & Guid.NewGuid().ToString("N"))
        Using S As Serwer = Serwer.FTP(Katalog), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            R.Ustaw("Serwer_WWW1", S.Adres & "Aplikacje/")
            R.Ustaw("Serwer_WWW2", S.Adres & "Wspolny/")
            Dim Kontekst As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
            Module_JK_Update.JK_Update_Start(False, Nothing)
            Dim Status As JK_Form_Status = Czekaj(Function() Application.OpenForms.OfType(Of JK_Form_Status).FirstOrDefault(Function(f) Opisy(f).Contains("Błąd")))
            Threading.SynchronizationContext.SetSynchronizationContext(Kontekst)
            Assert.NotNull(Status)
            Assert.Contains("Błąd: Proszę sprawdzić połączenie z internetem, spróbować później lub brak aktualizacji.", Opisy(Status))
            Assert.False(Status.TSB_Piorun.Available)
            Status.Close()
        End Using
        IO.Directory.Delete(Katalog, True)
    End Sub

End Class
