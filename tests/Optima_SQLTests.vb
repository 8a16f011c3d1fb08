Imports FenmeRia

''' <summary>
''' The Optima jobs that read Optima's own tables by SQL (the SQL Server stand-in) next to its COM
''' objects (the Optima stand-in): converting a document, the status and duplicate checks of orders
''' by foreign number, the contractor of a VAT document found by NIP. The program is started on the
''' fixture's server; the tables each job reads are created for the test and dropped after it, the
''' objects it adds to Optima's company are taken away.
''' </summary>
<Collection("SQL")>
Public Class Optima_SQLTests
    Implements IDisposable

    Private ReadOnly S As SqlSerwer
    Private ReadOnly Firma As CDNBase.Firma
    Private ReadOnly Tabele As New List(Of String)
    Private ReadOnly Okna_Testu As New List(Of IDisposable)
    ''' <summary>Takes away what the test added to Optima's company (the Optima stand-in).</summary>
    Private ReadOnly Sprzatanie As New List(Of Action)
    Private Zalogowano As Boolean

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
        Firma = CDNBase.Application.Firmy(SqlSerwer.Akronim)
        Okna_Testu.Add(Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1"))
        Okna_Testu.Add(Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, "")))
        Okna_Testu.Add(Okna.Bezpiecznik(30000))
    End Sub

    ''' <summary>Creates one of Optima's tables in the company's database, as Optima holds it.</summary>
    Private Sub Tabela(Nazwa As String, Kolumny As String)
        S.Wykonaj(SqlSerwer.Baza_Firmy, "CREATE TABLE " & Nazwa & " (" & Kolumny & ")")
        Tabele.Add(Nazwa)
    End Sub

    ''' <summary>
    ''' Logs the program in to Optima as its main window does, and gives a session of that login, as
    ''' the jobs open one. The HASP key of Optima's stand-in grants no modules, so the user has left
    ''' the required modules empty among the extra parameters (login by the operator's settings).
    ''' </summary>
    Private Function Sesja() As Object
        Okna_Testu.Insert(0, Klucz_Rejestru.Zachowaj())
        JK_Rejestry.Rejestr_Zapisz("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "")
        Zalogowano = True
        Assert.True(JK_Module_Optima.JK_CDN_Logowanie_OPT("", Nothing, COM_Aktywacja.CreateObject("CDNBase.Application"), JK_Module_Optima.JK_OPT_Login), Module_Form_Status.Form_Status_Ostatni_Komunikat)
        Return JK_Module_Optima.JK_OPT_Login.CreateSession
    End Function

    Private Shared Function Zamowienia(ParamArray Numery() As String) As JK_Struktury.Dokumenty_HA_Class
        Dim Lista As New JK_Struktury.Dokumenty_HA_Class
        For Each Numer In Numery
            Lista.AddNew(New JK_Struktury.Dokument_HA_Class With {.NumerObcyDokumentu = Numer})
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Orders from customers (RO, type 308) Optima holds with their foreign numbers, each with the
    ''' attribute of the application that imported it (APLIKACJA, DeA 1) and a status (STATUS, DeA 2).
    ''' </summary>
    Private Sub Zamowienia_W_Optimie()
        Dim Aplikacja As String = GetType(Form_Glowna).Assembly.GetName().Name
        Tabela("CDN.DefAtrybuty", "DeA_DeAId int NOT NULL, DeA_Kod nvarchar(20) NOT NULL")
        Tabela("CDN.TraNag", "TrN_TrNID int NOT NULL, TrN_TypDokumentu int NOT NULL, TrN_Bufor smallint NOT NULL, TrN_NumerString nvarchar(256) NULL, TrN_NumerObcy nvarchar(256) NULL")
        Tabela("CDN.DokAtrybuty", "DAt_DAtID int IDENTITY(1,1) NOT NULL, DAt_TrNId int NULL, DAt_DeAId int NOT NULL, DAt_Kod nvarchar(20) NULL, DAt_WartoscTxt nvarchar(1024) NULL")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.DefAtrybuty (DeA_DeAId, DeA_Kod) VALUES (1, 'APLIKACJA'), (2, 'STATUS')")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.TraNag VALUES (10, 308, 0, 'RO/@numer/@rok', 'SKLEP/1 '), (11, 308, 0, 'RO/@numer/@rok', 'SKLEP/2'), (12, 302, 0, 'FA/@numer/@rok', 'SKLEP/3')")
        S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.DokAtrybuty (DAt_TrNId, DAt_DeAId, DAt_Kod, DAt_WartoscTxt) VALUES " &
                  "(10, 1, 'APLIKACJA', '" & Aplikacja & " 1.0'), (10, 2, 'STATUS', 'Zrealizowane'), " &
                  "(11, 1, 'APLIKACJA', 'Inny program'), (12, 1, 'APLIKACJA', '" & Aplikacja & "')")
    End Sub

    ''' <summary>
    ''' An order from a customer (RO, type 308) in Optima, with one position (3 x 10.00, VAT 23%), and
    ''' the definition of invoices (FA, type 302). Optima's session connects to the company's
    ''' database, which the fixture's server holds.
    ''' </summary>
    Private Function Zamowienie_W_Optimie(Bufor As Integer) As CDN.DokumentHaMag
        Firma.Polaczenie = "Data Source=" & S.Adres & ";Initial Catalog=" & SqlSerwer.Baza_Firmy & ";user id=sa;password=test"
        Dim Towar = Firma.Dodaj(New CDN.Towar With {.Kod = "T1", .Nazwa = "Towar 1", .JM = "szt", .Stawka = 23})
        Dim Definicja = Firma.Dodaj(New CDN.DefinicjaDokumentu With {.Symbol = "FA", .Klasa = 302, .Numeracja = "@symbol/@numer/@rok"})
        Dim Zamowienie = Firma.Dodaj(New CDN.DokumentHaMag With {.TypDokumentu = 308, .Bufor = Bufor, .NumerPelny = "RO/1/2025", .Platnik = Firma.Lista(Of CDN.Kontrahent)()(0)})
        Dim Pozycja As CDN.ElementHaMag = CType(Zamowienie.Elementy.AddNew(), CDN.ElementHaMag)
        Pozycja.Lp = 1
        Pozycja.TowarKod = "T1"
        Pozycja.IloscJM = 3
        Pozycja.CenaT = 10
        Sprzatanie.Add(Sub()
                           Firma.Lista(Of CDN.DokumentHaMag)().RemoveAll(Function(d) d Is Zamowienie OrElse d.OryginalID = Zamowienie.ID)
                           Firma.Lista(Of CDN.Towar)().Remove(Towar)
                           Firma.Lista(Of CDN.DefinicjaDokumentu)().Remove(Definicja)
                           Firma.Polaczenie = ""
                       End Sub)
        Return Zamowienie
    End Function

    <Fact>
    Public Sub Document_out_of_the_buffer_is_converted_to_the_new_type()
        Dim Zamowienie = Zamowienie_W_Optimie(0)

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().przeksztalc_dokumentHA(Sesja(), Zamowienie.ID, 302)

        Assert.Equal("Przekształcono dokument poprawnie.", Wynik.za)
        Dim Faktura = Firma.Lista(Of CDN.DokumentHaMag)().Single(Function(d) d.ID = Wynik.new_ID)
        Assert.Equal(302, Faktura.TypDokumentu)
        Assert.Equal(Zamowienie.ID, Faktura.OryginalID)
        Assert.Equal("FA/1/" & Today.Year, Faktura.NumerPelny)
        Assert.Equal(36.9, Faktura.RazemBruttoWal)
    End Sub

    <Fact>
    Public Sub Document_in_the_buffer_is_not_converted()
        Dim Zamowienie = Zamowienie_W_Optimie(1)

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().przeksztalc_dokumentHA(Sesja(), Zamowienie.ID, 302)

        Assert.Equal(-1, Wynik.new_ID)
        Assert.Contains("Dokument jest w Buforze!", Wynik.za)
        Assert.Same(Zamowienie, Assert.Single(Firma.Lista(Of CDN.DokumentHaMag)()))
    End Sub

    <Fact>
    Public Sub Status_of_an_order_is_read_by_its_foreign_number()
        Zamowienia_W_Optimie()
        Dim Lista = Zamowienia("SKLEP/1", "SKLEP/9")

        JK_Module_Optima.Oddaj_ATR_Status_by_TrN_NumerObcy(Lista, "STATUS", "RO", 308, "APLIKACJA")

        Assert.Equal({"Zrealizowane", Nothing}, Lista.Dokumenty_HA.Select(Function(d) d.StatusDokumentu))
    End Sub

    <Fact>
    Public Sub Orders_already_imported_by_this_program_are_left_out_as_duplicates()
        Zamowienia_W_Optimie()
        ' SKLEP/1 came from this program; SKLEP/2 from another one; SKLEP/3 is an invoice, not an order.
        Dim Lista = Zamowienia("SKLEP/1", "SKLEP/2", "SKLEP/3", "SKLEP/4")

        JK_Module_Optima.Kontrola_Duplikacji_RO_TrN_NumerObcy(True, Lista, "RO", "APLIKACJA")

        Assert.Equal({"SKLEP/2", "SKLEP/3", "SKLEP/4"}, Lista.Dokumenty_HA.Select(Function(d) d.NumerObcyDokumentu))
    End Sub

    ''' <summary>
    ''' The contractor table of Optima's database (the rows given: ID, code, NIP) and the party of a
    ''' VAT document (PL 5260250274) that JK_OPT_Dodaj_KNT_dla_VAT looks for in it.
    ''' </summary>
    Private Function Kontrahent_Dokumentu_VAT(ParamArray Wiersze() As String) As Object
        Tabela("CDN.Kontrahenci", "Knt_KntID int NOT NULL, Knt_Kod nvarchar(50) NOT NULL, Knt_Nip nvarchar(13) NULL")
        For Each Wiersz In Wiersze
            S.Wykonaj(SqlSerwer.Baza_Firmy, "INSERT INTO CDN.Kontrahenci VALUES (" & Wiersz & ")")
        Next
        Dim Podmiot As New JK_Struktury.Podmiot(True)
        Podmiot.Nip_Kraj = "PL"
        Podmiot.Nip = "5260250274"
        Podmiot.Nazwa_rozbij_na_123("Alfa Sp. z o.o.")
        Dim Sesja_Dokumentu = Sesja()
        Dim Dokument As Object = Sesja_Dokumentu.CreateObject("CDN.RejestryVAT").AddNew
        Return JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(JK_Module_Optima.JK_OPT_Login, Sesja_Dokumentu, Dokument, False, Podmiot)
    End Function

    <Fact>
    Public Sub Contractor_of_a_VAT_document_is_found_by_NIP_in_Optimas_table()
        Dim Alfa = Firma.Dodaj(New CDN.Kontrahent With {.Akronim = "ALFA", .NipE = "526-025-02-74", .Nazwa1 = "Alfa"})
        Sprzatanie.Add(Sub() Firma.Lista(Of CDN.Kontrahent)().Remove(Alfa))
        Dim Liczba_Kontrahentow = Firma.Lista(Of CDN.Kontrahent)().Count

        Dim Knt As Object = Kontrahent_Dokumentu_VAT(Alfa.ID & ", 'ALFA', '5260250274'")

        Assert.Equal(Alfa.ID, Knt.ID)
        Assert.Equal(Liczba_Kontrahentow, Firma.Lista(Of CDN.Kontrahent)().Count)
    End Sub

    <Fact>
    Public Sub Contractor_of_a_VAT_document_missing_from_Optimas_table_is_added()
        Dim Liczba_Kontrahentow = Firma.Lista(Of CDN.Kontrahent)().Count
        Sprzatanie.Add(Sub() Firma.Lista(Of CDN.Kontrahent)().RemoveAll(Function(k) k.Akronim = "PL5260250274"))

        Dim Knt As Object = Kontrahent_Dokumentu_VAT("1, '!NIEOKREŚLONY!', ''")

        ' Without Optima's automatic numbering of contractors (CDN.Firma 2177) the code is country + NIP.
        Dim Nowy As CDN.Kontrahent = Firma.Lista(Of CDN.Kontrahent)().Single(Function(k) k.ID = CInt(Knt.ID))
        Assert.Equal("PL5260250274", Nowy.Akronim)
        Assert.Equal("Alfa Sp. z o.o.", Nowy.Nazwa1)
        Assert.Equal(Liczba_Kontrahentow + 1, Firma.Lista(Of CDN.Kontrahent)().Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Zalogowano Then JK_Module_Optima.Wylogowanie(Nothing, True)
        For Each Okno In Okna_Testu
            Okno.Dispose()
        Next
        For Each Akcja In Sprzatanie
            Akcja()
        Next
        For Each Nazwa In Tabele
            S.Wykonaj(SqlSerwer.Baza_Firmy, "DROP TABLE " & Nazwa)
        Next
    End Sub

End Class
