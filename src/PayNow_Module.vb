''' <summary>
''' Builds and shows the payment form for buying the application or renewing its assistance, based
''' on the licence fields and on two lookups that send the keys below. JK_PayNow_New first asks for
''' the partner's data and stops with a message if either of two known connection errors comes back.
''' Otherwise it fixes today's date and works out a late-payment tier. It then fills the form,
''' requests the price list and sets the price and the assistance end date. The form is shown
''' modally only when a price is found.
''' </summary>
Public Module PayNow_Module
    ' WAŻNE!!! Uzupełnić dane z konta portalu płatności
    Public Api_Key As String = "<API_KEY>"
    Public Signature_Key As String = "<SIGNATURE_KEY>"

    Private Enum PayNow_Termin
        W_Terminie = 20
        Po_Terminie_Do_1_MC = 30
        Po_Terminie_Pow_1_MC = 40
    End Enum

    ''' <summary>
    ''' True when the licence date field reads "DEMO" in any case, or when its trimmed value differs
    ''' from one fixed string; every later branch calls this again rather than caching it.
    ''' </summary>
    Private Function CzyDemo() As Boolean
        Return _Licencja_Data_Licencji.Trim.ToUpper = "DEMO" Or
            _Licencja_Data_Licencji.Trim <> "2030-12-31"
    End Function

    Public Sub JK_PayNow_New()
        Dim _Wynik As String = ""

        Dim _JK_PayNow_New As New Form_PayNow_New
        _Wynik = JK_Komunikacja_Odbierz_JK_DanePartnera(_JK_PayNow_New, "Aplikacja:" & My.Application.Info.AssemblyName, "Wersja:" & IIf(CzyDemo(), "STANDARD", _Licencja_Wersja), Signature_Key, Api_Key)
        ' Only these two exact messages count as failures; any other text, even an error, is
        ' treated as partner data.
        If _Wynik.ToUpper <> "The operation has timed out".ToUpper And _Wynik.ToUpper <> "Unable to connect to the remote server".ToUpper Then
            Dim _Data As New DateTime
            _Data = Now
            ' When SQL is available, the server's date in style 120 (yyyy-mm-dd) replaces the
            ' local clock, so the tier does not depend on the workstation's date.
            If _Czy_Jest_SQL = True Then
                Dim TD As DataTable = Tabela_WykonajPolecenie_ExecuteReader("select convert(nvarchar(10),getdate(),120)", False, 0)

                If TD.Rows.Count > 0 Then
                    _Data = TD.Rows(0).Item(0)
                End If
            End If

            Dim _Termin As PayNow_Termin
            ' Zero matches no member and stays so in demo mode; the nested IIf calls then fall
            ' through to the 40% text and multiplier, but only where the demo branch does not
            ' apply.
            _Termin = 0
            If CzyDemo() = False Then
                ' The assistance field may carry an expiry marker before the date, so the marker
                ' is stripped before the date is parsed.
                If CType(_Licencja_Asysta.Replace("Asysta wygasła!", "").Trim, Date) >= _Data Then
                    _Termin = PayNow_Termin.W_Terminie
                Else
                    ' DateDiff counts month boundaries crossed, not elapsed days: an expiry late
                    ' in one month against today early in the next gives 1 (30%). Any other count,
                    ' including 0 or 2, gives 40%.
                    If DateDiff(DateInterval.Month, CType(_Licencja_Asysta.Replace("Asysta wygasła!", "").Trim, Date), _Data) = 1 Then
                        _Termin = PayNow_Termin.Po_Terminie_Do_1_MC
                    Else
                        _Termin = PayNow_Termin.Po_Terminie_Pow_1_MC
                    End If
                End If
            End If
            _JK_PayNow_New.Label_Jaka_Oplata.Text = "Opłata za " & IIf(CzyDemo(), "zakup aplikacji w wersji STANDARD", "przedłużenie asysty" & IIf(_Termin = PayNow_Termin.W_Terminie, " w terminie (20%)", IIf(_Termin = PayNow_Termin.Po_Terminie_Do_1_MC, " do 1 mc po terminie (30%)", " powyżej 1 mc po terminie (40%)")))
            ' In demo mode the prefix is removed from the text, leaving "STANDARD"; otherwise the
            ' tag holds the licence version.
            _JK_PayNow_New.Label_Jaka_Oplata.Tag = IIf(CzyDemo(), _JK_PayNow_New.Label_Jaka_Oplata.Text.Replace("Opłata za zakup aplikacji w wersji ", "").Trim, _Licencja_Wersja)

            If _Wynik <> "BrakPartnera" Then
                ' A found partner comes back as "NIP#email"; each part fills one box.
                Dim _Podzial() As String = _Wynik.Split("#")
                _JK_PayNow_New.JK_TextBox_NIP_Partnera.Text = _Podzial(0)
                _JK_PayNow_New.JK_TextBox_eMail_Partnera.Text = _Podzial(1)
            Else
                _JK_PayNow_New.JK_TextBox_NIP_Partnera.Text = ""
                _JK_PayNow_New.JK_TextBox_eMail_Partnera.Text = ""

            End If
            ' Runs the GUS button's handler now that the NIP box is filled.
            _JK_PayNow_New.Button_GUS.PerformClick()
            _Wynik = JK_Komunikacja_Odbierz_JK("Aplikacja:" & My.Application.Info.AssemblyName, "Wersja:" & IIf(CzyDemo(), "STANDARD", _Licencja_Wersja), Signature_Key, Api_Key)

            If _Wynik.ToUpper <> "The operation has timed out".ToUpper And _Wynik.ToUpper <> "Unable to connect to the remote server".ToUpper Then
                Dim _Podzial() As String = _Wynik.Split("#")
                ' The first field is the base price; "-1" means no price was set for this version.
                If _Podzial(0) <> "-1" Then
                    If CzyDemo() = True Then
                        _JK_PayNow_New.Label7.Visible = True
                        _JK_PayNow_New.ComboBox_Wersja.Visible = True
                        Dim _MaxDlugosc As Integer = 0
                        If _Podzial.Length > 1 Then
                            ' Each later field is "name^text^price". It becomes a row with the
                            ' name padded to 10 characters, " => ", the price right-aligned in 8
                            ' characters with two decimals, " PLN, " and the text. The price has
                            ' "." turned into "," before CDbl, so parsing expects a comma decimal
                            ' separator.
                            For _Wsp_1 As Integer = 1 To _Podzial.Length - 1
                                Dim _Podzial_2() As String = _Podzial(_Wsp_1).Split("^")
                                Dim _Wartosc As String = _Podzial_2(0).Trim & Space(10 - _Podzial_2(0).Trim.Length) & " => " & String.Format("{0,8:###.00}", CDbl(_Podzial_2(2).Trim.Replace(".", ","))) & " PLN, " & _Podzial_2(1)
                                Dim _Indeks_1 As Integer = _JK_PayNow_New.ComboBox_Wersja.Items.Add(_Wartosc)
                                If _MaxDlugosc < _Wartosc.Length Then
                                    _MaxDlugosc = _Wartosc.Length
                                End If
                                If _Podzial_2(0).Trim.ToUpper = "STANDARD" Then
                                    _JK_PayNow_New.ComboBox_Wersja.Text = _Wartosc
                                End If
                            Next
                            ' The dropdown is widened to the width of the longest row measured as
                            ' spaces, plus 17 pixels, and is never narrowed.
                            Dim _Odstep As Size = TextRenderer.MeasureText(Space(_MaxDlugosc), _JK_PayNow_New.ComboBox_Wersja.Font)
                            If _JK_PayNow_New.ComboBox_Wersja.DropDownWidth < _Odstep.Width + 17 Then
                                _JK_PayNow_New.ComboBox_Wersja.DropDownWidth = _Odstep.Width + 17
                            End If
                        End If

                        _JK_PayNow_New.ComboBox_Wersja.SelectedIndex = -1
                        If _JK_PayNow_New.ComboBox_Wersja.Items.Count > 0 Then
                            _JK_PayNow_New.ComboBox_Wersja.SelectedIndex = 0
                        End If
                    End If

                    If CzyDemo() = True Then
                        ' Prices below 1 are raised to 1; the format groups thousands with a
                        ' space.
                        _JK_PayNow_New.Label_Cena.Text = Format(IIf(CDbl(_Podzial(0).Replace(".", ",")) < 1, 1, CDbl(_Podzial(0).Replace(".", ","))), "### ##0.00")
                        _JK_PayNow_New.Label_Okres_Asysty.Text = "Asysta do dnia: " & Format(Now.AddYears(1), "yyyy-MM-dd") & vbCrLf

                        For _Wsp As Integer = 0 To _JK_PayNow_New.ComboBox_Wersja.Items.Count - 1
                            Dim _Wartosc As String = _JK_PayNow_New.ComboBox_Wersja.Items(_Wsp)
                            ' Cuts out the price between "=>" and "PLN" so it can be compared with
                            ' the label.
                            _Wartosc = Mid(_Wartosc, InStr(_Wartosc, "=>") + 2)
                            _Wartosc = Mid(_Wartosc, 1, InStr(_Wartosc, "PLN") - 1).Trim
                            ' The label's spaces (its thousands grouping) are dropped, so both
                            ' formats give the same digits.
                            If _JK_PayNow_New.Label_Cena.Text.Replace(" ", "") = _Wartosc Then
                                _JK_PayNow_New.ComboBox_Wersja.SelectedIndex = _Wsp
                            End If
                        Next

                    Else
                        ' The renewal fee is the base price times the tier percentage, rounded to
                        ' 2 decimals with midpoints away from zero: 999.99 × 0.2 = 199.998 becomes
                        ' 200.00.
                        _JK_PayNow_New.Label_Cena.Text = Format(Math.Round(IIf(CDbl(_Podzial(0).Replace(".", ",")) < 1, 1, CDbl(_Podzial(0).Replace(".", ","))) * IIf(_Termin = PayNow_Termin.W_Terminie, 0.2, IIf(_Termin = PayNow_Termin.Po_Terminie_Do_1_MC, 0.3, 0.4)), 2, MidpointRounding.AwayFromZero), "### ##0.00")
                        ' The new end is one year after the current expiry, not one year after
                        ' today.
                        _JK_PayNow_New.Label_Okres_Asysty.Text = "Asysta do dnia: " & Format(CType(_Licencja_Asysta.Replace("Asysta wygasła!", "").Trim, Date).AddYears(1), "yyyy-MM-dd") & vbCrLf
                    End If
                    ' Modal; the method returns only after the form closes.
                    _JK_PayNow_New.ShowDialog()
                Else
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Nie ustalono ceny aplikacji " & My.Application.Info.AssemblyName & "||dla wersji: " & _Licencja_Wersja & ".||Proszę o kontakt z GarlaTo.", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End If

            Else
                ' Reached when the price-list request hits one of the two connection errors.
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "|Błąd połączenia z serwisem płatności. ||" & _Wynik, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            End If
        Else
            ' Reached when the partner lookup hits one of the two connection errors; the form is
            ' never filled or shown.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "|Błąd połączenia z serwisem płatności. ||" & _Wynik, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End If

    End Sub

End Module
