' Adds the given positions to an Optima HA document through COM objects created from the session,
' and only when the document is in the buffer. Each position's product is looked up by code, then
' by ID, then by EAN. The first product that cannot be found stops the loop, and the function then
' reports failure. For each found product a new element is appended and filled with line number,
' quantity, product, VAT rate and flag, unit, price or discount, name, description, category and
' attributes, in that order. Progress goes to the status form and the caller's form, and any
' exception yields False.
Imports System.Security.Permissions
Imports FenmeRia.Module_Form_Status

Partial Public Module JK_Module_Optima
#Region "### Import dokumentów do Optimy ###"
    ''' <summary>
    ''' Returns True only when every position's product was found and added. An empty position array
    ''' leaves the flag False, so it also returns False. Positions added before a missing product
    ''' stay on the document, since nothing here removes them. Both attribute flags are passed
    ''' unchanged to the attribute helper.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Pozycje_HA(ByRef _JK_OPT_Sesja As Object, ByRef _dokumentHA As Object, _Pozycje() As JK_Struktury.Dokument_HA_Class.Pozycja_HA, Optional Forma_Wolajaca As Form_Pusta = Nothing, Optional Dzielic_Atrybuty_wg_dlugosci As Boolean = True, Optional Czy_Aktualizowac_Atrybut_Jezeli_Jest As Boolean = False) As Boolean
        JK_Stop("JK_OPT_Dodaj_Pozycje_HA")
        '....................................................................................................................
        Dim icoLista_Stopy_16 As Image = My.Resources.STOPY_16x16
        Dim _CzyJestTowar As Boolean = False
        ' Created outside the Try, so a failure to create the product collection reaches the
        ' caller instead of the error handler below.
        Dim _Towary As Object = _JK_OPT_Sesja.CreateObject("CDN.Towary")
        Try
            '.............................................................................................
            'SPR: czy dokument jest w Buforze
            If _dokumentHA.Bufor = 1 Then
            Else
                ' A document whose Bufor is anything other than 1 is rejected before any element
                ' is added.
                Module_Form_Status.Form_Status_Dodaj_Opis("#CDokument NIE jest w BUFORZE!")
                TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Dokument NIE jest w BUFORZE!", True)
                Return False
            End If
            '....................................................................................................................
            Dim _Pozycje_Optima As Object = _dokumentHA.Elementy
            ' Holds the most recently added element and is reassigned for each found product.
            Dim _Pozycja_Optima As Object = Nothing
            'Ustawiam na poprzedniej linni i dodaje
            For Each towar As JK_Struktury.Dokument_HA_Class.Pozycja_HA In _Pozycje
                '....................................................................................................................
                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     szukam towar: " & towar.KodTowaru)
                TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.ICO_Szukaj_Formatka_16x16x32bit, "szukam towar: " & towar.KodTowaru)
                '....................................................................................................................
                _CzyJestTowar = True
                Dim _Znalazlem_Towar As Object = Nothing
                'PO KODZIE:
                Try
                    ' Each fallback runs only when the previous Item lookup throws. Apostrophes
                    ' are doubled so the code stays inside the quoted filter, e.g. O'Neil becomes
                    ' 'O''Neil'.
                    _Znalazlem_Towar = _Towary.Item("Twr_Kod = '" & Replace(towar.KodTowaru, "'", "''") & "'")
                Catch ex As Exception
                    'PO ID:
                    Try
                        _Znalazlem_Towar = _Towary.Item("Twr_TwrID = " & towar.TwrID)
                    Catch ex3 As Exception
                        'PO EAN
                        Try
                            _Znalazlem_Towar = _Towary.Item("Twr_EAN = '" & Replace(towar.EAN, "'", "''") & "'")
                            ' Only the EAN path writes the found ID back, so the TowarID branch
                            ' below uses it rather than the code.
                            towar.TwrID = _Znalazlem_Towar.ID
                        Catch ex4 As Exception
                            Module_Form_Status.Form_Status_Dodaj_Opis("#C     nie znalazłem towaru: " & towar.KodTowaru &
                                                                    "" & IIf(Not IsNothing(towar.EAN) AndAlso towar.EAN.Trim <> "", " (" & towar.EAN & ")", "") & " ; Przerywam import dokumentu!")
                            TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Nie znalazłem towaru: " & towar.KodTowaru &
                                                                   vbCrLf & "Przerywam import dokumentu!")
                            ' Clearing the flag both skips the add block and becomes the return
                            ' value, and Exit For abandons all remaining positions.
                            _CzyJestTowar = False
                            Exit For
                        End Try
                    End Try
                End Try
                '....................................................................................................................
                ':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
                If _CzyJestTowar = True Then
                    '....................................................................................................................
                    TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.STOPY_16x16, "dodaję pozycję dokumentu...")
                    ' The new element comes from the document's own collection, and its fields are
                    ' set step by step below.
                    _Pozycja_Optima = _Pozycje_Optima.AddNew        'Przechodze na nowa linie
                    '....................................................................................................................
                    'Nr lini:
                    Dim intPozycjaOstatnia As Integer = 0
                    ' The line number is one above the highest Lp found in the collection, e.g.
                    ' existing 1, 2 and 5 give 6, so gaps are not reused.
                    For Each _ost As Object In _Pozycje_Optima
                        If intPozycjaOstatnia < _ost.Lp Then intPozycjaOstatnia = _ost.Lp
                    Next
                    _Pozycja_Optima.Lp = intPozycjaOstatnia + 1
                    '....................................................................................................................
                    'Ilość:
                    If IsNothing(towar.Ilosc) = False Then _Pozycja_Optima.IloscJM = towar.Ilosc
                    '....................................................................................................................
                    'Towar: (TwrID mam pewne, a kod może być inny ; 202204.20: tu mogłem wrzucić ID, który występuje PO KODZIE pola powyżej)
                    If IsNothing(towar.TwrID) = False AndAlso towar.TwrID <> -2147483647 AndAlso towar.TwrID <> 0 Then
                        ' An ID of 0 or -2147483647 is skipped like a missing one. In that case
                        ' the code of the found product record is assigned instead.
                        _Pozycja_Optima.TowarID = towar.TwrID
                    ElseIf IsNothing(_Znalazlem_Towar) = False Then
                        If Not IsNothing(Forma_Wolajaca) Then Forma_Wolajaca.TSL_Status.Text = "dodaję pozycję dokumentu: " & vbCrLf & _Znalazlem_Towar.Kod
                        _Pozycja_Optima.TowarKod = _Znalazlem_Towar.Kod
                    End If
                    '.................................................................................................................
                    'Stawka VAT:
                    If _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.Krajowa_PodatnikiemJestNabywca Or _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.wewnątrzunijny_podatnikiem_jest_nabywca Or _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.pozaunijny_podatnikiem_jest_nabywca Then
                        ' For the three transaction kinds where the buyer pays the tax, the rate
                        ' is forced to 0 with the Nie_podlega flag, and the position's own VAT
                        ' values are ignored.
                        _Pozycja_Optima.Stawka = 0
                        _Pozycja_Optima.Flaga = JK_Struktury.StawkaVAT_Flaga_Enum.Nie_podlega
                    Else
                        'Stawka VAT: na podstawie tego jaka stawka Vat obowiązuje na kontrachencie(klienta)
                        Dim KrajISO_Podatnika As String = JK_NIP.JK_Oddaj_Kraj_UE_ISO(_dokumentHA.Platnik.Adres.Kraj & "").Trim.ToUpper            'Nie moge zmienic zmiennej Kraj_ISO bo jest indexem na liscie krajow wyjatkowych
                        ' The payer's country is made Nothing-safe by appending an empty string
                        ' and is then mapped to an ISO code. A non-empty code other than PL
                        ' selects the product's own rate row for that country.
                        If KrajISO_Podatnika <> vbNullString And KrajISO_Podatnika <> "PL" Then
                            'Jest dedykowana stawka dla tego kontrachenta kraju PODATNIKA DOKUMENTU:
                            Dim _wiersz_z_Towarem_VAT As Object = _Pozycja_Optima.Towar.StawkiVAT.Item(" TwV_KodKraju = '" & KrajISO_Podatnika & "' ")
                            _Pozycja_Optima.Stawka = _wiersz_z_Towarem_VAT.Stawka
                            _Pozycja_Optima.Flaga = _wiersz_z_Towarem_VAT.Flaga
                        Else
                            ' For an empty or PL country, rate and flag are copied separately,
                            ' each only when set, so the other keeps its current value on the
                            ' element.
                            If IsNothing(towar.StawkaVAT) = False AndAlso towar.StawkaVAT <> -2147483647 Then
                                _Pozycja_Optima.Stawka = towar.StawkaVAT
                            End If
                            If IsNothing(towar.StawkaVAT_FLAGA) = False AndAlso towar.StawkaVAT_FLAGA <> -2147483647 Then
                                _Pozycja_Optima.Flaga = towar.StawkaVAT_FLAGA
                            End If
                        End If
                    End If
                    '.................................................................................................................
                    'Jep miary:
                    If IsNothing(towar.JM) = False AndAlso towar.JM.Trim <> vbNullString Then
                        _Pozycja_Optima.JM = towar.JM
                    End If
                    '.................................................................................................................
                    'Cena:
                    If IsNothing(towar.Rabat) = False AndAlso towar.Rabat <> -2147483647 Then
                        ' The discount branch sets the base price (Cena0 or Cena0WD) and then
                        ' Rabat. The other branch sets the final price (CenaT or CenaWWD)
                        ' directly. An empty or PLN currency symbol picks the domestic field, and
                        ' any other symbol picks the currency field.
                        If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = vbNullString Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then  'nie mam waluty: UWAGA !!! <<<<<<<<<<<<<------------------------
                            If IsNothing(towar.CenaT) = False AndAlso towar.CenaT <> -2147483647 Then
                                _Pozycja_Optima.Cena0 = towar.CenaT
                                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0): " & _Pozycja_Optima.Cena0)
                            End If
                        Else
                            If IsNothing(towar.CenaWWD) = False AndAlso towar.CenaWWD <> -2147483647 Then
                                _Pozycja_Optima.Cena0WD = towar.CenaWWD
                                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0WD): " & _Pozycja_Optima.Cena0WD)
                            End If
                        End If
                        ' Rabat is written even when neither price field was set above, for
                        ' example when the price holds -2147483647.
                        _Pozycja_Optima.Rabat = towar.Rabat
                        Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     rabat do ceny: " & _Pozycja_Optima.Rabat)
                    Else
                        If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = vbNullString Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then  'nie mam waluty: UWAGA !!! <<<<<<<<<<<<<------------------------
                            If IsNothing(towar.CenaT) = False AndAlso towar.CenaT <> -2147483647 Then
                                _Pozycja_Optima.CenaT = towar.CenaT
                                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaT): " & _Pozycja_Optima.CenaT)
                            End If
                        Else
                            If IsNothing(towar.CenaWWD) = False AndAlso towar.CenaWWD <> -2147483647 Then
                                _Pozycja_Optima.CenaWWD = towar.CenaWWD
                                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaWWD): " & _Pozycja_Optima.CenaWWD)
                            End If
                        End If

                    End If
                    '.................................................................................................................
                    'Nazwa:
                    If IsNothing(towar.Nazwa) = False AndAlso towar.Nazwa.Trim <> vbNullString Then
                        ' Name and description are replaced only when the position supplies
                        ' non-blank text.
                        _Pozycja_Optima.UstawNazweTowaru(towar.Nazwa)
                    End If
                    '.................................................................................................................
                    'Opis:
                    If IsNothing(towar.Opis) = False AndAlso towar.Opis.Trim <> vbNullString Then
                        _Pozycja_Optima.TowarOpis = towar.Opis
                    End If
                    '.................................................................................................................
                    'KAtegoria ID:
                    If IsNothing(towar.KategoriaID) = False AndAlso towar.KategoriaID <> -2147483647 AndAlso towar.KategoriaID <> 0 Then
                        'kategoria:
                        _Pozycja_Optima.Kategoria = _JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item("Kat_KatID = " & towar.KategoriaID)
                    End If
                    '.................................................................................................................
                    'Kategoria Opis:
                    If IsNothing(towar.KategoriaOpis) = False AndAlso towar.KategoriaOpis.Trim <> vbNullString Then
                        'opis kategorii:
                        _Pozycja_Optima.KategoriaOpis = towar.KategoriaOpis
                    End If
                    '.................................................................................................................
                    'Atrybuty:
                    JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(_Pozycja_Optima, JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_PozycjiDokumentuHA, Dzielic_Atrybuty_wg_dlugosci, towar.Atrybuty.Atrybuty, Forma_Wolajaca, Czy_Aktualizowac_Atrybut_Jezeli_Jest)
                    '.................................................................................................................
                End If
            Next
            ' True only if the loop ran at least once and no product was missing.
            Return _CzyJestTowar
        Catch ex As Exception
            ' Any COM or lookup exception raised after the product collection exists ends here,
            ' and elements already added are left on the document.
            _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_OPT_Dodaj_Pozycje_HA)", ex)
            TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Błąd (JK_OPT_Dodaj_Pozycje_HA)" & vbCrLf & ex.Message, True)
            Return False
        End Try
    End Function
#End Region


End Module
