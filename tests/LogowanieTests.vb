Imports FenmeRia

''' <summary>
''' Behind the start: the operator's login on the tiles and on the list
''' (JK_Logowanie_Do_App), the password change and the settings windows of the main window.
''' </summary>
<Collection("SQL")>
Public Class LogowanieTests
    Implements IDisposable
    Private ReadOnly S As SqlSerwer
    ''' <summary>The demo reminder may come at any time: the user closes it.</summary>
    Private ReadOnly Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Demo.Dispose()
    End Sub

    ''' <summary>Logs Admin in on the tiles, as the main window's start does.</summary>
    Private Shared Sub Zaloguj_Admina(Glowna As Form_Glowna)
        Using K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, SqlSerwer.Haslo_Admina))
            Assert.True(JK_Logowanie_Do_App_Module.JK_Logowanie_Do_App(Glowna))
        End Using
    End Sub

    <Fact>
    Public Sub Logowanie_kafelkami_odrzuca_zle_haslo_i_przyjmuje_dobre()
        Dim Komunikaty As New List(Of String)
        Using Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(
                  Sub(f)
                      Komunikaty.Add(f.Label1.Text)
                      Okna.Kliknij(f, "OK_Button")
                      If f.Label1.Text.Contains("Domyślne hasło dla Admina") Then
                          ' The tiles under the hint: Admin is preselected; first a wrong password
                          ' (its message comes through this handler once the hint is closed).
                          Dim Kafelki = Application.OpenForms.OfType(Of JK_Form_Logowanie_Kafelki)().First(Function(l) l.Visible)
                          Kafelki.BeginInvoke(New Action(Sub()
                                                             Kafelki.TextBox_Haslo.Text = "zle"
                                                             Okna.Kliknij(Kafelki, "Button_OK")
                                                             Kafelki.TextBox_Haslo.Text = SqlSerwer.Haslo_Admina
                                                             Okna.Kliknij(Kafelki, "Button_OK")
                                                         End Sub))
                      End If
                  End Sub)

            Assert.True(JK_Logowanie_Do_App_Module.JK_Logowanie_Do_App(Glowna))

            Assert.Contains(Komunikaty, Function(t) t.Contains("Błędne hasło lub operator !"))
            Assert.Equal("ADMIN", JK_Rejestry.Rejestr_Odczytaj("Operator").ToString.ToUpper)
            Assert.True(Glowna.TSMI_Operatorzy.Available AndAlso Glowna.TSMI_ZmianaHasla.Available AndAlso Glowna.TSMI_Konfiguracja.Available)
        End Using
    End Sub

    <Fact>
    Public Sub Logowanie_lista_operatora_bez_uprawnien_administratora_ukrywa_operatorow_i_konfiguracje()
        ' An operator without the admin parameter (ParamT_1), in the program's table of operators.
        Module_JK_Tabele.Tabela_WykonajPolecenie("delete from JK_Operatorzy where Operator = 'Jan'")
        Module_JK_Tabele.Tabela_Insert("JK_Operatorzy", "Aplikacja, Operator, Haslo, ParamT_1", "'" & GetType(Form_Glowna).Assembly.GetName().Name & "','Jan','" & Module_JK_Funkcje.JK_Kr("jan1", True, "") & "', 'Nie'", "ID", "ID", False)
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, ""))
            ' The login style chosen among the extra parameters of JK_Form_Konfiguracja.
            JK_Rejestry.Rejestr_Zapisz("Logowanie Kafelkami czy Listą rozwijaną ?", "Listą rozwijaną")
            Okna.Gdy_Otwarte(Of JK_Form_Logowanie)(Sub(f)
                                                      f.ComboBox_Operator.Text = "Jan"
                                                      f.TextBox_Haslo.Text = "jan1"
                                                      Okna.Kliknij(f, "Button_OK")
                                                  End Sub)

            Assert.True(JK_Logowanie_Do_App_Module.JK_Logowanie_Do_App(Glowna))

            Assert.Equal("Jan", JK_Rejestry.Rejestr_Odczytaj("Operator"))
            Assert.True(Glowna.TSMI_ZmianaHasla.Available)
            Assert.False(Glowna.TSMI_Operatorzy.Available OrElse Glowna.TSMI_Konfiguracja.Available)
        End Using
    End Sub

    <Fact>
    Public Sub Zmiana_hasla_zapisuje_nowe_haslo_operatora()
        Using Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, SqlSerwer.Haslo_Admina))
            Zaloguj_Admina(Glowna)
            Dim Zmien = Sub(Stare As String, Nowe As String)
                            Okna.Gdy_Otwarte(Of JK_Form_Zmiana_Hasla)(Sub(f)
                                                                         f.TextBox_Haslo_Stare.Text = Stare
                                                                         f.TextBox_Haslo_Nowe1.Text = Nowe
                                                                         f.TextBox_Haslo_Nowe2.Text = Nowe
                                                                         Okna.Kliknij(f, "Button_OK")
                                                                     End Sub)
                            Glowna.TSMI_ZmianaHasla.PerformClick()
                        End Sub
            Dim Haslo_Admina = Function() Module_JK_Tabele.Tabela_Select("Haslo", "JK_Operatorzy", "Operator = 'Admin'").Rows(0)("Haslo")
            Try
                Zmien(SqlSerwer.Haslo_Admina, "Nowe-Hasło")

                Assert.Equal(Module_JK_Funkcje.JK_Kr("Nowe-Hasło", True, ""), Haslo_Admina())
            Finally
                Zmien("Nowe-Hasło", SqlSerwer.Haslo_Admina)
            End Try
            Assert.Equal(Module_JK_Funkcje.JK_Kr(SqlSerwer.Haslo_Admina, True, ""), Haslo_Admina())
        End Using
    End Sub

    <Fact>
    Public Sub Konfiguracja_zapisuje_ustawienia_po_tescie_polaczenia()
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Glowna As New Form_Glowna,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, SqlSerwer.Haslo_Admina))
            Zaloguj_Admina(Glowna)
            Dim Wynik As DialogResult = DialogResult.None
            Dim Pokazane As String = ""
            Okna.Gdy_Otwarte(Of JK_Form_Konfiguracja)(Sub(f)
                                                         ' The window shows the saved settings; the user changes the timeout.
                                                         Pokazane = f.TextBox_Serwer.Text & "|" & f.TextBox_Baza_KNF.Text
                                                         f.NumericUpDown1.Value = 45
                                                         f.Button_Dalej.PerformClick()
                                                         f.Button_Dalej.PerformClick()
                                                         Okna.Kliknij(f, "Button_Zapisz")
                                                         Wynik = f.DialogResult
                                                     End Sub)
            Glowna.TSMI_Konfiguracja.PerformClick()

            Assert.Equal(S.Adres & "|" & SqlSerwer.Baza_KNF, Pokazane)
            Assert.Equal(DialogResult.OK, Wynik)
            Assert.Equal("45", JK_Rejestry.Rejestr_Odczytaj("Serwer_SQL_CommandTimeout"))
        End Using
    End Sub

    <Fact>
    Public Sub Konfiguracja_nie_zapisuje_gdy_akronimu_firmy_nie_ma_w_bazie_konfiguracji()
        Dim Komunikaty As New List(Of String)
        Using Rejestr = Klucz_Rejestru.Zachowaj(), Konfiguracja As New JK_Form_Konfiguracja,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                                   Komunikaty.Add(f.Label1.Text)
                                                                   SqlSerwer.Zamknij_Komunikat(f, "")
                                                               End Sub)
            Dim Zapis_Mozliwy As Boolean = True
            Okna.Gdy_Otwarte(Of JK_Form_Konfiguracja)(Sub(f)
                                                         f.TextBox_Baza_Akronim.Text = "NIE_MA_TAKIEJ"
                                                         f.Button_Dalej.PerformClick()
                                                         Zapis_Mozliwy = f.Button_Zapisz.Enabled
                                                         f.Close()
                                                     End Sub)
            Konfiguracja.ShowDialog()

            Assert.Contains(Komunikaty, Function(t) t.Contains("Nie odnalazłem akronimu fimrmy: NIE_MA_TAKIEJ"))
            Assert.False(Zapis_Mozliwy)
            Assert.Equal(SqlSerwer.Akronim, JK_Rejestry.Rejestr_Odczytaj("Serwer_Baza_Akronim"))
        End Using
    End Sub

    <Fact>
    Public Sub Konfiguracja_bez_zapisanej_autentykacji_bierze_ja_z_logowania_Optimy()
        ' Optima's login keeps its configuration connection in KonfigConnectStr; ",NT=1" marks
        ' Windows authentication. The program has no authentication of its own saved yet.
        Const Klucz_Optimy As String = "HKEY_CURRENT_USER\Software\CDN\CDN Opt!ma\CDN Opt!ma\Login"
        Dim Poprzedni = Microsoft.Win32.Registry.GetValue(Klucz_Optimy, "KonfigConnectStr", Nothing)
        Dim Wybrane As New List(Of String)
        Using Rejestr = Klucz_Rejestru.Zachowaj(),
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, ""))
            JK_Rejestry.Rejestr_Usun("Serwer_Integrated_Security")
            Try
                For Each Polaczenie In {"NET:CDN_KNF_Konfiguracja,SERWER\OPTIMA,NT=0", "NET:CDN_KNF_Konfiguracja,SERWER\OPTIMA,NT=1"}
                    Microsoft.Win32.Registry.SetValue(Klucz_Optimy, "KonfigConnectStr", Polaczenie)
                    Using Konfiguracja As New JK_Form_Konfiguracja
                        Okna.Gdy_Otwarte(Of JK_Form_Konfiguracja)(Sub(f)
                                                                     Wybrane.Add(If(f.RadioButton_SQL.Checked, "SQL", "") & If(f.RadioButton_NT.Checked, "NT", ""))
                                                                     f.Close()
                                                                 End Sub)
                        Konfiguracja.ShowDialog()
                    End Using
                Next
            Finally
                Using Login = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\CDN\CDN Opt!ma\CDN Opt!ma\Login", True)
                    If Poprzedni Is Nothing Then Login.DeleteValue("KonfigConnectStr", False) Else Login.SetValue("KonfigConnectStr", Poprzedni)
                End Using
            End Try
        End Using

        Assert.Equal({"SQL", "NT"}, Wybrane)
    End Sub

    <Fact>
    Public Sub Starsze_okno_ustawien_serwera_otwiera_sie_z_zapisanymi_ustawieniami()
        Using Okno As New JK_Form_Log_Serwer,
              K = Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f) SqlSerwer.Zamknij_Komunikat(f, ""))
            Dim Pokazane As String = Nothing
            Okna.Gdy_Otwarte(Of JK_Form_Log_Serwer)(Sub(f)
                                                       Pokazane = String.Join("|", f.TextBox_User.Text, f.TextBox_Baza.Text, f.TextBox_Baza_KNF.Text, f.TextBox_Baza_Akronim.Text)
                                                       f.Close()
                                                   End Sub)
            Okno.ShowDialog()

            Assert.Equal(String.Join("|", "sa", SqlSerwer.Baza_Firmy, SqlSerwer.Baza_KNF, SqlSerwer.Akronim), Pokazane)
        End Using
    End Sub

End Class
