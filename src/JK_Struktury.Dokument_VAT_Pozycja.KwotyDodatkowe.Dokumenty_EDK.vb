' Holds data structures for accounting documents: VAT documents with their lines, extra amounts
' with two accounts each, EDK documents and PK documents. Each keeps its child records in arrays
' or lists that start as Nothing. Every add method creates the collection on first use and then
' appends; the array ones grow the array by one slot with ReDim Preserve. Every Guid lookup
' returns an index or -1, and every Lenght function returns 0 for a collection never created.
' Because these are structures, an add method changes only the instance it is called on, so call
' it on the stored variable or array element, not on a copy.
Partial Public Class JK_Struktury


#Region "DOKUMENTY_VAT"

    Partial Structure Dokument_VAT_Class

        ''' <summary>
        ''' Suma Kwota VAT dla wszystkich pozycji [PLN],[EUR] itd
        ''' </summary>
        <Attribute_Parametry_Struktury(
            DGV_Display_Format:="### ### ##0.00",
            DGV_ColumnHeaderText:="Razem VAT",
            DGV_DomyslnieWidoczna:=True,
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Razem_Vat As Double
            Get
                ' Sums the VAT field of every line in Pozycje, so the total stays 0 when Pozycje
                ' is Nothing or empty. The sum is rounded only once, at the end, with
                ' AwayFromZero: a raw sum of 0.125 returns 0.13, not the 0.12 that the default
                ' banker's rounding gives.
                Dim _VAT As Double = 0
                If Not IsNothing(Pozycje) Then
                    For Each pozycja In Pozycje
                        _VAT += pozycja.VAT
                    Next
                End If

                '17.04.2026 - Zaokrąglenie do 2 miejsc po przecinku
                Return Math.Round(_VAT, 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        ''' <summary>
        ''' Suma Kwota VAT w walucie dla wszystkich pozycji
        ''' </summary>
        <Attribute_Parametry_Struktury(
        DGV_Display_Format:="### ### ##0.00",
        DGV_ColumnHeaderText:="Razem VAT wal",
        DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Razem_VatWal As Double
            Get
                ' Same pattern as Razem_Vat, but over VAT_Wal, the currency-side amount of each
                ' line. The values are added as plain numbers, with no conversion.
                Dim _VAT As Double = 0
                If Not IsNothing(Pozycje) Then
                    For Each pozycja In Pozycje
                        _VAT += pozycja.VAT_Wal
                    Next
                End If

                '17.04.2026 - Zaokrąglenie do 2 miejsc po przecinku
                Return Math.Round(_VAT, 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        ''' <summary>
        ''' Grid settings for the margin total. Unlike Razem_Vat, this column has no
        ''' DGV_DomyslnieWidoczna setting.
        ''' </summary>
        <Attribute_Parametry_Struktury(
        DGV_Display_Format:="### ### ##0.00",
        DGV_ColumnHeaderText:="Razem Marża",
        DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Razem_Marza As Double
            Get
                ' Totals Marza_Kwota over all lines, with the same Nothing handling and final
                ' AwayFromZero rounding as Razem_Vat.
                Dim _Marza As Double = 0
                If Not IsNothing(Pozycje) Then
                    For Each pozycja In Pozycje
                        _Marza += pozycja.Marza_Kwota
                    Next
                End If

                '17.04.2026 - Zaokrąglenie do 2 miejsc po przecinku
                Return Math.Round(_Marza, 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        ''' <summary>
        ''' One VAT line of the document. It holds the rate, the deduction and purchase kind, two
        ''' category pairs, two sets of amounts (the plain ones summed by Razem_Vat, the _Wal ones
        ''' by Razem_VatWal) and an optional list of dimensions.
        ''' </summary>
        Structure Pozycja
            ''' <summary>
            ''' Nothing in this structure assigns this Guid. By contrast, Wymiar_AddNew does set
            ''' Wymiar_Class.Guid.
            ''' </summary>
            Dim Guid As Guid

            Dim StawkaVAT As String

            ''' <summary>
            ''' Typ całkowity jako słownik - wykorzystywany przy imporcie z XML
            ''' </summary>
            Dim StawkaVAT_Flaga As StawkaVAT_Flaga_Enum

            ''' <summary>
            ''' [Nie_odliczac_Vat=0],[Odliczac_Vat=1],[Odliczac_Vat_warunkowo=2]
            ''' </summary>
            Dim Odliczenia As _Odliczenia
            ''' <summary>
            ''' A new Pozycja has Odliczenia 0, which is Nie_odliczac_Vat, so deduction stays off
            ''' until the field is set.
            ''' </summary>
            Enum _Odliczenia
                Nie_odliczac_Vat = 0
                Odliczac_Vat = 1
                Odliczac_Vat_warunkowo = 2
            End Enum

            Dim RodzajZakupu As _RodzajZakupu
            ''' <summary>
            ''' Numbering starts at 1, so a freshly created Pozycja has RodzajZakupu 0, which
            ''' matches none of the named members until it is set.
            ''' </summary>
            Enum _RodzajZakupu
                towary = 1
                inne = 2
                srodki_trwale = 3
                uslugi = 4
                srodki_transportu = 5
                nieruchomosci = 6
                paliwo = 7
            End Enum

            Dim Kategoria As String
            Dim Kategoria_Opis As String

            Dim Kategoria2 As String
            Dim Kategoria2_Opis As String

            ''' <summary>
            ''' VAT is the field Razem_Vat sums. No code here reads Netto or Brutto, so nothing
            ''' checks that they agree with VAT.
            ''' </summary>
            Dim Netto As Double
            Dim VAT As Double
            Dim Brutto As Double

            ''' <summary>
            ''' Currency-side amounts. VAT_Wal is the field Razem_VatWal sums.
            ''' </summary>
            Dim Netto_Wal As Double
            Dim VAT_Wal As Double
            Dim Brutto_Wal As Double

            ''' <summary>
            ''' Wartość trzymana w zależności od typu dokumentu
            ''' </summary>
            Dim Marza_Kwota As Double

            ''' <summary>
            ''' Starts as Nothing, and Wymiar_AddNew creates the list on the first add. Because List
            ''' is a reference type, copies of a Pozycja made after that share one list. A copy
            ''' taken before the first add gets a list of its own if it is added to.
            ''' </summary>
            Public Wymiary As List(Of Wymiar_Class)

            ''' <summary>
            ''' One dimension entry. Guid is assigned by Wymiar_AddNew; ID and Wartosc come from the
            ''' caller.
            ''' </summary>
            Structure Wymiar_Class
                Dim Guid As Guid
                Dim ID As Integer
                Dim Wartosc As String
            End Structure

#Region "Metody z interfejsami"
            ''' <summary>
            ''' Wymiar is passed by value, so the new Guid is written only into the stored copy and
            ''' the caller's variable keeps its old Guid. To learn the Guid, read it back from the
            ''' list, e.g. Wymiary(Wymiary.Count - 1).Guid right after the add.
            ''' </summary>
            Public Sub Wymiar_AddNew(Wymiar As Wymiar_Class)

                If IsNothing(Wymiary) Then
                    Wymiary = New List(Of Wymiar_Class)
                End If

                Wymiar.Guid = Guid.NewGuid()
                Wymiary.Add(Wymiar)
            End Sub

            ''' <summary>
            ''' Metoda zwraca dla podanego GUID index elementu w tablicy Wymiary - jeżeli brak Guid parametr --> funkcja zwróci '-1'
            ''' </summary>
            ''' <param name="Guid">Szukany GUID wymiaru w tablicy: Wymiary</param>
            Public Function Oddaj_Wymiar_By_Guid(Guid As Guid) As Integer
                ' When the GUID is not found, or Wymiary is Nothing, -1 is returned.
                If Not IsNothing(Wymiary) AndAlso Not IsNothing(Guid) Then
                    ' Linear scan that returns the first matching index. For example, with three
                    ' dimensions and the wanted Guid in the last one, the result is 2.
                    For i = 0 To Wymiary.Count - 1
                        If Wymiary(i).Guid = Guid Then
                            Return i
                        End If
                    Next
                End If
                Return -1
            End Function

#End Region

        End Structure

#Region "Metody z interfejsami"

        ''' <summary>
        ''' Dodanie nowego atrybutu dla dokumentu (pola: Atrybuty)
        ''' </summary>
        Public Sub Atrybut_AddNew(_Atrybut As Atrybuty_Class.Atrybut)
            ' Grows Atrybuty by one slot. Nothing becomes a one-element array, and an array of
            ' length 3 is redimensioned to upper bound 3, i.e. length 4, keeping the old three
            ' entries.
            If IsNothing(Atrybuty) Then
                ReDim Preserve Atrybuty(0)
            Else
                ReDim Preserve Atrybuty(Atrybuty.Length)
            End If

            ' A fresh Guid is set before storing, so every attribute added here gets a new Guid
            ' whatever the caller supplied, and Oddaj_Atrybut_By_Guid can find it later. The
            ' element goes to index Length - 1, the slot just created.
            _Atrybut.Guid = Guid.NewGuid()
            Atrybuty(Atrybuty.Length - 1) = _Atrybut
        End Sub

        ''' <summary>
        ''' Metoda zwraca dla podanego GUID index elementu w tablicy Atrybuty - jeżeli brak Guid parametr --> funkcja zwróci '-1'
        ''' </summary>
        ''' <param name="Guid">Szukany GUID atrybutu w tablicy: "Atrybuty"</param>
        Public Function Oddaj_Atrybut_By_Guid(Guid As Guid) As Integer
            ' Same rule as Oddaj_Wymiar_By_Guid: no match returns -1.
            If Not IsNothing(Atrybuty) AndAlso Not IsNothing(Guid) Then
                ' Walks the array by Length and returns the first element whose Guid is equal.
                For i = 0 To Atrybuty.Length - 1
                    If Atrybuty(i).Guid = Guid Then
                        Return i
                    End If
                Next
            End If
            Return -1
        End Function

#End Region

        ''' <summary>
        ''' Register kind for VAT documents. Its values 1 and 2 differ from the 101 and 102 of
        ''' Dokument_EDK_Class._TypRejestru, so the two enums are not interchangeable by number.
        ''' </summary>
        Enum _TypRejestru
            <AttributeOpis(Opis:="Zakup")> Zakup = 1
            <AttributeOpis(Opis:="Sprzedaż")> Sprzedaz = 2
        End Enum

#Region "Metody z interfejsami"

        ''' <summary>
        ''' Dodanie nowej kwoty dodatkowej dla dokumentu (pola: KwotyDodatkowe)
        ''' </summary>
        Public Sub KwotaDodatkowa_AddNew(_KwotaDodatkowa As KwotyDodatkowe_Class.KwotaDodatkowa_Class)
            ' Same one-slot growth as Atrybut_AddNew, applied to this document's KwotyDodatkowe
            ' array.
            If IsNothing(KwotyDodatkowe) Then
                ReDim Preserve KwotyDodatkowe(0)
            Else
                ReDim Preserve KwotyDodatkowe(KwotyDodatkowe.Length)
            End If

            ' KwotaDodatkowa_Class is a structure passed by value, so the fresh GUID goes only
            ' into the stored element. The caller's variable keeps whatever GUID it had, for
            ' instance the one New(True) generated.
            _KwotaDodatkowa.GUID = Guid.NewGuid()
            KwotyDodatkowe(KwotyDodatkowe.Length - 1) = _KwotaDodatkowa
        End Sub

        ''' <summary>
        ''' Metoda zwraca dla podanego GUID index elementu w tablicy KwotyDodatkowe - jeżeli brak Guid parametr --> funkcja zwróci '-1'
        ''' </summary>
        ''' <param name="Guid">Szukany GUID kwoty dodatkowej w tablicy: "KwotyDodatkowe"</param>
        Public Function Oddaj_KwotaDodatkowa_By_Guid(Guid As Guid) As Integer
            ' No match, or KwotyDodatkowe of Nothing, returns -1.
            If Not IsNothing(KwotyDodatkowe) AndAlso Not IsNothing(Guid) Then
                ' Linear scan over the array that returns the first index whose GUID equals the
                ' argument.
                For i = 0 To KwotyDodatkowe.Length - 1
                    If KwotyDodatkowe(i).GUID = Guid Then
                        Return i
                    End If
                Next
            End If
            Return -1
        End Function

#End Region

    End Structure

#End Region

#Region "KwotyDodatkowe"

    ''' <summary>
    ''' Wraps a List of extra amounts with its own add and count methods. Unlike the array adds of
    ''' the VAT document, it assigns no GUID.
    ''' </summary>
    Structure KwotyDodatkowe_Class

        ''' <summary>
        ''' Stays Nothing until the first Add_KwotaDodatkowa, and Lenght treats that state as 0
        ''' items.
        ''' </summary>
        Public KwotyDodatkowe As Generic.List(Of KwotaDodatkowa_Class)

        ''' <summary>
        ''' One extra amount with two accounts, two category pairs, a currency and a text field. The
        ''' GUID and Dekretacja_Tekst columns are blocked from display; the other columns are
        ''' visible by default.
        ''' </summary>
        Structure KwotaDodatkowa_Class


            ''' <summary>
            ''' Kolejnosc 0 goes only to GUID and Dekretacja_Tekst, the two hidden columns, and 999
            ''' to every visible field.
            ''' </summary>
            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="GUID",
            DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=0)>
            Dim GUID As Guid

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Konto WN",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Konto_WN As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Konto MA",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Konto_MA As String

            ''' <summary>
            ''' Kwota is the only numeric field in this structure and the only one with a
            ''' two-decimal format and right alignment.
            ''' </summary>
            <Attribute_Parametry_Struktury(
DGV_Display_Format:="### ### ##0.00",
DGV_DomyslnieWidoczna:=True,
DGV_ColumnHeaderText:="Kwota",
                    DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Kwota As Double


            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kategoria",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Kategoria As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kategoria opis",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Kategoria_Opis As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kategoria2",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Kategoria2 As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kategoria2 opis",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Kategoria2_Opis As String

            ''' <summary>
            ''' Currency is kept per amount as free text, and nothing here validates it.
            ''' </summary>
            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Waluta",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=999)>
            Dim Waluta As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Dekretacja_Tekst",
DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=0)>
            Dim Dekretacja_Tekst As String


            ''' <summary>
            ''' A structure always has a parameterless default, so this constructor offers a filled
            ''' variant. With True, the strings become empty rather than Nothing and a new GUID is
            ''' generated. With False, every field keeps its default value.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)

                If inicjuj_wartosci_domyslne Then
                    ' Add_KwotaDodatkowa keeps this GUID, since it assigns none.
                    ' Dokument_VAT_Class.KwotaDodatkowa_AddNew replaces it in the stored copy.
                    GUID = System.Guid.NewGuid
                    ' Empty strings let callers call Trim or other string methods on these fields
                    ' without a Nothing check.
                    Konto_WN = ""
                    Konto_MA = ""
                    Kwota = 0
                    Kategoria = ""
                    Kategoria_Opis = ""
                    Kategoria2 = ""
                    Kategoria2_Opis = ""
                    Waluta = ""
                    Dekretacja_Tekst = ""
                End If

            End Sub
        End Structure


        ''' <summary>
        ''' Dodawanie kwoty dodatkowej (do listy)
        ''' </summary>
        ''' <param name="_KwotaDodatkowa">Kwota dodatkowa</param>
        Public Sub Add_KwotaDodatkowa(_KwotaDodatkowa As KwotyDodatkowe_Class.KwotaDodatkowa_Class)
            ' Exceptions go to _Bledy_Obsluga_Komunikatow_Catch and are not rethrown, so the
            ' caller gets no exception back from a failed add.
            Try
                ' Because this is a structure, creating the list here affects only this instance,
                ' and a copy taken earlier still has Nothing. Once the list exists, copies share
                ' it and see each other's additions.
                If IsNothing(KwotyDodatkowe) Then
                    KwotyDodatkowe = New Generic.List(Of KwotaDodatkowa_Class)
                End If

                ' The item is stored as given, without a new GUID, so an item built with
                ' New(False) is added with a default GUID.
                KwotyDodatkowe.Add(_KwotaDodatkowa)

            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania (KwotyDodatkowe): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        ''' <summary>
        ''' Oddaje ilość elementów kwot dodatkowych dla struktury jeżeli 0 --> Kwoty dodatkowe puste/niezainicjowane
        ''' </summary>
        Public Function Lenght() As Integer
            ' Returns 0 both for a list never created and for an empty one, so callers cannot tell
            ' the two apart.
            If IsNothing(KwotyDodatkowe) Then
                Return 0
            Else
                Return KwotyDodatkowe.Count
            End If
        End Function

    End Structure

#End Region

#Region "KOMPENSATA"

    ''' <summary>
    ''' Holds a set of EDK documents in a growable array, with an add method and a count.
    ''' </summary>
    Structure Dokumenty_EDK_Class

        Public Dokumenty_EDK As Dokument_EDK_Class()

        ''' <summary>
        ''' Returns 0 when Dokumenty_EDK is Nothing, so callers can loop from 0 to Lenght() - 1
        ''' without a Nothing check.
        ''' </summary>
        Public Function Lenght() As Integer
            If IsNothing(Dokumenty_EDK) Then
                Return 0
            Else
                Return Dokumenty_EDK.Length
            End If
        End Function

        ''' <summary>
        ''' Dodawanie nowego Dokument_EDK dla dokumentu
        ''' </summary>
        ''' <remarks>17.05.2023</remarks>
        Public Sub AddNew(Dokument_EDK As Dokument_EDK_Class)
            ' Same one-slot growth as the other array adds: two documents become three, with the
            ' new one at index 2. There is no Try here, and Dokument_EDK_Class has no Guid field
            ' to assign.
            If IsNothing(Dokumenty_EDK) Then
                ReDim Preserve Dokumenty_EDK(0)
            Else
                ReDim Preserve Dokumenty_EDK(Dokumenty_EDK.Length)
            End If
            Dokumenty_EDK(Dokumenty_EDK.Length - 1) = Dokument_EDK
        End Sub

        ''' <summary>
        ''' Klasa przechowuje podstawowe dane o dokumentach EDK
        ''' </summary>
        Structure Dokument_EDK_Class

            ''' <summary>
            ''' Podmiot and Platnik are hidden from the grid. Their readable text comes from
            ''' Podmiot_Podglad and Platnik_Podglad.
            ''' </summary>
            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Podmiot",
DGV_Zablokuj_Pokazanie_Kolumny:=True
)>
            Public Podmiot As Podmiot

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Płatnik",
DGV_Zablokuj_Pokazanie_Kolumny:=True
)>
            Public Platnik As Podmiot

            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Waluta",
            DGV_DomyslnieWidoczna:=True)>
            Public Waluta As String

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Data kursu",
DGV_DomyslnieWidoczna:=True,
    DGV_Display_Format:="yyyy-MM-dd",
    DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public DataKursu As Date

            ''' <summary>
            ''' Rate fields are displayed with four decimals, against two for the amounts.
            ''' </summary>
            <Attribute_Parametry_Struktury(
    DGV_Display_Format:="### ### ##0.0000",
    DGV_ColumnHeaderText:="Kurs licznik",
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public KursLicznik As Double

            <Attribute_Parametry_Struktury(
DGV_Display_Format:="### ### ##0.0000",
    DGV_ColumnHeaderText:="Kurs mianownik",
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public KursMianownik As Double

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Płatności",
            DGV_WrapMode:=True
)>
            Public Platnosci As Integer

            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Nr dokumentu",
            DGV_WrapMode:=True,
            DGV_DomyslnieWidoczna:=True
)>
            Public NrDokumentu As String


            ''' <summary>
            ''' The field's type is the nested _TypRejestru below, not
            ''' Dokument_VAT_Class._TypRejestru, because the nearer declaration wins name lookup.
            ''' </summary>
            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Typ rejestru",
            DGV_DomyslnieWidoczna:=True
)>
            Public TypRejestru As _TypRejestru

            ''' <summary>
            ''' A default-initialised document has TypRejestru 0, which names neither member.
            ''' </summary>
            Enum _TypRejestru
                Przychody = 101
                Koszty = 102
            End Enum

            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Rejestr",
            DGV_DomyslnieWidoczna:=True
)>
            Public Rejestr As String


            <Attribute_Parametry_Struktury(
    DGV_ColumnHeaderText:="Data zapisu",
    DGV_DomyslnieWidoczna:=True,
    DGV_Display_Format:="yyyy-MM-dd",
    DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public DataZapisu As Date

            <Attribute_Parametry_Struktury(
    DGV_ColumnHeaderText:="Data operacji",
    DGV_DomyslnieWidoczna:=True,
    DGV_Display_Format:="yyyy-MM-dd",
    DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight)>
            Public DataOperacji As Date

            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Data wystawienia",
            DGV_DomyslnieWidoczna:=True,
            DGV_Display_Format:="yyyy-MM-dd",
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight
            )>
            Public DataWystawienia As Date

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Termin",
DGV_DomyslnieWidoczna:=True,
            DGV_Display_Format:="yyyy-MM-dd",
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight
            )>
            Public Termin As Date

            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kategoria",
    DGV_WrapMode:=True,
    DGV_DomyslnieWidoczna:=True)>
            Public Kategoria As String

            <Attribute_Parametry_Struktury(
    DGV_ColumnHeaderText:="Kategoria opis",
    DGV_WrapMode:=True,
    DGV_DomyslnieWidoczna:=True)>
            Public Kategoria_Opis As String

            <Attribute_Parametry_Struktury(
    DGV_ColumnHeaderText:="Forma płatności",
    DGV_WrapMode:=True,
    DGV_DomyslnieWidoczna:=True
    )>
            Public FormaPlatnosci As String

            ''' <summary>
            ''' No code here derives Kwota_Wal from Kwota and the rate fields; each is stored as
            ''' supplied.
            ''' </summary>
            <Attribute_Parametry_Struktury(
    DGV_Display_Format:="### ### ##0.00",
    DGV_ColumnHeaderText:="Kwota",
    DGV_DomyslnieWidoczna:=True,
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight
    )>
            Public Kwota As Double

            <Attribute_Parametry_Struktury(
                DGV_Display_Format:="### ### ##0.00",
                DGV_ColumnHeaderText:="Kwota wal",
                DGV_DomyslnieWidoczna:=True,
            DGV_CellAlignment:=Windows.Forms.DataGridViewContentAlignment.MiddleRight
            )>
            Public Kwota_Wal As Double

            <Attribute_Parametry_Struktury(
            DGV_ColumnHeaderText:="Magazyn źródłowy",
    DGV_WrapMode:=True
)>
            Public Magazyn_Zrodlowy As String

            <Attribute_Parametry_Struktury(
    DGV_ColumnHeaderText:="Magazyn docelowy",
            DGV_WrapMode:=True
)>
            Public Magazyn_Docelowy As String



            ''' <summary>
            ''' This is an array, whereas KwotyDodatkowe_Class keeps a List; Add_KwotaDodatkowa
            ''' below grows it.
            ''' </summary>
            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Kwoty dodatkowe",
DGV_Zablokuj_Pokazanie_Kolumny:=True
)>
            Public KwotyDodatkowe As KwotyDodatkowe_Class.KwotaDodatkowa_Class()


            ''' <summary>
            ''' Dodawanie kwoty dodatkowej (do tablicy)
            ''' </summary>
            ''' <param name="_KwotaDodatkowa">Kwota dodatkowa</param>
            Public Sub Add_KwotaDodatkowa(_KwotaDodatkowa As KwotyDodatkowe_Class.KwotaDodatkowa_Class)
                ' Grows the array one slot and stores the item in the last slot: going from one
                ' amount to two puts the new one at index 1. The GUID is not reassigned, and any
                ' exception goes to _Bledy_Obsluga_Komunikatow_Catch.
                Try

                    If IsNothing(Me.KwotyDodatkowe) Then
                        ReDim Preserve Me.KwotyDodatkowe(0)
                    Else
                        ReDim Preserve Me.KwotyDodatkowe(Me.KwotyDodatkowe.Length)
                    End If

                    Me.KwotyDodatkowe(Me.KwotyDodatkowe.Length - 1) = _KwotaDodatkowa

                Catch ex As Exception
                    Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania (KwotyDodatkowe): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                End Try
            End Sub

            ''' <summary>
            ''' Metoda wyświetlania podmiotu w skróconej formie - tak żeby operator wiedział po co podmiot
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Podmiot (podgląd danych)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
            Public ReadOnly Property Podmiot_Podglad As String
                Get
                    If IsNothing(Me.Podmiot) Then
                        Me.Podmiot = Nothing
                    End If

                    ' Builds text such as "[A1] Firma Sp", then a new line with "NIP: 1234".
                    ' Spaces inside each piece become Chr(160), a non-breaking space, so a
                    ' wrapping grid cell breaks only at the explicit new line.
                    Dim sb As New System.Text.StringBuilder

                    ' Concatenating an empty string turns a Nothing Kod into empty text, so Trim
                    ' cannot fail. A code made only of spaces is skipped.
                    If (Me.Podmiot.Kod & "").Trim <> "" Then
                        sb.Append(("[" & Me.Podmiot.Kod & "] ").Replace(" "c, Chr(160)))
                    End If

                    ' Nazwa.Replace is reached only when the trimmed text is non-empty, which
                    ' means Nazwa is not Nothing.
                    If (Me.Podmiot.Nazwa & "").Trim <> "" Then
                        sb.Append(Me.Podmiot.Nazwa.Replace(" "c, Chr(160)))
                    End If

                    ' Nip_Pelny's result is trimmed without the & "" guard, so it must return a
                    ' string, not Nothing. The new line is added only when code or name text came
                    ' first, so a party with only a NIP yields just "NIP: " and the number.
                    If Me.Podmiot.Nip_Pelny().Trim <> "" Then
                        If sb.ToString.Trim <> "" Then
                            sb.Append(vbNewLine)
                        End If
                        sb.Append(("NIP: " & Me.Podmiot.Nip_Pelny()).Replace(" "c, Chr(160)))
                    End If

                    Return sb.ToString

                End Get
            End Property

            ''' <summary>
            ''' Metoda wyświetlania płatnika w skróconej formie - tak żeby operator wiedział po co podmiot
            ''' </summary>
            <Attribute_Parametry_Struktury(
DGV_ColumnHeaderText:="Platnik (podgląd danych)",
DGV_WrapMode:=True,
DGV_DomyslnieWidoczna:=False
)>
            Public ReadOnly Property Platnik_Podglad As String
                Get
                    ' Same layout and rules as Podmiot_Podglad, applied to Platnik; this column is
                    ' hidden by default.
                    If IsNothing(Me.Platnik) Then
                        Me.Platnik = Nothing
                    End If

                    Dim sb As New System.Text.StringBuilder

                    If (Me.Platnik.Kod & "").Trim <> "" Then
                        sb.Append(("[" & Me.Platnik.Kod & "] ").Replace(" "c, Chr(160)))
                    End If

                    If (Me.Platnik.Nazwa & "").Trim <> "" Then
                        sb.Append(Me.Platnik.Nazwa.Replace(" "c, Chr(160)))
                    End If

                    If Me.Platnik.Nip_Pelny().Trim <> "" Then
                        If sb.ToString.Trim <> "" Then
                            sb.Append(vbNewLine)
                        End If
                        sb.Append(("NIP: " & Me.Platnik.Nip_Pelny()).Replace(" "c, Chr(160)))
                    End If

                    Return sb.ToString

                End Get
            End Property

        End Structure

    End Structure

#End Region

    Partial Structure Dokumenty_PK
        ''' <summary>
        ''' Kept as free text. Nothing here checks it against the dates of the documents in hp.
        ''' </summary>
        Public OkresObrachunkowy As String
        ''' <summary>
        ''' Stays Nothing until AddNew_Dokument_PK is first called, and Lenght returns 0 in that
        ''' state.
        ''' </summary>
        Public hp As Dokument_PK()
        Partial Structure Dokument_PK
            Public Dokument As String
            Public DataKs As Date
            Public DataOpe As Date
            Public DataWys As Date
            Public Dziennik As String
            Public Podmiot_Akronim As String
            Public Podmiot_Typ As String
            Public Kategoria As String
            Public Kategoria_Opis As String
            ''' <summary>
            ''' In the code here, this array is grown only by AddNew_Pozycja_PK.
            ''' </summary>
            Public Pozycje_PK As Pozycja_PK()
            ''' <summary>
            ''' Call this on the stored document, meaning before AddNew_Dokument_PK copies it or on
            ''' hp(i) directly. Calling it on a copy, such as a For Each variable, changes only that
            ''' copy. Because ReDim Preserve makes a new array, the stored document keeps the old
            ''' one.
            ''' </summary>
            Public Sub AddNew_Pozycja_PK(_Pozycja_PK As Pozycja_PK)
                Try
                    If IsNothing(Me.Pozycje_PK) Then
                        ReDim Preserve Me.Pozycje_PK(0)
                    Else
                        ReDim Preserve Me.Pozycje_PK(Me.Pozycje_PK.Length)
                    End If
                    Me.Pozycje_PK(Me.Pozycje_PK.Length - 1) = _Pozycja_PK
                Catch ex As Exception
                    Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania (Pozycja_PK): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                End Try
            End Sub
        End Structure
        ''' <summary>
        ''' Stores a copy of the document at the end of hp, growing it one slot: four documents
        ''' become five, with the new one at index 4. Later changes to the caller's variable do not
        ''' reach the stored copy, except through an array both still share, such as Pozycje_PK,
        ''' until either side grows it.
        ''' </summary>
        Public Sub AddNew_Dokument_PK(_Dokument_PK As Dokument_PK)
            Try
                If IsNothing(Me.hp) Then
                    ReDim Preserve Me.hp(0)
                Else
                    ReDim Preserve Me.hp(Me.hp.Length)
                End If
                Me.hp(Me.hp.Length - 1) = _Dokument_PK
            Catch ex As Exception
                Call JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania (Dokumenty_PK): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Counts hp, returning 0 when it was never created.
        ''' </summary>
        Public Function Lenght() As Integer
            If IsNothing(hp) Then
                Return 0
            Else
                Return hp.Length
            End If
        End Function
    End Structure


End Class
