' Tracks a set of chosen grid rows and manages the column definitions for a composite control made
' of a main grid (_LocalDGV), a header grid (_Header) and a footer grid (_Footer). Column lists
' are first normalized by Kolumny_DodajKolumny and stored in _Kolumny_New, which the header,
' display-order and save routines then look up by column name. Header text, horizontal scroll
' offset, row-header width and column order are copied from the main grid onto the header and
' footer grids. Display index, visibility and width are saved under "Ustawienia DGV" with keys of
' the form form#grid#column#setting. Saved display indexes are cached in the header's
' Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex dictionary, so each column is read from storage
' once.
Partial Public Class JKDGV_Class
    Inherits UserControl

    ''' <summary>
    ''' Maps an integer key to a row's auto-increment ID and Guid, and keeps the Enabled state of
    ''' registered controls in step with whether the map holds any entry.
    ''' </summary>
    Public Class JK_Dictionary_DataGridViewRow
        ''' <summary>
        ''' Members declared with Dim in a Structure are Public, which lets AddItem fill them with a
        ''' With initializer.
        ''' </summary>
        Public Structure DataGridViewRow_DataRow_Class
            Dim Column_ID_AutoIncrement_Value As Integer
            Dim Column_Guid_Value As Guid
        End Structure
        Private _Dictionary_DataGridViewRow As Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
        ''' <summary>
        ''' The caller fills this list; its controls are enabled while the dictionary has at least
        ''' one entry and disabled when it is empty.
        ''' </summary>
        Public Lista_Of_Object_For_Change_Enabled As New System.Collections.Generic.List(Of System.Windows.Forms.Control)
        Private _Dictionary_Pomocniczy As Dictionary(Of String, String)
        Sub New()
            _Dictionary_DataGridViewRow = New Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
        End Sub
        Public Sub AddItem(Key As Integer, ByVal Column_ID_AutoIncrement_Value As Integer, ByVal Column_Guid_Value As Guid, Optional czy_Ustaw_Enabled As Boolean = True)
            If IsNothing(Key) = False Then

                ' A duplicate key is ignored and the first ID/Guid pair is kept, but the Enabled
                ' refresh below still runs.
                If _Dictionary_DataGridViewRow.ContainsKey(Key) = False Then
                    _Dictionary_DataGridViewRow.Add(Key, New DataGridViewRow_DataRow_Class With {.Column_ID_AutoIncrement_Value = Column_ID_AutoIncrement_Value, .Column_Guid_Value = Column_Guid_Value})
                End If
                If czy_Ustaw_Enabled = True Then
                    Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
                End If
            End If


        End Sub
        ''' <summary>
        ''' Removing a key that is not present does nothing to the dictionary, and the Enabled
        ''' refresh still runs.
        ''' </summary>
        Public Sub RemoveItem(ByVal Key As Integer, Optional czy_Ustaw_Enabled As Boolean = True)
            If _Dictionary_DataGridViewRow.ContainsKey(Key) = True Then
                _Dictionary_DataGridViewRow.Remove(Key)
            End If
            ' Passing False lets a caller remove many rows and then call
            ' Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled once at the end.
            If czy_Ustaw_Enabled = True Then
                Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            End If
        End Sub
        ''' <summary>
        ''' For example, after the last entry is removed Count is 0, so every registered control is
        ''' disabled; adding one entry enables them all again.
        ''' </summary>
        Public Sub Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            For Each O As System.Windows.Forms.Control In Lista_Of_Object_For_Change_Enabled
                O.Enabled = CBool(_Dictionary_DataGridViewRow.Count > 0)
            Next
        End Sub
        Public Function ContainsKey(Key As Integer) As Boolean
            ContainsKey = _Dictionary_DataGridViewRow.ContainsKey(Key)
        End Function

        ''' <summary>
        ''' Empties the map and disables the controls directly, which gives the same result as a
        ''' refresh at Count 0.
        ''' </summary>
        Public Sub ClearItem()
            _Dictionary_DataGridViewRow.Clear()
            For Each O As System.Windows.Forms.Control In Lista_Of_Object_For_Change_Enabled
                O.Enabled = False
            Next
        End Sub

        ''' <summary>
        ''' Index is a dictionary key, not a position, so this behaves like FindByKey; a missing key
        ''' throws KeyNotFoundException.
        ''' </summary>
        Public Function Item(ByVal Index As Integer) As DataGridViewRow_DataRow_Class
            Item = _Dictionary_DataGridViewRow.Item(Index)
        End Function
        ''' <summary>
        ''' Returns the internal dictionary object itself, so changes made through it skip the
        ''' Enabled refresh done by AddItem and RemoveItem.
        ''' </summary>
        Public Function Items() As Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
            Items = _Dictionary_DataGridViewRow
        End Function
        Public Function FindByKey(ByVal Key As Integer) As DataGridViewRow_DataRow_Class
            FindByKey = _Dictionary_DataGridViewRow.Item(Key)
        End Function
        Public Function Count() As Integer
            Count = _Dictionary_DataGridViewRow.Count

        End Function
        ''' <summary>
        ''' Returns the same dictionary object as Items.
        ''' </summary>
        Public Function GetChecked_Dictionary() As Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
            GetChecked_Dictionary = _Dictionary_DataGridViewRow
        End Function
    End Class
#Region "Sumowania w Footer"
    ''' <summary>
    ''' AttributeUsage limits this attribute to fields, where Opis holds a text description.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class AttributeOpis
        Inherits Attribute
        Public Property Opis As String
    End Class
    Partial Public Class Kolumny_Class
        ''' <summary>
        ''' Sets the new column's Index to the highest existing Index plus one, replacing any value
        ''' the caller set. For existing indexes 0, 3 and 1, JK_Max ends at 3 and the new column
        ''' gets 4. On an empty list it gets -1 + 1 = 0. If the scan throws, the column is still
        ''' added with its own Index.
        ''' </summary>
        Public Sub AddNew(ByVal kolumna As Kolumny_Class.Kolumna_Class)
            If (IsNothing(Kolumny) = True) Then
                Kolumny = New System.Collections.Generic.List(Of Kolumny_Class.Kolumna_Class)
            End If
            Try
                Dim JK_Max As Integer = -1
                Dim Current_Kolumna As Kolumny_Class.Kolumna_Class
                For q = 0 To Kolumny.Count - 1
                    Current_Kolumna = DirectCast(Kolumny.Item(q), Kolumny_Class.Kolumna_Class)
                    If JK_Max <= Current_Kolumna.Index Then
                        JK_Max = Current_Kolumna.Index

                    End If
                Next

                JK_Max = JK_Max + 1
                kolumna.Index = JK_Max
            Catch ex As Exception
                oo()
            End Try

            Kolumny.Add(kolumna)
        End Sub
        ''' <summary>
        ''' Używam zamiast _Nazwa_Kolumny.Kolumny.Item(_Nazwa_Kolumny.Kolumny.FindIndex(New Kolumny_Class.Item_Class("Id_Asystenta", 1, 1)))
        ''' </summary>
        Public Function Oddaj_Kolumne_By_SQL_DataColumn_Alias(ByVal SQL_DataColumn_Alias As String) As Kolumny_Class.Kolumna_Class


            ' Creating the list on first use lets Find run on an empty list instead of throwing.
            If IsNothing(Kolumny) = True Then
                Kolumny = New System.Collections.Generic.List(Of Kolumny_Class.Kolumna_Class)
            End If
            Try
                ' Both sides are upper-cased, so "kwota" matches "KWOTA", and the first match
                ' wins. With no match, Find returns the default value of the element type. If any
                ' column's alias is Nothing, ToUpper throws, the exception is caught, and the
                ' function returns its default value.
                Oddaj_Kolumne_By_SQL_DataColumn_Alias = Kolumny.Find(New System.Predicate(Of JKDGV_Class.Kolumny_Class.Kolumna_Class)(Function(p As JKDGV_Class.Kolumny_Class.Kolumna_Class) p.SQL_DataColumn_Alias.ToUpper = SQL_DataColumn_Alias.ToUpper))
            Catch ex As Exception
                oo()

            End Try
        End Function
        Public Function Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index(ByVal SQL_DataColumn_Alias As String) As Integer
            If IsNothing(Kolumny) = True Then
                Kolumny = New System.Collections.Generic.List(Of Kolumny_Class.Kolumna_Class)
            End If
            Try
                ' FindIndex gives -1 when no alias matches. If the predicate throws, the Catch
                ' leaves the function's return variable at its Integer default of 0.
                Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index = Kolumny.FindIndex(New System.Predicate(Of JKDGV_Class.Kolumny_Class.Kolumna_Class)(Function(p As JKDGV_Class.Kolumny_Class.Kolumna_Class) p.SQL_DataColumn_Alias.ToUpper = SQL_DataColumn_Alias.ToUpper))
            Catch ex As Exception
                oo()

            End Try

        End Function

        ''' <summary>
        ''' Each Nothing argument leaves that setting unchanged.
        ''' </summary>
        Public Sub Zmien_Parametry_Kolumny(_DGV As DataGridView, Column_Alias As String, Optional _DGV_DomyslnieWidoczna As Nullable(Of Boolean) = Nothing, Optional _DGV_WrapMode As Nullable(Of Boolean) = Nothing, Optional _DGV_TylkoDoOdczytu As Nullable(Of Boolean) = Nothing, Optional _DGV_Display_Format As String = Nothing, Optional _SQL_DataColumn_Select As String = Nothing, Optional _DGV_ColumnHeaderText As String = Nothing, Optional _DGV_DefaultCellStyle_NullValue As Object = Nothing, Optional _DGV_Zablokuj_Pokazanie_Kolumny As Nullable(Of Boolean) = Nothing, Optional _DGV_Typ_Kolumny As Nullable(Of DGV_Typ_Kolumny_Enum) = Nothing, Optional _SQL_DataColumn_Typ_Danych As Nullable(Of Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum) = Nothing)
            ' When the alias is not found, q is -1 and Kolumny.Item(q) throws; the Catch then
            ' reports the alias in a message box and no setting is applied.
            If IsNothing(Kolumny) = False Then
                Try
                    Dim q As Integer = Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index(Column_Alias)
                    ' The edited column is written back into Kolumny(q) at the end, so the list
                    ' holds the changes whether the item is copied or shared.
                    Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = Kolumny.Item(q)
                    If IsNothing(_SQL_DataColumn_Select) = False Then
                        nazwa_kolumny.SQL_DataColumn_Select = _SQL_DataColumn_Select
                    End If
                    If IsNothing(_DGV_ColumnHeaderText) = False Then
                        nazwa_kolumny.DGV_ColumnHeaderText = _DGV_ColumnHeaderText


                    End If
                    ' The column type is set before the display format is handled, so one call
                    ' that changes both computes the decimal places with the new type.
                    If IsNothing(_DGV_Typ_Kolumny) = False Then
                        nazwa_kolumny.DGV_Typ_Kolumny = _DGV_Typ_Kolumny.Value
                    End If
                    If IsNothing(_SQL_DataColumn_Typ_Danych) = False Then
                        nazwa_kolumny.SQL_DataColumn_Typ_Danych = _SQL_DataColumn_Typ_Danych.Value
                    End If

                    If IsNothing(_DGV_DomyslnieWidoczna) = False Then
                        nazwa_kolumny.DGV_DomyslnieWidoczna = _DGV_DomyslnieWidoczna.Value
                    End If
                    If IsNothing(_DGV_WrapMode) = False Then
                        nazwa_kolumny.DGV_WrapMode = _DGV_WrapMode.Value


                    End If
                    If IsNothing(_DGV_TylkoDoOdczytu) = False Then
                        nazwa_kolumny.DGV_TylkoDoOdczytu = _DGV_TylkoDoOdczytu.Value
                        ' The grid column is looked up by the alias as its name; if no grid column
                        ' has that name, Item throws and the settings after this one are skipped.
                        _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).ReadOnly = _DGV_TylkoDoOdczytu.Value

                    End If

                    If IsNothing(_DGV_Display_Format) = False Then
                        nazwa_kolumny.DGV_Display_Format = _DGV_Display_Format
                        ' The format goes to the grid column named by the alias when the alias is
                        ' non-blank, and otherwise to the one named by the select expression.
                        If (IsNothing(Kolumny(q).SQL_DataColumn_Alias) = False AndAlso Kolumny(q).SQL_DataColumn_Alias.Trim <> "") Then
                            _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle.Format = _DGV_Display_Format
                        Else
                            _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Select).DefaultCellStyle.Format = _DGV_Display_Format

                        End If
                        _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle.ApplyStyle(_DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle)

                        ' Decimal places are counted from the text after the first dot, and only
                        ' for NumericUpDown columns. "0.000" gives "000", so 3, and "#,##0.00"
                        ' gives 2. A format with no dot, or any other column type, gives 0.
                        If nazwa_kolumny.DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._NumericUpDown And InStr(_DGV_Display_Format, ".") > 0 Then
                            nazwa_kolumny._NumericUpDown_DecimalPlaces = _DGV_Display_Format.Split(CChar("."))(1).Trim.Length
                        Else
                            nazwa_kolumny._NumericUpDown_DecimalPlaces = 0


                        End If
                    End If
                    ' Because Nothing means "leave unchanged", this method cannot reset a column's
                    ' NullValue back to Nothing.
                    If IsNothing(_DGV_DefaultCellStyle_NullValue) = False Then
                        _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle.NullValue = _DGV_DefaultCellStyle_NullValue
                        _DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle.ApplyStyle(_DGV.Columns.Item(nazwa_kolumny.SQL_DataColumn_Alias).DefaultCellStyle)
                    End If
                    If IsNothing(_DGV_Zablokuj_Pokazanie_Kolumny) = False Then

                        If nazwa_kolumny.DGV_Zablokuj_Pokazanie_Kolumny <> _DGV_Zablokuj_Pokazanie_Kolumny.Value Then
                            nazwa_kolumny.DGV_Zablokuj_Pokazanie_Kolumny = _DGV_Zablokuj_Pokazanie_Kolumny.Value
                        End If


                    End If

                    Kolumny(q) = nazwa_kolumny
                Catch ex As Exception
                    ' Any failure in the steps above shows a message naming this method and the
                    ' column alias, then returns.
                    MsgBox("Błąd! (Zmien_Parametry_Kolumny) [" & Column_Alias & "] " & ex.Message)
                End Try

            End If
        End Sub
    End Class

#End Region
    ''' <summary>
    ''' Runs when a header cell of the main grid changes, and exits unless both grids have columns
    ''' and rows. Each header-grid column is named after the main column plus "_JKDGV_Header". It
    ''' takes the stored header text when one is set and otherwise the main grid's text, then copies
    ''' the scroll offset so the headers line up with the data.
    ''' </summary>
    Private Sub JKDGV_HeaderCellChanged() Handles _LocalDGV.ColumnHeaderCellChanged
        If _LocalDGV.Columns.Count < 1 Then Exit Sub
        If _LocalDGV.Rows.Count < 1 Then Exit Sub
        If _Header.Columns.Count < 1 Then Exit Sub
        If _Header.Rows.Count < 1 Then Exit Sub
        For Each kol As DataGridViewColumn In _LocalDGV.Columns
            Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(kol.Name.ToUpper)
            If IsNothing(nazwa_kolumny.DGV_ColumnHeaderText) = False Then
                _Header.Columns.Item(kol.Name & "_JKDGV_Header").HeaderText = nazwa_kolumny.DGV_ColumnHeaderText
            Else
                _Header.Columns.Item(kol.Name & "_JKDGV_Header").HeaderText = kol.HeaderText
            End If

        Next
        _Header.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset

    End Sub
    ''' <summary>
    ''' Copying the row-header width keeps the header grid's first column starting at the same x
    ''' position as the main grid's.
    ''' </summary>
    Private Sub JKDGV_ResizeRowHeader(ByVal sender As Object, ByVal e As System.EventArgs)
        _Header.RowHeadersWidth = _LocalDGV.RowHeadersWidth
    End Sub
    Private Sub JKDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' Only header-row changes (RowIndex below 0) are handled; data-cell changes fall into the
        ' empty branch.
        If e.RowIndex >= 0 Then
        Else
            Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper)
            If IsNothing(nazwa_kolumny.DGV_ColumnHeaderText) = False Then
                ' The header-grid column is taken by index here rather than by name, so this
                ' depends on both grids having their columns in the same index order.
                _Header.Columns.Item(e.ColumnIndex).HeaderText = nazwa_kolumny.DGV_ColumnHeaderText
            Else
                _Header.Columns.Item(e.ColumnIndex).HeaderText = _LocalDGV.Columns.Item(e.ColumnIndex).HeaderText
            End If
        End If


    End Sub
    ''' <summary>
    ''' Fills missing names on each column before use. With select Nothing, alias "Kwota" and blank
    ''' header text, the select and header text both become "Kwota". The checks for
    ''' Column_ID_AutoIncrement and Column_CheckBox compare the select value exactly and run before
    ''' it is defaulted from the alias.
    ''' </summary>
    Private Sub Kolumny_DodajKolumny(ByRef Lista_Kolumn As Kolumny_Class)
        Dim Column_ID_AutoIncrement_Found As Boolean = False
        Dim Column_CheckBox_Found As Boolean = False
        For q = 0 To Lista_Kolumn.Kolumny.Count - 1
            Dim kolumna As Kolumny_Class.Kolumna_Class = Lista_Kolumn.Kolumny.Item(q)
            If kolumna.SQL_DataColumn_Select = "Column_ID_AutoIncrement" Then
                Column_ID_AutoIncrement_Found = True
            End If
            If kolumna.SQL_DataColumn_Select = "Column_CheckBox" Then
                Column_CheckBox_Found = True
            End If
            Try
                If IsNothing(kolumna.SQL_DataColumn_Select) = True Then
                    If (IsNothing(kolumna.SQL_DataColumn_Alias) = False AndAlso kolumna.SQL_DataColumn_Alias.Trim <> "") Then
                        kolumna.SQL_DataColumn_Select = kolumna.SQL_DataColumn_Alias
                    Else
                        kolumna.SQL_DataColumn_Select = ""
                    End If
                End If
                If IsNothing(kolumna.SQL_DataColumn_Alias) = True OrElse kolumna.SQL_DataColumn_Alias.Trim = "" Then
                    kolumna.SQL_DataColumn_Alias = kolumna.SQL_DataColumn_Select
                End If
                If IsNothing(kolumna.DGV_ColumnHeaderText) = True OrElse kolumna.DGV_ColumnHeaderText.Trim = "" Then
                    kolumna.DGV_ColumnHeaderText = kolumna.SQL_DataColumn_Alias
                End If
                ' Commas are removed from header text, so "Kwota, netto" becomes "Kwota netto".
                kolumna.DGV_ColumnHeaderText = kolumna.DGV_ColumnHeaderText.Replace(",", "")

                ' Writes the normalized column back at the same position in the list.
                Lista_Kolumn.Kolumny.Item(q) = kolumna


            Catch ex As Exception
                ' A failure on one column is reported and logged, and the loop goes on to the next
                ' column.
                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
                Form_Status_Dodaj_Opis_Debug("Błąd! (Kolumny_DodajKolumny) => " & ex.Message, False, "", False)

            End Try


        Next
        ' The hidden ID column is added after the loop, so it skips normalization and sets every
        ' name itself; AddNew gives it the next free Index.
        If Column_ID_AutoIncrement_Found = False Then
            Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .SQL_DataColumn_Select = "Column_ID_AutoIncrement", .DGV_ColumnHeaderText = "Column_ID_AutoIncrement", .SQL_DataColumn_Alias = "Column_ID_AutoIncrement", .DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False})

        End If
        ' The checkbox column is added only when _Pokaz_Column_CheckBox is on and no such column
        ' is already listed; its header text is a single space, so it is not blank.
        If _Pokaz_Column_CheckBox = True Then
            If Column_CheckBox_Found = False Then

                Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = False, .SQL_DataColumn_Select = "Column_CheckBox", .DGV_ColumnHeaderText = " ", .SQL_DataColumn_Alias = "Column_CheckBox", .DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._CheckBox, .DGV_WrapMode = False})
            End If
        End If
        ' Lista_Kolumn is passed ByRef, and _Kolumny_New now refers to the same object the caller
        ' passed in.
        _Kolumny_New = Lista_Kolumn

    End Sub
#Region "Kolumny_Ustaw_DisplayIndex"
    Private Sub Kolumna_DisplayIndex_Save(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(e.Column.Name)
        ' The "_JKDGV_Header" suffix is removed so that events from the header grid and from the
        ' main grid use one storage key. A non-frozen column at display index 0 stores its
        ' definition Index, or "999" when that is Nothing, instead of 0. Otherwise the display
        ' index is stored as three digits, so 7 is saved as "007".
        Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#" & "DisplayIndex", IIf(e.Column.Frozen = False And e.Column.DisplayIndex = 0, IIf(IsNothing(nazwa_kolumny.Index) = False, nazwa_kolumny.Index.ToString, "999"), Format(e.Column.DisplayIndex, "000")), False)

        ' Also updates the in-memory cache so that later reads skip storage.
        If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(e.Column.Name.Replace("_JKDGV_Header", "")) = False Then
            _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(e.Column.Name.Replace("_JKDGV_Header", ""), e.Column.DisplayIndex)
        Else
            _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Item(e.Column.Name.Replace("_JKDGV_Header", "")) = e.Column.DisplayIndex
        End If
    End Sub
    ''' <summary>
    ''' Returns the cached index when present. Otherwise it reads storage, using the column's Index
    ''' (or 999) as the fallback, then caches and returns the result. Returns 999 when there is no
    ''' header grid.
    ''' </summary>
    Private Function Kolumna_Oddaj_DisplayIndex(_parent_DGV As DataGridView, ByVal _ColumnName As String) As Integer
        If IsNothing(_Header) = False Then
            If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) = False Then
                Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_ColumnName)

                Dim JK_result_Display_Index As String = CStr(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name & "#" & _ColumnName & "#" & "DisplayIndex", IIf(IsNothing(nazwa_kolumny.Index) = False, nazwa_kolumny.Index.ToString, "999")))

                ' CInt converts the stored text, so a non-numeric stored value throws here.
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(_ColumnName, CInt(JK_result_Display_Index))
                Return CInt(JK_result_Display_Index)



            Else
                Dim dd As Integer = 999

                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(_ColumnName, dd)
                Return dd

            End If
        End If
        Return 999
    End Function

    ''' <summary>
    ''' Builds one sort key per column from a frozen digit (1 if frozen, 2 if not), a three-digit
    ''' saved index, "^" and the name. Frozen "Id" at 5 gives "1005^Id" and non-frozen "Kwota" at 0
    ''' gives "2000^Kwota". Sorting puts all frozen columns first and then orders by saved index,
    ''' with ties broken by name.
    ''' </summary>
    Private Sub Kolumny_Ustaw_DisplayIndex()
        Dim JK_List_View_Sort As New List(Of String)
        For Each Kol As DataGridViewColumn In _LocalDGV.Columns
            Dim JK_result_Display_Index As String = "999"

            If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(Kol.Name) = False Then
                Dim nazwa_kolumny As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(Kol.Name)
                JK_result_Display_Index = CStr(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & Kol.Name & "#" & "DisplayIndex", IIf(IsNothing(nazwa_kolumny.Index) = False, nazwa_kolumny.Index.ToString, "999")))
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(Kol.Name, CInt(JK_result_Display_Index))
            Else
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(Kol.Name, JK_result_Display_Index)
            End If
            If JK_result_Display_Index.Trim <> "" Then
                JK_List_View_Sort.Add(Format(IIf(Kol.Frozen = True, 1, 2), "0") & Format(CInt(JK_result_Display_Index), "000") & "^" & Kol.Name)

            End If
        Next
        JK_List_View_Sort.Sort()
        ' Each column receives consecutive display positions starting at 0 in the main, header and
        ' footer grids. Each grid has its own Try, so a column missing from the header or footer
        ' grid does not stop the others.
        For q = 0 To JK_List_View_Sort.Count - 1
            Dim o As String = JK_List_View_Sort.Item(q)
            ' The name is the text after the first "^", so a column name containing "^" would be
            ' cut short.
            o = o.Split(CChar("^"c))(1)

            Try

                _LocalDGV.Columns.Item(o).DisplayIndex = q
            Catch ex As Exception
                oo()
            End Try
            Try

                _Header.Columns.Item(o & "_JKDGV_Header").DisplayIndex = q
            Catch ex As Exception
                oo()
            End Try
            Try

                _Footer.Columns.Item(o & "_JKDGV_Footer").DisplayIndex = q
            Catch ex As Exception
                oo()
            End Try


        Next
    End Sub
    Private Sub Kolumna_Visible_Set_Handles()
        ' DirectCast requires the top-level control to be a Form. Each call attaches another
        ' FormClosing handler, so visibility is saved once per call when the form closes.
        Dim f As Form = DirectCast(_LocalDGV.TopLevelControl, Form)
        AddHandler f.FormClosing, Sub(sender As Object, e As FormClosingEventArgs)

                                      Kolumna_Visible_Save()
                                  End Sub

    End Sub
    Private Sub Kolumna_Visible_Save()
        For Each Kol As DataGridViewColumn In _LocalDGV.Columns
            ' Visibility is stored as "1" or "0" per column under the same key layout as display
            ' index and width.
            Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & Kol.Name & "#" & "ColumnVisible", IIf(Kol.Visible = True, "1", "0"), False)

        Next
    End Sub
    Private Sub Kolumna_Width_Save(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)


        ' A width below MinimumWidth is saved as MinimumWidth.
        Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#" & "ColumnWidth", IIf(e.Column.Width < e.Column.MinimumWidth, e.Column.MinimumWidth, e.Column.Width).ToString, False)
        ' Shrinking and then growing the control by 2 pixels raises Resize twice, which rebuilds a
        ' visible footer row against the new column widths.
        Me.Width = Me.Width - 2
        Me.Width = Me.Width + 2
    End Sub
#End Region

    Private Sub SumujKolumny()
        _Footer.JKDGV_Footer_SumujKolumny()

    End Sub
    Private Sub _LocalDGV_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles _LocalDGV.RowValidating
        oo()
    End Sub
    ''' <summary>
    ''' Copies the main grid's horizontal scroll offset to the footer and header grids when they
    ''' exist, keeping their columns aligned after row validation.
    ''' </summary>
    Private Sub _LocalDGV_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles _LocalDGV.RowValidated
        If IsNothing(_Footer) = False Then
            _Footer.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset
        End If
        If IsNothing(_Header) = False Then
            _Header.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset
        End If

    End Sub
    Private Sub _LocalDGV_RowDirtyStateNeeded(sender As Object, e As System.Windows.Forms.QuestionEventArgs) Handles _LocalDGV.RowDirtyStateNeeded
        oo()
    End Sub
    Private Sub _LocalDGV_RowLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _LocalDGV.RowLeave
        oo()
    End Sub
    Private Sub _LocalDGV_RowsRemoved(sender As Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles _LocalDGV.RowsRemoved
        oo()
    End Sub


    Private Sub _LocalDGV_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles _LocalDGV.RowStateChanged
        oo()
    End Sub
    Private Sub JKDGV_Class_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub
    ''' <summary>
    ''' A visible footer row is hidden and shown again so it is rebuilt at the new size; a hidden
    ''' footer is left as it is.
    ''' </summary>
    Private Sub JKDGV_Class_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If IsNothing(_Footer) = False Then
            If _Footer.Visible = True Then
                WierszSumowania_Ukryj()
                WierszSumowania_Pokaz()
            Else

                oo()
            End If
        End If

    End Sub
    Private Sub _LocalDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles _LocalDGV.CellValueChanged


    End Sub


End Class
