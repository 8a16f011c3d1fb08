' Plain value-type records nested in the partial class JK_Struktury describe posting positions,
' goods with grid-column annotations, goods attributes, deliveries of a goods item and addresses.
' Goods and attributes are kept in arrays that their add methods grow by one slot per call with
' ReDim Preserve. Deliveries go into a List that is created on the first add. Every add stamps a
' fresh Guid on the stored element, and lookups scan linearly with Array.Find, so a miss yields
' the element type's default value. Because the holders are Structures, an add changes only the
' instance it is called on, and a copy of the holder taken earlier does not see the new element.
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Serialization

Partial Public Class JK_Struktury

    Partial Public Structure Dokumenty_PK


        Partial Public Structure Dokument_PK


            ''' <summary>
            ''' Field-only record of one posting position with no behaviour of its own; any
            ''' validation or consistency between the fields has to happen in the code that fills
            ''' it.
            ''' </summary>
            Public Structure Pozycja_PK
                Public Dokument As String
                Public DataOpe As Date
                Public DataWys As Date
                Public Podmiot_Akronim As String
                Public Podmiot_Typ As String
                Public Kategoria As String
                Public Kategoria_Opis As String
                Public Kwota As Double
                Public KontoWN As String
                Public KontoMA As String

                ''' <summary>
                ''' Each flag is paired with a date field; unset Date fields hold Date.MinValue, so
                ''' the date is only meaningful when its flag is True.
                ''' </summary>
                Public Rozrachunek As Boolean
                Public Rozrachunek_Termin As Date
                Public Platnosc_Generowanie As Boolean
                Public Platnosc_Forma As String
                Public Platnosc_Termin As Date



            End Structure

            ''' <summary>
            ''' Treats a Nothing Pozycje_PK as empty and returns 0, so callers can use the count in
            ''' a loop bound without their own IsNothing check.
            ''' </summary>
            Public Function Lenght() As Integer
                If IsNothing(Pozycje_PK) Then
                    Return 0
                Else
                    Return Pozycje_PK.Length
                End If
            End Function



        End Structure
    End Structure

    ''' <summary>
    ''' Holds the goods array Towary together with the add, lookup and uniqueness helpers that work
    ''' on it.
    ''' </summary>
    Public Structure Towary_Class

        ''' <summary>
        ''' Each field carries header text, display options and an order value in its attributes;
        ''' TowarID and KodTowaru share order 2, TwrTyp and TwrProdukt share 3, and most of the rest
        ''' share 999.
        ''' </summary>
        Public Structure Towar_Class
            ''' <summary>
            ''' Both identifiers are overwritten by DodajTowar, so values set before adding are
            ''' lost.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GUID", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=0)> Public GUID As Guid
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="AutoIncrement_ID", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=0)> Public AutoIncrement_ID As Integer

            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="TowarID")> <KolejnoscUzyciaPola(Kolejnosc:=2)> Public TowarID As Integer
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod towaru", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=2)> Public KodTowaru As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Typ")> <KolejnoscUzyciaPola(Kolejnosc:=3)> Public TwrTyp As Towar_TwrTyp
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Rodzaj")> <KolejnoscUzyciaPola(Kolejnosc:=3)> Public TwrProdukt As Towar_TwrProdukt
                <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nazwa", DGV_WrapMode:=True, DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Nazwa As String
            ''' <summary>
            ''' Spaces in the format string are literal, so 1234567.5 is shown as 1 234 567.50, with
            ''' the decimal separator taken from the current culture.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00",
                                            DGV_ColumnHeaderText:="Ilość",
                                            DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Ilosc As Double

            <Attribute_Parametry_Struktury(DGV_Display_Format:="### ### ##0.00",
                                            DGV_ColumnHeaderText:="Cena",
                                           DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Cena As Double
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StawkaVAT", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public StawkaVAT As Double
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="StawkaVAT_FLAGA", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public StawkaVAT_FLAGA As StawkaVAT_Flaga_Enum
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="JM", DGV_DomyslnieWidoczna:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public JM As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Przelicznik")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Przelicznik As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Opis", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Opis As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="EAN")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public EAN As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Nr katalogowy", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public NrKatalogowy As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="PKWIU", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public PKWIU As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="KategoriaID")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public KategoriaID As Integer
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kategoria opis", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public KategoriaOpis As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Kod u dostawcy")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public KodDostawcy As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Format calkowity")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public FormatCalkowity As _Tak_Nie
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="MPP")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public SplitPay As _Tak_Nie
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GTU")> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public GTU As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="DostawcaID", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public DostawcaID As Integer
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Dostawca Kod", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Dostawca_Kod As String
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="GrupaTowarowa", DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public GrupaTowarowa As Integer
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Grupa Towarowa", DGV_WrapMode:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public GrupaTowarowa_Kod As String
            ''' <summary>
            ''' The raw array is hidden from display; the AtrybutyTowaru property below presents it
            ''' as text.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Atrybuty towaru", DGV_WrapMode:=True, DGV_Zablokuj_Pokazanie_Kolumny:=True)> <KolejnoscUzyciaPola(Kolejnosc:=999)> Public Atrybuty() As Atrybuty_Class.Atrybut

            ''' <summary>
            ''' Exempt and not-subject rates give the codes ZW and NP; any other flag formats the
            ''' numeric rate with "#0", so 23 gives "23" and the fraction is rounded away.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Stawka VAT",
                                           DGV_Zablokuj_Pokazanie_Kolumny:=True,
                                           DGV_CellAlignment:=DataGridViewContentAlignment.MiddleRight)>
            Public ReadOnly Property Stawka_VAT As String

                Get
                    Select Case StawkaVAT_FLAGA
                        Case StawkaVAT_Flaga_Enum.Zwolniona
                            Return "ZW"
                        Case StawkaVAT_Flaga_Enum.Nie_podlega
                            Return "NP"
                        Case Else
                            Return Format(StawkaVAT, "#0")
                    End Select


                End Get
            End Property

            ''' <summary>
            ''' Builds one "Kod: Wartosc" line per non-binary attribute, and Trim removes the
            ''' trailing CRLF, so Kolor=red and Waga=2 give "Kolor: red", CRLF, "Waga: 2". A Nothing
            ''' array yields an empty string.
            ''' </summary>
            <Attribute_Parametry_Struktury(DGV_ColumnHeaderText:="Atrybuty towaru",
                                           DGV_WrapMode:=True,
                                           DGV_Zablokuj_Pokazanie_Kolumny:=False,
                                           DGV_CellAlignment:=DataGridViewContentAlignment.MiddleLeft)>
            Public ReadOnly Property AtrybutyTowaru As String

                Get
                    Dim s As New StringBuilder
                    If Not IsNothing(Atrybuty) Then
                        For Each atr In Atrybuty
                            If atr.Typ <> Atrybuty_Class.Atrybut_Typ.Binarna Then
                                s.Append(atr.Kod & ": " & atr.Wartosc & vbCrLf)
                            End If
                        Next
                    End If

                    Return s.ToString.Trim

                End Get
            End Property




            ''' <summary>
            ''' When the flag is False every field keeps its type default, with Nothing strings and
            ''' an all-zero GUID. When it is True, strings become empty and a GUID is generated.
            ''' AutoIncrement_ID, Atrybuty, Dostawca_Kod and GrupaTowarowa_Kod are left at their
            ''' defaults in both cases.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)

                If inicjuj_wartosci_domyslne Then
                    Me.GUID = System.Guid.NewGuid()
                    Me.TowarID = 0
                    Me.KodTowaru = ""
                    Me.TwrTyp = Towar_TwrTyp.towar
                    Me.TwrProdukt = Towar_TwrProdukt.prosty
                    Me.Nazwa = ""
                    Me.Ilosc = 0
                    Me.Cena = 0
                    Me.StawkaVAT = 0
                    Me.StawkaVAT_FLAGA = StawkaVAT_Flaga_Enum.Opodatkowana
                    Me.JM = ""
                    Me.Przelicznik = ""
                    Me.Opis = ""
                    Me.EAN = ""
                    Me.NrKatalogowy = ""
                    Me.PKWIU = ""
                    ' KategoriaID starts at -2147483647 rather than 0, so a defaulted item never
                    ' matches category ID 0.
                    Me.KategoriaID = -2147483647
                    Me.KategoriaOpis = ""
                    Me.KodDostawcy = ""
                    Me.FormatCalkowity = _Tak_Nie.Nie
                    Me.SplitPay = _Tak_Nie.Nie
                    Me.GTU = ""
                    Me.DostawcaID = 0
                    Me.GrupaTowarowa = 0

                End If

            End Sub


        End Structure

        Public Enum Towar_TwrProdukt

            prosty
            zlozony
        End Enum

        ''' <summary>
        ''' usluga is value 0, so an item built without defaults has TwrTyp usluga, while the True
        ''' constructor sets towar.
        ''' </summary>
        Public Enum Towar_TwrTyp

            usluga
            towar

        End Enum

        ''' <summary>
        ''' The first call allocates one slot. Later calls redimension to upper bound Length, which
        ''' grows the array by exactly one: with 3 items the array becomes length 4, the new item
        ''' goes to index 3 and gets AutoIncrement_ID 4.
        ''' </summary>
        Public Sub DodajTowar(Towar As Towar_Class)
            If IsNothing(Towary) Then
                ReDim Towary(0)

            Else
                ReDim Preserve Towary(Towary.Length)
            End If
            ' Towar is passed ByVal, so the new GUID and ID go into the stored copy only; the
            ' caller's variable keeps its old values.
            Towar.GUID = System.Guid.NewGuid
            Towar.AutoIncrement_ID = Towary.Length
            Towary(Towary.Length - 1) = Towar
        End Sub

        Public Towary() As Towar_Class


        ''' <summary>
        ''' Matching trims and upper-cases both sides and skips items whose EAN is Nothing. A miss
        ''' returns a Towar_Class with every field at its default. TowarEAN must not be Nothing once
        ''' the array holds items, because Trim is called on it.
        ''' </summary>
        Public Function OddajTowar_EAN(TowarEAN As String) As Towar_Class
            Dim Towar As Towar_Class = Nothing
            ' When Towary is Nothing, the default Towar_Class is returned and Towary is left as
            ' Nothing.
            If IsNothing(Me.Towary) Then
                Return Towar

            End If

            ' Array.Find returns the first match, so later items with the same EAN are never
            ' returned.
            Towar = Array.Find(Me.Towary, Function(s) Not IsNothing(s.EAN) AndAlso s.EAN.Trim.ToUpper = TowarEAN.Trim.ToUpper)

            Return Towar
        End Function
        ''' <summary>
        ''' Same matching rules as the EAN lookup, applied to KodTowaru; TowarKod must not be
        ''' Nothing when Towary holds items.
        ''' </summary>
        Public Function OddajTowar_KOD(TowarKod As String) As Towar_Class
            Dim Towar As Towar_Class = Nothing
            If IsNothing(Me.Towary) Then
                Return Towar

            End If

            Towar = Array.Find(Me.Towary, Function(s) Not IsNothing(s.KodTowaru) AndAlso s.KodTowaru.Trim.ToUpper = TowarKod.Trim.ToUpper)

            Return Towar
        End Function

        ''' <summary>
        ''' Exact integer match; since items default to TowarID 0, asking for 0 returns the first
        ''' such item.
        ''' </summary>
        Public Function OddajTowar_ID(TowarID As Integer) As Towar_Class
            Dim Towar As Towar_Class = Nothing
            If IsNothing(Me.Towary) Then
                Return Towar

            End If

            Towar = Array.Find(Me.Towary, Function(s) s.TowarID = TowarID)

            Return Towar
        End Function


        Public Function OddajTowar_GUID(GUID As Guid) As Towar_Class
            Dim Towar As Towar_Class = Nothing
            If IsNothing(Me.Towary) Then
                Return Towar

            End If

            Towar = Array.Find(Me.Towary, Function(s) s.GUID = GUID)

            Return Towar
        End Function


        ''' <summary>
        ''' DodajTowar assigns 1-based positions, so ID n normally sits at index n-1; the lookup
        ''' still scans the array rather than indexing it.
        ''' </summary>
        Public Function OddajTowar_AutoIncrement_ID(AutoIncrement_ID As Integer) As Towar_Class
            Dim Towar As Towar_Class = Nothing
            If IsNothing(Me.Towary) Then
                Return Towar

            End If

            Towar = Array.Find(Me.Towary, Function(s) s.AutoIncrement_ID = AutoIncrement_ID)

            Return Towar
        End Function
        ''' <summary>
        ''' Returns False as soon as any stored item shares, after trimming and ignoring case, a
        ''' non-blank KodTowaru, EAN or NrKatalogowy with Towar. Blank or Nothing values never count
        ''' as a clash, and a Nothing array means unique. An item with code " abc " clashes with a
        ''' stored "ABC".
        ''' </summary>
        Public Function CzyTowarUnikalny(Towar As Towar_Class) As Boolean
            Dim czy_towar_unikalny As Boolean = True
            Dim _towary = Me.Towary

            If IsNothing(_towary) Then
                czy_towar_unikalny = True
            Else

                For Each _towar_moj In _towary


                    If Not IsNothing(_towar_moj.KodTowaru) AndAlso
                        Not IsNothing(Towar.KodTowaru) AndAlso
                        (_towar_moj.KodTowaru.Trim <> "" And Towar.KodTowaru.Trim <> "" And
                        _towar_moj.KodTowaru.Trim.ToUpper = Towar.KodTowaru.Trim.ToUpper) Then

                        czy_towar_unikalny = False
                        Exit For

                    ElseIf Not IsNothing(_towar_moj.EAN) AndAlso
                        Not IsNothing(Towar.EAN) AndAlso
                        (_towar_moj.EAN.Trim <> "" And Towar.EAN.Trim <> "" And
                        _towar_moj.EAN.Trim.ToUpper = Towar.EAN.Trim.ToUpper) Then

                        czy_towar_unikalny = False
                        Exit For

                    ElseIf Not IsNothing(_towar_moj.NrKatalogowy) AndAlso
                        Not IsNothing(Towar.NrKatalogowy) AndAlso
                        (_towar_moj.NrKatalogowy.Trim <> "" And Towar.NrKatalogowy.Trim <> "" And
                        _towar_moj.NrKatalogowy.Trim.ToUpper = Towar.NrKatalogowy.Trim.ToUpper) Then

                        czy_towar_unikalny = False
                        Exit For

                    End If

                Next

            End If

            Return czy_towar_unikalny
        End Function


    End Structure

    ''' <summary>
    ''' Holds the attribute array and its add and lookup helpers, following the same pattern as
    ''' Towary_Class.
    ''' </summary>
    Public Structure Atrybuty_Class
        Public Structure Atrybut
            Public Guid As Guid
            Public ID As Integer
            Public Kod As String
            Public Nazwa As String
            Public Typ As Atrybut_Typ
            ''' <summary>
            ''' Wartosc is typed Object; AtrybutyTowaru turns it into text through &amp;
            ''' concatenation, where Nothing becomes an empty string.
            ''' </summary>
            Public Wartosc As Object

        End Structure

        ''' <summary>
        ''' Numbering starts at 1, so the default Typ 0 of a new Atrybut matches no named member.
        ''' </summary>
        Public Enum Atrybut_Typ
            Tekst = 1
            Liczba = 2
            Lista = 3
            DataGodzina = 4
            Binarna = 5
            SQL = 6
            Logiczna = 7
        End Enum

        ''' <summary>
        ''' Grows the array by one slot the same way DodajTowar does, but assigns only a new Guid to
        ''' the stored copy; ID is left as the caller set it.
        ''' </summary>
        Public Sub DodajAtrybut(Atrybut As Atrybut)
            If IsNothing(Atrybuty) Then
                ReDim Atrybuty(0)

            Else
                ReDim Preserve Atrybuty(Atrybuty.Length)
            End If
            Atrybut.Guid = System.Guid.NewGuid
            Atrybuty(Atrybuty.Length - 1) = Atrybut
        End Sub
        Public Atrybuty() As Atrybut

        ''' <summary>
        ''' Returns the index of the attribute with this Guid. A miss, or Atrybuty being Nothing,
        ''' returns -1.
        ''' </summary>
        Public Function Oddaj_Atrybut_By_Guid(Guid As Guid) As Integer
            Dim atr_i As Integer = -1

            If Not IsNothing(Me.Atrybuty) AndAlso Not IsNothing(Guid) Then
                ' The first match wins, so a duplicate Guid later in the array is never reported.
                For i = 0 To Me.Atrybuty.Length - 1
                    If Me.Atrybuty(i).Guid = Guid Then
                        atr_i = i
                        Exit For
                    End If
                Next

            End If

            Return atr_i
        End Function


        ''' <summary>
        ''' There is no IsNothing guard here, so Atrybuty must already hold items, because
        ''' Array.Find throws ArgumentNullException on a Nothing array. Every element reached by the
        ''' scan must have a non-Nothing Kod, and Kod itself must not be Nothing.
        ''' </summary>
        Public Function OddajAtrybut_KOD(Kod As String) As Atrybut
            Dim Atrybut As New Atrybut

            Atrybut = Array.Find(Me.Atrybuty, Function(s) s.Kod.Trim.ToUpper = Kod.Trim.ToUpper)

            Return Atrybut
        End Function
        ''' <summary>
        ''' Needs a non-Nothing Atrybuty just as the code lookup does. A miss returns a default
        ''' Atrybut whose ID is 0.
        ''' </summary>
        Public Function OddajAtrybut_ID(ID As Integer) As Atrybut
            Dim Atrybut As New Atrybut

            Atrybut = Array.Find(Me.Atrybuty, Function(s) s.ID = ID)

            Return Atrybut
        End Function

    End Structure

    ''' <summary>
    ''' Collects the deliveries for the goods item identified by TwrID. ListaDostaw stays Nothing
    ''' until the first Dodaj_Dostawe call creates it.
    ''' </summary>
    Public Structure Dostawy_Class
        Public TwrID As Integer
        Public ListaDostaw As List(Of Dostawa_Class)
        Public Sub Dodaj_Dostawe(_Dostawa As Dostawa_Class)
            If IsNothing(ListaDostaw) Then
                ListaDostaw = New List(Of Dostawa_Class)
            End If
            ' _Dostawa is a ByVal copy, so the new Guid is set only on the element placed in the
            ' list.
            _Dostawa.Guid = System.Guid.NewGuid

            ListaDostaw.Add(_Dostawa)

        End Sub
        ''' <summary>
        ''' A delivered quantity plus ten numbered slots, each made of a format, a code and a value.
        ''' Values are kept as strings whatever the slot's format says.
        ''' </summary>
        Public Structure Dostawa_Class
            ''' <summary>
            ''' Members reuse the Atrybut_Typ numbers, so converting between the two enums through
            ''' their integer values keeps the meaning; for example Binarna is 5 in both.
            ''' </summary>
            Public Enum Cecha_Format
                Tekst = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
                Liczba = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Liczba
                Lista = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Lista
                DataGodzina = JK_Struktury.Atrybuty_Class.Atrybut_Typ.DataGodzina
                Binarna = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Binarna
                SQL = JK_Struktury.Atrybuty_Class.Atrybut_Typ.SQL
                Logiczna = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Logiczna

            End Enum
            Public Guid As Guid
            Public Ilosc As Double

            Public Format_1 As Cecha_Format
            Public Kod_1 As String
            Public Wartosc_1 As String

            Public Format_2 As Cecha_Format
            Public Kod_2 As String
            Public Wartosc_2 As String

            Public Format_3 As Cecha_Format
            Public Kod_3 As String
            Public Wartosc_3 As String

            Public Format_4 As Cecha_Format
            Public Kod_4 As String
            Public Wartosc_4 As String

            Public Format_5 As Cecha_Format
            Public Kod_5 As String
            Public Wartosc_5 As String

            Public Format_6 As Cecha_Format
            Public Kod_6 As String
            Public Wartosc_6 As String

            Public Format_7 As Cecha_Format
            Public Kod_7 As String
            Public Wartosc_7 As String

            Public Format_8 As Cecha_Format
            Public Kod_8 As String
            Public Wartosc_8 As String

            Public Format_9 As Cecha_Format
            Public Kod_9 As String
            Public Wartosc_9 As String

            Public Format_10 As Cecha_Format
            Public Kod_10 As String
            Public Wartosc_10 As String

        End Structure
    End Structure

    Partial Public Structure Adresy_Class

        ''' <summary>
        ''' Stays Nothing until assigned, and nothing here allocates it, so callers must check
        ''' IsNothing before reading Length.
        ''' </summary>
        Public Adresy() As Adres

    End Structure

End Class
