Imports System.IO
Imports FenmeRia
Imports Faktura = FenmeRia.JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class

''' <summary>
''' The KSeF invoice model (JK_Dokumenty_KSeF_Class, JK_struktury_KSeF) and the field-description
''' tree read from the KSeF XSD (JK_KSeF_Module).
''' </summary>
Public Class KSeFTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly _Plik As String = Path.Combine(Path.GetTempPath(), "KSeFTests_" & Guid.NewGuid().ToString("N") & ".xsd")

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
        If File.Exists(_Plik) Then File.Delete(_Plik)
    End Sub

    Private Shared Function Wiersz(cenaNetto As Double, cenaBrutto As Double, ilosc As Double, netto As Double, brutto As Double) As Faktura.FaWiersz_Class
        Return New Faktura.FaWiersz_Class With {.P_7_TwrNazwa = "Śruba", .P_9A_CenaNetto = cenaNetto, .P_9B_CenaBrutto = cenaBrutto, .P_8B_Ilosc = ilosc,
                                                .P_11_Wartosc_Netto = netto, .P_11A_WartoscBrutto = brutto}
    End Function

    <Fact>
    Public Sub KSeF_invoice_model_adds_lines_and_describes_itself()
        Dim fa As New Faktura With {.RodzajFaktury = "KOR", .P_2_NumerPelny = "FV/1/2024", .GUID = Guid.NewGuid}
        fa.Podmiot1 = New JK_Struktury.JK_Dokumenty_KSeF_Class.Podmiot_Class
        fa.Podmiot1.DaneIdentyfikacyjne.Nazwa = "Firma Testowa"
        fa.Podmiot1.DaneIdentyfikacyjne.KodKraju = "PL"
        fa.Podmiot1.DaneIdentyfikacyjne.NIP = "5260250274"

        ' Net prices: price x quantity gives the net value of the first line.
        fa.FaWiersz_Add(Wiersz(10, 12.3, 3, 30, 36.9))
        fa.FaWiersz_Add(Wiersz(5, 6.15, 1, 5, 6.15))
        Assert.Equal(2, fa.FaWiersze.Count)
        Assert.NotEqual(Guid.Empty, fa.FaWiersze(0).GUID)
        Assert.Equal(1, fa.Tryb_NettoBrutto)
        Assert.Equal("Netto", fa.Tryb_NettoBrutto_Opis)

        Assert.Equal("Faktura korygująca", fa.Typ_Faktury)
        Assert.Equal("Tak", fa.Czy_Korygujaca)
        ' Without a type code the answer is left blank.
        Assert.Equal("", New Faktura().Czy_Korygujaca)
        Dim nbsp As Char = ChrW(160)
        Assert.Equal(("Firma Testowa" & vbNewLine & "NIP: PL 5260250274").Replace(" "c, nbsp), fa.Podmiot1_Podglad)

        fa.DodatkowyOpis_AddNew(New Faktura.DodatkowyOpis_Class With {.Klucz = "Zamówienie", .Wartosc = "Z/7"})
        Assert.Equal(("[Zamówienie] Z/7").Replace(" "c, nbsp) & "; ", fa.DodatkowyOpis_Podglad)

        fa.DaneFaKorygowanej_Add(New Faktura.DaneFaKorygowanej_Class With {.DataWystFaKorygowanej = New Date(2024, 1, 5), .NrFaKorygowanej = "FV/0/2024", .NrKSeFFaKorygowanej = "X-1"})
        Assert.Equal(("2024-01-05 FV/0/2024 NrKSeF: X-1").Replace(" "c, nbsp) & ";", fa.DaneFaKorygowanej_Podglad)

        ' A copied line is a separate line.
        Dim kopia = CType(fa.FaWiersze(0).Clone(), Faktura.FaWiersz_Class)
        kopia.P_8B_Ilosc = 7
        Assert.Equal(3.0, fa.FaWiersze(0).P_8B_Ilosc)

        Dim lista As New JK_Struktury.JK_Dokumenty_KSeF_Class.Dokumenty_KSeF_Class
        lista.AddNew(New Faktura With {.GUID = Guid.NewGuid, .RodzajFaktury = "VAT"})
        lista.AddNew(fa)
        Assert.Equal(2, lista.Dokumenty_KSeF.Length)
        Assert.Same(fa, lista.Oddaj_By_JK_Guid(fa.GUID))
        Assert.Null(lista.Oddaj_By_JK_Guid(Guid.NewGuid))
    End Sub

    <Fact>
    Public Sub KSeF_invoice_priced_gross_is_told_from_one_priced_net()
        Dim fa As New Faktura
        Assert.Equal(-1, fa.Tryb_NettoBrutto)
        fa.FaWiersz_Add(Wiersz(0, 12.3, 2, 0, 24.6))
        Assert.Equal(2, fa.Tryb_NettoBrutto)
        Assert.Equal("Brutto", fa.Tryb_NettoBrutto_Opis)
    End Sub

    <Fact>
    Public Sub KSeF_schema_gives_each_field_its_description_by_path()
        File.WriteAllText(_Plik,
            "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
            "<xsd:schema xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:etd=""http://crd.gov.pl/xml/schematy/dziedzinowe/mf/2022/01/05/eD/DefinicjeTypy/"" xmlns:tns=""http://crd.gov.pl/wzor/2023/06/29/12648/"" targetNamespace=""http://crd.gov.pl/wzor/2023/06/29/12648/"" elementFormDefault=""qualified"">" & vbCrLf &
            "<xsd:complexType name=""TNaglowek""><xsd:annotation><xsd:documentation>Nagłówek faktury</xsd:documentation></xsd:annotation><xsd:sequence>" &
            "<xsd:element name=""KodFormularza""><xsd:annotation><xsd:documentation>Kod formularza</xsd:documentation></xsd:annotation></xsd:element>" &
            "<xsd:element name=""DataWytworzeniaFa"" type=""etd:TDataCzas""><xsd:annotation><xsd:documentation>Data i czas wytworzenia faktury</xsd:documentation></xsd:annotation></xsd:element>" &
            "</xsd:sequence></xsd:complexType>" & vbCrLf &
            "<xsd:element name=""Faktura""><xsd:annotation><xsd:documentation>Faktura VAT</xsd:documentation></xsd:annotation><xsd:complexType><xsd:sequence>" &
            "<xsd:element name=""Naglowek"" type=""tns:TNaglowek""><xsd:annotation><xsd:documentation>Nagłówek</xsd:documentation></xsd:annotation></xsd:element>" &
            "<xsd:element name=""Fa""><xsd:annotation><xsd:documentation>Dane faktury</xsd:documentation></xsd:annotation><xsd:complexType><xsd:sequence>" &
            "<xsd:element name=""P_1"" type=""etd:TData""><xsd:annotation><xsd:documentation>Data wystawienia</xsd:documentation></xsd:annotation></xsd:element>" &
            "<xsd:element name=""P_2""><xsd:annotation><xsd:documentation>Kolejny numer faktury</xsd:documentation></xsd:annotation></xsd:element>" &
            "</xsd:sequence></xsd:complexType></xsd:element>" &
            "</xsd:sequence></xsd:complexType></xsd:element>" & vbCrLf &
            "</xsd:schema>", New Text.UTF8Encoding(False))

        JK_KSeF_Module.DGV_ToolTipText_Schema_Dekoduj(_Plik)

        Assert.Equal("Faktura VAT", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\Faktura"))
        Assert.Equal("Data wystawienia", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\Faktura\Fa\P_1"))
        Assert.Equal("Kolejny numer faktury", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\faktura\fa\p_2"))
        ' Fields of a named type are read from that type's definition.
        Assert.Equal("Kod formularza", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\Faktura\Naglowek\KodFormularza"))
        Assert.Equal("Data i czas wytworzenia faktury", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\Faktura\Naglowek\DataWytworzeniaFa"))
        Assert.Equal("Brak opisu.", JK_KSeF_Module.DGV_ToolTipText_Schema_Oddaj_By_path("\Faktura\Fa\P_99"))
    End Sub

End Class
