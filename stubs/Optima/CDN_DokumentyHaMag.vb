' Stand-in for Comarch Optima's COM object CDN.DokumentyHaMag (trade and warehouse documents) with
' its positions (Elementy), attributes, numerator and the SerwisHaMag service that converts
' documents; there is no COM here. Rows of CDN.TraNag, CDN.TraElem, CDN.DokAtrybuty and, written
' with the document, its VAT rows by rate (CDN.TraVaT); see Firma.sql.
' A new document is in the buffer (Bufor = 1). When its session is saved it gets its number: the
' definition's Numeracja filled from the numerator (the next free number unless NumerNr is set).
Imports System.Runtime.InteropServices

Namespace CDN

    <ProgId("CDN.DokumentyHaMag")>
    Public Class DokumentyHaMag
        Inherits Kolekcja_Sesji(Of DokumentHaMag)
    End Class

    <Tabela("CDN.TraNag", "TrN_TrNID", "", "TrN_TypDokumentu=TypDokumentu", "TrN_Rodzaj=Rodzaj", "TrN_Bufor=Bufor", "TrN_OryginalID=OryginalID",
        "TrN_Export=Export", "TrN_PlatnikID=PlatnikID", "TrN_PodID=PodID", "TrN_Waluta=Waluta.Symbol", "TrN_NumerPelny=NumerPelny",
        "TrN_NumerString=NumerString", "TrN_DDfId=Numerator.DDfID", "TrN_NumerNr=Numerator.NumerNr", "TrN_Rejestr=Numerator.Rejestr",
        "TrN_Rok=Numerator.Rok", "TrN_RazemBruttoWal=RazemBruttoWal")>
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
        Public ReadOnly Property Atrybuty As Podkolekcja(Of AtrybutDokumentu)
        Public ReadOnly Property Numerator As Numerator
        Public ReadOnly Property SerwisHaMag As SerwisHaMag

        Public Sub New()
            _Elementy = New Podkolekcja(Of ElementHaMag)(Me)
            _Atrybuty = New Podkolekcja(Of AtrybutDokumentu)(Me)
            _Numerator = New Numerator(Me)
            _SerwisHaMag = New SerwisHaMag(Me)
        End Sub

        Friend ReadOnly Property Czy_Waluta_Obca As Boolean
            Get
                Return Waluta IsNot Nothing AndAlso Waluta.Symbol.Trim <> "" AndAlso Waluta.Symbol.Trim.ToUpper <> "PLN"
            End Get
        End Property

        Private Property PlatnikID As Integer
            Get
                Return If(Platnik Is Nothing, 0, Platnik.ID)
            End Get
            Set(value As Integer)
                Platnik = Sesja.Po_ID(Of Kontrahent)(value)
            End Set
        End Property

        ''' <summary>The number's scheme with the definition's symbol (the column TrN_NumerString).</summary>
        Private Property NumerString As String
            Get
                Dim Definicja = Numerator.DefinicjaDokumentu
                Return If(Definicja Is Nothing, "", Definicja.Numeracja.Replace("@symbol", Definicja.Symbol))
            End Get
            Set(value As String)
            End Set
        End Property

        ''' <summary>Gross total in the document's currency.</summary>
        Public Property RazemBruttoWal As Double
            Get
                Return Math.Round(Elementy.Lista.Sum(Function(e) e.WartoscBruttoWal), 2)
            End Get
            Private Set(value As Double)
            End Set
        End Property

        ''' <summary>Advance invoices (type 302) made from this document.</summary>
        Public ReadOnly Property Zaliczki As List(Of DokumentHaMag)
            Get
                Return Sesja.Wczytaj(Of DokumentHaMag)(" WHERE TrN_TypDokumentu = 302 AND TrN_OryginalID = @p0 AND TrN_TrNID <> @p0", ID)
            End Get
        End Property

        ''' <summary>
        ''' Fills an advance invoice: for each position of the original document (OryginalID) one
        ''' position of the same product and VAT rate, quantity 1, whose gross value is the amount's
        ''' share in proportion to that position's gross value.
        ''' </summary>
        Public Sub RozdzielZaliczki(Kwota As Double)
            Dim Oryginal = Sesja.Po_ID(Of DokumentHaMag)(OryginalID)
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

        Friend Overrides Sub Przy_Zapisie()
            If NumerPelny = "" Then Numerator.Nadaj_Numer()
            MyBase.Przy_Zapisie()
        End Sub

        ''' <summary>Writes the document with its positions and attributes, and its VAT rows by rate.</summary>
        Friend Overrides Sub Zapisz()
            MyBase.Zapisz()
            Sesja.Firma.Wykonaj("DELETE FROM CDN.TraVaT WHERE TrV_TrNID = @p0", ID)
            For Each Stawka In Elementy.Lista.GroupBy(Function(e) New With {Key e.Stawka, Key e.Flaga})
                Dim Netto As Double = Stawka.Sum(Function(e) e.WartoscNettoWal)
                Sesja.Firma.Wykonaj("INSERT INTO CDN.TraVaT (TrV_TrNID, TrV_Stawka, TrV_Flaga, TrV_NettoWal, TrV_VatWal) VALUES (@p0, @p1, @p2, @p3, @p4)",
                                    ID, Stawka.Key.Stawka, Stawka.Key.Flaga, Netto, Math.Round(Netto * Stawka.Key.Stawka / 100, 2))
            Next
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
    <Tabela("CDN.TraElem", "TrE_TrEID", "TrE_TrNId", "TrE_TwrId=TowarID", "TrE_Lp=Lp", "TrE_TwrNazwa=TowarNazwa", "TrE_TwrOpis=TowarOpis",
        "TrE_JM=JM", "TrE_Ilosc=IloscJM", "TrE_Stawka=Stawka", "TrE_Flaga=Flaga", "TrE_Cena0=Cena0", "TrE_Cena0WD=Cena0WD", "TrE_Rabat=Rabat",
        "TrE_KatID=KategoriaID", "TrE_KatOpis=KategoriaOpis")>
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
        Public ReadOnly Property Atrybuty As Podkolekcja(Of AtrybutPozycji)

        Public Sub New()
            _Atrybuty = New Podkolekcja(Of AtrybutPozycji)(Me)
        End Sub

        Private Property KategoriaID As Integer
            Get
                Return If(Kategoria Is Nothing, 0, CInt(Kategoria.ID))
            End Get
            Set(value As Integer)
                If value <> 0 Then Kategoria = Sesja.Po_ID(Of Kategoria)(value)
            End Set
        End Property

        Public Property TowarID As Integer
            Get
                Return If(Towar Is Nothing, 0, Towar.ID)
            End Get
            Set(value As Integer)
                Ustaw_Towar(Sesja.Po_ID(Of Towar)(value), "ID " & value)
            End Set
        End Property

        Public Property TowarKod As String
            Get
                Return If(Towar Is Nothing, "", Towar.Kod)
            End Get
            Set(value As String)
                Ustaw_Towar(Sesja.Wczytaj(Of Towar)(" WHERE Twr_Kod = @p0", If(value, "")).FirstOrDefault, "kodzie " & value)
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

        Friend Function WartoscNettoWal() As Double
            Dim Dokument = TryCast(Wlasciciel, DokumentHaMag)
            Dim Cena As Double = If(Dokument IsNot Nothing AndAlso Dokument.Czy_Waluta_Obca, CenaWWD, CenaT)
            Return Math.Round(IloscJM * Cena, 2)
        End Function

        Friend Function WartoscBruttoWal() As Double
            Return WartoscNettoWal() * (1 + Stawka / 100)
        End Function
    End Class

    <Tabela("CDN.DokAtrybuty", "DAt_DAtID", "DAt_TrNId", "DAt_DeAId=DeAID", "DAt_Kod=Kod", "DAt_WartoscTxt=Wartosc")>
    Public Class AtrybutDokumentu
        Inherits Atrybut
    End Class

    <Tabela("CDN.DokAtrybuty", "DAt_DAtID", "DAt_TrEId", "DAt_DeAId=DeAID", "DAt_Kod=Kod", "DAt_WartoscTxt=Wartosc")>
    Public Class AtrybutPozycji
        Inherits Atrybut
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
        Friend Property Rok As Integer

        Friend Property DDfID As Integer
            Get
                Return If(DefinicjaDokumentu Is Nothing, 0, DefinicjaDokumentu.ID)
            End Get
            Set(value As Integer)
                _DefinicjaDokumentu = Dokument.Sesja.Po_ID(Of DefinicjaDokumentu)(value)
            End Set
        End Property

        Friend Sub New(_Dokument As DokumentHaMag)
            Dokument = _Dokument
        End Sub

        Public Property DefinicjaDokumentu As DefinicjaDokumentu
            Get
                If _DefinicjaDokumentu Is Nothing Then _DefinicjaDokumentu = Dokument.Sesja.Wczytaj(Of DefinicjaDokumentu)(" WHERE DDf_Klasa = @p0", Dokument.TypDokumentu).FirstOrDefault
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
                Dim Ostatni = Dokument.Sesja.Firma.Wartosc("SELECT MAX(TrN_NumerNr) FROM CDN.TraNag WHERE TrN_DDfId = @p0 AND TrN_Rejestr = @p1 AND TrN_Rok = @p2 AND TrN_TrNID <> @p3",
                                                            Definicja.ID, Rejestr, Rok, Dokument.ID)
                NumerNr = 1 + If(IsDBNull(Ostatni) OrElse Ostatni Is Nothing, 0, CInt(Ostatni))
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
            Dim Sesja = Dokument.Sesja
            Dim Zrodla As New List(Of DokumentHaMag)
            Do While Not CBool(Sugestie.EOF)
                Dim Zrodlo_ID As Integer = CInt(Sugestie.Fields("ID").Value)
                Dim Zrodlo = Sesja.Wczytaj(Of DokumentHaMag)(" WHERE TrN_TrNID = @p0 AND TrN_TypDokumentu = @p1", Zrodlo_ID, Typ_Zrodla).FirstOrDefault
                If Zrodlo Is Nothing Then Throw New COMException("Nie znaleziono dokumentu ID " & Zrodlo_ID & " typu " & Typ_Zrodla & ".")
                Zrodla.Add(Zrodlo)
                Sugestie.MoveNext()
            Loop
            If Zrodla.Count = 0 Then Throw New COMException("Brak dokumentów do przekształcenia.")
            Dim Nowy As New DokumentHaMag With {.Sesja = Sesja, .TypDokumentu = Nowy_Typ, .OryginalID = Zrodla(0).ID,
                .Platnik = Zrodla(0).Platnik, .PodID = Zrodla(0).PodID, .Waluta = Zrodla(0).Waluta, .Export = Zrodla(0).Export}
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
            Sesja.Zapisz(Nowy)
            Kod = 0
            NumerNr = Nowy.Numerator.NumerNr
            ID = Nowy.ID
        End Sub
    End Class

End Namespace
