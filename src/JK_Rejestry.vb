' Reads, writes, tests and deletes Windows registry values for the running tool, whose settings
' live in a subkey named after its assembly under the base key in JK_Rejestry_Path, in HKCU or
' under HKLM\SOFTWARE as JK_Rejestry_CurrentUser selects. Each method maps a hive enum to a root
' key through Oddaj_ParentKeyHive and builds its own subkey path; most report failure through the
' return value instead of an exception. Sibling subkeys under the base key are scanned to pick the
' newest or most recently run tool. Other methods export the tool's branch as .reg text, manage an
' HKLM Run entry, locate an external program's folder and extend the machine PATH.
Imports Microsoft.Win32
Imports System.IO

Public Module JK_Rejestry

    ''' <summary>
    ''' Base key name shared by every per-tool path: tools sit at HKCU\&lt;this&gt;\&lt;assembly
    ''' name&gt; or HKLM\SOFTWARE\&lt;this&gt;\&lt;assembly name&gt;. The .reg export header and the
    ''' license-branch key spell the same name out literally, so changing this value alone leaves
    ''' those two pointing at the old key.
    ''' </summary>
    Private JK_Rejestry_Path As String = "GarlaTo"
    ''' <summary>
    ''' Picks the hive for all per-tool settings: True uses HKCU\GarlaTo, False uses
    ''' HKLM\SOFTWARE\GarlaTo. The Run entries, the license branch, the FullPath functions and the
    ''' PATH update ignore it.
    ''' </summary>
    Public JK_Rejestry_CurrentUser As Boolean = True

    ''' <summary>
    ''' Szukanie klucza we wszystkich aplikacjach
    ''' </summary>
    ''' <param name="KeyName">Nazwa klucza</param>
    ''' <param name="czy_Top1">Ostatnia aplikacja</param>
    ''' <returns></returns>
    Public Function Rejestr_Odszukaj_Klucz_W_Aplikacjach_Wersja(ByVal KeyName As String, ByVal czy_Top1 As Boolean) As String()
        ' Returns values of KeyName from the sibling tools under the base key. With czy_Top1 it
        ' gives a one-element array from the tool with the highest "Wersja"; otherwise it gives
        ' every non-blank value in enumeration order. An empty array means nothing was found or an
        ' exception occurred, which is logged.
        Dim tablica(-1) As String
        Try
            JK_Stop("Rejestr_Odszukaj_Klucz_W_Aplikacjach")
            Dim Aplikcje(-1) As String
            Aplikcje = Rejestr_Oddaj_Aplikacje()

            If czy_Top1 = True Then
                Dim Aplikacja As String = ""
                Dim Wersja As String = ""
                For Each Ap As String In Aplikcje
                    Dim w As String = Rejestr_Odczytaj_Aplikacja("Wersja", Ap)
                    If w.Trim <> "" Then
                        Dim wer() As String = w.Trim.Split(".")
                        If wer.Length = 4 Then
                            If Wersja < Format(CInt(wer(0)), "0000") & Format(CInt(wer(1)), "0000") & Format(CInt(wer(2)), "0000") & Format(CInt(wer(3)), "0000") Then
                                Wersja = Format(CInt(wer(0)), "0000") & Format(CInt(wer(1)), "0000") & Format(CInt(wer(2)), "0000") & Format(CInt(wer(3)), "0000")
                                Aplikacja = Ap
                            End If
                        End If
                    End If
                Next
                ' The chosen tool may lack KeyName, in which case the single element is "" rather
                ' than the array being empty.
                If Aplikacja.Trim <> "" Then Return {Rejestr_Odczytaj_Aplikacja(KeyName, Aplikacja)}
                Return tablica
            End If

            For Each Ap As String In Aplikcje
                Dim w As String = Rejestr_Odczytaj_Aplikacja(KeyName, Ap)
                If w.Trim <> "" Then
                    ' Grows the array by one slot per hit; blank values are never added, so the
                    ' result holds only non-blank strings.
                    ReDim Preserve tablica(tablica.Length)
                    tablica(tablica.Length - 1) = w
                End If
            Next
        Catch ex As Exception
            ' Only the exception message is logged; the caller gets whatever tablica held at that
            ' moment, which is empty on the czy_Top1 path.
            LOG_Zapisz_do_LOGu("Błąd! => " & ex.Message, "", "Ścieżka do plików LOG")
        End Try
        Return tablica
    End Function

    ''' <summary>
    ''' Cache for the most-recently-run lookup, keyed by the upper-cased KeyName and holding the
    ''' value read from the winning tool. It lives for the whole process, an entry is never
    ''' refreshed once stored, and the cache is emptied only when a lookup finds no tool with a
    ''' usable run date.
    ''' </summary>
    Dim _Rejestr_Odszukaj_Klucz_W_Aplikacjach_Data_Ostatniego_Uruchomienia_Top1 As New Dictionary(Of String, String)
    ''' <summary>
    ''' Szukanie klucza we wszystkich aplikacjach
    ''' </summary>
    ''' <param name="KeyName">Nazwa klucza</param>
    ''' <param name="czy_Top1">Ostatnia aplikacja</param>
    ''' <returns></returns>
    Public Function Rejestr_Odszukaj_Klucz_W_Aplikacjach_By_Data_Ostatniego_Uruchomienia(ByVal KeyName As String, ByVal czy_Top1 As Boolean) As String()
        ' Works like the version-based lookup, but with czy_Top1 the winner is the tool with the
        ' latest "Data ostatniego uruchomienia", and its value for KeyName is served from the
        ' cache on later calls. Without czy_Top1 the cache is bypassed and the list is built fresh
        ' on each call.
        Dim tablica(-1) As String
        Try
            JK_Stop("Rejestr_Odszukaj_Klucz_W_Aplikacjach")
            Dim Aplikcje(-1) As String
            If czy_Top1 = True Then
                ' Key names that differ only in case share one cache entry, e.g. "Serwer" and
                ' "SERWER".
                If _Rejestr_Odszukaj_Klucz_W_Aplikacjach_Data_Ostatniego_Uruchomienia_Top1.ContainsKey(KeyName.ToUpper) = False Then
                    Aplikcje = Rejestr_Oddaj_Aplikacje()
                    Dim Aplikacja As String = ""
                    ' Start value for the maximum search; a tool whose run date is on or before
                    ' 1900-01-01 is never chosen.
                    Dim Wersja As Date = "1900-01-01"
                    For Each Ap As String In Aplikcje
                        Dim w = Rejestr_Odczytaj_Aplikacja("Data ostatniego uruchomienia", Ap)
                        If IsNothing(w) = False Then
                            If w.ToString.Trim <> "" Then
                                ' CDate parses the stored text by the current culture's date
                                ' rules; text it cannot parse throws and sends the whole call to
                                ' the Catch, which logs and returns an empty array.
                                If Wersja < CDate(w) Then
                                    Wersja = CDate(w)
                                    Aplikacja = Ap
                                End If
                            End If
                        End If
                    Next
                    If Aplikacja.Trim <> "" Then
                        ' The value is read from the registry twice, once for the cache and once
                        ' for the result, both from the same winning tool.
                        _Rejestr_Odszukaj_Klucz_W_Aplikacjach_Data_Ostatniego_Uruchomienia_Top1.Add(KeyName.ToUpper, Rejestr_Odczytaj_Aplikacja(KeyName, Aplikacja))
                        Return {Rejestr_Odczytaj_Aplikacja(KeyName, Aplikacja)}
                    Else
                        ' Replacing the dictionary drops every cached key, not only this one, so
                        ' the next Top1 call for any key rescans the tools.
                        _Rejestr_Odszukaj_Klucz_W_Aplikacjach_Data_Ostatniego_Uruchomienia_Top1 = New Dictionary(Of String, String)
                        Return tablica
                    End If
                Else
                    Dim w As String = ""
                    ' A cache hit returns without touching the registry, so a change written after
                    ' the first lookup is not seen by later calls.
                    _Rejestr_Odszukaj_Klucz_W_Aplikacjach_Data_Ostatniego_Uruchomienia_Top1.TryGetValue(KeyName.ToUpper, w)
                    Return {w}
                End If
            Else
                Aplikcje = Rejestr_Oddaj_Aplikacje()
                For Each Ap As String In Aplikcje
                    Dim w As String = Rejestr_Odczytaj_Aplikacja(KeyName, Ap)
                    If w.Trim <> "" Then
                        ReDim Preserve tablica(tablica.Length)
                        tablica(tablica.Length - 1) = w
                    End If
                Next
            End If
        Catch ex As Exception
            LOG_Zapisz_do_LOGu("Błąd! => " & ex.Message, "", "Ścieżka do plików LOG")
        End Try
        Return tablica
    End Function
    ''' <summary>
    ''' Oddaje liste aplikacji GarlaTo
    ''' </summary>
    ''' <returns></returns>
    Public Function Rejestr_Oddaj_Aplikacje() As String()
        ' Lists the subkey names directly under the base key, one per tool. If the base key is
        ' missing, OpenSubKey gives Nothing and the call on it throws; the Catch turns this, like
        ' any other failure, into an empty array, so callers can loop over the result without a
        ' null check.
        Dim Aplikacje(-1) As String
        Dim _ParentKeyHive As RegistryHive

        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)
            Dim reg = _ParentKey.OpenSubKey(_SubKeyName)
            Aplikacje = reg.GetSubKeyNames
        Catch ex As Exception
            Aplikacje = {}
        End Try
        Return Aplikacje
    End Function

    Public Function Rejestr_Run_Dodaj() As Boolean

        ' Registers the running executable to start at logon for all users by writing a value
        ' named after the assembly under HKLM\...\Run, with the program folder joined to
        ' "<assembly>.exe" as data. Writing HKLM needs administrator rights; an access failure,
        ' like any other exception, yields False.
        Dim _ParentKeyHive As RegistryHive = RegistryHive.LocalMachine
        Dim _SubKeyName As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            RegistryKey.SetValue(My.Application.Info.AssemblyName, JK_LastChar(My.Application.Info.DirectoryPath, "\") & My.Application.Info.AssemblyName & ".exe")

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Removes the logon entry written by Rejestr_Run_Dodaj. The function has no declared type, so
    ''' its True or False comes back as Object. DeleteValue is called without throwOnMissingValue,
    ''' so a missing entry throws and gives False, just as an access failure does.
    ''' </summary>
    Public Function Rejestr_Run_Usun()

        Dim _ParentKeyHive As RegistryHive = RegistryHive.LocalMachine
        Dim _SubKeyName As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            RegistryKey.DeleteValue(My.Application.Info.AssemblyName)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function Rejestr_Run_Czy_jest() As Boolean

        Dim _ParentKeyHive As RegistryHive = RegistryHive.LocalMachine
        Dim _SubKeyName As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            ' True only means an entry with this name exists; its path is not compared. Because the
            ' key is opened for writing, a caller without write access to HKLM also gets False.
            ' GetValueKind throws for a missing value on Windows only (Mono answers Unknown), so
            ' the value itself is checked too.
            Dim w As Object = RegistryKey.GetValueKind(My.Application.Info.AssemblyName)

            Return RegistryKey.GetValue(My.Application.Info.AssemblyName) IsNot Nothing
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Usuniecie wartości z kluczem RegistryKey
    ''' </summary>
    ''' <param name="ValueName">Klucz</param>
    ''' <returns></returns>
    Public Function Rejestr_Usun(ByVal ValueName As String) As Boolean
        ' Deletes one value from the tool's own key, creating that key first when absent. A
        ' missing value makes DeleteValue throw, so False can mean either that the value was not
        ' there or that the key could not be opened.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            RegistryKey.DeleteValue(ValueName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' usuniecie klucza rejestru
    ''' </summary>
    ''' <param name="_CurrentUser"></param>
    ''' <param name="FullPath">Windows Registry Editor Version 5.00
    ''' [HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice]
    ''' </param>
    ''' <returns></returns>
    Public Function Rejestr_UsunRejestrFullPath(ByVal _CurrentUser As Boolean, ByVal FullPath As String) As Boolean
        ' FullPath is a subkey path from the hive root with no hive name or brackets, e.g.
        ' "SOFTWARE\X\Key"; the flag only picks HKCU or HKLM. The whole subtree is removed, and
        ' because throwOnMissingSubKey is True a missing key gives False.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If _CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = FullPath
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = FullPath
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            _ParentKey.DeleteSubKeyTree(_SubKeyName, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes one value from the subkey RegistryPath below the tool's key. A missing value is not
    ''' an error here (throwOnMissingValue is False), so True comes back whenever the subkey opens;
    ''' a missing subkey leaves Klucz as Nothing, the next line throws and False is returned.
    ''' </summary>
    Public Function Rejestr_UsunRejestr(ByVal RegistryPath As String, ByVal RegistryKey As String) As Boolean
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim Klucz = _ParentKey.OpenSubKey(_SubKeyName & "\" & RegistryPath, True)
            Klucz.DeleteValue(RegistryKey, False)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Usuwa sciezke Like
    ''' </summary>
    ''' <param name="RegistryPath">Ścieżka</param>
    ''' <param name="RegistryKey_Like">KluczLike</param>
    ''' <returns></returns>
    Public Function Rejestr_UsunRejestr_Like(ByVal RegistryPath As String, ByVal RegistryKey_Like As String) As Boolean
        ' Deletes each value in the subkey RegistryPath of the tool's key whose name starts with
        ' RegistryKey_Like, ignoring case; a missing subkey makes the loop throw and gives False.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & RegistryPath
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & RegistryPath
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            For Each w In RegistryKey.GetValueNames
                ' Compares the first Len(RegistryKey_Like) characters of each name: with "Kol",
                ' "Kolor" and "KOLUMNA" are deleted but "XKol" is kept, and a name shorter than
                ' the prefix cannot match. GetValueNames returns an array taken before the loop,
                ' so deleting inside it does not disturb the iteration.
                If Mid(w, 1, Len(RegistryKey_Like)).ToUpper = RegistryKey_Like.ToUpper Then
                    RegistryKey.DeleteValue(w, False)
                End If
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes the subkey RegistryPath and everything under it from the tool's key. The tool's key
    ''' is created if absent, so it exists afterwards even when False comes back because
    ''' RegistryPath was missing.
    ''' </summary>
    Public Function Rejestr_UsunRejestrTree(ByVal RegistryPath As String) As Boolean
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            RegistryKey.DeleteSubKeyTree(RegistryPath, True)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Zapisuje klucz i wartosc w rejstrze
    ''' </summary>
    ''' <param name="ValueName">Klucz</param>
    ''' <param name="Value">Wartosc</param>
    ''' <returns>True</returns>
    Public Function Rejestr_Zapisz(ByVal ValueName As String, ByVal Value As Object, Optional ByVal SprawdzDataOstatniejLicencji As Boolean = False) As Boolean
        ' Writes one value into the tool's key or, with SprawdzDataOstatniejLicencji, into the
        ' license key under HKLM. The target key is created with read-write rights on its subtree
        ' when it does not exist yet. Any failure, such as missing HKLM rights or a Nothing value,
        ' returns False rather than throwing.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If SprawdzDataOstatniejLicencji = False Then
            If JK_Rejestry_CurrentUser = True Then
                _ParentKeyHive = RegistryHive.CurrentUser
                _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            Else
                _ParentKeyHive = RegistryHive.LocalMachine
                _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            End If
        Else
            ' The license branch always uses HKLM\SOFTWARE\GarlaTo with a GUID-named key, ignoring
            ' JK_Rejestry_CurrentUser and JK_Rejestry_Path. Writing there needs write access to
            ' HKLM.
            _ParentKeyHive = RegistryHive.LocalMachine
            Dim Ass As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' The key name is the GUID of the runtime type of the Assembly object from
            ' GetExecutingAssembly; Rejestr_ZapiszPath, Rejestr_Odczytaj, Rejestr_OdczytajPath and
            ' Rejestr_Czy_jest build it the same way, so their license-flag calls all meet at this
            ' one key.
            _SubKeyName = "SOFTWARE\GarlaTo\" + Ass.GetType().GUID.ToString()
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If
            ' SetValue picks the registry type from the object: an Integer is stored as a DWORD, a
            ' String as a string value, a String array as a multi-string and a Byte array as
            ' binary; other types are stored as their text.
            RegistryKey.SetValue(ValueName, Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Zapisuje klucz i wartosc w rejstrze
    ''' </summary>
    ''' <param name="Path">Ścieżka</param>
    ''' <param name="ValueName">Klucz</param>
    ''' <param name="Value">Wartosc</param>
    ''' <returns>True</returns>
    Public Function Rejestr_ZapiszPath(ByVal Path As String, ByVal ValueName As String, ByVal Value As Object, Optional ByVal SprawdzDataOstatniejLicencji As Boolean = False) As Boolean
        ' Same as Rejestr_Zapisz but into the subkey Path under the tool's key, which may be
        ' nested, e.g. "Okna\Glowne". With the license flag set, Path is ignored and the value
        ' goes to the same license key as Rejestr_Zapisz.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If SprawdzDataOstatniejLicencji = False Then
            If JK_Rejestry_CurrentUser = True Then
                _ParentKeyHive = RegistryHive.CurrentUser
                _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
            Else
                _ParentKeyHive = RegistryHive.LocalMachine
                _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
            End If
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            Dim Ass As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            _SubKeyName = "SOFTWARE\GarlaTo\" + Ass.GetType().GUID.ToString()
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If
            RegistryKey.SetValue(ValueName, Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Zapisuje klucz i wartosc w rejstrze
    ''' </summary>
    ''' <param name="_CurrentUser"></param>
    ''' <param name="FullPath">Windows Registry Editor Version 5.00
    ''' [HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice]"ProgId"="AppXq0fevzme2pys62n3e0fbqa7peapykr8v"</param>
    ''' <returns>True</returns>
    Public Function Rejestr_ZapiszFullPath(ByVal _CurrentUser As Boolean, ByVal FullPath As String, ByVal ValueName As String, ByVal Value As Object) As Boolean
        ' Writes to any subkey of HKCU or HKLM given as a path from the hive root, creating it as
        ' needed; FullPath takes only the part of a .reg header after the hive name, without
        ' brackets.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If _CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = FullPath
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = FullPath
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If
            RegistryKey.SetValue(ValueName, Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Odczytuje wartosc z rejestru
    ''' </summary>
    ''' <param name="ValueName">Klucz</param>
    ''' <returns>Wartosc</returns>
    Public Function Rejestr_Odczytaj_Aplikacja(ByVal ValueName As String, ByVal Aplikacja As String) As String
        ' Reads a value from another tool's key, named by Aplikacja, under the base key. The
        ' result is always a String: a missing value or any failure gives "", which is what the
        ' sibling scans above test for.
        Dim Odp As String
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & Aplikacja
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & Aplikacja
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            ' Opening for writing and creating when absent means that asking about a tool with no
            ' key creates an empty key for it.
            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Try
                ' GetValue returns Object and assigning it to a String converts it, so a DWORD 5
                ' becomes "5"; a value that cannot convert to String throws and the outer Catch
                ' returns "".
                Odp = RegistryKey.GetValue(ValueName)
            Finally
                RegistryKey.Close()
            End Try
            If IsNothing(Odp) Then Odp = ""
        Catch ex As Exception
            Odp = ""
        End Try
        Return Odp
    End Function
    ''' <summary>
    ''' Reads one value from the tool's key or, with the flag, from the license key. A missing value
    ''' returns Nothing while an exception returns "", so callers must treat both as absent. The
    ''' stored type is kept, e.g. a DWORD comes back as an Integer, and the key is closed in Finally
    ''' whatever GetValue does.
    ''' </summary>
    Public Function Rejestr_Odczytaj(ByVal ValueName As String, Optional ByVal SprawdzDataOstatniejLicencji As Boolean = False) As Object
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If SprawdzDataOstatniejLicencji = False Then
            If JK_Rejestry_CurrentUser = True Then
                _ParentKeyHive = RegistryHive.CurrentUser
                _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            Else
                _ParentKeyHive = RegistryHive.LocalMachine
                _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            End If
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            Dim Ass As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            _SubKeyName = "SOFTWARE\GarlaTo\" + Ass.GetType().GUID.ToString()
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Try
                Odp = RegistryKey.GetValue(ValueName)
            Finally
                RegistryKey.Close()
            End Try
        Catch ex As Exception
            Odp = ""
        End Try
        Return Odp
    End Function

    ''' <summary>
    ''' Eksportuje cala galaz rejestru Aplikacji do pliku REG i zwraca path tey
    ''' </summary>
    ''' <returns></returns>
    Public Function Rejestr_Eksportuj_Do_Pliku_TMP() As String
        ' Builds the .reg text of the tool's HKCU branch and saves it to the temp folder under a
        ' name made from _Licencja_NIP and the assembly name, overwriting an earlier copy. The
        ' path is built again for the return value, so both expressions must stay identical.
        If JK_Rejestry_CurrentUser = True Then
            Dim _ParentKeyHive As RegistryHive
            Dim _SubKeyName As String = ""

            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName

            Dim reg_tekst As String = "Windows Registry Editor Version 5.00" & vbCrLf
            reg_tekst = reg_tekst & vbCrLf
            ' The header spells the base key literally instead of using JK_Rejestry_Path;
            ' Rejestr_Eksportuj_Do_Pliku_pom gets the same text without the closing bracket as the
            ' prefix for subkey headers.
            reg_tekst = reg_tekst & "[HKEY_CURRENT_USER\GarlaTo\" & My.Application.Info.AssemblyName.Trim & "]" & vbCrLf
            Rejestr_Eksportuj_Do_Pliku_pom(reg_tekst, "[HKEY_CURRENT_USER\GarlaTo\" & My.Application.Info.AssemblyName.Trim, _ParentKeyHive, _SubKeyName)

            ' Encoding.Unicode writes UTF-16 with a byte-order mark, the encoding expected for
            ' files headed "Windows Registry Editor Version 5.00".
            Using outputFile As New StreamWriter(JK_LastChar(My.Computer.FileSystem.SpecialDirectories.Temp, "\") & "Kopia ustawień NIP_" & _Licencja_NIP & "_" & My.Application.Info.AssemblyName & ".reg", False, System.Text.Encoding.Unicode)
                outputFile.Write(reg_tekst)
                outputFile.Flush()
                outputFile.Close()
            End Using
        Else
            ' In the HKLM mode no text is built and no file is written, yet the temp path below is
            ' still returned.
            oo()
        End If
        Return JK_LastChar(My.Computer.FileSystem.SpecialDirectories.Temp, "\") & "Kopia ustawień NIP_" & _Licencja_NIP & "_" & My.Application.Info.AssemblyName & ".reg"
    End Function

    ''' <summary>
    ''' Eksportuje cala galaz rejestru Aplikacji do pliku REG
    ''' </summary>
    Public Sub Rejestr_Eksportuj_Do_Pliku()
        ' Builds the same .reg text as Rejestr_Eksportuj_Do_Pliku_TMP, then lets the user choose
        ' where to save it. The text is built before the dialog opens, so cancelling discards it
        ' and writes nothing.
        If JK_Rejestry_CurrentUser = True Then
            Dim _ParentKeyHive As RegistryHive
            Dim _SubKeyName As String = ""

            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName

            Dim reg_tekst As String = "Windows Registry Editor Version 5.00" & vbCrLf
            reg_tekst = reg_tekst & vbCrLf
            reg_tekst = reg_tekst & "[HKEY_CURRENT_USER\GarlaTo\" & My.Application.Info.AssemblyName.Trim & "]" & vbCrLf
            Rejestr_Eksportuj_Do_Pliku_pom(reg_tekst, "[HKEY_CURRENT_USER\GarlaTo\" & My.Application.Info.AssemblyName.Trim, _ParentKeyHive, _SubKeyName)

            Dim SaveFileDialog As New SaveFileDialog
            SaveFileDialog.DefaultExt = "*.reg"
            SaveFileDialog.Filter = "Plik REG *.reg|*.reg|Wszystkie pliki (*.*)|*.*"
            SaveFileDialog.FileName = "Kopia ustawień " & My.Application.Info.AssemblyName
            If SaveFileDialog.ShowDialog = DialogResult.OK Then
                Using outputFile As New StreamWriter(SaveFileDialog.FileName, False, System.Text.Encoding.Unicode)
                    outputFile.Write(reg_tekst)
                    outputFile.Flush()
                    outputFile.Close()
                End Using
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Zielony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Zapisano plik: " & SaveFileDialog.FileName, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End If
        Else
            oo()
        End If
    End Sub

    ''' <summary>
    ''' Appends one key's values and then, depth-first, each subkey's header and contents to
    ''' reg_tekst, which is ByRef so every recursion level extends the same string. reg_path is the
    ''' header of the current key without its closing bracket; _SubKeyName is the same key relative
    ''' to the hive.
    ''' </summary>
    Private Sub Rejestr_Eksportuj_Do_Pliku_pom(ByRef reg_tekst As String, ByVal reg_path As String, ByVal _ParentKeyHive As RegistryHive, ByVal _SubKeyName As String)
        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            For Each w In RegistryKey.GetValueNames
                ' Values named "Wersja" and "Ścieżka do plików LOG", in any letter case, are left
                ' out of the export at every level.
                If w.ToUpper <> ("Wersja").ToUpper And w.ToUpper <> ("Ścieżka do plików LOG").ToUpper Then
                    ' Every value is written as the quoted text of its ToString, so on import a
                    ' DWORD 5 comes back as the string "5". Backslashes are doubled first and
                    ' quotes escaped after, so C:\a"b is written as "C:\\a\"b"; the other order
                    ' would double the backslash added for the quote.
                    reg_tekst = reg_tekst & """" & w.Replace("\", "\\").Replace("""", "\""") & """ = """ & RegistryKey.GetValue(w).ToString.Replace("\", "\\").Replace("""", "\""") & """" & vbCrLf
                End If
            Next
            For Each w In RegistryKey.GetSubKeyNames
                reg_tekst = reg_tekst & vbCrLf
                Dim sciezka_klucza As String = reg_path & "\" & w
                ' For reg_path "[HKEY_CURRENT_USER\X\App" and subkey "Okna" this writes
                ' "[HKEY_CURRENT_USER\X\App\Okna]" after a blank line, then recurses with that
                ' longer prefix.
                reg_tekst = reg_tekst & sciezka_klucza & "]" & vbCrLf
                Rejestr_Eksportuj_Do_Pliku_pom(reg_tekst, sciezka_klucza, _ParentKeyHive, _SubKeyName & "\" & w)
            Next
        Catch ex As Exception
            ' A failure, such as a key that opens as Nothing, stops this level; text already
            ' appended to reg_tekst stays, so the export can be partial.
            oo()
        End Try
    End Sub

    ''' <summary>
    ''' Odczytuje wartosc z rejestru
    ''' </summary>
    ''' <param name="Path">Ścieżka</param>
    ''' <param name="ValueName">Klucz</param>
    ''' <returns>Wartosc</returns>
    Public Function Rejestr_OdczytajPath(ByVal Path As String, ByVal ValueName As String, Optional ByVal SprawdzDataOstatniejLicencji As Boolean = False) As Object
        ' Same as Rejestr_Odczytaj but from the subkey Path under the tool's key, creating that
        ' subkey when missing; with the license flag, Path is ignored.
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If SprawdzDataOstatniejLicencji = False Then
            If JK_Rejestry_CurrentUser = True Then
                _ParentKeyHive = RegistryHive.CurrentUser
                _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
            Else
                _ParentKeyHive = RegistryHive.LocalMachine
                _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
            End If
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            Dim Ass As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            _SubKeyName = "SOFTWARE\GarlaTo\" + Ass.GetType().GUID.ToString()
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Try
                Odp = RegistryKey.GetValue(ValueName)
            Finally
                RegistryKey.Close()
            End Try

        Catch ex As Exception
            Odp = ""
        End Try
        Return Odp
    End Function
    ''' <summary>
    ''' Odczytuje wartosc z rejestru
    ''' </summary>
    ''' <param name="ParentKeyHive"></param>
    ''' <param name="Path">Ścieżka</param>
    ''' <param name="ValueName">Klucz</param>
    ''' <returns>Wartosc</returns>
    Public Function Rejestr_Odczytaj_FullPath(ByVal ParentKeyHive As RegistryHive, ByVal Path As String, ByVal ValueName As String) As Object
        ' Reads from any hive Oddaj_ParentKeyHive maps, with Path relative to the hive root; a
        ' missing value gives Nothing and a failure gives "".
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        _ParentKeyHive = ParentKeyHive
        _SubKeyName = Path

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            ' The key is opened for writing and created if absent, so reading needs write access:
            ' in HKLM without administrator rights the open throws and "" is returned.
            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Try
                Odp = RegistryKey.GetValue(ValueName)
            Finally
                RegistryKey.Close()
            End Try

        Catch ex As Exception
            Odp = ""
        End Try
        Return Odp
    End Function

    ''' <summary>
    ''' Sprawdza czy jest taki klucz w rejestrze
    ''' </summary>
    ''' <param name="ValueName"></param>
    ''' <returns></returns>
    Public Function Rejestr_Czy_jest(ByVal ValueName As String, Optional ByVal SprawdzDataOstatniejLicencji As Boolean = False) As Boolean
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If SprawdzDataOstatniejLicencji = False Then
            If JK_Rejestry_CurrentUser = True Then
                _ParentKeyHive = RegistryHive.CurrentUser
                _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            Else
                _ParentKeyHive = RegistryHive.LocalMachine
                _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
            End If
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            Dim Ass As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            _SubKeyName = "SOFTWARE\GarlaTo\" + Ass.GetType().GUID.ToString()
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            ' The tool's key is created when missing, so even a False answer leaves the key
            ' behind.
            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            ' On Windows GetValueKind throws for a missing value; Mono gives Unknown instead, so a
            ' missing value is also checked by GetValue. True means the value exists, even when it
            ' is empty.
            If IsNothing(RegistryKey.GetValue(ValueName)) Then Return False
            Odp = RegistryKey.GetValueKind(ValueName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sprawdza czy jest taki klucz w rejestrze
    ''' </summary>
    ''' <param name="_CurrentUser"></param>
    ''' <param name="FullPath">Windows Registry Editor Version 5.00
    ''' [HKEY_CURRENT_USER\SOFTWARE\Microsoft\Windows\Shell\Associations\UrlAssociations\http\UserChoice]
    ''' </param>
    ''' <param name="ValueName"></param>
    ''' <returns></returns>
    Public Function Rejestr_Czy_jest_FullPath(ByVal _CurrentUser As Boolean, ByVal FullPath As String, ByVal ValueName As String) As Boolean
        ' Tells whether ValueName exists in a subkey given from the root of HKCU or HKLM, creating
        ' the subkey first when it is missing. Both GetValueKind and GetValue must succeed; any
        ' exception, including missing rights, gives False.
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If _CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = FullPath
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = FullPath
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Odp = RegistryKey.GetValueKind(ValueName)
            Return RegistryKey.GetValue(ValueName) IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Jezeli nie ma to dopisze i nie zwroci Null
    ''' </summary>
    ''' <param name="ValueName"></param>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Function Rejestr_Odczytaj_DopiszJezeliNieMa(ByVal ValueName As String, ByVal Value As Object) As Object
        ' Returns the stored value of ValueName from the tool's key or, when it is absent or the
        ' read fails, writes Value through Rejestr_Zapisz and returns Value. Value comes back even
        ' if that write fails, since the Boolean from Rejestr_Zapisz is not checked; a stored
        ' value keeps its registry type.
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            Dim w As Object = RegistryKey.GetValue(ValueName)
            If IsNothing(w) = True Then
                Rejestr_Zapisz(ValueName, Value)
                Return Value
            Else
                Return RegistryKey.GetValue(ValueName)
            End If
        Catch ex As Exception
            Rejestr_Zapisz(ValueName, Value)
            Return Value
        End Try
    End Function
    ''' <summary>
    ''' Jezeli nie ma to dopisze i nie zwroci Null
    ''' </summary>
    ''' <param name="Path">Ścieżka</param>
    ''' <param name="ValueName">Klucz</param>
    ''' <param name="Value">Wartosc</param>
    ''' <returns>True</returns>
    Public Function Rejestr_OdczytajPath_DopiszJezeliNieMa(ByVal Path As String, ByVal ValueName As String, ByVal Value As Object) As Object
        ' Same contract as Rejestr_Odczytaj_DopiszJezeliNieMa, with Path relative to the tool's key.
        Dim Odp As Object
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName & "\" & Path
        End If

        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            ' Defaults go through Rejestr_ZapiszPath with the same Path, so they land in the
            ' subkey that was read.
            Dim w As Object = RegistryKey.GetValue(ValueName)
            If IsNothing(w) = True Then
                Rejestr_ZapiszPath(Path, ValueName, Value)
                Return Value
            Else
                Return RegistryKey.GetValue(ValueName)
            End If
        Catch ex As Exception
            Rejestr_ZapiszPath(Path, ValueName, Value)
            Return Value
        End Try
    End Function
    ''' <summary>
    ''' Jezeli nie ma to dopisze
    ''' </summary>
    ''' <param name="ValueName">Klucz</param>
    ''' <param name="Value">Wartosc</param>
    ''' <returns>True</returns>
    Public Function Rejestr_CzyJest_DopiszJezeliNieMa(ByVal ValueName As String, ByVal Value As Object) As Boolean
        ' Returns True when ValueName already exists in the tool's key; otherwise writes Value
        ' there and returns False. A missing tool key also lands in the Catch, because OpenSubKey
        ' gives Nothing, and is created before the write.
        Dim _ParentKeyHive As RegistryHive
        Dim _SubKeyName As String = ""
        If JK_Rejestry_CurrentUser = True Then
            _ParentKeyHive = RegistryHive.CurrentUser
            _SubKeyName = JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        Else
            _ParentKeyHive = RegistryHive.LocalMachine
            _SubKeyName = "SOFTWARE\" & JK_Rejestry_Path & "\" & My.Application.Info.AssemblyName
        End If

        Dim Czy_jest As Boolean = True
        Try
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            ' A missing value throws here (GetValueKind would not under Mono), so the Catch writes it.
            If IsNothing(RegistryKey.GetValue(ValueName)) Then Throw New IOException(ValueName)
        Catch ex As Exception
            Czy_jest = False
            Dim _ParentKey As Microsoft.Win32.RegistryKey
            _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

            Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName, True)
            If RegistryKey Is Nothing Then
                RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
            End If
            ' This write is outside any Try, so an exception here, for example from missing HKLM
            ' rights or a Nothing Value, reaches the caller instead of a return value.
            RegistryKey.SetValue(ValueName, Value)
        End Try
        Return Czy_jest
    End Function

    ''' <summary>
    ''' Maps a hive enum to the matching static root key of Microsoft.Win32.Registry. A hive outside
    ''' the six cases gives Nothing, and the caller's next call on it throws into that caller's
    ''' Catch.
    ''' </summary>
    Private Function Oddaj_ParentKeyHive(ByVal ParentKeyHive As Microsoft.Win32.RegistryHive) As Microsoft.Win32.RegistryKey
        Dim _ParentKey As Microsoft.Win32.RegistryKey = Nothing
        Select Case ParentKeyHive
            Case RegistryHive.ClassesRoot
                _ParentKey = Registry.ClassesRoot
            Case RegistryHive.CurrentConfig
                _ParentKey = Registry.CurrentConfig
            Case RegistryHive.CurrentUser
                _ParentKey = Registry.CurrentUser
            Case RegistryHive.LocalMachine
                _ParentKey = Registry.LocalMachine
            Case RegistryHive.PerformanceData
                _ParentKey = Registry.PerformanceData
            Case RegistryHive.Users
                _ParentKey = Registry.Users
        End Select
        Return _ParentKey
    End Function

    ''' <summary>
    ''' Odczytuje ścieżke do optimy x64
    ''' </summary>
    ''' <returns></returns>
    Public Function Rejestr_Odczytaj_Sciezka_Optima() As String
        ' Returns the install folder of an external program. Sources are tried in order: the copy
        ' cached in the tool's key, the "path" value of a vendor key under HKLM in the native
        ' view, the same under Wow6432Node, then a prompt; whichever source answers is written
        ' back to the tool's key so later calls use the cache.
        Dim sciezka As String = ""
        If Rejestr_Czy_jest("Ścieżka do Optimy x64") = True Then
            sciezka = Rejestr_Odczytaj("Ścieżka do Optimy x64").ToString.Trim
        Else
            Dim _ParentKeyHive As Microsoft.Win32.RegistryHive
            _ParentKeyHive = RegistryHive.LocalMachine

            Try
                Dim _SubKeyName As String = "SOFTWARE\CDN\TargetDir\"
                Dim _ParentKey As Microsoft.Win32.RegistryKey
                _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

                Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName)
                If RegistryKey Is Nothing Then
                    RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
                End If
                ' A missing "path" value gives Nothing, which is passed on to Rejestr_Zapisz; only
                ' an exception here moves on to the Wow6432Node attempt.
                sciezka = RegistryKey.GetValue("path")
                Rejestr_Zapisz("Ścieżka do Optimy x64", sciezka)
            Catch ex As Exception
                Try
                    ' Wow6432Node holds keys written by 32-bit programs on 64-bit Windows, so this
                    ' covers a 32-bit install.
                    Dim _SubKeyName As String = "SOFTWARE\Wow6432Node\CDN\TargetDir\"
                    Dim _ParentKey As Microsoft.Win32.RegistryKey
                    _ParentKey = Oddaj_ParentKeyHive(_ParentKeyHive)

                    Dim RegistryKey = _ParentKey.OpenSubKey(_SubKeyName)
                    If RegistryKey Is Nothing Then
                        RegistryKey = _ParentKey.CreateSubKey(_SubKeyName)
                    End If
                    sciezka = RegistryKey.GetValue("path")
                    Rejestr_Zapisz("Ścieżka do Optimy x64", sciezka)
                Catch exx As Exception

                End Try
            End Try
        End If
        ' In VB, Nothing compares equal to "", so a path that was never found also leads to the
        ' prompt.
        If sciezka = "" Then
            ' The loop ends only when an existing folder is entered; Cancel closes the form and a
            ' new one is shown, so the user cannot leave without giving a folder that exists.
            Do While 1
                Dim _JK_Form_Wprowadz As New JK_Form_Wprowadz
                _JK_Form_Wprowadz.Label.Text = "Podaj ścieżkę do Optimy"
                _JK_Form_Wprowadz.TextBox.Text = "C:\Program Files (x86)\Comarch ERP Optima"
                _JK_Form_Wprowadz.Width = _JK_Form_Wprowadz.Label.Width + 50
                _JK_Form_Wprowadz.Height = _JK_Form_Wprowadz.Height + 25
                _JK_Form_Wprowadz.Refresh()
                Application.DoEvents()
                If _JK_Form_Wprowadz.ShowDialog = DialogResult.OK Then
                    If Directory.Exists(_JK_Form_Wprowadz.TextBox.Text) = True Then
                        sciezka = _JK_Form_Wprowadz.TextBox.Text
                        Rejestr_Zapisz("Ścieżka do Optimy x64", _JK_Form_Wprowadz.TextBox.Text)
                        _JK_Form_Wprowadz.Close()
                        Exit Do
                    Else
                        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Brak katalogu: " & _JK_Form_Wprowadz.TextBox.Text, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    End If
                Else
                    _JK_Form_Wprowadz.Close()
                End If
            Loop
        End If
        Return JK_LastChar(sciezka, "\")
    End Function

    Public Sub Rejestr_Dopisz_PATH()
        Try
            ' 1. Open registry key in editable mode
            ' HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\Session Manager\Environment\
            Dim regKey As Microsoft.Win32.RegistryKey
            ' Adds the program folder to the machine-wide PATH under HKLM, which needs
            ' administrator rights; without them opening the key for writing throws and the error
            ' message below is shown.
            regKey = Microsoft.Win32.Registry.LocalMachine
            regKey = regKey.OpenSubKey("SYSTEM\CurrentControlSet\Control\Session Manager\Environment\", True)

            ' 2. Open the PATH value as an object of type Object
            Dim RegValue As Object
            ' DoNotExpandEnvironmentNames keeps entries such as %SystemRoot%\system32 as written;
            ' an expanded read written back would replace them with fixed paths.
            RegValue = regKey.GetValue("path", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)

            Dim Nazwa_programu As String = My.Application.Info.AssemblyName

            Dim w() As String = RegValue.ToString.Split(";")
            Dim sciezka As String = My.Application.Info.DirectoryPath

            ' A plain substring test: if the folder text appears anywhere in PATH, nothing is
            ' changed and no message is shown.
            If InStr(RegValue, sciezka) = 0 Then
                Dim tekst As String = ""
                ' Rebuilds PATH, dropping empty entries and every entry whose last folder is the
                ' program name. For example, with name "Tool" and folder "D:\Tool",
                ' "C:\Win;;C:\Old\Tool;" becomes "C:\Win;D:\Tool\;".
                For Each s In w
                    If s <> "" Then
                        If String.Compare(Mid(s.TrimEnd("\"c), InStrRev(s.TrimEnd("\"c), "\") + 1), Nazwa_programu, True) <> 0 Then
                            tekst = tekst & s & ";"
                        End If
                    End If
                Next
                If InStr(tekst, sciezka) = 0 Then
                    tekst = tekst & sciezka & "\;"
                End If

                ' Writing with the kind read from the key keeps PATH an expandable string when it
                ' was one, so the unexpanded entries still resolve.
                regKey.SetValue("path", tekst, regKey.GetValueKind("path"))
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Zielony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "Informacja", "Udało się ustawić ścieżkę dostępu do aplikacji!||Aby dokończyć wprowadzanie zmian należy ponownie uruchomić komputer.|Można tą czynność wykonać później.||Po ponownym uruchomieniu komputera, można uruchamiać aplikację z wiersza poleceń!|wpisując " & Nazwa_programu & " i naciskając Enter", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End If
        Catch ex As Exception
            ' Every failure from opening the key to writing it ends here, including a missing PATH
            ' value, whose ToString call throws; the exception text goes into the message through
            ' Komunikat_Podziel.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", "Nie udało się ustawić ściezki dostępu do aplikacji!||Nie będzie możliwości uruchomienia aplikacji z wiersza poleceń.||" & Komunikat_Podziel(ex.Message, "|"), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End Try
    End Sub

End Module
