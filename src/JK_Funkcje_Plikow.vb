' Reads tabular data from files and copies directory trees. JK_Plik_CSV_to_array parses delimited
' text into an ArrayList of string arrays, and JK_Plik_CSV_to_DataTable builds on it, using the
' first kept record as column names and every later record as a row. Excel sheets are read on a
' separate path, through the ACE OLE DB provider and a generated SELECT. Kopiuj_Folder recurses
' into subdirectories and overwrites files that already exist. The readers pump the Windows
' message loop while they work and report problems through message windows instead of throwing.
Imports Microsoft.VisualBasic.FileIO
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Reflection
Imports System.Windows.Forms
Imports System.String
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary


Public Module JK_Funkcje_Plikow
    Public Sub Kopiuj_Folder(_SourcePath As String, _DestinationPath As String)
        If Not Directory.Exists(_DestinationPath) Then
            Directory.CreateDirectory(_DestinationPath)
        End If
        ' Each file name below is appended directly to the path returned by JK_LastChar, with no
        ' separator added, so the order matters: the destination is created first and adjusted
        ' only after that.
        _DestinationPath = JK_LastChar(_DestinationPath, "\")

        For Each filename As String In Directory.GetFiles(_SourcePath, "*.*")
            ' The last segment after splitting on a backslash is the bare file name, so
            ' "C:\a\b.txt" is copied to the destination as "b.txt". The True flag replaces any
            ' file that is already there.
            Dim _Tmp_Filename = filename.Split("\")
            File.Copy(filename, _DestinationPath & _Tmp_Filename(_Tmp_Filename.Length - 1), True)
        Next filename
        Dim SubDirectory As String() = Directory.GetDirectories(_SourcePath)
        For Each dir As String In SubDirectory
            Dim _tmp_dir = dir.Split("\")
            ' A directory path with no backslash has only one segment, so both branches use the
            ' final segment as the new subfolder name.
            If _tmp_dir.Length > 1 Then
                Kopiuj_Folder(dir, _DestinationPath & _tmp_dir(_tmp_dir.Length - 1))
            Else
                Kopiuj_Folder(dir, _DestinationPath & _tmp_dir(0))
            End If

        Next dir

    End Sub
    ''' <summary>
    ''' Wczytuje Plik CSV do DataTable
    ''' </summary>
    ''' <param name="_Path"></param>
    ''' <param name="_Encoding">Kodowanie pliku</param>
    ''' <param name="_HasFieldsEnclosedInQuotes"></param>
    ''' <param name="_Delimiters"></param>
    ''' <param name="_TrimWhiteSpace"></param>
    ''' <param name="_Zamieniaj_LineFeed_na">Definiuje znak, na który mają być zamienione znaki Enter</param>
    ''' <param name="_Kontrola_Pustego_Rekordu_Nr_Kolumny">Numer kolumny, na której program ma sprawdzić czy rekord nie jest pusty</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function JK_Plik_CSV_to_DataTable(_Path As String, Optional _Encoding As JK_CRC32_Module._Encoding_Enum = JK_CRC32_Module._Encoding_Enum._UTF8, Optional _HasFieldsEnclosedInQuotes As Boolean = True, Optional _Delimiters As String = ",", Optional _TrimWhiteSpace As Boolean = True, Optional _Zamieniaj_LineFeed_na As String = Nothing, Optional _Kontrola_Pustego_Rekordu_Nr_Kolumny As Integer = 0, Optional _Pobieraj_Tylko_Nazwy_Kolumn As Boolean = False) As Data.DataTable
        Dim _Out As New DataTable
        Dim _ArrayList As ArrayList = JK_Plik_CSV_to_array(_Path, _Encoding, _HasFieldsEnclosedInQuotes, _Delimiters, _TrimWhiteSpace, _Zamieniaj_LineFeed_na, _Kontrola_Pustego_Rekordu_Nr_Kolumny, _Pobieraj_Tylko_Nazwy_Kolumn)
        _Out.BeginLoadData()
        ' Column names come from the first record. That record must exist, so an empty file fails
        ' here. Duplicate names make Columns.Add throw.
        For Each _Nazwa_Kolumny As String In DirectCast(_ArrayList(0), IEnumerable)
            _Out.Columns.Add(New DataColumn With {.ColumnName = _Nazwa_Kolumny})
        Next
        _Out.AcceptChanges()
        For _i = 1 To _ArrayList.Count - 1
            Dim newRow As DataRow = _Out.NewRow
            ' Fields are copied by position for each header column. Every later record needs at
            ' least as many fields as the header, and any extra fields are dropped. With
            ' _Pobieraj_Tylko_Nazwy_Kolumn set, only the header is read, so the table gets columns
            ' but no rows.
            For _ii = 0 To _Out.Columns.Count - 1
                newRow(_ii) = _ArrayList(_i)(_ii)
            Next
            _Out.Rows.Add(newRow)
        Next

        _Out.EndLoadData()

        Return _Out
    End Function
    ''' <summary>
    ''' Wczytuje Plik CSV do Arraylist
    ''' </summary>
    ''' <param name="_Path"></param>
    ''' <param name="_Encoding">Kodowanie pliku</param>
    ''' <param name="_HasFieldsEnclosedInQuotes"></param>
    ''' <param name="_Delimiters"></param>
    ''' <param name="_TrimWhiteSpace"></param>
    ''' <param name="_Zamieniaj_LineFeed_na">Definiuje znak, na który mają być zamienione znaki Enter</param>
    ''' <param name="_Kontrola_Pustego_Rekordu_Nr_Kolumny">Numer kolumny, na której program ma sprawdzić czy rekord nie jest pusty</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function JK_Plik_CSV_to_array(_Path As String, Optional _Encoding As JK_CRC32_Module._Encoding_Enum = JK_CRC32_Module._Encoding_Enum._UTF8, Optional _HasFieldsEnclosedInQuotes As Boolean = True, Optional _Delimiters As String = ",", Optional _TrimWhiteSpace As Boolean = True, Optional _Zamieniaj_LineFeed_na As String = Nothing, Optional _Kontrola_Pustego_Rekordu_Nr_Kolumny As Integer = 0, Optional _Pobieraj_Tylko_Nazwy_Kolumn As Boolean = False) As ArrayList
        Dim _Wariant As Encoding
        Dim _Out As New ArrayList
        ' Encoding.Default stays in effect for any enum value that no Case below matches.
        _Wariant = System.Text.Encoding.Default
        Select Case _Encoding
            Case JK_CRC32_Module._Encoding_Enum._ASCII
                _Wariant = System.Text.Encoding.ASCII
            Case JK_CRC32_Module._Encoding_Enum._BigEndianUnicode
                _Wariant = System.Text.Encoding.BigEndianUnicode
            Case JK_CRC32_Module._Encoding_Enum._Default
                _Wariant = System.Text.Encoding.Default
            Case JK_CRC32_Module._Encoding_Enum._Unicode
                _Wariant = System.Text.Encoding.Unicode
            Case JK_CRC32_Module._Encoding_Enum._UTF32
                _Wariant = System.Text.Encoding.UTF32
            Case JK_CRC32_Module._Encoding_Enum._UTF7
                _Wariant = System.Text.Encoding.UTF7
            Case JK_CRC32_Module._Encoding_Enum._UTF8
                _Wariant = System.Text.Encoding.UTF8
        End Select
        Dim _Kontrola As Integer = -1
        ' The parameter is an Integer, so IsNothing is False for every value and _Kontrola always
        ' takes the passed number. With the default of 0, records whose first field is blank are
        ' dropped. Passing -1 keeps every record.
        If Not IsNothing(_Kontrola_Pustego_Rekordu_Nr_Kolumny) Then
            _Kontrola = _Kontrola_Pustego_Rekordu_Nr_Kolumny
        End If
        ' The third argument turns on byte-order-mark detection, so a BOM in the file can override
        ' the chosen encoding.
        Using MyReader As New TextFieldParser(_Path, _Wariant, True)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.Delimiters = New String() {_Delimiters}
            MyReader.HasFieldsEnclosedInQuotes = _HasFieldsEnclosedInQuotes ' Set to true if there are quotes 
            MyReader.TrimWhiteSpace = _TrimWhiteSpace
            ' Loop through all the fields in the file. If any lines are corrupt, report an error and continue parsing. 
            While Not MyReader.EndOfData
                Try
                    Dim _CurrentRecord As String() ' In this file the fields are comma-separated. 
                    _CurrentRecord = MyReader.ReadFields

                    ' The check column must exist in every record. A shorter record raises an
                    ' index error, and the Catch below does not handle it.
                    If (_Kontrola > -1 AndAlso _CurrentRecord(_Kontrola).Trim <> "") Or _Kontrola = -1 Then
                        If Not IsNothing(_Zamieniaj_LineFeed_na) Then
                            For _i = 0 To _CurrentRecord.Length - 1
                                ' Line feeds inside fields become the given text and carriage
                                ' returns are removed. With " ", the field "a" CR LF "b" becomes
                                ' "a b".
                                _CurrentRecord(_i) = _CurrentRecord(_i).Replace(vbLf, _Zamieniaj_LineFeed_na).Replace(vbCr, "")
                            Next
                        End If
                        _Out.Add(_CurrentRecord)
                        ' Stops after the first kept record, which is normally the header row.
                        If _Pobieraj_Tylko_Nazwy_Kolumn Then
                            Exit While
                        End If
                    End If

                Catch ex As FileIO.MalformedLineException
                    ' A malformed line is reported to the status form and skipped, and parsing
                    ' goes on with the next line.
                    Form_Status_Dodaj_Opis("#CWiersz " & ex.Message & " jest uszkodzony. Pomijam go!", False, "", False, False)
                End Try
                ' Called once per record to keep the window responsive while large files load.
                Application.DoEvents()
            End While
        End Using
        Return _Out
    End Function
    ''' <summary>
    ''' Wczytuje Plik XLS i konwertuje go do DataTable
    ''' </summary>
    ''' <param name="_Plik_XLS"></param>
    ''' <param name="_Nazwa_Arkusza"></param>
    ''' <param name="_Encoding"></param>
    ''' <param name="_Ma_Naglowki_Kolumn"></param>
    ''' <param name="_Pobieraj_Dane_Od_Wiersza"></param>
    ''' <param name="_Pobieraj_Tylko_Nazwy_Kolumn"></param>
    ''' <param name="_Wersja_DEMO_Pobieraj_Rekordow"></param>
    ''' <param name="_Where"></param>
    ''' <param name="_OrderBy"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function JK_Plik_XLS_to_DataTable(_Plik_XLS As String, _Nazwa_Arkusza As String, Optional _Encoding As JK_CRC32_Module._Encoding_Enum = JK_CRC32_Module._Encoding_Enum._Default, Optional _Ma_Naglowki_Kolumn As Boolean = True, Optional _Pobieraj_Dane_Od_Wiersza As Integer = 0, Optional _Pobieraj_Tylko_Nazwy_Kolumn As Boolean = False, Optional _Wersja_DEMO_Pobieraj_Rekordow As Integer = -1, Optional _Where As String = "", Optional _OrderBy As String = "") As Data.DataTable
        Dim _Out As New System.Data.DataTable
        Dim _Wariant As System.Text.Encoding
        If File.Exists(_Plik_XLS) Then
            Try
                Dim _NowaTableExcel As New DataTable

                _Wariant = System.Text.Encoding.Default
                Dim _CharacterSet As String = ""
                ' Every branch except Default also adds a CharacterSet code page to the provider
                ' properties. Default leaves the provider's own setting in place.
                Select Case _Encoding
                    Case JK_CRC32_Module._Encoding_Enum._ASCII
                        _Wariant = System.Text.Encoding.ASCII
                        _CharacterSet = ";CharacterSet=20127"
                    Case JK_CRC32_Module._Encoding_Enum._BigEndianUnicode
                        _Wariant = System.Text.Encoding.BigEndianUnicode
                        _CharacterSet = ";CharacterSet=1201"
                    Case JK_CRC32_Module._Encoding_Enum._Default
                        _Wariant = System.Text.Encoding.Default
                    Case JK_CRC32_Module._Encoding_Enum._Unicode
                        _Wariant = System.Text.Encoding.Unicode
                        _CharacterSet = ";CharacterSet=1200"
                    Case JK_CRC32_Module._Encoding_Enum._UTF32
                        _Wariant = System.Text.Encoding.UTF32
                        _CharacterSet = ";CharacterSet=12000"
                    Case JK_CRC32_Module._Encoding_Enum._UTF7
                        _Wariant = System.Text.Encoding.UTF7
                        _CharacterSet = ";CharacterSet=65000"
                    Case JK_CRC32_Module._Encoding_Enum._UTF8
                        _Wariant = System.Text.Encoding.UTF8
                        _CharacterSet = ";CharacterSet=65001"
                End Select

                ' HDR tells the provider whether the first sheet row holds column names. IMEX=1
                ' makes it read mixed-type columns as text.
                Dim sExcelConnection As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & _Plik_XLS & ";Extended Properties=""Excel 12.0;HDR=" & IIf(_Ma_Naglowki_Kolumn, "YES", "NO") & ";IMEX=1" & _CharacterSet & """;"
                ' Reading only the names wins over the record limit and asks for TOP 1. Otherwise
                ' TOP n is added only when the limit is above -1. With sheet "Dane" and a start
                ' row of 5, the source becomes [Dane$A5:ZZ]. The WHERE and ORDER BY texts are
                ' inserted exactly as given.
                Dim sExcelQuery As String = " SELECT " & IIf(_Pobieraj_Tylko_Nazwy_Kolumn, " TOP 1 ", IIf(_Wersja_DEMO_Pobieraj_Rekordow > -1, " TOP " & _Wersja_DEMO_Pobieraj_Rekordow & " ", "")) &
                                            " * FROM [" & _Nazwa_Arkusza & "$" & IIf(_Pobieraj_Dane_Od_Wiersza > 0, "A" & _Pobieraj_Dane_Od_Wiersza & ":ZZ", "") & "] " &
                IIf(_Where.Trim <> "", " where " & _Where, "") &
                 IIf(_OrderBy.Trim <> "", " ORDER BY " & _OrderBy, "")

                Dim sDBconnection As OleDbConnection = New OleDbConnection(sExcelConnection)
                Dim cmd As OleDbCommand = Nothing
                Dim myDataAdapter As OleDbDataAdapter = Nothing
                Try
                    sDBconnection.Open()
                    cmd = New OleDbCommand(sExcelQuery, sDBconnection)

                    myDataAdapter = New OleDbDataAdapter(cmd)

                    myDataAdapter.Fill(_NowaTableExcel)
                Finally
                    ' Runs whether or not Fill succeeds, so the adapter, the command and the
                    ' connection are released either way.
                    If myDataAdapter IsNot Nothing Then myDataAdapter.Dispose()
                    If cmd IsNot Nothing Then cmd.Dispose()
                    sDBconnection.Close()
                    sDBconnection.Dispose()
                End Try
                _Out = _NowaTableExcel
            Catch ex As Exception
                ' When anything fails, the message is shown and the method returns the empty table
                ' created at the start.
                _Bledy_Obsluga_Komunikatow_Catch("Brak pliku: " & _Plik_XLS, ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
            End Try

        Else
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Brak pliku: " & _Plik_XLS, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End If
        Return _Out
    End Function
End Module
