Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' The program's start: the main window Form_Glowna with Ustal_Connection, the
''' registration gate, the SQL settings of JK_Form_Konfiguracja and the operator's login.
''' </summary>
<Collection("SQL")>
Public Class StartTests
    Private ReadOnly S As SqlSerwer

    Public Sub New(_S As SqlSerwer)
        S = _S
    End Sub

    <Fact>
    Public Sub Pierwszy_start_prowadzi_przez_rejestracje_i_konfiguracje_do_okna_glownego()
        ' The program starts afresh: its demo state not checked yet (the licence workers' first call
        ' of JK_Czy_Demo_DLL then runs the full check).
        GetType(Module_JK_Licencja).GetField("_Czy_Wersja_Demo_sprawdzono", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
        Dim Licencje As Integer = 0
        Using Glowna As New Form_Glowna, L = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Licencje)(Sub(f) Licencje += 1)
            Dim Okna_Startu = S.Pierwsze_Uruchomienie(Glowna)

            ' The gate comes first, then the message of the missing SQL settings and the window
            ' that sets them; the operator logs in last.
            Assert.StartsWith("JK_Form_Rejestracja_Aplikacji", Okna_Startu(0))
            Assert.Contains("Połączenie z serwerem SQL NIE powiodło się", Okna_Startu(1))
            Assert.StartsWith("JK_Form_Konfiguracja", Okna_Startu(2))
            ' The start after the configuration runs once: one login, one licence look-up (none
            ' inside another after the registration), and the licence stays DEMO.
            Assert.Single(Okna_Startu.Where(Function(o) o.StartsWith("JK_Form_Logowanie_Kafelki")))
            Assert.Equal(1, Licencje)
            Assert.True(Module_JK_Licencja._Czy_Wersja_Demo)
            Assert.True(Not Okna_Startu.Any(Function(o) o.StartsWith("Wyjątek")), String.Join(vbLf, Okna_Startu))
            Assert.True(True.Equals(Glowna.Tag))
            Assert.True(Glowna.Visible)
            ' Admin (ParamT_1 "Tak") sees all three items.
            Assert.True(Glowna.TSMI_Operatorzy.Visible AndAlso Glowna.TSMI_ZmianaHasla.Visible AndAlso Glowna.TSMI_Konfiguracja.Visible)
            Assert.Equal("5261040828", JK_Rejestry.Rejestr_Odczytaj("NIP"))
            Assert.Equal(S.Adres, JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer"))
            ' The program's tables: settings in the configuration database, the others in the company's.
            Assert.True(Module_JK_Tabele.Tabele_Czy_Jest_Obiekt("dbo.JK_CFG", True))
            For Each Tabela In {"dbo.JK_STAT", "dbo.JK_Komunikaty", "dbo.JK_Operatorzy", "dbo.JK_Nakladki"}
                Assert.True(Module_JK_Tabele.Tabele_Czy_Jest_Obiekt(Tabela), Tabela)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Bez_ustawien_SQL_program_konczy_sie_gdy_uzytkownik_zamknie_konfiguracje()
        Dim Komunikaty As New List(Of String)
        Dim Konfiguracja_Otwarta As Boolean = False
        Using Rejestr = Klucz_Rejestru.Zachowaj(),
              Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                   Komunikaty.Add(f.Label1.Text)
                                                                   SqlSerwer.Zamknij_Komunikat(f, "")
                                                               End Sub),
              A = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1"),
              L = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Logowanie_Kafelki)(Sub(f) Okna.Kliknij(f, "Button_Zamknij"))
            ' Registered (the values JK_Form_Rejestracja_Aplikacji stores), no SQL settings, and
            ' no connection of an earlier start.
            Registry.CurrentUser.DeleteSubKeyTree(SqlSerwer.Sciezka_Rejestru, False)
            JK_Rejestry.Rejestr_Zapisz("NIP", "5261040828")
            JK_Rejestry.Rejestr_Zapisz("Nazwa", "Firma Testowa")
            Module_JK_Tabele.Connection_Baza = Nothing
            Module_JK_Tabele.Connection_Konfiguracja = Nothing
            Okna.Gdy_Otwarte(Of JK_Form_Konfiguracja)(Sub(f)
                                                         Konfiguracja_Otwarta = True
                                                         f.Close()
                                                     End Sub)
            Glowna.Show()

            Assert.True(Konfiguracja_Otwarta)
            Assert.Contains(Komunikaty, Function(t) t.Contains("Połączenie z serwerem SQL NIE powiodło się"))
            Assert.Contains(Komunikaty, Function(t) t.Contains("Bez poprawnego ustalenia połączenia z SQL dalsza praca nie jest mozliwa!"))
            Assert.False(Glowna.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Bez_rejestracji_program_konczy_sie_przed_polaczeniem()
        Dim Konfiguracja_Otwarta As Boolean = False
        Using Rejestr = Klucz_Rejestru.Zachowaj(),
              Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Konfiguracja)(Sub(f)
                                                                      Konfiguracja_Otwarta = True
                                                                      f.Close()
                                                                  End Sub)
            Registry.CurrentUser.DeleteSubKeyTree(SqlSerwer.Sciezka_Rejestru, False)
            Okna.Gdy_Otwarte(Of JK_Form_Rejestracja_Aplikacji)(Sub(f) Okna.Kliknij(f, "Button_Anuluj"))
            Glowna.Show()

            Assert.True(Glowna.IsDisposed)
            Assert.False(Konfiguracja_Otwarta)
            Assert.False(JK_Rejestry.Rejestr_Czy_jest("NIP"))
        End Using
    End Sub

    <Fact>
    Public Sub Akceptacja_warunkow_licencji_bez_serwerow_producenta_konczy_program()
        S.Polacz()
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Glowna As New Form_Glowna
            ' Configured, but the terms not accepted yet.
            For Each Wartosc In {"Parametry L", "Parametry L data", "Parametry G", "Parametry G data"}
                JK_Rejestry.Rejestr_Usun(Wartosc)
            Next

            Dim Okna_Startu = S.Uruchom(Glowna)

            ' The acceptance goes to the vendor's FTP servers, which can't be reached: refused (the
            ' login window still comes, then the program ends).
            Assert.Contains(Okna_Startu, Function(o) o.StartsWith("JK_Form_Licencja"))
            Assert.Equal("Nie", JK_Rejestry.Rejestr_Odczytaj("Parametry L"))
            Assert.False(Glowna.Visible)
            ' Without the connection a table is not added, and its caller stops before marking the
            ' table's update done.
            Assert.Equal(Module_JK_Tabele.Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania, Module_JK_Tabele.Tabela_Dodaj_Jezeli_Nie_Ma("dbo", SqlSerwer.Baza_Firmy, "JK_Operatorzy", "ID"))
        End Using
    End Sub

End Class
