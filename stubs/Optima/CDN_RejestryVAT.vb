' Stand-in for Comarch Optima's COM object CDN.RejestryVAT (documents of the VAT registers); there
' is no COM here. The program fills a document's contractor (JK_OPT_Dodaj_KNT_dla_VAT): the
' contractor by PodmiotTyp and PodID, and its data as the document shows them (NIP, names, address),
' and the party's and payer's data (JK_OPT_Podstaw_dane_Podmiotu_dla_VAT). Rows of CDN.VatNag.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.RejestryVAT")>
    Public Class RejestryVAT
        Inherits Kolekcja_Sesji(Of RejestrVAT)
    End Class

    <Tabela("CDN.VatNag", "VaN_VaNID", "", "VaN_PodmiotTyp=PodmiotTyp", "VaN_PodID=PodID", "VaN_KntNipE=KntNumerNIP.NipE", "VaN_KntNipKraj=KntNumerNIP.NIPKraj",
        "VaN_KntNazwa1=Nazwa1", "VaN_KntNazwa2=Nazwa2", "VaN_KntNazwa3=Nazwa3", "VaN_KntUlica=KntAdres.Ulica", "VaN_KntKodPocztowy=KntAdres.KodPocztowyZKreska",
        "VaN_KntMiasto=KntAdres.Miasto", "VaN_PodUlica=PodAdres.Ulica", "VaN_PodMiasto=PodAdres.Miasto", "VaN_PlatnikNazwa1=PlatnikNazwa1",
        "VaN_PlatnikNazwa2=PlatnikNazwa2", "VaN_PlatnikNazwa3=PlatnikNazwa3", "VaN_PlatnikUlica=PlatnikAdres.Ulica", "VaN_PlatnikMiasto=PlatnikAdres.Miasto")>
    Public Class RejestrVAT
        Inherits Obiekt_Optimy

        ''' <summary>1: a contractor.</summary>
        Public Property PodmiotTyp As Integer
        Public Property PodID As Integer
        Public Property NipE As String = ""
        Public ReadOnly Property KntNumerNIP As New NumerNIP
        Public Property Nazwa1 As String = ""
        Public Property Nazwa2 As String = ""
        Public Property Nazwa3 As String = ""
        Public ReadOnly Property KntAdres As New Adres
        ''' <summary>The party's address.</summary>
        Public ReadOnly Property PodAdres As New Adres
        Public Property PlatnikNazwa1 As String = ""
        Public Property PlatnikNazwa2 As String = ""
        Public Property PlatnikNazwa3 As String = ""
        Public ReadOnly Property PlatnikAdres As New Adres

        ''' <summary>The contractor PodmiotTyp and PodID point at (Nothing for none).</summary>
        Public ReadOnly Property Podmiot As Object
            Get
                If PodmiotTyp <> 1 Then Return Nothing
                Return Sesja.Po_ID(Of Kontrahent)(PodID)
            End Get
        End Property
    End Class

End Namespace
