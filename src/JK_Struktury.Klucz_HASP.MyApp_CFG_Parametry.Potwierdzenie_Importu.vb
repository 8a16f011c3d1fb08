' Holds three nested parts of JK_Struktury: HASP key details copied from a late-bound application
' object, an in-memory list of configuration entries with lookup and insert-or-replace, and a step
' that marks an imported document as confirmed in SQL. Klucz_HASP_Class reads bit 0 of HASPOptions
' as the partner flag and checks the key's date against today, showing a message box when the
' check fails. MyApp_CFG_Parametry_Class keeps its entries in one array. Zapisz fills missing
' fields with assembly, machine and user defaults and hands the record to Update, while the
' OddajWartosc overloads return the first entry that matches one to four key fields.
' Potwierdzenie_Poprawnego_Importu_Dokumentu_Class registers its settings in the constructor and
' reads them on the first PotwierdzImport call. It then either upserts a row in dbo.JK_PPID, after
' Tabela_Sprawdz_JK_PPID has ensured that table exists, or updates a flag column in a configured
' table.
Option Explicit On


Partial Public Class JK_Struktury

    Partial Public Class Klucz_HASP_Class

        ''' <summary>
        ''' JK_OPT_Aplikacja is typed Object, so every member read below is resolved at run time,
        ''' and a member the object lacks fails only when this constructor runs.
        ''' </summary>
        Public Sub New(ByRef JK_OPT_Aplikacja As Object)

            ' Only bit 0 of HASPOptions decides the partner flag: HASPOptions = 5 (binary 101)
            ' gives True, while 6 (binary 110) gives False.
            KluczPartnerski = ((JK_OPT_Aplikacja.HASPOptions And 1) = 1)
            ' The dealer date goes through JK_Data_Clarion_to_Date, and the resulting Date is the
            ' expiry date that Czy_Klucz_Partnerski compares with today.
            KluczPartnerski_Data = Module_JK_Funkcje.JK_Data_Clarion_to_Date(JK_OPT_Aplikacja.HASPDealerDate)
            Numer_Klucza = JK_OPT_Aplikacja.HASPKeyNumberEx
            Numer_NIP = JK_OPT_Aplikacja.HASPUserName
            Configuration = JK_OPT_Aplikacja.Configuration
            HASPConnection = JK_OPT_Aplikacja.HASPConnection
            Version = JK_OPT_Aplikacja.Version

        End Sub

        ''' <summary>
        ''' Sprawdza czy klucz jest partnerski (pełna funkcjonalność) i ewentualna data jego ważności
        ''' </summary>
        ''' <param name="_Komunikat_O_Błedzie">Wysłanie komunikatu o błędzie</param>
        Public Function Czy_Klucz_Partnerski(ByRef JK_OPT_Aplikacja As Object, Optional _Komunikat_O_Błedzie As String = "||Do pełnej funkcjonalności aplikacji wymagany jest klucz partnerski!") As Boolean


            ' Both fields are read again from the passed object instead of reusing the
            ' constructor's values, so the check reflects the object's current state and
            ' overwrites the stored fields.
            KluczPartnerski = ((JK_OPT_Aplikacja.HASPOptions And 1) = 1)
            KluczPartnerski_Data = Module_JK_Funkcje.JK_Data_Clarion_to_Date(JK_OPT_Aplikacja.HASPDealerDate)


            If KluczPartnerski = False Then
                ' A blank or whitespace-only message suppresses the dialog, but the result still
                ' becomes False, which gives a silent check.
                If _Komunikat_O_Błedzie.Trim <> "" Then
                    Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", _Komunikat_O_Błedzie, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                End If
                Czy_Klucz_Partnerski = False
            Else
                'jest partnerski:

                'sprawdzenie daty ważności:
                If Format(KluczPartnerski_Data, "yyyy-MM-dd") < Format(Now, "yyyy-MM-dd") Then
                    '-straciła ważność
                    Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Klucz partnerski stracił ważność!||Data ważności klucza: " & Format(KluczPartnerski_Data, "yyyy-MM-dd"), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    ' Dates are compared as fixed-width yyyy-MM-dd strings, so text order equals
                    ' date order and the time of day is ignored. A key dated today still passes,
                    ' because equal strings are not less. An expired key clears KluczPartnerski,
                    ' and this message is shown whatever the optional message argument says.
                    KluczPartnerski = False
                    Czy_Klucz_Partnerski = False
                Else
                    '/sprawdzenie daty ważności
                    Czy_Klucz_Partnerski = True
                End If
            End If

        End Function

    End Class

    Partial Public Structure MyApp_CFG_Parametry_Class

        ''' <summary>
        ''' Backing array for all entries. It is Nothing until the first Update and then grows by
        ''' one slot for each new key.
        ''' </summary>
        Dim Lista_Par_CFG() As Par_CFG_Class

        ''' <summary>
        ''' Metoda oddaje par z parametru - parametr musi być unikalny (np. nazwa aplikacji / nazwa procedury / operacji interfejsu)
        ''' </summary>
        ''' <param name="_Parametr">Parametr jednoznacznie identyfikujący wartość ISTOTNE!</param>
        Public Function OddajWartosc(_Parametr As String) As MyApp_CFG_Parametry_Class.Par_CFG_Class

            Dim WynikWartosc As Par_CFG_Class = Nothing
            ' Only the search key is trimmed. The stored Parametr is uppercased but not trimmed,
            ' so matching ignores case but a stored value with surrounding spaces will not match.
            Dim _Szukaj_Param = _Parametr.Trim.ToUpper

            If Not IsNothing(Lista_Par_CFG) Then
                ' Array.Find returns the first match in array order, or Nothing. Entries that
                ' share Parametr but differ in application, user, station or profile are not told
                ' apart, so the one added first wins.
                WynikWartosc = Array.Find(Lista_Par_CFG, Function(s) s.Parametr.ToUpper = _Szukaj_Param)
            End If

            ' Also Nothing when the list has never been filled.
            Return WynikWartosc
        End Function

        ''' <summary>
        ''' Metoda oddaje par z parametru - parametr musi być unikalny (np. nazwa aplikacji / nazwa procedury /  operacji interfejsu)
        ''' </summary>
        ''' <param name="_Parametr">Parametr jednoznacznie identyfikujący wartość ISTOTNE!</param>
        Public Function OddajWartosc(_Parametr As String, _Aplikacja As String) As MyApp_CFG_Parametry_Class.Par_CFG_Class

            Dim WynikWartosc As Par_CFG_Class = Nothing
            Dim _Szukaj_Param = _Parametr.Trim.ToUpper
            Dim _Szukaj_Aplikacja = _Aplikacja.Trim.ToUpper

            If Not IsNothing(Lista_Par_CFG) Then
                ' Adds the application name to the match, while user, station and profile are
                ' still ignored, so the first of several such entries is returned.
                WynikWartosc = Array.Find(Lista_Par_CFG, Function(s) s.Parametr.ToUpper = _Szukaj_Param And s.Aplikacja.ToUpper = _Szukaj_Aplikacja)
            End If

            Return WynikWartosc
        End Function

        ''' <summary>
        ''' Metoda oddaje par z parametru - parametr musi być unikalny (np. nazwa aplikacji / nazwa procedury /  operacji interfejsu)
        ''' </summary>
        ''' <param name="_Parametr">Parametr jednoznacznie identyfikujący wartość ISTOTNE!</param>
        Public Function OddajWartosc(_Parametr As String, _Aplikacja As String, _Uzytkownik As String) As MyApp_CFG_Parametry_Class.Par_CFG_Class

            Dim WynikWartosc As Par_CFG_Class = Nothing
            Dim _Szukaj_Param = _Parametr.Trim.ToUpper
            Dim _Szukaj_Aplikacja = _Aplikacja.Trim.ToUpper
            Dim _Szukaj_Uzytkownik = _Uzytkownik.Trim.ToUpper

            If Not IsNothing(Lista_Par_CFG) Then
                ' Three-key match, with profile and station left unchecked.
                WynikWartosc = Array.Find(Lista_Par_CFG, Function(s) s.Parametr.ToUpper = _Szukaj_Param And s.Aplikacja.ToUpper = _Szukaj_Aplikacja And s.Uzytkownik.ToUpper = _Szukaj_Uzytkownik)
            End If

            Return WynikWartosc
        End Function

        ''' <summary>
        ''' Metoda oddaje par z parametru - parametr musi być unikalny (np. nazwa aplikacji / nazwa procedury /  operacji interfejsu)
        ''' </summary>
        ''' <param name="_Parametr">Parametr jednoznacznie identyfikujący wartość ISTOTNE!</param>
        Public Function OddajWartosc(_Parametr As String, _Aplikacja As String, _Uzytkownik As String, _Stanowisko As String) As MyApp_CFG_Parametry_Class.Par_CFG_Class

            Dim WynikWartosc As Par_CFG_Class = Nothing
            Dim _Szukaj_Param = _Parametr.Trim.ToUpper
            Dim _Szukaj_Aplikacja = _Aplikacja.Trim.ToUpper
            Dim _Szukaj_Uzytkownik = _Uzytkownik.Trim.ToUpper
            Dim _Szukaj_Stanowisko = _Stanowisko.Trim.ToUpper

            If Not IsNothing(Lista_Par_CFG) Then
                ' Profil is not compared even here, although Update treats it as part of the key,
                ' so entries that differ only in profile return the one added first.
                WynikWartosc = Array.Find(Lista_Par_CFG, Function(s) s.Parametr.ToUpper = _Szukaj_Param And s.Aplikacja.ToUpper = _Szukaj_Aplikacja And s.Uzytkownik.ToUpper = _Szukaj_Uzytkownik And s.Stanowisko.ToUpper = _Szukaj_Stanowisko)
            End If

            Return WynikWartosc
        End Function

        ''' <summary>
        ''' Insert-or-replace keyed on Parametr, Aplikacja, Uzytkownik, Profil and Stanowisko,
        ''' compared case-insensitively; the other fields are payload. A record whose Parametr or
        ''' Wartosc is Nothing is dropped without notice.
        ''' </summary>
        Private Sub Update(_Par_CFG As Par_CFG_Class)
            If Not IsNothing(_Par_CFG.Parametr) Then
                If Not IsNothing(_Par_CFG.Wartosc) Then

                    ' The defaults mirror Zapisz, so records passed in directly also get
                    ' non-Nothing key fields before ToUpper is called on them below.
                    If IsNothing(_Par_CFG.Aplikacja) Then _Par_CFG.Aplikacja = My.Application.Info.AssemblyName
                    If IsNothing(_Par_CFG.Stanowisko) Then _Par_CFG.Stanowisko = My.Computer.Name
                    If IsNothing(_Par_CFG.Uzytkownik) Then _Par_CFG.Uzytkownik = My.User.Name
                    If IsNothing(_Par_CFG.SessionID) Then _Par_CFG.SessionID = ""
                    If IsNothing(_Par_CFG.Profil) Then _Par_CFG.Profil = "Podstawowy"
                    If IsNothing(_Par_CFG.Uwagi) Then _Par_CFG.Uwagi = ""

                    If IsNothing(_Par_CFG.Typ) Then _Par_CFG.Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst
                    If IsNothing(_Par_CFG.ListaWartosci) Then _Par_CFG.ListaWartosci = ""

                    ' The new record's keys are uppercased once here, while stored entries are
                    ' uppercased on every comparison.
                    Dim _Par_Wyszukaj As String = _Par_CFG.Parametr.ToUpper
                    Dim _Par_Wyszukaj_Aplikacja As String = _Par_CFG.Aplikacja.ToUpper
                    Dim _Par_Wyszukaj_Stanowisko As String = _Par_CFG.Stanowisko.ToUpper
                    Dim _Par_Wyszukaj_Uzytkownik As String = _Par_CFG.Uzytkownik.ToUpper
                    Dim _Par_Wyszukaj_Profil As String = _Par_CFG.Profil.ToUpper

                    Dim _Znaleziono As Boolean = False
                    If Not IsNothing(Lista_Par_CFG) Then
                        ' The scan does not stop at the first hit, so every stored entry with the
                        ' same five keys is replaced.
                        For _nr = 0 To Lista_Par_CFG.Length - 1
                            If Lista_Par_CFG(_nr).Parametr.ToUpper = _Par_Wyszukaj And Lista_Par_CFG(_nr).Aplikacja.ToUpper = _Par_Wyszukaj_Aplikacja And
                                Lista_Par_CFG(_nr).Uzytkownik.ToUpper = _Par_Wyszukaj_Uzytkownik And Lista_Par_CFG(_nr).Profil.ToUpper = _Par_Wyszukaj_Profil And
                                Lista_Par_CFG(_nr).Stanowisko.ToUpper = _Par_Wyszukaj_Stanowisko Then

                                'znalazło - podmieniam
                                Lista_Par_CFG(_nr) = _Par_CFG
                                _Znaleziono = True
                            End If
                        Next
                    End If
                    ' For a new key the array grows by one and the record is appended at the end,
                    ' which keeps the first-added order that OddajWartosc relies on.
                    If _Znaleziono = False Then
                        'jest zerem - dodaję pierwszy rekord
                        'nie ma - dodaję
                        If IsNothing(Lista_Par_CFG) Then
                            ' ReDim Preserve on a Nothing array creates a one-element array with
                            ' index 0.
                            ReDim Preserve Lista_Par_CFG(0)
                        Else
                            ' Using the old length as the new upper bound adds exactly one slot: a
                            ' list of 3 becomes 4, and the record goes to index 3.
                            ReDim Preserve Lista_Par_CFG(Lista_Par_CFG.Length)
                        End If
                        Lista_Par_CFG(Lista_Par_CFG.Length - 1) = _Par_CFG
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Public entry point for storing a value. Omitted arguments become the running assembly
        ''' name, the computer name and the current user name, an empty session and empty remarks,
        ''' profile Podstawowy and type Tekst. Brak_Elementow stands for no type given.
        ''' </summary>
        Public Sub Zapisz(_Parametr As String, _Wartosc As String, Optional _Aplikacja As String = Nothing, Optional _Stanowisko As String = Nothing, Optional _Uzytkownik As String = Nothing, Optional _SessionID As String = Nothing, Optional _Profil As String = Nothing, Optional _Uwagi As String = Nothing, Optional _Typ As MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ = MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow, Optional _ListaWartosci As String = Nothing)


            ' If the name or the value is Nothing, the call ends without storing anything. An
            ' empty string is still stored.
            If Not IsNothing(_Parametr) Then
                If Not IsNothing(_Wartosc) Then

                    If IsNothing(_Aplikacja) Then _Aplikacja = My.Application.Info.AssemblyName
                    If IsNothing(_Stanowisko) Then _Stanowisko = My.Computer.Name
                    If IsNothing(_Uzytkownik) Then _Uzytkownik = My.User.Name
                    If IsNothing(_SessionID) Then _SessionID = ""
                    If IsNothing(_Profil) Then _Profil = "Podstawowy"
                    If IsNothing(_Uwagi) Then _Uwagi = ""

                    If _Typ = MyApp_CFG_Parametry_Enum_Typ.Brak_Elementow Then _Typ = MyApp_CFG_Parametry_Enum_Typ.Tekst
                    If IsNothing(_ListaWartosci) Then _ListaWartosci = ""


                    ' The record is written through MyApp_CFG rather than Me, so it lands in that
                    ' instance's list whichever instance Zapisz is called on. Update then finds
                    ' the string fields already filled.
                    MyApp_CFG.Update(New Par_CFG_Class With {.Parametr = _Parametr, .Wartosc = _Wartosc, .Aplikacja = _Aplikacja, .Stanowisko = _Stanowisko, .Uzytkownik = _Uzytkownik,
                                                            .SessionID = _SessionID, .Profil = _Profil, .Uwagi = _Uwagi, .Typ = _Typ, .ListaWartosci = _ListaWartosci})
                End If
            End If
        End Sub

    End Structure

    ''' <summary>
    ''' Writes a success mark for an imported document. The settings live in the registry and are
    ''' cached per instance in the fields below.
    ''' </summary>
    Public Class Potwierdzenie_Poprawnego_Importu_Dokumentu_Class

        ''' <summary>
        ''' Cached settings are read on the first PotwierdzImport call, so later registry changes
        ''' are not seen by the same instance.
        ''' </summary>
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie As Boolean
        ''' <summary>
        ''' Raw text of the mode option, matched exactly against the three list items registered in
        ''' the constructor.
        ''' </summary>
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie As String
        ''' <summary>
        ''' Set only when Tabela_Sprawdz_JK_PPID returned True, so a failed table check is retried
        ''' on the next import.
        ''' </summary>
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Sprawdzenie_Tabeli As Boolean = False
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela As String
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Update As String
        Private Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Where As String

        ''' <summary>
        ''' Tworzy opcje w rejestrze:<br/> - "Zapisz Potwierdzenie Poprawnego Importu", <br/> - "Nazwa tabeli ze statusem importu (np. CDN.TraNag)", <br/> - "Nazwa pola ze statusem importu (pole typu Boolean / Bit (1/0)) (np. In_Optima)", <br/> - "Nazwa pola z Numerem Pełnym Dokumentu do odszukania rekordu dla aktualizacji statusu (np. Trn_NumerPelny)" <br/><br/> 
        ''' Sprawdza czy jest tabela, jeśli nie, to ją tworzy wg poniższej struktury: <br/><br/>
        ''' CREATE TABLE [dbo].[JK_PPID]( <br/>
        ''' [JK_PPID_ID] [int] IDENTITY(1,1) NOT NULL, <br/>
        ''' [JK_PPID_Identyfikator] [nvarchar](50) NOT NULL, <br/>
        ''' [JK_PPID_Status] [bit] NOT NULL, <br/>
        ''' [JK_PPID_Status_Opis] [nvarchar](max) NULL, <br/>
        ''' CONSTRAINT [PK_JK_PPID] PRIMARY KEY CLUSTERED </br>
        ''' ( </br>
        '''	[JK_PPID_ID] ASC </br>
        ''') WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] </br>
        ''') ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] </br>
        ''' GO </br>
        ''' </summary>
        ''' <param name="Sprawdz_Czy_Jest_Tabela_JK_PPID">Domyślnie: False - jeśli True, to sprawdza czy jest tabela, jeśli nie, to ją tworzy wg opisu powyżej.<br/><br/> NALEŻY PILNOWAĆ ODPOWIEDNIEJ DLA OPTIMY:<br/> Potwierdzenie_Poprawnego_Importu_Dokumentu_Class.Tabela_Sprawdz_JK_PPID() - funkcja ta sprawdza czy jest tabela dla DB z połączeniem KSIĘGI, <br/>a w JK_Struktury.Potwierdzenie_Poprawnego_Importu_Dokumentu_Class.Tabela_Sprawdz_JK_PPID() jest określany nr DB z połączeniem KADR</param>
        Public Sub New(Optional Sprawdz_Czy_Jest_Tabela_JK_PPID As Boolean = False)

            'sprawdzenie i utworzenie rejestrów
            If MyApp_Par_Dodatkowe.CzyJest("Zapisz Potwierdzenie Poprawnego Importu") = False Then MyApp_Par_Dodatkowe.AddNew("Zapisz Potwierdzenie Poprawnego Importu", "Nie", "Potwierdzenie Poprawnego Importu Dokumentu", MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak - tabela aplikacji (Inser/Update)", "Tak - inna tabela (Update)", "Nie"})
            ' Each setting is added only when absent, so existing values are never overwritten.
            ' The mode list defaults to Nie, which disables writing. The table, flag column and
            ' document-number column are used in SQL only by the other-table mode.
            If MyApp_Par_Dodatkowe.CzyJest("Nazwa tabeli ze statusem importu (np. CDN.TraNag)") = False Then MyApp_Par_Dodatkowe.AddNew("Nazwa tabeli ze statusem importu (np. CDN.TraNag)", "CDN.TraNag", "Potwierdzenie Poprawnego Importu Dokumentu")
            If MyApp_Par_Dodatkowe.CzyJest("Nazwa pola ze statusem importu (pole typu Boolean / Bit (1/0)) (np. In_Optima)") = False Then MyApp_Par_Dodatkowe.AddNew("Nazwa pola ze statusem importu (pole typu Boolean / Bit (1/0)) (np. In_Optima)", "In_Optima", "Potwierdzenie Poprawnego Importu Dokumentu")
            If MyApp_Par_Dodatkowe.CzyJest("Nazwa pola z Numerem Pełnym Dokumentu do odszukania rekordu dla aktualizacji statusu (np. Trn_NumerPelny)") = False Then MyApp_Par_Dodatkowe.AddNew("Nazwa pola z Numerem Pełnym Dokumentu do odszukania rekordu dla aktualizacji statusu (np. Trn_NumerPelny)", "Trn_NumerPelny", "Potwierdzenie Poprawnego Importu Dokumentu")

            ' The table check runs only on request, and it acts only when the stored mode is the
            ' application-table option.
            If Sprawdz_Czy_Jest_Tabela_JK_PPID = True Then Tabela_Sprawdz_JK_PPID()

        End Sub

        ''' <summary>
        ''' Sprawdza w rejestrze wymagane parametry i wg nich zapisuje status o poprawnym zaimportowaniu dokumentu do int. prog.
        ''' </summary>
        ''' <param name="DokumentHA">Dowolny obiekt typu 'Dokument_HA_Class', w którym utworzony wypełniony jest NumerPełny (przykładp: 32/KP/2020)</param>
        Public Sub PotwierdzImport(DokumentHA As JK_Struktury.Dokument_HA_Class)

            ' Settings are loaded while any cached string is still Nothing, which is the case on
            ' the first call.
            If IsNothing(Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela) = True OrElse IsNothing(Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Update) = True OrElse IsNothing(Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Where) = True OrElse IsNothing(Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie) = True Then
                ' Writing is enabled for any value other than Nie, compared trimmed and without
                ' regard to case, so both Tak options turn it on.
                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Zapisz Potwierdzenie Poprawnego Importu", "Nie").ToString.Trim.ToUpper <> "NIE"
                ' The mode text is read without a default, and it decides below which write path
                ' runs.
                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie = JK_Rejestry.Rejestr_Odczytaj("Zapisz Potwierdzenie Poprawnego Importu", False).ToString.Trim
                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Nazwa tabeli ze statusem importu (np. CDN.TraNag)", "CDN.TraNag")
                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Update = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Nazwa pola ze statusem importu (pole typu Boolean / Bit (1/0)) (np. In_Optima)", "In_Optima")
                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Where = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Nazwa pola z Numerem Pełnym Dokumentu do odszukania rekordu dla aktualizacji statusu (np. Trn_NumerPelny)", "Trn_NumerPelny")
            End If

            ' All three names must be non-blank even in the application-table mode, which never
            ' puts them into SQL.
            If Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela.Trim <> "" AndAlso Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Update.Trim <> "" AndAlso Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Where.Trim <> "" AndAlso Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie = True Then

                'zapis żeby był status:
                Form_Status_Dodaj_Opis("#SDodanie zapisu o poprawnym imporcie dokumentu: " & DokumentHA.NumerPelny, False, "", False, False)

                ' Exact match on the option text: Nie, or any text not listed here, writes nothing
                ' beyond the status line above.
                Select Case Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie
                    Case "Nie"
                    Case "Tak - tabela aplikacji (Inser/Update)"

                        ' The table check is repeated until it succeeds once for this instance.
                        ' The handler only reports the error, and the update or insert below is
                        ' still attempted.
                        If Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Sprawdzenie_Tabeli = False Then
                            Try
                                Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Sprawdzenie_Tabeli = Tabela_Sprawdz_JK_PPID()
                            Catch ex As Exception
                                Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Błąd tworzenia tabeli: " & Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela & "||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                            End Try
                        End If

                        'dodawanie zapisu o imporcie
                        If Tabela_WykonajPolecenie("Update dbo.JK_PPID SET JK_PPID_Status = 1  Where JK_PPID_Identyfikator = '" & Replace(DokumentHA.NumerPelny, "'", "''") & "' ", False, 0) > 0 Then
                            Form_Status_Dodaj_Opis("#ZDodano zapis o poprawnym imporcie dokumentu: " & DokumentHA.NumerPelny, False, "", False, False)
                        Else
                            ' An update that touches no row means the document is new, so a row is
                            ' inserted with status 1 and an empty description. Quotes in the
                            ' number are doubled for the SQL literal, so 12/K'P becomes '12/K''P'.
                            If Tabela_Insert("dbo.JK_PPID", "JK_PPID_Identyfikator, JK_PPID_Status, JK_PPID_Status_Opis", "'" & Replace(DokumentHA.NumerPelny, "'", "''") & "',1,''", "JK_PPID_ID", "JK_PPID_ID", False, 0) > 0 Then Form_Status_Dodaj_Opis("#ZDodano zapis o poprawnym imporcie dokumentu: " & DokumentHA.NumerPelny, False, "", False, False)
                        End If

                    Case "Tak - inna tabela (Update)"
                        ' The configured table and column names go into the statement as written,
                        ' so they must be valid SQL names. With the defaults the command is Update
                        ' CDN.TraNag SET In_Optima = 1 Where Trn_NumerPelny = '32/KP/2020'. Unlike
                        ' the application table, nothing is inserted when no row matches, and then
                        ' no confirmation line is logged.
                        If Tabela_WykonajPolecenie("Update " & Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Tabela & " SET " & Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Update & " = 1  Where " & Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Pole_Where & " = '" & Replace(DokumentHA.NumerPelny, "'", "''") & "' ", False, 0) > 0 Then
                            Form_Status_Dodaj_Opis("#ZDodano zapis o poprawnym imporcie dokumentu: " & DokumentHA.NumerPelny, False, "", False, False)
                        End If
                End Select
            End If

        End Sub

        ''' <summary>
        ''' Sprawdza/tworzenia tabelę JK_PPID na którą zależy IntProg
        ''' </summary>
        Public Function Tabela_Sprawdz_JK_PPID() As Boolean

            ' Loads the mode itself, because the constructor may call this before any import has
            ' filled the field.
            If IsNothing(Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie) = True Then Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie = JK_Rejestry.Rejestr_Odczytaj("Zapisz Potwierdzenie Poprawnego Importu", False).ToString.Trim

            ' Other modes need no table, so the function reports success.
            If Potwierdzenie_Poprawnego_Importu_Dokumentu_Class_Czy_Zapisywac_Potwierdzenie_Gdzie = "Tak - tabela aplikacji (Inser/Update)" Then
                Dim _Istnieje As Boolean
                _Istnieje = False

                'Upewnia się, czy jest tabela:
                Dim BazaDanych = ""
                ' The database name is cut from the connection string. For Data Source=srv;Initial
                ' Catalog=Firma;User ID=u, Mid keeps Initial Catalog=Firma;User ID=u, the Replace
                ' leaves Firma;User ID=u, and the split keeps Firma.
                BazaDanych = Mid(Module_JK_Tabele.Connection_Baza.ConnectionString, InStr(Module_JK_Tabele.Connection_Baza.ConnectionString, "Initial Catalog="))
                BazaDanych = BazaDanych.Replace("Initial Catalog=", "")
                BazaDanych = BazaDanych.Split(";")(0)

                ' A registry mark keyed by database name and application version records a
                ' finished check. While it reads Nie, which is written as the default if missing,
                ' the checks run, so a new version or another database triggers them again.
                If JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Aktualizacje tabel", "Aktualizacja tabeli JK_PPID [" & BazaDanych & "] " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then

                    ' Creates the table with identity key JK_PPID_ID if it is absent, then adds or
                    ' alters each column in turn. Any step that returns Blad_Dodawania ends the
                    ' chain with False.
                    If Tabela_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania <> Tabela_Dodaj_Jezeli_Nie_Ma("dbo", BazaDanych, "JK_PPID", "JK_PPID_ID") Then
                        _Istnieje = True
                        ' Identifier column: nvarchar(50), not nullable, default empty string;
                        ' PotwierdzImport stores the document's full number here.
                        If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania <> Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", BazaDanych, "JK_PPID", "JK_PPID_Identyfikator", "[nvarchar](50)", False, "''") Then
                            _Istnieje = True
                            ' Status column: bit, not nullable, default 0; PotwierdzImport sets it
                            ' to 1.
                            If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania <> Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", BazaDanych, "JK_PPID", "JK_PPID_Status", "[bit]", False, "'0'") Then
                                _Istnieje = True
                                ' Description column: nvarchar(max), the only nullable one.
                                If Tabela_Kolumna_Dodaj_Jezeli_Nie_Ma_wynik.Blad_Dodawania <> Tabela_Kolumna_Zmien_Dodaj_Jezeli_Nie_Ma("dbo", BazaDanych, "JK_PPID", "JK_PPID_Status_Opis", "[nvarchar](max)", True, "''") Then
                                    _Istnieje = True
                                Else
                                    _Istnieje = False
                                End If
                            Else
                                _Istnieje = False
                            End If
                        Else
                            _Istnieje = False
                        End If
                    Else
                        _Istnieje = False
                    End If
                    ' The mark is saved only after all four steps succeed, so a failure is retried
                    ' on the next call.
                    If _Istnieje = True Then JK_Rejestry.Rejestr_ZapiszPath("Aktualizacje tabel", "Aktualizacja tabeli JK_PPID [" & BazaDanych & "] " & My.Application.Info.Version.ToString, "Tak", False)
                Else
                    ' When the mark is already set, the table is taken as present without querying
                    ' the database.
                    _Istnieje = True
                End If

                Return _Istnieje
            Else
                Return True
            End If

        End Function

    End Class

End Class
