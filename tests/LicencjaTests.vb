Imports FenmeRia

Public Class LicencjaTests

    <Fact>
    Public Sub Licence_servers_refuse_and_the_program_stays_in_demo_mode()
        Dim Bylo_SQL As Boolean = Module_JK_Tabele._Czy_Jest_SQL
        Using S As Serwer = Serwer.Uslugi(), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(30000)
            R.Ustaw("NIP", "526-100-14-03")
            For Each K In {"Parametry", "Parametry1", "Parametry2", "Parametry3"} : R.Usun(K) : Next
            For Each K In {"Ścieżka do programu", "Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Ostatni IP"} : R.Pilnuj(K) : Next
            Dim Okno As JK_Form_Licencje = Nothing
            Okna.Gdy_Otwarte(Of JK_Form_Licencje)(Sub(f) Okno = f)
            Module_JK_Tabele._Czy_Jest_SQL = False
            Try
                Module_JK_Licencja.JK_Licencja(False, False)
            Finally
                Module_JK_Tabele._Czy_Jest_SQL = Bylo_SQL
            End Try
            Assert.Equal("5261001403", Module_JK_Licencja._Licencja_NIP)
            Assert.True(Module_JK_Licencja._Czy_Wersja_Demo)
            Assert.Equal("DEMO", Module_JK_Licencja._Licencja_Wersja)
            Assert.Equal("Wersja NIE jest zarejestrowana !", Module_JK_Licencja._Licencja_Text)
            Assert.Null(JK_Rejestry.Rejestr_Odczytaj("Parametry"))
            ' The licence window showed each server's refusal, then the program fell back to what the computer holds.
            Assert.NotNull(Okno)
            Assert.Contains("serwer 1: Błąd lub brak licencji.", Okno.Label1.Text)
            Assert.Contains("serwer 3: Błąd lub brak licencji.", Okno.Label1.Text)
            Assert.Contains("odczytuję licencję z komputera...", Okno.Label1.Text)
        End Using
    End Sub

End Class
