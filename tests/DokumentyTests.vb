Imports System.Globalization
Imports System.Threading
Imports FenmeRia
Imports Czynsze = FenmeRia.JK_Struktury.Dokumenty_HA_Czynsze_Class
Imports Dokument_Czynsze = FenmeRia.JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class

''' <summary>
''' Document models and their totals: rent invoices (Dokumenty_HA_Czynsze_Class) priced from net or
''' from gross (Typ_NB).
''' </summary>
Public Class DokumentyTests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = _Kultura
    End Sub

    Private Shared Function Pozycja(rodzaj As Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu, cena As Double, ilosc As Double, vat As Double) As Dokument_Czynsze.Pozycja_HA_Czynsze
        Dim p As New Dokument_Czynsze.Pozycja_HA_Czynsze
        p.Inicjuj_Wartosci()
        p.RodzajCzynszu = rodzaj
        p.KodTowaru = rodzaj.ToString
        p.Nazwa = rodzaj.ToString
        p.CenaT = cena
        p.CenaWWD = cena
        p.Ilosc = ilosc
        p.StawkaVAT = vat
        p.JM = "m2"
        Return p
    End Function

    <Fact>
    Public Sub Rent_invoice_priced_net_rounds_the_gross_unit_price_before_the_quantity()
        Dim fa As New Dokument_Czynsze With {.Typ_NB = JK_Struktury.Dokument_Typ_NB_Enum.Liczony_Od_Netto}
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Ogrzewanie, 8.13, 100, 23))
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Marketing, 12.34, 3, 23))
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Czynsz, 1500, 1, 8))

        ' 8.13 x 1.23 = 9.9999 -> 10.00 a unit, x 100 = 1000.00 (not 999.99).
        Assert.Equal(1000.0, fa.Ogrzewanie)
        Assert.Equal(45.54, fa.Marketing)
        Assert.Equal(1620.0, fa.Czynsz)
        Assert.Equal(813 + 37.02 + 1500, CDbl(fa.RazemNetto_Z_Pozycji), 6)
        Assert.Equal(1000 + 45.54 + 1620, CDbl(fa.RazemBrutto_Z_Pozycji), 6)
        ' VAT is gross minus net, so the three totals always agree to the grosz.
        Assert.Equal(187 + 8.52 + 120, CDbl(fa.RazemVAT_Z_Pozycji), 6)

        ' Lines are numbered and get their own GUID; removing by GUID drops that line.
        Assert.Equal({1, 2, 3}, fa.Pozycje.Select(Function(p) p.Pozycja_Lp))
        fa.Remove_By_GUID(fa.Pozycje(1).GUID)
        Assert.Equal(0.0, fa.Marketing)
        Assert.Equal(2, fa.Pozycje.Count)
        Assert.Contains("[Czynsz]" & ChrW(160) & "Czynsz,", fa.Pokaz_Pozycje_Jako_Kolumne)
    End Sub

    <Fact>
    Public Sub Rent_invoice_priced_gross_rounds_the_net_unit_price_before_the_quantity()
        Dim fa As New Dokument_Czynsze With {.Typ_NB = JK_Struktury.Dokument_Typ_NB_Enum.Liczony_Od_Brutto}
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Woda, 10, 100, 23))
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Marketing, 15.18, 3, 23))

        ' 10.00 / 1.23 = 8.1300 -> 8.13 a unit, x 100 = 813.00 (not 813.01).
        Assert.Equal(813 + 37.02, CDbl(fa.RazemNetto_Z_Pozycji), 6)
        Assert.Equal(1000 + 45.54, CDbl(fa.RazemBrutto_Z_Pozycji), 6)
        Assert.Equal(187 + 8.52, CDbl(fa.RazemVAT_Z_Pozycji), 6)
        Assert.Equal(1000.0, fa.Woda)
        Assert.Equal(45.54, fa.Marketing)
    End Sub

    <Fact>
    Public Sub Rent_invoice_stored_totals_count_the_quantity_and_drop_a_removed_line()
        Dim fa As New Dokument_Czynsze With {.Typ_NB = JK_Struktury.Dokument_Typ_NB_Enum.Liczony_Od_Netto}
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Ogrzewanie, 8.13, 100, 23))
        fa.DodajPozycje(Pozycja(Dokument_Czynsze.Pozycja_HA_Czynsze_RodzajCzynszu.Czynsz, 1500, 1, 8))
        Assert.Equal(2313.0, fa.RazemNetto, 6)
        Assert.Equal(306.99, fa.RazemVAT, 6)
        Assert.Equal(2619.99, fa.RazemBrutto, 6)

        fa.Remove_By_GUID(fa.Pozycje(0).GUID)
        Assert.Equal(1500.0, fa.RazemNetto, 6)
        Assert.Equal(120.0, fa.RazemVAT, 6)
        Assert.Equal(1620.0, fa.RazemBrutto, 6)
    End Sub

    <Fact>
    Public Sub Rent_invoice_JPK_codes_are_listed_and_found()
        Dim fa As New Dokument_Czynsze
        Assert.Equal(-1, fa.JPK_Kod_Odszukaj_By_Kod("GTU_12"))
        fa.JPK_Kody_AddNew(New JK_Struktury.JPK_Kod_Class With {.Kod = "GTU_12"})
        fa.JPK_Kody_AddNew(New JK_Struktury.JPK_Kod_Class With {.Kod = "TP"})
        Assert.Equal(1, fa.JPK_Kod_Odszukaj_By_Kod("TP"))
        Assert.Equal("GTU_12" & vbNewLine & "TP", fa.JPK_Kod_Oddaj_Kody())
        Assert.Equal("GTU_12;TP;", fa.JPK_Kod_Oddaj_Kody(";"))

        Dim lista As New Czynsze
        ' Look-ups in the empty list add no empty document and find nothing.
        lista.Oddaj_Dokument_By_GUID(Guid.NewGuid)
        Assert.Equal(-1, lista.Oddaj_ID_Dokumentu_By_NumerPelny("FV/1"))
        lista.AddNew(fa)
        Assert.Equal(1, lista.Lenght())
    End Sub

End Class
