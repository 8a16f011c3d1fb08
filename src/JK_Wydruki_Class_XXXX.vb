''' <summary>
''' Exports documents to PDF through a session created by JK_OPT_Login.CreateSession. The
''' constructor registers or seeds the printing settings, makes sure a local GenRap client folder
''' exists, and empties the list of output files. Each call to Wydruk_do_PDF_XXXXX loads the default
''' folder, file name pattern, source, print ID and IMIR query into instance fields on first use,
''' picks the document kind, fills a dictionary of dynamic variables for that kind, builds a
''' numbered output path and runs the print. Settings come from the MyApp_Par_Dodatkowe list or from
''' JK_CFG rows keyed by assembly name and user, depending on the constructor flag. The names used
''' to write a setting must match the names used to read it. Output paths collect in _Pliki_Wynikowe
''' until Wyczysc_Pliki_Wynikowe starts a new batch.
''' </summary>
Public Class JK_Wydruki_Class_XXXX
#Region "Enums"
    ''' <summary>
    ''' Document kind that decides which object collection and which dynamic variables the print
    ''' uses. The setting texts "Handlowy", "PIT", "Lista Płac", "Potwierdzenie Salda" and "IMIR"
    ''' map to the members below. Any other text maps to Nieokreslony, which sets no object and no
    ''' variables.
    ''' </summary>
    Public Enum Rodzaj_Dokumentu
        Nieokreslony = 0
        Handlowy = 1
        PIT = 2
        LP = 3
        PS = 4
        IMIR = 5
    End Enum
    ''' <summary>
    ''' The numeric value, not the name, is what reaches the print object's FormatPlikuDocelowego,
    ''' so renumbering these members changes the exported format.
    ''' </summary>
    Public Enum UrzadzenieWydrukuFormatEksportu
        NoFormat = 0
        TextFile = 1
        PortableDocFormat = 2
        HTML = 3
        HTML40 = 4
        XML = 5
        Excel = 6
        WordForWindows = 7
        CrystalReport = 8
        RichText = 9
        ExcelDataOnly = 10
        EditableRichText = 11
    End Enum
#End Region

#Region "Pola"
    ''' <summary>
    ''' -1 means not loaded yet. Once loaded it holds 0 when the setting reads "Tak" in any case and
    ''' 1 otherwise, and it serves as the default ZrodloID.
    ''' </summary>
    Private _Domyslny_Wydruk_Standardowy As Integer = -1
    ''' <summary>
    ''' -1 means not loaded yet. If no JK_CFG row exists it stays -1, is queried again on the next
    ''' print, and is passed to the print object as its ID.
    ''' </summary>
    Private _Domyslny_ID_Wydruku As Integer = -1
    ''' <summary>
    ''' Empty text in this and the next two fields means not loaded. Each is filled on the first
    ''' print call and then reused for the life of the instance, so a later change to the setting is
    ''' not seen until a new instance is created.
    ''' </summary>
    Private _Domyslna_Sciezka_PDF As String = ""
    Private _Domyslna_Nazwa_Pliku As String = ""
    Private _Param_IMIR As String = ""

    ''' <summary>
    ''' Lets the GenRap copy succeed at most once per instance. The flag stays False after a failed
    ''' attempt, so the next call tries again.
    ''' </summary>
    Private Czy_Byl_JK_Wydruki_Inicjuj_GenRap As Boolean = False

    ''' <summary>
    ''' Full paths of the PDFs produced since the last reset. Its Count decides the letter suffix
    ''' given to the next file.
    ''' </summary>
    Public _Pliki_Wynikowe As New ArrayList

    ''' <summary>
    ''' True keeps the settings as JK_CFG rows; False keeps them in the MyApp_Par_Dodatkowe list,
    ''' which is read back through Rejestr_Odczytaj.
    ''' </summary>
    Private _Parametry_W_CFG As Boolean
    Private _czy_WEB_App As Boolean

#End Region

#Region "Konstruktory"
    ''' <summary>
    ''' Makes sure the six printing settings exist with their defaults, then prepares GenRap and
    ''' empties the output list. _User only matters when the settings live in JK_CFG.
    ''' </summary>
    Public Sub New(Parametry_W_CFG As Boolean, _User As String, czy_WEB_App As Boolean)
        _Parametry_W_CFG = Parametry_W_CFG
        _czy_WEB_App = czy_WEB_App


        If _Parametry_W_CFG = False Then
            ' Wydruki
            MyApp_Par_Dodatkowe.AddNew("Domyślna ścieżka plików wydruków PDF", "C:\" & My.Application.Info.DirectoryPath & "\Wydruki", "Wydruki")
            MyApp_Par_Dodatkowe.AddNew("Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@", "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf", "Wydruki")
            ' These choices must match the Select Case texts in Wydruk_do_PDF_XXXXX; any other
            ' value makes the kind fall back to Nieokreslony.
            MyApp_Par_Dodatkowe.AddNew("Domyślny rodzaj wydruku", "Handlowy", "Wydruki", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Handlowy", "PIT", "Lista Płac", "Potwierdzenie Salda", "IMIR"})
            MyApp_Par_Dodatkowe.AddNew("Domyślny wydruk: czy standardowy", "Tak", "Wydruki", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox, {"Tak", "Nie"})
            MyApp_Par_Dodatkowe.AddNew("Domyślny wydruk: ID wydruku", 1834, "Wydruki")
            MyApp_Par_Dodatkowe.AddNew("IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo", "Select MiesOd=1, RokOd=2020, MiesDo=12, RokDo=2020", "Wydruki")
        Else
            ' Wydruki

            Dim _Tabela_CFG As DataTable

            ' Apostrophes are doubled because the user name is placed inside quoted SQL literals
            ' below.
            _User = Replace(_User, "'", "''")

            ' Rows are keyed by assembly name and user, so each user of each application has a
            ' separate copy of the settings.
            Dim _CFG_warunki As String = " CFG_Aplikacja = '" & My.Application.Info.AssemblyName & "' and CFG_Uzytkownik = '" & _User & "' "

            Dim _Insert As String = "INSERT INTO JK_CFG (CFG_Aplikacja, CFG_Stanowisko, CFG_Uzytkownik, CFG_SessionID, CFG_Profil, CFG_Uwagi, CFG_Typ, CFG_Parametr, CFG_Wartosc, CFG_ListaWartosci, CFG_GrupaPar) "
            Dim _CFG_Parametr As String = ""
            Dim _CFG_Wartosc As String = ""


            _CFG_Parametr = "Domyślna ścieżka plików wydruków PDF"
            ' The path is placed inside a quoted SQL literal, so its apostrophes are doubled as
            ' well.
            _CFG_Wartosc = Replace("C:\" & My.Application.Info.DirectoryPath & "\Wydruki", "'", "''")
            ' A row is inserted only when none with that parameter name exists, so values already
            ' edited in JK_CFG are kept and only missing settings get their defaults.
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If


            _CFG_Parametr = "Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@"
            _CFG_Wartosc = "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf"
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If


            _CFG_Parametr = "Domyślny rodzaj wydruku"
            _CFG_Wartosc = "Handlowy"
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If


            _CFG_Parametr = "Domyślny wydruk: czy standardowy"
            _CFG_Wartosc = "Tak"
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If

            ' The print call looks this row up by exact CFG_Parametr text, so the name must stay
            ' identical in both places.
            _CFG_Parametr = "Domyślny wydruk: ID wydrukuy"
            _CFG_Wartosc = "1834"
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If


            _CFG_Parametr = "IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo"
            _CFG_Wartosc = "Select MiesOd=1, RokOd=2020, MiesDo=12, RokDo=2020"
            _Tabela_CFG = Tabela_Select("*", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
            If _Tabela_CFG.Rows.Count = 0 Then
                Tabela_WykonajPolecenie(_Insert & " values ('" & My.Application.Info.AssemblyName & "','','" & _User & "','','Podstawowy','','tekst','" & _CFG_Parametr & "','" & _CFG_Wartosc & "','','Wydruki' ) ", False, 0)
            End If

        End If

        ' GenRap is prepared before any print can run, and the output list starts empty so the
        ' first file gets no suffix.
        JK_Wydruki_Inicjuj_GenRap()
        Wyczysc_Pliki_Wynikowe()

    End Sub

#End Region
    ''' <summary>
    ''' Starts a new batch: the next file is named without a suffix, the one after it gets _B, then
    ''' _C, and so on.
    ''' </summary>
    Sub Wyczysc_Pliki_Wynikowe()
        _Pliki_Wynikowe = New ArrayList
    End Sub
    ''' <summary>
    ''' Makes sure GenRapClient.exe exists in the application directory by copying the GenRap folder
    ''' from the path returned by Rejestr_Odczytaj_Sciezka_Optima. Web applications skip this
    ''' entirely.
    ''' </summary>
    Private Sub JK_Wydruki_Inicjuj_GenRap()
        If _czy_WEB_App = True Then
            Exit Sub
        End If

        Try
            If Czy_Byl_JK_Wydruki_Inicjuj_GenRap = False Then

                ' No local client yet: the whole GenRap folder is copied into the application
                ' directory.
                If System.IO.File.Exists(JK_LastChar(My.Application.Info.DirectoryPath, "\") & "GenRapClient.exe") = False Then

                    Kopiuj_Folder(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima, "\") & "GenRap", My.Application.Info.DirectoryPath)

                Else

                    Dim _Czas_utworzenia_Optima As Object
                    Dim _Czas_utworzenia_Biblioteka As Object

                    _Czas_utworzenia_Optima = System.IO.File.GetCreationTime(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima, "\") & "GenRap\GenRapClient.exe")
                    _Czas_utworzenia_Biblioteka = System.IO.File.GetCreationTime(JK_LastChar(My.Application.Info.DirectoryPath, "\") & "GenRapClient.exe")

                    ' A difference in creation time in either direction triggers a fresh copy;
                    ' equal times leave the local copy as it is.
                    If _Czas_utworzenia_Optima <> _Czas_utworzenia_Biblioteka Then
                        Kopiuj_Folder(JK_LastChar(Rejestr_Odczytaj_Sciezka_Optima, "\") & "GenRap", My.Application.Info.DirectoryPath)
                    End If

                End If

                Czy_Byl_JK_Wydruki_Inicjuj_GenRap = True
            End If
        Catch ex As Exception
            ' Failures are shown through JK_Komunikat with the exception text and are not passed
            ' on to the caller, and the flag stays False.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błąd kopiowania GenRap-a: " & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the string "OK" after the print runs, or an error message otherwise. A ZrodloID or
    ''' ID of -1, an empty path or name, and a kind of Nothing each fall back to the loaded
    ''' defaults. Param is read only for IMIR, where it is cast to a String array.
    ''' </summary>
    Function Wydruk_do_PDF_XXXXX(_czy_WEB_App As Boolean, _User As String, FiltrTPS As String, Optional ZrodloID As Integer = -1, Optional ID As Integer = -1, Optional _Plik_Wynikowy_Sciezka As String = "", Optional _Plik_Wynikowy_Nazwa As String = "", Optional _Rodzaj_Dokumentu As Rodzaj_Dokumentu? = Nothing, Optional Param As Object = Nothing) As Object

        ' Repeated here so a print still gets GenRap if the constructor's attempt failed; after
        ' one success the call does nothing.
        JK_Wydruki_Inicjuj_GenRap()

        ' Every exit returns this variable: "OK" on success, otherwise a message.
        Dim _Blad As String = "Błąd"

        Try

            Dim _Tabela_CFG As DataTable

            ' Unlike the constructor's check, this lookup also requires CFG_GrupaPar = 'Wydruki',
            ' which the seeded rows carry.
            Dim _CFG_warunki As String = " CFG_Aplikacja = '" & My.Application.Info.AssemblyName & "' and CFG_Uzytkownik = '" & Replace(_User, "'", "''") & "' and CFG_GrupaPar = 'Wydruki' "
            Dim _CFG_Parametr As String = ""

            ' ----------------- PARAMETRY ------------------

            ' Domyślna ścieżka pliku wynikowego 
            If _Domyslna_Sciezka_PDF.Trim() = "" Then
                If _Parametry_W_CFG = False Then
                    _Domyslna_Sciezka_PDF = Rejestr_Odczytaj("Domyślna ścieżka plików wydruków PDF", False).ToString.Trim
                Else
                    _CFG_Parametr = "Domyślna ścieżka plików wydruków PDF"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Domyslna_Sciezka_PDF = _Tabela_CFG.Rows(0).Item("CFG_Wartosc")
                    End If
                End If

                ' The default folder is created as soon as it is loaded, even when this call
                ' writes somewhere else. An empty path, for example when no row was found, makes
                ' CreateDirectory throw, and the call returns that message.
                If System.IO.Directory.Exists(_Domyslna_Sciezka_PDF) = False Then
                    System.IO.Directory.CreateDirectory(_Domyslna_Sciezka_PDF)
                End If
            End If


            ' Domyślna nazwa pliku wynikowego 
            If _Domyslna_Nazwa_Pliku.Trim() = "" Then
                If _Parametry_W_CFG = False Then
                    _Domyslna_Nazwa_Pliku = Rejestr_Odczytaj("Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@", False).ToString.Trim
                Else
                    _CFG_Parametr = "Domyślna nazwa pliku, dostępne macro: @@RODZAJ_WYDRUKU@@ ; @@FIRMA@@ ; @@DATA_CZAS@@ ; @@TRNID@@ ; @@PODID@@ ; @@PRAID@@"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Domyslna_Nazwa_Pliku = _Tabela_CFG.Rows(0).Item("CFG_Wartosc")
                    End If
                End If
            End If

            If _Domyslny_Wydruk_Standardowy = -1 Then
                If _Parametry_W_CFG = False Then
                    ' The text is trimmed and upper-cased first, so " tak " becomes "TAK" and
                    ' gives 0, while "Nie" gives 1.
                    _Domyslny_Wydruk_Standardowy = IIf(Rejestr_Odczytaj("Domyślny wydruk: czy standardowy", False).ToString.Trim.ToUpper() = "TAK", 0, 1)
                Else
                    _CFG_Parametr = "Domyślny wydruk: czy standardowy"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Domyslny_Wydruk_Standardowy = IIf(_Tabela_CFG.Rows(0).Item("CFG_Wartosc").ToString.Trim.ToUpper() = "TAK", 0, 1)
                    End If
                End If
            End If


            If _Domyslny_ID_Wydruku = -1 Then
                If _Parametry_W_CFG = False Then
                    ' CInt throws on non-numeric text; the outer handler catches it and returns
                    ' the message.
                    _Domyslny_ID_Wydruku = CInt(Rejestr_Odczytaj("Domyślny wydruk: ID wydruku", False).ToString.Trim)
                Else
                    _CFG_Parametr = "Domyślny wydruk: ID wydrukuy"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Domyslny_ID_Wydruku = _Tabela_CFG.Rows(0).Item("CFG_Wartosc")
                    End If
                End If
            End If

            If _Param_IMIR.Trim() = "" Then
                If _Parametry_W_CFG = False Then
                    _Param_IMIR = Rejestr_Odczytaj("IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo", False).ToString.Trim
                Else
                    _CFG_Parametr = "IMIR - Zapytanie SQL zwracające MiesOd, RokOd, MiesDo, RokDo"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Param_IMIR = _Tabela_CFG.Rows(0).Item("CFG_Wartosc")
                    End If
                End If
            End If

            ' -- RodzajDokumentu

            If IsNothing(_Rodzaj_Dokumentu) Then

                ' Used only when the caller passes no kind. The stored text is mapped to a member,
                ' and unrecognised text gives Nieokreslony.
                Dim _Rodzaj As String = "Handlowy"
                If _Parametry_W_CFG = False Then
                    _Rodzaj = Rejestr_Odczytaj("Domyślny rodzaj wydruku", False).ToString.Trim
                Else
                    _CFG_Parametr = "Domyślny rodzaj wydruku"
                    _Tabela_CFG = Tabela_Select("CFG_Wartosc", "dbo.JK_CFG", _CFG_warunki & "  and CFG_Parametr = '" & _CFG_Parametr & "' ", "", False, 0)
                    If _Tabela_CFG.Rows.Count > 0 Then
                        _Rodzaj = _Tabela_CFG.Rows(0).Item("CFG_Wartosc")
                    End If
                End If
                Select Case _Rodzaj
                    Case "Handlowy"
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.Handlowy
                    Case "PIT"
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PIT
                    Case "Lista Płac"
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.LP
                    Case "Potwierdzenie Salda"
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PS
                    Case "IMIR"
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.IMIR
                    Case Else
                        _Rodzaj_Dokumentu = Rodzaj_Dokumentu.Nieokreslony
                End Select

            End If


            Dim xlSesja, xlDict
            ' One session is created per call. The dictionary collects the dynamic variables that
            ' are handed to Wykonaj, and the WydrFormat object carries the print settings.
            xlSesja = JK_OPT_Login.CreateSession
            xlDict = xlSesja.CreateObject("CDNLib.Dictionary")
            Dim xlWydruk, xlZmiennaDyn
            xlWydruk = xlSesja.CreateObject("CDN.WydrFormat")
            Dim OptObjTypeInfo As Object = New Object
            xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

            ' These stay 0 unless the chosen branch sets them, and they fill the @@TRNID@@,
            ' @@PODID@@ and @@PRAID@@ macros. For LP, for example, all three become "0".
            Dim _TrnID As Integer
            Dim _PodID As Integer
            Dim _PraID As Integer

            If _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PS Then


                ' FiltrTPS, padded with one space on each side, selects the object through Item. A
                ' filter that matches nothing raises an error, and the outer handler returns it.
                OptObjTypeInfo = xlSesja.CreateObject("CDN.DokumentyKK").Item(" " & FiltrTPS & " ")
                _PodID = OptObjTypeInfo.PodmiotID
                _TrnID = OptObjTypeInfo.id

                xlWydruk.OptimaObjectTypeInfo = OptObjTypeInfo
                xlWydruk.DokumentTyp = 223
                xlWydruk.DokumentID = OptObjTypeInfo.ID

                xlZmiennaDyn.Nazwa = "Identyfikator"
                xlZmiennaDyn.Wartosc = OptObjTypeInfo.ID
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

            ElseIf _Rodzaj_Dokumentu = Rodzaj_Dokumentu.Handlowy Then
                OptObjTypeInfo = xlSesja.CreateObject("CDN.DokumentyHaMag").Item(" " & FiltrTPS & " ")
                _PodID = OptObjTypeInfo.PodID
                _TrnID = OptObjTypeInfo.id

                xlWydruk.OptimaObjectTypeInfo = OptObjTypeInfo

                xlZmiennaDyn.Nazwa = "Identyfikator"
                xlZmiennaDyn.Wartosc = FiltrTPS
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

                xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                xlZmiennaDyn.Nazwa = "Identyfikator"
                xlZmiennaDyn.Wartosc = _TrnID
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)


            ElseIf _Rodzaj_Dokumentu = Rodzaj_Dokumentu.IMIR Then
                ' Without a usable query row, the period runs from month 1 to month 12 of the
                ' current year.
                Dim MiesOd As Integer = 1
                Dim RokOd As Integer = Year(Now)
                Dim MiesDo As Integer = 12
                Dim RokDo As Integer = Year(Now)

                Try
                    Dim _Param() As String
                    Dim _Tabela_IMIR As DataTable

                    ' Param must be a String array with at least 21 elements. Nothing, another
                    ' type, a shorter array or a failing query all drop through to the configured
                    ' _Param_IMIR query.
                    _Param = Param
                    _Tabela_IMIR = Tabela_WykonajPolecenie_ExecuteReader(_Param(20), False, 0)

                    If _Tabela_IMIR.Rows.Count > 0 Then
                        MiesOd = _Tabela_IMIR.Rows(0).Item("MiesOd")
                        RokOd = _Tabela_IMIR.Rows(0).Item("RokOd")
                        MiesDo = _Tabela_IMIR.Rows(0).Item("MiesDo")
                        RokDo = _Tabela_IMIR.Rows(0).Item("RokDo")
                    End If

                Catch ex As Exception
                    Try
                        Dim _Tabela_IMIR As DataTable

                        _Tabela_IMIR = Tabela_WykonajPolecenie_ExecuteReader(_Param_IMIR, False, 0)

                        If _Tabela_IMIR.Rows.Count > 0 Then
                            MiesOd = _Tabela_IMIR.Rows(0).Item("MiesOd")
                            RokOd = _Tabela_IMIR.Rows(0).Item("RokOd")
                            MiesDo = _Tabela_IMIR.Rows(0).Item("MiesDo")
                            RokDo = _Tabela_IMIR.Rows(0).Item("RokDo")
                        End If

                    Catch ex1 As Exception
                        ' If both queries fail, the message of the first failure is returned after
                        ' the working directory is reset, and nothing is printed.
                        _Blad = ex.Message
                        System.Environment.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
                        My.Computer.FileSystem.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
                        Return _Blad
                    End Try
                End Try

                OptObjTypeInfo = xlSesja.CreateObject("CDN.Pracownicy").Item(" " & FiltrTPS & " ")

                xlWydruk.OptimaObjectTypeInfo = OptObjTypeInfo
                xlWydruk.DokumentID = OptObjTypeInfo.ID
                xlWydruk.WatekID = OptObjTypeInfo.ID

                ' Registers an extra data query for the print, filtered by this employee's ID.
                xlWydruk.DodajZapytanieAktualizacjiDanychRecordsetu("SELECT * FROM cdn.PracEtaty WHERE year(Pre_DataDo)=2999 and Pre_Praid =" & OptObjTypeInfo.ID)

                xlZmiennaDyn.Nazwa = "PracownikID"
                xlZmiennaDyn.Wartosc = OptObjTypeInfo.ID

                _PraID = OptObjTypeInfo.ID

                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

                ' The filter is cleared so that the shared FiltrTPS step after the branches is
                ' skipped, and the empty filters set here remain.
                FiltrTPS = ""

                xlWydruk.FiltrTPS = FiltrTPS
                xlWydruk.FiltrSQL = xlWydruk.FiltrTPS


                xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                xlZmiennaDyn.Nazwa = "MIESOD"
                xlZmiennaDyn.Wartosc = MiesOd
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                xlZmiennaDyn.Nazwa = "ROKOD"
                xlZmiennaDyn.Wartosc = RokOd
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                xlZmiennaDyn.Nazwa = "MIESDO"
                xlZmiennaDyn.Wartosc = MiesDo
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                xlZmiennaDyn.Nazwa = "ROKDO"
                xlZmiennaDyn.Wartosc = RokDo
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

            ElseIf _Rodzaj_Dokumentu = Rodzaj_Dokumentu.PIT Then

                OptObjTypeInfo = xlSesja.CreateObject("CDNDeklaracje.Deklaracje").Item(" " & FiltrTPS & " ")
                _PraID = OptObjTypeInfo.Pracownik.ID

                xlZmiennaDyn.Nazwa = "Identyfikator"
                xlZmiennaDyn.Wartosc = FiltrTPS
                xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

            ElseIf _Rodzaj_Dokumentu = Rodzaj_Dokumentu.LP Then

                ' A failure while fetching the payroll object or adding the fixed variables
                ' returns a prefixed message, and no print is made.
                Try
                    OptObjTypeInfo = xlSesja.CreateObject("CDNWyplaty.Wyplaty").Item(" " & FiltrTPS & " ")

                    xlWydruk.OptimaObjectTypeInfo = OptObjTypeInfo

                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "CZASP"
                    xlZmiennaDyn.Wartosc = 0
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "ZERO"
                    xlZmiennaDyn.Wartosc = 1
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "AKORD"
                    xlZmiennaDyn.Wartosc = 0
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "STREFY1"
                    xlZmiennaDyn.Wartosc = 0
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "WSKAZNIK"
                    xlZmiennaDyn.Wartosc = 0
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "ZALICZKA"
                    xlZmiennaDyn.Wartosc = 0
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "CZYSTAWKA"
                    xlZmiennaDyn.Wartosc = 1
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)
                    xlZmiennaDyn = xlSesja.CreateObject("CDN.ZmiennaDyn")

                    xlZmiennaDyn.Nazwa = "CZYAKRONIM"
                    xlZmiennaDyn.Wartosc = 1
                    xlDict.Add(xlZmiennaDyn.Nazwa, xlZmiennaDyn)

                Catch ex As Exception
                    _Blad = "Błąd wydruku: (Wydruk_do_PDF): " & ex.Message
                    Return _Blad
                End Try

            End If


            ' With ZrodloID = -1 and the setting "Tak", the source becomes 0; with ZrodloID = 5 it
            ' becomes 5.
            xlWydruk.ZrodloID = IIf((ZrodloID <> -1), ZrodloID, _Domyslny_Wydruk_Standardowy)

            xlWydruk.ID = IIf((ID <> -1), ID, _Domyslny_ID_Wydruku)

            ' A non-empty filter is used as both the TPS filter and the SQL filter.
            If FiltrTPS.Trim <> "" Then
                xlWydruk.FiltrTPS = FiltrTPS
                xlWydruk.FiltrSQL = xlWydruk.FiltrTPS
            End If

            xlWydruk.Sortowanie = ""

            xlWydruk.IloscKopii = 1
            xlWydruk.Urzadzenie = 4
            xlWydruk.FormatPlikuDocelowego = UrzadzenieWydrukuFormatEksportu.PortableDocFormat

            Dim Folder As String = ""
            ' A folder given by the caller takes priority over the default. The value returned by
            ' JK_LastChar is joined directly in front of the file name.
            If _Plik_Wynikowy_Sciezka.Trim() <> "" Then
                Folder = JK_LastChar(_Plik_Wynikowy_Sciezka.Trim(), "\")
            Else
                Folder = JK_LastChar(_Domyslna_Sciezka_PDF.Trim(), "\")
            End If

            Dim Nazwa_Firmy As String = ""
            If IsNothing(Control_ComboBox_Bazy_Wielofirmowosc) = False Then
                Nazwa_Firmy = Control_ComboBox_Bazy_Wielofirmowosc.SelectedText
            Else
                Nazwa_Firmy = _Serwer_Baza_Akronim
            End If

            ' The folder is upper-cased before @@FIRMA@@ is replaced. The macro therefore matches
            ' in any letter case, and the whole path except the company name ends up in capitals.
            Folder = Folder.ToUpper.Replace("@@FIRMA@@", Nazwa_Firmy)

            ' The directory is created under a name in which double quotes become apostrophes and
            ' slashes become underscores.
            If System.IO.Directory.Exists(Folder.Replace("""", "'").Replace("/", "_")) = False Then
                System.IO.Directory.CreateDirectory(Folder.Replace("""", "'").Replace("/", "_"))
            End If

            Dim Nazwa_Pliku As String = ""
            Try
                If _Plik_Wynikowy_Nazwa.Trim() <> "" Then

                    ' A name containing SELECT in any case is upper-cased, has its ID macros
                    ' replaced and is run as a query; the first column of the first row becomes
                    ' the file name. If the query returns no rows it throws, and only the
                    ' exception message is returned.
                    If InStr(_Plik_Wynikowy_Nazwa.ToUpper, "SELECT") > 0 Then
                        Nazwa_Pliku = Tabela_WykonajPolecenie_ExecuteReader(_Plik_Wynikowy_Nazwa.Trim().ToUpper.Replace("@@PODID@@", _PodID).Replace("@@PRAID@@", _PraID).Replace("@@TRNID@@", _TrnID), False, 0).rows(0).item(0)
                    Else
                        ' A literal name keeps its own letter case and gets no ID macros. The
                        ' kind, date-time and company macros below still apply, but only when
                        ' written in capitals.
                        Nazwa_Pliku = _Plik_Wynikowy_Nazwa.Trim()
                    End If

                Else

                    If InStr(_Domyslna_Nazwa_Pliku.ToUpper, "SELECT") > 0 Then
                        Nazwa_Pliku = Tabela_WykonajPolecenie_ExecuteReader(_Domyslna_Nazwa_Pliku.Trim().ToUpper.Replace("@@PODID@@", _PodID).Replace("@@PRAID@@", _PraID).Replace("@@TRNID@@", _TrnID), False, 0).rows(0).item(0)
                    Else
                        ' For example, "Wydruk_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.pdf"
                        ' becomes "WYDRUK_@@RODZAJ_WYDRUKU@@_@@FIRMA@@_@@DATA_CZAS@@.PDF" here,
                        ' and the next step turns it into something like
                        ' "WYDRUK_Handlowy_<company>_<yyyyMMdd_HHmmss>.PDF".
                        Nazwa_Pliku = _Domyslna_Nazwa_Pliku.Trim().ToUpper.Replace("@@PODID@@", _PodID).Replace("@@PRAID@@", _PraID).Replace("@@TRNID@@", _TrnID)
                    End If

                End If

                ' Nieokreslony keeps "Inny".
                Dim _Rodz_Wydruku As String = "Inny"

                Select Case _Rodzaj_Dokumentu
                    Case Rodzaj_Dokumentu.Handlowy
                        _Rodz_Wydruku = "Handlowy"
                    Case Rodzaj_Dokumentu.PIT
                        _Rodz_Wydruku = "PIT"
                    Case Rodzaj_Dokumentu.LP
                        _Rodz_Wydruku = "Lista Płac"
                    Case Rodzaj_Dokumentu.PS
                        _Rodz_Wydruku = "Potwierdzenie Salda"
                    Case Rodzaj_Dokumentu.IMIR
                        _Rodz_Wydruku = "IMIR"
                End Select

                ' The date-time has second resolution, so two prints within the same second differ
                ' only through the letter suffix added below.
                Nazwa_Pliku = Nazwa_Pliku.Replace("@@RODZAJ_WYDRUKU@@", _Rodz_Wydruku).Replace("@@DATA_CZAS@@", Format(Now(), "yyyyMMdd_HHmmss")).Replace("@@FIRMA@@", Nazwa_Firmy)

            Catch ex As Exception
                _Blad = "Błąd wydruku: (Ustalenie_Nazwy_Pliku) " & ex.Message
                _Blad = ex.Message
                Return _Blad
            End Try

            Dim PelnaSciezka As String = (Folder & Nazwa_Pliku).Replace("/", "_")

            If InStrRev(PelnaSciezka, ".") > 0 Then

                ' The suffix goes before the last dot. With one file already recorded, Count + 1 =
                ' 2 and Chr(66) = "B", so "...\WYDRUK.PDF" becomes "...\WYDRUK_B.PDF"; the first
                ' file of a batch gets no suffix.
                PelnaSciezka = Mid(PelnaSciezka, 1, (InStrRev(PelnaSciezka, ".") - 1)) & IIf((_Pliki_Wynikowe.Count + 1) > 1, "_" & Chr(64 + _Pliki_Wynikowe.Count + 1), "") & Mid(PelnaSciezka, InStrRev(PelnaSciezka, "."))

            Else

                ' With no dot in the path, the suffix is simply appended at the end.
                PelnaSciezka = PelnaSciezka & IIf((_Pliki_Wynikowe.Count + 1) > 1, "_" & Chr(64 + _Pliki_Wynikowe.Count + 1), "")

            End If

            ' The path is recorded before Wykonaj runs, so a failed print still moves the suffix
            ' on for the next file.
            _Pliki_Wynikowe.Add(PelnaSciezka.Replace("/", "_"))
            xlWydruk.PlikDocelowy = PelnaSciezka.Replace("/", "_")

            ' Runs the print with the collected dynamic variables and writes the PDF to
            ' PlikDocelowy.
            xlWydruk.Wykonaj(xlDict)

            _Blad = "OK"

        Catch ex As Exception
            _Blad = ex.Message
        End Try

        ' Runs after a successful print and after any error caught by the outer handler. It sets
        ' both the process working directory and the My.Computer view of it.
        System.Environment.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
        My.Computer.FileSystem.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()

        Return _Blad

    End Function

End Class
