Imports FenmeRia

''' <summary>Finding and adding contractors in Optima (the stand-in), also on VAT documents.</summary>
<Collection("SQL")>
Public Class OptimaKontrahenciTests
    Inherits Optima_Srodowisko

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
    End Sub

    Private Function Podmiot(Kod As String, Nip_Kraj As String, Nip As String, Nazwa As String) As JK_Struktury.Podmiot
        Dim P As New JK_Struktury.Podmiot(True)
        P.Kod = Kod
        P.Nip_Kraj = Nip_Kraj
        P.Nip = Nip
        P.Nazwa_rozbij_na_123(Nazwa)
        P.Adres.Ulica = "Prosta 1"
        P.Adres.KodPocztowy = "00-001"
        P.Adres.Miasto = "Warszawa"
        Return P
    End Function

    ''' <summary>The contractor's row in Optima's table CDN.Kontrahenci.</summary>
    Private Function Kontrahent(Akronim As String) As DataRow
        Return Wiersze("SELECT * FROM CDN.Kontrahenci WHERE Knt_Kod = '" & Akronim & "'")(0)
    End Function

    Private Function Liczba_Kontrahentow() As Integer
        Return Sql("SELECT COUNT(*) FROM CDN.Kontrahenci")
    End Function

    <Fact>
    Public Sub Contractor_is_found_by_NIP_when_the_code_is_unknown()
        Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nip, Knt_NipE) VALUES ('ALFA', '1234563218', '123-456-32-18')")
        Assert.True(Zaloguj())

        Dim Znaleziony As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "123 456 32 18",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego, Podmiot("", "", "1234563218", "Alfa"), True)

        Assert.Equal("ALFA", Znaleziony.Akronim)
    End Sub

    <Fact>
    Public Sub Missing_contractor_is_added_with_its_address_and_attributes()
        Sql("INSERT INTO CDN.DefAtrybuty (DeA_Kod, DeA_Typ) VALUES ('BRANZA', 2)")
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("NOWY", "PL", "5260250274", "Nowa Firma")
        Nowy.Atrybuty_Class.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "BRANZA", .Wartosc = "IT"})

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "5260250274",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod, Nowy, True)

        Assert.Equal("NOWY", Dodany.Akronim)
        Dim Zapisany = Kontrahent("NOWY")
        Assert.Equal("5260250274", Zapisany("Knt_Nip"))
        Assert.Equal("PL", Zapisany("Knt_NipKraj"))
        Assert.Equal("Nowa Firma", Zapisany("Knt_Nazwa1"))
        Assert.Equal("Warszawa", Zapisany("Knt_Miasto"))
        Assert.Equal("00-001", Zapisany("Knt_KodPocztowy"))
        Assert.Equal(CInt(JK_Struktury.RodzajTransakcji_Enum.Krajowa), CInt(Zapisany("Knt_Export")))
        Dim Atrybut As DataRow = Assert.Single(Wiersze("SELECT DeA_Kod, KnA_WartoscTxt FROM CDN.KntAtrybuty INNER JOIN CDN.DefAtrybuty ON DeA_DeAId = KnA_DeAId WHERE KnA_PodmiotId = " & CInt(Zapisany("Knt_KntID"))).Cast(Of DataRow))
        Assert.Equal("BRANZA", Atrybut("DeA_Kod"))
        Assert.Equal("IT", Atrybut("KnA_WartoscTxt"))
    End Sub

    <Fact>
    Public Sub Contractor_is_not_added_without_NIP_or_code()
        Assert.True(Zaloguj())

        Dim Wynik As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod, Podmiot("", "", "", "Bez NIP-u"), True)

        ' The unspecified contractor (ID 1) stands in; nothing is added.
        Assert.Equal(1, Wynik.ID)
        Assert.Equal(1, Liczba_Kontrahentow())
    End Sub

    <Fact>
    Public Sub Invalid_NIP_is_not_stored_but_kept_in_the_name()
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("", "PL", "1234567890", "Firma z błędem")

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Nowy, False)

        Assert.Equal("PL1234567890", Dodany.Akronim)
        Dim Zapisany = Kontrahent("PL1234567890")
        Assert.Equal("", Zapisany("Knt_Nip"))
        Assert.EndsWith(" NIP:PL1234567890", CStr(Zapisany("Knt_Nazwa3")))
    End Sub

    <Fact>
    Public Sub EU_contractor_is_added_for_intra_community_supply()
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("", "DE", "123456789", "Berlin GmbH")

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Nowy, False)

        Assert.Equal("DE123456789", Dodany.Akronim)
        Dim Zapisany = Kontrahent("DE123456789")
        Assert.Equal("DE", Zapisany("Knt_NipKraj"))
        Assert.Equal(CInt(JK_Struktury.RodzajTransakcji_Enum.Dostawa_NabycieWewnatrzwspolnotowa), CInt(Zapisany("Knt_Export")))

        ' The country given only as the address's ISO code.
        Dim Z_Kodem_ISO As JK_Struktury.Podmiot = Podmiot("", "", "987654321", "München GmbH")
        Z_Kodem_ISO.Adres.Kraj_ISO = "DE"
        JK_Module_Optima.JK_OPT_Dodaj_KNT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Z_Kodem_ISO, False)
        Zapisany = Kontrahent("DE987654321")
        Assert.Equal("DE", Zapisany("Knt_NipKraj"))
        Assert.Equal(CInt(JK_Struktury.RodzajTransakcji_Enum.Dostawa_NabycieWewnatrzwspolnotowa), CInt(Zapisany("Knt_Export")))
    End Sub

    <Fact>
    Public Sub NIP_is_checked_by_checksum_and_EU_VAT_numbers_by_their_country_format()
        Assert.True(JK_Module_Optima.SprawdzNIP("", "123-456-32-18"))
        Assert.False(JK_Module_Optima.SprawdzNIP("", "123-456-78-90"))
        Assert.True(JK_Module_Optima.SprawdzNIP("pl", "5260250274"))
        Assert.False(JK_Module_Optima.SprawdzNIP("PL", "5260250275"))
        Assert.True(JK_Module_Optima.SprawdzNIP("DE", "123456789"))
        Assert.False(JK_Module_Optima.SprawdzNIP("DE", "12345678"))
        Assert.True(JK_Module_Optima.SprawdzNIP("EL", "123456789"))
        Assert.True(JK_Module_Optima.SprawdzNIP("AT", "U12345678"))
        Assert.False(JK_Module_Optima.SprawdzNIP("US", "123456789"))
    End Sub

    <Fact>
    Public Sub VAT_document_gets_a_new_contractor_by_its_NIP()
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew

        Dim Knt As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Dokument, False, False, "", "",
            "PL 526-025-02-74", "Firma Sp. z o.o.", "00-001", "Warszawa", "Prosta 1", "22 100 00 00", "biuro@firma.pl")

        Assert.Equal("5260250274", Knt.Akronim)
        Dim Zapisany = Kontrahent("5260250274")
        Assert.Equal("5260250274", Zapisany("Knt_NipE"))
        Assert.Equal("Firma Sp. z o.o.", Zapisany("Knt_Nazwa1"))
        Assert.Equal("Warszawa", Zapisany("Knt_Miasto"))
        Assert.Equal("biuro@firma.pl", Zapisany("Knt_Email"))
    End Sub

    <Fact>
    Public Sub VAT_document_with_an_invalid_NIP_keeps_the_unspecified_contractor_with_the_party_data()
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew

        Dim Knt As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Dokument, False, False, "", "",
            "123-456-78-90", "Jan Kowalski", "00-001", "Warszawa", "Prosta 1", "", "")

        Assert.Equal(1, Knt.ID)
        Assert.Equal(1, Dokument.PodID)
        Assert.Equal("", Dokument.NipE)
        Assert.Equal("Jan Kowalski", Dokument.Nazwa1)
        Assert.Equal("Warszawa", Dokument.KntAdres.Miasto)
        Assert.Equal(1, Liczba_Kontrahentow())
    End Sub

    <Fact>
    Public Sub Unspecified_contractor_on_a_VAT_document_takes_the_party_NIP_and_address()
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew

        Dim Knt As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Dokument, True, Podmiot("", "PL", "5260250274", "Firma Sp. z o.o."))

        Assert.Equal(1, Knt.ID)
        Assert.Equal(1, Dokument.PodID)
        Assert.Equal("5260250274", Dokument.NipE)
        Assert.Equal("PL", Dokument.KntNumerNIP.NIPKraj)
        Assert.Equal("Firma Sp. z o.o.", Dokument.Nazwa1)
        Assert.Equal("Prosta 1", Dokument.KntAdres.Ulica)
    End Sub

    <Fact>
    Public Sub VAT_document_keeps_the_unspecified_contractor_when_no_session_can_be_opened()
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew
        ' The operator's login has ended: a session of it can no longer be opened.
        Dim Login As Object = JK_Module_Optima.JK_OPT_Login
        JK_Module_Optima.Wylogowanie(Nothing, True)

        Dim Knt As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT_dla_VAT(Login, JK_Module_Optima.JK_OPT_Sesja, Dokument, False, Podmiot("", "PL", "5260250274", "Firma Sp. z o.o."))

        Assert.Equal(1, Knt.ID)
        Assert.Equal(1, Dokument.PodID)
        Assert.Equal("Firma Sp. z o.o.", Dokument.Nazwa1)
    End Sub

    <Fact>
    Public Sub Party_and_payer_data_are_set_on_a_VAT_document()
        Assert.True(Zaloguj())
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.RejestryVAT").AddNew
        Dim Platnik = Podmiot("", "PL", "1234563218", "Płatnik S.A.")
        Platnik.Adres.Miasto = "Kraków"
        ' A payer with no second name part and no additional address.
        Platnik.Nazwa2 = Nothing
        Platnik.Adres.AdresDodatkowy = Nothing

        Assert.True(JK_Module_Optima.JK_OPT_Podstaw_dane_Podmiotu_dla_VAT(Dokument, Podmiot("", "PL", "5260250274", "Nabywca Sp. z o.o."), False))
        Assert.True(JK_Module_Optima.JK_OPT_Podstaw_dane_Podmiotu_dla_VAT(Dokument, Platnik, True))
        JK_Module_Optima.JK_OPT_Sesja.Save()

        Dim Zapisany As DataRow = Assert.Single(Wiersze("SELECT * FROM CDN.VatNag").Cast(Of DataRow))
        Assert.Equal("1234563218", Zapisany("VaN_KntNipE"))
        Assert.Equal("Nabywca Sp. z o.o.", Zapisany("VaN_KntNazwa1"))
        Assert.Equal("Warszawa", Zapisany("VaN_PodMiasto"))
        Assert.Equal("Płatnik S.A.", Zapisany("VaN_PlatnikNazwa1"))
        Assert.Equal("Kraków", Zapisany("VaN_PlatnikMiasto"))
    End Sub

End Class
