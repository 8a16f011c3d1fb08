' Collects SQL Server connection settings, notification e-mail addresses and a grid of extra named
' parameters, and writes them all to the registry through JK_Rejestry. Load fills each field in
' this order: this application's own registry value, then the last element of the array from
' Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia, then a fixed default. When
' _Czy_Jest_SQL is set, the tabs act as a wizard. Button_Dalej tests the connection, then re-adds
' and selects the notification and extra-parameter tabs that Load removed. The connection test and
' the two visit flags decide when Button_Zapisz may save, and the parameter grid is built only on
' the first visit to its tab.
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class JK_Form_Konfiguracja
    ''' <summary>
    ''' Set once the extra-parameters tab has been shown or passed with Button_Dalej.
    ''' Button_Zapisz_Click will not save while it is False, and once it is True the grid is not
    ''' filled again on later visits.
    ''' </summary>
    Private Czy_Byly_DodatkoweParametry As Boolean = False
    ''' <summary>
    ''' Set once the notifications tab has been shown. Button_Zapisz_Click sends the user back to
    ''' that tab while it is False.
    ''' </summary>
    Private Czy_Byly_Powiadomienia As Boolean = False
    ''' <summary>
    ''' Result of the last Ustal_Connection_TEST run from Button_Dalej. With SQL in use it is part
    ''' of the condition that enables Button_Zapisz.
    ''' </summary>
    Private _Ustal_Connection_TEST As Boolean = False

    ''' <summary>
    ''' Fills every control before the form is shown. The SQL block also parses the other program's
    ''' login connection string under HKCU. The server name, the authentication mode and the
    ''' configuration database from that string are used only when this application has no value of
    ''' its own.
    ''' </summary>
    Private Sub JK_Form_Konfiguracja_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = JK_Ikona_Programu
        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap
        SS_Dolny.Visible = False
        TSSL_ZaplacZaAplikacje.Visible = False
        JK_ProgressBar1.Visible = False
        ' Starts as None, so the dialog reports OK only after Button_Zapisz_Click sets it at the
        ' end of a completed save.
        DialogResult = DialogResult.None

        ' Without SQL there is no server step to test. The wizard button is hidden and saving is
        ' allowed at once.
        If _Czy_Jest_SQL = False Then
            Button_Dalej.Visible = False
            Button_Zapisz.Enabled = True
        End If

        If _Wspolpraca_Z_Optima = False And _Wspolpraca_Z_Subiekt = False Or _Czy_Jest_SQL = False Then
            ' Registers a NIP entry in MyApp_Par_Dodatkowe, so it later appears as one more row
            ' when the extra-parameter grid is built.
            MyApp_Par_Dodatkowe.AddNew("NIP", "wprowadź NIP firmy", "NIP do licencji")
        End If
        ' Notification addresses come from the application's own value first, then from the last
        ' element of the looked-up array. If neither exists, the box keeps its designer text.
        If JK_Rejestry.Rejestr_Czy_jest("Akresy e-mail dla powiadomień o asyście", False) Then
            TextBox_Powiadomienia.Text = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)
        Else
            'do sprawdzenia jakiś ewentualnych programów
            Dim Klucz() As String = {}

            Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Akresy e-mail dla powiadomień o asyście", True)
            If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                TextBox_Powiadomienia.Text = Klucz(Klucz.Length - 1).Trim
            Else

            End If

        End If

        If _Czy_Jest_SQL Then

            Dim Connect_Str As String = ""
            Dim _Sql_Connection_Path As String = ""
            Dim _Baza_Konfiguracji As String = ""
            Dim _Serwer_Komputer_Instancja As String = ""
            Dim _Serwer_NT As Boolean = False

            ' The parsed server, authentication flag and database name stay empty strings and
            ' False when this key is absent. They are then used only as fallbacks below.
            If JK_Rejestry.Rejestr_Czy_jest_FullPath(True, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr") Then
                Connect_Str = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr").ToString.Trim
                ' The server is the text between the first and second comma, with doubled
                ' backslashes collapsed. For X:KonfDB,SRV\\SQL,NT=1 this gives SRV\SQL. A second
                ' comma must follow the first, otherwise InStr returns 0 and Mid receives a length
                ' of -1, which raises an exception.
                _Sql_Connection_Path = Mid(Connect_Str, InStr(Connect_Str, ",") + 1)
                _Sql_Connection_Path = Mid(_Sql_Connection_Path, 1, InStr(_Sql_Connection_Path, ",") - 1)
                _Serwer_Komputer_Instancja = _Sql_Connection_Path.Replace("\\", "\")

                ' The text ,NT=1 anywhere in the string makes Windows authentication the fallback
                ' choice for the radio buttons.
                If InStr(Connect_Str, ",NT=1") > 0 Then
                    _Serwer_NT = True
                End If

                ' The configuration database is the text between the first colon and the next
                ' comma; in the example above that is KonfDB.
                _Sql_Connection_Path = Mid(Connect_Str, InStr(Connect_Str, ":") + 1)
                _Sql_Connection_Path = Mid(_Sql_Connection_Path, 1, InStr(_Sql_Connection_Path, ",") - 1)
                _Baza_Konfiguracji = _Sql_Connection_Path
            End If

            ' A stored Serwer_Komputer without a backslash gets Serwer_Instancja appended, so SRV
            ' and SQL give SRV\SQL. Saving writes the combined text back as Serwer_Komputer and
            ' deletes Serwer_Instancja.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Komputer", False) Then
                TextBox_Serwer.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer", False)
                If InStr(TextBox_Serwer.Text, "\") = 0 Then
                    If JK_Rejestry.Rejestr_Czy_jest("Serwer_Instancja", False) Then
                        TextBox_Serwer.Text &= "\" & JK_Rejestry.Rejestr_Odczytaj("Serwer_Instancja", False)
                    End If
                End If
            Else
                TextBox_Serwer.Text = _Serwer_Komputer_Instancja
            End If

            ' Only the exact stored text True selects Windows authentication; any other stored
            ' text selects SQL authentication. With nothing stored, the NT flag parsed above
            ' decides.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Integrated_Security", False) Then
                If JK_Rejestry.Rejestr_Odczytaj("Serwer_Integrated_Security", False) = "True" Then
                    RadioButton_NT.Checked = True
                    _Serwer_Integrated_Security = True
                Else
                    RadioButton_SQL.Checked = True
                    _Serwer_Integrated_Security = False
                End If
            Else
                If _Serwer_NT Then
                    RadioButton_NT.Checked = True
                Else
                    RadioButton_SQL.Checked = True
                End If
            End If

            ' Operator name comes from the application's own value, else from the other program's
            ' login Operator value. When _Wspolpraca_Z_Optima is set, it is looked up again
            ' further down with a different fallback.
            If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Operator", False) Then
                TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
            Else
                If JK_Rejestry.Rejestr_Czy_jest_FullPath(True, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "Operator") Then
                    Connect_Str = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "Operator").ToString.Trim
                    TextBox_Nakladka_Operator.Text = Connect_Str
                End If
            End If


            ' Database name: own value, else the last looked-up element, else the fixed default
            ' below.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza", False) Then
                TextBox_Baza.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza", False)
            Else
                Dim Klucz() As String = {}

                Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza", True)
                If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                    TextBox_Baza.Text = Klucz(Klucz.Length - 1).Trim

                Else
                    TextBox_Baza.Text = "CDN_Demo"
                End If
            End If

            ' HASP, company acronym and operator credentials are filled only when
            ' _Wspolpraca_Z_Optima is set. Otherwise the Else branch hides the HASP, acronym and
            ' configuration-database controls.
            If _Wspolpraca_Z_Optima Then

                If JK_Rejestry.Rejestr_Czy_jest("Serwer_HASP", False) Then
                    TextBox_HASP.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_HASP", False)
                Else
                    Dim Klucz() As String = {}
                    Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_HASP", True)

                    If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                        TextBox_HASP.Text = Klucz(Klucz.Length - 1).Trim
                    Else
                        TextBox_HASP.Text = ""
                    End If
                End If

                If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza_Akronim", False) Then
                    TextBox_Baza_Akronim.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                Else
                    Dim Klucz() As String = {}
                    Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza_Akronim", True)

                    If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                        TextBox_Baza_Akronim.Text = Klucz(Klucz.Length - 1).Trim
                    Else
                        TextBox_Baza_Akronim.Text = "Demo"
                    End If
                End If

                If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Haslo", False) Then
                    ' The stored operator password is read through JK_Kr with False. Saving passes
                    ' the box text through JK_Kr with True before writing.
                    TextBox_Nakladka_Haslo.Text = Module_JK_Funkcje.JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                End If
                ' An empty value, or one starting with "GarlaTo_", counts as unset. A looked-up
                ' value with that prefix is dropped as well.
                If TextBox_Nakladka_Haslo.Text.Trim = "" OrElse Mid(TextBox_Nakladka_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                    Dim Klucz() As String = {}
                    Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Haslo", True)
                    If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                        TextBox_Nakladka_Haslo.Text = Klucz(Klucz.Length - 1).Trim
                        If Mid(TextBox_Nakladka_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                            TextBox_Nakladka_Haslo.Text = ""
                        End If
                    Else
                        TextBox_Nakladka_Haslo.Text = ""
                    End If
                End If

                ' Repeats the operator lookup with the cross-application array as the fallback. A
                ' value taken above from the other program's login key is therefore replaced, by
                ' an empty string if the lookup finds nothing.
                If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Operator", False) Then
                    TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                Else
                    Dim Klucz() As String = {}
                    Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Operator", True)
                    If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                        TextBox_Nakladka_Operator.Text = Klucz(Klucz.Length - 1).Trim
                    Else
                        TextBox_Nakladka_Operator.Text = ""
                    End If
                End If

                ' The credential boxes are editable only while at least one cooperation flag is
                ' set. Inside this branch _Wspolpraca_Z_Optima is True, so they end up enabled.
                TextBox_Nakladka_Operator.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt
                TextBox_Nakladka_Haslo.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt

                If DGV_Dodatkowe.Visible = False And _Wspolpraca_Z_Optima = False And _Wspolpraca_Z_Subiekt = False Then
                    TabPage_Dodatkowe.Hide()
                End If

            Else
                ' Without that cooperation, the fields tied to it are hidden; their text is still
                ' written to the registry on save.
                Label_HASP.Visible = False
                TextBox_HASP.Visible = False
                TextBox_Baza_KNF.Visible = False
                Label_Baza_konfiguracyjna.Visible = False
                TextBox_Baza_Akronim.Visible = False
                Label4.Visible = False
            End If

            ' The timeout goes into a NumericUpDown, so text read from the registry is converted
            ' implicitly. A blank looked-up value becomes 0, and so does a missing one.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_SQL_CommandTimeout", False) Then
                NumericUpDown1.Value = JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout", False)
            Else
                Dim Klucz() As String = {}
                Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_SQL_CommandTimeout", True)
                If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                    NumericUpDown1.Value = IIf(Klucz(Klucz.Length - 1).Trim = "", 0, Klucz(Klucz.Length - 1).Trim)
                Else
                    NumericUpDown1.Value = "0"
                End If
            End If

            If JK_Rejestry.Rejestr_Czy_jest("Serwer_User", False) Then
                TextBox_User.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_User", False)
            Else
                Dim Klucz() As String = {}
                Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_User", True)
                If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                    TextBox_User.Text = Klucz(Klucz.Length - 1).Trim
                Else
                    TextBox_User.Text = ""
                End If
            End If

            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Haslo", False) Then
                ' Same JK_Kr reading and the same prefix rule as the operator password above,
                ' applied here to the SQL password.
                TextBox_Haslo.Text = Module_JK_Funkcje.JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo", False), False, "")
            End If
            If TextBox_Haslo.Text.Trim = "" OrElse Mid(TextBox_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                Dim Klucz() As String = {}
                Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Haslo", True)
                If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                    TextBox_Haslo.Text = Klucz(Klucz.Length - 1).Trim
                    If Mid(TextBox_Haslo.Text.Trim, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                        TextBox_Haslo.Text = ""
                    End If
                Else
                    TextBox_Haslo.Text = ""
                End If
            End If

            ' Configuration database: own value, else the last looked-up element, else the name
            ' parsed from the login connection string, which is empty if that key was absent. Any
            ' exception during the lookup sets the fixed literal instead.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Konfiguracja", False) Then
                TextBox_Baza_KNF.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Konfiguracja", False)
            Else
                Try
                    Dim Klucz() As String = {}
                    Klucz = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Konfiguracja", True)
                    If Not IsNothing(Klucz) AndAlso Klucz.Length > 0 Then
                        TextBox_Baza_KNF.Text = Klucz(Klucz.Length - 1).Trim
                    Else
                        TextBox_Baza_KNF.Text = _Baza_Konfiguracji
                    End If
                Catch ex As Exception
                    TextBox_Baza_KNF.Text = "CDN_KNF_Konfiguracja"
                End Try

            End If

            ' The later wizard tabs are taken out here and added back by Button_Dalej_Click one
            ' step at a time. The user therefore cannot reach them before the connection test
            ' passes.
            TabControl1.TabPages.Remove(TabPage_Powiadomienia)
            TabControl1.TabPages.Remove(TabPage_Dodatkowe)

            ' Same editability rule as above, applied again for the case where
            ' _Wspolpraca_Z_Optima is False and only _Wspolpraca_Z_Subiekt is set.
            TextBox_Nakladka_Operator.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt
            TextBox_Nakladka_Haslo.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt

            If DGV_Dodatkowe.Visible = False And _Wspolpraca_Z_Optima = False And _Wspolpraca_Z_Subiekt = False Then
                TabPage_Dodatkowe.Hide()
            End If

        Else
            ' Without SQL, the server tab is disposed and the operator controls are hidden. The
            ' notification and extra-parameter tabs stay in the control, and the parameter grid
            ' fills its tab.
            TabPage_Serwer.Dispose()
            TextBox_Nakladka_Operator.Visible = False
            Label_Nakladka_Operator.Visible = False
            TextBox_Nakladka_Haslo.Visible = False
            Label_Nakladka_Haslo.Visible = False
            Button_Pokaz_Haslo_Operatora.Visible = False
            DGV_Dodatkowe.Dock = DockStyle.Fill

        End If

    End Sub


    ''' <summary>
    ''' GroupBox1 is enabled exactly while SQL authentication is checked and disabled while Windows
    ''' authentication is chosen.
    ''' </summary>
    Private Sub RadioButton_SQL_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton_SQL.CheckedChanged
        GroupBox1.Enabled = RadioButton_SQL.Checked
    End Sub

    ''' <summary>
    ''' Moves the wizard forward one step. The step is chosen by the selected tab's caption text, so
    ''' the captions Serwer, Powiadomienia and Dodatkowe parametry must match the designer. Each
    ''' branch recomputes whether saving is allowed.
    ''' </summary>
    Private Sub Button_Dalej_Click(sender As Object, e As EventArgs) Handles Button_Dalej.Click
        If TabControl1.SelectedTab.Text = "Serwer" Then

            ' The connection test blocks the UI thread until it returns. The progress bar and the
            ' form are repainted by hand first so the bar shows, and saving is disabled while the
            ' test runs.
            JK_ProgressBar1.Visible = True
            JK_ProgressBar1.Refresh() : Refresh()
            Button_Zapisz.Enabled = False
            _Ustal_Connection_TEST = Ustal_Connection_TEST(TextBox_Serwer.Text.Trim, RadioButton_NT.Checked, TextBox_User.Text.Trim, TextBox_Haslo.Text.Trim, TextBox_Baza.Text.Trim, TextBox_Baza_KNF.Text.Trim, True, TextBox_Baza_Akronim.Text.Trim)
            JK_ProgressBar1.Visible = False
            If _Ustal_Connection_TEST Then
                ' The tab is re-added only if missing, so pressing Dalej again after a later
                ' failure or return does not add it twice.
                If TabControl1.TabPages.Contains(TabPage_Powiadomienia) = False Then
                    TabControl1.TabPages.Add(TabPage_Powiadomienia)
                End If

                ' Tabs are looked up by control Name here, whereas the step is chosen above by
                ' caption Text.
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            End If
            ' Saving needs a passed test (or no SQL) and both later tabs visited. After a first
            ' successful test both flags are still False, so the button stays disabled.
            Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or _Czy_Jest_SQL = False) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry

        ElseIf TabControl1.SelectedTab.Text = "Powiadomienia" Then
            If TabControl1.TabPages.Contains(TabPage_Dodatkowe) = False Then
                TabControl1.TabPages.Add(TabPage_Dodatkowe)
            End If

            ' Selecting this tab also fires TabControl1_SelectedIndexChanged, which builds the
            ' parameter grid on its first visit.
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
            Czy_Byly_Powiadomienia = True
            Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or _Czy_Jest_SQL = False) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry
        ElseIf TabControl1.SelectedTab.Text = "Dodatkowe parametry" Then
            ' The extra-parameters tab is the last step, so the button is hidden.
            Button_Dalej.Visible = False
            Czy_Byly_DodatkoweParametry = True
            Button_Zapisz.Enabled = (_Ustal_Connection_TEST Or _Czy_Jest_SQL = False) And Czy_Byly_Powiadomienia And Czy_Byly_DodatkoweParametry
        End If
    End Sub


    ''' <summary>
    ''' Checks in order: both later tabs visited, a non-empty address list, and addresses that
    ''' parse. Each failure selects the relevant tab and returns without writing anything. After
    ''' that, settings are written, extra parameters saved, JK_Ustaw_Path_Aplikacji run, and the
    ''' dialog closed with OK.
    ''' </summary>
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        If Czy_Byly_Powiadomienia = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub

        ElseIf Czy_Byly_DodatkoweParametry = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
            Exit Sub

        End If
        If TextBox_Powiadomienia.Text.Trim = "" Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub
        ElseIf TextBox_Powiadomienia.Text.Trim = "" Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub
        Else
            Try
                ' Every address in the trimmed, semicolon-separated text must parse as a
                ' System.Net.Mail address. A FormatException keeps the dialog open with a message.
                Dim Adresy As New System.Net.Mail.MailAddressCollection
                Adresy.Add(TextBox_Powiadomienia.Text.Trim.Replace(";", ","))
            Catch ex As System.FormatException
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" & TextBox_Powiadomienia.Text.Trim, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                Exit Sub
            End Try
        End If
        ' Connection settings are written only when SQL is in use.
        If _Czy_Jest_SQL Then


            JK_Rejestry.Rejestr_Zapisz("Serwer_Komputer", TextBox_Serwer.Text.Trim, False)
            ' The instance is already part of Serwer_Komputer. Removing the separate value stops
            ' Load from appending a stale instance to a server name saved without one.
            JK_Rejestry.Rejestr_Usun("Serwer_Instancja")
            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza", TextBox_Baza.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", TextBox_Baza_Akronim.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_SQL_CommandTimeout", NumericUpDown1.Value.ToString, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_HASP", TextBox_HASP.Text, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_Konfiguracja", TextBox_Baza_KNF.Text.Trim, False)
            ' Load later treats only the stored text True as Windows authentication.
            JK_Rejestry.Rejestr_Zapisz("Serwer_Integrated_Security", RadioButton_NT.Checked, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_User", TextBox_User.Text.Trim, False)
            ' The SQL password is passed through JK_Kr with True before it is stored, matching the
            ' False call made when Load reads it.
            JK_Rejestry.Rejestr_Zapisz("Serwer_Haslo", Module_JK_Funkcje.JK_Kr(TextBox_Haslo.Text.Trim, True, ""), False)
        End If
        ' The addresses are saved as shown in the box, untrimmed; Load reads them back under the
        ' same name.
        JK_Rejestry.Rejestr_Zapisz("Akresy e-mail dla powiadomień o asyście", TextBox_Powiadomienia.Text, False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW1", "ftp://ftp.vendor.example/Aplikacje_GarlaTo/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW3", "ftp://ftp.vendor-pl.example/Aplikacje_GarlaTo/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW2", "ftp://ftp.vendor-pl.example/Wspolny/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_Lokalny", "", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_Rodzaj_Aktualizacji", False, False)

        ' The cooperation flags and the operator pair are saved only with SQL in use. When neither
        ' flag is set, the operator name and password are overwritten with empty strings.
        If _Czy_Jest_SQL Then
            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Optima", _Wspolpraca_Z_Optima, False)
            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Subiekt", _Wspolpraca_Z_Subiekt, False)
            If _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt Then
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", TextBox_Nakladka_Operator.Text.Trim, False)
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", Module_JK_Funkcje.JK_Kr(TextBox_Nakladka_Haslo.Text.Trim, True, ""), False)
            Else
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", "", False)
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", "", False)
            End If
        End If


        ' Each extra parameter is saved under the first line of its OPIS cell. Appending "" turns a
        ' Nothing value into an empty string, and any exception writes an empty value instead.
        For Each DGV_Row As DataGridViewRow In DGV_Dodatkowe.Rows
            Try
                JK_Rejestry.Rejestr_Zapisz((DGV_Row.Cells("DGV_Dodatkowe_OPIS").Value & "").Split(New String() {vbCrLf}, StringSplitOptions.None)(0), DGV_Row.Cells("DGV_Dodatkowe_Wartosc").Value & "", False)
            Catch ex As Exception
                JK_Rejestry.Rejestr_Zapisz((DGV_Row.Cells("DGV_Dodatkowe_OPIS").Value & "").Split(New String() {vbCrLf}, StringSplitOptions.None)(0), "", False)
            End Try
        Next

        ' Runs after every registry write and before the dialog closes with OK.
        JK_Ustaw_Path_Aplikacji()

        DialogResult = DialogResult.OK
        Close()

    End Sub

    ''' <summary>
    ''' Registers the built-in extra parameters in MyApp_Par_Dodatkowe and turns every registered
    ''' entry into a grid row. Each row's value comes from the registry, a superseded parameter, or
    ''' its default. Rows without a stored value get a bell icon, and the user is told new
    ''' parameters were added. When grouping is used, a second grid lists the groups and filters the
    ''' first.
    ''' </summary>
    Private Sub Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()
        JK_Stop("Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par2")

        MyApp_Par_Dodatkowe.AddNew("Kasuj statusy informacyjne starsze niż (ilość dni)", "14", "Inne")
        MyApp_Par_Dodatkowe.AddNew("Czy w statusie pokazywać informacje techniczne <Tak/Nie>", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, New String() {"Tak", "Nie"})
        MyApp_Par_Dodatkowe.AddNew("Czy używać komunikatów głosowych (wymagane głośniki) <Tak/Nie>", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, New String() {"Tak", "Nie"})
        ' The LOG path default is the user's ApplicationData folder plus the assembly name and
        ' _LOG.
        MyApp_Par_Dodatkowe.AddNew("Ścieżka do plików LOG", System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "Inne")
        MyApp_Par_Dodatkowe.AddNew("Wyłącz AutoCompleteMode oraz Kolorowanie ComboBox", "Nie", "Inne", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, New String() {"Tak", "Nie"})

        ' The 64-bit registry view is read first and Wow6432Node second. The result may stay empty
        ' if neither key exists (a missing value reads as Nothing, hence the & "").
        Dim In_Ścieżka64 As String = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\CDN\TargetDir\", "path") & ""
        If In_Ścieżka64.Trim = "" Then
            In_Ścieżka64 = JK_Rejestry.Rejestr_Odczytaj_FullPath(Microsoft.Win32.RegistryHive.LocalMachine, "SOFTWARE\Wow6432Node\CDN\TargetDir\", "path")
        End If
        MyApp_Par_Dodatkowe.AddNew("Ścieżka do Optimy x64", In_Ścieżka64, "Inne")

        ' The module and login-window parameters are registered only when _Wspolpraca_Z_Optima is
        ' set. The module list becomes a CheckBoxList whose default is KB;KP.
        If _Wspolpraca_Z_Optima Then
            Dim Par() As String = New String() {"KB", "KB+", "KP", "KH", "KH+", "ST", "FA", "MAG", "HA", "HA+", "PK", "PK+", "ANL", "CRM", "CRM+", "DET", "BIU", "BR", "SRW", "OBD", "PODSTAWOWY", "FINANSEBASIC",
                                  "FINANSEPRO", "LOGISTYKABASIC", "LOGISTYKAPRO", "RETAILBASIC", "RETAILPRO", "HRBASIC", "HRPRO", "DODATKOWY_FA", "DODATKOWY_CRM", "KDODATKOWY_KH", "DODATKOWY_OBD", "DODATKOWY_OW", "DODATKOWY_ST"}
            MyApp_Par_Dodatkowe.AddNew("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;KP", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckBoxList, Par)
            MyApp_Par_Dodatkowe.AddNew("Czy pokazać okno logowania do aplikacji", "Tak", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, New String() {"Tak", "Nie"})
        End If


        ' With no registered parameters, the grid is hidden in the Else branch.
        If Not IsNothing(MyApp_Par_Dodatkowe.Par_Dodatkowe) Then
            Dim New_Elementy_Dodane As Boolean = False
            ' CzyJestGrupowanie decides whether the group grid is filled and shown at all.
            Dim Czy_Sa_Moduly As Boolean = MyApp_Par_Dodatkowe.CzyJestGrupowanie
            Dim Ip As Integer
            DGV_Dodatkowe.Visible = True

            For Each Dodatkowy_Par As JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy In MyApp_Par_Dodatkowe.Par_Dodatkowe

                ' Each row's group defaults to Inne unless the parameter has a non-blank group.
                Ip = DGV_Dodatkowe.Rows.Add(1)
                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Modul").Value = "Inne"
                If IsNothing(Dodatkowy_Par.Grupa) = False AndAlso Dodatkowy_Par.Grupa.Trim <> "" Then
                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Modul").Value = Dodatkowy_Par.Grupa.Trim
                End If

                ' With no own value but a stored superseded parameter, the description also shows
                ' the old name and old value below it. Only the first line is the registry name,
                ' which is why Button_Zapisz_Click splits OPIS on CrLf before saving.
                If JK_Rejestry.Rejestr_Czy_jest(Dodatkowy_Par.Opis, False) = False AndAlso IsNothing(Dodatkowy_Par.ZastepowanyStaryParametr) = False AndAlso JK_Rejestry.Rejestr_Czy_jest(Dodatkowy_Par.ZastepowanyStaryParametr, False) Then
                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_OPIS").Value = Dodatkowy_Par.Opis & vbCrLf & vbCrLf & "Poprzedni parametr:" & vbCrLf & Dodatkowy_Par.ZastepowanyStaryParametr & vbCrLf & vbCrLf & "Poprzednia wartość:" & vbCrLf & JK_Rejestry.Rejestr_Odczytaj(Dodatkowy_Par.ZastepowanyStaryParametr, False)
                Else
                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_OPIS").Value = Dodatkowy_Par.Opis
                End If
                ' The OPIS cell's Tag holds {kind, allowed values}. DGV_Dodatkowe_CellBeginEdit
                ' reads it to choose between a combo box and the checklist dialog. Rows left
                ' without a Tag are edited as plain text.
                If Dodatkowy_Par.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox Then
                    If Dodatkowy_Par.Wartosci.Length > 0 Then
                        DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_OPIS").Tag = New Object() {"ListBox", Dodatkowy_Par.Wartosci}
                    End If
                ElseIf Dodatkowy_Par.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.Tekst Then
                    Pusta_Operacja()
                ElseIf Dodatkowy_Par.Typ_Wartosci = JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.CheckBoxList Then
                    Pusta_Operacja()
                    If Dodatkowy_Par.Wartosci.Length > 0 Then
                        DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_OPIS").Tag = New Object() {"CheckBoxList", Dodatkowy_Par.Wartosci}
                    End If
                End If

                ' A stored value is shown as it is, with a blank icon and a bell Tag of False. The
                ' row Tag always holds the default, which the default-value column restores.
                If JK_Rejestry.Rejestr_Czy_jest(Dodatkowy_Par.Opis, False) Then

                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(Dodatkowy_Par.Opis, False)
                    DGV_Dodatkowe.Rows(Ip).Tag = Dodatkowy_Par.Wartosc_Domyslna
                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.Puste_16x16
                    DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Tag = False
                Else

                    ' With no own value, the superseded parameter's value is used if one exists.
                    ' When an allowed-values list exists, the old value is kept only if it matches
                    ' an entry ignoring case and surrounding spaces. An old nie matches Nie, while
                    ' an old 1 falls back to the default.
                    If IsNothing(Dodatkowy_Par.ZastepowanyStaryParametr) = False AndAlso JK_Rejestry.Rejestr_Czy_jest(Dodatkowy_Par.ZastepowanyStaryParametr, False) Then

                        If IsNothing(Dodatkowy_Par.Wartosci) = False Then
                            Dim Czy_Byl_W_Tablicy As Boolean = False
                            Dim Sw As String = JK_Rejestry.Rejestr_Odczytaj(Dodatkowy_Par.ZastepowanyStaryParametr, False)
                            For Each Item As String In Dodatkowy_Par.Wartosci
                                If Item.Trim.ToUpper = Sw.Trim.ToUpper Then
                                    Czy_Byl_W_Tablicy = True
                                    Exit For
                                End If
                            Next
                            If Czy_Byl_W_Tablicy Then
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Wartosc").Value = Sw
                                DGV_Dodatkowe.Rows(Ip).Tag = Dodatkowy_Par.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                            Else
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Wartosc").Value = Dodatkowy_Par.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(Ip).Tag = Dodatkowy_Par.Wartosc_Domyslna
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                            End If

                        Else
                            DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(Dodatkowy_Par.ZastepowanyStaryParametr, False)
                            DGV_Dodatkowe.Rows(Ip).Tag = Dodatkowy_Par.Wartosc_Domyslna
                            DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                        End If
                    Else
                        DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Wartosc").Value = Dodatkowy_Par.Wartosc_Domyslna
                        DGV_Dodatkowe.Rows(Ip).Tag = Dodatkowy_Par.Wartosc_Domyslna
                        DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                        DGV_Dodatkowe.Rows(Ip).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                    End If
                    ' Any row without its own stored value gets the bell and a bell Tag of True,
                    ' and it triggers the new-parameters message.
                    New_Elementy_Dodane = True
                End If

                ' Builds the distinct group list. Names are compared ignoring case, so inne and
                ' Inne share one entry, and a blank group counts as Inne.
                If Czy_Sa_Moduly Then

                    Dim Grupa_Juz_Jest As Boolean = False
                    Dim In_DGV_Dodatkowe_Moduly_Row As DataGridViewRow
                    If IsNothing(Dodatkowy_Par.Grupa) Then
                        ' A missing group is written back onto the parameter object as Inne, not
                        ' only into the grid.
                        Dodatkowy_Par.Grupa = "Inne"
                    End If
                    For Each In_DGV_Dodatkowe_Moduly_Row In DGV_Dodatkowe_Moduly.Rows
                        If In_DGV_Dodatkowe_Moduly_Row.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.Trim.ToUpper = IIf(Dodatkowy_Par.Grupa.Trim = "", "Inne", Dodatkowy_Par.Grupa.Trim).ToUpper Then
                            Grupa_Juz_Jest = True
                            Exit For
                        End If
                    Next

                    If Grupa_Juz_Jest = False Then
                        Dim In_Ip_DGV_Dodatkowe_Moduly As Integer
                        In_Ip_DGV_Dodatkowe_Moduly = DGV_Dodatkowe_Moduly.Rows.Add(1)
                        DGV_Dodatkowe_Moduly.Rows(In_Ip_DGV_Dodatkowe_Moduly).Cells("DGV_Dodatkowe_Moduly_Modul").Value = IIf(Dodatkowy_Par.Grupa.Trim = "", "Inne", Dodatkowy_Par.Grupa.Trim)
                        DGV_Dodatkowe_Moduly.Rows(In_Ip_DGV_Dodatkowe_Moduly).Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    End If


                End If
            Next
            ' The group panel is collapsed when grouping is off or the group grid has at most one
            ' row, leaving only the parameter grid.
            If Czy_Sa_Moduly = False Or DGV_Dodatkowe_Moduly.Rows.Count <= 1 Then
                SplitContainer1.Panel1Collapsed = True
            Else
                ' A group gets the bell when at least one of its parameter rows has a bell Tag of
                ' True.
                For Each DGV_Dodatkowe_Moduly_Row As DataGridViewRow In DGV_Dodatkowe_Moduly.Rows
                    DGV_Dodatkowe_Moduly_Row.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    For Each DGV_Dodatkowe_Row As DataGridViewRow In DGV_Dodatkowe.Rows
                        If DGV_Dodatkowe_Moduly_Row.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = DGV_Dodatkowe_Row.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper And DGV_Dodatkowe_Row.Cells("DGV_Dodatkowe_Dzwonek").Tag = True Then
                            DGV_Dodatkowe_Moduly_Row.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            Exit For
                        End If
                    Next
                Next

                ' The selection is set and Ustaw_DGV_Dodatkowe is called directly because the
                ' SelectionChanged handler returns early. It does so while
                ' Czy_Byly_DodatkoweParametry is False, which lasts until this method has
                ' returned.
                DGV_Dodatkowe_Moduly.Rows(0).Selected = True
                Ustaw_DGV_Dodatkowe()
            End If

            ' The message appears only when some row lacked its own value; otherwise the bell
            ' columns are hidden in both grids.
            If New_Elementy_Dodane Then
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Dodano nowe parametry!||Sprawdź ich ustawienia!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, 20, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Else
                DGV_Dodatkowe.Columns("DGV_Dodatkowe_Dzwonek").Visible = False
                DGV_Dodatkowe_Moduly.Columns("DGV_Dodatkowe_Moduly_Dzwonek").Visible = False
            End If

        Else
            DGV_Dodatkowe.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reacts to tab changes by caption text. The first visit to the extra-parameters tab builds
    ''' the grid, and the flag set afterwards keeps later visits from adding the rows again.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If DirectCast(sender, TabControl).SelectedTab.Text = "Serwer" Then
            ' Returning to the server tab disables saving until Button_Dalej runs the connection
            ' test again.
            Button_Dalej.Visible = True
            Button_Zapisz.Enabled = False
        End If
        If DirectCast(sender, TabControl).SelectedTab.Text = "Powiadomienia" Then
            Button_Dalej.Visible = True
            Czy_Byly_Powiadomienia = True
        End If
        If DirectCast(sender, TabControl).SelectedTab.Text = "Dodatkowe parametry" Then
            If Czy_Byly_DodatkoweParametry = False Then
                Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()
            End If
            Button_Dalej.Visible = False
            Czy_Byly_DodatkoweParametry = True
        End If
    End Sub


    ''' <summary>
    ''' Normalizes the address list when the box loses focus: spaces, commas and line breaks all
    ''' become separators, blank parts are dropped, and the rest are rejoined with "; ". The result
    ''' is then validated as on save. An empty box raises a non-format exception that the outer Try
    ''' swallows, so no message is shown.
    ''' </summary>
    Private Sub TextBox_Powiadomienia_LostFocus(sender As Object, e As EventArgs) Handles TextBox_Powiadomienia.LostFocus
        Try
            ' Example: A, B becomes A,;B, then A; ;B, which splits into A, a blank part and B, and
            ' is rejoined as A; B.
            Dim Tekst As String = TextBox_Powiadomienia.Text.Trim.Replace(" ", ";").Replace(",", "; ").Replace(vbCrLf, "; ").Replace(vbCr, "; ").Replace(vbLf, "; ")
            Dim Tbl() As String = Tekst.Split(";")
            Tekst = ""

            For Each _Item As String In Tbl
                If _Item.Trim <> "" Then
                    Tekst &= IIf(Tekst.Trim <> "", "; ", "") & _Item.Trim
                End If
            Next
            TextBox_Powiadomienia.Text = Tekst
            Try
                ' Same rule as save: every address in the joined text must parse. The outer Try
                ' discards any other exception.
                Dim Adresy As New System.Net.Mail.MailAddressCollection
                Adresy.Add(TextBox_Powiadomienia.Text.Replace(";", ","))
            Catch ex As System.FormatException
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" & TextBox_Powiadomienia.Text, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End Try


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Filters the parameter grid to the selected group, but only once the grid has been built.
    ''' </summary>
    Private Sub DGV_Dodatkowe_Moduly_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Dodatkowe_Moduly.SelectionChanged
        If Czy_Byly_DodatkoweParametry = False Then
            Exit Sub
        End If
        Ustaw_DGV_Dodatkowe()
    End Sub

    ''' <summary>
    ''' Shows only the parameter rows whose group equals the selected group, ignoring case. With no
    ''' group selected, every parameter row is hidden.
    ''' </summary>
    Private Sub Ustaw_DGV_Dodatkowe()

        If DGV_Dodatkowe_Moduly.SelectedRows.Count > 0 Then
            Dim DGV_Dodatkowe_Rows As DataGridViewRow
            For Each DGV_Dodatkowe_Rows In DGV_Dodatkowe.Rows
                If DGV_Dodatkowe_Moduly.SelectedRows(0).Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = DGV_Dodatkowe_Rows.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper Then
                    DGV_Dodatkowe_Rows.Visible = True
                Else
                    DGV_Dodatkowe_Rows.Visible = False
                End If
            Next
        Else
            For Each DGV_Dodatkowe_Rows As DataGridViewRow In DGV_Dodatkowe.Rows
                DGV_Dodatkowe_Rows.Visible = False

            Next
        End If
    End Sub

    ''' <summary>
    ''' Chooses an editor from the Tag on the row's OPIS cell, whichever cell of that row is being
    ''' edited. Rows without that Tag keep the grid's normal text editing.
    ''' </summary>
    Private Sub DGV_Dodatkowe_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DGV_Dodatkowe.CellBeginEdit
        Dim Wartosci_DGV_Dodatkowe_Tag As Object = DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_OPIS").Tag
        Dim Typ_Wartosci As String
        Dim Wartosc_Check
        If IsNothing(Wartosci_DGV_Dodatkowe_Tag) = False Then
            Typ_Wartosci = Wartosci_DGV_Dodatkowe_Tag(0).ToString.ToUpper
            Wartosc_Check = Wartosci_DGV_Dodatkowe_Tag(1)
            ' For a ListBox parameter, the edited cell is replaced by a combo box cell bound to
            ' the allowed values. It is then set to the entry that matches the old value ignoring
            ' case, or to the first entry when nothing matches.
            If Typ_Wartosci = "ListBox".ToUpper Then
                Dim Wartosc_Cell = DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                Dim Cbx As New DataGridViewComboBoxCell With {.DataSource = Wartosc_Check, .Value = Wartosc_Cell}
                Cbx.FlatStyle = FlatStyle.Flat
                Cbx.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex) = Cbx
                Dim Ip As Integer = 0

                For Each Wartosc As String In DirectCast(Wartosc_Check, String())
                    If Wartosc.Trim.ToUpper = Wartosc_Cell.ToString.Trim.ToUpper Then
                        Exit For
                    End If
                    Ip += 1
                Next

                ' With Tak, Nie and an old value of nie, the loop stops at index 1 and the cell
                ' gets Nie. With an old value of x, it runs to 2, which equals the length, so
                ' index 0 gives Tak.
                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = DirectCast(Wartosc_Check, String())(IIf(Ip < DirectCast(Wartosc_Check, String()).Length, Ip, 0)).Trim

            ElseIf Typ_Wartosci = "String".ToUpper Then
                Pusta_Operacja()
            ElseIf Typ_Wartosci = "CheckBoxList".ToUpper Then
                ' For a CheckBoxList parameter, inline editing is cancelled and a
                ' JK_Form_CheckedListBox dialog is shown instead.
                Dim Check_Box_List As New JK_Form_CheckedListBox With {.Form_Text = "Wybierz opcje"}
                Check_Box_List.WlasneZapisywanieDanych = True
                If DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).ReadOnly = False Then
                    Dim ListaWartosci As New List(Of String)
                    ' The current value is split on semicolons, uppercased and trimmed, so KB; kp
                    ' gives KB and KP. Each allowed value is pre-checked when its uppercased,
                    ' trimmed form is in that list.
                    ListaWartosci.AddRange(DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.ToUpper.Split(";"))
                    For I As Integer = 0 To ListaWartosci.Count - 1
                        ListaWartosci(I) = ListaWartosci(I).Trim
                    Next


                    For Each Wartosc In Wartosc_Check
                        Dim In_Item As Integer
                        If TypeOf Wartosc Is String Then
                            In_Item = Check_Box_List.Item_Add(New ListItem With {.Value = Wartosc, .Name = Wartosc}, ListaWartosci.Contains(Wartosc.ToString.ToUpper.Trim))
                        ElseIf TypeOf Wartosc Is Array Then
                            ' An allowed value may also be an array: element 0 is the value
                            ' matched against the cell, and element 1 is the name shown.
                            In_Item = Check_Box_List.Item_Add(New ListItem With {.Value = Wartosc(0), .Name = Wartosc(1)}, ListaWartosci.Contains(Wartosc(0).ToString.ToUpper.Trim))
                        Else

                        End If

                    Next

                End If
                Check_Box_List.CheckedListBox.Sorted = False
                e.Cancel = True

                ' On OK, the Names of the checked items are joined with ";" without spaces and
                ' become the new cell text. On any other result, the cell keeps its value.
                If Check_Box_List.ShowDialog(Me) = DialogResult.OK Then
                    Dim _Items As New List(Of String)
                    For Each _Item As JK_Form_CheckedListBox._Item_Class In Check_Box_List.Item_GetChecked

                        _Items.Add(_Item._Items.Name)
                    Next
                    DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Join(";", _Items)


                End If
                Check_Box_List.Dispose()
                DGV_Dodatkowe.CurrentCell = DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_OPIS")

            End If

        End If
    End Sub

    ''' <summary>
    ''' Handling DataError, even with an empty body, stops the grid from showing its default error
    ''' dialog, so such errors pass without a message.
    ''' </summary>
    Private Sub DGV_Dodatkowe_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGV_Dodatkowe.DataError

    End Sub

    ''' <summary>
    ''' Toggles the SQL password between shown and masked, keeping the state in the button's Tag. A
    ''' Tag of Nothing counts as masked, so the first click shows the text.
    ''' </summary>
    Private Sub Button_Pokaz_Haslo_Click(sender As Object, e As EventArgs) Handles Button_Pokaz_Haslo.Click
        If IsNothing(Button_Pokaz_Haslo.Tag) OrElse Button_Pokaz_Haslo.Tag = False Then
            Button_Pokaz_Haslo.Tag = True
            Button_Pokaz_Haslo.Image = My.Resources.Oko_Otwarte_24x24
            TextBox_Haslo.PasswordChar = ""
        Else
            Button_Pokaz_Haslo.Tag = False
            Button_Pokaz_Haslo.Image = My.Resources.Oko_Zamkniete_24x24
            TextBox_Haslo.PasswordChar = "*"
        End If
    End Sub
    ''' <summary>
    ''' Same toggle, applied to the operator password box with its own button Tag.
    ''' </summary>
    Private Sub Button_Pokaz_Haslo_Operatora_Click(sender As Object, e As EventArgs) Handles Button_Pokaz_Haslo_Operatora.Click
        If IsNothing(Button_Pokaz_Haslo_Operatora.Tag) OrElse Button_Pokaz_Haslo_Operatora.Tag = False Then
            Button_Pokaz_Haslo_Operatora.Tag = True
            Button_Pokaz_Haslo_Operatora.Image = My.Resources.Oko_Otwarte_24x24
            TextBox_Nakladka_Haslo.PasswordChar = ""
        Else
            Button_Pokaz_Haslo_Operatora.Tag = False
            Button_Pokaz_Haslo_Operatora.Image = My.Resources.Oko_Zamkniete_24x24
            TextBox_Nakladka_Haslo.PasswordChar = "*"
        End If
    End Sub

    ''' <summary>
    ''' A click in the default-value column copies the default held in the row Tag back into the
    ''' value cell, then repaints the row.
    ''' </summary>
    Private Sub DGV_Dodatkowe_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe.CellContentClick
        If DGV_Dodatkowe.SelectedCells.Count > 0 Then

            If DGV_Dodatkowe.Columns(e.ColumnIndex).Name = "DGV_Dodatkowe_Wart_Domyslna" Then
                DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_Wartosc").Value = DGV_Dodatkowe.Rows(e.RowIndex).Tag
                DGV_Dodatkowe.InvalidateRow(e.RowIndex)
            End If
        End If

    End Sub

    Private Sub DGV_Dodatkowe_Moduly_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe_Moduly.CellContentClick

    End Sub

    Private Sub DGV_Dodatkowe_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe.CellEndEdit

    End Sub

    ''' <summary>
    ''' Item used by the checklist dialog: Value is what gets matched against the cell, and Name is
    ''' what is shown and saved.
    ''' </summary>
    Public Class ListItem
        Property Name As String
        Property Value As String
        ''' <summary>
        ''' Returning Name makes list controls display the name rather than the type name.
        ''' </summary>
        Public Overrides Function toString() As String
            Return Name
        End Function
    End Class
End Class
