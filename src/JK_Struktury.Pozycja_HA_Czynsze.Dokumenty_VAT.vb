' Defines the data records for rent-charge document lines and for VAT documents, as public-field
' structures nested inside the partial JK_Struktury class. Most fields carry
' Attribute_Parametry_Struktury settings (header text, visibility, alignment, format, column type)
' and KolejnoscUzyciaPola order values, which code elsewhere reads to build grid columns. Each
' collection is a plain array that grows by one element per add through ReDim Preserve, and each
' add stamps a new Guid on the stored element. Lookups by Guid, document number, JPK code or VAT
' rate scan from index zero and return the first matching index, or -1. The document totals are
' computed from the positions each time they are read, not stored.
Imports System.Windows.Forms

Partial Public Class JK_Struktury

    Partial Public Structure Dokumenty_HA_Czynsze_Class

        Partial Public Structure Dokument_HA_Czynsze_Class

            ''' <summary>
            ''' One rent-charge line of a document. A new value has zeroed or Nothing fields and an
            ''' empty GUID, so Inicjuj_Wartosci has to be called to give the line its identity and
            ''' starting values.
            ''' </summary>
            Public Structure Pozycja_HA_Czynsze

                ''' <summary>
                ''' Identity of the line, set by Inicjuj_Wartosci; its attribute blocks the column
                ''' from ever being shown in the grid.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_ColumnHeaderText:="GUID")>
                <KolejnoscUzyciaPola(Kolejnosc:=0)>
                Public GUID As System.Guid

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="Lp")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Pozycja_Lp As Integer

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Rodzaj czynszu")>
                <KolejnoscUzyciaPola(Kolejnosc:=2)>
                Public RodzajCzynszu As Pozycja_HA_Czynsze_RodzajCzynszu

                ''' <summary>
                ''' The raw period is blocked from the grid; users see it through the
                ''' Okres_rozliczeniowy text property instead.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=False, DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_ColumnHeaderText:="Okres rozliczeniowy")>
                <KolejnoscUzyciaPola(Kolejnosc:=2)>
                Public Okres As Okres_Class

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Kod towaru")>
                <KolejnoscUzyciaPola(Kolejnosc:=2)>
                Public KodTowaru As String

                <Attribute_Parametry_Struktury(DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="TwrID")>
                <KolejnoscUzyciaPola(Kolejnosc:=2)>
                Public TwrID As Integer

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="TwrTyp")>
                <KolejnoscUzyciaPola(Kolejnosc:=3)>
                Public TwrTyp As Pozycja_HA_Czynsze_TwrTyp

                <KolejnoscUzyciaPola(Kolejnosc:=3)>
                Public TwrProdukt As Pozycja_HA_Czynsze_TwrProdukt


                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Nazwa towaru", DGV_WrapMode:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Nazwa As String

                ''' <summary>
                ''' Editable as a numeric up-down cell limited to plus or minus 999999999 with four
                ''' decimal places, while the display format shows only two decimals.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Ilość", DGV_Display_Format:="### ### ##0.00", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_Typ_Kolumny:=JKDGV_Class.DGV_Typ_Kolumny_Enum._NumericUpDown, _NumericUpDown_DecimalPlaces:=4, _NumericUpDown_Minimum:=-999999999, _NumericUpDown_Maximum:=999999999, DGV_TylkoDoOdczytu:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public Ilosc As Double

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="JM")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public JM As String

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Przelicznik JM", DGV_Display_Format:="### ### ##0.00")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Przelicznik As String

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Cena", DGV_Display_Format:="### ### ##0.00", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_TylkoDoOdczytu:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public CenaT As Double

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Cena w walucie", DGV_Display_Format:="### ### ##0.00", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_TylkoDoOdczytu:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public CenaWWD As Double

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Waluta", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleCenter, DGV_TylkoDoOdczytu:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Waluta As String

                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_TylkoDoOdczytu:=False, DGV_ColumnHeaderText:="Rabat")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Rabat As Double

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kategoria")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public KategoriaID As Integer

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_WrapMode:=True, DGV_TylkoDoOdczytu:=False, DGV_ColumnHeaderText:="Kategoria opis")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public KategoriaOpis As String

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="##0.00", DGV_ColumnHeaderText:="Stawka VAT", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public StawkaVAT As Double

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod towaru")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public StawkaVAT_FLAGA As StawkaVAT_Flaga_Enum

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Opis", DGV_Typ_Kolumny:=JKDGV_Class.DGV_Typ_Kolumny_Enum._TextMultiLine, DGV_WrapMode:=True, DGV_TylkoDoOdczytu:=False)>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public Opis As String

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="EAN")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public EAN As String

                <Attribute_Parametry_Struktury(DGV_DomyslnieWidoczna:=True, DGV_ColumnHeaderText:="Nr katalogowy")>
                <KolejnoscUzyciaPola(Kolejnosc:=999)>
                Public NrKatalogowy As String

                Public Atrybuty As Atrybuty_Class

                Public Dostawy As Dostawy_Class

                ''' <summary>
                ''' Declared As Object, so these three columns can hold a value of any type;
                ''' Inicjuj_Wartosci clears them to Nothing.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_1", DGV_WrapMode:=True)>
                Public Kolumna_Wlasna_1 As Object

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_2", DGV_WrapMode:=True)>
                Public Kolumna_Wlasna_2 As Object

                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_3", DGV_WrapMode:=True)>
                Public Kolumna_Wlasna_3 As Object



                ''' <summary>
                ''' Builds the period text from whichever bounds are set. With both dates it gives "
                ''' od &lt;start&gt; do &lt;end&gt;", with only the start " od &lt;start&gt;", with
                ''' only the end " do &lt;end&gt;", and with neither an empty string. Dates use the
                ''' yyyy-MM-dd pattern, and the leading space is part of the result.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Okres rozliczeniowy", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleLeft, DGV_Display_Format:="yyyy-MM-dd")>
                Public ReadOnly Property Okres_rozliczeniowy As String
                    Get
                        Dim tekst As String = ""
                        If IsNothing(Okres) = False Then
                            If IsNothing(Okres.Data_Od) = False AndAlso IsNothing(Okres.Data_Do) = False Then
                                tekst = " od " & Format(Okres.Data_Od, "yyyy-MM-dd") & " do " & Format(Okres.Data_Do, "yyyy-MM-dd")
                            ElseIf IsNothing(Okres.Data_Od) = False Then
                                tekst = " od " & Format(Okres.Data_Od, "yyyy-MM-dd")
                            ElseIf IsNothing(Okres.Data_Do) = False Then
                                tekst = " do " & Format(Okres.Data_Do, "yyyy-MM-dd")
                            End If
                        End If
                        Return tekst
                    End Get
                End Property

                ''' <summary>
                ''' Maps a VAT rate given as text to a flag number: 4 for NP, 1 for ZW, and 2 for
                ''' anything else, including numeric rates and blank input. A Nothing argument is
                ''' not handled, because Trim is called on it directly.
                ''' </summary>
                Public Function Sprawdz_Flage_VAT(stawka As String) As Integer

                    ' Normalizes before comparing. For example, " np. " becomes "NP." after Trim
                    ' and ToUpper, then "NP," after the replace, and so it matches and returns 4.
                    ' " 23 " becomes "23", matches nothing, and returns 2.
                    stawka = stawka.Trim.ToUpper.Replace(".", ",")

                    If stawka = "NP" Or stawka = "NP." Or stawka = "NP," Then
                        Return 4
                    ElseIf stawka = "ZW" Or stawka = "ZW." Or stawka = "ZW," Then
                        Return 1
                    Else
                        Return 2
                    End If

                End Function

                ''' <summary>
                ''' Resets every field to its starting value and gives the line a new GUID, so
                ''' calling it again on an existing line changes its identity. Ilosc starts at 1 and
                ''' Pozycja_Lp at 0. The enums start at Ogrzewanie, towar, prosty and Opodatkowana.
                ''' Most numeric fields receive -2147483647 rather than zero, and strings and custom
                ''' columns become Nothing.
                ''' </summary>
                Public Sub Inicjuj_Wartosci()
                    GUID = System.Guid.NewGuid
                    Ilosc = 1
                    KodTowaru = Nothing
                    TwrID = -2147483647
                    RodzajCzynszu = Pozycja_HA_Czynsze_RodzajCzynszu.Ogrzewanie
                    ' Assigning Nothing to a structure field resets it to its default value; the
                    ' next two lines then set both nullable dates to Nothing explicitly, so
                    ' Okres_rozliczeniowy returns an empty string.
                    Okres = Nothing
                    Okres.Data_Od = Nothing
                    Okres.Data_Do = Nothing
                    TwrTyp = Pozycja_HA_Czynsze_TwrTyp.towar
                    TwrProdukt = Pozycja_HA_Czynsze_TwrProdukt.prosty
                    Pozycja_Lp = 0
                    Nazwa = Nothing
                    CenaT = -2147483647
                    CenaWWD = -2147483647
                    Rabat = -2147483647
                    KategoriaID = -2147483647
                    KategoriaOpis = Nothing
                    StawkaVAT = -2147483647
                    StawkaVAT_FLAGA = StawkaVAT_Flaga_Enum.Opodatkowana
                    JM = Nothing
                    Przelicznik = -2147483647
                    Opis = Nothing
                    EAN = Nothing
                    NrKatalogowy = Nothing
                    Kolumna_Wlasna_1 = Nothing
                    Kolumna_Wlasna_2 = Nothing
                    Kolumna_Wlasna_3 = Nothing
                End Sub

            End Structure

            ''' <summary>
            ''' Billing period with optional bounds; either date may be missing on its own, and
            ''' Okres_rozliczeniowy handles each combination.
            ''' </summary>
            Public Structure Okres_Class

                Public Data_Od As Date?
                Public Data_Do As Date?

            End Structure

            ''' <summary>
            ''' Kind of rent charge, with each member pinned to an explicit integer from 0 to 15;
            ''' Ogrzewanie is 0, which is also the value of a new, uninitialized line.
            ''' </summary>
            Public Enum Pozycja_HA_Czynsze_RodzajCzynszu
                Ogrzewanie = 0
                Woda = 1
                Monitoring = 2
                Sprzatanie = 3
                Smieci = 4
                Koszty_utrzymania = 5
                Koszty_Wspolne_Zryczaltowane = 6
                Energia_elektryczna = 7
                Czynsz = 8
                Marketing = 9
                Miejsce_parkingowe = 10
                Internet = 11
                TV_kablowa = 12
                Fundusz_remontowy = 13
                Klimatyzacja = 14
                Koszty_wezwan = 15
            End Enum

            Public Enum Pozycja_HA_Czynsze_TwrTyp
                usluga = 0
                towar = 1
            End Enum

            Public Enum Pozycja_HA_Czynsze_TwrProdukt
                prosty = 0
                zlozony = 1
            End Enum

        End Structure

    End Structure

    ''' <summary>
    ''' Array-backed collection of VAT documents. The array stays Nothing until the first AddNew,
    ''' and every member here checks for that case.
    ''' </summary>
    Public Structure Dokumenty_VAT_Class

        Public Dokumenty_VAT() As Dokument_VAT_Class


        ''' <summary>
        ''' Returns the document count, or 0 while the array is still Nothing, so callers can loop
        ''' without a null check.
        ''' </summary>
        Public Function Lenght() As Integer

            If IsNothing(Dokumenty_VAT) = True Then
                Return 0
            Else
                Return Dokumenty_VAT.Length
            End If

        End Function

        ''' <summary>
        ''' Appends one document. The first call creates a one-element array; later calls grow it by
        ''' exactly one. For example, from length 3, ReDim to upper bound 3 gives length 4, and the
        ''' new document goes into index 3.
        ''' </summary>
        Public Sub AddNew(_Dokument_VAT As Dokument_VAT_Class)

            If IsNothing(Dokumenty_VAT) Then
                ReDim Preserve Dokumenty_VAT(0)
            Else
                ReDim Preserve Dokumenty_VAT(Dokumenty_VAT.Length)
            End If

            ' Dokument_VAT_Class is a structure passed ByVal, so the new Guid is set only on the
            ' local copy that gets stored. The caller's variable keeps its old Guid and must read
            ' the stored element to learn the new one.
            _Dokument_VAT.Guid = Guid.NewGuid

            Dokumenty_VAT(Dokumenty_VAT.Length - 1) = _Dokument_VAT

        End Sub

        ''' <summary>
        ''' Linear search returning the index of the first document whose Guid equals the argument,
        ''' or -1 when there is no array or no match.
        ''' </summary>
        Public Function Oddaj_DokumentID_By_Guid(Guid As Guid) As Integer

            If IsNothing(Me.Dokumenty_VAT) = False AndAlso IsNothing(Guid) = False Then

                For i = 0 To Me.Dokumenty_VAT.Length - 1 Step 1

                    If Me.Dokumenty_VAT(i).Guid = Guid Then
                        Return i
                    End If

                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Finds a document by number, ignoring case and surrounding spaces on both sides; for
        ''' example, " fv/1 " matches "FV/1". A blank argument returns -1 without scanning.
        ''' </summary>
        Public Function Oddaj_DokumentID_By_NrPelny(NrDokumentu As String) As Integer

            If IsNothing(Me.Dokumenty_VAT) = False AndAlso NrDokumentu.Trim <> "" Then

                For i = 0 To Me.Dokumenty_VAT.Length - 1 Step 1

                    If Me.Dokumenty_VAT(i).NrDokumentu.Trim.ToUpper = NrDokumentu.Trim.ToUpper Then
                        Return i
                    End If

                Next
            End If
            Return -1
        End Function

    End Structure

    Partial Public Structure Dokument_VAT_Class

        ''' <summary>
        ''' Set by Dokumenty_VAT_Class.AddNew; it is the key used by Oddaj_DokumentID_By_Guid.
        ''' </summary>
        Public Guid As Guid

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr KSeF", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Numer_KSeF As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data repozytorium", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Data_Repozytorium As Date?
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Podmiot As Podmiot

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Waluta As String

        Public KursLicznik As Double
        Public KursMianownik As Double


        Public Split_Payment As _Tak_Nie

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr Dokumentu", DGV_DomyslnieWidoczna:=True)>
        Public NrDokumentu As String

        Public JPK_FA As _Tak_Nie

        ''' <summary>
        ''' Array of JPK codes that grows through JPK_Kody_AddNew and stays Nothing until the first
        ''' code is added.
        ''' </summary>
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kody JPK", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public JPK_Kody() As JPK_Kod_Class
        <KolejnoscUzyciaPola(Kolejnosc:=8)>
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="liczone od", DGV_WrapMode:=True)>
        Public Typ_NB As Dokument_Typ_NB_Enum
        <KolejnoscUzyciaPola(Kolejnosc:=999)>
        Public Pochodzenie_Dokumentu As String
        <KolejnoscUzyciaPola(Kolejnosc:=999)>
        Public Identyfikator_Obcy_Dokumentu As String


        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="typ rejestru", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public TypRejestru As _TypRejestru

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Rejestr As String

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data zapisu", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public DataZapisu As Date

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public DataOperacji As Date

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wystawienia", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public DataWystawienia As Date

        Public DataObowiazkuPodatkowego As Date
        Public DataPrawaOdliczenia As Date
        Public DataKursu As Date

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Termin", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Termin As Date
        Public Czy_Rozliczac_VAT As Boolean

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Korekta do", DGV_DomyslnieWidoczna:=True)>
        Public KorektaDo As String
        Public Korekta As _Tak_Nie
        Public Kategoria As String

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kategoria - opis", DGV_WrapMode:=True)>
        Public Kategoria_Opis As String
        Public RozliczacVat7 As Integer

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="forma płatności", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public FormaPlatnosci As String

        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj transakcji", DGV_DomyslnieWidoczna:=True, DGV_WrapMode:=True)>
        Public RodzajTransakcji As RodzajTransakcji_Enum

        Public Pozycje() As Pozycja
        Public Atrybuty() As Atrybuty_Class.Atrybut
        Public KwotyDodatkowe() As KwotyDodatkowe_Class.KwotaDodatkowa_Class


        ''' <summary>
        ''' Same growth pattern as AddNew: the array is created with one element or extended by one,
        ''' and the new code gets a fresh Guid before it is stored in the last slot.
        ''' </summary>
        Public Sub JPK_Kody_AddNew(_JPK_Kod As JPK_Kod_Class)

            If IsNothing(JPK_Kody) Then
                ReDim Preserve JPK_Kody(0)
            Else
                ReDim Preserve JPK_Kody(JPK_Kody.Length)
            End If

            _JPK_Kod.Guid = System.Guid.NewGuid

            JPK_Kody(JPK_Kody.Length - 1) = _JPK_Kod

        End Sub

        ''' <summary>
        ''' Returns the index of the first JPK code with the given Guid, or -1.
        ''' </summary>
        Public Function Oddaj_JPK_Kod_By_Guid(Guid As Guid) As Integer

            If IsNothing(Me.JPK_Kody) = False AndAlso IsNothing(Guid) = False Then

                For i = 0 To Me.JPK_Kody.Length - 1 Step 1

                    If Me.JPK_Kody(i).Guid = Guid Then
                        Return i
                    End If

                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Exact, case-sensitive comparison of Kod; the first match wins, and -1 is returned when
        ''' the array is Nothing or nothing matches.
        ''' </summary>
        Public Function JPK_Kod_Odszukaj_By_Kod(_Kod As String) As Integer

            Dim ID As Integer = -1

            If IsNothing(Me.JPK_Kody) = False Then

                For i = 0 To Me.JPK_Kody.Length - 1 Step 1

                    If Me.JPK_Kody(i).Kod = _Kod Then
                        ID = i
                        Exit For
                    End If

                Next
            End If
            Return ID
        End Function

        ''' <summary>
        ''' Joins all codes, putting the separator after each one.
        ''' </summary>
        Public Function JPK_Kod_Oddaj_Kody(Optional separator As String = vbCrLf) As String

            Dim tekst As String = ""

            If IsNothing(Me.JPK_Kody) = False Then

                For i = 0 To Me.JPK_Kody.Length - 1 Step 1

                    tekst = tekst & Me.JPK_Kody(i).Kod & separator

                Next i

                ' Trim strips only whitespace at the ends. With the default vbCrLf, codes A and B
                ' give "A" CR LF "B" CR LF, and the final CR LF is removed. With ";" the result
                ' stays "A;B;". Spaces at the start of the first code or the end of the last code
                ' are also lost.
                tekst = tekst.Trim

            End If

            Return tekst

        End Function

        ''' <summary>
        ''' Appends a position using the same grow-by-one pattern, stamping a new Guid on the
        ''' position before storing it in the last index.
        ''' </summary>
        Public Sub Pozycje_AddNew(_Pozycja As Pozycja)

            If IsNothing(Pozycje) Then
                ReDim Preserve Pozycje(0)
            Else
                ReDim Preserve Pozycje(Pozycje.Length)
            End If

            _Pozycja.Guid = System.Guid.NewGuid

            Pozycje(Pozycje.Length - 1) = _Pozycja

        End Sub

        ''' <summary>
        ''' Returns the index of the first position with the given Guid, or -1 when there are no
        ''' positions or no match.
        ''' </summary>
        Public Function Oddaj_Pozycje_By_Guid(Guid As Guid) As Integer

            If IsNothing(Me.Pozycje) = False AndAlso IsNothing(Guid) = False Then

                For i = 0 To Me.Pozycje.Length - 1 Step 1

                    If Me.Pozycje(i).Guid = Guid Then
                        Return i
                    End If

                Next
            End If
            Return -1
        End Function

        ''' <summary>
        ''' Finds the first position whose VAT rate equals the argument, comparing numerically when
        ''' both sides convert and falling back to text comparison otherwise.
        ''' </summary>
        Public Function Pozycja_Odszukaj_By_Stawka(_Stawka As String) As Integer

            Dim ID As Integer = -1

            If IsNothing(Me.Pozycje) = False Then

                For i = 0 To Me.Pozycje.Length - 1 Step 1

                    Try

                        ' Dots become commas before CDbl, which parses using the current culture.
                        ' Where comma is the decimal separator, "8.0" and "8" both give 8 and
                        ' match.
                        If CDbl(Me.Pozycje(i).StawkaVAT.Trim.Replace(".", ",")) = CDbl(_Stawka.Trim.Replace(".", ",")) Then
                            ID = i
                            Exit For
                        End If

                    Catch ex As Exception

                        ' Reached when a conversion throws, as with a rate like "zw"; then only an
                        ' exact, case-sensitive string match counts.
                        If Me.Pozycje(i).StawkaVAT = _Stawka Then
                            ID = i
                            Exit For
                        End If

                    End Try

                Next
            End If
            Return ID
        End Function

        ''' <summary>
        ''' Sums Netto over all positions and returns 0 when there are none; the sum is recalculated
        ''' on every read.
        ''' </summary>
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem netto", DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Razem_Netto As Double
            Get
                Dim result As Double = 0
                If IsNothing(Pozycje) = False Then
                    For Each poz In Pozycje
                        result += poz.Netto
                    Next
                End If
                ' Only the total is rounded, to two decimals with halves going away from zero; for
                ' example, a sum of 2.125 gives 2.13 and -2.125 gives -2.13.
                Return Math.Round(result, 2, MidpointRounding.AwayFromZero)
            End Get
        End Property

        ''' <summary>
        ''' The same total in the document currency, built from Netto_Wal and rounded the same way
        ''' as Razem_Netto.
        ''' </summary>
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Razem netto wal", DGV_Display_Format:="### ### ##0.00", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Razem_NettoWal As Double
            Get
                Dim result As Double = 0
                If IsNothing(Pozycje) = False Then
                    For Each poz In Pozycje
                        result += poz.Netto_Wal
                    Next
                End If

                Return Math.Round(result, 2, MidpointRounding.AwayFromZero)
            End Get
        End Property


    End Structure

End Class
