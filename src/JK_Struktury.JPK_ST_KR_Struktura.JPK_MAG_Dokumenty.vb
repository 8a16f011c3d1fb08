' Holds two report files as nested value-type structures: a fixed-asset register file (ST_KR) and
' a warehouse file (MAG), each keeping its documents in a plain array, with each ST_KR document
' keeping its positions in its own array. New entries are appended by growing the array by one
' slot. Positions are tied to their document by copying the document's GUID into Parent_GUID.
' Lookups scan linearly by GUID or by full number, and the default property gathers every position
' carrying a given parent GUID across all documents. Because these are structures, every lookup
' returns a copy, and changes must be made on the instance that holds the array.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml.Serialization
Imports FenmeRia.Interfaces
Partial Public Class JK_Struktury

    Partial Public Structure Plik_JPK_ST_KR_Class
        'Plik_ST_KR: https://www.podatki.gov.pl/media/8572/jpk_st.xsd

        Public Structure Dokument_v01_Class

            ''' <summary>
            ''' Identity of the document; AddNew_Pozycja copies it into each position's Parent_GUID,
            ''' so it must be set before positions are added. Hidden from the grid, with ordering 0
            ''' like the other identity fields.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
            <KolejnoscUzyciaPola(Kolejnosc:=0)>
            Public GUID As Guid

            ''' <summary>
            ''' Nothing until the first AddNew_Pozycja call; readers must check for Nothing before
            ''' iterating.
            ''' </summary>
            Public Pozycje() As Pozycja_ST_KR_Class
            ''' <summary>
            ''' Dodanie obiektu Pozycja do tablicy Pozycje, uzupełnienie Parent_GUID
            ''' </summary>
            Public Sub AddNew_Pozycja(ByVal _Pozycja As Pozycja_ST_KR_Class)
                ' Errors are reported through the shared message handler and not rethrown, so the
                ' caller gets no exception and cannot tell from the call that the add failed.
                Try
                    ' Grows the array by exactly one slot, keeping existing items: from Nothing to
                    ' length 1, or, for example, from length 3 to length 4 (ReDim takes the upper
                    ' bound, which equals the old length). Each add copies the whole array.
                    If IsNothing(Pozycje) Then ReDim Preserve Pozycje(0) Else ReDim Preserve Pozycje(Pozycje.Length)

                    ' _Pozycja is a ByVal structure copy, so only the stored copy gets the parent
                    ' GUID; the caller's variable keeps its old Parent_GUID. The GUID is taken at
                    ' call time, so changing this document's GUID later does not update positions
                    ' already added.
                    _Pozycja.Parent_GUID = GUID
                    ' The new slot is always the last index; after growing from 3 to 4 items, that
                    ' is index 3. If this method runs on a copy of the document, such as one
                    ' returned by a lookup, the enlarged array is assigned only to that copy.
                    Pozycje(Pozycje.Length - 1) = _Pozycja

                Catch ex As Exception
                    ' Reported with a red background and warning icon.
                    _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Pozycja_Class: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                End Try
            End Sub
            ''' <summary>
            ''' Oddaje obiekt Pozycja_ST_KR_Class dla wybranego GUID
            ''' </summary>
            Public Function Oddaj_Pozycje_v01_By_GUID(ByVal GUID As Guid) As Pozycja_ST_KR_Class
                ' Starts as a default-valued position. That value is returned both when there are
                ' no positions and when no GUID matches.
                Dim _Odpowied As New Pozycja_ST_KR_Class
                ' On a document with no positions the default-valued structure is returned and
                ' Pozycje is left as Nothing.
                If IsNothing(Pozycje) Then Return _Odpowied

                ' Linear scan in array order. If several positions share a GUID, the first one
                ' wins.
                For Each _Pozycja In Pozycje
                    If _Pozycja.GUID = GUID Then
                        _Odpowied = _Pozycja
                        Exit For
                    End If
                Next

                ' Returns a structure copy, so editing the result does not change the element
                ' stored in Pozycje.
                Return _Odpowied
            End Function

            ''' <summary>
            ''' One row of the asset register. Every data field has ordering 1 and a visible grid
            ''' column. Dates are nullable so an absent date stays Nothing. Amounts and rates are
            ''' Double, shown right-aligned with two decimals and grouped digits.
            ''' </summary>
            Public Structure Pozycja_ST_KR_Class
                ''' <summary>
                ''' Set by AddNew_Pozycja from the owning document's GUID and matched by GUID in the
                ''' Pozycje_v01 lookup. Hidden from the grid.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Parent_GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=0)>
                Public Parent_GUID As Guid

                ''' <summary>
                ''' Key used by Oddaj_Pozycje_v01_By_GUID. Nothing in this structure fills it in, so
                ''' the code that creates the position must set it.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=0)>
                Public GUID As Guid

                ''' <summary>
                ''' Text columns such as this one are shown with wrapping enabled.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Numer inwentarzowy", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_1 As String
                ''' <summary>
                ''' Nullable date shown as yyyy-MM-dd. Three of the four Date? fields sit at the
                ''' start of the row; the fourth is E_28.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data nabycia/wytworzenia", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_2 As Date?
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data nabycia wartości niematerialnej i prawnej", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_3 As Date?
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data przyjęcia", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_4 As Date?
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Określenie numeru dokumentu (OT)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_5 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Określenie rodzaju dokumentu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_6 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_7 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="KŚT", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_8 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Metoda amortyzacji podatkowa E_9_1", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_9_1 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Metoda amortyzacji podatkowa E_9_2", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_9_2 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Metoda amortyzacji podatkowa E_9_3", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_9_3 As String
                ''' <summary>
                ''' Amount-style fields share the same display format and right alignment, so
                ''' numeric columns line up in the grid.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Stawka amortyzacyjna podatkowa podstawowa (procentowa)", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_10A As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Stawka amortyzacyjna podatkowa podstawowa (kwotowa)", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_10B As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Stawka amortyzacyjna podatkowa po korekcie (procentowa)", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_11 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość początkowa podatkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_12 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Zaktualizowana wartość początkowa podatkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_13 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Zaktualizowana kwota odpisów amortyzacyjnych podatkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_14 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Zmiana wartości początkowej podatkowej", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_15 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Kwota odpisów amortyzacyjnych wg stanu na ostatni dzień roku poprzedzającego rozpoczęcie ewidencji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_16 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Częstotliwość odpisu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_17 As String
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wysokość odpisu amortyzacyjnego podatkowego", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_18 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma odpisów amortyzacyjnych podatkowych dla danego roku podatkowego/obrotowego", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_19 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma odpisów amortyzacyjnych podatkowych narastająco w całym okresie amortyzacji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_20 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość początkowa rachunkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_21 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Zaktualizowana wartość początkowa rachunkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_22 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="aktualizowana kwota odpisów amortyzacyjnych lub umorzeniowych rachunkowa", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_23 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Zmiana wartości początkowej rachunkowej", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_24 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Stawka amortyzacyjna rachunkowa (procentowa)", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_25A As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Stawka amortyzacyjna rachunkowa (kwotowa)", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_25B As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma odpisów amortyzacyjnych rachunkowych dla danego roku podatkowego/obrotowego", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_26 As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma odpisów amortyzacyjnych rachunkowych narastająco w całym okresie amortyzacji", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_27 As Double
                ''' <summary>
                ''' Stays Nothing while the asset has not been removed from the register.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wykreślenia z ewidencji", DGV_Display_Format:="yyyy-MM-dd", DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_28 As Date?
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Przyczyna wykreślenia z ewidencji", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_29 As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Określenie numeru dokumentu stwierdzającego wykreślenie z ewidencji", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_30 As String
                ''' <summary>
                ''' The only data field not named with the E_ prefix.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Wskazanie numeru dokumentu KSeF stwierdzającego zbycie", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public KSeF As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Reklasyfikacja (zmiana klasyfikacji KŚT w trakcie roku podatkowego/obrotowego)", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public E_32 As String
            End Structure

        End Structure
        ''' <summary>
        ''' Header values of the ST_KR file; the inline notes give each field's source name, type,
        ''' requirement and allowed range.
        ''' </summary>
        Public Structure Naglowek_Class
            Public KodFormularza As String 'ObrType 	KodFormularza 	Alfanumeryczny 	TAK 	1..50 	[0-9,A-Z,a-z] 	ST_KR (w BI i PPT)
            Public WariantFormularza As String 	'ObrVers 	WariantFormularza 	Całkowitoliczbowy 	TAK 	3 	2-5 	4, 5
            Public CelZlozenia As String 'BiezOkr	CelZlozenia	Całkowitoliczbowy	TAK	1	1-7	1
            ''' <summary>
            ''' Plain Date, not nullable, so an unset value is the default Date rather than Nothing.
            ''' </summary>
            Public DataWytworzeniaJPK	As Date
            Public RokDataOd	As Date
            Public RokDataDo	As Date
            Public DomyslnyKodWaluty	As String
            Public KodUrzedu	As String
        End Structure
        ''' <summary>
        ''' Identification of the reporting entity, with tax number and full name only.
        ''' </summary>
        Public Structure Podmiot1_Class
            'Podmiot zobowiązany do złożenia deklaracji, którego dane są oferowane na stronie startowej oraz pre-wypełniane w formularzach pdf (określa dane identyfikacyjne i adresowe podmiotu).
            Public NIP As String
            Public PelnaNazwa As String
            'Brak Adresu.
        End Structure


    End Structure

    Partial Public Structure Plik_JPK_MAG_Class
        'JPK_PodmiotKryteria_v1-0.xsd; version 1.0; Data aktualizacji: 21.10.2021 r.
        'Struktura wspólna dla obliczeń.
        Public Naglowek As Naglowek_Class
        ''' <summary>
        ''' Header and entity data of the warehouse file, stored by value inside the structure.
        ''' </summary>
        Public Podmiot1 As Podmiot1_Class
        '[MagazynName]Magazyn
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Magazyn", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        <KolejnoscUzyciaPola(Kolejnosc:=1)>
        Public Magazyn As String '1-max 35znaków. Typ "TKlient", maxLength="35" minLength="1"

        ''' <summary>
        ''' Nothing until the first AddNew_Dokument_v01 call; every method below handles that case
        ''' explicitly.
        ''' </summary>
        Public Dokumenty_v01() As Dokument_v01_Class

#Region "struct Dokument_v01_Class"

        ''' <summary>
        ''' Zwraca ilość elementów w tablicy Dokumenty_v01
        ''' </summary>
        Public Function Lenght_Dokumenty() As Integer
            ' A missing array counts as zero documents, so callers can loop from 0 to
            ' Lenght_Dokumenty() - 1 without a null check.
            If IsNothing(Dokumenty_v01) Then
                Return 0
            Else
                ' LINQ Count on an array gives the same value as Length.
                Return Dokumenty_v01.Count
            End If
        End Function
        ''' <summary>
        ''' Dodanie obiektu Dokument/W_v01 do tablicy Dokument_v01, uzupełnienie GUID_Dokument
        ''' </summary>
        Public Sub AddNew_Dokument_v01(ByVal _Dokument_v01 As Dokument_v01_Class)
            Try
                ' Same one-slot growth as AddNew_Pozycja: Nothing becomes length 1, and length n
                ' becomes n + 1, with the old items kept.
                If IsNothing(Dokumenty_v01) Then ReDim Preserve Dokumenty_v01(0) Else ReDim Preserve Dokumenty_v01(Dokumenty_v01.Length)
                ' Any GUID the caller set is replaced. Because the document is passed ByVal, the
                ' caller's variable keeps its old GUID, so the new identity must be read back from
                ' the last array element.
                _Dokument_v01.GUID = Guid.NewGuid
                ' The new document always lands at the last index, Length - 1.
                Dokumenty_v01(Dokumenty_v01.Length - 1) = _Dokument_v01
            Catch ex As Exception
                ' Errors are shown to the user and swallowed, so the call returns normally even if
                ' the document was not stored.
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania MAGWiersz_v01: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Oddanie Indexu Magwiersz_v01 dla wybranego numeru. Zwraca -1 jeżeli nie znajdzie.
        ''' </summary>
        Public Function Dokument_v01_Oddaj_By_NumerPelny(ByVal _NumerPelny As String) As Integer
            ' Returns -1 both for a missing array and for no match, so callers test for -1 only.
            If Not IsNothing(Dokumenty_v01) Then
                Dim Index As Integer = 0
                ' Linear scan from index 0. With duplicate numbers, the lowest index is returned.
                ' For example, numbers {"A","B","A"} searched for "A" give 0.
                For Index = 0 To Dokumenty_v01.Length - 1
                    ' Uses the VB string = operator, so the result follows the project's Option
                    ' Compare setting.
                    If Dokumenty_v01(Index).NumerPelny = _NumerPelny Then
                        Return Index
                    End If
                Next
            Else
                Return -1
            End If
            ' Reached only when the array exists but no document has this number.
            Return -1
        End Function
        ''' <summary>
        ''' Oddaje obiekt Dokument_v01 dla wybranego GUID
        ''' </summary>
        Public Function Oddaj_Dokument_v01_By_GUID(ByVal GUID As Guid) As Dokument_v01_Class
            ' A default-valued document is returned both when the array is empty and when no GUID
            ' matches.
            Dim _Odpowied As New Dokument_v01_Class
            ' On an empty file the default-valued document is returned and Dokumenty_v01 is
            ' left as Nothing.
            If IsNothing(Dokumenty_v01) Then Return _Odpowied

            ' First match wins. The result is a copy, so calling AddNew_Pozycja on it or editing
            ' it does not alter the stored document.
            For Each _Dokument_v01 In Dokumenty_v01
                If _Dokument_v01.GUID = GUID Then
                    _Odpowied = _Dokument_v01
                    Exit For
                End If
            Next

            Return _Odpowied
        End Function
        ''' <summary>
        ''' Default indexed property, so file(guid) yields the positions for that parent. It builds
        ''' a new array on each read; the positions in it are copies.
        ''' </summary>
        Default Public ReadOnly Property Pozycje_v01(ByVal Parent_GUID As Guid?) As Dokument_v01_Class.Pozycja_Class()
            Get
                Dim _Odpowied As New List(Of Dokument_v01_Class.Pozycja_Class)
                ' A Guid? with no value counts as Nothing, so passing an empty nullable gives an
                ' empty array, just like a file with no documents.
                If Not IsNothing(Parent_GUID) AndAlso Not IsNothing(Dokumenty_v01) Then
                    For Each _dokument In Dokumenty_v01
                        If Not IsNothing(_dokument.Pozycje) Then
                            For Each _Pozycja In _dokument.Pozycje
                                ' Scans every document, not only the one whose GUID matches. For
                                ' example, with two documents of 3 positions each, asking for the
                                ' first document's GUID returns its 3 positions, plus any position
                                ' elsewhere carrying that Parent_GUID.
                                If _Pozycja.Parent_GUID = Parent_GUID Then
                                    _Odpowied.Add(_Pozycja)
                                End If
                            Next
                        End If
                    Next
                End If
                ' Never returns Nothing; when nothing matches, the result is an empty array.
                Return _Odpowied.ToArray
            End Get
        End Property

#End Region

    End Structure

End Class
