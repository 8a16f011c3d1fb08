' Stand-in for Comarch Optima's COM object CDN.Kontrahenci (contractors) with its Kontrahent,
' address, NIP number, payment schemes and attributes; there is no COM here. Rows of
' CDN.Kontrahenci, CDN.SchematyPlatnosci and CDN.KntAtrybuty (Firma.sql).
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace CDN

    <ProgId("CDN.Kontrahenci")>
    Public Class Kontrahenci
        Inherits Kolekcja_Sesji(Of Kontrahent)
    End Class

    <Tabela("CDN.Kontrahenci", "Knt_KntID", "", "Knt_Kod=Akronim", "Knt_Nazwa1=Nazwa1", "Knt_Nazwa2=Nazwa2", "Knt_Nazwa3=Nazwa3",
        "Knt_Ulica=Adres.Ulica", "Knt_NrDomu=Adres.NrDomu", "Knt_NrLokalu=Adres.NrLokalu", "Knt_KodPocztowy=Adres.KodPocztowyZKreska",
        "Knt_Miasto=Adres.Miasto", "Knt_Kraj=Adres.Kraj", "Knt_Adres2=Adres.Dodatkowe", "Knt_Nip=NumerNIP.Nip", "Knt_NipE=NumerNIP.NipE",
        "Knt_NipKraj=NumerNIP.NIPKraj", "Knt_NipPelny=NumerNIP.NipPelny", "Knt_Finalny=Finalny", "Knt_Telefon1=Telefon", "Knt_Email=Email",
        "Knt_Export=Export", "Knt_KrajISO=KrajISO")>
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
        Public ReadOnly Property Atrybuty As Podkolekcja(Of AtrybutKontrahenta)

        Public Sub New()
            _SchematyPlatnosci = New Podkolekcja(Of SchematPlatnosci)(Me)
            _Atrybuty = New Podkolekcja(Of AtrybutKontrahenta)(Me)
        End Sub

        Public Property NipE As String
            Get
                Return NumerNIP.NipE
            End Get
            Set(value As String)
                NumerNIP.NipE = value
            End Set
        End Property

        ''' <summary>Optima refuses a contractor without an acronym or with one already in use.</summary>
        Friend Overrides Sub Przy_Zapisie()
            If Akronim.Trim = "" Then Throw New COMException("Akronim kontrahenta nie może być pusty.")
            If CInt(Sesja.Firma.Wartosc("SELECT COUNT(*) FROM CDN.Kontrahenci WHERE Knt_Kod = @p0 AND Knt_KntID <> @p1", Akronim.Trim, ID)) > 0 Then
                Throw New COMException("Kontrahent o akronimie " & Akronim & " już istnieje.")
            End If
            MyBase.Przy_Zapisie()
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

        ''' <summary>The NIP as stored for searching: NipE without dashes and spaces; setting it sets NipE.</summary>
        Public Property Nip As String
            Get
                Return If(NipE, "").Replace("-", "").Replace(" ", "")
            End Get
            Set(value As String)
                NipE = value
            End Set
        End Property

        ''' <summary>Country code and NIP (the column Knt_NipPelny).</summary>
        Friend Property NipPelny As String
            Get
                Return NIPKraj & Nip
            End Get
            Set(value As String)
            End Set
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

    ''' <summary>A bank account of a contractor; SPl_RachunekNr0 holds the number without spaces and dashes.</summary>
    <Tabela("CDN.SchematyPlatnosci", "SPl_SPlID", "SPl_PodmiotID", "SPl_RachunekNr=RachunekNr", "SPl_RachunekNr0=RachunekNr0", "SPl_BNaID=BNaID")>
    Public Class SchematPlatnosci
        Inherits Obiekt_Optimy
        Public Property Bank As Object
        Public Property RachunekNr As String = ""

        Friend Property RachunekNr0 As String
            Get
                Return RachunekNr.Replace(" ", "").Replace("-", "")
            End Get
            Set(value As String)
            End Set
        End Property

        Friend Property BNaID As Integer
            Get
                Return If(Bank Is Nothing, 0, CInt(Bank.ID))
            End Get
            Set(value As Integer)
                Bank = Sesja.Po_ID(Of Bank)(value)
            End Set
        End Property
    End Class

    ''' <summary>An attribute of a contractor, document or position; Kod or DeAID picks its definition.</summary>
    Public MustInherit Class Atrybut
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
            Dim Definicja = Sesja.Wczytaj(Of DefAtrybut)("").FirstOrDefault(Warunek)
            If Definicja Is Nothing Then Throw New COMException("Brak definicji atrybutu o " & Opis)
            Return Definicja
        End Function
    End Class

    <Tabela("CDN.KntAtrybuty", "KnA_KnAID", "KnA_PodmiotId", "KnA_DeAId=DeAID", "KnA_WartoscTxt=Wartosc")>
    Public Class AtrybutKontrahenta
        Inherits Atrybut
    End Class

End Namespace
