Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' Base of the Optima test classes (collection "SQL"): the program started against the SQL Server
''' stand-in, whose configuration database holds Optima's operator ADMIN (password "haslo") and the
''' company, and whose company database Optima's tables as its installer leaves them (empty again for
''' each test); Optima's folder in HKLM\SOFTWARE\CDN\TargetDir and the program's login settings in
''' its registry key, put back after each test.
''' </summary>
Public MustInherit Class Optima_Srodowisko
    Implements IDisposable

    Protected Const Klucz_TargetDir As String = "SOFTWARE\CDN\TargetDir"
    Protected Const Wymagane_Moduly As String = "Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>"

    Protected ReadOnly S As SqlSerwer
    ''' <summary>Temporary folder of the test.</summary>
    Protected ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Optima_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' Optima's installation folder. The program appends "\" to the path it reads and works in
    ''' it, so under Mono the folder's name ends in "\" (on Windows it is the same folder).
    ''' </summary>
    Protected ReadOnly Sciezka_Optimy As String = IO.Path.Combine(Folder, "Optima\")

    Private ReadOnly Katalog_Roboczy As String = Environment.CurrentDirectory
    Private ReadOnly Windir As String = Environment.GetEnvironmentVariable("windir")
    Private ReadOnly Rejestr As IDisposable
    Private ReadOnly Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly Limit As IDisposable = Okna.Bezpiecznik(20000)

    Protected Sub New(_S As SqlSerwer)
        S = _S
        S.Polacz()
        S.Optima_Od_Nowa(SqlSerwer.Baza_Firmy)
        Rejestr = Klucz_Rejestru.Zachowaj()
        IO.Directory.CreateDirectory(Sciezka_Optimy)

        JK_Rejestry.Rejestr_Zapisz("Nakladka_Operator", "ADMIN")
        JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", Module_JK_Funkcje.JK_Kr("haslo", True, ""))
        JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", SqlSerwer.Akronim)
        JK_Rejestry.Rejestr_Zapisz(Wymagane_Moduly, "")
        ' No HASP server of its own (Rejestr_Czy_jest can't see a missing value under Mono).
        JK_Rejestry.Rejestr_Zapisz("Serwer_HASP", "")
        Using Klucz = Registry.LocalMachine.CreateSubKey(Klucz_TargetDir)
            Klucz.SetValue("path", Sciezka_Optimy)
        End Using
        ' The program keeps the path read from TargetDir in its own setting. Under Mono it can't
        ' tell that setting missing (GetValueKind doesn't throw), so it is set as after a first read.
        JK_Rejestry.Rejestr_Zapisz("Ścieżka do Optimy x64", Sciezka_Optimy)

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

    ''' <summary>Runs SQL on the company's database, as Optima or its user would (the new row's ID for an INSERT).</summary>
    Protected Function Sql(Polecenie As String) As Integer
        Dim Wynik = S.Wartosc(SqlSerwer.Baza_Firmy, Polecenie & If(Polecenie.StartsWith("INSERT"), "; SELECT CAST(SCOPE_IDENTITY() AS int)", ""))
        Return If(Wynik Is Nothing OrElse IsDBNull(Wynik), 0, CInt(Wynik))
    End Function

    ''' <summary>Rows of a query on the company's database.</summary>
    Protected Function Wiersze(Zapytanie As String) As DataRowCollection
        Dim Tabela As New DataTable
        Using Adapter As New SqlClient.SqlDataAdapter(Zapytanie, "Data Source=" & S.Adres & ";Initial Catalog=" & SqlSerwer.Baza_Firmy & ";user id=sa;password=test")
            Adapter.Fill(Tabela)
        End Using
        Return Tabela.Rows
    End Function

    ''' <summary>Sets a value of the program's registry key for this test (put back after it).</summary>
    Protected Sub Ustaw_Rejestr(Nazwa As String, Wartosc As String)
        JK_Rejestry.Rejestr_Zapisz(Nazwa, Wartosc)
    End Sub

    ''' <summary>True when a line of the status window (as the user reads it) contains the text.</summary>
    Protected Shared Function W_Statusie(Tekst As String) As Boolean
        Dim Okno = Module_Form_Status.Form_Status_Okno
        Return Okno IsNot Nothing AndAlso Okno.LV_Opis.Items.Cast(Of ListViewItem)().Any(Function(w) w.SubItems(1).Text.Contains(Tekst))
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        JK_Module_Optima.Wylogowanie(Nothing, True)
        JK_Module_Optima.JK_OPT_Sesja = Nothing
        JK_Module_Optima.JK_OPT_Czy_Wymagany_Klucz_Partnerski = False
        JK_Module1._Bledy_Do_Logu = True
        Environment.CurrentDirectory = Katalog_Roboczy
        Environment.SetEnvironmentVariable("windir", Windir)
        Rejestr.Dispose()
        Registry.LocalMachine.DeleteSubKeyTree(Klucz_TargetDir, False)
        Okno_Demo.Dispose()
        Limit.Dispose()
        Try
            IO.Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
