Imports FenmeRia

Public Class PocztaTests

    Private Shared ReadOnly Klucze As String() = {"SMTP_Wylaczone", "SMTP_eMail", "SMTP_Login", "SMTP_Pass", "SMTP_Host",
        "Service Provider Name (SPN)", "SMTP_uwierzytelnienia_klienta", "SMTP_SSL", "SMTP_port"}

    ''' <summary>
    ''' Opens the settings window and, once it is shown (after its Load, which may show the demo window),
    ''' does what the user does in it.
    ''' </summary>
    Private Shared Function Otworz_Ustawienia(akcja As Action(Of JK_Form_Poczta_SMTP_Ustawienia)) As JK_Form_Poczta_SMTP_Ustawienia
        Dim f As New JK_Form_Poczta_SMTP_Ustawienia
        AddHandler f.Shown, Sub() f.BeginInvoke(Sub() akcja(f))
        Using Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            f.ShowDialog()
        End Using
        Return f
    End Function

    ''' <summary>Sets the SMTP account in the settings window as a user would and presses OK.</summary>
    Private Shared Sub Ustaw_Konto(Host As String, Port As Integer)
        Using f = Otworz_Ustawienia(
            Sub(o)
                o.CheckBox_ProstaWysylka.Checked = False
                Pole(o, "TextBox_eMail").Text = "biuro@firma.example"
                Pole(o, "TextBox_Login").Text = "biuro"
                Pole(o, "TextBox_Haslo").Text = "Hasło#1"
                Pole(o, "TextBox_Host").Text = Host
                o.NumericUpDown1.Value = Port
                o.CheckBox_SSL.Checked = False
                Okna.Kliknij(o, "Button_OK")
            End Sub)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    Private Shared Function Pole(f As Form, Nazwa As String) As Control
        Return f.Controls.Find(Nazwa, True)(0)
    End Function

    <Fact>
    Public Sub Settings_window_keeps_the_SMTP_account()
        Using R As New Rejestr_Testu
            For Each K In Klucze : R.Pilnuj(K) : Next
            Ustaw_Konto("127.0.0.1", 2525)
            Assert.Equal("False", JK_Rejestry.Rejestr_Odczytaj("SMTP_Wylaczone"))
            Assert.Equal("NIE", JK_Rejestry.Rejestr_Odczytaj("SMTP_SSL"))
            Using f = Otworz_Ustawienia(Sub(o) o.Close())
                Assert.False(f.CheckBox_ProstaWysylka.Checked)
                Assert.Equal("Hasło#1", Pole(f, "TextBox_Haslo").Text)
                Assert.Equal("127.0.0.1", Pole(f, "TextBox_Host").Text)
                Assert.Equal(2525D, f.NumericUpDown1.Value)
                Assert.Equal("biuro", Pole(f, "TextBox_Login").Text)
            End Using
            ' Ticking simple sending and pressing OK keeps the account for when it is unticked.
            Using f = Otworz_Ustawienia(
                Sub(o)
                    o.CheckBox_ProstaWysylka.Checked = True
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            Assert.Equal("True", JK_Rejestry.Rejestr_Odczytaj("SMTP_Wylaczone"))
            Using f = Otworz_Ustawienia(
                Sub(o)
                    o.CheckBox_ProstaWysylka.Checked = False
                    o.Close()
                End Sub)
                Assert.Equal("Hasło#1", Pole(f, "TextBox_Haslo").Text)
                Assert.Equal("127.0.0.1", Pole(f, "TextBox_Host").Text)
                Assert.Equal(2525D, f.NumericUpDown1.Value)
                Assert.Equal("biuro", Pole(f, "TextBox_Login").Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Without_the_SMTP_switch_mail_goes_to_the_desktop_client()
        Using R As New Rejestr_Testu
            R.Usun("SMTP_Wylaczone")
            Assert.False(JK_Rejestry.Rejestr_CzyJest_DopiszJezeliNieMa("SMTP_Wylaczone", "True"))
            Assert.Equal("True", JK_Rejestry.Rejestr_Odczytaj("SMTP_Wylaczone"))
            Assert.True(JK_Rejestry.Rejestr_CzyJest_DopiszJezeliNieMa("SMTP_Wylaczone", "False"))
            Assert.Equal("True", JK_Rejestry.Rejestr_Odczytaj("SMTP_Wylaczone"))
        End Using
    End Sub

    <Fact>
    Public Sub Sends_mail_with_attachments_by_SMTP()
        Dim Katalog As String = IO.Path.Combine(IO.Path.GetTempPath(), "smtp_" & Guid.NewGuid().ToString("N"))
        Dim Pdf As String = Katalog & "_faktura.pdf", Txt As String = Katalog & "_opis.txt"
        IO.File.WriteAllText(Pdf, "%PDF-1.4 zmyślona")
        IO.File.WriteAllText(Txt, "opis")
        Using S As Serwer = Serwer.SMTP(Katalog), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            For Each K In Klucze : R.Pilnuj(K) : Next
            R.Ustaw("Ścieżka do plików LOG", IO.Path.GetTempPath())
            Ustaw_Konto(S.Adres, S.Port)
            Dim Rtf As String = "{\rtf1\ansi\ansicpg1250\deff0{\fonttbl{\f0 Arial;}}\f0 Dzie\'f1 dobry, w za\'b3\'b9czniku \b faktura\b0 .\par}"
            Assert.True(Module_JK_Poczta.JK_Wyslij_PoczteSMTP("", "klient@firma.example", "", "Faktura FV/1/2024", Rtf, True, False, New ArrayList From {Pdf, Txt}))
            Dim Poczta As String = IO.File.ReadAllText(IO.Directory.GetFiles(IO.Path.Combine(Katalog, "new")).Single())
            Assert.Contains("Subject: Faktura FV/1/2024", Poczta)
            Assert.Contains("content-type: application/pdf; name=" & IO.Path.GetFileName(Pdf), Poczta)
            Assert.Contains("content-disposition: attachment; filename=" & IO.Path.GetFileName(Txt), Poczta)
            ' The RTF body goes as HTML (base64), converted by RtfPipe.
            Dim Czesc_Html As String = Poczta.Split({"content-type: text/html; charset=utf-8"}, StringSplitOptions.None)(1).Split({"--"}, StringSplitOptions.None)(0)
            Dim Html As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(Czesc_Html.Replace("content-transfer-encoding: base64", "").Trim))
            Assert.Contains("Dzień dobry, w załączniku <strong>faktura</strong>.", Html)
        End Using
        IO.Directory.Delete(Katalog, True) : IO.File.Delete(Pdf) : IO.File.Delete(Txt)
    End Sub

    <Fact>
    Public Sub Mail_to_an_unreachable_server_is_reported_and_not_sent()
        Using R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik()
            For Each K In Klucze : R.Pilnuj(K) : Next
            R.Ustaw("Ścieżka do plików LOG", IO.Path.GetTempPath())
            ' A port nothing listens on.
            Dim Sluchacz As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            Sluchacz.Start()
            Dim Port As Integer = CType(Sluchacz.LocalEndpoint, Net.IPEndPoint).Port
            Sluchacz.Stop()
            Ustaw_Konto("127.0.0.1", Port)
            Dim Komunikat As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of JK_Form_Komunikat)(
                Sub(f)
                    Komunikat = f.Label1.Text
                    Okna.Kliknij(f, "OK_Button")
                End Sub)
            Assert.False(Module_JK_Poczta.JK_Wyslij_PoczteSMTP("", "klient@firma.example", "", "Temat", "Treść", False, False))
            Assert.Contains("JK_Wyslij_PoczteSMTP", Komunikat)
        End Using
    End Sub

End Class
