Public Class Form_PayNow

    Private pPod As JK_Struktury.Podmiot
    Private pFaktura_PFP As JK_Struktury.Dokument_HA_Class
    Private pFaktura_FV As JK_Struktury.Dokument_HA_Class
    Private _Payment_GUID As String = ""
    Private _ID_transakcji As String = ""
    ''' <summary>
    ''' Set to False by Button_Zamknij to end the polling loop.
    ''' </summary>
    Private czekaj As Boolean = True


    Private Sub Form_PayNow_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        SS_Dolny.Visible = False
        TSSL_Maximize.Visible = False
        TSSL_ZaplacZaAplikacje.Visible = False

        Label_Aplikacja.Text = My.Application.Info.AssemblyName

        Label_Aplikacja_Wersja.Text = _Licencja_Wersja

        ' Removes the unregistered and expired notices so only the holder name remains.
        TextBox_NazwaKNT.Text = _Licencja_Text. _
                                Replace("Wersja NIE jest zarejestrowana !", "").Replace("Licencja wygasła! Program w wersji DEMO!", "")
        TextBox_NIP.Text = _Licencja_NIP

        Dim pTable As DataTable

        If _Wspolpraca_Z_Optima Then
            ' Fills from the current Optima stamp only the fields still blank. The country prefix
            ' is stripped from the NIP.
            pTable = Tabela_Select("LTRIM(RTRIM(PC_Nazwa1 + ' ' + PC_Nazwa2 + ' ' + PC_Nazwa3)), REPLACE(PC_NipE, PC_NipKraj, '') ", "CDN.Pieczatki", "PC_Aktualna = 1", "", False, 0)
            If pTable.Rows.Count > 0 Then
                If TextBox_NazwaKNT.Text.Trim = "" Then TextBox_NazwaKNT.Text = pTable.Rows(0).Item(0)
                If TextBox_NIP.Text.Trim = "" Then TextBox_NIP.Text = pTable.Rows(0).Item(1)
            End If
        End If
        ' A name that is already known cannot be edited.
        If TextBox_NazwaKNT.Text.Trim <> "" Then TextBox_NazwaKNT.ReadOnly = True : TextBox_NazwaKNT.BackColor = Color.WhiteSmoke

        ' Tag holds the NIP validity flag used by the pay-button rule. A prefilled NIP is marked
        ' valid without running JK_Sprawdz_NIP.
        TextBox_NIP.Tag = False

        If TextBox_NIP.Text.Trim <> "" Then
            TextBox_NIP.ReadOnly = True
            TextBox_NIP.BackColor = Color.WhiteSmoke
            TextBox_NIP.Tag = True
        End If

        PictureBox2.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)


        Button_Zaplac.Text = "Rozpocznij proces zapłaty online (otworzy się strona internetowa)." & vbCrLf & _
                             Label_Jaka_Oplata.Text & vbCrLf & _
                             "cena: " & Label_Cena.Text & " PLN netto"


        Dim pStr As String


        JK_Stop("Form_PayNow_Load odczyt ostatnich faktur")

        pStr = ""
        pStr = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, FenmeRia._Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(pStr)
        ' The invoice button is enabled only if the decoded invoice carries a number.
        Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.Numer_Pelny)

        pStr = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FPF, FenmeRia._Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_PFP = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(pStr)
        ' A pro-forma dated 5 or more days ago is dropped, so it is treated as absent.
        If pFaktura_PFP.Data_Dokumentu.AddDays(5) <= Now() Then pFaktura_PFP = Nothing


        Me.TopMost = True

    End Sub

    Private Function Zapisz_Fakture(ByVal _TypFaktury As JK_Komunikacja._TypFaktury, ByVal pFaktura As JK_Struktury.Dokument_HA_Class) As String

        Dim pStr As String = _
            "{""Zapis_Faktury"":"""", "
        pStr &= """AFakt_Typ"":""" & _TypFaktury & """, "
        pStr &= """AFakt_NumerPelny"":""" & JsonTekst(pFaktura.Numer_Pelny) & """, "
        pStr &= """AFakt_Data"":""" & Format(pFaktura.Data_Dokumentu, "yyyy-MM-dd") & """, "
        pStr &= """AFakt_PodNazwa"":""" & JsonTekst(pFaktura.Platnik.Nazwa) & """, "
        pStr &= """AFakt_PodNIP"":""" & JsonTekst(pFaktura.Platnik.Nip) & """, "
        pStr &= """AFakt_PodKodP"":""" & JsonTekst(pFaktura.Platnik.Adres.KodPocztowy) & """, "
        pStr &= """AFakt_PodMiasto"":""" & JsonTekst(pFaktura.Platnik.Adres.Miasto) & """, "
        pStr &= """AFakt_PodUlica"":""" & JsonTekst(pFaktura.Platnik.Adres.Ulica) & """, "
        pStr &= """AFakt_PodNrDomu"":""" & JsonTekst(pFaktura.Platnik.Adres.NrDomu) & """, "
        pStr &= """AFakt_PodNrLokalu"":""" & JsonTekst(pFaktura.Platnik.Adres.NrLokalu) & """, "
        pStr &= """AFakt_PodeMail"":""" & JsonTekst(pFaktura.Platnik.Adres.Email) & """, "

        If pFaktura.Opis.Trim <> "" Then
            ' Opis is built as "Partner NIP: … email: …". Part 0 is the text before "email:" and
            ' part 1 the text after it. Without "email:" the partner email is sent empty.
            Dim pTabStr As String() = JK_Split(pFaktura.Opis, "email:", StringSplitOptions.RemoveEmptyEntries)

            pStr &= """AFakt_PartnerNip"":""" & JsonTekst(pTabStr(0)) & """, "
            If pTabStr.Length > 1 Then
                pStr &= """AFakt_PartnereMail"":""" & JsonTekst(pTabStr(1)) & """, "
            Else
                pStr &= """AFakt_PartnereMail"":"""", "
            End If
        Else
            pStr &= """AFakt_PartnerNip"":"""", "
            pStr &= """AFakt_PartnereMail"":"""", "
        End If
        ' Only the first item is written. UzupelnijDaneFaktury always adds exactly one.
        pStr &= """AFakt_PozNazwa"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Nazwa) & """, "
        pStr &= """AFakt_PozCena"":""" & pFaktura.Pozycje.Item(0).CenaT.ToString.Replace(",", ".") & """, "
        pStr &= """AFakt_PozSVat"":""" & pFaktura.Pozycje.Item(0).StawkaVAT.ToString.Replace(",", ".") & """, "
        ' VAT is net times rate, rounded to 2 places away from zero. For example 123.45 at 23
        ' gives 28.3935, which becomes 28.39, and gross is 151.84. The decimal comma is replaced
        ' because ToString follows the current culture.
        pStr &= """AFakt_PozVat"":""" & Math.Round(pFaktura.Pozycje.Item(0).CenaT * (pFaktura.Pozycje.Item(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero).ToString.Replace(",", ".") & """, "
        pStr &= """AFakt_PozWartosc"":""" & (pFaktura.Pozycje.Item(0).CenaT + Math.Round(pFaktura.Pozycje.Item(0).CenaT * (pFaktura.Pozycje.Item(0).StawkaVAT / 100), 2, MidpointRounding.AwayFromZero)).ToString.Replace(",", ".") & """, "
        pStr &= """AFakt_Aplikacja"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Atrybuty.OddajAtrybut_KOD("Aplikacja").Wartosc) & """, "
        pStr &= """AFakt_LicNazwa"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Atrybuty.OddajAtrybut_KOD("Firma").Wartosc) & """, "
        pStr &= """AFakt_LicNIP"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Atrybuty.OddajAtrybut_KOD("NIP").Wartosc) & """, "
        pStr &= """AFakt_LicWersja"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Atrybuty.OddajAtrybut_KOD("Wersja").Wartosc) & """, "
        pStr &= """AFakt_LicAsysta"":""" & JsonTekst(pFaktura.Pozycje.Item(0).Atrybuty.OddajAtrybut_KOD("Asysta").Wartosc) & """"
        pStr &= "}"


        Dim pNumerFaktury As String = pFaktura.Numer_Pelny

        Dim Odpowiedz As String = JK_Komunikacja.JK_Komunikacja_ZapiszFakture(pStr, Signature_Key, Api_Key)

        ' On either of these two network messages the local number is kept. Any other reply text
        ' becomes the invoice number, and pFaktura is changed in place.
        If Not Odpowiedz.ToUpper = "The operation has timed out".ToUpper And Not Odpowiedz.ToUpper = "Unable to connect to the remote server".ToUpper Then
            pFaktura.Numer_Pelny = Odpowiedz
            pNumerFaktury = Odpowiedz
        End If

        Return pNumerFaktury

    End Function
    Private Sub Button_Zaplac_Click(sender As System.Object, e As System.EventArgs) Handles Button_Zaplac.Click

        Dim pStr As String


        ' Inputs are locked before sending. DoEvents repaints them before the blocking network
        ' calls.
        Button_Zaplac.Enabled = False

        Label_Status.Text = "Wysyłam dane do banku..."

        TextBox_NIP.Enabled = False
        ComboBox_Wersja.Enabled = False : ComboBox_Wersja.BackColor = Color.White
        TextBox_NazwaKNT.Enabled = False
        TSSL_Zamknij.Enabled = False

        CheckBox1.Enabled = False

        TS_ProgressBar.Visible = True
        Application.DoEvents()

        Dim eMail As String
        Dim pPola As Boolean


        Dim pZapis As String


        ' The buffered FV invoice is saved before the gateway call. It is stored even when the
        ' payment later fails to start.
        Dim pFaktura As JK_Struktury.Dokument_HA_Class = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FV)

        Dim NumerFaktury As String = Zapisz_Fakture(JK_Komunikacja._TypFaktury.FV_Bufor, pFaktura)


        Dim Wersja As String = "A"
        If CzyDemo() Then Wersja = "L"


        ' externalId has the form "<A|L>-<NIP>-yyyyMMddHHmmss-fff". "L" is used while CzyDemo is
        ' true. The NIP has dashes and spaces removed. The millisecond stamp keeps repeated clicks
        ' distinct.
        _Payment_GUID = Wersja & "-" & IIf(_Licencja_NIP.Trim = "", TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP) & Format(Now, "-yyyyMMddHHmmss-fff")


        eMail = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)


        pZapis = ""
        pZapis &= "{" & vbCrLf
        ' Amount in grosze: the net price is raised to at least 1, then multiplied by 100. For
        ' example "123,45" gives 12345 and "0,50" gives 100. CDbl parses the label with the
        ' current culture, so the label must use that culture's decimal separator.
        pZapis &= "    ""amount"": " & CInt(IIf(CDbl(Label_Cena.Text.Trim) < 1, 1, CDbl(Label_Cena.Text.Trim)) * 100) & "," & vbCrLf
        pZapis &= "    ""externalId"": """ & JsonTekst(_Payment_GUID) & """," & vbCrLf
        pZapis &= "    ""description"": """ & JsonTekst(Label_Jaka_Oplata.Text & " " & Label_Aplikacja.Text & " NIP:" & IIf(_Licencja_NIP.Trim = "", TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP)) & """," & vbCrLf
        pZapis &= "    ""buyer"": {" & vbCrLf

        ' The name goes into the buyer fields in 49-character chunks. CR becomes a space and LF is
        ' removed. Characters 1–49 go to firstName and 50–98 to lastName, and anything after 98 is
        ' dropped. lastName is sent only when its chunk is not blank.
        pPola = Mid(TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 50, 49).Trim <> ""

        pZapis &= "        ""email"": """ & JsonTekst(eMail) & """," & vbCrLf
        ' The trailing comma is added only when lastName follows, so the JSON stays valid.
        pZapis &= "        ""firstName"": """ & JsonTekst(Mid(TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 1, 49)) & """" & IIf(pPola, ",", "") & vbCrLf
        If pPola Then
            pZapis &= "        ""lastName"": """ & JsonTekst(Mid(TextBox_NazwaKNT.Text.Replace(vbCr, " ").Replace(vbLf, ""), 50, 49)) & """" & vbCrLf
        End If
        pZapis &= "    }" & vbCrLf
        pZapis &= "}"


        pStr = JK_Komunikacja.JK_Komunikacja_Wyslij_mBank(pZapis, _Payment_GUID, "https://api.paynow.pl/v1/payments", Signature_Key, Api_Key)

        Application.DoEvents()

        ' The reply is searched as text, not parsed as JSON. paymentId is cut at the next "\"," so
        ' it must not be the last field. If the key is missing, the payment counts as not started.
        If InStr(pStr, "paymentId"":""") > 0 Then
            _ID_transakcji = Mid(pStr, InStr(pStr, "paymentId"":"""))
            _ID_transakcji = Mid(_ID_transakcji, InStr(_ID_transakcji, """:""") + 3)
            _ID_transakcji = Mid(_ID_transakcji, 1, InStr(_ID_transakcji, """,") - 1)


            Dim pStatus As String

            pZapis = ""
            pZapis &= "{" & vbCrLf
            pZapis &= "    ""kwota"": " & CInt(IIf(CDbl(Label_Cena.Text.Trim) < 1, 1, CDbl(Label_Cena.Text.Trim)) * 100) & "," & vbCrLf
            pZapis &= "    ""externalId"": """ & JsonTekst(_Payment_GUID) & """," & vbCrLf
            pZapis &= "    ""paymentId"": """ & JsonTekst(_ID_transakcji) & """," & vbCrLf
            pZapis &= "    ""aplikacja"": """ & JsonTekst(Label_Aplikacja.Text) & """," & vbCrLf
            pZapis &= "    ""NIP"": """ & JsonTekst(IIf(_Licencja_NIP.Trim = "", TextBox_NIP.Text.Replace("-", "").Replace(" ", "").Trim, _Licencja_NIP)) & """," & vbCrLf
            pZapis &= "    ""NIP_Partnera"": """ & JsonTekst(IIf(CheckBox_Partner.Checked, TextBox_NIP_Partnera.Text.Replace("-", "").Replace(" ", "").Trim, "")) & """," & vbCrLf
            ' The same 10-character date as the "Asysta" attribute of the invoice.
            pZapis &= "    ""DataAsysty"": """ & JsonTekst(Mid(Label_Okres_Asysty.Text.Replace("Asysta do dnia: ", "").Trim, 1, 10)) & """," & vbCrLf
            Dim pOdpowiedzJK As String
            If CzyDemo() Then
                ' Version name is the text before "=>".
                Dim pWersjaNow As String = Me.ComboBox_Wersja.Text.Trim ' [Standard => 1059 PLN netto] 
                pWersjaNow = Mid(pWersjaNow, 1, InStr(pWersjaNow, "=>") - 1).Trim
                pZapis &= "    ""Wersja"": """ & JsonTekst(pWersjaNow) & """," & vbCrLf
            Else
                pZapis &= "    ""Wersja"": """ & JsonTekst(Label_Aplikacja_Wersja.Text.Trim.ToUpper) & """," & vbCrLf
            End If
            pZapis &= "    ""Nazwa_KNT"": """ & JsonTekst(TextBox_NazwaKNT.Text.Trim) & """," & vbCrLf
            pZapis &= "    ""DataZakupu"": """ & Format(Now, "yyyy-MM-dd HH:mm:ss:fff") & """," & vbCrLf
            pZapis &= "    ""eMail_Partnera"": """ & JsonTekst(IIf(CheckBox_Partner.Checked, TextBox_eMail_Partnera.Text.Trim, "")) & """," & vbCrLf
            pZapis &= "    ""buyer"": {" & vbCrLf
            pZapis &= "        ""email"": """ & JsonTekst(eMail) & """" & vbCrLf
            pZapis &= "    }" & vbCrLf
            pZapis &= "}"


            ' The payment record is sent before the browser opens, so it exists even if the user
            ' abandons the page.
            pOdpowiedzJK = JK_Komunikacja.JK_Komunikacja_Wyslij_JK(pZapis, _Payment_GUID, Signature_Key, Api_Key)


            ' Status comes from the same first reply and is cut at the next quote. Unknown values
            ' pass through untranslated.
            pStatus = Mid(pStr, InStr(pStr, "status"":"""))
            pStatus = Mid(pStatus, InStr(pStatus, """:""") + 3)
            pStatus = Mid(pStatus, 1, InStr(pStatus, """") - 1)


            Select Case pStatus.Trim.ToUpper
                Case "NEW"
                    pStatus = "Rozpoczęta"
                Case "PENDING"
                    pStatus = "Oczekuje na potwierdzenie"
                Case "CONFIRMED"
                    pStatus = "Potwierdzona"
                Case "REJECTED"
                    pStatus = "Brak autoryzacji"
                Case "ERROR"
                    pStatus = "Błąd"
                Case "EXPIRED"
                    pStatus = "Wygasła"
                Case "ABANDONED"
                    pStatus = "Porzucona płatność"
            End Select


            Label_Status.Text = pStatus
            Label_IDPlatnosci.Text = _ID_transakcji


            ' Only a NEW payment opens the browser and starts polling. Any other status is only
            ' shown.
            If pStatus = "Rozpoczęta" Then

                Try
                    GroupBox2.Enabled = True


                    ' redirectUrl is read from the first reply. Any exception from parsing,
                    ' Process.Start or polling shows the error text and re-enables TSSL_Zamknij.
                    Dim URL As String = Mid(pStr, InStr(pStr, "redirectUrl"":"""))
                    URL = Mid(URL, InStr(URL, """:""") + 3)
                    URL = Mid(URL, 1, InStr(URL, """") - 1)

                    Process.Start(URL)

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
    ''' <summary>
    ''' Blocks the click handler until the payment ends. It leaves the loop on a confirmed status,
    ''' on a rejected, expired or abandoned status, or when czekaj turns False. The Tag on
    ''' Button_Zamknij then reads "OK", "Anulowano" or "Zamknij". The status strings compared below
    ''' must match the returned text exactly.
    ''' </summary>
    Private Sub Odczytaj_Wynik_Platnosci()

        Dim Time0 As Long

        Button_Zamknij.Tag = "Czekaj"

        Time0 = Now.Ticks

        While czekaj

            ' Now.Ticks counts 100 ns units, so 3000000 ticks is 0.3 s: the status is polled about
            ' every 0.3 s plus the time the call takes. The 100 ms sleep and DoEvents keep the
            ' window responsive, so Button_Zamknij can set czekaj to False and end the loop.
            If Now.Ticks - Time0 > 3000000 Then

                Dim _Status As String

                _Status = JK_Komunikacja.JK_Komunikacja_Odbierz_JK(_ID_transakcji, _Payment_GUID, Signature_Key, Api_Key)

                Label_Status.Text = _Status

                If _Status = "Potwierdzona" Then
                    Button_Zamknij.Text = "Płatność została potwierdzona," & vbCrLf & "proszę zrestartować aplikację."
                    Button_Zamknij.Image = My.Resources.OK
                    TSSL_Zamknij.Enabled = True
                    Application.DoEvents()
                    Button_Zamknij.Tag = "OK"


                    Dim pStr As String = ""

                    pStr = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, FenmeRia._Licencja_NIP, Signature_Key, Api_Key)
                    pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(pStr)
                    Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.Numer_Pelny)

                    Exit While
                ElseIf _Status = "Brak autoryzacji" Or _Status = "Wygasła" Or _Status = "Porzucona płatność" Then
                    Button_Zamknij.Text = "Płatność NIE została potwierdzona," & vbCrLf & "proszę spróbować ponownie!"
                    Button_Zamknij.Image = My.Resources.Uwaga
                    TSSL_Zamknij.Enabled = True
                    Application.DoEvents()
                    Button_Zamknij.Tag = "Anulowano"
                    Exit While
                End If

                Application.DoEvents()

                Time0 = Now.Ticks

            End If

            Threading.Thread.Sleep(100)
            Application.DoEvents()

        End While

        ' Closes only when the user asked to stop waiting, not after a confirmed or rejected
        ' payment.
        If Button_Zamknij.Tag = "Zamknij" Then Me.Close()

    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Pay rule: name and NIP not blank, consent checked, and NIP Tag True. The same expression
        ' appears in the NIP and name handlers, and all three must stay identical.
        Button_Zaplac.Enabled = TextBox_NazwaKNT.Text.Trim <> "" And _
                                TextBox_NIP.Text.Trim <> "" And _
                                CheckBox1.Checked And _
                                TextBox_NIP.Tag = True

        If CheckBox1.Checked = False Then
            PictureBox2.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
        Else
            PictureBox2.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub TextBox_NazwaKNT_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_NazwaKNT.TextChanged
        Button_Zaplac.Enabled = TextBox_NazwaKNT.Text.Trim <> "" And _
                                TextBox_NIP.Text.Trim <> "" And _
                                CheckBox1.Checked And _
                                TextBox_NIP.Tag = True

        If TextBox_NazwaKNT.Text.Trim = "" Then
            PictureBox4.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
        Else
            PictureBox4.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub TextBox_NIP_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox_NIP.KeyPress
        ' Keys rejected by JK_Czy_Digital are swallowed.
        If Not JK_Czy_Digital(e) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox_NIP_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBox_NIP.LostFocus
        ' Runs on leaving the box and updates the validity flag. The pay button is recomputed on
        ' the next text or checkbox change.
        If Not JK_NIP.JK_Sprawdz_NIP(TextBox_NIP.Text.Trim) Then
            PictureBox1.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            TextBox_NIP.Tag = False
        Else
            PictureBox1.Image = My.Resources.Puste_16x16
            TextBox_NIP.Tag = True
        End If
    End Sub
    Private Sub TextBox_NIP_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_NIP.TextChanged

        Button_Zaplac.Enabled = TextBox_NazwaKNT.Text.Trim <> "" And _
                                TextBox_NIP.Text.Trim <> "" And _
                                CheckBox1.Checked And _
                                TextBox_NIP.Tag = True

        If TextBox_NIP.Text.Trim = "" Then
            PictureBox1.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
        Else
            PictureBox1.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub Button_Zamknij_Click(sender As System.Object, e As System.EventArgs) Handles Button_Zamknij.Click
        ' While polling, the click only stops the loop and marks the button. The form closes after
        ' the loop exits, so it never closes in the middle of a status call.
        If Button_Zamknij.Tag = "Czekaj" Then
            czekaj = False

            Button_Zamknij.Tag = "Zamknij"
        Else
            Me.Close()
        End If
    End Sub
    Private Sub ComboBox_Wersja_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox_Wersja.SelectedIndexChanged
        JK_Stop("!!! ComboBox_Wersja_SelectedIndexChanged")

        Dim Wersja As String = Me.ComboBox_Wersja.Text.Trim '[Standard => 1059 PLN netto]

        If Wersja.Trim <> "" Then
            ' Items have the form "Name => price PLN netto". For example "Standard => 1059 PLN
            ' netto" gives the price "1059" and the version "Standard".
            Wersja = Mid(Wersja, InStr(Wersja, "=>") + 2)
            Wersja = Mid(Wersja, 1, InStr(Wersja, "PLN") - 1).Trim

            Label_Cena.Text = Wersja
            Dim pWersjaNow As String = Me.ComboBox_Wersja.Text.Trim ' [Standard => 1059 PLN netto] 
            pWersjaNow = Mid(pWersjaNow, 1, InStr(pWersjaNow, "=>") - 1).Trim

            Label_Jaka_Oplata.Text = "Opłata za zakup aplikacji w wersji " & pWersjaNow
            Label_Jaka_Oplata.Tag = pWersjaNow

            Button_Zaplac.Text = "Rozpocznij proces zapłaty online (otworzy się strona internetowa)." & vbCrLf & _
                                 Label_Jaka_Oplata.Text & vbCrLf & _
                                 "cena: " & Label_Cena.Text & " PLN netto"

        End If
    End Sub
    Private Sub TextBox_NIP_Partnera_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_NIP_Partnera.TextChanged
        If CheckBox_Partner.Checked Then
            ' The warning shows while either partner field is blank and the box is checked.
            If TextBox_NIP_Partnera.Text.Trim = "" Or TextBox_eMail_Partnera.Text.Trim = "" Then
                PictureBox3.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            Else
                PictureBox3.Image = My.Resources.Puste_16x16
            End If
        Else
            PictureBox3.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub TextBox_eMail_Partnera_LostFocus(sender As System.Object, e As System.EventArgs) Handles TextBox_eMail_Partnera.LostFocus
        If CheckBox_Partner.Checked Then
            If JK_Poczta_Sprawdz_eMail(TextBox_eMail_Partnera.Text) Then
                PictureBox3.Image = My.Resources.Puste_16x16
            Else
                PictureBox3.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
                TextBox_eMail_Partnera.Focus()
            End If

            If TextBox_NIP_Partnera.Text.Trim = "" Or TextBox_eMail_Partnera.Text.Trim = "" Then
                PictureBox3.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            Else
                PictureBox3.Image = My.Resources.Puste_16x16
            End If
        Else
            PictureBox3.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub TextBox_eMail_Partnera_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_eMail_Partnera.TextChanged
        If CheckBox_Partner.Checked Then
            If TextBox_NIP_Partnera.Text.Trim = "" Or TextBox_eMail_Partnera.Text.Trim = "" Then
                PictureBox3.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            Else
                PictureBox3.Image = My.Resources.Puste_16x16
            End If
        Else
            PictureBox3.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub CheckBox_Partner_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox_Partner.CheckedChanged

        ' Checking clears the placeholder texts for typing. Unchecking restores them, and
        ' UzupelnijDaneFaktury strips them before building Opis.
        If CheckBox_Partner.Checked Then
            TextBox_NIP_Partnera.Text = ""
            TextBox_eMail_Partnera.Text = ""
        Else
            TextBox_NIP_Partnera.Text = "nip partnera"
            TextBox_eMail_Partnera.Text = "eMail partnera"
        End If

        TextBox_NIP_Partnera.Enabled = CheckBox_Partner.Checked
        TextBox_eMail_Partnera.Enabled = CheckBox_Partner.Checked

        If (TextBox_NIP_Partnera.Text.Trim = "" Or TextBox_eMail_Partnera.Text.Trim = "") And CheckBox_Partner.Checked Then
            PictureBox3.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.Uwaga, 1, 1, 18, 18, My.Resources.Uwaga, 1, 1, 18, 18, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
        Else
            PictureBox3.Image = My.Resources.Puste_16x16
        End If
    End Sub
    Private Sub Button_ProForma_Click(sender As System.Object, e As System.EventArgs) Handles Button_ProForma.Click

        ' TopMost is off while the invoice dialog is shown so it can come to the front. It is
        ' restored afterwards.
        Me.TopMost = False

        JK_Stop("Button_ProForma_Click")

        Dim NowaFaktura As New JK_Form_Faktura
        NowaFaktura.TypFaktury = JK_Komunikacja._TypFaktury.FPF

        If Not IsNothing(pFaktura_PFP.Numer_Pelny) Then
            NowaFaktura.pFaktura = pFaktura_PFP
            NowaFaktura.pFaktura_Zapisana = True
        Else
            NowaFaktura.pFaktura = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FPF)
            NowaFaktura.pFaktura_Zapisana = False
        End If

        ' The pro-forma is reloaded only when the dialog returns OK, and the 5-day rule is applied
        ' again.
        If NowaFaktura.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim pStr As String = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FPF, FenmeRia._Licencja_NIP, Signature_Key, Api_Key)
            pFaktura_PFP = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(pStr)
            If pFaktura_PFP.Data_Dokumentu.AddDays(5) <= Now() Then pFaktura_PFP = Nothing
        End If

        Me.TopMost = True

    End Sub
    Private Sub Button_Faktura_Click(sender As System.Object, e As System.EventArgs) Handles Button_Faktura.Click

        Me.TopMost = False

        JK_Stop("Button_Faktura_Click")

        Dim NowaFaktura As New JK_Form_Faktura
        NowaFaktura.TypFaktury = JK_Komunikacja._TypFaktury.FV

        If Not IsNothing(pFaktura_FV.Numer_Pelny) Then
            NowaFaktura.pFaktura = pFaktura_FV
            NowaFaktura.pFaktura_Zapisana = True
        Else
            NowaFaktura.pFaktura = UzupelnijDaneFaktury(JK_Komunikacja._TypFaktury.FV)
            NowaFaktura.pFaktura_Zapisana = False
        End If

        NowaFaktura.ShowDialog(Me)


        ' The final invoice is always reloaded, because the dialog may have saved one.
        Dim pStr As String = JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FV, FenmeRia._Licencja_NIP, Signature_Key, Api_Key)
        pFaktura_FV = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(pStr)
        Button_Faktura.Enabled = Not IsNothing(pFaktura_FV.Numer_Pelny)


        Me.TopMost = True
    End Sub

    Private Function UzupelnijDaneFaktury(ByVal _TypFaktury As JK_Komunikacja._TypFaktury) As JK_Struktury.Dokument_HA_Class

        Dim pCena As Double
        Dim pKwotaVat As Double


        UzupelnijDaneFaktury = Nothing


        ' GUS is queried once per form. Later invoices reuse pPod.
        If IsNothing(pPod.Nazwa) Then
            pPod = JK_Gus.JK_GUS_PobierzDaneJedenPodstawowe(TextBox_NIP.Text.Trim.Replace("-", "").Replace(" ", ""), JK_Gus.ParWyszukiwaniaJeden.Nip)
        End If


        Dim pFaktura As New JK_Struktury.Dokument_HA_Class
        With pFaktura
            .Data_Dokumentu = Now()
            .Data_Operacji = Now()
            .Data_Wystawienia = Now()
            .DDf_Symbol = IIf(_TypFaktury = JK_Komunikacja._TypFaktury.FPF, "FPF", "FV")
            .FormaPlat = "przelew"
            ' The placeholder number ends with AUTO_NUMER. Zapisz_Fakture replaces it with the
            ' number the server returns.
            .Numer_Pelny = IIf(_TypFaktury = JK_Komunikacja._TypFaktury.FPF, "FPF", "FV") & "/PN/" & Format(Now(), "yyyy") & "/" & Format(Now(), "MM") & "/AUTO_NUMER"
            .Platnik = pPod
            .Odbiorca = pPod
            ' Payment term is 7 days from now.
            .Termin = Format(Now.AddDays(7), "yyyy-MM-dd")
            .Waluta = "PLN"
            If TextBox_NIP_Partnera.Text.Trim.Replace("nip partnera", "").Replace(" ", "").Replace("-", "").Trim <> "" Then
                .Opis = "Partner NIP: " & TextBox_NIP_Partnera.Text.Trim.Replace("nip partnera", "").Replace(" ", "").Replace("-", "") & _
                        " email: " & TextBox_eMail_Partnera.Text.Trim.Replace("email partnera", "")
            Else
                .Opis = ""
            End If
        End With


        ' The same floor of 1 as the gateway amount, so the invoice net matches the charged net.
        pCena = IIf(CDbl(Label_Cena.Text.Trim) < 1, 1, CDbl(Label_Cena.Text.Trim))
        pKwotaVat = Math.Round(pCena * 0.23, 2, MidpointRounding.AwayFromZero)


        Dim pPozycja As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
        With pPozycja
            .CenaT = pCena
            .CenaWWD = pCena
            .Ilosc = 1
            .JM = "Szt."
            .Nazwa = Label_Jaka_Oplata.Text
            .StawkaVAT = 23

            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Aplikacja", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Label_Aplikacja.Text})
            If CzyDemo() Then
                Dim pWersjaNow As String = Me.ComboBox_Wersja.Text.Trim ' [Standard => 1059 PLN netto] 
                pWersjaNow = Mid(pWersjaNow, 1, InStr(pWersjaNow, "=>") - 1).Trim

                .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Wersja", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = pWersjaNow})
            Else
                .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Wersja", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Label_Aplikacja_Wersja.Text.Trim.ToUpper})
            End If
            ' The first 10 characters after the prefix, which is the yyyy-MM-dd date.
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Asysta", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = Mid(Label_Okres_Asysty.Text.Replace("Asysta do dnia: ", "").Trim, 1, 10)})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "Firma", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = TextBox_NazwaKNT.Text})
            .Atrybuty.DodajAtrybut(New JK_Struktury.Atrybuty_Class.Atrybut With {.Kod = "NIP", .Typ = JK_Struktury.Atrybuty_Class.Atrybut_Typ.Tekst, .Wartosc = TextBox_NIP.Text.Trim.Replace("-", "").Replace(" ", "")})
        End With

        pFaktura.DodajPozycje(pPozycja)


        Return pFaktura

    End Function
    Private Function CzyDemo() As Boolean
        ' True for "DEMO" and for any licence date other than "2030-12-31". That also switches the
        ' version source to ComboBox_Wersja and the externalId prefix to "L".
        Return _Licencja_Data_Licencji.Trim.ToUpper = "DEMO" Or _Licencja_Data_Licencji.Trim <> "2030-12-31"
    End Function
    Private Shared Function JsonTekst(ByVal pWartosc As Object) As String
        Dim pTekst As String = If(pWartosc Is Nothing, "", pWartosc.ToString)
        Dim sb As New System.Text.StringBuilder(pTekst.Length)
        For Each c As Char In pTekst
            Select Case c
                Case """"c
                    sb.Append("\""")
                Case "\"c
                    sb.Append("\\")
                Case Else
                    If AscW(c) < 32 Then
                        sb.Append("\u" & AscW(c).ToString("x4"))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString
    End Function

End Class
