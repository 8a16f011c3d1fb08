' Stand-in for Comarch Optima's COM objects CDN.Towary, CDN.Kategorie, CDN.Konta, CDN.FormyPlatnosci,
' CDN.DefinicjeDokumentow, CDN.DefAtrybuty, CDN.Waluty and CDN.Banki (products and dictionaries the
' program looks up by filter); there is no COM here. Each class names its table (Firma.sql).
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.Towary")>
    Public Class Towary
        Inherits Kolekcja_Sesji(Of Towar)
    End Class

    ''' <summary>A product. Columns: Twr_TwrID, Twr_Kod, Twr_EAN.</summary>
    <Tabela("CDN.Towary", "Twr_TwrID", "", "Twr_Kod=Kod", "Twr_Nazwa=Nazwa", "Twr_EAN=EAN", "Twr_JM=JM", "Twr_Stawka=Stawka", "Twr_Flaga=Flaga")>
    Public Class Towar
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""
        Public Property Nazwa As String = ""
        Public Property EAN As String = ""
        Public Property JM As String = "szt"
        Public Property Stawka As Double = 23
        Public Property Flaga As Integer = 2
        ''' <summary>VAT rates of the product in other countries.</summary>
        Public ReadOnly Property StawkiVAT As Podkolekcja(Of StawkaVATTowaru)

        Public Sub New()
            _StawkiVAT = New Podkolekcja(Of StawkaVATTowaru)(Me)
        End Sub

    End Class

    ''' <summary>A product's VAT rate for a country. Column: TwV_KodKraju.</summary>
    <Tabela("CDN.TwrStawki", "TwV_TwVID", "TwV_TwrID", "TwV_KodKraju=KodKraju", "TwV_Stawka=Stawka", "TwV_Flaga=Flaga")>
    Public Class StawkaVATTowaru
        Inherits Obiekt_Optimy
        Public Property KodKraju As String = ""
        Public Property Stawka As Double
        Public Property Flaga As Integer = 2

    End Class

    <ProgId("CDN.Kategorie")>
    Public Class Kategorie
        Inherits Kolekcja_Sesji(Of Kategoria)
    End Class

    ''' <summary>Column: Kat_KatID, Kat_KodSzczegol.</summary>
    <Tabela("CDN.Kategorie", "Kat_KatID", "", "Kat_KodSzczegol=Kod")>
    Public Class Kategoria
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""

    End Class

    <ProgId("CDN.Konta")>
    Public Class Konta
        Inherits Kolekcja_Sesji(Of Konto)
    End Class

    ''' <summary>An account of the chart of accounts. Columns: Acc_AccID, Acc_Numer.</summary>
    <Tabela("CDN.Konta", "Acc_AccID", "", "Acc_Numer=Numer")>
    Public Class Konto
        Inherits Obiekt_Optimy
        Public Property Numer As String = ""

    End Class

    <ProgId("CDN.FormyPlatnosci")>
    Public Class FormyPlatnosci
        Inherits Kolekcja_Sesji(Of FormaPlatnosci)
    End Class

    ''' <summary>Columns: FPl_FPlId, FPl_Nazwa.</summary>
    <Tabela("CDN.FormyPlatnosci", "FPl_FPlId", "", "FPl_Nazwa=Nazwa")>
    Public Class FormaPlatnosci
        Inherits Obiekt_Optimy
        Public Property Nazwa As String = ""

    End Class

    <ProgId("CDN.DefinicjeDokumentow")>
    Public Class DefinicjeDokumentow
        Inherits Kolekcja_Sesji(Of DefinicjaDokumentu)
    End Class

    ''' <summary>
    ''' A document definition: Klasa is the document type it numbers (e.g. 302 sales invoice),
    ''' Numeracja its number scheme of @symbol, @numer / @numerS, @rejestr, @magazyn, @miesiac, @rok
    ''' and @brak, joined by "/". Columns: DDf_DDfID, DDf_Symbol, DDf_Klasa.
    ''' </summary>
    <Tabela("CDN.DokDefinicje", "DDf_DDfID", "", "DDf_Symbol=Symbol", "DDf_Klasa=Klasa", "DDf_Numeracja=Numeracja")>
    Public Class DefinicjaDokumentu
        Inherits Obiekt_Optimy
        Public Property Symbol As String = ""
        Public Property Klasa As Integer
        Public Property Numeracja As String = "@symbol/@numer/@rok"

    End Class

    <ProgId("CDN.DefAtrybuty")>
    Public Class DefAtrybuty
        Inherits Kolekcja_Sesji(Of DefAtrybut)
    End Class

    ''' <summary>
    ''' An attribute definition. Format: 1 text, 2 number, 3 list, 4 date, 5 binary.
    ''' Columns: DeA_DeAID, DeA_Kod, DeA_Typ, DeA_Format.
    ''' </summary>
    <Tabela("CDN.DefAtrybuty", "DeA_DeAId", "", "DeA_Kod=Kod", "DeA_Typ=Typ", "DeA_Format=Format")>
    Public Class DefAtrybut
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""
        Public Property Typ As Integer
        Public Property Format As Integer = 1

    End Class

    <ProgId("CDN.Waluty")>
    Public Class Waluty
        Inherits Kolekcja_Sesji(Of Waluta)
    End Class

    ''' <summary>Columns: WNa_WNaID, WNa_Symbol.</summary>
    <Tabela("CDN.WalNazwy", "WNa_WNaID", "", "WNa_Symbol=Symbol")>
    Public Class Waluta
        Inherits Obiekt_Optimy
        Public Property Symbol As String = ""

    End Class

    <ProgId("CDN.Banki")>
    Public Class Banki
        Inherits Kolekcja_Sesji(Of Bank)
    End Class

    ''' <summary>Columns: BNa_BNaID, BNa_Akronim (the bank's sort code).</summary>
    <Tabela("CDN.BnkNazwy", "BNa_BNaID", "", "BNa_Akronim=Akronim")>
    Public Class Bank
        Inherits Obiekt_Optimy
        Public Property Akronim As String = ""

    End Class

End Namespace
