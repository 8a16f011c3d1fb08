' Looks up column definitions in the Kolumny list by alias or by Index, and checks whether an
' alias is present, matching aliases without regard to case or surrounding spaces. Kolumna_Class
' holds one column's settings: SQL type, alias and insert/update names, grid display options,
' combo box, numeric and sub-grid settings, and conditional formatting rules. ListItem pairs a
' displayed Name with a Value. JKDGV_Footer is a second DataGridView bound to a parent grid: the
' constructor stores the parent, the selected-row dictionary and the checkbox flag, then sets base
' properties and builds the summary menu. JKDGV_Footer_SetColumns then adds one read-only footer
' column per parent column, restores its saved summary setting from the registry into the single
' footer row's cell Tag, and starts summing when that setting is non-zero.
Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class Kolumny_Class

#Region "Kolumny_Class +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++"

        ''' <summary>
        ''' Funkcja zwraca strukture Kolumna_Class
        ''' </summary>
        ''' <param name="Column_Alias">Pobiera nazwę kolumny.</param>
        Public Function Oddaj_Kolumne(ByVal Column_Alias As String) As Kolumna_Class
            ' Kolumna_Class is a Structure, so New gives zeroed fields (Index 0, Nothing strings
            ' and lists); this default is returned when Kolumny is Nothing or the lookup throws.
            Dim pomKolumna As New Kolumna_Class
            If Not IsNothing(Kolumny) Then
                Try
                    ' List.Find returns a default Kolumna_Class (Alias Nothing, Index 0) when
                    ' nothing matches, so the caller never gets Nothing back. The match ignores
                    ' case and surrounding spaces, and the first entry wins when aliases repeat.
                    ' Entries with a Nothing alias are skipped.
                    pomKolumna = Kolumny.Find(Function(p) Not IsNothing(p.SQL_DataColumn_Alias) AndAlso p.SQL_DataColumn_Alias.Trim.ToUpper = Column_Alias.Trim.ToUpper)
                Catch ex As Exception
                    ' A Nothing Column_Alias makes Trim throw inside the lambda once any entry has
                    ' an alias; the message is shown and the default entry is returned.
                    MsgBox("Oddaj_Kolumne(Column_Alias as string)")
                End Try
            End If
            Return pomKolumna
        End Function
        ''' <summary>
        ''' Funkcja zwraca strukture Kolumna_Class
        ''' </summary>
        ''' <param name="Column_Index">Pobiera index kolumny</param>
        Public Function Oddaj_Kolumne(ByVal Column_Index As Integer) As Kolumna_Class
            Dim pomKolumna As New Kolumna_Class
            If Not IsNothing(Kolumny) Then
                Try
                    ' List.Find returns the first entry with a matching Index, or a default entry
                    ' on a miss; asking for 5 when no entry has it gives back Index 0 with a
                    ' Nothing alias, so check the alias to tell a miss from a real column 0.
                    pomKolumna = Kolumny.Find(Function(p) p.Index = Column_Index)
                Catch ex As Exception
                    MsgBox("Oddaj_Kolumne(Column_Index as integer)")
                End Try
            End If
            Return pomKolumna
        End Function
        ''' <summary>
        ''' Sprawdza czy kolecja Kolumny posiada definicje kolumny o nazwie:Column_Alias.
        ''' </summary>
        ''' <param name="Column_Alias">Nazwa kolumny.</param>
        Public Function ContainsKey(ByVal Column_Alias As String) As Boolean
            ' Uses the same matching rule as Oddaj_Kolumne by alias, but reports only whether a
            ' match exists; False is returned when Kolumny is Nothing or the scan throws.
            Dim pom_ContainsKey As Boolean = False
            If Not IsNothing(Kolumny) Then
                Try
                    ' The argument is normalised once before the loop, so " kwota " matches a
                    ' stored "KWOTA"; a Nothing argument throws here and the result stays False.
                    Column_Alias = Column_Alias.Trim.ToUpper
                    For _idx As Integer = 0 To Kolumny.Count - 1
                        ' Entries whose alias is Nothing are skipped, and the loop stops at the
                        ' first match.
                        If Not IsNothing(Kolumny(_idx).SQL_DataColumn_Alias) AndAlso Kolumny(_idx).SQL_DataColumn_Alias.Trim.ToUpper = Column_Alias Then
                            pom_ContainsKey = True : Exit For
                        End If
                    Next
                Catch ex As Exception
                    MsgBox("ContainsKey(Column_Alias As String)")
                End Try

            End If
            Return pom_ContainsKey
        End Function
        ''' <summary>
        ''' As a Structure, every assignment and every List.Find result is a copy, so changing a
        ''' returned Kolumna_Class does not change the entry held in Kolumny; the List fields inside
        ''' it are still shared between copies.
        ''' </summary>
        Public Structure Kolumna_Class
            ''' <summary>
            ''' Values number from 0 in declaration order, so a default Kolumna_Class has type
            ''' Typ_String.
            ''' </summary>
            Public Enum SQL_DataColumn_Typ_Danych_Enum
                Typ_String
                Typ_AutoIncrement
                Typ_Integer
                Typ_Decimal
                Typ_DataTime
                Typ_Image
                Typ_Bit
                Typ_XML
            End Enum

            Public Index As Integer
            Public SQL_DataColumn_Typ_Danych As SQL_DataColumn_Typ_Danych_Enum
            Public SQL_DataColumn_Alias As String
            Public SQL_DataColumn_Select As String
            Public SQL_DataColumn_Name_for_Insert_Update As String
            Public SQL_DataColumn_Not_allow_Null As Boolean

            Public SQL_DataColumn_Wielkosc_Pola As Integer

            Public DGV_ColumnHeaderText As String
            Public DGV_WrapMode As Boolean
            Public DGV_CellAlignment As DataGridViewContentAlignment
            Public DGV_Display_Format As String
            Public DGV_Display_Font_Color_Warunek As String
            Public DGV_Typ_Kolumny As DGV_Typ_Kolumny_Enum
            Public DGV_DomyslnieWidoczna As Boolean
            ''' <summary>
            ''' Jeżeli ustawioSet na true to wymusza ustawienie zaznaczonej kolumny jako not null (nie może być pusta).
            ''' Jeżeli różni się od wartości SQL_Row_Not_Allow_Null to zmienia wartość SQL_DataColumn_Not_allow_Null.
            ''' </summary>
            Public DGV_Czy_Wartosc_Jest_Wymagana As Boolean

            Public DGV_TylkoDoOdczytu As Boolean
            Public DGV_ToolTipText As String
            Public DGV_KolumnaUzytkownika As Boolean
            Public DGV_Zablokuj_Pokazanie_Kolumny As Boolean
            Public _CheckBox_Label_Text_DisplayDataColumnSQL As String
            Public _NumericUpDown_Minimum As Integer
            Public _NumericUpDown_Maximum As Integer
            Public _NumericUpDown_DecimalPlaces As Integer
            Public _ComboBox_DataColumnSQL As String

            Public _ComboBox_DisplayDataColumnSQL As String
            Public _ComboBox_ValueDataColumnSQL As String
            ''' <summary>
            ''' Stays Nothing in a new Kolumna_Class until a list is assigned, so it must be created
            ''' before items are added.
            ''' </summary>
            Public _ComboBox_DisplayDataValues As List(Of String)
            Public _SubDGV_Select As String
            Public _SubDGV_From As String
            Public _SubDGV_Where As String
            Public _SubDGV_OrderBy As String
            Public _SubDGV_CzyKonfiguracja As Boolean
            Public _SubDGV_AutoGenerateColumns As Boolean
            Public _SubDGV_Where_KolumnaParametruSQL As String
            Public _SubDGV_Where_KolumnaParametruDGV As String

            ''' <summary>
            ''' One conditional formatting rule for a cell; colours are typed as Object, so readers
            ''' must cast them.
            ''' </summary>
            Structure Warunki_Kolorowanie_Cel_Class
                Public Priorytet As Integer
                Public Warunek As String
                Public Warunek_SQL As String
                Public Kolor_Tla_Pola As Object
                Public Kolor_Czcionki_Pola As Object
                Public Styl_Czcionki_Podkreslenie As Boolean
                Public Styl_Czcionki_Kursywa As Boolean
                Public Styl_Czcionki_Pogrubienie As Boolean
                Public Styl_Czcionki_Przekreslenie As Boolean
                Public Ikona As Icon
            End Structure

            ''' <summary>
            ''' Like the other list fields, Nothing until assigned.
            ''' </summary>
            Public Warunki_Kolorowanie_Cel As List(Of Warunki_Kolorowanie_Cel_Class)


        End Structure

#End Region

    End Class
    ''' <summary>
    ''' ToString returns Name, so a list control that shows items through ToString displays Name
    ''' while Value carries the data.
    ''' </summary>
    Public Class ListItem
        Public Property Name() As String
        Public Property Value() As String
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Partial Public Class JKDGV_Footer
        Inherits DataGridView
        ''' <summary>
        ''' Adds the footer column for the parent column _ColumnName, unless it already exists, and
        ''' restores that column's saved summary setting.
        ''' </summary>
        Private Sub JKDGV_Footer_SetColumns(_ColumnName As String)
            ' Cleared on every call, even when the parent grid has no columns.
            Wstrzymaj_Sumowanie_JKDGV_Class = False
            ' With no parent columns nothing is added, and the two flags below are left as they
            ' were.
            If JKDGV_Footer__parentDGV.Columns.Count > 0 Then
                'blokowanie aktualizacji kolumn.
                JKDGV_Footer__killAddColumns = False
                'blokuje zapis szerokości kolumn.
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True
                Dim _column As DataGridViewColumn = JKDGV_Footer__parentDGV.Columns(_ColumnName)
                ' Footer columns are named after the parent column plus "_JKDGV_Footer" (parent
                ' "Kwota" gives "Kwota_JKDGV_Footer"), so a second call for the same column adds
                ' nothing.
                If Not Columns.Contains(_column.Name & "_JKDGV_Footer") Then
                    Dim _col As New DataGridViewTextBoxColumn()
                    _col.Name = _column.Name & "_JKDGV_Footer"
                    _col.DataPropertyName = ""
                    _col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    _col.Resizable = DataGridViewTriState.[False]
                    ' A header of two blank lines.
                    _col.HeaderText = " " & vbCrLf & " "
                    ' The checkbox column gets a fixed 24-pixel width, is frozen and is placed
                    ' first; every other column copies width, auto-size mode, display order and
                    ' freezing from its parent column so the footer lines up under the grid.
                    Select Case _col.Name
                        Case "Column_CheckBox_JKDGV_Footer"
                            _col.Width = 24
                            _col.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            _col.DisplayIndex = 0
                            _col.Frozen = True
                            JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex = _column.Index
                        Case Else
                            _col.DefaultCellStyle.BackColor = Color.LightGray
                            _col.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                            _col.Width = _column.Width
                            _col.AutoSizeMode = _column.AutoSizeMode
                            _col.DisplayIndex = _column.DisplayIndex
                            _col.Frozen = _column.Frozen
                    End Select

                    _col.ReadOnly = True
                    _col.DefaultCellStyle.ApplyStyle(_col.DefaultCellStyle)
                    _col.Visible = _column.Visible
                    Columns.Add(_col)
                    If _col.Name = "Column_CheckBox_JKDGV_Footer" Then
                        ' After the column is added, the stored checkbox index is set again from
                        ' the parent's "Column_CheckBox" column.
                        JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex = JKDGV_Footer__parentDGV.Columns("Column_CheckBox").Index
                    End If
                    'Kopiowanie właściwości FillWeight pomiedzy DGV a DGV_Footer.
                    _col.FillWeight = _column.FillWeight

                    ' The footer has a single row, added with its first column; row 0's cell Tags
                    ' hold each column's summary setting.
                    If RowCount = 0 Then Rows.Add()
                    If _col.Visible Then
                        'jeżeli jest widoczna  wstawiam ikony
                        Dim pom_ultimo_zapamietany_Sumowanie As Object = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." _
                                    & JKDGV_Footer__parentDGV.Name & ".WierszSum." & _col.Name, False)

                        If Not IsNothing(pom_ultimo_zapamietany_Sumowanie) AndAlso pom_ultimo_zapamietany_Sumowanie.ToString.Trim <> "" Then
                            ' The saved value is comma-separated, so the Tag becomes a String
                            ' array; a saved "0,False" gives {"0","False"}.
                            Rows(0).Cells(_col.Index).Tag = pom_ultimo_zapamietany_Sumowanie.ToString.Split(",")

                            'Jeżeli jest ustawione sumowanie to dodaję do sumy JKDGV_Footer__columnsToSum
                            If CDbl((pom_ultimo_zapamietany_Sumowanie.ToString.Split(",")(0))) <> 0 Then
                                JKDGV_Footer__columnsToSum.Add(_column.Name)
                                JKDGV_Footer_SumujKolumny(_column.Name)
                            End If
                        Else
                            ' With nothing saved, the Tag is an Object array holding the enum
                            ' value and a Boolean rather than strings, so code that reads the Tag
                            ' meets both forms.
                            Rows(0).Cells(_col.Index).Tag = {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                        End If
                    Else
                        'jeżeli nie jest widoczna to oddaję false w tagu komórki.
                        Rows(0).Cells(_col.Index).Tag = {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                    End If
                End If
                'odblokowywuję aktualizaję kolumn.
                JKDGV_Footer__killAddColumns = True
            End If
        End Sub

        'Zmienne czytane z rejestru.
        '+-------------------------------------------------------------------------------+'
        '|                       OBSŁUGA SUMOWANIA WIERSZA FOOTER                        |'
        '+-------------------------------------------------------------------------------+'
        Dim pom_Icon_Puste_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.Puste_16x16.GetHicon())
        ''' <summary>
        ''' Each footer instance builds its own Icon objects from the resource bitmaps through
        ''' GetHicon.
        ''' </summary>
        Dim pom_Icon_Min_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.Min_16x16.GetHicon())
        Dim pom_Icon_Licznik_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.Licznik_16x16.GetHicon())
        Dim pom_Icon_Max_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.Max_16x16.GetHicon())
        Dim pom_Icon_SUMA_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.SUMA_16x16.GetHicon())
        Dim pom_Icon_STOPY_16x16 As Object = System.Drawing.Icon.FromHandle(My.Resources.STOPY_16x16.GetHicon())

        ''' <summary>
        ''' Each summary image is combined by JK_Polacz_Image with the checked checkbox image,
        ''' giving a marked variant of the minimum, count, maximum and sum images.
        ''' </summary>
        Dim pRodzaj_Sumowania_Minimum = JK_Polacz_Image(My.Resources.Min_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Dim pRodzaj_Sumowania_Licznik = JK_Polacz_Image(My.Resources.Licznik_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Dim pRodzaj_Sumowania_Maksimum = JK_Polacz_Image(My.Resources.Max_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Img_Struc.Size.Wielkosc_Image_16x16)
        Dim pRodzaj_Sumowania_Suma = JK_Polacz_Image(My.Resources.SUMA_16x16, 0, 0, 16, 16, My.Resources.CheckBox_Checked_16x16, 8, 8, 10, 10, JK_Img_Struc.Size.Wielkosc_Image_16x16)

        '        '-                                                                               -
        '****************************************************************************************************************
        '*                                                                                              *
        '*  Funkcja tworzy nowa instancję klasy JKDGV_Footer.
        '*  JKDGV_Footer wyświetla wiersz footery pod kontrolką JKDGV_Class.
        '*  Parametry funkcji New:
        '*      JKDGV_Footer_parentDGV -> Parametr powinien przekazywać kontrolkę DataSourceGridView z którą chcemy połączyć footer 
        '                               (JKDGV_Footer). Jasnze wymogiem jest posiadanie JKDGV_Footer_parentDGV definincji kolumn.
        '*      JKDGV_Footer_Zaznaczone_Wiersze -> Parametr powinien przekazywać tablicę (Dictionary). kóra będzie zawierała listę aktualnie 
        '                               zaznaczonych wierszy w kontrolce   JKDGV_Footer_parentDGV. Jeżeli przekażemy wypełnioną tablicę
        '*                              i ustawimy  JKDGV_Footer_Pokaz_Column_CheckBox na TRUE. To pierwsza kolumna wiersza footer JKDGV_Footer
        '*                              będzie widoczna i JKDGV_Footer Będzie współpracował maz zaznaczeniem wierszy
        '*                              w JKDGV_Footer_parentDGV.
        '*      JKDGV_Footer_Pokaz_Column_CheckBox - > Parametr powinien mieć ustawiony TRUE jeżeli przekazujemy tablicę pozwalającą
        '*                              śledzić zaznaczenia.
        '*                              tablicy
        '*  Resume:     (04-06-2020)
        '*                                                                                              *
        '****************************************************************************************************************
        '-                                                                               -
        Public Sub New(ByRef JKDGV_Footer_parentDGV As DataGridView,
                       ByRef JKDGV_Footer_Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow,
                       ByRef JKDGV_Footer_Pokaz_Column_CheckBox As Boolean
         )
            ' InitLayout runs before any field is set.
            InitLayout()
            ' The parent must be stored before Name, because the footer's name is built from the
            ' parent's name.
            JKDGV_Footer__parentDGV = JKDGV_Footer_parentDGV
            ' No underscore is added here: parent "dgv" gives "dgvJKDGV_Footer".
            Name = JKDGV_Footer__parentDGV.Name & "JKDGV_Footer"
            JKDGV_Footer__Zaznaczone_Wiersze = JKDGV_Footer_Zaznaczone_Wiersze
            JKDGV_Footer__Pokaz_Column_CheckBox = JKDGV_Footer_Pokaz_Column_CheckBox
            ' Runs only after the parent grid, the selected-row dictionary and the checkbox flag
            ' have all been stored.
            JKDGV_Footer_SetBaseProperties()
            '+-------------------------------------------------------------------------------+'
            '|                       OBSŁUGA SUMOWANIA WIERSZA FOOTER                        |'
            '+-------------------------------------------------------------------------------+'
            JKDGV_Footer_ContextMenuStrip_WierszSum_InitializeComponent()
        End Sub


    End Class

End Class
