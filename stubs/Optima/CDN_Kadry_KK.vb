' Stand-in for Comarch Optima's COM objects CDN.DokumentyKK, CDN.Pracownicy,
' CDNDeklaracje.Deklaracje and CDNWyplaty.Wyplaty, which the program only finds by a filter to
' print them (JK_Wydruki_Class_XXXX); there is no COM here.
' Rows of CDN.BnkZdarzenia, CDN.Pracidx, CDN.Deklaracje and CDN.Wyplaty (Firma.sql).
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.DokumentyKK")>
    Public Class DokumentyKK
        Inherits Kolekcja_Sesji(Of DokumentKK)
    End Class

    ''' <summary>A cash/bank (settlement) document, e.g. the one a balance confirmation prints.</summary>
    <Tabela("CDN.BnkZdarzenia", "BZd_BZdID", "", "BZd_PodmiotID=PodmiotID")>
    Public Class DokumentKK
        Inherits Obiekt_Optimy
        Public Property PodmiotID As Integer
    End Class

    <ProgId("CDN.Pracownicy")>
    Public Class Pracownicy
        Inherits Kolekcja_Sesji(Of Pracownik)
    End Class

    <Tabela("CDN.Pracidx", "Pra_PraId", "", "Pra_Kod=Kod")>
    Public Class Pracownik
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""


        Friend Overrides Function Opis() As String
            Return "Pracownik " & Kod & " ID=" & ID
        End Function
    End Class

End Namespace

Namespace CDNDeklaracje

    <ProgId("CDNDeklaracje.Deklaracje")>
    Public Class Deklaracje
        Inherits CDN.Kolekcja_Sesji(Of Deklaracja)
    End Class

    ''' <summary>A tax declaration (e.g. PIT-11) of an employee.</summary>
    <CDN.Tabela("CDN.Deklaracje", "Dkl_DklId", "", "Dkl_PraId=PraID")>
    Public Class Deklaracja
        Inherits CDN.Obiekt_Optimy
        Public Property Pracownik As CDN.Pracownik

        Private Property PraID As Integer
            Get
                Return If(Pracownik Is Nothing, 0, Pracownik.ID)
            End Get
            Set(value As Integer)
                Pracownik = Sesja.Po_ID(Of CDN.Pracownik)(value)
            End Set
        End Property

    End Class

End Namespace

Namespace CDNWyplaty

    <ProgId("CDNWyplaty.Wyplaty")>
    Public Class Wyplaty
        Inherits CDN.Kolekcja_Sesji(Of Wyplata)
    End Class

    ''' <summary>A payroll payment.</summary>
    <CDN.Tabela("CDN.Wyplaty", "Wpl_WplId", "", "Wpl_PraId=PraID")>
    Public Class Wyplata
        Inherits CDN.Obiekt_Optimy
        Friend Property PraID As Integer

    End Class

End Namespace
