Option Explicit On
Option Strict On

Imports System.IO
Imports System.Net

''' <summary>
''' Looks up a batch of NIPs or bank account numbers in the VAT white-list search service and fills
''' an Obsluga_Biala_Lista_Wiele_Class by plain string searches on the JSON reply rather than with a
''' JSON parser. Each public function sends one GET for the whole batch and checks that the reply
''' opens with the result/entries prefix. It then reads the request timestamp, request id and a
''' statusVat from the text, cuts the body down to the entries array and splits it into one piece
''' per entry. Any exception, whether from the network or the parsing, is shown in a message box and
''' logged, and the result filled so far is still returned.
''' </summary>
Public Module JK_Biala_Lista_Module


    ''' <summary>
    ''' Result of one batch lookup; the two dictionaries are always created by the functions below,
    ''' even when the lookup fails.
    ''' </summary>
    Public Structure Obsluga_Biala_Lista_Wiele_Class
        Dim RequestDateTime As Date
        Dim RequestId As String
        ''' <summary>
        ''' Keyed by NIP; the value is the entry's account numbers joined by commas with the quotes
        ''' removed, or "" when the entry lists none.
        ''' </summary>
        Dim RachunkiBankowe As Dictionary(Of String, String)
        ''' <summary>
        ''' Starts as the last statusVat found in the reply; Obsluga_Biala_Lista_Wiele may then
        ''' clear it to "".
        ''' </summary>
        Dim CzynnyVAT As String
        Dim NIPy As Dictionary(Of String, String) ' NIP -> statusVat of its entry (Obsluga_Biala_Lista_Wiele)
    End Structure

    ''' <summary>
    ''' Obsługa Biała Lista z walidacją przez API
    ''' </summary>
    Public Function Obsluga_Biala_Lista_Wiele(_Szukane_Nipy As String()) As Obsluga_Biala_Lista_Wiele_Class

        Dim _Wynik As New Obsluga_Biala_Lista_Wiele_Class
        ' The dictionaries are created before the Try, so callers get empty dictionaries rather
        ' than Nothing when the request or parsing fails.
        _Wynik.RachunkiBankowe = New Dictionary(Of String, String)
        _Wynik.NIPy = New Dictionary(Of String, String)

        JK_Stop("Obsluga_Biala_Lista_Wiele")
        Try
            ' SecurityProtocol is process-wide, so this limits every later connection in the
            ' process to TLS 1.2.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            ' All NIPs go into one comma-separated path segment, so the batch is a single request;
            ' the date parameter is today's local date.
            Dim Request As WebRequest = WebRequest.Create(New Uri("https://wl-api.mf.gov.pl/api/search/nips/" & String.Join(",", _Szukane_Nipy) & "?date=" & Format(Now, "yyyy-MM-dd")))
            Request.Method = "GET"
            Dim _s As String = ""
            Using Response As WebResponse = Request.GetResponse()
                Using ResponseStream As Stream = Response.GetResponseStream()
                    Using ResponseReader As StreamReader = New StreamReader(ResponseStream)
                        _s = ResponseReader.ReadToEnd()
                    End Using
                End Using
            End Using

            Dim Output As New Dictionary(Of String, String)

            ' The prefix is 22 characters long; any reply that does not start with it skips all
            ' parsing and leaves the dictionaries empty.
            If Mid(_s.Trim, 1, Len("{""result"":{""entries"":[")) = "{""result"":{""entries"":[" Then
                ' Keeps the text from character 23 onward, just past the opening bracket of the
                ' entries array.
                _s = Mid(_s.Trim, Len("{""result"":{""entries"":[") + 1)

                ' InStrRev takes the last match, and requestDateTime and requestId follow the
                ' entries array near the end of the reply.
                Dim RequestDateTimeX As String = Mid(_s, InStrRev(_s, "requestDateTime"":""") + Len("requestDateTime"":"""))
                RequestDateTimeX = Mid(RequestDateTimeX, 1, InStr(RequestDateTimeX, """") - 1)
                _Wynik.RequestDateTime = JK_Data_Parse(RequestDateTimeX, "").Value

                Dim RequestIdX As String = Mid(_s, InStrRev(_s, "requestId"":""") + Len("requestId"":"""))
                RequestIdX = Mid(RequestIdX, 1, InStr(RequestIdX, """") - 1)
                _Wynik.RequestId = RequestIdX

                ' The last statusVat in the text belongs to the last entry, so CzynnyVAT starts as
                ' that entry's status.
                Dim statusVatX As String = Mid(_s, InStrRev(_s, "statusVat"":""") + Len("statusVat"":"""))
                statusVatX = Mid(statusVatX, 1, InStr(statusVatX, """") - 1)
                _Wynik.CzynnyVAT = statusVatX

                ' Cuts the text just before the bracket that closes the entries array, so the
                ' trailing request fields are not split as an entry.
                _s = Mid(_s, 1, InStrRev(_s, "],""requestDateTime"":") - 1)

                ' The split removes the marker, so each piece starts with the identifier value,
                ' e.g. :"1234567890","subjects":...
                For Each _Element As String In JK_Split(_s, "{""identifier""", StringSplitOptions.RemoveEmptyEntries)
                    If _Element.Trim <> "" Then
                        ' In :"1234567890",... the text after the first quote runs to the next
                        ' quote, giving 1234567890, the identifier of that entry.
                        Dim _Nip As String = Mid(_Element, InStr(_Element, """") + 1)
                        _Nip = Mid(_Nip, 1, InStr(_Nip, """") - 1)
                        Dim accountNumbersX As String = ""
                        If InStr(_Element, """accountNumbers"":[") > 0 Then
                            accountNumbersX = Mid(_Element, InStr(_Element, """accountNumbers"":[") + Len("""accountNumbers"":["))
                            ' The list ends at the first ], e.g. "accountNumbers":["111","222"]
                            ' gives "111","222", which is stored as 111,222.
                            accountNumbersX = Mid(accountNumbersX, 1, InStr(accountNumbersX, "]") - 1)
                        End If

                        ' Add throws if the same identifier appears twice, which ends parsing and
                        ' goes to the Catch below.
                        _Wynik.RachunkiBankowe.Add(_Nip, accountNumbersX.Trim.Replace("""", ""))

                        Dim statusVatE As String = ""
                        ' An entry without statusVat records "", which also clears CzynnyVAT in
                        ' the check below.
                        If InStr(_Element, """statusVat"":""") > 0 Then
                            statusVatE = Mid(_Element, InStr(_Element, """statusVat"":""") + Len("""statusVat"":"""))
                            statusVatE = Mid(statusVatE, 1, InStr(statusVatE, """") - 1)
                        End If
                        _Wynik.NIPy.Add(_Nip, statusVatE)
                        ' CzynnyVAT keeps the status read above only when every entry has it.
                        If statusVatE <> _Wynik.CzynnyVAT Then _Wynik.CzynnyVAT = ""
                    End If
                Next

            End If

        Catch ex As Exception
            oo()
            ' The error is shown and then logged; the function still returns _Wynik with whatever
            ' entries were added before the failure.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Błąd pobierania danych z Białej listy:||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd pobierania danych z Białej listy:||" & ex.Message, "", "Ścieżka do plików LOG")
        End Try

        Return _Wynik

    End Function

    ''' <summary>
    ''' Same request and parsing as Obsluga_Biala_Lista_Wiele but searches by bank account; results
    ''' are keyed by the NIP found in each entry, NIPy stays empty and CzynnyVAT is left as the
    ''' statusVat of the last entry.
    ''' </summary>
    Public Function Obsluga_Biala_Lista_Wiele_RachunkowBankowych(_Szukane_RachunkiBankowe As String()) As Obsluga_Biala_Lista_Wiele_Class

        Dim _Wynik As New Obsluga_Biala_Lista_Wiele_Class
        _Wynik.RachunkiBankowe = New Dictionary(Of String, String)
        _Wynik.NIPy = New Dictionary(Of String, String)

        JK_Stop("Obsluga_Biala_Lista_Wiele_RachunkowBankowych")
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim Request As WebRequest = WebRequest.Create(New Uri("https://wl-api.mf.gov.pl/api/search/bank-accounts/" & String.Join(",", _Szukane_RachunkiBankowe) & "?date=" & Format(Now, "yyyy-MM-dd")))
            Request.Method = "GET"
            Dim _s As String = ""
            Using Response As WebResponse = Request.GetResponse()
                Using ResponseStream As Stream = Response.GetResponseStream()
                    Using ResponseReader As StreamReader = New StreamReader(ResponseStream)
                        _s = ResponseReader.ReadToEnd()
                    End Using
                End Using
            End Using

            Dim Output As New Dictionary(Of String, String)

            If Mid(_s.Trim, 1, Len("{""result"":{""entries"":[")) = "{""result"":{""entries"":[" Then
                _s = Mid(_s.Trim, Len("{""result"":{""entries"":[") + 1)

                Dim RequestDateTimeX As String = Mid(_s, InStrRev(_s, "requestDateTime"":""") + Len("requestDateTime"":"""))
                RequestDateTimeX = Mid(RequestDateTimeX, 1, InStr(RequestDateTimeX, """") - 1)
                _Wynik.RequestDateTime = JK_Data_Parse(RequestDateTimeX, "").Value

                Dim RequestIdX As String = Mid(_s, InStrRev(_s, "requestId"":""") + Len("requestId"":"""))
                RequestIdX = Mid(RequestIdX, 1, InStr(RequestIdX, """") - 1)
                _Wynik.RequestId = RequestIdX

                Dim statusVatX As String = Mid(_s, InStrRev(_s, "statusVat"":""") + Len("statusVat"":"""))
                statusVatX = Mid(statusVatX, 1, InStr(statusVatX, """") - 1)
                _Wynik.CzynnyVAT = statusVatX

                _s = Mid(_s, 1, InStrRev(_s, "],""requestDateTime"":") - 1)

                For Each _Element As String In JK_Split(_s, "{""identifier""", StringSplitOptions.RemoveEmptyEntries)
                    If _Element.Trim <> "" Then
                        ' Entries with no "nip": field are skipped and add nothing to
                        ' RachunkiBankowe.
                        If InStr(_Element, """nip"":") > 0 Then
                            ' The + 1 skips the opening quote, e.g. "nip":"1234567890" gives
                            ' 1234567890 after the value is cut at the next quote.
                            Dim _Nip As String = Mid(_Element, InStr(_Element, """nip"":") + Len("""nip"":") + 1)
                            _Nip = Mid(_Nip, 1, InStr(_Nip, """") - 1)
                            Dim accountNumbersX As String = Mid(_Element, InStr(_Element, """accountNumbers"":[") + Len("""accountNumbers"":["))
                            accountNumbersX = Mid(accountNumbersX, 1, InStr(accountNumbersX, "]") - 1)

                            ' Indexer assignment does not throw on a repeated NIP; the accounts
                            ' from the later entry replace the earlier ones.
                            _Wynik.RachunkiBankowe(_Nip) = accountNumbersX.Trim.Replace("""", "")
                        End If
                    End If
                Next

            End If

        Catch ex As Exception
            oo()
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Błąd pobierania danych z Białej listy:||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd pobierania danych z Białej listy:||" & ex.Message, "", "Ścieżka do plików LOG")
        End Try

        Return _Wynik

    End Function

    ''' <summary>
    ''' Returns the trimmed text between the first &lt;_Co&gt; and &lt;/_Co&gt; in _Dane, e.g. _Co
    ''' "a" with "&lt;a&gt; x &lt;/a&gt;" gives "x"; returns "" when a self-closing &lt;_Co /&gt; is
    ''' present or the tag is absent.
    ''' </summary>
    Private Function Oddaj_Dane_Biala_Lista_Wiele(_Co As String, _Dane As String) As String

        Dim _Pozycja As Integer = InStr(_Dane, "<" & _Co & " />")

        If _Pozycja = 0 Then

            _Pozycja = InStr(_Dane, "<" & _Co & ">")

            If _Pozycja > 0 Then
                Dim _Wynik As String = Mid(_Dane, _Pozycja + ("<" & _Co & ">").Length).Trim
                _Wynik = Mid(_Wynik, 1, InStr(_Wynik, "</" & _Co & ">") - 1).Trim
                Return _Wynik
            Else
                Return ""

            End If

        Else
            Return ""

        End If

    End Function


End Module
