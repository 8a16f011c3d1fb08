Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports FenmeRia

''' <summary>
''' Writing JPK_VAT(3) files (Module_JK_JPK_VAT3): the user picks a folder, the file is written
''' there and a message confirms it.
''' </summary>
Public Class JPK_VAT3Tests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly _Katalog As String = Path.Combine(Path.GetTempPath(), "JPK_VAT3Tests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private Shared ReadOnly tns As XNamespace = "http://jpk.mf.gov.pl/wzor/2017/11/13/1113/"

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Directory.CreateDirectory(Path.Combine(_Katalog, "wynik"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
        Thread.CurrentThread.CurrentCulture = _Kultura
        Directory.Delete(_Katalog, True)
    End Sub

    ''' <summary>
    ''' Runs the export as a user would: picks the folder in the folder dialog, then closes the
    ''' closing message with OK. Returns the written file, read as XML.
    ''' </summary>
    Private Function Eksportuj(eksport As Action(Of Form)) As XDocument
        Okna.Wybierz_Sciezke(Path.Combine(_Katalog, "wynik"))
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k) Okna.Kliknij(k, "OK_Button"))
        Using f As New Form
            eksport(f)
            Assert.True(f.Enabled)
        End Using
        ' The program ends the folder with "\"; under Mono without MONO_IOMAP that is a character
        ' of the file name, so the file lands beside the folder (and XDocument.Load would read the
        ' name as a URI, turning the "\" into a separator).
        Dim plik As String = Assert.Single(Directory.GetFiles(_Katalog, "*eksport dnia*.xml", SearchOption.AllDirectories))
        Return XDocument.Parse(File.ReadAllText(plik))
    End Function

    Private Shared Function Pozycja(sprzedaz As Boolean, nip As String, dokument As String, data As Date, Optional k19 As Double = 0, Optional k20 As Double = 0,
                                    Optional k15 As Double = 0, Optional k16 As Double = 0, Optional k45 As Double = 0, Optional k46 As Double = 0) As JK_JPK_VAT3.JK_JPK_VAT3_Pozycja
        Return New JK_JPK_VAT3.JK_JPK_VAT3_Pozycja With {
            .Czy_Sprzedaz = sprzedaz, .NIP = nip, .Nazwa = "Firma & Syn", .Adres = "Warszawa", .Dokument = dokument,
            .Data_Wystawienia = data, .Data_Sprzedazy = data, .K_15 = k15, .K_16 = k16, .K_19 = k19, .K_20 = k20, .K_45 = k45, .K_46 = k46}
    End Function

    <Fact>
    Public Sub JPK_VAT3_from_positions_has_sales_and_purchase_rows_with_control_sums()
        Dim jpk As New JK_JPK_VAT3
        jpk.JK_JPK_VAT3_Pozycje_ADD(Pozycja(True, "PL 526-025-02-74", "FV/1/2024", New Date(2024, 1, 5), k19:=100, k20:=23))
        jpk.JK_JPK_VAT3_Pozycje_ADD(Pozycja(True, "", "FV/2/2024", New Date(2024, 1, 31), k15:=200.5, k16:=10.03))
        jpk.JK_JPK_VAT3_Pozycje_ADD(Pozycja(True, "1234563218", "FV/3/2024", New Date(2024, 2, 1), k19:=1000, k20:=230))
        jpk.JK_JPK_VAT3_Pozycje_ADD(Pozycja(False, "1234563218", "FZ/9/2024", New Date(2024, 1, 10), k45:=50, k46:=11.5))

        Dim xml As XDocument = Eksportuj(Sub(f) JK_JPK_VAT3_Zapisz_PLIK_Wiele_Stawek_VAT(f, True, "2024-01-01", "2024-01-31", "styczeń", jpk))

        Dim naglowek As XElement = xml.Root.Element(tns + "Naglowek")
        Assert.Equal("JPK_VAT (3)", naglowek.Element(tns + "KodFormularza").Attribute("kodSystemowy").Value)
        Assert.Equal("2024-01-31", naglowek.Element(tns + "DataDo").Value)

        ' The February invoice is outside the period.
        Dim sprzedaz = xml.Root.Elements(tns + "SprzedazWiersz").ToList()
        Assert.Equal(2, sprzedaz.Count)
        Assert.Equal({"1", "2"}, sprzedaz.Select(Function(w) w.Element(tns + "LpSprzedazy").Value))
        Assert.Equal("PL5260250274", sprzedaz(0).Element(tns + "NrKontrahenta").Value)
        Assert.Equal("brak", sprzedaz(1).Element(tns + "NrKontrahenta").Value)
        Assert.Equal("Firma   Syn", sprzedaz(0).Element(tns + "NazwaKontrahenta").Value)
        Assert.Equal("23", sprzedaz(0).Element(tns + "K_20").Value)
        Assert.Equal("200.5", sprzedaz(1).Element(tns + "K_15").Value)

        Dim ctrl As XElement = xml.Root.Element(tns + "SprzedazCtrl")
        Assert.Equal("2", ctrl.Element(tns + "LiczbaWierszySprzedazy").Value)
        Assert.Equal(33.03, Double.Parse(ctrl.Element(tns + "PodatekNalezny").Value, CultureInfo.InvariantCulture), 6)

        Dim zakup = Assert.Single(xml.Root.Elements(tns + "ZakupWiersz"))
        Assert.Equal("2024-01-10", zakup.Element(tns + "DataZakupu").Value)
        Assert.Equal("11.5", zakup.Element(tns + "K_46").Value)
        Dim ctrlZ As XElement = xml.Root.Element(tns + "ZakupCtrl")
        Assert.Equal("1", ctrlZ.Element(tns + "LiczbaWierszyZakupow").Value)
        Assert.Equal("11.5", ctrlZ.Element(tns + "PodatekNaliczony").Value)
    End Sub

    <Fact>
    Public Sub JPK_VAT3_from_a_table_maps_the_columns_and_picks_the_rate_fields()
        Dim t As New DataTable
        For Each kolumna In {"Sprzedawca", "Nr", "Data", "Netto", "Vat", "NIP", "Firma", "Imie", "Nazwisko", "Miasto", "Ulica"}
            t.Columns.Add(kolumna, GetType(String))
        Next
        ' Days above 12: JK_Data_Parse tries the date patterns of the culture its module started
        ' under, which in a test run need not be the Polish one.
        t.Rows.Add("Moja Firma", "FV/1/2024", "15.01.2024", "100.00", "23.00", "526-025-02-74", "Kowalski & Syn", "", "", "Warszawa", "Prosta 5")
        t.Rows.Add("Moja Firma", "PAR/1/2024", "16.01.2024", "200.00", "16.00", "", "", "Jan", "Nowak", "", "")
        t.Rows.Add("Moja Firma", "FV/2/2024", "31.01.2024", "50.50", "2.53", "1234563218", "", "Jan", "Nowak", "Kraków", "")
        t.Rows.Add("Moja Firma", "FV/3/2024", "13.02.2024", "100.00", "23.00", "1234563218", "Po okresie", "", "", "", "")
        t.Rows.Add("Moja Firma", "FV/4/2024", "20.01.2024", "10.00", "0.00", "1234563218", "Bez VAT", "", "", "", "")
        ' 8% of 0.10 rounds to 0.01, so VAT / net gives 10%, which is no listed rate.
        t.Rows.Add("Moja Firma", "FV/5/2024", "21.01.2024", "0.10", "0.01", "1234563218", "Drobne", "", "", "", "")

        ' Receipts (rows without a NIP) are skipped; the rate comes from VAT / net.
        Dim xml As XDocument = Eksportuj(Sub(f) JK_JPK_VAT3_Zapisz_PLIK_Jedna_Stawka_VAT(True, f, "2024-01-01", "2024-01-31", "styczeń", t,
                                                                                           "Sprzedawca", "Nr", "Data", "Netto", "Vat", "NIP", "Firma", "Imie", "Nazwisko", "Miasto", "Ulica"))

        Assert.Equal("Moja Firma", xml.Root.Element(tns + "Podmiot1").Element(tns + "PelnaNazwa").Value)
        Dim wiersze = xml.Root.Elements(tns + "SprzedazWiersz").ToList()
        Assert.Equal({"FV/1/2024", "FV/2/2024", "FV/5/2024"}, wiersze.Select(Function(w) w.Element(tns + "DowodSprzedazy").Value))

        Assert.Equal("526-025-02-74", wiersze(0).Element(tns + "NrKontrahenta").Value)
        Assert.Equal("Kowalski   Syn", wiersze(0).Element(tns + "NazwaKontrahenta").Value)
        Assert.Equal("Warszawa Prosta 5", wiersze(0).Element(tns + "AdresKontrahenta").Value)
        Assert.Equal("2024-01-15", wiersze(0).Element(tns + "DataSprzedazy").Value)
        Assert.Equal("100", wiersze(0).Element(tns + "K_19").Value)
        Assert.Equal("23", wiersze(0).Element(tns + "K_20").Value)

        Assert.Equal("Jan Nowak", wiersze(1).Element(tns + "NazwaKontrahenta").Value)
        Assert.Equal("50.5", wiersze(1).Element(tns + "K_15").Value)
        Assert.Equal("2.53", wiersze(1).Element(tns + "K_16").Value)
        Assert.Null(wiersze(1).Element(tns + "K_19"))
        Assert.Equal("0.1", wiersze(2).Element(tns + "K_17")?.Value)
        Assert.Equal("0.01", wiersze(2).Element(tns + "K_18")?.Value)

        Dim ctrl As XElement = xml.Root.Element(tns + "SprzedazCtrl")
        Assert.Equal("3", ctrl.Element(tns + "LiczbaWierszySprzedazy").Value)
        Assert.Equal("25.54", ctrl.Element(tns + "PodatekNalezny").Value)
    End Sub

    <Fact>
    Public Sub JPK_VAT3_from_a_one_row_table_keeps_the_seller_name_and_writes_a_receipt_without_NIP()
        Dim t As New DataTable
        For Each kolumna In {"Sprzedawca", "Nr", "Data", "Netto", "Vat", "NIP"}
            t.Columns.Add(kolumna, GetType(String))
        Next
        t.Rows.Add("Kowalski & Syn", "PAR/1/2024", "16.01.2024", "100.00", "23.00", DBNull.Value)

        Dim xml As XDocument = Eksportuj(Sub(f) JK_JPK_VAT3_Zapisz_PLIK_Jedna_Stawka_VAT(False, f, "2024-01-01", "2024-01-31", "styczeń", t, "Sprzedawca", "Nr", "Data", "Netto", "Vat", "NIP"))

        Assert.Equal("Kowalski & Syn", xml.Root.Element(tns + "Podmiot1").Element(tns + "PelnaNazwa").Value)
        Assert.Equal("brak", Assert.Single(xml.Root.Elements(tns + "SprzedazWiersz")).Element(tns + "NrKontrahenta").Value)
    End Sub

    <Fact>
    Public Sub JPK_VAT3_with_no_positions_writes_a_file_without_rows()
        Dim xml As XDocument = Eksportuj(Sub(f) JK_JPK_VAT3_Zapisz_PLIK_Wiele_Stawek_VAT(f, True, "2024-01-01", "2024-01-31", "styczeń", New JK_JPK_VAT3))
        Assert.Empty(xml.Root.Elements(tns + "SprzedazWiersz"))
        Assert.Empty(xml.Root.Elements(tns + "ZakupWiersz"))
    End Sub

End Class
