' Holds documents with line items and a growable array of rent-type documents, as value-type
' structures whose fields carry grid-column and ordering attributes. Dokument_HA_Class keeps
' header data and a Pozycje list that DodajPozycje creates on first use and numbers. Pozycja_HA
' can be reset with Inicjuj_Wartosci and can map a VAT-rate text to an integer code.
' Dokumenty_HA_Czynsze_Class wraps an array of Dokument_HA_Czynsze_Class that grows by one slot
' per AddNew and supports lookup by full number or GUID and removal by GUID. Because every type
' here is a structure, a lookup returns a copy, so edits to it do not reach the array until
' written back.
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports Ionic.Zip
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.Text.Encoding

Partial Public Class JK_Struktury
    Partial Public Structure Dokument_HA_Class
        ''' <summary>
        ''' Each field has two attributes: Attribute_Parametry_Struktury with grid-column settings
        ''' (header text, default visibility, display format, wrapping, hiding) and
        ''' KolejnoscUzyciaPola with an order number. The three dates share order 3 and the trailing
        ''' text fields share 999.
        ''' </summary>
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=0)> Public GUID As Guid
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="DDf_Symbol", DGV_WrapMode:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public DDf_Symbol As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wystawienia", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Wystawienia As Date
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Operacji As Date
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data dokumentu", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Dokumentu As Date
        ''' <summary>
        ''' Platnik and Odbiorca are hidden from display and both use order 4.
        ''' </summary>
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Platnik", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=4)> Public Platnik As Podmiot
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Odbiorca", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=4)> Public Odbiorca As Podmiot
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Waluta", DGV_DomyslnieWidoczna:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=5)> Public Waluta As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma płatności"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=6)> Public FormaPlat As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Termin", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=7)> Public Termin As Date
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer pełny", DGV_DomyslnieWidoczna:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public NumerPelny As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Opis As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer Obcy Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public NumerObcyDokumentu As String
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StatusDokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public StatusDokumentu As String
        ''' <summary>
        ''' Stays Nothing until DodajPozycje first creates it, so code reading it must check for
        ''' Nothing.
        ''' </summary>
        <JK_Struktury.Attribute_Parametry_Struktury(DGV_Zablokuj_Pokazanie_Kolumny:=True, DGV_ColumnHeaderText:="Pozycje", DGV_WrapMode:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=888)> Public Pozycje As List(Of Pozycja_HA)

        ''' <summary>
        ''' Appends a line item. A Pozycja_Lp of 0 becomes the next ordinal (1 for the first
        ''' item) and the item gets a new GUID.
        ''' </summary>
        Public Sub DodajPozycje(Pozycja As Pozycja_HA)
            ' Calling this on a document variable changes that variable; calling it on a copy,
            ' such as an array element read into a local, leaves the original without the new
            ' list.
            If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_HA)
            ' With two items already in the list, an item with Lp 0 gets 3. A non-zero Lp is kept
            ' as given and is not compared with existing items.
            If Pozycja.Pozycja_Lp = 0 Then Pozycja.Pozycja_Lp = Pozycje.Count + 1
            ' Any GUID the caller set is replaced, so adding the same item twice gives two
            ' distinct GUIDs. Pozycja is a by-value structure, so the caller's variable never sees
            ' this GUID or the assigned Lp.
            Pozycja.GUID = Guid.NewGuid
            Pozycje.Add(Pozycja)
        End Sub

        ''' <summary>
        ''' One line item. Its fields are shown as grid columns, with Ilosc, CenaT, CenaWWD, Waluta,
        ''' Rabat, KategoriaOpis and Opis marked as editable.
        ''' </summary>
        Public Structure Pozycja_HA
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=0)> Public GUID As Guid
            ''' <summary>
            ''' Ordinal of the item in its document, set by DodajPozycje when left at 0.
            ''' </summary>
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Lp", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight)> Public Pozycja_Lp As Integer
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=2), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod towaru", DGV_DomyslnieWidoczna:=True)> Public KodTowaru As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=2), JK_Struktury.Attribute_Parametry_Struktury(DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_ColumnHeaderText:="TwrID")> Public TwrID As Integer
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="TwrTyp")> Public TwrTyp As Pozycja_HA_TwrTyp
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public TwrProdukt As Pozycja_HA_TwrProdukt
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa towaru", DGV_DomyslnieWidoczna:=True, DGV_WrapMode:=True)> Public Nazwa As String
            ''' <summary>
            ''' Edited with a numeric up-down column limited to ±999999999 with 4 decimals, while
            ''' the display format shows 2 decimals.
            ''' </summary>
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1), JK_Struktury.Attribute_Parametry_Struktury(_NumericUpDown_Minimum:=-999999999, _NumericUpDown_Maximum:=999999999, _NumericUpDown_DecimalPlaces:=4, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Typ_Kolumny:=JKDGV_Class.DGV_Typ_Kolumny_Enum._NumericUpDown, DGV_TylkoDoOdczytu:=False, DGV_ColumnHeaderText:="Ilość", DGV_Display_Format:="### ### ##0.00", DGV_DomyslnieWidoczna:=True)> Public Ilosc As Double
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM", DGV_DomyslnieWidoczna:=True)> Public JM As String
            ''' <summary>
            ''' Declared as String despite the numeric display format, so numbers assigned to it, as
            ''' in Inicjuj_Wartosci, are stored as their text.
            ''' </summary>
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Przelicznik JM", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="### ### ##0.00")> Public Przelicznik As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Cena", DGV_DomyslnieWidoczna:=True, DGV_TylkoDoOdczytu:=False, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00")> Public CenaT As Double
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Cena w walucie", DGV_DomyslnieWidoczna:=True, DGV_TylkoDoOdczytu:=False, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00")> Public CenaWWD As Double
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Waluta", DGV_DomyslnieWidoczna:=True, DGV_TylkoDoOdczytu:=False, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter)> Public Waluta As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_TylkoDoOdczytu:=False, DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Rabat")> Public Rabat As Double
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kategoria")> Public KategoriaID As Integer
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_TylkoDoOdczytu:=False, DGV_WrapMode:=True, DGV_ColumnHeaderText:="Kategoria opis", DGV_DomyslnieWidoczna:=True)> Public KategoriaOpis As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_CellAlignment:=System.Windows.Forms.DataGridViewContentAlignment.MiddleRight, DGV_Display_Format:="##0.00", DGV_ColumnHeaderText:="Stawka VAT", DGV_DomyslnieWidoczna:=True)> Public StawkaVAT As Double
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod towaru")> Public StawkaVAT_FLAGA As StawkaVAT_Flaga_Enum
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_Typ_Kolumny:=JKDGV_Class.DGV_Typ_Kolumny_Enum._TextMultiLine, DGV_TylkoDoOdczytu:=False, DGV_WrapMode:=True, DGV_ColumnHeaderText:="Opis", DGV_DomyslnieWidoczna:=True)> Public Opis As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="EAN", DGV_DomyslnieWidoczna:=True)> Public EAN As String
            <JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999), JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr katalogowy", DGV_DomyslnieWidoczna:=True)> Public NrKatalogowy As String
            ''' <summary>
            ''' Atrybuty and Dostawy carry no column attributes and are not touched by
            ''' Inicjuj_Wartosci, so they keep whatever they held before a reset.
            ''' </summary>
            Public Atrybuty As Atrybuty_Class
            Public Dostawy As Dostawy_Class
            ''' <summary>
            ''' These three Object fields can hold a value of any type and are shown as wrapping
            ''' columns.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_1", DGV_WrapMode:=True)> Public Kolumna_Wlasna_1 As Object '##################################################################################
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_2", DGV_WrapMode:=True)> Public Kolumna_Wlasna_2 As Object '##################################################################################
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kolumna_Wlasna_3", DGV_WrapMode:=True)> Public Kolumna_Wlasna_3 As Object '##################################################################################

            ''' <summary>
            ''' Uses no instance state and does not set StawkaVAT_FLAGA. It only returns a code: 4
            ''' for "NP", 1 for "ZW", 2 for anything else. A Nothing argument throws on Trim.
            ''' </summary>
            Public Function Sprawdz_Flage_VAT(stawka As String) As Integer
                ' Normalizes the input before matching. For example, " zw. " becomes "ZW,", which
                ' matches the second branch and returns 1; "23" matches neither branch and returns
                ' 2.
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
            ''' Resets every field shown below to a starting state and gives the item a fresh GUID.
            ''' </summary>
            Public Sub Inicjuj_Wartosci()
                Me.GUID = Guid.NewGuid
                ' Quantity starts at 1, not 0.
                Me.Ilosc = 1
                Me.KodTowaru = Nothing
                ' Numeric fields get -Integer.MaxValue (-2147483647) rather than 0, so they differ
                ' from any real zero; the Double fields hold that same value as a Double.
                Me.TwrID = -Integer.MaxValue
                Me.TwrTyp = Pozycja_HA_TwrTyp.towar
                Me.TwrProdukt = Pozycja_HA_TwrProdukt.prosty
                ' Lp 0 lets DodajPozycje assign the next ordinal when this item is added.
                Me.Pozycja_Lp = 0
                Me.Nazwa = Nothing
                Me.CenaT = -Integer.MaxValue
                Me.CenaWWD = -Integer.MaxValue
                Me.Rabat = -Integer.MaxValue
                Me.KategoriaID = -Integer.MaxValue
                Me.KategoriaOpis = Nothing
                Me.StawkaVAT = -Integer.MaxValue
                ' The VAT flag starts as Opodatkowana, while StawkaVAT itself is left at
                ' -2147483647.
                Me.StawkaVAT_FLAGA = StawkaVAT_Flaga_Enum.Opodatkowana
                Me.JM = Nothing
                ' Przelicznik is a String, so this stores the text "-2147483647".
                Me.Przelicznik = -Integer.MaxValue
                Me.Opis = Nothing
                Me.EAN = Nothing
                Me.NrKatalogowy = Nothing
                Me.Kolumna_Wlasna_1 = Nothing
                Me.Kolumna_Wlasna_2 = Nothing
                Me.Kolumna_Wlasna_3 = Nothing
            End Sub

        End Structure
        ''' <summary>
        ''' Explicit 0/1 values, with prosty as the default for a new structure.
        ''' </summary>
        Public Enum Pozycja_HA_TwrProdukt
            prosty = 0
            zlozony = 1
        End Enum
        ''' <summary>
        ''' Explicit 0/1 values. A new structure defaults to usluga, while Inicjuj_Wartosci sets
        ''' towar.
        ''' </summary>
        Public Enum Pozycja_HA_TwrTyp
            usluga = 0
            towar = 1
        End Enum

    End Structure
    Partial Public Structure Dokumenty_HA_Czynsze_Class
        ''' <summary>
        ''' Nothing until the first AddNew. After Remove_By_GUID it may be an empty array instead,
        ''' and Lenght returns 0 in both cases.
        ''' </summary>
        Public Dokumenty_HA_Czynsze() As Dokument_HA_Czynsze_Class

        ''' <summary>
        ''' Count of stored documents, safe to call before anything has been added.
        ''' </summary>
        Public Function Lenght() As Integer
            If IsNothing(Dokumenty_HA_Czynsze) Then
                Return 0
            Else
                Return Dokumenty_HA_Czynsze.Count
            End If

        End Function

        ''' <summary>
        ''' Appends one document. The array is copied into a new one a slot larger on every call, a
        ''' GUID is assigned if missing, and the document is stored in the last slot.
        ''' </summary>
        Public Sub AddNew(Dokument_HA_Czynsze As Dokument_HA_Czynsze_Class)
            '###################################################
            If IsNothing(Dokumenty_HA_Czynsze) Then
                ' The first call creates a one-element array (upper bound 0).
                ReDim Preserve Dokumenty_HA_Czynsze(0)
            Else
                ' With Length n, the new upper bound is n, giving n+1 slots. The old elements keep
                ' their places and the new last slot is filled below.
                ReDim Preserve Dokumenty_HA_Czynsze(Dokumenty_HA_Czynsze.Length)
            End If
            '###################################################
            If Dokument_HA_Czynsze.GUID = Nothing Then
                ' An unset GUID equals Guid.Empty. Only the stored copy gets the new GUID; the
                ' caller's structure keeps the empty one.
                Dokument_HA_Czynsze.GUID = Guid.NewGuid
            End If

            '###################################################

            Dokumenty_HA_Czynsze(Dokumenty_HA_Czynsze.Length - 1) = Dokument_HA_Czynsze
            '###################################################
        End Sub

        ''' <summary>
        ''' Exact, case-sensitive match on NumerPelny, returning the first hit. If none matches, it
        ''' returns a default document with empty GUID and Nothing fields; if the array is Nothing,
        ''' Array.Find throws ArgumentNullException.
        ''' </summary>
        Public Function Oddaj_Dokument_By_NumerPelny(_NumerPelny As String) As Dokument_HA_Czynsze_Class
            Return Array.Find(Dokumenty_HA_Czynsze, Function(x) x.NumerPelny = _NumerPelny)
        End Function

        ''' <summary>
        ''' Returns the index of the first document whose NumerPelny matches after trimming and
        ''' upper-casing, or -1. For example, a stored "fv/1 " matches the argument "FV/1". An
        ''' element whose NumerPelny is Nothing throws on Trim.
        ''' </summary>
        Public Function Oddaj_ID_Dokumentu_By_NumerPelny(_NumerPelny As String) As Integer
            '#############################################################################################################################
            '#############################################################################################################################
            Oddaj_ID_Dokumentu_By_NumerPelny = -1
            '#############################################################################################################################
            '#############################################################################################################################
            For i = 0 To Lenght() - 1
                ' This comparison ignores case and surrounding spaces, unlike
                ' Oddaj_Dokument_By_NumerPelny, so the two lookups can disagree on the same
                ' number.
                If Dokumenty_HA_Czynsze(i).NumerPelny.Trim.ToUpper = _NumerPelny.Trim.ToUpper Then
                    '######################################################
                    Return i
                    '######################################################
                End If
            Next
            '#############################################################################################################################
            '#############################################################################################################################
        End Function

        ''' <summary>
        ''' If the array does not exist yet, the empty default document is returned and the array
        ''' is left as Nothing.
        ''' </summary>
        Public Function Oddaj_Dokument_By_GUID(GUID As Guid) As Dokument_HA_Czynsze_Class
            ' The default value of the structure, not a null reference, is what reaches the
            ' caller.
            If IsNothing(Dokumenty_HA_Czynsze) Then
                Return Nothing
            End If
            ' A missing GUID also yields a default document, so callers can tell "not found" only
            ' by its empty GUID.
            Return Array.Find(Dokumenty_HA_Czynsze, Function(x) x.GUID = GUID)
        End Function

        ''' <summary>
        ''' Does nothing while the array is Nothing. Otherwise it rebuilds the array without the
        ''' matching document.
        ''' </summary>
        Public Sub Remove_By_GUID(GUID As Guid)
            If Not IsNothing(Dokumenty_HA_Czynsze) Then
                ' The list is a copy of the elements, and the result replaces the array only after
                ' removal.
                Dim Lista As List(Of Dokument_HA_Czynsze_Class) = Dokumenty_HA_Czynsze.ToList
                ' List.Remove compares whole structures field by field, removing the first element
                ' equal to the one found by GUID. When the GUID is absent, it searches for a
                ' default document and normally removes nothing.
                Lista.Remove(Oddaj_Dokument_By_GUID(GUID))
                ' If the last document was removed, this leaves an empty array rather than
                ' Nothing.
                Dokumenty_HA_Czynsze = Lista.ToArray
            End If
        End Sub


        Partial Public Structure Dokument_HA_Czynsze_Class
            ''' <summary>
            ''' Header fields of a rent document. The attributes give grid settings and order
            ''' numbers as in Dokument_HA_Class, with the classification fields all at order 1.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="DDf_Symbol", DGV_WrapMode:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public DDf_Symbol As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public Typ_Dokumentu As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public Rodzaj_Dokumentu As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Seria Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public Seria_Dokumentu As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj Transakcji"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public RodzajTransakcji As RodzajTransakcji_Enum
            ''' <summary>
            ''' Stored as an Integer, with the document it refers to identified by full number in
            ''' Korekta_Do_NumerPelny.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Korekta"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public Korekta As Integer
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Korekta do"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=1)> Public Korekta_Do_NumerPelny As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wystawienia", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Wystawienia As Date
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data operacji", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Operacji As Date
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data dokumentu", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=3)> Public Data_Dokumentu As Date
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Platnik", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=4)> Public Platnik As Podmiot
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Odbiorca", DGV_Zablokuj_Pokazanie_Kolumny:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=4)> Public Odbiorca As Podmiot
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Waluta", DGV_DomyslnieWidoczna:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=5)> Public Waluta As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Forma płatności"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=6)> Public FormaPlat As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Termin", DGV_DomyslnieWidoczna:=True, DGV_Display_Format:="yyyy-MM-dd"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=7)> Public Termin As Date

            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer pełny", DGV_DomyslnieWidoczna:=True), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public NumerPelny As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Opis As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pochodzenie Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Pochodzenie_Dokumentu As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer Obcy Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public NumerObcyDokumentu As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer ID Obcego Dokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public NumerIDObcegoDokumentu As String
            ''' <summary>
            ''' Boolean flag shown in its own column.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="MPP"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public MPP As Boolean
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StatusDokumentu"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public StatusDokumentu As String
            ''' <summary>
            ''' Five free text identifiers, each shown as a separate column.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Identyfikator1"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Identyfikator1 As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Identyfikator2"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Identyfikator2 As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Identyfikator3"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Identyfikator3 As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Identyfikator4"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Identyfikator4 As String
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Identyfikator5"), JK_Struktury.KolejnoscUzyciaPola(Kolejnosc:=999)> Public Identyfikator5 As String

            ''' <summary>
            ''' Read-only text for a wrapping grid column built from Platnik. The getter creates an
            ''' empty Podmiot when Platnik is Nothing, which changes the stored field when called on
            ''' a variable.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Platnik (podgląd danych)", DGV_DomyslnieWidoczna:=True, DGV_WrapMode:=True)> Public ReadOnly Property Platnik_Podglad As String
                Get
                    If IsNothing(Platnik) Then Platnik = New Podmiot
                    '##########################################################################
                    Dim Wyjscie As String = ""
                    '##########################################################################
                    If If(Platnik.Kod, "").Trim <> ("") Then
                        ' Spaces become Chr(160) non-breaking spaces, so a wrapping cell keeps the
                        ' code and name together and breaks only at the inserted newline.
                        Wyjscie += ("[" & Platnik.Kod & "] ").Replace(" "c, Chr(160))
                    End If
                    ' A Kod or Nazwa that is Nothing or only spaces is skipped. With Kod "K1" and
                    ' Nazwa "Dom A", the text so far is "[K1] Dom A" with non-breaking spaces.
                    If If(Platnik.Nazwa, "").Trim <> ("") Then
                        Wyjscie += (Platnik.Nazwa).Replace(" "c, Chr(160))
                    End If
                    ' Relies on Nip_Pelny returning a non-Nothing string, because Trim is called
                    ' on its result.
                    If Platnik.Nip_Pelny().Trim <> ("") Then
                        ' The NIP goes on its own line only when something precedes it, so a payer
                        ' with only a NIP yields a single line with no leading newline.
                        If Wyjscie.Trim <> ("") Then Wyjscie += ("" & vbNewLine)
                        Wyjscie += ("NIP: " & Platnik.Nip_Pelny()).Replace(" "c, Chr(160))
                    End If

                    ' Returns an empty string when Kod, Nazwa and NIP are all blank.
                    Return Wyjscie
                End Get
            End Property

            ''' <summary>
            ''' Same construction as Platnik_Podglad, applied to Odbiorca, including creating an
            ''' empty Podmiot when the field is Nothing.
            ''' </summary>
            <JK_Struktury.Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Odbiorca (podgląd danych)", DGV_DomyslnieWidoczna:=True, DGV_WrapMode:=True)> Public ReadOnly Property Odbiorca_Podglad As String
                Get
                    If IsNothing(Odbiorca) Then Odbiorca = New Podmiot
                    '##########################################################################
                    Dim Wyjscie As String = ""
                    '##########################################################################
                    If If(Odbiorca.Kod, "").Trim <> ("") Then
                        Wyjscie += ("[" & Odbiorca.Kod & "] ").Replace(" "c, Chr(160))
                    End If
                    If If(Odbiorca.Nazwa, "").Trim <> ("") Then
                        Wyjscie += (Odbiorca.Nazwa).Replace(" "c, Chr(160))
                    End If
                    If Odbiorca.Nip_Pelny().Trim <> ("") Then
                        If Wyjscie.Trim <> ("") Then Wyjscie += ("" & vbNewLine)
                        Wyjscie += ("NIP: " & Odbiorca.Nip_Pelny()).Replace(" "c, Chr(160))
                    End If

                    Return Wyjscie
                End Get
            End Property

        End Structure

    End Structure


End Class
