Imports System.Data.OleDb

Module JK_Wczytaj_Pliki

    ''' <summary>
    ''' Lets the user pick a file and loads it into a table. Returns Nothing when the dialog is
    ''' cancelled or loading fails, and failures are shown to the user.
    ''' </summary>
    Public Function Wczytaj_Plik_do_DataTab_with_OpenFileDialog(_InitialDirectory As String, _Typ_Pliku As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format, _Kodowanie_Znakow As _Encoding_Enum, _Naglowki_kolumn As Boolean, _Separator_Kolumn_CSV As String, _arkusz_w_XLS As String, _Wersja_Demo_TOP As Integer) As DataTable
        Try
            Dim thrYourDataTable As DataTable = Nothing
            Dim OpenFileDialog1 As New OpenFileDialog
            Dim connStr As String
            Dim cn As OleDbConnection

            OpenFileDialog1.InitialDirectory = _InitialDirectory

            connStr = ""
            Select Case _Typ_Pliku
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                    OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
                    OpenFileDialog1.FileName = "*.xlsx"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV
                    OpenFileDialog1.Filter = "plik CSV|*.csv"
                    OpenFileDialog1.FileName = "*.csv"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT
                    OpenFileDialog1.Filter = "plik TXT|*.txt"
                    OpenFileDialog1.FileName = "*.txt"
                Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne
                    OpenFileDialog1.Filter = "wszystkie pliki|*.*"
                    OpenFileDialog1.FileName = "*.*"
            End Select

            Dim _Encoding As String = ""

            ' 65001 is the UTF-8 code page for the ACE provider. Any other choice leaves the
            ' provider's default.
            Select Case _Kodowanie_Znakow
                Case JK_CRC32_Module._Encoding_Enum._UTF8
                    _Encoding = "CharacterSet=65001"
                Case Else
                    _Encoding = ""
            End Select

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Try
                    Select Case _Typ_Pliku
                        Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                            ' HDR=YES is fixed for spreadsheets, so _Naglowki_kolumn applies only
                            ' to text files.
                            connStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & OpenFileDialog1.FileName & ";Extended Properties='Excel 12.0;HDR=YES;" & _Encoding & "';"
                            cn = New OleDbConnection(connStr)
                            cn.Open()
                            ' The sheet name is trimmed and stripped of $ and ] before $ is
                            ' appended, so Arkusz1 and Arkusz1$ both select [Arkusz1$]. The demo
                            ' build reads only the first _Wersja_Demo_TOP rows.
                            Dim sqlgetdata As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP " & _Wersja_Demo_TOP & " ", "") & " * FROM [" & _arkusz_w_XLS.Trim.Replace("$", "").Replace("]", "") & "$] "
                            Dim dtthr As New DataTable
                            Dim cmd As New OleDbCommand(sqlgetdata, cn)
                            Dim da As New OleDbDataAdapter(cmd)
                            da.Fill(dtthr)
                            da.Dispose()
                            cmd.Dispose()
                            cn.Close()
                            cn.Dispose()

                            thrYourDataTable = dtthr

                        Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne
                            Dim dtthr As New DataTable
                            Dim _malgo As System.Text.Encoding = System.Text.Encoding.Default

                            Select Case _Kodowanie_Znakow
                                Case JK_CRC32_Module._Encoding_Enum._Default
                                    _malgo = System.Text.Encoding.Default
                                Case JK_CRC32_Module._Encoding_Enum._UTF8
                                    _malgo = System.Text.Encoding.UTF8
                            End Select

                            ' With byte order mark detection on, a mark in the file overrides the
                            ' chosen encoding.
                            Using sr As New System.IO.StreamReader(OpenFileDialog1.FileName, _malgo, True)
                                ' An empty file yields a table with no columns rather than
                                ' Nothing.
                                If Not sr.EndOfStream Then
                                    Dim _Wiersz As String = sr.ReadLine()
                                    ' Splitting ignores quotes, so a separator inside a quoted
                                    ' value also splits it.
                                    Dim _Kolumny() As String = _Wiersz.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                    Dim dr As DataRow

                                    If _Naglowki_kolumn Then
                                        For Each _kol As String In _Kolumny
                                            If _kol.Trim <> "" Then
                                                ' Outer quotes are removed only when the name both
                                                ' starts and ends with one.
                                                If Mid(_kol, 1, 1) = """" And Mid(_kol, _kol.Length, 1) = """" Then
                                                    _kol = Mid(_kol, 2)
                                                    _kol = Mid(_kol, 1, _kol.Length - 1)
                                                End If
                                                If _kol.Trim = "" Then _kol = "Brak_Nazwy"
                                                ' Empty names become Brak_Nazwy and repeats get #01,
                                                ' #02 and so on. For example, the fields Kwota,
                                                ' Kwota and an empty one give Kwota, Kwota#01 and
                                                ' Brak_Nazwy.
                                                If dtthr.Columns.Contains(_kol) Then
                                                    Dim el As Integer = 1
                                                    Do While dtthr.Columns.Contains(_kol & "#" & Format(el, "00"))
                                                        el += 1
                                                    Loop
                                                    _kol = _kol & "#" & Format(el, "00")
                                                End If
                                            Else
                                                _kol = "Brak_Nazwy"
                                                If dtthr.Columns.Contains(_kol) Then
                                                    Dim el As Integer = 1
                                                    Do While dtthr.Columns.Contains(_kol & "#" & Format(el, "00"))
                                                        el += 1
                                                    Loop
                                                    _kol = _kol & "#" & Format(el, "00")
                                                End If
                                            End If
                                            Dim m1 As New DataColumn(_kol, GetType(String))
                                            dtthr.Columns.Add(m1)

                                        Next
                                    Else
                                        ' Without headers, columns are named col#001, col#002 and
                                        ' so on, and the first line is kept as data.
                                        Dim _Ilosc_kol As Integer = _Kolumny.Length
                                        Dim m1 As DataColumn

                                        For i = 1 To _Ilosc_kol
                                            m1 = New DataColumn("col#" & Format(i, "000"), GetType(String))
                                            dtthr.Columns.Add(m1)
                                        Next

                                        dr = dtthr.NewRow()
                                        For i = 1 To _Kolumny.Length
                                            dr("col#" & Format(i, "000")) = _Kolumny(i - 1)
                                        Next

                                        dtthr.Rows.Add(dr)
                                    End If

                                    ' The first line fixes the column count. A later line with
                                    ' more fields aborts the load, and one with fewer leaves the
                                    ' remaining columns as DBNull.
                                    Do While Not sr.EndOfStream
                                        _Wiersz = sr.ReadLine()
                                        _Kolumny = _Wiersz.Split(_Separator_Kolumn_CSV.Trim(" "c))
                                        dr = dtthr.NewRow()
                                        For i = 0 To _Kolumny.Length - 1
                                            dr(i) = _Kolumny(i)
                                        Next
                                        dtthr.Rows.Add(dr)
                                    Loop

                                End If
                                sr.Close()
                                sr.Dispose()
                            End Using

                            thrYourDataTable = dtthr

                        Case Else

                    End Select
                Catch ex As Exception
                    ' A read error is shown here and the function returns Nothing.
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                End Try
            End If

            Return thrYourDataTable
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku!" & "|||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Works like the dialog variant but loads a given path, with the same header, demo and error
    ''' rules.
    ''' </summary>
    Public Function Wczytaj_Plik_do_DataTab(_Nazwa_Pliku As String, _Typ_Pliku As JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format, _Kodowanie_Znakow As _Encoding_Enum, _Naglowki_kolumn As Boolean, _Separator_Kolumn_CSV As String, _arkusz_w_XLS As String, _Wersja_Demo_TOP As Integer) As DataTable
        Try
            Dim thrYourDataTable As DataTable = Nothing
            Dim connStr As String
            Dim cn As OleDbConnection

            connStr = ""
            Dim _Encoding As String = ""

            Select Case _Kodowanie_Znakow
                Case JK_CRC32_Module._Encoding_Enum._UTF8
                    _Encoding = "CharacterSet=65001"
                Case Else
                    _Encoding = ""
            End Select

            Try
                Select Case _Typ_Pliku
                    Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.XLS
                        connStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _Nazwa_Pliku & ";Extended Properties='Excel 12.0;HDR=YES;" & _Encoding & "';"
                        cn = New OleDbConnection(connStr)
                        cn.Open()
                        Dim sqlgetdata As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP " & _Wersja_Demo_TOP & " ", "") & " * FROM [" & _arkusz_w_XLS.Trim.Replace("$", "").Replace("]", "") & "$] "
                        Dim dtthr As New DataTable
                        Dim cmd As New OleDbCommand(sqlgetdata, cn)
                        Dim da As New OleDbDataAdapter(cmd)
                        da.Fill(dtthr)
                        da.Dispose()
                        cmd.Dispose()
                        cn.Close()
                        cn.Dispose()

                        thrYourDataTable = dtthr

                    Case JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.CSV, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.TXT, JK_Form_Mapowanie_Module.JK_Form_Mapowanie_Format.Inne
                        Dim dtthr As New DataTable
                        Dim _malgo As System.Text.Encoding = System.Text.Encoding.Default
                        Select Case _Kodowanie_Znakow
                            Case JK_CRC32_Module._Encoding_Enum._Default
                                _malgo = System.Text.Encoding.Default
                            Case JK_CRC32_Module._Encoding_Enum._UTF8
                                _malgo = System.Text.Encoding.UTF8
                        End Select

                        Using sr As New System.IO.StreamReader(_Nazwa_Pliku, _malgo, True)
                            If Not sr.EndOfStream Then
                                Dim _Wiersz As String = sr.ReadLine()
                                Dim _Kolumny() As String = _Wiersz.Split(_Separator_Kolumn_CSV.Trim(" "c))

                                Dim dr As DataRow
                                If _Naglowki_kolumn Then
                                    For Each _kol As String In _Kolumny
                                        If _kol.Trim <> "" Then
                                            If Mid(_kol, 1, 1) = """" And Mid(_kol, _kol.Length, 1) = """" Then
                                                _kol = Mid(_kol, 2)
                                                _kol = Mid(_kol, 1, _kol.Length - 1)
                                            End If
                                            If _kol.Trim = "" Then _kol = "Brak_Nazwy"
                                            If dtthr.Columns.Contains(_kol) Then
                                                Dim el As Integer = 1
                                                Do While dtthr.Columns.Contains(_kol & "#" & Format(el, "00"))
                                                    el += 1
                                                Loop
                                                _kol = _kol & "#" & Format(el, "00")
                                            End If
                                        Else
                                            _kol = "Brak_Nazwy"
                                            If dtthr.Columns.Contains(_kol) Then
                                                Dim el As Integer = 1
                                                Do While dtthr.Columns.Contains(_kol & "#" & Format(el, "00"))
                                                    el += 1
                                                Loop
                                                _kol = _kol & "#" & Format(el, "00")
                                            End If
                                        End If
                                        Dim m1 As New DataColumn(_kol, GetType(String))
                                        dtthr.Columns.Add(m1)

                                    Next
                                Else
                                    Dim _Ilosc_kol As Integer = _Kolumny.Length
                                    Dim m1 As DataColumn

                                    For i = 1 To _Ilosc_kol
                                        m1 = New DataColumn("col#" & Format(i, "000"), GetType(String))
                                        dtthr.Columns.Add(m1)
                                    Next

                                    dr = dtthr.NewRow()
                                    For i = 1 To _Kolumny.Length
                                        dr("col#" & Format(i, "000")) = _Kolumny(i - 1)
                                    Next

                                    dtthr.Rows.Add(dr)
                                End If

                                Do While Not sr.EndOfStream
                                    _Wiersz = sr.ReadLine()
                                    _Kolumny = _Wiersz.Split(_Separator_Kolumn_CSV.Trim(" "c))
                                    dr = dtthr.NewRow()
                                    For i = 1 To _Kolumny.Length
                                        dr(i - 1) = _Kolumny(i - 1)
                                    Next
                                    dtthr.Rows.Add(dr)
                                Loop

                            End If
                            sr.Close()
                            sr.Dispose()
                        End Using

                        thrYourDataTable = dtthr

                    Case Else

                End Select
            Catch ex As Exception
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            End Try


            Return thrYourDataTable
        Catch ex As Exception
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", "Sprawdź czy jest wybrany prawidłowy Typ pliku!" & "|||" & ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Reads a delimited file through the ACE text driver, where _Path is the folder and _FileName
    ''' the table name. A progress window shows meanwhile. Returns an empty table, not Nothing, on
    ''' error.
    ''' </summary>
    Public Function Wczytaj_plik_CSV(_Form As Form_Pusta, _Path As String, _FileName As String, _Delimited As Char, _TextDelimiter As String, _Warunek_SQL As String, _UTF8 As Boolean, Czy_Sa_Naglowki_Kolumn As Boolean) As DataTable
        Dim oo1 As New JK_Progress
        JK_Progres_Pokaz_Center_Form(_Form, oo1)
        Try
            Dim _DB As New DataTable
            ' IMEX=1 makes mixed-type columns read as text. TextDelimiter is added only when
            ' given, and CharacterSet=65001 only for UTF-8.
            Dim connStr As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _Path & ";Extended Properties='Text;" & IIf(_TextDelimiter.Trim <> "", "TextDelimiter=" & _TextDelimiter, "") & ";HDR=" & IIf(Czy_Sa_Naglowki_Kolumn, "Yes", "No") & ";IMEX=1;FORMAT=Delimited(" & _Delimited & ")" & IIf(_UTF8, ";CharacterSet=65001", "") & "'"
            ' _Warunek_SQL is appended as the WHERE clause text as is. The demo build takes only
            ' 10 rows.
            Dim sqlgetdata As String = "SELECT " & IIf(_Czy_Wersja_Demo, " TOP  10 ", "") & " * FROM [" & _FileName & "] " & IIf(_Warunek_SQL.Trim <> "", " where " & _Warunek_SQL, "")
            Dim cn As OleDbConnection
            cn = New OleDbConnection(connStr)
            cn.Open()
            Dim cmd As New OleDbCommand(sqlgetdata, cn)
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(_DB)
            da.Dispose()
            cmd.Dispose()
            cn.Close()
            cn.Dispose()

            Wczytaj_plik_CSV_KorektaDanych(_DB)

            JK_Progres_Ukryj(oo1)
            Application.DoEvents()
            Return _DB
        Catch ex As Exception
            JK_Progres_Ukryj(oo1)
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Return New DataTable

        End Try
    End Function

    Private Sub Wczytaj_plik_CSV_KorektaDanych(ByRef _DataTable As DataTable)

    End Sub
    Public Function Wczytaj_Plik_EPP(_Form As Object, _Button_Zapisz As Button, _Rodzaj_Dokumentu As _Rodzaje_Dokumentow) As ArrayList
        Dim _dt1 As New ArrayList

        ' The button stays disabled until a file parses, so a cancelled dialog or a failed parse
        ' leaves it disabled.
        _Button_Zapisz.Text = "Rozpocznij import"
        _Button_Zapisz.Enabled = False

        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "Plik EPP|*.epp"
        OpenFileDialog1.FileName = "*.epp"

        Dim _Table_Rodzajow_Dokumentow_1 As New ArrayList
        Dim _Table_Przychodowe As New ArrayList
        Dim _Table_Rozchodowe As New ArrayList
        Dim _Table_Kasowe As New ArrayList
        Dim _Table_Bankowe As New ArrayList

        ' Each setting holds symbols separated by semicolons. The quoted key text is the lookup
        ' name, so changing its wording reads a different setting.
        _Table_Przychodowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe kasowe <KP;KP1;KP2>", False).ToString.Trim.Split(";"))
        _Table_Przychodowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe bankowe <BP;BP1;BP2>", False).ToString.Trim.Split(";"))

        _Table_Rozchodowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe kasowe <KW;KW1;KW2>", False).ToString.Trim.Split(";"))
        _Table_Rozchodowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe bankowe <BW;BW1;BW2>", False).ToString.Trim.Split(";"))


        _Table_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe kasowe <KP;KP1;KP2>", False).ToString.Trim.Split(";"))
        _Table_Kasowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe kasowe <KW;KW1;KW2>", False).ToString.Trim.Split(";"))

        _Table_Bankowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty przychodowe bankowe <BP;BP1;BP2>", False).ToString.Trim.Split(";"))
        _Table_Bankowe.AddRange(Rejestr_Odczytaj("Importuj dokumenty rozchodowe bankowe <BW;BW1;BW2>", False).ToString.Trim.Split(";"))

        ' The union of incoming and outgoing symbols decides which sections are kept. The incoming
        ' list alone later decides each document's direction.
        _Table_Rodzajow_Dokumentow_1.AddRange(_Table_Przychodowe)
        _Table_Rodzajow_Dokumentow_1.AddRange(_Table_Rozchodowe)

        oo()

        Dim oo1 As New JK_Progress
        Dim _Magazyn_Zrodlowy As String = ""

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            JK_Progres_Pokaz_Center_Form(_Form, oo1)
            Try
                Dim _NaglowekDokumentu() As String
                ' The temp copy is read and written with the same Windows-1250 code page, so
                ' non-ASCII characters round-trip through the rewrite.
                Dim _Kodowanie As System.Text.Encoding = System.Text.Encoding.GetEncoding("Windows-1250")
                Dim objReader As New System.IO.StreamReader(OpenFileDialog1.FileName, _Kodowanie)
                Dim strLine As String
                Dim _Towary_Zrodla As New ArrayList
                Dim _Towary_Linia As New ArrayList
                Dim _Towary_Tabela As New ArrayList

                strLine = objReader.ReadToEnd()
                ' The rewritten copy goes to the temp folder under the picked file's name plus
                ' _tmp and replaces any earlier copy.
                Dim tmp As New System.IO.StreamWriter(System.IO.Path.GetTempPath() & OpenFileDialog1.SafeFileName & "_tmp", False, _Kodowanie)

                ' Element 0 is the text before the first [NAGLOWEK]. Each later element is one
                ' header followed, after [ZAWARTOSC], by that document's rows.
                Dim _Sekcje As String() = strLine.Split(New String() {"[NAGLOWEK]"}, StringSplitOptions.None)
                tmp.WriteLine(_Sekcje(0))
                tmp.Flush()
                For i_sekcje As Integer = 1 To _Sekcje.Length - 2
                    Dim _Sekcja As String() = _Sekcje(i_sekcje).Split(New String() {"[ZAWARTOSC]"}, StringSplitOptions.None)
                    Try
                        ' A section is copied only when its first header field, without quotes,
                        ' matches one of the configured symbols exactly. List entries are not
                        ' trimmed, so a space after a semicolon in the stored value prevents a
                        ' match. A section that throws here is dropped without a message.
                        If _Table_Rodzajow_Dokumentow_1.IndexOf(_Sekcja(0).Replace("""", "").Split(",")(0).Trim) > -1 Then
                            ' The header is flattened to one line because the reader takes it with
                            ' a single ReadLine.
                            tmp.WriteLine(vbNewLine & "[NAGLOWEK]" & vbNewLine & _Sekcja(0).Replace(vbNewLine, " ").Replace(vbCr, "").Replace(vbLf, ""))

                            If _Sekcja.Length > 1 Then
                                ' The leading newline leaves one blank line between the header and
                                ' [ZAWARTOSC], and the reader skips exactly one line there.
                                ' _Sekcja(1) keeps its own line breaks, so rows follow on separate
                                ' lines and the first empty line ends them.
                                tmp.WriteLine(vbNewLine & "[ZAWARTOSC]" & _Sekcja(1))
                            Else
                                tmp.WriteLine(vbNewLine & "[ZAWARTOSC]")
                            End If

                            tmp.Flush()

                        End If
                    Catch ex As Exception
                    End Try
                Next
                tmp.Flush()
                tmp.Close()

                objReader = New System.IO.StreamReader(System.IO.Path.GetTempPath() & OpenFileDialog1.SafeFileName & "_tmp", _Kodowanie)

                Try
                    ' Items 11 and 12 (zero-based) of the comma split of the whole file, with
                    ' quotes removed, form the source warehouse as [item 11] item 12, for example
                    ' [M1] Store. A file with fewer fields leaves it empty.
                    _Magazyn_Zrodlowy = "[" & strLine.Split(",")(11).Replace("""", "") & "] " & strLine.Split(",")(12).Replace("""", "")
                Catch ex As Exception
                    oo()

                End Try

                ' The second line of the temp copy is the description line taken from the text
                ' before the first [NAGLOWEK].
                strLine = objReader.ReadLine
                strLine = objReader.ReadLine

                Dim _nagl As String() = strLine.ToString.Split(",")
                ' Order matters: the decoders read item 0 as the source program name and item 1 as
                ' the format version. Item 1 comes from field 0 of the line and item 2 from field
                ' 1.
                _NaglowekDokumentu = {_nagl(3).Replace("""", ""), _nagl(0).Replace("""", ""), _nagl(1).Replace("""", "")}

                strLine = objReader.ReadLine

                Do
                    strLine = objReader.ReadLine
                    If IsNothing(strLine) Then Exit Do
                    If strLine = "[NAGLOWEK]" Then

                        strLine = objReader.ReadLine
                        ' This is split before the rewrite and is used only to test the section
                        ' name further down.
                        Dim _nagl1 As String() = strLine.ToString.Split(",")
                        ' Rewrites the header so every comma inside quoted text becomes a space
                        ' and all quotes go. This lets the decoders split on commas at fixed field
                        ' indexes. Example: "FS",1,"Nowak, Jan",5 becomes FS,1,Nowak  Jan,5, with
                        ' a trailing comma.
                        strLine = strLine.ToString.Replace(","",""", """,""")
                        ' A comma next to a quote turns into #, so each quoted value becomes its
                        ' own piece after the split on #. A # already in the line also acts as a
                        ' break and comes back as a comma.
                        strLine = strLine.ToString.Replace(""",", """#").Replace(",""", "#""")
                        Dim _data As String() = strLine.ToString.Split("#")
                        strLine = ""
                        For Each _in In _data
                            ' Only a piece holding both a quote and a comma is a quoted value with
                            ' inner commas. Unquoted runs such as 1,2 keep their commas.
                            If InStr(_in, """") > 0 And InStr(_in, ",") > 0 Then
                                _in = _in.Replace(",", " ")
                            End If
                            strLine = strLine & _in & ","
                        Next
                        strLine = strLine.ToString.Replace("""", "")
                        ' Each document is stored as {normalized header, list of content rows}.
                        ' The decoders read only item 0.
                        _Towary_Linia.Add(New Object() {strLine, New ArrayList})

                        ' Skips the blank line written between the header and [ZAWARTOSC]. End of
                        ' file here ends parsing.
                        strLine = objReader.ReadLine
                        If IsNothing(strLine) Then Exit Do

                        Do
                            strLine = objReader.ReadLine

                            If IsNothing(strLine) Then Exit Do
                            If strLine = "[ZAWARTOSC]" Then
                                Do
                                    strLine = objReader.ReadLine
                                    If IsNothing(strLine) Then Exit Do
                                    If strLine <> "" Then
                                        _Towary_Tabela.Add(strLine)
                                    Else
                                        ' Rows are attached only when an empty line closes the
                                        ' block. If the file ends first, the document keeps its
                                        ' empty row list.
                                        _Towary_Linia(_Towary_Linia.Count - 1)(1) = _Towary_Tabela
                                        _Towary_Tabela = New ArrayList
                                        Exit Do
                                    End If
                                Loop
                            End If

                            If strLine = "" Then Exit Do

                        Loop

                        If _nagl1(0).Replace("""", "") = "TOWARY" Then

                            _Towary_Zrodla.Add(New Object() {strLine, New ArrayList})

                            strLine = objReader.ReadLine
                            If IsNothing(strLine) Then Exit Do

                            Do
                                strLine = objReader.ReadLine

                                If IsNothing(strLine) Then Exit Do
                                If strLine = "[ZAWARTOSC]" Then
                                    Do
                                        strLine = objReader.ReadLine
                                        If IsNothing(strLine) Then Exit Do
                                        If strLine <> "" Then
                                            _Towary_Tabela.Add(strLine)
                                        Else
                                            _Towary_Zrodla(_Towary_Zrodla.Count - 1)(1) = _Towary_Tabela
                                            _Towary_Tabela = New ArrayList
                                            Exit Do
                                        End If
                                    Loop
                                End If

                                If strLine = "" Then Exit Do

                            Loop
                        End If
                    End If
                Loop


                objReader.Close()
                tmp.Close()

                Select Case _Rodzaj_Dokumentu
                    Case JK_Struktury._Rodzaje_Dokumentow.KasoweBankowe
                        ' _Form is late-bound and must expose ComboBox_Rejestr. A selected value
                        ' of 1 passes True for _Czy_Bankowe.
                        _dt1.Add(New Object() {"Dokumenty", Dekoduj_Dane_EPP_KB(_Towary_Linia, (IIf(_Form.ComboBox_Rejestr.SelectedValue = 1, True, False)), _NaglowekDokumentu, _Table_Przychodowe)})
                        oo()
                    Case JK_Struktury._Rodzaje_Dokumentow.Handlowe
                    Case JK_Struktury._Rodzaje_Dokumentow.Magazynowe
                    Case Else
                        _dt1.Add(New Object() {"Dokumenty", Dekoduj_Dane_EPP_Dokumenty_EDK(_Towary_Linia, _NaglowekDokumentu, _Magazyn_Zrodlowy, _Table_Przychodowe)})
                End Select

                ' The count covers every parsed header, including documents the decoder later
                ' logged as errors.
                _Button_Zapisz.Text = "Rozpocznij import, liczba dokumentów: " & _Towary_Linia.Count
                _Button_Zapisz.Refresh()
                _Button_Zapisz.Enabled = True
                Application.DoEvents()
            Catch ex As Exception
                JK_Progres_Ukryj(oo1)
                JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Błąd", ex.Message, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                _Button_Zapisz.Text = "Rozpocznij import"
            End Try
            Try
                ' The temp copy is removed after both success and failure. A delete error is
                ' ignored.
                If IO.File.Exists(System.IO.Path.GetTempPath() & OpenFileDialog1.SafeFileName & "_tmp") Then IO.File.Delete(System.IO.Path.GetTempPath() & OpenFileDialog1.SafeFileName & "_tmp")
            Catch ex As Exception
            End Try

            JK_Progres_Ukryj(oo1)
        End If

        Return _dt1
    End Function

    ''' <summary>
    ''' Turns each parsed document header into a Dokument_EDK_Class entry. typ_pliku_EPP holds the
    ''' source name and version, and _Przychodowe lists the symbols booked as income. Returns
    ''' Nothing if an error escapes the per-document handler.
    ''' </summary>
    Private Function Dekoduj_Dane_EPP_Dokumenty_EDK(_tbl_Faktury As ArrayList, typ_pliku_EPP As String(), _Magazyn_Z As String, _Przychodowe As ArrayList) As Dokumenty_EDK_Class
        Try
            Dim _Cecha As Integer()
            Dim _Podatek As Integer()
            Dim pod As Integer()

            ' A version outside the listed cases shows a warning and decoding continues. An
            ' unlisted source gets no warning.
            Select Case typ_pliku_EPP(0)
                Case "IAI-Shop.com", "IdoSell Shop"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.1"
                            _Cecha = {13, 17, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {15, 16, 17}

                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" & "Plik pochodzi z IAI-Shop / IdoSell Shop  " & "wersja " & typ_pliku_EPP(1) & "|" & "|Wersja ta nie była testowana z aplikacją!|" & "Podczas importu mogą wystąpić nieprawidłowości odczytu danych." & "||" & "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@firma.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {15, 16, 17}
                    End Select
                Case "Subiekt GT", "Kancelaria Komornika - VAT", "Pakiet firmy InsERT", "Nexo", "PYXIS"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.4", "1.05.1"
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {1, 2, 3}

                        Case "1.04", "1.05", "1.08"
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {57}
                            pod = {15, 16, 17}

                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" & "Plik pochodzi z Subiekta GT wersja " & typ_pliku_EPP(1) & "|" & "|Wersja ta nie była testowana z aplikacją!|" & "Podczas importu mogą wystąpić nieprawidłowości odczytu danych." & "||" & "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@firma.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {1, 2, 3}
                    End Select
                Case Else

            End Select

            Dim _Faktura As New Dokumenty_EDK_Class

            If _tbl_Faktury.Count > 0 Then
                Form_Status_Dodaj_Opis("Liczba dokumentów do odczytania: " & _tbl_Faktury.Count, False, "", False, False)
                If _Czy_Wersja_Demo = True Then
                    Form_Status_Dodaj_Opis("#CWersja DEMO odczytuje max 10 dokumentów.", False, "", False, False)
                End If

                Dim _dekodowanie1 As String() = Nothing

                For Each _linia As Object In _tbl_Faktury
                    ' Apostrophes and quotes are dropped and the line is split on commas. This
                    ' relies on inner commas having been turned into spaces when the file was
                    ' read.
                    _dekodowanie1 = _linia(0).ToString.Replace("'", "").Replace("""", "").Split(",")

                    Application.DoEvents()
                    Try
                        Dim _Podmiot As New Dokumenty_EDK_Class.Dokument_EDK_Class
                        ' Field 17, with dashes and spaces removed, feeds both the tax number
                        ' split and the contractor code. For example, PL 123-456 becomes PL123456.
                        _Podmiot.Podmiot.NIP_rozbij_na_NIP_i_kraj(_dekodowanie1(17).Trim.Replace("-", "").Replace(" ", "").Trim)
                        _Podmiot.Podmiot.Kod = _dekodowanie1(17).Trim.Replace("-", "").Replace(" ", "").Trim
                        _Podmiot.Podmiot.Nazwa_rozbij_na_123(_dekodowanie1(13))
                        _Podmiot.Podmiot.Adres.TypAdresu = Adresy_Class.Adres._TypAdresu.Podstawowy
                        _Podmiot.Podmiot.Adres.KodPocztowy = _dekodowanie1(15)
                        _Podmiot.Podmiot.Adres.Miasto = _dekodowanie1(14)
                        _Podmiot.Podmiot.Adres.Ulica = _dekodowanie1(16)

                        ' The document number is the symbol plus field 6, so FS and 15/A give FS
                        ' 15/A.
                        _Podmiot.NrDokumentu = _dekodowanie1(0).ToString.Trim & " " & _dekodowanie1(6).ToString.Trim


                        _Podmiot.Magazyn_Zrodlowy = _Magazyn_Z
                        _Podmiot.Magazyn_Docelowy = _dekodowanie1(10).ToString.Trim

                        'sprawdz czy to zakupowy czy sprzedazowy
                        If _Przychodowe.IndexOf(_dekodowanie1(0).ToString.Trim) = -1 Then
                            ' Any symbol missing from the incoming list, including an unknown one,
                            ' is booked as costs.
                            _Podmiot.TypRejestru = Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Koszty
                            _Podmiot.Rejestr = "KOSZTY"
                        Else
                            _Podmiot.TypRejestru = Dokumenty_EDK_Class.Dokument_EDK_Class._TypRejestru.Przychody
                            _Podmiot.Rejestr = "PRZYCHODY"
                        End If

                        Try
                            ' The first 8 characters of the field are read as a number and shown
                            ' as 0000-00-00, so 12345678 becomes 1234-56-78. The entry and
                            ' operation dates both come from field 22, and the issue date from
                            ' field 21. A bad value is logged and the document is still added
                            ' without dates.
                            _Podmiot.DataZapisu = Format((CInt(Mid(_dekodowanie1(22).ToString.Trim, 1, 8))), "0000-00-00")
                            _Podmiot.DataOperacji = Format((CInt(Mid(_dekodowanie1(22).ToString.Trim, 1, 8))), "0000-00-00")
                            _Podmiot.DataWystawienia = Format((CInt(Mid(_dekodowanie1(21).ToString.Trim, 1, 8))), "0000-00-00")
                        Catch ex As Exception
                            Form_Status_Dodaj_Opis("#CBłąd daty! => " & _linia(0).ToString, False, "", False, False)
                        End Try

                        _Podmiot.Platnosci = 0
                        If _Podmiot.Platnosci = 1 Then
                            _Podmiot.FormaPlatnosci = JK_OPT_Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa='gotówka'")
                        End If

                        ' The dot becomes a comma before conversion, so parsing needs a current
                        ' culture with a comma decimal separator. Under such a culture, 123.45
                        ' becomes 123,45 and then 123.45.
                        _Podmiot.Kwota = CType(_dekodowanie1(30).ToString.Trim.Replace(".", ","), Double)
                        _Faktura.AddNew(_Podmiot)
                        oo()

                    Catch ex As Exception
                        ' A failing document is logged with its raw header and skipped, and the
                        ' rest continue.
                        If Not IsNothing(ex.InnerException) Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message & vbNewLine & _linia(0).ToString, False, "", False, False)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & _linia(0).ToString, False, "", False, False)
                        End If
                    End Try
                Next
                Application.DoEvents()

            End If

            Return _Faktura
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("Błąd!", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try
        Return Nothing
    End Function
    Private Function Dekoduj_Dane_EPP_Towary(_tbl_Towary As ArrayList) As Towary_Class

    End Function
    ''' <summary>
    ''' Turns each parsed cash or bank document header into a ZapisKB entry. Symbols in _Przychodowe
    ''' become incoming. Returns Nothing if an error escapes the per-document handler.
    ''' </summary>
    Private Function Dekoduj_Dane_EPP_KB(_tbl_KB As ArrayList, _Czy_Bankowe As Boolean, typ_pliku_EPP As String(), _Przychodowe As ArrayList) As ZapisyKB_Class
        Try
            Dim _Cecha As Integer()
            Dim _Podatek As Integer()
            Dim pod As Integer()

            Select Case typ_pliku_EPP(0)
                Case "IAI-Shop.com", "IdoSell Shop"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.1"
                            _Cecha = {13, 17, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {15, 16, 17}

                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" & "Plik pochodzi z IAI-Shop / IdoSell Shop  " & "wersja " & typ_pliku_EPP(1) & "|" & "|Wersja ta nie była testowana z aplikacją!|" & "Podczas importu mogą wystąpić nieprawidłowości odczytu danych." & "||" & "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@firma.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {15, 16, 17}
                    End Select
                Case "Subiekt GT", "Kancelaria Komornika - VAT", "Pakiet firmy InsERT", "Nexo", "PYXIS"
                    Select Case typ_pliku_EPP(1)
                        Case "1.05.4", "1.05.1"
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {1, 2, 3}

                        Case "1.04", "1.05", "1.08"
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {57}
                            pod = {15, 16, 17}

                        Case Else
                            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "Uwaga!", "|" & "Plik pochodzi z Subiekta GT wersja " & typ_pliku_EPP(1) & "|" & "|Wersja ta nie była testowana z aplikacją!|" & "Podczas importu mogą wystąpić nieprawidłowości odczytu danych." & "||" & "Aby dostosować aplikację do tej wersji pliku, prześlij przykładowy plik na adres aplikacje@firma.example", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                            _Cecha = {13, 11, 6, 22, 21, 33, 34, 7}
                            _Podatek = {33}
                            pod = {1, 2, 3}
                    End Select
                Case Else

            End Select

            Dim _KBD As New ZapisyKB_Class

            If _tbl_KB.Count > 0 Then
                Form_Status_Dodaj_Opis("Liczba dokumentów do odczytania: " & _tbl_KB.Count, False, "", False, False)
                If _Czy_Wersja_Demo = True Then
                    Form_Status_Dodaj_Opis("#CWersja DEMO odczytuje max 10 dokumentów.", False, "", False, False)
                End If

                Dim _dekodowanie1 As String() = Nothing

                For Each _linia As Object In _tbl_KB
                    ' The line is split the same way as in the EDK decoder, but the field
                    ' positions differ.
                    _dekodowanie1 = _linia(0).ToString.Replace("'", "").Replace("""", "").Split(",")

                    Application.DoEvents()
                    Try
                        Dim _Kontrahent As New ZapisyKB_Class.ZapisKB
                        _Kontrahent.Typ = 1
                        _Kontrahent.SymbolDokumentu = _dekodowanie1(0)
                        ' Field 12, cleaned the same way, supplies both the tax number and the
                        ' contractor code.
                        _Kontrahent.Podmiot.NIP_rozbij_na_NIP_i_kraj(_dekodowanie1(12).Trim.Replace("-", "").Replace(" ", "").Trim)
                        _Kontrahent.Podmiot.Kod = _dekodowanie1(12).Trim.Replace("-", "").Replace(" ", "").Trim
                        _Kontrahent.Podmiot.Nazwa_rozbij_na_123(_dekodowanie1(8) & "")
                        _Kontrahent.Podmiot.Adres.TypAdresu = Adresy_Class.Adres._TypAdresu.Podstawowy
                        _Kontrahent.Podmiot.Adres.KodPocztowy = _dekodowanie1(10)
                        _Kontrahent.Podmiot.Adres.Miasto = _dekodowanie1(9)
                        _Kontrahent.Podmiot.Adres.Ulica = _dekodowanie1(11)

                        _Kontrahent.NumerObcy = _dekodowanie1(3).ToString.Trim

                        'sprawdz czy to zakupowy czy sprzedazowy
                        If _Przychodowe.IndexOf(_dekodowanie1(0).ToString.Trim) = -1 Then
                            ' Symbols not in the incoming list are treated as outgoing.
                            _Kontrahent.Kierunek = ZapisyKB_Class.ZapisKB._Kierunek.Rozchod
                        Else
                            _Kontrahent.Kierunek = ZapisyKB_Class.ZapisKB._Kierunek.Przychod
                        End If

                        Try
                            ' Follows the same 8-digit date rule as the EDK decoder, reading field
                            ' 4. A bad value is logged and the entry is kept.
                            _Kontrahent.DataDok = Format((CInt(Mid(_dekodowanie1(4).ToString.Trim, 1, 8))), "0000-00-00")
                        Catch ex As Exception
                            Form_Status_Dodaj_Opis("#CBłąd daty! => " & _linia(0).ToString, False, "", False, False)
                        End Try

                        _Kontrahent.FormaPlatnosci = _dekodowanie1(33)

                        ' Only the exact symbols KP and KW, in any case, skip the account number.
                        ' Every other symbol needs field 52, and a line with fewer fields makes
                        ' this document fail and be logged.
                        If (_Kontrahent.SymbolDokumentu.Trim.ToUpper <> "KP") And (_Kontrahent.SymbolDokumentu.Trim.ToUpper <> "KW") Then
                            _Kontrahent.RachunekNr = _dekodowanie1(52).Trim.Replace(" ", "")
                        Else
                            _Kontrahent.RachunekNr = ""
                        End If

                        _Kontrahent.Waluta = _dekodowanie1(46)

                        ' Kwota and KwotaSys get the same value from field 42, under the same
                        ' culture rule as for EDK amounts.
                        _Kontrahent.Kwota = CType(_dekodowanie1(42).ToString.Trim.Replace(".", ","), Double)
                        _Kontrahent.KwotaSys = CType(_dekodowanie1(42).ToString.Trim.Replace(".", ","), Double)

                        _Kontrahent.Kategoria = _dekodowanie1(34)
                        _Kontrahent.Opis = _dekodowanie1(36)

                        _KBD.AddNew(_Kontrahent)
                        oo()

                    Catch ex As Exception
                        If Not IsNothing(ex.InnerException) Then
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message & vbNewLine & _linia(0).ToString, False, "", False, False)
                        Else
                            Form_Status_Dodaj_Opis("#CBłąd generowania zapisu EDK! " & vbNewLine & ex.Message & vbNewLine & _linia(0).ToString, False, "", False, False)
                        End If
                    End Try
                Next
                Application.DoEvents()
            End If





            Return _KBD
        Catch ex As Exception
            _Bledy_Obsluga_Komunikatow_Catch("Błąd!", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
        End Try
        Return Nothing
    End Function
End Module
