Imports System.Net
Imports System.Text
Imports System.IO
Imports FenmeRia.Module_JK_Funkcje

Public Module JK_FTP2
    ''' <summary>
    ''' Receives the directory-listing lines from the three servers that contain the requested NIP.
    ''' Each call to Pobierz_Liste_Licencji_z_FTP replaces it with a new list, and the DoWork
    ''' handlers then fill it from worker threads.
    ''' </summary>
    Public Pobierz_Liste_Licencji_z_FTP_Lista As New ArrayList
    Dim BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1 As New System.ComponentModel.BackgroundWorker
    Dim BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2 As New System.ComponentModel.BackgroundWorker
    Dim BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3 As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The three completion handlers of the listing workers read this flag and cancel the workers
    ''' only when it is True. It starts as False.
    ''' </summary>
    Dim _Odczytane_Pobierz_Liste_Licencji_z_FTP_OK As Boolean = False


    ''' <summary>
    ''' Starts one BackgroundWorker per FTP node, each listing one server's root directory, and
    ''' returns without waiting for them. The list is filled later, so a caller has to wait or poll
    ''' before reading Pobierz_Liste_Licencji_z_FTP_Lista. The NIP is matched as a substring, which
    ''' is why names with extra text before it still match.
    ''' </summary>
    Public Sub Pobierz_Liste_Licencji_z_FTP(_NIP As String) 'pobieranie NIP_02_FV_SYMFONIA.txt  -----> lista1 Pobierz_Liste_Licencji_z_FTP_Lista zawierająca NIP  (Akceptuje NIP 000 i _000)


        ' Replacing the list, rather than clearing it, means each call starts empty and older
        ' callers keep their own reference.
        Pobierz_Liste_Licencji_z_FTP_Lista = New ArrayList
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1 = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2 = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3 = New System.ComponentModel.BackgroundWorker


        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.DoWork, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1_DoWork
        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.RunWorkerCompleted, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1_RunWorkerCompleted
        ' The argument is a two-element array that DoWork reads as e.Argument(0), the server URL,
        ' and e.Argument(1), the NIP text to search for.
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.RunWorkerAsync(New String() {"ftp://ftp1.licencje.example/", _NIP})    ' dostępne na wielu 

        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.DoWork, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2_DoWork
        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.RunWorkerCompleted, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2_RunWorkerCompleted
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.RunWorkerAsync(New String() {"ftp://ftp2.licencje.example/", _NIP})

        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.DoWork, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3_DoWork
        AddHandler BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.RunWorkerCompleted, AddressOf BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3_RunWorkerCompleted
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.RunWorkerAsync(New String() {"ftp://ftp3.licencje.example/", _NIP})

        ' Pumps pending messages once and then drops the module's references. The workers were
        ' already started by RunWorkerAsync, so the listing runs on without any wait here.
        System.Windows.Forms.Application.DoEvents()
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1 = Nothing
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2 = Nothing
        BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3 = Nothing

    End Sub
    ''' <summary>
    ''' Lists one server's directory and adds to the shared list each name that contains the NIP,
    ''' skipping names already present. Any exception, such as a timeout, unreachable host or login
    ''' failure, is caught and passed to oo(), so a failed node just contributes nothing.
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        '        'Z argument e dobieramy węzeł                                       e(0) = węzeł; e(1) = Nazwa_NIP

        Try

            'PRZEGLĄD ZAWARTOŚCI KATALOGU 
            Dim request As FtpWebRequest = WebRequest.Create(New Uri(e.Argument(0)))
            request.UsePassive = True                                   'ZAWSZE USTAWIAĆ
            ' Timeout is in milliseconds, so GetResponse gives up on a node after 2 seconds and
            ' the Catch handles it.
            request.Timeout = 2000
            ' ListDirectory returns bare names one per line, which is what lets each ReadLine be
            ' tested as a whole file name.
            request.Method = WebRequestMethods.Ftp.ListDirectory        'lista plików (nie folderow)
            request.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>") 'Logujemy się na serwer
            Dim response As FtpWebResponse = request.GetResponse()      'Odczytujemy listing za pomocą czytnika danych oraz kolejnych pętli
            Dim responseStream As Stream = response.GetResponseStream()
            Dim linia As String = ""
            Using reader As New StreamReader(responseStream)
                ' Peek returns -1 at the end of the stream, so the loop reads every line of the
                ' listing.
                Do While reader.Peek <> -1
                    linia = reader.ReadLine()
                    'Zbieramy dane: NIP i Numery komputerów 
                    If InStr(linia, e.Argument(1)) > 0 Then 'e(1) = Nazwa_NIP
                        ' The same file can exist on several nodes. This check stores a name only
                        ' once, so three servers each holding 123_02.txt still yield one entry.
                        If Pobierz_Liste_Licencji_z_FTP_Lista.IndexOf(linia) = -1 Then
                            Pobierz_Liste_Licencji_z_FTP_Lista.Add(linia)
                        End If
                    End If
                Loop
            End Using
        Catch ex As Exception : oo()
        End Try


    End Sub
    ''' <summary>
    ''' Same steps as the first listing worker, run against whichever server URL is passed in
    ''' e.Argument(0).
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        '        'Z argument e dobieramy węzeł                    e(0) = węzeł; e(1) = Nazwa_NIP

        Try

            'PRZEGLĄD ZAWARTOŚCI KATALOGU 
            Dim request As FtpWebRequest = WebRequest.Create(New Uri(e.Argument(0)))
            request.UsePassive = True                                   'ZAWSZE USTAWIAĆ
            request.Timeout = 2000
            request.Method = WebRequestMethods.Ftp.ListDirectory        'lista plików (nie folderow)
            request.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>") 'Logujemy się na serwer
            Dim response As FtpWebResponse = request.GetResponse()      'Odczytujemy listing za pomocą czytnika danych oraz kolejnych pętli
            Dim responseStream As Stream = response.GetResponseStream()
            Dim linia As String = ""
            Using reader As New StreamReader(responseStream)
                Do While reader.Peek <> -1
                    linia = reader.ReadLine()
                    'Zbieramy dane: NIP i Numery komputerów 
                    If InStr(linia, e.Argument(1)) > 0 Then 'e(1) = Nazwa_NIP
                        If Pobierz_Liste_Licencji_z_FTP_Lista.IndexOf(linia) = -1 Then
                            Pobierz_Liste_Licencji_z_FTP_Lista.Add(linia)
                        End If
                    End If
                Loop
            End Using
        Catch ex As Exception : oo()
        End Try


    End Sub
    ''' <summary>
    ''' Third copy of the listing worker. The URL and NIP again come from the argument array, and
    ''' failures go to oo() through the Catch.
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try

            'PRZEGLĄD ZAWARTOŚCI KATALOGU 
            Dim request As FtpWebRequest = WebRequest.Create(New Uri(e.Argument(0)))
            request.UsePassive = True                                   'ZAWSZE USTAWIAĆ
            request.Timeout = 2000
            request.Method = WebRequestMethods.Ftp.ListDirectory        'lista plików (nie folderow)
            request.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>") 'Logujemy się na serwer
            Dim response As FtpWebResponse = request.GetResponse()      'Odczytujemy listing za pomocą czytnika danych oraz kolejnych pętli
            Dim responseStream As Stream = response.GetResponseStream()
            Dim linia As String = ""
            Using reader As New StreamReader(responseStream)
                Do While reader.Peek <> -1
                    linia = reader.ReadLine()
                    'Zbieramy dane: NIP i Numery komputerów 
                    If InStr(linia, e.Argument(1)) > 0 Then 'e(1) = Nazwa_NIP
                        If Pobierz_Liste_Licencji_z_FTP_Lista.IndexOf(linia) = -1 Then
                            Pobierz_Liste_Licencji_z_FTP_Lista.Add(linia)
                        End If
                    End If
                Loop
            End Using
        Catch ex As Exception : oo()
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the first listing worker ends, on the thread that started it if that thread has a
    ''' synchronization context. When the flag is set, it asks every still-busy listing worker to
    ''' stop. Each call has its own Try so that one failure does not skip the others.
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' The cancellation block depends entirely on _Odczytane_Pobierz_Liste_Licencji_z_FTP_OK.
        ' While that flag stays False, completion does nothing.
        If _Odczytane_Pobierz_Liste_Licencji_z_FTP_OK = True Then
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.CancelAsync()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Identical to the first completion handler, so it makes no difference which worker finishes
    ''' first.
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If _Odczytane_Pobierz_Liste_Licencji_z_FTP_OK = True Then
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.CancelAsync()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Third identical completion handler, also gated on the shared flag.
    ''' </summary>
    Public Sub BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If _Odczytane_Pobierz_Liste_Licencji_z_FTP_OK = True Then
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.IsBusy = True Then BackgroundWorker_Pobierz_Liste_Licencji_z_FTP3.CancelAsync()
            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A second set of three workers, used only by FTP_Odczytaj_Licencje_Aplikacji to fetch one
    ''' file from each node.
    ''' </summary>
    Dim BackgroundWorker_FTP_Odczytaj_Licencje1 As New System.ComponentModel.BackgroundWorker
    Dim BackgroundWorker_FTP_Odczytaj_Licencje2 As New System.ComponentModel.BackgroundWorker
    Dim BackgroundWorker_FTP_Odczytaj_Licencje3 As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Holds the result of the licence read. The empty string means nothing has been read yet. It
    ''' is written by the download workers and polled by FTP_Odczytaj_Licencje_Aplikacji, and it
    ''' ends both the wait loop and the cancellation in the completion handlers.
    ''' </summary>
    Dim FTP_Odczytaj_Licencje_OK As String = ""


    ''' <summary>
    ''' Downloads the file named NIP_Application.txt from three FTP nodes at once and blocks, while
    ''' still pumping UI messages, until one node returns text or all three workers finish. It
    ''' returns the text that was read, or an empty string if every node failed. For example, NIP
    ''' 123 and application FV give the file name 123_FV.txt.
    ''' </summary>
    Public Function FTP_Odczytaj_Licencje_Aplikacji(_NIP As String, _Aplikacja As String) As String

        ' The result has to be reset before the workers start, or the loop below would end at once
        ' on the previous call's value.
        FTP_Odczytaj_Licencje_OK = ""
        BackgroundWorker_FTP_Odczytaj_Licencje1 = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_FTP_Odczytaj_Licencje2 = New System.ComponentModel.BackgroundWorker
        BackgroundWorker_FTP_Odczytaj_Licencje3 = New System.ComponentModel.BackgroundWorker

        'Pracujemy na 3 węzłach FTP:
        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje1.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje1_DoWork)
        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje1.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje1_RunWorkerCompleted)
        BackgroundWorker_FTP_Odczytaj_Licencje1.RunWorkerAsync(New Object() {1, "ftp://ftp1.licencje.example/", _NIP & "_" & _Aplikacja & ".txt"})

        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje2.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje2_DoWork)
        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje2.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje2_RunWorkerCompleted)
        BackgroundWorker_FTP_Odczytaj_Licencje2.RunWorkerAsync(New Object() {10, "ftp://ftp2.licencje.example/", _NIP & "_" & _Aplikacja & ".txt"})

        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje3.DoWork, New System.ComponentModel.DoWorkEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje3_DoWork)
        AddHandler BackgroundWorker_FTP_Odczytaj_Licencje3.RunWorkerCompleted, New System.ComponentModel.RunWorkerCompletedEventHandler(AddressOf BackgroundWorker_FTP_Odczytaj_Licencje3_RunWorkerCompleted)
        BackgroundWorker_FTP_Odczytaj_Licencje3.RunWorkerAsync(New Object() {100, "ftp://ftp3.licencje.example/", _NIP & "_" & _Aplikacja & ".txt"})


        ' The loop keeps waiting while no text has arrived and at least one worker is still
        ' running. It stops on the first non-empty result or when all three IsBusy flags are
        ' False, for example after every node has failed.
        Do While FTP_Odczytaj_Licencje_OK = "" And (BackgroundWorker_FTP_Odczytaj_Licencje1.IsBusy Or BackgroundWorker_FTP_Odczytaj_Licencje2.IsBusy Or BackgroundWorker_FTP_Odczytaj_Licencje3.IsBusy)
            System.Windows.Forms.Application.DoEvents()
            ' Sleeping 100 ms between DoEvents calls keeps the UI responsive without spinning the
            ' CPU. The loop therefore checks the result about ten times a second.
            System.Threading.Thread.Sleep(100)                                      '100 to minimum bez blokowania
        Loop
        ' One more DoEvents lets pending completion events run before the worker fields are
        ' cleared.
        System.Windows.Forms.Application.DoEvents()

        BackgroundWorker_FTP_Odczytaj_Licencje1 = Nothing
        BackgroundWorker_FTP_Odczytaj_Licencje2 = Nothing
        BackgroundWorker_FTP_Odczytaj_Licencje3 = Nothing

        ' Returns whatever the field holds when the loop exits, which is an empty string if no
        ' worker stored text.
        FTP_Odczytaj_Licencje_Aplikacji = FTP_Odczytaj_Licencje_OK

    End Function

    ''' <summary>
    ''' Downloads one node's file through WebClient and stores its first line, or the whole text if
    ''' it has no CRLF, in the shared result field. All exceptions are swallowed, so a missing file
    ''' or unreachable node leaves the field unchanged.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Z argument e dobieramy parametry                e(1) = węzeł FTP
        Try  'spr czy jest dostęp do internetu


            Dim client As New WebClient()
            client.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")
            ' The URL is the concatenation of e.Argument(1) and e.Argument(2). The server part
            ' must end with a slash for the path to be right.
            Dim bytes() As Byte = client.DownloadData(e.Argument(1) & e.Argument(2))
            Dim Odczytany_Tekst_z_pliku As String = System.Text.Encoding.UTF8.GetString(bytes, 0, bytes.Length)
            ' When the file contains CRLF, only the first piece of the split is kept. When it does
            ' not, the text is stored as is.
            If InStr(Odczytany_Tekst_z_pliku, vbCrLf) > 0 Then
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku.Split(vbCrLf)(0)
            Else
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku
            End If

        Catch ex As Exception : End Try

    End Sub

    ''' <summary>
    ''' Same as the first download worker. It writes the same shared field, so whichever node
    ''' succeeds supplies the result.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Z argument e dobieramy parametry                e(1) = węzeł FTP
        Try  'spr czy jest dostęp do internetu

            Dim client As New WebClient()
            client.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")
            Dim bytes() As Byte = client.DownloadData(e.Argument(1) & e.Argument(2))
            Dim Odczytany_Tekst_z_pliku As String = System.Text.Encoding.UTF8.GetString(bytes, 0, bytes.Length)
            If InStr(Odczytany_Tekst_z_pliku, vbCrLf) > 0 Then
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku.Split(vbCrLf)(0)
            Else
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku
            End If

        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' Third download worker, with the same steps and error handling as the other two.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje3_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Z argument e dobieramy parametry                e(1) = węzeł FTP
        Try  'spr czy jest dostęp do internetu

            Dim client As New WebClient()
            client.Credentials = New NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")
            Dim bytes() As Byte = client.DownloadData(e.Argument(1) & e.Argument(2))
            Dim Odczytany_Tekst_z_pliku As String = System.Text.Encoding.UTF8.GetString(bytes, 0, bytes.Length)
            If InStr(Odczytany_Tekst_z_pliku, vbCrLf) > 0 Then
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku.Split(vbCrLf)(0)
            Else
                FTP_Odczytaj_Licencje_OK = Odczytany_Tekst_z_pliku
            End If

        Catch ex As Exception : End Try
    End Sub

    ''' <summary>
    ''' When a result has already been stored, asks every download worker that is still busy to
    ''' cancel. Each request is wrapped in its own Try.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If FTP_Odczytaj_Licencje_OK <> "" Then
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje1.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje2.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje3.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje3.CancelAsync()
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Same cancellation check as the first download completion handler, driven by a non-empty
    ''' result.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If FTP_Odczytaj_Licencje_OK <> "" Then
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje1.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje2.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje3.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Third copy of the completion handler, so any worker that finishes can trigger the
    ''' cancellation of the others.
    ''' </summary>
    Public Sub BackgroundWorker_FTP_Odczytaj_Licencje3_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If FTP_Odczytaj_Licencje_OK <> "" Then
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje1.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje1.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje2.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje2.CancelAsync()
            Catch ex As Exception
            End Try
            Try
                If BackgroundWorker_FTP_Odczytaj_Licencje3.IsBusy = True Then BackgroundWorker_FTP_Odczytaj_Licencje3.CancelAsync()
            Catch ex As Exception
            End Try
        End If
    End Sub

End Module
