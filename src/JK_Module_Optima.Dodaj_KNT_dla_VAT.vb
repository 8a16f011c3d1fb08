' Attaches a counterparty to a VAT document object reached through late-bound COM. In unspecified
' mode it fills the document's own fields; otherwise it creates a new counterparty record and
' returns it, reread through the caller's session. Both paths strip the tax number, try it in
' three shapes with the SprawdzNIP check, and copy the name and address fields the same way. Each
' failure in the record-creating path is logged to both status views, and the function then calls
' itself in unspecified mode, which never recurses.
Imports FenmeRia.JK_TreeView
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.Module_Form_Status
Imports FenmeRia.Module_Form_StatusTree
Imports FenmeRia.JK_NIP

Partial Public Module JK_Module_Optima

    ''' <summary>
    ''' _DokumentVAT_CDN is passed ByRef and is written only in the unspecified branch. Since no
    ''' return type is declared, the result is an Object: either the document's Podmiot or the new
    ''' counterparty reread through _JK_OPT_Sesja.
    ''' </summary>
    Public Function JK_OPT_Dodaj_KNT_dla_VAT(_JK_OPT_Login As Object, _JK_OPT_Sesja As Object, ByRef _DokumentVAT_CDN As Object, _czy_Nieokreslony As Boolean, _czy_Dodatkowe As Boolean, _Dodatkowe As String, _Akronim As String, _NIP As String, _Nazwa As String, _KodPocztowy As String, _Miasto As String, _Ulica As String, _Telefon As String, _Email As String, Optional _Kraj As String = "Polska")
        JK_Stop("JK_OPT_Dodaj_KNT_dla_VAT")

        ' This initial value is replaced on every path that reaches the final Return.
        Dim JK_OPT_Nowy_KNT As Object = Type.GetType("CDNHeal.Kontrahent")

        If _czy_Nieokreslony Then
            'ZAWSZE dajemy NIEOKREŚLONY !
            Form_Status_Dodaj_Opis("#SUżyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Stopy1, False, _Tlo.Szary, _TN_Poziom.Top_of_Top)

            ' Type 1 with ID 1 points the document at the fixed unspecified counterparty; the
            ' fields set below only describe it on the document itself.
            _DokumentVAT_CDN.PodmiotTyp = 1
            _DokumentVAT_CDN.PodID = 1

            'Ustawianie NIP-u dla "podmiotu nieokreślonego"

            Dim _JK_Przepisano_NIP As Integer = 0

            ' Spaces and dashes are removed first so that the length-based slicing below counts
            ' only the remaining characters.
            Dim _NIP_VAT As String = _NIP.Replace(" ", "").Replace("-", "").Trim

            If _NIP_VAT.Trim <> "" Then
                ' Both candidates are tails of the number. For a 12-character input, such as a
                ' two-letter prefix plus 10 digits, start 3 gives the last 10 characters and start
                ' 1 gives all 12. An input of 10 characters or fewer gives the whole string to
                ' both.
                Dim _JK_NIP_Numer_SRC_9 As String = Mid(_NIP_VAT, JK_MAX(_NIP_VAT.Length - 9, 1))
                Dim _JK_NIP_Numer_SRC_11 As String = Mid(_NIP_VAT, JK_MAX(_NIP_VAT.Length - 11, 1))
                Dim _NIP_Sprawdz_ret_9 As Integer = _DokumentVAT_CDN.KntNumerNIP.SprawdzNIP("", _JK_NIP_Numer_SRC_9)
                Dim _NIP_Sprawdz_ret_11 As Integer = _DokumentVAT_CDN.KntNumerNIP.SprawdzNIP("", _JK_NIP_Numer_SRC_11)
                ' The third check splits the 12-character tail into a two-letter country part and
                ' the rest. It is multiplied by 0 when JK_NIP_oddaj_Kraj returns an empty string,
                ' so it fails even if SprawdzNIP accepts the split.
                Dim _NIPPoprawny As Integer = _DokumentVAT_CDN.KntNumerNIP.SprawdzNIP(Mid(_JK_NIP_Numer_SRC_11, 1, 2), Mid(_JK_NIP_Numer_SRC_11, 3)) * IIf(JK_NIP_oddaj_Kraj(_JK_NIP_Numer_SRC_11) <> "", 1, 0)

                ' The checks run in a fixed priority: the 10-character tail (code 1), then the
                ' 12-character tail as one number (code 3), then the country-split form (code 2).
                ' Only the first one returning 1 is used.
                If _NIP_Sprawdz_ret_9 = 1 Then
                    _JK_Przepisano_NIP = 1
                Else
                    If _NIP_Sprawdz_ret_11 = 1 Then
                        _JK_Przepisano_NIP = 3
                    Else
                        If _NIPPoprawny = 1 Then
                            _JK_Przepisano_NIP = 2
                        Else
                            Form_Status_Dodaj_Opis("#PBłędny NIP: " & _NIP_VAT & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błędny NIP: " & _NIP_VAT & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_current)
                            ' Clearing the number leaves _JK_Przepisano_NIP at 0, so NipE is
                            ' emptied below.
                            _NIP_VAT = ""
                        End If
                    End If
                End If

                If _JK_Przepisano_NIP > 0 Then
                    If _JK_Przepisano_NIP = 1 Then
                        _DokumentVAT_CDN.NipE = _JK_NIP_Numer_SRC_9
                    ElseIf _JK_Przepisano_NIP = 3 Then
                        _DokumentVAT_CDN.NipE = _JK_NIP_Numer_SRC_11
                    ElseIf _JK_Przepisano_NIP = 2 Then
                        ' For code 2 the document stores the number without its prefix and moves
                        ' the prefix into NIPKraj on KntNumerNIP.
                        _DokumentVAT_CDN.NipE = Mid(_JK_NIP_Numer_SRC_11, 3)
                        _DokumentVAT_CDN.KntNumerNIP.NipE = Mid(_JK_NIP_Numer_SRC_11, 3)
                        _DokumentVAT_CDN.KntNumerNIP.NIPKraj = Mid(_JK_NIP_Numer_SRC_11, 1, 2)
                    End If
                Else
                    _DokumentVAT_CDN.NipE = ""
                End If
            Else
                'Brak NIP-u, więc nie wpisuję
                _DokumentVAT_CDN.NipE = ""
            End If

            ' The trimmed name is split into three 50-character slices. A 120-character name gives
            ' characters 1-50, 51-100 and 101-120, and anything past 150 is dropped; Mid returns
            ' an empty string for a slice past the end.
            _DokumentVAT_CDN.Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
            _DokumentVAT_CDN.Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
            _DokumentVAT_CDN.Nazwa3 = Mid(_Nazwa.Trim, 101, 50)

            ' With _czy_Dodatkowe only the free-text Dodatkowe line is set, and the street,
            ' postcode, city and country parameters are ignored.
            If _czy_Dodatkowe Then
                _DokumentVAT_CDN.KntAdres.Dodatkowe = _Dodatkowe.Trim
            Else
                _DokumentVAT_CDN.KntAdres.Ulica = _Ulica.Trim
                _DokumentVAT_CDN.KntAdres.KodPocztowyZKreska = _KodPocztowy.Trim
                _DokumentVAT_CDN.KntAdres.Miasto = _Miasto.Trim
                _DokumentVAT_CDN.KntAdres.Kraj = _Kraj.Trim
            End If

            ' Returns the current status tree node to a normal OK state after the warning added at
            ' the start of this branch.
            Form_StatusTree_Opis_Zmien(_TN_Status.Normalny, Nothing, _TN_Poziom.Current_Node, -1, _TN_Image.OK, False, _Tlo.Bialy)

            ' The document's Podmiot becomes the result of this branch.
            JK_OPT_Nowy_KNT = _DokumentVAT_CDN.Podmiot

        Else
            'Sprawdź NIP - czy kontrahent istnieje ?
            Dim _NIP_Optima As String = _NIP.Replace(" ", "").Replace("-", "").Trim 'Usunięcie kresek i spacji

            ' Uses the same tail slicing as the unspecified branch; an empty number yields empty
            ' candidates.
            Dim _NIP_Optima_Numer_SRC_9 As String = Mid(_NIP_Optima, JK_MAX(_NIP_Optima.Length - 9, 1))
            Dim _NIP_Optima_Numer_SRC_11 As String = Mid(_NIP_Optima, JK_MAX(_NIP_Optima.Length - 11, 1))

            ' With neither a number nor an acronym, control goes straight to the unspecified
            ' fallback at the bottom. With only an acronym, a record is still created only if one
            ' of the checks below returns 1.
            If _NIP_Optima <> "" Or _Akronim <> "" Then

                ' Everything below works in a separate session created from the login, so the new
                ' record is added there rather than in _JK_OPT_Sesja. Any exception inside lands
                ' in the Catch that switches to the unspecified counterparty.
                Try
                    'Zakładam zawsze nową sesję pracy dla tej metody
                    Dim JK_OPT_Sesja_Copy = _JK_OPT_Login.CreateSession()

                    Dim JK_OPT_Kontrahenci_Copy = JK_OPT_Sesja_Copy.CreateObject("CDN.Kontrahenci")
                    ' The record with ID 1 is loaded only to reach its NumerNIP validator; the
                    ' three checks mirror those of the unspecified branch.
                    Dim JK_OPT_Kontrahent_Temp = JK_OPT_Kontrahenci_Copy.Item(" Knt_Kntid = 1 ")

                    Dim _sprawdzenie_NIP_1 = JK_OPT_Kontrahent_Temp.NumerNIP.SprawdzNIP("", _NIP_Optima_Numer_SRC_9)
                    Dim _sprawdzenie_NIP_2 = JK_OPT_Kontrahent_Temp.NumerNIP.SprawdzNIP("", _NIP_Optima_Numer_SRC_11)
                    Dim _sprawdzenie_NIP_3 = JK_OPT_Kontrahent_Temp.NumerNIP.SprawdzNIP(Mid(_NIP_Optima_Numer_SRC_11, 1, 2), Mid(_NIP_Optima_Numer_SRC_11, 3)) * IIf(JK_NIP_oddaj_Kraj(_NIP_Optima_Numer_SRC_11) <> "", 1, 0)

                    Dim _JK_Przepisano_NIP As Integer = 0

                    ' Each accepted form calls addNew on the copy session's collection before any
                    ' fields are filled, and records which form won in _JK_Przepisano_NIP.
                    If _sprawdzenie_NIP_1 = 1 Then
                        JK_OPT_Nowy_KNT = JK_OPT_Kontrahenci_Copy.addNew()
                        _JK_Przepisano_NIP = 1
                    Else

                        If _sprawdzenie_NIP_2 = 1 Then
                            JK_OPT_Nowy_KNT = JK_OPT_Kontrahenci_Copy.addNew()
                            _JK_Przepisano_NIP = 3
                        Else

                            If _sprawdzenie_NIP_3 = 1 Then
                                JK_OPT_Nowy_KNT = JK_OPT_Kontrahenci_Copy.addNew()
                                _JK_Przepisano_NIP = 2
                            Else
                                Form_Status_Dodaj_Opis("#CBłędny NIP: " & _NIP_Optima & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", False, "", False, False)
                                Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błędny NIP: " & _NIP_Optima & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_current)
                                _NIP_Optima = ""
                                ' The recursive call fills the document as unspecified, and its
                                ' result is kept. Because no check passed and _JK_Przepisano_NIP
                                ' stays 0, the filling steps below are skipped and the function
                                ' ends at the final Return.
                                JK_OPT_Nowy_KNT = JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _czy_Dodatkowe, _Dodatkowe, "", _NIP_Optima, _Nazwa, _KodPocztowy, _Miasto, _Ulica, _Telefon, _Email, "Polska")
                            End If
                        End If
                    End If

                    'Teraz dodawanie KNT !

                    'Ma być ? --> Akronim --> Jeśli podany i w porządku !
                    If _Akronim.Trim <> "" Then
                        ' A supplied acronym is applied only when a record was actually created.
                        If _sprawdzenie_NIP_1 = 1 Or _sprawdzenie_NIP_2 = 1 Or _sprawdzenie_NIP_3 = 1 Then
                            JK_OPT_Nowy_KNT.Akronim = _Akronim
                        End If
                    Else
                        ' Without an acronym, the accepted number becomes the acronym. For code 2
                        ' this is the full 12-character tail including the country prefix, while
                        ' NipE below drops the prefix.
                        If _JK_Przepisano_NIP > 0 Then
                            If _JK_Przepisano_NIP = 1 Then
                                JK_OPT_Nowy_KNT.Akronim = _NIP_Optima_Numer_SRC_9
                            ElseIf _JK_Przepisano_NIP = 3 Then
                                JK_OPT_Nowy_KNT.Akronim = _NIP_Optima_Numer_SRC_11
                            ElseIf _JK_Przepisano_NIP = 2 Then
                                JK_OPT_Nowy_KNT.Akronim = _NIP_Optima_Numer_SRC_11
                            End If
                        End If
                    End If

                    If _JK_Przepisano_NIP > 0 Then

                        'Ma być ? --> NIP -->  Zamiana NIP na U.E. > NIPKraj !

                        If _JK_Przepisano_NIP = 1 Then
                            JK_OPT_Nowy_KNT.NipE = _NIP_Optima_Numer_SRC_9
                        ElseIf _JK_Przepisano_NIP = 3 Then
                            JK_OPT_Nowy_KNT.NipE = _NIP_Optima_Numer_SRC_11
                        ElseIf _JK_Przepisano_NIP = 2 Then
                            JK_OPT_Nowy_KNT.NipE = Mid(_NIP_Optima_Numer_SRC_11, 3)
                            JK_OPT_Nowy_KNT.NumerNIP.NipE = Mid(_NIP_Optima_Numer_SRC_11, 3) 'Uzupełniam, bez wyczyszczenia!
                            JK_OPT_Nowy_KNT.NumerNIP.NIPKraj = Mid(_NIP_Optima_Numer_SRC_11, 1, 2) 'NIP zamieniam.
                        End If

                        JK_OPT_Nowy_KNT.Finalny = 0
                        JK_OPT_Nowy_KNT.Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
                        JK_OPT_Nowy_KNT.Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
                        JK_OPT_Nowy_KNT.Nazwa3 = Mid(_Nazwa.Trim, 101, 50)

                        If _czy_Dodatkowe Then
                            JK_OPT_Nowy_KNT.Adres.Dodatkowe = _Dodatkowe.Trim
                        Else
                            JK_OPT_Nowy_KNT.Adres.Ulica = _Ulica.Trim
                            JK_OPT_Nowy_KNT.Adres.KodPocztowyZKreska = _KodPocztowy.Trim
                            JK_OPT_Nowy_KNT.Adres.Miasto = _Miasto.Trim
                            JK_OPT_Nowy_KNT.Adres.Kraj = _Kraj.Trim
                        End If

                        JK_OPT_Nowy_KNT.Telefon = _Telefon
                        JK_OPT_Nowy_KNT.Email = _Email

                        ' The new record is first read through the caller's session by its id. If
                        ' that throws, the copy session is saved, the addition is logged, and the
                        ' read is repeated through the caller's session.
                        Try
                            Return _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_KntID = " & JK_OPT_Nowy_KNT.id & " ")
                        Catch ex As Exception
                            'Error: Operation is not valid due to the current state of the object.
                            JK_OPT_Sesja_Copy.Save()
                            Form_Status_Dodaj_Opis("#PDodano kontrahenta: " & _Nazwa.Trim & " , NIP: " & JK_OPT_Nowy_KNT.NipE, False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Dodano kontrahenta: " & _Nazwa.Trim & " , NIP: " & JK_OPT_Nowy_KNT.NipE, _TN_Poziom.Current_Node, -1, _TN_Image.OK, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                            'Po Save() można odczytać obiekt ponownie
                            Return _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_KntID = " & JK_OPT_Nowy_KNT.id & " ")
                        End Try
                    End If
                Catch ex As Exception
                    ' Any exception in the block ends here, including one from the repeated read
                    ' in the inner Catch. The function then retries in unspecified mode with the
                    ' stripped number.
                    Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & _Nazwa.Trim & " , NIP: " & _NIP_Optima & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błąd dodawania kontrahenta: " & _Nazwa.Trim & " , NIP: " & _NIP_Optima & "|Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_Top)
                    _NIP = ""
                    Return JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _czy_Dodatkowe, _Dodatkowe, "", _NIP_Optima, _Nazwa, _KodPocztowy, _Miasto, _Ulica, _Telefon, _Email, "Polska")
                End Try
            Else
                ' Reached when both the number and the acronym are empty. The retry passes the
                ' empty stripped number, so the document's NipE is cleared.
                Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (brak NIP-u): " & _Nazwa.Trim & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błąd dodawania kontrahenta (brak NIP-u): " & _Nazwa.Trim & "|Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_Top)
                Return JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _czy_Dodatkowe, _Dodatkowe, "", _NIP_Optima, _Nazwa, _KodPocztowy, _Miasto, _Ulica, _Telefon, _Email, "Polska")
            End If
        End If

        ' Reached from the unspecified branch, and after the failed-check recursion in the
        ' creation branch.
        Return JK_OPT_Nowy_KNT
    End Function

End Module
