' Builds the grid's local data table from the public source table, keeping only the columns chosen
' for display and copying the matching rows, optionally capped at a row count. It then applies
' per-column cell styles and restores a saved sort on the header grid. Kolumny_Do_Pokazania orders
' the column definitions by their display index in _LocalDGV and caches their upper-cased names in
' _Lista_Kolumn_Do_Pokazania; the column pruning and row copying in Bind_DGV compare against that
' cache. The visibility and width helpers read saved per-column settings and push them to the
' grid, header and footer. The remaining members wrap shared fields, delegate to the checked-rows
' helper and the header, and offer a right-click dialog that picks the columns used for filtering.
Imports FenmeRia.Module_JK_Funkcje

Partial Public Class JKDGV
    Inherits UserControl

#Region "Zmienne publiczne"

    ''' <summary>
    ''' Companion grids whose columns are looked up by the grid column name plus the suffix
    ''' "_JKDGV_Footer" or "_JKDGV_Header".
    ''' </summary>
    Private Property _Footer As JKDGV.JKDGV_Footer
    Private Property _Header As JKDGV.JKDGV_Header

#End Region

#Region "Zmienne prywatne"

#End Region

#Region "Procedury i Funkcje prywatne"

    ''' <summary>
    ''' Rebuilds _LokalneZrodloDanych in order: choose the displayed columns, reorder the public
    ''' table, clone and prune the schema, copy the filtered rows, then style the columns and
    ''' reapply the saved header sort.
    ''' </summary>
    Public Sub Bind_DGV()

        _LokalneZrodloDanych = New DataTable

        ' Raised for the whole rebuild and dropped only after EndLoadData, before the column
        ' styles are set.
        _Blokada_Zapisu_DGV_Columns_Width = True

        Select Case _DataSource_Type
            ' These source types do nothing here, so the column list comes from
            ' Lista_Kolumn_Do_Pokazania, which builds it with both special columns included if it
            ' is still empty.
            Case DataSource_Type_Enum.JK_Struktury_Podmioty,
                DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT,
                DataSource_Type_Enum.JK_Struktury_Dokumenty_PK,
                DataSource_Type_Enum.JK_Struktury_Dokumenty_HA

            Case DataSource_Type_Enum.SQLDataTable

                ' The ID and checkbox columns are left out of the list, but the pruning below
                ' still keeps them by name, so their cells stay unset in the copied rows.
                Kolumny_Do_Pokazania(True, True)

            Case DataSource_Type_Enum.LocalDataTable

                Kolumny_Do_Pokazania(False, False)

                ' Walking the list backward and moving each found column to ordinal 0 leaves the
                ' public table's leading columns in list order: for list [A,B,C], C, then B, then
                ' A go to the front, giving A,B,C.
                For i = Lista_Kolumn_Do_Pokazania.Count - 1 To 0 Step -1

                    If _PubliczneZrodloDanych.Columns.Contains(Lista_Kolumn_Do_Pokazania(i).ToUpper) Then
                        _PubliczneZrodloDanych.Columns(Lista_Kolumn_Do_Pokazania(i)).SetOrdinal(0)
                    End If

                Next

        End Select

        ' Clone copies only the schema, so the local table starts with no rows.
        _LokalneZrodloDanych = _PubliczneZrodloDanych.Clone

        ' Iterating from the end keeps the indexes that are still to be visited valid after a
        ' removal.
        For n As Integer = _LokalneZrodloDanych.Columns.Count - 1 To 0 Step -1
            Try
                ' The name is upper-cased because the list holds upper-case names; the two special
                ' columns are kept whatever the list says.
                If Not Lista_Kolumn_Do_Pokazania.Contains(_LokalneZrodloDanych.Columns(n).ColumnName.ToUpper) And
                     Not _LokalneZrodloDanych.Columns(n).ColumnName = "Column_CheckBox" And
                     Not _LokalneZrodloDanych.Columns(n).ColumnName = "Column_ID_AutoIncrement" Then

                    _LokalneZrodloDanych.Columns.Remove(_LokalneZrodloDanych.Columns(n))

                End If
            Catch ex As Exception
                MsgBox("exola2 " & ex.Message)
            End Try
        Next

        _LokalneZrodloDanych.AcceptChanges()
        ' Bulk row adds happen between BeginLoadData and EndLoadData.
        _LokalneZrodloDanych.BeginLoadData()

        Dim licznik As Integer = 0
        Dim Wiersze() As DataRow = _PubliczneZrodloDanych.Select(_DataSource_Where)

        ' A value of -1 means no cap. With _nTopRows = 3 and 10 matching rows, the upper bound is
        ' min(2, 9) = 2, so rows 0 to 2 are copied; _nTopRows = 0 gives a bound of -1 and copies
        ' nothing.
        If _nTopRows > -1 Then

            For n As Integer = 0 To CType(JK_MIN(_nTopRows - 1, Wiersze.Length - 1), Integer)

                licznik += 1

                ' After 501 rows the UI message queue is pumped and the counter restarts, which
                ' keeps the window responsive during long loads.
                If licznik > 500 Then
                    Application.DoEvents()
                    licznik = 0
                End If

                Dim _Wiersz As DataRow = _LokalneZrodloDanych.NewRow

                ' Only columns named in the display list are copied; the destination row has the
                ' same column names because it was cloned from this table.
                For Each _Kolumna As DataColumn In Wiersze(n).Table.Columns
                    If Lista_Kolumn_Do_Pokazania.Contains(_Kolumna.ColumnName.ToUpper) Then
                        _Wiersz.Item(_Kolumna.ColumnName) = Wiersze(n).Item(_Kolumna.ColumnName)
                    End If
                Next

                _LokalneZrodloDanych.Rows.Add(_Wiersz)

            Next

        Else

            For Each Wiersz As DataRow In Wiersze

                licznik += 1

                If licznik > 500 Then
                    Application.DoEvents()
                    licznik = 0
                End If

                Dim _Wiersz As DataRow = _LokalneZrodloDanych.NewRow

                For Each _Kolumna As DataColumn In Wiersz.Table.Columns
                    If Lista_Kolumn_Do_Pokazania.Contains(_Kolumna.ColumnName.ToUpper) Then
                        _Wiersz.Item(_Kolumna.ColumnName) = Wiersz.Item(_Kolumna.ColumnName)
                    End If
                Next

                _LokalneZrodloDanych.Rows.Add(_Wiersz)

            Next

        End If

        _LokalneZrodloDanych.EndLoadData()

        _Blokada_Zapisu_DGV_Columns_Width = False

        ' Each grid column takes its wrap, format, alignment and read-only settings from the
        ' definition matched by its DataPropertyName.
        For Each Kolumna As DataGridViewColumn In _LocalDGV.Columns

            Dim _Kolumna As Kolumna_Class = Kolumna_Oddaj_KolumnaClass_ByDataColumnName(_Kolumny, Kolumna.DataPropertyName)

            Kolumna.DefaultCellStyle.WrapMode = IIf(_Kolumna.WrapMode, DataGridViewTriState.True, DataGridViewTriState.NotSet)
            Kolumna.DefaultCellStyle.Format = _Kolumna.Format
            Kolumna.DefaultCellStyle.Alignment = _Kolumna.CellAlignment
            Kolumna.DefaultCellStyle.ApplyStyle(Kolumna.DefaultCellStyle)

            ' Read-only is changed only when the definition sets it.
            If Not IsNothing(_Kolumna.TylkoDoOdczytu) Then Kolumna.ReadOnly = _Kolumna.TylkoDoOdczytu
        Next

        Dim _SortowanieHeader As String
        ' The saved value has the form "direction~column", for example "ASC~Kwota"; any direction
        ' other than "ASC" sorts descending.
        _SortowanieHeader = Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Sortowanie", "")
        If Not _SortowanieHeader.Trim = "" Then

            If _Header.Columns.Count > 0 Then

                If _Header.Columns.Contains(_SortowanieHeader.Split("~")(1) & "_JKDGV_Header") Then
                    _Header.Sort(_Header.Columns(_SortowanieHeader.Split("~")(1) & "_JKDGV_Header"), IIf(_SortowanieHeader.Split("~")(0) = "ASC", ComponentModel.ListSortDirection.Ascending, ComponentModel.ListSortDirection.Descending))

                    _Header.Columns(_SortowanieHeader.Split("~")(1) & "_JKDGV_Header").HeaderCell.SortGlyphDirection = IIf(_SortowanieHeader.Split("~")(0) = "ASC", SortOrder.Ascending, SortOrder.Descending)
                    '"JKDGV.JKDGV_Header.DataGridVie39_PUA.ASC" W rejestrze . a u mnie ~ bo DGV mają nazwy z kropkami JKDGV.JKDGV_Header.DataGridVie39_PUA.Datetimeonline
                    _Header.Invalidate()

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the list lazily, with both special columns included, when it has not been filled yet.
    ''' </summary>
    Private Function Lista_Kolumn_Do_Pokazania() As List(Of String)

        If _Lista_Kolumn_Do_Pokazania.Count = 0 Then Kolumny_Do_Pokazania(False, False)
        Return _Lista_Kolumn_Do_Pokazania

    End Function

    ''' <summary>
    ''' Returns the column expressions joined with " , " and fills _Lista_Kolumn_Do_Pokazania with
    ''' the matching upper-cased column names, both in the same order.
    ''' </summary>
    Private Function Kolumny_Do_Pokazania(ByVal _bez_Column_ID_AutoIncrement As Boolean, ByVal _Bez_Column_CheckBox As Boolean) As String

        Dim zwrot As String = ""

        _Lista_Kolumn_Do_Pokazania = New List(Of String)

        'UWAGA Lista_Kolumn_Do_Pokazania (Przed_Dodaniem_Kolumn_Full._Cell_Column_Name) posortowana !! zwracane wartości DataColumName
        'Musi być posortowana tak jeżeli sortowane są kolumny

        If Not IsNothing(_Kolumny) Then

            Dim _Kol As Integer

            Dim _Kolumna As Kolumna_Class


            Dim _ListaKolumn As New ArrayList

            For Each _Kolumna In _Kolumny

                If (_bez_Column_ID_AutoIncrement And _Kolumna.DataColumnName = "Column_ID_AutoIncrement") _
                   Or (_Bez_Column_CheckBox And _Kolumna.DataColumnName = "Column_CheckBox") Then Continue For

                ' The display index is zero-padded to three digits so the string sort is numeric:
                ' index 10 becomes "010" and sorts after "002", whereas unpadded "10" would sort
                ' before "2".
                _Kol = Kolumna_Oddaj_DisplayIndex(_LocalDGV, _Kolumna.DataColumnName)

                ' A column needs no alias when its name is empty or equals its SQL expression;
                ' otherwise the expression is written as "(expr) as [Name]".
                If IsNothing(_Kolumna.DataColumnName) OrElse (_Kolumna.DataColumnName.Trim = "" Or _Kolumna.DataColumnSQL = _Kolumna.DataColumnName) Then
                    _ListaKolumn.Add(Format(_Kol, "000") & "~(" & _Kolumna.DataColumnSQL & ")~" & _Kolumna.DataColumnName)
                Else
                    _ListaKolumn.Add(Format(_Kol, "000") & "~(" & _Kolumna.DataColumnSQL & ") as [" & _Kolumna.DataColumnName & "] ~" & _Kolumna.DataColumnName)
                End If

            Next

            ' Sorting ascending and then reading from the end yields the columns in descending
            ' display-index order.
            _ListaKolumn.Sort()

            For n As Integer = _ListaKolumn.Count - 1 To 0 Step -1
                If Not zwrot.Trim = "" Then zwrot = zwrot & " , "
                ' Part 1 of each entry is the expression and part 2 is the column name.
                zwrot = zwrot & _ListaKolumn(n).ToString.Split("~")(1).ToUpper

                _Lista_Kolumn_Do_Pokazania.Add(_ListaKolumn(n).ToString.Split("~")(2).ToUpper)
            Next

        End If

        Return zwrot

    End Function

    ''' <summary>
    ''' Sets one column's visibility on the grid, header and footer from a saved "1" or "0". The
    ''' default is the checkbox flag for Column_CheckBox and DomyslnieWidoczna for other columns.
    ''' Any failure is reported through Form_Status_Dodaj_Opis_Debug.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Visible_Ustaw(ByVal _Column_Name As String)

        Try

            Dim _Visible As String

            With Kolumna_Oddaj_KolumnaClass_ByDataColumnName(_Kolumny, _Column_Name)
                _Visible = Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnVisible",
                                                    IIf(_Column_Name = "Column_CheckBox", IIf(_Pokaz_Column_CheckBox, "1", "0"), IIf(.DomyslnieWidoczna, "1", "0")))
            End With

            ' The checkbox column always follows _Pokaz_Column_CheckBox, whatever value was saved.
            If _Column_Name = "Column_CheckBox" Then

                _LocalDGV.Columns(_Column_Name).Visible = _Pokaz_Column_CheckBox
                _Header.Columns(_Column_Name & "_JKDGV_Header").Visible = _Pokaz_Column_CheckBox
                _Footer.Columns(_Column_Name & "_JKDGV_Footer").Visible = _Pokaz_Column_CheckBox
            Else

                _LocalDGV.Columns(_Column_Name).Visible = IIf(_Visible = "1", True, False)
                _Header.Columns(_Column_Name & "_JKDGV_Header").Visible = IIf(_Visible = "1", True, False)
                _Footer.Columns(_Column_Name & "_JKDGV_Footer").Visible = IIf(_Visible = "1", True, False)

            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Visible_Ustaw) " & ex.Message, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies a saved width to the header column only; a value that cannot convert to a width
    ''' throws and is reported in the Catch.
    ''' </summary>
    Private Sub JKDGV_Kolumna_Width_Ustaw(ByVal _Column_Name As String)

        Try

            Dim _txt_Width_CellValue As String
            ' These per-column keys use "#" separators, whereas the sort and filter keys use ".".
            _txt_Width_CellValue = Rejestr_OdczytajPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & _Column_Name & "#ColumnWidth", False)

            If Not IsNothing(_txt_Width_CellValue) Then
                If Not _txt_Width_CellValue.Trim = "" Then
                    _Header.Columns(_Column_Name & "_JKDGV_Header").Width = _txt_Width_CellValue
                End If
            End If

        Catch ex As Exception
            Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Kolumna_Width_Ustaw) " & ex.Message, False, "")
        End Try
    End Sub

#End Region

#Region "Properites"

    Public Property LokalneZrodloDanych As DataTable
        Get
            Return _LokalneZrodloDanych
        End Get
        Set(value As DataTable)
            _LokalneZrodloDanych = value
        End Set
    End Property

#Region "DataSource"

    Public Property DataSource_Type As DataSource_Type_Enum
        Get
            Return _DataSource_Type
        End Get

        Set(value As DataSource_Type_Enum)
            _DataSource_Type = value
        End Set
    End Property

    Public Property DataSource_Select_nTopRows As Integer

        Get
            Return _nTopRows
        End Get

        Set(value As Integer)
            If Not IsNothing(value) Then
                _nTopRows = value
            End If
        End Set

    End Property

    Public Property DataSource_From As String

        Get
            Return _DataSource_From
        End Get

        Set(value As String)
            If Not IsNothing(value) Then
                _DataSource_From = value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Also passes the new condition to the header, so the header works with the same row filter as
    ''' Bind_DGV.
    ''' </summary>
    Public Property DataSource_Where As String

        Get
            Return _DataSource_Where
        End Get

        Set(value As String)

            If Not IsNothing(value) Then

                _DataSource_Where = value

                Try
                    If Not IsNothing(_Header) Then _Header.JKDGV_Header__DataSource_Where = _DataSource_Where
                Catch ex As Exception
                    Module_JK_Funkcje.oo()
                End Try

            End If
        End Set

    End Property

    Public Property DataSource_OrderBy As String

        Get
            Return _DataSource_OrderBy
        End Get

        Set(value As String)

            If Not IsNothing(value) Then
                _DataSource_OrderBy = value
            End If

        End Set

    End Property

    Public Property DataSource_Czy_Konfiguracja As Boolean

        Get
            Return _Czy_Konfiguracja
        End Get

        Set(value As Boolean)

            If Not IsNothing(value) Then
                _Czy_Konfiguracja = value
            End If

        End Set

    End Property

#End Region

#End Region

#Region "Procedury Funkcje i Property Publiczne"

    Public Sub Dodaj_Control_Do_EnabledAfterCheck(ByVal _Control As Control)
        _zaznaczone_Wiersze.Lista_Of_Object_For_Change_Enabled.Add(_Control)
    End Sub


    Public Function GetChecked_DataGridViewRow() As DataGridViewRow()
        Return _zaznaczone_Wiersze.GetChecked_DataGridViewRow
    End Function

    Public Function GetChecked_DataRow() As DataRow()
        Return _zaznaczone_Wiersze.GetChecked_DataRow
    End Function

    Public Sub ClearCheckedRows()
        _zaznaczone_Wiersze.ClearItem()
    End Sub

    ''' <summary>
    ''' Key is used as a row index in _LocalDGV, and the bound DataRow is taken late-bound from the
    ''' row's DataBoundItem.
    ''' </summary>
    Public Sub AddCheckedRows(ByVal Key As Integer)
        _zaznaczone_Wiersze.AddItem(Key, _LocalDGV.Rows.Item(Key), _LocalDGV.Rows.Item(Key).DataBoundItem.Row, True)
    End Sub

    ''' <summary>
    ''' The argument is passed to the header as given, even when it is Nothing and the field is left
    ''' unchanged.
    ''' </summary>
    Public Sub Odswiez_DGV(Optional p_LokalneZrodloDanych As DataTable = Nothing)

        If Not IsNothing(p_LokalneZrodloDanych) Then _LokalneZrodloDanych = p_LokalneZrodloDanych

        _Header.Odswiez_LokalneZrodloDanych(p_LokalneZrodloDanych)

    End Sub

    Public Sub Usun_Filtry_DGV()
        _Header.Wyczysc_Filtrowanie()
    End Sub

    ''' <summary>
    ''' The filter and clear buttons are enabled only while the text box holds non-blank text.
    ''' </summary>
    Private Sub Filtruj_TextBox_TextChanged(sender As Object, e As EventArgs)

        Dim _Nadawca_TextBox As TextBox = sender

        If Not IsNothing(_Filtruj_Button_Kasuj) Then _Filtruj_Button_Kasuj.Enabled = Not (_Nadawca_TextBox.Text.Trim = "")
        If Not IsNothing(_Filtruj_Button) Then _Filtruj_Button.Enabled = Not (_Nadawca_TextBox.Text.Trim = "")

    End Sub

    ''' <summary>
    ''' Only a right click opens the column picker; the choice is saved and copied to
    ''' Filtruj_TextBox_Filtr.
    ''' </summary>
    Private Sub Filtruj_Button_MouseClick(sender As Object, e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then

            Dim Form_Filtr As New JK_Form_CheckedListBox
            Form_Filtr.Form_Text = "Wybór pól do filtrowania"

            With Form_Filtr

                ' Each item shows the header text, or the data column name when the header text is
                ' blank; the value is always the data column name.
                For Each _Kolumna As Kolumna_Class In Kolumy_Oddaj()
                    If IsNothing(_Kolumna.ColumnHeaderText) OrElse _Kolumna.ColumnHeaderText.Trim = "" Then

                        ' An item is pre-checked when its column name is one of the names in the saved
                        ' "~"-joined string.
                        .CheckedListBox.Items.Add(New ListItem With {.Name = _Kolumna.DataColumnName, .Value = _Kolumna.DataColumnName}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & _Kolumna.DataColumnName & "~"))

                    Else

                        .CheckedListBox.Items.Add(New ListItem With {.Name = _Kolumna.ColumnHeaderText, .Value = _Kolumna.DataColumnName}, ("~" & Filtruj_TextBox_Filtr & "~").Contains("~" & _Kolumna.DataColumnName & "~"))

                    End If
                Next

                .CheckedListBox.Sorted = True

                ' This second pass checks items whose display text exactly matches a saved token.
                If Not Filtruj_TextBox_Filtr.Trim = "" Then
                    For Each it As String In Filtruj_TextBox_Filtr.Trim.Split("~")
                        Dim i As Integer = .CheckedListBox.FindStringExact(it)
                        If i > -1 Then .CheckedListBox.SetItemChecked(i, True)
                    Next
                End If

                .ShowDialog()

                ' Every checked value is preceded by "~", so checking A and B gives "~A~B".
                Dim _Filtr As String = ""

                For Each item As ListItem In .CheckedListBox.CheckedItems
                    _Filtr = _Filtr & "~" & item.Value
                Next

                Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", _Filtr, False)

                Filtruj_TextBox_Filtr = _Filtr

            End With

            ' ShowDialog does not dispose the form on close, so it is disposed here.
            Form_Filtr.Dispose()

        End If
    End Sub

#End Region

End Class
