Imports System.Globalization
Imports FenmeRia

''' <summary>
''' The payment windows against the PayNow and vendor stand-ins, on a Polish user's machine (pl-PL), with
''' the program in DEMO (licence state as the module starts). The program runs without a database and without Optima. The shop's test keys are those of
''' stubs/Uslugi/dane/paynow.json.
''' </summary>
Public Class PayNowTests
    Implements IDisposable

    Private ReadOnly Kultura As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly Klucze As String() = {PayNow_Module.Api_Key, PayNow_Module.Signature_Key}
    Private ReadOnly Licencja As String() = {Module_JK_Licencja._Licencja_NIP, Module_JK_Licencja._Licencja_Text}
    Private ReadOnly Rejestr As New Rejestr_Testu
    Private ReadOnly Bylo_SQL As Boolean = Module_JK_Tabele._Czy_Jest_SQL
    Private ReadOnly Byla_Optima As Boolean = Module_JK_Tabele._Wspolpraca_Z_Optima

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        PayNow_Module.Api_Key = "TEST-API-KEY-0001"
        PayNow_Module.Signature_Key = "TEST-SIGNATURE-KEY-0001"
        Module_JK_Licencja._Licencja_NIP = "5261001403"
        ' No database here: the program without an SQL connection and without Optima.
        Module_JK_Tabele._Czy_Jest_SQL = False
        Module_JK_Tabele._Wspolpraca_Z_Optima = False
        Rejestr.Ustaw("Akresy e-mail dla powiadomień o asyście", "biuro@testowe-biuro.example")
        Rejestr.Pilnuj("Pomijaj komunikaty nr")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Rejestr.Dispose()
        Module_JK_Tabele._Czy_Jest_SQL = Bylo_SQL
        Module_JK_Tabele._Wspolpraca_Z_Optima = Byla_Optima
        Module_JK_Licencja._Licencja_NIP = Licencja(0)
        Module_JK_Licencja._Licencja_Text = Licencja(1)
        PayNow_Module.Api_Key = Klucze(0)
        PayNow_Module.Signature_Key = Klucze(1)
        Threading.Thread.CurrentThread.CurrentCulture = Kultura
    End Sub

    Private Shared Function Pole(Of T)(Okno As Form, Nazwa As String) As T
        Return CType(Okno.GetType().GetField(Nazwa, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Okno), T)
    End Function

    <Fact>
    Public Sub New_payment_window_starts_a_payment_that_stays_unpaid()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000)
            Dim Cena As String = "", Nabywca As String = "", Status As String = "", Id As String = "", Guid_Platnosci As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow_New)(
                Sub(f)
                    Cena = f.Label_Cena.Text
                    Nabywca = f.JK_TextBox_FV_Nazwa.Text
                    f.JK_TextBox_NazwaKNT.Text = "TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA"
                    f.CheckBox_Akceptacja.Checked = True
                    Okna.Kliknij(f, "Button_Zaplac")
                    Status = f.Label_Status.Text
                    Id = Pole(Of String)(f, "_ID_transakcji")
                    Guid_Platnosci = Pole(Of String)(f, "_Payment_GUID")
                    f.Close()
                End Sub)
            PayNow_Module.JK_PayNow_New()
            Assert.Equal("999,00", Cena.Trim)
            Assert.Equal("TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA", Nabywca)
            ' Under Mono the payment page can't be opened (Process.Start of a URL fails), so the window
            ' reports it; the payment stays unpaid at the gateway.
            Assert.Equal("Bład uruchomienia płatności!", Status)
            Assert.NotEqual("", Id)
            Assert.Equal("Rozpoczęta", JK_Komunikacja.JK_Komunikacja_Odbierz_JK(Id, Guid_Platnosci, PayNow_Module.Signature_Key, PayNow_Module.Api_Key))
        End Using
    End Sub

    <Fact>
    Public Sub New_payment_window_selects_the_version_of_a_price_from_1_000_PLN()
        ' The vendor's price list with STANDARD at 1250.00, listed after the other versions.
        Dim Dane As String = IO.Path.Combine(IO.Path.GetTempPath(), "Uslugi_" & Guid.NewGuid.ToString("N"))
        My.Computer.FileSystem.CopyDirectory(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Uslugi", "dane"), Dane)
        Dim Standard As String = "{""wersja"": ""STANDARD"", ""opis"": ""podstawowe funkcje"", ""cena"": ""999.00""},"
        Dim Cennik As String = IO.File.ReadAllText(IO.Path.Combine(Dane, "producent.json"))
        IO.File.WriteAllText(IO.Path.Combine(Dane, "producent.json"), Cennik.Replace(Standard, "").Replace("""2499.00""}", """2499.00""}," & Standard.TrimEnd(","c).Replace("999.00", "1250.00")))
        Using S As Serwer = Serwer.Uslugi(Dane), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000)
            Dim Cena As String = "", Wersja As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow_New)(
                Sub(f)
                    Cena = f.Label_Cena.Text
                    Wersja = f.ComboBox_Wersja.Text
                    f.Close()
                End Sub)
            PayNow_Module.JK_PayNow_New()
            Assert.Equal("1250,00", Cena.Trim)
            Assert.StartsWith("STANDARD", Wersja)
        End Using
        IO.Directory.Delete(Dane, True)
    End Sub

    ''' <summary>The user fills in the new payment window and starts the payment; returns the payment's id and GUID.</summary>
    Private Shared Function Zaplac_W_Oknie() As String()
        Dim Platnosc As String() = Nothing
        Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow_New)(
            Sub(f)
                f.JK_TextBox_NazwaKNT.Text = "TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA"
                f.CheckBox_Akceptacja.Checked = True
                Okna.Kliknij(f, "Button_Zaplac")
                Platnosc = {Pole(Of String)(f, "_ID_transakcji"), Pole(Of String)(f, "_Payment_GUID")}
                f.Close()
            End Sub)
        PayNow_Module.JK_PayNow_New()
        Return Platnosc
    End Function

    <Fact>
    Public Sub Payment_paid_by_the_test_is_confirmed_and_its_invoice_shown()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000)
            Dim Platnosc As String() = Zaplac_W_Oknie()
            S.Oplac(Platnosc(0))
            Assert.Equal("Potwierdzona", JK_Komunikacja.JK_Komunikacja_Odbierz_JK(Platnosc(0), Platnosc(1), PayNow_Module.Signature_Key, PayNow_Module.Api_Key))
            ' The window opened again finds the invoice of the paid payment and shows it.
            Dim Faktura As String = "", Jest_Faktura As Boolean = False
            ' (Under Mono the RichTextBox reads raw non-ASCII letters of an RTF as "?", so the window shows
            ' "SP??KA"; the template text is checked.)
            Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow_New)(
                Sub(f)
                    Jest_Faktura = f.Button_Faktura.Enabled
                    Okna_Wczytane.Gdy_Wczytane(Of JK_Form_Faktura)(
                        Sub(fv)
                            Faktura = Pole(Of String)(fv, "pFaktura_wzor")
                            Okna.Kliknij(fv, "Button_Zamknij")
                        End Sub)
                    If Jest_Faktura Then Okna.Kliknij(f, "Button_Faktura")
                    f.Close()
                End Sub)
            PayNow_Module.JK_PayNow_New()
            Assert.True(Jest_Faktura)
            ' The invoice template with its fields filled.
            Assert.DoesNotContain("@@", Faktura)
            Assert.Contains("Faktura FV/2/" & Now.Year, Faktura)
            Assert.Contains("TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA\par", Faktura)
            Assert.Contains("30-107 Kraków\par", Faktura)
            Assert.Contains("Brutto: 1 228,77 PLN", Faktura)
            Assert.Contains("Do zap\u322?aty: 0,00 PLN", Faktura)
        End Using
    End Sub

    ''' <summary>In the print dialog (under Mono a CommonDialog form) the user sees the printers and presses Cancel.</summary>
    Private Shared Sub Anuluj_Wydruk(Widziany As Action)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each f As Form In Okna_Wczytane.Otwarte()
                    If f.Visible AndAlso f.GetType().Name = "DialogForm" AndAlso f.Text = "Print" Then
                        tmr.Stop() : tmr.Dispose()
                        Widziany()
                        f.Controls.OfType(Of Button).First(Function(b) b.Text = "Cancel").PerformClick()
                        Return
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    <Fact>
    Public Sub Pro_forma_invoice_is_saved_and_sent_to_print()
        Dim Plik As String = IO.Path.Combine(IO.Path.GetTempPath(), "JK_Faktura.rtf")
        IO.File.Delete(Plik)
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000)
            Dim Wynik As DialogResult, Drukowanie As Boolean = False, Numer As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow_New)(
                Sub(f)
                    f.JK_TextBox_NazwaKNT.Text = "TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA"
                    f.CheckBox_Akceptacja.Checked = True
                    Okna_Wczytane.Gdy_Wczytane(Of JK_Form_Faktura)(
                        Sub(fv)
                            Anuluj_Wydruk(Sub() Drukowanie = True)
                            Okna.Kliknij(fv, "Button_Drukuj")
                            Wynik = fv.DialogResult
                            Numer = fv.pFaktura.NumerPelny
                        End Sub)
                    Okna.Kliknij(f, "Button_ProForma")
                    f.Close()
                End Sub)
            PayNow_Module.JK_PayNow_New()
            Assert.True(Drukowanie)
            Assert.Equal(DialogResult.OK, Wynik)
            ' The vendor numbered the saved pro-forma; the printed file carries that number.
            Assert.Equal("FPF/1/" & Now.Year, Numer)
            Assert.Contains("FPF/1/" & Now.Year, IO.File.ReadAllText(Plik))
            Dim Zapisana As JK_Struktury.Dokument_HA_Class = JK_Komunikacja.JK_Komunikacja_OdbierzFakture_Dekoduj(
                JK_Komunikacja.JK_Komunikacja_OdbierzFakture(JK_Komunikacja._TypFaktury.FPF, "5261001403", PayNow_Module.Signature_Key, PayNow_Module.Api_Key))
            Assert.Equal("FPF/1/" & Now.Year, Zapisana.NumerPelny)
            Assert.Equal(999.0, Zapisana.Pozycje(0).CenaT)
        End Using
    End Sub

    <Fact>
    Public Sub Older_payment_window_starts_a_payment_that_stays_unpaid()
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo(), Limit = Okna.Bezpiecznik(60000), Okno As New Form_PayNow
            ' Its opener offers the versions, as PayNow_Module does for the new window; the user picks one.
            Okno.ComboBox_Wersja.Items.Add("STANDARD => 999,00 PLN netto")
            Dim Status As String = ""
            Okna_Wczytane.Gdy_Wczytane(Of Form_PayNow)(
                Sub(f)
                    f.ComboBox_Wersja.SelectedIndex = 0
                    f.TextBox_NazwaKNT.Text = "TESTOWE BIURO RACHUNKOWE SPÓŁKA JAWNA"
                    f.CheckBox1.Checked = True
                    Okna.Kliknij(f, "Button_Zaplac")
                    Status = f.Label_Status.Text
                    f.Close()
                End Sub)
            Okno.ShowDialog()
            Assert.Equal("999,00", Okno.Label_Cena.Text)
            Assert.Equal("Bład uruchomienia płatności!", Status)
            Assert.Equal("Rozpoczęta", JK_Komunikacja.JK_Komunikacja_Odbierz_JK(Pole(Of String)(Okno, "_ID_transakcji"), Pole(Of String)(Okno, "_Payment_GUID"), PayNow_Module.Signature_Key, PayNow_Module.Api_Key))
        End Using
    End Sub

End Class
