Option Explicit On


''' <summary>
''' Module-level helpers for a Windows Forms application. Most members are independent, but a few
''' share module state: a cache of the last date format that parsed successfully, one TripleDES
''' provider whose key and IV are reset before each use, a BackgroundWorker and the sound it plays,
''' and a WebClient with completion and error fields that a single download routine polls.
''' </summary>
Public Module Module_JK_Funkcje
    'UPDATE:
    'v:137 2018.07.16 dodanie ustawiania Licencji
    'v:132 2017.11.26 dodanie wielojęzczności
    ' v:2.0.130 2017.10.13 dodanie procedury Obsluga_Bledu_Microsoft_ACE_OLEDB_12_0()

    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean

    ''' <summary>
    ''' Funkcja sprawdza czy w czasie wykonywania funkcji został naciśnięty klawisz ESC, jeżeli Tak pokazuje Komunikat czy przerwać działanie funkcji
    ''' </summary>
    ''' <param name="Komunikat">komunikat pokazywany użytkownikowi</param>
    ''' <returns>True - przerwy funkcję / False - kontynuuje funkcję</returns>
    ''' <remarks></remarks>
    Public Function Czy_Bylo_ESC(ByVal Komunikat As String) As Boolean
        ' Starts at False, so any path that does not reach a confirmed dialog tells the caller to
        ' go on with its work.
        Czy_Bylo_ESC = False
        ' Pumping the message queue here keeps the window responsive inside long loops and lets
        ' pending keyboard input arrive before the key state is read.
        Application.DoEvents()
        ' GetAsyncKeyState is nonzero when Escape is held now, or when the Win32 low bit reports a
        ' press since the previous query. A press between two polls can therefore still be caught.
        If GetAsyncKeyState(Keys.Escape) <> 0 Then
            '===================================  MSG ==================================
            If JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary,
                        JK_Funkcje_Graficzne._Ikona.ICO_Pytanie,
                        "",
                        "||" & Komunikat,
                        "Tak, przerwij",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        "Nie przerywaj",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        True,
                        -1,
                        DialogResult.OK,
                        -1,
                        "",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        Nothing
                            ) = JK_Komunikat_DialogResult_Enum.Button_Ok Then
                '===================================  MSG ==================================
                Form_Status_Dodaj_Opis("#CImport przerwany przez operatora!", False, "", False, False)
                ' Only the first button ("Tak, przerwij") returns Button_Ok. A status line is
                ' written before True is returned, so callers don't need to add their own
                ' interruption message.
                Czy_Bylo_ESC = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Runs the same Escape check and confirmation dialog as Czy_Bylo_ESC, but a confirmed stop
    ''' writes nothing to the status form. The only output is the returned Boolean.
    ''' </summary>
    Public Function Czy_Bylo_ESC_Asynchroniczne(ByVal Komunikat As String) As Boolean
        Czy_Bylo_ESC_Asynchroniczne = False
        Application.DoEvents()
        If GetAsyncKeyState(Keys.Escape) <> 0 Then
            '===================================  MSG ==================================
            If JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary,
                        JK_Funkcje_Graficzne._Ikona.ICO_Pytanie,
                        "",
                        "||" & Komunikat,
                        "Tak, przerwij",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        "Nie przerywaj",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        True,
                        -1,
                        DialogResult.OK,
                        -1,
                        "",
                        JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                        Nothing
                            ) = JK_Komunikat_DialogResult_Enum.Button_Ok Then
                '===================================  MSG ==================================
                Czy_Bylo_ESC_Asynchroniczne = True
            End If
        End If
    End Function
    ''' <summary>
    ''' The DllImport attribute turns this empty-bodied function into a call into user32. Keys
    ''' values equal Win32 virtual-key codes, so Keys.Escape can be passed straight through.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Public Function GetAsyncKeyState(ByVal vKey As Keys) As Short
    End Function


    ''' <summary>
    ''' Holds the names that JK_Stop was told not to show again. IndexOf compares the strings
    ''' exactly, so names that differ only in case count as different entries.
    ''' </summary>
    Private JK_Stop_Pokazuj As New ArrayList
    ''' <summary>
    ''' Holds the invariant universal sortable pattern (yyyy-MM-dd HH:mm:ssZ), which date format 1
    ''' uses. It is typed Object, so ParseExact is resolved late-bound at run time.
    ''' </summary>
    Private pCulture As Object = System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.UniversalSortableDateTimePattern
    ''' <summary>
    ''' All date/time patterns of the culture that is current when the module is first touched. A
    ''' culture change later in the process does not refresh this array, which is used for format 2.
    ''' </summary>
    Private pCulture1 As String() = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns()
    ''' <summary>
    ''' All date/time patterns of the invariant culture. Date format 3 tries every one of them with
    ''' TryParseExact.
    ''' </summary>
    Private pCulture2 As String() = System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat.GetAllDateTimePatterns()
    ''' <summary>
    ''' The Polish culture is used by ParseExact for formats 1 and 6. The en-US culture on the next
    ''' line serves format 9, which needs English month and day names and AM/PM designators.
    ''' </summary>
    Private pGlobalization_CultureInfo As Object = New System.Globalization.CultureInfo("pl-PL")
    Private pGlobalization_CultureInfoEN As Object = New System.Globalization.CultureInfo("en-US")

    ''' <summary>
    ''' Builds one combo item per member of the enum's type; only the type of _Enum matters, not its
    ''' value. For an enum {A = 1, B = 5} the items are ("A", 1) and ("B", 5), so SelectedValue then
    ''' yields the integer. The binding expects the item class to expose properties named
    ''' Description and Value.
    ''' </summary>
    Public Sub Ustaw_DataSource_ComboBox_From_Enum(ByRef _ComboBox As ComboBox, _Enum As [Enum])
        Dim list As New List(Of JK_ComboBox_Item_From_Array_Class)
        For Each sValue As Object In [Enum].GetValues(_Enum.GetType)
            ' CInt turns the boxed enum member into its numeric value, which becomes the item's
            ' Value.
            list.Add(New JK_ComboBox_Item_From_Array_Class(sValue.ToString, CInt(sValue)))
        Next
        _ComboBox.DataSource = list
        _ComboBox.DisplayMember = "Description"
        _ComboBox.ValueMember = "Value"
    End Sub
    ''' <summary>
    ''' Parses with the invariant culture, so "." is the decimal separator whatever the Windows
    ''' regional settings are. NumberStyles.Any also accepts signs, surrounding spaces, currency
    ''' symbols and exponents: "12.5" gives 12.5, "1e3" gives 1000 and "-3" gives -3. Every failed
    ''' parse, Nothing included, returns 0, so a real zero cannot be told apart from bad input.
    ''' </summary>
    Public Function JK_CDBL(ByVal tekst As String) As Double
        '1 tekst "0,0" -> dziesietny - Double
        '2 tekst "0.0" -> ang - Double

        Dim Liczba As Double = 0
        If Double.TryParse(tekst, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, Liczba) Then
            Return Liczba
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Konwersja stream z XML'a na string
    ''' </summary>
    ''' <param name="_Stream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JK_StramToString(_Stream As IO.Stream) As String
        ' Rewinds first, so the whole content is read however far a writer advanced the stream.
        ' This needs a seekable stream; setting Position on a non-seekable one throws
        ' NotSupportedException.
        _Stream.Position = 0
        ' Disposing the StreamReader also closes the stream passed in, so the caller cannot use
        ' _Stream after this returns.
        Using sr As New System.IO.StreamReader(_Stream)
            JK_StramToString = sr.ReadToEnd()
        End Using

    End Function

    ''' <summary>
    ''' Acts as a debugging checkpoint only when the computer name matches the one hard-coded below;
    ''' on every other machine it returns False with no UI. On that machine each new name triggers a
    ''' box: OK returns True, while Cancel returns False and silences that name for the rest of the
    ''' process.
    ''' </summary>
    Public Function JK_Stop(ByVal _Nazwa As String) As Boolean
        '******************************************************************************
        '*****************************
        'funkcja pomocnicza do pomiaru czasu wykonywania funkcji
        '*****************************
        If My.Computer.Name.ToUpper = "DEV_PC01".ToUpper Then
            'w labie pokazujemy komunikat
            '*****************************
            If JK_Stop_Pokazuj.IndexOf(_Nazwa) = -1 Then
                'jeżeli nie jego na liście to pokazujemy a potem mu dodajemy żeby nastepnym razem już nie pokazywało
                '*****************************
                If MsgBox(_Nazwa & vbNewLine & vbNewLine & "cancel - nie pokazuj komunikatu", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    ' Cancel silences future prompts for this name by adding it to
                    ' JK_Stop_Pokazuj, and the function then falls through to return False.
                    JK_Stop_Pokazuj.Add(_Nazwa)
                Else

                    Return True
                End If
                '*****************************
            Else
                'sprawdzamy czy go jest na naszej liście
                'jeżeli jest to jest dodane że nie pokazywac, i nic nie robimy
            End If
            '*****************************
        Else
            ' u klientów nic nie robimy
        End If
        '*****************************
        Return False
    End Function
    ''' <summary>
    ''' Converts in either direction, and the return type depends on the direction. With
    ''' _Czy_Bin_To_Dec True, "101" becomes the Integer 5. With False, 5 becomes the String "101",
    ''' and negative numbers give their 32-bit two's-complement digits. Any conversion exception
    ''' returns Integer 0 or String "0" to match the requested direction.
    ''' </summary>
    Public Function JK_DecimalBinary(_Wejscie As Object, _Czy_Bin_To_Dec As Boolean) As Object
        '*****************************
        'funkcja do konwersacji Wartosci Binarnej na Dziesietną i Odwrotnie
        'zwraca wartość de dziesiętna albo binarna (w string)',wejscie "0", albo "1"'
        '*****************************
        JK_Czy_Demo_DLL("JK_DecimalBinary")
        '*****************************
        Try
            '*****************************************
            If _Czy_Bin_To_Dec Then
                'wejscie: binarna, wyjscie: dziesietna

                ' Convert From Binary Entry To Integer Value.
                '*********************************
                Return Convert.ToInt32(CStr(_Wejscie), 2)
                '*********************************
            Else
                'wejscie: dziesietna, wyjscie: binarna

                ' Convert From Integer Value To Binary Entry.
                '*********************************
                Return Convert.ToString(_Wejscie, 2)
                '*********************************
            End If
            '*****************************************
        Catch ex As Exception
            '*********************************
            'zle dane wejściowe
            '*********************************
            If _Czy_Bin_To_Dec Then
                'wejscie: binarna, wyjscie: dziesietna
                '*********************************
                Return 0
            Else
                'wejscie: dziesietna, wyjscie: binarna
                '*********************************
                Return "0"
            End If
            '*********************************
        End Try
    End Function


    ''' <summary>
    ''' Caches which parse strategy last succeeded: -1 means unknown, and 1 to 9 are the format
    ''' numbers that JK_Data_Parse1 records. It is shared by every caller in the process, so
    ''' alternating input formats make the code re-probe the whole chain.
    ''' </summary>
    Private JK_Data_Parse_Last_Ok_Format As Integer = -1
    ''' <summary>
    ''' Tries the cached format first. When that format fails, either by an exception caught below
    ''' or by TryParseExact returning False, it falls back to JK_Data_Parse1, which walks every
    ''' format and updates the cache. Passing Konunikat as Nothing suppresses the error dialog and
    ''' log entry; the default empty text still shows them. Returns Nothing when no format fits.
    ''' </summary>
    Public Function JK_Data_Parse(ByVal _Data As String, Optional ByVal Konunikat As String = "") As Nullable(Of Date)
        '*****************************
        JK_Data_Parse = Now
        '*****************************
        Try
            '*****************************
            Select Case JK_Data_Parse_Last_Ok_Format
                ' With no cached format, the full probe chain runs, and that run also decides what
                ' later calls try first.
                Case -1
                    '*****************************
                    'pierwsze wykonie funkcji -> sprawdzamy ktory format pasuje
                    '*****************************
                    JK_Data_Parse = JK_Data_Parse1(_Data, Konunikat)
                    '*****************************
                Case 1
                    '01.02.2012
                    '*****************************
                    JK_Data_Parse = DateTime.ParseExact(_Data, pCulture, pGlobalization_CultureInfo) '//'01.02.2012 11_11_11
                    '*****************************
                Case 2
                    ' Style 0 is DateTimeStyles.None. On failure the result is not trusted, and
                    ' the full chain runs again, which may also change the cached format.
                    Dim b7_Res As Boolean
                    '*****************************
                    b7_Res = DateTime.TryParseExact(_Data, pCulture1, System.Globalization.CultureInfo.CurrentCulture, 0, JK_Data_Parse) '//01/02/2012 11:11:11.111 PM 
                    '*****************************
                    If b7_Res = False Then
                        '*****************************
                        JK_Data_Parse = JK_Data_Parse1(_Data, Konunikat)
                        '*****************************
                    End If
                    '*****************************
                Case 3
                    ' Format 3 uses the same fallback rule as format 2, but with the invariant
                    ' culture's pattern list.
                    Dim b7_Res As Boolean
                    '*****************************
                    b7_Res = DateTime.TryParseExact(_Data, pCulture2, System.Globalization.CultureInfo.InvariantCulture, 0, JK_Data_Parse) '//Wed, 01 Feb 2012 11:11:11 GMT
                    '*****************************
                    If b7_Res = False Then
                        '*****************************
                        JK_Data_Parse = JK_Data_Parse1(_Data, Konunikat)
                        '*****************************
                    End If
                    '*****************************
                Case 4
                    'format to "28.01.2012 15:33:50" (string) - zwraca date
                    '*****************************
                    Return CDate(Mid(_Data, 7, 4) & "-" & Mid(_Data, 4, 2) & "-" & Mid(_Data, 1, 2) _
                                             & " " & Mid(_Data, 12, 8))
                    '*****************************
                Case 5
                    'format to "28.01.2012" (string) - zwraca date
                    '*****************************
                    Return CDate(Mid(_Data, 7, 4) & "-" & Mid(_Data, 4, 2) & "-" & Mid(_Data, 1, 2))

                    '*****************************
                Case 6
                    'forrmat to 6: DD-MM-YYYY HH:mm:ss. mm  - > dzien_sprzedazy.Fiscale
                    '*****************************
                    Return DateTime.ParseExact(_Data, "dd-MM-yyyy HH:mm:ss", pGlobalization_CultureInfo)
                    '*****************************
                Case 7
                    'forrmat 7: data jest juz typy date, nie wykonujemy żadnej runkcji 
                    '*****************************
                    Return _Data
                ' Keeps only the first 10 characters, so "2014-12-16 10:34:54.1758187 +00:00"
                ' becomes midnight of 2014-12-16. The time and the offset are both dropped.
                Case 8
                    'format to "2014-12-16 10:34:54.1758187 +00:00" (string) - zwraca date
                    '*****************************
                    Return CDate(Mid(_Data, 1, 10))
                ' The exact pattern needs a leading abbreviated day name, dashes, milliseconds
                ' after a colon, an AM/PM designator and a bracketed offset. Any mismatch throws,
                ' and the Catch below re-probes.
                Case 9
                    '23-June-2015 16:02:06:123 PM
                    Return DateTime.ParseExact(_Data, "ddd dd-MMM-yyyy HH:mm:ss:fff tt [zzz]", pGlobalization_CultureInfoEN)


                    '*****************************
                Case Else
                    '*****************************
                    If Not IsNothing(Konunikat) Then
                        '*****************************
                        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błędny format daty!||Data: " & _Data & IIf(Konunikat <> "", "||" & Konunikat, ""), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                        ' The dialog and the log entry appear only when the caller did not pass
                        ' Nothing. The caller's text is appended after a "||" separator in the
                        ' dialog and after a space in the log.
                        LOG_Zapisz_do_LOGu("Błąd! (JK_Data_Parse) Błędny format daty! Data: " & _Data & IIf(Konunikat <> "", " " & Konunikat, ""), "", "Ścieżka do plików LOG")
                        '*****************************
                        '*****************************
                    End If
                    '*****************************
                    Return Nothing
            End Select

        Catch ex As Exception
            'It's not "1" (date)
            '*****************************
            JK_Data_Parse = JK_Data_Parse1(_Data, Konunikat)
            '*****************************
        End Try
    End Function
    ''' <summary>
    ''' Tries formats in a fixed order: 1 universal sortable, 2 current-culture patterns, 3
    ''' invariant patterns, 4 dd.MM.yyyy HH:mm:ss by position, 5 dd.MM.yyyy by position, 6
    ''' dd-MM-yyyy HH:mm:ss, 7 plain VB conversion, 8 first ten characters, 9 the English long
    ''' pattern. The first format that succeeds is stored in JK_Data_Parse_Last_Ok_Format.
    ''' Reordering the steps changes which format wins for ambiguous strings.
    ''' </summary>
    Private Function JK_Data_Parse1(ByVal _Data As String, Optional ByVal Konunikat As String = "") As Nullable(Of Date)
        'wykonywanie po raz pierwszyzwykla metoda w trybie try-catch bez if (aby najpierw pyzniej if) ale i tak dajemy ifa zeby przeszedl od razu do if na przy 2 i komejnych wykonaniach

        JK_Data_Parse1 = Now
        '*****************************
        Try
            'forrmat 1: 01.02.2012
            '*****************************
            JK_Data_Parse1 = DateTime.ParseExact(_Data, pCulture, pGlobalization_CultureInfo) '//01.02.2012 11_11_11
            ' The cache is written only after ParseExact returns. An exception skips this line, so
            ' a failed format is never recorded.
            JK_Data_Parse_Last_Ok_Format = 1
            '*****************************
        Catch ex As Exception
            'forrmat 2: 01/02/2012 11:11:11.111 PM 
            '*****************************
            If DateTime.TryParseExact(_Data, pCulture1, System.Globalization.CultureInfo.CurrentCulture, 0, JK_Data_Parse1) = False Then
                'forrmat 3: Wed, 01 Feb 2012 11:11:11 GMT
                '*****************************
                If DateTime.TryParseExact(_Data, pCulture2, System.Globalization.CultureInfo.InvariantCulture, 0, JK_Data_Parse1) = False Then
                    'format to "28.01.2012 15:33:50" (string) - zwraca date
                    '*****************************
                    Try
                        ' Rebuilds the string as yyyy-MM-dd HH:mm:ss by character position. For
                        ' "28.01.2012 15:33:50", Mid(7,4)="2012", Mid(4,2)="01", Mid(1,2)="28" and
                        ' Mid(12,8)="15:33:50", giving "2012-01-28 15:33:50".
                        JK_Data_Parse1 = CDate(Mid(_Data, 7, 4) & "-" & Mid(_Data, 4, 2) & "-" & Mid(_Data, 1, 2) _
                                                 & " " & Mid(_Data, 12, 8))
                        ' The cache is set only after CDate succeeded, so the next call goes
                        ' straight to this positional form.
                        JK_Data_Parse_Last_Ok_Format = 4
                        '*****************************
                    Catch ex1 As Exception
                        '*****************************
                        Try
                            'format to "28.01.2012"
                            '*****************************
                            JK_Data_Parse1 = CDate(Mid(_Data, 7, 4) & "-" & Mid(_Data, 4, 2) & "-" & Mid(_Data, 1, 2))
                            ' Uses the same positions without a time part: "28.01.2012" becomes
                            ' "2012-01-28", at midnight.
                            JK_Data_Parse_Last_Ok_Format = 5
                            '*****************************
                        Catch ex2 As Exception
                            '*****************************
                            Try
                                'format DD-MM-YYYY HH:mm:ss. mm  - > dzien_sprzedazy.Fiscale
                                '*****************************
                                JK_Data_Parse1 = DateTime.ParseExact(_Data, "dd-MM-yyyy HH:mm:ss", pGlobalization_CultureInfo)
                                ' Format 6 needs dashes between the date parts and a 24-hour time
                                ' with seconds. An example is "05-03-2020 14:07:09".
                                JK_Data_Parse_Last_Ok_Format = 6
                                '*****************************
                            Catch ex3 As Exception
                                '*****************************
                                Try
                                    'forrmat 7: data jest juz typy date, nie wykonujemy żadnej runkcji 
                                    '*****************************
                                    JK_Data_Parse1 = _Data
                                    ' Assigning the string directly lets VB convert it to Date
                                    ' under the current culture. Format 7 is recorded only when
                                    ' that implicit conversion did not throw.
                                    JK_Data_Parse_Last_Ok_Format = 7
                                    '*****************************
                                Catch ex4 As Exception
                                    '*****************************
                                    Try
                                        'format to "2014-12-16 10:34:54.1758187 +00:00" (string) - zwraca date
                                        '*****************************
                                        JK_Data_Parse1 = CDate(Mid(_Data, 1, 10))
                                        ' Format 8 accepts any string whose first ten characters
                                        ' alone convert to a date, such as an ISO timestamp with
                                        ' fractional seconds and an offset.
                                        JK_Data_Parse_Last_Ok_Format = 8
                                        '*****************************
                                    Catch ex5 As Exception
                                        '*****************************
                                        Try
                                            '23-June-2015 16:02:06:123 PM
                                            JK_Data_Parse1 = DateTime.ParseExact(_Data, "ddd dd-MMM-yyyy HH:mm:ss:fff tt [zzz]", pGlobalization_CultureInfoEN)
                                            ' This is the last strategy in the chain; only its
                                            ' failure reaches the error branch below.
                                            JK_Data_Parse_Last_Ok_Format = 9
                                            '*****************************
                                        Catch ex6 As Exception
                                            '*****************************

                                            'komunikat
                                            If Not IsNothing(Konunikat) Then
                                                ' This red warning dialog shows the rejected text
                                                ' and, when one is given, the caller's context after
                                                ' a "||" separator.
                                                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błędny format daty!||Data: " & _Data & IIf(Konunikat <> "", "||" & Konunikat, ""), "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                                                LOG_Zapisz_do_LOGu("Błąd! (JK_Data_Parse) Błędny format daty! Data: " & _Data & IIf(Konunikat <> "", " " & Konunikat, ""), "", "Ścieżka do plików LOG")
                                            End If


                                            'zwracamy pusta date
                                            '='=========================================================================================================
                                            JK_Data_Parse1 = Nothing
                                            ' The cache is reset to -1 so that the next call
                                            ' probes every format again. The result stays Nothing,
                                            ' meaning no value.
                                            JK_Data_Parse_Last_Ok_Format = -1
                                            '*****************************
                                        End Try


                                        '*****************************
                                    End Try


                                    '*****************************
                                End Try

                                '*****************************
                            End Try

                            '*****************************
                        End Try
                        '*****************************
                    End Try

                    '*****************************    
                Else
                    ' Only reached when the format 3 TryParseExact succeeded, so 3 is recorded.
                    JK_Data_Parse_Last_Ok_Format = 3
                End If
                '*****************************

            Else
                ' Only reached when the current-culture patterns matched, so 2 is recorded.
                JK_Data_Parse_Last_Ok_Format = 2
            End If
            '*****************************
        End Try
        '*****************************
    End Function


    ''' <summary>
    ''' Returns the day number counted from 1800-12-28, which is day 0; any time of day is ignored.
    ''' It builds the first day of Data's month by shifting 2000-01-01 by years and months, counts
    ''' days from the base date, and adds Day-1. Example, 1800-12-29: shifting by -200 years and 11
    ''' months gives 1800-12-01, which is -27 days, plus 28 gives 1.
    ''' </summary>
    Public Function JK_Data_to_Data_Clarion(ByVal Data As DateTime) As Integer
        'funkcja zmienia format tj. do Formatu/dnia Clarion
        Return DateDiff(DateInterval.Day, CDate("1800-12-28"), DateAdd(DateInterval.Month, Month(Data) - 1, DateAdd(DateInterval.Year, Year(Data) - 2000, CDate("2000-01-01")))) + Data.Day - 1
    End Function

    ''' <summary>
    ''' Inverse of JK_Data_to_Data_Clarion. 1899-12-30 is day 36161 in the same count, so the date
    ''' is that anchor plus (ClarionDate - 36161) days: 36161 gives 1899-12-30 and 36162 gives
    ''' 1899-12-31. Values that land outside DateTime's range make AddDays throw
    ''' ArgumentOutOfRangeException. The time is always midnight.
    ''' </summary>
    Public Function JK_Data_Clarion_to_Date(ByVal ClarionDate As Integer) As DateTime
        'Convert a Clarion date to DateTime.
        'ClarionDate = The Clarion Date to convert. The Clarion date starts with 28-12-1800, so certain dates may not be representable and will throw an exception as DateTime cannot represent the date. This will occur anyway if the Clarion date is bigger than the maximum number representable by DateTime or smaller than the minimum number representable by DateTime.
        'Return Value
        '--------------
        '   The Clarion date converted to a DateTime if it can be represented, otherwise an exception is thrown.

        Dim dt As DateTime

        ' Start with a default of 28-12-1800 (date of 0)
        ' Note Clarion=1= Jan 01,1801, .net = Jan 01,0001 - "1801-01-01 00:00:00"
        dt = CDate("1899-12-30 00:00:00")

        ' Add on the number of days to get to the specified Timestamp
        dt = dt.AddDays(ClarionDate - 36161)

        Return dt
    End Function

    ''' <summary>
    ''' Treats unixTime as seconds since 1970-01-01 UTC, fractions included, and returns a UTC
    ''' DateTime. 86400 gives 1970-01-02 00:00 UTC, 1.5 adds 15,000,000 ticks, and negative values
    ''' give dates before 1970.
    ''' </summary>
    Public Function JK_UnixTimestamp_to_DateTime(ByVal unixTime As Double) As DateTime
        Dim unixStart As New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        ' The implicit Double-to-Long conversion rounds to the nearest tick (100 ns), so precision
        ' finer than that is lost.
        Dim longTime As Long = (unixTime * TimeSpan.TicksPerSecond)

        Return New DateTime(unixStart.Ticks + longTime, DateTimeKind.Utc)
    End Function
    ''' <summary>
    ''' Converts to UTC before subtracting: a Local or Unspecified value is shifted by the machine's
    ''' offset, while a Utc value is kept as is. The result is in seconds with a fractional part;
    ''' 1970-01-01 00:00:01.5 UTC gives 1.5.
    ''' </summary>
    Public Function JK_DateTime_to_UnixTimestamp(ByVal dateTime As DateTime) As Double
        Dim unixStart As New DateTime(1970, 1, 1, 0, 0, 0, 0, DateTimeKind.Utc)
        Dim longTime As Long = (dateTime.ToUniversalTime() - unixStart).Ticks

        Return (longTime / TimeSpan.TicksPerSecond)
    End Function


    ''' <summary>
    ''' Splits on the whole separator string, not on its individual characters. "a;;b" with ";" and
    ''' None gives {"a", "", "b"}; with RemoveEmptyEntries the empty middle item is dropped.
    ''' </summary>
    Public Function JK_Split(ByVal _InString As String, ByVal _Separator As String, ByVal _Opcja As StringSplitOptions) As System.Array
        Return _InString.Split(New String() {_Separator}, _Opcja)
    End Function

    ''' <summary>
    ''' Sorts a node's children by Text with the default string comparison, then recurses into every
    ''' child that has children of its own. OrderBy is stable, so nodes with equal text keep their
    ''' original relative order.
    ''' </summary>
    Public Sub Treeiew_Sortuj_By_Text(ByRef _Node As TreeNode)
        Dim Rodzic As TreeNode = _Node
        Dim sorted = From tn As TreeNode In _Node.Nodes.Cast(Of TreeNode) Order By tn.Text
        ' The query is lazy, so it must be turned into an array before Clear. Otherwise it would
        ' enumerate the collection that was just emptied and add nothing back.
        Dim items = sorted.ToArray()
        '********************************************************
        'sortada
        Rodzic.Nodes.Clear()
        ' AddRange puts the same node objects back in sorted order, so their children, tags and
        ' expansion state travel with them.
        Rodzic.Nodes.AddRange(items)
        '********************************************************
        'rekurencja
        For Each Node As TreeNode In _Node.Nodes
            ' Iterates the collection after the re-add, so the recursion follows the new sorted
            ' order. Leaf nodes are skipped, since they have nothing to sort.
            If Node.Nodes.Count > 0 Then
                '********************************************************
                Treeiew_Sortuj_By_Text(Node)
                '********************************************************
            End If
        Next
    End Sub
    ''' <summary>
    ''' Measures the time taken by a TCP Connect to _IP:_Port, in DateTime ticks (10,000 per
    ''' millisecond). Any failure, such as a refused connection, an unknown host or a bad port,
    ''' returns -1. A result of 20,000 therefore means the connection opened in about 2 ms.
    ''' </summary>
    Public Function JK_Ping(_IP As String, _Port As Integer) As Long
        'funkcja zwraca czas w tikach ping-u, w stosunku np do 'seconds
        ' JK_Ping = ile czasu trwa w 'ticks
        Dim startTime As Long = DateTime.Now.Ticks
        '*******************************************************
        Dim timeoutPeriod As Integer = 100 'x milliseconds

        ' A new client is created for each measurement, and the Finally block closes it whether
        ' the connection succeeded or not.
        Dim tc = New System.Net.Sockets.TcpClient()

        ' ReceiveTimeout and SendTimeout govern reads and writes on the socket. The measured time
        ' is that of the Connect call itself.
        tc.ReceiveTimeout = timeoutPeriod
        tc.SendTimeout = timeoutPeriod
        ' Disabling Nagle's algorithm affects only sends; no data is sent here, so the measurement
        ' is the connection setup alone.
        tc.NoDelay = True 'disable Nagle's algorithm so that no socket latency

        Try
            '*******************************************************
            tc.Connect(_IP, _Port)
            '*******************************************************
            JK_Ping = DateTime.Now.Ticks - startTime
            '*******************************************************
        Catch ex As Exception
            '*******************************************************
            JK_Ping = -1
        Finally
            ' Closing in Finally releases the socket on the success path and on every exception
            ' path alike.
            tc.Close()
        End Try

    End Function
    ''' <summary>
    ''' Appends _Char to _Par unless _Par already ends with it; this is used for paths. "C:\Temp"
    ''' with "\" gives "C:\Temp\", while "C:\Temp\" comes back unchanged.
    ''' </summary>
    Public Function JK_LastChar(ByVal _Par As String, ByVal _Char As String) As String
        '********************************************************
        JK_Czy_Demo_DLL("JK_LastChar")
        '********************************************************
        JK_LastChar = _Par

        ' With Start -1, InStrRev searches from the end and returns the 1-based position of the
        ' last occurrence. For a one-character _Char, that equals Length only when the text ends
        ' with it.
        If InStrRev(_Par, _Char, -1, CompareMethod.Binary) <> _Par.Length Then
            'zwraca poczatek szukanego tekstu'
            'sciezka podana bez "\"
            JK_LastChar = _Par & _Char
        End If

    End Function
    ''' <summary>
    ''' Compares two Objects late-bound, following VB's mixed-type comparison rules. When the values
    ''' are equal it returns _Par2, so JK_MAX(3, 3.0) hands back the Double.
    ''' </summary>
    Public Function JK_MAX(ByVal _Par1 As Object, ByVal _Par2 As Object) As Object

        If _Par1 <= _Par2 Then
            Return _Par2
        Else
            Return _Par1
        End If


    End Function
    ''' <summary>
    ''' Mirror of JK_MAX: returns the smaller value, and _Par1 when the two are equal.
    ''' </summary>
    Public Function JK_MIN(_Par1 As Object, _Par2 As Object) As Object
        '********************************************************
        JK_Czy_Demo_DLL("JK_MIN")
        '********************************************************
        If _Par1 > _Par2 Then
            Return _Par2
        Else
            Return _Par1
        End If

    End Function

    ''' <summary>
    ''' Replaces Nothing or DBNull.Value with a fallback, for example a DataRow field:
    ''' JK_Nothing(DBNull.Value, 0) gives 0. Any other value passes through unchanged, including 0,
    ''' False and empty strings.
    ''' </summary>
    Public Function JK_Nothing(ByVal _par1 As Object, ByVal _par2 As Object) As Object
        '********************************************************
        JK_Czy_Demo_DLL("JK_Nothing")

        '********************************************************
        JK_Nothing = _par1
        If IsNothing(_par1) OrElse IsDBNull(_par1) Then
            JK_Nothing = _par2
        End If
    End Function

    ''' <summary>
    ''' Behaves exactly like JK_Nothing; only the order of the two checks differs, which does not
    ''' change the result.
    ''' </summary>
    Public Function JK_Null(ByVal _par1 As Object, ByVal _par2 As Object) As Object
        '********************************************************
        JK_Czy_Demo_DLL("JK_Null")

        '********************************************************

        JK_Null = _par1
        If IsDBNull(_par1) OrElse IsNothing(_par1) Then
            JK_Null = _par2
        End If
    End Function

    ''' <summary>
    ''' Turns a value into text with decimal commas replaced by dots. Double.ToString follows the
    ''' current culture, so 3.5 under Polish settings becomes "3,5" and then "3.5". _par is ByRef
    ''' but is never reassigned, and a Nothing argument fails at ToString.
    ''' </summary>
    Public Function JK_Przecinek_To_Kropka(ByRef _par As Object) As String
        '********************************************************
        JK_Czy_Demo_DLL("JK_Przecinek_To_Kropka")
        '********************************************************
        'obiekt wejsciowy zmienia na tekst z przecinkami zastepowanymi przez kropki
        '********************************************************

        If InStr(_par.ToString, ",") Then
            ' InStr returns the 1-based position, and any position above zero counts as True.
            ' Replace then swaps every comma, not just the first one.
            JK_Przecinek_To_Kropka = Replace(_par.ToString, ",", ".")
        Else
            JK_Przecinek_To_Kropka = _par.ToString
        End If

    End Function
    ''' <summary>
    ''' Plays the start sound or the finish sound only when the registry option reads "TAK",
    ''' ignoring case and surrounding spaces. WaitToComplete blocks the caller until playback ends,
    ''' so the UI freezes for the length of the sound.
    ''' </summary>
    Public Sub JK_Powiedz(ByVal _Poczatek As Boolean)
        '********************************************************
        JK_Czy_Demo_DLL("JK_Powiedz")
        '********************************************************
        If JK_Rejestry.Rejestr_Odczytaj("Czy używać komunikatów głosowych (wymagane głośniki) <Tak/Nie>", False).ToString.Trim.ToUpper = "TAK" Then

            If _Poczatek Then
                My.Computer.Audio.Play(My.Resources.Rozpoczynam, AudioPlayMode.WaitToComplete)
            Else

                My.Computer.Audio.Play(My.Resources.Zakokonczylem, AudioPlayMode.WaitToComplete)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds _Dodaj only to text that is not blank. JK_Czy_Puste("abc", ", ") gives "abc, ", with
    ''' _Czy_Na_Koncu False it gives ", abc", and all-space input comes back unchanged. This lets
    ''' separators be appended only after non-blank parts.
    ''' </summary>
    Public Function JK_Czy_Puste(ByVal _Sprawd As String, ByVal _Dodaj As String, Optional ByVal _Czy_Na_Koncu As Boolean = True) As String
        If _Sprawd.Trim <> "" Then
            If _Czy_Na_Koncu Then
                Return _Sprawd & _Dodaj
            Else
                Return _Dodaj & _Sprawd
            End If
        Else
            Return _Sprawd
        End If
    End Function


    ''' <summary>
    ''' Holds the sound for BW_DoWork. It is shared module state, so each call to JK_Powiedz_Co
    ''' overwrites it before playing.
    ''' </summary>
    Private __Co_Powiedziec As Object
    Private BW As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' This flag keeps DoWork from getting a second handler on later calls; without it each call
    ''' would add another copy.
    ''' </summary>
    Private BW_Handler_Dodany As Boolean = False
    ''' <summary>
    ''' With _Czekac True, playback blocks until the sound ends. Otherwise the sound is stored and
    ''' BW_DoWork is called directly on the current thread. Background mode makes Audio.Play return
    ''' at once, so the caller continues while the sound plays.
    ''' </summary>
    Public Sub JK_Powiedz_Co(ByVal _Co_Powiedziec As Object, ByVal _Czekac As Boolean)
        '********************************************************
        JK_Czy_Demo_DLL("JK_Powiedz_Co")
        '********************************************************
        If _Czekac Then
            '********************************************************
            My.Computer.Audio.Play(_Co_Powiedziec, AudioPlayMode.WaitToComplete)
            '********************************************************
        Else
            '********************************************************
            If Not BW_Handler_Dodany Then
                AddHandler BW.DoWork, AddressOf BW_DoWork
                BW_Handler_Dodany = True
            End If
            ' Both properties are set before BW_DoWork runs, because CancelAsync throws
            ' InvalidOperationException when WorkerSupportsCancellation is False.
            BW.WorkerReportsProgress = True
            BW.WorkerSupportsCancellation = True
            __Co_Powiedziec = _Co_Powiedziec
            ' A direct call, not RunWorkerAsync, so the work runs on the calling thread and the
            ' DoWork event is not raised by this path.
            BW_DoWork()
            '********************************************************
        End If
    End Sub
    ''' <summary>
    ''' Its parameterless signature is accepted by AddHandler through VB relaxed delegate
    ''' conversion, and it can also be called directly as above.
    ''' </summary>
    Private Sub BW_DoWork()
        My.Computer.Audio.Play(__Co_Powiedziec, AudioPlayMode.Background)
        ' CancelAsync only sets CancellationPending. Playback is not stopped by it, since
        ' Background mode already returned.
        BW.CancelAsync()
        '********************************************************
    End Sub
    ''' <summary>
    ''' Returns True when MailAddress accepts the text and False for a FormatException or
    ''' ArgumentException. With Czy_Pokazac_Komunikat True, a red dialog quoting the rejected text
    ''' is shown first. Other exception types are not caught and reach the caller.
    ''' </summary>
    Public Function JK_Poczta_Sprawdz_eMail(_eMail As String, Optional ByVal Czy_Pokazac_Komunikat As Boolean = False) As Boolean

        Try
            '********************************************************
            _eMail = If(_eMail, "").Replace(",", ", ").Replace(";", "; ")
            ' The object is created only for its constructor's validation. A malformed address
            ' throws FormatException and an empty one throws ArgumentException, and both end in
            ' the Catch below.
            Dim res As New System.Net.Mail.MailAddress(_eMail)
            '********************************************************
            Return True
            '********************************************************
        Catch frmEx As Exception When TypeOf frmEx Is FormatException OrElse TypeOf frmEx Is ArgumentException
            '********************************************************
            If Czy_Pokazac_Komunikat Then
                ' The dialog shows the text after the separators were spaced out, not the exact
                ' string the caller passed in.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany adres (adresy) nie jest poprawnym adresem poczty!||" & _eMail, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End If
            '********************************************************
            Return False
            '********************************************************
        End Try
    End Function

    ''' <summary>
    ''' Encoding always uses TripleDES through JK_Kr2 and returns the fixed 8-character prefix plus
    ''' Base64. Decoding uses TripleDES when that prefix is present, otherwise a per-character shift
    ''' for older stored values. _Par2 chooses the shift table: "" or "DLL". Any other _Par2 value,
    ''' and any Nothing or blank _Par1, returns "".
    ''' </summary>
    Public Function JK_Kr(ByVal _Par1 As String, ByVal _Kr As Boolean, Optional ByVal _Par2 As String = "") As String
        '**************************
        If IsNothing(_Par1) Then
            ' Nothing is handled first, because calling Trim on it in the next test would throw.
            JK_Kr = ""
            '**************************
        ElseIf _Par1.Trim = "" Then
            JK_Kr = ""
            '**************************
        Else
            ' The result starts empty and is built up by the branches below. When _Par2 is neither
            ' "" nor "DLL", no branch runs and "" is returned.
            JK_Kr = ""
            '**************************
            If _Par2 = "" Then
                '**************************
                'stara metoda kodowania jest pozostawiona dla kompatybilnosci wstecznej
                If _Kr Then
                    '**************************
                    JK_Kr = JK_Kr2(_Par1, True) 'koduje tekst
                    '**************************
                Else
                    '**************************
                    If Mid(_Par1, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                        '**************************
                        JK_Kr = JK_Kr2(_Par1, False) 'dekoduj tekst
                        '**************************
                    Else
                        '**************************
                        For i As Integer = 1 To _Par1.Length

                            ' Tests for an odd position: for i = 3, 3 / 2 = 1.5 but 3 \ 2 = 1, so
                            ' they differ. Positions are 1-based, so the first character counts as
                            ' odd.
                            If i / 2 <> i \ 2 Then
                                'nieparzyste
                                JK_Kr = JK_Kr & Chr(Asc(Mid(_Par1, i, 1)) - 15) '+ kod asci -15 = -fun
                                '**************************
                            Else
                                ' At even positions the code rises by 12. A character with code 65
                                ' at position 2 becomes Chr(77), and at position 1 it would become
                                ' Chr(50).
                                JK_Kr = JK_Kr & Chr(Asc(Mid(_Par1, i, 1)) + 12) '- kod asci +12 = -fun
                            End If
                        Next
                    End If

                End If
                '**************************
            ElseIf _Par2 = "DLL" Then
                '**************************
                'wersja DLL to koduj TripleDES a dekoduj 3DES + stara metoda
                If _Kr Then
                    '**************************
                    JK_Kr = JK_Kr2(_Par1, True) 'koduje tekst
                    '**************************
                Else
                    '**************************
                    If Mid(_Par1, 1, Len("GarlaTo_")) = "GarlaTo_" Then
                        '**************************
                        JK_Kr = JK_Kr2(_Par1, False) 'dekoduj tekst
                        '**************************
                    Else

                        '**************************
                        For i As Integer = 1 To _Par1.Length

                            ' The "DLL" variant uses different offsets: odd positions drop by 13.
                            If i / 2 <> i \ 2 Then
                                'nieparzyste
                                JK_Kr = JK_Kr & Chr(Asc(Mid(_Par1, i, 1)) - 13) '+ kod asci -13 = -fun
                                '**************************
                            Else
                                ' Even positions rise by 14 in this variant. Values stored with
                                ' one table decode differently with the other, so _Par2 must match
                                ' the table used when the value was written.
                                JK_Kr = JK_Kr & Chr(Asc(Mid(_Par1, i, 1)) + 14) '- kod asci +14 = -fun
                            End If
                        Next
                    End If
                    '**************************
                End If
                '**************************
            End If
            '**************************
        End If
        '**************************

    End Function

    ''' <summary>
    ''' One provider is shared by Koduj and Dekoduj. JK_Kr2 must set Key and IV before either is
    ''' called, and it does so on every call.
    ''' </summary>
    Private TripleDes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    ''' <summary>
    ''' Hashes the UTF-16 bytes of key with SHA-1, which gives 20 bytes, then resizes to length
    ''' bytes. ReDim Preserve cuts longer results and pads shorter ones with zero bytes.
    ''' </summary>
    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
        '**************************
        'klucz do tablicy bajtow i skrot
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        ' SHA-1 always yields 20 bytes, so asking for 24 adds four zero bytes and asking for 8
        ' keeps the first eight.
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)
        '**************************
        'skracamy albo wydluzamy skrot do podanej dlugosci
        ReDim Preserve hash(length - 1)
        Return hash
    End Function
    Private Function JK_Kr2(ByVal _tekst As String, ByVal _koduj As Boolean) As String
        ' Used only as hash input for the key. Changing it makes every stored prefixed value
        ' undecodable, and Dekoduj would return Nothing for them.
        Dim klucz As String = "<TRIPLEDES_KEY>"
        '**************************
        TripleDes.Key = TruncateHash(klucz, TripleDes.KeySize \ 8)
        ' BlockSize 64 gives an 8-byte IV derived from a constant input. Key and IV never vary, so
        ' the same text always encodes to the same output.
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        '**************************
        If _koduj Then
            ' The prefix marks the TripleDES format, and JK_Kr relies on it to pick this decoder
            ' instead of the per-character shift.
            Return "GarlaTo_" & Koduj(_tekst)
        Else
            ' The whole text goes on, prefix included; Dekoduj strips the first eight characters
            ' itself.
            Return Dekoduj(_tekst)
        End If
    End Function
    ''' <summary>
    ''' Encrypts the UTF-16 bytes of the text with the provider's defaults (CBC mode, PKCS7 padding)
    ''' and returns Base64. Three characters make 6 bytes, which pad to one 8-byte block and come
    ''' out as 12 Base64 characters.
    ''' </summary>
    Private Function Koduj(ByVal plaintext As String) As String
        Dim plaintextBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(plaintext)
        '**************************
        Dim ms As New System.IO.MemoryStream
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms, TripleDes.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
        '**************************
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        ' FlushFinalBlock writes the padded last block. Without it the MemoryStream would lack the
        ' final block, and decryption would fail.
        encStream.FlushFinalBlock()
        '**************************
        Return Convert.ToBase64String(ms.ToArray)
    End Function
    ''' <summary>
    ''' Reverses Koduj: it drops the prefix, decodes the Base64, decrypts and reads the result as
    ''' UTF-16. Any exception, such as bad Base64, a wrong key or corrupted data, returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Private Function Dekoduj(ByVal encryptedtext As String) As String
        Try
            '**************************
            'usuwamy przedrostek
            encryptedtext = Mid(encryptedtext, Len("GarlaTo_") + 1)
            ' Text that is not valid Base64 throws FormatException here, and the caller receives
            ' Nothing.
            Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)
            '**************************
            Dim ms As New System.IO.MemoryStream
            Dim decStream As New System.Security.Cryptography.CryptoStream(ms, TripleDes.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
            '**************************
            decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
            ' A wrong key or altered bytes usually break the padding check, and the resulting
            ' CryptographicException also ends in Nothing.
            decStream.FlushFinalBlock()
            '**************************
            Dekoduj = System.Text.Encoding.Unicode.GetString(ms.ToArray)
        Catch ex As Exception
            Dekoduj = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the file's MD5 as 32 uppercase hex characters with no dashes. A missing or locked
    ''' file makes OpenRead throw, and nothing here catches it.
    ''' </summary>
    Public Function MD5_File_Sum_Create(ByVal filename As String) As String
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Using stream As IO.FileStream = IO.File.OpenRead(filename)
                Return BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", String.Empty)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Hashes the file the same way as MD5_File_Sum_Create and compares the texts exactly. A
    ''' reference hash in lowercase, or with dashes, therefore never matches. File errors from
    ''' OpenRead reach the caller.
    ''' </summary>
    Public Function MD5_File_Sum_Compare(ByVal filename As String, ByVal MD5_to_compare As String) As Boolean
        '********************************************************
        'true zwraca jeżeli plik i md5 sie zgadza
        '********************************************************
        Dim MD5_File As String 'w postaci string
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            '********************************************************
            Using stream As IO.FileStream = IO.File.OpenRead(filename)
                '********************************************************
                'obliczamy md5
                '********************************************************
                MD5_File = BitConverter.ToString(md5.ComputeHash(stream)).Replace("-", String.Empty)
                '********************************************************
                'porownujemy md5
                '********************************************************
                Return (MD5_File = MD5_to_compare)
                '********************************************************
            End Using
        End Using

    End Function
    ''' <summary>
    ''' Returns True for keys that a numeric text box should accept: Tab, Backspace, Enter, digits,
    ''' comma, dot, space and minus. Everything else gives False, including "+", letters and control
    ''' codes such as Ctrl+C (3) and Ctrl+V (22). The caller decides what to do with the result,
    ''' since e is never changed here.
    ''' </summary>
    Public Function JK_Czy_Digital(ByRef e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        'ta funkcja przy uruchamianiu z control_Load eliminuje wpis innych znaków
        ' oprucz tych wymienionych (nie cyfrowych), i zera akceptuje "-" a "+" nie
        'nie akceptuje ctrl-c,ctrl-v (3,22)
        '**************************************
        JK_Czy_Digital = True 'off
        '**************************************
        'tabulator, backspace, Enter'
        '**************************************
        If Not (Asc(e.KeyChar) = 9) And Not (Asc(e.KeyChar) = 8) And Not (Asc(e.KeyChar) = 13) And Not (Asc(e.KeyChar) = 13) Then
            '**************************************
            If InStr("0123456789,. -", CStr(e.KeyChar)) = 0 Then
                '**************************************
                JK_Czy_Digital = False
                '**************************************
            End If
        End If
        '**************************************
    End Function
    ''' <summary>
    ''' Same rule as JK_Czy_Digital, but with no comma or dot, so only digits, minus, space, Tab,
    ''' Backspace and Enter return True.
    ''' </summary>
    Public Function JK_Czy_Int(ByRef e As System.Windows.Forms.KeyPressEventArgs) As Boolean
        'ta funkcja przy uruchamianiu z control_Load eliminuje wpis innych znaków
        ' oprucz tych wymienionych (nie cyfrowych)

        '**************************************
        JK_Czy_Int = True 'off
        '**************************************
        'tabulator, backspace, Enter'
        '**************************************
        If Not (Asc(e.KeyChar) = 9) And Not (Asc(e.KeyChar) = 8) And Not (Asc(e.KeyChar) = 13) And Not (Asc(e.KeyChar) = 13) Then
            '********************
            If InStr("0123456789- ", CStr(e.KeyChar)) = 0 Then
                '**************************************
                JK_Czy_Int = False
                '**************************************
            End If
        End If
        '**************************************
    End Function
    ''' <summary>
    ''' Replaces each whitespace character, including tab, CR, LF and non-breaking space, with
    ''' _Zamien_Na one for one, so the length is kept. "a" &amp; vbTab &amp; "b" &amp; vbCrLf
    ''' becomes "a b  ".
    ''' </summary>
    Public Function JK_Replace_WhiteSpace(ByVal _String As String, Optional ByVal _Zamien_Na As Char = " ") As String
        'Returns the string with every whitespace character 
        'replaced with a space.
        '********************************************
        Dim chars() As Char = _String.ToCharArray
        '********************************************
        For i As Integer = 0 To chars.Length - 1
            If Char.IsWhiteSpace(chars(i)) Then chars(i) = _Zamien_Na
        Next
        Return New String(chars)
    End Function
    ''' <summary>
    ''' Cuts the trimmed text into pieces of at most 200 characters, breaking after the last space
    ''' inside each 200-character window, or hard at 200 when there is no space. Every piece,
    ''' including the last, is prefixed with _Znak_Podzialu, and finally each vbNewLine becomes "|".
    ''' The result always begins with the separator.
    ''' </summary>
    Public Function Komunikat_Podziel(ByVal _Tekst As String, Optional ByVal _Znak_Podzialu As String = "|") As String
        'funkcja dzieli stringa co 200 znaków w miejscu spacji
        '*******************************************************
        Dim Wyjscie As String = ""
        '*******************************************************
        _Tekst = _Tekst.Trim
        ' The remaining length controls the loop, and it is recomputed after each cut, so the loop
        ' ends once at most 200 characters are left.
        Dim DlugoscTekstu As Integer = _Tekst.Length
        ' Holds the 1-based start of the remainder after each cut.
        Dim index = 1
        ' Collects the pieces, each with its separator in front.
        Dim Znalezione_Wyjscie As String = ""
        '*******************************************************
        'petla while w wystapi sie nie bedzie zacinania
        'poniewaz zmienna string jest usuwana ze stringa wszystko poprzez funkcje MID
        '*******************************************************
        While DlugoscTekstu > 200
            '*******************************************************
            Dim Podzielonytekst As String = Mid(_Tekst, 1, 200)
            '*******************************************************
            'szukamy spacji zaczynanc szukanie od konca
            Dim znalezione_miejsce As Integer = InStrRev(Podzielonytekst, " ")
            '*******************************************************
            If znalezione_miejsce <= 0 Then
                '*******************************************************
                znalezione_miejsce = 200
            End If
            '*******************************************************
            'od poczatku do znalezionej spacji
            Znalezione_Wyjscie &= _Znak_Podzialu & Mid(Podzielonytekst, 1, znalezione_miejsce)
            '*******************************************************
            index = znalezione_miejsce + 1
            ' Example: with the last space at position 180, the piece keeps characters 1–180,
            ' including that space, and the text restarts at 181. A 450-character text with spaces
            ' at 180 and 370 therefore yields pieces of 180, 190 and 80 characters.
            _Tekst = Mid(_Tekst, index)
            ' Updating the length here is what ends the loop. Each pass removes at least one
            ' character, because a space is found at position 1 or later, or a hard cut of 200 is
            ' made.
            DlugoscTekstu = _Tekst.Length
        End While
        '*******************************************************
        'dla tekstu krótszego niż 200 znaków
        '*******************************************************
        Znalezione_Wyjscie &= _Znak_Podzialu & _Tekst
        '*******************************************************
        Wyjscie = Replace(Znalezione_Wyjscie, vbNewLine, "|")
        '*******************************************************
        Return Wyjscie
        '*******************************************************
    End Function
    Public Sub oo()
    End Sub
    ''' <summary>
    ''' Names the character sets that JK_Konwertuj_Tekst accepts. Only the CP852 and Mazovia inputs,
    ''' each converted to Windows1250, go through a mapping loop.
    ''' </summary>
    Public Enum Standard_Znakow
        Windows1250
        LatinII
        Mazovia
        CP852
        UTF_8
    End Enum

    ''' <summary>
    ''' Walks the text character by character and replaces each of the 18 Polish letters (9 upper, 9
    ''' lower) with one fixed substitute character. All other characters are copied unchanged, and
    ''' the result has the same length as the input.
    ''' </summary>
    Public Function zmiana_kodowania_win_dos(ByVal _par As String) As String
        'zmien kodowanie tekstu z windows-1250 na Latin-2 DOS
        zmiana_kodowania_win_dos = ""
        Dim i As Integer
        For i = 1 To _par.Length
            ' Compares a one-character string taken with Mid; characters outside the listed cases
            ' fall to Case Else.
            Select Case Mid(_par, i, 1)
                Case "Ą"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "Ź" '({(Chr(165))})
                Case "Ć"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "•" '({(Chr(198))})
                Case "Ę"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & ChrW(&H90) '({(Chr(202))})
                Case "Ł"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "ś" '({(Chr(163))})
                Case "Ń"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "Ą" '({(Chr(209))})
                Case "Ó"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "Ł" '({(Chr(211))})
                Case "Ś"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & ChrW(&H98) '({(Chr(140))})
                Case "Ź"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & " " '({(Chr(143))})
                Case "Ż"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "ˇ" '({(Chr(175))})
                Case "ą"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "†" '({(Chr(185))})
                Case "ć"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "Ť" '({(Chr(230))})
                Case "ę"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "‘" '({(Chr(234))})
                Case "ł"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "’" '({(Chr(179))})
                Case "ń"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "¤" '({(Chr(241))})
                Case "ó"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "˘" '({(Chr(243))})
                Case "ś"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "ž" '({(Chr(156))})
                Case "ź"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "¦" '({(Chr(159))})
                Case "ż"
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & "§" '({(Chr(191))})

                Case Else
                    zmiana_kodowania_win_dos = zmiana_kodowania_win_dos & Mid(_par, i, 1)
            End Select
        Next
    End Function

    ''' <summary>
    ''' Replaces the 18 Polish diacritic letters with their base Latin letters and keeps everything
    ''' else. "Żółć" becomes "Zolc", both Ź and Ż map to Z, and the length does not change.
    ''' </summary>
    Public Function zmiana_kodowania_bez_ogonkow(ByVal _par As String) As String
        'zmien kodowanie tekstu z windows-1250 na Latin-2 z usunieciem ogonków
        zmiana_kodowania_bez_ogonkow = ""
        Dim i As Integer
        For i = 1 To _par.Length
            Select Case Mid(_par, i, 1)
                Case "Ą"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "A"
                Case "Ć"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "C"
                Case "Ę"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "E"
                Case "Ł"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "L"
                Case "Ń"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "N"
                Case "Ó"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "O"
                Case "Ś"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "S"
                Case "Ź"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "Z"
                Case "Ż"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "Z"

                Case "ą"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "a"
                Case "ć"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "c"
                Case "ę"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "e"
                Case "ł"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "l"
                Case "ń"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "n"
                Case "ó"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "o"
                Case "ś"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "s"
                Case "ź"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "z"
                Case "ż"
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & "z"

                Case Else
                    zmiana_kodowania_bez_ogonkow = zmiana_kodowania_bez_ogonkow & Mid(_par, i, 1)
            End Select
        Next
    End Function

    ''' <summary>
    ''' Encodes the text as UTF-8, converts those bytes to Encoding.Default (the system ANSI code
    ''' page on the .NET Framework) and decodes them with that code page. Characters with no ANSI
    ''' equivalent come out as the encoder's replacement character; the rest return unchanged.
    ''' </summary>
    Public Function JK_Konwertuj_Tekst_UTF8_WIN(tekst_UTF8 As String) As String
        Dim Zmiana_Kodowania As Object
        Zmiana_Kodowania = System.Text.Encoding.Convert(System.Text.Encoding.UTF8, System.Text.Encoding.Default, System.Text.Encoding.UTF8.GetBytes(tekst_UTF8))

        Return System.Text.Encoding.Default.GetString(Zmiana_Kodowania)
    End Function
    ''' <summary>
    ''' UTF8Encoding(True) affects only GetPreamble, so GetBytes adds no byte-order mark. Encoding
    ''' and decoding therefore give back the same text for any well-formed string.
    ''' </summary>
    Public Function JK_Konwertuj_Tekst_WIN_UTF8(tekst_WIN As String) As String
        Dim utf = New System.Text.UTF8Encoding(True)
        Dim bytes() As Byte = utf.GetBytes(tekst_WIN)
        Return utf.GetString(bytes)
    End Function
    Public Function JK_Konwertuj_znaki_UTF8_to_Win(str As String) As String
        str = str.Replace("\u0104", "Ą")
        str = str.Replace("\u0106", "Ć")
        str = str.Replace("\u0118", "Ę")
        str = str.Replace("\u0141", "Ł")
        str = str.Replace("\u0143", "Ń")
        str = str.Replace("\u00d3", "Ó")
        str = str.Replace("\u015a", "Ś")
        str = str.Replace("\u0179", "Ź")
        str = str.Replace("\u017b", "Ż")
        '-----------
        str = str.Replace("\u0105", "ą")
        str = str.Replace("\u0107", "ć")
        str = str.Replace("\u0119", "ę")
        str = str.Replace("\u0142", "ł")
        str = str.Replace("\u0144", "ń")
        str = str.Replace("\u00f3", "ó")
        str = str.Replace("\u015b", "ś")
        str = str.Replace("\u017a", "ź")
        str = str.Replace("\u017c", "ż")
        Return str
    End Function
    ''' <summary>
    ''' Only two pairs really convert: CP852 to Windows1250 looks each character's Asc code up in
    ''' arrayOgonki, and Mazovia to Windows1250 looks it up in Mazovia. A code found at index k
    ''' becomes Chr(CP852(k)). Identical formats, and the pairs handled as pass-through, return the
    ''' text as is. A pair that reaches a Case Else keeps the initial empty result.
    ''' </summary>
    Public Function JK_Konwertuj_Tekst(ByVal format_we As Standard_Znakow, ByVal format_wy As Standard_Znakow, ByVal tekst As String) As String
        '########################################
        'Zmienne lokalne
        '########################################
        Dim wyjscie As String = ""
        ' The converting branches work on this copy of the input, taken apart with ToCharArray.
        Dim wejscieString As String = tekst
        Dim tablicaZnakow As Char()
        ' Set to the input text, but none of the branches below read it.
        Dim litera As String = tekst
        Dim OgonekChars As New ArrayList()
        '########################################
        'Standardy kodowania
        '########################################

        Dim CP852() As Integer = {165, 198, 202, 163, 209, 211, 140, 143, 175, 185, 230, 234, 179, 241, 243, 156, 159, 191}
        ' Like the other code arrays here, it has 18 entries: one position per Polish letter.
        Dim PL As Integer() = {164, 143, 168, 157, 227, 224, 151, 141, 189, 165, 134, 169, 136, 228, 162, 152, 171, 190}

        ' Parallel to CP852, so that entry k of this array is replaced by entry k of CP852 in the
        ' Mazovia branch.
        Dim Mazovia() As Integer = {143, 149, 144, 156, 165, 163, 152, 160, 161, 134, 141, 145, 146, 164, 162, 158, 166, 167}
        ' Parallel to CP852: entry k here is replaced by entry k of CP852 in the CP852 branch.
        Dim arrayOgonki() As Integer = {164, 143, 168, 157, 227, 224, 151, 141, 189, 165, 134, 169, 136, 228, 162, 152, 171, 190}
        '########################################
        If format_we <> format_wy Then
            '########################################
            'Przeglądając wejściowy tekst literka po literce, sprawdz czy tekstLiterka pasuje do formatu wejściowego
            '########################################
            Select Case format_we
                ' This branch handles CP852 input. Only a Windows1250 target runs the code
                ' mapping; Mazovia and LatinII targets return the text unchanged.
                Case Standard_Znakow.CP852
                    Select Case format_wy
                        Case Standard_Znakow.Mazovia
                            wyjscie = tekst
                        Case Standard_Znakow.LatinII
                            wyjscie = tekst
                        ' Replaces each character through the arrayOgonki to CP852 index pair; all
                        ' other characters are appended unchanged.
                        Case Standard_Znakow.Windows1250
                            'Przygodowaie zmiennych na potrzeby funkcji tekst w formacie WIndows1250
                            Dim zmiennaLiterki As String = ""
                            tablicaZnakow = wejscieString.ToCharArray()
                            'Podmień PL-tekst z win na tekst z podmienionymi polskimi literami w ogonku

                            For Each element As Char In tablicaZnakow
                                Dim zmiana As Object
                                ' Holds the same Asc code that the lookup below computes on its
                                ' own.
                                zmiana = Asc(element)

                                ' Asc uses the system ANSI code page. A character whose Asc is 164
                                ' sits at index 0 of arrayOgonki, so it becomes Chr(165), entry 0
                                ' of CP852.
                                If Array.IndexOf(arrayOgonki, Asc(element)) > -1 Then
                                    zmiennaLiterki += Chr(CP852(Array.IndexOf(arrayOgonki, Asc(element))))
                                Else
                                    zmiennaLiterki += element
                                End If
                            Next
                            wyjscie = zmiennaLiterki
                        Case Else
                            ' jesli wyjdzie poza zakres formatu sprawdzonego ma wyjsc z zmianymi tekstami
                    End Select


                ' Mazovia input follows the same shape as the CP852 branch, with the Mazovia array
                ' used for the lookup.
                Case Standard_Znakow.Mazovia
                    Select Case format_wy
                        Case Standard_Znakow.Mazovia
                            wyjscie = tekst
                        Case Standard_Znakow.LatinII
                            wyjscie = tekst
                        Case Standard_Znakow.Windows1250
                            'Przygodowaie zmiennych na potrzeby funkcji tekst w formacie WIndows1250
                            Dim zmiennaLiterki As String = ""
                            tablicaZnakow = wejscieString.ToCharArray()
                            'Podmień PL-tekst z win na tekst z podmienionymi polskimi literami w ogonku

                            For Each element As Char In tablicaZnakow
                                Dim zmiana As Object
                                zmiana = Asc(element)

                                ' A character whose Asc is 143 sits at index 0 of Mazovia and
                                ' becomes Chr(165), entry 0 of CP852.
                                If Array.IndexOf(Mazovia, Asc(element)) > -1 Then
                                    zmiennaLiterki += Chr(CP852(Array.IndexOf(Mazovia, Asc(element))))
                                Else
                                    zmiennaLiterki += element
                                End If
                            Next
                            wyjscie = zmiennaLiterki
                        Case Else
                            ' jesli wyjdzie poza zakres formatu sprawdzonego ma wyjsc z zmianymi tekstami
                    End Select
                ' From LatinII every target gets the text unchanged. A UTF_8 target falls to Case
                ' Else and leaves the result empty.
                Case Standard_Znakow.LatinII
                    Select Case format_wy
                        Case Standard_Znakow.Mazovia
                            wyjscie = tekst
                        Case Standard_Znakow.LatinII
                            wyjscie = tekst
                        Case Standard_Znakow.Windows1250
                            wyjscie = tekst
                        Case Else
                            ' jesli wyjdzie poza zakres formatu sprawdzonego ma wyjsc z zmianymi tekstami
                    End Select
                ' From Windows1250 the listed targets also return the text unchanged.
                Case Standard_Znakow.Windows1250
                    Select Case format_wy
                        Case Standard_Znakow.Mazovia
                            wyjscie = tekst
                        Case Standard_Znakow.LatinII
                            wyjscie = tekst
                        Case Standard_Znakow.Windows1250
                            wyjscie = tekst
                    End Select
                Case Else
                    ' jesli wyjdzie poza zakres formatu sprawdzonego ma wyjsc z zmianymi tekstami
            End Select
            '########################################
        Else
            ' When the input and output formats match, the text is returned as is and no mapping
            ' is done.
            wyjscie = tekst
        End If
        Return wyjscie
    End Function


    ''' <summary>
    ''' Turns a number of hours into a Date on the 1899-12-30 base day, so only its time part is
    ''' meant to be read. 1.5 gives 01:30, and 25 gives the next day at 01:00, so the day part
    ''' carries anything past 24 hours.
    ''' </summary>
    Public Function Liczba_Godzin_na_HH_mm(_Liczba_Godzin As Double) As Date
        Dim DOUBLE_NULL As Date
        DOUBLE_NULL = CDate("1899-12-30")
        Return DOUBLE_NULL.AddSeconds(_Liczba_Godzin * 60 * 60)
    End Function
    ''' <summary>
    ''' Chooses which number-word builder JK_Slownie uses: SlownieSegmentPL or SlownieSegmentEN.
    ''' </summary>
    Public Enum JK_Slownie_Jezyk
        PL
        EN
    End Enum

    ''' <summary>
    ''' Spells an amount in words: millions, thousands and units each go through the segment
    ''' builder, followed by the currency and the cents written as "NN/100". The sign is dropped,
    ''' and a blank currency becomes "PLN". Unit words are not declined, so 2 000 000 gives "dwa
    ''' mln.". Amounts of one billion or more make the millions segment return its error text.
    ''' </summary>
    Public Function JK_Slownie(ByVal _Liczba As Double, ByVal _Waluta As String, ByVal _Jezyk As JK_Slownie_Jezyk) As String
        'tylko dla liczb 0-999999999,99 + obsluga trzech walut np "PLN","EURO"
        '*******************************************************************
        Dim user_str As String 'parametr(ktory podajemy na wyjsciu)
        '*******************************************************************
        user_str = _Liczba & " " & _Waluta
        '*******************************************************************
        If _Waluta.Trim = "" Then
            '*******************************************************************
            _Waluta = "PLN"
            '*******************************************************************
        End If
        'slownik wartoci "PLN", "EURO" jest tu po to by program dzialal nawet w Niemczech

        'absolutna war. liczby
        '*******************************************************************
        _Liczba = System.Math.Abs(_Liczba)
        '*******************************************************************
        'zmienne pomocnicze
        Dim mln As Integer
        ' The amount is split into three-digit groups: millions, thousands, units, plus a
        ' two-digit cents part.
        Dim tys As Integer
        Dim jed As Integer
        Dim grs As Integer
        '*******************************************************************
        mln = CInt(Fix(_Liczba / 1000000))
        ' For 1234567.89, mln = 1, tys = Fix(234567.89 / 1000) = 234 and jed = 567. The cents part
        ' is then CInt(100 × 0.89…) = 89, and CInt rounds rather than truncates.
        tys = CInt(Fix((_Liczba - 1000000 * mln) / 1000))
        '*******************************************************************
        jed = CInt(Fix(_Liczba - 1000000 * mln - 1000 * tys)) '-tys
        '*******************************************************************
        grs = CInt(100 * (_Liczba - 1000000 * mln - 1000 * tys - jed))
        '*******************************************************************
        Select Case _Jezyk
            ' 1234567.89 with "PLN" gives "jeden mln. dwieście trzydzieści cztery tys. pięćset
            ' sześćdziesiąt siedem PLN 89/100". A zero group adds nothing, so 1000000 gives "jeden
            ' mln. PLN 00/100".
            Case JK_Slownie_Jezyk.PL
                '*******************************************************************
                JK_Slownie = SlownieSegmentPL(mln, "mln. ") & SlownieSegmentPL(tys, "tys. ") & SlownieSegmentPL(jed, "") & _Waluta & " " & Format(grs, "00") + "/100"
                '*******************************************************************
            Case JK_Slownie_Jezyk.EN
                '*******************************************************************
                JK_Slownie = SlownieSegmentEN(mln, "m ") & SlownieSegmentEN(tys, "thou. ") & SlownieSegmentEN(jed, "") & _Waluta & " " & Format(grs, "00") + "/100"
                '*******************************************************************
        End Select
        '*******************************************************************
    End Function

    ''' <summary>
    ''' Spells one group of 0–999 in Polish with p_part appended. Zero gives "" so that empty groups
    ''' vanish; 1 gives "jeden " plus p_part; values above 999 give an error text instead of words.
    ''' Other values are built from hundreds, tens and units, each word followed by a space.
    ''' </summary>
    Private Function SlownieSegmentPL(ByVal p_Num As Integer, ByVal p_part As String) As String
        'rozpisywanie jednej trzeciej czesci liczby inna na: miliony, tysiace, jednostki, grosze
        '*******************************************************************
        If p_Num = 0 Then
            '*******************************************************************
            Return ""
            '*******************************************************************
        ElseIf p_Num = 1 Then
            '*******************************************************************
            Return "jeden " & p_part
            '*******************************************************************
        ElseIf p_Num > 999 Then
            '*******************************************************************
            Return "Błędna liczba (>999)"
            '*******************************************************************
        Else
            '*****************************
            'parametr(ktory podajemy na wyjsciu)
            Dim parametr As String = ""
            '*******************************************************************
            Dim setki As Integer
            Dim dziesiatki As Integer
            Dim jednosci As Integer
            '*******************************************************************
            '*******************************************************************
            setki = p_Num \ 100
            ' For 215, setki = 2, dziesiatki = (215 - 200) \ 10 = 1 and jednosci = 5, so the
            ' result is "dwieście piętnaście ".
            dziesiatki = (p_Num - 100 * setki) \ 10
            jednosci = p_Num - 100 * setki - 10 * dziesiatki
            '*******************************************************************
            Select Case setki
                Case 9
                    parametr = "dziewięćset "
                Case 8
                    parametr = "osiemset "
                Case 7
                    parametr = "siedemset "
                Case 6
                    parametr = "sześćset "
                Case 5
                    parametr = "pięćset "
                Case 4
                    parametr = "czterysta "
                Case 3
                    parametr = "trzysta "
                Case 2
                    parametr = "dwieście "
                Case 1
                    parametr = "sto "
                Case Else
                    parametr = ""
            End Select
            '*******************************************************************
            Select Case dziesiatki
                Case 9
                    parametr = parametr & "dziewięćdziesiąt "
                Case 8
                    parametr = parametr & "osiemdziesiąt "
                Case 7
                    parametr = parametr & "siedemdziesiąt "
                Case 6
                    parametr = parametr & "sześćdziesiąt "
                Case 5
                    parametr = parametr & "pięćdziesiąt "
                Case 4
                    parametr = parametr & "czterdzieści "
                Case 3
                    parametr = parametr & "trzydzieści "
                Case 2
                    parametr = parametr & "dwadzieścia "
                ' Tens of 1 are teen numbers, so the units digit picks one teen word here. The
                ' units select below is skipped for this case, so no extra unit word is added.
                Case 1

                    Select Case jednosci
                        Case 9
                            parametr = parametr & "dziewiętnaście "
                        Case 8
                            parametr = parametr & "osiemnaście "
                        Case 7
                            parametr = parametr & "siedemnaście "
                        Case 6
                            parametr = parametr & "szesnaście "
                        Case 5
                            parametr = parametr & "piętnaście "
                        Case 4
                            parametr = parametr & "czternaście "
                        Case 3
                            parametr = parametr & "trzynaście "
                        Case 2
                            parametr = parametr & "dwanaście "
                        Case 1
                            parametr = parametr & "jedenaście "
                        Case 0
                            parametr = parametr & "dziesięć "
                    End Select
            End Select
            '*******************************************************************
            If dziesiatki <> 1 Then
                '*******************************************************************
                '*******************************************************************
                Select Case jednosci
                    Case 9
                        parametr = parametr & "dziewięć "
                    Case 8
                        parametr = parametr & "osiem "
                    Case 7
                        parametr = parametr & "siedem "
                    Case 6
                        parametr = parametr & "sześć "
                    Case 5
                        parametr = parametr & "pięć "
                    Case 4
                        parametr = parametr & "cztery "
                    Case 3
                        parametr = parametr & "trzy "
                    Case 2
                        parametr = parametr & "dwa "
                    Case 1
                        parametr = parametr & "jeden "
                End Select
                '*******************************************************************
            End If
            '*******************************************************************
            Return parametr & p_part
            '*******************************************************************
        End If
    End Function

    ''' <summary>
    ''' The English counterpart of SlownieSegmentPL, with the same 0, 1 and above-999 handling. 215
    ''' gives "two hundred fifteen ", and 42 gives "forty two " with no hyphen.
    ''' </summary>
    Private Function SlownieSegmentEN(ByVal p_Num As Integer, ByVal p_part As String) As String
        'rozpisywanie jednej trzeciej czesci liczby inna na: miliony, tysiace, jednostki, grosze
        '*******************************************************************
        If p_Num = 0 Then
            '*******************************************************************
            Return ""
            '*******************************************************************
        ElseIf p_Num = 1 Then
            '*******************************************************************
            Return "one " & p_part
            '*******************************************************************
        ElseIf p_Num > 999 Then
            '*******************************************************************
            Return "Wrong number (>999)"
            '*******************************************************************
        Else
            '*****************************
            'parametr(ktory podajemy na wyjsciu)
            Dim parametr As String = ""
            '*******************************************************************
            Dim setki As Integer
            Dim dziesiatki As Integer
            Dim jednosci As Integer
            '*******************************************************************
            '*******************************************************************
            setki = p_Num \ 100
            dziesiatki = (p_Num - 100 * setki) \ 10
            jednosci = p_Num - 100 * setki - 10 * dziesiatki
            '*******************************************************************
            Select Case setki
                Case 9
                    parametr = "nine hundred "
                Case 8
                    parametr = "eight hundred "
                Case 7
                    parametr = "seven hundred "
                Case 6
                    parametr = "six hundred "
                Case 5
                    parametr = "five hundred "
                Case 4
                    parametr = "four hundred "
                Case 3
                    parametr = "three hundred "
                Case 2
                    parametr = "two hundred "
                Case 1
                    parametr = "one hundred "
                Case Else
                    parametr = ""
            End Select
            '*******************************************************************
            Select Case dziesiatki
                Case 9
                    parametr = parametr & "ninety "
                Case 8
                    parametr = parametr & "eighty "
                Case 7
                    parametr = parametr & "seventy "
                Case 6
                    parametr = parametr & "sixty "
                Case 5
                    parametr = parametr & "fifty "
                Case 4
                    parametr = parametr & "forty "
                Case 3
                    parametr = parametr & "thirty "
                Case 2
                    parametr = parametr & "twenty "
                ' Tens of 1 are teen numbers, so the units digit picks one teen word here. The
                ' units select below is skipped for this case.
                Case 1

                    Select Case jednosci
                        Case 9
                            parametr = parametr & "nineteen "
                        Case 8
                            parametr = parametr & "eighteen "
                        Case 7
                            parametr = parametr & "seventeen "
                        Case 6
                            parametr = parametr & "sixteen "
                        Case 5
                            parametr = parametr & "fifteen "
                        Case 4
                            parametr = parametr & "fourteen "
                        Case 3
                            parametr = parametr & "thirteen "
                        Case 2
                            parametr = parametr & "twelve "
                        Case 1
                            parametr = parametr & "eleven "
                        Case 0
                            parametr = parametr & "ten "
                    End Select
            End Select
            '*******************************************************************
            If dziesiatki <> 1 Then
                '*******************************************************************
                '*******************************************************************
                Select Case jednosci
                    Case 9
                        parametr = parametr & "nine "
                    Case 8
                        parametr = parametr & "eight "
                    Case 7
                        parametr = parametr & "seven "
                    Case 6
                        parametr = parametr & "six "
                    Case 5
                        parametr = parametr & "five "
                    Case 4
                        parametr = parametr & "four "
                    Case 3
                        parametr = parametr & "three "
                    Case 2
                        parametr = parametr & "two "
                    Case 1
                        parametr = parametr & "one "
                End Select
                '*******************************************************************
            End If
            '*******************************************************************
            Return parametr & p_part
            '*******************************************************************
        End If
    End Function


    ''' <summary>
    ''' The wait window shown during the download. It is replaced for each download, and the
    ''' progress handler writes to the current instance.
    ''' </summary>
    Private _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait As JK_Wait = New JK_Wait
    ''' <summary>
    ''' Declared WithEvents, so assigning a new WebClient to it moves the Handles subscriptions
    ''' below to the new instance automatically.
    ''' </summary>
    Private WithEvents _WebClient_Microsoft_ACE_OLEDB_12_0 As New Net.WebClient
    ''' <summary>
    ''' Shows the download percentage, such as "42 %", on the wait window. The event is raised on
    ''' the thread that started the download, and the UI can be updated here because the polling
    ''' loop keeps pumping messages.
    ''' </summary>
    Private Sub downloader_DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs) Handles _WebClient_Microsoft_ACE_OLEDB_12_0.DownloadProgressChanged
        _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait.Ustaw_Tekst(e.ProgressPercentage & " %")
    End Sub
    Private _WebClient_Microsoft_ACE_OLEDB_12_0_Blad As Exception = Nothing
    Private _WebClient_Microsoft_ACE_OLEDB_12_0_Zakonczone As Boolean = False
    ''' <summary>
    ''' Records the outcome: e.Error is Nothing on success, and the flag lets the polling loop in
    ''' Obsluga_Bledu_Microsoft_ACE_OLEDB_12_0 stop.
    ''' </summary>
    Private Sub downloader_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles _WebClient_Microsoft_ACE_OLEDB_12_0.DownloadFileCompleted
        _WebClient_Microsoft_ACE_OLEDB_12_0_Blad = e.Error
        _WebClient_Microsoft_ACE_OLEDB_12_0_Zakonczone = True
    End Sub


    ''' <summary>
    ''' When the message mentions the Microsoft.ACE.OLEDB.12.0 provider (ignoring case), it offers
    ''' to download an add-in package. It then asks for a target folder, downloads with a progress
    ''' window and opens that folder in Explorer. Any other message is only shown as a plain error
    ''' dialog.
    ''' </summary>
    Public Sub Obsluga_Bledu_Microsoft_ACE_OLEDB_12_0(ByVal ex_Message As String)
        ' Upper-casing both sides makes the search ignore case.
        If InStr(ex_Message.ToUpper, ("Microsoft.ACE.OLEDB.12.0").ToUpper) > 0 Then

            ' The download starts only when the user presses the first button ("rozpocznij
            ' pobieranie"). Closing the dialog any other way does nothing.
            If JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Błąd", ex_Message & "||Proszę pobrać i zainstalować dodatek:||https://downloads.example/Pliki_Aplikacji/AccessDatabaseEngine_12_0_dla_aplikacji_GarlaTo.zip", "rozpocznij pobieranie", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing) = JK_Komunikat_DialogResult_Enum.Button_Ok Then
                Dim fb As New FolderBrowserDialog
                fb.ShowNewFolderButton = True
                fb.Description = "Wskaż lokalizację do zapisu pliku AccessDatabaseEngine_12_0_dla_aplikacji_GarlaTo.zip"
                ' The folder dialog starts at the root of drive C, and the file is written
                ' straight into whichever folder the user picks.
                fb.SelectedPath = "c:\"
                If fb.ShowDialog() = DialogResult.OK Then

                    Try
                        ' A fresh wait window is made for each download, so the progress handler
                        ' never writes to a window hidden by an earlier run.
                        _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait = New JK_Wait
                        _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait.Pokaz("czekaj...", FormStartPosition.CenterScreen, Nothing)
                        Application.DoEvents()
                        ' A new WebClient per download. Because the field is WithEvents, the
                        ' progress and completion handlers attach to it automatically.
                        _WebClient_Microsoft_ACE_OLEDB_12_0 = New Net.WebClient
                        ' The flag must be cleared before the download starts, or the loop below
                        ' would stop at once on a value left from a previous run.
                        _WebClient_Microsoft_ACE_OLEDB_12_0_Zakonczone = False
                        ' JK_LastChar makes sure the chosen folder ends with a backslash before
                        ' the file name is appended, so "C:\Pobrane" becomes "C:\Pobrane\".
                        _WebClient_Microsoft_ACE_OLEDB_12_0.DownloadFileAsync(New Uri("https://downloads.example/Pliki_Aplikacji/AccessDatabaseEngine_12_0_dla_aplikacji_GarlaTo.zip"), JK_LastChar(fb.SelectedPath, "\") & "AccessDatabaseEngine_12_0_dla_aplikacji_GarlaTo.zip")

                        ' Polls until the client is idle and the completion handler has run. The
                        ' completion event is posted to this UI thread, so DoEvents in the loop is
                        ' what lets it fire. Without the pumping, the flag would never be set and
                        ' the loop would not end.
                        Do Until Not _WebClient_Microsoft_ACE_OLEDB_12_0.IsBusy AndAlso _WebClient_Microsoft_ACE_OLEDB_12_0_Zakonczone
                            Threading.Thread.Sleep(10)
                            Application.DoEvents()
                        Loop
                        Application.DoEvents()
                        ' Rethrows the error recorded by the completion handler, so a failed or
                        ' cancelled download ends in the Catch block below.
                        If _WebClient_Microsoft_ACE_OLEDB_12_0_Blad IsNot Nothing Then Throw _WebClient_Microsoft_ACE_OLEDB_12_0_Blad
                        ' Opens the target folder so the user can run the downloaded package.
                        Diagnostics.Process.Start("explorer.exe", JK_LastChar(fb.SelectedPath, "\"))
                        _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait.Ukryj()
                        Application.DoEvents()


                    Catch ex As Exception
                        ' The wait window is hidden before the error dialog so it does not stay on
                        ' screen behind it.
                        _WebClient_Microsoft_ACE_OLEDB_12_0_JK_Wait.Ukryj()
                        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd pobierania pliku:||" & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    End Try
                End If
            End If
        Else
            ' Messages that don't name the provider are only shown in a red dialog, with no
            ' download offer.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błąd:||" & ex_Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Called from Catch blocks that go on after an error: the Err object still holds the caught
    ''' exception, and its text goes to the LOG when the error options ask for it (_Bledy_Do_Logu).
    ''' </summary>
    Public Sub Opcje_Obsluga_Bledow()
        If Err.Number <> 0 AndAlso _Bledy_Do_Logu Then LOG_Zapisz_do_LOGu("#P" & Err.Description, "", "Ścieżka do plików LOG")
    End Sub

    ''' <summary>
    ''' Shows an orange information dialog saying the feature is not available yet.
    ''' </summary>
    Public Sub JK_Brak_Implementacji()
        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Ta funkcja nie jest jeszcze dostępna (brak implementacji).", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
    End Sub

    ''' <summary>
    ''' After JK_Form_Rejestracja_Aplikacji has stored a new NIP and name, the licence held so far
    ''' belongs to the old data, so the next JK_Licencja fetches it again for the new NIP.
    ''' </summary>
    Public Sub Po_Rejestracji_Aplikacji()
        Module_JK_Licencja._Wymus_Pobranie_Licencji = True
    End Sub
End Module
