''' <summary>
''' Helpers for WinForms DataGridView grids: they copy one cell to the clipboard, apply a fixed
''' colour scheme, and keep each column's visibility, display order and width in a settings store
''' reached through JK_Rejestry. Every stored entry sits in the "Ustawienia DGV" section under a key
''' made of the grid name, an underscore and the column name, with a "_ColumnVisible" or
''' "_DisplayIndex" suffix or none for widths, so grid and column names must stay the same between
''' runs. Savers are written as handlers for focus loss, form closing or width changes, or can be
''' called directly. Readers act only on the columns the grid has when they run. The module-level
''' flags link the width readers to the width savers: while a reader applies widths, every width
''' saver returns without writing.
''' </summary>
Public Module JK_Funkcje_DGV
#Region "DGV"

    ''' <summary>
    ''' 
    ''' Uwaga: prawidłowe ustawienia DGV:
    ''' - BackgroundColor = Color.White
    ''' - BorderStyle = BorderStyle.None
    '''
    ''' </summary>
    Public Enum JK_Funkcje_DGV_CtrlC_Typ
        ''' <summary>
        ''' Copies the cell's Value as text.
        ''' </summary>
        Text
        ''' <summary>
        ''' Copies the cell's FormattedValue as a picture; if that value is not an Image, the cast
        ''' throws and the catch handles it.
        ''' </summary>
        Image
    End Enum

    ''' <summary>
    ''' A Nothing cell copies nothing. A failure from the clipboard or from the image cast is caught
    ''' here and is not passed back to the caller.
    ''' </summary>
    Public Sub JK_Funkcje_DGV_CtrlC(_Typ As JK_Funkcje_DGV_CtrlC_Typ, ByVal _DGV_Cell As DataGridViewCell)

        Try
            Select Case _Typ

                Case JK_Funkcje_DGV_CtrlC_Typ.Text
                    'Text
                    If (IsNothing(_DGV_Cell) = False) Then
                        ' Joining with "" turns a Nothing value into an empty string.
                        ' Clipboard.SetText throws on empty text, so an empty cell ends in the
                        ' catch below.
                        Clipboard.SetText((_DGV_Cell.Value & "").ToString)
                    End If

                Case JK_Funkcje_DGV_CtrlC_Typ.Image
                    'Obraz
                    If (IsNothing(_DGV_Cell) = False) Then
                        Clipboard.SetImage(CType(_DGV_Cell.FormattedValue, Image))
                    End If

            End Select
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

    End Sub

    ''' <summary>
    ''' The single setup entry for a grid; for now it only applies the colour scheme.
    ''' </summary>
    Public Sub JK_DGV_Init(_DGV As DataGridView)

        JK_Funkcje_DGV_Set_Default_Colors(_DGV)

    End Sub

    ''' <summary>
    ''' Each style object is read from the grid, changed and assigned back, so the settings this
    ''' method doesn't touch in that style are kept.
    ''' </summary>
    Public Sub JK_Funkcje_DGV_Set_Default_Colors(_DGV As DataGridView)

        'AlternatingRowsDefaultCellStyle
        Dim _Alternating As DataGridViewCellStyle = _DGV.AlternatingRowsDefaultCellStyle
        _Alternating.BackColor = Color.LightYellow
        _DGV.AlternatingRowsDefaultCellStyle = _Alternating

        'BackgroundColor
        _DGV.BackgroundColor = Color.White
        _DGV.BorderStyle = BorderStyle.None

        'ColumnHeadersDefaultCellStyle
        Dim _Header As DataGridViewCellStyle = _DGV.ColumnHeadersDefaultCellStyle
        _Header.Alignment = DataGridViewContentAlignment.MiddleLeft
        _Header.BackColor = Color.LightBlue
        _Header.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(238, Byte))
        _Header.ForeColor = Color.Black
        _Header.SelectionBackColor = Color.White
        _Header.SelectionForeColor = Color.Black
        _DGV.ColumnHeadersDefaultCellStyle = _Header

        'RowsDefaultCellStyle
        Dim _Rows As DataGridViewCellStyle = _DGV.RowsDefaultCellStyle
        _Rows.SelectionBackColor = Color.FromArgb(255, 192, 128)
        _Rows.SelectionForeColor = Color.Black
        _DGV.RowsDefaultCellStyle = _Rows

    End Sub

#Region "DGV - Visible"

    ''' <summary>
    ''' While True, all three width savers return at once without writing; callers set it from
    ''' outside the module.
    ''' </summary>
    Public _Blokada_Zapisu_DGV_Columns_Width As Boolean = False
    ''' <summary>
    ''' Set by the width readers while they assign Column.Width. That assignment raises
    ''' ColumnWidthChanged, and without this flag the saver attached to that event would write every
    ''' width back as it is being read.
    ''' </summary>
    Private _Blokada_Odczyt_DGV_Columns_Width As Boolean = False

    ' ''' <summary>
    ' ''' Tylko dodanie Handles (zdarzeń) - one odpowiedzialne zapis odczyt ustawień 
    ' ''' </summary>
    ' ''' <param name="_DGV"></param>
    Private Sub JK_Funkcje_DGV_Set_Handles_ColumnVisible(_DGV As DataGridView)

        With _DGV

            ' Visibility of all columns is saved each time the grid loses focus; the event's
            ' sender is passed as the grid.
            AddHandler .LostFocus, AddressOf JK_Funkcje_DGV_ColumnVisibleChanged_Save

        End With

    End Sub

    ''' <summary>
    ''' Zapis
    ''' </summary>
    ''' <param name="_DGV"></param>
    Public Sub JK_Funkcje_DGV_ColumnVisibleChanged_Save(_DGV As DataGridView, e As EventArgs)

        ' Writes "1" or "0" per column. For example, a hidden column "Cena" in grid "dgvA" gives
        ' key "dgvA_Cena_ColumnVisible" with value "0".
        For Each _Column As DataGridViewColumn In _DGV.Columns

            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name & "_ColumnVisible", IIf(_Column.Visible = True, "1", "0"), False)

        Next

    End Sub

    Public Sub JK_Funkcje_DGV_ColumnsVisible_Read(_DGV As DataGridView)

        ' Each column has its own try, so one unreadable entry is reported and the remaining
        ' columns are still processed.
        For Each _Column As DataGridViewColumn In _DGV.Columns

            Try

                Dim _Value As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name & "_ColumnVisible", False)

                ' A missing value leaves the column as it is, and any other value than "1" hides
                ' the column. The single-column reader below falls back to a default instead.
                If (IsNothing(_Value) = False) AndAlso (_Value.Trim = "1") Then
                    _Column.Visible = True
                ElseIf (IsNothing(_Value) = False) Then
                    _Column.Visible = False
                End If

            Catch ex As Exception

                Form_Status_Dodaj_Opis_Debug("Błąd! (JK_Funkcje_DGV_ColumnVisible_Read) " & ex.Message, False, "", False)

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Odczyt
    ''' </summary>
    Public Sub JK_Funkcje_DGV_ColumnVisible_Read(_DGV As DataGridView, _Column_Name As String, _DGV_DomyslnieWidoczna As Boolean)

        Try

            ' Unlike the all-columns reader, this one applies _DGV_DomyslnieWidoczna when nothing
            ' is stored.
            Dim _Value As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _DGV.Name & "_" & _Column_Name & "_ColumnVisible", False)

            If (IsNothing(_Value) = False) Then

                If (_Value.Trim = "1") Then
                    ' A name that matches no column in the grid ends in the catch below.
                    _DGV.Columns(_Column_Name).Visible = True
                Else
                    _DGV.Columns(_Column_Name).Visible = False
                End If

            Else
                ' The default is only applied, not written, so the store stays empty until a
                ' visibility save runs.
                _DGV.Columns(_Column_Name).Visible = _DGV_DomyslnieWidoczna
            End If

        Catch ex As Exception

            Form_Status_Dodaj_Opis_Debug("Błąd! (JK_Funkcje_DGV_ColumnVisible_Read) " & ex.Message, False, "", False)

        End Try

    End Sub

#End Region

#Region "DGV - DisplayIndes"

    Private Sub JK_Funkcje_DGV_Set_Handles_DisplayIndex(_DGV As DataGridView)

        With _DGV
            ' Order is saved when the form holding the grid closes. The grid must already sit on a
            ' Form, because TopLevelControl is cast to Form here. The lambda captures _DGV.
            AddHandler CType(.TopLevelControl, Form).FormClosing, Sub() JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save(_DGV, EventArgs.Empty)
        End With

    End Sub

    ''' <summary>
    ''' Zapis
    ''' </summary>
    ''' <param name="_DGV"></param>
    Private Sub JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save(_DGV As DataGridView, e As EventArgs)

        For Each _Column As DataGridViewColumn In _DGV.Columns

            ' The index is padded to three digits, so 7 is stored as "007". This lets the reader
            ' sort the text and get numeric order.
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name & "_DisplayIndex", Format(_Column.DisplayIndex, "000"), False)

        Next

    End Sub

    Private Sub JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save_Handler(sender As Object, e As EventArgs)
        ' Adapts the Object sender of a plain EventHandler to the grid-typed saver.
        JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save(CType(sender, DataGridView), e)
    End Sub

    Public Function JK_Funkcje_DGV_Column_DisplayIndex_Read(_DGV As DataGridView, _ColumnName As String) As Integer

        ' "999" is the default passed when no entry exists. There is no try here, so stored text
        ' that CInt cannot convert throws to the caller.
        Dim _Value As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _DGV.Name & "_" & _ColumnName & "_DisplayIndex", "999")
        Return CInt(_Value)

    End Function

    Public Sub JK_Funkcje_DGV_Columns_DisplayIndex_Read(_DGV As DataGridView)

        ' Blokada Zapisu
        RemoveHandler _DGV.LostFocus, AddressOf JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save_Handler

        ' The handler is removed above and added again at the end, so however often this runs, the
        ' LostFocus saver stays attached only once. No other code in this module attaches it.
        Try

            Dim _Lista As New List(Of String)

            For Each _Column As DataGridViewColumn In _DGV.Columns

                Try

                    ' With no stored entry, the column's current DisplayIndex is used as the
                    ' default.
                    Dim _Wartosc As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _DGV.Name & "_" & _Column.Name & "_DisplayIndex", _Column.DisplayIndex)
                    If (_Wartosc.Trim <> "") Then
                        ' Builds entries such as "002^Nazwa". Column names must not contain "^",
                        ' or the split below takes only part of the name.
                        _Lista.Add(Format(CInt(_Wartosc), "000") & "^" & _Column.Name)
                    End If

                Catch ex As Exception
                    Module_JK_Funkcje.oo()
                End Try

            Next

            ' Text sort equals numeric order only while the indexes stay within 0 to 999.
            _Lista.Sort()

            'W mojej liczbie porzadkowej jest zawarta nazwa kolumny - więc muszę sprawdzić jej właściwości (nazwe kolumny)
            For Each nowy As String In _Lista
                ' Assigning from lowest to highest stops later moves from shifting columns already
                ' placed. For example, stored Nazwa=2, Id=0, Cena=1 sorts to "000^Id", "001^Cena",
                ' "002^Nazwa" and places them at 0, 1 and 2. An index beyond the column count
                ' throws, and the outer catch then stops the loop.
                _DGV.Columns(nowy.Split("^"c)(1)).DisplayIndex = nowy.Split("^"c)(0)
            Next

        Catch ex As Exception

            Module_JK_Funkcje.oo()

        End Try

        ' Wznowienie Zapisu
        AddHandler _DGV.LostFocus, AddressOf JK_Funkcje_DGV_ColumnDisplayIndexChanged_Save_Handler

    End Sub

#End Region

#Region "DGV - Width"

    ''' <summary>
    ''' Tylko dodanie Handles (zdarzeń) - one odpowiedzialne zapis odczyt ustawień 
    ''' </summary>
    ''' <param name="_DGV"></param>
    Private Sub JK_Funkcje_DGV_Set_Handles_ColumnWidthChanged(_DGV As DataGridView)

        ' Every user or code change of a column width then goes through the width saver.
        AddHandler _DGV.ColumnWidthChanged, AddressOf JK_Funkcje_DGV_Column_Width_Save

    End Sub

    ''' <summary>
    ''' 
    ''' UWAGA. Odpowiednie ustawienia w Designerze!
    ''' ColumnHeadersHeightSizeMode 
    '''  - JRColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
    ''' Columns
    '''  - .MinimumWidth = 50
    ''' 
    ''' </summary>
    ''' <param name="_DGV"></param>
    ''' <param name="e"></param>
    Public Sub JK_Funkcje_DGV_Column_Width_Save(_DGV As DataGridView, e As DataGridViewColumnEventArgs)

        ' Either flag stops the write; the read flag covers widths being applied from the store.
        If (_Blokada_Zapisu_DGV_Columns_Width = True) Or (_Blokada_Odczyt_DGV_Columns_Width = True) Then Exit Sub

#Disable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
        ' Stores the width as the third of four comma-separated fields, raised to MinimumWidth if
        ' smaller. For example, Width 30 with MinimumWidth 50 gives "-1,-1,50,-1".
        Dim _Wartosc As String = "-1,-1," & IIf(e.Column.Width < e.Column.MinimumWidth, e.Column.MinimumWidth, e.Column.Width) & ",-1"
#Enable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _DGV.Name & "_" & e.Column.Name, _Wartosc, False)

    End Sub

    ''' <summary>
    ''' Same write as the handler above, but the grid is taken from e.Column.DataGridView, so only
    ''' the event args are needed.
    ''' </summary>
    Public Sub JK_Funkcje_DGV_Save_Column_Width(e As DataGridViewColumnEventArgs)

        If (_Blokada_Zapisu_DGV_Columns_Width = True) Or (_Blokada_Odczyt_DGV_Columns_Width = True) Then Exit Sub

#Disable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
        Dim _Wartosc As String = "-1,-1," & IIf(e.Column.Width < e.Column.MinimumWidth, e.Column.MinimumWidth, e.Column.Width) & ",-1"
#Enable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", e.Column.DataGridView.Name & "_" & e.Column.Name, _Wartosc, False)

    End Sub

    ''' <summary>
    ''' Writes every column's width using the same key and format as the single-column savers.
    ''' </summary>
    Public Sub JK_Funkcje_DGV_Save_Columns_Width(_DGV As DataGridView)

        If (_Blokada_Zapisu_DGV_Columns_Width = True) Or (_Blokada_Odczyt_DGV_Columns_Width = True) Then Exit Sub

        For Each _Column As DataGridViewColumn In _DGV.Columns

            Try
#Disable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
                Dim _Wartosc As String = "-1,-1," & IIf(_Column.Width < _Column.MinimumWidth, _Column.MinimumWidth, _Column.Width) & ",-1"
#Enable Warning BC42016 ' Niejawne konwersje z „Integer” na „String”.
                JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name, _Wartosc, False)
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try

        Next

    End Sub

    Public Sub JK_Funkcje_DGV_Columns_Width_Read(_DGV As DataGridView)

        ' Stops the ColumnWidthChanged saver from writing back each width while it is being
        ' applied.
        _Blokada_Odczyt_DGV_Columns_Width = True

        For Each _Column As DataGridViewColumn In _DGV.Columns

            Try

                Dim _Ustawienia As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name, False)
                If (IsNothing(_Ustawienia) = False) AndAlso (_Ustawienia.Trim <> "") Then
                    '-1,-1,aNowaSzerokoscKolumny,-1
                    _Ustawienia = _Ustawienia.Split(",")(2)
                    ' Takes the third field, so "-1,-1,120,-1" sets the width to 120. Text with
                    ' fewer than three fields, or not numeric, is caught per column.
                    _Column.Width = CInt(_Ustawienia)
                End If

            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try

        Next

        ' Errors are caught inside the loop, so a bad stored value does not leave the flag set.
        _Blokada_Odczyt_DGV_Columns_Width = False

    End Sub

    Public Sub JK_Funkcje_DGV_Read_Columns_Width(_DGV As DataGridView)

        ' Same steps and same flag as JK_Funkcje_DGV_Columns_Width_Read.
        _Blokada_Odczyt_DGV_Columns_Width = True

        For Each _Column As DataGridViewColumn In _DGV.Columns

            Try

                Dim _Ustawienia As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _DGV.Name & "_" & _Column.Name, False)
                If (IsNothing(_Ustawienia) = False) AndAlso (_Ustawienia.Trim <> "") Then
                    '-1,-1,aNowaSzerokoscKolumny,-1
                    _Ustawienia = _Ustawienia.Split(",")(2)
                    _Column.Width = CInt(_Ustawienia)
                End If

            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try

        Next

        _Blokada_Odczyt_DGV_Columns_Width = False

    End Sub

    ''' <summary>
    ''' Szerokość jednej kolumny
    ''' </summary>
    ''' <param name="_DGV"></param>
    ''' <param name="_Column_Name"></param>
    Public Sub JK_Funkcje_DGV_Read_Column_Width(_DGV As DataGridView, _Column_Name As String)

        Try

            Dim _Ustawienia As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", _DGV.Name & "_" & _Column_Name, False)
            If (IsNothing(_Ustawienia) = False) AndAlso (_Ustawienia.Trim <> "") Then

                '-1,-1,aNowaSzerokoscKolumny,-1
                _Ustawienia = _Ustawienia.Split(",")(2)

                ' The flag is raised only around the one assignment that can raise
                ' ColumnWidthChanged.
                _Blokada_Odczyt_DGV_Columns_Width = True
                _DGV.Columns(_Column_Name).Width = CInt(_Ustawienia)
                _Blokada_Odczyt_DGV_Columns_Width = False

            End If

        Catch ex As Exception
            ' CInt or the Width assignment can throw after the flag is raised, so it is cleared
            ' here too; otherwise all width saving would stay off.
            _Blokada_Odczyt_DGV_Columns_Width = False
            Module_JK_Funkcje.oo()
        End Try

    End Sub

#End Region

#End Region

End Module
