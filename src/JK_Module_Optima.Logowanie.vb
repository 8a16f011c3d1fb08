' Logs the program on to an external application through the late-bound object passed in as
' _JK_OPT_Aplikacja, and reports each stage as status text. Operator, password, database acronym,
' install path and module list come mostly from the program's own registry settings, with the
' database optionally taken from a combo box. The module-level flag
' JK_CDN_Logowanie_OPT_Czy_Zalogowano makes repeat calls cheap: once it is True the whole login is
' skipped. The session object is handed back through the ByRef JK_OPT_Login, and the shared
' Klucz_HASP object is rebuilt on every real login attempt.
Imports Microsoft.Win32
Imports System.Windows.Forms

Partial Public Module JK_Module_Optima

    ''' <summary>
    ''' Returns True only when a login completed without a HASPErrorDesc and passed the optional
    ''' partner-key check, or when an earlier call already logged in. Status messages go to
    ''' Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis when that object is given, and otherwise to
    ''' both the status form and the status tree. The start and success messages are suppressed by
    ''' WylaczycPokazywanieKomunikatow, but error messages are not.
    ''' </summary>
    Public Function JK_CDN_Logowanie_OPT(_Moduly As String, _ComboBox_Bazy_Wielofirmowosc As Object, _JK_OPT_Aplikacja As Object, ByRef JK_OPT_Login As Object, Optional Ope_ModulBIU As Boolean = False, Optional ByRef Kieruj_Komunikaty_Do_Obiektu As Object = Nothing, Optional ByVal WylaczycPokazywanieKomunikatow As Boolean = False) As Boolean
        JK_OPT_Aplikacja = _JK_OPT_Aplikacja
        Dim _Return As Boolean = False

        ' A caller-supplied message target replaces the two form outputs rather than adding to
        ' them; the same either-or choice is repeated for every message below.
        If Not WylaczycPokazywanieKomunikatow Then
            If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("Rozpoczynam logowanie do Optimy.")
            Else
                Form_Status_Dodaj_Opis("Rozpoczynam logowanie do Optimy.", False, "", False, False)
                Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "Rozpoczynam logowanie do Optimy.", JK_TreeView._TN_Poziom.Top_of_Top, -1, JK_Funkcje_Graficzne._TN_Image.Stopy1, False, JK_Funkcje_Graficzne._Tlo.Bialy, JK_TreeView._TN_Poziom.Top_of_Top)
            End If
        End If

        ' The flag is shared module state, so a second call after a successful login returns True
        ' without touching the registry or the application object.
        If Not JK_CDN_Logowanie_OPT_Czy_Zalogowano Then
            ' Klucz_HASP is recreated here, before any step that can fail, because both the
            ' HASPErrorDesc failure path and the outer Catch write its KluczPartnerski property.
            Klucz_HASP = New JK_Struktury.Klucz_HASP_Class(JK_OPT_Aplikacja)
            Try
                ' This operator name is used for the login unless the update step below replaces
                ' it.
                Dim JK_Nakladka_Operator As String = Rejestr_Odczytaj("Nakladka_Operator", False)
                Dim Nakladka_Haslo As String
                Dim JK_Nakladka_Baza As String
                Dim Nakladka_Sciezka As String

                Try
                    ' Operator syncing is opt-in: only the exact word TAK enables it, compared
                    ' after trimming and upper-casing, so "Tak" or " tak " work and anything else
                    ' skips the block.
                    Dim _Aktualizuj_Operatora As Object = Rejestr_Odczytaj_DopiszJezeliNieMa("Aktualizuj Operatora dla Aplikacji valrelio zalogowany do Opimy jest inny <Tak/Nie>", "Nie")
                    If (_Aktualizuj_Operatora & "").ToString.Trim.ToUpper = "TAK" Then
                        ' Reads the operator last used by the external application itself from its
                        ' login key under HKEY_CURRENT_USER.
                        Dim JK_Nakladka_Operator_Z_Optimy As Object = Rejestr_Odczytaj_FullPath(RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "Operator").ToString.Trim
                        If Not IsNothing(JK_Nakladka_Operator_Z_Optimy) Then
                            Dim _Operator_z_Optimy As String = JK_Nakladka_Operator_Z_Optimy
                            ' The comparison ignores case and surrounding spaces, so "jan" and
                            ' "JAN " count as the same operator and no password prompt appears.
                            If JK_Nakladka_Operator.Trim.ToUpper <> _Operator_z_Optimy.Trim.ToUpper Then
                                Dim _Form_Haslo As New JK_Form_Wprowadz
                                _Form_Haslo.Label.Text = ("Wpisz haslo dla " & _Operator_z_Optimy.Trim.ToUpper)
                                ' If the dialog is cancelled, nothing changes: the registry
                                ' operator and the stored password stay as they were, and the
                                ' login continues with them.
                                If _Form_Haslo.ShowDialog() = DialogResult.OK Then
                                    JK_Nakladka_Operator = _Operator_z_Optimy.Trim.ToUpper
                                    Rejestr_Zapisz("Nakladka_Operator", _Operator_z_Optimy.Trim.ToUpper, False)
                                    Rejestr_Zapisz("Nakladka_Haslo", JK_Kr(_Form_Haslo.TextBox.Text.Trim, True, ""), False)
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Failures while syncing the operator only show a message; the login still
                    ' goes on with whatever operator value is current.
                    JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", ("|Błąd aktualizacji Operatora => " & ex.Message), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                End Try

                ' The password is always read from the registry, including one saved just above,
                ' so a newly entered password is used on this same call.
                Nakladka_Haslo = JK_Kr(Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                JK_Nakladka_Baza = ""
                ' When a ComboBox or ToolStripComboBox is given, its selected item's Key is used
                ' as the database. Any other object, or Nothing, falls back to the
                ' Serwer_Baza_Akronim registry value.
                If Not IsNothing(_ComboBox_Bazy_Wielofirmowosc) Then
                    If TypeOf (_ComboBox_Bazy_Wielofirmowosc) Is ComboBox Then
                        JK_Nakladka_Baza = _ComboBox_Bazy_Wielofirmowosc.SelectedItem.Key
                    ElseIf TypeOf (_ComboBox_Bazy_Wielofirmowosc) Is ToolStripComboBox Then
                        JK_Nakladka_Baza = _ComboBox_Bazy_Wielofirmowosc.SelectedItem.Key
                    Else
                        JK_Nakladka_Baza = Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                    End If
                Else
                    JK_Nakladka_Baza = Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                End If
                ' Both the process current directory and the My.Computer.FileSystem current
                ' directory are pointed at the install path before any call into the application
                ' object.
                Nakladka_Sciezka = Rejestr_Odczytaj_Sciezka_Optima()
                Environment.CurrentDirectory = Nakladka_Sciezka
                My.Computer.FileSystem.CurrentDirectory = Nakladka_Sciezka

                ' HASPServerCommandLine is set only when the setting exists and is non-blank, so
                ' an empty value leaves the object's own default untouched.
                If Rejestr_Czy_jest("Serwer_HASP", False) Then
                    Dim _Serwer_HASP As String = Rejestr_Odczytaj("Serwer_HASP", False).ToString.Trim
                    If _Serwer_HASP <> "" Then
                        JK_OPT_Aplikacja.HASPServerCommandLine = _Serwer_HASP
                    End If
                End If

                Try
                    ' Spaces are stripped and the text upper-cased before splitting, so "kb; ha+"
                    ' becomes "KB;HA+" and is split into "KB" and "HA+".
                    Dim _Moduly_Odczyt As String = Rejestr_Odczytaj("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", False).ToString.Trim.Replace(" ", "").ToUpper
                    ' An empty module list skips both module-aware logins and uses the
                    ' three-argument Login at the Else branch.
                    If _Moduly_Odczyt <> "" Then
                        Dim _Lista_Modulow() As String = _Moduly_Odczyt.Split(";")
                        ' The subscription query decides which code set below is recognised; only
                        ' a return value of exactly 1 selects the subscription branch.
                        Dim _Czy_Licencja_Typu_Subscription As Boolean = JK_OPT_Aplikacja.IsSubscriptionKeyTypeForCompany(JK_Nakladka_Operator.ToString, JK_Nakladka_Baza.ToString) = 1

                        If Not _Czy_Licencja_Typu_Subscription Then
                            Dim _ModulKP As Boolean = False
                            Dim _ModulKH As Boolean = False
                            Dim _ModulST As Boolean = False
                            Dim _ModulFA As Boolean = False
                            Dim _ModulMAG As Boolean = False
                            Dim _ModulPK As Boolean = False
                            Dim _ModulPK_Plus As Boolean = False
                            Dim _ModulANL As Boolean = False
                            Dim _ModulCRM As Boolean = False
                            Dim _ModulCRM_Plus As Boolean = False
                            Dim _ModulKH_Plus As Boolean = False
                            Dim _ModulDET As Boolean = False
                            Dim _ModulSRW As Boolean = False
                            Dim _ModulOBD As Boolean = False
                            Dim _ModulKB As Boolean = False
                            Dim _ModulKB_Plus As Boolean = False
                            Dim _ModulHA_Plus As Boolean = False
                            ' Codes not listed in either Select Case are ignored silently, and a
                            ' code listed twice just sets the same flag again.
                            For Each _Modul In _Lista_Modulow
                                Select Case _Modul.Trim
                                    Case "KP" : _ModulKP = True
                                    Case "KH" : _ModulKH = True
                                    Case "ST" : _ModulST = True
                                    Case "FA" : _ModulFA = True
                                    ' Both "MAG" and "HA" switch on the same _ModulMAG flag; "HA+"
                                    ' is a separate flag.
                                    Case "MAG", "HA" : _ModulMAG = True
                                    Case "PK" : _ModulPK = True
                                    Case "PK+" : _ModulPK_Plus = True
                                    Case "ANL" : _ModulANL = True
                                    Case "CRM" : _ModulCRM = True
                                    Case "CRM+" : _ModulCRM_Plus = True
                                    Case "KH+" : _ModulKH_Plus = True
                                    Case "DET" : _ModulDET = True
                                    ' "BIU" or "BR" in the list turns on Ope_ModulBIU; otherwise
                                    ' the caller's value of that optional parameter is passed to
                                    ' Login as given.
                                    Case "BIU", "BR" : Ope_ModulBIU = True
                                    Case "SRW" : _ModulSRW = True
                                    Case "OBD" : _ModulOBD = True
                                    Case "KB" : _ModulKB = True
                                    Case "KB+" : _ModulKB_Plus = True
                                    Case "HA+" : _ModulHA_Plus = True
                                End Select
                            Next
                            ' The flags are passed positionally, so their order here must match
                            ' the Login signature of the application object; "KB;HA+" for example
                            ' sends True only in the _ModulKB and _ModulHA_Plus slots.
                            JK_OPT_Login = JK_OPT_Aplikacja.Login(JK_Nakladka_Operator.ToString, Nakladka_Haslo.ToString, JK_Nakladka_Baza.ToString _
                                                                  , _ModulKP, _ModulKH, _ModulKH_Plus, _ModulST, _ModulFA, _ModulMAG, _ModulPK, _ModulPK_Plus _
                                                                  , _ModulCRM, _ModulANL, _ModulDET, Ope_ModulBIU, _ModulSRW, _ModulOBD, _ModulKB, _ModulKB_Plus _
                                                                  , _ModulHA_Plus, _ModulCRM_Plus)
                        Else
                            ' Subscription flags start as Nothing rather than False, so codes that
                            ' are not listed reach LoginSubscription as Nothing.
                            Dim _ModulPODSTAWOWY = Nothing
                            Dim _ModulFINANSEBASIC = Nothing
                            Dim _ModulFINANSEPRO = Nothing
                            Dim _ModulLOGISTYKABASIC = Nothing
                            Dim _ModulLOGISTYKAPRO = Nothing
                            Dim _ModulRETAILBASIC = Nothing
                            Dim _ModulRETAILPRO = Nothing
                            Dim _ModulHRBASIC = Nothing
                            Dim _ModulHRPRO = Nothing
                            Dim _ModulDODATKOWY_FA = Nothing
                            Dim _ModulDODATKOWY_CRM = Nothing
                            Dim _ModulDODATKOWY_KH = Nothing
                            Dim _ModulDODATKOWY_OBD = Nothing
                            Dim _ModulDODATKOWY_OW = Nothing
                            Dim _ModulDODATKOWY_ST = Nothing
                            For Each _Modul In _Lista_Modulow
                                Select Case _Modul.Trim
                                    Case "PODSTAWOWY" : _ModulPODSTAWOWY = True
                                    Case "FINANSEBASIC" : _ModulFINANSEBASIC = True
                                    Case "FINANSEPRO" : _ModulFINANSEPRO = True
                                    Case "LOGISTYKABASIC" : _ModulLOGISTYKABASIC = True
                                    Case "LOGISTYKAPRO" : _ModulLOGISTYKAPRO = True
                                    Case "RETAILBASIC" : _ModulRETAILBASIC = True
                                    Case "RETAILPRO" : _ModulRETAILPRO = True
                                    Case "HRBASIC" : _ModulHRBASIC = True
                                    Case "HRPRO" : _ModulHRPRO = True
                                    Case "DODATKOWY_FA" : _ModulDODATKOWY_FA = True
                                    Case "DODATKOWY_CRM" : _ModulDODATKOWY_CRM = True
                                    Case "DODATKOWY_KH" : _ModulDODATKOWY_KH = True
                                    Case "DODATKOWY_OBD" : _ModulDODATKOWY_OBD = True
                                    Case "DODATKOWY_OW" : _ModulDODATKOWY_OW = True
                                    Case "DODATKOWY_ST" : _ModulDODATKOWY_ST = True
                                End Select
                            Next
                            ' As with Login, the argument order must match LoginSubscription, and
                            ' the legacy codes such as "KP" have no effect in this branch.
                            JK_OPT_Login = JK_OPT_Aplikacja.LoginSubscription(JK_Nakladka_Operator.ToString, Nakladka_Haslo.ToString, JK_Nakladka_Baza.ToString, _ModulPODSTAWOWY, _ModulFINANSEBASIC, _ModulFINANSEPRO, _ModulLOGISTYKABASIC, _ModulLOGISTYKAPRO, _ModulRETAILBASIC, _ModulRETAILPRO, _ModulHRBASIC, _ModulHRPRO, _ModulDODATKOWY_FA, _ModulDODATKOWY_CRM, _ModulDODATKOWY_KH, _ModulDODATKOWY_OBD, _ModulDODATKOWY_OW, _ModulDODATKOWY_ST)

                        End If
                    Else
                        JK_OPT_Login = JK_OPT_Aplikacja.Login(JK_Nakladka_Operator.ToString, Nakladka_Haslo.ToString, JK_Nakladka_Baza.ToString)
                    End If
                Catch ex As Exception
                    ' The inner exception's message is appended only when one exists, so its
                    ' Message is never read from Nothing.
                    If Not IsNothing(ex.InnerException) Then
                        If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                            Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message, False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "Błąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message, JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                        End If
                    Else
                        If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                            Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message, False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "Błąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbCrLf & ex.Message, JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                        End If
                    End If
                    ' Any failure in the module-aware login, including the subscription query,
                    ' falls back to a plain login with operator, password and database only. If
                    ' that also throws, the outer Catch handles it.
                    JK_OPT_Login = JK_OPT_Aplikacja.Login(JK_Nakladka_Operator.ToString, Nakladka_Haslo.ToString, JK_Nakladka_Baza.ToString)
                End Try

                ' A non-empty HASPErrorDesc after any of the login calls counts as failure even
                ' though no exception was thrown. It clears the logged-in flag and the partner-key
                ' flag and returns False at once.
                If JK_OPT_Aplikacja.HASPErrorDesc.Trim <> "" Then
                    If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                        Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#CHASPError (sprawdź w konfiguracji aplikacji ustawienia wymaganych modułów): " & JK_OPT_Aplikacja.HASPErrorDesc.Trim)
                    Else
                        Form_Status_Dodaj_Opis("#CHASPError (sprawdź w konfiguracji aplikacji ustawienia wymaganych modułów): " & JK_OPT_Aplikacja.HASPErrorDesc.Trim, False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "HASPError (sprawdź w konfiguracji aplikacji ustawienia wymaganych modułów): " & JK_OPT_Aplikacja.HASPErrorDesc.Trim, JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                    End If
                    JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
                    Klucz_HASP.KluczPartnerski = False
                    _Return = False
                    Exit Function
                End If
                ' The partner-key check runs only when the module-level
                ' JK_OPT_Czy_Wymagany_Klucz_Partnerski is set; without it, a login with no
                ' HASPErrorDesc is treated as success.
                If JK_OPT_Czy_Wymagany_Klucz_Partnerski Then
                    ' Czy_Klucz_Partnerski receives the application object and a message text; a
                    ' False result ends the call with False and leaves the flag cleared.
                    If Not Klucz_HASP.Czy_Klucz_Partnerski(JK_OPT_Aplikacja, "||Do pełnej funkcjonalności aplikacji wymagany jest klucz partnerski!") Then
                        _Return = False
                        JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
                        If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                            Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbCrLf & "Wymagany jest klucz partnerski!")
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbCrLf & "Wymagany jest klucz partnerski!", False, "", False, False)
                            Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "Błąd logowania do Optimy! " & vbCrLf & "Wymagany jest klucz partnerski!", JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                        End If
                        _Return = False
                        Exit Function
                    Else
                        _Return = True
                        JK_CDN_Logowanie_OPT_Czy_Zalogowano = True
                    End If
                Else
                    _Return = True
                    JK_CDN_Logowanie_OPT_Czy_Zalogowano = True
                End If
                ' The success message is shown only after the flag has been set, and only when
                ' messages are not switched off.
                If Not WylaczycPokazywanieKomunikatow Then
                    If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                        Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#ZLogowanie do Optimy poprawne.")
                    Else
                        Form_Status_Dodaj_Opis("#ZLogowanie do Optimy poprawne.", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "Logowanie do Optimy poprawne.", JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.OK, False, JK_Funkcje_Graficzne._Tlo.Zielony, JK_TreeView._TN_Poziom.Top_of_current)
                    End If
                End If
            Catch ex As Exception
                ' Any exception that escapes the steps above lands here. It clears the partner-key
                ' flag and the logged-in flag and reports the error, so the next call attempts a
                ' full login again.
                Klucz_HASP.KluczPartnerski = False
                If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                    Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbCrLf & ex.Message)
                Else
                    Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbCrLf & ex.Message, False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "Błąd logowania do Optimy! " & vbCrLf & ex.Message, JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                End If
                JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
            End Try
        Else
            ' The already-logged-in path returns True without validating the existing session in
            ' JK_OPT_Login.
            _Return = True
            If Not WylaczycPokazywanieKomunikatow Then
                If Not IsNothing(Kieruj_Komunikaty_Do_Obiektu) Then
                    Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#ZZalogowano wcześniej.")
                Else
                    Form_Status_Dodaj_Opis("#ZZalogowano wcześniej.", False, "", False, False)
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "Zalogowano wcześniej.", JK_TreeView._TN_Poziom.Top_of_current, -1, JK_Funkcje_Graficzne._TN_Image.OK, False, JK_Funkcje_Graficzne._Tlo.Zielony, JK_TreeView._TN_Poziom.Top_of_current)
                End If
            End If
        End If
        ' Processes pending window messages so the status form and tree repaint with the messages
        ' added above before control returns to the caller.
        Application.DoEvents()
        Return _Return
    End Function

End Module
