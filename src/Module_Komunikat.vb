' Shows a configurable message window and reports which button closed it, and also provides a
' helper that breaks long text into fixed-length pieces. JK_Komunikat first reads a
' comma-separated registry list of suppressed message IDs. On a match it returns the caller's
' default result without building any window. Otherwise it fills a JK_Form_Komunikat with text,
' background, captions and icons, then uses the display time to choose between a timed non-modal
' window, an untimed non-modal window and a modal dialog whose result is returned. Only the modal
' path disposes the form here.
Imports System.Windows.Forms
Imports FenmeRia.JK_Funkcje_Graficzne

Module Module_Komunikat
    ''' <summary>
    ''' The numbers match WinForms DialogResult.OK (1), Abort (3) and No (7), so the value from
    ''' ShowDialog converts straight into this enum. Any other result, such as Cancel (2), becomes a
    ''' number with no named member.
    ''' </summary>
    Enum JK_Komunikat_DialogResult_Enum
        Button_Ok = 1
        Button_Cancel = 7
        Button_Inne = 3
    End Enum
    ''' <summary>
    ''' Zwraca true jeżeli użytkownik kliknął OK
    ''' </summary>
    ''' <param name="_ID_Komunikatu">ID grupuje wiadomości, by użytkownik wyłączyć komunikat może wyłączając wszystkie o wskazanym ID</param>
    ''' <param name="_Domyslna_Wartosc_DialogResult">
    ''' W przypadku wyłączenia wyświetlania komunikatu o wskazanym ID 
    ''' zwraca wartość wskazaną przez użytkownika jako domyślną. 
    ''' Wartością domyślną jest OK.
    ''' </param>
    ''' <param name="_Czas_Wyswietlania">
    ''' Brak wartości (-1) powoduje wyświetlenie komunikatu do kliknięcia przez użytkownika. 
    ''' W tym przypadku zwraca wskazaną przez użytkownika wartość.
    ''' Wartość 0 wyświetla okno komunikatu do zakończenia programu.
    ''' Wartość powyżej 0 wyświetla okno przez wskazany czas w sekundach. Po tym czasie program zmienia zawartość i stan kontrolek na formularzu.
    ''' </param>
    Public Function JK_Komunikat(ByVal _Tlo As _Tlo,
                                 ByVal _Ikona As _Ikona,
                                 ByVal _Nazwa As String,
                                 ByVal _Tekst As String,
                                 ByVal _Button_OK As String,
                                 ByVal _Button_OK_ICO As _Button_Ikona,
                                 Optional ByVal _Button_Cancel As String = "",
                                 Optional ByVal _Button_Cancel_ICO As _Button_Ikona = _Button_Ikona.ICO_Brak,
                                 Optional ByVal _Czy_Koperta As Boolean = True,
                                 Optional ByVal _ID_Komunikatu As Integer = -1,
                                 Optional ByVal _Domyslna_Wartosc_DialogResult As DialogResult = DialogResult.OK,
                                 Optional ByVal _Czas_Wyswietlania As Integer = -1,
                                 Optional ByVal _Button_Inne As String = "",
                                 Optional ByVal _Button_Inne_ICO As _Button_Ikona = _Button_Ikona.ICO_Brak,
                                 Optional ByVal _Button_Inne_Wlasna_Ikona As Image = Nothing) As JK_Komunikat_DialogResult_Enum
        ' The registry value is created as "0" if it is missing. Its entries are compared as exact
        ' strings, so "5,12" suppresses IDs 5 and 12, while "5, 12" yields " 12", which does not
        ' match 12.
        Dim tbl_Lista_Komunikatow() As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Pomijaj komunikaty nr", "0").ToString.Trim.Split(",")
        ' With the default list {"0"}, a call with ID 0 returns at once. The default ID -1 is
        ' skipped only if the stored list contains "-1".
        If Array.IndexOf(tbl_Lista_Komunikatow, _ID_Komunikatu.ToString) > -1 Then
            ' The enum's numbers line up with DialogResult, so passing DialogResult.OK gives back
            ' Button_Ok.
            Return _Domyslna_Wartosc_DialogResult
        Else

            Dim wiadomosc_ = New JK_Form_Komunikat
            wiadomosc_.Name = "xx_" & Format(Now, "yyyy_MM_dd_HH_mm_sss")
            ' The form takes milliseconds, so 5 seconds becomes 5000. Zero or a negative value
            ' leaves the close timer disabled.
            If _Czas_Wyswietlania > 0 Then
                '---------------------------------------------------------------
                ' Jeżeli wskazano czas wyświetlania komunikatu to przypisz go
                '---------------------------------------------------------------
                wiadomosc_.Czas_Do_zamkniecia_Okna = _Czas_Wyswietlania * 1000
                wiadomosc_.Czas_Do_zamkniecia_Okna_Enabled = True
            Else
                wiadomosc_.Czas_Do_zamkniecia_Okna_Enabled = False
            End If

            ' The checkbox is shown only for IDs of 0 or above, since only those can be written to
            ' or matched in the skip list.
            wiadomosc_.CheckBox_NiePokazujWiecej.Visible = _ID_Komunikatu > -1
            wiadomosc_.ID_Komunikatu = _ID_Komunikatu
            '-----------------------------------------------------
            ' Ustaw czy wyświetlamy kopertę czy nie
            '-----------------------------------------------------
            wiadomosc_.TSSL_Poczta.Visible = _Czy_Koperta
            ' A leading "~" or "#" removes the first two characters, so "~ Błąd zapisu" is shown
            ' as "Błąd zapisu".
            If Mid(_Tekst, 1, 1) = "~" OrElse Mid(_Tekst, 1, 1) = "#" Then _Tekst = Mid(_Tekst, 3)
            ' Each "|" becomes a line break, so "Linia 1|Linia 2" is shown on two lines.
            wiadomosc_.Label1.Text = Replace(_Tekst, "|", vbNewLine)
            '-----------------------------------------------------
            ' Ustaw wstęgę tła -kolor-
            '-----------------------------------------------------
            Select Case _Tlo
                Case _Tlo.Czerwony : wiadomosc_.BackgroundImage = My.Resources.Czerwony
                Case _Tlo.Zielony : wiadomosc_.BackgroundImage = My.Resources.Zielony
                Case _Tlo.Szary : wiadomosc_.BackgroundImage = My.Resources.Szary
                Case _Tlo.Pomaranczowy : wiadomosc_.BackgroundImage = My.Resources.Pomaranczowy
                Case _Tlo.Bialy : wiadomosc_.BackgroundImage = My.Resources.Puste_32x32
                ' Any _Tlo value not listed above, including future ones, falls back to the light
                ' blue gradient.
                Case Else : wiadomosc_.BackgroundImage = My.Resources.Grad_niebieski_Jasny31
            End Select
            '-----------------------------------------------------
            ' Ustaw przycisk OK
            '-----------------------------------------------------
            wiadomosc_.OK_Button.Text = _Button_OK
            Select Case _Button_OK_ICO
                Case _Button_Ikona.ICO_OK : wiadomosc_.OK_Button.Image = My.Resources.OK
                Case _Button_Ikona.ICO_Zamknij : wiadomosc_.OK_Button.Image = My.Resources.ZAMKNIJ
                Case _Button_Ikona.ICO_Zapisz : wiadomosc_.OK_Button.Image = My.Resources.ZAPISZ_OK
                Case _Button_Ikona.ICO_Cofnij : wiadomosc_.OK_Button.Image = My.Resources.Cofnij
                Case _Button_Ikona.ICO_Dodaj : wiadomosc_.OK_Button.Image = My.Resources.PLUS
                ' ICO_Brak and any unlisted value clear the button image.
                Case Else : wiadomosc_.OK_Button.Image = Nothing
            End Select
            ' The button is shown when it has text or an icon other than ICO_Brak. With neither, it
            ' stays hidden.
            wiadomosc_.OK_Button.Visible = _Button_OK <> "" OrElse _Button_OK_ICO <> _Button_Ikona.ICO_Brak
            '-----------------------------------------------------
            ' Ustaw przycisk Cancel
            '-----------------------------------------------------
            wiadomosc_.NO_Button.Text = _Button_Cancel
            ' Uses the same icon mapping as the OK button. A hidden Cancel button still receives
            ' its text and image.
            Select Case _Button_Cancel_ICO
                Case _Button_Ikona.ICO_OK : wiadomosc_.NO_Button.Image = My.Resources.OK
                Case _Button_Ikona.ICO_Zamknij : wiadomosc_.NO_Button.Image = My.Resources.ZAMKNIJ
                Case _Button_Ikona.ICO_Zapisz : wiadomosc_.NO_Button.Image = My.Resources.ZAPISZ_OK
                Case _Button_Ikona.ICO_Cofnij : wiadomosc_.NO_Button.Image = My.Resources.Cofnij
                Case _Button_Ikona.ICO_Dodaj : wiadomosc_.NO_Button.Image = My.Resources.PLUS
                Case Else : wiadomosc_.NO_Button.Image = Nothing
            End Select
            wiadomosc_.NO_Button.Visible = _Button_Cancel <> "" OrElse _Button_Cancel_ICO <> _Button_Ikona.ICO_Brak
            '-----------------------------------------------------
            ' Ustaw przycisk Inne (nadajemy ID by wiedzieć który wybrał użytkownik)
            '-----------------------------------------------------

            wiadomosc_.Inne_Button.Text = _Button_Inne

            ' A caller-supplied image takes precedence, and _Button_Inne_ICO is then ignored.
            If Not IsNothing(_Button_Inne_Wlasna_Ikona) Then
                wiadomosc_.Inne_Button.Image = _Button_Inne_Wlasna_Ikona
            Else
                Select Case _Button_Inne_ICO
                    Case _Button_Ikona.ICO_OK : wiadomosc_.Inne_Button.Image = My.Resources.OK
                    Case _Button_Ikona.ICO_Zamknij : wiadomosc_.Inne_Button.Image = My.Resources.ZAMKNIJ
                    Case _Button_Ikona.ICO_Zapisz : wiadomosc_.Inne_Button.Image = My.Resources.ZAPISZ_OK
                    Case _Button_Ikona.ICO_Cofnij : wiadomosc_.Inne_Button.Image = My.Resources.Cofnij
                    Case _Button_Ikona.ICO_Dodaj : wiadomosc_.Inne_Button.Image = My.Resources.PLUS
                    Case Else : wiadomosc_.Inne_Button.Image = Nothing
                End Select
            End If
            ' Any one of text, a named icon or a custom image is enough to show this button.
            wiadomosc_.Inne_Button.Visible = _Button_Inne <> "" OrElse _Button_Inne_ICO <> _Button_Ikona.ICO_Brak OrElse Not IsNothing(_Button_Inne_Wlasna_Ikona)
            '-----------------------------------------------------
            ' Ustaw duży ikonę informacyjną
            '-----------------------------------------------------
            Select Case _Ikona
                Case _Ikona.ICO_Informacja : wiadomosc_.PictureBox1.Image = My.Resources.Informacja
                Case _Ikona.ICO_Uwaga : wiadomosc_.PictureBox1.Image = My.Resources.Uwaga
                Case _Ikona.ICO_Pytanie : wiadomosc_.PictureBox1.Image = My.Resources.Pytanie
                Case Else : wiadomosc_.PictureBox1.Image = Nothing
            End Select
            ' The window is kept above other windows so it is not hidden behind the calling form.
            wiadomosc_.TopMost = True
            ' Only this branch adds the countdown label. For example, 10 seconds gives the
            ' starting text "Okno zamknie się za: 10".
            If _Czas_Wyswietlania > 0 Then
                '--------------------------------------------------------------------------------
                ' Jeżeli okno ma się zamknąć w wyliczonym czasie to dodaj label do odliczania
                '--------------------------------------------------------------------------------

                Dim _Nowy_Label__x As New Label
                _Nowy_Label__x.Name = "Label_Odswiez"
                _Nowy_Label__x.Text = "Okno zamknie się za: " & _Czas_Wyswietlania
                _Nowy_Label__x.AutoSize = False
                _Nowy_Label__x.Width = 150
                wiadomosc_.FlowLayoutPanel1.Controls.Add(_Nowy_Label__x)
                _Nowy_Label__x.Refresh()
                wiadomosc_.FlowLayoutPanel1.Refresh()
                ' The label and panel are repainted and pending messages are processed before the
                ' window is shown, so the countdown text is visible from the start.
                Application.DoEvents()
                ' Odswiez_Enabled is switched on only here, where the close timer was also enabled
                ' earlier.
                wiadomosc_.Odswiez_Enabled = True
                ' Show is non-modal, so the function continues without waiting and reaches its end
                ' without a Return. That yields the enum's default 0, which is not a button
                ' result.
                wiadomosc_.Show()
            Else
                ' Zero shows the window without a close timer. As in the timed case, the call
                ' returns 0 at once and the form is not disposed here.
                If _Czas_Wyswietlania = 0 Then
                    '----------------------------------------------------------------------
                    ' Czas wyświetlania = 0 Czyli wyświetlane do zakończenia programu
                    '----------------------------------------------------------------------
                    wiadomosc_.Show()
                Else
                    '--------------------------------------------------------------------------------
                    ' Jeżeli czas wyświetlania <>0 to zwracamy wybór użytkownika
                    '--------------------------------------------------------------------------------
                    Try
                        ' Every negative time reaches this branch, not only -1. The call blocks
                        ' until the window closes, and its DialogResult is converted by number
                        ' into the enum.
                        Return wiadomosc_.ShowDialog()
                    Finally
                        ' Finally runs after the return value is taken, so the form is disposed
                        ' both on a normal return and when ShowDialog throws.
                        wiadomosc_.Dispose()
                    End Try
                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Inserts znak_podzialu after every podzial_co_znakow characters, with no separator at the
    ''' end. tekst must not be Nothing, because its Length is read first. Passing "|" gives text
    ''' that JK_Komunikat turns into line breaks.
    ''' </summary>
    Public Function JK_Komunikat_Podziel_By_parametry(ByVal tekst As String,
                                                      ByVal znak_podzialu As String,
                                                      ByVal podzial_co_znakow As Integer) As String
        Dim _Tekst As String = tekst
        Dim _Podzielony_Tekst As String = ""
        '----------------------------------------------------------------------
        ' Jesteśmy w stanie podzielić?
        '----------------------------------------------------------------------
        If _Tekst.Length > podzial_co_znakow Then

            ' The chunk size must be at least 1 for each pass to shorten the text. Each pass moves
            ' one full chunk plus the separator into the result.
            While True
                If _Tekst.Length > podzial_co_znakow Then
                    ' For "abcdefg" with size 3, the first pass appends "abc|" and leaves "defg",
                    ' and the second appends "def|" and leaves "g".
                    _Podzielony_Tekst &= Mid(_Tekst, 1, podzial_co_znakow) & znak_podzialu
                    _Tekst = Mid(_Tekst, podzial_co_znakow + 1)
                Else
                    '---------------------------------------------------------------------------
                    ' Reszta tekstu krótsza niż wartość podziału
                    '---------------------------------------------------------------------------
                    _Podzielony_Tekst &= _Tekst
                    Exit While
                End If
            End While

            Return _Podzielony_Tekst
        Else
            '----------------------------------------------------------------------
            ' Zwracamy nasz nie przetworzony tekst
            '----------------------------------------------------------------------
            Return _Tekst
        End If


    End Function

End Module
