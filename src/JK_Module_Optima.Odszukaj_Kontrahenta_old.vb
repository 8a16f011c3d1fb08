' Finds a partner record by code and/or tax number (NIP). If the search fails, it falls back to a
' fixed record or creates a new partner. The value of _Szukaj_po picks one of four branches: code
' then NIP, NIP then code, code only, or NIP only for every other value. The search value is
' normalised once, up front, into a NIP and an optional country prefix, and every NIP query uses
' that result. Each lookup writes progress to the status list. A failed lookup is recognised only
' by Item throwing, which sends control into a Catch that applies _Jezeli_nie_ma_to_akcja.
Imports FenmeRia.JK_Module_Optima.Opcje_obliczen_JK_Optima
Imports FenmeRia.Module_Form_Towary_Faktury_Ksiegowosc

Imports System.Data.SqlClient
Imports System.ServiceModel

Partial Public Module JK_Module_Optima

    ''' <summary>
    ''' Looks up a partner in the given search order and returns the partner object, which is
    ''' untyped. If nothing is found, _Jezeli_nie_ma_to_akcja picks the fallback. When that action
    ''' matches none of the three handled values, the result stays Nothing.
    ''' </summary>
    Public Function JK_OPT_Odszukaj_Kontrahenta_old(ByRef _JK_OPT_Login As Object, ByRef _JK_OPT_Sesja As Object, _Szukana_Wartosc As String, _Szukaj_po As JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum, _Jezeli_nie_ma_to_akcja As JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum, _Podmiot As JK_Struktury.Podmiot, Jako_Akronim_Uzyj_PodmiotKod As Boolean)

        JK_Stop("JK_OPT_Odszukaj_Kontrahenta")

        ' A new session is created from the login object on every call and is used for all
        ' lookups. The caller's _JK_OPT_Sesja is never queried here; it is only forwarded to
        ' JK_OPT_Dodaj_KNT when a partner is created.
        Dim _Sesja_Wyszukiwania As Object = _JK_OPT_Login.CreateSession

        ' Spaces and dashes are stripped, so "123-456 78 90" becomes "1234567890" before it is
        ' compared with Knt_NIP. The code lookups do not use this value; they search with the raw
        ' _Szukana_Wartosc.
        Dim Nip_Refactor As String = _Szukana_Wartosc.Replace(" ", "").Replace("-", "").Trim
        ' The country comes from the cleaned value. A blank result means no Knt_NipKraj condition
        ' is added to any NIP filter.
        Dim Kraj_eu As String = JK_NIP.JK_NIP_oddaj_Kraj(Nip_Refactor).Trim
        ' When a country is returned, Mid(..., 3) drops exactly the first two characters, whatever
        ' the length of the country string. For example, if "DE123456789" yields country "DE",
        ' Nip_eu becomes "123456789". Otherwise the cleaned value is kept whole. IIf evaluates
        ' both arms, so Mid runs even when its result is discarded.
        Dim Nip_eu As String = IIf(Kraj_eu.Trim <> "", Mid(Nip_Refactor, 3), Nip_Refactor)

        ' In the code-first branch, a miss by code falls through to a NIP search. Only a NIP miss
        ' applies the not-found action.
        If _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Kodzie Then

            Try
                Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                ' Item takes a filter string. Apostrophes are doubled so the value stays inside
                ' its quoted literal. The Knt_Kod <> '' guard stops a blank search value from
                ' matching partners whose code is empty.
                JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                ' Reached only when Item returned without throwing, so this success message never
                ' follows a failed lookup.
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
            Catch ex As Exception
                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, szukam po NIP-ie...", False, "", False, False)
                ' The same warning goes both to the status list and, as an orange node, to the
                ' status tree. The same pattern precedes every fallback below.
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, szukam po NIP-ie...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)

                Try
                    Form_Status_Dodaj_Opis("Szukam kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
                    ' The NIP filter uses the normalised number. With a country present, for
                    ' example Nip_eu "123456789" and Kraj_eu "DE", it reads Knt_NIP = '123456789'
                    ' and Knt_NipKraj = 'DE', so the same digits stored under another country do
                    ' not match.
                    JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_NIP = '" & Nip_eu.Replace("'", "''") & "' " & IIf(Kraj_eu.Trim <> "", " and Knt_NipKraj = '" & Kraj_eu.Replace("'", "''") & "' ", ""))
                    Form_Status_Dodaj_Opis("Znalazłem kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
                Catch exx As Exception
                    ' Any exception from the NIP lookup lands here, not only a missing record, so
                    ' any failure of the query also leads to a fallback or a new partner.
                    If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        ' The fallback loads the record with Knt_KntID = 1 through the same search
                        ' session. No Try surrounds this lookup, so if it throws, the exception
                        ' leaves the function.
                        JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then
                        ' In this branch the add-if-present rule tests the NIP derived from the
                        ' search value, not any field of _Podmiot. If nothing is left after
                        ' cleaning and prefix removal (for example, input that was only the
                        ' two-character prefix), the ID 1 record is used instead.
                        If Nip_eu.Trim <> "" Then
                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, dodam nowego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, dodam nowego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                            ' The new partner is built from _Podmiot, not from _Szukana_Wartosc.
                            ' The final True is passed unchanged in every call this function
                            ' makes.
                            JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                               Jako_Akronim_Uzyj_PodmiotKod, True)
                        Else
                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                            JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                        End If
                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then
                        ' With this action the partner is created without checking for a NIP or a
                        ' code, and without first writing a status message.
                        JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                           Jako_Akronim_Uzyj_PodmiotKod, True)
                    Else

                    End If
                End Try
            End Try

        ElseIf _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Najpierw_po_Nipie Then
            JK_Stop("do zrobienia")

            ' The NIP-first branch mirrors the code-first one with the two lookups swapped. Its
            ' NIP filter is identical to the one above.
            Try
                Form_Status_Dodaj_Opis("Szukam kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
                JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_NIP = '" & Nip_eu.Replace("'", "''") & "' " & IIf(Kraj_eu.Trim <> "", " and Knt_NipKraj = '" & Kraj_eu.Replace("'", "''") & "' ", ""))
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
            Catch ex As Exception
                Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, szukam po Kodzie...", False, "", False, False)
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, szukam po Kodzie...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)

                Try
                    Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                    ' The second attempt treats the raw search value as a code; the value is
                    ' trimmed only after its apostrophes are escaped.
                    JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                    Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                Catch exx As Exception
                    If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        ' Uses the same fallback record, with ID 1, as the other branches, and
                        ' also has no Try around it.
                        JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then
                        ' Here the add-if-present rule checks _Podmiot.Kod rather than the search
                        ' value. A NIP-first miss therefore creates a partner only when the
                        ' supplied subject carries a non-blank code.
                        If _Podmiot.Kod.Trim <> "" Then
                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, dodam nowego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, dodam nowego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                            ' The arguments match the other creation calls, so the outcome depends
                            ' only on _Podmiot and the akronim flag, not on which lookup failed.
                            JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                               Jako_Akronim_Uzyj_PodmiotKod, True)
                        Else
                            Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                            JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                        End If
                    ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then
                        JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                           Jako_Akronim_Uzyj_PodmiotKod, True)
                    Else

                    End If
                End Try
            End Try

        ElseIf _Szukaj_po = JK_OPT_Oddaj_Kontrahenta_Szukaj_po_Enum.Szukaj_Tylko_po_Kodzie Then

            ' The code-only branch makes a single lookup. The not-found action is applied directly
            ' to that failure, with no NIP attempt.
            Try
                Form_Status_Dodaj_Opis("Szukam kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
                JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_Kod <> '' and Knt_Kod = '" & _Szukana_Wartosc.Replace("'", "''").Trim & "' ")
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po kodzie: " & _Szukana_Wartosc, False, "", False, False)
            Catch ex As Exception
                If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then
                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                    JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then
                    ' As in the NIP-first branch, the decision to add rests on _Podmiot.Kod. For
                    ' example, a blank code with a non-blank NIP in _Podmiot still leads to the ID
                    ' 1 record.
                    If _Podmiot.Kod.Trim <> "" Then
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, dodam nowego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, dodam nowego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                           Jako_Akronim_Uzyj_PodmiotKod, True)
                    Else
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po Kodzie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                    End If
                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then
                    ' Creates the partner whether or not _Podmiot has a code or NIP.
                    JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                       Jako_Akronim_Uzyj_PodmiotKod, True)
                Else

                End If
            End Try

        Else

            ' Every _Szukaj_po value not matched above ends up here and searches by NIP only.
            Try
                Form_Status_Dodaj_Opis("Szukam kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
                ' Uses the same normalised NIP filter as the other branches. A miss goes straight
                ' to the not-found action, with no attempt by code.
                JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_NIP <> '' and Knt_NIP = '" & Nip_eu.Replace("'", "''") & "' " & IIf(Kraj_eu.Trim <> "", " and Knt_NipKraj = '" & Kraj_eu.Replace("'", "''") & "' ", ""))
                Form_Status_Dodaj_Opis("Znalazłem kontrahenta po NIP-ie: " & _Szukana_Wartosc, False, "", False, False)
            Catch ex As Exception
                If _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Uzyj_Nieokreslonego Then
                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                    JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta_jezeli_jest_NIP_lub_Kod Then
                    ' As in the code-first branch, the decision to add rests on Nip_eu from the
                    ' search value, not on _Podmiot.
                    If Nip_eu.Trim <> "" Then
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, dodam nowego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, dodam nowego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                           Jako_Akronim_Uzyj_PodmiotKod, True)
                    Else
                        Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Nie znalazłem kontrahenta po NIP-ie, użyję Nieokreślonego...", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        ' Reached when cleaning and prefix removal leave no digits, so a blank NIP
                        ' never creates a partner through this action.
                        JK_OPT_Odszukaj_Kontrahenta_old = _Sesja_Wyszukiwania.createObject("CDN.Kontrahenci").Item(" Knt_KntID = 1 ")
                    End If
                ElseIf _Jezeli_nie_ma_to_akcja = JK_OPT_Oddaj_Kontrahenta_akcja_jezeli_nie_ma_Enum.Dodaj_Kontrahenta Then
                    ' The result of JK_OPT_Dodaj_KNT is returned as it is. No lookup is repeated
                    ' to confirm that the new record exists.
                    JK_OPT_Odszukaj_Kontrahenta_old = JK_OPT_Dodaj_KNT(_JK_OPT_Login, _JK_OPT_Sesja, _Podmiot,
                                                       Jako_Akronim_Uzyj_PodmiotKod, True)
                Else

                End If
            End Try

        End If


    End Function

End Module
