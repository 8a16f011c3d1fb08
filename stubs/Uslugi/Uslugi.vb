' Zastępnik serwerów zewnętrznych, których tu nie ma (stand-in, nie prawdziwe usługi): jeden serwer HTTP na
' http://127.0.0.1:PORT/ z prefiksami
'   /bir/            GUS BIR 1.1 (SOAP 1.2 + WS-Addressing w MTOM, jak wysyła klient WCF programu)  Gus.vb
'   /wl/api/search/  biała lista podatników VAT (JSON jak wl-api.mf.gov.pl)                         BialaLista.vb
'   /jk/             serwis producenta (JK_Komunikacja); licencje zawsze odmawia                    Producent.vb
'   /paynow/         bramka PayNow v1; płatność zawsze nieopłacona, póki test nie wywoła
'                    POST /test/oplac/{paymentId}                                                   PayNow.vb
'   /ip/             publiczny adres IP: odsyła adres wołającego między znacznikami "ip", jak go czyta
'                    program (JK_FTP.BackgroundWorker_Publiczny_IP_DoWork): "ip 127.0.0.1 ip"
' Użycie: mono Uslugi.exe PORT [KATALOG_DANYCH]   (domyślnie dane/ obok programu). Po starcie wypisuje
' "Uslugi: http://127.0.0.1:PORT/" i działa do zabicia procesu.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Module Uslugi

    Public Dane As String
    Public ReadOnly Blokada As New Object

    Sub Main(args As String())
        Dane = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dane"))
        Dim Adres As String = "http://127.0.0.1:" & CInt(args(0)) & "/"
        Dim Sluchacz As New HttpListener
        Sluchacz.Prefixes.Add(Adres)
        Sluchacz.Start()
        Console.WriteLine("Uslugi: " & Adres)
        Do
            Dim Kontekst As HttpListenerContext = Sluchacz.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Obsluz(Kontekst))
        Loop
    End Sub

    Private Sub Obsluz(Kontekst As HttpListenerContext)
        Try
            Dim Sciezka As String = Kontekst.Request.Url.AbsolutePath
            Dim Tresc As String
            Using Czytnik As New StreamReader(Kontekst.Request.InputStream, Encoding.UTF8)
                Tresc = Czytnik.ReadToEnd()
            End Using
            SyncLock Blokada
                If Sciezka.StartsWith("/bir/") Then
                    Gus.Obsluz(Kontekst, Tresc)
                ElseIf Sciezka.StartsWith("/wl/api/search/") Then
                    BialaLista.Obsluz(Kontekst, Sciezka.Substring("/wl/api/search/".Length))
                ElseIf Sciezka.StartsWith("/jk/") Then
                    Producent.Obsluz(Kontekst, Sciezka.Substring("/jk/".Length), Tresc)
                ElseIf Sciezka.StartsWith("/paynow/") OrElse Sciezka.StartsWith("/test/oplac/") Then
                    PayNow.Obsluz(Kontekst, Sciezka, Tresc)
                ElseIf Sciezka.StartsWith("/ip/") Then
                    Odpowiedz(Kontekst, 200, "text/plain", "ip " & Kontekst.Request.RemoteEndPoint.Address.ToString & " ip")
                Else
                    Odpowiedz(Kontekst, 404, "text/plain", "Nie ma: " & Sciezka)
                End If
            End SyncLock
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString)
            Try
                Odpowiedz(Kontekst, 500, "text/plain", ex.Message)
            Catch
            End Try
        End Try
    End Sub

    Public Sub Odpowiedz(Kontekst As HttpListenerContext, Kod As Integer, Typ As String, Tekst As String)
        Dim Bajty() As Byte = Encoding.UTF8.GetBytes(Tekst)
        Kontekst.Response.StatusCode = Kod
        Kontekst.Response.ContentType = If(Typ.Contains("charset") OrElse Typ.StartsWith("multipart"), Typ, Typ & "; charset=utf-8")
        Kontekst.Response.ContentLength64 = Bajty.Length
        Kontekst.Response.OutputStream.Write(Bajty, 0, Bajty.Length)
        Kontekst.Response.Close()
    End Sub

    Public Function Json() As System.Web.Script.Serialization.JavaScriptSerializer
        Return New System.Web.Script.Serialization.JavaScriptSerializer()
    End Function

    Public Function Czytaj_Json(Plik As String) As Dictionary(Of String, Object)
        Return Json().Deserialize(Of Dictionary(Of String, Object))(File.ReadAllText(Path.Combine(Dane, Plik), Encoding.UTF8))
    End Function

End Module
