' Looks up business entities in the public REGON search service (BIR) by one REGON, NIP or KRS
' number or by a list of them, and returns them as JK_Struktury.Podmiot records. The public
' functions can show a wait window over the calling form, then run the worker through
' Bez_Kontekstu so that no synchronization context is active during the service calls. Each worker
' builds a client, logs in, and sends the session id as the sid HTTP header inside one
' OperationContextScope. It then runs the search, reads fields out of the XML reply text with
' Oddaj_Dane, logs out and closes the client. Lists longer than 20 numbers are sent in batches of
' 20.
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Public Module JK_Gus
    Public Enum ParWyszukiwaniaJeden
        Regon
        Nip
        Krs
    End Enum
    Public Enum ParWyszukiwaniaWiele
        Nipy
        Regony14zn
        Regony9zn
        Krsy
    End Enum
    ''' <summary>
    ''' Without a calling form, the look-up runs straight away with no wait window; either way the
    ''' result is an empty Podmiot when the reply is blank.
    ''' </summary>
    Function JK_GUS_PobierzDaneJedenPodstawowe(_Szukany As String, _SzukanyTyp As ParWyszukiwaniaJeden, Optional _Form_Wolajacy As Form = Nothing) As JK_Struktury.Podmiot
        JK_GUS_PobierzDaneJedenPodstawowe = New JK_Struktury.Podmiot
        If IsNothing(_Form_Wolajacy) = False Then
            Dim Wait As New FenmeRia.JK_Wait
            Call Wait.Pokaz("GUS" & vbNewLine & "...", FormStartPosition.CenterParent, _Form_Wolajacy)
            ' DoEvents lets the wait window paint before the thread blocks in the service call.
            Application.DoEvents()
            Dim temp As JK_Struktury.Podmiot = Bez_Kontekstu(Function() Obsluga_GUS_Jeden(_Szukany, _SzukanyTyp))
            Call Wait.Ukryj()
            Application.DoEvents()
            Return temp
        Else
            Return Bez_Kontekstu(Function() Obsluga_GUS_Jeden(_Szukany, _SzukanyTyp))
        End If
    End Function
    ''' <summary>
    ''' Runs the service calls without the window's synchronization context: Mono's WCF client posts work
    ''' to it while the window thread waits for the reply, and a look-up made from a window then stalls
    ''' until the call times out (a minute).
    ''' </summary>
    Private Function Bez_Kontekstu(Of T)(Wywolanie As Func(Of T)) As T
        ' The previous context is put back in Finally, so it is restored even when the call
        ' throws.
        Dim Kontekst As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
        Try
            Return Wywolanie()
        Finally
            Threading.SynchronizationContext.SetSynchronizationContext(Kontekst)
        End Try
    End Function
    Private Function Obsluga_GUS_Jeden(_Szukane As String, _SzukanyTyp As ParWyszukiwaniaJeden) As JK_Struktury.Podmiot
        Obsluga_GUS_Jeden = New JK_Struktury.Podmiot

        Dim wsHttpBindingVar As WSHttpBinding = New WSHttpBinding()
        ' Transport security for an https address (the public service); a plain http address goes without it. MTOM is the message encoding.
        wsHttpBindingVar.Security.Mode = If(My.Settings.FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl.StartsWith("https:", StringComparison.OrdinalIgnoreCase), SecurityMode.Transport, SecurityMode.None)
        wsHttpBindingVar.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
        wsHttpBindingVar.MessageEncoding = WSMessageEncoding.Mtom

        Dim wsBIRPubl As EndpointAddress = New EndpointAddress(My.Settings.FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl)
        ' Mono's WSHttpBinding always brings a transaction flow element whose factory leaves an open
        ' transaction on the calling thread (every later SQL connection would enlist in it): left out.
        Dim Wiazanie As New CustomBinding(wsHttpBindingVar)
        Wiazanie.Elements.Remove(Wiazanie.Elements.Find(Of TransactionFlowBindingElement)())
        Dim usluga As FenmeRia.UslugaBIRpubl.UslugaBIRzewnPublClient = New FenmeRia.UslugaBIRpubl.UslugaBIRzewnPublClient(Wiazanie, wsBIRPubl)
        usluga.Open()
        ' Zaloguj's return value is the session id that the later calls in the scope carry; the
        ' client is opened first so that this call can go out.
        Dim key As String = usluga.Zaloguj("YOUR_BIR_USER_KEY")

        ' Create a new OperationContextScope for all the following action within the same session  
        Using (New OperationContextScope(usluga.InnerChannel))
            ' Add HTTP Header to outgoing request :  
            Dim reqMsgProperty As HttpRequestMessageProperty = New HttpRequestMessageProperty()
            reqMsgProperty.Headers("sid") = key
            ' OperationContext.Current is the scope just created, so this property is attached to
            ' each request the client sends until the scope ends, including DaneSzukajPodmioty and
            ' Wyloguj.
            OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = reqMsgProperty

            Dim PW As New FenmeRia.UslugaBIRpubl.ParametryWyszukiwania
            ' Only the field chosen by _SzukanyTyp is set; the others stay empty.
            Select Case _SzukanyTyp
                Case ParWyszukiwaniaJeden.Regon : PW.Regon = _Szukane
                Case ParWyszukiwaniaJeden.Nip : PW.Nip = _Szukane
                Case ParWyszukiwaniaJeden.Krs : PW.Krs = _Szukane
            End Select
            Dim result As String = usluga.DaneSzukajPodmioty(PW)
            ' A blank reply leaves the empty Podmiot from the start of the function as the result.
            If result.Trim <> "" Then
                Dim Podmiot1 As New JK_Struktury.Podmiot
                Podmiot1.Nazwa_rozbij_na_123(Oddaj_Dane("Nazwa", result))
                ' When the reply has no Nazwa, the name is filled with "Błąd!" followed by the
                ' ErrorMessagePl text and the Nip from the reply, so the caller sees the message
                ' in place of a name.
                If Podmiot1.Nazwa.Trim = "" Then Podmiot1.Nazwa_rozbij_na_123("Błąd! " & Oddaj_Dane("ErrorMessagePl", result) & " (" & Oddaj_Dane("Nip", result) & ") ")
                Podmiot1.NIP_rozbij_na_NIP_i_kraj(Oddaj_Dane("Nip", result))
                Podmiot1.Regon = Oddaj_Dane("Regon", result)
                Podmiot1.Adres.Wojewodztwo = Oddaj_Dane("Wojewodztwo", result)
                Podmiot1.Adres.Powiat = Oddaj_Dane("Powiat", result)
                Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", result)
                Podmiot1.Adres.Miasto = Oddaj_Dane("Miejscowosc", result)
                Podmiot1.Adres.KodPocztowy = Oddaj_Dane("KodPocztowy", result)
                Podmiot1.Adres.Ulica = Oddaj_Dane("Ulica", result)
                Podmiot1.Adres.NrDomu = Oddaj_Dane("NrNieruchomosci", result)
                Podmiot1.Adres.NrLokalu = Oddaj_Dane("NrLokalu", result)
                Podmiot1.Adres.Poczta = Oddaj_Dane("MiejscowoscPoczty", result)
                Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", result)
                Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", result)
                Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", result)
                Obsluga_GUS_Jeden = Podmiot1
            End If
            ' Logging out happens inside the scope, so the request still carries the sid header;
            ' the returned flag is not checked.
            Dim wylogowano As Boolean = usluga.Wyloguj(key)
        End Using
        usluga.Close()
    End Function
    ''' <summary>
    ''' Pulls the text of the first element named _Co out of the reply by plain string search, with
    ''' no XML parsing. A tag written empty as &lt;_Co /&gt; gives "", and so does a tag that is
    ''' missing. Otherwise the trimmed text between &lt;_Co&gt; and the next &lt;/_Co&gt; is
    ''' returned.
    ''' </summary>
    Private Function Oddaj_Dane(_Co As String, _Dane As String) As String
        'set start position
        Dim StartPosition As Integer = InStr(_Dane, "<" & _Co & " />")
        If StartPosition = 0 Then
            StartPosition = InStr(_Dane, "<" & _Co & ">")
            If StartPosition > 0 Then
                ' Mid is 1-based. For "<Nip>12</Nip>", StartPosition is 1 and the tag length is 5,
                ' so Mid from 6 gives "12</Nip>". "</Nip>" is then found at 3, and Mid(temp, 1, 2)
                ' returns "12".
                Dim temp As String = Mid(_Dane, StartPosition + ("<" & _Co & ">").Length).Trim
                Return Mid(temp, 1, InStr(temp, "</" & _Co & ">") - 1).Trim
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Uses the same wait-window handling as the single look-up. The list holds one Podmiot per
    ''' record found in the replies and is empty when nothing comes back.
    ''' </summary>
    Function JK_GUS_PobierzDaneWielePodstawowe(_Szukane As String(), _SzukanyTyp As ParWyszukiwaniaWiele, Optional _Form_Wolajacy As Form = Nothing) As List(Of JK_Struktury.Podmiot)
        JK_GUS_PobierzDaneWielePodstawowe = Nothing
        If IsNothing(_Form_Wolajacy) = False Then
            Dim Wait As New FenmeRia.JK_Wait
            Call Wait.Pokaz("GUS" & vbNewLine & "...", FormStartPosition.CenterParent, _Form_Wolajacy)
            Application.DoEvents()
            Dim temp As List(Of JK_Struktury.Podmiot) = Bez_Kontekstu(Function() Obsluga_GUS_Wiele0(_Szukane, _SzukanyTyp))
            Call Wait.Ukryj()
            Application.DoEvents()
            Return temp
        Else
            Return Bez_Kontekstu(Function() Obsluga_GUS_Wiele0(_Szukane, _SzukanyTyp))
        End If
    End Function
    ''' <summary>
    ''' Splits the input into batches of at most 20 numbers, one service session per batch, and
    ''' appends the results in input order; 45 numbers go out as 20, 20 and 5.
    ''' </summary>
    Private Function Obsluga_GUS_Wiele0(_Szukane As String(), _SzukanyTyp As ParWyszukiwaniaWiele) As List(Of JK_Struktury.Podmiot)
        Obsluga_GUS_Wiele0 = New List(Of JK_Struktury.Podmiot)
        Dim len As Integer = _Szukane.Length
        If len <= 20 Then
            Obsluga_GUS_Wiele0 = Obsluga_GUS_Wiele(_Szukane, _SzukanyTyp)
        Else
            Dim i As Integer = 0
            Dim szukane As String() = {}
            For _i = 0 To len - 1
                If IsNothing(szukane) = True Then
                    ReDim Preserve szukane(0)
                Else
                    ' The batch array grows by one slot per number; ReDim Preserve keeps the
                    ' numbers already in it.
                    ReDim Preserve szukane(szukane.Length)
                End If
                szukane(szukane.Length - 1) = _Szukane(_i)
                i += 1
                ' A full batch is sent, then the array and the counter start over.
                If i = 20 Then
                    Obsluga_GUS_Wiele0.AddRange(Obsluga_GUS_Wiele(szukane, _SzukanyTyp))
                    szukane = {}
                    i = 0
                End If
            Next
            ' Sends the numbers left over that did not fill a batch.
            If i > 0 Then Obsluga_GUS_Wiele0.AddRange(Obsluga_GUS_Wiele(szukane, _SzukanyTyp))

        End If

    End Function
    ''' <summary>
    ''' Works like Obsluga_GUS_Jeden, but sends every number of one batch in a single
    ''' DaneSzukajPodmioty call and returns one Podmiot per record in the reply.
    ''' </summary>
    Private Function Obsluga_GUS_Wiele(_Szukane As String(), _SzukanyTyp As ParWyszukiwaniaWiele) As List(Of JK_Struktury.Podmiot)
        Obsluga_GUS_Wiele = New List(Of JK_Struktury.Podmiot)
        Dim wsHttpBindingVar As WSHttpBinding = New WSHttpBinding()
        wsHttpBindingVar.Security.Mode = If(My.Settings.FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl.StartsWith("https:", StringComparison.OrdinalIgnoreCase), SecurityMode.Transport, SecurityMode.None)
        wsHttpBindingVar.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
        wsHttpBindingVar.MessageEncoding = WSMessageEncoding.Mtom

        Dim wsBIRPubl As EndpointAddress = New EndpointAddress(My.Settings.FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl)
        ' The reply for 20 numbers is longer than 8192 characters, the string quota Mono's MTOM encoder keeps (.NET lifts it for buffered replies).
        Dim Wiazanie As New CustomBinding(wsHttpBindingVar)
        Wiazanie.Elements.Find(Of MtomMessageEncodingBindingElement)().ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        ' Without Mono's transaction flow element (see Obsluga_GUS_Jeden).
        Wiazanie.Elements.Remove(Wiazanie.Elements.Find(Of TransactionFlowBindingElement)())
        Dim usluga As FenmeRia.UslugaBIRpubl.UslugaBIRzewnPublClient = New FenmeRia.UslugaBIRpubl.UslugaBIRzewnPublClient(Wiazanie, wsBIRPubl)
        usluga.Open()
        Dim key As String = usluga.Zaloguj("YOUR_BIR_USER_KEY")

        ' Create a new OperationContextScope for all the following action within the same session  
        Using (New OperationContextScope(usluga.InnerChannel))
            ' Add HTTP Header to outgoing request :  
            Dim reqMsgProperty As HttpRequestMessageProperty = New HttpRequestMessageProperty()
            reqMsgProperty.Headers("sid") = key
            OperationContext.Current.OutgoingMessageProperties(HttpRequestMessageProperty.Name) = reqMsgProperty

            Dim PW As New FenmeRia.UslugaBIRpubl.ParametryWyszukiwania
            Select Case _SzukanyTyp
                ' The numbers are joined into one comma-separated string, for example "111,222",
                ' in the field chosen by _SzukanyTyp.
                Case ParWyszukiwaniaWiele.Nipy : PW.Nipy = String.Join(",", _Szukane)
                Case ParWyszukiwaniaWiele.Regony14zn : PW.Regony14zn = String.Join(",", _Szukane)
                Case ParWyszukiwaniaWiele.Regony9zn : PW.Regony9zn = String.Join(",", _Szukane)
                Case ParWyszukiwaniaWiele.Krsy : PW.Krsy = String.Join(",", _Szukane)
            End Select
            Dim temp_Res As New List(Of JK_Struktury.Podmiot)
            Dim result As String = usluga.DaneSzukajPodmioty(PW)
            If result.Trim <> "" Then
                ' The reply text is cut at <root>, and its first piece is cut at each <dane>, so
                ' each piece holds one record's fields and Oddaj_Dane searches only inside it.
                Dim temp_root As String() = Module_JK_Funkcje.JK_Split(result, "<root>", StringSplitOptions.RemoveEmptyEntries)
                Dim temp_dane As String() = Module_JK_Funkcje.JK_Split(temp_root(0), "<dane>", StringSplitOptions.RemoveEmptyEntries)
                For Each item As String In temp_dane
                    If item.Trim <> "" Then

                        Dim Podmiot1 As New JK_Struktury.Podmiot
                        Podmiot1.Nazwa_rozbij_na_123(Oddaj_Dane("Nazwa", item))
                        ' A record without a Nazwa gets the error text as its name, as in
                        ' Obsluga_GUS_Jeden, and is still added to the list.
                        If Podmiot1.Nazwa.Trim = "" Then Podmiot1.Nazwa_rozbij_na_123("Błąd! " & Oddaj_Dane("ErrorMessagePl", item) & " (" & Oddaj_Dane("Nip", item) & ") ")
                        Podmiot1.NIP_rozbij_na_NIP_i_kraj(Oddaj_Dane("Nip", item))
                        Podmiot1.Regon = Oddaj_Dane("Regon", item)
                        Podmiot1.Adres.Wojewodztwo = Oddaj_Dane("Wojewodztwo", item)
                        Podmiot1.Adres.Powiat = Oddaj_Dane("Powiat", item)
                        Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", item)
                        Podmiot1.Adres.Miasto = Oddaj_Dane("Miejscowosc", item)
                        Podmiot1.Adres.KodPocztowy = Oddaj_Dane("KodPocztowy", item)
                        Podmiot1.Adres.Ulica = Oddaj_Dane("Ulica", item)
                        Podmiot1.Adres.NrDomu = Oddaj_Dane("NrNieruchomosci", item)
                        Podmiot1.Adres.NrLokalu = Oddaj_Dane("NrLokalu", item)
                        Podmiot1.Adres.Poczta = Oddaj_Dane("MiejscowoscPoczty", item)
                        Podmiot1.Adres.Gmina = Oddaj_Dane("Gmina", item)
                        temp_Res.Add(Podmiot1)
                    End If
                Next
                ' With a blank reply, the empty list from the start of the function is returned.
                Obsluga_GUS_Wiele = temp_Res
            End If
            ' Logs out inside the scope so that the sid header goes with the request.
            Dim wylogowano As Boolean = usluga.Wyloguj(key)
        End Using
        usluga.Close()
    End Function
End Module
