#Disable Warning IDE1006 ' Naming Styles
Public Class Form_PayNow_New
#Enable Warning IDE1006 ' Naming Styles
    Dim pKlient As JK_Struktury.Podmiot = Nothing
    Dim pPodmiot As JK_Struktury.Podmiot = Nothing
    Dim pFaktura_PFP As JK_Struktury.Dokument_HA_Class = Nothing
    Dim pFaktura_FV As JK_Struktury.Dokument_HA_Class = Nothing
    Dim _Payment_GUID As String = ""
    Dim _ID_transakcji As String = ""
    Dim czekaj As Boolean = True

    Private Sub Form_PayNow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False
        TSSL_Maximize.Visible = False
        TSSL_ZaplacZaAplikacje.Visible = False
        Label_Aplikacja.Text = My.Application.Info.AssemblyName
        Label_Aplikacja_Wersja.Text = _Licencja_Wersja
        ' The two licence warning texts are removed so only the licensee name is left.
        JK_TextBox_NazwaKNT.Text = _Licencja_Text.Replace("Wersja NIE jest zarejestrowana !", "").Replace("Licencja wygasła! Program w wersji DEMO!", "")
        JK_TextBox_NIP.Text = _Licencja_NIP
        If _Wspolpraca_Z_Optima = True Then
            ' Only the current stamp (PC_Aktualna = 1) is read. Its values fill only fields that
            ' are still empty.
            Dim _Tabela_Pieczatki As DataTable = Tabela_Select("LTRIM(RTRIM(PC_Nazwa1 + ' ' + PC_Nazwa2 + ' ' + PC_Nazwa3)), REPLACE(PC_NipE, PC_NipKraj, '') ", "CDN.Pieczatki", "PC_Aktualna = 1", "", False, 0)
            If _Tabela_Pieczatki.Rows.Count > 0 Then
                If JK_TextBox_NazwaKNT.Text.Trim = "" Then JK_TextBox_NazwaKNT.Text = _Tabela_Pieczatki.Rows(0).Item(0)
                If JK_TextBox_NIP.Text.Trim = "" Then JK_TextBox_NIP.Text = _Tabela_Pieczatki.Rows(0).Item(1)
            End If
        End If
        If JK_TextBox_NazwaKNT.Text.Trim <> "" Then
            JK_TextBox_NazwaKNT.TextBox.ReadOnly = True
            JK_TextBox_NazwaKNT.TextBox.BackColor = Color.WhiteSmoke
        End If
        ' Tag stays False when no NIP is known at load. CheckBox_Akceptacja_CheckedChanged then
        ' never enables the payment and pro-forma buttons.
        JK_TextBox_NIP.Tag = False
        If JK_TextBox_NIP.Text.Trim <> "" Then
            JK_TextBox_NIP.TextBox.ReadOnly = True
            JK_TextBox_NIP.TextBox.BackColor = Color.WhiteSmoke
            JK_TextBox_NIP.Tag = True
        End If

        PictureBox_Akceptacja.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)

        JK_TextBox_NIP_Partnera.Text = JK_TextBox_NIP.Text
        Button_Zaplac.Text = "Rozpocznij proces zapłaty online (otworzy się strona internetowa)." & vbCrLf & _
                             Label_Jaka_Oplata.Text & vbCrLf & _
                             "cena: " & Label_Cena.Text & " PLN netto"

        JK_Stop("Form_PayNow_Load odczyt ostatnich faktur")
        Dim Odpowiedz As String = ""
        Odpowiedz = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, _Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(Odpowiedz)
        ' The last-invoice button is enabled only when the server returned an invoice with a
        ' number.
        Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.NumerPelny)
        Odpowiedz = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FPF, _Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_PFP = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(Odpowiedz)
        ' A pro-forma older than 5 days is dropped, so a new one is prepared instead of reusing
        ' it.
        If pFaktura_PFP.Data_Dokumentu.AddDays(5) <= Now Then pFaktura_PFP = Nothing

        ' The form is painted before the registry lookup below, which can take a while.
        TopMost = True
        Me.Refresh()
        Application.DoEvents()

        ' The lookup runs automatically because the partner NIP was copied from the licence NIP
        ' above.
        If JK_TextBox_NIP_Partnera.Text.Trim <> "" Then Button_GUS.PerformClick()

        If JK_TextBox_eMail_Partnera.Text.Trim = "" Then
            Try
                Dim Akresy_email_ As String = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)
                ' The registry value can hold several addresses separated by CR, LF or ";". The
                ' first one is used. An empty value makes an index fail, and the field is then
                ' left empty.
                Dim email() As String = JK_Split(Akresy_email_, vbCr, StringSplitOptions.RemoveEmptyEntries)
                Dim email1() As String = JK_Split(email(0), vbLf, StringSplitOptions.RemoveEmptyEntries)
                Dim email2() As String = JK_Split(email1(0), ";", StringSplitOptions.RemoveEmptyEntries)
                JK_TextBox_eMail_Partnera.Text = email2(0).Trim
            Catch ex As Exception
                JK_Stop("Form_PayNow_Load")
            End Try
        End If
    End Sub

    Private Function Zapisz_Fakture(_TypFaktury As JK_Komunikacja._TypFaktury, ByVal pFaktura As JK_Struktury.Dokument_HA_Class) As String
        Dim _NumerPelny As String
        Dim Odpowiedz As String
        Dim json As String = "{""Zapis_Faktury"":"""", "
        'AFakt_Typ
        json += """AFakt_Typ"":""" & CInt(_TypFaktury) & """, "
        'AFakt_NumerPelny
        json += """AFakt_NumerPelny"":""" & pFaktura.NumerPelny & """, "
        'AFakt_Data
        json += """AFakt_Data"":""" & Format(pFaktura.Data_Dokumentu, "yyyy-MM-dd") & """, "
        'AFakt_PodNazwa
        json += """AFakt_PodNazwa"":""" & pFaktura.Platnik.Nazwa & """, "
        'AFakt_PodNIP
        json += """AFakt_PodNIP"":""" & pFaktura.Platnik.Nip & """, "
        'AFakt_PodKodP
        json += """AFakt_PodKodP"":""" & pFaktura.Platnik.Adres.KodPocztowy & """, "
        'AFakt_PodMiasto
        json += """AFakt_PodMiasto"":""" & pFaktura.Platnik.Adres.Miasto & """, "
        'AFakt_PodUlica
        json += """AFakt_PodUlica"":""" & pFaktura.Platnik.Adres.Ulica & """, "
        'AFakt_PodNrDomu
        json += """AFakt_PodNrDomu"":""" & pFaktura.Platnik.Adres.NrDomu & """, "
        'AFakt_PodNrLokalu
        json += """AFakt_PodNrLokalu"":""" & pFaktura.Platnik.Adres.NrLokalu & """, "
        'AFakt_PodeMail
        json += """AFakt_PodeMail"":""" & pFaktura.Platnik.Adres.Email & """, "
        'AFakt_PartnerNip
        If pFaktura.Opis.Trim <> "" Then
            ' Opis has the form "Partner NIP: x email: y". The text before "email:" is sent as the
            ' partner NIP field and the text after it as the partner e-mail.
            Dim opis() As String = JK_Split(pFaktura.Opis, "email:", StringSplitOptions.RemoveEmptyEntries)
            json += """AFakt_PartnerNip"":""" & opis(0) & """, "
            If opis.Length > 1 Then
                json += """AFakt_PartnereMail"":""" & opis(1) & """, "
            Else
                json += """AFakt_PartnereMail"":"""", "
            End If
        Else
            json += """AFakt_PartnerNip"":"""", "
            json += """AFakt_PartnereMail"":"""", "
        End If
        'AFakt_PozNazwa
        json += """AFakt_PozNazwa"":""" & pFaktura.Pozycje(0).Nazwa & """, "
        'AFakt_PozCena
        json += """AFakt_PozCena"":""" & pFaktura.Pozycje(0).CenaT.ToString.Replace(",", ".") & """, "
        'AFakt_PozSVat
        json += """AFakt_PozSVat"":""" & pFaktura.Pozycje(0).StawkaVAT.ToString.Replace(",", ".") & """, "
        'AFakt_PozVat
        json += """AFakt_PozVat"":""" & Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & """, "
        'AFakt_PozWartosc
        json += """AFakt_PozWartosc"":""" & (pFaktura.Pozycje(0).CenaT + Math.Round(pFaktura.Pozycje(0).CenaT * (pFaktura.Pozycje(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)).ToString.Replace(",", ".") & """, "
        'AFakt_Aplikacja
        json += """AFakt_Aplikacja"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Aplikacja").Wartosc & """, "
        'AFakt_LicNazwa
        json += """AFakt_LicNazwa"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Firma").Wartosc & """, "
        'AFakt_LicNIP
        json += """AFakt_LicNIP"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("NIP").Wartosc & """, "
        'AFakt_LicWersja
        json += """AFakt_LicWersja"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Wersja").Wartosc & """, "
        'AFakt_LicAsysta
        json += """AFakt_LicAsysta"":""" & pFaktura.Pozycje(0).Atrybuty.OddajAtrybut_KOD("Asysta").Wartosc & """"
        json += "}"
        _NumerPelny = pFaktura.NumerPelny
        'Przesłanie żądania zapisania faktury po stronie serwera
        Odpowiedz = JK_Komunikacja.JK_Komunikacja_ZapiszFakture(json, Signature_Key, Api_Key)
        ' Any reply except these two connection messages is taken as the server-assigned invoice
        ' number. On those two messages the local placeholder number is kept and returned.
        If (Odpowiedz.ToUpper <> "The operation has timed out".ToUpper) And (Odpowiedz.ToUpper <> "Unable to connect to the remote server".ToUpper) Then
            pFaktura.NumerPelny = Odpowiedz
            _NumerPelny = Odpowiedz
        End If
        Return _NumerPelny
    End Function

    Private Sub Button_Zaplac_Click(sender As Object, e As EventArgs) Handles Button_Zaplac.Click
        If Mozna_Fakture() = False Then Exit Sub

        ' The pay button and the licence fields are locked before sending, so the data cannot
        ' change between the invoice and the payment request.
        Button_Zaplac.Enabled = False

        Label_Status.Text = "Wysyłam dane do banku..."
        JK_TextBox_NIP.Enabled = False
        ComboBox_Wersja.Enabled = False
        ComboBox_Wersja.BackColor = Color.White
        JK_TextBox_NazwaKNT.Enabled = False
        TSSL_Zamknij.Enabled = False
        CheckBox_Akceptacja.Enabled = False
        TS_ProgressBar.Visible = True
        Application.DoEvents()

        Dim pFaktura As JK_Struktury.Dokument_HA_Class = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FV)
        ' The invoice is stored as FV_Bufor before the bank is contacted, so it exists even if the
        ' payment is never completed.
        Dim NumerPelny As String = Zapisz_Fakture(JK_Komunikacja._TypFaktury.FV_Bufor, pFaktura)
        Dim X As String = "A"
        If CzyDemo() Then X = "L"
        ' The external id is "A" or "L" (L when CzyDemo), then the licence NIP, or the typed NIP
        ' without dashes and spaces, then a timestamp to the millisecond. The same id ties the
        ' bank payment, the server record and the status polling together.
        _Payment_GUID = X & "-" & IIf(_Licencja_NIP.Trim = "", JK_TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP) & Format(Now, "-yyyyMMddHHmmss-fff")
        Dim Akresy_email_ As String = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)
        Dim Odpowiedz As String = ""

        Dim jsonString As String = ""
        jsonString = jsonString & "{" & vbCrLf
        ' The amount is sent in grosze as price times 100, so "123,45" becomes 12345. A price
        ' below 1 is raised to 1, which sends 100.
        jsonString = jsonString & "    ""amount"": " & CInt(IIf(Label_Cena.Text.Trim < 1, 1, CDbl(Label_Cena.Text.Trim)) * 100) & "," & vbCrLf
        jsonString = jsonString & "    ""externalId"": """ & _Payment_GUID & """," & vbCrLf
        jsonString = jsonString & "    ""description"": """ & Label_Jaka_Oplata.Text & " " & Label_Aplikacja.Text & " NIP:" & IIf(_Licencja_NIP.Trim = "", JK_TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP) & """," & vbCrLf
        jsonString = jsonString & "    ""buyer"": {" & vbCrLf
        ' The name goes out with CR turned into a space and LF removed. Characters 1-49 become
        ' firstName and characters 50-98 become lastName. For example, a 60-character name gives
        ' 49 characters and then 11.
        Dim Jest_Nazwisko As Boolean = Mid(JK_TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 50, 49).Trim <> ""
        ' The registry value is sent here as read, without the CR, LF and ";" splitting used in
        ' Form_PayNow_Load.
        jsonString = jsonString & "        ""email"": """ & Akresy_email_ & """," & vbCrLf
        ' The comma after firstName is written only when lastName follows, so the JSON object
        ' stays valid either way.
        jsonString = jsonString & "        ""firstName"": """ & Mid(JK_TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 1, 49) & """" & IIf(Jest_Nazwisko, ",", "") & vbCrLf
        If Jest_Nazwisko Then
            jsonString = jsonString & "        ""lastName"": """ & Mid(JK_TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 50, 49) & """" & vbCrLf
        End If
        jsonString = jsonString & "    }" & vbCrLf
        jsonString = jsonString & "}"
        Odpowiedz = JK_Komunikacja.JK_Komunikacja_Wyslij_mBank(jsonString, _Payment_GUID, "https://api.paynow.pl/v1/payments", Signature_Key, Api_Key)
        Application.DoEvents()
        If InStr(Odpowiedz, "paymentId"":""") > 0 Then
            ' The id is the text after `paymentId":"` up to the next `",`. This expects another
            ' field to follow paymentId in the reply.
            _ID_transakcji = Mid(Odpowiedz, InStr(Odpowiedz, "paymentId"":"""))
            _ID_transakcji = Mid(_ID_transakcji, InStr(_ID_transakcji, """:""") + 3)
            _ID_transakcji = Mid(_ID_transakcji, 1, InStr(_ID_transakcji, """,") - 1)
            Dim jsonString_2 As String = ""
            jsonString_2 = jsonString_2 & "{" & vbCrLf
            jsonString_2 = jsonString_2 & "    ""kwota"": " & CInt(IIf(Label_Cena.Text.Trim < 1, 1, CDbl(Label_Cena.Text.Trim)) * 100) & "," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""externalId"": """ & _Payment_GUID & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""paymentId"": """ & _ID_transakcji & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""aplikacja"": """ & Label_Aplikacja.Text & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""NIP"": """ & IIf(_Licencja_NIP.Trim = "", JK_TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP) & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""NIP_Partnera"": """ & JK_TextBox_NIP_Partnera.Text.Replace("-", "").Replace(" ", "").Trim & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""DataAsysty"": """ & Mid(Label_Okres_Asysty.Text.Replace("Asysta do dnia: ", "").Trim, 1, 10) & """," & vbCrLf
            If CzyDemo() = True Then
                Dim _Licencja_Wersja_ As String = ComboBox_Wersja.Text.Trim
                ' Version items have the form "version => price PLN". The version is the text
                ' before "=>".
                _Licencja_Wersja_ = Mid(_Licencja_Wersja_, 1, InStr(_Licencja_Wersja_, "=>") - 1).Trim
                jsonString_2 = jsonString_2 & "    ""Wersja"": """ & _Licencja_Wersja_ & """," & vbCrLf
            Else
                jsonString_2 = jsonString_2 & "    ""Wersja"": """ & Label_Aplikacja_Wersja.Text.Trim.ToUpper & """," & vbCrLf
            End If
            jsonString_2 = jsonString_2 & "    ""Nazwa_KNT"": """ & JK_TextBox_NazwaKNT.Text.Trim & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""DataZakupu"": """ & Format(Now, "yyyy-MM-dd HH:mm:ss:fff") & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""eMail_Partnera"": """ & JK_TextBox_eMail_Partnera.Text.Trim & """," & vbCrLf
            jsonString_2 = jsonString_2 & "    ""buyer"": {" & vbCrLf
            jsonString_2 = jsonString_2 & "        ""email"": """ & Akresy_email_ & """" & vbCrLf
            jsonString_2 = jsonString_2 & "    }" & vbCrLf
            jsonString_2 = jsonString_2 & "}"
            ' This records the bank's paymentId and the licence details on the own server under
            ' the same externalId. The status polling later queries that server.
            Dim Zapis_Info As String = JK_Komunikacja.JK_Komunikacja_Wyslij_JK(jsonString_2, _Payment_GUID, Signature_Key, Api_Key)
            ' The status is the text after `status":"` up to the next quote.
            Dim _Status As String = Mid(Odpowiedz, InStr(Odpowiedz, "status"":"""))
            _Status = Mid(_Status, InStr(_Status, """:""") + 3)
            _Status = Mid(_Status, 1, InStr(_Status, """") - 1)
            ' Statuses not listed are shown exactly as received. Only NEW, mapped to "Rozpoczęta",
            ' opens the payment page.
            Select Case _Status.Trim.ToUpper
                Case "NEW" : _Status = "Rozpoczęta"
                Case "PENDING" : _Status = "Oczekuje na potwierdzenie"
                Case "CONFIRMED" : _Status = "Potwierdzona"
                Case "REJECTED" : _Status = "Brak autoryzacji"
                Case "ERROR" : _Status = "Błąd"
                Case "EXPIRED" : _Status = "Wygasła"
                Case "ABANDONED" : _Status = "Porzucona płatność"
            End Select
            Label_Status.Text = _Status
            Label_IDPlatnosci.Text = _ID_transakcji
            If _Status = "Rozpoczęta" Then
                Try
                    GroupBox2.Enabled = True
                    Dim redirectUrl As String = Mid(Odpowiedz, InStr(Odpowiedz, "redirectUrl"":"""))
                    redirectUrl = Mid(redirectUrl, InStr(redirectUrl, """:""") + 3)
                    redirectUrl = Mid(redirectUrl, 1, InStr(redirectUrl, """") - 1)
                    ' The redirect page opens in the default browser. The catch also covers
                    ' failures in the polling that follows.
                    Process.Start(redirectUrl)
                    Odczytaj_Wynik_Platnosci()
                Catch ex As Exception
                    Label_Status.Text = "Bład uruchomienia płatności!"
                    Label_IDPlatnosci.Text = "Bład uruchomienia płatności!"
                    TSSL_Zamknij.Enabled = True
                End Try
            End If
        Else
            Label_Status.Text = "Bład uruchomienia płatności!"
            Label_IDPlatnosci.Text = "Bład uruchomienia płatności!"
            TSSL_Zamknij.Enabled = True
        End If


    End Sub

    Private Sub Odczytaj_Wynik_Platnosci()
        ' The button Tag tracks the wait state. "Czekaj" means polling, "Zamknij" means the user
        ' asked to close, and "OK" or "Anulowano" is the final result.
        Button_Zamknij.Tag = "Czekaj"
        Dim T_Start As Long = Now.Ticks
        ' The loop runs on the UI thread and keeps the form responsive through DoEvents. It ends
        ' on a confirmed payment, on a rejected, expired or abandoned one, or when Button_Zamknij
        ' clears czekaj. Any other status, including "Błąd", keeps it polling.
        While czekaj
            ' Ticks are 100 ns, so 3000000 ticks is 0.3 s. The server is polled about every 0.3 s,
            ' and the loop sleeps 100 ms between checks.
            If Now.Ticks - T_Start > 3000000 Then
                Dim Stan_Platnosci As String = JK_Komunikacja.JK_Komunikacja_Odbierz_JK(_ID_transakcji, _Payment_GUID, Signature_Key, Api_Key)
                Label_Status.Text = Stan_Platnosci
                If Stan_Platnosci = "Potwierdzona" Then
                    Button_Zamknij.Text = "Płatność została potwierdzona," & vbCrLf & "proszę zrestartować aplikację."
                    Button_Zamknij.Image = My.Resources.OK
                    TSSL_Zamknij.Enabled = True
                    Application.DoEvents()
                    Button_Zamknij.Tag = "OK"
                    Dim Odpowiedz_PFV As String = ""
                    Odpowiedz_PFV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, _Licencja_NIP, Signature_Key, Api_Key)
                    pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(Odpowiedz_PFV)
                    Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.NumerPelny)
                    Exit While
                ElseIf Stan_Platnosci = "Brak autoryzacji" Or Stan_Platnosci = "Wygasła" Or Stan_Platnosci = "Porzucona płatność" Then
                    Button_Zamknij.Text = "Płatność NIE została potwierdzona," & vbCrLf & "proszę spróbować ponownie!"
                    Button_Zamknij.Image = My.Resources.Uwaga
                    TSSL_Zamknij.Enabled = True
                    Application.DoEvents()
                    Button_Zamknij.Tag = "Anulowano"
                    Exit While
                End If
                Application.DoEvents()
                T_Start = Now.Ticks
            End If
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
        End While
        ' The form closes here only when the user pressed the button during the wait. A confirmed
        ' or cancelled payment leaves the form open with the result shown.
        If Button_Zamknij.Tag = "Zamknij" Then
            Close()
        End If
    End Sub

    Private Sub TextBox_NIP_KeyPress(sender As Object, e As KeyPressEventArgs)
        If JK_Czy_Digital(e) = False Then e.Handled = True
    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        ' During the wait the click only stops the loop. Odczytaj_Wynik_Platnosci then closes the
        ' form after the loop has returned.
        If Button_Zamknij.Tag = "Czekaj" Then
            czekaj = False
            Button_Zamknij.Tag = "Zamknij"
        Else
            Close()
        End If
    End Sub

    Private Sub ComboBox_Wersja_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Wersja.SelectedIndexChanged
        JK_Stop("!!! ComboBox_Wersja_SelectedIndexChanged")
        Dim Wersja As String = ComboBox_Wersja.Text.Trim
        If Wersja.Trim <> "" Then
            ' The price is the text between "=>" and "PLN". For example, "PRO => 499,00 PLN" gives
            ' "499,00" and the version "PRO".
            Wersja = Mid(Wersja, InStr(Wersja, "=>") + 2)
            Wersja = Mid(Wersja, 1, InStr(Wersja, "PLN") - 1).Trim
            Label_Cena.Text = Wersja

            Dim Wersja_ As String = ComboBox_Wersja.Text.Trim
            Wersja_ = Mid(Wersja_, 1, InStr(Wersja_, "=>") - 1).Trim
            Label_Jaka_Oplata.Text = "Opłata za zakup aplikacji w wersji " & Wersja_
            ' The Tag keeps the chosen version without the descriptive prefix.
            Label_Jaka_Oplata.Tag = Wersja_

            Button_Zaplac.Text = "Rozpocznij proces zapłaty online (otworzy się strona internetowa)." & vbCrLf & _
                                 Label_Jaka_Oplata.Text & vbCrLf & _
                                 "cena: " & Label_Cena.Text & " PLN netto"
        End If
    End Sub

    Private Sub Button_ProForma_Click(sender As Object, e As EventArgs) Handles Button_ProForma.Click
        ' TopMost is turned off so the invoice dialog is not hidden behind this form. It is
        ' restored at the end.
        TopMost = False
        JK_Stop("Button_ProForma_Click")
        If Mozna_Fakture() = False Then Exit Sub
        Dim FV As New JK_Form_Faktura
        FV.TypFaktury = JK_Komunikacja._TypFaktury.FPF
        ' A pro-forma saved within the last 5 days is shown as saved. Otherwise a new one is built
        ' from the form.
        If Not IsNothing(pFaktura_PFP.NumerPelny) Then
            FV.pFaktura = pFaktura_PFP
            FV.pFaktura_Zapisana = True
        Else
            FV.pFaktura = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FPF)
            FV.pFaktura_Zapisana = False
        End If
        If FV.ShowDialog(Me) = DialogResult.OK Then
            Dim Odpowiedz_PFV As String = ""
            Odpowiedz_PFV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FPF, _Licencja_NIP, Signature_Key, Api_Key)
            pFaktura_PFP = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(Odpowiedz_PFV)
            If pFaktura_PFP.Data_Dokumentu.AddDays(5) <= Now Then pFaktura_PFP = Nothing
        End If
        TopMost = True
    End Sub

    Private Sub Button_Faktura_Click(sender As Object, e As EventArgs) Handles Button_Faktura.Click
        TopMost = False
        JK_Stop("Button_Faktura_Click")
        Dim FV As New JK_Form_Faktura
        FV.TypFaktury = JK_Komunikacja._TypFaktury.FV
        If Not IsNothing(pFaktura_FV.NumerPelny) Then
            FV.pFaktura = pFaktura_FV
            FV.pFaktura_Zapisana = True
        Else
            FV.pFaktura = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FV)
            FV.pFaktura_Zapisana = False
        End If
        FV.ShowDialog(Me)
        ' The last invoice is read again whatever the dialog returned.
        Dim Odpowiedz_PFV As String = ""
        Odpowiedz_PFV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, _Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(Odpowiedz_PFV)
        Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.NumerPelny)
        TopMost = True
    End Sub

    Private Function UzupelnijDaneFaktury(_TypFaktury As JK_Komunikacja._TypFaktury) As JK_Struktury.Dokument_HA_Class
        UzupelnijDaneFaktury = Nothing
        ' This writes into the form-level pPodmiot that Button_GUS_Click also fills. Payer and
        ' recipient below are the same object.
        pPodmiot.Nazwa_rozbij_na_123(JK_TextBox_FV_Nazwa.Text.Trim)
        pPodmiot.NIP_rozbij_na_NIP_i_kraj(JK_TextBox_NIP_Partnera.Text.Trim)
        pPodmiot.Adres.KodPocztowy = JK_TextBox_FV_KodPocztowy.Text.Trim
        pPodmiot.Adres.Miasto = JK_TextBox_FV_Miejscowosc.Text.Trim
        pPodmiot.Adres.Ulica = JK_TextBox_FV_Ulica.Text.Trim
        pPodmiot.Adres.NrDomu = JK_TextBox_FV_NrDomu.Text.Trim
        pPodmiot.Adres.NrLokalu = JK_TextBox_FV_NrLokalu.Text.Trim
        pPodmiot.Adres.Email = JK_TextBox_eMail_Partnera.Text.Trim

        'Dane_Faktury
        Dim pFaktura As New JK_Struktury.Dokument_HA_Class
        pFaktura.Data_Dokumentu = Now
        pFaktura.Data_Operacji = Now
        pFaktura.Data_Wystawienia = Now
        pFaktura.DDf_Symbol = IIf(_TypFaktury = JK_Komunikacja._TypFaktury.FPF, "FPF", "FV")
        pFaktura.FormaPlat = "przelew"
        ' This number is a placeholder built from type, year and month. Zapisz_Fakture replaces it
        ' with the number the server returns.
        pFaktura.NumerPelny = IIf(_TypFaktury = JK_Komunikacja._TypFaktury.FPF, "FPF", "FV") & "/PN/" & Format(Now, "yyyy") & "/" & Format(Now, "MM") & "/AUTO_NUMER"

        pFaktura.Platnik = pPodmiot
        pFaktura.Odbiorca = pPodmiot

        pFaktura.Termin = Format(Now.AddDays(7), "yyyy-MM-dd")
        pFaktura.Waluta = "PLN"
        ' The placeholder texts "nip partnera" and "email partnera" are removed. The partner note
        ' is written only when a NIP remains.
        If JK_TextBox_NIP_Partnera.Text.Trim.Replace("nip partnera", "").Replace(" ", "").Replace("-", "").Trim <> "" Then
            pFaktura.Opis = "Partner NIP: " & JK_TextBox_NIP_Partnera.Text.Trim.Replace("nip partnera", "").Replace(" ", "").Replace("-", "") & " email: " & JK_TextBox_eMail_Partnera.Text.Trim.Replace("email partnera", "")
        Else
            pFaktura.Opis = ""
        End If
        ' A price below 1 becomes 1, the same rule as the bank amount.
        Dim Wartosc_pozycji As Double = IIf(Label_Cena.Text.Trim < 1, 1, CDbl(Label_Cena.Text.Trim))
        Dim VAT_pozycji As Double = Math.Round((Wartosc_pozycji * 0.23), 2, MidpointRounding.AwayFromZero)
        Dim pozycja_dok As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
        pozycja_dok.CenaT = Wartosc_pozycji
        pozycja_dok.CenaWWD = Wartosc_pozycji
        pozycja_dok.Ilosc = 1
        pozycja_dok.JM = "Szt."
        pozycja_dok.Nazwa = Label_Jaka_Oplata.Text
        pozycja_dok.StawkaVAT = 23
        Dim Atrybut_ As JK_Struktury.Atrybuty_Class.Atrybut
        Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
        Atrybut_.Kod = "Aplikacja"
        Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
        Atrybut_.Wartosc = Label_Aplikacja.Text
        pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        If CzyDemo() = True Then
            Dim Licencja_Wersja_ As String = ComboBox_Wersja.Text.Trim
            Licencja_Wersja_ = Mid(Licencja_Wersja_, 1, InStr(Licencja_Wersja_, "=>") - 1).Trim
            Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
            Atrybut_.Kod = "Wersja"
            Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
            Atrybut_.Wartosc = Licencja_Wersja_
            pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        Else
            Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
            Atrybut_.Kod = "Wersja"
            Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
            Atrybut_.Wartosc = Label_Aplikacja_Wersja.Text.Trim.ToUpper
            pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        End If
        Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
        Atrybut_.Kod = "Asysta"
        Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
        ' The first 10 characters after the prefix are the yyyy-MM-dd date.
        Atrybut_.Wartosc = Mid(Label_Okres_Asysty.Text.Replace("Asysta do dnia: ", "").Trim, 1, 10)
        pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
        Atrybut_.Kod = "Firma"
        Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
        Atrybut_.Wartosc = JK_TextBox_NazwaKNT.Text
        pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        Atrybut_ = New JK_Struktury.Atrybuty_Class.Atrybut
        Atrybut_.Kod = "NIP"
        Atrybut_.Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst
        Atrybut_.Wartosc = JK_TextBox_NIP.Text.Trim.Replace("-", "").Replace(" ", "")
        pozycja_dok.Atrybuty.DodajAtrybut(Atrybut_)
        pFaktura.DodajPozycje(pozycja_dok)
        Return pFaktura
    End Function

    Private Function CzyDemo() As Boolean
        ' Any licence date other than exactly "2030-12-31", including "DEMO", counts as demo. Demo
        ' mode takes the version from ComboBox_Wersja instead of Label_Aplikacja_Wersja.
        Return _Licencja_Data_Licencji.Trim.ToUpper = "DEMO" Or _Licencja_Data_Licencji.Trim <> "2030-12-31"
    End Function

    Private Sub Button_GUS_Click(sender As Object, e As EventArgs) Handles Button_GUS.Click
        Application.DoEvents()
        ' When the partner NIP is empty, the licence NIP is used.
        If JK_TextBox_NIP_Partnera.Text.Trim = "" Then JK_TextBox_NIP_Partnera.Text = JK_TextBox_NIP.Text.Trim
        ' This local pPodmiot holds the registry result. Me.pPodmiot is the one used for invoices.
        Dim pPodmiot As JK_Struktury.Podmiot = JK_Gus.JK_GUS_PobierzDaneJedenPodstawowe(JK_TextBox_NIP_Partnera.Text.Trim, JK_Gus.ParWyszukiwaniaJeden.Nip, Me)
        ' The name keeps its text with CR removed and LF turned into a space.
        Me.pPodmiot.Nazwa_rozbij_na_123(pPodmiot.Nazwa.Replace(vbCr, "").Replace(vbLf, " "))
        Me.pPodmiot.NIP_rozbij_na_NIP_i_kraj(JK_TextBox_NIP_Partnera.Text)
        Me.pPodmiot.Adres.KodPocztowy = pPodmiot.Adres.KodPocztowy.Trim
        Me.pPodmiot.Adres.Miasto = pPodmiot.Adres.Miasto.Trim
        Me.pPodmiot.Adres.Ulica = pPodmiot.Adres.Ulica.Trim
        Me.pPodmiot.Adres.NrDomu = pPodmiot.Adres.NrDomu.Trim
        Me.pPodmiot.Adres.NrLokalu = pPodmiot.Adres.NrLokalu.Trim

        ' The text box shows Nazwa1 and Nazwa2 of the registry result.
        JK_TextBox_FV_Nazwa.Text = (pPodmiot.Nazwa1 & " " & pPodmiot.Nazwa2).Trim

        JK_TextBox_FV_KodPocztowy.Text = pPodmiot.Adres.KodPocztowy.Trim
        JK_TextBox_FV_Miejscowosc.Text = pPodmiot.Adres.Miasto.Trim
        JK_TextBox_FV_Ulica.Text = pPodmiot.Adres.Ulica.Trim
        JK_TextBox_FV_NrDomu.Text = pPodmiot.Adres.NrDomu.Trim
        JK_TextBox_FV_NrLokalu.Text = pPodmiot.Adres.NrLokalu.Trim
    End Sub

    Private Sub CheckBox_Akceptacja_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Akceptacja.CheckedChanged
        ' All four conditions are needed, including the NIP Tag set at load.
        Button_Zaplac.Enabled = If(JK_TextBox_NazwaKNT.Text.Trim <> "" And JK_TextBox_NIP.Text.Trim <> "" And CheckBox_Akceptacja.Checked = True And JK_TextBox_NIP.Tag = True, True, False)
        Button_ProForma.Enabled = If(JK_TextBox_NazwaKNT.Text.Trim <> "" And JK_TextBox_NIP.Text.Trim <> "" And CheckBox_Akceptacja.Checked = True And JK_TextBox_NIP.Tag = True, True, False)
        If CheckBox_Akceptacja.Checked = False Then
            PictureBox_Akceptacja.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            ' Tag True means acceptance is missing. Mozna_Fakture requires False.
            PictureBox_Akceptacja.Tag = True
        Else
            PictureBox_Akceptacja.Image = My.Resources.Puste_16x16
            PictureBox_Akceptacja.Tag = False
        End If
    End Sub

    Private Function Mozna_Fakture() As Boolean
        ' House and flat numbers are not checked because they are optional fields.
        If JK_TextBox_NazwaKNT.Validated_OK And _
            JK_TextBox_NIP.Validated_OK And _
            JK_TextBox_NIP_Partnera.Validated_OK And _
            JK_TextBox_eMail_Partnera.Validated_OK And _
            JK_TextBox_FV_Nazwa.Validated_OK And _
            JK_TextBox_FV_KodPocztowy.Validated_OK And _
            JK_TextBox_FV_Miejscowosc.Validated_OK And _
            JK_TextBox_FV_Ulica.Validated_OK And _
            PictureBox_Akceptacja.Tag = False Then Return True

        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Popraw błędne oraz uzupełnij brakujące dane oznaczone wykrzyknikiem. ", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        Return False
    End Function
End Class
#Enable Warning IDE1006 ' Naming Styles
