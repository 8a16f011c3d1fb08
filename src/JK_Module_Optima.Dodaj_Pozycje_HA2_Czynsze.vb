' Adds the given list of rent line items to a document held in a COM session, but only while that
' document is in the buffer (its Bufor equals 1). For each item, the goods record is looked up
' first, and the loop stops at the first item whose goods cannot be found. Each found item gets a
' new element with the next line number, a goods reference, an optional VAT rate, a price and
' discount, a name, a description, a category and attributes. Progress and errors go to the status
' log and to the calling form's status strip.
#Region "IMPORTY"
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Collections.Generic
Imports FenmeRia.JK_Bufor_Klas2

#End Region

Partial Public Module JK_Module_Optima

    ''' <summary>
    ''' Returns True only when the loop ran through every item with each goods lookup succeeding. It
    ''' returns False for an empty list, a missing item, a document outside the buffer or any
    ''' exception. Elements added before a failure stay in the document's Elementy collection.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Pozycje_HA2(ByRef _JK_OPT_Sesja As Object, ByRef _dokumentHA As Object, ByVal _Pozycje As List(Of JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class.Pozycja_HA_Czynsze), Optional ByVal Forma_Wolajaca As Form_Pusta = Nothing, Optional ByVal Dzielic_Atrybuty_wg_dlugosci As Boolean = True, Optional ByVal Czy_Aktualizowac_Atrybut_Jezeli_Jest As Boolean = False, Optional ByVal Czy_Ustawiac_Satwki_VAT As Boolean = False) As Boolean

        Module_JK_Funkcje.JK_Stop("JK_OPT_Dodaj_Pozycje_HA")


        Dim ICO As Image
        ICO = My.Resources.STOPY_16x16

        Dim czy_produkt_znaleziony As Boolean = False
        ' Created once per call and reused for every item's lookup.
        Dim TWR_KAT_OPT As Object = _JK_OPT_Sesja.CreateObject("CDN.Towary")



        Try
            ' Bufor must be exactly 1; any other value skips all additions and returns False.
            If _dokumentHA.Bufor = 1 Then

                Dim _Elementy = _dokumentHA.Elementy
                Dim _Pozycja As Object = Nothing


                For Each pozycja_ha In _Pozycje
                    Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     szukam towar: " & pozycja_ha.KodTowaru, False, "", False)

                    Form_Pusta_Module.TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.ICO_Szukaj_Formatka_16x16x32bit, "szukam towar: " & pozycja_ha.KodTowaru, False, False)
                    ' Reset per item, so after the loop it holds the result for the last item
                    ' processed.
                    czy_produkt_znaleziony = True

                    Dim Towar = Nothing

                    Try
                        ' Single quotes in the code are doubled so they survive inside the filter
                        ' literal. For example, a code A'B becomes Twr_Kod = 'A''B'.
                        Towar = TWR_KAT_OPT.Item("Twr_Kod = '" & Replace(pozycja_ha.KodTowaru, "'", "''") & "'")
                    Catch ex As Exception



                        Try

                            ' Fallback used only when the lookup by code throws.
                            Towar = TWR_KAT_OPT.Item("Twr_TwrID = " & pozycja_ha.TwrID)

                        Catch ex2 As Exception
                            Module_Form_Status.Form_Status_Dodaj_Opis("#C     nie znalazłem towaru: " & pozycja_ha.KodTowaru & " ; Przerywam import dokumentu!", False, "", False, False)

                            Form_Pusta_Module.TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Nie znalazłem towaru: " & pozycja_ha.KodTowaru & vbNewLine & "Przerywam import dokumentu!", False, False)
                            czy_produkt_znaleziony = False
                            ' Stops at the first unknown goods item; later items are never added.
                            Exit For

                        End Try

                    End Try

                    If czy_produkt_znaleziony = True Then


                        Form_Pusta_Module.TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.STOPY_16x16, "dodaję pozycję dokumentu...", False, False)


                        _Pozycja = _Elementy.AddNew()
                        Dim Lp As Integer = 0


                        ' The scan runs after AddNew, so the new element is part of the
                        ' collection. For example, existing Lp values 1, 2, 5 give Lp = 5 and the
                        ' new line gets 6; an empty document gives 1.
                        For Each _Pozycje_dokumentu In _Elementy

                            If Lp < _Pozycje_dokumentu.Lp Then Lp = CInt(_Pozycje_dokumentu.Lp)

                        Next
                        _Pozycja.Lp = Lp + 1

                        If Not IsNothing(pozycja_ha.Ilosc) Then
                            _Pozycja.IloscJM = pozycja_ha.Ilosc
                        End If

                        ' A nonzero identifier other than -2147483647 takes precedence. The code
                        ' is used only when the identifier is missing, and only if the code is not
                        ' blank.
                        If Not IsNothing(pozycja_ha.TwrID) AndAlso Not pozycja_ha.TwrID = 0 AndAlso Not pozycja_ha.TwrID = -2147483647 Then
                            _Pozycja.TowarID = pozycja_ha.TwrID
                        Else
                            If Not IsNothing(pozycja_ha.KodTowaru) AndAlso Not pozycja_ha.KodTowaru.Trim = "" Then

                                If Not IsNothing(Forma_Wolajaca) Then
                                    Forma_Wolajaca.TSL_Status.Text = "dodaję pozycję dokumentu: " & vbNewLine & pozycja_ha.KodTowaru
                                End If
                                _Pozycja.TowarKod = pozycja_ha.KodTowaru
                            End If
                        End If

                        If Czy_Ustawiac_Satwki_VAT Then

                            ' For these three transaction kinds, the rate is forced to 0 with the
                            ' Nie_podlega flag, whatever the item says.
                            If _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.Krajowa_PodatnikiemJestNabywca Or _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.wewnątrzunijny_podatnikiem_jest_nabywca Or _dokumentHA.Export = JK_Struktury.RodzajTransakcji_Enum.pozaunijny_podatnikiem_jest_nabywca Then

                                _Pozycja.Stawka = 0
                                _Pozycja.Flaga = JK_Struktury.StawkaVAT_Flaga_Enum.Nie_podlega

                            Else

                                ' Appending "" keeps a Nothing country from reaching the lookup as
                                ' Nothing. An empty or PL result falls through to the item's own
                                ' rate and flag.
                                Dim Kraj_Platnika_ISO As String = JK_NIP.JK_Oddaj_Kraj_UE_ISO(_dokumentHA.Platnik.Adres.Kraj & "").Trim.ToUpper
                                If Kraj_Platnika_ISO <> "" And Not Kraj_Platnika_ISO = "PL" Then

                                    ' For a foreign payer, the rate and flag come from the goods'
                                    ' per-country VAT entry, not from the import data.
                                    Dim Stawka_VAT = _Pozycja.Towar.StawkiVAT.Item(" TwV_KodKraju = '" & Kraj_Platnika_ISO.Replace("'", "''") & "' ")

                                    _Pozycja.Stawka = Stawka_VAT.Stawka
                                    _Pozycja.Flaga = Stawka_VAT.Flaga
                                Else

                                    If Not IsNothing(pozycja_ha.StawkaVAT) AndAlso Not pozycja_ha.StawkaVAT = -2147483647 Then
                                        _Pozycja.Stawka = pozycja_ha.StawkaVAT
                                    End If

                                    If Not IsNothing(pozycja_ha.StawkaVAT_FLAGA) AndAlso Not pozycja_ha.StawkaVAT_FLAGA = -2147483647 Then
                                        _Pozycja.Flaga = pozycja_ha.StawkaVAT_FLAGA
                                    End If

                                End If

                            End If
                        End If

                        ' A blank unit is ignored, so the element keeps whatever unit it already
                        ' has.
                        If Not IsNothing(pozycja_ha.JM) AndAlso Not pozycja_ha.JM.Trim = "" Then
                            _Pozycja.JM = pozycja_ha.JM 'jednostka miary
                        End If

                        ' A supplied discount switches the price to the pre-discount fields (Cena0
                        ' / Cena0WD). The discount is assigned after the price. With no discount,
                        ' the final price fields (CenaT / CenaWWD) are used instead.
                        If Not IsNothing(pozycja_ha.Rabat) AndAlso Not pozycja_ha.Rabat = -2147483647 Then


                            ' An empty currency symbol is treated like PLN and uses the item's
                            ' CenaT. Any other currency uses CenaWWD.
                            If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "" Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then


                                If Not IsNothing(pozycja_ha.CenaT) AndAlso Not pozycja_ha.CenaT = -2147483647 Then
                                    _Pozycja.Cena0 = pozycja_ha.CenaT
                                    Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0): " & _Pozycja.Cena0, False, "", False)
                                End If
                            Else

                                If Not IsNothing(pozycja_ha.CenaWWD) AndAlso Not pozycja_ha.CenaWWD = -2147483647 Then
                                    _Pozycja.Cena0WD = pozycja_ha.CenaWWD
                                    Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (Cena0WD): " & _Pozycja.Cena0WD, False, "", False)
                                End If


                            End If

                            _Pozycja.Rabat = pozycja_ha.Rabat
                            Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     rabat do ceny: " & _Pozycja.Rabat, False, "", False)
                        Else

                            If _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "" Or _dokumentHA.Waluta.Symbol.ToString.Trim.ToUpper = "PLN" Then


                                If Not IsNothing(pozycja_ha.CenaT) AndAlso Not pozycja_ha.CenaT = -2147483647 Then
                                    _Pozycja.CenaT = pozycja_ha.CenaT
                                    Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaT): " & _Pozycja.CenaT, False, "", False)
                                End If
                            Else

                                If Not IsNothing(pozycja_ha.CenaWWD) AndAlso Not pozycja_ha.CenaWWD = -2147483647 Then
                                    _Pozycja.CenaWWD = pozycja_ha.CenaWWD
                                    Module_Form_Status.Form_Status_Dodaj_Opis_Debug("#S     cena towaru (CenaWWD): " & _Pozycja.CenaWWD, False, "", False)
                                End If


                            End If


                        End If


                        ' Blank or missing name, description and category values are skipped, so
                        ' the element keeps whatever values it already has.
                        If Not IsNothing(pozycja_ha.Nazwa) AndAlso Not pozycja_ha.Nazwa.Trim = "" Then _Pozycja.UstawNazweTowaru(pozycja_ha.Nazwa)

                        If Not IsNothing(pozycja_ha.Opis) AndAlso Not pozycja_ha.Opis.Trim = "" Then _Pozycja.TowarOpis = pozycja_ha.Opis

                        If Not IsNothing(pozycja_ha.KategoriaID) AndAlso Not pozycja_ha.KategoriaID = 0 AndAlso Not pozycja_ha.KategoriaID = -2147483647 Then
                            ' A separate category collection is created per item and queried by
                            ' identifier. Zero and -2147483647 are skipped.
                            _Pozycja.Kategoria = _JK_OPT_Sesja.CreateObject("CDN.Kategorie").Item("Kat_KatID = " & pozycja_ha.KategoriaID)
                        End If

                        If Not IsNothing(pozycja_ha.KategoriaOpis) AndAlso Not pozycja_ha.KategoriaOpis.Trim = "" Then

                            ' Assigned after Kategoria, so this text is the last value written to
                            ' KategoriaOpis.
                            _Pozycja.KategoriaOpis = pozycja_ha.KategoriaOpis
                        End If


                        ' Attributes are added to the new element through the shared helper,
                        ' passing on the split-by-length and update-if-present options from the
                        ' caller.
                        JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(_Pozycja, JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu.Atr_PozycjiDokumentuHA, Dzielic_Atrybuty_wg_dlugosci, pozycja_ha.Atrybuty.Atrybuty, Forma_Wolajaca, Czy_Aktualizowac_Atrybut_Jezeli_Jest)

                    End If
                Next
                ' Reached both after a full pass and after an early Exit For, so the flag tells
                ' the two apart.
                Return czy_produkt_znaleziony
            Else
                'BUFOR NIE JEST WLĄCZONY!!!
                'ZAPIS KOMUNIKATÓW NA FORMATKU I DO STATUSU
                Module_Form_Status.Form_Status_Dodaj_Opis("#CDokument NIE jest w BUFORZE!", False, "", False, False)

                Form_Pusta_Module.TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Dokument NIE jest w BUFORZE!", True, False)


                ' The caller gets False with no elements added.
                Return False
            End If

        Catch ex As Exception

            ' Any exception, including one from a VAT or category lookup, ends the whole call.
            ' Elements already added are not removed.
            JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd (JK_OPT_Dodaj_Pozycje_HA)", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)

            Form_Pusta_Module.TSL_Status_Ustaw_IkoneTekst(Forma_Wolajaca, My.Resources.Uwaga_24x24, "Błąd (JK_OPT_Dodaj_Pozycje_HA)" & vbNewLine & ex.Message, True, False)

            Return False
        End Try


    End Function

End Module
