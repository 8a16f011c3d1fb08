' Opens e-mail in two ways: a mailto: link handed to the default mail program, or direct sending
' through System.Net.Mail SMTP. JK_Wyslij_PoczteSMTP is the SMTP entry point. When its last flag
' is set it routes to a sender with fixed settings. Otherwise it reads host, port, login and
' password from registry settings, and it falls back to JK_Wyslij_Poczte while SMTP_Wylaczone is
' "True". JK_Wyslij_Poczte can append a footer built from the company database or the registry,
' and it escapes text with JK_Poczta_Koduj. A successful send clears the shared
' _Bledy_Ostatni_Komunikat, and caught exceptions go to _Bledy_Obsluga_Komunikatow_Catch.
Imports System.Net.Mail
Public Module Module_JK_Poczta
    ''' <summary>
    ''' Already percent-encoded carriage return, so it survives JK_Poczta_Koduj unchanged (that
    ''' function never replaces '%') and becomes a line break in the mailto body.
    ''' </summary>
    Public JK_Poczta_CrLF As String = "%0D"
    Public JK_Poczta_Adres_Domeny As String = "firma.example"
    ''' <summary>
    ''' Built once, when the module initializes, from the domain value above; assigning
    ''' JK_Poczta_Adres_Domeny later does not update this address or the service address.
    ''' </summary>
    Public JK_Poczta_Adres_Dla_Bledow As String = "aplikacje@" & JK_Poczta_Adres_Domeny
    Public JK_Poczta_Adres_Serwisu As String = "serwis@" & JK_Poczta_Adres_Domeny


    ''' <summary>  Uruchamia domyslny program pocztowy z wpisanymi adresami, tematem i trescia. </summary>
    ''' <param name="JK_Poczta_Adres_Do">Adres odbiorcy (Lista rozdzielona ";")</param>
    ''' <param name="JK_Poczta_Temat">Temat Wiadomosci</param>
    ''' <param name="JK_Poczta_Tresc">Tresc wiadomosci</param>
    ''' <param name="JK_Poczta_Stopka">Czy w tresci dodac NIP, nazwe Firmy i wersje programu</param>
    Public Sub JK_Wyslij_Poczte(JK_Poczta_Adres_Do As String, JK_Poczta_Temat As String, JK_Poczta_Tresc As String, JK_Poczta_Stopka As Boolean)
        ' Called before the Try, so anything it raises is not reported as a missing mail program.
        JK_Czy_Demo_DLL("JK_Wyslij_Poczte")
        Try
            Dim JK_Poczta_Stopka_NIP As String = ""
            Dim JK_Poczta_Stopka_OPT As String = ""
            '---------------------------
            If JK_Poczta_Stopka Then
                ' The footer starts with four encoded line breaks, which separate it from the
                ' user's text.
                JK_Poczta_Stopka_NIP = JK_Poczta_CrLF & JK_Poczta_CrLF & JK_Poczta_CrLF & JK_Poczta_CrLF & "Proszę nie zmieniać tekstu poniżej! " & JK_Poczta_CrLF
                Dim _dt As DataTable
                If _Wspolpraca_Z_Optima = True Then
                    ' Ordering by Fir_Numer puts 1101 in row 0, which is read as the NIP, and 1156
                    ' and 1157 in rows 1 and 2, which are joined into the company name.
                    _dt = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=1101 or Fir_Numer=1156 or Fir_Numer=1157", "Fir_Numer", False, 0)
                    If Not IsNothing(_dt) Then
                        If _dt.Rows.Count > 0 Then
                            ' Spaces and hyphens are stripped, e.g. "123-456-78 90" becomes
                            ' "1234567890".
                            JK_Poczta_Stopka_NIP = JK_Poczta_Stopka_NIP & " Nip:" & Replace(Replace(_dt.Rows(0).Item("Fir_Wartosc"), " ", ""), "-", "") & ";"
                            ' Side effect: the shared _Licencja_NIP is overwritten with the
                            ' normalized value every time a footer is built.
                            _Licencja_NIP = _dt.Rows(0).Item("Fir_Wartosc").ToString.Replace(" ", "").Replace("-", "")
                            JK_Poczta_Stopka_NIP = JK_Poczta_Stopka_NIP & " Firma:" & (_dt.Rows(1).Item("Fir_Wartosc").ToString.Trim & " " & _dt.Rows(2).Item("Fir_Wartosc")).ToString.Trim & ";"
                        End If
                    End If
                    '---------------------------
                    _dt = Tabela_Select("Fir_Wartosc", "CDN.Firma", "Fir_Numer=2222", "", False, 0)
                    If Not IsNothing(_dt) Then
                        If _dt.Rows.Count > 0 Then
                        End If
                    End If
                Else
                    If _Wspolpraca_Z_Subiekt Then
                        ' No filter is given, so the NIP and company name come from the first row
                        ' returned.
                        _dt = Tabela_Select("pd_LicNIP, pd_LicNazwaFirmy", "pd__Podmiot", "", "", False, 0)
                        If Not IsNothing(_dt) Then
                            If _dt.Rows.Count > 0 Then
                                JK_Poczta_Stopka_NIP = JK_Poczta_Stopka_NIP & " Nip:" & Replace(Replace(_dt.Rows(0).Item("pd_LicNIP"), " ", ""), "-", "") & ";"
                                _Licencja_NIP = _dt.Rows(0).Item("pd_LicNIP").ToString.Replace(" ", "").Replace("-", "")
                                JK_Poczta_Stopka_NIP = JK_Poczta_Stopka_NIP & " Firma:" & _dt.Rows(0).Item("pd_LicNazwaFirmy").ToString.Trim & ";"
                            End If
                        End If
                    Else
                        ' Without either integration the footer shows the registry NIP as stored,
                        ' with no Firma value, and only _Licencja_NIP is normalized.
                        JK_Poczta_Stopka_NIP = JK_Poczta_Stopka_NIP & " Nip:" & Rejestr_Odczytaj("NIP", False) & ";;"
                        _Licencja_NIP = Rejestr_Odczytaj("NIP", False).ToString.Replace(" ", "").Replace("-", "")
                    End If
                End If
                JK_Poczta_Stopka_OPT = JK_Poczta_Stopka_OPT & " Aplikacja:" & My.Application.Info.AssemblyName.Trim & ";"
                JK_Poczta_Stopka_OPT = JK_Poczta_Stopka_OPT & " Wersja:" & _Licencja_Wersja & " " & My.Application.Info.Version.ToString.Trim & ";"
            End If
            '---------------------------
            '---------------------------
            Process.Start("mailto:" & JK_Poczta_Adres_Do.Trim & "?" &
                          IIf(JK_Poczta_Temat.Trim <> "", "subject=" & JK_Poczta_Koduj(JK_Poczta_Temat), "") &
                          IIf(JK_Poczta_Temat.Trim <> "", "&", "") &
                          "body=" & JK_Poczta_Koduj(JK_Poczta_Tresc & JK_Poczta_Stopka_NIP & JK_Poczta_Stopka_OPT))
            ' Reached once Process.Start has taken the link: "mailto:" plus the trimmed
            ' recipients, "?", then "subject=...&" only when the subject is non-blank, then the
            ' body. For example, subject "Test" and body "a&b" give
            ' mailto:x?subject=Test&body=a%26b.
            _Bledy_Ostatni_Komunikat = ""
        Catch ex As Exception
            ' Any exception from building the footer or from Process.Start ends here.
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd! Brak dostępu do domyślnego programu pocztowego!||", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try
    End Sub

    ''' <summary> Wysyla listy smtp </summary>
    Public Function JK_Wyslij_PoczteSMTP(_Od As String, _Do As String, _Dw As String, _Temat As String, _Wiadomosc As String, _Convert_RTF2Html As Boolean, _Is_HTML As Boolean, Optional _Lista_Zalacznikow As ArrayList = Nothing, Optional _Czy_Wysylka_Z_GarlaTo As Boolean = False) As Boolean
        '--------
        If _Czy_Wysylka_Z_GarlaTo Then
            ' The & "" also covers Nothing; a blank recipient skips sending and drops to the final
            ' Return False without any message.
            If (_Do & "").Trim <> "" Then
                Return jK_Wyslij_PoczteSMTP_GarlaTo(_Do, _Temat, _Wiadomosc, _Convert_RTF2Html, _Is_HTML, _Lista_Zalacznikow)
            End If
        Else
            JK_Czy_Demo_DLL("JK_Wyslij_PoczteSMTP")
            ' Creates the setting as "True" when absent, so on a fresh machine SMTP stays off and
            ' the mailto fallback is used until the setting is changed.
            Rejestr_CzyJest_DopiszJezeliNieMa("SMTP_Wylaczone", "True")
            If Rejestr_Odczytaj("SMTP_Wylaczone", False) = "True" Then
                ' The fallback drops the sender, CC, attachments and format flags and adds no
                ' footer, yet still returns True.
                JK_Wyslij_Poczte(_Do, _Temat, _Wiadomosc, False)
                _Bledy_Ostatni_Komunikat = ""
                Return True
            End If
            Try
                Using SMTPMail As New MailMessage 'Utworzenie nowej wiadomosci
                ' A blank sender falls back to the SMTP_eMail setting.
                If _Od.Trim = "" Then
                    SMTPMail.From = New System.Net.Mail.MailAddress(Rejestr_Odczytaj("SMTP_eMail", False))  'Dodanie nadawcy
                Else
                    SMTPMail.From = New System.Net.Mail.MailAddress(_Od)  'Dodanie nadawcy
                End If
                If _Do.Trim.Length > 0 Then
                    ' Split keeps empty parts, so "a@x;" yields an empty item; its MailAddress
                    ' constructor throws, and the whole send then ends in the outer Catch and
                    ' returns False.
                    For Each item As String In _Do.Split(";")
                        SMTPMail.To.Add(New System.Net.Mail.MailAddress(item))  'Dodanie odbiorcy
                    Next
                End If
                If _Dw.Trim.Length > 0 Then
                    For Each item As String In _Dw.Split(";")
                        SMTPMail.CC.Add(New System.Net.Mail.MailAddress(item))  'dw
                    Next
                End If
                SMTPMail.Subject = _Temat
                ' Attachment errors are caught separately: files added before the failing one stay
                ' attached, the rest are skipped, and the message is still sent.
                Try
                    If Not IsNothing(_Lista_Zalacznikow) Then
                        For Each x As String In _Lista_Zalacznikow
                            ' The extension is the text after the last dot, e.g.
                            ' "C:\a.b\raport.Pdf" gives "PDF"; a path without a dot is compared as
                            ' a whole.
                            Dim k As String() = x.Split(".")
                            If k(k.Length - 1).ToUpper.Trim = "PDF" Then
                                Dim zalacznik = New System.Net.Mail.Attachment(x)
                                zalacznik.ContentType.MediaType = "application/pdf"
                                SMTPMail.Attachments.Add(zalacznik)
                            ElseIf k(k.Length - 1).ToUpper.Trim = "ZIP" Then
                                Dim zalacznik = New System.Net.Mail.Attachment(x)
                                zalacznik.ContentType.MediaType = "application/zip"
                                SMTPMail.Attachments.Add(zalacznik)
                            Else
                                SMTPMail.Attachments.Add(New System.Net.Mail.Attachment(x))
                            End If
                        Next
                    End If
                Catch ex As Exception
                    _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_Wyslij_PoczteSMTP => Załączniki)! ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
                End Try
                ' _Is_HTML takes precedence; the RTF conversion is applied only when HTML was not
                ' requested directly.
                If _Is_HTML Then
                    SMTPMail.IsBodyHtml = True
                    SMTPMail.Body = _Wiadomosc
                Else
                    If _Convert_RTF2Html = True Then
                        SMTPMail.IsBodyHtml = True
                        SMTPMail.Body = RtfPipe.Rtf.ToHtml(_Wiadomosc)
                    Else
                        SMTPMail.IsBodyHtml = False
                        SMTPMail.Body = _Wiadomosc
                    End If
                End If
                ' ISO-8859-2 is set only for plain-text bodies on this path; HTML bodies keep the
                ' default encoding.
                If Not SMTPMail.IsBodyHtml Then
                    SMTPMail.BodyEncoding = System.Text.Encoding.GetEncoding("iso-8859-2")     'Kodowanie dla znaków polskich
                End If
                '----------------------
                Dim str As String = JK_Kr(JK_Kr(Rejestr_Odczytaj("SMTP_Pass", False), False, ""), False, "")
                ' The stored password passes through JK_Kr twice, then loses its first 10 and last
                ' 8 characters. A 30-character value keeps characters 11–30, then the first 12 of
                ' those, i.e. originals 11–22. If fewer than 8 characters remain after the first
                ' cut, Mid gets a negative length and throws, so the send returns False.
                str = Mid(str, 11)
                str = Mid(str, 1, str.Length - 8)
                Using client As New System.Net.Mail.SmtpClient(Rejestr_Odczytaj("SMTP_Host", False), Rejestr_Odczytaj("SMTP_port", False))    'Podanie hosta do klienta SMTP
                client.TargetName = Rejestr_Odczytaj("Service Provider Name (SPN)", False)
                ' Only "TAK", in any letter case, turns the option on; any other value turns it
                ' off. SMTP_SSL below follows the same rule.
                client.UseDefaultCredentials = IIf(Rejestr_Odczytaj("SMTP_uwierzytelnienia_klienta", False).ToString.ToUpper = "TAK", True, False)
                client.Credentials = New System.Net.NetworkCredential(Rejestr_Odczytaj("SMTP_Login", False), str)
                client.EnableSsl = IIf(Rejestr_Odczytaj("SMTP_SSL", False).ToString.ToUpper = "TAK", True, False)
                client.DeliveryMethod = SmtpDeliveryMethod.Network
                ' No Timeout is set here, so SmtpClient's default applies while Send blocks.
                client.Send(SMTPMail)  'Wysłanie maila
                _Bledy_Ostatni_Komunikat = ""
                ' Returning inside both Using blocks still disposes the client and the message.
                Return True
                End Using
                End Using
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_Wyslij_PoczteSMTP)! ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
                Return False
            End Try
        End If
        ' Reached only from the GarlaTo path with an empty recipient.
        Return False
        '--------
    End Function

    ''' <summary>
    ''' Sends through a fixed server at the domain itself on port 587 with SSL and a fixed account.
    ''' The sender is the service address, which also gets a copy. Attachments are added with no
    ''' media-type handling, and a bad file aborts the whole send, returning False.
    ''' </summary>
    Private Function jK_Wyslij_PoczteSMTP_GarlaTo(_Do As String, _Temat As String, _Wiadomosc As String, _Convert_RTF2Html As Boolean, _Is_HTML As Boolean, Optional _Lista_Zalacznikow As ArrayList = Nothing) As Boolean
        Try
            Using SMTPMail As New MailMessage 'Utworzenie nowej wiadomosci
            If _Do.Trim.Length > 0 Then
                For Each item As String In _Do.Split(";")
                    SMTPMail.To.Add(New System.Net.Mail.MailAddress(item))  'Dodanie odbiorcy
                Next
            End If
            SMTPMail.From = New System.Net.Mail.MailAddress(JK_Poczta_Adres_Serwisu)  'Dodanie nadawcy
            SMTPMail.CC.Add(New System.Net.Mail.MailAddress(JK_Poczta_Adres_Serwisu))  'dw
            SMTPMail.Subject = _Temat
            If Not IsNothing(_Lista_Zalacznikow) Then
                For Each x As String In _Lista_Zalacznikow
                    SMTPMail.Attachments.Add(New Attachment(x))
                Next
            End If
            If _Is_HTML Then
                SMTPMail.Body = _Wiadomosc
                SMTPMail.IsBodyHtml = True
            Else
                If _Convert_RTF2Html = True Then
                    SMTPMail.Body = RtfPipe.Rtf.ToHtml(_Wiadomosc)
                    SMTPMail.IsBodyHtml = True
                Else
                    SMTPMail.Body = _Wiadomosc
                    SMTPMail.IsBodyHtml = False
                End If
            End If
            ' Unlike the configurable path, this encoding is set even for HTML bodies.
            SMTPMail.BodyEncoding = System.Text.Encoding.GetEncoding("iso-8859-2") 'Kodowanie dla znaków polskich
            Using client As New System.Net.Mail.SmtpClient(JK_Poczta_Adres_Domeny, "587") 'Podanie hosta do klienta SMTP
            client.TargetName = "SMTPSVC/" & JK_Poczta_Adres_Domeny
            client.UseDefaultCredentials = True
            client.Credentials = New System.Net.NetworkCredential(JK_Poczta_Adres_Serwisu, "SMTP_PASSWORD_PLACEHOLDER")
            client.EnableSsl = True
            client.DeliveryMethod = SmtpDeliveryMethod.Network
            ' Milliseconds, so Send gives up after 10 seconds.
            client.Timeout = 10000
            client.Send(SMTPMail)  'Wysłanie maila
            _Bledy_Ostatni_Komunikat = ""
            Return True
            End Using
            End Using
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (jK_Wyslij_PoczteSMTP_GarlaTo)! ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Escapes only &amp;, #, ?, CR and LF for the mailto link; '%', spaces and other characters
    ''' pass through. For example, "A&amp;B?" followed by CrLf gives "A%26B%3F%0D%0A", and Nothing
    ''' gives an empty string.
    ''' </summary>
    Private Function JK_Poczta_Koduj(_Tekst As String) As String
        Return (_Tekst & "").Replace("&", "%26").Replace("#", "%23").Replace("?", "%3F").Replace(vbCr, "%0D").Replace(vbLf, "%0A")
    End Function

End Module
