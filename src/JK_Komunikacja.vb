Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Klient serwisu producenta (faktury, płatności, dane partnera, komunikaty, licencje) i bramki PayNow.
''' Każde wywołanie to POST z treścią JSON pod adres serwera z ustawień (JK_Komunikacja_Serwer1..3) i nazwę
''' operacji; odpowiedź wraca jako tekst. Gdy podano klucze, idą nagłówki Api-Key i Signature (HMAC-SHA256
''' treści kluczem podpisu, Base64), jak w API PayNow v1. Brak połączenia i przekroczenie czasu wracają
''' zawsze jako "Unable to connect to the remote server" i "The operation has timed out", bo te teksty
''' sprawdzają wołający; inny błąd wraca jako jego komunikat.
''' </summary>
Public Module JK_Komunikacja

    Public Enum _TypFaktury
        FV
        FPF
        FV_Bufor
    End Enum

    Private Const _Brak_Polaczenia As String = "Unable to connect to the remote server"
    Private Const _Przekroczono_Czas As String = "The operation has timed out"

    Public Function JK_Komunikacja_OdbierzFakture(_TypFaktury As _TypFaktury, _NIP As String, _Signature_Key As String, _Api_Key As String) As String
        Return Wyslij_Zadanie(Adres_Operacji(1, "OdbierzFakture"), "{""AFakt_Typ"":""" & CInt(_TypFaktury) & """, ""NIP"":""" & Json_Tekst(_NIP) & """}", _Signature_Key, _Api_Key)
    End Function

    ''' <summary>
    ''' Zamienia odpowiedź JK_Komunikacja_OdbierzFakture (obiekt JSON z polami AFakt_* jak przy zapisie faktury)
    ''' na dokument z jedną pozycją. Każda inna odpowiedź (brak faktury, błąd połączenia) daje pusty dokument,
    ''' którego NumerPelny jest Nothing.
    ''' </summary>
    Public Function JK_Komunikacja_OdbierzFakture_Dekoduj(_Odpowiedz As String) As JK_Struktury.Dokument_HA_Class
        Dim _Faktura As New JK_Struktury.Dokument_HA_Class
        Dim _Pola As Dictionary(Of String, Object)
        Try
            _Pola = New System.Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(_Odpowiedz)
        Catch ex As Exception
            Return _Faktura
        End Try
        If IsNothing(_Pola) OrElse Pole(_Pola, "AFakt_NumerPelny") = "" Then Return _Faktura

        Dim _Podmiot As New JK_Struktury.Podmiot(True)
        _Podmiot.Nazwa = Pole(_Pola, "AFakt_PodNazwa")
        _Podmiot.Nip = Pole(_Pola, "AFakt_PodNIP")
        _Podmiot.Adres.KodPocztowy = Pole(_Pola, "AFakt_PodKodP")
        _Podmiot.Adres.Miasto = Pole(_Pola, "AFakt_PodMiasto")
        _Podmiot.Adres.Ulica = Pole(_Pola, "AFakt_PodUlica")
        _Podmiot.Adres.NrDomu = Pole(_Pola, "AFakt_PodNrDomu")
        _Podmiot.Adres.NrLokalu = Pole(_Pola, "AFakt_PodNrLokalu")
        _Podmiot.Adres.Email = Pole(_Pola, "AFakt_PodeMail")

        With _Faktura
            .NumerPelny = Pole(_Pola, "AFakt_NumerPelny")
            .Data_Dokumentu = Date.ParseExact(Pole(_Pola, "AFakt_Data"), "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
            .Data_Wystawienia = .Data_Dokumentu
            .Data_Operacji = .Data_Dokumentu
            ' Termin płatności jak przy wystawianiu (7 dni), gdy serwer go nie podaje.
            .Termin = IIf(Pole(_Pola, "AFakt_Termin") = "", .Data_Dokumentu.AddDays(7), Pole(_Pola, "AFakt_Termin"))
            .Platnik = _Podmiot
            .Odbiorca = _Podmiot
            ' Zapis dzieli opis "Partner NIP: … email: …" na dwa pola; tu składa się go z powrotem.
            .Opis = IIf(Pole(_Pola, "AFakt_PartnerNip") = "", "", Pole(_Pola, "AFakt_PartnerNip") & "email:" & Pole(_Pola, "AFakt_PartnereMail"))
        End With

        Dim _Pozycja As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
        With _Pozycja
            .Ilosc = 1
            .Nazwa = Pole(_Pola, "AFakt_PozNazwa")
            .CenaT = Double.Parse(Pole(_Pola, "AFakt_PozCena"), Globalization.CultureInfo.InvariantCulture)
            .CenaWWD = .CenaT
            .StawkaVAT = Double.Parse(Pole(_Pola, "AFakt_PozSVat"), Globalization.CultureInfo.InvariantCulture)
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Aplikacja", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Pole(_Pola, "AFakt_Aplikacja")})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Firma", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Pole(_Pola, "AFakt_LicNazwa")})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "NIP", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Pole(_Pola, "AFakt_LicNIP")})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Wersja", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Pole(_Pola, "AFakt_LicWersja")})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Asysta", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Pole(_Pola, "AFakt_LicAsysta")})
        End With
        _Faktura.DodajPozycje(_Pozycja)

        Return _Faktura
    End Function

    ''' <summary>
    ''' Zapisuje fakturę (JSON z polami AFakt_*) i zwraca numer nadany przez serwer.
    ''' </summary>
    Public Function JK_Komunikacja_ZapiszFakture(_Json As String, _Signature_Key As String, _Api_Key As String) As String
        Return Wyslij_Zadanie(Adres_Operacji(1, "ZapiszFakture"), _Json, _Signature_Key, _Api_Key)
    End Function

    ''' <summary>
    ''' Zakłada płatność w bramce (adres podaje wołający); _GUID idzie jako Idempotency-Key. Zwraca odpowiedź
    ''' bramki (redirectUrl, paymentId, status).
    ''' </summary>
    Public Function JK_Komunikacja_Wyslij_mBank(_Json As String, _GUID As String, _Adres As String, _Signature_Key As String, _Api_Key As String) As String
        Return Wyslij_Zadanie(_Adres, _Json, _Signature_Key, _Api_Key, _GUID)
    End Function

    ''' <summary>
    ''' Zgłasza rozpoczętą płatność serwisowi producenta.
    ''' </summary>
    Public Function JK_Komunikacja_Wyslij_JK(_Json As String, _GUID As String, _Signature_Key As String, _Api_Key As String) As String
        Return Wyslij_Zadanie(Adres_Operacji(1, "Platnosc"), _Json, _Signature_Key, _Api_Key, _GUID)
    End Function

    ''' <summary>
    ''' Pyta serwis producenta o dwa parametry, np. "Aplikacja:…", "Wersja:…" (cennik: cena bazowa, potem
    ''' "#nazwa^opis^cena") albo identyfikator płatności i jej GUID (stan płatności słownie).
    ''' </summary>
    Public Function JK_Komunikacja_Odbierz_JK(_Parametr1 As String, _Parametr2 As String, _Signature_Key As String, _Api_Key As String) As String
        Return Wyslij_Zadanie(Adres_Operacji(1, "Odbierz"), "{""Parametr1"":""" & Json_Tekst(_Parametr1) & """, ""Parametr2"":""" & Json_Tekst(_Parametr2) & """}", _Signature_Key, _Api_Key)
    End Function

    ''' <summary>
    ''' Zwraca "NIP#eMail" partnera albo "BrakPartnera". Na czas zapytania okno wołające ma kursor oczekiwania.
    ''' </summary>
    Public Function JK_Komunikacja_Odbierz_JK_DanePartnera(_Form_Wolajacy As Form, _Parametr1 As String, _Parametr2 As String, _Signature_Key As String, _Api_Key As String) As String
        If Not IsNothing(_Form_Wolajacy) Then _Form_Wolajacy.Cursor = Cursors.WaitCursor
        Try
            Return Wyslij_Zadanie(Adres_Operacji(1, "DanePartnera"), "{""Parametr1"":""" & Json_Tekst(_Parametr1) & """, ""Parametr2"":""" & Json_Tekst(_Parametr2) & """}", _Signature_Key, _Api_Key)
        Finally
            If Not IsNothing(_Form_Wolajacy) Then _Form_Wolajacy.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Komunikaty nowsze niż _Identyfikator_Max dla tej aplikacji: "id^data^tekst^" powtórzone, albo
    ''' "BrakKomunikatow".
    ''' </summary>
    Public Function JK_Komunikacja_Odbierz_JK_Komunikaty(_Identyfikator_Max As Integer, _Signature_Key As String, _Api_Key As String, _Serwer As Integer) As String
        Return Wyslij_Zadanie(Adres_Operacji(_Serwer, "Komunikaty"), "{""Identyfikator"":" & _Identyfikator_Max & ", ""Aplikacja"":""" & Json_Tekst(My.Application.Info.AssemblyName) & """}", _Signature_Key, _Api_Key)
    End Function

    ''' <summary>
    ''' Licencje NIP-u dla aplikacji: rekordy "aplikacja#wariant#nazwa#data licencji#data zakupu#data asysty#
    ''' powiązane NIP-y[#ile pozycji DEMO#ile pozycji DEMO max]" rozdzielone "^", albo "BrakLicencji".
    ''' </summary>
    Public Function JK_Komunikacja_Odbierz_Licencje(_Serwer As Integer, _NIP As String, _Aplikacja As String) As String
        Return Wyslij_Zadanie(Adres_Operacji(_Serwer, "Licencje"), "{""NIP"":""" & Json_Tekst(_NIP) & """, ""Aplikacja"":""" & Json_Tekst(_Aplikacja) & """}", "", "")
    End Function

    ''' <summary>
    ''' Licencje wielu baz naraz (_NIPy: "NIP/guid" rozdzielone "#"): "NIP^data asysty" rozdzielone "#" dla
    ''' baz z licencją. Pusty tekst, gdy żadna nie ma licencji albo serwer nie odpowiedział, bo wołający
    ''' rozbijają każdą niepustą odpowiedź.
    ''' </summary>
    Public Function JK_Komunikacja_Odbierz_Licencje_Hurtowe_NIPy(_Serwer As Integer, _NIPy As String, _Aplikacja As String) As String
        Dim _Odpowiedz As String = ""
        If Not Wyslij_Zadanie(Adres_Operacji(_Serwer, "LicencjeHurtowe"), "{""NIPy"":""" & Json_Tekst(_NIPy) & """, ""Aplikacja"":""" & Json_Tekst(_Aplikacja) & """}", "", "", "", _Odpowiedz) Then Return ""
        If _Odpowiedz.Trim.ToUpper = "BrakLicencji".ToUpper Then Return ""
        Return _Odpowiedz
    End Function

    ''' <summary>
    ''' Zapisuje na serwerze licencji, ile pozycji wersji DEMO zużyto (dla _Licencja_NIP i tej aplikacji).
    ''' </summary>
    Public Function JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(_Serwer As Integer, _Ile_Pozycji As Integer) As String
        Return Wyslij_Zadanie(Adres_Operacji(_Serwer, "LicencjaIlePozycjiDEMO"), "{""NIP"":""" & Json_Tekst(_Licencja_NIP) & """, ""Aplikacja"":""" & Json_Tekst(My.Application.Info.AssemblyName) & """, ""Ile_Pozycji_DEMO"":" & _Ile_Pozycji & "}", "", "")
    End Function

    ''' <summary>
    ''' True dla wersji ograniczonej: innej niż pełna (999) albo z pakietem pozycji DEMO. Z _Pokaz_Informacje
    ''' pokazuje wtedy informację o wersji i zużyciu pakietu.
    ''' </summary>
    Public Function _Czy_Wersja_Ograniczona_Informacja_Powitalna(_Pokaz_Informacje As Boolean) As Boolean
        If _Licencja_WersjaNr = 999 And _Licencja_Ile_Pozycji_DEMO_MAX <= 0 Then Return False
        If _Pokaz_Informacje Then
            Dim _Tekst As String = "|Używasz wersji ograniczonej programu " & My.Application.Info.AssemblyName & " (" & _Licencja_Wersja & ")."
            If _Licencja_Ile_Pozycji_DEMO_MAX > 0 Then
                _Tekst &= "||Pakiet dokumentów: wykorzystano " & _Licencja_Ile_Pozycji_DEMO & " z " & _Licencja_Ile_Pozycji_DEMO_MAX & "."
            End If
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", _Tekst, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End If
        Return True
    End Function

    '#######################################################################################################################################################

    Private Function Adres_Operacji(_Serwer As Integer, _Operacja As String) As String
        Dim _Adres As String
        Select Case _Serwer
            Case 2 : _Adres = My.Settings.JK_Komunikacja_Serwer2
            Case 3 : _Adres = My.Settings.JK_Komunikacja_Serwer3
            Case Else : _Adres = My.Settings.JK_Komunikacja_Serwer1
        End Select
        Return JK_LastChar(_Adres.Trim, "/") & _Operacja
    End Function

    Private Function Wyslij_Zadanie(_Adres As String, _Tresc As String, _Signature_Key As String, _Api_Key As String, Optional _Idempotency_Key As String = "") As String
        Dim _Odpowiedz As String = ""
        Wyslij_Zadanie(_Adres, _Tresc, _Signature_Key, _Api_Key, _Idempotency_Key, _Odpowiedz)
        Return _Odpowiedz
    End Function

    ''' <summary>
    ''' Zwraca True, gdy serwer odpowiedział powodzeniem; _Odpowiedz niesie wtedy treść odpowiedzi, a przy
    ''' błędzie jego tekst (treść odpowiedzi błędu HTTP, jeśli serwer ją przysłał).
    ''' </summary>
    Private Function Wyslij_Zadanie(_Adres As String, _Tresc As String, _Signature_Key As String, _Api_Key As String, _Idempotency_Key As String, ByRef _Odpowiedz As String) As Boolean
        Try
            Dim _Bajty() As Byte = Encoding.UTF8.GetBytes(_Tresc)
            Dim _Zadanie As HttpWebRequest = CType(WebRequest.Create(_Adres), HttpWebRequest)
            _Zadanie.Method = "POST"
            _Zadanie.ContentType = "application/json"
            _Zadanie.Timeout = 30000
            If _Api_Key <> "" Then _Zadanie.Headers.Add("Api-Key", _Api_Key)
            If _Signature_Key <> "" Then _Zadanie.Headers.Add("Signature", Podpis(_Bajty, _Signature_Key))
            If _Idempotency_Key <> "" Then _Zadanie.Headers.Add("Idempotency-Key", _Idempotency_Key)
            _Zadanie.ContentLength = _Bajty.Length
            Using _Strumien As Stream = _Zadanie.GetRequestStream()
                _Strumien.Write(_Bajty, 0, _Bajty.Length)
            End Using
            Using _Odp As WebResponse = _Zadanie.GetResponse()
                Using _Czytnik As New StreamReader(_Odp.GetResponseStream(), Encoding.UTF8)
                    _Odpowiedz = _Czytnik.ReadToEnd()
                End Using
            End Using
            Return True
        Catch ex As WebException
            Select Case ex.Status
                Case WebExceptionStatus.Timeout
                    _Odpowiedz = _Przekroczono_Czas
                Case WebExceptionStatus.ConnectFailure, WebExceptionStatus.NameResolutionFailure, WebExceptionStatus.ProxyNameResolutionFailure
                    _Odpowiedz = _Brak_Polaczenia
                Case Else
                    _Odpowiedz = ex.Message
                    If Not IsNothing(ex.Response) Then
                        Using _Czytnik As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                            Dim _Tresc_Bledu As String = _Czytnik.ReadToEnd()
                            If _Tresc_Bledu.Trim <> "" Then _Odpowiedz = _Tresc_Bledu
                        End Using
                    End If
            End Select
            Return False
        Catch ex As Exception
            _Odpowiedz = ex.Message
            Return False
        End Try
    End Function

    Private Function Podpis(_Tresc() As Byte, _Signature_Key As String) As String
        Using _HMAC As New HMACSHA256(Encoding.UTF8.GetBytes(_Signature_Key))
            Return Convert.ToBase64String(_HMAC.ComputeHash(_Tresc))
        End Using
    End Function

    Private Function Pole(_Pola As Dictionary(Of String, Object), _Nazwa As String) As String
        Dim _Wartosc As Object = Nothing
        If _Pola.TryGetValue(_Nazwa, _Wartosc) AndAlso Not IsNothing(_Wartosc) Then Return _Wartosc.ToString
        Return ""
    End Function

    Private Function Json_Tekst(_Wartosc As String) As String
        Dim _Tekst As String = New System.Web.Script.Serialization.JavaScriptSerializer().Serialize(If(_Wartosc, ""))
        ' Serialize zwraca tekst w cudzysłowach; do wklejenia między cudzysłowy bierze się jego wnętrze.
        Return _Tekst.Substring(1, _Tekst.Length - 2)
    End Function

End Module
