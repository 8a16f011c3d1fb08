Imports FenmeRia
Imports MT940 = FenmeRia.JK_Struktury.JK_MT940_Wyciagi_Class

''' <summary>
''' The document, product, group, address, licence and bank-statement (MT940) models: their AddNew
''' methods and look-ups.
''' </summary>
Public Class ModeleTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
    End Sub

    <Fact>
    Public Sub Documents_are_found_by_number_and_GUID_and_number_their_lines()
        Dim fa As New JK_Struktury.Dokument_HA_Class With {.NumerPelny = "FS/1/2024"}
        fa.DodajPozycje(New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "T1", .Ilosc = 2})
        fa.DodajPozycje(New JK_Struktury.Dokument_HA_Class.Pozycja_HA With {.KodTowaru = "T2", .Ilosc = 1})
        Assert.Equal({1, 2}, fa.Pozycje.Select(Function(p) p.Pozycja_Lp))
        Assert.NotEqual(Guid.Empty, fa.Pozycje(1).GUID)

        Dim dokumenty As New JK_Struktury.Dokumenty_HA_Class
        Assert.Equal(-1, dokumenty.Oddaj_ID_Dokumentu_By_NumerPelny("FS/1/2024"))
        dokumenty.AddNew(New JK_Struktury.Dokument_HA_Class With {.NumerPelny = "FS/0/2024"})
        dokumenty.AddNew(fa)
        Assert.Equal(2, dokumenty.Lenght())
        Dim znaleziony = dokumenty.Oddaj_Dokument_By_NumerPelny(" fs/1/2024 ")
        Assert.Equal(2, znaleziony.Pozycje.Count)
        Assert.Equal(1, dokumenty.Oddaj_ID_Dokumentu_By_NumerPelny("FS/1/2024"))
        Assert.Equal(-1, dokumenty.Oddaj_ID_Dokumentu_By_NumerPelny("FS/9/2024"))
        ' AddNew gives every document a GUID, by which it is found.
        Dim identyfikator As Guid = dokumenty.Dokumenty_HA(1).GUID
        Assert.NotEqual(Guid.Empty, identyfikator)
        Assert.Equal("FS/1/2024", dokumenty.Oddaj_Dokument_By_GUID(identyfikator).NumerPelny)
    End Sub

    <Fact>
    Public Sub Products_are_numbered_and_found_by_code_EAN_and_number_and_duplicates_are_told()
        Dim towary As New JK_Struktury.Towary_Class
        ' A look-up in an empty list finds nothing and adds nothing.
        Assert.Null(towary.OddajTowar_EAN("5901234123457").KodTowaru)
        Assert.Null(towary.Towary)
        Dim t1 As New JK_Struktury.Towary_Class.Towar_Class(True) With {.KodTowaru = "ŚRUBA-6", .EAN = "5901234123457", .TowarID = 11}
        Dim t2 As New JK_Struktury.Towary_Class.Towar_Class(True) With {.KodTowaru = "NAKRĘTKA", .NrKatalogowy = "N-6", .TowarID = 12}
        Assert.True(towary.CzyTowarUnikalny(t1))
        towary.DodajTowar(t1)
        towary.DodajTowar(t2)

        Assert.Equal("ŚRUBA-6", towary.OddajTowar_EAN(" 5901234123457 ").KodTowaru)
        Assert.Equal(12, towary.OddajTowar_KOD("nakrętka").TowarID)
        Assert.Equal("NAKRĘTKA", towary.OddajTowar_AutoIncrement_ID(2).KodTowaru)
        Assert.Equal("ŚRUBA-6", towary.OddajTowar_GUID(towary.Towary(0).GUID).KodTowaru)
        Assert.Null(towary.OddajTowar_ID(99).KodTowaru)

        ' The same code, EAN or catalogue number (any case) makes a product not unique.
        Assert.False(towary.CzyTowarUnikalny(New JK_Struktury.Towary_Class.Towar_Class(True) With {.KodTowaru = "inny", .NrKatalogowy = "n-6"}))
        Assert.True(towary.CzyTowarUnikalny(New JK_Struktury.Towary_Class.Towar_Class(True) With {.KodTowaru = "INNY"}))

        ' A product without an EAN is passed over by the EAN look-up.
        towary.DodajTowar(New JK_Struktury.Towary_Class.Towar_Class With {.KodTowaru = "PODKŁADKA"})
        Assert.Null(towary.OddajTowar_EAN("5900000000000").KodTowaru)
    End Sub

    <Fact>
    Public Sub Groups_get_paths_from_their_parents_and_are_picked_by_path()
        Dim grupy As New JK_Struktury.Grupy_Class With {.Separator_Grup = "\", .Co_Zawiera_Sciezka_Grup = JK_Struktury.Grupy_Class.Co_Zawiera_Sciezka_Grup_Enum.Nazwa}
        grupy.AddNew(New JK_Struktury.Grupy_Class.Grupa With {.ID = 1, .ParentID = 1, .Kod = "GŁÓWNA", .Nazwa = "GRUPA GŁÓWNA"})
        grupy.AddNew(New JK_Struktury.Grupy_Class.Grupa With {.ID = 2, .ParentID = 1, .Kod = "ROŚ", .Nazwa = "Rośliny"})
        grupy.AddNew(New JK_Struktury.Grupy_Class.Grupa With {.ID = 3, .ParentID = 2, .Kod = "KWI", .Nazwa = "Kwiaty"})
        grupy.AddNew(New JK_Struktury.Grupy_Class.Grupa With {.ID = 4, .ParentID = 1, .Kod = "NAR", .Nazwa = "Narzędzia"})

        Assert.Equal("GRUPA GŁÓWNA\Rośliny\Kwiaty\", grupy.Oddaj_Grupe_By_Kod("KWI").Sciezka)
        Assert.Equal(4, grupy.Oddaj_Grupe_By_Kod("NAR").ID)

        ' Below the start group, without the start group itself...
        Dim podrzedne = grupy.Oddaj_Grupy_By_Sciezka("grupa główna\rośliny", True)
        Assert.Equal({"KWI"}, podrzedne.Select(Function(g) g.Kod))
        ' ...with it when so set...
        grupy.Czy_Wysylac_Z_Grupy_Top = True
        Assert.Equal({"ROŚ", "KWI"}, grupy.Oddaj_Grupy_By_Sciezka("GRUPA GŁÓWNA\Rośliny\", True).Select(Function(g) g.Kod))
        ' ...or only the group on that path.
        Assert.Equal({"ROŚ"}, grupy.Oddaj_Grupy_By_Sciezka("GRUPA GŁÓWNA\Rośliny", False).Select(Function(g) g.Kod))
    End Sub

    <Fact>
    Public Sub Addresses_are_found_by_kind_and_GUID_and_joined_once_each()
        Dim adresy As New JK_Struktury.Adresy_Class
        adresy.Adres_AddNew(New JK_Struktury.Adresy_Class.Adres(True) With {.Miasto = "Kraków", .TypAdresu = JK_Struktury.Adresy_Class.Adres._TypAdresu.Korespondencyjny})
        adresy.Adres_AddNew(New JK_Struktury.Adresy_Class.Adres(True) With {.Kraj = "Polska", .KodPocztowy = "00-001", .Miasto = "Warszawa", .Ulica = "Prosta", .NrDomu = "5", .NrLokalu = "2"})

        Dim podstawowy = adresy.OddajAdres(JK_Struktury.Adresy_Class.Adres._TypAdresu.Podstawowy)
        Assert.Equal("Warszawa", podstawowy.Miasto)
        Assert.Equal(1, adresy.Oddaj_Adres_By_Guid(adresy.Adresy(1).Guid))
        Assert.Equal(-1, adresy.Oddaj_Adres_By_Guid(Guid.NewGuid()))
        Assert.Equal("Polska, 00-001, Warszawa, Prosta, 5, 2", podstawowy.Adres_Pelny(", "))
        Assert.Equal("Kraków", adresy.Adresy(0).Adres_Pelny())
    End Sub

    <Fact>
    Public Sub Licences_are_found_by_NIP()
        Dim licencje As New JK_Struktury.Licencje_Class
        Dim demo As New JK_Struktury.Licencja(True)
        Assert.Equal("DEMO", demo.Wariant)
        licencje.AddNew(New JK_Struktury.Licencja(True) With {.Nip = "5260250274"})
        licencje.AddNew(New JK_Struktury.Licencja(True) With {.Nip = "1234563218", .Wariant = "PRO"})
        Assert.Equal(2, licencje.Lenght())
        Assert.Equal(1, licencje.Oddaj_Licencje_by_NIP_ret_Index("1234563218"))
        Assert.Equal(-1, licencje.Oddaj_Licencje_by_NIP_ret_Index("0000000000"))
    End Sub

    <Fact>
    Public Sub MT940_statements_sum_income_and_outgoings_and_are_found_by_number_and_database()
        Dim wyciagi As New MT940.JK_MT940_Wyciagi
        Assert.Null(wyciagi.Oddaj_Wyciagi_per_Nazwa_Bazy_CDN("FIRMA1").Wyciagi)
        Dim w As New MT940.JK_MT940_Wyciag With {.Nazwa_Bazy_CDN = "Firma1", .Numer_Wyciągu = "WB/1/2024", .Data_Wyciagu = New Date(2024, 1, 31), .Saldo_Otwarcia = 1000}
        Dim p As New MT940.JK_MT940_Pozycja
        p.Dodaj_Element_Pozycji(New MT940.JK_MT940_Pozycja_Element With {.Kierunek = MT940.JK_MT940_Pozycja_Element.Kierunek_Kwoty.Przychod, .Kwota = 250.5, .Opis_Tranzakcji = "Zapłata za FS/1/2024"})
        p.Dodaj_Element_Pozycji(New MT940.JK_MT940_Pozycja_Element With {.Kierunek = MT940.JK_MT940_Pozycja_Element.Kierunek_Kwoty.Rozchod, .Kwota = 100})
        w.Dodaj_Pozycje(p)
        w.Dodaj_Pozycje(New MT940.JK_MT940_Pozycja With {.Elementy = {New MT940.JK_MT940_Pozycja_Element With {.Kierunek = MT940.JK_MT940_Pozycja_Element.Kierunek_Kwoty.Rozchod, .Kwota = 20.25}}})
        wyciagi.DodajWyciag(w)
        wyciagi.DodajWyciag(New MT940.JK_MT940_Wyciag With {.Nazwa_Bazy_CDN = "firma2 ", .Numer_Wyciągu = "WB/2/2024"})

        Dim pierwszy = wyciagi.Wyciagi(0)
        Assert.Equal(250.5, pierwszy.Przychod_Suma_Wartosc_Pozycji)
        Assert.Equal(120.25, pierwszy.Rozchod_Suma_Wartosc_Pozycji)
        Assert.Equal(-100.0, pierwszy.Pozycje(0).Elementy(1).Kwota_Kierunkowa)
        Assert.Equal(1, wyciagi.SzukajWyciag(" wb/2/2024"))
        Assert.Equal(-1, wyciagi.SzukajWyciag("WB/3/2024"))
        Assert.Equal({"FIRMA1", "FIRMA2"}, wyciagi.Lista_Baz_CDN)
        Assert.Equal("WB/2/2024", Assert.Single(wyciagi.Oddaj_Wyciagi_per_Nazwa_Bazy_CDN("FIRMA2").Wyciagi).Numer_Wyciągu)
    End Sub

End Class
