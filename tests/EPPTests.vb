Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports FenmeRia

''' <summary>
''' Importing EDI++ (EPP) files: JK_Wczytaj_Pliki.Wczytaj_Plik_EPP (cash/bank entries and documents
''' for the extra registers) and JK_EPP.Wczytaj_Plik_EPP (the records as text). The user picks the
''' file in the open dialog; the symbols to import come from the settings.
''' </summary>
Public Class EPPTests
    Implements IDisposable

    Private Const Przychodowe_Kasowe As String = "Importuj dokumenty przychodowe kasowe <KP;KP1;KP2>"
    Private Const Rozchodowe_Kasowe As String = "Importuj dokumenty rozchodowe kasowe <KW;KW1;KW2>"
    Private Const Przychodowe_Bankowe As String = "Importuj dokumenty przychodowe bankowe <BP;BP1;BP2>"
    Private Const Rozchodowe_Bankowe As String = "Importuj dokumenty rozchodowe bankowe <BW;BW1;BW2>"

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly _Katalog As String = Path.Combine(Path.GetTempPath(), "EPPTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    ''' <summary>The calling window: the import code reads its register choice (1 = bank).</summary>
    Public Class Okno_Importu
        Inherits Form
        Public ComboBox_Rejestr As New ComboBox
        Public Sub New()
            Dim rejestry As New DataTable
            rejestry.Columns.Add("ID", GetType(Integer))
            rejestry.Columns.Add("Nazwa", GetType(String))
            rejestry.Rows.Add(0, "Kasa")
            rejestry.Rows.Add(1, "Bank")
            Controls.Add(ComboBox_Rejestr)
            ComboBox_Rejestr.DisplayMember = "Nazwa"
            ComboBox_Rejestr.ValueMember = "ID"
            ComboBox_Rejestr.DataSource = rejestry
        End Sub
    End Class

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Directory.CreateDirectory(_Katalog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
        For Each nazwa In {Przychodowe_Kasowe, Rozchodowe_Kasowe, Przychodowe_Bankowe, Rozchodowe_Bankowe}
            JK_Rejestry.Rejestr_Usun(nazwa)
        Next
        Thread.CurrentThread.CurrentCulture = _Kultura
        Directory.Delete(_Katalog, True)
    End Sub

    Private Shared Sub Ustaw_Symbole(przychodowe As String, rozchodowe As String)
        JK_Rejestry.Rejestr_Zapisz(Przychodowe_Kasowe, przychodowe)
        JK_Rejestry.Rejestr_Zapisz(Rozchodowe_Kasowe, rozchodowe)
        JK_Rejestry.Rejestr_Zapisz(Przychodowe_Bankowe, "BP")
        JK_Rejestry.Rejestr_Zapisz(Rozchodowe_Bankowe, "BW")
    End Sub

    ''' <summary>A header record of 60 fields; the given ones are set, text fields quoted.</summary>
    Private Shared Function Naglowek(ParamArray pola As Object()) As String
        Dim rekord(59) As String
        For i = 0 To 59
            rekord(i) = """"""
        Next
        For i = 0 To pola.Length - 1 Step 2
            Dim wartosc As Object = pola(i + 1)
            rekord(CInt(pola(i))) = If(TypeOf wartosc Is String, """" & CStr(wartosc) & """", CStr(wartosc))
        Next
        Return String.Join(",", rekord)
    End Function

    ''' <summary>Writes an EDI++ file (Windows-1250) from the given sections, [INFO] first.</summary>
    Private Function Plik_EPP(ParamArray sekcje As String()) As String
        Dim sb As New StringBuilder
        sb.Append("[INFO]" & vbCrLf)
        sb.Append("""1.05"",3,1250,""Subiekt GT"",""SGT"",""FIRMA"",""Firma Testowa Sp. z o.o."",""Warszawa"",""00-001"",""Prosta 5"",""5260250274"",""MAG"",""Magazyn główny"",""Opis"",,1,20240101000000,20240131000000,""Jan"",20240201000000,""Polska"",""PL"",""PL5260250274"",1" & vbCrLf & vbCrLf)
        For Each s In sekcje
            sb.Append(s)
        Next
        Dim sciezka As String = Path.Combine(_Katalog, "import.epp")
        File.WriteAllText(sciezka, sb.ToString, Encoding.GetEncoding(1250))
        Return sciezka
    End Function

    Private Shared Function Sekcja(naglowek As String, ParamArray zawartosc As String()) As String
        Return "[NAGLOWEK]" & vbCrLf & naglowek & vbCrLf & vbCrLf & "[ZAWARTOSC]" & vbCrLf & String.Join(vbCrLf, zawartosc) & vbCrLf & vbCrLf
    End Function

    Private Shared Function Zapis_KB(symbol As String, numer As String, data As String, nazwa As String, nip As String, kwota As String, opis As String) As String
        Return Naglowek(0, symbol, 3, numer, 4, data, 8, nazwa, 9, "Kraków", 10, "30-001", 11, "Długa 1", 12, nip,
                        33, "gotówka", 34, "SPRZEDAŻ", 36, opis, 42, kwota, 46, "PLN", 52, "11 1020 0000 0000 0000 0000 0000")
    End Function

    <Fact>
    Public Sub EPP_cash_documents_become_cash_entries_the_last_one_included()
        Ustaw_Symbole("KP", "KW")
        Dim plik As String = Plik_EPP(
            Sekcja(Zapis_KB("KP", "KP 1/2024", "20240105000000", "Kowalski, Jan", "PL 526-025-02-74", "123.45", "Wpłata za FS 1/2024"), "1,""FS 1/2024"",123.45"),
            Sekcja(Zapis_KB("KW", "KW 1/2024", "20240106000000", "Nowak", "", "50.00", "Zaliczka"), "1,""Zaliczka"",50.00"),
            Sekcja(Naglowek(0, "FZ", 6, "FZ 1/2024"), "1"),
            Sekcja(Zapis_KB("BP", "BP 1/2024", "20240120000000", "Bank", "", "99.00", "Przelew"), "1,""Przelew"",99.00"),
            Sekcja(Zapis_KB("KP", "KP 2/2024", "20240131000000", "Hurt Sp. z o.o.", "1234563218", "10.10", "Ostatni"), "1,""Ostatni"",10.10"))

        Using okno As New Okno_Importu, przycisk As New Button
            okno.ComboBox_Rejestr.SelectedValue = 0
            Okna.Wybierz_Sciezke(plik)
            Dim wynik As ArrayList = JK_Wczytaj_Pliki.Wczytaj_Plik_EPP(okno, przycisk, JK_Struktury._Rodzaje_Dokumentow.KasoweBankowe)

            Dim para As Object() = Assert.Single(wynik.Cast(Of Object()))
            Assert.Equal("Dokumenty", para(0))
            Dim zapisy As JK_Struktury.ZapisyKB_Class = para(1)
            ' The FZ section is not in the configured symbols; the last KP section is read too.
            Assert.Equal(4, zapisy.Lenght())
            Assert.True(przycisk.Enabled)
            Assert.Equal("Rozpocznij import, liczba dokumentów: 4", przycisk.Text)

            Dim kp = zapisy.ZapisyKB(0)
            Assert.Equal("KP", kp.SymbolDokumentu.Trim)
            Assert.Equal("KP 1/2024", kp.NumerObcy)
            Assert.Equal(JK_Struktury.ZapisyKB_Class.ZapisKB._Kierunek.Przychod, kp.Kierunek)
            Assert.Equal(New Date(2024, 1, 5), kp.DataDok)
            Assert.Equal("PL", kp.Podmiot.Nip_Kraj)
            Assert.Equal("5260250274", kp.Podmiot.Nip)
            ' A comma inside a quoted name does not shift the fields after it.
            Assert.Equal("Kowalski  Jan", kp.Podmiot.Nazwa)
            Assert.Equal("Kraków", kp.Podmiot.Adres.Miasto)
            Assert.Equal(123.45, kp.Kwota)
            Assert.Equal("Wpłata za FS 1/2024", kp.Opis)
            Assert.Equal("", kp.RachunekNr)

            Assert.Equal(JK_Struktury.ZapisyKB_Class.ZapisKB._Kierunek.Rozchod, zapisy.ZapisyKB(1).Kierunek)
            ' Only the cash symbols KP and KW go without a bank account.
            Assert.Equal("11102000000000000000000000", zapisy.ZapisyKB(2).RachunekNr)
            Assert.Equal("Ostatni", zapisy.ZapisyKB(3).Opis)
            Assert.Equal(10.1, zapisy.ZapisyKB(3).Kwota)
        End Using
    End Sub

    <Fact>
    Public Sub EPP_documents_become_extra_register_documents_by_their_symbol()
        Ustaw_Symbole("FS", "FZ")
        Dim plik As String = Plik_EPP(
            Sekcja(Naglowek(0, "FS", 6, "FS 1/2024", 10, "", 13, "Kowalski Jan", 14, "Kraków", 15, "30-001", 16, "Długa 1", 17, "526-025-02-74",
                            21, "20240105000000", 22, "20240104000000", 30, "1230.50"), "1,""T1"",1.0000"),
            Sekcja(Naglowek(0, "FZ", 6, "FZ 7/2024", 13, "Hurtownia", 17, "DE123456789", 21, "20240110000000", 22, "20240110000000", 30, "99.99"), "1"),
            Sekcja(Naglowek(0, "KONTRAHENCI"), "0,""K1"""))

        Using okno As New Okno_Importu, przycisk As New Button
            Okna.Wybierz_Sciezke(plik)
            Dim wynik As ArrayList = JK_Wczytaj_Pliki.Wczytaj_Plik_EPP(okno, przycisk, CType(0, JK_Struktury._Rodzaje_Dokumentow))

            Dim dokumenty As JK_Struktury.Dokumenty_EDK_Class = Assert.Single(wynik.Cast(Of Object()))(1)
            Assert.Equal(2, dokumenty.Lenght())
            Dim fs = dokumenty.Dokumenty_EDK(0)
            Assert.Equal("FS FS 1/2024", fs.NrDokumentu)
            Assert.Equal("PRZYCHODY", fs.Rejestr)
            Assert.Equal(New Date(2024, 1, 4), fs.DataOperacji)
            Assert.Equal(New Date(2024, 1, 5), fs.DataWystawienia)
            Assert.Equal("5260250274", fs.Podmiot.Nip)
            Assert.Equal(1230.5, fs.Kwota)
            ' The warehouse comes from the [INFO] record.
            Assert.Equal("[MAG] Magazyn główny", fs.Magazyn_Zrodlowy)

            Dim fz = dokumenty.Dokumenty_EDK(1)
            Assert.Equal("KOSZTY", fz.Rejestr)
            Assert.Equal("DE", fz.Podmiot.Nip_Kraj)
            Assert.Equal("123456789", fz.Podmiot.Nip)
        End Using
    End Sub

    <Fact>
    Public Sub EPP_records_are_returned_as_text_one_a_line()
        Dim plik As String = Plik_EPP(Sekcja(Naglowek(0, "KP", 3, "KP 1/2024", 8, "Kowalski, Jan"), "1,""Wpłata"",123.45"))
        Okna.Wybierz_Sciezke(plik)
        Dim tekst As String = JK_EPP.Wczytaj_Plik_EPP()
        Dim linie As String() = tekst.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("[INFO]", linie(0))
        Assert.StartsWith("1.05^3^1250^Subiekt GT^", linie(1))
        Assert.StartsWith("KP^^^KP 1/2024^", Array.Find(linie, Function(l) l.StartsWith("KP^")))
        Assert.Contains("^Kowalski, Jan^", tekst)
        Assert.Contains("1^Wpłata^123.45", tekst)
    End Sub

End Class
