Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports FenmeRia

''' <summary>
''' Reading JPK files (JPK_KR, JPK_KR_PD, JPK_PKPIR v1-v3, JPK_ST_KR, JPK_MAG) into their structures.
''' The program runs under a Polish culture (amounts arrive as "1234,50" text), so the tests do too.
''' </summary>
Public Class JPKTests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly _Katalog As String = Path.Combine(Path.GetTempPath(), "JPKTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Directory.CreateDirectory(_Katalog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Thread.CurrentThread.CurrentCulture = _Kultura
        Directory.Delete(_Katalog, True)
    End Sub

    Private Function Zapisz(nazwa As String, xml As String) As String
        Dim sciezka As String = Path.Combine(_Katalog, nazwa)
        File.WriteAllText(sciezka, xml, New Text.UTF8Encoding(False))
        Return sciezka
    End Function

    Private Const NS As String = "xmlns:tns=""http://jpk.mf.gov.pl/wzor/2016/03/09/03091/"" xmlns:etd=""http://crd.gov.pl/xml/schematy/dziedzinowe/mf/2016/01/25/eD/DefinicjeTypy/"""

    Private Shared Function Naglowek(kodSystemowy As String, kod As String, wariant As String) As String
        Return "<tns:Naglowek>" &
               "<tns:KodFormularza kodSystemowy=""" & kodSystemowy & """ wersjaSchemy=""1-0"">" & kod & "</tns:KodFormularza>" &
               "<tns:WariantFormularza>" & wariant & "</tns:WariantFormularza>" &
               "<tns:CelZlozenia>1</tns:CelZlozenia>" &
               "<tns:DataWytworzeniaJPK>2024-02-10T12:30:00</tns:DataWytworzeniaJPK>" &
               "<tns:DataOd>2024-01-01</tns:DataOd>" &
               "<tns:DataDo>2024-01-31</tns:DataDo>" &
               "<tns:DomyslnyKodWaluty>PLN</tns:DomyslnyKodWaluty>" &
               "<tns:KodUrzedu>1471</tns:KodUrzedu>" &
               "</tns:Naglowek>"
    End Function

    Private Const Podmiot As String =
        "<tns:Podmiot1><tns:IdentyfikatorPodmiotu>" &
        "<etd:NIP>5260250274</etd:NIP><etd:PelnaNazwa>Firma Testowa Sp. z o.o.</etd:PelnaNazwa><etd:REGON>012345678</etd:REGON>" &
        "</tns:IdentyfikatorPodmiotu><tns:AdresPodmiotu>" &
        "<etd:KodKraju>PL</etd:KodKraju><etd:Wojewodztwo>mazowieckie</etd:Wojewodztwo><etd:Powiat>Warszawa</etd:Powiat>" &
        "<etd:Gmina>Warszawa</etd:Gmina><etd:Ulica>Prosta</etd:Ulica><etd:NrDomu>5</etd:NrDomu><etd:NrLokalu>2</etd:NrLokalu>" &
        "<etd:Miejscowosc>Warszawa</etd:Miejscowosc><etd:KodPocztowy>00-001</etd:KodPocztowy><etd:Poczta>Warszawa</etd:Poczta>" &
        "</tns:AdresPodmiotu></tns:Podmiot1>"

#Region "JPK_KR"

    Private Function Plik_JPK_KR() As String
        Return Zapisz("JPK_KR.xml",
            "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
            "<tns:JPK " & NS & ">" & vbCrLf &
            Naglowek("JPK_KR (1)", "JPK_KR", "1") & vbCrLf &
            Podmiot & vbCrLf &
            "<tns:ZOiS><tns:KodKonta>201-1</tns:KodKonta><tns:OpisKonta>Rozrachunki z odbiorcami</tns:OpisKonta><tns:TypKonta>Bilansowe</tns:TypKonta>" &
            "<tns:KodZespolu>2</tns:KodZespolu><tns:OpisZespolu>Rozrachunki</tns:OpisZespolu><tns:KodKategorii>201</tns:KodKategorii><tns:OpisKategorii>Odbiorcy</tns:OpisKategorii>" &
            "<tns:BilansOtwarciaWinien>100.00</tns:BilansOtwarciaWinien><tns:BilansOtwarciaMa>0.00</tns:BilansOtwarciaMa>" &
            "<tns:ObrotyWinien>1230.00</tns:ObrotyWinien><tns:ObrotyMa>200.00</tns:ObrotyMa><tns:ObrotyWinienNarast>1230.00</tns:ObrotyWinienNarast><tns:ObrotyMaNarast>200.00</tns:ObrotyMaNarast>" &
            "<tns:SaldoWinien>1130.00</tns:SaldoWinien><tns:SaldoMa>0.00</tns:SaldoMa></tns:ZOiS>" & vbCrLf &
            "<tns:Dziennik><tns:LpZapisuDziennika>1</tns:LpZapisuDziennika><tns:NrZapisuDziennika>PK/1/2024</tns:NrZapisuDziennika>" &
            "<tns:OpisDziennika>Sprzedaż towarów i usług styczeń</tns:OpisDziennika><tns:NrDowoduKsiegowego>FV/1/2024</tns:NrDowoduKsiegowego>" &
            "<tns:RodzajDowodu>FV</tns:RodzajDowodu><tns:DataOperacji>2024-01-05</tns:DataOperacji><tns:DataDowodu>2024-01-05</tns:DataDowodu>" &
            "<tns:DataKsiegowania>2024-01-06</tns:DataKsiegowania><tns:KodOperatora>ADMIN</tns:KodOperatora><tns:OpisOperacji>Sprzedaż</tns:OpisOperacji>" &
            "<tns:DziennikKwotaOperacji>1230.00</tns:DziennikKwotaOperacji></tns:Dziennik>" & vbCrLf &
            "<tns:DziennikCtrl><tns:LiczbaWierszyDziennika>1</tns:LiczbaWierszyDziennika><tns:SumaKwotOperacji>1230.00</tns:SumaKwotOperacji></tns:DziennikCtrl>" & vbCrLf &
            "<tns:KontoZapis><tns:LpZapisu>1</tns:LpZapisu><tns:NrZapisu>PK/1/2024</tns:NrZapisu><tns:KodKontaWinien>201-1</tns:KodKontaWinien>" &
            "<tns:KwotaWinien>1230.00</tns:KwotaWinien><tns:KodKontaMa>NULL</tns:KodKontaMa><tns:KwotaMa>0.00</tns:KwotaMa></tns:KontoZapis>" & vbCrLf &
            "<tns:KontoZapis><tns:LpZapisu>2</tns:LpZapisu><tns:NrZapisu>PK/1/2024</tns:NrZapisu><tns:KodKontaWinien>NULL</tns:KodKontaWinien>" &
            "<tns:KwotaWinien>0.00</tns:KwotaWinien><tns:KodKontaMa>700</tns:KodKontaMa><tns:KwotaMa>1000.00</tns:KwotaMa></tns:KontoZapis>" & vbCrLf &
            "<tns:KontoZapisCtrl><tns:LiczbaWierszyKontoZapisj>2</tns:LiczbaWierszyKontoZapisj><tns:SumaWinien>1230.00</tns:SumaWinien><tns:SumaMa>1000.00</tns:SumaMa></tns:KontoZapisCtrl>" & vbCrLf &
            "</tns:JPK>")
    End Function

    Private Shared Sub Sprawdz_JPK_KR(kr As JK_Struktury.JK_JPK_KR_Class)
        Assert.Equal("JPK_KR (1)", kr.Naglowek.KodFormularza)
        Assert.Equal("1", kr.Naglowek.WariantFormularza)
        Assert.Equal(New Date(2024, 1, 1), kr.Naglowek.DataOd)
        Assert.Equal(New Date(2024, 1, 31), kr.Naglowek.DataDo)
        Assert.Equal("PLN", kr.Naglowek.DomyslnyKodWaluty)
        Assert.Equal("1471", kr.Naglowek.KodUrzedu)
        Assert.Equal("5260250274", kr.Podmiot1.NIP)
        Assert.Equal("Firma Testowa Sp. z o.o.", kr.Podmiot1.PelnaNazwa)
        Assert.Equal("00-001", kr.Podmiot1.KodPocztowy)

        Dim konto = Assert.Single(kr.ZOiSy)
        Assert.Equal("201-1", konto.KodKonta)
        Assert.Equal(2, konto.KodZespolu)
        Assert.Equal(1130.0, konto.SaldoWinien)

        Dim wpis = Assert.Single(kr.Dzienniki)
        Assert.Equal("Sprzedaż towarów i u", wpis.OpisDziennika)
        Assert.Equal(New Date(2024, 1, 6), wpis.DataKsiegowania)
        Assert.Equal(1230.0, wpis.DziennikKwotaOperacji)
        Assert.Equal(wpis.CRC_Nag, Assert.Single(kr.KontaZapisyNag).CRC)

        Assert.Equal(2, kr.KontoZapisPozycje.Count)
        Assert.Equal("201-1", kr.KontoZapisPozycje(0).KodKontaWinien)
        Assert.Equal(1000.0, kr.KontoZapisPozycje(1).KwotaMa)
        Assert.Equal("700", kr.KontoZapisPozycje(1).KodKontaMa)
        ' Postings link to their journal entry by the CRC of the entry number.
        Assert.Equal(wpis.CRC_Nag, kr.KontoZapisPozycje(1).CRC_Nag)
    End Sub

    <Fact>
    Public Sub JPK_KR_is_read_into_header_company_accounts_journal_and_postings()
        Dim kr As New JK_Struktury.JK_JPK_KR_Class
        Assert.Equal("OK", kr.Wczytaj_JPK_KR(Nothing, Plik_JPK_KR()))
        Sprawdz_JPK_KR(kr)
        Assert.Equal(JK_CRC32_Module.JK_CRC32_Oddaj("201-1", JK_CRC32_Module._Encoding_Enum._Default), kr.ZOiSy(0).CRC)
    End Sub

    <Fact>
    Public Sub JPK_KR_older_reader_reads_the_same_file()
        Dim kr As New JK_Struktury.JK_JPK_KR_Class
        Assert.Equal("OK", kr.Wczytaj_JPK_KR_old(Nothing, Plik_JPK_KR()))
        Sprawdz_JPK_KR(kr)
    End Sub

    <Fact>
    Public Sub JPK_KR_second_older_reader_reads_the_same_file()
        Dim kr As New JK_Struktury.JK_JPK_KR_Class
        Assert.Equal("OK", kr.Wczytaj_JPK_KR_old2(Nothing, Plik_JPK_KR()))
        Sprawdz_JPK_KR(kr)
    End Sub

    <Fact>
    Public Sub JPK_KR_that_is_not_XML_gives_the_structure_error()
        Dim kr As New JK_Struktury.JK_JPK_KR_Class
        Dim wynik As String = kr.Wczytaj_JPK_KR(Nothing, Zapisz("zly.xml", "<tns:JPK " & NS & "><tns:Naglowek>"))
        Assert.StartsWith("Błąd struktury XML => ", wynik)
    End Sub

#End Region

#Region "JPK_KR_PD"

    Private Shared Function Dziennik_PD(nr As String, kwota As String, zapisy As String) As String
        Return "<tns:Dziennik><tns:D_1>" & nr & "</tns:D_1><tns:D_2>FV</tns:D_2><tns:D_3>FV/" & nr & "</tns:D_3><tns:D_4>Dziennik sprzedaży</tns:D_4>" &
               "<tns:D_5>Sprzedaż</tns:D_5><tns:D_6>2024-01-05</tns:D_6><tns:D_7>2024-01-05</tns:D_7><tns:D_8>2024-01-06</tns:D_8>" &
               "<tns:D_9>ADMIN</tns:D_9><tns:D_10>1</tns:D_10><tns:D_11>" & kwota & "</tns:D_11><tns:D_12>N</tns:D_12>" & zapisy & "</tns:Dziennik>"
    End Function

    <Fact>
    Public Sub JPK_KR_PD_is_read_with_balances_and_postings_under_their_journal_entries()
        Dim sciezka As String = Zapisz("JPK_KR_PD.xml",
            "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<tns:JPK " & NS & ">" &
            Naglowek("JPK_KR_PD (1)", "JPK_KR_PD", "1") & Podmiot &
            "<tns:ZOiS><tns:ZOiS7><tns:S_1>201-1</tns:S_1><tns:S_2>Rozrachunki z odbiorcami</tns:S_2><tns:S_3>Bilansowe</tns:S_3>" &
            "<tns:S_4>100.00</tns:S_4><tns:S_5>0.00</tns:S_5><tns:S_6>1230.00</tns:S_6><tns:S_7>200.00</tns:S_7><tns:S_8>1230.00</tns:S_8>" &
            "<tns:S_9>200.00</tns:S_9><tns:S_10>1130.00</tns:S_10><tns:S_11>0.00</tns:S_11><tns:S_12_1>PD1</tns:S_12_1></tns:ZOiS7></tns:ZOiS>" &
            Dziennik_PD("1", "1230.00",
                "<tns:KontoZapis><tns:Z_1>1</tns:Z_1><tns:Z_2>Sprzedaż</tns:Z_2><tns:Z_3>201-1</tns:Z_3><tns:Z_4>1230.00</tns:Z_4><tns:Z_5>0</tns:Z_5><tns:Z_6>NULL</tns:Z_6><tns:Z_7>0</tns:Z_7><tns:Z_8>0</tns:Z_8></tns:KontoZapis>" &
                "<tns:KontoZapis><tns:Z_1>2</tns:Z_1><tns:Z_2>Sprzedaż</tns:Z_2><tns:Z_3>NULL</tns:Z_3><tns:Z_4>0</tns:Z_4><tns:Z_5>0</tns:Z_5><tns:Z_6>700</tns:Z_6><tns:Z_7>1230.00</tns:Z_7><tns:Z_8>0</tns:Z_8></tns:KontoZapis>") &
            Dziennik_PD("2", "50.00",
                "<tns:KontoZapis><tns:Z_1>1</tns:Z_1><tns:Z_3>100</tns:Z_3><tns:Z_4>50.00</tns:Z_4><tns:Z_6>130</tns:Z_6><tns:Z_7>50.00</tns:Z_7></tns:KontoZapis>") &
            "<tns:Ctrl><tns:C_1>2</tns:C_1></tns:Ctrl>" &
            "</tns:JPK>")

        Dim pd As New JK_Struktury.JK_JPK_KR_PD_Class
        Assert.Equal("OK", pd.Wczytaj_JPK_KR_PD(Nothing, sciezka))

        Assert.Equal("JPK_KR_PD (1)", pd.Naglowek.KodFormularza)
        Assert.Equal(New Date(2024, 1, 31), pd.Naglowek.DataDo)
        Assert.Equal("1471", pd.Naglowek.KodUrzedu)
        Assert.Equal("5260250274", pd.Podmiot1.NIP)
        Assert.Equal("Prosta", pd.Podmiot1.Ulica)

        Dim konto = Assert.Single(pd.ZOiSy)
        Assert.Equal(7, konto.Znacznik_ZOiS)
        Assert.Equal("201-1", konto.S_1)
        Assert.Equal(1130.0, konto.S_10)
        Assert.Equal(1, konto.ID)

        Assert.Equal(2, pd.Dzienniki.Count)
        Dim pierwszy = pd.Dzienniki(0)
        Assert.Equal(New Date(2024, 1, 6), pierwszy.D_8)
        Assert.Equal(1230.0, pierwszy.D_11)
        Assert.Equal(2, pierwszy.KontaZapisy.Count)
        Assert.Equal("", pierwszy.KontaZapisy(0).Z_6)
        Assert.Equal("700", pierwszy.KontaZapisy(1).Z_6)
        Assert.All(pierwszy.KontaZapisy, Sub(z) Assert.Equal("1", z.D_CRC))
        Assert.Equal("2", Assert.Single(pd.Dzienniki(1).KontaZapisy).D_CRC)
    End Sub

#End Region

#Region "JPK_PKPIR"

    Private Shared Function Dok_PKPIR(wariant As String, tresc As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" &
               "<tns:JPK " & NS & ">" & Naglowek("JPK_PKPIR (" & wariant & ")", "JPK_PKPIR", wariant) & Podmiot & tresc &
               "<tns:PKPIRInfo><tns:P_1>0.00</tns:P_1></tns:PKPIRInfo>" &
               "<tns:PKPIRCtrl><tns:LiczbaWierszy>1</tns:LiczbaWierszy></tns:PKPIRCtrl></tns:JPK>"
    End Function

    Private Shared Sub Sprawdz_Naglowek_PKPIR(pk As JK_Struktury.JK_JPK_PkPiR_Class, wariant As String)
        Assert.Equal("JPK_PKPIR (" & wariant & ")", pk.Naglowek.KodFormularza)
        Assert.Equal(New Date(2024, 1, 1), pk.Naglowek.DataOd)
        Assert.Equal(New Date(2024, 1, 31), pk.Naglowek.DataDo)
        Assert.Equal("PLN", pk.Naglowek.DomyslnyKodWaluty)
        Assert.Equal("1471", pk.Naglowek.KodUrzedu)
        Assert.Equal("5260250274", pk.Podmiot1.NIP)
    End Sub

    <Fact>
    Public Sub JPK_PKPIR_variant_1_is_read_into_its_rows()
        Dim pk As New JK_Struktury.JK_JPK_PkPiR_Class
        Assert.Equal("OK v01", pk.Wczytaj_JPK_PkPiR(Dok_PKPIR("1",
            "<tns:PKPIRWiersz typ=''G''><tns:K_1>1</tns:K_1><tns:K_2>2024-01-05</tns:K_2><tns:K_3>FV/1/2024</tns:K_3><tns:K_4>Kowalski</tns:K_4>" &
            "<tns:K_5>Warszawa</tns:K_5><tns:K_6>Sprzedaż</tns:K_6><tns:K_7>1230.50</tns:K_7><tns:K_8>100.00</tns:K_8><tns:K_9>1330.50</tns:K_9>" &
            "<tns:K_12>300.00</tns:K_12><tns:K_13>20.25</tns:K_13><tns:K_14>320.25</tns:K_14><tns:K_16>uwaga</tns:K_16></tns:PKPIRWiersz>"), "tns", "etd"))
        Sprawdz_Naglowek_PKPIR(pk, "1")
        Dim w = Assert.Single(pk.PKPIRWiersze_v01)
        Assert.Equal(New Date(2024, 1, 5), w.K_2_Data)
        Assert.Equal(1230.5, w.K_7_Przychod_Towary_Uslugi)
        Assert.Equal(1330.5, w.K_9_Przychod_Razem)
        Assert.Equal(320.25, w.K_14_Koszty_Razem)
        Assert.Equal("uwaga", w.K_16_Uwagi)
    End Sub

    <Fact>
    Public Sub JPK_PKPIR_variant_2_is_read_with_its_stock_takes()
        Dim pk As New JK_Struktury.JK_JPK_PkPiR_Class
        Assert.Equal("OK v02", pk.Wczytaj_JPK_PkPiR(Dok_PKPIR("2",
            "<tns:PKPIRSpis><tns:P_5A>2024-01-01</tns:P_5A><tns:P_5B>5000.00</tns:P_5B></tns:PKPIRSpis>" &
            "<tns:PKPIRWiersz><tns:K_1>1</tns:K_1><tns:K_2>2024-01-05</tns:K_2><tns:K_3>FV/1/2024</tns:K_3><tns:K_7>1230.50</tns:K_7>" &
            "<tns:K_16A>Badania</tns:K_16A><tns:K_16B>99.90</tns:K_16B><tns:K_17>uwaga</tns:K_17></tns:PKPIRWiersz>"), "tns", "etd"))
        Sprawdz_Naglowek_PKPIR(pk, "2")
        Dim spis = Assert.Single(pk.PKPIR_Spisy_v02)
        Assert.Equal(5000.0, spis.P_5B_Kwota)
        Dim w = Assert.Single(pk.PKPIRWiersze_v02)
        Assert.Equal(99.9, w.K_16B_Koszty_Badawcze_Kwota)
        Assert.Equal("uwaga", w.K_17_Uwagi)
    End Sub

    <Fact>
    Public Sub JPK_PKPIR_variant_3_is_read_with_KSeF_numbers_and_stock_takes()
        Dim pk As New JK_Struktury.JK_JPK_PkPiR_Class
        Assert.Equal("OK v03", pk.Wczytaj_JPK_PkPiR(Dok_PKPIR("3",
            "<tns:PKPIRSpis><tns:P_5A>2024-01-01</tns:P_5A><tns:P_5B>5000.00</tns:P_5B></tns:PKPIRSpis>" &
            "<tns:PKPIRWiersz><tns:K_1>1</tns:K_1><tns:K_2>2024-01-05</tns:K_2><tns:K_3A>FV/1/2024</tns:K_3A><tns:K_3B>5260250274-20240105-ABCDEF-12</tns:K_3B>" &
            "<tns:K_4A>PL</tns:K_4A><tns:K_4B>1234563218</tns:K_4B><tns:K_5A>Kowalski</tns:K_5A><tns:K_7>1230.50</tns:K_7><tns:K_10>10.00</tns:K_10></tns:PKPIRWiersz>"), "tns", "etd"))
        Sprawdz_Naglowek_PKPIR(pk, "3")
        Assert.Equal(New Date(2024, 1, 1), Assert.Single(pk.PKPIR_Spisy_v03).P_5A_Data)
        Dim w = Assert.Single(pk.PKPIRWiersze_v03)
        Assert.Equal("5260250274-20240105-ABCDEF-12", w.K_3B_NrKSeF)
        Assert.Equal("1234563218", w.K_4B_NIP)
        Assert.Equal(1230.5, w.K_7_Przychod_Towary_Uslugi)
        Assert.Equal(10.0, w.K_10_Zakup_Towarow)
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData("2")>
    <InlineData("3")>
    Public Sub JPK_PKPIR_with_comments_under_the_root_is_read(wariant As String)
        Dim pk As New JK_Struktury.JK_JPK_PkPiR_Class
        Dim xml As String = Dok_PKPIR(wariant, "<!-- wiersze -->").Replace("<tns:JPK " & NS & ">", "<tns:JPK " & NS & "><!-- eksport -->")
        Assert.Equal("OK v0" & wariant, pk.Wczytaj_JPK_PkPiR(xml, "tns", "etd"))
        Sprawdz_Naglowek_PKPIR(pk, wariant)
    End Sub

    <Fact>
    Public Sub JPK_PKPIR_of_an_unknown_variant_is_not_recognised()
        Dim pk As New JK_Struktury.JK_JPK_PkPiR_Class
        Assert.Equal("Nie rozpoznano typu pliku JPK!", pk.Wczytaj_JPK_PkPiR(Dok_PKPIR("9", ""), "tns", "etd"))
    End Sub

#End Region

#Region "JPK_ST_KR"

    <Fact>
    Public Sub JPK_ST_KR_is_recognised_and_its_fixed_assets_read()
        Dim xml As String =
            "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<tns:JPK " & NS & "><tns:Naglowek>" &
            "<tns:KodFormularza kodSystemowy=""JPK_ST_KR (1)"" wersjaSchemy=""1-0"">JPK_ST_KR</tns:KodFormularza>" &
            "<tns:WariantFormularza>1</tns:WariantFormularza><tns:CelZlozenia>1</tns:CelZlozenia>" &
            "<tns:DataWytworzeniaJPK>2024-02-10T12:30:00</tns:DataWytworzeniaJPK>" &
            "<tns:RokDataOd>2024-01-01</tns:RokDataOd><tns:RokDataDo>2024-12-31</tns:RokDataDo>" &
            "<tns:DomyslnyKodWaluty>PLN</tns:DomyslnyKodWaluty><tns:KodUrzedu>1471</tns:KodUrzedu></tns:Naglowek>" &
            Podmiot &
            "<tns:ST_KR><tns:E_1>ST/1</tns:E_1><tns:E_2>2020-05-01</tns:E_2><tns:E_3>2020-05-02</tns:E_3><tns:E_5>Samochód</tns:E_5>" &
            "<tns:E_6>F</tns:E_6><tns:E_7>FV/12/2020</tns:E_7><tns:E_8>741</tns:E_8><tns:E_9_1>L</tns:E_9_1><tns:E_9_2>20.00</tns:E_9_2>" &
            "<tns:E_10A>80000.00</tns:E_10A><tns:E_11>1234.56</tns:E_11><tns:E_17>M</tns:E_17><tns:E_32>2</tns:E_32></tns:ST_KR>" &
            "<tns:ST_KR><tns:E_1>ST/2</tns:E_1><tns:E_2>2021-03-01</tns:E_2><tns:E_6>S</tns:E_6><tns:E_10A>500.00</tns:E_10A></tns:ST_KR>" &
            "</tns:JPK>"

        Dim st As New JK_Struktury.Plik_JPK_ST_KR_Class
        Assert.Equal("OK", st.Wczytaj_JPK_ST_KR(xml, "tns", "etd"))

        Assert.Equal("JPK_ST_KR (1)", st.Naglowek.KodFormularza)
        Assert.Equal(New Date(2024, 1, 1), st.Naglowek.RokDataOd)
        Assert.Equal(New Date(2024, 12, 31), st.Naglowek.RokDataDo)
        Assert.Equal("1471", st.Naglowek.KodUrzedu)
        Assert.Equal("Firma Testowa Sp. z o.o.", st.Podmiot1.PelnaNazwa)

        Dim dok = Assert.Single(st.Dokumenty_v01)
        Assert.Equal(2, dok.Pozycje.Length)
        ' The positions are found by their document's GUID.
        Assert.Equal(2, st.Pozycje_v01(dok.GUID).Length)
        Dim p = dok.Pozycje(0)
        Assert.Equal("ST/1", p.E_1)
        Assert.Equal(New Date(2020, 5, 1), p.E_2.Value)
        Assert.Equal("F - faktura VAT", p.E_6)
        Assert.Equal("L - liniowa", p.E_9_1)
        Assert.Equal(80000.0, p.E_10A)
        Assert.Equal(1234.56, p.E_11)
        Assert.Equal("M - miesięczny", p.E_17)
        Assert.Equal("2 - Nie", p.E_32)
    End Sub

    <Fact>
    Public Sub JPK_ST_KR_with_a_comment_under_the_root_is_read()
        Dim st As New JK_Struktury.Plik_JPK_ST_KR_Class
        Assert.Equal("OK", st.Wczytaj_JPK_ST_KR(
            "<tns:JPK " & NS & "><!-- eksport -->" &
            "<tns:Naglowek><tns:KodFormularza kodSystemowy=""JPK_ST_KR (1)"">JPK_ST_KR</tns:KodFormularza><tns:WariantFormularza>1</tns:WariantFormularza></tns:Naglowek>" &
            "<tns:ST_KR><tns:E_1>ST/1</tns:E_1></tns:ST_KR></tns:JPK>", "tns", "etd"))
        Assert.Equal("ST/1", Assert.Single(Assert.Single(st.Dokumenty_v01).Pozycje).E_1)
    End Sub

    <Fact>
    Public Sub Look_ups_in_empty_JPK_files_find_nothing_and_add_nothing()
        Dim mag As New JK_Struktury.Plik_JPK_MAG_Class
        Assert.Empty(mag.Pozycje_v01(Guid.NewGuid))
        Assert.Equal(Guid.Empty, mag.Oddaj_Dokument_v01_By_GUID(Guid.NewGuid).GUID)
        Assert.Equal(0, mag.Lenght_Dokumenty())
        Dim st As New JK_Struktury.Plik_JPK_ST_KR_Class
        st.Oddaj_Dokument_v01_By_GUID(Guid.NewGuid)
        Assert.Equal(0, st.Lenght_Dokumenty())
        Dim dok As New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class
        dok.Oddaj_Pozycje_v01_By_GUID(Guid.NewGuid)
        Assert.Null(dok.Pozycje)
    End Sub

#End Region

#Region "JPK_MAG"

    <Fact>
    Public Sub JPK_MAG_is_read_into_documents_with_their_rows()
        Dim xml As String =
            "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<tns:JPK " & NS & ">" & Naglowek("JPK_MAG (1)", "JPK_MAG", "1") & Podmiot &
            "<tns:Magazyn>MAG1</tns:Magazyn>" &
            "<tns:PZ>" &
            "<tns:PZWartosc><tns:NumerPZ>PZ/1/2024</tns:NumerPZ><tns:DataPZ>2024-01-03</tns:DataPZ><tns:WartoscPZ>150.50</tns:WartoscPZ>" &
            "<tns:DataOtrzymaniaPZ>2024-01-02</tns:DataOtrzymaniaPZ><tns:Dostawca>Hurtownia Sp. z o.o.</tns:Dostawca>" &
            "<tns:NumerFaPZ>FZ/7/2024</tns:NumerFaPZ><tns:DataFaPZ>2024-01-02</tns:DataFaPZ></tns:PZWartosc>" &
            "<tns:PZWiersz><tns:Numer2PZ>PZ/1/2024</tns:Numer2PZ><tns:KodTowaruPZ>T1</tns:KodTowaruPZ><tns:NazwaTowaruPZ>Śruba</tns:NazwaTowaruPZ>" &
            "<tns:IloscPrzyjetaPZ>10.5</tns:IloscPrzyjetaPZ><tns:JednostkaMiaryPZ>szt</tns:JednostkaMiaryPZ><tns:CenaJednPZ>10.00</tns:CenaJednPZ>" &
            "<tns:WartoscPozycjiPZ>105.00</tns:WartoscPozycjiPZ></tns:PZWiersz>" &
            "<tns:PZWiersz><tns:Numer2PZ>PZ/1/2024</tns:Numer2PZ><tns:NazwaTowaruPZ>Nakrętka</tns:NazwaTowaruPZ><tns:IloscPrzyjetaPZ>1</tns:IloscPrzyjetaPZ>" &
            "<tns:JednostkaMiaryPZ>szt</tns:JednostkaMiaryPZ><tns:CenaJednPZ>45.50</tns:CenaJednPZ><tns:WartoscPozycjiPZ>45.50</tns:WartoscPozycjiPZ></tns:PZWiersz>" &
            "<tns:PZCtrl><tns:LiczbaPZ>1</tns:LiczbaPZ><tns:SumaPZ>150.50</tns:SumaPZ></tns:PZCtrl>" &
            "</tns:PZ>" &
            "<tns:WZ><tns:WZWartosc><tns:NumerWZ>WZ/1/2024</tns:NumerWZ><tns:DataWZ>2024-01-10</tns:DataWZ><tns:WartoscWZ>20.00</tns:WartoscWZ>" &
            "<tns:DataWydaniaWZ>2024-01-10</tns:DataWydaniaWZ><tns:OdbiorcaWZ>Kowalski</tns:OdbiorcaWZ></tns:WZWartosc>" &
            "<tns:WZWiersz><tns:Numer2WZ>WZ/1/2024</tns:Numer2WZ><tns:NazwaTowaruWZ>Śruba</tns:NazwaTowaruWZ><tns:IloscWydanaWZ>2</tns:IloscWydanaWZ>" &
            "<tns:JednostkaMiaryWZ>szt</tns:JednostkaMiaryWZ><tns:CenaJednWZ>10.00</tns:CenaJednWZ><tns:WartoscPozycjiWZ>20.00</tns:WartoscPozycjiWZ></tns:WZWiersz></tns:WZ>" &
            "</tns:JPK>"

        Dim mag As New JK_Struktury.Plik_JPK_MAG_Class
        Assert.Equal("OK", mag.Wczytaj_JPK_MAG(xml, "tns", "etd"))

        Assert.Equal("JPK_MAG (1)", mag.Naglowek.KodFormularza)
        Assert.Equal(New Date(2024, 1, 1), mag.Naglowek.DataOd)
        Assert.Equal("1471", mag.Naglowek.KodUrzedu)
        Assert.Equal("5260250274", mag.Podmiot1.NIP)
        Assert.Equal("MAG1", mag.Magazyn)

        Assert.Equal(2, mag.Lenght_Dokumenty())
        Dim pz = mag.Dokumenty_v01(0)
        Assert.Equal("PZ", pz.Typ_Dokumentu)
        Assert.Equal("PZ/1/2024", pz.NumerPelny)
        Assert.Equal(150.5, pz.Wartosc)
        Assert.Equal(New Date(2024, 1, 2), pz.DataOperacji)
        Assert.Equal("Hurtownia Sp. z o.o.", pz.Podmiot)
        Assert.Equal("FZ/7/2024", pz.DokumentPowiazany)
        Assert.Equal(2, pz.Pozycje.Length)
        Assert.Equal(10.5, pz.Pozycje(0).Ilosc)
        Assert.Equal(45.5, pz.Pozycje(1).Wartosc)
        Assert.Equal(2, mag.Pozycje_v01(pz.GUID).Length)

        Dim wz = mag.Dokumenty_v01(1)
        Assert.Equal("Kowalski", wz.Podmiot)
        Assert.Equal(2.0, Assert.Single(wz.Pozycje).Ilosc)
    End Sub

#End Region

End Class
