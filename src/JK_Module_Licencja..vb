''' <summary>
''' Works out the program's licence state and keeps it in public module fields that the rest of the
''' program reads. JK_Licencja is the main entry point. It decides from the stored "Parametry" and
''' "CurrentState" values and their dates whether a refresh is needed, reads the company NIP, and
''' refreshes through FTP_Licencja or through the values left by JK_Licencja_HASP, then sets
''' _Czy_Wersja_Demo and may mail a support notice. The Przetlumacz_* functions parse the stored
''' licence text, in its ';' or '#' layout, into fields, arrays or a structure, and
''' JK_Licencja_Oddaj_Opcje reads option bits from _Licencja_WersjaNr. JK_Czy_Demo and
''' JK_Czy_Demo_DLL show the demo window; other functions match NIPs against databases, compare the
''' build date with the support date, and upload acceptance or usage records. JK_Licencja_HASP has
''' to run before JK_Licencja for the HASP path to be taken, because an empty _Licencja_Numer_HASP
''' selects FTP_Licencja.
''' </summary>
Public Module Module_JK_Licencja

    ''' <summary>
    ''' Held in memory only. JK_UploadFile_UzyciaAplikacji_Timer sets it to Now when the stored key
    ''' is missing, after an upload, or when it is more than a day old. That method then compares
    ''' its calendar day with today's.
    ''' </summary>
    Public _Data_ostatniego_uruchomienia_Aplikacji As Date

    Public _Button_ZaplacZaAplikacje_Ukrywaj_Zawsze As Boolean = False    'Przycisk "Zapłać za aplikację" ukrywa się zawsze!

    ''' <summary>
    ''' JK_Licencja recomputes it from whether _Licencja_Wersja equals "DEMO", and JK_Czy_Demo
    ''' overwrites it from the licence date. JK_Czy_Demo_DLL counts calls toward the demo window
    ''' only while it is True.
    ''' </summary>
    Public _Czy_Wersja_Demo As Boolean = True   'TRUE = Wersja DEMO (jeśli DEMO "_Czy_Sprawdzac" i tak brane są pod uwagę, niezależnie od wartości)
    ''' <summary>
    ''' Worked: starting from 0, sixteen demo calls raise it to 16. On the seventeenth call 16 &gt;
    ''' 15, so the window opens and the counter returns to 0, giving one window per seventeen calls.
    ''' </summary>
    Private Licz_DEMO As Integer = 0   'Licznik wywołania okna aktywacji programu podczas pracy, gdy wersja jest na DEMO
    ''' <summary>
    ''' JK_Licencja sets it True after evaluating the licence, and so does the first JK_Czy_Demo_DLL
    ''' call. While it is False, JK_Czy_Data_Produkcji_OK may open the support window and
    ''' JK_Czy_Demo_DLL runs JK_Czy_Demo once.
    ''' </summary>
    Private _Czy_Wersja_Demo_sprawdzono As Boolean = False
    Public _Czy_Sprawdzac As Boolean = True 'FALSE = Wyłaczenia okna Aktywacji podczas wersji DEMO lub nieaktywnej Licnecji

    ''' <summary>
    ''' When Licencja_Kontrola_NIPow_W_Bazie is called with _Czy_NIPy_Powiazane True, it splits this
    ''' text on ';' and adds each part to the NIP list it searches for.
    ''' </summary>
    Public _Licencja_Dodatkowe_Bazy_NIPy As String = ""          'Wartość pobrana z podanej Tabeli i Pola _Licencja_Baza_i_Pole_NIPu
    '--------------- To, co pobiera się z pliku z Licencją
    Public _Licencja_Text As String = "Wersja NIE jest zarejestrowana !"
    ''' <summary>
    ''' The "DEMO" placeholders matter in the date tests. Dates are compared as "yyyy-MM-dd"
    ''' strings, and a letter sorts after every digit, so "DEMO" is never less than today's string
    ''' and is never marked expired. JK_Czy_Demo treats a licence date equal to "DEMO" as demo.
    ''' </summary>
    Public _Licencja_Data_Licencji As String = "DEMO"
    Public _Licencja_Data_Zakupu As String = "DEMO"
    Public _Licencja_Wersja As String = "DEMO"
    Public _Licencja_NIP As String = ""
    ''' <summary>
    ''' Both JK_Licencja_Oddaj_Opcje overloads read it as a bit mask. It is filled from the text
    ''' after the first space of the version, so "X 5" gives 5.
    ''' </summary>
    Public _Licencja_WersjaNr As Integer = "0"
    Public _Licencja_Asysta As String = "DEMO"
    Public _Licencja_Asysta_Wygasla As Boolean = True
    ''' <summary>
    ''' The support mail in JK_Licencja tests this flag before _Licencja_Asysta_Wygasla. While it is
    ''' True the text says "wygasa", even if _Licencja_Asysta_Wygasla is also True.
    ''' </summary>
    Public _Licencja_Asysta_Wygasa As Boolean = True
    Public _Licencja_Data_Produkcji As String = ""

    ''' <summary>
    ''' JK_Licencja_HASP makes it non-empty. JK_Licencja and Sprawdz_Licencje_Bazy then skip
    ''' FTP_Licencja and work from the HASP fields.
    ''' </summary>
    Public _Licencja_Numer_HASP As String = ""    'Numer HASP z pliku Licencja
    Public _Licencja_Numer_HASP_Zgodny As Boolean = False    'TRUE = Numer HASP z pliku Licencja jest równy numerowi HASP z zapisanego wcześniei Registry
    ''' <summary>
    ''' Sprawdz_Licencje_Bazy splits this text on every run of non-alphanumeric characters. Any
    ''' separator between NIPs therefore works, but a dash inside one NIP splits it in two.
    ''' </summary>
    Public _Licencja_Numer_HASP_NIP As String = ""          'Numer NIP podpięty do numeru HASP w bazie danych na stronie
    Public _Licencja_Wersja_HASP As String = "DEMO"    'Wersja HASP z pliku Licencja
    ''' <summary>
    ''' JK_Licencja_HASP assigns an Integer here. JK_Licencja converts the text back when it copies
    ''' it into the Integer _Licencja_WersjaNr.
    ''' </summary>
    Public _Licencja_WersjaNr_HASP As String = "DEMO"    'Odne, co powyżej
    Public _Licencja_Cena_Asysty As Double = 0.0 'Cena za asystę

    Public _Licencja_Ile_Pozycji_DEMO As Integer = 0
    Public _Licencja_Ile_Pozycji_DEMO_MAX As Integer = 0
    '---------------

    Public _Wymus_Pobranie_Licencji As Boolean = False  'TRUE - Wymusza pobranie Licencji z bazy w momencie wywołania JK_Licencja()

    Private BackgroundWorker_Licencja1 As New ComponentModel.BackgroundWorker()
    Private BackgroundWorker_Licencja2 As New ComponentModel.BackgroundWorker()
    Private BackgroundWorker_Licencja3 As New ComponentModel.BackgroundWorker()
    ''' <summary>
    ''' Returns True when the NIP matches any of three sources: the bank-account lookup of the
    ''' accounts in cdn.BnkRachunki, a NIP entry in CDN.DeklElem, or a NIP entry in CDN.Firma. The
    ''' NIP is the given one, else _Licencja_NIP, optionally with the ';'-separated extra NIPs. Each
    ''' source sets its own flag, and the result is their OR.
    ''' </summary>
    Public Function Licencja_Kontrola_NIPow_W_Bazie(Optional _NIP_do_Sprawdzenia As String = Nothing, Optional _Czy_NIPy_Powiazane As Boolean = False) As Boolean
        Dim wynik As Boolean = False

        ' Builds an SQL IN list and doubles any single quote. Worked: _Licencja_NIP "111",
        ' _Licencja_Dodatkowe_Bazy_NIPy "222;333" and _Czy_NIPy_Powiazane True give
        ' "'111','222','333'", because each ';' becomes "','" inside the outer quotes.
        Dim _nazwa As String = "'" & _Licencja_NIP.Replace("'", "''") & "'"
        If IsNothing(_NIP_do_Sprawdzenia) = False Then
            _nazwa = "'" & _NIP_do_Sprawdzenia.Replace("'", "''") & "'"
        End If
        If _Czy_NIPy_Powiazane = True And _Licencja_Dodatkowe_Bazy_NIPy.Trim <> "" Then
            _nazwa += ",'" & _Licencja_Dodatkowe_Bazy_NIPy.Replace("'", "''").Replace(";", "','") & "'"
        End If
        Dim _Biala_Lista_Rachunkow_Bankowych_Wynik As Boolean = False

        '-----------------------------------------
        'Biała Lista Rachunków Bankowych
        Dim Tab_Kont As DataTable = Tabela_Select("BRa_RachunekNr", "cdn.BnkRachunki", " BRa_Typ = 2 and BRa_IBAN = 1 and BRa_RachunekNr <> '' ", "", False, 0)
        If Tab_Kont.Rows.Count > 0 Then
            Dim _Numery_Kont As String = ""
            For Each _Row As DataRow In Tab_Kont.Rows
                If _Numery_Kont.Trim <> "" Then _Numery_Kont += ","
                _Numery_Kont += _Row.Item("BRa_RachunekNr")
            Next
            ' The stored "Parenetry5" value is two JK_CRC32_Oddaj results joined by ';'. A missing
            ' key is created with the result for "0000-00-00" first, and the next test reads that
            ' as "never checked".
            Dim _record_C As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Parenetry5", JK_CRC32_Oddaj("0000-00-00") & ";" & JK_CRC32_Oddaj(My.Application.Info.DirectoryPath))
            ' The lookup runs when the marker is still the initial one, or when it differs from
            ' today's date part plus the current accounts part. The marker is rewritten after each
            ' run. A second call on the same day with the same accounts therefore skips the
            ' lookup, and this source contributes False.
            If _record_C.Split(";")(0) = JK_CRC32_Oddaj("0000-00-00") Or _record_C <> JK_CRC32_Oddaj(Format(Now(), "yyyy-MM-dd")) & ";" & JK_CRC32_Oddaj(_Numery_Kont) Then     ' Lub sprawdzane jest poprawne numery NIP podpięte do HASP'a
                Dim _BL_Obsluga = Obsluga_Biala_Lista_Wiele_RachunkowBankowych(_Numery_Kont.Split(","))
                For Each item As KeyValuePair(Of String, String) In _BL_Obsluga.RachunkiBankowe
                    ' A match is any key of RachunkiBankowe that occurs as a substring of the
                    ' quoted NIP list. The first match ends the loop.
                    If InStr(_nazwa, item.Key) > 0 Then
                        _Biala_Lista_Rachunkow_Bankowych_Wynik = True
                        Exit For
                    End If
                Next
                ' Written whether or not a match was found, which is what limits the lookup to
                ' once per day for a given set of accounts.
                Rejestr_Zapisz("Parenetry5", JK_CRC32_Oddaj(Format(Now(), "yyyy-MM-dd")) & ";" & JK_CRC32_Oddaj(_Numery_Kont), False)
            End If
        End If
        '------------------------

        Dim Czy_BL_Podmiot As Boolean = False
        ' Uses the IN list built above. The LIKE test limits the search to entries whose
        ' description contains "nip".
        Tab_Kont = Tabela_Select("COUNT(DkE_DkEID) AS Expr1", "CDN.DeklElem", "(DkE_Opis LIKE N'%nip%') AND (DkE_WartoscTekst in  (" & _nazwa & ") )", "", False, 0)
        If Tab_Kont.Rows.Count > 0 Then
            Czy_BL_Podmiot = True
        End If
        Dim Czy_BL_Firmy As Boolean = False
        Tab_Kont = Tabela_Select("COUNT(Fir_FirID) AS Expr1", "CDN.Firma", "(Fir_Opis LIKE N'%nip%') AND (Fir_Wartosc in (" & _nazwa & ") )", "", False, 0)
        If Tab_Kont.Rows.Count > 0 Then
            Czy_BL_Firmy = True
        End If

        If _Biala_Lista_Rachunkow_Bankowych_Wynik = True Or Czy_BL_Podmiot = True Or Czy_BL_Firmy = True Then
            wynik = True
        Else
        End If

        Return wynik
    End Function

    ''' <summary>
    ''' Reads option bits from the binary text of 10000 + _Licencja_WersjaNr, taking the last
    ''' _Ile_Jest_W_Sumie_Opcji digits: option 1 is the leftmost of them and option N is the final
    ''' digit. The low four bits of 10000 are zero, so for four options and a value below 16 those
    ''' digits are the value's own bits. Worked: 5 gives 10005 = "10011100010101" (14 digits); with
    ''' four options, option 1 reads digit 11 ("0") and option 4 reads digit 14 ("1"). Any
    ''' conversion or range error returns False.
    ''' </summary>
    Public Function JK_Licencja_Oddaj_Opcje(_Numer_Opcji As Integer, _Ile_Jest_W_Sumie_Opcji As Integer) As Boolean
        Try
            Dim Ktora_Licencja As Integer
            Ktora_Licencja = Mid(Convert.ToString(10000 + _Licencja_WersjaNr, 2), Len(Convert.ToString(10000 + _Licencja_WersjaNr, 2)) - _Ile_Jest_W_Sumie_Opcji + _Numer_Opcji, 1)
            Return IIf(Ktora_Licencja = 1, True, False)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pads the binary text of _Licencja_WersjaNr with zeros to 20 digits and reads position 21 -
    ''' _Numer_Opcji, so option 1 is the least significant bit. Worked: 5 = "101" makes option 1
    ''' True, option 2 False and option 3 True. A value needing more than 20 binary digits, or an
    ''' option number outside 1..20, ends in the Catch and returns False.
    ''' </summary>
    Public Function JK_Licencja_Oddaj_Opcje(_Numer_Opcji As Integer) As Boolean
        Try
            Dim Ktora_Opcja As String
            Dim Licencja As String = Convert.ToString(_Licencja_WersjaNr, 2)
            Dim Licencja2 As String = Space(20 - Licencja.Length).Replace(" ", "0") & Licencja

            Ktora_Opcja = Mid(Licencja2, 21 - _Numer_Opcji, 1)
            Return IIf(Ktora_Opcja = 1, True, False)
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds one ';'-separated record and passes it, with the accept/reject flag and the document
    ''' kind ("Licencji" or "Gwarancji"), to JK_UploadFile_AkceptacjaLicencji. The field order is:
    ''' assembly name, version, computer name, OS name, user name, timestamp, NIP, company name,
    ''' stored server number, public IP. As a side effect it sets _Licencja_NIP from the same
    ''' sources JK_Licencja uses. Any exception shows a message box and returns False.
    ''' </summary>
    Public Function JK_UploadFile_Akceptacja_LicencjiGwarancji_Przygotuj(_Czy_Akceptacja As Boolean, _My_Application As Object, _My_Computer As Object, _My_User As Object, _Licencja_Gwarancja As String) As Boolean
        Try
            Dim Tekst As String = ""
            Tekst += _My_Application.Info.AssemblyName.Trim & ";"
            Tekst += _My_Application.Info.Version.ToString.Trim & ";"
            Tekst += _My_Computer.Name.ToString.Trim & ";"
            Tekst += _My_Computer.Info.OSFullName.ToString.Trim & ";"
            Tekst += _My_User.Name.Trim & ";"
            Tekst += Format(Now(), "yyyy-MM-dd HH:mm:ss") & ";"

            'Żeby sprobować dodać Nazwę firmy i NIP
            Dim Tab As DataTable = Nothing
            If _Czy_Jest_SQL Then
                If _Wspolpraca_Z_Optima Then
                    ' Rows are ordered by Fir_Numer. The first row, the lowest of the three
                    ' numbers, is used as the NIP, and the second and third rows are joined with a
                    ' space as the name. With fewer than three rows, the Rows(1)/Rows(2) access
                    ' throws into the Catch.
                    Tab = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101 or Fir_Numer=1156 or Fir_Numer=1157", "Fir_Numer", False, 0)
                    If Not IsNothing(Tab) Then
                        If Tab.Rows.Count > 0 Then
                            Tekst += Tab.Rows(0).Item("Fir_Wartosc") & ";"
                            _Licencja_NIP = Tab.Rows(0).Item("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
                            Tekst += (Tab.Rows(1).Item("Fir_Wartosc").ToString.Trim & " " & Tab.Rows(2).Item("Fir_Wartosc")).ToString.Trim & ";"
                        End If
                    End If
                    Tab = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=2222", "", False, 0)
                    If Not IsNothing(Tab) Then
                        If Tab.Rows.Count > 0 Then
                            'Nic nie robimy z nazwami tej tabeli !!!
                        End If
                    End If
                Else
                    If _Wspolpraca_Z_Subiekt Then
                        Tab = Tabela_Select("pd_LicNIP, pd_LicNazwaFirmy", "pd__Podmiot", "", "", False, 0)
                        If Not IsNothing(Tab) Then
                            If Tab.Rows.Count > 0 Then
                                ' When pd_LicNIP is blank after spaces and dashes are removed, the
                                ' NIP and full name come from the newest adr__Ewid row of the
                                ' filtered type, ordered by adr_Id then adr_IdWersja descending.
                                ' An empty pd__Podmiot table takes the same fallback in the Else
                                ' branch.
                                If Tab.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "").Trim = "" Then
                                    Tab = Tabela_Select("adr_NIP, adr_NazwaPelna", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                    If Tab.Rows.Count > 0 Then
                                        Tekst += Replace(Replace(Tab.Rows(0).Item("adr_NIP"), " ", ""), "-", "") & ";"
                                        _Licencja_NIP = Tab.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                        Tekst += Tab.Rows(0).Item("adr_NazwaPelna").ToString.Trim & ";"
                                    End If
                                Else
                                    Tekst += Replace(Replace(Tab.Rows(0).Item("pd_LicNIP"), " ", ""), "-", "") & ";"
                                    _Licencja_NIP = Tab.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "")
                                    Tekst += Tab.Rows(0).Item("pd_LicNazwaFirmy").ToString.Trim & ";"
                                End If
                            Else
                                Tab = Tabela_Select("adr_NIP, adr_NazwaPelna", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                If Tab.Rows.Count > 0 Then
                                    Tekst += Replace(Replace(Tab.Rows(0).Item("adr_NIP"), " ", ""), "-", "") & ";"
                                    _Licencja_NIP = Tab.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                    Tekst += Tab.Rows(0).Item("adr_NazwaPelna").ToString.Trim & ";"
                                End If
                            End If
                        End If
                    Else
                        ' Without either partner flag, and also without SQL, the NIP and name come
                        ' from the stored "NIP" and "Nazwa" settings.
                        Tekst += Rejestr_Odczytaj("NIP", False) & ";" & Rejestr_Odczytaj("Nazwa", False) & ";"
                        _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                    End If
                End If
            Else
                Tekst += Rejestr_Odczytaj("NIP", False) & ";" & Rejestr_Odczytaj("Nazwa", False) & ";"
                _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
            End If

            'Serwer Licencji
            Dim Serwer_Licencji_IP As String
            ' When no server number is stored, "1" is written first, so reading "Serwer Licencji"
            ' for the record always finds a value.
            If Not Rejestr_Czy_jest("Serwer Licencji", False) Then
                Rejestr_Zapisz("Serwer Licencji", "1", False)
                Serwer_Licencji_IP = "ftp://ftp.serwer1.example/"
            Else
                Dim _Server_Nr As String = Rejestr_Odczytaj("Serwer Licencji", False).ToString.Trim
                Select Case _Server_Nr
                    Case "1" : Serwer_Licencji_IP = "ftp://ftp.serwer1.example/"
                    Case "2" : Serwer_Licencji_IP = "ftp://ftp.serwer2.example/"
                    Case "3" : Serwer_Licencji_IP = "ftp://ftp.serwer3.example/"
                End Select
            End If
            Tekst = JK_LastChar(Tekst, ";") & Rejestr_Odczytaj("Serwer Licencji", False).ToString.Trim & ";"

            'ADRES EXTERNAL IP
            Tekst = JK_LastChar(Tekst, ";") & Pobrany_Publiczny_Adres_IP & ";"

            Return JK_UploadFile_AkceptacjaLicencji(_Czy_Akceptacja, Tekst, _Licencja_Gwarancja)

        Catch ex As Exception
            Dim Info As Object = ""
            MessageBox.Show(ex.Message, "Błąd wysyłania", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the daily usage upload on a background thread with below-normal priority. IsBackground
    ''' lets the process exit without waiting for the thread.
    ''' </summary>
    Public Sub JK_UploadFile_UzyciaAplikacji_Timer_async()
        Dim N_Thread As New Threading.Thread(AddressOf JK_UploadFile_UzyciaAplikacji_Timer)
        N_Thread.IsBackground = True
        N_Thread.Priority = Threading.ThreadPriority.BelowNormal
        N_Thread.Start()
    End Sub

    ''' <summary>
    ''' Works on the in-memory _Data_ostatniego_uruchomienia_Aplikacji. It writes the settings key
    ''' only when the key is missing or after an upload, and never reads the stored value back.
    ''' </summary>
    Private Sub JK_UploadFile_UzyciaAplikacji_Timer()
        If Rejestr_Czy_jest("Data ostatniego uruchomienia", False) = False Then
            _Data_ostatniego_uruchomienia_Aplikacji = Now()
            Rejestr_Zapisz("Data ostatniego uruchomienia", Format(_Data_ostatniego_uruchomienia_Aplikacji, "yyyy-MM-dd HH:mm:ss"), False)
        End If

        ' Jeśli data jest starsza niż 1 (24 godziny), to się nie wysyła.
        If _Data_ostatniego_uruchomienia_Aplikacji < Now.AddDays(-1) Then
            _Data_ostatniego_uruchomienia_Aplikacji = Now()
        End If

        ' Sends at most once per calendar day. Worked: a time from late yesterday, still within 24
        ' hours, has an earlier "yyyy-MM-dd" string than today, so the usage is uploaded and Now
        ' is stored. A time older than 24 hours was reset to Now just above, so its day equals
        ' today and nothing is sent on that call.
        If Format(_Data_ostatniego_uruchomienia_Aplikacji, "yyyy-MM-dd") < Format(Now(), "yyyy-MM-dd") Then
            JK_UploadFile_UzyciaAplikacji(My.Application, My.Computer, My.User)
            _Data_ostatniego_uruchomienia_Aplikacji = Now()
            Rejestr_Zapisz("Data ostatniego uruchomienia", Format(_Data_ostatniego_uruchomienia_Aplikacji, "yyyy-MM-dd HH:mm:ss"), False)
        End If
    End Sub

    ''' <summary>
    ''' Shows the licence agreement and uploads the answer either way. Only an OK returns the
    ''' upload's result; a refusal always returns False.
    ''' </summary>
    Public Function JK_Licencja_Akceptacja() As Boolean
        Dim _Form As New JK_Form_Licencja
        _Form.TSSLabel_NazwaOkna.Text = "JK_API_Optima"
        _Form.RichTextBox1.Rtf = My.Resources.JK_Umowa_Licencyjna1
        Dim _Odpowiedz As DialogResult = _Form.ShowDialog()
        If _Odpowiedz = DialogResult.OK Then
            Return JK_UploadFile_Akceptacja_LicencjiGwarancji_Przygotuj(True, My.Application, My.Computer, My.User, "Licencji")
        Else
            JK_UploadFile_Akceptacja_LicencjiGwarancji_Przygotuj(False, My.Application, My.Computer, My.User, "Licencji")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same flow as JK_Licencja_Akceptacja, but shows the warranty terms and sends "Gwarancji" as
    ''' the document kind. The form's caption is left as designed.
    ''' </summary>
    Public Function JK_Gwarancja_Akceptacja() As Boolean
        Dim _Form As New JK_Form_Licencja
        _Form.RichTextBox1.Rtf = My.Resources.JK_Warunki_Gwarancji1

        Dim _Odpowiedz As DialogResult = _Form.ShowDialog()
        If _Odpowiedz = DialogResult.OK Then
            Return JK_UploadFile_Akceptacja_LicencjiGwarancji_Przygotuj(True, My.Application, My.Computer, My.User, "Gwarancji")
        Else
            JK_UploadFile_Akceptacja_LicencjiGwarancji_Przygotuj(False, My.Application, My.Computer, My.User, "Gwarancji")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Stores caller-supplied licence values. The version parameters shadow the module fields of
    ''' the same name, so they land only in the _HASP fields, and JK_Licencja copies them across
    ''' when it refreshes. A non-empty _Licencja_Numer_HASP then makes JK_Licencja and
    ''' Sprawdz_Licencje_Bazy use these values instead of FTP_Licencja.
    ''' </summary>
    Public Sub JK_Licencja_HASP(_Numer_HASP As String, _Numery_NIP As String, _Nazwa_BR As String, _Licencja_Data_Do As String, _Licencja_Asysta_Do As String, _Licencja_Wersja As String, _Licencja_WersjaNr As Integer)
        _Licencja_Numer_HASP = _Numer_HASP    'Numer HASP z pliku Licencja
        _Licencja_Numer_HASP_NIP = _Numery_NIP          'Numer NIP podpięty do numeru HASP w bazie danych na stronie
        _Licencja_Text = _Nazwa_BR
        _Licencja_Data_Licencji = _Licencja_Data_Do
        _Licencja_Asysta = _Licencja_Asysta_Do
        _Licencja_Asysta_Wygasla = False
        _Licencja_Wersja_HASP = _Licencja_Wersja
        _Licencja_WersjaNr_HASP = _Licencja_WersjaNr    'Odne, co powyżej
    End Sub

    ''' <summary>
    ''' Returns True when there is no dated support (blank or "DEMO"), or when the build date from
    ''' Data_Produkcji is not later than the first ten characters of _Licencja_Asysta. A later
    ''' build, or any parse error, returns False. Because only ten characters are parsed, a " Asysta
    ''' wygasła!" suffix appended by JK_Licencja still parses, while the bare text "Asysta wygasła!"
    ''' fails CDate and goes to the Catch.
    ''' </summary>
    Public Function JK_Czy_Data_Produkcji_OK() As Boolean
        Dim wynik As Boolean = False
        Try
            If _Licencja_Asysta.Trim <> "" And _Licencja_Asysta.Trim <> "DEMO" Then
                _Licencja_Data_Produkcji = Data_Produkcji()
                If Format(CDate(Mid(_Licencja_Data_Produkcji.Trim, 1, 10)), "yyyy-MM-dd") > Format(CDate(Mid(_Licencja_Asysta.Trim, 1, 10)), "yyyy-MM-dd") Then
                    'Data utworzenia aplikacji jest większa niż data asysty
                    If _Czy_Wersja_Demo_sprawdzono = False Then
                        ' Both settings keys are created on first use, holding "NIE" and today's
                        ' date, so the test below can always read them.
                        If Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście", False) = False Then Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                        If Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście (data)", False) = False Then Rejestr_Zapisz("Czy przeczytany komunikat o Asyście (data)", Format(Now, "yyyy-MM-dd"), False)

                        ' The window opens when the flag is not "TAK" or its date is more than ten
                        ' days old. Worked: a date stored eleven days ago plus 10 days is
                        ' yesterday, which sorts before today, so the flag is reset to "NIE" and
                        ' the window shows. This method writes neither "TAK" nor a new date.
                        If Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście", False).ToString.Trim.ToUpper <> "TAK" Or Format(CDate(Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście (data)", False)).AddDays(10), "yyyy-MM-dd") < Format(Now, "yyyy-MM-dd") Then
                            Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                            Dim _frm As New JK_Form_Autor
                            _frm.ShowDialog()
                        End If
                    End If
                Else
                    wynik = True
                    Return wynik
                End If
            Else
                wynik = True
                Return wynik
            End If

        Catch ex As Exception
            ' Same prompt as the Try branch. A support or build date that cannot be parsed still
            ' leads to the window if the demo check has not run yet.
            If _Czy_Wersja_Demo_sprawdzono = False Then
                If Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście", False) = False Then Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                If Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście (data)", False) = False Then Rejestr_Zapisz("Czy przeczytany komunikat o Asyście (data)", Format(Now, "yyyy-MM-dd"), False)
                If Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście", False).ToString.Trim.ToUpper <> "TAK" Or Format(CDate(Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście (data)", False)).AddDays(10), "yyyy-MM-dd") < Format(Now, "yyyy-MM-dd") Then
                    Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "NIE", False)
                    Dim _frm As New JK_Form_Autor
                    _frm.ShowDialog()
                End If

            End If
            wynik = False
        End Try
        Return wynik
    End Function

    ''' <summary>
    ''' Reads the linker time stamp from the PE header of the program's .exe. The 32-bit value at
    ''' file offset 60 points to the PE signature, and the time stamp lies 8 bytes after it, past
    ''' the 4-byte signature, the machine field and the section count. Only 2048 bytes are read, so
    ''' a header pointer near or past that end makes BitConverter throw, and callers such as
    ''' JK_Czy_Data_Produkcji_OK catch it.
    ''' </summary>
    Private Function Data_Produkcji() As String
        Dim data As Date
        Const HeaderOffset As Integer = 60
        Const LinkerTimestampOffset As Integer = 8
        ' Ścieżka do pliku exe
        Dim b(2047) As Byte
        Dim s As System.IO.Stream = Nothing
        Try
            ' Adds the "\" separator only when the folder path does not already end with one.
            s = New System.IO.FileStream((My.Application.Info.DirectoryPath & IIf(Right(My.Application.Info.DirectoryPath, 1) = "\", "", "\") & My.Application.Info.AssemblyName & ".exe").ToString, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            s.Read(b, 0, 2048)
        Finally
            If Not s Is Nothing Then
                s.Close()
            End If
        End Try

        ' Pozycja 'bajtu' przechowującego informację
        ' o czasie powstania exe/dll
        Dim i As Integer = BitConverter.ToInt32(b, HeaderOffset)

        ' Czas powstania w sekundach od 1970 roku
        Dim SecondsSince1970 As Integer = BitConverter.ToInt32(b, i + LinkerTimestampOffset)
        ' The stamp counts seconds from the Unix epoch in UTC. Worked: 86400 seconds gives the
        ' following day at 00:00.
        data = New DateTime(1970, 1, 1, 0, 0, 0)
        data = data.AddSeconds(SecondsSince1970)
        ' Poprawa wartości na strefę czasową bieżącego komputera
        data = data.AddHours(TimeZone.CurrentTimeZone.GetUtcOffset(data).Hours)

        Return data
    End Function

    ''' <summary>
    ''' Runs in four phases: decide from stored values whether a refresh is needed, read the company
    ''' NIP, refresh when needed or when _Wymus_Pobranie_Licencji is set, then derive
    ''' _Czy_Wersja_Demo and possibly send a support notice. The two parameters choose which
    ''' database supplies the NIP. They are used instead of the module-level _Wspolpraca_Z_* fields.
    ''' </summary>
    Public Sub JK_Licencja(Wspolpraca_Z_Optima As Boolean, Wspolpraca_Z_Subiekt As Boolean)

        Rejestr_Zapisz("Ścieżka do programu", My.Application.Info.DirectoryPath, False)

        ' "Parametry3" is written at the end of every run. The three older keys are therefore
        ' deleted only on a run that finds it missing.
        If Rejestr_Czy_jest("Parametry3", False) = False Then
            Rejestr_Usun("Parametry")
            Rejestr_Usun("Parametry1")
            Rejestr_Usun("Parametry2")
        End If

        Dim Przekopiowac_Licencje As Boolean = False

        If Rejestr_Czy_jest("Parametry1", False) Then
            ' Tests the in-memory fields, not stored ones. On a first call they still hold "DEMO",
            ' which never sorts below a date string, so this test alone does not force a refresh.
            Dim _Licencja_Data_Licencji_Wygasla As Boolean = _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd")
            Dim _Asysta_Wygasla As Boolean = _Licencja_Asysta.Trim < Format(Now.Date, "yyyy-MM-dd")
            If _Licencja_Data_Licencji_Wygasla Or _Asysta_Wygasla Then
                Przekopiowac_Licencje = True
            Else
                If Rejestr_Czy_jest("Parametry", False) = False Then
                    Przekopiowac_Licencje = True
                Else
                    ' The text returned by JK_Kr comes in two layouts: one with a ';' that has the
                    ' version before it, and one with '#'-separated fields.
                    Dim Parametry_2 As String = JK_Kr(Rejestr_Odczytaj("Parametry", False), False, "DLL")

                    'Pierwsza porcja zaszyfrowanej Licencji
                    If InStr(Parametry_2, ";") Then                'Nowy styl z Numerem wersji
                        ' In the ';' layout the version is everything before the first ';', and
                        ' its number is whatever follows the version's first space. The last 11
                        ' characters are cut off the licence text and used as the date. Worked:
                        ' for a 40-character value, Mid from position 30 returns characters 30 to
                        ' 40, eleven in all.
                        _Licencja_Wersja = Mid(Parametry_2, 1, InStr(Parametry_2, ";") - 1)
                        _Licencja_WersjaNr = Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1)
                        _Licencja_Text = Mid(Parametry_2, InStr(Parametry_2, ";") + 1, Len(Mid(Parametry_2, InStr(Parametry_2, ";") + 1)) - 11)
                        _Licencja_Data_Licencji = Mid(Parametry_2, Len(Parametry_2) - 10)
                        _Licencja_Asysta = Mid(Parametry_2, Len(Parametry_2.Trim) - 10)
                    Else                                    'Stary styl bez numeru wersji
                        ' In the '#' layout, field 0 is "version number", field 1 the licence
                        ' text, field 2 the licence date and field 4 the support date; field 3 is
                        ' not read here. A field 0 without a space falls back to "STANDARD" and 0.
                        If InStr(Parametry_2.Split("#")(0), " ") > 0 Then
                            _Licencja_Wersja = (Parametry_2.Split("#")(0).Split(" ")(0).Trim & " " & Parametry_2.Split("#")(0).Split(" ")(1).Trim).Trim
                            _Licencja_WersjaNr = Parametry_2.Split("#")(0).Split(" ")(1).Trim
                        Else
                            _Licencja_Wersja = "STANDARD"
                            _Licencja_WersjaNr = 0
                        End If
                        _Licencja_Text = Parametry_2.Split("#")(1)
                        _Licencja_Data_Licencji = Parametry_2.Split("#")(2)
                        _Licencja_Asysta = Parametry_2.Split("#")(4)
                    End If
                    If _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                        _Licencja_Text = "Licencja wygasła! Program w wersji DEMO!"
                    End If

                    _Licencja_Asysta_Wygasla = False
                    ' Replacing the support date with the message makes the CDate test below
                    ' throw, and its Catch then requests a refresh.
                    If _Licencja_Asysta < Format(Now.Date, "yyyy-MM-dd") Then
                        _Licencja_Asysta = "Asysta wygasła!"
                        _Licencja_Asysta_Wygasla = True
                    End If
                    Try
                        ' CDate gives midnight, so a licence or support that ends today is already
                        ' earlier than Now and triggers a refresh. The string tests above still
                        ' treat today as valid.
                        If CDate(_Licencja_Data_Licencji) < Now Or CDate(_Licencja_Asysta) < Now Then
                            Przekopiowac_Licencje = True
                        End If
                    Catch ex As Exception
                        Przekopiowac_Licencje = True
                    End Try

                End If


            End If
        Else
            Przekopiowac_Licencje = True
        End If

        If Rejestr_Czy_jest("CurrentState", True) Then
            Try
                ' Takes 8 characters from position 8 of the text JK_Kr returns for "CurrentState",
                ' converts them to an integer and formats it as "####-##-##". Worked: 12345678
                ' becomes "1234-56-78". If that date plus five days is not after Now, or any step
                ' throws, a refresh is requested.
                Dim Sp_Julian2 As String = Format(CInt(Mid(JK_Kr(Rejestr_Odczytaj("CurrentState", True), False, "DLL"), 8, 8)), "####-##-##")
                Dim _Data_do_sprawdzenia As Date = CDate(Sp_Julian2)
                If _Data_do_sprawdzenia.AddDays(5) > Now() Then
                Else
                    Przekopiowac_Licencje = True
                End If

            Catch ex As Exception
                Przekopiowac_Licencje = True
            End Try


        Else
            Przekopiowac_Licencje = True
        End If
        '-------------------------------------------------------------
        ' Pobierz NIP
        '-------------------------------------------------------------
        Dim Tab As DataTable = Nothing
        ' Spaces and dashes are removed from every NIP read here. With the first flag, the row for
        ' the lowest of the three Fir_Numer values wins. With the second, the newest adr__Ewid row
        ' of the filtered type is used when pd_LicNIP is blank or pd__Podmiot is empty. Otherwise
        ' the stored "NIP" setting is used.
        If _Czy_Jest_SQL Then
            If Wspolpraca_Z_Optima Then
                Tab = Tabela_Select_DLL("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101 or Fir_Numer=1156 or Fir_Numer=1157", "Fir_Numer", False, 0)
                If Not IsNothing(Tab) Then
                    If Tab.Rows.Count > 0 Then
                        _Licencja_NIP = Tab.Rows(0).Item("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
                    End If
                End If
            Else
                If Wspolpraca_Z_Subiekt Then
                    Tab = Tabela_Select_DLL("pd_LicNIP", "pd__Podmiot", "", "", False, 0)
                    If Not IsNothing(Tab) Then
                        If Tab.Rows.Count > 0 Then
                            If Tab.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "").Trim = "" Then
                                Tab = Tabela_Select_DLL("adr_NIP", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                If Tab.Rows.Count > 0 Then
                                    _Licencja_NIP = Tab.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                End If
                            Else
                                _Licencja_NIP = Tab.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "")
                            End If
                        Else
                            Tab = Tabela_Select_DLL("adr_NIP", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                            If Tab.Rows.Count > 0 Then
                                _Licencja_NIP = Tab.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                            End If
                        End If
                    End If
                Else
                    _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                End If
            End If
        Else
            _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
        End If
        '-------------------------------------------------------------
        If Przekopiowac_Licencje Or _Wymus_Pobranie_Licencji = True Then
            ' The force flag is cleared before the refresh, so a failure does not make every later
            ' JK_Licencja or JK_Czy_Demo call refresh again.
            _Wymus_Pobranie_Licencji = False
            Try
                ' zabezpieczenie collects the same normalized NIP as _Licencja_NIP, and it is the
                ' value FTP_Licencja receives.
                Dim zabezpieczenie As String = ""
                Dim Tab_B As DataTable = Nothing
                If _Czy_Jest_SQL Then
                    If Wspolpraca_Z_Optima Then
                        Tab_B = Tabela_Select_DLL("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101 or Fir_Numer=1156 or Fir_Numer=1157", "Fir_Numer", False, 0)
                        If Not IsNothing(Tab_B) Then
                            If Tab_B.Rows.Count > 0 Then
                                zabezpieczenie += Replace(Replace(Tab_B.Rows(0).Item("Fir_Wartosc"), "-", ""), " ", "")
                                _Licencja_NIP = Tab_B.Rows(0).Item("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
                            End If
                        End If
                        Tab_B = Tabela_Select_DLL("Fir_Wartosc", "CDN.Firma", "Fir_Numer=2222", "", False, 0)
                        If Not IsNothing(Tab_B) Then
                            If Tab_B.Rows.Count > 0 Then
                                'tak, ale tu nie trzeba nic robić bo ta Tabela jest tylko dla Subiekta
                            End If
                        End If
                    Else
                        If Wspolpraca_Z_Subiekt Then
                            Tab_B = Tabela_Select_DLL("pd_LicNIP", "pd__Podmiot", "", "", False, 0)
                            If Not IsNothing(Tab_B) Then
                                If Tab_B.Rows.Count > 0 Then
                                    If Tab_B.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "").Trim = "" Then
                                        Tab_B = Tabela_Select_DLL("adr_NIP", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                        If Tab_B.Rows.Count > 0 Then
                                            zabezpieczenie += Replace(Replace(Tab_B.Rows(0).Item("adr_NIP"), "-", ""), " ", "")
                                            _Licencja_NIP = Tab_B.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                        End If
                                    Else
                                        zabezpieczenie += Replace(Replace(Tab_B.Rows(0).Item("pd_LicNIP"), "-", ""), " ", "")
                                        _Licencja_NIP = Tab_B.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "")
                                    End If
                                Else
                                    Tab_B = Tabela_Select_DLL("adr_NIP", "adr__Ewid", "(adr_TypAdresu = 8)", "adr_Id DESC, adr_IdWersja DESC", False, 0)
                                    If Tab_B.Rows.Count > 0 Then
                                        zabezpieczenie += Replace(Replace(Tab_B.Rows(0).Item("adr_NIP"), "-", ""), " ", "")
                                        _Licencja_NIP = Tab_B.Rows(0).Item("adr_NIP").ToString.Replace(" ", "").Replace("-", "")
                                    End If
                                End If
                            End If
                        Else
                            zabezpieczenie += Replace(Replace(Rejestr_Odczytaj("NIP", False), "-", ""), " ", "")
                            _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                        End If
                    End If
                Else
                    zabezpieczenie += Replace(Replace(Rejestr_Odczytaj("NIP", False), "-", ""), " ", "")
                    _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                End If

                ' Without a HASP number the licence is fetched by FTP_Licencja. With one, the
                ' values stored by JK_Licencja_HASP are only checked for expiry, and the HASP
                ' version replaces the current one.
                If _Licencja_Numer_HASP = "" Then
                    FTP_Licencja(zabezpieczenie, True)
                Else

                    If _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                        _Licencja_Text = "Licencja wygasła! Program w wersji DEMO!"
                    End If

                    _Licencja_Asysta_Wygasla = False
                    If _Licencja_Asysta.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                        ' The "Parametry" parse replaces the date with the message; this branch
                        ' appends the message instead. The support notice below can therefore
                        ' strip the suffix and still parse the date.
                        _Licencja_Asysta = _Licencja_Asysta.Trim & " Asysta wygasła!"
                        _Licencja_Asysta_Wygasla = True
                    End If
                    _Licencja_Wersja = _Licencja_Wersja_HASP
                    _Licencja_WersjaNr = _Licencja_WersjaNr_HASP

                End If
            Catch ex As Exception
                ' If the refresh fails and no "Parametry" key exists, the DEMO defaults are set.
                ' Otherwise the stored text is parsed again by Przetlumacz_Licencje, or the HASP
                ' values are applied as in the Try.
                If Rejestr_Czy_jest("Parametry", False) = False Then
                    _Licencja_Wersja = "DEMO"
                    _Licencja_WersjaNr = 0
                    _Licencja_Text = "Wersja NIE jest zarejestrowana !"
                    _Licencja_Data_Licencji = "DEMO"
                    _Licencja_Asysta = "DEMO"
                    _Licencja_Asysta_Wygasla = False
                Else
                    If _Licencja_Numer_HASP = "" Then
                        Przetlumacz_Licencje()
                    Else
                        If _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                            _Licencja_Text = "Licencja wygasła! Program w wersji DEMO!"
                        End If

                        _Licencja_Asysta_Wygasla = False
                        If _Licencja_Asysta.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                            _Licencja_Asysta = "Asysta wygasła!"
                            _Licencja_Asysta_Wygasla = True
                        End If
                        _Licencja_Wersja = _Licencja_Wersja_HASP
                        _Licencja_WersjaNr = _Licencja_WersjaNr_HASP

                    End If
                End If
            End Try
        End If
        '-------------------------------------------------------------
        Rejestr_Zapisz("Parametry3", Now.ToString, False)
        '-------------------------------------------------------------
        ' Sprawdzanie wersji demo
        '-------------------------------------------------------------
        _Czy_Wersja_Demo_sprawdzono = True
        ' Assigns the result of the comparison: the program counts as demo exactly when the
        ' version text is "DEMO".
        _Czy_Wersja_Demo = _Licencja_Wersja = "DEMO"
        '-------------------------------------------------------------
        ' Powiadomienie o kończącej się asyście
        '-------------------------------------------------------------

        Try
            ' A support date within the next 60 days, or already past, qualifies for the notice.
            ' The " Asysta wygasła!" suffix is stripped first. Text such as "DEMO" fails CDate, so
            ' the Catch skips the mail.
            If CDate(_Licencja_Asysta.Replace(" Asysta wygasła!", "").Trim) < Now.AddDays(60) Then
                ' The default written for a missing key lies far in the past, so the first
                ' qualifying run sends the mail. After that it goes out at most once every ten
                ' days. Worked: a last send exactly ten days ago gives a date equal to today,
                ' which passes the "<=" test.
                Dim _dzien As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Data wysyłki poczty o kończącej się asyście", "1900-01-01").ToString.Trim
                If Format(CDate(_dzien).AddDays(10), "yyyy-MM-dd") <= Format(Now, "yyyy-MM-dd") Then
                    ' The wording is "wygasa" when _Licencja_Asysta_Wygasa is True, else "wygasła"
                    ' when _Licencja_Asysta_Wygasla is True, else nothing. The subject uses the
                    ' same order.
                    Dim Slowo_Asysta_Wygasa_Wygasla As String = "Witam," & vbNewLine & vbNewLine & "Ta poczta została wysłana do Ciebie ponieważ asysta na program " & My.Application.Info.AssemblyName & IIf(_Licencja_Asysta_Wygasa, " wygasa ", (IIf(_Licencja_Asysta_Wygasla, " wygasła ", ""))) & "dnia " & _Licencja_Asysta & vbNewLine & vbNewLine
                    Dim Slowo_asysty_Aktualizacja As String = "Po wygaśnięciu asysty nie będzie możliwości darmowej aktualizacji aplikacji do nowszej wersji!" & vbNewLine
                    If _Wspolpraca_Z_Optima Then Slowo_asysty_Aktualizacja += "Aplikacja może przestać działać z nowszymi wersjami Optimy." & vbNewLine
                    If _Wspolpraca_Z_Subiekt Then Slowo_asysty_Aktualizacja += "Aplikacja może przestać działać z nowszymi wersjami Subiekta." & vbNewLine
                    Slowo_Asysta_Wygasa_Wygasla = Slowo_Asysta_Wygasa_Wygasla & Slowo_asysty_Aktualizacja & vbNewLine & "Aby zamówić przedłużenie asysty na kolejny okres, proszę odpowiedzieć zwrotną pocztą na adres " & "biuro@firma.example" & " ," & vbNewLine & vbNewLine & "a w treści dopisać:" & vbNewLine & " Zamawiam przedłużenie asysty na program " & My.Application.Info.AssemblyName & ", mój NIP: " & _Licencja_NIP & vbNewLine & vbNewLine & vbNewLine & "Z poważaniem" & vbNewLine & "Przykładowa Firma" & vbNewLine
                    ' Recipients come from a stored setting with CR and LF removed, so a
                    ' multi-line value becomes one string.
                    JK_Wyslij_PoczteSMTP("", JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False).ToString.Replace(vbCr, "").Replace(vbLf, ""), "", "Asysta na " & My.Application.Info.AssemblyName & IIf(_Licencja_Asysta_Wygasa, " wygasa!", IIf(_Licencja_Asysta_Wygasla, " wygasła!", "")), Slowo_Asysta_Wygasa_Wygasla, False, False, Nothing, True)
                    JK_Rejestry.Rejestr_Zapisz("Data wysyłki poczty o kończącej się asyście", Format(Now, "yyyy-MM-dd"), False)
                End If
            End If
        Catch ex As Exception
            oo()
        End Try

        '-------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Opens its own connection to the named database on _Serwer and reads the NIP of the Fir_Numer
    ''' 1101 row. Without a HASP number it returns FTP_Licencja's answer for that NIP. With one, it
    ''' returns True only when the NIP equals one of the NIPs in _Licencja_Numer_HASP_NIP, ignoring
    ''' case. A blank NIP, an empty result or a connection error returns False, and errors are
    ''' reported.
    ''' </summary>
    Public Function Sprawdz_Licencje_Bazy(Baz_NazwaBazy As String, Optional _Wydluzyc_czas_pokazania_okna_pobierania_liczencji As Boolean = True) As Boolean
        Dim Sql As String = "SELECT Fir_Wartosc FROM CDN.Firma WHERE (Fir_Numer = 1101)"
        Try
            Dim _Connection_String As String = "Data Source=" & _Serwer & ";Initial Catalog=" & Baz_NazwaBazy & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            Dim _Dt As New DataTable
            Using _Connection As New SqlClient.SqlConnection(_Connection_String)
                _Connection.Open()
                Dim Adapt As New SqlClient.SqlDataAdapter
                Adapt.SelectCommand = New SqlClient.SqlCommand(Sql, _Connection)
                Adapt.Fill(_Dt)
                _Connection.Close()
            End Using

            ' Cleared after a successful read, so a message left by an earlier error does not
            ' remain.
            _Bledy_Ostatni_Komunikat = ""
            If _Licencja_Numer_HASP.Trim = "" Then
                Return FTP_Licencja(_Dt.Rows(0).Item("Fir_Wartosc").ToString.Trim.Replace("-", "").Replace(" ", ""), _Wydluzyc_czas_pokazania_okna_pobierania_liczencji)
            Else
                Dim _NIP_Bazy As String = _Dt.Rows(0).Item("Fir_Wartosc").ToString.Trim.Replace("-", "").Replace(" ", "")
                If _NIP_Bazy = "" Then Return False
                ' Worked: "111, 222;333" splits into "111", "222" and "333".
                For Each _NIP_HASP As String In System.Text.RegularExpressions.Regex.Split(_Licencja_Numer_HASP_NIP, "[^0-9A-Za-z]+")
                    If String.Equals(_NIP_HASP, _NIP_Bazy, StringComparison.OrdinalIgnoreCase) Then Return True
                Next
                Return False
            End If
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd! " & Komunikat_Podziel(Mid(Sql, 1, 50), "|"), ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the module's licence fields, so one application's stored licence can be returned
    ''' without changing the module's own state.
    ''' </summary>
    Public Structure Licencja_Structure
        Dim _Licencja_Text As String
        Dim _Licencja_Data_Licencji As String
        Dim _Licencja_Data_Zakupu As String
        Dim _Licencja_Wersja As String
        Dim _Licencja_NIP As String
        Dim _Licencja_WersjaNr As Integer
        Dim _Licencja_Asysta As String
        Dim _Licencja_Asysta_Wygasla As Boolean
        Dim _Licencja_Asysta_Wygasa As Boolean
        Dim _Licencja_Data_Produkcji As String
        Dim _Licencja_Numer_HASP As String  'Numer HASP z pliku Licencja
        Dim _Licencja_Numer_HASP_Zgodny As Boolean    'TRUE = Numer HASP z pliku Licencja jest równy numerowi HASP z zapisanego wcześniei Registry
        Dim _Licencja_Numer_HASP_NIP As String          'Numer NIP podpięty do numeru HASP w bazie danych na stronie
        Dim _Licencja_Wersja_HASP As String
        Dim _Licencja_WersjaNr_HASP As String
        Dim _Licencja_Dodatkowe_Bazy_NIPy As String          'Wartość pobrana z podanej Tabeli i Pola _Licencja_Baza_i_Pole_NIPu
        Dim _Licencja_Cena_Asysty As Double 'Cena za asystę
    End Structure

    ''' <summary>
    ''' Builds a Licencja_Structure from an application's stored "Parametry" value, using the
    ''' current assembly when Aplikacja is empty. It starts from DEMO defaults, which are returned
    ''' unchanged when nothing is stored. Fields are filled by position. In the ';' layout the
    ''' middle text lands in _Licencja_Data_Licencji and the trailing 11 characters in
    ''' _Licencja_Data_Zakupu. In the '#' layout fields 1, 2 and 4 go to _Licencja_Data_Licencji,
    ''' _Licencja_Data_Zakupu and _Licencja_Asysta.
    ''' </summary>
    Public Function Przetlumacz_Licencje_Aplikacja_Structure(Optional Aplikacja As String = "") As Licencja_Structure

        Dim ogolna_Licencja As New Licencja_Structure

        ogolna_Licencja._Licencja_Wersja = "DEMO"
        ogolna_Licencja._Licencja_WersjaNr = "0"
        ogolna_Licencja._Licencja_Text = "DEMO"
        ogolna_Licencja._Licencja_Data_Licencji = "DEMO"
        ogolna_Licencja._Licencja_Data_Zakupu = "DEMO"
        ogolna_Licencja._Licencja_Asysta = "DEMO"
        ogolna_Licencja._Licencja_Asysta_Wygasla = True
        ogolna_Licencja._Licencja_Dodatkowe_Bazy_NIPy = ""
        ogolna_Licencja._Licencja_NIP = ""
        ogolna_Licencja._Licencja_Asysta_Wygasa = True
        ogolna_Licencja._Licencja_Cena_Asysty = 9999.0
        ogolna_Licencja._Licencja_WersjaNr_HASP = "DEMO"
        ogolna_Licencja._Licencja_Numer_HASP_Zgodny = False
        ogolna_Licencja._Licencja_Numer_HASP = ""

        ' If() turns a Nothing result into "", so the Trim test below cannot fail on a missing
        ' entry.
        Dim s As String = If(JK_Rejestry.Rejestr_Odczytaj_Aplikacja("Parametry", IIf(Aplikacja = "", My.Application.Info.AssemblyName, Aplikacja)), "")
        If s.Trim <> "" Then
            Dim Parametry_2 As String = JK_Kr(s, False, "DLL")

            'Pierwsza porcja zaszyfrowanej Licencji
            If InStr(Parametry_2, "#") = 0 Then

                If InStr(Parametry_2, ";") Then                'Nowy styl z Numerem wersji
                    ogolna_Licencja._Licencja_Wersja = Mid(Parametry_2, 1, InStr(Parametry_2, ";") - 1)
                    ogolna_Licencja._Licencja_WersjaNr = Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1)
                    ogolna_Licencja._Licencja_Data_Licencji = Mid(Parametry_2, InStr(Parametry_2, ";") + 1, Len(Mid(Parametry_2, InStr(Parametry_2, ";") + 1)) - 11)
                Else                                    'Stary styl bez numeru wersji
                    ogolna_Licencja._Licencja_Wersja = "STANDARD"
                    ogolna_Licencja._Licencja_WersjaNr = 0
                    ogolna_Licencja._Licencja_Data_Licencji = Mid(Parametry_2, 1, Len(Parametry_2) - 11)
                End If
                'data zakupu
                ogolna_Licencja._Licencja_Data_Zakupu = Mid(Parametry_2, Len(Parametry_2) - 10)
                If ogolna_Licencja._Licencja_Data_Zakupu.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    ogolna_Licencja._Licencja_Data_Licencji = "Licencja wygasła! Program w wersji DEMO!"
                End If

                ogolna_Licencja._Licencja_Asysta = "DEMO"
                ogolna_Licencja._Licencja_Asysta_Wygasla = False
            Else
                Dim _Licencja_Tablica() As String = Parametry_2.Split("#")

                Try
                    ogolna_Licencja._Licencja_Wersja = _Licencja_Tablica(0)
                    If InStr(ogolna_Licencja._Licencja_Wersja, " ") > 0 Then
                        ' The text after the first space is converted to Integer, so "PRO 7" gives
                        ' 7. A non-numeric number throws, and the Catch resets both version and
                        ' number to "STANDARD" and 0.
                        ogolna_Licencja._Licencja_WersjaNr = ogolna_Licencja._Licencja_Wersja.Split(" ")(1)
                    End If
                Catch ex As Exception
                    ogolna_Licencja._Licencja_Wersja = "STANDARD"
                    ogolna_Licencja._Licencja_WersjaNr = 0
                End Try
                ' Fields 1, 2 and 4 are read outside the Try. A value with fewer than five '#'
                ' fields throws IndexOutOfRangeException to the caller.
                ogolna_Licencja._Licencja_Data_Licencji = _Licencja_Tablica(1)
                ogolna_Licencja._Licencja_Data_Zakupu = _Licencja_Tablica(2)

                If ogolna_Licencja._Licencja_Data_Zakupu.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    ogolna_Licencja._Licencja_Data_Licencji = "Licencja wygasła! Program w wersji DEMO!"
                End If

                ogolna_Licencja._Licencja_Asysta = _Licencja_Tablica(4)
                ogolna_Licencja._Licencja_Asysta_Wygasla = False
                If ogolna_Licencja._Licencja_Asysta.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    ogolna_Licencja._Licencja_Asysta = "Asysta wygasła!"
                    ogolna_Licencja._Licencja_Asysta_Wygasla = True
                End If
            End If

            Return ogolna_Licencja
        Else

            Return ogolna_Licencja

        End If

    End Function

    ''' <summary>
    ''' Returns the stored licence as seven strings: version, number, licence text, date, support
    ''' (or "Asysta wygasła!"), "True"/"False" for expired support, and the original support date.
    ''' The preset array is returned when nothing is stored. In the ';' layout index 6 stays empty.
    ''' </summary>
    Public Function Przetlumacz_Licencje_Aplikacja(Optional Aplikacja As String = "") As String()

        Dim wynik() As String = {"DEMO", "0", "DEMO", "DEMO", "DEMO", "False", "DEMO"}

        Dim s As String = If(JK_Rejestry.Rejestr_Odczytaj_Aplikacja("Parametry", IIf(Aplikacja = "", My.Application.Info.AssemblyName, Aplikacja)), "")
        If s.Trim <> "" Then

            ' Splitting on six '|' separators yields seven empty strings, one for each result
            ' slot.
            Dim Parametry_3() As String = "||||||".Split("|")
            Dim Parametry_2 As String = JK_Kr(s, False, "DLL")

            'Pierwsza porcja zaszyfrowanej Licencji
            If InStr(Parametry_2, "#") = 0 Then

                If InStr(Parametry_2, ";") Then                'Nowy styl z Numerem wersji
                    Parametry_3(0) = Mid(Parametry_2, 1, InStr(Parametry_2, ";") - 1)
                    Parametry_3(1) = CInt(Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1))
                    Parametry_3(2) = Mid(Parametry_2, InStr(Parametry_2, ";") + 1, Len(Mid(Parametry_2, InStr(Parametry_2, ";") + 1)) - 11)
                Else                                    'Stary styl bez numeru wersji
                    Parametry_3(0) = "STANDARD"
                    Parametry_3(1) = 0
                    Parametry_3(2) = Mid(Parametry_2, 1, Len(Parametry_2) - 11)
                End If
                Parametry_3(3) = Mid(Parametry_2, Len(Parametry_2) - 10)
                If Parametry_3(3).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    Parametry_3(2) = "Licencja wygasła! Program w wersji DEMO!"
                End If

                Parametry_3(4) = "DEMO"
                Parametry_3(5) = "False"
            Else
                Dim _Licencja_Tablica() As String = Parametry_2.Split("#")

                Try
                    Parametry_3(0) = _Licencja_Tablica(0)
                    Parametry_3(1) = CInt(Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1))
                Catch ex As Exception
                    Parametry_3(0) = "STANDARD"
                    Parametry_3(1) = 0
                End Try
                Parametry_3(2) = _Licencja_Tablica(1)
                Parametry_3(3) = _Licencja_Tablica(2)
                If Parametry_3(3).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    Parametry_3(2) = "Licencja wygasła! Program w wersji DEMO!"
                End If

                Parametry_3(4) = _Licencja_Tablica(4)
                Parametry_3(5) = "False"
                Parametry_3(6) = _Licencja_Tablica(4)
                ' Index 6 keeps the original date, so callers can still show it after index 4 is
                ' replaced by the message.
                If Parametry_3(4).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                    Parametry_3(6) = _Licencja_Tablica(4)
                    Parametry_3(4) = "Asysta wygasła!"
                    Parametry_3(5) = "True"
                End If
            End If

            Return Parametry_3
        Else

            Return wynik

        End If

    End Function


    ''' <summary>
    ''' Parses the stored "Parametry" value again into the module fields; JK_Licencja calls it when
    ''' a refresh fails and a stored value exists. In the '#' layout, field 3 fills
    ''' _Licencja_Data_Zakupu. An expired support date gets " Asysta wygasła!" appended rather than
    ''' replaced.
    ''' </summary>
    Public Sub Przetlumacz_Licencje()
        '----------
        Dim s As String = JK_Kr(Rejestr_Odczytaj("Parametry", False), False, "DLL")

        'Pierwsza porcja zaszyfrowanej Licencji
        If InStr(s, "#") = 0 Then

            If InStr(s, ";") Then                'Nowy styl z Numerem wersji
                _Licencja_Wersja = Mid(s, 1, InStr(s, ";") - 1)
                _Licencja_WersjaNr = Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1)
                _Licencja_Text = Mid(s, InStr(s, ";") + 1, Len(Mid(s, InStr(s, ";") + 1)) - 11)
            Else                                    'Stary styl bez numeru wersji
                _Licencja_Wersja = "STANDARD"
                _Licencja_WersjaNr = 0
                _Licencja_Text = Mid(s, 1, Len(s) - 11)
            End If
            _Licencja_Data_Licencji = Mid(s, Len(s) - 10)
            If _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                _Licencja_Text = "Licencja wygasła! Program w wersji DEMO!"
            End If

            _Licencja_Asysta = "DEMO"
            _Licencja_Asysta_Wygasla = False
        Else
            Dim _Licencja_Tablica() As String = s.Split("#")

            Try
                _Licencja_Wersja = _Licencja_Tablica(0)
                ' If a non-numeric version has no space, InStr returns 0 and Mid takes the whole
                ' text. The Integer conversion then fails, and the Catch falls back to "STANDARD"
                ' and 0.
                _Licencja_WersjaNr = Mid(_Licencja_Wersja, InStr(_Licencja_Wersja, " ") + 1)
            Catch ex As Exception
                _Licencja_Wersja = "STANDARD"
                _Licencja_WersjaNr = 0
            End Try
            _Licencja_Text = _Licencja_Tablica(1)
            _Licencja_Data_Licencji = _Licencja_Tablica(2)
            _Licencja_Data_Zakupu = _Licencja_Tablica(3)

            If _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                _Licencja_Text = "Licencja wygasła! Program w wersji DEMO!"
            End If

            _Licencja_Asysta = _Licencja_Tablica(4)
            _Licencja_Asysta_Wygasla = False
            If _Licencja_Asysta.Trim < Format(Now.Date, "yyyy-MM-dd") Then
                _Licencja_Asysta = _Licencja_Asysta & " Asysta wygasła!"
                _Licencja_Asysta_Wygasla = True
            End If
        End If
        '----------
    End Sub

    ''' <summary>
    ''' Parses a licence text passed in by the caller into the same seven-slot layout as
    ''' Przetlumacz_Licencje_Aplikacja, without reading any setting or changing module fields. The
    ''' number comes from this text's own version field. Worked: "PRO 7#..." gives slot 0 "PRO 7"
    ''' and slot 1 "7".
    ''' </summary>
    Public Function Przetlumacz_Licencje_Tablica_Danych(_Tekst_Licencji As String) As String()
        Dim wynik() As String = {"", "", "", "", "", "", ""}
        Dim tablica_Wynikowa() As String = {"", "", "", "", "", "", ""}

        Dim s As String = _Tekst_Licencji

        'Pierwsza porcja zaszyfrowanej Licencji
        If InStr(s, "#") = 0 Then

            If InStr(s, ";") Then                'Nowy styl z Numerem wersji
                tablica_Wynikowa(0) = Mid(s, 1, InStr(s, ";") - 1)
                ' An Integer assigned into a String slot is stored as its text.
                tablica_Wynikowa(1) = CInt(Mid(tablica_Wynikowa(0), InStr(tablica_Wynikowa(0), " ") + 1))
                tablica_Wynikowa(2) = Mid(s, InStr(s, ";") + 1, Len(Mid(s, InStr(s, ";") + 1)) - 11)
            Else                                    'Stary styl bez numeru wersji
                tablica_Wynikowa(0) = "STANDARD"
                tablica_Wynikowa(1) = 0
                tablica_Wynikowa(2) = Mid(s, 1, Len(s) - 11)
            End If
            tablica_Wynikowa(3) = Mid(s, Len(s) - 10)
            If tablica_Wynikowa(3).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                tablica_Wynikowa(2) = "Licencja wygasła! Program w wersji DEMO!"
            End If

            tablica_Wynikowa(4) = "DEMO"
            tablica_Wynikowa(5) = "False"
        Else
            Dim _Licencja_Tablica() As String = s.Split("#")

            Try
                tablica_Wynikowa(0) = _Licencja_Tablica(0)
                tablica_Wynikowa(1) = CInt(Mid(tablica_Wynikowa(0), InStr(tablica_Wynikowa(0), " ") + 1))
            Catch ex As Exception
                tablica_Wynikowa(0) = "STANDARD"
                tablica_Wynikowa(1) = 0
            End Try
            tablica_Wynikowa(2) = _Licencja_Tablica(1)
            tablica_Wynikowa(3) = _Licencja_Tablica(2)

            If tablica_Wynikowa(3).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                tablica_Wynikowa(2) = "Licencja wygasła! Program w wersji DEMO!"
            End If

            tablica_Wynikowa(4) = _Licencja_Tablica(4)
            tablica_Wynikowa(5) = "False"
            tablica_Wynikowa(6) = _Licencja_Tablica(4)
            If tablica_Wynikowa(4).Trim < Format(Now.Date, "yyyy-MM-dd") Then
                tablica_Wynikowa(6) = _Licencja_Tablica(4)
                tablica_Wynikowa(4) = "Asysta wygasła!"
                tablica_Wynikowa(5) = "True"
            End If
        End If
        wynik = tablica_Wynikowa
        Return wynik
    End Function

    ''' <summary>
    ''' Runs a pending forced refresh first. The licence then counts as demo when its date is
    ''' "DEMO", sorts before today as a "yyyy-MM-dd" string, or makes the comparison throw, and in
    ''' that case a topmost JK_Form_Autor is shown modally. The result overwrites _Czy_Wersja_Demo,
    ''' which JK_Licencja had set from the version text.
    ''' </summary>
    Public Function JK_Czy_Demo() As Boolean

        If _Wymus_Pobranie_Licencji = True Then
            JK_Licencja(_Wspolpraca_Z_Optima, _Wspolpraca_Z_Subiekt)
        End If

        Dim Wynik As Boolean

        If _Licencja_Data_Licencji = "DEMO" Then
            Wynik = True
        Else
            Try
                Wynik = _Licencja_Data_Licencji.Trim < Format(Now.Date, "yyyy-MM-dd")
            Catch ex As Exception
                Wynik = True
            End Try
        End If
        If Wynik Then
            Dim _frm As New JK_Form_Autor
            _frm.TopMost = True
            _frm.ShowDialog()
        End If
        _Czy_Wersja_Demo = Wynik

        Return Wynik
    End Function


    ''' <summary>
    ''' In demo mode every seventeenth call opens the JK_Form_Autor window, as counted by Licz_DEMO.
    ''' The first call that finds the demo check not yet done runs JK_Czy_Demo once. No value is
    ''' returned explicitly, so both the direct and the marshalled path yield the Boolean default
    ''' False.
    ''' </summary>
    Public Function JK_Czy_Demo_DLL(_cos) As Boolean
        ' It is called on background threads as well (licence look-up, uploads through
        ' JK_LastChar); the demo window then opens on the thread of the program's windows.
        Dim Okna_Programu As FormCollection = Application.OpenForms
        ' The first open form is used only to reach the window thread. Invoke blocks the calling
        ' thread until the call on that thread completes.
        If Okna_Programu.Count > 0 AndAlso Okna_Programu(0).InvokeRequired Then Return Okna_Programu(0).Invoke(New Func(Of Object, Boolean)(AddressOf JK_Czy_Demo_DLL), _cos)

        If _Czy_Wersja_Demo = True Then
            'Sprawdzaj rzadziej aby nie burgerem...
            If Licz_DEMO > 15 Then
                Licz_DEMO = 0
                _Czy_Sprawdzac = False
                Dim _Form_Autor As New JK_Form_Autor
                _Form_Autor.TopMost = True
                _Form_Autor.ShowDialog()
                _Czy_Sprawdzac = False
            Else
                Licz_DEMO += 1
            End If
        End If

        If Not _Czy_Wersja_Demo_sprawdzono Then
            _Czy_Wersja_Demo_sprawdzono = True
            If _Czy_Wersja_Demo Then
                JK_Czy_Demo()
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds "SELECT … FROM …" with an optional WHERE and ORDER BY and runs it on a new connection
    ''' to _Serwer. The database name is taken from Connection_Konfiguracja or Connection_Baza.
    ''' Returns Nothing when the query fails.
    ''' </summary>
    Private Function Tabela_Select_DLL(_select As String, _from As String, _filtr As String, _sortuj As String, _Czy_Konfiguracja As Boolean, Optional _proba_Nr As Integer = 0) As DataTable
        Dim a_str_Komunikat As String = ""
        Dim _SQL_Tekst As String
        Dim Tabela As DataTable = Nothing
        Dim wynik As DataTable = Nothing

        _SQL_Tekst = "SELECT " & _select.Trim & " FROM " & _from.Trim & (IIf(_filtr.Trim <> "", " WHERE " & _filtr.Trim, "")).ToString & (IIf(_sortuj.Trim <> "", " order by " & _sortuj.Trim, "")).ToString

        Try
            Dim Result As New DataTable
            Dim _Connection_String As String = ""
            Dim _Baza As String = ""
            If _Czy_Konfiguracja Then
                ' Worked: "Initial Catalog=ABC;User ID=x" becomes "ABC;User ID=x" once the prefix
                ' is removed, and the split on ';' keeps "ABC". Only the catalog is reused; server
                ' and credentials come from _Serwer and the _Serwer_* fields.
                _Baza = Mid(Connection_Konfiguracja.ConnectionString, InStr(Connection_Konfiguracja.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                _Baza = _Baza.Split(";")(0)
                _Connection_String = "Data Source=" & _Serwer & ";Initial Catalog=" & _Baza & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            Else
                _Baza = Mid(Connection_Baza.ConnectionString, InStr(Connection_Baza.ConnectionString, "Initial Catalog=")).Replace("Initial Catalog=", "")
                _Baza = _Baza.Split(";")(0)
                _Connection_String = "Data Source=" & _Serwer & ";Initial Catalog=" & _Baza & ";" & IIf(_Serwer_Integrated_Security, "Integrated Security=True", "user id=" & _Serwer_User & ";password=" & _Serwer_Haslo).ToString
            End If
            Using _Connection As New SqlClient.SqlConnection(_Connection_String)
                _Connection.Open()
                Dim Adapt As New SqlClient.SqlDataAdapter
                Adapt.SelectCommand = New SqlClient.SqlCommand(_SQL_Tekst, _Connection)
                Adapt.Fill(Result)
                Adapt.Dispose()
                _Connection.Close()
            End Using
            Tabela = Result
            wynik = Tabela

            _Bledy_Ostatni_Komunikat = ""

        Catch ex As Exception
            a_str_Komunikat = "#CBłąd! " & Komunikat_Podziel(Mid(_SQL_Tekst, 1, 50), "|")
            _Bledy_Obsluga_Komunikatow_Catch(a_str_Komunikat, ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)

            ' Timeouts and deadlocks, recognised from the message text (including a localized
            ' deadlock phrase), are retried recursively while _proba_Nr is below 5. A call
            ' starting at 0 therefore makes at most six attempts, and each failure is reported
            ' before the retry.
            If _proba_Nr < 5 And (InStr(ex.Message.ToUpper, "TIMEOUT") > 0 Or InStr(ex.Message.ToUpper, "TIME OUT") > 0 Or InStr(ex.Message.ToUpper, "TIME-OUT") > 0 Or InStr(ex.Message.ToUpper, "DEADLOCK") > 0 Or InStr(ex.Message.ToUpper, "ofiara tego zakleszczenia".ToUpper) > 0) Then
                ' Jeśli wystąpi więcej niż 5 razy timeout, to wychodzimy z procedury, bo nastąpi pętla, czyli StackOverflowException
                wynik = Tabela_Select_DLL(_select, _from, _filtr, _sortuj, _Czy_Konfiguracja, _proba_Nr + 1)
            End If

        End Try

        Return wynik

    End Function

    ''' <summary>
    ''' Returns the NIP of the current database's Fir_Numer 1101 row with spaces and dashes removed.
    ''' Returns "nie ustalono" when the query fails or finds no row.
    ''' </summary>
    Public Function Oddaj_NIP_Aktualnej_Bazy() As String
        Dim Tab As DataTable = Tabela_Select_DLL("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101", "Fir_Numer", False, 0)

        If Not IsNothing(Tab) Then
            If Tab.Rows.Count > 0 Then
                Return Tab.Rows(0).Item("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
            End If
        End If
        Return "nie ustalono"
    End Function

End Module
