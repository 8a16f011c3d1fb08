' Stand-in for Comarch Optima's COM objects CDN.Towary, CDN.Kategorie, CDN.Konta, CDN.FormyPlatnosci,
' CDN.DefinicjeDokumentow, CDN.DefAtrybuty, CDN.Waluty and CDN.Banki (products and dictionaries the
' program looks up by filter); there is no COM here. Each class names the filter columns it answers.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.Towary")>
    Public Class Towary
        Inherits Kolekcja_Sesji(Of Towar)
    End Class

    ''' <summary>A product. Columns: Twr_TwrID, Twr_Kod, Twr_EAN.</summary>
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

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "TWR_TWRID" : Return ID
                Case "TWR_KOD" : Return Kod
                Case "TWR_EAN" : Return EAN
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    ''' <summary>A product's VAT rate for a country. Column: TwV_KodKraju.</summary>
    Public Class StawkaVATTowaru
        Inherits Obiekt_Optimy
        Public Property KodKraju As String = ""
        Public Property Stawka As Double
        Public Property Flaga As Integer = 2

        Friend Overrides Function Pole(Nazwa As String) As Object
            If Nazwa = "TWV_KODKRAJU" Then Return KodKraju
            Return MyBase.Pole(Nazwa)
        End Function
    End Class

    <ProgId("CDN.Kategorie")>
    Public Class Kategorie
        Inherits Kolekcja_Sesji(Of Kategoria)
    End Class

    ''' <summary>Column: Kat_KatID, Kat_KodSzczegol.</summary>
    Public Class Kategoria
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "KAT_KATID" : Return ID
                Case "KAT_KODSZCZEGOL" : Return Kod
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.Konta")>
    Public Class Konta
        Inherits Kolekcja_Sesji(Of Konto)
    End Class

    ''' <summary>An account of the chart of accounts. Columns: Acc_AccID, Acc_Numer.</summary>
    Public Class Konto
        Inherits Obiekt_Optimy
        Public Property Numer As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "ACC_ACCID" : Return ID
                Case "ACC_NUMER" : Return Numer
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.FormyPlatnosci")>
    Public Class FormyPlatnosci
        Inherits Kolekcja_Sesji(Of FormaPlatnosci)
    End Class

    ''' <summary>Columns: FPl_FPlId, FPl_Nazwa.</summary>
    Public Class FormaPlatnosci
        Inherits Obiekt_Optimy
        Public Property Nazwa As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "FPL_FPLID" : Return ID
                Case "FPL_NAZWA" : Return Me.Nazwa
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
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
    Public Class DefinicjaDokumentu
        Inherits Obiekt_Optimy
        Public Property Symbol As String = ""
        Public Property Klasa As Integer
        Public Property Numeracja As String = "@symbol/@numer/@rok"

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "DDF_DDFID" : Return ID
                Case "DDF_SYMBOL" : Return Symbol
                Case "DDF_KLASA" : Return Klasa
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.DefAtrybuty")>
    Public Class DefAtrybuty
        Inherits Kolekcja_Sesji(Of DefAtrybut)
    End Class

    ''' <summary>
    ''' An attribute definition. Format: 1 text, 2 number, 3 list, 4 date, 5 binary.
    ''' Columns: DeA_DeAID, DeA_Kod, DeA_Typ, DeA_Format.
    ''' </summary>
    Public Class DefAtrybut
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""
        Public Property Typ As Integer
        Public Property Format As Integer = 1

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "DEA_DEAID" : Return ID
                Case "DEA_KOD" : Return Kod
                Case "DEA_TYP" : Return Typ
                Case "DEA_FORMAT" : Return Format
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.Waluty")>
    Public Class Waluty
        Inherits Kolekcja_Sesji(Of Waluta)
    End Class

    ''' <summary>Columns: WNa_WNaID, WNa_Symbol.</summary>
    Public Class Waluta
        Inherits Obiekt_Optimy
        Public Property Symbol As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "WNA_WNAID" : Return ID
                Case "WNA_SYMBOL" : Return Symbol
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.Banki")>
    Public Class Banki
        Inherits Kolekcja_Sesji(Of Bank)
    End Class

    ''' <summary>Columns: BNa_BNaID, BNa_Akronim (the bank's sort code).</summary>
    Public Class Bank
        Inherits Obiekt_Optimy
        Public Property Akronim As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "BNA_BNAID" : Return ID
                Case "BNA_AKRONIM" : Return Akronim
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

End Namespace
