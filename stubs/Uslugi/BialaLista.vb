' Zastępnik API wykazu podatników VAT ("biała lista", wl-api.mf.gov.pl): GET nips/{nipy}?date= i
' bank-accounts/{rachunki}?date= (po przecinku, do 30), odpowiedź JSON jak w API:
' {"result":{"entries":[{"identifier":…,"subjects":[…]}],"requestDateTime":…,"requestId":…}}.
' Podmioty z dane/biala_lista.json.
Imports System.Net

Module BialaLista

    Sub Obsluz(Kontekst As HttpListenerContext, Sciezka As String)
        Dim Czesci() As String = Sciezka.Split("/"c)
        Dim Pole As String = If(Czesci(0) = "nips", "nip", If(Czesci(0) = "bank-accounts", "accountNumbers", ""))
        Dim Szukane() As String = If(Czesci.Length = 2, Czesci(1).Split(","c), {})
        If Pole = "" OrElse Szukane.Length = 0 OrElse Szukane.Length > 30 OrElse Kontekst.Request.QueryString("date") Is Nothing Then
            Uslugi.Odpowiedz(Kontekst, 400, "application/json", "{""code"":""WL-100"",""message"":""Nieprawidłowe zapytanie.""}")
            Return
        End If
        Dim Podmioty = CType(Uslugi.Czytaj_Json("biala_lista.json")("subjects"), ArrayList).Cast(Of Dictionary(Of String, Object))
        Dim Wpisy As New List(Of Object)
        For Each Numer As String In Szukane
            Dim Znalezione = Podmioty.Where(Function(p) If(Pole = "nip", p("nip").ToString = Numer, CType(p("accountNumbers"), ArrayList).Contains(Numer))).ToList
            Wpisy.Add(New Dictionary(Of String, Object) From {{"identifier", Numer}, {"subjects", Znalezione}})
        Next
        Dim Wynik As New Dictionary(Of String, Object) From {{"entries", Wpisy},
            {"requestDateTime", Format(Now, "dd-MM-yyyy HH:mm:ss")}, {"requestId", Guid.NewGuid().ToString("N").Substring(0, 13)}}
        Uslugi.Odpowiedz(Kontekst, 200, "application/json", Uslugi.Json().Serialize(New Dictionary(Of String, Object) From {{"result", Wynik}}))
    End Sub

End Module
