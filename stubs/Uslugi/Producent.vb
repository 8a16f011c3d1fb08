' Zastępnik serwisu producenta programu (klient: src/JK_Komunikacja.vb): każda operacja to POST z treścią
' JSON pod /jk/{operacja}, odpowiedź tekstem. Faktury, komunikaty, partnerzy i cennik z dane/producent.json;
' faktury zapisane (ZapiszFakture) i zgłoszone płatności (Platnosc) trzyma w pamięci. Stan płatności
' (Odbierz z identyfikatorem płatności) bierze z zastępnika PayNow. Operacje licencji zawsze odmawiają
' ("BrakLicencji"): ten zastępnik nie daje żadnej licencji.
Imports System.Net

Module Producent

    Private Faktury As List(Of Dictionary(Of String, Object))
    Private ReadOnly Platnosci As New Dictionary(Of String, Dictionary(Of String, Object))   ' paymentId -> zgłoszenie
    Private ReadOnly Statusy_Slownie As New Dictionary(Of String, String) From {
        {"NEW", "Rozpoczęta"}, {"PENDING", "Oczekuje na potwierdzenie"}, {"CONFIRMED", "Potwierdzona"}}

    Sub Obsluz(Kontekst As HttpListenerContext, Operacja As String, Tresc As String)
        Dim Dane As Dictionary(Of String, Object) = Uslugi.Czytaj_Json("producent.json")
        If IsNothing(Faktury) Then Faktury = CType(Dane("faktury"), ArrayList).Cast(Of Dictionary(Of String, Object)).ToList
        Dim Z As Dictionary(Of String, Object) = Uslugi.Json().Deserialize(Of Dictionary(Of String, Object))(Tresc)
        Dim Wynik As String
        Select Case Operacja
            Case "OdbierzFakture"
                Dim Faktura = Faktury.LastOrDefault(Function(f) "" & f("AFakt_Typ") = "" & Z("AFakt_Typ") AndAlso "" & f("AFakt_LicNIP") = "" & Z("NIP"))
                Wynik = If(IsNothing(Faktura), "BrakFaktury", Uslugi.Json().Serialize(Faktura))
            Case "ZapiszFakture"
                Dim Symbol As String = If("" & Z("AFakt_Typ") = "1", "FPF", "FV")
                Z("AFakt_NumerPelny") = Symbol & "/" & (Faktury.Where(Function(f) ("" & f("AFakt_NumerPelny")).StartsWith(Symbol & "/")).Count + 1) & "/" & Now.Year
                Faktury.Add(Z)
                Wynik = Z("AFakt_NumerPelny")
            Case "Platnosc"
                Platnosci("" & Z("paymentId")) = Z
                Wynik = "OK"
            Case "Odbierz"
                Dim Parametr1 As String = "" & Z("Parametr1"), Parametr2 As String = "" & Z("Parametr2")
                If Parametr1.StartsWith("Aplikacja:") Then
                    ' Cennik aplikacji: cena wersji z Parametr2 ("Wersja:…", -1 gdy jej nie ma), potem "#nazwa^opis^cena".
                    Dim Cennik As New ArrayList
                    If CType(Dane("cennik"), Dictionary(Of String, Object)).ContainsKey(Parametr1.Substring(10)) Then Cennik = Dane("cennik")(Parametr1.Substring(10))
                    Dim Wersje = Cennik.Cast(Of Dictionary(Of String, Object))
                    Dim Ta = Wersje.FirstOrDefault(Function(w) ("Wersja:" & w("wersja")).ToUpper = Parametr2.ToUpper)
                    Wynik = If(IsNothing(Ta), "-1", Ta("cena")) & String.Concat(Wersje.Select(Function(w) "#" & w("wersja") & "^" & w("opis") & "^" & w("cena")))
                ElseIf PayNow.Statusy.ContainsKey(Parametr1) Then
                    Wynik = If(Statusy_Slownie.ContainsKey(PayNow.Statusy(Parametr1)), Statusy_Slownie(PayNow.Statusy(Parametr1)), PayNow.Statusy(Parametr1))
                Else
                    Wynik = "Błąd"
                End If
            Case "DanePartnera"
                Dim Partnerzy = CType(Dane("partnerzy"), Dictionary(Of String, Object))
                Dim Aplikacja As String = ("" & Z("Parametr1")).Replace("Aplikacja:", "")
                Wynik = If(Partnerzy.ContainsKey(Aplikacja), Partnerzy(Aplikacja), "BrakPartnera")
            Case "Komunikaty"
                Dim Nowe = CType(Dane("komunikaty"), ArrayList).Cast(Of Dictionary(Of String, Object)).Where(
                    Function(k) CInt(k("id")) > CInt(Z("Identyfikator")) AndAlso (k("aplikacja") = "Wszystkie" OrElse k("aplikacja") = Z("Aplikacja")))
                Wynik = If(Nowe.Any, String.Concat(Nowe.Select(Function(k) k("id") & "^" & k("data") & "^" & k("tekst") & "^")), "BrakKomunikatow")
            Case "Licencje", "LicencjeHurtowe", "LicencjaIlePozycjiDEMO"
                Wynik = "BrakLicencji"
            Case Else
                Uslugi.Odpowiedz(Kontekst, 404, "text/plain", "Nieznana operacja " & Operacja)
                Return
        End Select
        Uslugi.Odpowiedz(Kontekst, 200, "text/plain", Wynik)
    End Sub

    ''' <summary>
    ''' Po opłaceniu płatności (tylko przez wywołanie testu w zastępniku PayNow) ostatnia faktura w buforze
    ''' (FV_Bufor) NIP-u zgłoszonego z tą płatnością staje się fakturą (FV).
    ''' </summary>
    Sub Oplacono(Id As String)
        If Not Platnosci.ContainsKey(Id) Then Return
        Dim Faktura = Faktury.LastOrDefault(Function(f) "" & f("AFakt_Typ") = "2" AndAlso "" & f("AFakt_LicNIP") = "" & Platnosci(Id)("NIP"))
        If Not IsNothing(Faktura) Then Faktura("AFakt_Typ") = "0"
    End Sub

End Module
