' Stand-in for Comarch Optima's COM objects CDN.DokumentyKK, CDN.Pracownicy,
' CDNDeklaracje.Deklaracje and CDNWyplaty.Wyplaty, which the program only finds by a filter to
' print them (JK_Wydruki_Class_XXXX); there is no COM here.
' Filter columns: BZd_BZdID / BZd_PodmiotID, Pra_PraId / Pra_Kod, Dkl_DklId, Wpl_WplId.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.DokumentyKK")>
    Public Class DokumentyKK
        Inherits Kolekcja_Sesji(Of DokumentKK)
    End Class

    ''' <summary>A cash/bank (settlement) document, e.g. the one a balance confirmation prints.</summary>
    Public Class DokumentKK
        Inherits Obiekt_Optimy
        Public Property PodmiotID As Integer

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "BZD_BZDID" : Return ID
                Case "BZD_PODMIOTID" : Return PodmiotID
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    <ProgId("CDN.Pracownicy")>
    Public Class Pracownicy
        Inherits Kolekcja_Sesji(Of Pracownik)
    End Class

    Public Class Pracownik
        Inherits Obiekt_Optimy
        Public Property Kod As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "PRA_PRAID" : Return ID
                Case "PRA_KOD" : Return Kod
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function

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
    Public Class Deklaracja
        Inherits CDN.Obiekt_Optimy
        Public Property Pracownik As CDN.Pracownik

        Friend Overrides Function Pole(Nazwa As String) As Object
            If Nazwa = "DKL_DKLID" Then Return ID
            Return MyBase.Pole(Nazwa)
        End Function
    End Class

End Namespace

Namespace CDNWyplaty

    <ProgId("CDNWyplaty.Wyplaty")>
    Public Class Wyplaty
        Inherits CDN.Kolekcja_Sesji(Of Wyplata)
    End Class

    ''' <summary>A payroll payment.</summary>
    Public Class Wyplata
        Inherits CDN.Obiekt_Optimy

        Friend Overrides Function Pole(Nazwa As String) As Object
            If Nazwa = "WPL_WPLID" Then Return ID
            Return MyBase.Pole(Nazwa)
        End Function
    End Class

End Namespace
