' Holds payroll-related records (addresses, absences, work days, pay supplements, pay attributes,
' data-mapping entries and licences), each kept in a plain array inside a container structure.
' Every container's add method grows its array by one slot with ReDim Preserve and writes the item
' into the last slot. Add methods report exceptions through _Bledy_Obsluga_Komunikatow_Catch
' rather than rethrowing, so callers are not told whether an add failed. Because the containers
' are structures, an add replaces the array only in the instance it is called on; a copy made
' earlier keeps the old, shorter array. Record constructors take a Boolean: True fills strings
' with "", dates with Now and IDs with -1, while False leaves every field at its type default.
Partial Public Class JK_Struktury
    Partial Public Structure Adresy_Class
        ''' <summary>
        ''' The address is passed ByVal, so the Guid assigned below goes only to the stored copy;
        ''' the caller's variable keeps its old Guid and must use Adresy(Adresy.Length - 1).Guid to
        ''' learn the new one.
        ''' </summary>
        Public Sub Adres_AddNew(_Adres As Adres)
            Try
                If IsNothing(Adresy) Then
                    ' ReDim Preserve on a Nothing array creates a one-element array whose only
                    ' slot, index 0, is filled below.
                    ReDim Preserve Adresy(0)
                Else
                    ' Using the current Length as the new upper bound adds exactly one slot:
                    ' length 3 becomes upper bound 3, so length 4 with the new slot at index 3.
                    ' Every add copies all existing elements into a new array.
                    ReDim Preserve Adresy(Adresy.Length)
                End If
                ' Any Guid already set on the argument is overwritten, so each stored address gets
                ' a fresh identifier.
                _Adres.Guid = System.Guid.NewGuid
                Adresy(Adresy.Length - 1) = _Adres
            Catch ex As Exception
                ' After a failure the array may already have grown by one slot while that slot
                ' still holds a default Adres.
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Adresu: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Returns the index of the first matching address. It returns -1 when Adresy is
        ''' Nothing or no Guid matches.
        ''' </summary>
        Public Function Oddaj_Adres_By_Guid(Guid As System.Guid) As Integer
            Dim _Indeks As Integer = -1
            If Not IsNothing(Adresy) AndAlso Not IsNothing(Guid) Then
                For i As Integer = 0 To Adresy.Length - 1
                    ' The loop stops at the first match, so if two entries share a Guid only the
                    ' lower index is ever returned.
                    If Adresy(i).Guid = Guid Then
                        _Indeks = i
                        Exit For
                    End If
                Next
            End If
            Return _Indeks
        End Function
        Public Function OddajAdres(TypAdresu As Adres._TypAdresu) As Adres
            ' Array.Find returns the first address of that type, or a default Adres when none
            ' matches: empty Guid, Nothing strings and TypAdresu 0. If Adresy is Nothing,
            ' Array.Find throws ArgumentNullException, and this method does not catch it.
            Return Array.Find(Adresy, Function(s As Adres) s.TypAdresu = TypAdresu)
        End Function
        Public Structure Adres
            Public Guid As System.Guid
            Public TypAdresu As _TypAdresu
            Public Ulica As String
            Public KodPocztowy As String
            Public Miasto As String
            Public NrDomu As String
            Public NrLokalu As String
            Public Telefon As String
            Public Email As String
            Public KontoBankowe As String
            Public Kraj As String
            Public Kraj_ISO As String
            Public Wojewodztwo As String
            Public Powiat As String
            Public Gmina As String
            Public Poczta As String
            Public AdresDodatkowy As String
            ''' <summary>
            ''' Both members start at 1, so a TypAdresu of 0, as in the default returned by
            ''' OddajAdres on no match, is not a valid type.
            ''' </summary>
            Public Enum _TypAdresu
                Podstawowy = 1
                Korespondencyjny = 2
            End Enum
            ''' <summary>
            ''' With False every string stays Nothing and Guid stays empty; Adres_Pelny copes with
            ''' this by appending "" before each Trim.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    Guid = System.Guid.NewGuid
                    TypAdresu = _TypAdresu.Podstawowy
                    Ulica = ""
                    KodPocztowy = ""
                    Miasto = ""
                    NrDomu = ""
                    NrLokalu = ""
                    Telefon = ""
                    Email = ""
                    KontoBankowe = ""
                    Kraj = ""
                    Kraj_ISO = ""
                    Wojewodztwo = ""
                    Powiat = ""
                    Gmina = ""
                    Poczta = ""
                    AdresDodatkowy = ""
                End If
            End Sub
            ''' <summary>
            ''' Builds the address in a fixed order (country, postal code, city, street, house
            ''' number, flat number), skipping any part that is blank after trimming.
            ''' </summary>
            Public Function Adres_Pelny(Optional separator As String = vbCrLf) As String
                Dim _ReturnVal As String = ""
                ' Appending "" turns a Nothing field into "" so Trim and the comparison do not
                ' fail on an uninitialised structure.
                _ReturnVal += IIf(Trim(Kraj & "") <> "", Kraj & "", "")
                ' IIf evaluates both branches, so JK_Czy_Puste is called even when the part is
                ' blank. The blank test trims, but the appended text is not trimmed, so leading or
                ' trailing spaces are kept in the result.
                _ReturnVal = IIf(Trim(KodPocztowy & "") <> "", JK_Czy_Puste(_ReturnVal, separator, True) + KodPocztowy, _ReturnVal)
                _ReturnVal = IIf(Trim(Miasto & "") <> "", JK_Czy_Puste(_ReturnVal, separator, True) + Miasto, _ReturnVal)
                _ReturnVal = IIf(Trim(Ulica & "") <> "", JK_Czy_Puste(_ReturnVal, separator, True) + Ulica, _ReturnVal)
                _ReturnVal = IIf(Trim(NrDomu & "") <> "", JK_Czy_Puste(_ReturnVal, separator, True) + NrDomu, _ReturnVal)
                _ReturnVal = IIf(Trim(NrLokalu & "") <> "", JK_Czy_Puste(_ReturnVal, separator, True) + NrLokalu, _ReturnVal)
                Return _ReturnVal
            End Function
        End Structure
    End Structure
    Public Structure NieObecnosci_Class
        Public NieObecnosci() As NieObecnosc
        ''' <summary>
        ''' Unlike Adres_AddNew, this stores the record unchanged; absence records carry no Guid.
        ''' </summary>
        Public Sub NieObecnosci_AddNew(_NieObecnosc As NieObecnosc)
            Try
                If IsNothing(NieObecnosci) Then
                    ReDim Preserve NieObecnosci(0)
                Else
                    ReDim Preserve NieObecnosci(NieObecnosci.Length)
                End If
                NieObecnosci(NieObecnosci.Length - 1) = _NieObecnosc
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania NieObecnosc: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        Public Structure NieObecnosc
            Public Typ_NieObecnosc As _Typ_NieObecnosc
            Public PracID As Integer
            Public Prac_Imie As String
            Public Prac_Nazwisko As String
            Public Prac_Identyfikator As String
            Public DataOd As Date
            Public DataDo As Date
            Public GodzinaOd As String
            Public GodzinaDo As String
            Public StrefaPracy As String
            Public Rodzaj_NieObecnosc As String
            Public OdbiorNadgodzin As String
            Public Wydzial As String
            Public Projekt As String
            Public Uwagi As String
            Public Enum _Typ_NieObecnosc
                Obecnosc = 1
                NieObecnosc = 2
            End Enum
            ''' <summary>
            ''' The default date range runs from Now to Now, including the current time of day,
            ''' while the hours are kept separately as "00:00" text.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    Typ_NieObecnosc = _Typ_NieObecnosc.Obecnosc
                    PracID = -1
                    Prac_Imie = ""
                    Prac_Nazwisko = ""
                    Prac_Identyfikator = ""
                    DataOd = Now
                    DataDo = Now
                    GodzinaOd = "00:00"
                    GodzinaDo = "00:00"
                    StrefaPracy = ""
                    Rodzaj_NieObecnosc = ""
                    OdbiorNadgodzin = ""
                    Wydzial = ""
                    Projekt = ""
                    Uwagi = ""
                End If
            End Sub
        End Structure
    End Structure
    Public Structure DniPracy_Class
        Public DniPracy() As DzienPracy
        ''' <summary>
        ''' Appends one work-day record in the same grow-by-one way as the other containers, storing
        ''' it unchanged.
        ''' </summary>
        Public Sub DniPracy_AddNew(_DzienPracy As DzienPracy)
            Try
                If IsNothing(DniPracy) Then
                    ReDim Preserve DniPracy(0)
                Else
                    ReDim Preserve DniPracy(DniPracy.Length)
                End If
                DniPracy(DniPracy.Length - 1) = _DzienPracy
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania DzienPracy: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        Public Structure DzienPracy
            Public Typ_DniaPracy As _Typ_DniaPracy
            Public PracID As Integer
            Public Prac_Imie As String
            Public Prac_Nazwisko As String
            Public Prac_Identyfikator As String
            Public Data As Date
            Public GodzinaOd As String
            Public GodzinaDo As String
            Public StrefaPracy As String
            Public OdbiorNadgodzin As String
            Public Wydzial As String
            Public Projekt As String
            Public Uwagi As String
            Public Enum _Typ_DniaPracy
                Pracujący = 1
                Wolny = 2
                Swieto = 3
            End Enum
            ''' <summary>
            ''' The default day type is the working day, and Data gets the current date and time,
            ''' not midnight.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    Typ_DniaPracy = _Typ_DniaPracy.Pracujący
                    PracID = -1
                    Prac_Imie = ""
                    Prac_Nazwisko = ""
                    Prac_Identyfikator = ""
                    Data = Now
                    GodzinaOd = "00:00"
                    GodzinaDo = "00:00"
                    StrefaPracy = ""
                    OdbiorNadgodzin = ""
                    Wydzial = ""
                    Projekt = ""
                    Uwagi = ""
                End If
            End Sub
        End Structure
    End Structure
    Public Structure DodatkiPlacowe_Class
        Public DodatkiPlacowe() As DodatekPlacowy
        ''' <summary>
        ''' Appends one pay supplement unchanged; no duplicate check is done, unlike
        ''' AtrybutyPlacowe_Dopisz_Wartosc.
        ''' </summary>
        Public Sub DodatkiPlacowe_AddNew(_DodatekPlacowy As DodatekPlacowy)
            Try
                If IsNothing(DodatkiPlacowe) Then
                    ReDim Preserve DodatkiPlacowe(0)
                Else
                    ReDim Preserve DodatkiPlacowe(DodatkiPlacowe.Length)
                End If
                DodatkiPlacowe(DodatkiPlacowe.Length - 1) = _DodatekPlacowy
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania DodatekPlacowy: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        Public Structure DodatekPlacowy
            Public PracID As Integer
            Public Prac_Imie As String
            Public Prac_Nazwisko As String
            Public Prac_Identyfikator As String
            Public Wyplacaj_DataOd As Date
            Public Wyplacaj_DataDo As Date
            Public Dodatek_Akronim As String
            Public Dodatek_Nazwa As String
            Public Wyplacaj_Na_Liscie As String
            ''' <summary>
            ''' Both values are stored as text, so any arithmetic on them is left to the code that
            ''' reads them.
            ''' </summary>
            Public Wartosc_1 As String
            Public Wartosc_2 As String
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    PracID = -1
                    Prac_Imie = ""
                    Prac_Nazwisko = ""
                    Prac_Identyfikator = ""
                    Wyplacaj_DataOd = Now
                    Wyplacaj_DataDo = Now
                    Dodatek_Akronim = ""
                    Dodatek_Nazwa = ""
                    Wyplacaj_Na_Liscie = ""
                    Wartosc_1 = ""
                    Wartosc_2 = ""
                End If
            End Sub
        End Structure
    End Structure
    Public Structure AtrybutyPlacowe_Class
        Public AtrybutyPlacowe() As AtrybutPlacowy
        Public Sub AtrybutyPlacowe_AddNew(_AtrybutPlacowy As AtrybutPlacowy)
            Try
                If IsNothing(AtrybutyPlacowe) Then
                    ReDim Preserve AtrybutyPlacowe(0)
                Else
                    ReDim Preserve AtrybutyPlacowe(AtrybutyPlacowe.Length)
                End If
                AtrybutyPlacowe(AtrybutyPlacowe.Length - 1) = _AtrybutPlacowy
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania AtrybutPlacowy: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Adds a pay attribute value to an existing entry with the same key, or appends the
        ''' attribute as a new entry when no key matches.
        ''' </summary>
        Public Sub AtrybutyPlacowe_Dopisz_Wartosc(_AtrybutPlacowy As AtrybutPlacowy, Zaokraglaj As Boolean)
            Try
                ' The leading characters of the name are compared with "błąd odszukania"; an
                ' attribute whose name starts with that text is dropped without any message.
                If Mid(_AtrybutPlacowy.Atrybut_Nazwa, 1, "błąd odszukania".Length) <> "błąd odszukania" Then
                    If IsNothing(AtrybutyPlacowe) Then
                        AtrybutyPlacowe_AddNew(_AtrybutPlacowy)
                    Else
                        Dim _Znaleziono As Boolean = False
                        For i As Integer = 0 To AtrybutyPlacowe.Length - 1
                            ' The key is attribute name, "surname first-name" text, DataOd and
                            ' DataDo; PracID and Prac_Identyfikator are ignored. Joining with a
                            ' space lets ("A B","C") and ("A","B C") both become "A B C" and
                            ' merge. Dates compare to the tick, so two records defaulted to Now at
                            ' different moments never match. And does not short-circuit, so every
                            ' comparison is evaluated.
                            If AtrybutyPlacowe(i).Atrybut_Nazwa = _AtrybutPlacowy.Atrybut_Nazwa And AtrybutyPlacowe(i).Prac_Nazwisko & " " & AtrybutyPlacowe(i).Prac_Imie = _AtrybutPlacowy.Prac_Nazwisko & " " & _AtrybutPlacowy.Prac_Imie And AtrybutyPlacowe(i).Wyplacaj_DataOd = _AtrybutPlacowy.Wyplacaj_DataOd And AtrybutyPlacowe(i).Wyplacaj_DataDo = _AtrybutPlacowy.Wyplacaj_DataDo Then
                                If Zaokraglaj Then
                                    ' Only the running sum is rounded, to 2 places with halves
                                    ' away from zero: 0.125 + 0.5 = 0.625 becomes 0.63, where
                                    ' banker's rounding would give 0.62. An attribute appended as
                                    ' new keeps its value unrounded.
                                    AtrybutyPlacowe(i).Wartosc = Math.Round(AtrybutyPlacowe(i).Wartosc + _AtrybutPlacowy.Wartosc, 2, MidpointRounding.AwayFromZero)
                                Else
                                    AtrybutyPlacowe(i).Wartosc = AtrybutyPlacowe(i).Wartosc + _AtrybutPlacowy.Wartosc
                                End If
                                _Znaleziono = True
                                ' Only the first matching entry is updated, even if later entries
                                ' share the same key.
                                Exit For
                            End If
                        Next
                        ' Without a match the attribute is appended as it is, starting a new key.
                        If Not _Znaleziono Then AtrybutyPlacowe_AddNew(_AtrybutPlacowy)
                    End If
                End If
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania AtrybutPlacowy: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        Public Structure AtrybutPlacowy
            Public PracID As Integer
            Public Prac_Imie As String
            Public Prac_Nazwisko As String
            Public Prac_Identyfikator As String
            Public Wyplacaj_DataOd As Date
            Public Wyplacaj_DataDo As Date
            Public Atrybut_Opis As String
            Public Atrybut_Nazwa As String
            Public Wartosc As Double
            ''' <summary>
            ''' Wartosc starts at 0, so a default attribute merged into an existing entry leaves
            ''' that entry's sum unchanged.
            ''' </summary>
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    PracID = -1
                    Prac_Imie = ""
                    Prac_Nazwisko = ""
                    Wyplacaj_DataOd = Now
                    Wyplacaj_DataDo = Now
                    Atrybut_Opis = ""
                    Atrybut_Nazwa = ""
                    Wartosc = 0
                    Prac_Identyfikator = ""
                End If
            End Sub
        End Structure
    End Structure
    Public Structure Mapowanie_Danych_Class
        ''' <summary>
        ''' Each Pozycja holds one mapping definition together with its own array of Elementy.
        ''' </summary>
        Public Pozycje() As Pozycja
        Public Structure Pozycja
            Public ID As Integer
            Public Aplikacja As String
            Public Symbol As String
            Public Format As Format_Enum
            Public KodowanieZnakow As System.Text.Encoding
            Public Separator As String
            Public Nazwa_Arkusza As String
            Public Akronim_Bazy As String
            Public Elementy() As Element
            ''' <summary>
            ''' Values are grouped by range: 0 means unspecified, 101 to 103 are file types and 201
            ''' to 203 form a second group.
            ''' </summary>
            Public Enum Format_Enum
                nieokreslony = 0
                plik_CSV = 101
                plik_XLS = 102
                plik_TXT = 103
                KiP_Nieobecnosci = 201
                KiP_Dodatki = 202
                KiP_Atrybuty = 203
            End Enum
            Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                If inicjuj_wartosci_domyslne = True Then
                    ID = -1
                    Aplikacja = ""
                    Symbol = ""
                    Format = Format_Enum.nieokreslony
                    ' Encoding.Default is the system ANSI code page on .NET Framework but UTF-8 on
                    ' .NET Core and later, so the default depends on the runtime.
                    KodowanieZnakow = System.Text.Encoding.Default
                    Separator = ""
                    Nazwa_Arkusza = ""
                    Akronim_Bazy = ""
                End If
            End Sub
            ''' <summary>
            ''' Uses only the parameter, not this instance's Format. It returns the member name, for
            ''' example "plik_CSV" for 101, or Nothing for a number that is not a member.
            ''' </summary>
            Public Function Oddaj_Nazwe_Formatu(_Format As JK_Struktury.Mapowanie_Danych_Class.Pozycja.Format_Enum) As String
                Return [Enum].GetName(_Format.GetType, _Format)
            End Function
            ''' <summary>
            ''' One mapping entry pairing a left value with a right value; Parent_ID can refer to
            ''' another entry's ID.
            ''' </summary>
            Public Structure Element
                Public ID As Integer
                Public Parent_ID As Integer
                Public Wartosc_Lewa As String
                Public Wartosc_Prawa As String
                Public Czy_Dodatkowe As Boolean
                Public Sub New(inicjuj_wartosci_domyslne As Boolean)
                    If inicjuj_wartosci_domyslne = True Then
                        ID = -1
                        ' ID is assigned first, so Parent_ID copies -1; swapping the two lines
                        ' would give Parent_ID the uninitialised value 0.
                        Parent_ID = ID
                        Wartosc_Lewa = ""
                        Wartosc_Prawa = ""
                        Czy_Dodatkowe = False
                    End If
                End Sub
            End Structure
            ''' <summary>
            ''' Pozycja is a structure, so elements added through a local copy or a For Each
            ''' variable do not reach the array; call it on the array slot itself, as in
            ''' Pozycje(i).AddNew.
            ''' </summary>
            Public Sub AddNew(_Element As Element)
                Try
                    If IsNothing(Elementy) Then
                        ReDim Preserve Elementy(0)
                    Else
                        ReDim Preserve Elementy(Elementy.Length)
                    End If
                    Elementy(Elementy.Length - 1) = _Element
                Catch ex As Exception
                    _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Element: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                End Try
            End Sub
        End Structure
        ''' <summary>
        ''' Stores a copy of the Pozycja, so Elementy added to the caller's variable afterwards do
        ''' not reach the stored copy.
        ''' </summary>
        Public Sub AddNew(_Pozycja As Pozycja)
            Try
                If IsNothing(Pozycje) Then
                    ReDim Preserve Pozycje(0)
                Else
                    ReDim Preserve Pozycje(Pozycje.Length)
                End If
                Pozycje(Pozycje.Length - 1) = _Pozycja
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Pozycja: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
    End Structure
    Partial Public Structure Licencje_Class
        Public Licencje() As JK_Struktury.Licencja
        ''' <summary>
        ''' Stores licences in the same grow-by-one way as the other containers, with no duplicate
        ''' check.
        ''' </summary>
        Public Sub AddNew(_Licencja As JK_Struktury.Licencja)
            Try
                If IsNothing(Licencje) Then
                    ReDim Preserve Licencje(0)
                Else
                    ReDim Preserve Licencje(Licencje.Length)
                End If
                Licencje(Licencje.Length - 1) = _Licencja
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Licencji: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
        End Sub
        ''' <summary>
        ''' Returns 0 for a Nothing array, so callers can loop from 0 to Lenght() - 1 without first
        ''' testing Licencje for Nothing.
        ''' </summary>
        Public Function Lenght() As Integer
            If IsNothing(Licencje) Then
                Return 0
            Else
                Return Licencje.Length
            End If
        End Function
    End Structure
End Class
