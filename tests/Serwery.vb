Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Test support: the local stand-ins of the outside servers, each on a free loopback port, stopped by
''' Dispose. Uslugi() runs stubs/Uslugi (GUS BIR, VAT white list, vendor service, PayNow, public IP) under
''' Mono and points the program's settings at it; FTP() and SMTP() run the real servers of Debian's
''' python3-pyftpdlib and python3-aiosmtpd (the FTP/SMTP addresses are the program's registry values,
''' which the tests set themselves).
''' </summary>
Public NotInheritable Class Serwer
    Implements IDisposable

    Public ReadOnly Port As Integer
    ''' <summary>http://127.0.0.1:PORT/ for Uslugi, ftp://127.0.0.1:PORT/ for FTP, 127.0.0.1 for SMTP.</summary>
    Public ReadOnly Adres As String
    ''' <summary>The FTP root, or the SMTP Maildir (each received mail is a file in Katalog/new).</summary>
    Public ReadOnly Katalog As String
    Public ReadOnly Log As New Text.StringBuilder
    Private ReadOnly Proces As Process

    Private Sub New(program As String, argumenty As String, _Port As Integer, _Adres As String, _Katalog As String)
        Port = _Port
        Adres = _Adres
        Katalog = _Katalog
        Proces = New Process With {.StartInfo = New ProcessStartInfo(program, argumenty) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}}
        AddHandler Proces.OutputDataReceived, Sub(s, e) Dopisz_Log(e.Data)
        AddHandler Proces.ErrorDataReceived, Sub(s, e) Dopisz_Log(e.Data)
        Proces.Start()
        Proces.BeginOutputReadLine()
        Proces.BeginErrorReadLine()
        ' Ready when the port takes connections.
        Dim Koniec As Date = Now.AddSeconds(20)
        Do
            Try
                Using Klient As New TcpClient("127.0.0.1", Port)
                    Return
                End Using
            Catch ex As SocketException
                If Proces.HasExited OrElse Now > Koniec Then
                    Dispose()
                    Throw New InvalidOperationException(program & " " & argumenty & " did not start: " & Log.ToString)
                End If
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Private Sub Dopisz_Log(Linia As String)
        If Linia Is Nothing Then Return
        SyncLock Log
            Log.AppendLine(Linia)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Starts stubs/Uslugi (built next to the tests, in Uslugi/; with its data from Dane when given) and sets
    ''' the program's service addresses to it.
    ''' </summary>
    Public Shared Function Uslugi(Optional Dane As String = "") As Serwer
        Dim P As Integer = Wolny_Port()
        Dim S As New Serwer("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Uslugi", "Uslugi.exe") & """ " & P & If(Dane = "", "", " """ & Dane & """"), P, "http://127.0.0.1:" & P & "/", "")
        Dim Ustawienia As FenmeRia.My.MySettings = FenmeRia.My.MySettings.Default
        Ustawienia("FenmeRia_pl_gov_stat_wyszukiwarkaregon_UslugaBIRzewnPubl") = S.Adres & "bir/UslugaBIRzewnPubl.svc"
        Ustawienia("JK_Biala_Lista_Adres") = S.Adres & "wl/api/search/"
        Ustawienia("JK_Komunikacja_Serwer1") = S.Adres & "jk/"
        Ustawienia("JK_Komunikacja_Serwer2") = S.Adres & "jk/"
        Ustawienia("JK_Komunikacja_Serwer3") = S.Adres & "jk/"
        Ustawienia("PayNow_Adres_Platnosci") = S.Adres & "paynow/v1/payments"
        Ustawienia("JK_Publiczny_IP_Adres") = S.Adres & "ip/"
        Return S
    End Function

    ''' <summary>
    ''' FTP server over _Katalog with write access: for the given user and password, or anonymous when none
    ''' is given.
    ''' </summary>
    Public Shared Function FTP(_Katalog As String, Optional Uzytkownik As String = "", Optional Haslo As String = "") As Serwer
        Dim P As Integer = Wolny_Port()
        IO.Directory.CreateDirectory(_Katalog)
        Return New Serwer("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & P & " -w -d """ & _Katalog & """" &
                          If(Uzytkownik = "", "", " -u """ & Uzytkownik & """ -P """ & Haslo & """"), P, "ftp://127.0.0.1:" & P & "/", _Katalog)
    End Function

    ''' <summary>
    ''' SMTP server (no TLS, no AUTH) storing each mail received as a file in _Katalog/new (a Maildir it
    ''' creates; _Katalog must not exist yet).
    ''' </summary>
    Public Shared Function SMTP(_Katalog As String) As Serwer
        Dim P As Integer = Wolny_Port()
        Return New Serwer("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & P & " -c aiosmtpd.handlers.Mailbox """ & _Katalog & """", P, "127.0.0.1", _Katalog)
    End Function

    ''' <summary>
    ''' The test's own payment: marks the PayNow payment paid in the Uslugi stand-in (nothing else does).
    ''' </summary>
    Public Sub Oplac(paymentId As String)
        Using Klient As New WebClient
            Klient.UploadString(Adres & "test/oplac/" & paymentId, "")
        End Using
    End Sub

    Private Shared Function Wolny_Port() As Integer
        Dim Sluchacz As New TcpListener(IPAddress.Loopback, 0)
        Sluchacz.Start()
        Wolny_Port = CType(Sluchacz.LocalEndpoint, IPEndPoint).Port
        Sluchacz.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Proces.HasExited Then Proces.Kill()
            Proces.WaitForExit(5000)
        Catch ex As InvalidOperationException
        End Try
        Proces.Dispose()
    End Sub

End Class
