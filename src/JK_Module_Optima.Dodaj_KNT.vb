' Creates a new counterparty record from a Podmiot structure through late-bound COM objects from
' the login and session, then returns that record read back in the caller's session, or Nothing.
' Nothing fields of the structure are first replaced with defaults. A record is attempted only
' when a NIP or a Kod is present. It is built in a separate session in this order: names and
' address, export flag, checked NIP, acronym, bank account scheme and attributes, then one Save.
' Each outcome is reported to both the status text and the status tree, and _Podmiot is changed in
' place, so the caller sees the defaults and any filled-in NIP country.
Imports System.ServiceModel
Imports System.Security.Cryptography


Partial Public Module JK_Module_Optima


#Region "KONTRAHENCI"

    ''' <summary>
    ''' The result is Nothing whenever the final lookup does not succeed: when both NIP and Kod are
    ''' blank, and on any exception. Czy_Po_Bledzie_Uzyc_Nieokreslonego only changes the message
    ''' text and the JK_Stop marker; no substitute record is returned here.
    ''' Jako_Akronim_Uzyj_PodmiotKod makes Kod the first choice for the acronym.
    ''' </summary>
    Function JK_OPT_Dodaj_KNT(ByRef _JK_OPT_Login As Object,
                              ByRef _JK_OPT_Sesja As Object,
                              ByRef _Podmiot As FenmeRia.JK_Struktury.Podmiot,
                              ByVal Jako_Akronim_Uzyj_PodmiotKod As Boolean,
                              Optional ByVal Czy_Po_Bledzie_Uzyc_Nieokreslonego As Boolean = True)

        ' Assigned only by the last step of the Try, so every other path returns Nothing.
        Dim _Odp As Object = Nothing

        JK_Stop("JK_OPT_Dodaj_KNT")

        ' Sprawdź czy masz wszystkie pola w Podmiot Lub w Podmiot.Adresy

        If IsNothing(_Podmiot.KntID) Then _Podmiot.KntID = -1
        ' Blank defaults let every later .Trim and string concatenation run without null checks.
        ' Because _Podmiot is ByRef, the caller gets these defaults back.
        If IsNothing(_Podmiot.Kod) Then _Podmiot.Kod = ""

        If IsNothing(_Podmiot.Nazwa) Then _Podmiot.Nazwa = ""
        If IsNothing(_Podmiot.Nazwa1) Then _Podmiot.Nazwa1 = ""
        If IsNothing(_Podmiot.Nazwa2) Then _Podmiot.Nazwa2 = ""
        If IsNothing(_Podmiot.Nazwa3) Then _Podmiot.Nazwa3 = ""


        If IsNothing(_Podmiot.Nip) Then _Podmiot.Nip = ""
        If IsNothing(_Podmiot.Nip_Kraj) Then _Podmiot.Nip_Kraj = ""
        If IsNothing(_Podmiot.PESEL) Then _Podmiot.PESEL = ""

        If IsNothing(_Podmiot.PodmiotTyp) Then _Podmiot.PodmiotTyp = JK_Struktury.Podmiot._PodmiotTyp.Kontrahent


        ' _Podmiot.Adres itself must already exist. These lines run outside the Try, so any
        ' exception here reaches the caller instead of the error messages below.
        If IsNothing(_Podmiot.Adres.AdresDodatkowy) Then _Podmiot.Adres.AdresDodatkowy = ""
        If IsNothing(_Podmiot.Adres.Email) Then _Podmiot.Adres.Email = ""
        If IsNothing(_Podmiot.Adres.Gmina) Then _Podmiot.Adres.Gmina = ""
        If IsNothing(_Podmiot.Adres.KodPocztowy) Then _Podmiot.Adres.KodPocztowy = ""
        If IsNothing(_Podmiot.Adres.KontoBankowe) Then _Podmiot.Adres.KontoBankowe = ""
        If IsNothing(_Podmiot.Adres.Kraj) Then _Podmiot.Adres.Kraj = ""
        If IsNothing(_Podmiot.Adres.Miasto) Then _Podmiot.Adres.Miasto = ""
        If IsNothing(_Podmiot.Adres.NrDomu) Then _Podmiot.Adres.NrDomu = ""
        If IsNothing(_Podmiot.Adres.NrLokalu) Then _Podmiot.Adres.NrLokalu = ""
        If IsNothing(_Podmiot.Adres.Poczta) Then _Podmiot.Adres.Poczta = ""
        If IsNothing(_Podmiot.Adres.Powiat) Then _Podmiot.Adres.Powiat = ""
        If IsNothing(_Podmiot.Adres.Telefon) Then _Podmiot.Adres.Telefon = ""
        If IsNothing(_Podmiot.Adres.TypAdresu) Then _Podmiot.Adres.TypAdresu = JK_Struktury.Adresy_Class.Adres._TypAdresu.Podstawowy
        If IsNothing(_Podmiot.Adres.Ulica) Then _Podmiot.Adres.Ulica = ""
        If IsNothing(_Podmiot.Adres.Wojewodztwo) Then _Podmiot.Adres.Wojewodztwo = ""

        ' A blank or whitespace-only NIP together with a blank Kod skips creation entirely and
        ' goes to the Else branch at the end.
        If _Podmiot.Nip.Trim <> "" Or _Podmiot.Kod.ToString.Trim <> "" Then

            Dim Sesja_Dodawania As Object = Nothing
            Try

                ' Work happens in a new session made from the login, not in _JK_OPT_Sesja. Nothing
                ' is written until Sesja_Dodawania.Save.
                Sesja_Dodawania = _JK_OPT_Login.CreateSession
                ' The new record and every lookup below belong to Sesja_Dodawania until the Save.
                Dim knt As Object = Sesja_Dodawania.CreateObject("CDN.Kontrahenci")

                Dim Nowy_Kontrahent As Object = Type.GetType("CDNHeal.Kontrahent")
                Nowy_Kontrahent = knt.AddNew ' Dodawanie nowego kontrahenta
                ' Each value is trimmed before it is stored. The postal code is written to
                ' KodPocztowyZKreska.
                Nowy_Kontrahent.Nazwa1 = _Podmiot.Nazwa1.ToString.Trim
                Nowy_Kontrahent.Nazwa2 = _Podmiot.Nazwa2.ToString.Trim
                Nowy_Kontrahent.Nazwa3 = _Podmiot.Nazwa3.ToString.Trim

                Nowy_Kontrahent.Adres.Ulica = _Podmiot.Adres.Ulica.ToString.Trim
                Nowy_Kontrahent.Adres.NrDomu = _Podmiot.Adres.NrDomu.ToString.Trim
                Nowy_Kontrahent.Adres.NrLokalu = _Podmiot.Adres.NrLokalu.ToString.Trim
                Nowy_Kontrahent.Adres.KodPocztowyZKreska = _Podmiot.Adres.KodPocztowy.ToString.Trim
                Nowy_Kontrahent.Adres.Miasto = _Podmiot.Adres.Miasto.ToString.Trim
                Nowy_Kontrahent.Adres.Kraj = _Podmiot.Adres.Kraj.ToString.Trim
                Nowy_Kontrahent.Adres.Dodatkowe = _Podmiot.Adres.AdresDodatkowy.ToString.Trim
                Nowy_Kontrahent.Telefon = _Podmiot.Adres.Telefon.ToString.Trim
                Nowy_Kontrahent.Email = _Podmiot.Adres.Email.ToString.Trim

                Nowy_Kontrahent.Export = Ustal_Eksport(_Podmiot)

                If _Podmiot.Nip.Trim <> "" Then

                    ' The NIP is stored only when SprawdzNIP returns 1; only then is Finalny set
                    ' to 0. Otherwise the raw country and number are appended to Nazwa3, so
                    ' Nip_Kraj "PL" with Nip "123" adds " NIP:PL123".
                    Dim t As Object = Nowy_Kontrahent.NumerNIP.SprawdzNIP(_Podmiot.Nip_Kraj, _Podmiot.Nip)
                    If t = 1 Then
                        Nowy_Kontrahent.NumerNIP.NIPKraj = _Podmiot.Nip_Kraj
                        Nowy_Kontrahent.NumerNIP.NipE = _Podmiot.Nip
                        Nowy_Kontrahent.Finalny = 0
                    Else
                        Form_Status_Dodaj_Opis("#PBłędny NIP (" + _Podmiot.Nip_Kraj.Trim + _Podmiot.Nip.Trim + ") - pomijam go i dopisuję do nazwy kontrhenta.", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błędny NIP (" + _Podmiot.Nip_Kraj.Trim + _Podmiot.Nip.Trim + ") - pomijam go i dopisuję do nazwy kontrhenta.", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        Nowy_Kontrahent.Nazwa3 = Nowy_Kontrahent.Nazwa3 & " NIP:" & (_Podmiot.Nip_Kraj + _Podmiot.Nip).ToString.Trim
                    End If


                End If


                ' When the record has an ISO country but no NIP country, the ISO code is copied
                ' into the record and into _Podmiot.Nip_Kraj, which the caller then sees.
                If Nowy_Kontrahent.KrajISO.Trim <> "" And Nowy_Kontrahent.NumerNIP.NIPKraj.ToString.Trim = "" Then
                    _Podmiot.Nip_Kraj = Nowy_Kontrahent.KrajISO
                    Nowy_Kontrahent.NumerNIP.NIPKraj = Nowy_Kontrahent.KrajISO
                End If

                ' A NIP rejected at the check above is still non-blank, so Nip_Pelny can become
                ' the acronym even for a rejected number. With a blank NIP and no usable Kod, the
                ' branches below only report and call JK_Stop, and execution continues to the
                ' Save.
                If Jako_Akronim_Uzyj_PodmiotKod Then
                    If _Podmiot.Kod?.ToString.Trim <> "" Then
                        Nowy_Kontrahent.Akronim = _Podmiot.Kod
                    Else
                        If _Podmiot.Nip.Trim <> "" Then
                            Nowy_Kontrahent.Akronim = _Podmiot.Nip_Pelny.Trim
                        Else
                            Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (błędny NIP oraz brak Kodu): " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta (błędny NIP oraz brak Kodu): " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                            JK_Stop("Użyj nieokreślonego ???")
                        End If
                    End If

                Else
                    If _Podmiot.Nip.Trim <> "" Then
                        Nowy_Kontrahent.Akronim = _Podmiot.Nip_Pelny.Trim
                    Else
                        Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (błędny NIP oraz brak Kodu): " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta (błędny NIP oraz brak Kodu): " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                        JK_Stop("Użyj nieokreślonego ???")
                    End If

                End If

                ' Dodanie numeru konta bankowego
                If _Podmiot.Adres.KontoBankowe.Trim <> "" Then

                    ' The account number is normalised by removing spaces and dashes, and quotes
                    ' are doubled for the filter literal. Item throws when no scheme matches, and
                    ' the Catch then adds a new one.
                    Dim SchemaPlatnosci As Object = Nowy_Kontrahent.SchematyPlatnosci
                    Dim ksb As Object
                    Try
                        ksb = SchemaPlatnosci.Item(" SPL_RachunekNr0 = '" & _Podmiot.Adres.KontoBankowe.Trim.Replace(" ", "").Replace("-", "").Replace("'", "''") & "' ")
                    Catch ex As Exception
                        ksb = Nowy_Kontrahent.SchematyPlatnosci.AddNew
                        ' The bank is looked up by the 8 characters from position 3 of the
                        ' normalised number. For "12345678901234", Mid gives "34567890". If this
                        ' lookup throws, the outer Catch handles it and nothing is saved.
                        ksb.Bank = Sesja_Dodawania.CreateObject("CDN.Banki").item(" BNa_Akronim = '" & Mid(_Podmiot.Adres.KontoBankowe.Trim.Replace(" ", "").Replace("-", ""), 3, 8).Replace("'", "''") & "' ")
                        ksb.RachunekNr = _Podmiot.Adres.KontoBankowe.Trim.Replace(" ", "").Replace("-", "")
                    End Try

                End If


                ' Dopisz atrybuty
                If Not IsNothing(_Podmiot.Atrybuty_Class.Atrybuty) Then
                    ' Each attribute is matched to a definition with DeA_Typ = 2 and the same
                    ' code. A Nothing code becomes "" in the filter only, while o.Kod receives the
                    ' original value. A failure is reported and the loop goes on to the next
                    ' attribute.
                    For Each _Atrybut As JK_Struktury.Atrybuty_Class.Atrybut In _Podmiot.Atrybuty_Class.Atrybuty
                        Try
                            Dim _Atrybut_Proto As Object = Sesja_Dodawania.CreateObject("CDN.DefAtrybuty").Item(" DeA_Typ = 2 and Dea_Kod = '" + If(_Atrybut.Kod, "").Replace("'", "''") + "'")
                            ' If an assignment below throws, the entry added here stays on the
                            ' record and is saved with it.
                            Dim o As Object = Nowy_Kontrahent.Atrybuty.AddNew
                            o.DeAID = _Atrybut_Proto.ID
                            o.Kod = _Atrybut.Kod
                            o.Wartosc = _Atrybut.Wartosc

                        Catch ex As Exception
                            _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania atrybutu kontrahenta", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                        End Try

                    Next
                End If


                ' Everything set on Nowy_Kontrahent is saved here in one step. An exception before this line
                ' leaves nothing saved.
                Sesja_Dodawania.Save()

                ' Every message uses Nazwa and falls back to Nazwa1 when Nazwa is blank. The
                ' acronym shown is whatever was set above, which may be empty.
                Form_Status_Dodaj_Opis("#PDodano kontrahenta: " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) + " , Kod: " + Nowy_Kontrahent.Akronim, False, "", False, False)
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Dodano kontrahenta: " + IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) + " , Kod: " + Nowy_Kontrahent.Akronim, JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.OK, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)

                ' The saved record is read again by ID in the caller's session, so the returned
                ' object belongs to _JK_OPT_Sesja, not to Sesja_Dodawania.
                _Odp = _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_KntID = " & Nowy_Kontrahent.id & " ")

            Catch ex As Exception
                ' The exception text goes only to the debug output. The messages below identify
                ' the counterparty by name and country-plus-NIP.
                Form_Status_Dodaj_Opis_Debug("#PBłąd dodawania kontrahenta => " & ex.Message, False, "", False)

                ' Both branches leave _Odp as Nothing. They differ only in the trailing "Użyję
                ' kontrahenta" text and the JK_Stop marker.
                If Czy_Po_Bledzie_Uzyc_Nieokreslonego Then
                    Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & " , NIP: " & _Podmiot.Nip_Kraj.Trim & _Podmiot.Nip.Trim & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta: " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & " , NIP: " & _Podmiot.Nip_Kraj.Trim & _Podmiot.Nip.Trim & "|Użyję kontrahenta: !NIEOKREŚLONY!", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                    JK_Stop("Użyj nieokreślonego")
                Else
                    Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & " , NIP: " & _Podmiot.Nip_Kraj.Trim & _Podmiot.Nip.Trim, False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta: " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & " , NIP: " & _Podmiot.Nip_Kraj.Trim & _Podmiot.Nip.Trim, JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                    JK_Stop("BEZ Użyj nieokreślonego")
                End If
            Finally
                ' Runs on success and on failure. The session is released fully only when it is a
                ' real COM object, and no object from it is used after this point.
                If Sesja_Dodawania IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(Sesja_Dodawania) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(Sesja_Dodawania)
            End Try
        Else
            ' No session is opened on this path. Only the messages and the JK_Stop marker depend
            ' on the flag.
            If Czy_Po_Bledzie_Uzyc_Nieokreslonego Then
                Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (brak NIP-u oraz brak Kodu): " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", False, "", False, False)
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta (brak NIP-u oraz brak Kodu): " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim) & "|Użyję kontrahenta: !NIEOKREŚLONY!", JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                JK_Stop("Użyj nieokreślonego")
            Else
                Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (brak NIP-u oraz brak Kodu): " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim), False, "", False, False)
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Błąd dodawania kontrahenta (brak NIP-u oraz brak Kodu): " & IIf(_Podmiot.Nazwa.Trim = "", _Podmiot.Nazwa1.Trim, _Podmiot.Nazwa.Trim), JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                JK_Stop("BEZ Użyj nieokreślonego")
            End If
        End If


        ' Nothing, or the record read by Knt_KntID through _JK_OPT_Sesja.
        Return _Odp

    End Function


#End Region ' KONTRAHENCI


End Module
