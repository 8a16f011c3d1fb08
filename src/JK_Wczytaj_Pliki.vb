' Loads external files into in-memory structures for an import: Excel sheets and delimited text
' become a DataTable, and EPP transfer files become decoded record collections. The two DataTable
' loaders share one body: one picks the file through a dialog and the other takes a path. Both
' read Excel through the ACE OLE DB provider and split text lines themselves, and both report
' errors in a message box and return Nothing. Wczytaj_plik_CSV instead leaves parsing to the OLE
' DB text driver. Wczytaj_Plik_EPP filters EPP sections into a temporary copy, splits it into
' header lines with content blocks, and passes that list to Dekoduj_Dane_EPP_KB or
' Dekoduj_Dane_EPP_Dokumenty_EDK, which map fixed comma positions onto records.
Imports System.IO
Imports System.Text
Public Module JK_Wczytaj_Pliki

    ''' <summary>
    ''' Shows an open dialog filtered to the chosen type and reads the picked file into a table.
    ''' Returns Nothing when the dialog is cancelled, when the type falls to Case Else, or when any
    ''' step fails. An empty text file yields a table with no columns and no rows. _Wersja_Demo_TOP
    ''' matters only for Excel, and only when the global _Czy_Wersja_Demo is set.
    ''' </summary>
    Public Function Wczytaj_Plik_do_DataTab_with_OpenFileDialog(_InitialDirectory As String, _Typ_Pliku As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format, _Kodowanie_Znakow As JK_CRC32_Module._Encoding_Enum, _Naglowki_kolumn As Boolean, _Separator_Kolumn_CSV As String, _arkusz_w_XLS As String, _Wersja_Demo_TOP As Integer) As DataTable
        Try
            Dim _DataTable As DataTable = Nothing

            Dim OFD As New OpenFileDialog
            OFD.InitialDirectory = _InitialDirectory

            Dim ConnStr As String = ""

            ' Setting FileName to the wildcard makes the dialog open listing only matching files.
            ' For Excel the .xlsx pattern is prefilled even though the filter also offers .xls.
            Select Case _Typ_Pliku
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                    OFD.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
                    OFD.FileName = "*.xlsx"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV
                    OFD.Filter = "plik CSV|*.csv"
                    OFD.FileName = "*.csv"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT
                    OFD.Filter = "plik TXT|*.txt"
                    OFD.FileName = "*.txt"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne
                    OFD.Filter = "wszystkie pliki|*.*"
                    OFD.FileName = "*.*"
            End Select

            ' Only UTF-8 adds an extended property. _Default leaves ConnStr_kodowanie empty, so
            ' the Excel properties then end right after 'HDR=YES;'.
            Dim ConnStr_kodowanie As String = ""
            Select Case _Kodowanie_Znakow
                Case JK_CRC32_Module._Encoding_Enum._Default
                Case JK_CRC32_Module._Encoding_Enum._UTF8
                    ConnStr_kodowanie = "CharacterSet=65001"
            End Select

            ' Everything below runs only after OK; a cancel goes straight to returning the
            ' still-Nothing _DataTable.
            If OFD.ShowDialog = DialogResult.OK Then

                Try

                    Select Case _Typ_Pliku
                        Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                            ' HDR=YES is fixed, so for Excel the first sheet row always becomes
                            ' the column names, whatever _Naglowki_kolumn says.
                            ConnStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OFD.FileName & ";Extended Properties='Excel 12.0;HDR=YES;" & ConnStr_kodowanie & "';"

                            Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnStr)
                            conn.Open()

                            ' The sheet name is trimmed and every '$' and ']' is removed before
                            ' '$' is appended inside brackets. So ' Dane$ ' and 'Dane' both query
                            ' [Dane$], and a ']' cannot close the bracket early. With the demo
                            ' flag set and _Wersja_Demo_TOP = 10, the query becomes SELECT TOP 10
                            ' * FROM [Dane$], extra spaces aside.
                            Dim SQL As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP " & _Wersja_Demo_TOP & " ", "") & " * FROM [" & _arkusz_w_XLS.Trim.Replace("$", "").Replace("]", "") & "$] "

                            Dim DTAB As New DataTable
                            Dim CMD As New OleDb.OleDbCommand(SQL, conn)
                            Dim DA As New OleDb.OleDbDataAdapter(CMD)

                            DA.Fill(DTAB)

                            DA.Dispose()
                            CMD.Dispose()

                            conn.Close()
                            conn.Dispose()

                            ' _DataTable is assigned only after a complete read. Any failure above
                            ' leaves it Nothing, so the function returns Nothing after the
                            ' message.
                            _DataTable = DTAB

                        Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne
                            Dim DTAB As New DataTable

                            ' The text branch decodes with the system ANSI code page unless UTF-8
                            ' was asked for. The True passed to StreamReader lets a byte order
                            ' mark at the start of the file override that choice.
                            Dim Kodowanie As Encoding = Encoding.Default
                            Select Case _Kodowanie_Znakow
                                Case JK_CRC32_Module._Encoding_Enum._Default
                                    Kodowanie = Encoding.Default
                                Case JK_CRC32_Module._Encoding_Enum._UTF8
                                    Kodowanie = Encoding.UTF8
                            End Select

                            Using SR As StreamReader = New StreamReader(OFD.FileName, Kodowanie, True)

                                If Not SR.EndOfStream Then

                                    Dim _line As String = SR.ReadLine
                                    ' The first line fixes the column count for the whole table.
                                    ' Fields are cut at the separator with no regard to quotes, so
                                    ' a quoted value that contains the separator becomes two
                                    ' fields.
                                    Dim _lines As String() = _line.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                    If _Naglowki_kolumn Then

                                        ' In header mode each first-line field becomes a String
                                        ' column. Blank fields become Brak_Nazwy and repeated
                                        ' names get a two-digit suffix. Example: header
                                        ' Id;Kod;Id;; gives Id, Kod, Id#01, Brak_Nazwy,
                                        ' Brak_Nazwy#01.
                                        For Each key As String In _lines
                                            If key.Trim <> "" Then
                                                ' Exactly one pair of surrounding double quotes is
                                                ' removed, so "Nr" becomes Nr, while a name quoted
                                                ' on one side only keeps its quote.
                                                If Mid(key, 1, 1) = """" And Mid(key, key.Length, 1) = """" Then
                                                    key = Mid(key, 2)
                                                    key = Mid(key, 1, key.Length - 1)
                                                End If
                                                ' A field holding just two quotes ends up blank
                                                ' after stripping and gets the same placeholder as
                                                ' an empty field.
                                                If key.Trim = "" Then
                                                    key = "Brak_Nazwy"
                                                End If
                                                If DTAB.Columns.Contains(key) Then
                                                    Dim _Numer As Integer = 1
                                                    ' Probing starts at #01 and climbs until an unused
                                                    ' name is found, so a third Id becomes Id#02.
                                                    While DTAB.Columns.Contains(key & "#" & Format(_Numer, "00"))
                                                        _Numer += 1
                                                    End While
                                                    key &= "#" & Format(_Numer, "00")
                                                End If
                                            Else
                                                key = "Brak_Nazwy"
                                                If DTAB.Columns.Contains(key) Then
                                                    Dim _Numer As Integer = 1
                                                    While DTAB.Columns.Contains(key & "#" & Format(_Numer, "00"))
                                                        _Numer += 1
                                                    End While
                                                    key &= "#" & Format(_Numer, "00")
                                                End If
                                            End If
                                            Dim col As DataColumn = New DataColumn(key, GetType(String))
                                            DTAB.Columns.Add(col)
                                        Next
                                    Else
                                        ' Without headers the columns are named from the first
                                        ' line's field count, so a first line a;b;c gives col#001,
                                        ' col#002 and col#003, and that line is kept as data.
                                        For _i As Integer = 1 To _lines.Length
                                            Dim col As DataColumn = New DataColumn("col#" & Format(_i, "000"), GetType(String))
                                            DTAB.Columns.Add(col)
                                        Next

                                        'wstawienie pierwszego wiersza
                                        Dim _Dr As DataRow = DTAB.NewRow

                                        For _i As Integer = 1 To _lines.Length
                                            _Dr("col#" & Format(_i, "000")) = _lines(_i - 1)
                                        Next

                                        DTAB.Rows.Add(_Dr)
                                    End If

                                    ' Each later line fills cells by position. A shorter line
                                    ' leaves its trailing cells DBNull. A line with more fields
                                    ' than the first has no column for the extra value, and the
                                    ' resulting exception ends the whole read through the inner
                                    ' Catch.
                                    While Not SR.EndOfStream
                                        _line = SR.ReadLine
                                        _lines = _line.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                        Dim fieldCount As Integer = _lines.Length()
                                        Dim _Dr As DataRow = DTAB.NewRow

                                        For i As Integer = 0 To fieldCount - 1
                                            _Dr(i) = _lines(i)
                                        Next

                                        DTAB.Rows.Add(_Dr)
                                    End While

                                End If

                                SR.Close()
                                SR.Dispose()

                            End Using

                            _DataTable = DTAB

                        ' Any other format value reads nothing and leaves the result Nothing.
                        Case Else

                    End Select

                Catch ex As Exception
                    ' Failures while reading show the raw exception text. The outer Catch handles
                    ' failures outside this block and adds a hint to check the selected file type.
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End Try
            End If

            Return _DataTable
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku!|||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the same reading rules as the dialog variant to a path the caller supplies. Nothing
    ''' prompts the user, so a missing file surfaces as the inner error message and a Nothing
    ''' result.
    ''' </summary>
    Public Function Wczytaj_Plik_do_DataTab(_Nazwa_Pliku As String, _Typ_Pliku As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format, _Kodowanie_Znakow As JK_CRC32_Module._Encoding_Enum, _Naglowki_kolumn As Boolean, _Separator_Kolumn_CSV As String, _arkusz_w_XLS As String, _Wersja_Demo_TOP As Integer) As DataTable
        Try
            Dim _DataTable As DataTable = Nothing

            Dim ConnStr As String = ""
            Dim ConnStr_kodowanie As String = ""

            Select Case _Kodowanie_Znakow
                Case JK_CRC32_Module._Encoding_Enum._Default
                Case JK_CRC32_Module._Encoding_Enum._UTF8
                    ConnStr_kodowanie = "CharacterSet=65001"
            End Select

            Try

                Select Case _Typ_Pliku
                    Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                        ' As in the dialog variant, HDR=YES is fixed and the sheet name is
                        ' normalised to [name$]. _Naglowki_kolumn and _Separator_Kolumn_CSV play
                        ' no part for Excel.
                        ConnStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _Nazwa_Pliku & ";Extended Properties='Excel 12.0;HDR=YES;" & ConnStr_kodowanie & "';"

                        Dim conn As OleDb.OleDbConnection = New OleDb.OleDbConnection(ConnStr)
                        conn.Open()

                        Dim SQL As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP " & _Wersja_Demo_TOP & " ", "") & " * FROM [" & _arkusz_w_XLS.Trim.Replace("$", "").Replace("]", "") & "$] "

                        Dim DTAB As New DataTable
                        Dim CMD As New OleDb.OleDbCommand(SQL, conn)
                        Dim DA As New OleDb.OleDbDataAdapter(CMD)

                        DA.Fill(DTAB)

                        DA.Dispose()
                        CMD.Dispose()

                        conn.Close()
                        conn.Dispose()

                        _DataTable = DTAB

                    Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT
                        Dim DTAB As New DataTable

                        Dim Kodowanie As Encoding = Encoding.Default
                        Select Case _Kodowanie_Znakow
                            Case JK_CRC32_Module._Encoding_Enum._Default
                                Kodowanie = Encoding.Default
                            Case JK_CRC32_Module._Encoding_Enum._UTF8
                                Kodowanie = Encoding.UTF8
                        End Select

                        ' The reader honours a byte order mark over the chosen encoding, and an
                        ' empty file produces a table without columns.
                        Using SR As StreamReader = New StreamReader(_Nazwa_Pliku, Kodowanie, True)

                            If Not SR.EndOfStream Then

                                Dim _line As String = SR.ReadLine
                                Dim _lines As String() = _line.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                ' Header handling mirrors the dialog variant: quotes are stripped
                                ' once, blanks are named Brak_Nazwy, and duplicates get the
                                ' suffixes #01, #02 and so on.
                                If _Naglowki_kolumn Then
                                    For Each key As String In _lines
                                        If key.Trim <> "" Then
                                            If Mid(key, 1, 1) = """" And Mid(key, key.Length, 1) = """" Then
                                                key = Mid(key, 2)
                                                key = Mid(key, 1, key.Length - 1)
                                            End If
                                            If key.Trim = "" Then
                                                key = "Brak_Nazwy"
                                            End If
                                            If DTAB.Columns.Contains(key) Then
                                                Dim _Numer As Integer = 1
                                                While DTAB.Columns.Contains(key & "#" & Format(_Numer, "00"))
                                                    _Numer += 1
                                                End While
                                                key &= "#" & Format(_Numer, "00")
                                            End If
                                        Else
                                            key = "Brak_Nazwy"
                                            If DTAB.Columns.Contains(key) Then
                                                Dim _Numer As Integer = 1
                                                While DTAB.Columns.Contains(key & "#" & Format(_Numer, "00"))
                                                    _Numer += 1
                                                End While
                                                key &= "#" & Format(_Numer, "00")
                                            End If
                                        End If
                                        Dim col As DataColumn = New DataColumn(key, GetType(String))
                                        DTAB.Columns.Add(col)
                                    Next
                                Else
                                    For _i As Integer = 1 To _lines.Length
                                        Dim col As DataColumn = New DataColumn("col#" & Format(_i, "000"), GetType(String))
                                        DTAB.Columns.Add(col)
                                    Next

                                    'wstawienie pierwszego wiersza
                                    Dim _Dr As DataRow = DTAB.NewRow

                                    For _i As Integer = 1 To _lines.Length
                                        _Dr("col#" & Format(_i, "000")) = _lines(_i - 1)
                                    Next

                                    DTAB.Rows.Add(_Dr)
                                End If

                                While Not SR.EndOfStream
                                    _line = SR.ReadLine
                                    _lines = _line.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                    Dim fieldCount As Integer = _lines.Length()
                                    Dim _Dr As DataRow = DTAB.NewRow

                                    ' This 1-based loop writes the same cells as the 0-based loop
                                    ' in the dialog variant. A line longer than the first throws
                                    ' and aborts the read with the inner error message.
                                    For i As Integer = 1 To fieldCount
                                        _Dr(i - 1) = _lines(i - 1)
                                    Next

                                    DTAB.Rows.Add(_Dr)
                                End While
                            End If

                            SR.Close()
                            SR.Dispose()
                        End Using

                        _DataTable = DTAB

                    Case Else

                End Select

            Catch ex As Exception
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            End Try

            Return _DataTable
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku!|||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unlike the two loaders above, this leaves parsing to the ACE text driver. _Path names the
    ''' folder that serves as the database, and _FileName is the table in the FROM clause. A
    ''' progress window is shown over _Form and hidden on both exits. Failures show the message and
    ''' return an empty DataTable rather than Nothing.
    ''' </summary>
    Public Function Wczytaj_plik_CSV(_Form As Form_Pusta, _Path As String, _FileName As String, _Delimited As Char, _TextDelimiter As String, _Warunek_SQL As String, _UTF8 As Boolean, Czy_Sa_Naglowki_Kolumn As Boolean) As DataTable

        Dim _JK_Progres As New JK_Progress
        JK_Progres_Pokaz_Center_Form(_Form, _JK_Progres)
        Try
            Dim DTAB As New DataTable

            ' Example: delimiter ';', no text delimiter, headers on and UTF-8 off give
            ' 'Text;;HDR=Yes;IMEX=1;FORMAT=Delimited(;)'. The empty segment comes from the omitted
            ' TextDelimiter. IMEX=1 makes the driver read mixed-type columns as text.
            Dim ConnStr As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _Path & ";Extended Properties='Text;" & IIf(_TextDelimiter.Trim <> "", "TextDelimiter=" & _TextDelimiter, "") & ";HDR=" & IIf(Czy_Sa_Naglowki_Kolumn, "Yes", "No") & ";IMEX=1;FORMAT=Delimited(" & _Delimited & ")" & IIf(_UTF8, ";CharacterSet=65001", "") & "'"

            ' _Warunek_SQL is appended verbatim after WHERE, so it must be a condition in the
            ' driver's SQL dialect over the column names the driver derives. The demo cap here is
            ' a fixed TOP 10, not a parameter.
            Dim SQL As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP  10 ", "") & " * FROM [" & _FileName & "] " & IIf(_Warunek_SQL.Trim <> "", " where " & _Warunek_SQL, "")

            Dim OleConn As New OleDb.OleDbConnection(ConnStr)
            OleConn.Open()

            Dim OleCmd As New OleDb.OleDbCommand(SQL, OleConn)
            Dim OleDa As New OleDb.OleDbDataAdapter(OleCmd)

            OleDa.Fill(DTAB)

            OleDa.Dispose()
            OleCmd.Dispose()

            OleConn.Close()
            OleConn.Dispose()

            Wczytaj_plik_CSV_KorektaDanych(DTAB)

            JK_Progres_Ukryj(_JK_Progres)
            ' DoEvents lets the hidden progress window repaint away before the caller continues.
            Application.DoEvents()

            Return DTAB

        Catch ex As Exception
            JK_Progres_Ukryj(_JK_Progres)
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Return New DataTable
        End Try

    End Function

    Private Sub Wczytaj_plik_CSV_KorektaDanych(ByRef _DataTable As DataTable)

    End Sub

    ''' <summary>
    ''' Reads an EPP file chosen in a dialog and returns an ArrayList holding at most one
    ''' {"Dokumenty", collection} pair. The list is empty when the dialog is cancelled, when parsing
    ''' fails before decoding, or for the Handlowe and Magazynowe kinds. _Button_Zapisz is disabled
    ''' at the start and re-enabled only after a successful parse. _Form is used late-bound, so for
    ''' KasoweBankowe it must expose ComboBox_Rejestr.
    ''' </summary>
    Public Function Wczytaj_Plik_EPP(_Form As Object, _Button_Zapisz As Button, _Rodzaj_Dokumentu As JK_Struktury._Rodzaje_Dokumentow) As ArrayList

        Dim _ArrayList As New ArrayList

        _Button_Zapisz.Text = "Rozpocznij import"
        _Button_Zapisz.Enabled = False

        Dim OFD As New OpenFileDialog
        OFD.Filter = "Plik EPP|*.epp"
        OFD.FileName = "*.epp"

        Dim _Warunek_Sterujacy_Typem_Dokumentu As New ArrayList
        Dim _Rejestry_Przychodowe_Kasowe As New ArrayList
        Dim _Rejestry_Rozchodowe_Kasowe As New ArrayList

        Dim _Rejestry_Kasowe As New ArrayList
        Dim _Rejestry_Bankowe As New ArrayList

        ' Each register setting is a ';'-separated list of document symbols. The string is trimmed
        ' as a whole, so 'KP;KP1' yields KP and KP1, but spaces around a ';' stay in the symbols
        ' and stop them matching. Income symbols from both the cash and the bank setting go into
        ' one list, which later decides income versus expense.
        _Rejestry_Przychodowe_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe kasowe <KP;KP1;KP2>", False).ToString.Trim.Split(";"))
        _Rejestry_Przychodowe_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe bankowe <BP;BP1;BP2>", False).ToString.Trim.Split(";"))

        _Rejestry_Rozchodowe_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe kasowe <KW;KW1;KW2>", False).ToString.Trim.Split(";"))
        _Rejestry_Rozchodowe_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe bankowe <BW;BW1;BW2>", False).ToString.Trim.Split(";"))

        _Rejestry_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe kasowe <KP;KP1;KP2>", False).ToString.Trim.Split(";"))
        _Rejestry_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe kasowe <KW;KW1;KW2>", False).ToString.Trim.Split(";"))

        _Rejestry_Bankowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe bankowe <BP;BP1;BP2>", False).ToString.Trim.Split(";"))
        _Rejestry_Bankowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe bankowe <BW;BW1;BW2>", False).ToString.Trim.Split(";"))

        ' Only sections whose document symbol appears in the income or the expense list survive
        ' the filtering pass below.
        _Warunek_Sterujacy_Typem_Dokumentu.AddRange(_Rejestry_Przychodowe_Kasowe)
        _Warunek_Sterujacy_Typem_Dokumentu.AddRange(_Rejestry_Rozchodowe_Kasowe)

        oo()

        Dim _JK_Progres As New JK_Progress

        Dim _Magazyn_Zrodlowy As String = ""

        If OFD.ShowDialog = DialogResult.OK Then

            ' The progress window appears only once a file has been chosen.
            JK_Progres_Pokaz_Center_Form(_Form, _JK_Progres)

            Try

                Dim Kodowanie As Encoding
                ' Both the original file and the temporary copy are read and written as
                ' Windows-1250.
                Kodowanie = Encoding.GetEncoding("Windows-1250")

                Dim SR As StreamReader = New StreamReader(OFD.FileName, Kodowanie)

                Dim _Nazwa_podmiotu_z_Nag As Boolean = False

                Dim tbl_Faktury As New ArrayList
                Dim tbl_Towary As New ArrayList
                Dim tbl_Kolumna_Atrybut As New ArrayList

                ' The whole file is held in memory, and the same text is used again later to pick
                ' out the source warehouse.
                Dim line As String = SR.ReadToEnd

                ' The filtered copy lives in the system temp folder under the picked file name
                ' plus '_tmp'. It is deleted after the Try block whether or not parsing succeeded.
                Dim SW As New StreamWriter(System.IO.Path.GetTempPath & OFD.SafeFileName & "_tmp", False, Kodowanie)

                ' Piece 0 is everything before the first [NAGLOWEK]. It is copied unchanged, so
                ' the parser can still read the file's leading lines from the copy.
                Dim pliki As String() = line.Split(New String() {"[NAGLOWEK]"}, StringSplitOptions.None)

                SW.WriteLine(pliki(0))
                SW.Flush()

                ' Runs over every [NAGLOWEK] section, the last one included.
                For i = 1 To pliki.Length - 1

                    Dim plik As String() = pliki(i).Split(New String() {"[ZAWARTOSC]"}, StringSplitOptions.None)

                    Try
                        ' The section's symbol is the first comma field of its header, with quotes
                        ' removed and line breaks trimmed. A section with an unknown symbol is
                        ' dropped entirely. An error while copying one section is ignored so the
                        ' rest still proceed.
                        If _Warunek_Sterujacy_Typem_Dokumentu.IndexOf(plik(0).Replace("""", "").Split(",")(0).Trim) > -1 Then
                            ' The header is flattened onto one line: CRLF becomes a space, and a
                            ' stray CR or LF is removed. This lets the parser take the whole
                            ' header with a single ReadLine after the [NAGLOWEK] marker.
                            SW.WriteLine(vbNewLine & "[NAGLOWEK]" & vbNewLine & plik(0).Replace(vbNewLine, " ").Replace(vbCr, "").Replace(vbLf, ""))
                            ' A section without [ZAWARTOSC] still gets an empty marker, so every
                            ' kept section has the same shape.
                            If plik.Length > 1 Then
                                SW.WriteLine(vbNewLine & "[ZAWARTOSC]" & plik(1))
                            Else
                                SW.WriteLine(vbNewLine & "[ZAWARTOSC]")
                            End If
                            SW.Flush()
                        End If
                    Catch ex As Exception
                    End Try

                Next

                SW.Flush()
                SW.Close()

                ' From here the parser reads the filtered copy, not the original.
                SR = New StreamReader(System.IO.Path.GetTempPath & OFD.SafeFileName & "_tmp", Kodowanie)

                'odczyt nagłówka
                Try
                    ' The pieces at indices 11 and 12 of the whole original text, split on commas
                    ' and with quotes removed, form '[a] b'. The split runs over the full text, so
                    ' this depends on those pieces lying in the file's leading lines. A failure
                    ' leaves _Magazyn_Zrodlowy empty.
                    _Magazyn_Zrodlowy = "[" & line.Split(",")(11).Replace("""", "") & "] " & line.Split(",")(12).Replace("""", "")
                Catch ex As Exception
                    oo()
                End Try


                'odczyt informacji o wersje programu
                line = SR.ReadLine
                'odczyt 2 linii pliku prawdopodobnie typ pliku, wersja i data podziałmiędzy poszczególnymi danymi jest "_|"
                line = SR.ReadLine
                ' The descriptor keeps fields 3, 0 and 1 of the copy's second line, in that order.
                ' The decoders choose their Select cases by element 0 and then element 1.
                Dim typ_pliku_EPP As String()
                Dim s As String() = line.Split(",")
                typ_pliku_EPP = {s(3).Replace("""", ""), s(0).Replace("""", ""), s(1).Replace("""", "")}

                ' The third line is skipped. The loop then scans for exact [NAGLOWEK] lines and
                ' ignores every other line outside a section.
                line = SR.ReadLine
                While True
                    line = SR.ReadLine
                    If IsNothing(line) Then
                        Exit While
                    Else
                        If line = "[NAGLOWEK]" Then
                            line = SR.ReadLine
                            ' _tmp_Nag keeps the raw comma split, quotes included, for the TOWARY
                            ' test further down.
                            Dim _tmp_Nag As String() = line.Split(",")
                            line = line.Replace(","",""", """,""")
                            ' Commas next to a quote become '#', so the header splits only at
                            ' field borders. A piece that still holds both a quote and a comma is
                            ' a quoted value with an inner comma, and that comma becomes a space.
                            ' Example: "FZ",1,"Firma, Sp",x turns into FZ,1,Firma  Sp,x, which
                            ' keeps field positions intact for the decoders.
                            line = line.Replace(""",", """#").Replace(",""", "#""")
                            Dim nag As String() = line.Split("#")
                            line = ""
                            For Each nag_sz As String In nag
                                If InStr(nag_sz, """") > 0 And InStr(nag_sz, ",") > 0 Then
                                    nag_sz = nag_sz.Replace(",", " ")
                                End If
                                line &= nag_sz & ","
                            Next
                            ' The pieces are rejoined with a trailing comma and all quotes are
                            ' dropped, leaving a plain comma list whose index N is the header's
                            ' Nth field.
                            line = line.Replace("""", "")


                            ' Each header becomes {cleaned header, content lines}. The empty list
                            ' is replaced once a content block has been read up to its closing
                            ' blank line.
                            tbl_Faktury.Add(New Object() {line, New ArrayList})
                            ' The line right after the header is consumed unread; a Nothing here
                            ' means the file ended.
                            line = SR.ReadLine
                            If IsNothing(line) Then
                                Exit While
                            Else
                                While True
                                    line = SR.ReadLine
                                    If IsNothing(line) Then
                                        Exit While
                                    Else
                                        ' Content lines are collected until the first blank line,
                                        ' which closes the block and ends the search for this
                                        ' section. If the file ends before such a blank line, the
                                        ' collected lines are not attached and the entry keeps its
                                        ' empty list.
                                        If line = "[ZAWARTOSC]" Then
                                            While True
                                                line = SR.ReadLine
                                                If IsNothing(line) Then
                                                    Exit While
                                                Else
                                                    If line <> "" Then
                                                        tbl_Kolumna_Atrybut.Add(line)
                                                    Else
                                                        tbl_Faktury(tbl_Faktury.Count - 1)(1) = tbl_Kolumna_Atrybut
                                                        tbl_Kolumna_Atrybut = New ArrayList
                                                        Exit While
                                                    End If
                                                End If
                                            End While
                                        End If
                                        If line = "" Then
                                            Exit While
                                        End If
                                    End If
                                End While
                            End If

                            ' A header whose raw first field is TOWARY is also queued in
                            ' tbl_Towary. Its first element is the line that ended the previous
                            ' block, and the following [ZAWARTOSC] block is read the same way.
                            If _tmp_Nag(0).Replace("""", "") = "TOWARY" Then
                                tbl_Towary.Add(New Object() {line, New ArrayList})
                                line = SR.ReadLine
                                If IsNothing(line) Then
                                    Exit While
                                Else
                                    While True
                                        line = SR.ReadLine
                                        If IsNothing(line) Then
                                            Exit While
                                        Else
                                            If line = "[ZAWARTOSC]" Then
                                                While True
                                                    line = SR.ReadLine
                                                    If IsNothing(line) Then
                                                        Exit While
                                                    Else
                                                        If line <> "" Then
                                                            tbl_Kolumna_Atrybut.Add(line)
                                                        Else
                                                            tbl_Towary(tbl_Towary.Count - 1)(1) = tbl_Kolumna_Atrybut
                                                            tbl_Kolumna_Atrybut = New ArrayList
                                                            Exit While
                                                        End If
                                                    End If
                                                End While
                                            End If
                                            If line = "" Then
                                                Exit While
                                            End If
                                        End If
                                    End While
                                End If
                            End If
                        End If
                    End If
                End While

                SR.Close()
                SW.Close()

                Select Case _Rodzaj_Dokumentu
                    Case JK_Struktury._Rodzaje_Dokumentow.KasoweBankowe

                        ' Bank versus cash comes from the form's ComboBox_Rejestr: a SelectedValue
                        ' of 1 passes True. The income list is passed on so the decoder can set
                        ' each record's direction.
                        _ArrayList.Add(New Object() {"Dokumenty", Dekoduj_Dane_EPP_KB(tbl_Faktury, IIf(_Form.ComboBox_Rejestr.SelectedValue = 1, True, False), typ_pliku_EPP, _Rejestry_Przychodowe_Kasowe)})
                        oo()

                    Case JK_Struktury._Rodzaje_Dokumentow.Handlowe


                    Case JK_Struktury._Rodzaje_Dokumentow.Magazynowe


                    ' Any kind other than the three named ones goes through the document decoder,
                    ' which also receives the source warehouse text read from the original file.
                    Case Else
                        _ArrayList.Add(New Object() {"Dokumenty", Dekoduj_Dane_EPP_Dokumenty_EDK(tbl_Faktury, typ_pliku_EPP, _Magazyn_Zrodlowy, _Rejestry_Przychodowe_Kasowe)})


                End Select

                ' The count is of sections that passed the symbol filter, not of records that
                ' decoded without error.
                _Button_Zapisz.Text = "Rozpocznij import, liczba dokumentów: " & tbl_Faktury.Count
                _Button_Zapisz.Refresh()
                _Button_Zapisz.Enabled = True
                Application.DoEvents()

            Catch ex As Exception
                ' On failure the button stays disabled, so no import can start from a partly
                ' parsed file. The progress window is hidden here and again below.
                JK_Progres_Ukryj(_JK_Progres)
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                _Button_Zapisz.Text = "Rozpocznij import"

            End Try
            Try
                ' Deletion errors are ignored, so a locked temp file does not override the outcome
                ' of the parse.
                If System.IO.File.Exists(System.IO.Path.GetTempPath & OFD.SafeFileName & "_tmp") Then
                    System.IO.File.Delete(System.IO.Path.GetTempPath & OFD.SafeFileName & "_tmp")
                End If
            Catch ex As Exception
            End Try
            JK_Progres_Ukryj(_JK_Progres)

        End If

        Return _ArrayList

    End Function

    ''' <summary>
    ''' Turns each queued header into one document record using fixed comma positions of the cleaned
    ''' header line; the content lines are not read here. A record that fails is reported to the
    ''' status log and skipped, so the result may be shorter than the input. An exception outside
    ''' the loop goes to the shared error handler, and Nothing is returned.
    ''' </summary>
    Private Function Dekoduj_Dane_EPP_Dokumenty_EDK(_tbl_Faktury As ArrayList, typ_pliku_EPP As String(), _Magazyn_Z As String, _Przychodowe As ArrayList) As JK_Struktury.Dokumenty_EDK_Class

        Try

            Dim A_Index As Integer()
            Dim B_Index As Integer()
            Dim KC_Index As Integer()

            ' Descriptor elements 0 and 1 pick an index set per source and version. An unlisted
            ' version shows a warning dialog about an untested format and continues with that
            ' source's default set.
            Select Case typ_pliku_EPP(0)
                Case "IAI-Shop.com", "IdoSell Shop"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.1"
                            A_Index = {13, 17, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {15, 16, 17}
                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" &
                                    "Plik pochodzi z IAI-Shop / IdoSell Shop  wersja " & typ_pliku_EPP(1) & "||" &
                                    "Wersja ta nie była testowana z aplikacją!|" &
                                    "Podczas importu mogą wystąpić nieprawidłowości odczytu danych.||" &
                                    "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@dostawca.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {15, 16, 17}
                    End Select
                Case "Subiekt GT", "Kancelaria Komornika - VAT", "Pakiet firmy InsERT", "Nexo", "PYXIS"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.4", "1.05.1"
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {1, 2, 3}
                        Case "1.04", "1.05", "1.08"
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {57}
                            KC_Index = {15, 16, 17}
                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" &
                                    "Plik pochodzi z Subiekta GT wersja " & typ_pliku_EPP(1) & "||" &
                                    "Wersja ta nie była testowana z aplikacją!|" &
                                    "Podczas importu mogą wystąpić nieprawidłowości odczytu danych.||" &
                                    "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@dostawca.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {1, 2, 3}
                    End Select

            End Select

            Dim _Dokumenty_EDK As New JK_Struktury.Dokumenty_EDK_Class

            If _tbl_Faktury.Count > 0 Then
                Form_Status_Dodaj_Opis("Liczba dokumentów do odczytania: " & _tbl_Faktury.Count, False, "", False, False)

                If _Czy_Wersja_Demo Then
                    Form_Status_Dodaj_Opis("#CWersja DEMO odczytuje max 10 dokumentów.", False, "", False, False)
                End If

                Dim tf As String() = Nothing

                For Each _Nodoc As Object In _tbl_Faktury

                    ' Single and double quotes are stripped again before splitting, so tf(n) is
                    ' the nth field of the header as cleaned by Wczytaj_Plik_EPP.
                    tf = _Nodoc(0).ToString.Replace("'", "").Replace("""", "").Split(",")
                    ' DoEvents keeps the progress window responsive during long lists.
                    Application.DoEvents()

                    Try
                        Dim _Dokument As New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class

                        ' Field 17, with dashes and spaces removed, serves both as the tax number
                        ' (split into number and country) and as the contractor code.
                        _Dokument.Podmiot.NIP_rozbij_na_NIP_i_kraj(tf(17).Trim.Replace("-", "").Replace(" ", "").Trim)
                        _Dokument.Podmiot.Kod = tf(17).Trim.Replace("-", "").Replace(" ", "").Trim
                        _Dokument.Podmiot.Nazwa_rozbij_na_123(tf(13))
                        _Dokument.Podmiot.Adres.TypAdresu = JK_Struktury.Adresy_Class.Adres._TypAdresu.Podstawowy
                        _Dokument.Podmiot.Adres.KodPocztowy = tf(15)
                        _Dokument.Podmiot.Adres.Miasto = tf(14)
                        _Dokument.Podmiot.Adres.Ulica = tf(16)

                        ' The document number joins the symbol in field 0 and field 6 with a
                        ' space, so FZ and 12/A give FZ 12/A.
                        _Dokument.NrDokumentu = tf(0).Trim & " " & tf(6).Trim

                        _Dokument.Magazyn_Zrodlowy = _Magazyn_Z
                        _Dokument.Magazyn_Docelowy = tf(10).Trim

                        ' A symbol in the income list makes the document a Przychody entry. Any
                        ' other symbol, including one found only in the expense list, falls to
                        ' Koszty.
                        If _Przychodowe.IndexOf(tf(0).Trim) = -1 Then
                            _Dokument.TypRejestru = JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty
                            _Dokument.Rejestr = "KOSZTY"
                        Else
                            _Dokument.TypRejestru = JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Przychody
                            _Dokument.Rejestr = "PRZYCHODY"
                        End If
                        Try
                            ' The first eight characters of fields 22 and 21 are read as a
                            ' YYYYMMDD integer and formatted as YYYY-MM-DD. Non-numeric text
                            ' throws, which skips the remaining date assignments but still adds
                            ' the document.
                            _Dokument.DataZapisu = Format(CInt(Mid(tf(22).Trim, 1, 8)), "0000-00-00")
                            _Dokument.DataOperacji = Format(CInt(Mid(tf(22).Trim, 1, 8)), "0000-00-00")
                            _Dokument.DataWystawienia = Format(CInt(Mid(tf(21).Trim, 1, 8)), "0000-00-00")

                        Catch ex As Exception
                            Form_Status_Dodaj_Opis("#CBłąd daty! => " & _Nodoc(0).ToString, False, "", False, False)
                        End Try


                        _Dokument.Platnosci = 0
                        If _Dokument.Platnosci = 1 Then
                            _Dokument.FormaPlatnosci = JK_OPT_Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa='gotówka'")
                        End If
                        ' The amount in field 30 has its decimal point swapped for a comma, so
                        ' 123.45 becomes 123,45.
                        _Dokument.Kwota = tf(30).Trim.Replace(".", ",")

                        'Dodanie 1 wpisu 
                        _Dokumenty_EDK.AddNew(_Dokument)
                        oo()
                    Catch ex As Exception

                        ' The inner exception is appended when present, along with the raw header
                        ' text, so the failing record can be located in the file.
                        If IsNothing(ex.InnerException) = False Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message & vbNewLine & _Nodoc(0).ToString, False, "", False, False)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & _Nodoc(0).ToString, False, "", False, False)
                        End If
                    End Try
                Next
                Application.DoEvents()
            End If

            Return _Dokumenty_EDK

        Catch ex As Exception
            Call _Bledy_Obsluga_Komunikatow_Catch("Błąd!", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try

        ' Reached only after the outer Catch.
        Return Nothing

    End Function

    Private Function Dekoduj_Dane_EPP_Towary(_tbl_Towary As ArrayList) As JK_Struktury.Towary_Class

    End Function

    ''' <summary>
    ''' Builds one cash or bank entry per queued header from fixed comma positions. It uses the same
    ''' version selection, per-record error reporting and skipping as the document decoder.
    ''' </summary>
    Private Function Dekoduj_Dane_EPP_KB(_tbl_KB As ArrayList, _Czy_Bankowe As Boolean, typ_pliku_EPP As String(), _Przychodowe As ArrayList) As JK_Struktury.ZapisyKB_Class
        Try


            Dim A_Index As Integer()
            Dim B_Index As Integer()
            Dim KC_Index As Integer()

            Select Case typ_pliku_EPP(0)
                Case "IAI-Shop.com", "IdoSell Shop"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.1"
                            A_Index = {13, 17, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {15, 16, 17}
                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" &
                                    "Plik pochodzi z IAI-Shop / IdoSell Shop  wersja " & typ_pliku_EPP(1) & "||" &
                                    "Wersja ta nie była testowana z aplikacją!|" &
                                    "Podczas importu mogą wystąpić nieprawidłowości odczytu danych.||" &
                                    "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@dostawca.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {15, 16, 17}
                    End Select
                Case "Subiekt GT", "Kancelaria Komornika - VAT", "Pakiet firmy InsERT", "Nexo", "PYXIS"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.4", "1.05.1"
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {1, 2, 3}
                        Case "1.04", "1.05", "1.08"
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {57}
                            KC_Index = {15, 16, 17}
                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" &
                                    "Plik pochodzi z Subiekta GT wersja " & typ_pliku_EPP(1) & "||" &
                                    "Wersja ta nie była testowana z aplikacją!|" &
                                    "Podczas importu mogą wystąpić nieprawidłowości odczytu danych.||" &
                                    "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@dostawca.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            A_Index = {13, 11, 6, 22, 21, 33, 34, 7}
                            B_Index = {33}
                            KC_Index = {1, 2, 3}
                    End Select

            End Select

            Dim CK_KB As New JK_Struktury.ZapisyKB_Class

            If _tbl_KB.Count > 0 Then
                Form_Status_Dodaj_Opis("Liczba dokumentów do odczytania: " & _tbl_KB.Count, False, "", False, False)

                If _Czy_Wersja_Demo Then
                    Form_Status_Dodaj_Opis("#CWersja DEMO odczytuje max 10 dokumentów.", False, "", False, False)
                End If

                Dim tf As String() = Nothing

                For Each _Nodoc As Object In _tbl_KB

                    tf = _Nodoc(0).ToString.Replace("'", "").Replace("""", "").Split(",")
                    Application.DoEvents()

                    Try
                        With tf
                            Dim _ZapisKB As New JK_Struktury.ZapisyKB_Class.ZapisKB

                            _ZapisKB.Typ = 1
                            _ZapisKB.SymbolDokumentu = tf(0)
                            _ZapisKB.Podmiot.NIP_rozbij_na_NIP_i_kraj(tf(12).Trim.Replace("-", "").Replace(" ", "").Trim)
                            _ZapisKB.Podmiot.Kod = tf(12).Trim.Replace("-", "").Replace(" ", "").Trim
                            _ZapisKB.Podmiot.Nazwa_rozbij_na_123(If(tf(8), ""))
                            _ZapisKB.Podmiot.Adres.TypAdresu = JK_Struktury.Adresy_Class.Adres._TypAdresu.Podstawowy
                            _ZapisKB.Podmiot.Adres.KodPocztowy = tf(10)
                            _ZapisKB.Podmiot.Adres.Miasto = tf(9)
                            _ZapisKB.Podmiot.Adres.Ulica = tf(11)

                            _ZapisKB.NumerObcy = tf(3).Trim


                            ' Symbols in the income list give Przychod; any other symbol gives
                            ' Rozchod.
                            If _Przychodowe.IndexOf(tf(0).Trim) = -1 Then
                                _ZapisKB.Kierunek = JK_Struktury.ZapisyKB_Class.ZapisKB._Kierunek.Rozchod
                            Else
                                _ZapisKB.Kierunek = JK_Struktury.ZapisyKB_Class.ZapisKB._Kierunek.Przychod
                            End If
                            Try
                                ' The first eight characters of field 4 are read as YYYYMMDD. A
                                ' bad value is logged and the entry is kept without a date.
                                _ZapisKB.DataDok = Format(CInt(Mid(tf(4).Trim, 1, 8)), "0000-00-00")
                            Catch ex As Exception
                                Form_Status_Dodaj_Opis("#CBłąd daty! => " & _Nodoc(0).ToString, False, "", False, False)
                            End Try


                            _ZapisKB.FormaPlatnosci = tf(33)

                            ' The account number from field 52, with spaces removed, is kept for
                            ' every symbol except KP and KW in any letter case; those two get an
                            ' empty account. A header with fewer than 53 fields throws here and
                            ' the entry is skipped.
                            If _ZapisKB.SymbolDokumentu.Trim.ToUpper <> "KP" And _ZapisKB.SymbolDokumentu.Trim.ToUpper <> "KW" Then
                                _ZapisKB.RachunekNr = tf(52).Trim.Replace(" ", "")
                            Else
                                _ZapisKB.RachunekNr = ""
                            End If

                            _ZapisKB.Waluta = tf(46)
                            ' Field 42 fills both Kwota and KwotaSys with the point replaced by a
                            ' comma, so no currency conversion happens here even when field 46
                            ' names another currency.
                            _ZapisKB.Kwota = tf(42).Trim.Replace(".", ",")
                            _ZapisKB.KwotaSys = tf(42).Trim.Replace(".", ",")


                            _ZapisKB.Kategoria = tf(34)
                            _ZapisKB.Opis = tf(36)

                            'Dodanie 1 wpisu 
                            CK_KB.AddNew(_ZapisKB)
                        End With
                        oo()
                    Catch ex As Exception

                        If IsNothing(ex.InnerException) = False Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message & vbNewLine & _Nodoc(0).ToString, False, "", False, False)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & _Nodoc(0).ToString, False, "", False, False)
                        End If
                    End Try
                Next
                Application.DoEvents()
            End If

            Return CK_KB
        Catch ex As Exception
            Call _Bledy_Obsluga_Komunikatow_Catch("Błąd!", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try

        ' Reached only after the outer Catch.
        Return Nothing
    End Function

End Module
