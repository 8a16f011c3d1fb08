' Fills a setup form from registry values when it loads, lets the user test an SQL connection and
' edit extra parameters, and writes every value back to the registry on save. The shared flags
' _Czy_Jest_SQL, _Wspolpraca_Z_Optima and _Wspolpraca_Z_Subiekt decide which fields are shown,
' filled and saved. Load reads the connection and notification fields first and builds the
' parameter grid last. The grid's cell and row Tags carry the allowed values, the default and a
' "new" marker, which the editing, default-restore and module-filter handlers read later. Saving
' validates the notification addresses, writes all keys and closes the form with DialogResult OK.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Environment
Imports ADODB
Imports Microsoft.Win32
Imports System.Net.Mail
''' <summary>
''' Setup dialog. Each field is filled from this application's own registry key first, then from the
''' first matching key found in other applications, and only then from a built-in default. Saving is
''' allowed only after the user has opened both the Powiadomienia tab and the Dodatkowe parametry
''' tab, except on the AUTOINSTALL start, which saves without a user.
''' </summary>
Public Class JK_Form_Log_Serwer
    ''' <summary>
    ''' Set by TabControl1_SelectedIndexChanged, and by Load before the AUTOINSTALL save. Until it
    ''' is True, both the test button and the save button just switch to the Dodatkowe parametry tab.
    ''' </summary>
    Private Czy_Byly_DodatkoweParametry As Boolean = False
    ''' <summary>
    ''' Set by TabControl1_SelectedIndexChanged, and by Load before the AUTOINSTALL save. Until it
    ''' is True, both the test button and the save button just switch to the Powiadomienia tab.
    ''' </summary>
    Private Czy_Byly_Powiadomienia As Boolean = False
    ''' <summary>
    ''' Fields are read in a fixed order: notification addresses, server, instance, database, the
    ''' fields for _Wspolpraca_Z_Optima, timeout, authentication, user and password, then the
    ''' operator fields, and last the parameter grid. The instance is appended to TextBox_Serwer
    ''' after the computer name, so the server block must stay ahead of the instance block.
    ''' </summary>
    Private Sub Form_Log_Serwer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = JK_Ikona_Programu
        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap
        ' The progress bar stays hidden until a connection test runs, both in the test button and
        ' in the AUTOINSTALL path.
        SS_Dolny.Visible = False
        TSSL_ZaplacZaAplikacje.Visible = False
        JK_ProgressBar1.Visible = False

        ' DialogResult starts as None, and the shown code sets it to OK only at the end of a
        ' completed save, so a caller can tell a save from a plain close.
        Me.DialogResult = Windows.Forms.DialogResult.None
        ' Both buttons share the hover handlers from JK_Funkcje_Graficzne.
        AddHandler Me.Button_Zapisz.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Me.Button_Zapisz.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        AddHandler Me.Button_TestujSQL.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Me.Button_TestujSQL.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        ' Without SQL there is no connection to test, so the test button is hidden and saving is
        ' enabled at once; with SQL, Button_Zapisz.Enabled takes the result of
        ' Ustal_Connection_TEST.
        If _Czy_Jest_SQL = False Then
            Me.Button_TestujSQL.Visible = False
            Me.Button_Zapisz.Enabled = True
        End If

        If _Wspolpraca_Z_Optima = False And _Wspolpraca_Z_Subiekt = False Or _Czy_Jest_SQL = False Then
            ' And binds tighter than Or here, so NIP is also added whenever _Czy_Jest_SQL is
            ' False; it is registered before the grid is built at the end of Load, so it is
            ' already in MyApp_Par_Dodatkowe then.
            MyApp_Par_Dodatkowe.AddNew("NIP", "wprowadź NIP firmy", "NIP do licencji", Nothing, Nothing)
        End If

        If JK_Rejestry.Rejestr_Czy_jest("Akresy e-mail dla powiadomień o asyście", False) Then
            ' The own key wins; otherwise the first search result is used trimmed, and a Nothing
            ' or empty result leaves the box as it was.
            Me.TextBox_Powiadomienia.Text = JK_Rejestry.Rejestr_Odczytaj("Akresy e-mail dla powiadomień o asyście", False)
        Else
            Dim S(-1) As String
            S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Akresy e-mail dla powiadomień o asyście", True)
            If IsNothing(S) = False AndAlso S.Length > 0 Then
                Me.TextBox_Powiadomienia.Text = S(0).Trim
            End If
        End If

        If _Czy_Jest_SQL Then
            'SERWER
            'SERWER-LOCALHOST
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Komputer", False) Then
                ' The own key holds only the computer name; any instance is appended further down.
                Me.TextBox_Serwer.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer", False)
            Else
                ' "localhost" is set first, so it remains when the fallback below finds nothing or
                ' throws.
                Me.TextBox_Serwer.Text = "localhost"

                If _Wspolpraca_Z_Optima = True Then

                    Try
                        Dim S(-1) As String
                        S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Komputer", True)
                        If IsNothing(S) = False AndAlso S.Length > 0 Then
                            Me.TextBox_Serwer.Text = S(0).Trim
                            ' Exit Try skips the KonfigConnectStr parsing once another
                            ' application's value has been found.
                            Exit Try
                        End If

                        Dim Serwer2 As String = JK_Rejestry.Rejestr_Odczytaj_FullPath(RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr").ToString.Trim
                        ' Takes the text after the first comma and before the last backslash, e.g.
                        ' "a,B\C" gives "B\C" and then "B"; a value with no backslash is used
                        ' whole.
                        If Serwer2.Trim <> "\" And InStrRev(Serwer2, "\") > 0 Then
                            Serwer2 = Mid(Serwer2, InStr(Serwer2, ",") + 1)
                            Serwer2 = Mid(Serwer2, 1, InStrRev(Serwer2, "\") - 1)
                        End If
                        Me.TextBox_Serwer.Text = Serwer2
                    Catch ex As Exception
                        ' On any failure the server text already set is kept.
                        JK_Michal()
                    End Try
                End If
            End If
            Me.TextBox_Serwer.Text = TextBox_Serwer.Text
            ' An existing but blank Serwer_Instancja key appends nothing and also skips the
            ' "\Optima" fallback, so the computer name is shown alone; save writes "" here for
            ' text without a backslash, which keeps that round trip stable.
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Instancja", False) Then
                If JK_Rejestry.Rejestr_Odczytaj("Serwer_Instancja", False).ToString.Trim <> "" Then
                    Me.TextBox_Serwer.Text = TextBox_Serwer.Text + "\"
                    Me.TextBox_Serwer.Text = Me.TextBox_Serwer.Text + JK_Rejestry.Rejestr_Odczytaj("Serwer_Instancja", False)
                End If
            ElseIf _Wspolpraca_Z_Optima = True Then
                Try
                    Dim S(-1) As String
                    S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Instancja", True)
                    If IsNothing(S) = False AndAlso S.Length > 0 Then
                        ' An instance found in another application is appended after a backslash.
                        Me.TextBox_Serwer.Text = TextBox_Serwer.Text + "\" + S(0).Trim
                    Else
                        Dim Serwer2 As String = JK_Rejestry.Rejestr_Odczytaj_FullPath(RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr").ToString.Trim
                        If Serwer2.Trim <> "\" And InStrRev(Serwer2, "\") > 0 Then
                            ' Here the text after the first backslash and before the last comma is
                            ' taken, e.g. "a,B\C,d" gives "C,d" and then "C"; with no backslash
                            ' nothing is appended, and with no comma after it Mid throws on a
                            ' negative length, so the catch appends "\Optima".
                            Serwer2 = Mid(Serwer2, InStr(Serwer2, "\") + 1)
                            Serwer2 = Mid(Serwer2, 1, InStrRev(Serwer2, ",") - 1)
                            Me.TextBox_Serwer.Text = TextBox_Serwer.Text + "\" + Serwer2
                        End If
                    End If
                Catch ex As Exception
                    Me.TextBox_Serwer.Text = TextBox_Serwer.Text + "\Optima"
                End Try

            Else
                ' With no instance key and the flag False, "localhost" becomes "localhost\Optima".
                Me.TextBox_Serwer.Text = TextBox_Serwer.Text + "\Optima"
            End If

            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza", False) Then
                Me.TextBox_Baza.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza", False)
            Else
                Dim S(-1) As String
                S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza", True)
                If IsNothing(S) = False AndAlso S.Length > 0 Then
                    Me.TextBox_Baza.Text = S(0).Trim
                Else
                    ' "CDN_Demo" is used only when neither the own key nor any other application
                    ' has Serwer_Baza.
                    Me.TextBox_Baza.Text = "CDN_Demo"
                End If
            End If

            ' The HASP, acronym and configuration-database fields are filled only for
            ' _Wspolpraca_Z_Optima and hidden otherwise, yet save writes their text in both cases.
            If _Wspolpraca_Z_Optima = True Then
                'serwer_HASP
                'Baza_Akronim
                'serwer_Konfiguracja

                If JK_Rejestry.Rejestr_Czy_jest("Serwer_HASP", False) Then
                    Me.TextBox_HASP.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_HASP", False)
                Else
                    Dim S(-1) As String
                    S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_HASP", True)
                    If IsNothing(S) = False AndAlso S.Length > 0 Then
                        Me.TextBox_HASP.Text = S(0).Trim
                    Else
                        Me.TextBox_HASP.Text = ""
                    End If
                End If

                If JK_Rejestry.Rejestr_Czy_jest("Serwer_Baza_Akronim", False) Then
                    Me.TextBox_Baza_Akronim.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim", False)
                Else
                    Dim S(-1) As String
                    S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Baza_Akronim", True)
                    If IsNothing(S) = False AndAlso S.Length > 0 Then
                        Me.TextBox_Baza_Akronim.Text = S(0).Trim
                    Else
                        Me.TextBox_Baza_Akronim.Text = "Demo"
                    End If
                End If

                If JK_Rejestry.Rejestr_Czy_jest("Serwer_Konfiguracja", False) Then
                    Me.TextBox_Baza_KNF.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_Konfiguracja", False)
                Else
                    Try
                        Dim S(-1) As String
                        S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Konfiguracja", True)
                        If IsNothing(S) = False AndAlso S.Length > 0 Then
                            Me.TextBox_Baza_KNF.Text = S(0).Trim
                        Else
                            ' Takes the text after the first colon up to the first comma, e.g.
                            ' "x:DB,y" gives "DB,y" and then "DB"; with no comma Mid throws on a
                            ' negative length and the catch uses "CDN_KNF_Konfiguracja".
                            Dim Baza2 As String = JK_Rejestry.Rejestr_Odczytaj_FullPath(RegistryHive.CurrentUser, "Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", "KonfigConnectStr").ToString.Trim
                            Baza2 = Mid(Baza2, InStr(Baza2, ":") + 1)
                            Baza2 = Mid(Baza2, 1, InStr(Baza2, ",") - 1)
                            Me.TextBox_Baza_KNF.Text = Baza2
                        End If
                    Catch ex As Exception
                        Me.TextBox_Baza_KNF.Text = "CDN_KNF_Konfiguracja"
                    End Try
                End If
            Else

                Me.Label_HASP.Visible = False
                Me.TextBox_HASP.Visible = False
                Me.TextBox_Baza_KNF.Visible = False
                Label_Baza_konfiguracyjna.Visible = False
                Me.TextBox_Baza_Akronim.Visible = False
                Me.Label4.Visible = False
            End If


            'Serwer_SQL_CommandTimeout
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_SQL_CommandTimeout", False) Then
                ' The stored text is converted to the NumericUpDown value.
                Me.NumericUpDown1.Value = JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout", False)
            Else
                Dim S(-1) As String
                S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_SQL_CommandTimeout", True)
                If IsNothing(S) = False AndAlso S.Length > 0 Then
                    ' Blank text from another application gives 0, any other text is converted;
                    ' with no value anywhere the string "15" converts to 15.
                    Me.NumericUpDown1.Value = IIf(S(0).Trim = "", 0, S(0).Trim)
                Else
                    Me.NumericUpDown1.Value = "15"
                End If
            End If

            'Serwer_Integrated_Security
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Integrated_Security", False) Then
                ' The stored value is compared with the string "True"; any other text, including
                ' "False", selects SQL authentication.
                If JK_Rejestry.Rejestr_Odczytaj("Serwer_Integrated_Security", False) = "True" Then
                    Me.RadioButton_NT.Checked = True
                    ' The global _Serwer_Integrated_Security follows the radio buttons only here;
                    ' save writes RadioButton_NT.Checked rather than this global.
                    _Serwer_Integrated_Security = True
                Else
                    Me.RadioButton_SQL.Checked = True
                    _Serwer_Integrated_Security = False
                End If
            Else
                Dim S(-1) As String
                S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Integrated_Security", True)
                If IsNothing(S) = False AndAlso S.Length > 0 Then
                    If S(0).Trim = "True" Then
                        Me.RadioButton_NT.Checked = True
                        _Serwer_Integrated_Security = True
                    Else
                        Me.RadioButton_SQL.Checked = True
                        _Serwer_Integrated_Security = False
                    End If
                Else
                    ' With no value anywhere, Windows authentication is the default.
                    Me.RadioButton_NT.Checked = True
                    _Serwer_Integrated_Security = True
                End If
            End If

            'Serwer_User
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_User", False) Then
                Me.TextBox_User.Text = JK_Rejestry.Rejestr_Odczytaj("Serwer_User", False)
            Else
                Dim S(-1) As String
                S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_User", True)
                If IsNothing(S) = False AndAlso S.Length > 0 Then
                    Me.TextBox_User.Text = S(0).Trim
                Else
                    Me.TextBox_User.Text = ""
                End If
            End If

            'Serwer_Haslo
            If JK_Rejestry.Rejestr_Czy_jest("Serwer_Haslo", False) Then
                ' Stored passwords pass through JK_Kr with False when read, the counterpart of the
                ' True that save passes when writing them.
                Me.TextBox_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo", False), False, "")
            Else
                Dim S(-1) As String
                S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Serwer_Haslo", True)
                If IsNothing(S) = False AndAlso S.Length > 0 Then
                    Me.TextBox_Haslo.Text = JK_Kr(S(0).Trim, False, "")
                Else
                    Me.TextBox_Haslo.Text = ""
                End If
            End If
        Else
            ' Without SQL, disposing the server tab page removes it from the tab control.
            Me.TabPage_Serwer.Dispose()
        End If

        If _Czy_Jest_SQL Then
            ' Cleared first, so the operator fields stay blank when none of the branches below
            ' fills them.
            Me.TextBox_Nakladka_Operator.Text = ""
            Me.TextBox_Nakladka_Haslo.Text = ""
            '<JK_Rejestry>
            If _Wspolpraca_Z_Optima Then
                ' Only the presence of the own Wspolpraca_Z_Optima key is tested, not its value.
                If JK_Rejestry.Rejestr_Czy_jest("Wspolpraca_Z_Optima", False) Then
                    Me.TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                    Me.TextBox_Nakladka_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                Else
                    Dim S(-1) As String
                    ' Another application's Wspolpraca_Z_Optima key only has to exist, and its
                    ' value is not read; if it is missing the operator fields stay blank.
                    S = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Wspolpraca_Z_Optima", True)
                    If IsNothing(S) = False AndAlso S.Length > 0 Then
                        If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Operator", False) Then
                            Me.TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                        Else
                            Dim S2(-1) As String
                            S2 = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Operator", True)
                            If IsNothing(S2) = False AndAlso S2.Length > 0 Then
                                Me.TextBox_Nakladka_Operator.Text = S2(0).Trim
                            Else
                                Me.TextBox_Nakladka_Operator.Text = ""
                            End If
                        End If
                        If JK_Rejestry.Rejestr_Czy_jest("Nakladka_Haslo", False) Then
                            Me.TextBox_Nakladka_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                        Else
                            Dim S2(-1) As String
                            S2 = JK_Rejestry.Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia("Nakladka_Haslo", True)
                            If IsNothing(S2) = False AndAlso S2.Length > 0 Then
                                Me.TextBox_Nakladka_Haslo.Text = JK_Kr(S2(0).Trim, False, "")
                            Else
                                Me.TextBox_Nakladka_Haslo.Text = ""
                            End If
                        End If
                    End If
                End If
                '</JK_Rejestry>
            End If

            ' The own Wspolpraca_Z_Subiekt key overrides the shared flag, and when it is True its
            ' operator values replace anything filled above.
            If JK_Rejestry.Rejestr_Czy_jest("Wspolpraca_Z_Subiekt", False) Then
                _Wspolpraca_Z_Subiekt = JK_Rejestry.Rejestr_Odczytaj("Wspolpraca_Z_Subiekt", False)
                If _Wspolpraca_Z_Subiekt Then
                    Me.TextBox_Nakladka_Operator.Text = JK_Rejestry.Rejestr_Odczytaj("Nakladka_Operator", False)
                    Me.TextBox_Nakladka_Haslo.Text = JK_Kr(JK_Rejestry.Rejestr_Odczytaj("Nakladka_Haslo", False), False, "")
                End If
            End If


            ' The operator fields are editable only while either flag is set, which is also the
            ' only case in which save writes them.
            Me.TextBox_Nakladka_Operator.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt
            Me.TextBox_Nakladka_Haslo.Enabled = _Wspolpraca_Z_Optima Or _Wspolpraca_Z_Subiekt
            If Me.DGV_Dodatkowe.Visible = False And _Wspolpraca_Z_Optima = False And _Wspolpraca_Z_Subiekt = False Then
                Me.TabPage_Dodatkowe.Hide()
            End If
        Else
            Me.TextBox_Nakladka_Operator.Visible = False
            Me.Label_Nakladka_Operator.Visible = False
            Me.TextBox_Nakladka_Haslo.Visible = False
            Me.Label_Nakladka_Haslo.Visible = False
            Me.Button_Pokaz_Haslo_Operatora.Visible = False
            ' Without SQL the operator controls are hidden and the grid takes the whole container.
            Me.DGV_Dodatkowe.Dock = DockStyle.Fill
        End If

        ' Runs after every field and after the NIP entry above, so the grid receives all
        ' registered parameters.
        Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()

        ' With the AUTOINSTALL command line, the connection is tested passing False where the
        ' button passes True, and the save handler is then called directly. A direct call ignores
        ' Button_Zapisz.Enabled, and no user visits the tabs, so both tab flags are set first; the
        ' handler's own address check still applies.
        If _Czy_Jest_SQL AndAlso Command() = "AUTOINSTALL" Then
            JK_ProgressBar1.Visible = True
            JK_ProgressBar1.Refresh()
            Me.Refresh()
            Me.Button_Zapisz.Enabled = Ustal_Connection_TEST(Me.TextBox_Serwer.Text.Trim, Me.RadioButton_NT.Checked, Me.TextBox_User.Text.Trim, Me.TextBox_Haslo.Text.Trim, Me.TextBox_Baza.Text.Trim, Me.TextBox_Baza_KNF.Text.Trim, False, Me.TextBox_Baza_Akronim.Text.Trim)
            JK_ProgressBar1.Visible = False
            Czy_Byly_Powiadomienia = True
            Czy_Byly_DodatkoweParametry = True
            Button_Zapisz_Click(sender, e)
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when this button is unchecked, so choosing Windows authentication
    ''' disables the user and password group.
    ''' </summary>
    Private Sub RadioButton_SQL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_SQL.CheckedChanged
        Me.GroupBox1.Enabled = Me.RadioButton_SQL.Checked
    End Sub

    ''' <summary>
    ''' Both tab flags must be set before a test runs; until then a click only switches tabs,
    ''' Powiadomienia first, and the test result decides whether Button_Zapisz is enabled.
    ''' </summary>
    Private Sub Button_TestujSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_TestujSQL.Click

        If Czy_Byly_Powiadomienia = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub
        End If

        If Czy_Byly_DodatkoweParametry = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
            Exit Sub
        End If

        ' The progress bar is shown and repainted before the test call, so it is visible while the
        ' test runs.
        JK_ProgressBar1.Visible = True
        JK_ProgressBar1.Refresh()
        Me.Refresh()
        Me.Button_Zapisz.Enabled = Ustal_Connection_TEST(Me.TextBox_Serwer.Text.Trim, Me.RadioButton_NT.Checked, Me.TextBox_User.Text.Trim, Me.TextBox_Haslo.Text.Trim, Me.TextBox_Baza.Text.Trim, Me.TextBox_Baza_KNF.Text.Trim, True, Me.TextBox_Baza_Akronim.Text.Trim)
        JK_ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Checks run in order: tab flags, non-blank addresses, address format; the first failing check
    ''' switches tabs and returns before any key is written.
    ''' </summary>
    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click

        If Czy_Byly_Powiadomienia = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub
        End If
        If Czy_Byly_DodatkoweParametry = False Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Dodatkowe"))
            Exit Sub
        End If
        If TextBox_Powiadomienia.Text.Trim = "" Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub

        End If
        If TextBox_Powiadomienia.Text.Trim = "" Then
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            Exit Sub

        End If
        Try
            Dim Tst As MailAddress
            ' Each non-blank part split on ";" is parsed by MailAddress, which throws
            ' FormatException on a bad format; the parsed object is discarded, e.g. "A; B" checks
            ' "A" and "B".
            For Each Adres As String In TextBox_Powiadomienia.Text.Trim.Split(";"c)
                If Adres.Trim <> "" Then Tst = New MailAddress(Adres.Trim)
            Next
        Catch ex As System.FormatException
            TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" + TextBox_Powiadomienia.Text.Trim, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Exit Sub
        End Try

        If _Czy_Jest_SQL Then
            ' The server text is split at the first backslash: "SRV\INST" stores computer "SRV"
            ' and instance "INST", while text with no backslash, or "\" alone, is stored whole as
            ' the computer with "" as the instance.
            If Me.TextBox_Serwer.Text.Trim <> "\" And Not InStr(Me.TextBox_Serwer.Text.Trim(), "\") = 0 Then
                JK_Rejestry.Rejestr_Zapisz("Serwer_Instancja", Mid(Me.TextBox_Serwer.Text.Trim(), InStr(Me.TextBox_Serwer.Text.Trim(), "\") + 1), False)
                JK_Rejestry.Rejestr_Zapisz("Serwer_Komputer", Mid(Me.TextBox_Serwer.Text.Trim(), 1, InStr(Me.TextBox_Serwer.Text.Trim(), "\") - 1), False)
            Else
                JK_Rejestry.Rejestr_Zapisz("Serwer_Instancja", "", False)
                JK_Rejestry.Rejestr_Zapisz("Serwer_Komputer", Me.TextBox_Serwer.Text.Trim, False)

            End If
            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza", Me.TextBox_Baza.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", Me.TextBox_Baza_Akronim.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_SQL_CommandTimeout", Me.NumericUpDown1.Value.ToString, False)
            ' The HASP text is stored without trimming, unlike the other fields.
            JK_Rejestry.Rejestr_Zapisz("Serwer_HASP", Me.TextBox_HASP.Text, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_Konfiguracja", Me.TextBox_Baza_KNF.Text.Trim, False)
            ' A Boolean is passed here; Load tests the stored value against "True".
            JK_Rejestry.Rejestr_Zapisz("Serwer_Integrated_Security", Me.RadioButton_NT.Checked, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_User", Me.TextBox_User.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("Serwer_Haslo", JK_Kr(Me.TextBox_Haslo.Text.Trim, True, ""), False)
        End If
        ' The address text is written as it stands, after any normalisation done by the LostFocus
        ' handler.
        JK_Rejestry.Rejestr_Zapisz("Akresy e-mail dla powiadomień o asyście", Me.TextBox_Powiadomienia.Text, False)

        ' These server keys and the update-type flag are written with fixed values on each save,
        ' whatever the user entered.
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW1", "ftp://ftp.updates1.example/Aplikacje/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW3", "ftp://ftp.updates2.example/Aplikacje/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_WWW2", "ftp://ftp.updates2.example/Wspolny/", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_Lokalny", "", False)
        JK_Rejestry.Rejestr_Zapisz("Serwer_Rodzaj_Aktualizacji", False, False)

        If _Czy_Jest_SQL Then
            ' The Wspolpraca_Z_Subiekt value written here may be the one Load read from the own
            ' key.
            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Optima", _Wspolpraca_Z_Optima, False)

            JK_Rejestry.Rejestr_Zapisz("Wspolpraca_Z_Subiekt", _Wspolpraca_Z_Subiekt, False)

            ' The operator name and its password, passed through JK_Kr with True, are saved only
            ' while either flag is set; otherwise both keys are overwritten with "".
            If _Wspolpraca_Z_Optima = True Or _Wspolpraca_Z_Subiekt = True Then
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", Me.TextBox_Nakladka_Operator.Text.Trim, False)
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", JK_Kr(Me.TextBox_Nakladka_Haslo.Text.Trim, True, ""), False)
            Else
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", "", False)
                JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", "", False)
            End If

        End If


        Dim i As DataGridViewRow
        ' Each row is saved under the first line of its OPIS cell as the registry key name. A missing
        ' value becomes "" through the concatenation.
        For Each i In Me.DGV_Dodatkowe.Rows
            Try
                ' Klucz_Parametru drops the replaced-parameter text that Load may have appended
                ' after the description, e.g. "Ścieżka do plików LOG" followed by a line break and
                ' more text is saved under "Ścieżka do plików LOG".
                JK_Rejestry.Rejestr_Zapisz(Klucz_Parametru(CType(i.Cells("DGV_Dodatkowe_OPIS").Value, String)), i.Cells("DGV_Dodatkowe_Wartosc").Value & "", False)
            Catch ex As Exception
                ' If reading the cell or writing fails, the same key is written again with "".
                JK_Rejestry.Rejestr_Zapisz(Klucz_Parametru(CType(i.Cells("DGV_Dodatkowe_OPIS").Value, String)), "", False)
            End Try
        Next i

        ' JK_Ustaw_Path_Aplikacji runs after all keys are written; setting DialogResult on a modal
        ' form also ends it, and Close covers the non-modal case.
        JK_Ustaw_Path_Aplikacji()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns the text before the first vbNewLine; Nothing or text without a line break comes back
    ''' unchanged, e.g. "A" &amp; vbNewLine &amp; "B" gives "A".
    ''' </summary>
    Private Function Klucz_Parametru(ByVal Opis As String) As String
        If IsNothing(Opis) OrElse InStr(Opis, vbNewLine) = 0 Then Return Opis
        Return Mid(Opis, 1, InStr(Opis, vbNewLine) - 1)
    End Function

    Private Sub Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par_New()

        JK_Stop("Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par2")


        ' Each entry gets a description, a default value, group "Inne" and, for the yes/no items,
        ' an array of allowed values that CellBeginEdit later turns into a combo list.
        MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Kasuj statusy informacyjne starsze niż (ilość dni)", "14", "Inne", Nothing)
        MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Czy w statusie pokazywać informacje techniczne <Tak/Nie>", "Nie", "Inne", {"Tak", "Nie"})
        MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Czy używać komunikatów głosowych (wymagane głośniki) <Tak/Nie>", "Nie", "Inne", {"Tak", "Nie"})
        MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "Inne", Nothing)
        MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Czy używać nowego okna statusu <Tak/Nie>", "Nie", "Inne", {"Tak", "Nie"})

        ' Two more parameters are registered only while _Wspolpraca_Z_Optima is set.
        If _Wspolpraca_Z_Optima Then
            MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;KP", "Inne", Nothing)
            MyApp_Par_Dodatkowe.Dodaj_Jezeli_Nie_Ma("Aktualizuj Operatora dla Aplikacji valrelio zalogowany do Opimy jest inny <Tak/Nie>", "Nie", "Inne", {"Tak", "Nie"})
        End If

        ' A Nothing parameter list hides the grid and adds no rows.
        If Not IsNothing(MyApp_Par_Dodatkowe.Par_Dodatkowe) Then
            Dim JestCoNowego As Boolean = False
            Dim JestGrupowanie As Boolean

            JestGrupowanie = MyApp_Par_Dodatkowe.CzyJestGrupowanie
            Me.DGV_Dodatkowe.Visible = True
            For Each _Par As JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy In MyApp_Par_Dodatkowe.Par_Dodatkowe
                Dim R As Integer
                R = Me.DGV_Dodatkowe.Rows.Add(1)
                ' A blank group becomes "Inne", the same normalisation used when module rows are
                ' matched below.
                Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Modul").Value = IIf(_Par.Grupa.Trim = "", "Inne", _Par.Grupa.Trim)

                ' When the own key is missing but the replaced old parameter's key exists, the
                ' description cell also lists the old name and value after line breaks, which
                ' Klucz_Parametru strips again on save.
                If JK_Rejestry.Rejestr_Czy_jest(_Par.Opis, False) = False Then
                    If Not IsNothing(_Par.ZastepowanyStaryParametr) Then
                        If JK_Rejestry.Rejestr_Czy_jest(_Par.ZastepowanyStaryParametr, False) Then
                            Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_OPIS").Value = _Par.Opis & vbNewLine & vbNewLine & "Poprzedni parametr:" & vbNewLine & _Par.ZastepowanyStaryParametr & vbNewLine & vbNewLine & "Poprzednia wartość:" & vbNewLine & JK_Rejestry.Rejestr_Odczytaj(_Par.ZastepowanyStaryParametr, False)
                        Else
                            Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_OPIS").Value = _Par.Opis
                        End If
                    Else
                        Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_OPIS").Value = _Par.Opis
                    End If
                Else
                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_OPIS").Value = _Par.Opis
                End If

                ' A non-empty allowed-value array is kept in the description cell's Tag for
                ' CellBeginEdit.
                If _Par.Wartosci.Length > 0 Then
                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_OPIS").Tag = _Par.Wartosci
                End If
                ' With the own key present, the value comes from the registry, the row Tag keeps
                ' the default for the reset column, and a bell Tag of False marks the row as not
                ' new.
                If JK_Rejestry.Rejestr_Czy_jest(_Par.Opis, False) Then
                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(_Par.Opis, False)
                    Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna

                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.Puste_16x16
                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = False
                Else
                    ' Without the own key the row counts as new (bell Tag True) in every branch;
                    ' the value comes from the replaced parameter when its key exists, else from
                    ' the default.
                    If Not IsNothing(_Par.ZastepowanyStaryParametr) Then
                        If JK_Rejestry.Rejestr_Czy_jest(_Par.ZastepowanyStaryParametr, False) Then
                            If Not IsNothing(_Par.Wartosci) Then
                                Dim JestWycieta As Boolean = False
                                Dim OdczytStarejWartosci As String = JK_Rejestry.Rejestr_Odczytaj(_Par.ZastepowanyStaryParametr, False)
                                ' The old value is kept only if it matches an allowed value,
                                ' ignoring case and outer spaces, and it is stored as read: " nie
                                ' " against {"Tak","Nie"} stays " nie ", while "x" falls back to
                                ' the default; an empty array matches nothing.
                                For Each item As String In _Par.Wartosci
                                    If item.Trim.ToUpper = OdczytStarejWartosci.Trim.ToUpper Then
                                        JestWycieta = True
                                        Exit For
                                    End If
                                Next item
                                If JestWycieta Then
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = OdczytStarejWartosci
                                    Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                                Else
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = _Par.Wartosc_Domyslna
                                    Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                    Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                                End If
                            Else
                                ' With Wartosci Nothing, any old value is taken.
                                Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(_Par.ZastepowanyStaryParametr, False)
                                Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna
                                Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                                Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                            End If

                        Else
                            Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = _Par.Wartosc_Domyslna
                            Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna   'tag przechowuje wartość domyślną
                            Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = True
                        End If
                    Else
                        Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Wartosc").Value = _Par.Wartosc_Domyslna
                        Me.DGV_Dodatkowe.Rows(R).Tag = _Par.Wartosc_Domyslna   'tag przechowuje wartość domyślną
                        Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                        Me.DGV_Dodatkowe.Rows(R).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                    End If

                    ' JestCoNowego decides at the end between the "new parameters" message and
                    ' hiding the bell columns.
                    JestCoNowego = True
                End If

                ' One module row is added per distinct group, compared ignoring case.
                If JestGrupowanie = True Then
                    Dim Istnieje As Boolean = False
                    For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                        If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.Trim.ToUpper = IIf(_Par.Grupa.Trim = "", "Inne", _Par.Grupa.Trim).ToUpper Then
                            Istnieje = True
                            Exit For
                        End If
                    Next
                    If Istnieje = False Then
                        Dim r_ As Integer = Me.DGV_Dodatkowe_Moduly.Rows.Add(1)
                        Me.DGV_Dodatkowe_Moduly.Rows(r_).Cells("DGV_Dodatkowe_Moduly_Modul").Value = IIf(_Par.Grupa.Trim = "", "Inne", _Par.Grupa.Trim)
                        Me.DGV_Dodatkowe_Moduly.Rows(r_).Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    End If
                End If

            Next _Par

            '<JK_MODULY>

            If JestGrupowanie = False Or Me.DGV_Dodatkowe_Moduly.Rows.Count <= 1 Then
                ' With no grouping or fewer than two module rows, the module list is collapsed and
                ' the filter below is not applied.
                SplitContainer1.Panel1Collapsed = True
            Else
                ' A module gets the bell when any grid row of its group is new.
                For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                    _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    For Each _Par_ As DataGridViewRow In Me.DGV_Dodatkowe.Rows
                        If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = _Par_.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper And _Par_.Cells("DGV_Dodatkowe_Dzwonek").Tag = True Then
                            _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            Exit For
                        End If
                    Next
                Next
                ' Selecting the first module and calling Ustaw_DGV_Dodatkowe shows only that
                ' group's rows when the form opens.
                DGV_Dodatkowe_Moduly.Rows(0).Selected = True
                Ustaw_DGV_Dodatkowe()
            End If

            If JestCoNowego = True Then
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Dodano nowe parametry!||Sprawdź ich ustawienia!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, 20, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Else
                ' No row is new, so both bell columns are hidden.
                Me.DGV_Dodatkowe.Columns("DGV_Dodatkowe_Dzwonek").Visible = False
                Me.DGV_Dodatkowe_Moduly.Columns("DGV_Dodatkowe_Moduly_Dzwonek").Visible = False
            End If
        Else

            Me.DGV_Dodatkowe.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Adds an entry to DGV_Par_Dodatkowe_Old only when no entry has the same name, compared
    ''' trimmed and ignoring case. _Tag carries the allowed values separated by ";".
    ''' </summary>
    Private Sub DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma(ByVal _Nazwa As String, ByVal _Wartosc As String, ByVal _Grupowanie As String, Optional ByVal _Tag As String = Nothing)
        ' The list is created on the first call, so that call skips the name search and adds; each
        ' entry is a four-string array of name, value, group and tag.
        Dim Czy_Brak_w_Tablicy As Boolean = True

        If IsNothing(DGV_Par_Dodatkowe_Old) = True Then
            DGV_Par_Dodatkowe_Old = New System.Collections.ArrayList
        Else
            Dim S As Object
            For Each S In DGV_Par_Dodatkowe_Old
                If S(0).ToString.Trim.ToUpper = _Nazwa.ToString.Trim.ToUpper Then
                    Czy_Brak_w_Tablicy = False
                    Exit For
                End If
            Next
        End If
        If Czy_Brak_w_Tablicy Then
            DGV_Par_Dodatkowe_Old.Add({_Nazwa, _Wartosc, _Grupowanie, _Tag})
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid from DGV_Par_Dodatkowe_Old, whose tags are ";"-separated strings split into
    ''' arrays here; entries with three or more elements use their own group, shorter ones use
    ''' "Inne", and a row is new exactly when its own key is missing.
    ''' </summary>
    Private Sub Odczytaj_I_Dodaj_Wiersz_Parametrow_Dodatkowych_Par()

        DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Czy w statusie pokazywać informacje techniczne <Tak/Nie>", "Nie", "Inne", "Tak;Nie")
        DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Czy używać komunikatów głosowych (wymagane głośniki) <Tak/Nie>", "Nie", "Inne", "Tak;Nie")
        DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Ścieżka do plików LOG", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "Inne", Nothing)
        DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Czy używać nowego okna statusu <Tak/Nie>", "Nie", "Inne", "Tak;Nie")

        If _Wspolpraca_Z_Optima Then
            DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;KP", "Inne", Nothing)
            DGV_Par_Dodatkowe_Dodaj_Jezeli_Nie_Ma("Aktualizuj Operatora dla Aplikacji valrelio zalogowany do Opimy jest inny <Tak/Nie>", "Nie", "Inne", "Tak;Nie")
        End If

        If Not IsNothing(DGV_Par_Dodatkowe_Old) Then
            Dim JestCoNowego As Boolean = False

            Me.DGV_Dodatkowe.Visible = True
            For Each _Par As String() In DGV_Par_Dodatkowe_Old
                Dim JestjuzModul As Boolean = False
                Dim IndexTags As Integer = -1
                ' Split on a Nothing tag throws and is caught, leaving IndexTags at -1, so only
                ' entries with a tag string get an allowed-value list, e.g. "Tak;Nie" becomes
                ' {"Tak","Nie"}.
                If _Par.Length > 3 Then
                    Try
                        Dim T As Object = _Par(3).Split(";")
                        IndexTags = 3
                    Catch ex As Exception

                    End Try
                End If
                If _Par.Length > 2 Then
                    For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                        If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = _Par(2).ToString.ToUpper Then
                            JestjuzModul = True
                            Exit For
                        End If
                    Next
                    If JestjuzModul = False Then
                        Dim R As Integer = (Me.DGV_Dodatkowe_Moduly.Rows.Add(1))
                        Me.DGV_Dodatkowe_Moduly.Rows(R).Cells("DGV_Dodatkowe_Moduly_Modul").Value = _Par(2).ToString
                        Me.DGV_Dodatkowe_Moduly.Rows(R).Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    End If
                    Dim R2 As Integer = (Me.DGV_Dodatkowe.Rows.Add(1))
                    Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_OPIS").Value = _Par(0)
                    If IndexTags > -1 Then
                        Try
                            Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_OPIS").Tag = _Par(IndexTags).Split(";")
                        Catch ex As Exception
                            JK_Michal()
                        End Try
                    End If

                    ' The value, default and bell rules match the other fill routine, without the
                    ' replaced-parameter lookup.
                    If JK_Rejestry.Rejestr_Czy_jest(_Par(0), False) Then
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(_Par(0), False)
                        Me.DGV_Dodatkowe.Rows(R2).Tag = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.Puste_16x16
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Tag = False
                    Else

                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Wartosc").Value = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Tag = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                        JestCoNowego = True
                    End If
                    Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Modul").Value = _Par(2).ToString
                Else
                    ' Entries with fewer than three elements are grouped under "Inne", whose
                    ' module row is created once.
                    For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                        If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = "Inne".ToString.ToUpper Then
                            JestjuzModul = True
                            Exit For
                        End If
                    Next
                    If JestjuzModul = False Then
                        Dim R As Integer = (Me.DGV_Dodatkowe_Moduly.Rows.Add(1))
                        Me.DGV_Dodatkowe_Moduly.Rows(R).Cells("DGV_Dodatkowe_Moduly_Modul").Value = "Inne"
                        Me.DGV_Dodatkowe_Moduly.Rows(R).Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    End If
                    Dim R2 As Integer = (Me.DGV_Dodatkowe.Rows.Add(1))
                    Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_OPIS").Value = _Par(0)
                    If IndexTags > -1 Then
                        Try
                            Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_OPIS").Tag = _Par(IndexTags).Split(";")
                        Catch ex As Exception
                            JK_Michal()
                        End Try
                    End If

                    If JK_Rejestry.Rejestr_Czy_jest(_Par(0), False) Then
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Wartosc").Value = JK_Rejestry.Rejestr_Odczytaj(_Par(0), False)
                        Me.DGV_Dodatkowe.Rows(R2).Tag = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.Puste_16x16
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Tag = False
                    Else

                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Wartosc").Value = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Tag = _Par(1)
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Value = My.Resources.DZWONEK_16x16
                        Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Dzwonek").Tag = True

                        JestCoNowego = True
                    End If
                    Me.DGV_Dodatkowe.Rows(R2).Cells("DGV_Dodatkowe_Modul").Value = "Inne"
                End If
            Next _Par

            '<JK_MODULY>
            Dim JestSam As Boolean = True
            ' JestSam stays True only when every module row is "Inne", which also collapses the
            ' module list.
            For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper <> "Inne".ToString.ToUpper Then
                    JestSam = False
                    Exit For
                End If

            Next

            If JestSam Or Me.DGV_Dodatkowe_Moduly.Rows.Count <= 1 Then
                SplitContainer1.Panel1Collapsed = True
            Else
                For Each _Par_Modul As DataGridViewRow In Me.DGV_Dodatkowe_Moduly.Rows
                    _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.Puste_16x16
                    For Each _Par_ As DataGridViewRow In Me.DGV_Dodatkowe.Rows
                        If _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = _Par_.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper And _Par_.Cells("DGV_Dodatkowe_Dzwonek").Tag = True Then
                            _Par_Modul.Cells("DGV_Dodatkowe_Moduly_Dzwonek").Value = My.Resources.DZWONEK_16x16
                            Exit For
                        End If
                    Next
                Next
                DGV_Dodatkowe_Moduly.Rows(0).Selected = True
                Ustaw_DGV_Dodatkowe()
            End If

            If JestCoNowego = True Then
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Dodano nowe parametry!||Sprawdź ich ustawienia!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, 20, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Else
                Me.DGV_Dodatkowe.Columns("DGV_Dodatkowe_Dzwonek").Visible = False
                Me.DGV_Dodatkowe_Moduly.Columns("DGV_Dodatkowe_Moduly_Dzwonek").Visible = False
            End If
        Else

            Me.DGV_Dodatkowe.Visible = False
        End If

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The flags are set by comparing the tab caption text exactly; this handler and Load only
        ' ever set them to True, so one visit to each tab is enough.
        If CType(sender, TabControl).SelectedTab.Text = "Dodatkowe parametry" Then Czy_Byly_DodatkoweParametry = True
        If CType(sender, TabControl).SelectedTab.Text = "Powiadomienia" Then Czy_Byly_Powiadomienia = True

    End Sub

    Private Sub TextBox_Powiadomienia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Powiadomienia.LostFocus
        Try
            ' Spaces and commas become separators, e.g. "A, B" becomes "A,;B", then "A; ;B", and
            ' after dropping blank parts "A; B"; line breaks are treated like commas.
            Dim S As String = Me.TextBox_Powiadomienia.Text.Trim.Replace(" ", ";").Replace(",", "; ").Replace(vbCrLf, "; ").Replace(vbCr, "; ").Replace(vbLf, "; ")

            Dim O() As String = S.Split(";")
            S = ""
            Dim ni As String
            For Each ni In O
                If ni.Trim <> "" Then
                    S = S & IIf(S.Trim <> "", "; ", "") & ni.Trim
                End If
            Next

            Me.TextBox_Powiadomienia.Text = S
            Dim Tst As MailAddress
            ' The normalised text is checked as in save; a bad address switches to the tab and
            ' shows the message, while any other exception is swallowed by the outer Try.
            Try
                For Each Adres As String In Me.TextBox_Powiadomienia.Text.Split(";"c)
                    If Adres.Trim <> "" Then Tst = New MailAddress(Adres.Trim)
                Next
            Catch ex As System.FormatException
                TabControl1.SelectTab(TabControl1.TabPages("TabPage_Powiadomienia"))
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" + TextBox_Powiadomienia.Text, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                Exit Sub
            End Try
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Every selection change in the module list refilters the parameter grid.
    ''' </summary>
    Private Sub DGV_Dodatkowe_Moduly_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV_Dodatkowe_Moduly.SelectionChanged

        Ustaw_DGV_Dodatkowe()
    End Sub


    ''' <summary>
    ''' Shows only the grid rows whose group equals the selected module, ignoring case; with no
    ''' module selected, every row is hidden.
    ''' </summary>
    Private Sub Ustaw_DGV_Dodatkowe()

        If Me.DGV_Dodatkowe_Moduly.SelectedRows.Count > 0 Then
            For Each _Par_ As DataGridViewRow In Me.DGV_Dodatkowe.Rows
                If Me.DGV_Dodatkowe_Moduly.SelectedRows(0).Cells("DGV_Dodatkowe_Moduly_Modul").Value.ToString.ToUpper = _Par_.Cells("DGV_Dodatkowe_Modul").Value.ToString.ToUpper Then
                    _Par_.Visible = True
                Else
                    _Par_.Visible = False
                End If
            Next

        Else
            For Each _Par_ As DataGridViewRow In Me.DGV_Dodatkowe.Rows
                _Par_.Visible = False
            Next
        End If

    End Sub
    ''' <summary>
    ''' If the description cell's Tag holds an allowed-value array, the cell being edited is
    ''' replaced by a flat combo cell bound to that array before editing starts.
    ''' </summary>
    Private Sub DGV_Dodatkowe_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DGV_Dodatkowe.CellBeginEdit
        Dim O As Object = DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_OPIS").Tag
        If IsNothing(O) = False Then
            If TypeOf (O) Is Array Then
                Dim Stara As Object = DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

                Dim dgv As New DataGridViewComboBoxCell With {.DataSource = O, .Value = Stara}
                dgv.FlatStyle = FlatStyle.Flat
                dgv.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex) = dgv

                Dim I As Integer = 0
                Dim O2() As String = O
                Dim Jest As Boolean = False
                For I = 0 To O2.Length - 1
                    If O2(I).Trim.ToUpper = Stara.ToString.Trim.ToUpper Then
                        Jest = True
                        Exit For
                    End If
                Next
                DGV_Dodatkowe.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = O2(IIf(Jest, I, 0)).Trim
            End If
        End If
    End Sub
    ''' <summary>
    ''' Attaching a DataError handler stops the grid's default error dialog, so errors such as a
    ''' value missing from a combo list pass silently.
    ''' </summary>
    Private Sub DGV_Dodatkowe_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV_Dodatkowe.DataError

    End Sub
    ''' <summary>
    ''' A Tag of Nothing or False means masked; a click reveals the text by setting PasswordChar
    ''' from the empty string, which becomes the null character and turns masking off, and the next
    ''' click masks again with "*".
    ''' </summary>
    Private Sub Button_Pokaz_Haslo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Pokaz_Haslo.Click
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
    ''' The same toggle applies to the operator password, with its state kept in this button's Tag.
    ''' </summary>
    Private Sub Button_Pokaz_Haslo_Operatora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Pokaz_Haslo_Operatora.Click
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
    ''' Clicking in the DGV_Dodatkowe_Wart_Domyslna column copies the row Tag, the default stored
    ''' when the grid was filled, back into the value cell.
    ''' </summary>
    Private Sub DGV_Dodatkowe_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe.CellContentClick
        If Me.DGV_Dodatkowe.SelectedCells.Count > 0 AndAlso Me.DGV_Dodatkowe.Columns(e.ColumnIndex).Name = "DGV_Dodatkowe_Wart_Domyslna" Then
            Me.DGV_Dodatkowe.Rows(e.RowIndex).Cells("DGV_Dodatkowe_Wartosc").Value = Me.DGV_Dodatkowe.Rows(e.RowIndex).Tag
            DGV_Dodatkowe.InvalidateRow(e.RowIndex)
        End If

    End Sub

    ''' <summary>
    ''' Clicks in the module list need no action; SelectionChanged does the filtering.
    ''' </summary>
    Private Sub DGV_Dodatkowe_Moduly_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DGV_Dodatkowe_Moduly.CellContentClick
    End Sub

End Class
