' Part of a user control that wraps the grid _LocalDGV together with a _Header grid and a _Footer
' grid. It tracks selected rows by key and turns a list of controls on or off to match, numbers
' and normalises column definitions, and restores column order from stored settings. It saves
' order, visibility and width under keys of the form "Form#Grid#Column#…". It keeps header
' captions, row-header width and horizontal scrolling in step with the main grid. It also gathers
' the fore colours that painting code assigns to cells, and places scroll-to-top and
' scroll-to-bottom buttons over the vertical scrollbar. Display order goes through a cache in
' _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex before stored settings, so every save
' also refreshes that cache.
Imports System.Reflection

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Keyed set of checked rows, each holding its ID and Guid, that also drives the Enabled state
    ''' of the registered controls.
    ''' </summary>
    Public Class JK_Dictionary_DataGridViewRow
        ''' <summary>
        ''' Controls are enabled while the set has at least one entry and disabled when it is empty.
        ''' </summary>
        Public Lista_Of_Object_For_Change_Enabled As New List(Of Control)

        ''' <summary>
        ''' Keyed by the caller's integer row key, not by grid position.
        ''' </summary>
        Private _Dictionary_DataGridViewRow As New Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
        Public Structure DataGridViewRow_DataRow_Class
            Dim Column_ID_AutoIncrement_Value As Integer
            Dim Column_Guid_Value As Guid
        End Structure

        ''' <summary>
        ''' A duplicate key keeps the existing entry unchanged, but the Enabled refresh still runs.
        ''' Pass False to add many rows and then call
        ''' Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled once.
        ''' </summary>
        Public Sub AddItem(ByVal Key As Integer, ByVal Column_ID_AutoIncrement_Value As Integer, ByVal Column_Guid_Value As Guid, Optional ByVal czy_Ustaw_Enabled As Boolean = True)
            If IsNothing(Key) = False Then
                If _Dictionary_DataGridViewRow.ContainsKey(Key) = False Then
                    ' Nowy obiekt DataGridViewRow_DataRow_Class jest tworzony ze słów kluczowych 'With { }'
                    _Dictionary_DataGridViewRow.Add(Key, New DataGridViewRow_DataRow_Class With {.Column_ID_AutoIncrement_Value = Column_ID_AutoIncrement_Value, .Column_Guid_Value = Column_Guid_Value})
                End If
                If czy_Ustaw_Enabled = True Then
                    Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Removing a key that is absent does nothing to the set, but the Enabled refresh still
        ''' runs when requested.
        ''' </summary>
        Public Sub RemoveItem(ByVal Key As Integer, Optional ByVal czy_Ustaw_Enabled As Boolean = True)
            If _Dictionary_DataGridViewRow.ContainsKey(Key) Then
                _Dictionary_DataGridViewRow.Remove(Key)
            End If
            If czy_Ustaw_Enabled = True Then
                Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            End If
        End Sub

        ''' <summary>
        ''' With one or more entries every registered control gets Enabled = True; with zero entries
        ''' each gets False.
        ''' </summary>
        Public Sub Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            For Each Ctrl As Control In Lista_Of_Object_For_Change_Enabled
                Ctrl.Enabled = _Dictionary_DataGridViewRow.Count > 0
            Next
        End Sub

        Public Function ContainsKey(ByVal Key As Integer) As Boolean
            Return _Dictionary_DataGridViewRow.ContainsKey(Key)
        End Function

        ''' <summary>
        ''' Disables the controls directly, because the set is known to be empty after Clear.
        ''' </summary>
        Public Sub ClearItem()
            _Dictionary_DataGridViewRow.Clear()
            For Each Ctrl As Control In Lista_Of_Object_For_Change_Enabled
                Ctrl.Enabled = False
            Next
        End Sub

        ''' <summary>
        ''' Index is a dictionary key, not a position; a key that is absent throws
        ''' KeyNotFoundException.
        ''' </summary>
        Public Function Item(ByVal Index As Integer) As DataGridViewRow_DataRow_Class
            Return _Dictionary_DataGridViewRow(Index)
        End Function

        ''' <summary>
        ''' Returns the internal dictionary itself, so edits made through it skip the Enabled
        ''' refresh.
        ''' </summary>
        Public Function Items() As Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
            Return _Dictionary_DataGridViewRow
        End Function

        Public Function FindByKey(ByVal Key As Integer) As DataGridViewRow_DataRow_Class
            Return _Dictionary_DataGridViewRow(Key)
        End Function

        Public Function Count() As Integer
            Return _Dictionary_DataGridViewRow.Count
        End Function

        ''' <summary>
        ''' Same live dictionary as Items.
        ''' </summary>
        Public Function GetChecked_Dictionary() As Dictionary(Of Integer, DataGridViewRow_DataRow_Class)
            Return _Dictionary_DataGridViewRow
        End Function
    End Class

    Partial Public Class Kolumny_Class


        ''' <summary>
        ''' Stays Nothing until the first AddNew creates it.
        ''' </summary>
        Public Kolumny As List(Of Kolumna_Class)

        ''' <summary>
        ''' Gives the new column the next free Index: highest existing Index plus one. For example,
        ''' indexes 0, 3, 1 give 4, and an empty list gives 0. If the scan throws, the column is
        ''' still added with its Index unchanged.
        ''' </summary>
        Public Sub AddNew(ByVal kolumna As Kolumna_Class)
            If IsNothing(Kolumny) Then
                Kolumny = New List(Of Kolumna_Class)
            End If
            Try
                Dim old_max_index As Integer = -1
                For i As Integer = 0 To Kolumny.Count - 1
                    Dim k1 = Kolumny(i)

                    If old_max_index <= k1.Index Then
                        old_max_index = k1.Index
                    End If
                Next
                old_max_index = old_max_index + 1
                kolumna.Index = old_max_index
            Catch ex As Exception
                oo()
            End Try
            Kolumny.Add(kolumna)
        End Sub

    End Class

    ''' <summary>
    ''' Can only be placed on fields, where it carries a text in Opis.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class AttributeOpis
        Inherits Attribute
        Property Opis As String

    End Class



    ''' <summary>
    ''' Positioned and shown by _LocalDGV_Paint only while they are child controls of _LocalDGV.
    ''' </summary>
    Private WithEvents btnScrollToBottom As New Button
    Private WithEvents btnScrollToTop As New Button

    ''' <summary>
    ''' Copies captions to the header grid, whose columns are named after the data column plus
    ''' "_JKDGV_Header". DGV_ColumnHeaderText wins over the grid's own HeaderText. It does nothing
    ''' unless both grids have at least one column and one row, and it finishes by matching the
    ''' header's scroll offset.
    ''' </summary>
    Private Sub JKDGV_HeaderCellChanged() Handles _LocalDGV.ColumnHeaderCellChanged
        If _LocalDGV.Columns.Count < 1 Then Exit Sub
        If _LocalDGV.Rows.Count < 1 Then Exit Sub
        If _Header.Columns.Count < 1 Then Exit Sub
        If _Header.Rows.Count < 1 Then Exit Sub
        For Each kolumna As DataGridViewColumn In _LocalDGV.Columns
            Dim k As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(kolumna.Name.ToUpper())
            If IsNothing(k.DGV_ColumnHeaderText) = False Then
                _Header.Columns(kolumna.Name & "_JKDGV_Header").HeaderText = k.DGV_ColumnHeaderText
            Else
                _Header.Columns(kolumna.Name & "_JKDGV_Header").HeaderText = kolumna.HeaderText
            End If
        Next
        _Header.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset
    End Sub

    ''' <summary>
    ''' Keeps the header grid's row-header column as wide as the main grid's, so the columns stay
    ''' aligned.
    ''' </summary>
    Private Sub JKDGV_ResizeRowHeader(ByVal sender As Object, ByVal e As EventArgs)
        _Header.RowHeadersWidth = _LocalDGV.RowHeadersWidth
    End Sub

    ''' <summary>
    ''' Reacts only to header cells (RowIndex -1). The header column is found by the same
    ''' ColumnIndex, so both grids must keep columns in the same positions.
    ''' </summary>
    Private Sub JKDGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then
            Dim k As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper())
            If IsNothing(k.DGV_ColumnHeaderText) = False Then
                _Header.Columns(e.ColumnIndex).HeaderText = k.DGV_ColumnHeaderText
            Else
                _Header.Columns(e.ColumnIndex).HeaderText = _LocalDGV.Columns(e.ColumnIndex).HeaderText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills gaps in each definition. Select falls back to Alias (or ""), Alias falls back to
    ''' Select, and the caption falls back to Alias with commas removed. For example, Select
    ''' Nothing, Alias "Nazwa", caption "" gives Select "Nazwa" and caption "Nazwa". It then appends
    ''' the built-in columns that are missing and stores the list as _Kolumny_New.
    ''' </summary>
    Private Sub Kolumny_DodajKolumny(ByRef Lista_Kolumn As Kolumny_Class)
        Dim czy_Jest_ID As Boolean = False
        Dim czy_Jest_CheckBox As Boolean = False
        For i As Integer = 0 To Lista_Kolumn.Kolumny.Count - 1
            Dim k As Kolumny_Class.Kolumna_Class = Lista_Kolumn.Kolumny(i)
            ' Detection runs on the value before the fallbacks below fill it in.
            If k.SQL_DataColumn_Select = "Column_ID_AutoIncrement" Then czy_Jest_ID = True
            If k.SQL_DataColumn_Select = "Column_CheckBox" Then czy_Jest_CheckBox = True
            Try
                If IsNothing(k.SQL_DataColumn_Select) Then
                    If IsNothing(k.SQL_DataColumn_Alias) = False AndAlso k.SQL_DataColumn_Alias.Trim() <> "" Then
                        k.SQL_DataColumn_Select = k.SQL_DataColumn_Alias
                    Else
                        k.SQL_DataColumn_Select = ""
                    End If
                End If
                If IsNothing(k.SQL_DataColumn_Alias) OrElse k.SQL_DataColumn_Alias.Trim() = "" Then
                    k.SQL_DataColumn_Alias = k.SQL_DataColumn_Select
                End If
                If IsNothing(k.DGV_ColumnHeaderText) OrElse k.DGV_ColumnHeaderText.Trim() = "" Then
                    k.DGV_ColumnHeaderText = k.SQL_DataColumn_Alias
                End If
                k.DGV_ColumnHeaderText = k.DGV_ColumnHeaderText.Replace(",", "")
                ' The normalised item is written back into the list at the same position.
                Lista_Kolumn.Kolumny(i) = k
            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Module_Form_Status.Form_Status_Dodaj_Opis_Debug("Błąd! (Kolumny_DodajKolumny) => " & ex.Message, False, "", False)
            End Try
        Next
        ' The ID column is added hidden, with DGV_Zablokuj_Pokazanie_Kolumny set, and gets the
        ' next Index from AddNew.
        If czy_Jest_ID = False Then
            Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = False, .DGV_Zablokuj_Pokazanie_Kolumny = True, .SQL_DataColumn_Select = "Column_ID_AutoIncrement", .DGV_ColumnHeaderText = "Column_ID_AutoIncrement", .SQL_DataColumn_Alias = "Column_ID_AutoIncrement", .DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._Text, .DGV_WrapMode = False})
        End If
        ' The checkbox column is added only when _Pokaz_Column_CheckBox is set and the list lacks
        ' one.
        If _Pokaz_Column_CheckBox Then
            If czy_Jest_CheckBox = False Then
                Lista_Kolumn.AddNew(New Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = False, .SQL_DataColumn_Select = "Column_CheckBox", .DGV_ColumnHeaderText = " ", .SQL_DataColumn_Alias = "Column_CheckBox", .DGV_Typ_Kolumny = DGV_Typ_Kolumny_Enum._CheckBox, .DGV_WrapMode = False})
            End If
        End If
        _Kolumny_New = Lista_Kolumn
    End Sub

    Private Sub Kolumna_DisplayIndex_Save(ByVal e As DataGridViewColumnEventArgs)
        Dim k As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(e.Column.Name)
        ' The stored value is the three-digit position, for example 5 gives "005". A non-frozen
        ' column reported at position 0 stores its definition Index (or "999") instead.
        ' Header-grid names have "_JKDGV_Header" stripped, so both grids write the same key.
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#DisplayIndex", IIf(Not e.Column.Frozen And e.Column.DisplayIndex = 0, IIf(Not IsNothing(k.Index), k.Index.ToString(), "999"), Format(e.Column.DisplayIndex, "000")), False)
        ' Updates the cache read by Kolumna_Oddaj_DisplayIndex and Kolumny_Ustaw_DisplayIndex, so
        ' later reads skip stored settings.
        If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(e.Column.Name.Replace("_JKDGV_Header", "")) = False Then
            _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(e.Column.Name.Replace("_JKDGV_Header", ""), e.Column.DisplayIndex)
        Else
            _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex(e.Column.Name.Replace("_JKDGV_Header", "")) = e.Column.DisplayIndex
        End If
    End Sub

    ''' <summary>
    ''' Returns the cached position if present. Otherwise it reads stored settings, using the
    ''' definition Index (or "999") as the default, and caches the result. It returns 999 when there
    ''' is no header grid.
    ''' </summary>
    Private Function Kolumna_Oddaj_DisplayIndex(ByVal _parent_DGV As DataGridView, ByVal _ColumnName As String) As Integer
        If IsNothing(_Header) = False Then
            If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) = False Then
                Dim k As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_ColumnName)
                Dim wartosc As String = CStr(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name & "#" & _ColumnName & "#DisplayIndex", IIf(Not IsNothing(k.Index), k.Index.ToString(), "999")))
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(_ColumnName, CInt(wartosc))
                Return CInt(wartosc)
            Else
                Dim wynik As Integer = 999
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(_ColumnName, wynik)
                Return wynik
            End If
        Else
            Return 999
        End If
    End Function

    ''' <summary>
    ''' Builds a sort key per column: "1" for frozen or "2" otherwise, then the three-digit
    ''' position, "^" and the name. Frozen "ID" at 7 gives "1007^ID" and "Nazwa" at 2 gives
    ''' "2002^Nazwa", so frozen columns come first. After sorting, each column gets its rank as
    ''' DisplayIndex.
    ''' </summary>
    Private Sub Kolumny_Ustaw_DisplayIndex()
        Dim lista As New List(Of String)
        Dim wartosc As String
        Dim k As Kolumny_Class.Kolumna_Class
        Dim indeks As Integer
        For Each kolumna As DataGridViewColumn In _LocalDGV.Columns
            wartosc = "999"
            If _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(kolumna.Name) = False Then
                k = _Kolumny_New.Oddaj_Kolumne(kolumna.Name)
                wartosc = CStr(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & kolumna.Name & "#DisplayIndex", IIf(Not IsNothing(k.Index), k.Index.ToString(), "999")))
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(kolumna.Name, CInt(wartosc))
            Else
                ' Starts from 999 in case the cache lookup fails; TryGetValue overwrites it when
                ' the name is found.
                indeks = CInt(wartosc)
                _Header.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(kolumna.Name, indeks)
                wartosc = CStr(indeks)
            End If
            If wartosc.Trim() <> "" Then
                lista.Add(Format(IIf(kolumna.Frozen, 1, 2), "0") & Format(CInt(wartosc), "000") & "^" & kolumna.Name)
            End If
        Next
        lista.Sort()
        For i As Integer = 0 To lista.Count - 1
            Dim nazwa As String = lista(i)
            nazwa = nazwa.Split("^"c)(1)
            ' Each grid is set in its own Try, so a missing header or footer column does not stop
            ' the data grid or the later columns from being ordered.
            Try
                _LocalDGV.Columns(nazwa).DisplayIndex = i
            Catch ex As Exception
                oo()
            End Try
            Try
                _Header.Columns(nazwa & "_JKDGV_Header").DisplayIndex = i
            Catch ex As Exception
                oo()
            End Try
            Try
                _Footer.Columns(nazwa & "_JKDGV_Footer").DisplayIndex = i
            Catch ex As Exception
                oo()
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Visibility is saved once, when the top-level form closes; the top-level control must be a
    ''' Form for the cast to succeed.
    ''' </summary>
    Private Sub Kolumna_Visible_Set_Handles()
        Dim formularz As Form = CType(_LocalDGV.TopLevelControl, Form)
        AddHandler formularz.FormClosing, Sub(sender As Object, e As FormClosingEventArgs)
                                              Kolumna_Visible_Save()
                                          End Sub
    End Sub

    Private Sub Kolumna_Visible_Save()
        For Each kolumna As DataGridViewColumn In _LocalDGV.Columns
            ' Stored as "1" for visible and "0" for hidden.
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & kolumna.Name & "#ColumnVisible", IIf(kolumna.Visible, "1", "0"), False)
        Next
    End Sub

    Private Sub Kolumna_Width_Save(ByVal e As DataGridViewColumnEventArgs)
        ' Never stores less than MinimumWidth. The width change below raises Resize, which makes
        ' JKDGV_Class_Resize lay the footer out again.
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#ColumnWidth", IIf(e.Column.Width < e.Column.MinimumWidth, e.Column.MinimumWidth, e.Column.Width).ToString(), False)
        Me.Width = Me.Width - 2
        Me.Width = Me.Width + 2
    End Sub

    Private Sub SumujKolumny()
        _Footer.JKDGV_Footer_SumujKolumny()
    End Sub

    Private Sub _LocalDGV_RowValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _LocalDGV.RowValidated
        ' Header and footer each follow the main grid's horizontal scroll when present.
        If IsNothing(_Footer) = False Then _Footer.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset
        If IsNothing(_Header) = False Then _Header.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset
    End Sub

    ''' <summary>
    ''' Hiding and showing the summing row again makes the footer match the new size; a hidden
    ''' footer is left alone.
    ''' </summary>
    Private Sub JKDGV_Class_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If IsNothing(_Footer) = False Then
            If _Footer.Visible Then
                WierszSumowania_Ukryj()
                WierszSumowania_Pokaz()
            Else
                oo()
            End If
        End If
    End Sub

    Private Sub _LocalDGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _LocalDGV.CellValueChanged
    End Sub

    ''' <summary>
    ''' Calls the grid's protected OnCellPainting through reflection for every cell, drawing onto a
    ''' 1×1 bitmap. Any CellPainting handler that changes the ForeColor in the args is seen without
    ''' painting the screen. The distinct colours are recorded per column, replacing earlier
    ''' results.
    ''' </summary>
    Private Sub Filtrowanie_po_Kolorach_SkanujWszystkieKoloryWszystkichKolumnWtle()
        Filtrowanie_po_Kolorach_KoloryWKolumnach.Clear()
        Dim metoda As MethodInfo = GetType(DataGridView).GetMethod("OnCellPainting", BindingFlags.Instance Or BindingFlags.NonPublic)
        If metoda Is Nothing Then
            MessageBox.Show("Nie udało się pobrać metody OnCellPainting.")
        Else
            _LocalDGV.SuspendLayout()
            Using bmp As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bmp)
                    ' A fixed rectangle is enough because nothing is drawn where it is visible.
                    Dim prostokat As New Rectangle(0, 0, 100, 20)
                    For wiersz As Integer = 0 To _LocalDGV.Rows.Count - 1
                        For kol As Integer = 0 To _LocalDGV.Columns.Count - 1
                            Dim komorka As DataGridViewCell = _LocalDGV.Rows(wiersz).Cells(kol)
                            Dim stan As DataGridViewElementStates = komorka.State
                            Dim styl As DataGridViewCellStyle = komorka.InheritedStyle
                            Dim wartosc As Object = komorka.Value
                            Dim wartosc_Sformatowana As Object = komorka.FormattedValue
                            Dim args As New DataGridViewCellPaintingEventArgs(_LocalDGV, g, prostokat, prostokat, wiersz, kol, stan, wartosc, wartosc_Sformatowana, Nothing, styl, _LocalDGV.AdvancedCellBorderStyle, DataGridViewPaintParts.All)
                            metoda.Invoke(_LocalDGV, New Object() {args})
                            Dim kolor As Color = args.CellStyle.ForeColor
                            ' Cells whose style leaves ForeColor as Color.Empty add no colour.
                            If kolor <> Color.Empty Then
                                ' The per-column set is created on first use; the Boolean values
                                ' are unused, so the inner dictionary serves as a set of colours.
                                Dim kolory As System.Collections.Concurrent.ConcurrentDictionary(Of Color, Boolean) = Filtrowanie_po_Kolorach_KoloryWKolumnach.GetOrAdd(args.ColumnIndex, Function(id As Integer) New System.Collections.Concurrent.ConcurrentDictionary(Of Color, Boolean)())
                                kolory.TryAdd(kolor, True)
                            End If
                        Next
                    Next
                End Using
            End Using
            _LocalDGV.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty array for a column that was never scanned or had no colours.
    ''' </summary>
    Public Function Filtrowanie_po_Kolorach_Oddaj_Kolory_Kolumny(ByVal KolIndex As Integer) As Color()
        If Filtrowanie_po_Kolorach_KoloryWKolumnach.ContainsKey(KolIndex) Then
            Return Filtrowanie_po_Kolorach_KoloryWKolumnach(KolIndex).Keys.ToArray()
        Else
            Return New Color() {}
        End If
    End Function

    Private Sub _LocalDGV_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles _LocalDGV.Paint
        ' 16 pixels is used when the grid has no VScrollBar child.
        Dim szerokosc As Integer = 16
        Dim pasek As VScrollBar = _LocalDGV.Controls.OfType(Of VScrollBar)().FirstOrDefault()
        If pasek IsNot Nothing Then szerokosc = pasek.Width
        If pasek IsNot Nothing AndAlso pasek.Visible Then
            If _LocalDGV.Controls.Contains(btnScrollToTop) Then
                btnScrollToTop.Height = 22
                ' The buttons stack at the bottom right: the bottom one covers the last 22 pixels
                ' and the top one sits 22 pixels above it. A 300-pixel grid puts them at 278 and
                ' 256.
                btnScrollToTop.Top = _LocalDGV.Height - btnScrollToTop.Height - 22
                btnScrollToTop.Width = szerokosc
                btnScrollToTop.Left = _LocalDGV.ClientRectangle.Width - btnScrollToTop.Width
            End If
            If _LocalDGV.Controls.Contains(btnScrollToBottom) Then
                btnScrollToBottom.Height = 22
                btnScrollToBottom.Top = _LocalDGV.Height - btnScrollToBottom.Height
                btnScrollToBottom.Width = szerokosc
                btnScrollToBottom.Left = _LocalDGV.ClientRectangle.Width - btnScrollToBottom.Width
            End If
            btnScrollToTop.Visible = True
            btnScrollToBottom.Visible = True
        Else
            btnScrollToTop.Visible = False
            btnScrollToBottom.Visible = False
        End If
    End Sub

    Private Sub btnScrollToBottom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScrollToBottom.Click
        If _LocalDGV.Rows.Count > 0 Then
            Dim ostatni_Wiersz As Integer = _LocalDGV.Rows.Count - 1
            ' FirstDisplayedCell needs a visible cell. The first visible column in collection
            ' order is used; with none visible no scrolling happens.
            Dim kolumna As DataGridViewColumn = _LocalDGV.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
            If kolumna IsNot Nothing Then _LocalDGV.FirstDisplayedCell = _LocalDGV.Rows(ostatni_Wiersz).Cells(kolumna.Index)
        End If
    End Sub

    Private Sub btnScrollToTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScrollToTop.Click
        If _LocalDGV.Rows.Count > 0 Then
            ' Same rule as scrolling to the bottom, but targets row 0.
            Dim kolumna As DataGridViewColumn = _LocalDGV.Columns.Cast(Of DataGridViewColumn)().FirstOrDefault(Function(c) c.Visible)
            If kolumna IsNot Nothing Then _LocalDGV.FirstDisplayedCell = _LocalDGV.Rows(0).Cells(kolumna.Index)
        End If
    End Sub

    Private Sub AktualizujPozycjePrzycisku()
    End Sub

End Class
