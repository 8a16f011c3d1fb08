Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports FenmeRia

''' <summary>
''' The small utilities: CRC32, GZip, MD5 and TripleDES (JK_Kr), dates, amounts in words, code
''' pages and the memory reducer.
''' </summary>
Public Class UtilitiesTests
    Implements IDisposable

    Private ReadOnly _Kultura As CultureInfo = Thread.CurrentThread.CurrentCulture
    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly _Plik As String = Path.Combine(Path.GetTempPath(), "UtilitiesTests_" & Guid.NewGuid().ToString("N") & ".txt")

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
        Thread.CurrentThread.CurrentCulture = _Kultura
        If File.Exists(_Plik) Then File.Delete(_Plik)
    End Sub

    <Fact>
    Public Sub GZip_round_trip_gives_back_the_text()
        Dim text As String = "Zażółć gęślą jaźń " & New String("x"c, 5000)
        Dim packed As Byte() = JK_GZip.CompressGZip(text)
        Assert.True(packed.Length < text.Length)
        Assert.Equal(text, System.Text.Encoding.Unicode.GetString(JK_GZip.DecompressGZip(packed)))
    End Sub

    <Fact>
    Public Sub GZip_rejects_data_that_is_not_gzip()
        Assert.ThrowsAny(Of Exception)(Function() JK_GZip.DecompressGZip(New Byte() {1, 2, 3, 4, 5}))
    End Sub

    <Fact>
    Public Sub CRC32_of_123456789_is_CBF43926_for_text_file_and_stream()
        ' The check value 0xCBF43926 comes back as a signed Integer.
        Dim oczekiwane As Integer = CInt(&HCBF43926L - &H100000000L)
        Assert.Equal(oczekiwane, JK_CRC32_Module.JK_CRC32_Oddaj("123456789", JK_CRC32_Module._Encoding_Enum._ASCII))
        File.WriteAllText(_Plik, "123456789", New UTF8Encoding(False))
        Assert.Equal(oczekiwane, JK_CRC32_Module.JK_CRC32_Oddaj(_Plik))
        Using s As New MemoryStream(Encoding.ASCII.GetBytes("123456789"))
            Assert.Equal(oczekiwane, JK_CRC32_Module.JK_CRC32_Oddaj(s))
        End Using
    End Sub

    <Fact>
    Public Sub MD5_of_a_file_is_compared_as_upper_case_hex()
        File.WriteAllText(_Plik, "abc", New UTF8Encoding(False))
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", Module_JK_Funkcje.MD5_File_Sum_Create(_Plik))
        Assert.True(Module_JK_Funkcje.MD5_File_Sum_Compare(_Plik, "900150983CD24FB0D6963F7D28E17F72"))
        Assert.False(Module_JK_Funkcje.MD5_File_Sum_Compare(_Plik, "00000000000000000000000000000000"))
    End Sub

    <Fact>
    Public Sub TripleDES_text_round_trips_and_bad_text_gives_nothing()
        For Each tryb As String In {"", "DLL"}
            Dim zakodowany As String = Module_JK_Funkcje.JK_Kr("Hasło: zażółć 123", True, tryb)
            Assert.StartsWith("GarlaTo_", zakodowany)
            Assert.DoesNotContain("zażółć", zakodowany)
            Assert.Equal("Hasło: zażółć 123", Module_JK_Funkcje.JK_Kr(zakodowany, False, tryb))
        Next
        Assert.Null(Module_JK_Funkcje.JK_Kr("GarlaTo_to nie jest base64!", False))
        Assert.Equal("", Module_JK_Funkcje.JK_Kr("  ", True))
    End Sub

    <Fact>
    Public Sub Dates_convert_to_and_from_Clarion_and_Unix_time_and_are_read_from_text()
        Assert.Equal(72687, Module_JK_Funkcje.JK_Data_to_Data_Clarion(New Date(2000, 1, 1)))
        Assert.Equal(New Date(2024, 1, 5), Module_JK_Funkcje.JK_Data_Clarion_to_Date(Module_JK_Funkcje.JK_Data_to_Data_Clarion(New Date(2024, 1, 5))))
        Assert.Equal(1704412800.0, Module_JK_Funkcje.JK_DateTime_to_UnixTimestamp(New DateTime(2024, 1, 5, 0, 0, 0, DateTimeKind.Utc)))
        Assert.Equal(New DateTime(2024, 1, 5, 0, 0, 0, DateTimeKind.Utc), Module_JK_Funkcje.JK_UnixTimestamp_to_DateTime(1704412800))
        Assert.Equal(New Date(1899, 12, 30, 1, 30, 0), Module_JK_Funkcje.Liczba_Godzin_na_HH_mm(1.5))

        Assert.Equal(New Date(2012, 1, 28, 15, 33, 50), Module_JK_Funkcje.JK_Data_Parse("28.01.2012 15:33:50").Value)
        Assert.Equal(New Date(2012, 2, 1, 11, 11, 11), Module_JK_Funkcje.JK_Data_Parse("Wed, 01 Feb 2012 11:11:11 GMT").Value)
        Assert.Equal(New Date(2014, 12, 16), Module_JK_Funkcje.JK_Data_Parse("16.12.2014").Value)
    End Sub

    <Fact>
    Public Sub Amounts_are_written_in_words_in_Polish_and_English()
        Assert.Equal("jeden tys. dwieście trzydzieści cztery PLN 56/100", Module_JK_Funkcje.JK_Slownie(1234.56, "PLN", Module_JK_Funkcje.JK_Slownie_Jezyk.PL))
        Assert.Equal("dwa mln. pięćset tys. jedenaście EUR 05/100", Module_JK_Funkcje.JK_Slownie(-2500011.05, "EUR", Module_JK_Funkcje.JK_Slownie_Jezyk.PL))
        Assert.Equal("PLN 29/100", Module_JK_Funkcje.JK_Slownie(0.29, "", Module_JK_Funkcje.JK_Slownie_Jezyk.PL))
        Assert.Equal("one thou. two hundred thirty four EUR 56/100", Module_JK_Funkcje.JK_Slownie(1234.56, "EUR", Module_JK_Funkcje.JK_Slownie_Jezyk.EN))
    End Sub

    <Fact>
    Public Sub Polish_letters_go_to_Mazovia_and_back_and_lose_their_tails()
        Dim mazovia As String = Module_JK_Funkcje.zmiana_kodowania_win_dos("zażółć")
        ' Written in Windows-1250, the text carries the Mazovia codes of ż ó ł ć.
        Assert.Equal(New Byte() {&H7A, &H61, &HA7, &HA2, &H92, &H8D}, Encoding.GetEncoding(1250).GetBytes(mazovia))
        Assert.Equal("zażółć", Module_JK_Funkcje.JK_Konwertuj_Tekst(Module_JK_Funkcje.Standard_Znakow.Mazovia, Module_JK_Funkcje.Standard_Znakow.Windows1250, mazovia))
        Assert.Equal("Zazolc Gesla JAZN", Module_JK_Funkcje.zmiana_kodowania_bez_ogonkow("Zażółć Gęślą JAŹŃ"))
        Assert.Equal("Łódź", Module_JK_Funkcje.JK_Konwertuj_znaki_UTF8_to_Win("\u0141\u00f3d\u017a"))
    End Sub

    <Fact>
    Public Sub An_empty_mail_address_is_not_valid()
        Assert.False(Module_JK_Funkcje.JK_Poczta_Sprawdz_eMail(""))
    End Sub

    <Fact>
    Public Sub Settings_backup_file_escapes_backslashes()
        Using R As New Rejestr_Testu
            R.Ustaw("Ścieżka startowa grupy do wysyłki (np. GRUPA GŁÓWNA\Rośliny\Kwiaty)", "GRUPA GŁÓWNA\Rośliny")
            Dim Plik As String = JK_Rejestry.Rejestr_Eksportuj_Do_Pliku_TMP()
            Assert.Contains("""Ścieżka startowa grupy do wysyłki (np. GRUPA GŁÓWNA\\Rośliny\\Kwiaty)"" = ""GRUPA GŁÓWNA\\Rośliny""", File.ReadAllText(Plik))
            File.Delete(Plik)
        End Using
    End Sub

    <Fact>
    Public Sub Memory_reducer_runs_where_Windows_API_is_missing()
        ' SetProcessWorkingSetSize (kernel32) is not there under Mono; the call is kept and caught.
        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec_COM(Nothing)
    End Sub

    <Fact>
    Public Sub Log_call_with_a_missing_folder_and_the_folder_dialog_cancelled_does_not_fail()
        Dim Pole As Reflection.FieldInfo = GetType(Module_LOG).GetField("writeFileLOG_Path_Old", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Bylo As Object = Pole.GetValue(Nothing)
        Dim Brak As String = Path.Combine(Path.GetTempPath(), "LOG_" & Guid.NewGuid().ToString("N"))
        Using R As New Rejestr_Testu, Limit = Okna.Bezpiecznik()
            R.Ustaw("Ścieżka do plików LOG", Brak)
            R.Usun("Ścieżka do programu")
            Pole.SetValue(Nothing, "")
            ' The user cancels the dialog that asks for the log folder.
            Okna_Wczytane.Gdy_Wczytane(Of Form)(Sub(f) f.Close(), Jakie:=Function(f) f.GetType().Name = "DialogForm")
            Try
                Assert.Null(Record.Exception(Sub() Module_LOG.LOG_Zapisz_do_LOGu("Błąd! (test)")))
            Finally
                Pole.SetValue(Nothing, Bylo)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Log_call_with_its_own_registry_key_writes_to_the_folder_of_that_key()
        Dim Pole As Reflection.FieldInfo = GetType(Module_LOG).GetField("writeFileLOG_Path_Old", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim Bylo As Object = Pole.GetValue(Nothing)
        Dim Katalog As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "LOG_" & Guid.NewGuid().ToString("N"))).FullName
        Using R As New Rejestr_Testu
            R.Ustaw("Ścieżka do plików LOG testu", Katalog)
            ' The default key's folder is already cached.
            Pole.SetValue(Nothing, Path.GetTempPath())
            Try
                Module_LOG.LOG_Zapisz_do_LOGu("Wpis (test)", "", "Ścieżka do plików LOG testu")
                Assert.Single(Directory.GetFiles(Katalog))
            Finally
                Module_LOG.LOG_Zamknij_Plik()
                Module_LOG.writeFileLOG = Nothing
                Pole.SetValue(Nothing, Bylo)
                Directory.Delete(Katalog, True)
            End Try
        End Using
    End Sub

End Class
