' Zastępnik bramki płatności PayNow (API v1): POST /paynow/v1/payments z nagłówkami Api-Key, Signature
' (Base64 HMAC-SHA256 treści kluczem podpisu; pary kluczy w dane/paynow.json) i Idempotency-Key zakłada
' płatność i odpowiada 201 {"redirectUrl","paymentId","status":"NEW"}. Strona płatności
' /paynow/paywall/{id} tylko zmienia stan na PENDING: nic tu nie płaci. Opłaconą (CONFIRMED) robi
' płatność wyłącznie wywołanie testu POST /test/oplac/{paymentId}.
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text

Module PayNow

    Public ReadOnly Statusy As New Dictionary(Of String, String)            ' paymentId -> status
    Private ReadOnly Idempotencja As New Dictionary(Of String, String)      ' Idempotency-Key -> paymentId

    Sub Obsluz(Kontekst As HttpListenerContext, Sciezka As String, Tresc As String)
        Dim Id As String = Sciezka.Substring(Sciezka.LastIndexOf("/"c) + 1)
        If Sciezka.StartsWith("/test/oplac/") AndAlso Kontekst.Request.HttpMethod = "POST" AndAlso Statusy.ContainsKey(Id) Then
            Statusy(Id) = "CONFIRMED"
            Producent.Oplacono(Id)
            Uslugi.Odpowiedz(Kontekst, 200, "application/json", "{""paymentId"":""" & Id & """,""status"":""CONFIRMED""}")
        ElseIf Sciezka.StartsWith("/paynow/paywall/") AndAlso Statusy.ContainsKey(Id) Then
            If Statusy(Id) = "NEW" Then Statusy(Id) = "PENDING"
            Uslugi.Odpowiedz(Kontekst, 200, "text/html", "<html><body><p>Płatność " & Id & ": " & Statusy(Id) & "</p><p>Zastępnik bramki PayNow nie przyjmuje wpłat.</p></body></html>")
        ElseIf Sciezka = "/paynow/v1/payments" AndAlso Kontekst.Request.HttpMethod = "POST" Then
            Dim Klucze = CType(Uslugi.Czytaj_Json("paynow.json")("klucze"), Dictionary(Of String, Object))
            Dim Api_Key As String = If(Kontekst.Request.Headers("Api-Key"), "")
            If Not Klucze.ContainsKey(Api_Key) OrElse Kontekst.Request.Headers("Signature") <> Podpis(Tresc, Klucze(Api_Key).ToString) Then
                Uslugi.Odpowiedz(Kontekst, 401, "application/json", Blad(401, "UNAUTHORIZED", "Nieprawidłowy Api-Key albo Signature"))
                Return
            End If
            Dim Klucz_Idem As String = If(Kontekst.Request.Headers("Idempotency-Key"), "")
            Dim Platnosc As Dictionary(Of String, Object) = Nothing
            Try
                Platnosc = Uslugi.Json().Deserialize(Of Dictionary(Of String, Object))(Tresc)
            Catch ex As ArgumentException
            End Try
            ' Pola wymagane przez PayNow: amount (grosze, > 0), externalId, description, buyer.email.
            If Klucz_Idem = "" OrElse IsNothing(Platnosc) OrElse Not (TypeOf Pole(Platnosc, "amount") Is Integer AndAlso Pole(Platnosc, "amount") > 0) OrElse
               Pole(Platnosc, "externalId") & "" = "" OrElse Pole(Platnosc, "description") & "" = "" OrElse Pole(Pole(Platnosc, "buyer"), "email") & "" = "" Then
                Uslugi.Odpowiedz(Kontekst, 400, "application/json", Blad(400, "VALIDATION_ERROR", "Brak albo błędne pole: Idempotency-Key, amount, externalId, description, buyer.email"))
                Return
            End If
            If Not Idempotencja.ContainsKey(Klucz_Idem) Then
                Idempotencja(Klucz_Idem) = Guid.NewGuid().ToString("N").Substring(0, 12).ToUpper.Insert(8, "-").Insert(4, "-")
                Statusy(Idempotencja(Klucz_Idem)) = "NEW"
            End If
            Id = Idempotencja(Klucz_Idem)
            Uslugi.Odpowiedz(Kontekst, 201, "application/json", "{""redirectUrl"":""http://127.0.0.1:" & Kontekst.Request.Url.Port & "/paynow/paywall/" & Id &
                """,""paymentId"":""" & Id & """,""status"":""" & Statusy(Id) & """}")
        Else
            Uslugi.Odpowiedz(Kontekst, 404, "application/json", Blad(404, "NOT_FOUND", "Nie ma: " & Sciezka))
        End If
    End Sub

    Private Function Pole(Obiekt As Object, Nazwa As String) As Object
        Dim Wartosc As Object = Nothing
        If TypeOf Obiekt Is Dictionary(Of String, Object) Then CType(Obiekt, Dictionary(Of String, Object)).TryGetValue(Nazwa, Wartosc)
        Return Wartosc
    End Function

    Private Function Podpis(Tresc As String, Klucz As String) As String
        Using HMAC As New HMACSHA256(Encoding.UTF8.GetBytes(Klucz))
            Return Convert.ToBase64String(HMAC.ComputeHash(Encoding.UTF8.GetBytes(Tresc)))
        End Using
    End Function

    Private Function Blad(Kod As Integer, Typ As String, Tekst As String) As String
        Return "{""statusCode"":" & Kod & ",""errors"":[{""errorType"":""" & Typ & """,""message"":""" & Tekst & """}]}"
    End Function

End Module
