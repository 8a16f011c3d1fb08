' Defines the nested data types of JK_Struktury: group descriptors, a registry of additional
' parameters with their groups, bank and cash entries, entities (Podmiot) with lookup helpers, and
' a list of HA documents. The array-backed containers start as Nothing and grow by one slot per
' AddNew through ReDim Preserve, so each add copies the whole array. Lookups are linear scans that
' return the first match. Because these containers are Structures, AddNew called on a copy (for
' example one returned by a property) changes only that copy, and the original keeps its old
' array.
Imports System.Xml.Serialization
Partial Public Class JK_Struktury

    ''' <summary> 
    ''' Struktura Grupy 
    ''' </summary> 
    Partial Public Structure Grupy_Class

        ''' <summary> ''' struktura Grupy wiele Grup ''' </summary> 
        Public Enum Co_Zawiera_Sciezka_Grup_Enum
            ''' <summary> 
            ''' Kod grupy
            ''' </summary> 
            Kod
            ''' <summary> 
            ''' pełna nazwa grupy
            ''' </summary> 
            Nazwa
            ''' <summary> 
            ''' RecordID Grupy
            ''' </summary> 
            RecordID
            ''' <summary> 
            ''' ID grupy
            ''' </summary> 
            ID
        End Enum

        ''' <summary> ''' struktura Grupa ''' </summary> 
        Public Structure Grupa
            ''' <summary> 
            ''' RecordID Grupy
            ''' </summary> 
            Public RecordID As Integer
            ''' <summary> 
            ''' ID Grupy
            ''' </summary> 
            Public ID As Integer
            ''' <summary> 
            ''' ID Grupy nadrzędnej
            ''' </summary> 
            Public ParentID As Integer
            ''' <summary> 
            ''' Kod grupy
            ''' </summary> 
            Public Kod, Nazwa, Sciezka, SciezkaUpperCase As String
        End Structure

        Public Enum _Kodowanie_Znakow_Enum
            UTF8
            Windows
        End Enum

        Public Enum _Separator_Kolumn_Enum
            ''' <summary>
            ''' ,
            ''' </summary> 
            Przecinek
            ''' <summary>
            ''' ;
            ''' </summary> 
            Srednik
            ''' <summary>
            ''' |
            ''' </summary> 
            Palka
        End Enum
    End Structure

    ''' <summary>
    ''' Strukutra dla parametrów dodatkowych
    ''' </summary>
    Public Structure MyApp_Par_Dodatkowe_Class

        ''' <summary> 
        ''' 1=CheckboxList,
        ''' 2=Tekst,
        ''' 6=ListBox
        ''' </summary>
        Public Structure Par_Dodatkowy

            ''' <summary> 
            ''' 1=CheckboxList,
            ''' 2=Tekst,
            ''' 6=ListBox
            ''' </summary>
            Public Enum MyApp_Par_Dodatkowe_Enum_Typ_Elementow
                ''' <summary>
                ''' The values are given explicitly, so reordering members does not change them. A
                ''' parameter added through the two- or three-argument AddNew keeps Typ_Wartosci at
                ''' the default 0, which matches none of these members.
                ''' </summary>
                CheckBoxList = 1
                Tekst = 2
                ListBox = 6
            End Enum
            Public Opis As String
            Public Wartosc_Domyslna As String
            Public Grupa As String
            ''' <summary>
            ''' AddNew1 replaces Nothing with an empty array, so every stored parameter has a
            ''' non-Nothing Wartosci.
            ''' </summary>
            Public Wartosci() As String
            ''' <summary>
            ''' Only the six-argument AddNew sets this; all other paths leave it Nothing.
            ''' </summary>
            Public ZastepowanyStaryParametr As String
            Public Typ_Wartosci As MyApp_Par_Dodatkowe_Enum_Typ_Elementow
            ''' <summary>
            ''' True: the configuration window saves the value with JK_CFG (per database and
            ''' operator) instead of the registry.
            ''' </summary>
            Public Zapisac_Do_CFG As Boolean
        End Structure

        ''' <summary>
        ''' Stays Nothing until the first parameter is added, then grows by one element per AddNew1
        ''' call, in insertion order.
        ''' </summary>
        Public Par_Dodatkowe() As Par_Dodatkowy
        ''' <summary>
        ''' Holds distinct trimmed, non-empty group names in order of first appearance, filled only
        ''' as a side effect of AddNew1.
        ''' </summary>
        Public Par_Dodatkowe_Grupy() As String

        ''' <summary>
        ''' Every AddNew overload checks for duplicates by Opis first. An existing entry is never
        ''' updated: adding "Kolor " after "KOLOR" is silently ignored, and the new default value is
        ''' lost.
        ''' </summary>
        Public Sub AddNew(Opis As String, Wartosc_Domyslna As String)
            If Not CzyJest(Opis) Then
                AddNew1(New Par_Dodatkowy With {.Opis = Opis, .Wartosc_Domyslna = Wartosc_Domyslna})
            End If
        End Sub

        Public Sub AddNew(Opis As String, Wartosc_Domyslna As String, Grupa As String)
            If Not CzyJest(Opis) Then
                AddNew1(New Par_Dodatkowy With {.Opis = Opis, .Wartosc_Domyslna = Wartosc_Domyslna, .Grupa = Grupa})
            End If
        End Sub

        Public Sub AddNew(Opis As String, Wartosc_Domyslna As String, Grupa As String, TypPola As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow, Wartosci() As String)
            If Not CzyJest(Opis) Then
                If IsNothing(Wartosci) Then Wartosci = {}
                AddNew1(New Par_Dodatkowy With {.Opis = Opis, .Wartosc_Domyslna = Wartosc_Domyslna, .Grupa = Grupa, .Typ_Wartosci = TypPola, .Wartosci = Wartosci})
            End If
        End Sub

        Public Sub AddNew(Opis As String, Wartosc_Domyslna As String, Grupa As String, TypPola As Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow, Wartosci() As String, ZastepowanyStaryParametr As String)
            If Not CzyJest(Opis) Then
                If IsNothing(Wartosci) Then Wartosci = {}
                AddNew1(New Par_Dodatkowy With {.Opis = Opis, .Wartosc_Domyslna = Wartosc_Domyslna, .Grupa = Grupa, .Typ_Wartosci = TypPola, .Wartosci = Wartosci, .ZastepowanyStaryParametr = ZastepowanyStaryParametr})
            End If
        End Sub

        ''' <summary>
        ''' Adds the parameter when it is not there yet. With a list of values it is chosen from a
        ''' ListBox; without one (Nothing) it is added as the 3-argument AddNew adds free text.
        ''' </summary>
        Public Sub Dodaj_Jezeli_Nie_Ma(Opis As String, Wartosc_Domyslna As String, Grupa As String, Wartosci() As String)
            If IsNothing(Wartosci) Then
                AddNew(Opis, Wartosc_Domyslna, Grupa)
            Else
                ' An empty array, unlike Nothing, still selects the ListBox type with no values to
                ' choose from.
                AddNew(Opis, Wartosc_Domyslna, Grupa, Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, Wartosci)
            End If
        End Sub

        ''' <summary>
        ''' Performs no duplicate check itself; the public AddNew overloads call CzyJest first.
        ''' </summary>
        Private Sub AddNew1(_Par_Dodatkowy As Par_Dodatkowy)

            If IsNothing(_Par_Dodatkowy.Wartosci) Then _Par_Dodatkowy.Wartosci = {}
            If IsNothing(Me.Par_Dodatkowe) Then
                ' ReDim Preserve on a Nothing array creates a one-element array, which the
                ' assignment below fills.
                ReDim Preserve Me.Par_Dodatkowe(0)
            Else
                ' The new upper bound equals the old length, so exactly one slot is appended and
                ' the existing elements are kept.
                ReDim Preserve Me.Par_Dodatkowe(Me.Par_Dodatkowe.Length)
            End If

            Me.Par_Dodatkowe(Me.Par_Dodatkowe.Length - 1) = _Par_Dodatkowy

            ' A Grupa that is Nothing or only whitespace stores the parameter without registering
            ' a group. Otherwise the trimmed name is registered, so " Druk " is listed as "Druk"
            ' while the parameter keeps " Druk ".
            If Not IsNothing(_Par_Dodatkowy.Grupa) Then
                If _Par_Dodatkowy.Grupa.Trim <> "" Then
                    If IsNothing(Me.Par_Dodatkowe_Grupy) Then
                        ReDim Preserve Me.Par_Dodatkowe_Grupy(0)
                        Me.Par_Dodatkowe_Grupy(Me.Par_Dodatkowe_Grupy.Length - 1) = _Par_Dodatkowy.Grupa.Trim
                    Else
                        ' Contains uses the default string equality, which is case-sensitive, so
                        ' "Druk" and "druk" are both listed.
                        If Not Me.Par_Dodatkowe_Grupy.Contains(_Par_Dodatkowy.Grupa.Trim) Then
                            ReDim Preserve Me.Par_Dodatkowe_Grupy(Me.Par_Dodatkowe_Grupy.Length)
                            Me.Par_Dodatkowe_Grupy(Me.Par_Dodatkowe_Grupy.Length - 1) = _Par_Dodatkowy.Grupa.Trim
                        End If
                    End If
                End If
            End If

        End Sub


        ''' <summary>
        ''' The match ignores surrounding spaces and letter case. _Opis must not be Nothing, because
        ''' Trim would then throw.
        ''' </summary>
        Public Function CzyJest(_Opis As String) As Boolean
            CzyJest = False
            If IsNothing(Me.Par_Dodatkowe) Then
                Return False
            Else
                For Each _Par_Dodatkowe In Me.Par_Dodatkowe
                    If _Par_Dodatkowe.Opis.Trim.ToUpper = _Opis.Trim.ToUpper Then Return True
                Next
            End If

        End Function

        Public Function CzyJestGrupowanie() As Boolean
            CzyJestGrupowanie = False
            ' Returns True only when at least one group name has been registered; parameters added
            ' without a group leave this False.
            If IsNothing(Me.Par_Dodatkowe) OrElse IsNothing(Me.Par_Dodatkowe_Grupy) Then
                Return False
            Else
                If Me.Par_Dodatkowe_Grupy.Count > 0 Then Return True

            End If

        End Function

        Public Function CzyJestGrupa(_Grupa As String) As Boolean
            CzyJestGrupa = False
            If IsNothing(Me.Par_Dodatkowe_Grupy) Then Return False
            ' Unlike CzyJest, only the argument is trimmed and the comparison is case-sensitive
            ' against the stored trimmed names.
            If Me.Par_Dodatkowe_Grupy.Contains(_Grupa.Trim) Then Return True
            Return False
        End Function

    End Structure

    Public Structure ZapisyKB_Class
        Public ZapisyKB() As ZapisKB

        Public Structure ZapisKB
            Public Enum _Kierunek
                Przychod = 1
                Rozchod = -1
            End Enum


            ''' <summary>
            ''' 0 wyciag
            ''' 1 Środki pieniężne w drodze
            ''' </summary>
            Public Typ As Integer
            Public SymbolDokumentu As String
            Public NumerObcy As String  'Numer obcy oryginalny dokumentu
            Public Podmiot As Podmiot

            Public Kategoria As String  'Kod Kategorii
            Public Opis As String
            Public DataDok As Date
            Public FormaPlatnosci As String
            Public Termin As Date
            ''' <summary>
            ''' Waluta które jest po dwukropku dla obcych w przypadku rachunku KB 
            ''' lub rachunkiem przeciwstawnym
            ''' </summary>
            Public Waluta As String
            Public RachunekNr As String
            Public KwotaSys As Double  'Kwota w PLN
            Public Kwota As Double

            ''' <summary>
            ''' -1 = rozchod / 1= przychód
            ''' </summary>
            Public Kierunek As _Kierunek


        End Structure


        ''' <summary>
        ''' Grows the array by one and stores the entry at the end. Any exception is passed to
        ''' _Bledy_Obsluga_Komunikatow_Catch with a message prefix, and nothing is added.
        ''' </summary>
        Public Sub AddNew(_ZapisKB As ZapisKB)
            Try
                If IsNothing(Me.ZapisyKB) Then
                    ReDim Preserve ZapisyKB(0)
                Else
                    ReDim Preserve Me.ZapisyKB(Me.ZapisyKB.Length)
                End If

                Me.ZapisyKB(Me.ZapisyKB.Length - 1) = _ZapisKB
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania zapisuKB: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        ''' <summary>
        ''' Returns 0 for a Nothing array, so callers can loop from 0 to Lenght() - 1 without their
        ''' own null check.
        ''' </summary>
        Public Function Lenght() As Integer
            If IsNothing(Me.ZapisyKB) Then
                Return 0
            Else
                Return Me.ZapisyKB.Length
            End If
        End Function
    End Structure

    ''' <summary> 
    ''' Struktura Podmiotu Kontrahenta 
    ''' </summary> 
    Public Structure Podmioty_Class
        ''' <summary>
        ''' Stays Nothing until the first AddNew; it grows by one element per call, in the same way
        ''' as ZapisyKB.
        ''' </summary>
        Public Podmioty() As Podmiot

        Public Sub AddNew(_Podmiot As Podmiot)
            Try
                If IsNothing(Me.Podmioty) Then
                    ReDim Preserve Me.Podmioty(0)
                Else
                    ReDim Preserve Me.Podmioty(Me.Podmioty.Length)
                End If

                Me.Podmioty(Me.Podmioty.Length - 1) = _Podmiot
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Podmiotu: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub

        Public Function Lenght() As Integer
            If IsNothing(Me.Podmioty) Then
                Return 0
            Else
                Return Me.Podmioty.Length
            End If
        End Function

        ''' <summary>
        ''' When no entity matches, Array.Find returns a zero-filled Podmiot (Guid empty, KntID 0,
        ''' strings Nothing). When Podmioty is Nothing, Array.Find throws, oo() is called, and the
        ''' initial New Podmiot, also zero-filled, is returned.
        ''' </summary>
        Public Function OddajPodmiot(_KntID As Integer) As Podmiot
            OddajPodmiot = New Podmiot
            Try
                OddajPodmiot = Array.Find(Podmioty, Function(s As Podmiot) s.KntID = _KntID)
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try
        End Function


        Public Function OddajPodmiot_by_Kod(_Kod As String) As Podmiot
            OddajPodmiot_by_Kod = New Podmiot
            Try
                ' Kod is compared with the = operator, with no trimming or upper-casing, unlike
                ' the document lookups below. The first match wins, and a miss gives a zero-filled
                ' Podmiot.
                OddajPodmiot_by_Kod = Array.Find(Podmioty, Function(s As Podmiot) s.Kod = _Kod)
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try
        End Function


        Public Function OddajPodmiot_by_Nazwa1(_Nazwa1 As String) As Podmiot
            OddajPodmiot_by_Nazwa1 = New Podmiot
            Try
                ' Behaves like OddajPodmiot_by_Kod, but matches only Nazwa1, the first part of the
                ' split name, not the full Nazwa.
                OddajPodmiot_by_Nazwa1 = Array.Find(Podmioty, Function(s As Podmiot) s.Nazwa1 = _Nazwa1)
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try
        End Function

#Region "Funkcje dla Podmiotów"

        ''' <summary> 
        ''' Metoda wyszukuje Podmiot i zwraca indeks w tablicy Podmiotów 
        ''' </summary> 
        Public Function OddajPodmiotbyNIP_ret_Index(_NIP As String) As Integer
            ' The result stays -1 when no NIP matches. It also stays -1 when Podmioti is Nothing,
            ' because reading Length then throws and the exception is caught.
            OddajPodmiotbyNIP_ret_Index = -1
            Try
                For i = 0 To Me.Podmioty.Length - 1
                    If Podmioty(i).Nip = _NIP Then
                        Return i
                    End If
                Next
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try
        End Function

#End Region

    End Structure

    Public Structure Podmiot

        ''' <summary>
        ''' Only New(True) fills the fields. New(False) and the implicit parameterless constructor
        ''' leave Guid empty and the strings, KontaBankowe and enum fields at their defaults. Each
        ''' New(True) call draws a fresh Guid.
        ''' </summary>
        Public Sub New(inicjuj_wartosci_domyslne As Boolean)
            If inicjuj_wartosci_domyslne Then
                Me.Guid = System.Guid.NewGuid
                Me.PodmiotTyp = _PodmiotTyp.Kontrahent
                KntID = 0
                Nip = ""
                Nip_Kraj = ""
                Regon = ""
                PESEL = ""
                Kod = ""
                Nazwa = ""
                Nazwa1 = ""
                Nazwa2 = ""
                Nazwa3 = ""

                Adres.AdresDodatkowy = ""
                Adres.TypAdresu = JK_Struktury.Adresy_Class.Adres._TypAdresu.Podstawowy
                Adres.Ulica = ""
                Adres.KodPocztowy = ""
                Adres.Miasto = ""
                Adres.NrDomu = ""
                Adres.NrLokalu = ""
                Adres.Telefon = ""
                Adres.Email = ""
                Adres.KontoBankowe = ""
                Adres.Kraj = ""
                Adres.Kraj_ISO = ""
                Adres.Wojewodztwo = ""
                Adres.Powiat = ""
                Adres.Gmina = ""
                Adres.Poczta = ""
                Adres.AdresDodatkowy = ""

                ' Starts as an empty list here; a default-constructed Podmiot leaves it Nothing,
                ' which KontaBankowe_AddNew handles.
                KontaBankowe = New List(Of String)

                CzynnyVAT = New CzynnyVAT_Class

            End If

        End Sub

        Public Enum Finalny_Enum
            firma = 0
            odbiorca_finalny = 1
        End Enum

        Public Enum _PodmiotTyp
            Kontrahent = 1
            Bank = 2
            Pracownik = 3
            Wspolnik = 4   'Używane w przypadku pracownik vs wspólnik spółki dla Wypłat HA
            Urzad = 5
        End Enum

        Public Guid As Guid
        Public PodmiotTyp As _PodmiotTyp
        Public KntID As Integer
        Public Kategoria, Kategoria_Opis As String
        Public Nip, Nip_Kraj, Regon, PESEL As String
        Public Kod, Nazwa, Nazwa1, Nazwa2, Nazwa3 As String
        Public Adres As Adresy_Class.Adres
        Public Adresy_Class As Adresy_Class
        Public Atrybuty_Class As Atrybuty_Class
        Public KontaBankowe As System.Collections.Generic.List(Of String)
        Public Finalny As Finalny_Enum
        Public CzynnyVAT As CzynnyVAT_Class

        Public Structure CzynnyVAT_Class
            Public CzynnyVAT As String ' TAK / NIE
            Public CzynnyVAT_Data As System.DateTime
            Public CzynnyVAT_RequestId As String
        End Structure


        ''' <summary>
        ''' Joins the prefix and number with no separator, for example Nip_Kraj "DE" and Nip "123"
        ''' give "DE123". This is the reverse of NIP_rozbij_na_NIP_i_kraj.
        ''' </summary>
        Public Function Nip_Pelny() As String
            Return Me.Nip_Kraj & Me.Nip
        End Function

        Public Sub KontaBankowe_AddNew(KontBankowe As String)
            ' Creates the list lazily, so this works on a Podmiot built without New(True).
            If IsNothing(KontaBankowe) Then KontaBankowe = New System.Collections.Generic.List(Of String)
            Me.KontaBankowe.Add(KontBankowe)
        End Sub

        ''' <summary> Metoda dzieli NIP zawierający kraj na oddzielne wartości NIP i Kraj, 
        ''' wyciągając także słowny odpowiednik kraju wstawiany po zmianie kraju w kontrahencie 
        ''' </summary> 
        Public Sub NIP_rozbij_na_NIP_i_kraj(_NIP As String)
            ' Removes all spaces and hyphens before the country is looked up, so "PL 123-45"
            ' becomes "PL12345".
            Dim _NIP2 As String = _NIP.Replace(" ", "").Replace("-", "").Trim
            Nip_Kraj = JK_NIP.JK_NIP_oddaj_Kraj(_NIP2).Trim
            If Nip_Kraj.Trim <> "" Then
                ' Replace removes every occurrence of the returned country string, not only a
                ' leading one. If the lookup returns "PL", "PL12345" leaves Nip as "12345".
                Me.Nip = _NIP2.Replace(Nip_Kraj, "").Trim
            Else
                Me.Nip = _NIP2.Trim
            End If
        End Sub

        ''' <summary>
        ''' Nazwa keeps the argument as given, and the three parts come from its trimmed form in
        ''' 50-character pieces. A 120-character name gives Nazwa1 characters 1–50, Nazwa2 51–100
        ''' and Nazwa3 101–120. Mid returns "" when the start is past the end, and text beyond 150
        ''' characters appears only in Nazwa.
        ''' </summary>
        Public Sub Nazwa_rozbij_na_123(_Nazwa As String)
            Nazwa = _Nazwa
            Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
            Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
            Nazwa3 = Mid(_Nazwa.Trim, 101, 50)
        End Sub

    End Structure

    Public Class Pozycje_Obiekt_Wlasny_Class
        Public Sub New()


        End Sub

    End Class

    Public Structure Dokumenty_HA_Class
        ''' <summary>
        ''' Unlike the array containers above, this is a List that is created on the first AddNew.
        ''' </summary>
        Public Dokumenty_HA As List(Of Dokument_HA_Class)

        Public Function Lenght() As Integer
            If IsNothing(Me.Dokumenty_HA) Then
                Return 0
            Else
                Return Me.Dokumenty_HA.Count
            End If
        End Function
        Public Sub AddNew(Dokument_HA As Dokument_HA_Class)
            If IsNothing(Me.Dokumenty_HA) Then
                Me.Dokumenty_HA = New List(Of Dokument_HA_Class)
            End If
            ' A document without a GUID is given a new one before it is stored, so
            ' Oddaj_Dokument_By_GUID can later find it.
            If Dokument_HA.GUID = System.Guid.Empty Then
                Dokument_HA.GUID = System.Guid.NewGuid
            End If
            Me.Dokumenty_HA.Add(Dokument_HA)
        End Sub
        ''' <summary>
        ''' Does nothing while the list is Nothing. An index outside 0 to Count - 1 makes
        ''' List.RemoveAt throw.
        ''' </summary>
        Public Sub RemoveAt(Index As Integer)
            If Not IsNothing(Me.Dokumenty_HA) Then
                Me.Dokumenty_HA.RemoveAt(Index)
            End If
        End Sub


        Public Function Oddaj_Dokument_By_NumerPelny(_NumerPelny As String) As Dokument_HA_Class
            Oddaj_Dokument_By_NumerPelny = New Dokument_HA_Class
            ' Matching ignores surrounding spaces and letter case, and the first match wins. On a
            ' miss, Find returns the default of Dokument_HA_Class, which overwrites the initial
            ' New value. The list must already exist, because nothing here handles Nothing.
            Oddaj_Dokument_By_NumerPelny = Me.Dokumenty_HA.Find(Function(p As Dokument_HA_Class) p.NumerPelny.Trim.ToUpper = _NumerPelny.Trim.ToUpper)
        End Function

        Public Function Oddaj_ID_Dokumentu_By_NumerPelny(_NumerPelny As String) As Integer
            Oddaj_ID_Dokumentu_By_NumerPelny = -1
            ' Returns the index of the first document whose trimmed, upper-cased NumerPelny
            ' matches, or -1 when none does. Lenght() returns 0 for a Nothing list, so the loop
            ' does not run.
            For i = 0 To Lenght() - 1
                If Me.Dokumenty_HA.Item(i).NumerPelny.Trim.ToUpper = _NumerPelny.Trim.ToUpper Then
                    Oddaj_ID_Dokumentu_By_NumerPelny = i
                    Exit For
                End If
            Next

        End Function

        Public Function Oddaj_Dokument_By_GUID(GUID As Guid) As Dokument_HA_Class

            Oddaj_Dokument_By_GUID = New Dokument_HA_Class
            ' Creates an empty list when there is none, so a lookup before any AddNew also
            ' initialises Dokumenty_HA, and Find never sees Nothing.
            If IsNothing(Me.Dokumenty_HA) Then
                Me.Dokumenty_HA = New List(Of Dokument_HA_Class)
            End If
            Oddaj_Dokument_By_GUID = Me.Dokumenty_HA.Find(Function(p As Dokument_HA_Class) p.GUID = GUID)
        End Function
    End Structure


End Class
