Imports System.Data.SqlClient
Imports System.Net
Imports System.Net.Sockets
Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' Test support: the SQL Server stand-in (stubs/SqlServerStandIn, built with the tests) on a free
''' loopback port with an empty data directory, shared by the test classes of the "SQL" collection
''' and stopped after them. It holds the databases an Optima installation leaves on a server
''' (stubs/Optima/Konfiguracja.sql and Firma.sql): the configuration database (the company in
''' CDN.Bazy, Optima's operator ADMIN in CDN.Operatorzy) and the company database.
''' Pierwsze_Uruchomienie starts the program against it as a user does the first time; the
''' program's registry key is put back as it was when the collection ends.
''' </summary>
Public Class SqlSerwer
    Implements IDisposable

    Public Const Baza_KNF As String = "CDN_KNF_Test"
    Public Const Baza_Firmy As String = "CDN_Firma_Test"
    Public Const Akronim As String = "FIRMA_TEST"
    ''' <summary>The company's NIP in CDN.Firma (Fir_Numer 1101; 1156 and 1157 hold its name), as Optima keeps it.</summary>
    Public Const NIP_Firmy As String = "526-104-08-28"
    ''' <summary>Admin's password after the first start: the program's default.</summary>
    Public Const Haslo_Admina As String = "admin"

    Public ReadOnly Port As Integer
    Public ReadOnly DataDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sqlstandin_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _proces As Process
    Private ReadOnly _Rejestr_Przed As Klucz_Rejestru
    Private ReadOnly _Windir As String = Environment.GetEnvironmentVariable("windir")
    Private ReadOnly _Windir_Testu As String = IO.Path.Combine(IO.Path.GetTempPath(), "windir_" & Guid.NewGuid().ToString("N"))
    ''' <summary>Optima's installation folder (the Optima stand-in keeps nothing in it).</summary>
    Public ReadOnly Folder_Optimy As String = IO.Path.Combine(IO.Path.GetTempPath(), "Optima_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _Katalog_Roboczy As String = Environment.CurrentDirectory
    Private _Uslugi As Serwer
    ''' <summary>The stand-in's port the program was last connected to in this process.</summary>
    Private Shared _Polaczony_Z_Portem As Integer

    Public Sub New()
        Dim wolny As New TcpListener(IPAddress.Loopback, 0)
        wolny.Start()
        Port = CType(wolny.LocalEndpoint, IPEndPoint).Port
        wolny.Stop()
        Dim start As New ProcessStartInfo("mono", """" & Exe() & """ " & Port & " """ & DataDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        _proces = Process.Start(start)
        ' The stand-in writes one line once it listens.
        If _proces.StandardOutput.ReadLine() Is Nothing Then Throw New InvalidOperationException("The SQL Server stand-in did not start.")

        ' What Optima's installer leaves: the configuration database with the company and Optima's
        ' operator, the company database with its settings (NIP), and Optima's version assembly under windir.
        Wykonaj("master", "CREATE DATABASE [" & Baza_KNF & "]")
        Wykonaj("master", "CREATE DATABASE [" & Baza_Firmy & "]")
        Optima_Od_Nowa(Baza_KNF, "Konfiguracja.sql")
        Optima_Od_Nowa(Baza_Firmy, "Firma.sql")
        Wykonaj(Baza_KNF, "INSERT INTO CDN.Bazy (Baz_Nazwa, Baz_NazwaBazy, Baz_SerwerBazy, Baz_NazwaSerwera) VALUES ('" & Akronim & "', '" & Baza_Firmy & "', '" & Adres & "', '" & Adres & "')")
        Wykonaj(Baza_KNF, "INSERT INTO CDN.Operatorzy (Ope_Kod, Ope_Haslo) VALUES ('ADMIN', 'haslo')")
        Wykonaj(Baza_Firmy, "INSERT INTO CDN.Firma (Fir_Numer, Fir_Wartosc) VALUES (1101, '" & NIP_Firmy & "'), (1156, 'Firma Testowa'), (1157, 'Sp. z o.o.')")
        Dim GAC As String = IO.Path.Combine(_Windir_Testu, "Microsoft.NET", "assembly", "GAC_64", "ICDNBase", "v4.0_2024.5.1.0__0000000000000000")
        IO.Directory.CreateDirectory(GAC)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ICDNBase", "ICDNBase.dll"), IO.Path.Combine(GAC, "ICDNBase.dll"))
        Environment.SetEnvironmentVariable("windir", _Windir_Testu)
        IO.Directory.CreateDirectory(Folder_Optimy)

        _Rejestr_Przed = Klucz_Rejestru.Odczytaj(Sciezka_Rejestru)
        ' The licence look-up and the acceptance of the terms go to the vendor's service (stand-in).
        _Uslugi = Serwer.Uslugi()
    End Sub

    Public ReadOnly Property Adres As String
        Get
            Return "127.0.0.1," & Port
        End Get
    End Property

    ''' <summary>The program's key under HKCU (JK_Rejestry: the vendor's key and the program's name).</summary>
    Public Shared ReadOnly Property Sciezka_Rejestru As String
        Get
            Return "GarlaTo\" & GetType(Form_Glowna).Assembly.GetName().Name
        End Get
    End Property

    ''' <summary>Sets up the server as an administrator would (not through the program).</summary>
    Public Sub Wykonaj(baza As String, sql As String)
        Using c As New SqlConnection("Data Source=" & Adres & ";Initial Catalog=" & baza & ";user id=sa;password=test")
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>The first value of a query on a database.</summary>
    Public Function Wartosc(baza As String, sql As String) As Object
        Using c As New SqlConnection("Data Source=" & Adres & ";Initial Catalog=" & baza & ";user id=sa;password=test")
            c.Open()
            Using cmd As New SqlCommand(sql, c)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Creates the tables of an Optima installation's schema file (stubs/Optima, batches split at
    ''' lines holding only GO) as its installer leaves them, dropping the ones there (Optima's data
    ''' of earlier tests); CDN.Firma, the company's settings, stays once it is there.
    ''' </summary>
    Public Sub Optima_Od_Nowa(baza As String, Optional plik As String = "Firma.sql")
        For Each Partia In Text.RegularExpressions.Regex.Split(IO.File.ReadAllText(IO.Path.Combine(Repozytorium(), "stubs", "Optima", plik)), "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline)
            Dim Tabela = Text.RegularExpressions.Regex.Match(Partia, "CREATE TABLE (\S+)").Groups(1).Value
            If Tabela = "CDN.Firma" AndAlso Wartosc(baza, "SELECT OBJECT_ID('CDN.Firma')") IsNot DBNull.Value Then Continue For
            If Tabela <> "" Then Wykonaj(baza, "IF OBJECT_ID('" & Tabela & "') IS NOT NULL DROP TABLE " & Tabela)
            If Partia.Trim <> "" Then Wykonaj(baza, Partia)
        Next
    End Sub

    ''' <summary>
    ''' Brings the program to where a user is after a start against this server: connected and
    ''' logged in as Admin. Unless it got there already in this process, the program starts again
    ''' with the settings a first start left in the registry, or else starts for the first time.
    ''' </summary>
    Public Sub Polacz()
        If _Polaczony_Z_Portem = Port AndAlso Module_JK_Tabele._Ustanowione_Connection Then Return
        Using Glowna As New Form_Glowna
            Dim Okna_Startu = If(Adres.Equals(JK_Rejestry.Rejestr_Odczytaj("Serwer_Komputer")), Uruchom(Glowna), Pierwsze_Uruchomienie(Glowna))
            If Not True.Equals(Glowna.Tag) Then Throw New InvalidOperationException("The program did not start: " & String.Join(" | ", Okna_Startu))
        End Using
    End Sub

    ''' <summary>
    ''' The first start of the program, from an empty registry key (see Uruchom): the user
    ''' registers the program, gets the message that there is no SQL connection and fills
    ''' JK_Form_Konfiguracja with this server.
    ''' The licence and warranty terms count as accepted (the values Ustal_Connection stores after
    ''' the acceptance): accepting them in JK_Form_Licencja reports the acceptance to the vendor's
    ''' FTP servers, which can't be reached here, so the program refuses (see StartTests).
    ''' </summary>
    Public Function Pierwsze_Uruchomienie(Glowna As Form_Glowna) As List(Of String)
        Registry.CurrentUser.DeleteSubKeyTree(Sciezka_Rejestru, False)
        For Each Warunki In {"Parametry L", "Parametry G"}
            JK_Rejestry.Rejestr_Zapisz(Warunki, "Tak")
            JK_Rejestry.Rejestr_Zapisz(Warunki & " data", Format(Now, "yyyy-MM-dd"))
        Next
        Return Uruchom(Glowna)
    End Function

    ''' <summary>
    ''' Starts the program as a user does: the main window loads and the user answers each window
    ''' that comes: registers the program (NIP and name), fills JK_Form_Konfiguracja with this
    ''' server and saves it, accepts the licence and warranty terms, closes messages, the demo
    ''' reminder and the list of the vendor's notices, and logs in as Admin on the tiles. Gives the windows in the order they opened
    ''' ("type: text"), and the exceptions that reached the message loop.
    ''' </summary>
    Public Function Uruchom(Glowna As Form_Glowna) As List(Of String)
        Dim Widziane As New List(Of String)
        Dim Zapisz = Sub(f As Form, Tekst As String) Widziane.Add(f.GetType().Name & ": " & Tekst)
        Dim Uzytkownik As New List(Of IDisposable) From {
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Rejestracja_Aplikacji)(
                Sub(f)
                    Zapisz(f, f.Text)
                    f.TextBox_NIP.Text = NIP_Firmy
                    f.TextBox_Nazwa.Text = "Firma Testowa"
                    Okna.Kliknij(f, "Button_Zarejestruj")
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikat)(
                Sub(f)
                    Zapisz(f, f.Label1.Text.Replace(vbCrLf, " ").Trim())
                    Zamknij_Komunikat(f, Haslo_Admina)
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Konfiguracja)(
                Sub(f)
                    Zapisz(f, f.Text)
                    Wypelnij_Konfiguracje(f)
                    Okna.Kliknij(f, "Button_Zapisz")
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Licencja)(
                Sub(f)
                    Zapisz(f, f.Text)
                    Okna.Kliknij(f, "Button_Akceptuje")
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Autor)(
                Sub(f)
                    Zapisz(f, f.Text)
                    Okna.Kliknij(f, "Button1")
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Komunikaty)(
                Sub(f)
                    Zapisz(f, f.Text)
                    Okna.Kliknij(f, "Button_Zamknij")
                End Sub),
            Okna.Zawsze_Gdy_Otwarte(Of JK_Form_Logowanie_Kafelki)(Sub(f) Zapisz(f, f.Label_Group.Text)),
            Okna.Bezpiecznik(90000)}
        Dim Wyjatek As Threading.ThreadExceptionEventHandler = Sub(o, e) Widziane.Add("Wyjątek: " & e.Exception.ToString())
        AddHandler Application.ThreadException, Wyjatek
        Try
            Glowna.Show()
        Finally
            RemoveHandler Application.ThreadException, Wyjatek
            For Each u In Uzytkownik
                u.Dispose()
            Next
        End Try
        If True.Equals(Glowna.Tag) Then _Polaczony_Z_Portem = Port
        Return Widziane
    End Function

    ''' <summary>
    ''' The user closes a message with its button. The tiles of JK_Form_Logowanie_Kafelki open with
    ''' the hint of Admin's default password over them: after it the user logs in with Haslo.
    ''' </summary>
    Public Shared Sub Zamknij_Komunikat(f As JK_Form_Komunikat, Haslo As String)
        Okna.Kliknij(f, If(f.OK_Button.Visible, "OK_Button", "NO_Button"))
        If f.Label1.Text.Contains("Domyślne hasło dla Admina") Then
            For Each Logowanie In Application.OpenForms.OfType(Of JK_Form_Logowanie_Kafelki)().Where(Function(l) l.Visible).ToList()
                ' After the hint has closed (a message this brings comes through the same handler).
                Logowanie.BeginInvoke(New Action(Sub()
                                                     Logowanie.TextBox_Haslo.Text = Haslo
                                                     Okna.Kliknij(Logowanie, "Button_OK")
                                                 End Sub))
            Next
        End If
    End Sub

    ''' <summary>
    ''' What a user types in JK_Form_Konfiguracja to point the program at this server: server,
    ''' SQL login, company and configuration databases, company acronym, Optima's operator;
    ''' "Dalej" tests the connection, the notification address follows, "Dalej" again shows the
    ''' extra parameters, where the user gives Optima's folder.
    ''' </summary>
    Public Sub Wypelnij_Konfiguracje(f As JK_Form_Konfiguracja)
        f.TextBox_Serwer.Text = Adres
        f.RadioButton_SQL.Checked = True
        f.TextBox_User.Text = "sa"
        f.TextBox_Haslo.Text = "test"
        f.TextBox_Baza.Text = Baza_Firmy
        f.TextBox_Baza_KNF.Text = Baza_KNF
        f.TextBox_Baza_Akronim.Text = Akronim
        f.TextBox_Nakladka_Operator.Text = "ADMIN"
        f.TextBox_Nakladka_Haslo.Text = "haslo"
        f.Button_Dalej.PerformClick()
        f.TextBox_Powiadomienia.Text = "biuro@firma.example"
        f.Button_Dalej.PerformClick()
        Ustaw_Parametr(f, "Ścieżka do Optimy x64", Folder_Optimy)
    End Sub

    ''' <summary>Types a value in the row of the extra parameter of that description.</summary>
    Public Shared Sub Ustaw_Parametr(f As JK_Form_Konfiguracja, Opis As String, Wartosc As String)
        Dim Siatka = CType(f.Controls.Find("DGV_Dodatkowe", True)(0), DataGridView)
        Siatka.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("DGV_Dodatkowe_OPIS").Value) = Opis).Cells("DGV_Dodatkowe_Wartosc").Value = Wartosc
    End Sub

    Private Shared Function Repozytorium() As String
        Dim dir = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.Directory.Exists(IO.Path.Combine(dir.FullName, "stubs", "SqlServerStandIn"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    Private Shared Function Exe() As String
        Return IO.Directory.GetFiles(IO.Path.Combine(Repozytorium(), "stubs", "SqlServerStandIn", "bin"), "SqlServerStandIn.exe", IO.SearchOption.AllDirectories).
            OrderByDescending(Function(f) IO.File.GetLastWriteTimeUtc(f)).First()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _Polaczony_Z_Portem = 0
        Module_JK_Tabele._Ustanowione_Connection = False
        ' The later tests find the program as before its start: without a connection.
        Module_JK_Tabele.Connection_Baza = Nothing
        Module_JK_Tabele.Connection_Konfiguracja = Nothing
        Registry.CurrentUser.DeleteSubKeyTree(Sciezka_Rejestru, False)
        _Rejestr_Przed?.Zapisz(Registry.CurrentUser, Sciezka_Rejestru)
        Environment.SetEnvironmentVariable("windir", _Windir)
        Environment.CurrentDirectory = _Katalog_Roboczy
        _Uslugi?.Dispose()
        SqlConnection.ClearAllPools()
        If Not _proces.HasExited Then _proces.Kill()
        _proces.WaitForExit(5000)
        For Each Katalog In {DataDir, _Windir_Testu, Folder_Optimy}
            Try
                IO.Directory.Delete(Katalog, True)
            Catch ex As IO.IOException
            End Try
        Next
    End Sub
End Class

''' <summary>The test classes that use the SQL Server stand-in share one instance of it.</summary>
<CollectionDefinition("SQL")>
Public Class SqlSerwer_Kolekcja
    Implements ICollectionFixture(Of SqlSerwer)
End Class

''' <summary>A registry key with its values and subkeys, read into memory to be written back.</summary>
Public Class Klucz_Rejestru

    ''' <summary>Until the result is disposed: then the program's key is put back as it is now.</summary>
    Public Shared Function Zachowaj() As IDisposable
        Return New Przywrocenie(Odczytaj(SqlSerwer.Sciezka_Rejestru))
    End Function

    Private Class Przywrocenie
        Implements IDisposable
        Private ReadOnly Klucz As Klucz_Rejestru
        Sub New(_Klucz As Klucz_Rejestru)
            Klucz = _Klucz
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Registry.CurrentUser.DeleteSubKeyTree(SqlSerwer.Sciezka_Rejestru, False)
            Klucz?.Zapisz(Registry.CurrentUser, SqlSerwer.Sciezka_Rejestru)
        End Sub
    End Class

    Private ReadOnly Wartosci As New List(Of Tuple(Of String, Object, RegistryValueKind))
    Private ReadOnly Podklucze As New Dictionary(Of String, Klucz_Rejestru)

    Public Shared Function Odczytaj(Sciezka As String) As Klucz_Rejestru
        Using k = Registry.CurrentUser.OpenSubKey(Sciezka)
            Return If(k Is Nothing, Nothing, Odczytaj(k))
        End Using
    End Function

    Private Shared Function Odczytaj(k As RegistryKey) As Klucz_Rejestru
        Dim Wynik As New Klucz_Rejestru
        For Each n In k.GetValueNames()
            Wynik.Wartosci.Add(Tuple.Create(n, k.GetValue(n), k.GetValueKind(n)))
        Next
        For Each n In k.GetSubKeyNames()
            Using p = k.OpenSubKey(n)
                Wynik.Podklucze(n) = Odczytaj(p)
            End Using
        Next
        Return Wynik
    End Function

    Public Sub Zapisz(Rodzic As RegistryKey, Sciezka As String)
        Using k = Rodzic.CreateSubKey(Sciezka)
            For Each w In Wartosci
                k.SetValue(w.Item1, w.Item2, w.Item3)
            Next
            For Each p In Podklucze
                p.Value.Zapisz(k, p.Key)
            Next
        End Using
    End Sub
End Class
