Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' Base of the Optima test classes: an installation of the Optima stand-in as its installer and a
''' user would leave it (operator ADMIN with password "haslo", company DEMO, Optima's folder in
''' HKLM\SOFTWARE\CDN\TargetDir, the program's login settings in its registry key), and the clean-up
''' after each test (log-out, registry values, working folder, the stand-in's shared data).
''' </summary>
Public MustInherit Class Optima_Srodowisko
    Implements IDisposable

    Protected Const Klucz_TargetDir As String = "SOFTWARE\CDN\TargetDir"
    Protected Const Wymagane_Moduly As String = "Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>"

    Protected ReadOnly Firma As CDNBase.Firma
    ''' <summary>Temporary folder of the test.</summary>
    Protected ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Optima_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Optima's installation folder. The program appends "\" to the path it reads and works in
    ''' it, so under Mono the folder's name ends in "\" (on Windows it is the same folder).
    ''' </summary>
    Protected ReadOnly Sciezka_Optimy As String = IO.Path.Combine(Folder, "Optima\")

    Private ReadOnly Katalog_Roboczy As String = Environment.CurrentDirectory
    Private ReadOnly Windir As String = Environment.GetEnvironmentVariable("windir")
    Private ReadOnly Zapisane As New List(Of String) From {"Nakladka_Operator", "Nakladka_Haslo", "Serwer_Baza_Akronim", "Serwer_HASP", Wymagane_Moduly,
        "Ścieżka do Optimy x64", "Aktualizuj Operatora dla Aplikacji valrelio zalogowany do Opimy jest inny <Tak/Nie>"}
    Private ReadOnly Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly Limit As IDisposable = Okna.Bezpiecznik(20000)

    Protected Sub New()
        IO.Directory.CreateDirectory(Sciezka_Optimy)
        CDNBase.Application.Operatorzy.Clear()
        CDNBase.Application.Firmy.Clear()
        CDNBase.Application.Operatorzy("ADMIN") = "haslo"
        Firma = CDNBase.Application.Dodaj_Firme("DEMO")

        For Each Nazwa In Zapisane
            JK_Rejestry.Rejestr_Usun(Nazwa)
        Next
        JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", "ADMIN")
        JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", Module_JK_Funkcje.JK_Kr("haslo", True, ""))
        JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", "DEMO")
        JK_Rejestry.Rejestr_Zapisz(Wymagane_Moduly, "")
        ' No HASP server of its own (Rejestr_Czy_jest can't see a missing value under Mono).
        JK_Rejestry.Rejestr_Zapisz("Serwer_HASP", "")
        Using Klucz = Registry.LocalMachine.CreateSubKey(Klucz_TargetDir)
            Klucz.SetValue("path", Sciezka_Optimy)
        End Using
        ' The program keeps the path read from TargetDir in its own setting. Under Mono it can't
        ' tell that setting missing (GetValueKind doesn't throw), so it is set as after a first read.
        JK_Rejestry.Rejestr_Zapisz("Ścieżka do Optimy x64", Sciezka_Optimy)

        ' A program working with Optima without its own SQL database (the status tree is kept in
        ' its window only).
        Module_JK_Tabele._Czy_Jest_SQL = False
        ' Errors are shown, not logged (the log file's folder would be asked for in a dialog).
        JK_Module1._Bledy_Do_Logu = False
        If Module_Form_Status.Form_Status_Okno IsNot Nothing Then Module_Form_Status.Form_Status_Okno.LV_Opis.Items.Clear()
        JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano = False
        JK_Module_Optima.JK_OPT_Czy_Wymagany_Klucz_Partnerski = False
    End Sub

    ''' <summary>Logs in as the main window does; JK_OPT_Sesja gets a session of the login.</summary>
    Protected Function Zaloguj() As Boolean
        Dim Wynik As Boolean = JK_Module_Optima.JK_CDN_Logowanie_OPT("", Nothing, COM_Aktywacja.CreateObject("CDNBase.Application"), JK_Module_Optima.JK_OPT_Login)
        If Wynik Then JK_Module_Optima.JK_OPT_Sesja = JK_Module_Optima.JK_OPT_Login.CreateSession
        Return Wynik
    End Function

    ''' <summary>Sets a value of the program's registry key for this test (removed after it).</summary>
    Protected Sub Ustaw_Rejestr(Nazwa As String, Wartosc As String)
        If Not Zapisane.Contains(Nazwa) Then Zapisane.Add(Nazwa)
        JK_Rejestry.Rejestr_Zapisz(Nazwa, Wartosc)
    End Sub

    ''' <summary>True when a line of the status window (as the user reads it) contains the text.</summary>
    Protected Shared Function W_Statusie(Tekst As String) As Boolean
        Dim Okno = Module_Form_Status.Form_Status_Okno
        Return Okno IsNot Nothing AndAlso Okno.LV_Opis.Items.Cast(Of ListViewItem)().Any(Function(w) w.SubItems(1).Text.Contains(Tekst))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        JK_Module_Optima.Wylogowanie(Nothing, True)
        JK_Module_Optima.JK_OPT_Sesja = Nothing
        JK_Module_Optima.JK_OPT_Czy_Wymagany_Klucz_Partnerski = False
        Module_JK_Tabele._Czy_Jest_SQL = True
        JK_Module1._Bledy_Do_Logu = True
        Environment.CurrentDirectory = Katalog_Roboczy
        Environment.SetEnvironmentVariable("windir", Windir)
        For Each Nazwa In Zapisane
            JK_Rejestry.Rejestr_Usun(Nazwa)
        Next
        Registry.LocalMachine.DeleteSubKeyTree(Klucz_TargetDir, False)
        CDNBase.Application.Operatorzy.Clear()
        CDNBase.Application.Firmy.Clear()
        Okno_Demo.Dispose()
        Limit.Dispose()
        Try
            IO.Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
