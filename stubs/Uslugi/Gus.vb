' Zastępnik usługi GUS BIR 1.1 (UslugaBIRzewnPubl): SOAP 1.2 + WS-Addressing, odpowiedzi w MTOM jak BIR.
' Klient WCF programu (WSHttpBinding bez zabezpieczeń, MessageEncoding Mtom) wysyła pod Mono kopertę w
' części multipart, więc kopertę bierze się wprost z treści. Zaloguj daje identyfikator sesji (każdy
' niepusty klucz), który dalsze wywołania niosą w nagłówku HTTP "sid"; bez niego DaneSzukajPodmioty i
' DanePobierzPelnyRaport dają pusty wynik, a GetValue("KomunikatKod") = 7, jak w BIR. Podmioty z dane/gus.xml,
' szukane po NIP, REGON albo KRS, także po kilka (do 20) rozdzielonych przecinkami.
Imports System.Net
Imports System.Text.RegularExpressions

Module Gus

    Private ReadOnly Sesje As New Dictionary(Of String, String)   ' sid -> KomunikatKod ostatniego wywołania
    Private ReadOnly Komunikaty As New Dictionary(Of String, String) From {
        {"", ""}, {"2", "Do wyszukiwania przekazano zbyt wiele identyfikatorów."},
        {"4", "Nie znaleziono podmiotu dla podanych kryteriów wyszukiwania."},
        {"7", "Brak sesji. Sesja wygasła lub przekazano nieprawidłową wartość nagłówka sid."}}
    Private ReadOnly Soap As XNamespace = "http://www.w3.org/2003/05/soap-envelope"
    Private ReadOnly Wsa As XNamespace = "http://www.w3.org/2005/08/addressing"

    Sub Obsluz(Kontekst As HttpListenerContext, Tresc As String)
        Dim Koperta As XElement = XElement.Parse(Regex.Match(Tresc, "<([\w]+:)?Envelope[\s\S]*</([\w]+:)?Envelope>").Value)
        Dim Akcja As String = Koperta.Element(Soap + "Header").Element(Wsa + "Action").Value
        Dim Id_Wiadomosci As String = Koperta.Element(Soap + "Header").Element(Wsa + "MessageID").Value
        Dim Zadanie As XElement = Koperta.Element(Soap + "Body").Elements().First()
        Dim Operacja As String = Zadanie.Name.LocalName
        Dim Sid As String = If(Kontekst.Request.Headers("sid"), "")
        Dim Jest_Sesja As Boolean = Sesje.ContainsKey(Sid)
        Dim Kod As String = ""
        Dim Wynik As String = ""
        Select Case Operacja
            Case "Zaloguj"
                If Parametr(Zadanie, "pKluczUzytkownika") <> "" Then
                    Wynik = Guid.NewGuid().ToString("N").Substring(0, 20)
                    Sesje(Wynik) = ""
                End If
            Case "Wyloguj"
                Wynik = Sesje.Remove(Parametr(Zadanie, "pIdentyfikatorSesji")).ToString.ToLower
                Console.WriteLine("Wyloguj " & Wynik)   ' zapis dla testów: czy sesja była otwarta
            Case "GetValue"
                Select Case Parametr(Zadanie, "pNazwaParametru")
                    Case "StatusSesji" : Wynik = If(Jest_Sesja, "1", "0")
                    Case "StatusUslugi" : Wynik = "1"
                    Case "KomunikatKod" : Wynik = If(Jest_Sesja, Sesje(Sid), "7")
                    Case "KomunikatTresc" : Wynik = Komunikaty(If(Jest_Sesja, Sesje(Sid), "7"))
                End Select
            Case "DaneSzukajPodmioty", "DanePobierzPelnyRaport"
                If Not Jest_Sesja Then
                    Kod = "7"
                ElseIf Operacja = "DanePobierzPelnyRaport" Then
                    Wynik = Szukaj("Regon", Parametr(Zadanie, "pRegon"), Kod)
                Else
                    ' Ustawione jest jedno pole ParametryWyszukiwania; pozostałe przychodzą puste (i:nil).
                    Dim Pole As XElement = Zadanie.Elements().First().Elements().FirstOrDefault(Function(e) e.Value.Trim <> "")
                    If IsNothing(Pole) Then
                        Kod = "4"
                    Else
                        Wynik = Szukaj(Pole.Name.LocalName, Pole.Value, Kod)
                    End If
                End If
                If Jest_Sesja Then Sesje(Sid) = Kod
            Case Else
                Uslugi.Odpowiedz(Kontekst, 500, "text/plain", "Nieznana operacja " & Operacja)
                Return
        End Select
        Dim Odp As New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "s", Soap), New XAttribute(XNamespace.Xmlns + "a", Wsa),
            New XElement(Soap + "Header",
                New XElement(Wsa + "Action", New XAttribute(Soap + "mustUnderstand", "1"), Akcja & "Response"),
                New XElement(Wsa + "RelatesTo", Id_Wiadomosci)),
            New XElement(Soap + "Body",
                New XElement(Zadanie.Name.Namespace + (Operacja & "Response"),
                    New XElement(Zadanie.Name.Namespace + (Operacja & "Result"), Wynik))))
        Dim Granica As String = "uuid:" & Guid.NewGuid().ToString & "+id=1"
        Uslugi.Odpowiedz(Kontekst, 200, "multipart/related; type=""application/xop+xml""; start=""<http://tempuri.org/0>""; boundary=""" & Granica & """; start-info=""application/soap+xml""",
            "--" & Granica & vbCrLf &
            "Content-ID: <http://tempuri.org/0>" & vbCrLf &
            "Content-Transfer-Encoding: 8bit" & vbCrLf &
            "Content-Type: application/xop+xml;charset=utf-8;type=""application/soap+xml""" & vbCrLf & vbCrLf &
            Odp.ToString(SaveOptions.DisableFormatting) & vbCrLf &
            "--" & Granica & "--" & vbCrLf)
    End Sub

    Private Function Parametr(Zadanie As XElement, Nazwa As String) As String
        Return If(Zadanie.Elements().FirstOrDefault(Function(e) e.Name.LocalName = Nazwa)?.Value, "").Trim
    End Function

    ''' <summary>
    ''' Wiersze &lt;dane&gt; podmiotów o podanych numerach jako tekst &lt;root&gt;…&lt;/root&gt;; nieznalezione
    ''' (kod 4) dają jeden wiersz z ErrorCode, ErrorMessagePl i szukanym numerem pod nazwą parametru.
    ''' </summary>
    Private Function Szukaj(Parametr As String, Wartosc As String, ByRef Kod As String) As String
        Dim Numery() As String = Wartosc.Split(New Char() {","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
        If Numery.Length > 20 Then Kod = "2" : Return ""
        Dim Pole As String = If(Parametr.StartsWith("Nip"), "Nip", If(Parametr.StartsWith("Krs"), "Krs", "Regon"))
        Dim Podmioty As XElement = XElement.Load(IO.Path.Combine(Uslugi.Dane, "gus.xml"))
        Dim Wiersze As New List(Of XElement)
        For Each Numer As String In Numery
            For Each Wiersz As XElement In Podmioty.Elements("dane").Where(Function(d) d.Element(Pole)?.Value = Numer)
                Dim Kopia As New XElement(Wiersz)
                Kopia.Element("Krs")?.Remove()
                Wiersze.Add(Kopia)
            Next
        Next
        If Wiersze.Count = 0 Then
            Kod = "4"
            Wiersze.Add(New XElement("dane", New XElement("ErrorCode", "4"), New XElement("ErrorMessagePl", Komunikaty("4")),
                New XElement("ErrorMessageEn", "No data found for the specified search criteria."), New XElement(Parametr, Wartosc)))
        End If
        Return New XElement("root", Wiersze).ToString
    End Function

End Module
