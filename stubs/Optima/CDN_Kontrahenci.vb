' Stand-in for Comarch Optima's COM object CDN.Kontrahenci (contractors) with its Kontrahent,
' address, NIP number, payment schemes and attributes; there is no COM here.
' Filter columns: Knt_KntID, Knt_Kod, Knt_Nip, Knt_NipE, Knt_NipKraj, Knt_NipPelny.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace CDN

    <ProgId("CDN.Kontrahenci")>
    Public Class Kontrahenci
        Inherits Kolekcja_Sesji(Of Kontrahent)
    End Class

    Public Class Kontrahent
        Inherits Obiekt_Optimy

        Public Property Akronim As String = ""
        Public Property Nazwa1 As String = ""
        Public Property Nazwa2 As String = ""
        Public Property Nazwa3 As String = ""
        Public ReadOnly Property Adres As New Adres
        Public ReadOnly Property NumerNIP As New NumerNIP
        Public Property Finalny As Integer
        Public Property Telefon As String = ""
        Public Property Email As String = ""
        Public Property Export As Integer
        Public Property KrajISO As String = ""
        ''' <summary>1: a contractor (Optima's subject type).</summary>
        Public ReadOnly Property PodmiotTyp As Integer = 1
        Public ReadOnly Property SchematyPlatnosci As Podkolekcja(Of SchematPlatnosci)
        Public ReadOnly Property Atrybuty As Podkolekcja(Of Atrybut)

        Public Sub New()
            _SchematyPlatnosci = New Podkolekcja(Of SchematPlatnosci)(Me)
            _Atrybuty = New Podkolekcja(Of Atrybut)(Me)
        End Sub

        Public Property NipE As String
            Get
                Return NumerNIP.NipE
            End Get
            Set(value As String)
                NumerNIP.NipE = value
            End Set
        End Property

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "KNT_KNTID" : Return ID
                Case "KNT_KOD" : Return Akronim
                Case "KNT_NIP" : Return NumerNIP.Nip
                Case "KNT_NIPE" : Return NipE
                Case "KNT_NIPKRAJ" : Return NumerNIP.NIPKraj
                Case "KNT_NIPPELNY" : Return NumerNIP.NIPKraj & NumerNIP.Nip
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function

        ''' <summary>Optima refuses a contractor without an acronym or with one already in use.</summary>
        Friend Overrides Sub Przy_Zapisie()
            If Akronim.Trim = "" Then Throw New COMException("Akronim kontrahenta nie może być pusty.")
            If Firma.Lista(Of Kontrahent)().Any(Function(k) k IsNot Me AndAlso String.Equals(k.Akronim.Trim, Akronim.Trim, StringComparison.CurrentCultureIgnoreCase)) Then
                Throw New COMException("Kontrahent o akronimie " & Akronim & " już istnieje.")
            End If
        End Sub

        Friend Overrides Function Opis() As String
            Return Akronim & " " & Nazwa1 & " " & Nazwa2 & " " & Nazwa3 & IIf(NipE <> "", " NIP: " & NumerNIP.NIPKraj & NipE, "").ToString
        End Function
    End Class

    Public Class Adres
        Public Property Ulica As String = ""
        Public Property NrDomu As String = ""
        Public Property NrLokalu As String = ""
        Public Property KodPocztowyZKreska As String = ""
        Public Property Miasto As String = ""
        Public Property Kraj As String = ""
        Public Property Dodatkowe As String = ""
    End Class

    Public Class NumerNIP
        Public Property NipE As String = ""
        Public Property NIPKraj As String = ""

        ''' <summary>The NIP as stored for searching: NipE without dashes and spaces.</summary>
        Public ReadOnly Property Nip As String
            Get
                Return If(NipE, "").Replace("-", "").Replace(" ", "")
            End Get
        End Property

        ''' <summary>
        ''' 1 when the number is a valid NIP, else 0. Without a country or with PL: ten digits with
        ''' the NIP check digit. Another country: 2 to 15 letters and digits.
        ''' </summary>
        Public Function SprawdzNIP(Kraj As String, _Nip As String) As Integer
            Dim Numer As String = If(_Nip, "").Replace("-", "").Replace(" ", "").ToUpper
            Dim Kod As String = If(Kraj, "").Trim.ToUpper
            If Kod = "" OrElse Kod = "PL" Then
                If Not Regex.IsMatch(Numer, "^\d{10}$") Then Return 0
                Dim Wagi() As Integer = {6, 5, 7, 2, 3, 4, 5, 6, 7}
                Dim Suma As Integer = 0
                For i = 0 To 8
                    Suma += Wagi(i) * CInt(Numer.Substring(i, 1))
                Next
                Return If(Suma Mod 11 <> 10 AndAlso Suma Mod 11 = CInt(Numer.Substring(9, 1)), 1, 0)
            End If
            Return If(Regex.IsMatch(Numer, "^[0-9A-Z]{2,15}$"), 1, 0)
        End Function
    End Class

    Public Class SchematPlatnosci
        Inherits Obiekt_Optimy
        Public Property Bank As Object
        Public Property RachunekNr As String = ""

        Friend Overrides Function Pole(Nazwa As String) As Object
            If Nazwa = "SPL_RACHUNEKNR0" Then Return RachunekNr.Replace(" ", "").Replace("-", "")
            Return MyBase.Pole(Nazwa)
        End Function
    End Class

    ''' <summary>An attribute of a contractor, document or position; Kod or DeAID picks its definition.</summary>
    Public Class Atrybut
        Inherits Obiekt_Optimy
        Private _Definicja As DefAtrybut
        Public Property Wartosc As String = ""

        Public Property Kod As String
            Get
                Return If(_Definicja Is Nothing, "", _Definicja.Kod)
            End Get
            Set(value As String)
                _Definicja = Znajdz(Function(d) String.Equals(d.Kod, value, StringComparison.CurrentCultureIgnoreCase), "kodzie " & value)
            End Set
        End Property

        Public Property DeAID As Integer
            Get
                Return If(_Definicja Is Nothing, 0, _Definicja.ID)
            End Get
            Set(value As Integer)
                _Definicja = Znajdz(Function(d) d.ID = value, "ID " & value)
            End Set
        End Property

        Private Function Znajdz(Warunek As Func(Of DefAtrybut, Boolean), Opis As String) As DefAtrybut
            Dim Definicja = Firma.Lista(Of DefAtrybut)().FirstOrDefault(Warunek)
            If Definicja Is Nothing Then Throw New COMException("Brak definicji atrybutu o " & Opis)
            Return Definicja
        End Function
    End Class

End Namespace
