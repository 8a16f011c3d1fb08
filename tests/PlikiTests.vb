Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports FenmeRia

''' <summary>
''' Reading import files: R2Płatnik payroll journals (JK_R2Platnik) and CSV/TXT files into a
''' DataTable (JK_Wczytaj_Pliki). The Excel and ACE text-driver paths need OLE DB, which Mono lacks.
''' </summary>
Public Class PlikiTests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly _Katalog As String = Path.Combine(Path.GetTempPath(), "PlikiTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    ''' <summary>The calling window: the import enables its save button after a good read.</summary>
    Public Class Okno_Importu
        Inherits Form
        Public Button_Zapisz As New Button
    End Class

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Directory.CreateDirectory(_Katalog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
        Thread.CurrentThread.CurrentCulture = _Kultura
        Directory.Delete(_Katalog, True)
    End Sub

    Private Function Zapisz(nazwa As String, tresc As String, kodowanie As Encoding) As String
        Dim sciezka As String = Path.Combine(_Katalog, nazwa)
        File.WriteAllText(sciezka, tresc, kodowanie)
        Return sciezka
    End Function

    <Fact>
    Public Sub R2Platnik_journal_becomes_ledger_documents_with_their_postings()
        Dim plik As String = Zapisz("place.dat",
            "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<R2Platnik><Dekrety>" &
            "<Dekret><OkresObrachunkowy_Rok>2024</OkresObrachunkowy_Rok><DeN_Dziennik>PLACE</DeN_Dziennik><DeN_DataDok>2024-01-31</DeN_DataDok>" &
            "<DeN_DataWys>2024-01-30</DeN_DataWys><DeN_DataOpe>2024-01-31</DeN_DataOpe><DeN_Dokument>LP 1/2024</DeN_Dokument><DeN_Kategoria>Wynagrodzenia</DeN_Kategoria>" &
            "<Elementy>" &
            "<Element><DeE_DataWys>2024-01-30</DeE_DataWys><DeE_Dokument>LP 1/2024</DeE_Dokument><DeE_Kwota>5000.50</DeE_Kwota><DeE_Waluta>PLN</DeE_Waluta>" &
            "<DeE_KontoWn>404</DeE_KontoWn><DeE_KontoMa>231</DeE_KontoMa><DeE_Kategoria>Brutto</DeE_Kategoria></Element>" &
            "<Element><DeE_Kwota>685.60</DeE_Kwota><DeE_FPlSymbol>przelew</DeE_FPlSymbol><DeE_KontoWn>231</DeE_KontoWn><DeE_KontoMa>229-1</DeE_KontoMa></Element>" &
            "</Elementy></Dekret>" &
            "<Dekret><DeN_Dziennik>PLACE</DeN_Dziennik><DeN_DataDok>2024-02-29</DeN_DataDok><DeN_Dokument>LP 2/2024</DeN_Dokument></Dekret>" &
            "</Dekrety></R2Platnik>", New UTF8Encoding(False))

        Using okno As New Okno_Importu
            Okna.Wybierz_Sciezke(plik)
            Dim pk As JK_Struktury.Dokumenty_PK = JK_R2Platnik.Wczytaj_PK_R2Platnik_DAT(okno)

            Assert.True(okno.Button_Zapisz.Enabled)
            Assert.Equal(2, pk.Lenght())
            Dim lp = pk.hp(0)
            Assert.Equal("PLACE", lp.Dziennik)
            Assert.Equal("LP 1/2024", lp.Dokument)
            Assert.Equal(New Date(2024, 1, 31), lp.DataKs)
            Assert.Equal(New Date(2024, 1, 30), lp.DataWys)
            Assert.Equal("Wynagrodzenia", lp.Kategoria_Opis)
            Assert.Equal(2, lp.Pozycje_PK.Length)
            Assert.Equal(5000.5, lp.Pozycje_PK(0).Kwota)
            Assert.Equal("404", lp.Pozycje_PK(0).KontoWN)
            Assert.Equal("231", lp.Pozycje_PK(0).KontoMA)
            Assert.Equal("przelew", lp.Pozycje_PK(1).Platnosc_Forma)
            Assert.Null(pk.hp(1).Pozycje_PK)
        End Using
    End Sub

    <Fact>
    Public Sub R2Platnik_file_that_is_not_XML_leaves_the_save_button_off_and_says_why()
        Dim plik As String = Zapisz("zly.dat", "<R2Platnik><Dekrety>", New UTF8Encoding(False))
        Using okno As New Okno_Importu
            Dim komunikat As String = Nothing
            Okna.Wybierz_Sciezke(plik)
            Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k)
                                                     komunikat = k.Label1.Text
                                                     Okna.Kliknij(k, "OK_Button")
                                                 End Sub)
            Dim pk As JK_Struktury.Dokumenty_PK = JK_R2Platnik.Wczytaj_PK_R2Platnik_DAT(okno)
            Assert.False(okno.Button_Zapisz.Enabled)
            Assert.Equal(0, pk.Lenght())
            Assert.False(String.IsNullOrEmpty(komunikat))
        End Using
    End Sub

    <Fact>
    Public Sub CSV_with_headers_loads_into_named_text_columns()
        Dim plik As String = Zapisz("dane.csv",
            """Kod"";Nazwa;;Nazwa;Cena" & vbCrLf &
            "T1;Śruba M6;x;Śruba;1,50" & vbCrLf &
            "T2;Nakrętka;;Nakrętka;0,20" & vbCrLf, New UTF8Encoding(True))

        Dim t As DataTable = JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab(plik, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV,
                                                                    JK_CRC32_Module._Encoding_Enum._UTF8, True, ";", "", 10)

        ' Quotes come off a header, an empty header gets a name and a repeated one a number.
        Assert.Equal({"Kod", "Nazwa", "Brak_Nazwy", "Nazwa#01", "Cena"}, t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("Śruba M6", t.Rows(0)("Nazwa"))
        Assert.Equal("0,20", t.Rows(1)("Cena"))
    End Sub

    <Fact>
    Public Sub TXT_without_headers_keeps_the_first_line_as_data()
        Dim plik As String = Zapisz("dane.txt", "T1|Śruba|1,50" & vbCrLf & "T2|Nakrętka|0,20" & vbCrLf, Encoding.UTF8)

        Dim t As DataTable = JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab(plik, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT,
                                                                    JK_CRC32_Module._Encoding_Enum._UTF8, False, "|", "", 10)

        Assert.Equal({"col#001", "col#002", "col#003"}, t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal(2, t.Rows.Count)
        Assert.Equal("T1", t.Rows(0)(0))
        Assert.Equal("Nakrętka", t.Rows(1)(1))

        ' A tab separator is kept, not trimmed away.
        plik = Zapisz("tab.txt", "T1" & vbTab & "Śruba" & vbCrLf & "T2" & vbTab & "Nakrętka" & vbCrLf, Encoding.UTF8)
        t = JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab(plik, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT,
                                                   JK_CRC32_Module._Encoding_Enum._UTF8, False, vbTab, "", 10)
        Assert.Equal("Nakrętka", t.Rows(1)(1))
    End Sub

    <Fact>
    Public Sub CSV_line_with_more_fields_than_columns_gives_no_table_and_a_message()
        Dim plik As String = Zapisz("zle.csv", "A;B" & vbCrLf & "1;2;3" & vbCrLf, New UTF8Encoding(False))
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k) Okna.Kliknij(k, "OK_Button"))
        Assert.Null(JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab(plik, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV,
                                                             JK_CRC32_Module._Encoding_Enum._UTF8, True, ";", "", 10))
    End Sub

    <Fact>
    Public Sub CSV_picked_in_the_open_dialog_is_loaded()
        Dim plik As String = Zapisz("wybrany.csv", "Kod,Nazwa" & vbCrLf & "T1,Śruba" & vbCrLf, Encoding.UTF8)
        Okna.Wybierz_Sciezke(plik)
        Dim t As DataTable = JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab_with_OpenFileDialog(_Katalog, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV,
                                                                                        JK_CRC32_Module._Encoding_Enum._UTF8, True, " , ", "", 10)
        Assert.Equal({"Kod", "Nazwa"}, t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal("Śruba", Assert.Single(t.Rows.Cast(Of DataRow)).Item("Nazwa"))

        ' A tab separator is kept, not trimmed away.
        Okna.Wybierz_Sciezke(Zapisz("tab.csv", "Kod" & vbTab & "Nazwa" & vbCrLf & "T1" & vbTab & "Śruba" & vbCrLf, Encoding.UTF8))
        t = JK_Wczytaj_Pliki.Wczytaj_Plik_do_DataTab_with_OpenFileDialog(_Katalog, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV,
                                                                       JK_CRC32_Module._Encoding_Enum._UTF8, True, vbTab, "", 10)
        Assert.Equal({"Kod", "Nazwa"}, t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
    End Sub

End Class
