Imports System.Collections.Generic
Imports System.IO
Imports System.Net

Imports System.Runtime.InteropServices



Public Module JK_Biala_Lista_Module
    Public Structure Obsluga_Biala_Lista_Wiele_Class
        Public RequestDateTime As Date
        Public RequestId As String
        Public RachunkiBankowe As Dictionary(Of String, String)
        Public CzynnyVAT As String
        Public NIPy As Dictionary(Of String, String) ' NIP -> statusVat of its entry (Obsluga_Biala_Lista_Wiele)
    End Structure
    Public Function Obsluga_Biala_Lista_Wiele(ByVal _Szukane_Nipy() As String) As Obsluga_Biala_Lista_Wiele_Class


        Dim _Odp As New Obsluga_Biala_Lista_Wiele_Class

        _Odp.RachunkiBankowe = New Dictionary(Of String, String)
        _Odp.NIPy = New Dictionary(Of String, String)

        JK_Stop("Obsluga_Biala_Lista_Wiele")


        Try
            ' Setting ServicePointManager.SecurityProtocol is process-wide, so every later
            ' connection this process opens is limited to TLS 1.2, not just this request.
            Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 ' Change to TLS 1.2
            ' The query joins all NIPs with commas into one path segment and adds today's date in
            ' yyyy-MM-dd form, e.g. {"111","222"} gives the configured base address followed by
            ' nips/111,222?date= and the current date.
            Dim req As WebRequest = WebRequest.Create(New Uri(My.Settings.JK_Biala_Lista_Adres & "nips/" & String.Join(",", _Szukane_Nipy) & "?date=" & Format(Now, "yyyy-MM-dd")))

            req.Method = "GET"


            Dim Deserializacja As String
            Using resp As WebResponse = req.GetResponse()
                Dim dataStream As IO.Stream = resp.GetResponseStream()
                Dim sr As New IO.StreamReader(dataStream)
                Deserializacja = sr.ReadToEnd

                dataStream.Close()
                sr.Close()
                resp.Close()
            End Using

            Dim _Dane_Odp As New Dictionary(Of String, String)

            ' The body is parsed by plain text search, not JSON. It is used only if, after
            ' trimming, it starts exactly with the entries prefix. Otherwise both dictionaries
            ' stay empty and the other fields keep their defaults.
            If Mid(Deserializacja.Trim, 1, Len("{""result"":{""entries"":[")) = "{""result"":{""entries"":[" Then
                Deserializacja = Mid(Deserializacja.Trim, Len("{""result"":{""entries"":[") + 1)


                ' InStrRev takes the last requestDateTime in the text, which is the one after the
                ' entries array. The value runs up to the next double quote.
                Dim Data As String = Mid(Deserializacja, InStrRev(Deserializacja, "requestDateTime"":""") + Len("requestDateTime"":"""))

                Data = Mid(Data, 1, InStr(Data, """") - 1)


                _Odp.RequestDateTime = JK_Data_Parse(Data, "").Value


                Dim IDzap As String = Mid(Deserializacja, InStrRev(Deserializacja, "requestId"":""") + Len("requestId"":"""))
                IDzap = Mid(IDzap, 1, InStr(IDzap, """") - 1)
                _Odp.RequestId = IDzap


                ' This is only the last statusVat in the text. It seeds CzynnyVAT, which the loop
                ' below clears as soon as any entry's status differs from it.
                Dim Czynny_VAT As String = Mid(Deserializacja, InStrRev(Deserializacja, "statusVat"":""") + Len("statusVat"":"""))
                Czynny_VAT = Mid(Czynny_VAT, 1, InStr(Czynny_VAT, """") - 1)

                _Odp.CzynnyVAT = Czynny_VAT


                ' Everything from the last ],"requestDateTime": onward is cut off, so only the
                ' entry objects are left to split.
                Deserializacja = Mid(Deserializacja, 1, InStrRev(Deserializacja, "],""requestDateTime"":") - 1)

                Dim _Wezly() As String = JK_Split(Deserializacja, "{""identifier""", StringSplitOptions.RemoveEmptyEntries)
                For Each _Wezel As String In _Wezly
                    If _Wezel.Trim <> "" Then

                        ' The entry identifier is taken as the text between the first two double
                        ' quotes of the piece. For a piece :"5260250995","subjects"... this gives
                        ' 5260250995.
                        Dim _ID As String = Mid(_Wezel, InStr(_Wezel, """") + 1)
                        _ID = Mid(_ID, 1, InStr(_ID, """") - 1)


                        Dim Rachunki_Bankowe As String = ""
                        If InStr(_Wezel, """accountNumbers"":[") > 0 Then
                            ' The account list is the text between "accountNumbers":[ and the next
                            ' ]. After trimming and removing quotes, "PL11","PL22" becomes
                            ' PL11,PL22. An entry with no such key stores an empty string.
                            Rachunki_Bankowe = Mid(_Wezel, InStr(_Wezel, """accountNumbers"":[") + Len("""accountNumbers"":["))
                            Rachunki_Bankowe = Mid(Rachunki_Bankowe, 1, InStr(Rachunki_Bankowe, "]") - 1)
                        End If

                        ' Dictionary.Add throws on a repeated identifier. The Catch below then
                        ' reports it, and the partly filled result is still returned.
                        _Odp.RachunkiBankowe.Add(_ID, Rachunki_Bankowe.Trim.Replace("""", ""))

                        Dim Status_VAT As String = ""
                        If InStr(_Wezel, """statusVat"":""") > 0 Then
                            Status_VAT = Mid(_Wezel, InStr(_Wezel, """statusVat"":""") + Len("""statusVat"":"""))
                            Status_VAT = Mid(Status_VAT, 1, InStr(Status_VAT, """") - 1)
                        End If
                        _Odp.NIPy.Add(_ID, Status_VAT)
                        ' CzynnyVAT keeps the status read above only when every entry has it.
                        If Status_VAT <> _Odp.CzynnyVAT Then _Odp.CzynnyVAT = ""
                    End If

                Next

            End If

        Catch ex As Exception
            ' Any failure while requesting or parsing is shown to the user and written to the log,
            ' and is not rethrown. Callers get whatever was filled in before the error.
            oo()
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Błąd pobierania danych z Białej listy:||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd pobierania danych z Białej listy:||" & ex.Message, "", "Ścieżka do plików LOG")
        End Try

        Return _Odp


    End Function
    Public Function Obsluga_Biala_Lista_Wiele_RachunkowBankowych(ByVal _Szukane_RachunkiBankowe() As String) As Obsluga_Biala_Lista_Wiele_Class


        Dim _Odp As New Obsluga_Biala_Lista_Wiele_Class

        _Odp.RachunkiBankowe = New Dictionary(Of String, String)
        _Odp.NIPy = New Dictionary(Of String, String)

        JK_Stop("Obsluga_Biala_Lista_Wiele_RachunkowBankowych")


        Try
            Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 ' Change to TLS 1.2
            ' Same request pattern as the NIP lookup, but the comma-joined account numbers go to
            ' the bank-accounts/ path.
            Dim req As WebRequest = WebRequest.Create(New Uri(My.Settings.JK_Biala_Lista_Adres & "bank-accounts/" & String.Join(",", _Szukane_RachunkiBankowe) & "?date=" & Format(Now, "yyyy-MM-dd")))

            req.Method = "GET"


            Dim resp As WebResponse = req.GetResponse()
            Dim dataStream As IO.Stream = resp.GetResponseStream()
            Dim sr As New IO.StreamReader(dataStream)
            Dim Deserializacja As String = sr.ReadToEnd

            dataStream.Close()
            sr.Close()
            resp.Close()

            Dim _Dane_Odp As New Dictionary(Of String, String)

            If Mid(Deserializacja.Trim, 1, Len("{""result"":{""entries"":[")) = "{""result"":{""entries"":[" Then
                Deserializacja = Mid(Deserializacja.Trim, Len("{""result"":{""entries"":[") + 1)


                Dim Data As String = Mid(Deserializacja, InStrRev(Deserializacja, "requestDateTime"":""") + Len("requestDateTime"":"""))

                Data = Mid(Data, 1, InStr(Data, """") - 1)


                _Odp.RequestDateTime = JK_Data_Parse(Data, "").Value


                Dim IDzap As String = Mid(Deserializacja, InStrRev(Deserializacja, "requestId"":""") + Len("requestId"":"""))
                IDzap = Mid(IDzap, 1, InStr(IDzap, """") - 1)
                _Odp.RequestId = IDzap


                Dim Czynny_VAT As String = Mid(Deserializacja, InStrRev(Deserializacja, "statusVat"":""") + Len("statusVat"":"""))
                Czynny_VAT = Mid(Czynny_VAT, 1, InStr(Czynny_VAT, """") - 1)

                ' Unlike the NIP lookup, CzynnyVAT here is never checked against the individual
                ' entries. NIPy is created but never filled in this function.
                _Odp.CzynnyVAT = Czynny_VAT


                Deserializacja = Mid(Deserializacja, 1, InStrRev(Deserializacja, "],""requestDateTime"":") - 1)

                Dim _Wezly() As String = JK_Split(Deserializacja, "{""identifier""", StringSplitOptions.RemoveEmptyEntries)
                For Each _Wezel As String In _Wezly
                    If _Wezel.Trim <> "" Then
                        ' Only entries that contain a "nip": key are used, so other entries add
                        ' nothing.
                        If InStr(_Wezel, """nip"":") > 0 Then
                            ' The extra +1 skips the opening quote that directly follows the
                            ' colon. For "nip":"1234567890" the result is 1234567890.
                            Dim _NIP As String = Mid(_Wezel, InStr(_Wezel, """nip"":") + Len("""nip"":") + 1)
                            _NIP = Mid(_NIP, 1, InStr(_NIP, """") - 1)

                            Dim Rachunki_Bankowe As String = Mid(_Wezel, InStr(_Wezel, """accountNumbers"":[") + Len("""accountNumbers"":["))
                            Rachunki_Bankowe = Mid(Rachunki_Bankowe, 1, InStr(Rachunki_Bankowe, "]") - 1)

                            ' Results are keyed by NIP, and only the first entry for each NIP is
                            ' kept. Repeats are skipped rather than throwing as in the NIP lookup.
                            If Not _Odp.RachunkiBankowe.ContainsKey(_NIP) Then
                                _Odp.RachunkiBankowe.Add(_NIP, Rachunki_Bankowe.Trim.Replace("""", ""))
                            End If
                        End If
                    End If

                Next

            End If

        Catch ex As Exception
            oo()
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Błąd pobierania danych z Białej listy:||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd pobierania danych z Białej listy:||" & ex.Message, "", "Ścieżka do plików LOG")
        End Try

        Return _Odp

    End Function

    ''' <summary>
    ''' Returns the trimmed inner text of the first &lt;_Co&gt;...&lt;/_Co&gt; element in _Dane. For
    ''' _Co "nip" and "&lt;nip&gt; 123 &lt;/nip&gt;" it returns 123. If a self-closing &lt;_Co /&gt;
    ''' appears anywhere, or no opening tag exists, it returns "".
    ''' </summary>
    Private Function Oddaj_Dane_Biala_Lista_Wiele(ByVal _Co As String, ByVal _Dane As String) As String
        Dim _Poz As Integer = InStr(_Dane, "<" & _Co & " />")

        If _Poz = 0 Then
            _Poz = InStr(_Dane, "<" & _Co & ">")
            If _Poz > 0 Then
                Dim _Odp As String = Mid(_Dane, _Poz + ("<" & _Co & ">").Length).Trim

                Return Mid(_Odp, 1, InStr(_Odp, "</" & _Co & ">") - 1).Trim
            Else
                Return ""
            End If

        Else
            Return ""
        End If

    End Function

End Module
