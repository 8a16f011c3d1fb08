' Finds a contractor in the "CDN.Kontrahenci" collection by matching the search value against the
' code column, the full NIP column or the NIP column, in an order chosen by _Szukaj_po. Each
' lookup that throws counts as no match, and the next attempt runs inside that attempt's Catch.
' When every attempt fails, _Jezeli_nie_ma_to_akcja decides what happens: take the record with
' Knt_KntID = 1, add a new contractor through JK_OPT_Dodaj_KNT, or return Nothing. Lookups use a
' session created here from the login object, while additions get the caller's session. Every step
' is reported to both the status text and the status tree.
Imports FenmeRia.JK_Module_Optima
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_TreeView
Partial Public Module JK_Module_Optima

#Region "Kontrahent: pobieranie, dodawanie..."

    ''' <summary>
    ''' Returns the matched, fallback or newly added contractor object, or Nothing. The single
    ''' _Szukana_Wartosc serves as both the code and the NIP to search for. _Podmiot and
    ''' Jako_Akronim_Uzyj_PodmiotKod are used only when a new contractor has to be added.
    ''' </summary>
    Public Function JK_OPT_Odszukaj_Kontrahenta(ByRef _JK_OPT_Login As Object, ByRef _JK_OPT_Sesja As Object, ByVal _Szukana_Wartosc As String, ByVal _Szukaj_po As JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum, ByVal _Jezeli_nie_ma_to_akcja As JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum, ByVal _Podmiot As FenmeRia.JK_Struktury.Podmiot, ByVal Jako_Akronim_Uzyj_PodmiotKod As Boolean) As Object
        ' Stays Nothing when all lookups fail and the action is none of the three values handled
        ' below, because those Else blocks are empty.
        Dim _Nowy_Kontrahent As Object = Nothing

        JK_Stop("JK_OPT_Odszukaj_Kontrahenta")

        ' A fresh session is opened on each call and used only for the Item lookups.
        ' JK_OPT_Dodaj_KNT receives _JK_OPT_Login and _JK_OPT_Sesja instead.
        Dim _Sesja_Wyszukiwania As Object = _JK_OPT_Login.CreateSession

        ' Normalises the value used in the NIP queries. Spaces and dashes are removed and
        ' apostrophes are doubled so the value can sit inside the quoted filter literal. For
        ' example, "PL 123-456-78-90" becomes "PL1234567890" and "O'K" becomes "O''K".
        Dim _Nowy_Kontrahent_NIP As String = _Szukana_Wartosc.Replace(" ", "").Replace("-", "").Trim().Replace("'", "''")

        ' Logged in every mode, including the modes that search by code first or only by code.
        Form_Status_Dodaj_Opis("NIP do odszukania: " & _Nowy_Kontrahent_NIP, False, "", False, False)

        ' Code-first mode tries the code, then the full NIP, then the NIP, before applying the
        ' not-found action.
        If _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie Then

            'Tak dla bezpieczeństwa, jeżeli się zmieni cokolwiek

            Try

                Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                ' The code is only trimmed and has its apostrophes doubled; spaces and dashes are
                ' kept, so "AB-1 " is searched as "AB-1". The Knt_Kod <> '' term stops an empty
                ' search value from matching contractors whose code is blank.
                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                ' Reached only when Item returned without throwing, so this message confirms a
                ' match.
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)

            Catch ex As Exception

                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, szukam po NIP-ie...", False, "", False, False)

                ' Besides the text log, a warning node with an orange background is added to the
                ' status tree.
                Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, szukam po NIP-ie...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)

                Try

                    Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)
                    ' Uses the normalised value from above. The non-empty guard keeps a blank NIP
                    ' from matching every contractor that has no full NIP.
                    _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NipPelny <> '' and Knt_NipPelny = '" & _Nowy_Kontrahent_NIP & "' ")
                    Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)

                Catch ex2 As Exception

                    Try

                        Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)
                        ' Last lookup in this mode. The filter compares the same normalised value
                        ' against the shorter NIP column.
                        _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_Nip = '" & _Nowy_Kontrahent_NIP & "' ")
                        Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)

                    Catch ex3 As Exception

                        ' Only these three action values are handled; any other value leaves the
                        ' result Nothing.
                        If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then

                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                            ' Falls back to the contractor with ID 1, which the status messages
                            ' call the unspecified one.
                            _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                        ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then

                            ' In this mode the add-or-fallback test looks only at the normalised
                            ' search value, not at _Podmiot.Kod. For example, a search value of "
                            ' - " normalises to "", so the ID 1 record is used instead of adding a
                            ' new one.
                            If _Nowy_Kontrahent_NIP.Trim <> "" Then

                                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, dodam nowego...", False, "", False, False)
                                Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, dodam nowego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                                ' The new contractor's data comes from _Podmiot, not from the
                                ' search value. Any exception thrown by the add escapes this Catch
                                ' and reaches the caller.
                                _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                            Else

                                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                                Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                            End If

                        ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then

                            ' Adds without checking the search value, so an empty NIP still leads
                            ' to a new contractor.
                            _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                        Else

                        End If

                    End Try

                End Try

            End Try

        ElseIf _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Nipie Then

            JK_Stop("do zrobienia")
            Try

                Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)
                ' NIP-first mode runs the same two NIP queries first and tries the code only after
                ' both fail.
                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NipPelny <> '' and Knt_NipPelny = '" & _Nowy_Kontrahent_NIP & "' ")
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)

            Catch ex2 As Exception

                Try

                    Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)
                    ' A failure here is what moves the search on to the code column below.
                    _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_Nip = '" & _Nowy_Kontrahent_NIP & "' ")
                    Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)

                Catch ex3 As Exception

                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, szukam po Kodzie...", False, "", False, False)

                    Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, szukam po Kodzie...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)

                    Try

                        Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                        ' Same code filter as in code-first mode, built from the raw search value
                        ' rather than the normalised NIP.
                        _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                        Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)

                    Catch ex4 As Exception

                        ' The same three-way choice as in code-first mode, but the messages and
                        ' the add test refer to the code.
                        If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then

                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                            _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                        ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then

                            ' Unlike the NIP-based branches, this test uses _Podmiot.Kod, which is
                            ' dereferenced here and so has to be set.
                            If _Podmiot.Kod.Trim <> "" Then

                                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, dodam nowego...", False, "", False, False)
                                Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, dodam nowego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                                _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                            Else

                                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                                Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                                ' If no contractor with ID 1 exists, this lookup throws inside the
                                ' Catch and the exception reaches the caller.
                                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                            End If

                        ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then

                            ' Adds unconditionally, whatever _Podmiot.Kod holds.
                            _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                        Else

                        End If

                    End Try

                End Try

            End Try

        ElseIf _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Tylko_po_Kodzie Then

            ' Code-only mode makes a single lookup and never consults the NIP columns.
            Try

                Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)

            Catch ex1 As Exception

                ' The not-found action is applied straight after the single failed code lookup.
                If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then

                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                    _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then

                    ' The decision rests on _Podmiot.Kod, not on _Szukana_Wartosc, so a blank Kod
                    ' falls back to ID 1 even when a search value was given.
                    If _Podmiot.Kod.Trim <> "" Then

                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, dodam nowego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, dodam nowego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                        _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                    Else

                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                        _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                    End If

                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then

                    ' Adds regardless of whether the code or NIP are empty.
                    _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                Else

                End If

            End Try

        Else

            ' Any _Szukaj_po value not matched above ends here and searches only the two NIP
            ' columns, never the code.
            Try

                Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)
                _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NipPelny <> '' and Knt_NipPelny = '" & _Nowy_Kontrahent_NIP & "' ")
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_NipPelny: " & _Szukana_Wartosc, False, "", False, False)

            Catch ex2 As Exception

                Try

                    Form_Status_Dodaj_Opis("Szukam kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)
                    ' Second and final NIP attempt in this mode. When it fails, the action below
                    ' decides the result.
                    _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_Nip = '" & _Nowy_Kontrahent_NIP & "' ")
                    Form_Status_Dodaj_Opis("Znalazłem kontrahenta po Knt_Nip: " & _Szukana_Wartosc, False, "", False, False)

                Catch ex3 As Exception

                    If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then

                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                        ' Same ID 1 fallback as in the other modes.
                        _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then

                        ' As in code-first mode, the test uses the normalised search value, so a
                        ' value made only of spaces and dashes counts as empty.
                        If _Nowy_Kontrahent_NIP.Trim <> "" Then

                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, dodam nowego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, dodam nowego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                            ' Exceptions from adding the contractor are not caught here and
                            ' propagate.
                            _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                        Else

                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                            _Nowy_Kontrahent = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")

                        End If

                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then

                        ' Adds unconditionally when this action is chosen.
                        _Nowy_Kontrahent = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot, Jako_Akronim_Uzyj_PodmiotKod, True)

                    Else

                    End If

                End Try

            End Try

        End If

        ' Returns whatever was last assigned. Because each fallback and each addition runs inside
        ' a Catch with nothing around it, their exceptions go to the caller rather than being
        ' turned into Nothing.
        Return _Nowy_Kontrahent

    End Function

#End Region

End Module
