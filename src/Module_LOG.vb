Public Module Module_LOG
    Public writeFileLOG As System.IO.TextWriter = Nothing
    Dim writeFileLOG_Data As String = ""
    Dim writeFileLOG_Path_Old As String = ""
    Public Sub LOG_Ustaw_Sciezke_Do_Pliku(_Path As String)
        JK_Rejestry.Rejestr_Zapisz("Ścieżka do plików LOG", _Path, False)
    End Sub
    ''' <summary>
    ''' Errors on close are swallowed, so closing never throws.
    ''' </summary>
    Public Sub LOG_Zamknij_Plik()
        Try
            If Not IsNothing(writeFileLOG) Then
                writeFileLOG.Flush()
                writeFileLOG.Close()
            End If
        Catch ex As Exception

        End Try

    End Sub
    Public Sub LOG_Zapisz_do_LOGu(_Tekst As String, Optional _Sciezka_Do_LOG As String = "", Optional _Nazwa_Klucza_Rejestru As String = "Ścieżka do plików LOG")
        JK_Czy_Demo_DLL("LOG_Zapisz_do_LOGu")
        ' The default key is read only once, while the cached path is empty; another key is read
        ' on every call and not cached. A missing key is created with a folder under
        ' ApplicationData named after the assembly.
        If writeFileLOG_Path_Old.Trim = "" And _Nazwa_Klucza_Rejestru.Trim.ToUpper = "Ścieżka do plików LOG".Trim.ToUpper Then writeFileLOG_Path_Old = CStr(JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Klucza_Rejestru, JK_LastChar(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "\")))
        Dim Log_Sciezka As String = ""
        If _Sciezka_Do_LOG.Trim <> "" Then Log_Sciezka = JK_LastChar(_Sciezka_Do_LOG.Trim.ToUpper, "\") Else Log_Sciezka = If(_Nazwa_Klucza_Rejestru.Trim.ToUpper = "Ścieżka do plików LOG".Trim.ToUpper, writeFileLOG_Path_Old, CStr(JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(_Nazwa_Klucza_Rejestru, JK_LastChar(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & "\" & My.Application.Info.AssemblyName & "_LOG", "\"))))

        ' A missing folder prompts the user. On cancel, the registered program path is saved as
        ' the log path (under the key in use) if it exists.
        If Not System.IO.Directory.Exists(JK_LastChar(Log_Sciezka, "\")) Then
            Dim BrowserForFolder As New FolderBrowserDialog
            BrowserForFolder.ShowNewFolderButton = True
            BrowserForFolder.Description = "Wskaż lokalizację folderu z plikami LOG dla aplikacji " & My.Application.Info.AssemblyName
            BrowserForFolder.SelectedPath = "c:\"
            If BrowserForFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
                JK_Rejestry.Rejestr_Zapisz(_Nazwa_Klucza_Rejestru, BrowserForFolder.SelectedPath, False)
            Else
                If JK_Rejestry.Rejestr_Czy_jest("Ścieżka do programu", False) Then JK_Rejestry.Rejestr_Zapisz(_Nazwa_Klucza_Rejestru, JK_Rejestry.Rejestr_Odczytaj("Ścieżka do programu", False).ToString.Trim, False)
            End If
            Log_Sciezka = CStr(JK_Rejestry.Rejestr_Odczytaj(_Nazwa_Klucza_Rejestru, False).Trim.ToUpper)
            If Not System.IO.Directory.Exists(JK_LastChar(Log_Sciezka, "\")) Then Exit Sub
            ' The chosen folder becomes the cached path of the default key; the open file is closed so the next line goes there.
            LOG_Zamknij_Plik()
            writeFileLOG = Nothing
            If _Nazwa_Klucza_Rejestru.Trim.ToUpper = "Ścieżka do plików LOG".Trim.ToUpper Then writeFileLOG_Path_Old = Log_Sciezka
        End If
        ' The file name carries the date, so after midnight the file is missing and a new one is
        ' opened.
        If IsNothing(writeFileLOG) Or Not System.IO.File.Exists(JK_LastChar(Log_Sciezka, "\") & "LOG_" & My.Application.Info.AssemblyName & "_" & Format(Now(), "yyyy_MM_dd") & ".txt") Or Log_Sciezka.Trim.ToUpper <> writeFileLOG_Path_Old.Trim.ToUpper Then
            LOG_Zamknij_Plik()
            ' Append mode keeps earlier lines of the same day.
            writeFileLOG = New System.IO.StreamWriter(JK_LastChar(Log_Sciezka, "\") & "LOG_" & My.Application.Info.AssemblyName & "_" & Format(Now(), "yyyy_MM_dd") & ".txt", True)
            writeFileLOG_Data = Format(Now(), "yyyy-MM-dd")
        End If
        ' Each line reads "localhost ; yyyy-MM-dd HH:mm:ss:fff ; text", with a colon before
        ' milliseconds.
        writeFileLOG.WriteLine("localhost ; " & Format(Now(), "yyyy-MM-dd HH:mm:ss:fff") & " ; " & _Tekst)
        ' Flushing every line keeps entries if the process dies.
        writeFileLOG.Flush()
    End Sub
End Module
