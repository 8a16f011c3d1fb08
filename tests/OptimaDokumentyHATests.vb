Imports FenmeRia

''' <summary>
''' Trade/warehouse (HA) documents in Optima (the stand-in): positions, attributes, the numerator
''' and the foreign number.
''' </summary>
<Collection("SQL")>
Public Class OptimaDokumentyHATests
    Inherits Optima_Srodowisko

    Private ReadOnly Odbiorca As Integer

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
        Sql("INSERT INTO CDN.Towary (Twr_Kod, Twr_Nazwa, Twr_JM) VALUES ('T1', 'Towar 1', 'szt'), ('T2', 'Towar 2', 'kg')")
        Sql("INSERT INTO CDN.TwrStawki (TwV_TwrID, TwV_KodKraju, TwV_Stawka) SELECT Twr_TwrID, 'DE', 19 FROM CDN.Towary WHERE Twr_Kod = 'T2'")
        Sql("INSERT INTO CDN.DokDefinicje (DDf_Symbol, DDf_Klasa, DDf_Numeracja) VALUES ('FA', 302, '@symbol/@numer/@rok')")
        Sql("INSERT INTO CDN.DefAtrybuty (DeA_Kod, DeA_Format) VALUES ('UWAGI', 1), ('OPIS_POZ', 1), ('DOSTAWA', 4), ('WAGA', 2), ('ZDJECIE', 5)")
        Odbiorca = Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nip, Knt_NipE) VALUES ('ALFA', '1234563218', '1234563218')")
        Assert.True(Zaloguj())
    End Sub

    ''' <summary>A new sales invoice (type 302) of ALFA in the session, as the importing apps make it.</summary>
    Private Function Nowa_Faktura() As Object
        Dim Dokument As Object = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag").AddNew
        Dokument.TypDokumentu = 302
        Dokument.Rodzaj = 302000
        Dokument.Platnik = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = 'ALFA'")
        Return Dokument
    End Function

    Private Shared Function Pozycja(Kod As String, Ilosc As Double, Cena As Double) As JK_Struktury.Dokument_HA_Class.Pozycja_HA
        Dim P As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
        P.Inicjuj_Wartosci()
        P.KodTowaru = Kod
        P.Ilosc = Ilosc
        P.CenaT = Cena
        Return P
    End Function

    ''' <summary>The saved documents (CDN.TraNag).</summary>
    Private Function Zapisane() As IEnumerable(Of DataRow)
        Return Wiersze("SELECT * FROM CDN.TraNag").Cast(Of DataRow)
    End Function

    <Fact>
    Public Sub Invoice_is_added_with_positions_and_attributes_and_numbered()
        Dim Dokument As Object = Nowa_Faktura()
        Dim Z_Rabatem = Pozycja("T2", 1.5, 40)
        Z_Rabatem.Rabat = 10
        Z_Rabatem.Nazwa = "Towar 2 na wagę"

        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {Pozycja("T1", 2, 10), Z_Rabatem}))
        Assert.Equal("Dodano atrybut: UWAGI = pilne", JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Dokumentu(Dokument, "UWAGI", "pilne"))
        JK_Module_Optima.JK_OPT_Sesja.Save()

        Dim Faktura As DataRow = Assert.Single(Zapisane())
        Assert.Equal("FA/1/" & Today.Year, Faktura("TrN_NumerPelny"))
        Assert.Equal(Odbiorca, CInt(Faktura("TrN_PlatnikID")))
        Assert.Equal(91.02D, CDec(Faktura("TrN_RazemBruttoWal")))
        Dim Elementy = Wiersze("SELECT * FROM CDN.TraElem INNER JOIN CDN.Towary ON Twr_TwrID = TrE_TwrId WHERE TrE_TrNId = " & CInt(Faktura("TrN_TrNID")) & " ORDER BY TrE_Lp").Cast(Of DataRow).ToList
        Assert.Equal({1, 2}, Elementy.Select(Function(e) CInt(e("TrE_Lp"))))
        Assert.Equal({"T1", "T2"}, Elementy.Select(Function(e) CStr(e("Twr_Kod"))))
        Assert.Equal(2D, CDec(Elementy(0)("TrE_Ilosc")))
        Assert.Equal(10D, CDec(Elementy(0)("TrE_Cena0")))
        Assert.Equal("kg", Elementy(1)("TrE_JM"))
        Assert.Equal(40D, CDec(Elementy(1)("TrE_Cena0")))
        Assert.Equal(10D, CDec(Elementy(1)("TrE_Rabat")))
        Assert.Equal("Towar 2 na wagę", Elementy(1)("TrE_TwrNazwa"))
        Dim Uwagi As DataRow = Assert.Single(Wiersze("SELECT * FROM CDN.DokAtrybuty WHERE DAt_TrNId = " & CInt(Faktura("TrN_TrNID"))).Cast(Of DataRow))
        Assert.Equal("UWAGI", Uwagi("DAt_Kod"))
        Assert.Equal("pilne", Uwagi("DAt_WartoscTxt"))
    End Sub

    <Fact>
    Public Sub Import_stops_at_a_product_Optima_does_not_know()
        Dim Dokument As Object = Nowa_Faktura()

        Dim Nieznany = Pozycja("XX", 1, 10)
        Nieznany.EAN = "5900000000017"

        Assert.False(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {Pozycja("T1", 1, 10), Nieznany, Pozycja("T2", 1, 10)}))

        ' The positions before the unknown product stay; none after it is added.
        Assert.Equal({"T1"}, CType(Dokument, CDN.DokumentHaMag).Elementy.Lista.Select(Function(e) e.TowarKod))
    End Sub

    <Fact>
    Public Sub Position_given_by_EAN_only_takes_the_product_of_that_EAN()
        Sql("INSERT INTO CDN.Towary (Twr_Kod, Twr_Nazwa, Twr_JM, Twr_EAN) VALUES ('T3', 'Towar 3', 'szt', '5900000000024')")
        Dim Dokument As Object = Nowa_Faktura()
        Dim Po_EAN = Pozycja(Nothing, 1, 10)
        Po_EAN.EAN = "5900000000024"

        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {Po_EAN}))
        Assert.Equal("T3", Assert.Single(CType(Dokument, CDN.DokumentHaMag).Elementy.Lista).TowarKod)
    End Sub

    <Fact>
    Public Sub Positions_are_not_added_to_a_document_out_of_the_buffer()
        Dim Dokument As Object = Nowa_Faktura()
        Dokument.Bufor = 0

        Assert.False(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA2(JK_Module_Optima.JK_OPT_Sesja, Dokument, New List(Of JK_Struktury.Dokument_HA_Class.Pozycja_HA) From {Pozycja("T1", 1, 10)}))
        Assert.Empty(CType(Dokument, CDN.DokumentHaMag).Elementy.Lista)
    End Sub

    <Fact>
    Public Sub VAT_rate_follows_the_payer_country_or_reverse_charge()
        Sql("UPDATE CDN.Kontrahenci SET Knt_Kraj = 'Niemcy' WHERE Knt_KntID = " & Odbiorca)
        Dim Dokument As Object = Nowa_Faktura()
        Dim Pozycje As New List(Of JK_Struktury.Dokument_HA_Class.Pozycja_HA) From {Pozycja("T2", 1, 100)}

        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA2(JK_Module_Optima.JK_OPT_Sesja, Dokument, Pozycje, Czy_Ustawiac_Satwki_VAT:=True))
        Dokument.Export = JK_Struktury.RodzajTransakcji_Enum.wewnątrzunijny_podatnikiem_jest_nabywca
        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA2(JK_Module_Optima.JK_OPT_Sesja, Dokument, Pozycje, Czy_Ustawiac_Satwki_VAT:=True))

        Dim Elementy = CType(Dokument, CDN.DokumentHaMag).Elementy.Lista
        Assert.Equal(19, Elementy(0).Stawka)
        Assert.Equal(0, Elementy(1).Stawka)
        Assert.Equal(CInt(JK_Struktury.StawkaVAT_Flaga_Enum.Nie_podlega), Elementy(1).Flaga)
    End Sub

    <Fact>
    Public Sub Rent_positions_are_added_with_their_discount()
        Dim Dokument As Object = Nowa_Faktura()
        Dim Czynsz As New JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class.Pozycja_HA_Czynsze
        Czynsz.Inicjuj_Wartosci()
        Czynsz.KodTowaru = "T1"
        Czynsz.Ilosc = 1
        Czynsz.CenaT = 1000
        Czynsz.Rabat = 5
        Czynsz.Opis = "Czynsz za styczeń"

        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA2(JK_Module_Optima.JK_OPT_Sesja, Dokument, New List(Of JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class.Pozycja_HA_Czynsze) From {Czynsz}))

        Dim Element As CDN.ElementHaMag = Assert.Single(CType(Dokument, CDN.DokumentHaMag).Elementy.Lista)
        Assert.Equal(1000, Element.Cena0)
        Assert.Equal(950, Element.CenaT)
        Assert.Equal("Czynsz za styczeń", Element.TowarOpis)
    End Sub

    <Fact>
    Public Sub Position_added_for_a_conversion_takes_its_unit_and_quantity()
        Dim Dokument As Object = Nowa_Faktura()
        ' This function takes 0 for a value not given (no Inicjuj_Wartosci).
        Dim P As New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "T2", .Ilosc = 2.5, .CenaT = 12, .JM = "t"}

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().dodaj_pozycje_dokumentuHA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {P})

        Dim Element As CDN.ElementHaMag = Assert.Single(CType(Dokument, CDN.DokumentHaMag).Elementy.Lista)
        Assert.Equal(Element.ID, Wynik.new_ID)
        Assert.Equal("t", Element.JM)
        Assert.Equal(2.5, Element.IloscJM)

        ' A position given by the product's ID, with no code, takes that product.
        Dim Po_ID As New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.TwrID = Wiersze("SELECT Twr_TwrID FROM CDN.Towary WHERE Twr_Kod = 'T1'")(0)(0), .KodTowaru = "", .Ilosc = 1}
        Assert.Equal("Dodano pozycje dokumentu.", New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().dodaj_pozycje_dokumentuHA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {Po_ID}).za)
        Assert.Equal("T1", CType(Dokument, CDN.DokumentHaMag).Elementy.Lista(1).TowarKod)
    End Sub

    <Fact>
    Public Sub Position_for_a_conversion_with_an_unknown_product_reports_the_error()
        Dim Dokument As Object = Nowa_Faktura()
        Dim Komunikat As String = Nothing
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                   Komunikat = f.Label1.Text
                                                   Okna.Kliknij(f, "OK_Button")
                                               End Sub)

        Dim Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().dodaj_pozycje_dokumentuHA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "XX", .Ilosc = 1}})

        Assert.Equal(-1, Wynik.new_ID)
        Assert.StartsWith("#CBłąd (dodaj_pozycje_dokumentuHA)", Wynik.za)
        Assert.Contains("dodaj_pozycje_dokumentuHA", Komunikat)

        ' Unknown after a known one: the import stops there and is reported as failed too.
        Wynik = New JK_Module_Optima.JK_OPT_przeksztalczenia_dokumentow().dodaj_pozycje_dokumentuHA(JK_Module_Optima.JK_OPT_Sesja, Nowa_Faktura(),
            {New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "T1", .Ilosc = 1}, New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "XX", .Ilosc = 1}})
        Assert.Equal(-1, Wynik.new_ID)
        Assert.StartsWith("#C", Wynik.za)
    End Sub

    <Fact>
    Public Sub Position_attributes_are_split_at_100_characters()
        Dim Dokument As Object = Nowa_Faktura()
        Dim P = Pozycja("T1", 1, 10)
        P.Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "OPIS_POZ", .Wartosc = New String("a"c, 100) & New String("b"c, 50)})

        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Pozycje_HA(JK_Module_Optima.JK_OPT_Sesja, Dokument, {P}))

        Dim Atrybuty = CType(Dokument, CDN.DokumentHaMag).Elementy.Lista(0).Atrybuty.Lista
        Assert.Equal({New String("a"c, 100), New String("b"c, 50)}, Atrybuty.Select(Function(a) a.Wartosc))
    End Sub

    <Fact>
    Public Sub Document_attribute_added_by_its_definition_ID()
        Dim Dokument As Object = Nowa_Faktura()
        Dim Uwagi As Integer = Wiersze("SELECT DeA_DeAID FROM CDN.DefAtrybuty WHERE DeA_Kod = 'UWAGI'")(0)(0)

        Assert.Equal("Dodano atrybut: UWAGI = ZAM/78", JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Dokumentu(Dokument, Uwagi, "ZAM/78"))
        Assert.Equal("UWAGI", Assert.Single(CType(Dokument, CDN.DokumentHaMag).Atrybuty.Lista).Kod)
    End Sub

    <Fact>
    Public Sub Attributes_take_the_form_of_their_definition()
        Dim Dokument As Object = Nowa_Faktura()

        ' A value that is no date is refused (the user closes the message) and leaves no attribute behind.
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k) Okna.Kliknij(k, "OK_Button"))
        Assert.False(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "DOSTAWA", "jutro"))
        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "DOSTAWA", "2024-03-01"))
        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "WAGA", "12,5"))
        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "UWAGI", "pierwsza"))
        ' An existing attribute is updated when asked, not added twice; binary ones are skipped.
        Assert.True(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "uwagi", "druga", True))
        Assert.False(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "ZDJECIE", "x"))
        Assert.False(JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Dokument, JK_Module_Optima.JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_DokumentuHA, False, "BRAK", "x"))

        Dim Atrybuty = CType(Dokument, CDN.DokumentHaMag).Atrybuty.Lista
        Assert.Equal({"DOSTAWA", "WAGA", "UWAGI"}, Atrybuty.Select(Function(a) a.Kod))
        Assert.Equal(CStr(Module_JK_Funkcje.JK_Data_to_Data_Clarion(New Date(2024, 3, 1))), Atrybuty(0).Wartosc)
        Assert.Equal("12.5", Atrybuty(1).Wartosc)
        Assert.Equal("druga", Atrybuty(2).Wartosc)
    End Sub

    <Fact>
    Public Sub Foreign_number_sets_the_number_and_register_of_the_numerator()
        Sql("INSERT INTO CDN.DokDefinicje (DDf_Symbol, DDf_Klasa, DDf_Numeracja) VALUES ('FS', 302, '@symbol/@rejestr/@numer/@rok')")
        Dim Dokument As Object = Nowa_Faktura()
        Dokument.Numerator.DefinicjaDokumentu = JK_Module_Optima.JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").Item("DDf_Symbol = 'FS'")

        JK_Module_Optima.Ustaw_Obcy_NumerPelny(Dokument.Numerator, "FS/SKLEP/15/2024")
        JK_Module_Optima.JK_OPT_Sesja.Save()

        Assert.Equal("FS/SKLEP/15/" & Today.Year, Assert.Single(Zapisane())("TrN_NumerPelny"))
    End Sub

    <Fact>
    Public Sub Foreign_number_of_another_form_leaves_Optima_numbering()
        Dim Dokument As Object = Nowa_Faktura()

        JK_Module_Optima.Ustaw_Obcy_NumerPelny(Dokument.Numerator, "15-2024")
        JK_Module_Optima.JK_OPT_Sesja.Save()

        Assert.Contains("Złe dopasowanie formatów", Module_Form_Status.Form_Status_Ostatni_Komunikat)
        Assert.Equal("FA/1/" & Today.Year, Assert.Single(Zapisane())("TrN_NumerPelny"))
    End Sub

    <Fact>
    Public Sub Orders_with_a_status_to_skip_are_left_out_of_the_import()
        Dim Zamowienia As New JK_Struktury.Dokumenty_HA_Class
        For Each Para In {({"Z/1", "Anulowane"}), ({"Z/2", Nothing}), ({"Z/3", " zrealizowane "}), ({"Z/4", "Nowe"})}
            Zamowienia.AddNew(New JK_Struktury.Dokument_HA_Class With {.NumerObcyDokumentu = Para(0), .StatusDokumentu = Para(1)})
        Next

        JK_Module_Optima.Kontrola_Dopuszczenia_Dokumentu_Do_Importu(Zamowienia, "Anulowane;Zrealizowane")

        Assert.Equal({"Z/2", "Z/4"}, Zamowienia.Dokumenty_HA.Select(Function(d) d.NumerObcyDokumentu))
        ' An empty list skips nothing, also not the order without a status.
        JK_Module_Optima.Kontrola_Dopuszczenia_Dokumentu_Do_Importu(Zamowienia, "")
        Assert.Equal({"Z/2", "Z/4"}, Zamowienia.Dokumenty_HA.Select(Function(d) d.NumerObcyDokumentu))
    End Sub

    <Fact>
    Public Sub KSeF_description_of_a_position_is_added_to_its_KSeF_values()
        Dim Wartosci As String = "{""Contracts"": null, ""AdditionalDescriptions"": [{""Key"": ""Partia"", ""Value"": ""A1""}], ""SelfDrivenExport"": null}"

        Dim Wynik As String = JK_KSeF_Module.Jeszcze_NIE_GOTOWE_JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci("Kolor", "zielony ""jasny""", Wartosci)

        Assert.Equal("{""Contracts"": null, ""AdditionalDescriptions"": [{""Key"": ""Partia"", ""Value"": ""A1""},{""Key"": ""Kolor"", ""Value"": ""zielony \""jasny\""""}], ""SelfDrivenExport"": null}", Wynik)
    End Sub

End Class
