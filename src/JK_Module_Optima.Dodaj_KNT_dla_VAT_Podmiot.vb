' Links a VAT document from the Optima COM API to a counterparty built from a Podmiot, and logs
' each outcome to both status views. In unspecified mode it marks the document's counterparty as
' unspecified and copies the NIP, names and address onto the document itself. Otherwise it
' validates the NIP, then updates the counterparty with that NIP or adds a new one, filling it
' from the Podmiot. It returns the record reloaded through the caller's session. An invalid NIP, a
' missing NIP or any exception logs an error and re-enters the function in unspecified mode.
Imports FenmeRia.Module_JK_Operatory
Imports System.Data.SqlClient
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Struktury
Imports FenmeRia.JK_TreeView
Imports FenmeRia.Module_JK_Konfiguracja
Imports FenmeRia.Module_Form_Status
Imports FenmeRia.Module_JK_Tabele
Imports FenmeRia.Module_Form_Opcje
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.Module_Form_StatusTree

Partial Public Module JK_Module_Optima


    ''' <summary>
    ''' Returns an untyped Object. In unspecified mode that is the document's own Podmiot. Otherwise
    ''' it is a counterparty reread by id through _JK_OPT_Sesja, so it belongs to the caller's
    ''' session rather than the private one created below.
    ''' </summary>
    Public Function JK_OPT_Dodaj_KNT_dla_VAT(ByVal _JK_OPT_Login As Object, ByVal _JK_OPT_Sesja As Object, ByRef _DokumentVAT_CDN As Object, ByVal _czy_Nieokreslony As Boolean, ByVal _Podmiot As Podmiot)
        JK_Stop("JK_OPT_Dodaj_KNT_dla_VAT (_Podmiot)")
        ' Placeholder only: every path that returns KntKartoteka overwrites it first.
        Dim KntKartoteka As Object = Type.GetType("CDNHeal.Kontrahent")
        If (_czy_Nieokreslony) Then
            Form_Status_Dodaj_Opis("#SUżyję kontrahenta: !NIEOKREŚLONY!")
            Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Stopy1, False, _Tlo.Szary, _TN_Poziom.Top_of_Top)
            ' Both values are set together, so the document is tied to the unspecified
            ' counterparty before any NIP check runs.
            _DokumentVAT_CDN.PodmiotTyp = 1 'Nieokreślony
            _DokumentVAT_CDN.PodID = 1
            Dim Typ As Integer = 0 'Nie ustalono jaki to typ kontrahenta (czy polski czy zagraniczny)
            ' Concatenating country prefix and number means a NIP is tried when either part is
            ' non-blank; an all-blank NIP skips validation and keeps Typ at 0.
            If (_Podmiot.Nip_Kraj + _Podmiot.Nip).Trim <> "" Then
                ' SprawdzNIP returning 1 is treated as valid. Any other result keeps the
                ' unspecified counterparty and only logs the rejected NIP.
                Select Case _DokumentVAT_CDN.KntNumerNIP.SprawdzNIP(_Podmiot.Nip_Kraj, _Podmiot.Nip)
                    Case 1
                        Typ = 1 'Kontraent z polski
                        _DokumentVAT_CDN.NipE = _Podmiot.Nip
                        'Optima 2018
                        _DokumentVAT_CDN.KntNumerNIP.NipE = _Podmiot.Nip
                        _DokumentVAT_CDN.KntNumerNIP.NIPKraj = _Podmiot.Nip_Kraj
                    Case Else
                        Typ = 0 'kontrahent zagraniczny
                        Form_Status_Dodaj_Opis("#PBłędny NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!")
                        Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błędny NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_current)
                End Select
            End If

            'Optima 2018
            _DokumentVAT_CDN.Nazwa1 = _Podmiot.Nazwa1
            _DokumentVAT_CDN.Nazwa2 = _Podmiot.Nazwa2
            _DokumentVAT_CDN.Nazwa3 = _Podmiot.Nazwa3

            _DokumentVAT_CDN.KntAdres.Ulica = _Podmiot.Adres.Ulica
            _DokumentVAT_CDN.KntAdres.KodPocztowyZKreska = _Podmiot.Adres.KodPocztowy
            _DokumentVAT_CDN.KntAdres.Miasto = _Podmiot.Adres.Miasto
            _DokumentVAT_CDN.KntAdres.Kraj = _Podmiot.Adres.Kraj

            ' Resets the current status node to normal after the warnings added above.
            Form_StatusTree_Opis_Zmien(_TN_Status.Normalny, Nothing, _TN_Poziom.Current_Node, -1, _TN_Image.OK, False, _Tlo.Bialy)
            KntKartoteka = _DokumentVAT_CDN.Podmiot
        Else
            If (_Podmiot.Nip_Kraj + _Podmiot.Nip).Trim <> "" Then
                Try
                    ' A separate session holds the counterparty edits, so they can be saved on
                    ' their own with kpo_Sesja.Save below.
                    Dim kpo_Sesja = _JK_OPT_Login.CreateSession
                    Dim Kontrahenci = kpo_Sesja.CreateObject("CDN.Kontrahenci")
                    ' The NIP validator is reached through the NumerNIP of the record with
                    ' Knt_KntID = 1, so that record must exist; if it doesn't, the outer Catch
                    ' falls back to unspecified mode.
                    Dim Wynik_Sprawdzenia_NIP = Kontrahenci.Item(" Knt_Kntid = 1 ").NumerNIP.SprawdzNIP(_Podmiot.Nip_Kraj, _Podmiot.Nip)

                    Select Case Wynik_Sprawdzenia_NIP
                        Case 1
                            ' Single quotes are doubled before the NIP goes into the SQL text. The
                            ' lookup matches Knt_Nip alone, without the country prefix. A match is
                            ' loaded and overwritten; no match adds a new record.
                            Dim Tabela_Knt = Module_JK_Tabele.Tabela_Select("Knt_KntID", "cdn.Kontrahenci", " Knt_Nip = '" & Replace(_Podmiot.Nip, "'", "''") & "' ")
                            If Tabela_Knt.Rows.Count > 0 Then
                                KntKartoteka = Kontrahenci.Item(" Knt_Nip = '" & Replace(_Podmiot.Nip, "'", "''") & "' ")
                            Else
                                KntKartoteka = Kontrahenci.addNew()
                            End If


                            ' The shared flag is read from CDN.Firma only once per run. It is True
                            ' only when Fir_Wartosc equals 1, and False when no row exists.
                            If IsNothing(AutoNumerowanieKontrahentow) Then
                                Dim tb_AutoNumerowanieKontrahentow As DataTable = Module_JK_Tabele.Tabela_Select("Fir_Wartosc", "CDN.Firma", "(Fir_Numer = 2177)")
                                If tb_AutoNumerowanieKontrahentow.Rows.Count > 0 Then
                                    AutoNumerowanieKontrahentow = IIf(tb_AutoNumerowanieKontrahentow.Rows(0).Item("Fir_Wartosc") = 1, True, False)
                                Else
                                    AutoNumerowanieKontrahentow = False
                                End If
                            End If
                            ' When the flag is False, the acronym is built as prefix plus number,
                            ' e.g. "PL" and "1234567890" give "PL1234567890".
                            If (AutoNumerowanieKontrahentow = False) Then
                                KntKartoteka.Akronim = _Podmiot.Nip_Kraj & _Podmiot.Nip
                            End If
                            KntKartoteka.NipE = _Podmiot.Nip
                            'Optima 2018
                            KntKartoteka.NumerNIP.NipE = _Podmiot.Nip
                            KntKartoteka.NumerNIP.NIPKraj = _Podmiot.Nip_Kraj

                            KntKartoteka.Finalny = 0 '1-Bez dodawania do CRM
                            KntKartoteka.Nazwa1 = _Podmiot.Nazwa1
                            KntKartoteka.Nazwa2 = _Podmiot.Nazwa2
                            KntKartoteka.Nazwa3 = _Podmiot.Nazwa3

                            KntKartoteka.Adres.Ulica = _Podmiot.Adres.Ulica
                            KntKartoteka.Adres.KodPocztowyZKreska = _Podmiot.Adres.KodPocztowy
                            KntKartoteka.Adres.Miasto = _Podmiot.Adres.Miasto
                            KntKartoteka.Adres.Kraj = _Podmiot.Adres.Kraj
                            KntKartoteka.Telefon = _Podmiot.Adres.Telefon
                            KntKartoteka.Email = _Podmiot.Adres.Email

                        Case Else
                            Form_Status_Dodaj_Opis("#CBłędny NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!")
                            Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błędny NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_current)
                            ' Unlike the other fallbacks, this result is kept and used for the id
                            ' lookup that follows.
                            KntKartoteka = JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _Podmiot)
                    End Select
                    Try
                        ' If the id can be reread straight away, nothing is saved here. A failing
                        ' lookup is taken to mean the record is still unsaved: kpo_Sesja is saved,
                        ' the addition logged, and the lookup repeated.
                        Return _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_KntID = " & KntKartoteka.id & " ")
                    Catch ex As Exception
                        kpo_Sesja.Save()
                        Form_Status_Dodaj_Opis("#PDodano kontrahenta: " & _Podmiot.Nazwa1 & " , NIP: " & KntKartoteka.NipE)
                        Form_StatusTree_Opis_AddNew(_TN_Status.Ostrzezenie, "Dodano kontrahenta: " & _Podmiot.Nazwa1 & " , NIP: " & KntKartoteka.NipE, _TN_Poziom.Current_Node, -1, _TN_Image.OK, False, _Tlo.Pomaranczowy, _TN_Poziom.Top_of_Top)
                        Return _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_KntID = " & KntKartoteka.id & " ")
                    End Try
                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & _Podmiot.Nazwa1 & " , NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & "|Użyję kontrahenta: !NIEOKREŚLONY!")
                    Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błąd dodawania kontrahenta: " & _Podmiot.Nazwa1 & " , NIP: " & _Podmiot.Nip_Kraj & _Podmiot.Nip & "|Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_Top)
                    Return JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _Podmiot)
                End Try
            End If
            ' Reached only when both NIP parts are blank, because every path inside the If above
            ' returns.
            Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (brak NIP-u): " & _Podmiot.Nazwa1 & "|Użyję kontrahenta: !NIEOKREŚLONY!")
            Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błąd dodawania kontrahenta (brak NIP-u): " & _Podmiot.Nazwa1 & "|Użyję kontrahenta: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_Top)
            Return JK_OPT_Dodaj_KNT_dla_VAT(JK_OPT_Login, JK_OPT_Sesja, _DokumentVAT_CDN, True, _Podmiot)
        End If
        ' Only the unspecified branch gets here, returning the document's Podmiot.
        Return KntKartoteka
    End Function
End Module
