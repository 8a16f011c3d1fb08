' Copies a list of imported position records into the element collection of an Optima HA document
' reached through COM objects that the session creates. Each record is first checked against the
' goods register, then added as a new element with a sequence number, quantity, goods, VAT, unit,
' price or discount, name, description, category and attributes. Work happens only while the
' document is in the buffer. The returned Boolean is built from a flag shared by the whole loop,
' and progress is reported to the log and to the calling form's status strip.
Imports JK_Zwroty
Imports JK_Tlumaczenie_Teksty

Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Widoki
Imports FenmeRia.Form_Pusta_Module
Imports FenmeRia.Module_Form_Status
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.JK_Tablice_i_Inne
Imports FenmeRia.JK_Przegladarka_XML
Imports FenmeRia.JK_Del_Val
Imports FenmeRia.JK_NIP
Imports FenmeRia.JK_Formatowanie
Imports FenmeRia.JK_Pliki
Imports FenmeRia.JK_Przegladarka_XML.F
Imports FenmeRia.DR.Funkcje
Imports FenmeRia.JK_Optima_Funkcje
Imports FenmeRia.JK_EDI_v_2_Obsluga_konfiguracji
Imports FenmeRia.JK_Konfiguracja_Operacje
Imports FenmeRia.Konta_Funkcje
Imports FenmeRia.JK_Struktury

Imports FenmeRia.JK_Definicje_Stalych
Imports FenmeRia.My.Resources

Partial Public Module JK_Module_Optima
#Region "Import - nowe funkcje importu struktury dokumentu_HA"

    ''' <summary>
    ''' Returns True only when the document is in the buffer, the list is not empty and every goods
    ''' lookup succeeds. For an empty list the flag keeps its starting False, so the result is
    ''' False. The optional switches pass through to the VAT step and to the attribute helper.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Pozycje_HA2(ByRef _JK_OPT_Sesja As Object, _
                                             ByRef _dokumentHA As Object, _
                                             _Pozycje As List(Of JK_Struktury.Dokument_HA_Class.Pozycja_HA), _
                                             Optional Forma_Wolajaca As Form_Pusta = Nothing, _
                                             Optional Dzielic_Atrybuty_wg_dlugosci As Boolean = True, _
                                             Optional Czy_Aktualizowac_Atrybut_Jezeli_Jest As Boolean = False, _
                                             Optional Czy_Ustawiac_Satwki_VAT As Boolean = False) As Boolean
        JK_Stop("JK_OPT_Dodaj_Pozycje_HA")

        Dim _JK_Funkcja_Wynik As Boolean = False
        Dim _ico_Statusu As Image = STOPY_16x16

        Dim _Fun_Wykonano_Dodanie_Pozycji As Boolean = False
        ' Created before the Try, so a failure to create this collection is not handled by the
        ' Catch below.
        Dim _Fun_Towary = _JK_OPT_Sesja.CreateObject("CDN.Towary")

        Try
            'sprawdzam czy dokument jest w buforze
            If _dokumentHA.Bufor = 1 Then
                ' One element collection serves every iteration; each new position is appended to
                ' it and later scanned when numbering.
                Dim _Fun_Element_Obiekt_HA = _dokumentHA.Elementy
                Dim _Fun_Pozycja = Nothing

                For Each _Pozycja As JK_Struktury.Dokument_HA_Class.Pozycja_HA In _Pozycje
                    Form_Status_Dodaj_Opis_Debug("#S     szukam towar: " & _Pozycja.KodTowaru)
                    TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, ICO_Szukaj_Formatka_16x16x32bit, "szukam towar: " & _Pozycja.KodTowaru)

                    ' Reset to True at the start of each record, so a record that fails lookup
                    ' cannot leave a stale False from a record that passed.
                    _Fun_Wykonano_Dodanie_Pozycji = True

                    Try
                        ' Single quotes in the code are doubled so the code cannot break the
                        ' filter text; an empty or Nothing code becomes an empty string.
                        Dim _Fun_ObiektTowaru = _Fun_Towary.Item("Twr_Kod = '" & (_Pozycja.KodTowaru & "").Replace("'", "''") & "'")
                    Catch ex As Exception
                        ' jeżeli nie znam to probowalem znalezc po ID, ale nie zawsze to chodzi...
                        Try
                            ' Second lookup, by goods ID, reached only after the lookup by code
                            ' throws.
                            Dim _Fun_ObiektTowaru = _Fun_Towary.Item("Twr_TwrID = " & CStr(_Pozycja.TwrID))
                        Catch ex_2 As Exception
                            Form_Status_Dodaj_Opis("#C     nie znalazłem towaru: " & _Pozycja.KodTowaru & " ; Przerywam import dokumentu!")
                            TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, Uwaga_24x24, "Nie znalazłem towaru: " & _Pozycja.KodTowaru & vbCrLf & "Przerywam import dokumentu!")
                            ' A goods record missing by both code and ID stops the whole import.
                            ' Positions added earlier in this loop are not removed here.
                            _Fun_Wykonano_Dodanie_Pozycji = False
                            Exit For
                        End Try
                    End Try

                    If _Fun_Wykonano_Dodanie_Pozycji = True Then
                        TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, STOPY_16x16, "dodaję pozycję dokumentu...")

                        ' The new element is taken from the document's collection before any field
                        ' is set.
                        _Fun_Pozycja = _Fun_Element_Obiekt_HA.AddNew

                        Dim _Fun_Max_Lp As Integer = 0

                        ' The scan can include the element just added, so its own starting Lp
                        ' takes part in the maximum.
                        For Each _Fun_Item In _Fun_Element_Obiekt_HA
                            If _Fun_Max_Lp < _Fun_Item.Lp Then _Fun_Max_Lp = _Fun_Item.Lp
                        Next

                        ' Next number after the highest one found. For example, existing Lp values
                        ' of 1, 2 and 5 give 6, even with gaps.
                        _Fun_Pozycja.Lp = _Fun_Max_Lp + 1

                        If Not IsNothing(_Pozycja.Ilosc) Then
                            _Fun_Pozycja.IloscJM = _Pozycja.Ilosc
                        End If

                        ' Zero and -2147483647 are skipped like Nothing; in that case the goods
                        ' are set by code instead of by ID.
                        If Not IsNothing(_Pozycja.TwrID) AndAlso _Pozycja.TwrID <> 0 AndAlso _Pozycja.TwrID <> -2147483647 Then
                            _Fun_Pozycja.TowarID = _Pozycja.TwrID
                        Else
                            If Not IsNothing(_Pozycja.KodTowaru) AndAlso _Pozycja.KodTowaru.Trim <> "" Then
                                If Not IsNothing(Forma_Wolajaca) Then
                                    Forma_Wolajaca.TSL_Status.Text = "dodaję pozycję dokumentu: " & vbCrLf & _Pozycja.KodTowaru
                                End If
                                _Fun_Pozycja.TowarKod = _Pozycja.KodTowaru
                            End If
                        End If
                        ' stawki
                        If Czy_Ustawiac_Satwki_VAT = True Then
                            ' For the three transaction kinds where the buyer is the taxpayer, the
                            ' position gets rate 0 with the Nie_podlega flag, whatever rates the
                            ' record or the goods carry.
                            If (_dokumentHA.Export = _
                                JK_Struktury.RodzajTransakcji_Enum.Krajowa_PodatnikiemJestNabywca) _
                                Or (_dokumentHA.Export = _
                                JK_Struktury.RodzajTransakcji_Enum.wewnątrzunijny_podatnikiem_jest_nabywca) _
                                Or (_dokumentHA.Export = _
                                JK_Struktury.RodzajTransakcji_Enum.pozaunijny_podatnikiem_jest_nabywca) Then

                                _Fun_Pozycja.Stawka = 0
                                _Fun_Pozycja.Flaga = JK_Struktury.StawkaVAT_Flaga_Enum.Nie_podlega
                            Else
                                ' przypisuje stawke VAT na podstawie KOD KRAJU
                                Dim _Fun_Dostawca_KodKraju_ISO As String = (JK_Oddaj_Kraj_UE_ISO(_dokumentHA.Platnik.Adres.Kraj & "")).Trim.ToUpper

                                ' A payer country that maps to a non-empty ISO code other than PL
                                ' takes its rate and flag from the goods' own rate for that
                                ' country. Otherwise the record's values are used.
                                If (_Fun_Dostawca_KodKraju_ISO <> "") And (_Fun_Dostawca_KodKraju_ISO <> "PL") Then
                                    ' Reads the goods through the new position, so this relies on
                                    ' the goods having been set by ID or code above.
                                    Dim _Fun_Temp_obiekt = _Fun_Pozycja.Towar.StawkiVAT.Item(" TwV_KodKraju = '" & _Fun_Dostawca_KodKraju_ISO.Replace("'", "''") & "' ")

                                    _Fun_Pozycja.Stawka = _Fun_Temp_obiekt.Stawka
                                    _Fun_Pozycja.Flaga = _Fun_Temp_obiekt.Flaga
                                Else

                                    ' ustawiam stawke VAT
                                    If Not IsNothing(_Pozycja.StawkaVAT) AndAlso _Pozycja.StawkaVAT <> -2147483647.0 Then
                                        ' Rate and flag are applied separately, each only when the
                                        ' record holds a value other than its "no value" marker.
                                        _Fun_Pozycja.Stawka = _Pozycja.StawkaVAT
                                    End If

                                    ' ustawiam flage
                                    If Not IsNothing(_Pozycja.StawkaVAT_FLAGA) AndAlso _Pozycja.StawkaVAT_FLAGA <> JK_Struktury.StawkaVAT_Flaga_Enum.Nie_przypisano_wartosc_aktualnie Then
                                        _Fun_Pozycja.Flaga = _Pozycja.StawkaVAT_FLAGA
                                    End If
                                End If
                            End If
                        End If

                        ' A blank or whitespace-only unit leaves the unit chosen by the document.
                        If Not IsNothing(_Pozycja.JM) AndAlso _Pozycja.JM.Trim <> "" Then
                            _Fun_Pozycja.JM = _Pozycja.JM
                        End If


                        ' With a discount, the base price (Cena0 or Cena0WD) is set and then the
                        ' discount. Without one, the record's price goes to CenaT or CenaWWD
                        ' instead.
                        If Not IsNothing(_Pozycja.Rabat) AndAlso _Pozycja.Rabat <> -2147483647.0 Then
                            ' ustawiam rabat i cene - jeżeli cena jest ustawiona
                            If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "" Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then
                                ' cena
                                If Not IsNothing(_Pozycja.CenaT) AndAlso _Pozycja.CenaT <> -2147483647.0 Then
                                    ' An empty currency symbol or PLN counts as the home currency,
                                    ' so the PLN price field is used; any other symbol uses the
                                    ' currency price field.
                                    _Fun_Pozycja.Cena0 = _Pozycja.CenaT
                                    Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0): " & _Fun_Pozycja.Cena0)
                                End If
                            Else
                                ' cena
                                If Not IsNothing(_Pozycja.CenaWWD) AndAlso _Pozycja.CenaWWD <> -2147483647.0 Then
                                    _Fun_Pozycja.Cena0WD = _Pozycja.CenaWWD
                                    Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0WD): " & _Fun_Pozycja.Cena0WD)
                                End If
                            End If

                            ' The discount is assigned after the base price, and is assigned even
                            ' when the record has no usable price.
                            _Fun_Pozycja.Rabat = _Pozycja.Rabat
                            Form_Status_Dodaj_Opis_Debug("#S     rabat do ceny: " & _Fun_Pozycja.Cena0WD)
                        Else
                            ' cena
                            If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "" Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then
                                ' cena
                                If Not IsNothing(_Pozycja.CenaT) AndAlso _Pozycja.CenaT <> -2147483647.0 Then
                                    ' The no-discount branch follows the same currency test as the
                                    ' discount branch above.
                                    _Fun_Pozycja.CenaT = _Pozycja.CenaT
                                    Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaT): " & _Fun_Pozycja.CenaT)
                                End If
                            Else
                                ' cena
                                If Not IsNothing(_Pozycja.CenaWWD) AndAlso _Pozycja.CenaWWD <> -2147483647.0 Then
                                    _Fun_Pozycja.CenaWWD = _Pozycja.CenaWWD
                                    Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaWWD): " & _Fun_Pozycja.CenaWWD)
                                End If
                            End If
                        End If

                        ' A blank name or description leaves the value already held by the
                        ' position.
                        If Not IsNothing(_Pozycja.Nazwa) AndAlso _Pozycja.Nazwa.Trim <> "" Then
                            _Fun_Pozycja.UstawNazweTowaru(_Pozycja.Nazwa)
                        End If

                        If Not IsNothing(_Pozycja.Opis) AndAlso _Pozycja.Opis.Trim <> "" Then
                            _Fun_Pozycja.TowarOpis = _Pozycja.Opis
                        End If

                        If Not IsNothing(_Pozycja.KategoriaID) AndAlso _Pozycja.KategoriaID <> 0 AndAlso _Pozycja.KategoriaID <> -2147483647 Then
                            ' The category object is looked up by ID in a fresh category
                            ' collection; zero and -2147483647 skip this step.
                            _Fun_Pozycja.Kategoria = _JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item("Kat_KatID = " & _Pozycja.KategoriaID)
                        End If

                        If Not IsNothing(_Pozycja.KategoriaOpis) AndAlso _Pozycja.KategoriaOpis.Trim <> "" Then
                            _Fun_Pozycja.KategoriaOpis = _Pozycja.KategoriaOpis
                        End If

                        ' Attributes are added last, to the position object, as position-level
                        ' attributes, with length splitting and overwrite of existing attributes
                        ' controlled by the caller.
                        JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(_Fun_Pozycja, _
                                                            JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_PozycjiDokumentuHA, _
                                                            Dzielic_Atrybuty_wg_dlugosci, _
                                                            _Pozycja.Atrybuty.Atrybuty, _
                                                            Forma_Wolajaca, _
                                                            Czy_Aktualizowac_Atrybut_Jezeli_Jest)

                    End If

                Next

                ' Because of the Exit For, a failed lookup leaves this False; otherwise it is True
                ' after at least one record.
                _JK_Funkcja_Wynik = _Fun_Wykonano_Dodanie_Pozycji
            Else

                'dokument nie jest w buforze
                Form_Status_Dodaj_Opis("#CDokument NIE jest w BUFORZE!")
                ' A document outside the buffer gets no positions at all, and the call returns
                ' False.
                TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, Uwaga_24x24, "Dokument NIE jest w BUFORZE!", True)
                _JK_Funkcja_Wynik = False
            End If

        Catch ex As Exception
            ' Any exception in the block, including a failed category or country-rate lookup, ends
            ' the loop early, is logged and shown, and returns False.
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_OPT_Dodaj_Pozycje_HA)", ex)
            TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, Uwaga_24x24, "Błąd (JK_OPT_Dodaj_Pozycje_HA)" & vbCrLf & ex.Message, True)
            _JK_Funkcja_Wynik = False
        End Try

        ' Only the result is returned. Saving the document and deciding what to do after False are
        ' left to the caller.
        Return _JK_Funkcja_Wynik

    End Function

#End Region
End Module
