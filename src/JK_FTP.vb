Imports System.ComponentModel
Imports System.IO
''' <summary>
''' Reports application usage, licence acceptance and licence files to three licence servers over
''' FTP, checks the licence by querying those servers in parallel, looks up the machine's public IP
''' in the background, and uploads the user's own files to an FTP address read from the registry.
''' Each server operation starts three BackgroundWorkers, one per server, tagged 1, 10 and 100, and
''' the calling method polls a module-level flag and the workers' IsBusy for at most about 30
''' seconds. In most of these operations the first worker to succeed sets the flag, which ends the
''' wait, and its RunWorkerCompleted handler requests cancellation of the other two. State lives in
''' module-level fields that each call overwrites, so two calls of the same operation must not
''' overlap. The user-file uploads run on the caller's thread and report through the status form, a
''' tray balloon and the log.
''' </summary>
Public Module JK_FTP

    '#######################################################################################################################################################
    '#
    '#    Pobranie Licencji
    '#
    '#######################################################################################################################################################
    Public _Czas_Sprawdzania_Licencji As Integer = 30

    '####################################################################################################################################################### 
    'FTP_Update_Uzycie_Aplikacji1
    Public _Update_Uzycie_Aplikacji_OK As Boolean = False
    ''' <summary>
    ''' Usage-report workers, one per licence server; FTP_Update_Uzycie_Aplikacji replaces all three
    ''' with new instances on every call, so these initial instances are only placeholders until
    ''' then.
    ''' </summary>
    Private BackgroundWorker_Update_Uzycie_Aplikacji1 As New BackgroundWorker
    Private BackgroundWorker_Update_Uzycie_Aplikacji2 As New BackgroundWorker
    Private BackgroundWorker_Update_Uzycie_Aplikacji3 As New BackgroundWorker
    ''' <summary>
    ''' Start time of the current usage-report call; the wait loop measures its 30-second limit from
    ''' this value.
    ''' </summary>
    Private _Godzina_Startu_FTP_Update_Uzycie_Aplikacji As Date = Now
    ''' <summary>
    ''' Uploads the usage line _Tekst as the file named by _Aplikacja to all three licence servers
    ''' at once and blocks until one upload succeeds, none are still busy, or more than 30 seconds
    ''' pass. Nothing is returned; callers can read _Update_Uzycie_Aplikacji_OK afterwards to learn
    ''' whether any server accepted the file.
    ''' </summary>
    Public Sub FTP_Update_Uzycie_Aplikacji(_Tekst As String, _Aplikacja As String)
        '_Tekst - linia raportu użycia aplikacji, _Aplikacja - nazwa pliku na serwerach
        _Godzina_Startu_FTP_Update_Uzycie_Aplikacji = Now()
        ' Cleared before the workers start so a True left over from an earlier call cannot end the
        ' wait loop before any upload of this call has finished.
        _Update_Uzycie_Aplikacji_OK = False

        BackgroundWorker_Update_Uzycie_Aplikacji1 = New BackgroundWorker
        BackgroundWorker_Update_Uzycie_Aplikacji1.WorkerSupportsCancellation = True
        BackgroundWorker_Update_Uzycie_Aplikacji2 = New BackgroundWorker
        BackgroundWorker_Update_Uzycie_Aplikacji2.WorkerSupportsCancellation = True
        BackgroundWorker_Update_Uzycie_Aplikacji3 = New BackgroundWorker
        BackgroundWorker_Update_Uzycie_Aplikacji3.WorkerSupportsCancellation = True

        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji1.DoWork, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji1_DoWork
        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji1.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji1_RunWorkerCompleted
        ' The argument array is {tag, full FTP URL, content}; the DoWork handler reads index 1 as
        ' the target URL and index 2 as the text to upload, and the tag 1, 10 or 100 marks the
        ' server.
        BackgroundWorker_Update_Uzycie_Aplikacji1.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/" & _Aplikacja, _Tekst})

        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji2.DoWork, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji2_DoWork
        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji2.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji2_RunWorkerCompleted
        BackgroundWorker_Update_Uzycie_Aplikacji2.RunWorkerAsync(New Object() {10, "ftp://ftp.licence-server2.example/" & _Aplikacja, _Tekst})

        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji3.DoWork, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji3_DoWork
        AddHandler BackgroundWorker_Update_Uzycie_Aplikacji3.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Uzycie_Aplikacji3_RunWorkerCompleted
        BackgroundWorker_Update_Uzycie_Aplikacji3.RunWorkerAsync(New Object() {100, "ftp://ftp.licence-server3.example/" & _Aplikacja, _Tekst})

        ' Waits while no upload has reported success and at least one worker is still busy. The
        ' success flag is written directly by DoWork on the worker thread, so this loop can end as
        ' soon as any upload closes its stream, even if RunWorkerCompleted has not yet been
        ' raised.
        Do While _Update_Uzycie_Aplikacji_OK = False And (BackgroundWorker_Update_Uzycie_Aplikacji1.IsBusy = True Or BackgroundWorker_Update_Uzycie_Aplikacji2.IsBusy = True Or BackgroundWorker_Update_Uzycie_Aplikacji3.IsBusy = True)
            Threading.Thread.Sleep(100)
            ' DateDiff in seconds counts whole second boundaries since the start, so the loop
            ' gives up once that count reaches 31; the workers keep running after that, and the
            ' method simply returns.
            If DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Update_Uzycie_Aplikacji, Now) > 30 Then
                'czekam 30 sekund na wysłanie
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Uploads e.Argument(2) as text to the FTP URL in e.Argument(1) using passive mode and a
    ''' 2-second timeout, then sets the shared success flag. Any failure, from URL parsing to the
    ''' network write, is swallowed by the Catch, so the only signal of failure is that the flag
    ''' stays False.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji1_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            ' WebRequest.Create picks the request type from the URI scheme; for an ftp URI it
            ' returns an FtpWebRequest, and a badly formed address throws here and ends in the
            ' empty Catch.
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            ' FtpWebRequest.Timeout is in milliseconds, so each server gets 2 seconds for the
            ' connection and request stream before the call throws.
            request.Timeout = 2000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            ' With UseBinary False above, the upload runs in FTP ASCII mode, and ContentLength is
            ' the character count because the loop below writes exactly one byte per character.
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            ' Builds the byte buffer one character at a time with Asc, which returns the
            ' character's code in the system ANSI code page; for the text "AB" the buffer becomes
            ' {65, 66}. An empty string gives a zero-length buffer and the loop body never runs.
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            ' GetRequestStream connects, logs in and issues the upload command; a refused login,
            ' unreachable server or timeout throws here, so the success flag below is not reached.
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            ' Set only after the stream has been written and closed, so True means at least this
            ' server received the whole report.
            _Update_Uzycie_Aplikacji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs after the first worker ends; if any upload has succeeded by then, it asks all three
    ''' workers to cancel. Each check is wrapped separately so a failure on one worker does not skip
    ''' the others.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_Uzycie_Aplikacji_OK = True Then
            Try
                ' CancelAsync is only valid because WorkerSupportsCancellation was set True when
                ' the worker was created; otherwise it would throw InvalidOperationException,
                ' which this Try would catch.
                If BackgroundWorker_Update_Uzycie_Aplikacji1.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji2.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji3.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same upload as the first worker's DoWork, run for the second licence server; it sets the
    ''' same shared success flag, so whichever server finishes first ends the caller's wait.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji2_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            request.Timeout = 2000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            _Update_Uzycie_Aplikacji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completion handler for the second worker with the same rule: once the shared flag is True,
    ''' every still-busy usage worker is asked to cancel.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_Uzycie_Aplikacji_OK = True Then
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji1.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji2.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji3.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same upload as the first worker's DoWork, run for the third licence server and reporting
    ''' through the same shared success flag.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji3_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            request.Timeout = 2000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            _Update_Uzycie_Aplikacji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completion handler for the third worker; identical to the other two, so any worker finishing
    ''' after a success triggers the cancellation requests.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Uzycie_Aplikacji3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_Uzycie_Aplikacji_OK = True Then
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji1.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji2.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_Uzycie_Aplikacji3.IsBusy = True Then BackgroundWorker_Update_Uzycie_Aplikacji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '####################################################################################################################################################### 

    'FTP_UploadFile_AkceptacjaLicencji
    Public _Update_AkceptacjaLicencji_OK As Boolean = False
    ''' <summary>
    ''' Workers for the licence acceptance or refusal upload, one per licence server, recreated on
    ''' every call of JK_UploadFile_AkceptacjaLicencji.
    ''' </summary>
    Private BackgroundWorker_Update_AkceptacjaLicencji1 As New BackgroundWorker
    Private BackgroundWorker_Update_AkceptacjaLicencji2 As New BackgroundWorker
    Private BackgroundWorker_Update_AkceptacjaLicencji3 As New BackgroundWorker
    Private _Godzina_Startu_JK_UploadFile_AkceptacjaLicencji As Date = Now
    ''' <summary>
    ''' Uploads _Tekst to all three licence servers under a file name that records acceptance or
    ''' refusal, and returns True if any server accepted it within about 30 seconds, False
    ''' otherwise. The caller's thread stays in this function for the whole wait, but DoEvents keeps
    ''' its message loop running.
    ''' </summary>
    Public Function JK_UploadFile_AkceptacjaLicencji(_Czy_Akceptacja As Boolean, _Tekst As String, _Licencja_Gwarancja As String) As Boolean
        '_Tekst - tekst z plikami
        _Godzina_Startu_JK_UploadFile_AkceptacjaLicencji = Now()
        ' Reset first so the returned value reflects only this call's uploads.
        _Update_AkceptacjaLicencji_OK = False

        BackgroundWorker_Update_AkceptacjaLicencji1 = New BackgroundWorker
        BackgroundWorker_Update_AkceptacjaLicencji1.WorkerSupportsCancellation = True
        BackgroundWorker_Update_AkceptacjaLicencji2 = New BackgroundWorker
        BackgroundWorker_Update_AkceptacjaLicencji2.WorkerSupportsCancellation = True
        BackgroundWorker_Update_AkceptacjaLicencji3 = New BackgroundWorker
        BackgroundWorker_Update_AkceptacjaLicencji3.WorkerSupportsCancellation = True

        ' The timestamp is computed once and reused in all three URLs, so every server receives
        ' the same file name for this acceptance.
        Dim _Dopisek_slaw_dat As String = Format(Now, "yyyyMMdd_HHmmss")

        AddHandler BackgroundWorker_Update_AkceptacjaLicencji1.DoWork, AddressOf BackgroundWorker_Update_AkceptacjaLicencji1_DoWork
        AddHandler BackgroundWorker_Update_AkceptacjaLicencji1.RunWorkerCompleted, AddressOf BackgroundWorker_Update_AkceptacjaLicencji1_RunWorkerCompleted
        ' File name layout: licence NIP, then _Akceptacja or _Odmowa, then the guarantee text, the
        ' trimmed assembly name and the yyyyMMdd_HHmmss stamp, ending .txt; with NIP "123",
        ' acceptance True, guarantee "G" and assembly "App" it reads 123_Akceptacja_G_App_
        ' followed by the stamp and .txt.
        BackgroundWorker_Update_AkceptacjaLicencji1.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/" & _Licencja_NIP & IIf(_Czy_Akceptacja = True, "_Akceptacja", "_Odmowa") & "_" & _Licencja_Gwarancja & "_" & My.Application.Info.AssemblyName.Trim & "_" & _Dopisek_slaw_dat & ".txt", _Tekst})

        AddHandler BackgroundWorker_Update_AkceptacjaLicencji2.DoWork, AddressOf BackgroundWorker_Update_AkceptacjaLicencji2_DoWork
        AddHandler BackgroundWorker_Update_AkceptacjaLicencji2.RunWorkerCompleted, AddressOf BackgroundWorker_Update_AkceptacjaLicencji2_RunWorkerCompleted
        BackgroundWorker_Update_AkceptacjaLicencji2.RunWorkerAsync(New Object() {10, "ftp://ftp.licence-server2.example/" & _Licencja_NIP & IIf(_Czy_Akceptacja = True, "_Akceptacja", "_Odmowa") & "_" & _Licencja_Gwarancja & "_" & My.Application.Info.AssemblyName.Trim & "_" & _Dopisek_slaw_dat & ".txt", _Tekst})

        AddHandler BackgroundWorker_Update_AkceptacjaLicencji3.DoWork, AddressOf BackgroundWorker_Update_AkceptacjaLicencji3_DoWork
        AddHandler BackgroundWorker_Update_AkceptacjaLicencji3.RunWorkerCompleted, AddressOf BackgroundWorker_Update_AkceptacjaLicencji3_RunWorkerCompleted
        BackgroundWorker_Update_AkceptacjaLicencji3.RunWorkerAsync(New Object() {100, "ftp://ftp.licence-server3.example/" & _Licencja_NIP & IIf(_Czy_Akceptacja = True, "_Akceptacja", "_Odmowa") & "_" & _Licencja_Gwarancja & "_" & My.Application.Info.AssemblyName.Trim & "_" & _Dopisek_slaw_dat & ".txt", _Tekst})

        ' Polls every 100 ms until a success is reported or no worker is busy. DoEvents lets the
        ' workers' RunWorkerCompleted events, which are raised through the caller's message loop,
        ' run during the wait.
        Do While _Update_AkceptacjaLicencji_OK = False And (BackgroundWorker_Update_AkceptacjaLicencji1.IsBusy = True Or BackgroundWorker_Update_AkceptacjaLicencji2.IsBusy = True Or BackgroundWorker_Update_AkceptacjaLicencji3.IsBusy = True)
            Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
            If DateDiff(DateInterval.Second, _Godzina_Startu_JK_UploadFile_AkceptacjaLicencji, Now) > 30 Then
                'czekam 30 sekund na pobranie
                Exit Do
            End If
        Loop

        ' The fields are cleared even if workers are still running after the timeout; the running
        ' workers keep going but can no longer be reached through these fields.
        BackgroundWorker_Update_AkceptacjaLicencji1 = Nothing
        BackgroundWorker_Update_AkceptacjaLicencji2 = Nothing
        BackgroundWorker_Update_AkceptacjaLicencji3 = Nothing

        ' True only if some DoWork handler finished its upload before the loop ended; a success
        ' arriving after the 30-second limit is not reflected in this return value.
        Return _Update_AkceptacjaLicencji_OK
    End Function
    ''' <summary>
    ''' Uploads the acceptance text in e.Argument(2) to the URL in e.Argument(1) with passive mode
    ''' and a 2-second timeout, setting the shared acceptance flag only when the whole write
    ''' succeeds; every error is swallowed.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji1_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.UsePassive = True
            request.KeepAlive = True
            request.Timeout = 2000
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()


            ' Written from the worker thread; the caller's polling loop reads this same field,
            ' which is how success reaches it.
            _Update_AkceptacjaLicencji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' After the first worker ends, requests cancellation of all acceptance workers still busy if
    ''' any upload has already succeeded.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_AkceptacjaLicencji_OK = True Then
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji1.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji2.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji3.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same acceptance upload as the first worker's DoWork, run for the second licence server.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji2_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.UsePassive = True
            request.KeepAlive = True
            request.Timeout = 2000
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()


            _Update_AkceptacjaLicencji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completion handler for the second acceptance worker, applying the same cancel-on-success
    ''' rule.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_AkceptacjaLicencji_OK = True Then
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji1.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji2.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji3.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same acceptance upload as the first worker's DoWork, run for the third licence server.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji3_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<FTP_UPLOAD_USER>", "<FTP_UPLOAD_PASSWORD>")
            request.UsePassive = True
            request.KeepAlive = True
            request.Timeout = 2000
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()


            _Update_AkceptacjaLicencji_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Completion handler for the third acceptance worker, applying the same cancel-on-success
    ''' rule.
    ''' </summary>
    Private Sub BackgroundWorker_Update_AkceptacjaLicencji3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Update_AkceptacjaLicencji_OK = True Then
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji1.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji2.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Update_AkceptacjaLicencji3.IsBusy = True Then BackgroundWorker_Update_AkceptacjaLicencji3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

    '####################################################################################################################################################### 

    'Publiczny_Adres_IP
    Public _Czy_Pokazano_Informacje_O_NowychLepszych_Wersjach As Boolean = False
    ''' <summary>
    ''' Holds either the freshly downloaded public IP, "Rej " followed by the last IP saved in the
    ''' registry, or an empty string when neither is available.
    ''' </summary>
    Public Pobrany_Publiczny_Adres_IP As String = ""
    Private BackgroundWorker_Publiczny_IP As New BackgroundWorker
    ''' <summary>
    ''' Starts a background lookup of the public IP and returns at once without waiting for it.
    ''' Until the worker finishes, callers see the registry fallback value set here.
    ''' </summary>
    Public Sub Pobranie_Publicznego_Adresu_IP()

        ' Sets the fallback first so the field has a usable value even if the download never
        ' completes; the "Rej " prefix marks a value read from the registry rather than
        ' downloaded.
        If Rejestr_Czy_jest("Ostatni IP", False) = True Then Pobrany_Publiczny_Adres_IP = "Rej " & Rejestr_Odczytaj("Ostatni IP", False) Else Pobrany_Publiczny_Adres_IP = ""

        BackgroundWorker_Publiczny_IP = New BackgroundWorker
        BackgroundWorker_Publiczny_IP.WorkerSupportsCancellation = True

        AddHandler BackgroundWorker_Publiczny_IP.DoWork, AddressOf BackgroundWorker_Publiczny_IP_DoWork
        AddHandler BackgroundWorker_Publiczny_IP.RunWorkerCompleted, AddressOf BackgroundWorker_Publiczny_IP_RunWorkerCompleted
        ' No argument is passed; the DoWork handler takes the lookup address from application
        ' settings.
        BackgroundWorker_Publiczny_IP.RunWorkerAsync()

    End Sub
    ''' <summary>
    ''' Downloads a text reply from the address in My.Settings.JK_Publiczny_IP_Adres, cuts the IP
    ''' out of it, stores it in Pobrany_Publiczny_Adres_IP and saves it to the registry for later
    ''' fallback use.
    ''' </summary>
    Public Sub BackgroundWorker_Publiczny_IP_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            Dim webClient As New System.Net.WebClient
            ' Anonymous credentials with an empty password are attached to every request made by
            ' this WebClient.
            webClient.Credentials = New System.Net.NetworkCredential("anonymous", "")
            Dim IP As String
            ' DownloadString throws on any network or HTTP error, which sends control to the Catch
            ' and its registry fallback.
            IP = webClient.DownloadString(New Uri(My.Settings.JK_Publiczny_IP_Adres))

            ' Keeps the text after the first occurrence of "ip"; for a reply "ipVALUEip" this
            ' leaves "VALUEip".
            IP = Mid(IP, InStr(IP, "ip") + 2)
            ' Keeps the text before the next "ip" and trims it, so "VALUEip" becomes "VALUE". If
            ' no second "ip" exists InStr returns 0, Mid gets a length of -1 and throws, and the
            ' Catch restores the registry value.
            IP = Mid(IP, 1, InStr(IP, "ip") - 1).Trim

            Pobrany_Publiczny_Adres_IP = IP
            ' Saved only after a successful parse, so the registry always keeps the last IP this
            ' worker managed to download.
            Rejestr_Zapisz("Ostatni IP", Pobrany_Publiczny_Adres_IP, False)

        Catch ex As Exception
            ' Same fallback as at the start of the lookup, so a failed download leaves "Rej " plus
            ' the stored IP, or an empty string if none was ever saved.
            If Rejestr_Czy_jest("Ostatni IP", False) = True Then Pobrany_Publiczny_Adres_IP = "Rej " & Rejestr_Odczytaj("Ostatni IP", False) Else Pobrany_Publiczny_Adres_IP = ""
        End Try
    End Sub
    Public Sub BackgroundWorker_Publiczny_IP_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
    End Sub

    '####################################################################################################################################################### 

    'Licencja
    Private BackgroundWorker_Licencja1 As New BackgroundWorker
    ''' <summary>
    ''' Licence-check workers shared by FTP_Licencja_Bez_Okien and FTP_Licencja; both functions
    ''' recreate them and set them to Nothing when their wait ends.
    ''' </summary>
    Private BackgroundWorker_Licencja2 As New BackgroundWorker
    Private BackgroundWorker_Licencja3 As New BackgroundWorker
    ''' <summary>
    ''' Per-server status text shown to the user: slot 0 for tag 1, slot 1 for tag 10, slot 2 for
    ''' tag 100. Values are "sprawdzam ..." with an optional countdown, "OK", "Błąd lub brak
    ''' licencji." or "przerwano".
    ''' </summary>
    Private _Odczytane_Licencje() As String = {"sprawdzam ...", "sprawdzam ...", "sprawdzam ..."}
    ''' <summary>
    ''' Set True by whichever licence worker first reads a non-empty licence list; it ends the wait
    ''' loops and triggers cancellation in the completion handlers.
    ''' </summary>
    Private _Odczytane_Licencje_OK As Boolean = False
    Private _Godzina_Startu_FTP_Licencja_Bez_Okien As Date = Now
    ''' <summary>
    ''' Checks the licence for the given NIP and application on all three servers without showing a
    ''' window. Returns True when no server delivered a licence within about 30 seconds and False
    ''' when one did; the optional flag adds a short pause before returning.
    ''' </summary>
    Public Function FTP_Licencja_Bez_Okien(_NIP As String, _Aplikacja As String, Optional ByVal _Wydluzyc_czas_pokazania_okna_pobierania_liczencji As Boolean = True) As Boolean
        'Sprawdzenie licencji na serwerach
        _Godzina_Startu_FTP_Licencja_Bez_Okien = Now()

        ' JK_Stop is called with this function's name before any server work starts.
        JK_Stop("FTP_Licencja_Bez_Okien")

        ' Resets the per-server texts and the success flag so results of an earlier check cannot
        ' end this one's wait.
        _Odczytane_Licencje = New String() {"sprawdzam ...", "sprawdzam ...", "sprawdzam ..."}
        _Odczytane_Licencje_OK = False

        BackgroundWorker_Licencja1 = New BackgroundWorker
        BackgroundWorker_Licencja1.WorkerSupportsCancellation = True
        BackgroundWorker_Licencja2 = New BackgroundWorker
        BackgroundWorker_Licencja2.WorkerSupportsCancellation = True
        BackgroundWorker_Licencja3 = New BackgroundWorker
        BackgroundWorker_Licencja3.WorkerSupportsCancellation = True

        ' Pumps pending messages before starting the background IP lookup, which runs alongside
        ' the licence workers and does not delay them.
        System.Windows.Forms.Application.DoEvents()
        Pobranie_Publicznego_Adresu_IP()


        AddHandler BackgroundWorker_Licencja1.DoWork, AddressOf BackgroundWorker_Licencja1_DoWork
        AddHandler BackgroundWorker_Licencja1.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja1_RunWorkerCompleted
        ' Argument array {tag, server address, file name, NIP, application}; the licence DoWork
        ' handlers use the tag, the NIP and the application. With NIP "123" and application "App"
        ' the file name is 123_App.txt.
        BackgroundWorker_Licencja1.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/", _NIP & "_" & _Aplikacja & ".txt", _NIP, _Aplikacja})

        AddHandler BackgroundWorker_Licencja2.DoWork, AddressOf BackgroundWorker_Licencja2_DoWork
        AddHandler BackgroundWorker_Licencja2.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja2_RunWorkerCompleted
        BackgroundWorker_Licencja2.RunWorkerAsync(New Object() {10, "ftp://ftp.licence-server2.example/", _NIP & "_" & _Aplikacja & ".txt", _NIP, _Aplikacja})

        AddHandler BackgroundWorker_Licencja3.DoWork, AddressOf BackgroundWorker_Licencja3_DoWork
        AddHandler BackgroundWorker_Licencja3.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja3_RunWorkerCompleted
        BackgroundWorker_Licencja3.RunWorkerAsync(New Object() {100, "ftp://ftp.licence-server3.example/", _NIP & "_" & _Aplikacja & ".txt", _NIP, _Aplikacja})


        ' Waits until a licence is read or all workers stop, pumping messages every 100 ms so
        ' completion events can run; more than 30 seconds of waiting ends the loop regardless.
        Do While _Odczytane_Licencje_OK = False And (BackgroundWorker_Licencja1.IsBusy = True Or BackgroundWorker_Licencja2.IsBusy = True Or BackgroundWorker_Licencja3.IsBusy = True)
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(100)

            If DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja_Bez_Okien, Now) > 30 Then
                'czekam 30 sekund na pobranie
                Exit Do
            End If


        Loop

        System.Windows.Forms.Application.DoEvents()

        ' Cleared after the wait; the completion handlers check these fields for Nothing before
        ' using them, since a worker can still finish after this point.
        BackgroundWorker_Licencja1 = Nothing
        BackgroundWorker_Licencja2 = Nothing
        BackgroundWorker_Licencja3 = Nothing

        System.Windows.Forms.Application.DoEvents()

        ' The module-level flag is set before the check itself, so
        ' Sprawdz_Liste_Lepszych_Nowszych_Wersji is considered at most once per process across
        ' both licence functions, even when the registry setting disables it.
        If _Czy_Pokazano_Informacje_O_NowychLepszych_Wersjach = False Then
            'Sprawdz_Liste_Lepszych_Nowszych_Wersji
            _Czy_Pokazano_Informacje_O_NowychLepszych_Wersjach = True
            ' Reads the registry switch, writing "Tak" if it is missing, and compares it
            ' case-insensitively after trimming, so "tak " also enables the check and any other
            ' value disables it.
            If Rejestr_Odczytaj_DopiszJezeliNieMa("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Tak").ToString.Trim.ToUpper = "TAK" Then Sprawdz_Liste_Lepszych_Nowszych_Wersji()
        End If
        ' The return value is inverted against the flag: no licence from any server gives True, a
        ' licence gives False.
        If _Odczytane_Licencje_OK = False Then

            System.Windows.Forms.Application.DoEvents()

            ' The optional pause is 1000 ms on failure and 500 ms on success; passing False skips
            ' both pauses.
            If _Wydluzyc_czas_pokazania_okna_pobierania_liczencji = True Then Threading.Thread.Sleep(1000)

            Return True
        Else

            System.Windows.Forms.Application.DoEvents()

            If _Wydluzyc_czas_pokazania_okna_pobierania_liczencji = True Then Threading.Thread.Sleep(500)

            Return False

        End If

    End Function

    Private _Godzina_Startu_FTP_Licencja As Date = Now
    ''' <summary>
    ''' Same three-server licence check as FTP_Licencja_Bez_Okien, but for NIP _Tekst and the
    ''' running assembly's name, with a progress window that shows a per-server countdown and the
    ''' result. Returns True when no licence was read and False when one was.
    ''' </summary>
    Public Function FTP_Licencja(_Tekst As String, Optional ByVal _Wydluzyc_czas_pokazania_okna_pobierania_liczencji As Boolean = True) As Boolean

        'Sprawdzenie licencji na serwerach
        _Godzina_Startu_FTP_Licencja = Now()

        ' Uses the same shared status array, flag and workers as FTP_Licencja_Bez_Okien, so the
        ' two functions must never run at the same time.
        _Odczytane_Licencje = New String() {"sprawdzam ...", "sprawdzam ...", "sprawdzam ..."}
        _Odczytane_Licencje_OK = False

        BackgroundWorker_Licencja1 = New BackgroundWorker
        BackgroundWorker_Licencja1.WorkerSupportsCancellation = True
        BackgroundWorker_Licencja2 = New BackgroundWorker
        BackgroundWorker_Licencja2.WorkerSupportsCancellation = True
        BackgroundWorker_Licencja3 = New BackgroundWorker
        BackgroundWorker_Licencja3.WorkerSupportsCancellation = True

        ' The window is shown and refreshed before the workers start so it is already visible
        ' during the IP lookup and the server queries.
        Dim FF As New JK_Form_Licencje
        FF.Show()
        System.Windows.Forms.Application.DoEvents()
        FF.Refresh()
        System.Windows.Forms.Application.DoEvents()

        'Wyszukanie Publicznego_Adresu_IP 
        Pobranie_Publicznego_Adresu_IP()

        AddHandler BackgroundWorker_Licencja1.DoWork, AddressOf BackgroundWorker_Licencja1_DoWork
        AddHandler BackgroundWorker_Licencja1.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja1_RunWorkerCompleted
        ' The file name is the NIP, an underscore and the trimmed assembly name plus .txt, and the
        ' assembly name is also passed as the application argument the DoWork handler uses.
        BackgroundWorker_Licencja1.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/", _Tekst & "_" & My.Application.Info.AssemblyName.Trim & ".txt", _Tekst, My.Application.Info.AssemblyName.Trim})

        AddHandler BackgroundWorker_Licencja2.DoWork, AddressOf BackgroundWorker_Licencja2_DoWork
        AddHandler BackgroundWorker_Licencja2.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja2_RunWorkerCompleted
        BackgroundWorker_Licencja2.RunWorkerAsync(New Object() {10, "ftp://ftp.licence-server2.example/", _Tekst & "_" & My.Application.Info.AssemblyName.Trim & ".txt", _Tekst, My.Application.Info.AssemblyName.Trim})

        AddHandler BackgroundWorker_Licencja3.DoWork, AddressOf BackgroundWorker_Licencja3_DoWork
        AddHandler BackgroundWorker_Licencja3.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja3_RunWorkerCompleted
        BackgroundWorker_Licencja3.RunWorkerAsync(New Object() {100, "ftp://ftp.licence-server3.example/", _Tekst & "_" & My.Application.Info.AssemblyName.Trim & ".txt", _Tekst, My.Application.Info.AssemblyName.Trim})



        ' Waits until a licence is read or no worker is busy, updating the window every 100 ms;
        ' more than 30 seconds of waiting ends the loop.
        Do While _Odczytane_Licencje_OK = False And (BackgroundWorker_Licencja1.IsBusy = True Or BackgroundWorker_Licencja2.IsBusy = True Or BackgroundWorker_Licencja3.IsBusy = True)


            If DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now) > 30 Then
                'czekam 30 sekund na pobranie
                Exit Do
            End If

            ' A slot still starting with "sprawdzam ..." gets the remaining seconds appended,
            ' recomputed each pass from the 30-second setting; after 12 seconds it shows
            ' "sprawdzam ...(18)". Slots already set to another text by a worker are left alone.
            If Mid(_Odczytane_Licencje(0), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje(0) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"
            If Mid(_Odczytane_Licencje(1), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje(1) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"
            If Mid(_Odczytane_Licencje(2), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje(2) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"

            FF.JK_ProgressBar1.Refresh()

            ' Rebuilds the label from the three status slots on each pass so the user sees every
            ' server's state, not just the first to answer.
            FF.Label1.Text = "Sprawdzanie licencji (NIP: " & _Tekst & ") ..." & vbCrLf &
                "serwer 1: " & _Odczytane_Licencje(0) & vbCrLf &
                "serwer 2: " & _Odczytane_Licencje(1) & vbCrLf &
                "serwer 3: " & _Odczytane_Licencje(2)
            System.Windows.Forms.Application.DoEvents()
            FF.Label1.Refresh()
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop

        ' Drawn once more after the loop so the final worker results, or the last countdown values
        ' on timeout, are what the user sees.
        FF.Label1.Text = "Sprawdzanie licencji (NIP: " & _Tekst & ") ..." & vbCrLf &
            "serwer 1: " & _Odczytane_Licencje(0) & vbCrLf &
            "serwer 2: " & _Odczytane_Licencje(1) & vbCrLf &
            "serwer 3: " & _Odczytane_Licencje(2)
        FF.Label1.Refresh()
        System.Windows.Forms.Application.DoEvents()

        ' Cleared after the wait; a worker still running cannot then be reached through these
        ' fields, and the completion handlers guard against the Nothing.
        BackgroundWorker_Licencja1 = Nothing
        BackgroundWorker_Licencja2 = Nothing
        BackgroundWorker_Licencja3 = Nothing

        ' The progress bar is hidden once the servers are no longer being polled, before the
        ' newer-version check and the result text.
        FF.JK_ProgressBar1.Visible = False
        System.Windows.Forms.Application.DoEvents()

        'Sprawdz_Liste_Lepszych_Nowszych_Wersji
        If _Czy_Pokazano_Informacje_O_NowychLepszych_Wersjach = False Then
            'Sprawdz_Liste_Lepszych_Nowszych_Wersji
            _Czy_Pokazano_Informacje_O_NowychLepszych_Wersjach = True
            If Rejestr_Odczytaj_DopiszJezeliNieMa("Pokazuj informacja o nowszych/lepszych wersjach <Tak/Nie>", "Tak").ToString.Trim.ToUpper = "TAK" Then Sprawdz_Liste_Lepszych_Nowszych_Wersji()
        End If

        ' With no licence from any server, a note is appended to the window before it closes and
        ' True is returned.
        If _Odczytane_Licencje_OK = False Then
            FF.Label1.Text = FF.Label1.Text & vbCrLf & vbCrLf & "odczytuję licencję z komputera..."
            FF.Refresh()
            System.Windows.Forms.Application.DoEvents()
            If _Wydluzyc_czas_pokazania_okna_pobierania_liczencji = True Then Threading.Thread.Sleep(1000)
            FF.Close()
            Return True
        Else
            ' The success text is built from the module-level licence fields, which must already
            ' hold the values of the licence just read.
            FF.Label1.Text = "Licencja udzielona dla: " & vbCrLf & vbCrLf &
            _Licencja_Text & vbCrLf & vbCrLf & _Licencja_Wersja & " do: " & _Licencja_Data_Licencji

            FF.Refresh()
            System.Windows.Forms.Application.DoEvents()
            If _Wydluzyc_czas_pokazania_okna_pobierania_liczencji = True Then Threading.Thread.Sleep(500)
            FF.Close()
            Return False
        End If

    End Function


    ''' <summary>
    ''' Reads the licence list from the first server for the NIP in e.Argument(3) and the
    ''' application in e.Argument(4). When at least one licence comes back it stores the first
    ''' licence's details in the registry and module fields, sets the shared success flag and marks
    ''' its status slot "OK"; otherwise, or on any error, it marks the slot with the error text.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja1_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            Dim _Tekst As String = ""

            Dim _Licencje As JK_Struktury.Licencje_Class = Nothing
            ' The first argument selects the server by number, 1 here, while e.Argument(0) keeps
            ' the 1/10/100 tag used for the status slot.
            _Licencje.Odczytaj_Licencje_Z_GarlaTo(1, e.Argument(3), e.Argument(4))

            ' Only the first licence in the returned list is used; an empty list leads to the
            ' error text and leaves the shared flag untouched.
            If _Licencje.Licencje.Length > 0 Then
                ' The first line of _Tekst is variant, licence name and the licence, purchase and
                ' support dates as yyyy-MM-dd, each followed by "#".
                _Tekst += _Licencje.Licencje(0).Wariant & "#"
                _Tekst += _Licencje.Licencje(0).NazwaDoLicencji & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataLicencji, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataZakupu, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataAsysty, "yyyy-MM-dd") & "#"

                ' The second line lists the related NIPs, with the licence's own NIP added after
                ' ";" when it is not already in them; with no related NIPs the line is just the
                ' own NIP.
                If _Licencje.Licencje(0).PowiazaneNipy.Trim <> "" Then
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).PowiazaneNipy.Trim
                    ' InStr matches a substring, so the own NIP counts as present if it appears
                    ' anywhere inside the related list; with related "111" and own "222" the line
                    ' becomes "111;222".
                    If InStr(_Licencje.Licencje(0).PowiazaneNipy.Trim, _Licencje.Licencje(0).Nip.Trim) = 0 Then _Tekst += ";" & _Licencje.Licencje(0).Nip.Trim
                Else
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).Nip.Trim
                End If

                ' Element 0 of the split is the text before the first line break, so only the
                ' "#"-separated licence details are passed through JK_Kr and saved under
                ' "Parametry".
                Rejestr_Zapisz("Parametry", JK_Kr(_Tekst.Split(vbCrLf)(0).Trim, True, "DLL"), False)

                ' Extracts the second line, the NIP list, into _Licencja_Dodatkowe_Bazy_NIPy and
                ' saves it to the registry as plain text.
                If InStr(_Tekst, vbCrLf) > 0 Then
                    ' InStr points at the carriage return of vbCrLf, so starting at the next
                    ' character leaves the line feed at the front; the Trim below removes it.
                    _Tekst = Mid(_Tekst, InStr(_Tekst, vbCrLf) + 1)
                    If InStr(_Tekst, vbCrLf) > 0 Then _Tekst = Mid(_Tekst, 1, InStr(_Tekst, vbCrLf) - 1)
                    _Licencja_Dodatkowe_Bazy_NIPy = _Tekst.Trim
                    Rejestr_Zapisz("Parametry_Dodatkowe_Bazy_NIPy", _Licencja_Dodatkowe_Bazy_NIPy, False)
                End If


                ' Demo counters are copied from the licence into module fields for the rest of the
                ' program.
                _Licencja_Ile_Pozycji_DEMO = _Licencje.Licencje(0).Ile_Pozycji_DEMO
                _Licencja_Ile_Pozycji_DEMO_MAX = _Licencje.Licencje(0).Ile_Pozycji_DEMO_MAX

                ' The current time, passed through JK_Kr, is saved under "Parametry1" each time a
                ' licence is read.
                Rejestr_Zapisz("Parametry1", JK_Kr(Now.ToString, True, "DLL"), False)
                Przetlumacz_Licencje()
                ' "CurrentState" gets a value built from two Rnd calls and the current timestamp,
                ' passed through JK_Kr.
                Rejestr_Zapisz("CurrentState", JK_Kr(Mid(Rnd(192837470).ToString, 1, 7) & Format(Now, "yyyyMMddHHmmss") & Rnd(192837470000000000).ToString, True, "DLL"), True)

                ' Set after all registry writes and module fields above, so by the time the wait
                ' loop sees True the licence details are already stored.
                _Odczytane_Licencje_OK = True
                ' Maps the tag to its status slot: 1 to slot 0, 10 to slot 1, 100 to slot 2; any
                ' other tag changes no slot.
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "OK"
                    Case 10
                        _Odczytane_Licencje(1) = "OK"
                    Case 100
                        _Odczytane_Licencje(2) = "OK"
                End Select

            Else
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                    Case 10
                        _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                    Case 100
                        _Odczytane_Licencje(2) = "Błąd lub brak licencji."
                End Select

            End If

        Catch ex As Exception
            ' Any exception, including one from the registry writes after the licence was read,
            ' marks the slot with the error text; the shared flag keeps whatever value it had.
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje(2) = "Błąd lub brak licencji."
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' After a licence worker ends and a licence has been read, marks every other still-busy worker
    ''' "przerwano" and requests its cancellation.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK = True Then
            Try
                ' The calling function may already have set the worker fields to Nothing when a
                ' late worker finishes, so each field is checked before use.
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        ' The slot text is changed before CancelAsync so the window shows the
                        ' server as stopped even if that worker still completes later.
                        _Odczytane_Licencje(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as the first licence worker but reads from server number 2; all three workers write the
    ''' same registry keys and module fields, so any that succeeds after another overwrites its
    ''' values.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja2_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            Dim _Tekst As String = ""

            Dim _Licencje As JK_Struktury.Licencje_Class = Nothing
            _Licencje.Odczytaj_Licencje_Z_GarlaTo(2, e.Argument(3), e.Argument(4))

            If _Licencje.Licencje.Length > 0 Then
                _Tekst += _Licencje.Licencje(0).Wariant & "#"
                _Tekst += _Licencje.Licencje(0).NazwaDoLicencji & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataLicencji, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataZakupu, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataAsysty, "yyyy-MM-dd") & "#"

                If _Licencje.Licencje(0).PowiazaneNipy.Trim <> "" Then
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).PowiazaneNipy.Trim
                    If InStr(_Licencje.Licencje(0).PowiazaneNipy.Trim, _Licencje.Licencje(0).Nip.Trim) = 0 Then _Tekst += ";" & _Licencje.Licencje(0).Nip.Trim
                Else
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).Nip.Trim
                End If

                Rejestr_Zapisz("Parametry", JK_Kr(_Tekst.Split(vbCrLf)(0).Trim, True, "DLL"), False)

                If InStr(_Tekst, vbCrLf) > 0 Then
                    _Tekst = Mid(_Tekst, InStr(_Tekst, vbCrLf) + 1)
                    If InStr(_Tekst, vbCrLf) > 0 Then _Tekst = Mid(_Tekst, 1, InStr(_Tekst, vbCrLf) - 1)
                    _Licencja_Dodatkowe_Bazy_NIPy = _Tekst.Trim
                    Rejestr_Zapisz("Parametry_Dodatkowe_Bazy_NIPy", _Licencja_Dodatkowe_Bazy_NIPy, False)
                End If


                _Licencja_Ile_Pozycji_DEMO = _Licencje.Licencje(0).Ile_Pozycji_DEMO
                _Licencja_Ile_Pozycji_DEMO_MAX = _Licencje.Licencje(0).Ile_Pozycji_DEMO_MAX

                Rejestr_Zapisz("Parametry1", JK_Kr(Now.ToString, True, "DLL"), False)
                Przetlumacz_Licencje()
                Rejestr_Zapisz("CurrentState", JK_Kr(Mid(Rnd(192837470).ToString, 1, 7) & Format(Now, "yyyyMMddHHmmss") & Rnd(192837470000000000).ToString, True, "DLL"), True)

                _Odczytane_Licencje_OK = True
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "OK"
                    Case 10
                        _Odczytane_Licencje(1) = "OK"
                    Case 100
                        _Odczytane_Licencje(2) = "OK"
                End Select

            Else
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                    Case 10
                        _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                    Case 100
                        _Odczytane_Licencje(2) = "Błąd lub brak licencji."
                End Select

            End If

        Catch ex As Exception
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje(2) = "Błąd lub brak licencji."
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Completion handler for the second licence worker, applying the same cancel-on-success rule
    ''' to all three workers.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK = True Then
            Try
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        _Odczytane_Licencje(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same as the first licence worker but reads from server number 3, writing the same shared
    ''' registry keys, module fields and flag.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja3_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            Dim _Tekst As String = ""

            Dim _Licencje As JK_Struktury.Licencje_Class = Nothing
            _Licencje.Odczytaj_Licencje_Z_GarlaTo(3, e.Argument(3), e.Argument(4))


            If _Licencje.Licencje.Length > 0 Then
                _Tekst += _Licencje.Licencje(0).Wariant & "#"
                _Tekst += _Licencje.Licencje(0).NazwaDoLicencji & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataLicencji, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataZakupu, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataAsysty, "yyyy-MM-dd") & "#"

                If _Licencje.Licencje(0).PowiazaneNipy.Trim <> "" Then
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).PowiazaneNipy.Trim
                    If InStr(_Licencje.Licencje(0).PowiazaneNipy.Trim, _Licencje.Licencje(0).Nip.Trim) = 0 Then _Tekst += ";" & _Licencje.Licencje(0).Nip.Trim
                Else
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).Nip.Trim
                End If

                Rejestr_Zapisz("Parametry", JK_Kr(_Tekst.Split(vbCrLf)(0).Trim, True, "DLL"), False)

                If InStr(_Tekst, vbCrLf) > 0 Then
                    _Tekst = Mid(_Tekst, InStr(_Tekst, vbCrLf) + 1)
                    If InStr(_Tekst, vbCrLf) > 0 Then _Tekst = Mid(_Tekst, 1, InStr(_Tekst, vbCrLf) - 1)
                    _Licencja_Dodatkowe_Bazy_NIPy = _Tekst.Trim
                    Rejestr_Zapisz("Parametry_Dodatkowe_Bazy_NIPy", _Licencja_Dodatkowe_Bazy_NIPy, False)
                End If


                _Licencja_Ile_Pozycji_DEMO = _Licencje.Licencje(0).Ile_Pozycji_DEMO
                _Licencja_Ile_Pozycji_DEMO_MAX = _Licencje.Licencje(0).Ile_Pozycji_DEMO_MAX

                Rejestr_Zapisz("Parametry1", JK_Kr(Now.ToString, True, "DLL"), False)
                Przetlumacz_Licencje()
                Rejestr_Zapisz("CurrentState", JK_Kr(Mid(Rnd(192837470).ToString, 1, 7) & Format(Now, "yyyyMMddHHmmss") & Rnd(192837470000000000).ToString, True, "DLL"), True)

                _Odczytane_Licencje_OK = True

                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "OK"
                    Case 10
                        _Odczytane_Licencje(1) = "OK"
                    Case 100
                        _Odczytane_Licencje(2) = "OK"
                End Select

            Else
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                    Case 10
                        _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                    Case 100
                        _Odczytane_Licencje(2) = "Błąd lub brak licencji."
                End Select

            End If

        Catch ex As Exception
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje(2) = "Błąd lub brak licencji."
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Completion handler for the third licence worker, applying the same cancel-on-success rule to
    ''' all three workers.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK = True Then
            Try
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        _Odczytane_Licencje(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Worker and status for the demo-count change; it has its own status array and flag, separate
    ''' from the licence check's, though its start time field is shared with FTP_Licencja.
    ''' </summary>
    Private BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO As New BackgroundWorker
    Private _Odczytane_Licencje_Ile_Pozycji_DEMO() As String = {"sprawdzam ...", "sprawdzam ...", "sprawdzam ..."}
    Private _Odczytane_Licencje_OK_Ile_Pozycji_DEMO As Boolean = False
    ''' <summary>
    ''' Sends a new demo item count for the given NIP through a single background worker and waits
    ''' for it to finish, for at most about 30 seconds. The status texts it keeps are not shown
    ''' anywhere in this function.
    ''' </summary>
    Public Sub Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_OLD(_NIP As String, _Ile_Pozycji As Integer)
        'Sprawdzenie licencji na serwerach
        _Godzina_Startu_FTP_Licencja = Now()

        _Odczytane_Licencje_Ile_Pozycji_DEMO = New String() {"sprawdzam ...", "sprawdzam ...", "sprawdzam ..."}
        _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = False


        BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO = New BackgroundWorker
        BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO.WorkerSupportsCancellation = True

        'Wyszukanie Publicznego_Adresu_IP 
        Pobranie_Publicznego_Adresu_IP()


        AddHandler BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO.DoWork, AddressOf BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_DoWork
        AddHandler BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO.RunWorkerCompleted, AddressOf BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_RunWorkerCompleted
        ' The argument array follows the licence layout and adds the new count at index 5, which
        ' is the only value the DoWork handler forwards.
        BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/", _NIP & "_" & My.Application.Info.AssemblyName.Trim & ".txt", _NIP, My.Application.Info.AssemblyName.Trim, _Ile_Pozycji})

        ' Waits while the worker is busy and its flag is False; the DoWork below does not set the
        ' flag on success, so the loop ends when the worker stops or after 30 seconds.
        Do While _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = False And BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO.IsBusy = True

            If DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now) > 30 Then
                'czekam 30 sekund na pobranie
                Exit Do
            End If

            ' Same countdown text as in FTP_Licencja, kept in the separate demo status array.
            If Mid(_Odczytane_Licencje_Ile_Pozycji_DEMO(0), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"
            If Mid(_Odczytane_Licencje_Ile_Pozycji_DEMO(1), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"
            If Mid(_Odczytane_Licencje_Ile_Pozycji_DEMO(2), 1, "sprawdzam ...".Length) = "sprawdzam ..." Then _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "sprawdzam ...(" & (_Czas_Sprawdzania_Licencji - DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Licencja, Now)) & ")"

            Threading.Thread.Sleep(100)
        Loop

        ' The worker field is cleared after the wait even if the worker is still running.
        BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO = Nothing
        System.Windows.Forms.Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Passes the count in e.Argument(5) to JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO
    ''' with server number 1; an exception marks the tagged slot of the demo status array with the
    ''' error text.
    ''' </summary>
    Public Sub BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_DoWork(sender As Object, e As DoWorkEventArgs)
        Try

            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            JK_Komunikacja_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO(1, e.Argument(5))

        Catch ex As Exception
            ' The tag is always 1 for this worker, so only slot 0 of the demo status array changes
            ' here.
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "Błąd lub brak licencji."
            End Select

        End Try
    End Sub
    ''' <summary>
    ''' When the demo flag is set, requests cancellation of any still-busy worker among the shared
    ''' BackgroundWorker_Licencja1 to 3 fields and marks the matching slot of the demo status array
    ''' "przerwano".
    ''' </summary>
    Public Sub BackgroundWorker_Licencja1_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = True Then
            Try
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub


    Public Sub BackgroundWorker_Licencja2_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            Dim _Tekst As String = ""

            Dim _Licencje As JK_Struktury.Licencje_Class = Nothing
            _Licencje.Odczytaj_Licencje_Z_GarlaTo(2, e.Argument(3), e.Argument(4))

            If _Licencje.Licencje.Length > 0 Then
                _Tekst += _Licencje.Licencje(0).Wariant & "#"
                _Tekst += _Licencje.Licencje(0).NazwaDoLicencji & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataLicencji, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataZakupu, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataAsysty, "yyyy-MM-dd") & "#"

                If _Licencje.Licencje(0).PowiazaneNipy.Trim <> "" Then
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).PowiazaneNipy.Trim
                    If InStr(_Licencje.Licencje(0).PowiazaneNipy.Trim, _Licencje.Licencje(0).Nip.Trim) = 0 Then _Tekst += ";" & _Licencje.Licencje(0).Nip.Trim
                Else
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).Nip.Trim
                End If

                Rejestr_Zapisz("Parametry", JK_Kr(_Tekst.Split(vbCrLf)(0).Trim, True, "DLL"), False)

                If InStr(_Tekst, vbCrLf) > 0 Then
                    _Tekst = Mid(_Tekst, InStr(_Tekst, vbCrLf) + 1)
                    If InStr(_Tekst, vbCrLf) > 0 Then _Tekst = Mid(_Tekst, 1, InStr(_Tekst, vbCrLf) - 1)
                    _Licencja_Dodatkowe_Bazy_NIPy = _Tekst.Trim
                    Rejestr_Zapisz("Parametry_Dodatkowe_Bazy_NIPy", _Licencja_Dodatkowe_Bazy_NIPy, False)
                End If


                _Licencja_Ile_Pozycji_DEMO = _Licencje.Licencje(0).Ile_Pozycji_DEMO
                _Licencja_Ile_Pozycji_DEMO_MAX = _Licencje.Licencje(0).Ile_Pozycji_DEMO_MAX

                Rejestr_Zapisz("Parametry1", JK_Kr(Now.ToString, True, "DLL"), False)
                Przetlumacz_Licencje()
                Rejestr_Zapisz("CurrentState", JK_Kr(Mid(Rnd(192837470).ToString, 1, 7) & Format(Now, "yyyyMMddHHmmss") & Rnd(192837470000000000).ToString, True, "DLL"), True)

                _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = True
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "OK"
                    Case 10
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "OK"
                    Case 100
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "OK"
                End Select

            Else
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "Błąd lub brak licencji."
                    Case 10
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "Błąd lub brak licencji."
                    Case 100
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "Błąd lub brak licencji."
                End Select

            End If

        Catch ex As Exception
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "Błąd lub brak licencji."
            End Select
        End Try
    End Sub

    Public Sub BackgroundWorker_Licencja2_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = True Then
            Try
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub BackgroundWorker_Licencja3_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_DoWork(sender As Object, e As DoWorkEventArgs)
        Try

            'e.Argument(0) = zmiana cyklu pracy
            'e.Argument(1) = adres
            'e.Argument(2) = Plik
            'e.Argument(3) = NIP
            'e.Argument(4) = Aplikacja

            Dim _Tekst As String = ""

            Dim _Licencje As JK_Struktury.Licencje_Class = Nothing
            _Licencje.Odczytaj_Licencje_Z_GarlaTo(3, e.Argument(3), e.Argument(4))


            If _Licencje.Licencje.Length > 0 Then
                _Tekst += _Licencje.Licencje(0).Wariant & "#"
                _Tekst += _Licencje.Licencje(0).NazwaDoLicencji & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataLicencji, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataZakupu, "yyyy-MM-dd") & "#"
                _Tekst += Format(_Licencje.Licencje(0).DataAsysty, "yyyy-MM-dd") & "#"

                If _Licencje.Licencje(0).PowiazaneNipy.Trim <> "" Then
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).PowiazaneNipy.Trim
                    If InStr(_Licencje.Licencje(0).PowiazaneNipy.Trim, _Licencje.Licencje(0).Nip.Trim) = 0 Then _Tekst += ";" & _Licencje.Licencje(0).Nip.Trim
                Else
                    _Tekst += vbCrLf
                    _Tekst += _Licencje.Licencje(0).Nip.Trim
                End If

                Rejestr_Zapisz("Parametry", JK_Kr(_Tekst.Split(vbCrLf)(0).Trim, True, "DLL"), False)

                If InStr(_Tekst, vbCrLf) > 0 Then
                    _Tekst = Mid(_Tekst, InStr(_Tekst, vbCrLf) + 1)
                    If InStr(_Tekst, vbCrLf) > 0 Then _Tekst = Mid(_Tekst, 1, InStr(_Tekst, vbCrLf) - 1)
                    _Licencja_Dodatkowe_Bazy_NIPy = _Tekst.Trim
                    Rejestr_Zapisz("Parametry_Dodatkowe_Bazy_NIPy", _Licencja_Dodatkowe_Bazy_NIPy, False)
                End If


                _Licencja_Ile_Pozycji_DEMO = _Licencje.Licencje(0).Ile_Pozycji_DEMO
                _Licencja_Ile_Pozycji_DEMO_MAX = _Licencje.Licencje(0).Ile_Pozycji_DEMO_MAX

                Rejestr_Zapisz("Parametry1", JK_Kr(Now.ToString, True, "DLL"), False)
                Przetlumacz_Licencje()
                Rejestr_Zapisz("CurrentState", JK_Kr(Mid(Rnd(192837470).ToString, 1, 7) & Format(Now, "yyyyMMddHHmmss") & Rnd(192837470000000000).ToString, True, "DLL"), True)

                _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = True

                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "OK"
                    Case 10
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "OK"
                    Case 100
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "OK"
                End Select

            Else
                Select Case e.Argument(0)
                    Case 1
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "Błąd lub brak licencji."
                    Case 10
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "Błąd lub brak licencji."
                    Case 100
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "Błąd lub brak licencji."
                End Select

            End If

        Catch ex As Exception
            Select Case e.Argument(0)
                Case 1
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "Błąd lub brak licencji."
                Case 10
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "Błąd lub brak licencji."
                Case 100
                    _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "Błąd lub brak licencji."
            End Select
        End Try
    End Sub

    Public Sub BackgroundWorker_Licencja3_Zapisz_Zmiany_Licencja_Ile_Pozycji_DEMO_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If _Odczytane_Licencje_OK_Ile_Pozycji_DEMO = True Then
            Try
                If Not IsNothing(BackgroundWorker_Licencja1) Then
                    If BackgroundWorker_Licencja1.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(0) = "przerwano"
                        BackgroundWorker_Licencja1.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja2) Then
                    If BackgroundWorker_Licencja2.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(1) = "przerwano"
                        BackgroundWorker_Licencja2.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
            Try
                If Not IsNothing(BackgroundWorker_Licencja3) Then
                    If BackgroundWorker_Licencja3.IsBusy = True Then
                        _Odczytane_Licencje_Ile_Pozycji_DEMO(2) = "przerwano"
                        BackgroundWorker_Licencja3.CancelAsync()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    '####################################################################################################################################################### 

    Public Function JK_FTP_Wyslij_Wiele_Plikow(_maska_plikow_do_wyslania As String, _folder_plikow_do_wyslania As String, Optional _NotifyIcon As NotifyIcon = Nothing, Optional _zapisz_do_Statusu As Boolean = False, Optional _folder_plikow_wyslanych As String = "", Optional _Sciezka_Pliku_LOG As String = "") As String

        ' JK_Czy_Demo_DLL is called with this function's name before any files are touched.
        JK_Czy_Demo_DLL("JK_FTP_Wyslij_Wiele_Plikow")

        ' Returned unchanged only if no branch below assigns a result; every path through the
        ' matching and no-matching branches replaces it.
        Dim _Return As String = "Błąd wysyłki na FTP"

        ' The starting entry uses the caller's log path, while the later entries pass an empty
        ' path, with the same log setting name in every call.
        LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Wysyłka na FTP...", _Sciezka_Pliku_LOG, "Ścieżka do plików LOG")

        ' Server address, login and password come from the registry, and each missing value is
        ' written there as "xxx" first; the address is passed through JK_LastChar with "/" before
        ' file names are appended to it.
        Dim _Adres_FTP_Uzytkownika As String = JK_LastChar(Rejestr_Odczytaj_DopiszJezeliNieMa("Adres FTP", "xxx").ToString.Trim, "/")
        Dim _Login_FTP_Uzytkownika As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Użytkownik FTP", "xxx").ToString.Trim
        Dim _Haslo_FTP_Uzytkownika As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Hasło FTP", "xxx").ToString.Trim
        ' Passive mode is the default; only a registry value of "TAK", ignoring case and spaces,
        ' switches to active mode.
        Dim _FTP_Passive As Boolean = IIf(Rejestr_Odczytaj_DopiszJezeliNieMa("FTP active <Tak/Nie>", "Nie").ToString.Trim.ToUpper = "TAK", False, True)
        ' The registry text is converted implicitly to Integer milliseconds; a value that is not a
        ' number throws here, before any file is read, and this function has no handler around it.
        Dim _FTP_Timeout As Integer = Rejestr_Odczytaj_DopiszJezeliNieMa("FTP Timeout (ms)", "1000").ToString.Trim


        'Parametr 1
        Dim _Folder_Zrodlowy As String = JK_LastChar(_folder_plikow_do_wyslania, "\")

        ' The sent-files folder is computed even when empty; it is only used when
        ' _folder_plikow_wyslanych is not blank.
        Dim _Folder_Docelowy As String = JK_LastChar(_folder_plikow_wyslanych, "\")

        'Pliki dla klienta
        Dim _Pliki_Zrodlo As String() = System.IO.Directory.GetFiles(_Folder_Zrodlowy, _maska_plikow_do_wyslania.Trim)

        ' An empty match list skips all uploads and reports "no data" through the status form,
        ' balloon and log instead.
        If _Pliki_Zrodlo.Length > 0 Then

            ' Files are uploaded one after another, each in its own Try, so a failed upload does
            ' not stop the remaining files.
            For Each _Plik_Zrodlo In _Pliki_Zrodlo

                'aktualna nazwa pliku
                _Plik_Zrodlo = Mid(_Plik_Zrodlo, InStrRev(_Plik_Zrodlo, "\") + 1)

                Dim _Return_Wysylki As String = "Eksport na FTP przebiegł pomyślnie."
                'Przesyłam dane na FTP

                Try

                    Dim ftp As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create(_Adres_FTP_Uzytkownika & _Plik_Zrodlo), System.Net.FtpWebRequest)


                    ftp.Credentials = New System.Net.NetworkCredential(_Login_FTP_Uzytkownika, _Haslo_FTP_Uzytkownika)  'ustawienie konta potrzebnego do logowania
                    ftp.Method = System.Net.WebRequestMethods.Ftp.UploadFile    'komenda wysyłana do serwera
                    ftp.Timeout = _FTP_Timeout
                    ' Setting Proxy to Nothing makes the request connect to the FTP server
                    ' directly instead of through any configured proxy.
                    ftp.Proxy = Nothing
                    ftp.UsePassive = _FTP_Passive
                    ' The whole file is read into memory and written in one call, so file size is
                    ' bounded by available memory.
                    Dim buforek() As Byte = System.IO.File.ReadAllBytes(_Folder_Zrodlowy & _Plik_Zrodlo)  'wczytanie pliku do tablicy bajtów
                    Dim strm As IO.Stream = ftp.GetRequestStream()  'pobranie strumienia żądania
                    strm.Write(buforek, 0, buforek.Length)          'zapisanie pliku do strumienia żądania
                    strm.Close()                                    'zamknięcie strumienia żądania
                    strm.Dispose()

                    'przesłane na FFTP

                    If _folder_plikow_wyslanych.Trim <> "" Then FileIO.FileSystem.MoveFile(_Folder_Zrodlowy & _Plik_Zrodlo, _Folder_Docelowy & _Plik_Zrodlo, True)

                    ' The success text gets the file name in brackets, e.g. "Eksport na FTP
                    ' przebiegł pomyślnie. [a.csv]".
                    _Return_Wysylki += " [" & _Plik_Zrodlo & "]"

                    ' The "#Z" prefix is passed to Form_Status_Dodaj_Opis with the success text;
                    ' failures use "#C" and the no-data case "#S".
                    If _zapisz_do_Statusu = True Then
                        Form_Status_Dodaj_Opis("#ZZakończono eksport danych na FTP. " & _Return_Wysylki, False, "", False, False)
                    End If

                    If IsNothing(_NotifyIcon) = False Then
                        ' Success balloons stay for 1500 ms, while the failure balloon below is
                        ' given 150000 ms.
                        _NotifyIcon.ShowBalloonTip(1500, My.Application.Info.AssemblyName, "Zakończono eksport danych na FTP." & vbCrLf & vbCrLf & _Return_Wysylki, ToolTipIcon.Info)
                    End If
                    LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych na FTP." & _Return_Wysylki, "", "Ścieżka do plików LOG")

                    ' _Return is overwritten for every file, so the function returns the result of
                    ' the last file processed; if a.csv fails and b.csv then succeeds, the success
                    ' text for b.csv is returned.
                    _Return = _Return_Wysylki


                Catch ex As Exception

                    ' The error text names the file and carries the exception message on a new
                    ' line.
                    _Return_Wysylki = "Eksport na FTP z błędami! [" & _Plik_Zrodlo & "]" & " " & vbCrLf & ex.Message

                    If _zapisz_do_Statusu = True Then
                        Form_Status_Dodaj_Opis("#C" & _Return_Wysylki, False, "", False, False)
                    End If

                    If IsNothing(_NotifyIcon) = False Then
                        ' Failure balloons are given 150000 ms, far longer than the 1500 ms
                        ' success balloon.
                        _NotifyIcon.ShowBalloonTip(150000, My.Application.Info.AssemblyName, "Zakończono eksport danych na FTP." & vbCrLf & vbCrLf & _Return_Wysylki, ToolTipIcon.Info)
                    End If

                    LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych na FTP." & _Return_Wysylki, "", "Ścieżka do plików LOG")

                    ' A failed file's result starts with "#C", which lets the caller tell it from
                    ' a success string when it is the last file.
                    _Return = "#C" & _Return_Wysylki
                End Try

            Next

        Else

            If _zapisz_do_Statusu = True Then
                Form_Status_Dodaj_Opis("#SZakończono eksport danych na FTP. Brak danych do eksportu.", False, "", False, False)
            End If

            If IsNothing(_NotifyIcon) = False Then
                _NotifyIcon.ShowBalloonTip(1500, My.Application.Info.AssemblyName, "Zakończono eksport danych na FTP." & vbCrLf & vbCrLf & "Brak danych do eksportu na FTP.", ToolTipIcon.Info)
            End If

            LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych na FTP.Brak danych do eksportu na FTP.", "", "Ścieżka do plików LOG")

            ' With no matching files the result is a fixed text without any "#" prefix.
            _Return = "Brak danych do eksportu na FTP."
        End If

        ' Returns the last file's success text, a "#C" error text, or the no-data text.
        Return _Return
    End Function

    ''' <summary>
    ''' Uploads the first file in the folder matching the given name or mask to the FTP address from
    ''' the registry, optionally moves it to the sent folder, and returns its success text, a "#C"
    ''' error text or a no-data text. Unlike the multi-file version it uses a fixed 10-second
    ''' timeout and writes no starting log entry.
    ''' </summary>
    Public Function JK_FTP_Wyslij_Plik(_nazwa_pliku_do_wyslania As String, _folder_plikow_do_wyslania As String, Optional _NotifyIcon As NotifyIcon = Nothing, Optional _zapisz_do_Statusu As Boolean = False, Optional _folder_plikow_wyslanych As String = "", Optional _Sciezka_Pliku_LOG As String = "") As String

        JK_Czy_Demo_DLL("JK_FTP_Wyslij_Plik")

        ' Replaced on every path below, as in the multi-file upload.
        Dim _Return As String = "Błąd wysyłki na FTP"

        Dim _Adres_FTP_Uzytkownika As String = JK_LastChar(Rejestr_Odczytaj_DopiszJezeliNieMa("Adres FTP", "xxx").ToString.Trim, "/")
        Dim _Login_FTP_Uzytkownika As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Użytkownik FTP", "xxx").ToString.Trim
        Dim _Haslo_FTP_Uzytkownika As String = Rejestr_Odczytaj_DopiszJezeliNieMa("Hasło FTP", "xxx").ToString.Trim
        ' Passive mode unless the registry value "FTP active <Tak/Nie>" is "TAK", the same rule as
        ' the multi-file upload.
        Dim _FTP_Passive As Boolean = IIf(Rejestr_Odczytaj_DopiszJezeliNieMa("FTP active <Tak/Nie>", "Nie").ToString.Trim.ToUpper = "TAK", False, True)


        'Parametr 1
        Dim _Folder_Zrodlowy As String = JK_LastChar(_folder_plikow_do_wyslania, "\")

        Dim _Folder_Docelowy As String = JK_LastChar(_folder_plikow_wyslanych, "\")

        'Pliki dla klienta
        Dim _Pliki_Zrodlo As String() = System.IO.Directory.GetFiles(_Folder_Zrodlowy, _nazwa_pliku_do_wyslania.Trim)

        ' An empty match list reports "no data" without contacting the server.
        If _Pliki_Zrodlo.Length > 0 Then

            For Each _Plik_Zrodlo In _Pliki_Zrodlo

                'aktualna nazwa pliku
                _Plik_Zrodlo = Mid(_Plik_Zrodlo, InStrRev(_Plik_Zrodlo, "\") + 1)

                Dim _Return_Wysylki As String = "Eksport na FTP przebiegł pomyślnie."
                'Przesyłam dane na FTP

                Try
                    Dim ftp As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create(_Adres_FTP_Uzytkownika & _Plik_Zrodlo), System.Net.FtpWebRequest)


                    ftp.Credentials = New System.Net.NetworkCredential(_Login_FTP_Uzytkownika, _Haslo_FTP_Uzytkownika)  'ustawienie konta potrzebnego do logowania
                    ftp.Method = System.Net.WebRequestMethods.Ftp.UploadFile    'komenda wysyłana do serwera
                    ' Fixed at 10000 ms here, while the multi-file upload reads its timeout from
                    ' the registry.
                    ftp.Timeout = 10000
                    ftp.Proxy = Nothing
                    ftp.UsePassive = _FTP_Passive
                    Dim buforek() As Byte = System.IO.File.ReadAllBytes(_Folder_Zrodlowy & _Plik_Zrodlo)  'wczytanie pliku do tablicy bajtów
                    Dim strm As IO.Stream = ftp.GetRequestStream()  'pobranie strumienia żądania
                    strm.Write(buforek, 0, buforek.Length)          'zapisanie pliku do strumienia żądania
                    strm.Close()                                    'zamknięcie strumienia żądania
                    strm.Dispose()

                    'przesłane na FFTP

                    If _folder_plikow_wyslanych.Trim <> "" Then FileIO.FileSystem.MoveFile(_Folder_Zrodlowy & _Plik_Zrodlo, _Folder_Docelowy & _Plik_Zrodlo, True)

                    _Return_Wysylki += " [" & _Plik_Zrodlo & "]"

                    If _zapisz_do_Statusu = True Then
                        Form_Status_Dodaj_Opis("#ZZakończono eksport danych. " & _Return_Wysylki, False, "", False, False)
                    End If

                    If IsNothing(_NotifyIcon) = False Then
                        _NotifyIcon.ShowBalloonTip(1500, My.Application.Info.AssemblyName, "Zakończono eksport danych." & vbCrLf & vbCrLf & _Return_Wysylki, ToolTipIcon.Info)
                    End If
                    LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych." & _Return_Wysylki, "", "Ścieżka do plików LOG")

                    _Return = _Return_Wysylki


                Catch ex As Exception

                    _Return_Wysylki = "Eksport z błędami! [" & _Plik_Zrodlo & "]" & " " & vbCrLf & ex.Message

                    If _zapisz_do_Statusu = True Then
                        Form_Status_Dodaj_Opis("#C" & _Return_Wysylki, False, "", False, False)
                    End If

                    If IsNothing(_NotifyIcon) = False Then
                        _NotifyIcon.ShowBalloonTip(150000, My.Application.Info.AssemblyName, "Zakończono eksport danych." & vbCrLf & vbCrLf & _Return_Wysylki, ToolTipIcon.Info)
                    End If

                    LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych." & _Return_Wysylki, "", "Ścieżka do plików LOG")

                    _Return = "#C" & _Return_Wysylki
                End Try

                ' Leaves the loop after the first matching file, whether its upload succeeded or
                ' failed, so a mask matching several files sends only one of them.
                Exit For
            Next

        Else

            If _zapisz_do_Statusu = True Then
                Form_Status_Dodaj_Opis("#SZakończono eksport danych. Brak danych do eksportu.", False, "", False, False)
            End If

            If IsNothing(_NotifyIcon) = False Then
                _NotifyIcon.ShowBalloonTip(1500, My.Application.Info.AssemblyName, "Zakończono eksport danych." & vbCrLf & vbCrLf & "Brak danych do eksportu.", ToolTipIcon.Info)
            End If

            LOG_Zapisz_do_LOGu(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; Zakończono eksport danych.Brak danych do eksportu.", "", "Ścieżka do plików LOG")

            ' Plain no-data text without any "#" prefix.
            _Return = "Brak danych do eksportu."
        End If

        Return _Return
    End Function
    '####################################################################################################################################################### 
    'FTP_Update_Plik_Licencji 

    Private _Godzina_Startu_FTP_Update_Plik_Licencji As Date = Now
    ''' <summary>
    ''' Uploads _Tekst as the file named by _Aplikacja to all three licence servers, using their own
    ''' credentials and a 10-second timeout, and waits until every worker has finished or more than
    ''' 30 seconds have passed. There is no success flag in the wait, so one fast success does not
    ''' end it early.
    ''' </summary>
    Public Sub FTP_Update_Plik_Licencji(_Tekst As String, _Aplikacja As String)

        _Godzina_Startu_FTP_Update_Plik_Licencji = Now()

        ' Each call replaces the three worker fields, which are declared further down in the
        ' module.
        BackgroundWorker_Update_Plik_Licencji1 = New BackgroundWorker
        BackgroundWorker_Update_Plik_Licencji1.WorkerSupportsCancellation = True
        BackgroundWorker_Update_Plik_Licencji2 = New BackgroundWorker
        BackgroundWorker_Update_Plik_Licencji2.WorkerSupportsCancellation = True
        BackgroundWorker_Update_Plik_Licencji3 = New BackgroundWorker
        BackgroundWorker_Update_Plik_Licencji3.WorkerSupportsCancellation = True

        AddHandler BackgroundWorker_Update_Plik_Licencji1.DoWork, AddressOf BackgroundWorker_Update_Plik_Licencji1_DoWork
        AddHandler BackgroundWorker_Update_Plik_Licencji1.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Plik_Licencji1_RunWorkerCompleted
        ' Same {tag, URL, content} layout as the usage report; the DoWork handlers read index 1
        ' and 2.
        BackgroundWorker_Update_Plik_Licencji1.RunWorkerAsync(New Object() {1, "ftp://ftp.licence-server1.example/" & _Aplikacja, _Tekst})

        AddHandler BackgroundWorker_Update_Plik_Licencji2.DoWork, AddressOf BackgroundWorker_Update_Plik_Licencji2_DoWork
        AddHandler BackgroundWorker_Update_Plik_Licencji2.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Plik_Licencji2_RunWorkerCompleted
        BackgroundWorker_Update_Plik_Licencji2.RunWorkerAsync(New Object() {10, "ftp://ftp.licence-server2.example/" & _Aplikacja, _Tekst})

        AddHandler BackgroundWorker_Update_Plik_Licencji3.DoWork, AddressOf BackgroundWorker_Update_Plik_Licencji3_DoWork
        AddHandler BackgroundWorker_Update_Plik_Licencji3.RunWorkerCompleted, AddressOf BackgroundWorker_Update_Plik_Licencji3_RunWorkerCompleted
        BackgroundWorker_Update_Plik_Licencji3.RunWorkerAsync(New Object() {100, "ftp://ftp.licence-server3.example/" & _Aplikacja, _Tekst})

        ' Waits for all three workers, not the first success; DoEvents lets their completion
        ' events run through the caller's message loop during the 100 ms pauses.
        Do While BackgroundWorker_Update_Plik_Licencji1.IsBusy = True Or BackgroundWorker_Update_Plik_Licencji2.IsBusy = True Or BackgroundWorker_Update_Plik_Licencji3.IsBusy = True
            Threading.Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
            If DateDiff(DateInterval.Second, _Godzina_Startu_FTP_Update_Plik_Licencji, Now) > 30 Then
                'czekam 30 sekund na pobranie
                Exit Do
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Worker for the licence-file upload to the first server, recreated by
    ''' FTP_Update_Plik_Licencji on every call.
    ''' </summary>
    Private BackgroundWorker_Update_Plik_Licencji1 As New BackgroundWorker
    ''' <summary>
    ''' Uploads e.Argument(2) as ASCII-mode text to e.Argument(1) and sets its own per-worker flag
    ''' after the stream is closed; all errors are swallowed.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Plik_Licencji1_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            ' These credentials differ from the ones used for the usage and acceptance uploads.
            request.Credentials = New System.Net.NetworkCredential("<LICENCE_UPLOAD_USER>", "<LICENCE_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            ' The timeout here is 10000 ms, five times the 2000 ms used by the usage and
            ' acceptance uploads.
            request.Timeout = 10000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            ' Each licence-file worker has its own flag instead of one shared flag, so the results
            ' of the three servers stay separate.
            BackgroundWorker_Update_Plik_Licencji1_OK = True

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Nothing runs on completion; the caller's wait loop relies only on IsBusy and the time limit.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Plik_Licencji1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
    End Sub

    Private BackgroundWorker_Update_Plik_Licencji2 As New BackgroundWorker
    ''' <summary>
    ''' Same licence-file upload as the first worker, sent to the second server and setting its own
    ''' flag.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Plik_Licencji2_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<LICENCE_UPLOAD_USER>", "<LICENCE_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            request.Timeout = 10000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            BackgroundWorker_Update_Plik_Licencji2_OK = True

        Catch ex As Exception
        End Try
    End Sub
    Private Sub BackgroundWorker_Update_Plik_Licencji2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
    End Sub


    Private BackgroundWorker_Update_Plik_Licencji3 As New BackgroundWorker
    ''' <summary>
    ''' Same licence-file upload as the first worker, sent to the third server and setting its own
    ''' flag.
    ''' </summary>
    Private Sub BackgroundWorker_Update_Plik_Licencji3_DoWork(sender As Object, e As DoWorkEventArgs)
        Try
            'e.Argument(1) = adres
            'e.Argument(2) = Plik

            Dim request As System.Net.FtpWebRequest
            request = DirectCast(System.Net.WebRequest.Create(New Uri(e.Argument(1))), System.Net.FtpWebRequest)
            request.Credentials = New System.Net.NetworkCredential("<LICENCE_UPLOAD_USER>", "<LICENCE_UPLOAD_PASSWORD>")
            request.KeepAlive = True
            request.Timeout = 10000
            request.UsePassive = True
            request.Method = Net.WebRequestMethods.Ftp.UploadFile

            '-------------------------------------------------------------------------------------------------------------------
            request.UseBinary = False
            request.ContentLength = e.Argument(2).Length
            '------------------------------------------------------------------------------------------------------------------- 


            Dim buffer(e.Argument(2).Length - 1) As Byte
            For _x As Integer = 1 To e.Argument(2).Length
                buffer(_x - 1) = Asc(Mid(e.Argument(2), _x, 1))
            Next
            Dim requestStream As System.IO.Stream
            requestStream = request.GetRequestStream()
            requestStream.Write(buffer, 0, e.Argument(2).Length)
            requestStream.Close()
            requestStream.Dispose()

            BackgroundWorker_Update_Plik_Licencji3_OK = True

        Catch ex As Exception
        End Try
    End Sub
    Private Sub BackgroundWorker_Update_Plik_Licencji3_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
    End Sub


    ''' <summary>
    ''' One success flag per licence-file worker, each set True only after that worker's upload
    ''' completes; FTP_Update_Plik_Licencji does not reset them, so a True can remain from an
    ''' earlier call.
    ''' </summary>
    Private BackgroundWorker_Update_Plik_Licencji1_OK As Boolean = False
    Private BackgroundWorker_Update_Plik_Licencji2_OK As Boolean = False
    Private BackgroundWorker_Update_Plik_Licencji3_OK As Boolean = False

End Module
