' Holds the program's data models and their helpers: license records fetched from a server, an
' in-memory model of an EPP exchange file (header info, documents with line items, goods), and a
' JPK_KR accounting model made of lists. The list-based add and lookup methods create their list
' when it is still Nothing, so callers can add to a freshly declared structure without
' initializing it first. License loading empties Licencje, gets a text reply from
' JK_Komunikacja_Odbierz_Licencje, splits it into records on '^' and fields on '#', builds one
' Licencja per record and passes it to AddNew. Several methods catch exceptions and route them to
' _Bledy_Obsluga_Komunikatow_Catch instead of rethrowing.
Partial Public Class JK_Struktury


  Partial Public Structure Licencje_Class

    ''' <summary>
    ''' Linear search for the first license whose Nip equals _NIP exactly (case-sensitive, no
    ''' trimming). It returns that index, or -1 when nothing matches or an error occurs. Example:
    ''' NIPs {"111", "222"} and _NIP "222" give 1.
    ''' </summary>
    Public Function Oddaj_Licencje_by_NIP_ret_Index(_NIP As String) As Integer

      Dim _return As Integer = -1

      Try

        ' If Licencje is Nothing, reading Length throws; the Catch reports the error and the
        ' method still returns -1.
        For i1 As Integer = 0 To Licencje.Length - 1
          If Licencje(i1).Nip = _NIP Then
            _return = i1
            Exit For
          End If
        Next

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd (Oddaj_Licencje_by_NIP_ret_Index): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

      Return _return

    End Function

    ''' <summary>
    ''' Replaces the current license set with the licenses the server returns for NIP and Aplikacja.
    ''' Nothing is returned; results are read back from Licencje, for example through
    ''' Oddaj_Licencje_by_NIP_ret_Index.
    ''' </summary>
    Public Sub Odczytaj_Licencje_Z_GarlaTo(AdresSerwera As Integer, NIP As String, Optional Aplikacja As String = Nothing)

      Try

        ' Emptying the array before the request means an error reply, a no-license reply, or a
        ' caught exception leaves zero licenses rather than stale ones.
        ReDim Licencje(-1)

        ' When no application name is passed, the running assembly's name is used in the request.
        If IsNothing(Aplikacja) Then
          Aplikacja = My.Application.Info.AssemblyName
        End If

        Dim _Pobrane_Licencje_tekst_do_rozbicia As String = JK_Komunikacja_Odbierz_Licencje(AdresSerwera, NIP, Aplikacja)

        'sprawdzenie czy nie pojawił się błąd
        If Not Left(_Pobrane_Licencje_tekst_do_rozbicia, "Błąd".Length) = "Błąd" Then

          ' Replies meaning no license, timeout, or connection failure are compared
          ' case-insensitively and load nothing. Only the no-license reply is trimmed before
          ' comparison, so the other two must match exactly apart from case.
          If _
            (Not _Pobrane_Licencje_tekst_do_rozbicia.Trim.ToUpper = "BrakLicencji".ToUpper) And
            (Not _Pobrane_Licencje_tekst_do_rozbicia.ToUpper = "The operation has timed out".ToUpper) And
            (Not _Pobrane_Licencje_tekst_do_rozbicia.ToUpper = "Unable to connect to the remote server".ToUpper) _
         Then

            ' Records are separated by '^'. Empty or blank pieces, such as the piece after a
            ' trailing caret, are skipped by the check below.
            Dim _Pobrane_Licencje_Array() As String =
            _Pobrane_Licencje_tekst_do_rozbicia.Split(New Char() {CChar("^")})
            Dim _Pobrana_Licencja_Array() As String = {}

            Dim _Pobrana_Licencja As Licencja

            For ii1 As Integer = 0 To _Pobrane_Licencje_Array.Length - 1

              'sprawdzenia czy licencja została pobrana
              If Not _Pobrane_Licencje_Array(ii1).Trim = "" Then

                'wyciąganie informacji dla licencji
                _Pobrana_Licencja_Array = _Pobrane_Licencje_Array(ii1).Split(New Char() {CChar("#")})

                ' Fields are positional: 0 application, 1 variant, 2 name, 3 to 5 dates, 6 linked
                ' NIPs. A record with fewer than 7 fields throws IndexOutOfRangeException. The
                ' Catch then ends the loop, so licenses already added remain and later records are
                ' not loaded.
                _Pobrana_Licencja = New Licencja
                _Pobrana_Licencja.Nip = NIP                              'zakładam, że licencja została już sprawdzona pod kątem nipu firmy i nie ma sensu tego powtarzać
                _Pobrana_Licencja.Aplikacja = _Pobrana_Licencja_Array(0)
                _Pobrana_Licencja.Wariant = _Pobrana_Licencja_Array(1)
                _Pobrana_Licencja.NazwaDoLicencji = _Pobrana_Licencja_Array(2)
                ' The date fields are converted from text implicitly, which uses the current
                ' culture. Text that cannot be parsed throws and stops loading, just like a short
                ' record.
                _Pobrana_Licencja.DataLicencji = _Pobrana_Licencja_Array(3)
                _Pobrana_Licencja.DataZakupu = _Pobrana_Licencja_Array(4)
                _Pobrana_Licencja.DataAsysty = _Pobrana_Licencja_Array(5)
                _Pobrana_Licencja.PowiazaneNipy = _Pobrana_Licencja_Array(6)

                ' Fields 7 and 8 are optional. A missing or blank field becomes 0. Example: a
                ' record ending "#5#" gives Ile_Pozycji_DEMO 5 and Ile_Pozycji_DEMO_MAX 0.
                ' Non-numeric text throws during the implicit conversion to Integer.
                If _Pobrana_Licencja_Array.Length > 7 Then
                  _Pobrana_Licencja.Ile_Pozycji_DEMO = IIf(_Pobrana_Licencja_Array(7).Trim = "", 0, _Pobrana_Licencja_Array(7))
                Else
                  _Pobrana_Licencja.Ile_Pozycji_DEMO = 0
                End If
                If _Pobrana_Licencja_Array.Length > 8 Then
                  _Pobrana_Licencja.Ile_Pozycji_DEMO_MAX = IIf(_Pobrana_Licencja_Array(8).Trim = "", 0, _Pobrana_Licencja_Array(8))
                Else
                  _Pobrana_Licencja.Ile_Pozycji_DEMO_MAX = 0
                End If

                ' Stamped with the local time of this load, not a value taken from the server
                ' reply.
                _Pobrana_Licencja.DataSprawdzenia = Now

                'dodawanie licencji
                AddNew(_Pobrana_Licencja)
                oo()

              End If

            Next

          End If

        End If

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd (Odczytaj_Licencje_Z_GarlaTo): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

    End Sub

  End Structure

  ''' <summary>
  ''' One license as received from the server or as demo defaults. Dates are DateTime, so a record
  ''' that was never filled holds DateTime.MinValue.
  ''' </summary>
  Public Structure Licencja

    Public Nip As String
    Public Aplikacja As String
    Public Wariant As String
    Public NazwaDoLicencji As String
    Public DataLicencji As DateTime
    Public DataZakupu As DateTime
    Public DataAsysty As DateTime
    Public DataSprawdzenia As DateTime
    Public PowiazaneNipy As String

    Public Ile_Pozycji_DEMO As Integer
    Public Ile_Pozycji_DEMO_MAX As Integer

    ''' <summary>
    ''' A structure always keeps its parameterless constructor. Passing False here leaves every
    ''' field at its default (Nothing strings, zero dates and counts), the same as New Licencja.
    ''' True fills in demo values for the running application.
    ''' </summary>
    Public Sub New(inicjuj_wartosci_domyslne As Boolean)

      If inicjuj_wartosci_domyslne Then
        Nip = ""
        Aplikacja = My.Application.Info.AssemblyName
        Wariant = "DEMO"
        NazwaDoLicencji = "DEMO"
        ' The string is converted to DateTime implicitly. This sentinel marks license, purchase,
        ' and support dates as not set.
        DataLicencji = "1900-01-01"
        DataZakupu = "1900-01-01"
        DataAsysty = "1900-01-01"
        DataSprawdzenia = Now
        PowiazaneNipy = ""
        Ile_Pozycji_DEMO = 0
        Ile_Pozycji_DEMO_MAX = 0
      End If

    End Sub

  End Structure

  ''' <summary>
  ''' EPP file model. The lists stay Nothing until the first add or lookup method touches them.
  ''' </summary>
  Public Structure Plik_EPP_Class
    Public INFO As INFO_Class
    Public Dokumenty As List(Of Dokument_Class)
    Public TOWARY As List(Of TOWAR)
    Public CENNIK As List(Of String)
    Public GRUPYTOWAROW As List(Of String)
    Public CECHYTOWAROW As List(Of String)
    Public TOWARYKODYCN As List(Of String)
    Public TOWARYGRUPYJPKVAT As List(Of String)
    Public WYMAGALNOSCMPP As List(Of String)
    Public DOKUMENTYZNACZNIKIJPKVAT As List(Of String)

    ''' <summary>
    ''' Only the line items are held as a field. Dokument_NAGLOWEK_Class is nested here as a type,
    ''' but no field of that type is declared.
    ''' </summary>
    Public Structure Dokument_Class
      Public Pozycje As List(Of Pozycja_Dokumentu)

      ''' <summary>
      ''' Creates the list on the first add. Items keep their insertion order, and Liczba_porządkowa
      ''' is not set or checked here.
      ''' </summary>
      Public Sub Pozycja_AddNew(Pozycja As Pozycja_Dokumentu)

        If IsNothing(Pozycje) Then Pozycje = New List(Of Pozycja_Dokumentu)

        Pozycje.Add(Pozycja)

      End Sub

      Public Structure Dokument_NAGLOWEK_Class
        Public Typ_dokumentu As String
        Public Status_dokumentu As Status_dokumentu_Enum
        Public Status_rejestracji_fiskalnej_dokumentu As Status_rejestracji_fiskalnej_dokumentu_Enum
        Public Numer_dokumentu As Integer
        Public Numer_dokumentu_dostawcy As String
        ''' <summary>
        ''' Declared without As, so this field is typed Object.
        ''' </summary>
        Public Pelny_numer_dokumentu
        Public Numer_dokumentu_korygowanego As String
        Public Data_wystawienia_dokumentu_korygowanego As DateTime
        Public Numer_zamowienia As String
        Public Magazyn_docelowy As String
        Public Kod_identyfikacyjny_kontrahenta As String
        Public Nazwa_skrocona_kontrahenta As String
        Public Nazwa_pelna_kontrahenta As String
        Public Miasto_kontrahenta As String
        Public Kod_pocztowy_kontrahenta As String
        Public Ulica_i_numer_kontrahenta As String
        Public NIP_kontrahenta As String
        Public Kategoria As String
        Public Podtytul_kategorii As String
        Public Miejsce_wystawienia As String
        Public Data_wystawienia As DateTime
        Public Data_sprzedazy As DateTime
        Public Data_otrzymania As DateTime
        Public Czy_dokument_wystawiany_wg_cen_netto As Boolean
        Public Forma_platności As String
        Public Termin_platnosci As DateTime
        Public Waluta As String
        Public Kurs_waluty As Double
        Public Uwagi As String
        Public Komentarz As String
        Public Dokument_eksportowy As Boolean
        Public Rodzaj_transakcji As RodzajTransakcji_Enum
        Public Panstwo_kontrahenta As String
        Public Prefiks_panstwa_UE_kontrahenta As String
        Public Czy_kontrahent_jest_unijny As Boolean

        ''' <summary>
        ''' The first three members are implicitly 0, 1 and 2. The error state is explicitly 8.
        ''' </summary>
        Public Enum Status_rejestracji_fiskalnej_dokumentu_Enum
          nie_zarejestrowany
          zarejestrowany_raz
          zarejestrowany_wielokrotnie_wiecej_niz_raz
          podczas_rejestracji_wystapil_blad = 8
        End Enum

        Public Enum Status_dokumentu_Enum
          odlozony
          wykonany
          anulowany
          zaksiegowany
        End Enum

      End Structure

      Public Structure Pozycja_Dokumentu
        Public Liczba_porządkowa As Integer
        Public Typ_towaru As Typ_Towaru_Enum
        Public Kod_identyfikacyjny_towaru As String
        Public Rabat_procentowy As Rabat_procentowy_Enum
        Public Rabat_od_ceny As Rabat_od_ceny_Enum
        Public Jednostka_miary As String
        Public Ilosc_towaru_w_jednostce_miary As Double
        Public Ilosc_towaru_w_jednostce_magazynowej As Double
        Public Cena_magazynowa_towaru As Double
        Public Cena_netto_towaru As Double
        Public Cena_brutto_towaru As Double
        Public Wysokosc_stawki As Double
        Public Wartosc_netto_pozycji As Double
        Public Wartosc_VAT As Double
        Public Wartosc_brutto As Double
        Public Koszt_pozycji As Double
        Public Opis_usLugi_jednorazowej As String
        Public Nazwa_usLugi_jednorazowej As String

        ''' <summary>
        ''' -1 and 0 match the numeric values of True and False in Visual Basic, so CInt of a
        ''' Boolean maps directly onto these members.
        ''' </summary>
        Public Enum Rabat_od_ceny_Enum
          od_ceny = -1
          od_wartosci = 0
        End Enum

        Public Enum Rabat_procentowy_Enum
          procentowy = -1
          wartosciowy = 0
        End Enum

        ''' <summary>
        ''' The values are distinct powers of two, so each type occupies its own bit.
        ''' </summary>
        Public Enum Typ_Towaru_Enum
          towar = 1
          usluga = 2
          opakowanie = 4
          komplet = 8
          oplata_dodatkowa = 16
        End Enum

      End Structure

    End Structure

    Public Structure GRUPYKONTRAHENTOW
      Public Kod_identyfikacyjny_kontrahenta As String
      Public Nazwa_grupy As String
    End Structure

    Public Structure INFO_Class
      Public Wersja As String
      Public Cel_komunikacji As Cel_komunikacji_Enum
      Public Strona_kodowa As Strona_kodowa_Enum
      Public Informacja_o_programie As String
      Public Kod_identyfikacyjny_nadawcy As String
      Public Nazwa_skrocona_nadawcy As String
      Public Nazwa_dluga_nadawcy As String
      Public Miasto_nadawcy As String
      Public Kod_pocztowy_nadawcy As String
      Public Adres As String
      Public NIP As String
      Public Kod_magazynu As String
      Public Nazwa_magazynu As String
      Public Opis_magazynu As String
      Public Analityka_magazynu As String
      Public Dane_z_okresu As Boolean
      Public Poczatek_okresu As DateTime
      Public Koniec_okresu As DateTime
      Public Kto_wykonal_komunikacje As String
      Public Kiedy_zostala_wykonana_komunikacja As DateTime
      Public Panstwo As String
      Public Prefiks_panstwa_UE As String
      Public NIP_unijny_nadawcy As String
      Public Czy_nadawca_jest_unijny As Boolean

      Public Enum Cel_komunikacji_Enum
        biuro_rachunkowe '= 0   
        akwizytor '= 1
        centrala '= 2
        inny_cel '= 3
      End Enum

      Public Enum Strona_kodowa_Enum
        ''' <summary>
        ''' Each member's numeric value equals its code page number: 852 for Latin2 and 1250 for the
        ''' Windows Polish page.
        ''' </summary>
        Latin2 = 852
        Windows_polska_strona_kodowa = 1250
      End Enum

    End Structure

    Public Structure KONTRAHENCI
      Public Typ_kontrahenta As Integer
      Public Kod_identyfikacyjny As String
      Public Nazwa_skrocona As String
      Public Nazwa_pelna As String
      Public Miasto As String
      Public Kod_pocztowy As String
      Public Ulica_i_numer As String
      Public NIP As String
      Public REGON As String
      Public Telefon As String
      Public Faks As String
      Public Teleks As String
      Public Adres_poczty_elektronicznej As String
      Public Adres_stron_WWW As String
      Public Nazwisko_i_imie_osoby_kontaktowej As String
      Public Analityka_dostawcy As String
      Public Analityka_odbiorcy As String
      Public Panstwo_kontrahenta As String
      Public Prefiks_panstwa_UE_kontrahenta As String
      Public Czy_kontrahent_jest_unijny As String
      Public Prefiks_panstwa As String
    End Structure

    ''' <summary>
    ''' Goods record. Its own Typ_towaru_Enum has the same values as the document line-item enum but
    ''' is a separate type, so converting between them needs a cast.
    ''' </summary>
    Public Structure TOWAR
      Public Typ_towaru As Typ_towaru_Enum
      Public Kod_identyfikacyjny As String
      Public Kod_towaru_u_producenta_dostawcy As String
      Public Kod_paskowy As String
      Public Nazwa As String
      Public Opis As String
      Public Nazwa_towaru_dla_urządzen_fiskalnych As String
      Public Symbol_SWW As String
      Public Symbol_PKWiU As String
      Public Podstawowa_jednostka_miary As String
      Public Symbol_stawki_podatku_VAT As String
      Public Wysokosc_stawki_podatku_VAT_w_procentach As Double
      Public Symbol_stawki_podatku_VAT_przy_zakupie As String
      Public Wysokosc_stawki_podatku_VAT_przy_zakupie_w_procentach As Double
      Public Ostatnia_cena_zakupu_netto As Double
      Public Cena_zakupu_walutowa As Double
      Public Jednostka_miary_przy_zakupie As String
      Public Kurs_waluty_sluzący_do_kalkulacji_ceny_zakupu As Integer
      Public Symbol_waluty As String
      Public Kod_opakowania_związanego_z_towarem As String
      Public Jednostka_miary_dla_stanu_minimalnego As String
      Public Stan_minimalny As Double
      Public Sredni_czas_dostawy As Integer
      Public Kod_identyfikacyjny_producenta_dostawcy As String
      Public Data_waznosci_jako_konkretny_dzien As DateTime
      Public Data_waznosci_jako_ilosc_dni_od_ostatniej_dostawy As Integer
      Public Jednostka_miary_dla_objetosci As String
      Public Objętosc_towaru As Double
      Public Ilosc_roboczo_godzin_w_jednostce_podstawowej_uslugi As Double
      Public Rodzaj_roboczo_godzin_uslugi As String
      Public Cena_otwarta As Boolean
      Public Uwagi As String
      Public Podstawa_kalkulacji As Double

      Public Enum Typ_towaru_Enum
        towar = 1
        usługa = 2
        opakowanie = 4
        komplet = 8
        oplata_dodatkowa = 16
      End Enum

    End Structure

    ''' <summary>
    ''' Turns a compact digit string into a DateTime. The digits are parsed as Long and pushed
    ''' through the mask "0000-00-00 00:00:00", so 14 digits fill the year, month, day, hour,
    ''' minute, and second slots in order. The resulting text is then converted implicitly. Blank
    ''' input returns Nothing, meaning DateTime.MinValue. Non-numeric input, a Nothing argument, or
    ''' a string too short to form a valid date throws, is reported, and also returns Nothing.
    ''' </summary>
    Function DataSGT_to_Date(Data As String) As DateTime

      Try

        If Data.Trim = "" Then
          Return Nothing
        Else
          Return Format(CLng(Data), "0000-00-00 00:00:00")
        End If

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("#CBłąd", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
        Return Nothing
      End Try

    End Function

    ''' <summary>
    ''' Creates the document list on the first add, then appends. Duplicates are not checked.
    ''' </summary>
    Sub DokumentAddNew(Dokument As Dokument_Class)

      If IsNothing(Dokumenty) Then Dokumenty = New List(Of Dokument_Class)

      Dokumenty.Add(Dokument)

    End Sub

    Sub Add_Towar(_Towar As TOWAR)

      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR)

      TOWARY.Add(_Towar)

    End Sub

    ''' <summary>
    ''' Removes the first entry equal to _Towar by structure equality, meaning every field must
    ''' match. If TOWARY is still Nothing, an empty list is created and nothing is removed.
    ''' </summary>
    Sub Remove_Towar(_Towar As TOWAR)

      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR) Else TOWARY.Remove(_Towar)

    End Sub

    Sub Remove_Towar_by_Kod(_Kod_Towaru As String)

      ' Find returns a default TOWAR when no code matches. Remove then deletes an entry only if
      ' one equals that all-default value, so an unknown code normally removes nothing. Only the
      ' first match is removed.
      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR) Else TOWARY.Remove(TOWARY.Find(Function(T) T.Kod_identyfikacyjny = _Kod_Towaru))

    End Sub

    ''' <summary>
    ''' Same flow as removal by code, but matching on Kod_paskowy.
    ''' </summary>
    Sub Remove_Towar_by_Ean(_EAN_Towaru As String)

      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR) Else TOWARY.Remove(TOWARY.Find(Function(T) T.Kod_paskowy = _EAN_Towaru))

    End Sub

    ''' <summary>
    ''' Returns the first goods record with this code. When none matches, the result is a default
    ''' TOWAR whose Kod_identyfikacyjny is Nothing, and callers can test for that.
    ''' </summary>
    Function Oddaj_Towar_by_KodTowaru(_Kod_Towaru As String) As TOWAR

      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR)

      Return TOWARY.Find(Function(T) T.Kod_identyfikacyjny = _Kod_Towaru)

    End Function

    ''' <summary>
    ''' Same as the lookup by code, but matching on Kod_paskowy. A miss also returns a default
    ''' TOWAR.
    ''' </summary>
    Function Oddaj_Towar_by_Ean(_EAN_Towaru As String) As TOWAR

      If IsNothing(TOWARY) Then TOWARY = New List(Of TOWAR)

      Return TOWARY.Find(Function(T) T.Kod_paskowy = _EAN_Towaru)

    End Function

  End Structure

  Partial Public Structure JK_JPK_KR_Class

    Public Naglowek As Naglowek_Class
    Public Podmiot1 As Podmiot1_Class

    Public ZOiSy As List(Of ZOiS_Class)
    Public Dzienniki As List(Of Dziennik_Class)
    Public KontaZapisyNag As List(Of KontoZapisNag_Class)
    Public KontoZapisPozycje As List(Of KontoZapisPozycje_Class)

    ''' <summary>
    ''' An entry arriving with an empty Guid gets a new one before being stored. This is what lets
    ''' ZOiSy_Oddaj_By_JK_Guid find it later. The assignment changes only the copy passed in, which
    ''' is the copy that gets added.
    ''' </summary>
    Public Sub ZOiSy_AddNew(_ZOiS As ZOiS_Class)

      Try

        If IsNothing(ZOiSy) Then ZOiSy = New List(Of ZOiS_Class)
        If _ZOiS.Guid = Nothing Then _ZOiS.Guid = System.Guid.NewGuid

        ZOiSy.Add(_ZOiS)

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania ZOiS: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

    End Sub

    ''' <summary>
    ''' Returns the first entry whose Guid equals _JK_Guid. It returns Nothing when the list has not
    ''' been created or nothing matches. Unlike the add methods, this one does not create the list.
    ''' </summary>
    Public Function ZOiSy_Oddaj_By_JK_Guid(_JK_Guid As System.Guid) As ZOiS_Class

      If Not IsNothing(ZOiSy) Then

        For Each _ZOiS As ZOiS_Class In ZOiSy
          If _ZOiS.Guid = _JK_Guid Then Return _ZOiS
        Next

      End If

      Return Nothing

    End Function

    ''' <summary>
    ''' Lazily creates the journal list and appends. No identifier is assigned, unlike ZOiSy_AddNew.
    ''' </summary>
    Public Sub Dzienniki_AddNew(_Dziennik As Dziennik_Class)

      Try

        If IsNothing(Dzienniki) Then Dzienniki = New List(Of Dziennik_Class)
        Dzienniki.Add(_Dziennik)

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Dziennik: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

    End Sub

    ''' <summary>
    ''' Same lazy-create-and-append pattern for the entry header list.
    ''' </summary>
    Public Sub KontaZapisyNag_AddNew(_KontoZapisNag As KontoZapisNag_Class)

      Try

        If IsNothing(KontaZapisyNag) Then KontaZapisyNag = New List(Of KontoZapisNag_Class)
        KontaZapisyNag.Add(_KontoZapisNag)

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania (KontaZapisyNag_AddNew): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

    End Sub

    ''' <summary>
    ''' Same pattern for entry line items. Headers and line items sit in separate lists, and no link
    ''' between them is set here.
    ''' </summary>
    Public Sub KontoZapisPozycje_AddNew(_Pozycja As KontoZapisPozycje_Class)

      Try

        If IsNothing(KontoZapisPozycje) Then KontoZapisPozycje = New List(Of KontoZapisPozycje_Class)
        KontoZapisPozycje.Add(_Pozycja)

      Catch ex As Exception
        _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania KontoZapis: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
      End Try

    End Sub

  End Structure


End Class
