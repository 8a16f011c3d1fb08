Imports FenmeRia

''' <summary>Printing Optima documents to PDF through CDN.WydrFormat (the stand-in).</summary>
<Collection("SQL")>
Public Class OptimaWydrukiTests
    Inherits Optima_Srodowisko

    Private ReadOnly Ustawienia As New Dictionary(Of String, String) From {
        {"Domyślna ścieżka plików wydruków PDF", "WYDRUKI"},
        {"Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@", "Wydruk_@@RODZAJ_WYDRUKU@@_@@TRNID@@.pdf"},
        {"Domyślny wydruk: czy standardowy", "Tak"},
        {"Domyślny wydruk: ID wydruku", "1834"},
        {"IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo", "Select MiesOd=1, RokOd=2020, MiesDo=12, RokDo=2020"}}

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
        ' The print settings as the configuration window stores them (the print folder relative
        ' to Optima's folder, where the program works).
        For Each Para In Ustawienia
            Ustaw_Rejestr(Para.Key, Para.Value)
        Next
        Sql("INSERT INTO CDN.Towary (Twr_Kod, Twr_Nazwa) VALUES ('T1', 'Towar 1')")
        Sql("INSERT INTO CDN.DokDefinicje (DDf_Symbol, DDf_Klasa) VALUES ('FA', 302)")
        Sql("INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1) VALUES ('ALFA', 'Alfa sp. z o.o.')")
        Assert.True(Zaloguj())
    End Sub

    <Fact>
    Public Sub Invoice_is_printed_to_a_PDF_file()
        Dim Sesja As Object = JK_Module_Optima.JK_OPT_Sesja
        Dim Faktura As Object = Sesja.CreateObject("CDN.DokumentyHaMag").AddNew
        Faktura.TypDokumentu = 302
        Faktura.Platnik = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod = 'ALFA'")
        Faktura.Elementy.AddNew.TowarKod = "T1"
        Sesja.Save()
        ' Under Mono the copy of Optima's GenRap folder fails (paths split at "\"): its message is closed.
        Dim Wynik As Object
        Using Okna.Zamykaj_Zawsze(Of JK_Form_Komunikat)("OK_Button")
            Dim Wydruki As New JK_Wydruki_Class_XXXX(False, "ADMIN", False)
            Wynik = Wydruki.Wydruk_do_PDF_XXXXX(False, "ADMIN", "TrN_TrNID = " & Faktura.ID, _Rodzaj_Dokumentu:=JK_Wydruki_Class_XXXX.Rodzaj_Dokumentu.Handlowy)
        End Using

        Assert.Equal("OK", Wynik)
        Dim Pdf As String = IO.Path.Combine(Sciezka_Optimy, "WYDRUKI\WYDRUK_Handlowy_" & Faktura.ID & ".PDF")
        Assert.True(IO.File.Exists(Pdf), Pdf)
        Dim Tresc As String = IO.File.ReadAllText(Pdf, Text.Encoding.GetEncoding("ISO-8859-1"))
        Assert.StartsWith("%PDF", Tresc)
        Assert.Contains("Wydruk 0/1834", Tresc)
        Assert.Contains("FA/1/" & Today.Year & " ALFA", Tresc)
    End Sub

End Class
