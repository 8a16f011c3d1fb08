' Stand-in for Comarch Optima's COM object CDN.DokumentyHaMag (trade and warehouse documents) with
' its positions (Elementy), attributes, numerator and the SerwisHaMag service that converts
' documents; there is no COM here.
' A new document is in the buffer (Bufor = 1). When its session is saved it gets its number: the
' definition's Numeracja filled from the numerator (the next free number unless NumerNr is set).
' Filter columns: TrN_TrNID, TrN_NumerPelny, TrN_TypDokumentu, TrN_Bufor; positions: TrE_TrEID.
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.DokumentyHaMag")>
    Public Class DokumentyHaMag
        Inherits Kolekcja_Sesji(Of DokumentHaMag)
    End Class

    Public Class DokumentHaMag
        Inherits Obiekt_Optimy

        Public Property TypDokumentu As Integer
        Public Property Rodzaj As Integer
        Public Property Bufor As Integer = 1
        Public Property OryginalID As Integer
        Public Property Export As Integer
        Public Property Platnik As Kontrahent
        Public Property PodID As Integer
        Public Property Waluta As Waluta = New Waluta With {.Symbol = "PLN"}
        Public Property NumerPelny As String = ""
        Public ReadOnly Property Elementy As Podkolekcja(Of ElementHaMag)
        Public ReadOnly Property Atrybuty As Podkolekcja(Of Atrybut)
        Public ReadOnly Property Numerator As Numerator
        Public ReadOnly Property SerwisHaMag As SerwisHaMag

        Public Sub New()
            _Elementy = New Podkolekcja(Of ElementHaMag)(Me)
            _Atrybuty = New Podkolekcja(Of Atrybut)(Me)
            _Numerator = New Numerator(Me)
            _SerwisHaMag = New SerwisHaMag(Me)
        End Sub

        Friend ReadOnly Property Czy_Waluta_Obca As Boolean
            Get
                Return Waluta IsNot Nothing AndAlso Waluta.Symbol.Trim <> "" AndAlso Waluta.Symbol.Trim.ToUpper <> "PLN"
            End Get
        End Property

        ''' <summary>Gross total in the document's currency.</summary>
        Public ReadOnly Property RazemBruttoWal As Double
            Get
                Return Math.Round(Elementy.Lista.Sum(Function(e) e.WartoscBruttoWal), 2)
            End Get
        End Property

        ''' <summary>Advance invoices (type 302) made from this document.</summary>
        Public ReadOnly Property Zaliczki As List(Of DokumentHaMag)
            Get
                Return Firma.Lista(Of DokumentHaMag)().FindAll(Function(d) d.OryginalID = ID AndAlso d.TypDokumentu = 302 AndAlso d IsNot Me)
            End Get
        End Property

        ''' <summary>
        ''' Fills an advance invoice: for each position of the original document (OryginalID) one
        ''' position of the same product and VAT rate, quantity 1, whose gross value is the amount's
        ''' share in proportion to that position's gross value.
        ''' </summary>
        Public Sub RozdzielZaliczki(Kwota As Double)
            Dim Oryginal = Firma.Lista(Of DokumentHaMag)().Find(Function(d) d.ID = OryginalID)
            If Oryginal Is Nothing Then Throw New COMException("Nie znaleziono dokumentu źródłowego zaliczki (ID " & OryginalID & ").")
            Dim Razem As Double = Oryginal.RazemBruttoWal
            If Razem = 0 Then Throw New COMException("Dokument źródłowy zaliczki ma wartość 0.")
            Platnik = Oryginal.Platnik
            PodID = Oryginal.PodID
            Waluta = Oryginal.Waluta
            Export = Oryginal.Export
            For Each Pozycja In Oryginal.Elementy.Lista
                Dim Nowa As ElementHaMag = CType(Elementy.AddNew(), ElementHaMag)
                Nowa.Lp = Elementy.Count
                Nowa.Ustaw_Towar(Pozycja.Towar)
                Nowa.Stawka = Pozycja.Stawka
                Nowa.Flaga = Pozycja.Flaga
                Nowa.IloscJM = 1
                Dim Netto As Double = Math.Round(Kwota * Pozycja.WartoscBruttoWal / Razem / (1 + Nowa.Stawka / 100), 2)
                If Czy_Waluta_Obca Then Nowa.CenaWWD = Netto Else Nowa.CenaT = Netto
            Next
        End Sub

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "TRN_TRNID" : Return ID
                Case "TRN_NUMERPELNY" : Return NumerPelny
                Case "TRN_TYPDOKUMENTU" : Return TypDokumentu
                Case "TRN_BUFOR" : Return Bufor
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function

        Friend Overrides Sub Przy_Zapisie()
            If NumerPelny = "" Then Numerator.Nadaj_Numer()
        End Sub

        Friend Overrides Function Opis() As String
            Dim Tekst As String = NumerPelny & If(Platnik Is Nothing, "", " " & Platnik.Opis()) & " Razem brutto: " & RazemBruttoWal.ToString("0.00") & " " & If(Waluta Is Nothing, "", Waluta.Symbol)
            For Each Pozycja In Elementy.Lista
                Tekst &= vbLf & Pozycja.Lp & ". " & If(Pozycja.Towar Is Nothing, "", Pozycja.Towar.Kod & " ") & Pozycja.TowarNazwa & " " & Pozycja.IloscJM & " " & Pozycja.JM & " x " & If(Czy_Waluta_Obca, Pozycja.CenaWWD, Pozycja.CenaT).ToString("0.00")
            Next
            Return Tekst
        End Function
    End Class

    ''' <summary>
    ''' A position. Setting TowarID or TowarKod picks the product (an unknown one raises an error)
    ''' and takes its name, unit and VAT rate. Prices: Cena0 / Cena0WD before the discount Rabat (%),
    ''' CenaT / CenaWWD after it; setting CenaT or CenaWWD sets the price with no discount.
    ''' </summary>
    Public Class ElementHaMag
        Inherits Obiekt_Optimy

        Public Property Lp As Integer
        Public Property IloscJM As Double
        Public Property JM As String = ""
        Public Property Stawka As Double
        Public Property Flaga As Integer
        Public Property Cena0 As Double
        Public Property Cena0WD As Double
        Public Property Rabat As Double
        Public Property TowarNazwa As String = ""
        Public Property TowarOpis As String = ""
        Public Property Kategoria As Object
        Public Property KategoriaOpis As String = ""
        Public ReadOnly Property Towar As Towar
        Public ReadOnly Property Atrybuty As Podkolekcja(Of Atrybut)

        Public Sub New()
            _Atrybuty = New Podkolekcja(Of Atrybut)(Me)
        End Sub

        Public Property TowarID As Integer
            Get
                Return If(Towar Is Nothing, 0, Towar.ID)
            End Get
            Set(value As Integer)
                Ustaw_Towar(Firma.Lista(Of Towar)().Find(Function(t) t.ID = value), "ID " & value)
            End Set
        End Property

        Public Property TowarKod As String
            Get
                Return If(Towar Is Nothing, "", Towar.Kod)
            End Get
            Set(value As String)
                Ustaw_Towar(Firma.Lista(Of Towar)().Find(Function(t) String.Equals(t.Kod, value, StringComparison.CurrentCultureIgnoreCase)), "kodzie " & value)
            End Set
        End Property

        Friend Sub Ustaw_Towar(Nowy_Towar As Towar, Optional Opis_Szukania As String = "")
            If Nowy_Towar Is Nothing Then Throw New COMException("Nie znaleziono towaru o " & Opis_Szukania)
            _Towar = Nowy_Towar
            TowarNazwa = Nowy_Towar.Nazwa
            JM = Nowy_Towar.JM
            Stawka = Nowy_Towar.Stawka
            Flaga = Nowy_Towar.Flaga
        End Sub

        Public Sub UstawNazweTowaru(Nazwa As String)
            TowarNazwa = Nazwa
        End Sub

        Public Property CenaT As Double
            Get
                Return Math.Round(Cena0 * (1 - Rabat / 100), 2)
            End Get
            Set(value As Double)
                Cena0 = value
                Rabat = 0
            End Set
        End Property

        Public Property CenaWWD As Double
            Get
                Return Math.Round(Cena0WD * (1 - Rabat / 100), 2)
            End Get
            Set(value As Double)
                Cena0WD = value
                Rabat = 0
            End Set
        End Property

        Friend Function WartoscBruttoWal() As Double
            Dim Dokument = TryCast(Wlasciciel, DokumentHaMag)
            Dim Cena As Double = If(Dokument IsNot Nothing AndAlso Dokument.Czy_Waluta_Obca, CenaWWD, CenaT)
            Return Math.Round(IloscJM * Cena, 2) * (1 + Stawka / 100)
        End Function

        Friend Overrides Function Pole(Nazwa As String) As Object
            Select Case Nazwa
                Case "TRE_TREID" : Return ID
                Case "TRE_LP" : Return Lp
                Case Else : Return MyBase.Pole(Nazwa)
            End Select
        End Function
    End Class

    ''' <summary>
    ''' The document's numerator. Without a definition set, it uses the company's first document
    ''' definition whose Klasa is the document's type.
    ''' </summary>
    Public Class Numerator
        Private ReadOnly Dokument As DokumentHaMag
        Private _DefinicjaDokumentu As DefinicjaDokumentu
        Public Property NumerNr As Integer
        Public Property Rejestr As String = ""
        Public Property Magazyn As String = ""

        Friend Sub New(_Dokument As DokumentHaMag)
            Dokument = _Dokument
        End Sub

        Public Property DefinicjaDokumentu As DefinicjaDokumentu
            Get
                If _DefinicjaDokumentu Is Nothing Then _DefinicjaDokumentu = Dokument.Firma.Lista(Of DefinicjaDokumentu)().Find(Function(d) d.Klasa = Dokument.TypDokumentu)
                Return _DefinicjaDokumentu
            End Get
            Set(value As DefinicjaDokumentu)
                _DefinicjaDokumentu = value
            End Set
        End Property

        ''' <summary>Sets NumerNr (the next free one for the definition, register and year when 0) and NumerPelny.</summary>
        Friend Sub Nadaj_Numer()
            Dim Definicja = DefinicjaDokumentu
            If Definicja Is Nothing Then Throw New COMException("Brak definicji dokumentu dla typu " & Dokument.TypDokumentu & ".")
            Dim Rok As Integer = Today.Year
            If NumerNr = 0 Then
                NumerNr = 1 + Dokument.Firma.Lista(Of DokumentHaMag)().
                    Where(Function(d) d IsNot Dokument AndAlso d.Numerator.DefinicjaDokumentu Is Definicja AndAlso d.Numerator.Rejestr = Rejestr AndAlso d.Numerator.Rok = Rok).
                    Select(Function(d) d.Numerator.NumerNr).DefaultIfEmpty(0).Max
            End If
            Me.Rok = Rok
            Dim Czesci As New List(Of String)
            For Each Czesc In Definicja.Numeracja.Split("/"c)
                Select Case Czesc.Trim.ToLower
                    Case "@brak"
                    Case "@symbol" : Czesci.Add(Definicja.Symbol)
                    Case "@numer", "@numers" : Czesci.Add(CStr(NumerNr))
                    Case "@rejestr" : Czesci.Add(Rejestr)
                    Case "@magazyn" : Czesci.Add(Magazyn)
                    Case "@miesiac" : Czesci.Add(Today.ToString("MM"))
                    Case "@rok" : Czesci.Add(CStr(Rok))
                    Case Else : Czesci.Add(Czesc)
                End Select
            Next
            Dokument.NumerPelny = String.Join("/", Czesci)
        End Sub

        Friend Rok As Integer
    End Class

    ''' <summary>The trade/warehouse service of a document.</summary>
    Public Class SerwisHaMag
        Private ReadOnly Dokument As DokumentHaMag

        Friend Sub New(_Dokument As DokumentHaMag)
            Dokument = _Dokument
        End Sub

        ''' <summary>
        ''' Makes one document of type Nowy_Typ from the documents whose ID the recordset lists
        ''' (column ID): the payer, currency and positions are copied, the first source becomes
        ''' its OryginalID. The new document is stored and numbered at once; Kod 0 means success.
        ''' </summary>
        Public Sub AgregujDokumenty2(Typ_Zrodla As Integer, Sugestie As Object, Opcje As Integer, Nowy_Typ As Integer, ByRef Kod As Integer, ByRef NumerNr As Integer, ByRef ID As Integer)
            Dim Firma = Dokument.Firma
            Dim Zrodla As New List(Of DokumentHaMag)
            Do While Not CBool(Sugestie.EOF)
                Dim Zrodlo_ID As Integer = CInt(Sugestie.Fields("ID").Value)
                Dim Zrodlo = Firma.Lista(Of DokumentHaMag)().Find(Function(d) d.ID = Zrodlo_ID AndAlso d.TypDokumentu = Typ_Zrodla)
                If Zrodlo Is Nothing Then Throw New COMException("Nie znaleziono dokumentu ID " & Zrodlo_ID & " typu " & Typ_Zrodla & ".")
                Zrodla.Add(Zrodlo)
                Sugestie.MoveNext()
            Loop
            If Zrodla.Count = 0 Then Throw New COMException("Brak dokumentów do przekształcenia.")
            Dim Nowy As New DokumentHaMag With {.Firma = Firma, .TypDokumentu = Nowy_Typ, .OryginalID = Zrodla(0).ID,
                .Platnik = Zrodla(0).Platnik, .PodID = Zrodla(0).PodID, .Waluta = Zrodla(0).Waluta, .Export = Zrodla(0).Export}
            Nowy.ID = Firma.Nastepne_ID(GetType(DokumentHaMag))
            For Each Zrodlo In Zrodla
                For Each Pozycja In Zrodlo.Elementy.Lista
                    Dim Kopia As ElementHaMag = CType(Nowy.Elementy.AddNew(), ElementHaMag)
                    Kopia.Lp = Nowy.Elementy.Count
                    Kopia.Ustaw_Towar(Pozycja.Towar)
                    Kopia.TowarNazwa = Pozycja.TowarNazwa
                    Kopia.JM = Pozycja.JM
                    Kopia.IloscJM = Pozycja.IloscJM
                    Kopia.Stawka = Pozycja.Stawka
                    Kopia.Flaga = Pozycja.Flaga
                    Kopia.Cena0 = Pozycja.Cena0
                    Kopia.Cena0WD = Pozycja.Cena0WD
                    Kopia.Rabat = Pozycja.Rabat
                Next
            Next
            Nowy.Przy_Zapisie()
            Firma.Dodaj(Nowy)
            Kod = 0
            NumerNr = Nowy.Numerator.NumerNr
            ID = Nowy.ID
        End Sub
    End Class

End Namespace
