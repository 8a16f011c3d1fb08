Imports FenmeRia

''' <summary>Finding and adding contractors in Optima (the stand-in), also on VAT documents.</summary>
Public Class OptimaKontrahenciTests
    Inherits Optima_Srodowisko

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

    Private Function Kontrahent(Akronim As String) As CDN.Kontrahent
        Return Firma.Lista(Of CDN.Kontrahent)().Find(Function(k) k.Akronim = Akronim)
    End Function

    <Fact>
    Public Sub Contractor_is_found_by_NIP_when_the_code_is_unknown()
        Firma.Dodaj(New CDN.Kontrahent With {.Akronim = "ALFA", .NipE = "123-456-32-18"})
        Assert.True(Zaloguj())

        Dim Znaleziony As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "123 456 32 18",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_valrelio_nie_ma_Enum.Uzyj_Nieokreslonego, Podmiot("", "", "1234563218", "Alfa"), True)

        Assert.Equal("ALFA", Znaleziony.Akronim)
    End Sub

    <Fact>
    Public Sub Missing_contractor_is_added_with_its_address_and_attributes()
        Firma.Dodaj(New CDN.DefAtrybut With {.Kod = "BRANZA", .Typ = 2})
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("NOWY", "PL", "5260250274", "Nowa Firma")
        Nowy.Atrybuty_Class.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "BRANZA", .Wartosc = "IT"})

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "5260250274",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_valrelio_nie_ma_Enum.Dodaj_Kontrahenta_valrelio_jest_NIP_lub_Kod, Nowy, True)

        Assert.Equal("NOWY", Dodany.Akronim)
        Dim Zapisany As CDN.Kontrahent = Kontrahent("NOWY")
        Assert.NotNull(Zapisany)
        Assert.Equal("5260250274", Zapisany.NumerNIP.Nip)
        Assert.Equal("PL", Zapisany.NumerNIP.NIPKraj)
        Assert.Equal("Nowa Firma", Zapisany.Nazwa1)
        Assert.Equal("Warszawa", Zapisany.Adres.Miasto)
        Assert.Equal("00-001", Zapisany.Adres.KodPocztowyZKreska)
        Assert.Equal(CInt(JK_Struktury.RodzajTransakcji_Enum.Krajowa), Zapisany.Export)
        Dim Atrybut As CDN.Atrybut = Assert.Single(Zapisany.Atrybuty.Lista)
        Assert.Equal("BRANZA", Atrybut.Kod)
        Assert.Equal("IT", Atrybut.Wartosc)
    End Sub

    <Fact>
    Public Sub Contractor_is_not_added_without_NIP_or_code()
        Assert.True(Zaloguj())

        Dim Wynik As Object = JK_Module_Optima.JK_OPT_Odszukaj_Kontrahenta(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, "",
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie,
            JK_Module_Optima.JK_OPT_Oddaj_Kontrahenta_akcja_valrelio_nie_ma_Enum.Dodaj_Kontrahenta_valrelio_jest_NIP_lub_Kod, Podmiot("", "", "", "Bez NIP-u"), True)

        ' The unspecified contractor (ID 1) stands in; nothing is added.
        Assert.Equal(1, Wynik.ID)
        Assert.Single(Firma.Lista(Of CDN.Kontrahent)())
    End Sub

    <Fact>
    Public Sub Invalid_NIP_is_not_stored_but_kept_in_the_name()
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("", "PL", "1234567890", "Firma z błędem")

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Nowy, False)

        Assert.Equal("PL1234567890", Dodany.Akronim)
        Dim Zapisany As CDN.Kontrahent = Kontrahent("PL1234567890")
        Assert.Equal("", Zapisany.NumerNIP.Nip)
        Assert.EndsWith(" NIP:PL1234567890", Zapisany.Nazwa3)
    End Sub

    <Fact>
    Public Sub EU_contractor_is_added_for_intra_community_supply()
        Assert.True(Zaloguj())
        Dim Nowy As JK_Struktury.Podmiot = Podmiot("", "DE", "123456789", "Berlin GmbH")

        Dim Dodany As Object = JK_Module_Optima.JK_OPT_Dodaj_KNT(JK_Module_Optima.JK_OPT_Login, JK_Module_Optima.JK_OPT_Sesja, Nowy, False)

        Assert.Equal("DE123456789", Dodany.Akronim)
        Dim Zapisany As CDN.Kontrahent = Kontrahent("DE123456789")
        Assert.Equal("DE", Zapisany.NumerNIP.NIPKraj)
        Assert.Equal(CInt(JK_Struktury.RodzajTransakcji_Enum.Dostawa_NabycieWewnatrzwspolnotowa), Zapisany.Export)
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
        Dim Zapisany As CDN.Kontrahent = Kontrahent("5260250274")
        Assert.Equal("5260250274", Zapisany.NipE)
        Assert.Equal("Firma Sp. z o.o.", Zapisany.Nazwa1)
        Assert.Equal("Warszawa", Zapisany.Adres.Miasto)
        Assert.Equal("biuro@firma.pl", Zapisany.Email)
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
        Assert.Single(Firma.Lista(Of CDN.Kontrahent)())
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

End Class
