' Declares the data shapes nested in JK_Struktury: JPK_MAG document rows, header and subject; a
' tree-node helper; an MT940 bank-statement model; and the attribute classes whose fields label
' these shapes for DataGridView columns. The MT940 model is a three-level value-type tree: a
' JK_MT940_Wyciagi collection holds statements, each JK_MT940_Wyciag holds positions, and each
' JK_MT940_Pozycja holds elements carrying amounts. Every Dodaj* method grows its array by one and
' stamps a fresh Guid on the stored item. Because all of these are structures, an add only changes
' the instance it is called on, not a copy read out of an array or a For Each variable.
Imports System.Windows.Forms

Partial Public Class JK_Struktury

    Partial Public Structure Plik_JPK_MAG_Class

        Partial Public Structure Dokument_v01_Class

            ''' <summary>
            ''' One JPK_MAG goods row. Wartosc is stored in its own field and is not computed from
            ''' Ilosc and Cena here.
            ''' </summary>
            Public Structure Pozycja_Class
                ''' <summary>
                ''' Both GUID fields set DGV_Zablokuj_Pokazanie_Kolumny, and both use Kolejnosc 0
                ''' while every data field below uses 1.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Parent_GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=0)>
                Public Parent_GUID As System.Guid
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=0)>
                Public GUID As System.Guid
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod towaru", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public KodTowaru As String
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa towaru", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public NazwaTowaru As String
                ''' <summary>
                ''' Quantity is formatted with four decimal places, while Cena and Wartosc below use
                ''' two.
                ''' </summary>
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.0000", DGV_ColumnHeaderText:="Ilość", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public Ilosc As Double
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public JM As String
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Cena", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public Cena As Double
                <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Wartość", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight, DGV_DomyslnieWidoczna:=True)>
                <KolejnoscUzyciaPola(Kolejnosc:=1)>
                Public Wartosc As Double
            End Structure

        End Structure

        ''' <summary>
        ''' Plain header fields with no column attributes. DataOd and DataDo bound the covered
        ''' period only by their names, and nothing here checks their order.
        ''' </summary>
        Public Structure Naglowek_Class
            Public KodFormularza As String
            Public WariantFormularza As String
            Public CelZlozenia As String
            Public DataWytworzeniaJPK As Date
            Public DataOd As Date
            Public DataDo As Date
            Public DomyslnyKodWaluty As String
            Public KodUrzedu As String
        End Structure

        ''' <summary>
        ''' Subject identification fields, stored as given with no validation of NIP or REGON.
        ''' </summary>
        Public Structure Podmiot1_Class
            Public NIP As String
            Public PelnaNazwa As String
            Public REGON As String
        End Structure

    End Structure

    ''' <summary>
    ''' A TreeNode that also carries an integer level and a text description. Nothing in this class
    ''' fills either value.
    ''' </summary>
    Public class Help_TreeNode_Class
        Inherits System.Windows.Forms.TreeNode
        Public Poziom As Integer
        Public Property Opis As String
    End Class

    ''' <summary>
    ''' Groups the MT940 structures. Positions and elements are referenced through this class's
    ''' name, for example JK_MT940_Wyciagi_Class.JK_MT940_Pozycja.
    ''' </summary>
    Public Class JK_MT940_Wyciagi_Class

    Public Structure JK_MT940_Wyciagi
        ''' <summary>
        ''' Stays Nothing until the first DodajWyciag call. Lenght and SzukajWyciag treat Nothing as
        ''' an empty set.
        ''' </summary>
        Public Wyciagi() As JK_MT940_Wyciag


        ''' <summary>
        ''' The argument is passed ByVal, so the Guid stamped here lands only on the stored copy and
        ''' the caller's variable keeps its old Guid. Each call reallocates the array: adding n
        ''' statements copies it n times.
        ''' </summary>
        Public Sub DodajWyciag(Wyciag As JK_MT940_Wyciag)
            Try
                If IsNothing(Wyciagi) Then
                    ' ReDim x(0) makes a one-slot array, so the first statement goes to index 0.
                    ReDim Wyciagi(0)
                Else
                    ' Upper bound = old length, which gives exactly one new slot at the end;
                    ' Preserve keeps the existing entries.
                    ReDim Preserve Wyciagi(Wyciagi.Length)
                End If
                ' Any Guid already on the statement is replaced, and its positions' Guid_Wyciag
                ' values are not updated to match.
                Wyciag.Guid = System.Guid.NewGuid
                Wyciagi(Wyciagi.Length - 1) = Wyciag
            Catch ex As Exception
                ' On failure the error is shown to the user and the sub returns normally. The
                ' caller gets no signal, and the statement may be missing.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd dodawania wysiągu: " & ex.Message, "",
                                JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                                True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try


        End Sub

        ''' <summary>
        ''' Builds a new collection of the statements whose Nazwa_Bazy_CDN matches, ignoring case
        ''' and surrounding spaces. Each match goes through DodajWyciag, so it gets a new Guid and
        ''' no longer matches the Guid in the source collection.
        ''' </summary>
        Public Function Oddaj_Wyciagi_per_Nazwa_Bazy_CDN(Nazwa_Bazy_CDN As String) As JK_MT940_Wyciagi
            ' Nothing on a structure gives its default value: Wyciagi is Nothing, so an empty
            ' result reports Lenght 0.
            Dim _Wyciagi As JK_MT940_Wyciagi = Nothing

            ' An empty set gives the empty result and is left unchanged.
            If IsNothing(Wyciagi) Then
                Return _Wyciagi
            End If

            For Each wyciag In Wyciagi
                ' Both sides are trimmed and upper-cased, so " baza1" and "BAZA1 " are treated as
                ' the same base.
                If wyciag.Nazwa_Bazy_CDN.Trim.ToUpper = Nazwa_Bazy_CDN.Trim.ToUpper Then
                    _Wyciagi.DodajWyciag(wyciag)
                End If
            Next


            Return _Wyciagi

        End Function



        ''' <summary>
        ''' Jeżeli nie odszuka zwróci -1
        ''' </summary>
        ''' <param name="Numer_Wyciągu"></param>
        ''' <returns></returns>
        Public Function SzukajWyciag(Numer_Wyciągu As String) As Integer
            ' The -1 default covers both an empty collection and a search with no match.
            SzukajWyciag = -1

            Try
                If Not IsNothing(Wyciagi) Then

                    For i = 0 To Wyciagi.Length - 1
                        ' Comparison ignores case and outer spaces, and the first hit wins. Stored
                        ' numbers "A12 " and "a12" with a search for "A12" return 0.
                        If Wyciagi(i).Numer_Wyciągu.Trim.ToUpper = Numer_Wyciągu.Trim.ToUpper Then
                            SzukajWyciag = i
                            Exit Function
                        End If
                    Next
                Else
                    SzukajWyciag = -1
                    Exit Function
                End If
            Catch ex As Exception
                ' If comparing throws, the message is shown and the function still returns -1
                ' unless a match was already set.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd odszukania wyciagu: " & ex.Message, "",
                                 JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                                 True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try


        End Function

        ''' <summary>
        ''' Reports 0 for a collection that has never had a statement added, instead of failing on
        ''' Nothing.
        ''' </summary>
        Public Function Lenght() As Integer

            If IsNothing(Wyciagi) Then Return 0

            Return Wyciagi.Length

        End Function

        ''' <summary>
        ''' Rebuilt on each read. Names are normalised by Trim and ToUpper, kept in first-seen
        ''' order, and repeated ones are dropped: " Firma ", "FIRMA" and "Inna" give "FIRMA" and
        ''' "INNA".
        ''' </summary>
        Public Readonly Property Lista_Baz_CDN As List(Of String)
            Get
                Dim Lista As New List(Of String)
                For Each Wyciag In Wyciagi
                    If Lista.Contains(Wyciag.Nazwa_Bazy_CDN.Trim.ToUpper) = False Then
                        Lista.Add(Wyciag.Nazwa_Bazy_CDN.Trim.ToUpper)
                    End If
                Next
                Return Lista
            End Get
        End Property

        ''' <summary>
        ''' Counts distinct normalised base names by building the whole list, so each call walks
        ''' every statement.
        ''' </summary>
        Public Function Bazy_CDN_Count() As Integer
            Return Lista_Baz_CDN.Count
        End Function


    End Structure

    ''' <summary>
    ''' One bank statement. Fields with an Attribute_Parametry_Struktury carry their column header.
    ''' Those also marked DGV_DomyslnieWidoczna are the dates, account number, statement number and
    ''' the two computed sums.
    ''' </summary>
    Public Structure JK_MT940_Wyciag
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid")>
        Public Guid As System.Guid
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Baza Optimy")>
        Public Nazwa_Bazy_CDN As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wyciągu", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Data_Wyciagu As Date
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data wyciągu DO", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Data_Wyciagu_Do As Date
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr rachunku", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Numer_Rachunku As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr wyciągu", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Numer_Wyciągu As String
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Saldo Otwarcia", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Saldo_Otwarcia As Double
        ''' <summary>
        ''' Positions have no column attribute here. They are reached only through Dodaj_Pozycje,
        ''' Lenght and the two sum properties.
        ''' </summary>
        Public Pozycje() As JK_MT940_Wyciagi_Class.JK_MT940_Pozycja
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Saldo Końcowe", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Saldo_Koncowe As Double
        ''' <summary>
        ''' Saldo_Dostepne has no attribute, unlike the opening and closing balances.
        ''' </summary>
        Public Saldo_Dostepne As Double

        ''' <summary>
        ''' Same grow-by-one pattern as DodajWyciag: a ByVal argument with a fresh Guid on the
        ''' stored copy only. Guid_Wyciag is not filled in, so linking a position to this statement
        ''' is left to the caller.
        ''' </summary>
        Public Sub Dodaj_Pozycje(Pozycja As JK_MT940_Wyciagi_Class.JK_MT940_Pozycja)
            Try
                If IsNothing(Pozycje) Then
                    ReDim Pozycje(0)
                Else
                    ' The new last index equals the old length, so the incoming position always
                    ' lands at the end.
                    ReDim Preserve Pozycje(Pozycje.Length)
                End If
                Pozycja.Guid = System.Guid.NewGuid
                Pozycje(Pozycje.Length - 1) = Pozycja
            Catch ex As Exception
                ' Errors are reported on screen and swallowed, so the statement just keeps its
                ' previous positions.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd dodawania Tranzakcji: " & ex.Message, "",
                                 JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                                 True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try

        End Sub

        ''' <summary>
        ''' Like the collection's Lenght, a statement with no entries reports 0.
        ''' </summary>
        Public Function Lenght() As Integer
            ' Nothing means no positions have been added yet and is reported as 0.
            If IsNothing(Pozycje) Then Return 0
            Return Pozycje.Length
        End Function


        ''' <summary>
        ''' Suma Wartości przychodu
        ''' </summary>
        ''' <returns></returns>
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma przychodów", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Przychod_Suma_Wartosc_Pozycji As Double
            Get
                ' Sums Kwota over every element of every position whose direction is Przychod.
                ' Elements marked Rozchod or left at 0 add nothing.
                Dim Wynik As Double
                Wynik = 0
                If IsNothing(Pozycje) = False Then
                    For Each Pozycja In Pozycje
                        For Each Element In Pozycja.Elementy
                            If Element.Kierunek = JK_MT940_Pozycja_Element.Kierunek_Kwoty.Przychod Then
                                ' Kwota is added as stored, not as Kwota_Kierunkowa, so the income
                                ' sum comes from the raw amounts.
                                Wynik += Element.Kwota
                            End If
                        Next
                    Next
                End If

                Return Wynik
            End Get
        End Property


        ''' <summary>
        ''' Suma Wartości Rozchodu
        ''' </summary>
        ''' <returns></returns>
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Suma rozchodów", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Rozchod_Suma_Wartosc_Pozycji As Double
            Get
                ' Mirror of the income sum: only Rozchod elements count. Elements 100 (Przychod)
                ' and 40 (Rozchod) give 100 for income and 40 here, so this sum stays positive for
                ' positive amounts.
                Dim Wynik As Double
                Wynik = 0
                If IsNothing(Pozycje) = False Then
                    For Each Pozycja In Pozycje
                        For Each Element In Pozycja.Elementy
                            If Element.Kierunek = JK_MT940_Pozycja_Element.Kierunek_Kwoty.Rozchod Then
                                Wynik += Element.Kwota
                            End If
                        Next
                    Next
                End If

                Return Wynik
            End Get
        End Property

    End Structure


    ''' <summary>
    ''' A position links to its elements through the Elementy array. Guid_Wyciag is a plain field
    ''' that no method here sets.
    ''' </summary>
    Public Structure JK_MT940_Pozycja
        Public Guid As System.Guid
        Public Guid_Wyciag As System.Guid
        Public Elementy() As JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element
        ''' <summary>
        ''' ByRef here, unlike the other add methods: the caller's element also receives the new
        ''' Guid, so it matches the stored copy.
        ''' </summary>
        Public Sub Dodaj_Element_Pozycji(ByRef Element_Pozycji As JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element)
            Try
                If IsNothing(Elementy) Then
                    ReDim Elementy(0)
                Else
                    ReDim Preserve Elementy(Elementy.Length)
                End If
                ' Guid_Pozycja and Guid_Wyciag on the element are left as passed.
                Element_Pozycji.Guid = System.Guid.NewGuid
                Elementy(Elementy.Length - 1) = Element_Pozycji
            Catch ex As Exception
                ' On failure the message is shown and the element may not be stored, with nothing
                ' returned to show it.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd dodawania elementu: " & ex.Message, "",
                                 JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                                 True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try


        End Sub

    End Structure

    ''' <summary>
    ''' One transaction line. Pole_01 to Pole_05 are untyped Object slots with generic headers, and
    ''' Pole_Image_01 holds bytes shown through the _Image column type.
    ''' </summary>
    Public Structure JK_MT940_Pozycja_Element
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Guid As System.Guid
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid Pozycja", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Guid_Pozycja As System.Guid
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Guid Wyciąg", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Guid_Wyciag As System.Guid
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data waluty", DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Data_Waluty As Date
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Data księgowania", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Data_Ksiegowania As Date
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Przychód / Rozchód", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Kierunek As Kierunek_Kwoty
        Public Litera_Kodu_Waluty As String
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Kwota", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public Kwota As Double
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod Tranzakcji", DGV_WrapMode:=True)>
        Public Kod_Tranzakcji As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Referencje klienta", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Referencje_klienta As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Referencje banku", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Referencje_banku As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Dodatkowy opis", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Dodatkowy_opis As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr rachunku", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Rachunek_Klienta As String
        Public Podmiot As Podmiot
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis tranzakcji", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)>
        Public Opis_Tranzakcji As String
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_01", DGV_WrapMode:=True)>
        Public Pole_01 As Object
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_02", DGV_WrapMode:=True)>
        Public Pole_02 As Object
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_03", DGV_WrapMode:=True)>
        Public Pole_03 As Object
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_04", DGV_WrapMode:=True)>
        Public Pole_04 As Object
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_05", DGV_WrapMode:=True)>
        Public Pole_05 As Object
        <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Pole_Image_01", DGV_Typ_Kolumny:=JKDGV_Class.DGV_Typ_Kolumny_Enum._Image, DGV_WrapMode:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleCenter)>
        Public Pole_Image_01 As Byte()

        ''' <summary>
        ''' Signed amount for display: Kwota as stored for Przychod and negated otherwise. Kwota 150
        ''' with Rozchod gives -150, and a Kierunek of 0 is also negated.
        ''' </summary>
        <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00", DGV_ColumnHeaderText:="Kwota kierunkowa", DGV_DomyslnieWidoczna:=True, DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
        Public ReadOnly Property Kwota_Kierunkowa As Double
            Get
                If Kierunek = Kierunek_Kwoty.Przychod Then
                    Return Kwota
                Else
                    Return Kwota * -1
                End If
            End Get
        End Property

        ''' <summary>
        ''' The values 1 and -1 match the sign applied in Kwota_Kierunkowa. AttributeOpis gives each
        ''' member a display text.
        ''' </summary>
        Public Enum Kierunek_Kwoty
            <AttributeOpis(Opis:="Przychód")>
            Przychod = 1
            <AttributeOpis(Opis:="Rozchód")>
            Rozchod = -1
        End Enum

    End Structure

    End Class

    ''' <summary>
    ''' Holds only an integer Kolejnosc. In this file the GUID fields use 0 and the data fields use
    ''' 1.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Struct Or
        AttributeTargets.Class Or
        AttributeTargets.Property Or
        AttributeTargets.Field)>
    Public Class KolejnoscUzyciaPola
        Inherits System.Attribute


        Public Property Kolejnosc As Integer

    End Class

    ''' <summary>
    ''' Attaches a free-text description. Here it labels the Kierunek_Kwoty members.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Struct Or
        AttributeTargets.Class Or
        AttributeTargets.Property Or
        AttributeTargets.Field)>
    Public Class AttributeOpis
        Inherits System.Attribute
        Public Property Opis As String
    End Class

    ''' <summary>
    ''' Column metadata for a field or member. Unset fields keep the defaults below: empty strings,
    ''' left alignment, no wrap, text column, hidden by default and read-only.
    ''' </summary>
    <AttributeUsage(AttributeTargets.All)>
    Public Class Attribute_Parametry_Struktury
        Inherits System.Attribute

        Public Enum Typ_Obiektu_Enum
            PoleDanych = 0
            Struktura = 1
            Funkcja = 2
            Procedura = 3
        End Enum

        ''' <summary>
        ''' Defaults to PoleDanych (0) when a usage does not set it.
        ''' </summary>
        Public Typ_Obiektu As Typ_Obiektu_Enum
        ''' <summary>
        ''' Metadane
        ''' </summary>
        ''' <remarks></remarks>

        Public SQL_DataColumn_Typ_Danych As JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum

        ''' <summary>
        ''' DGV_ColumnHeaderText
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_ColumnHeaderText As String = ""
        ''' <summary>
        ''' Zawinięcie wierszy 
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_WrapMode As Boolean = False
        ''' <summary>
        ''' Wyrównanie treści zawartości wiersza
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_CellAlignment As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft
        ''' <summary>
        ''' Format wyświetlania  DGV_Display_Format="### ### ##0.00"
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_Display_Format As String = ""
        ''' <summary>
        ''' Warunek zmiany koloru fontu wiersza   "kolumna1 = 5"
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_Display_Font_Color_Warunek As String = ""
        ''' <summary>
        ''' Only Pole_Image_01 in this file overrides the _Text default.
        ''' </summary>
        Public DGV_Typ_Kolumny As JKDGV_Class.DGV_Typ_Kolumny_Enum = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text
        ''' <summary>
        ''' Wymaganie Każda kolumna która jest domyślnie widoczna musi być określona jako Kocelowa w  tablei Bazowej
        ''' </summary>
        ''' <remarks></remarks>
        Public DGV_DomyslnieWidoczna As Boolean = False
        ''' <summary>
        ''' Read-only is the default, so a column is editable only when a usage sets this to False.
        ''' </summary>
        Public DGV_TylkoDoOdczytu As Boolean = True
        Public DGV_ToolTipText As String = ""
        ''' <summary>
        ''' Set on the JPK_MAG GUID fields, which also leave DGV_DomyslnieWidoczna at its False
        ''' default.
        ''' </summary>
        Public DGV_Zablokuj_Pokazanie_Kolumny As Boolean = False

        ''' <summary>
        ''' Parametry uzupełniania wartości początkowej 
        ''' </summary>
        ''' <remarks></remarks>
        Public _NumericUpDown_Minimum As Integer
        ''' <summary>
        ''' Integer fields with no initialisers, so unset usages read 0 for the minimum, maximum and
        ''' decimal places.
        ''' </summary>
        Public _NumericUpDown_Maximum As Integer
        Public _NumericUpDown_DecimalPlaces As Integer

        ''' <summary>
        ''' Defaultowo false !!!  Właściwość parent DGV kiedy ma się generować na podstawie Pól struktury
        ''' </summary>
        ''' <remarks></remarks>
        Public _SubDGV_AutoGenerateColumns As Boolean
        ''' <summary>
        ''' Definicja do definiowania kolumn dla subDGV
        ''' </summary>
        ''' <remarks></remarks>
        Public _SubDGV_CzyKonfiguracja As Boolean
        ''' <summary>
        ''' Bez Guid. Tylko pełna nazwa w <br> Ołpc = "NIP ASC, Nazwa ASC, NazwaSkrocona"</br>
        ''' </summary>
        ''' <remarks></remarks>
        Public _SubDGV_OrderBy As String
        ''' <summary>
        ''' Bez słowa [<b>SELECT</b>]. Tylko pełna nazwa w  <br>Ołpc = "NIP, REGON" </br>
           ''' </summary>
        ''' <remarks></remarks>
        Public _SubDGV_Select As String

        ''' <summary>
        ''' Plain strings with no default, so unset usages read Nothing, not the empty string used
        ''' by the DGV_ fields.
        ''' </summary>
        Public _SubDGV_Where As String
        Public _SubDGV_From As String
        ''' <summary>
        ''' Efekt działania _SubDGV_Where => </br> "(NazwaKolumnyTabeliSQL" = 'zawartość kolumny z parenta') </br>
        ''' </summary>
        ''' <remarks></remarks>
        Public _SubDGV_Where_KolumnaParametruSQL As String
        ''' <summary>
        ''' Pairs with _SubDGV_Where_KolumnaParametruSQL: per the comment above, the SQL column is
        ''' compared with a value taken from the parent row.
        ''' </summary>
        Public _SubDGV_Where_KolumnaParametruDGV As String


    End Class


    Partial Public Class Klucz_HASP_Class
        ''' <summary>
        ''' Partner flag and its date, stored as given with no check between them.
        ''' </summary>
        Public KluczPartnerski As Boolean
        Public KluczPartnerski_Data As Date
        Public Numer_Klucza As String
        Public Numer_NIP As String
        Public Configuration As Object
        ''' <summary>
        ''' An ADODB connection object held as a field. Nothing in this class opens or closes it.
        ''' </summary>
        Public HASPConnection As ADODB.Connection
        Public Version As String

    End Class


End Class
