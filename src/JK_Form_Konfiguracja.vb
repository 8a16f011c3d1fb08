''' <summary>
''' Configuration wizard dialog that fills its fields from the registry, tests a database
''' connection, collects notification e-mail addresses and edits a grid of extra parameters, then
''' writes everything back. Load pre-fills each field from this application's own registry keys.
''' When a key is missing it falls back to values found under other applications, then to values
''' parsed from another program's login key, then to fixed defaults. In SQL mode the Powiadomienia
''' and Dodatkowe pages are removed at load and re-added one at a time by Button_Dalej_Click, so
''' they are reachable only after a successful connection test. The two visit flags and the test
''' result decide when Button_Zapisz is enabled and where Button_Zapisz_Click redirects. The
''' parameter grid is built once, the first time its page is shown, and Save writes each row to the
''' registry or to JK_CFG before closing with DialogResult.OK.
''' </summary>
Public Class JK_Form_Konfiguracja
    ''' <summary>
    ''' Gates two things: TabControl1_SelectedIndexChanged builds the parameter grid only while it
    ''' is False, and DGV_Dodatkowe_Moduly_SelectionChanged ignores events until it is True. It is
    ''' also one of the three conditions for enabling Button_Zapisz.
    ''' </summary>
    Dim Czy_Byly_DodatkoweParametry As Boolean = False 'True jezeli byly wyswietlone parametry dodatkowe
    ''' <summary>
    ''' Set by the Dalej path or by selecting the page. Button_Zapisz_Click refuses to save and
    ''' jumps to the notification page while it is False.
    ''' </summary>
    Dim Czy_Byly_Powiadomienia As Boolean = False 'True jezeli byly wyswietlone powiadomienia
    ''' <summary>
    ''' Result of the last Module_JK_Tabele.Ustal_Connection_TEST call. It stays False when there is
    ''' no SQL, which is why every Save-enable expression ORs it with Not _Czy_Jest_SQL.
    ''' </summary>
    Dim _Ustal_Connection_TEST As Boolean = False
    '############################################################
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SS_Dolny.Visible = False
    End Sub
    ''' <summary>
    ''' Runs the registry look-ups in a fixed pattern: the own key first, then
    ''' Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia, whose last array
    ''' element is taken, then a fallback. Control visibility and tab-page layout are also chosen
    ''' here, depending on _Czy_Jest_SQL and the two cooperation flags.
    ''' </summary>
    Private Sub JK_Form_Konfiguracja_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = JK_Module1.JK_Ikona_Programu
        TSSL_Autor.Image = JK_Module1.JK_Ikona_Programu.ToBitmap
        TSSL_ZaplacZaAplikacje.Visible = False
        JK_ProgressBar1.Visible = False
        ' Reset so that closing the dialog any way other than Save does not return OK to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.None
        ' Without SQL there is no server page to step through, so the Dalej wizard is hidden and
        ' Save is usable at once. Button_Zapisz_Click still redirects to any page whose visit flag
        ' is False.
        If Not Module_JK_Tabele._Czy_Jest_SQL Then
            Button_Dalej.Visible = False
            Button_Zapisz.Enabled = True
        End If
        ' The NIP entry is registered before the grid is built, so it becomes one more row of the
        ' Dodatkowe parameters. This happens when neither cooperation flag is set or when there is
        ' no SQL.
        If (Not Module_JK_Tabele._Wspolpraca_Z_Optima And Not Module_JK_Tabele._Wspolpraca_Z_Subiekt) Or Not Module_JK_Tabele._Czy_Jest_SQL Then
            JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "NIP", "wprowadź NIP firmy", "NIP do licencji")
        End If
        ' The address list comes from the own key, or else from the last element returned by the
        ' cross-application search. If neither exists, the box keeps its designer text.
        If JK_Rejestry.Rejestr_Czy_jest("Akresy e-mail dla powiadomień o asyście", False) Then
            TextBox_Powiadomienia.Text = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)
        Else
            Dim TabKluczyOstatni() As String = {}
            TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Akresy e-mail dla powiadomień o asyście", True)
            If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                TextBox_Powiadomienia.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
            Else
            End If
        End If
        If Module_JK_Tabele._Czy_Jest_SQL Then 'Jezeli jest MSSQL
            Dim Connect_Str As String = ""
            Dim TraceSQL_Serwer As String = ""
            Dim Serwer_Komputer_Instancja As String = ""
            Dim Baza_Konfiguracji As String = ""
            Dim IntegratedSecurity As Boolean = False
            ' The existence check passes True while the read names HKEY_CURRENT_USER explicitly.
            ' The parsed server, security mode and configuration database serve only as fallbacks,
            ' used when this application has not stored its own values.
            If JK_Rejestry.Rejestr_Czy_jest_FullPath(True, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr") Then
                Connect_Str = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr").ToString.Trim
                TraceSQL_Serwer = Mid(Connect_Str, InStr(Connect_Str, ",", CompareMethod.Binary) + 1) 'Odcięcie do pierwszego przecinka
                TraceSQL_Serwer = Mid(TraceSQL_Serwer, 1, InStr(TraceSQL_Serwer, ",", CompareMethod.Binary) - 1) 'Pobranie serwera
                Serwer_Komputer_Instancja = TraceSQL_Serwer.Replace("\\", "\")
                ' Integrated security is inferred only from the literal ",NT=1" appearing anywhere
                ' in the string (case-sensitive binary compare).
                If InStr(Connect_Str, ",NT=1", CompareMethod.Binary) > 0 Then
                    IntegratedSecurity = True
                End If
                'Pobranie konfiguracji
                TraceSQL_Serwer = Mid(Connect_Str, InStr(Connect_Str, ":", CompareMethod.Binary) + 1) 'Odcięcie do pierwszego dwukropka
                TraceSQL_Serwer = Mid(TraceSQL_Serwer, 1, InStr(TraceSQL_Serwer, ",", CompareMethod.Binary) - 1) 'Pobranie konfiguracji
                Baza_Konfiguracji = TraceSQL_Serwer
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Komputer", False) Then
                TextBox_Serwer.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer", False)
                ' An older layout stored computer and instance separately. When the stored server
                ' has no backslash, the instance is appended, giving "PC\INST". Save then writes
                ' the combined form and deletes Serwer_Instancja.
                If InStr(TextBox_Serwer.Text, "\", CompareMethod.Binary) = 0 Then 'Jezeli nie ma komputera \ instancja, to dodaje instance
                    If JK_Rejestry.Rejestr_Czy_jest("Serwer_Instancja", False) Then TextBox_Serwer.Text &= "\" & JK_Rejestry.Rejestr_Odczytaj("Serwer_Instancja", False)
                End If
            Else
                TextBox_Serwer.Text = Serwer_Komputer_Instancja
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Integrated_Security", False) Then
                ' The stored flag is compared with the exact text "True". Any other stored text
                ' selects SQL authentication. Only this branch also updates the shared
                ' _Serwer_Integrated_Security flag.
                If JK_Rejestry.Rejestr_Odczytaj("Serwer_Integrated_Security", False) = "True" Then
                    RadioButton_NT.Checked = True
                    Module_JK_Tabele._Serwer_Integrated_Security = True
                Else
                    RadioButton_SQL.Checked = True
                    Module_JK_Tabele._Serwer_Integrated_Security = False
                End If
            Else
                ' No own setting, so the radio button follows the ",NT=1" marker found in the
                ' other program's connection string.
                If IntegratedSecurity Then
                    RadioButton_NT.Checked = True
                Else
                    RadioButton_SQL.Checked = True
                End If
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Operator", False) Then
                TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
            Else
                ' Fallback reads the operator name from the same login key under
                ' HKEY_CURRENT_USER. The Connect_Str variable is reused here only as a temporary
                ' holder.
                If JK_Rejestry.Rejestr_Czy_jest_FullPath(True, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "Operator") Then
                    Connect_Str = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "Operator").ToString.Trim
                    TextBox_Nakladka_Operator.Text = Connect_Str
                End If
            End If

            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza", False) Then
                TextBox_Baza.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza", False)
            Else
                Dim TabKluczyOstatni() As String = {}
                TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza", True)
                If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                    TextBox_Baza.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                Else
                    ' Fixed demo database name used when neither this nor any other application
                    ' has stored one.
                    TextBox_Baza.Text = "CDN_Demo"
                End If
            End If
            ' The HASP, acronym, configuration-database and operator-password fields are filled
            ' only with the _Wspolpraca_Z_Optima flag. Otherwise their controls are hidden in the
            ' Else branch.
            If Module_JK_Tabele._Wspolpraca_Z_Optima Then
                If JK_Rejestry.Rejestr_Czy_jest("Serwer_HASP", False) Then
                    TextBox_HASP.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_HASP", False)
                Else
                    Dim TabKluczyOstatni() As String = {}
                    TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_HASP", True)
                    If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                        TextBox_HASP.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                    Else
                        TextBox_HASP.Text = ""
                    End If
                End If
                If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza_Akronim", False) Then
                    TextBox_Baza_Akronim.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                Else
                    Dim TabKluczyOstatni() As String = {}
                    TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza_Akronim", True)
                    If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                        TextBox_Baza_Akronim.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                    Else
                        ' Fixed default acronym when no application has stored one.
                        TextBox_Baza_Akronim.Text = "Demo"
                    End If
                End If
                If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Haslo", False) Then
                    ' The stored password is passed through JK_Kr with False on reading. Save
                    ' passes it through JK_Kr with True before writing, so the two calls must stay
                    ' paired.
                    TextBox_Nakladka_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                End If
                ' An empty result, or one starting with the fixed prefix literal, is treated as
                ' unusable. The code then looks at other applications' stored values. A borrowed
                ' value that also starts with the prefix is cleared, so the box is either a real
                ' entry or empty.
                If TextBox_Nakladka_Haslo.Text.Trim = "" OrElse Mid$(TextBox_Nakladka_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                    Dim TabKluczyOstatni() As String = {}
                    TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Haslo", True)
                    If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                        ' The borrowed value is put into the box as stored, without the JK_Kr call
                        ' applied to the own key.
                        TextBox_Nakladka_Haslo.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                        If Mid$(TextBox_Nakladka_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                            TextBox_Nakladka_Haslo.Text = ""
                        End If
                    Else
                        TextBox_Nakladka_Haslo.Text = ""
                    End If
                End If
                If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Operator", False) Then
                    TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                Else
                    Dim TabKluczyOstatni() As String = {}
                    TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Operator", True)
                    If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                        TextBox_Nakladka_Operator.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                    Else
                        TextBox_Nakladka_Operator.Text = ""
                    End If
                End If
                ' The operator fields are editable only when at least one cooperation flag is set;
                ' the same assignments are repeated after the branch.
                TextBox_Nakladka_Operator.Enabled = Module_JK_Tabele._Wspolpraca_Z_Optima Or Module_JK_Tabele._Wspolpraca_Z_Subiekt
                TextBox_Nakladka_Haslo.Enabled = Module_JK_Tabele._Wspolpraca_Z_Optima Or Module_JK_Tabele._Wspolpraca_Z_Subiekt
                ' The page is hidden only when the grid is not visible and no cooperation flag is
                ' set.
                If Not DGV_Dodatkowe.Visible And (Not Module_JK_Tabele._Wspolpraca_Z_Optima And Not Module_JK_Tabele._Wspolpraca_Z_Subiekt) Then
                    TabPage_Dodatkowe.Hide()
                End If
            Else
                ' Without the _Wspolpraca_Z_Optima flag these fields and labels are hidden,
                ' although Save still writes their current text.
                Label_HASP.Visible = False
                TextBox_HASP.Visible = False
                TextBox_Baza_KNF.Visible = False
                Label_Baza_konfiguracyjna.Visible = False
                TextBox_Baza_Akronim.Visible = False
                Label4.Visible = False
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_SQL_CommandTimeout", False) Then
                ' The registry text is converted implicitly to Decimal. The value must lie within
                ' the control's Minimum and Maximum, or the NumericUpDown setter throws
                ' ArgumentOutOfRangeException.
                NumericUpDown1.Value = JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout", False)
            Else
                Dim TabKluczyOstatni() As String = {}
                TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_SQL_CommandTimeout", True)
                If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                    ' A blank borrowed value maps to 0. Both IIf branches are evaluated, and the
                    ' chosen one is converted to Decimal on assignment.
                    NumericUpDown1.Value = IIf(TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim = "", 0, TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim)
                Else
                    NumericUpDown1.Value = "0"
                End If
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_User", False) Then
                TextBox_User.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_User", False)
            Else
                Dim TabKluczyOstatni() As String = {}
                TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_User", True)
                If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                    TextBox_User.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                Else
                    TextBox_User.Text = ""
                End If
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Haslo", False) Then
                TextBox_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo", False), False, "")
            End If
            ' Same empty-or-prefixed rule as the operator password: borrowed values with the
            ' prefix are blanked rather than shown.
            If TextBox_Haslo.Text.Trim = "" OrElse Mid$(TextBox_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                Dim TabKluczyOstatni() As String = {}
                TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Haslo", True)
                If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                    TextBox_Haslo.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                    If Mid$(TextBox_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                        TextBox_Haslo.Text = ""
                    End If
                Else
                    TextBox_Haslo.Text = ""
                End If
            End If
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Konfiguracja", False) Then
                TextBox_Baza_KNF.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Konfiguracja", False)
            Else
                ' The order is: value from another application, then the name parsed from the
                ' login key (empty if that key was absent), then, on any exception, a fixed
                ' configuration-database name.
                Try
                    Dim TabKluczyOstatni() As String = {}
                    TabKluczyOstatni = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Konfiguracja", True)
                    If Not IsNothing(TabKluczyOstatni) AndAlso TabKluczyOstatni.Length > 0 Then
                        TextBox_Baza_KNF.Text = TabKluczyOstatni(TabKluczyOstatni.Length - 1).Trim
                    Else
                        TextBox_Baza_KNF.Text = Baza_Konfiguracji
                    End If
                Catch ex As Exception
                    TextBox_Baza_KNF.Text = "CDN_KNF_Konfiguracja"
                End Try
            End If
            ' Both later pages are taken out so the user must go through Dalej. Button_Dalej_Click
            ' adds each page back only after the previous step succeeds.
            TabControl1.TabPages.Remove(TabPage_Powiadomienia)
            TabControl1.TabPages.Remove(TabPage_Dodatkowe)
            TextBox_Nakladka_Operator.Enabled = Module_JK_Tabele._Wspolpraca_Z_Optima Or Module_JK_Tabele._Wspolpraca_Z_Subiekt
            TextBox_Nakladka_Haslo.Enabled = Module_JK_Tabele._Wspolpraca_Z_Optima Or Module_JK_Tabele._Wspolpraca_Z_Subiekt
            If Not DGV_Dodatkowe.Visible And (Not Module_JK_Tabele._Wspolpraca_Z_Optima And Not Module_JK_Tabele._Wspolpraca_Z_Subiekt) Then
                TabPage_Dodatkowe.Hide()
            End If
        Else
            ' With no SQL the server page is destroyed and the operator fields are hidden. The
            ' parameter grid fills its container, leaving the notification and parameter pages as
            ' the whole dialog.
            TabPage_Serwer.Dispose()
            GroupBox3.Visible = False
            TextBox_Nakladka_Operator.Visible = False
            Label_Nakladka_Operator.Visible = False
            TextBox_Nakladka_Haslo.Visible = False
            Label_Nakladka_Haslo.Visible = False
            Button_Pokaz_Haslo_Operatora.Visible = False
            DGV_Dodatkowe.Dock = DockStyle.Fill
        End If
    End Sub
    Private Sub RadioButton_SQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_SQL.CheckedChanged
        ' The user/password group is enabled only for SQL authentication. The NT option needs no
        ' credentials.
        GroupBox1.Enabled = RadioButton_SQL.Checked
    End Sub
    ''' <summary>
    ''' Pages are identified by their visible Text, so renaming a tab caption breaks this wizard.
    ''' Each branch advances one step and recomputes whether Save may be enabled.
    ''' </summary>
    Private Sub Button_Dalej_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Dalej.Click
        If TabControl1.SelectedTab.Text = "Serwer" Then
            JK_ProgressBar1.Visible = True
            JK_ProgressBar1.Refresh()
            Me.Refresh()
            ' Save is disabled before the test so it cannot be pressed while the connection check
            ' is running.
            Button_Zapisz.Enabled = False
            ' The trimmed server, authentication mode, user, password, database, configuration
            ' database and acronym are passed for the test. A True result is kept in
            ' _Ustal_Connection_TEST for the Save-enable checks.
            _Ustal_Connection_TEST = Module_JK_Tabele.Ustal_Connection_TEST(TextBox_Serwer.Text.Trim, RadioButton_NT.Checked, TextBox_User.Text.Trim, TextBox_Haslo.Text.Trim, TextBox_Baza.Text.Trim, TextBox_Baza_KNF.Text.Trim, True, TextBox_Baza_Akronim.Text.Trim)
            JK_ProgressBar1.Visible = False
            If _Ustal_Connection_TEST Then
                ' The page is re-added only if absent, so a second successful test does not
                ' duplicate it. SelectTab looks the page up by its Name key.
                If Not TabControl1.TabPages.Contains(TabPage_Powiadomienia) Then TabControl1.TabPages.Add(TabPage_Powiadomienia)
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            End If
            ' Save needs all three: the test passed (or no SQL), the notification page seen, and
            ' the parameter page seen. After a first pass through the wizard, a failed retest
            ' disables Save again.
            Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or Not Module_JK_Tabele._Czy_Jest_SQL) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry
        Else
            If TabControl1.SelectedTab.Text = "Powiadomienia" Then
                ' Selecting the parameters page raises TabControl1_SelectedIndexChanged, which
                ' builds the grid on the first visit and sets Czy_Byly_DodatkoweParametry.
                If Not TabControl1.TabPages.Contains(TabPage_Dodatkowe) Then TabControl1.TabPages.Add(TabPage_Dodatkowe)
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
                Czy_Byly_Powiadomienia = True
                Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or Not Module_JK_Tabele._Czy_Jest_SQL) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry
            Else
                If TabControl1.SelectedTab.Text = "Dodatkowe parametry" Then
                    ' Last wizard step: nothing follows, so Dalej is hidden.
                    Button_Dalej.Visible = False
                    Czy_Byly_DodatkoweParametry = True
                    Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or Not Module_JK_Tabele._Czy_Jest_SQL) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Redirects to the first page that still needs attention instead of saving. It then validates
    ''' every address and, only if all pass, writes the settings and closes with OK.
    ''' </summary>
    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click
        If Not Czy_Byly_Powiadomienia Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
        Else
            If Not Czy_Byly_DodatkoweParametry Then
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
            Else
                If TextBox_Powiadomienia.Text.Trim = "" Then
                    TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                Else
                    If TextBox_Powiadomienia.Text.Trim = "" Then
                        TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                    Else
                        Try
                            ' Each non-blank ';'-separated part is parsed by
                            ' System.Net.Mail.MailAddress, whose constructor throws
                            ' FormatException for an invalid address. The first bad entry aborts
                            ' the save with a message.
                            For Each VarAdres As String In TextBox_Powiadomienia.Text.Trim.Split(";")
                                If VarAdres.Trim <> "" Then
                                    Dim AdresPoczty As New System.Net.Mail.MailAddress(VarAdres.Trim)
                                End If
                            Next
                        Catch ex As FormatException
                            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" & TextBox_Powiadomienia.Text.Trim, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                            Exit Sub
                        End Try
                        If Module_JK_Tabele._Czy_Jest_SQL Then
                            ' The server is saved in its combined "computer\instance" form, and
                            ' the separate instance key is deleted so Load does not append it a
                            ' second time.
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Komputer", TextBox_Serwer.Text.Trim, False)
                            JK_Rejestry.Rejestr_Usun("Serwer_Instancja")
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza", TextBox_Baza.Text.Trim, False)
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", TextBox_Baza_Akronim.Text.Trim, False)
                            JK_Rejestry.Rejestr_Zapisz("Serwer_SQL_CommandTimeout", NumericUpDown1.Value.ToString, False)
                            JK_Rejestry.Rejestr_Zapisz("Serwer_HASP", TextBox_HASP.Text, False)
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Konfiguracja", TextBox_Baza_KNF.Text.Trim, False)
                            ' The Boolean is written and is later compared in Load with the text
                            ' "True".
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Integrated_Security", RadioButton_NT.Checked, False)
                            JK_Rejestry.Rejestr_Zapisz("Serwer_User", TextBox_User.Text.Trim, False)
                            ' The password is passed through JK_Kr with True before writing; Load
                            ' reverses it with False.
                            JK_Rejestry.Rejestr_Zapisz("Serwer_Haslo", JK_Kr(TextBox_Haslo.Text.Trim, True, ""), False)
                        End If

                        ' The text is saved as typed. It has normally already been normalized by
                        ' TextBox_Powiadomienia_LostFocus.
                        JK_Rejestry.Rejestr_Zapisz("Akresy e-mail dla powiadomień o asyście", TextBox_Powiadomienia.Text, False)

                        ' Fixed update-server entries are overwritten on every save, whatever
                        ' values were stored before.
                        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW1", "ftp://ftp1.garlato.example/Aplikacje_GarlaTo/", False)
                        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW3", "ftp://ftp2.garlato.example/Aplikacje_GarlaTo/", False)
                        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW2", "ftp://ftp2.garlato.example/Wspolny/", False)
                        JK_Rejestry.Rejestr_Zapisz("Serwer_Lokalny", "", False) 'Domyślnie jest używany serwer FTP
                        JK_Rejestry.Rejestr_Zapisz("Serwer_Rodzaj_Aktualizacji", False, False)
                        If Module_JK_Tabele._Czy_Jest_SQL Then
                            ' The current cooperation flags are persisted. Without either flag the
                            ' operator name and password are cleared rather than left from an
                            ' earlier configuration.
                            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Optima", Module_JK_Tabele._Wspolpraca_Z_Optima, False)
                            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Subiekt", Module_JK_Tabele._Wspolpraca_Z_Subiekt, False)
                            If Module_JK_Tabele._Wspolpraca_Z_Optima Or Module_JK_Tabele._Wspolpraca_Z_Subiekt Then
                                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", TextBox_Nakladka_Operator.Text.Trim, False)
                                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", JK_Kr(TextBox_Nakladka_Haslo.Text.Trim, True, ""), False)
                            Else
                                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", "", False)
                                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", "", False)
                            End If
                        End If
                        'Zapis dodatkowych parametrów
                        For Each VarRow As DataGridViewRow In DGV_Dodatkowe.Rows
                            ' The 1/0 flag set while building the grid chooses the target store.
                            ' Rows flagged 1 go through JK_CFG_Zapisz into the
                            ' Konfiguracja_Aplikacji section; other rows go to the registry.
                            If VarRow.Cells("DGV_Dodatkowe_Czy_Zapis_Do_CFG").Value = 1 Then
                                Try
                                    ' The key is the first line of the description cell. Rows that
                                    ' replace an old parameter have extra lines appended, and
                                    ' those must not become part of the key. The & "" turns a
                                    ' Nothing cell into an empty string.
                                    JK_CFG.JK_CFG_Zapisz(Split(VarRow.Cells("DGV_Dodatkowe_OPIS").Value & "", vbCrLf)(0), VarRow.Cells("DGV_Dodatkowe_Wartosc").Value & "", TextBox_Baza.Text, Nothing, Nothing, TextBox_Nakladka_Operator.Text, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Nothing, "Konfiguracja_Aplikacji")
                                Catch ex As Exception
                                    ' If the first write throws, the same key is written again
                                    ' with an empty value, so the key still exists after saving.
                                    JK_CFG.JK_CFG_Zapisz(Split(VarRow.Cells("DGV_Dodatkowe_OPIS").Value & "", vbCrLf)(0), "", TextBox_Baza.Text, Nothing, Nothing, TextBox_Nakladka_Operator.Text, Nothing, Nothing, Nothing, JK_Struktury.MyApp_CFG_Parametry_Class.MyApp_CFG_Parametry_Enum_Typ.Tekst, Nothing, "Konfiguracja_Aplikacji")
                                End Try
                            Else
                                Try
                                    JK_Rejestry.Rejestr_Zapisz(Split(VarRow.Cells("DGV_Dodatkowe_OPIS").Value & "", vbCrLf)(0), VarRow.Cells("DGV_Dodatkowe_Wartosc").Value & "", False)
                                Catch ex As Exception
                                    JK_Rejestry.Rejestr_Zapisz(Split(VarRow.Cells("DGV_Dodatkowe_OPIS").Value & "", vbCrLf)(0), "", False)
                                End Try
                            End If
                        Next
                        'Koniec zapisu Dodatkowych parametrów
                        '----------------------------------------------------------------------------------------
                        'ZAPIS FULL PATH
                        JK_Ustaw_Path_Aplikacji()
                        ' The result is set before Close so the caller receives OK.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    End If
                End If
            End If
        End If
    End Sub
#Region "Dodatkowe Parametry"
    ''' <summary>
    ''' Registers the built-in extra parameters, then turns every registered entry into a grid row.
    ''' Each row carries a value, default, storage target and edit kind, and a bell icon marks rows
    ''' whose value did not come from their own registry key. When parameters have groups, the group
    ''' list is built and the rows are filtered to the selected group.
    ''' </summary>
    Private Sub Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()
        JK_Stop("Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par2")

        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Kasuj statusy informacyjne starsze niż (ilość dni)", "14", "Inne")
        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Czy w statusie pokazywać informacje techniczne <Tak/Nie>", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak", "Nie"})
        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Czy używać komunikatów głosowych (wymagane głośniki) <Tak/Nie>", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak", "Nie"})
        ' The default log folder is the user's roaming application-data folder plus the assembly
        ' name and "_LOG".
        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "Inne")

        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Wyłącz AutoCompleteMode oraz Kolorowanie ComboBox", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak", "Nie"})

        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Logowanie Kafelkami czy Listą rozwijaną ?", "Kafelkami", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Kafelkami", "Listą rozwijaną"})

        JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Czy pokazać okno logowania do aplikacji", "Tak", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak", "Nie"})

        If Module_JK_Tabele._Wspolpraca_Z_Optima Then
            ' The path is read from the 64-bit view first. If that is blank, the Wow6432Node key
            ' used for 32-bit registrations is read instead.
            Dim PathOptima As String = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\CDN\TargetDir\", "path")
            If PathOptima.Trim = "" Then
                PathOptima = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\CDN\TargetDir\", "path")
            End If
            JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Ścieżka do Optimy x64", PathOptima, "Inne")

            ' These codes are the choices offered in the check-box dialog of
            ' DGV_Dodatkowe_CellBeginEdit. The stored value is a ';'-joined subset, defaulting to
            ' "KB;KP".
            Dim TabWsp_Optima() As String = {"KB", "KB+", "KP", "KH", "KH+", "ST", "FA", "MAG", "HA", "HA+", "PK", "PK+", "ANL", "CRM", "CRM+", "DET", "BIU", "BR", "SRW", "OBD", "PODSTAWOWY", "FINANSEBASIC", "FINANSEPRO", "LOGISTYKABASIC", "LOGISTYKAPRO", "RETAILBASIC", "RETAILPRO", "HRBASIC", "HRPRO", "DODATKOWY_FA", "DODATKOWY_CRM", "KDODATKOWY_KH", "DODATKOWY_OBD", "DODATKOWY_OW", "DODATKOWY_ST"}
            JK_Module1.MyApp_Par_Dodatkowe.AddNew(False, "Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;KP", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckBoxList, TabWsp_Optima)
        End If

        If Not IsNothing(JK_Module1.MyApp_Par_Dodatkowe.Par_Dodatkowe) Then
            Dim GlobalnieBylaWartoscDomyslna As Boolean = False
            Dim CzyJestGrupowanie As Boolean = JK_Module1.MyApp_Par_Dodatkowe.CzyJestGrupowanie()
            Dim IndexDGV As Integer
            DGV_Dodatkowe.Visible = True
            For Each VarPar_Dod As JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy In JK_Module1.MyApp_Par_Dodatkowe.Par_Dodatkowe
                ' Rows.Add(1) adds one row and returns its index, which is used for all cell
                ' writes below.
                IndexDGV = Me.DGV_Dodatkowe.Rows.Add(1)
                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Modul").Value = "Inne"
                If Not IsNothing(VarPar_Dod.Grupa) AndAlso VarPar_Dod.Grupa.Trim <> "" Then DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Modul").Value = VarPar_Dod.Grupa.Trim
                ' Stores 1 or 0 so that Button_Zapisz_Click can decide between JK_CFG and the
                ' registry for this row.
                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Czy_Zapis_Do_CFG").Value = If(VarPar_Dod.Zapisac_Do_CFG, 1, 0)
                ' Applies when the new key is absent but the old key it replaces exists. The
                ' description then shows the old name and value below a blank line, and Save
                ' strips this extra text by taking only the first line.
                If Not JK_Rejestry.Rejestr_Czy_jest(VarPar_Dod.Opis, False) AndAlso Not IsNothing(VarPar_Dod.ZastepowanyStaryParametr) AndAlso JK_Rejestry.Rejestr_Czy_jest(VarPar_Dod.ZastepowanyStaryParametr, False) Then
                    'jest stary parametr
                    DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_OPIS").Value = VarPar_Dod.Opis & vbCrLf & vbCrLf & "Poprzedni parametr:" & vbCrLf & VarPar_Dod.ZastepowanyStaryParametr & vbCrLf & vbCrLf & "Poprzednia wartość:" & vbCrLf & JK_Rejestry.Rejestr_Odczytaj(VarPar_Dod.ZastepowanyStaryParametr, False)
                Else
                    'jest nowy parametr
                    DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_OPIS").Value = VarPar_Dod.Opis
                End If
                If VarPar_Dod.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox Then
                    If VarPar_Dod.Wartosci.Length > 0 Then
                        ' The description cell's Tag holds a pair {kind, allowed values}.
                        ' DGV_Dodatkowe_CellBeginEdit reads it to decide how the value is edited.
                        ' An empty value list leaves the Tag Nothing, and the cell is then edited
                        ' as plain text.
                        DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_OPIS").Tag = New Object() {"ListBox", VarPar_Dod.Wartosci}
                    End If
                ElseIf VarPar_Dod.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Tekst Then
                    Module_JK_Funkcje.JK_Brak_Implementacji()
                ElseIf VarPar_Dod.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckBoxList Then
                    If VarPar_Dod.Wartosci.Length > 0 Then
                        DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_OPIS").Tag = New Object() {"CheckBoxList", VarPar_Dod.Wartosci}
                    End If
                End If
                ' The value comes from the own key first. The row Tag always keeps the default for
                ' the restore column, and the Dzwonek Tag False marks the row as already
                ' configured.
                If JK_Rejestry.Rejestr_Czy_jest(VarPar_Dod.Opis, False) Then
                    DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(VarPar_Dod.Opis, False)
                    DGV_Dodatkowe.Rows(IndexDGV).Tag = VarPar_Dod.Wartosc_Domyslna
                    DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.Puste_16x16
                    DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Tag = False
                Else
                    ' The old key's value is reused only if it matches one of the allowed values,
                    ' ignoring case and spaces. For example, an old "nie" against {"Tak","Nie"} is
                    ' kept, while "maybe" falls back to the default. Parameters without a value
                    ' list take the old value as is.
                    If Not IsNothing(VarPar_Dod.ZastepowanyStaryParametr) AndAlso JK_Rejestry.Rejestr_Czy_jest(VarPar_Dod.ZastepowanyStaryParametr, False) Then
                        If Not IsNothing(VarPar_Dod.Wartosci) Then
                            Dim CzyJestWartosc As Boolean = False
                            Dim OdczytanaWartoscStara As String = JK_Rejestry.Rejestr_Odczytaj(VarPar_Dod.ZastepowanyStaryParametr, False)
                            For Each VarWartosci As String In VarPar_Dod.Wartosci
                                If VarWartosci.Trim.ToUpper = OdczytanaWartoscStara.Trim.ToUpper Then
                                    CzyJestWartosc = True
                                    Exit For
                                End If
                            Next
                            If CzyJestWartosc Then
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Wartosc").Value = OdczytanaWartoscStara
                                DGV_Dodatkowe.Rows(IndexDGV).Tag = VarPar_Dod.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                            Else
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Wartosc").Value = VarPar_Dod.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(IndexDGV).Tag = VarPar_Dod.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                            End If
                        Else
                            DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(VarPar_Dod.ZastepowanyStaryParametr, False)
                            DGV_Dodatkowe.Rows(IndexDGV).Tag = VarPar_Dod.Wartosc_Domyslna
                            DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                        End If
                    Else
                        DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Wartosc").Value = VarPar_Dod.Wartosc_Domyslna
                        DGV_Dodatkowe.Rows(IndexDGV).Tag = VarPar_Dod.Wartosc_Domyslna
                        DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                        DGV_Dodatkowe.Rows(IndexDGV).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                    End If
                    ' Any row not read from its own key triggers the "new parameters" message
                    ' after the loop.
                    GlobalnieBylaWartoscDomyslna = True
                End If
                If CzyJestGrupowanie Then
                    'dodawanie do dgv grup modułów
                    Dim JestGrupaModul As Boolean = False
                    ' A missing group is stored as "Inne" so that the Trim and ToUpper calls below
                    ' cannot fail on Nothing.
                    If IsNothing(VarPar_Dod.Grupa) Then VarPar_Dod.Grupa = "Inne"
                    For Each VarRow As DataGridViewRow In DGV_Dodatkowe_Moduly.Rows
                        ' Groups are matched case-insensitively, so "inne" and "Inne" share one
                        ' row in the group list.
                        If VarRow.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.Trim.ToUpper = IIf(VarPar_Dod.Grupa.Trim = "", "Inne", VarPar_Dod.Grupa.Trim).ToUpper Then
                            JestGrupaModul = True
                            Exit For
                        End If
                    Next
                    If Not JestGrupaModul Then
                        Dim IndexDGV_Moduly As Integer = DGV_Dodatkowe_Moduly.Rows.Add(1)
                        DGV_Dodatkowe_Moduly.Rows(IndexDGV_Moduly).Cells("DGV_Dodatkowe_Moduly_Modul").Value = IIf(VarPar_Dod.Grupa.Trim = "", "Inne", VarPar_Dod.Grupa.Trim)
                        DGV_Dodatkowe_Moduly.Rows(IndexDGV_Moduly).Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    End If
                End If
            Next
            ' With no grouping, or at most one group row, the group list panel is collapsed and
            ' all rows stay visible.
            If Not CzyJestGrupowanie Or DGV_Dodatkowe_Moduly.Rows.Count <= 1 Then
                SplitContainer1.Panel1Collapsed = True
            Else
                ' A group gets the bell icon if any of its rows has a Dzwonek Tag of True, meaning
                ' that group contains values not read from their own key.
                For Each VarRowGrupa As DataGridViewRow In DGV_Dodatkowe_Moduly.Rows
                    VarRowGrupa.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    For Each VarRow As DataGridViewRow In DGV_Dodatkowe.Rows
                        If VarRowGrupa.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = VarRow.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper And VarRow.Cells("DGV_Dodatkowe_Dzwonek").Tag = True Then
                            VarRowGrupa.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            Exit For
                        End If
                    Next
                Next
                ' Selecting the first group raises SelectionChanged, but the handler ignores it
                ' because Czy_Byly_DodatkoweParametry is still False at this point. The explicit
                ' Ustaw_DGV_Dodatkowe call below applies the filter instead.
                DGV_Dodatkowe_Moduly.Rows(0).Selected = True
                'Pokazywanie zaznaczonej grupy modułow
                Ustaw_DGV_Dodatkowe()
            End If
            If GlobalnieBylaWartoscDomyslna Then
                'INFO O UZUPELNIENIU NOWYCH POL PARAMETROW
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Dodano nowe parametry!||Sprawdź ich ustawienia!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, 20, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Else
                ' When every value came from its own key, the bell columns carry no information
                ' and are hidden.
                DGV_Dodatkowe.Columns("DGV_Dodatkowe_Dzwonek").Visible = False
                DGV_Dodatkowe_Moduly.Columns("DGV_Dodatkowe_Moduly_Dzwonek").Visible = False
            End If
        Else
            ' No registered parameters, so the empty grid is hidden.
            DGV_Dodatkowe.Visible = False
        End If
    End Sub
#End Region
#Region "Dodatkowe Parametry - obsluga"
    ''' <summary>
    ''' Pages are matched by their Text caption. Entering the server page disables Save until Dalej
    ''' retests the connection, and entering the notification page counts as having visited it.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If CType(sender, TabControl).SelectedTab.Text = "Serwer" Then
            Button_Dalej.Visible = True
            Button_Zapisz.Enabled = False
        End If
        If CType(sender, TabControl).SelectedTab.Text = "Powiadomienia" Then
            Button_Dalej.Visible = True
            Czy_Byly_Powiadomienia = True
        End If
        If CType(sender, TabControl).SelectedTab.Text = "Dodatkowe parametry" Then
            'Wypełnienie dodatkowych parametrów zapisanych w rejestrze
            If Not Czy_Byly_DodatkoweParametry Then
                ' The grid is built only on the first visit. A second call would add every
                ' parameter row again.
                Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()
            End If
            Button_Dalej.Visible = False
            Czy_Byly_DodatkoweParametry = True
        End If
    End Sub
    Private Sub TextBox_Powiadomienia_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_Powiadomienia.LostFocus
        Try
            Dim Tekst As String = TextBox_Powiadomienia.Text.Trim
            Tekst = Tekst.Replace(" ", ";").Replace(",", "; ").Replace(vbCrLf, "; ").Replace(vbCr, "; ").Replace(vbLf, "; ")
            Dim Tab() As String = Tekst.Split(";")
            Tekst = ""
            For Each VarAdres As String In Tab
                If VarAdres.Trim <> "" Then
                    ' The "; " separator is placed only between non-empty parts, so there is no
                    ' leading or trailing separator.
                    Tekst &= IIf(Tekst.Trim <> "", "; ", "") & VarAdres.Trim
                End If
            Next
            TextBox_Powiadomienia.Text = Tekst
            ' The same MailAddress check as on Save. An invalid entry only brings the page forward
            ' and shows a message; the normalized text is kept.
            Try
                For Each VarAdres As String In TextBox_Powiadomienia.Text.Split(";")
                    If VarAdres.Trim <> "" Then
                        Dim AdresPoczty As New System.Net.Mail.MailAddress(VarAdres.Trim)
                    End If
                Next
            Catch ex As FormatException
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" & TextBox_Powiadomienia.Text, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try
        Catch ex As Exception
            'Pominięta opcja
        End Try
    End Sub
    Private Sub DGV_Dodatkowe_Moduly_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DGV_Dodatkowe_Moduly.SelectionChanged
        ' Ignores selection changes raised while the grid is still empty or being built.
        If Not Czy_Byly_DodatkoweParametry Then Exit Sub
        Ustaw_DGV_Dodatkowe()
    End Sub
    ''' <summary>
    ''' Shows only the rows whose group matches the selected group row, ignoring case. With no
    ''' selected group, every row is hidden.
    ''' </summary>
    Private Sub Ustaw_DGV_Dodatkowe()
        'Pokazywanie zaznaczonej grupy modułow
        If DGV_Dodatkowe_Moduly.SelectedRows.Count > 0 Then
            For Each VarRow As DataGridViewRow In DGV_Dodatkowe.Rows
                If DGV_Dodatkowe_Moduly.SelectedRows(0).Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = VarRow.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper Then
                    VarRow.Visible = True
                Else
                    VarRow.Visible = False
                End If
            Next
        Else
            For Each VarRow As DataGridViewRow In DGV_Dodatkowe.Rows
                VarRow.Visible = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Uses the {kind, values} pair from the description cell's Tag. For "ListBox" the cell is
    ''' swapped for a combo box cell. For "CheckBoxList" inline editing is cancelled and a
    ''' check-list dialog is opened instead. Rows without a Tag are edited as plain text.
    ''' </summary>
    Private Sub DGV_Dodatkowe_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV_Dodatkowe.CellBeginEdit
        '--------------------------------------------
        'TAG moze zawierac OpcjeDGV
        '--------------------------------------------
        Dim OpcjeDGV As Object
        OpcjeDGV = DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_OPIS").Tag
        If Not IsNothing(OpcjeDGV) Then
            Dim TypOpcji As String = OpcjeDGV(0).ToString.ToUpper
            Dim WartosciOpcji As Object = OpcjeDGV(1)
            If TypOpcji = "ListBox".ToUpper Then
                Dim WartoscObecna As Object = DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                Dim cell As New DataGridViewComboBoxCell
                cell.DataSource = WartosciOpcji
                cell.Value = WartoscObecna
                ' Zapobiegnij renderowaniu strzałki
                cell.FlatStyle = FlatStyle.Flat
                cell.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                ' Styl edycji
                cell.Style.BackColor = Color.White
                cell.DisplayStyleForCurrentCellOnly = True
                ' Replacing the cell while editing begins makes the grid open a drop-down for this
                ' cell. The values come from the string array in the Tag.
                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex) = cell
                Dim Index As Integer = 0
                Dim ListaOpcji() As String = CType(WartosciOpcji, String())
                Dim CzyZnaleziono As Boolean = False
                ' If no option matches, the For loop ends with Index equal to the array length,
                ' and the IIf falls back to index 0. For example, a current "nie" among
                ' {"Tak","Nie"} gives Index 1 and stores "Nie".
                For Index = 0 To ListaOpcji.Length - 1
                    If ListaOpcji(Index).Trim.ToUpper = WartoscObecna.ToString.Trim.ToUpper Then
                        CzyZnaleziono = True
                        Exit For
                    End If
                Next
                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ListaOpcji(IIf(CzyZnaleziono, Index, 0)).Trim
                '------------------------------------------
            ElseIf TypOpcji = "String".ToUpper Then
                Module_JK_Funkcje.JK_Brak_Implementacji()
            ElseIf TypOpcji = "CheckBoxList".ToUpper Then
                Dim CheckedListBox As New JK_Form_CheckedListBox
                CheckedListBox.Form_Text = "Wybierz opcje"
                CheckedListBox.WlasneZapisywanieDanych = True
                ' The dialog is pre-checked only for editable cells. For a read-only cell it opens
                ' with no items.
                If Not DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly Then
                    Dim ListaWartoscObecnych As New List(Of String)
                    ' The current value is split on ';' and trimmed, with the comparison in upper
                    ' case. For example, "KB; kp" gives {"KB","KP"}, so the KB and KP items are
                    ' checked.
                    ListaWartoscObecnych.AddRange(DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.ToUpper.Split(";"))
                    For DaneTextBox As Integer = 0 To ListaWartoscObecnych.Count - 1
                        ListaWartoscObecnych(DaneTextBox) = ListaWartoscObecnych(DaneTextBox).Trim
                    Next
                    For Each VarWartosc As Object In WartosciOpcji
                        If TypeOf VarWartosc Is String Then
                            ' A string option serves as both value and name. A two-element array
                            ' option supplies a value and a display name, and the check state
                            ' compares against the value.
                            CheckedListBox.Item_Add(New ListItem With {.Value = VarWartosc, .Name = VarWartosc}, ListaWartoscObecnych.Contains(VarWartosc.ToString.ToUpper.Trim))
                        ElseIf TypeOf VarWartosc Is Array Then
                            CheckedListBox.Item_Add(New ListItem With {.Value = VarWartosc(0), .Name = VarWartosc(1)}, ListaWartoscObecnych.Contains(VarWartosc(0).ToString.ToUpper.Trim))
                        End If
                    Next
                End If
                CheckedListBox.CheckedListBox.Sorted = False
                ' Inline editing is cancelled so the grid never shows a text editor over the
                ' value. The new value is written directly after the dialog closes with OK.
                e.Cancel = True
                If CheckedListBox.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim ListaWartosci As New List(Of String)
                    For Each Item As JK_Form_CheckedListBox._Item_Class In CheckedListBox.Item_GetChecked
                        ListaWartosci.Add(Item._Items.Name)
                    Next
                    ' The checked items' names are joined with ';' and no spaces, which is the
                    ' format the pre-check split above reads back. Cancelling the dialog leaves
                    ' the value unchanged.
                    DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Join(";", ListaWartosci)
                End If
                CheckedListBox.Dispose()
                ' Moving the current cell to the description column keeps the grid from starting
                ' another edit on the value cell.
                DGV_Dodatkowe.CurrentCell = DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_OPIS")
            End If
        End If
        '--------------------------------------------
    End Sub
    ''' <summary>
    ''' Handling the event with an empty body stops DataGridView from showing its default error
    ''' dialog. For example, a value that does not match a combo cell's list is silently ignored.
    ''' </summary>
    Private Sub DGV_Dodatkowe_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_Dodatkowe.DataError
    End Sub
    Private Sub Button_Pokaz_Haslo_Click(sender As Object, e As EventArgs) Handles Button_Pokaz_Haslo.Click
        ' The button's Tag holds the show/hide state, and Nothing counts as hidden. A Nothing
        ' PasswordChar turns masking off, and "*" turns it back on.
        If IsNothing(Button_Pokaz_Haslo.Tag) OrElse Button_Pokaz_Haslo.Tag = False Then
            Button_Pokaz_Haslo.Tag = True
            Button_Pokaz_Haslo.Image = My.Resources.Oko_Otwarte_24x24
            TextBox_Haslo.PasswordChar = Nothing
        Else
            Button_Pokaz_Haslo.Tag = False
            Button_Pokaz_Haslo.Image = My.Resources.Oko_Zamkniete_24x24
            TextBox_Haslo.PasswordChar = "*"
        End If
    End Sub

    Private Sub DGV_Dodatkowe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe.CellContentClick
        If DGV_Dodatkowe.SelectedCells.Count > 0 Then
            ' A click in the default-value column copies the row Tag back into the value. The Tag
            ' holds the default set while building the grid.
            If DGV_Dodatkowe.Columns(e.ColumnIndex).Name = "DGV_Dodatkowe_Wart_Domyslna" Then
                DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_Wartosc").Value = DGV_Dodatkowe.Rows(e.RowIndex).Tag
                DGV_Dodatkowe.InvalidateRow(e.RowIndex)
            End If
        End If
    End Sub
    Private Sub Button_Pokaz_Haslo_Operatora_Click(sender As Object, e As EventArgs) Handles Button_Pokaz_Haslo_Operatora.Click
        ' Same toggle as Button_Pokaz_Haslo_Click, applied to the operator password box.
        If IsNothing(Button_Pokaz_Haslo_Operatora.Tag) OrElse Button_Pokaz_Haslo_Operatora.Tag = False Then
            Button_Pokaz_Haslo_Operatora.Tag = True
            Button_Pokaz_Haslo_Operatora.Image = My.Resources.Oko_Otwarte_24x24
            TextBox_Nakladka_Haslo.PasswordChar = Nothing
        Else
            Button_Pokaz_Haslo_Operatora.Tag = False
            Button_Pokaz_Haslo_Operatora.Image = My.Resources.Oko_Zamkniete_24x24
            TextBox_Nakladka_Haslo.PasswordChar = "*"
        End If
    End Sub
    ''' <summary>
    ''' Option item for the check-list dialog. Value is used for the pre-check comparison, and Name
    ''' is what is displayed and saved.
    ''' </summary>
    Public Class ListItem
        Public Property Name As String
        Public Property Value As String
        ''' <summary>
        ''' Show in the combobox
        ''' </summary>
        Public Overrides Function ToString() As String
            ' List controls display an item through ToString, so the display name is returned.
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' Runs when a combo box editor appears for a ListBox-type cell. Its colours are forced to
    ''' black on white in flat style so it looks like the plain cell it replaces.
    ''' </summary>
    Private Sub DGV_Dodatkowe_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DGV_Dodatkowe.EditingControlShowing
        Dim comboBox As ComboBox = TryCast(e.Control, ComboBox)
        If comboBox IsNot Nothing Then
            ' Zmień kolor tła w obrębie komórki
            e.CellStyle.BackColor = Color.White

            ' Zmień kolor tła edytowanego elementu
            comboBox.BackColor = Color.White
            comboBox.ForeColor = Color.Black

            ' Zastosuj styl Flat bez niestandardowych rysowań
            comboBox.FlatStyle = FlatStyle.Flat
        End If
    End Sub
#End Region
End Class
