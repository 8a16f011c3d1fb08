' Keeps a main grid, a header grid and a footer grid in step, and manages the column list they
' share. Columns are registered in the _Kolumny array, with blank names, SQL names and header
' texts filled in from each other; the header and footer grids then take their captions, display
' order and scroll offset from the main grid. A header column is found by the main column's name
' plus "_JKDGV_Header", and a footer column by the name plus "_JKDGV_Footer". Column order, width,
' visibility and the chosen filter fields are stored under the "Ustawienia DGV" registry path, in
' keys built from the top-level control's name and the grid's name. Checked rows are remembered by
' their "Column_ID_AutoIncrement" value, so they can be checked again after the grid's rows are
' rebuilt.
Partial Public Class JKDGV
    Inherits UserControl


#Region " Własności "
    ''' <summary>
    ''' Header grid whose captions, display order and horizontal offset are copied from _LocalDGV.
    ''' Its column names end in "_JKDGV_Header".
    ''' </summary>
    Private WithEvents _Header As JKDGV_Header
    Private WithEvents _Footer As JKDGV_Footer

#End Region


#Region " Commas "

#Region " Dictionary GetChecked "
    ''' <summary>
    ''' Passes the checked-row dictionary from _zaznaczone_Wiersze through to callers.
    ''' ZaznaczWierszeZapamietaj reads each entry's DataRow from it.
    ''' </summary>
    Public Function GetChecked_Dictionary() As Dictionary(Of Integer, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class)
        Return GetZaznaczone_Wiersze.GetChecked_Dictionary()
    End Function
    Private Function GetZaznaczone_Wiersze() As JK_Dictionary_DataGridViewRow
        Return _zaznaczone_Wiersze
    End Function
#End Region


#Region " JKDGV Main "

    ''' <summary>
    ''' Ctrl+left click opens a dialog for picking the filter columns; any other button only
    ''' refreshes the header grid.
    ''' </summary>
    Private Sub Filtruj_TextBox_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim zaznaczenie As Integer
        Dim JK_Form_Checked As JK_Form_CheckedListBox
        Dim Filtr As String

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If My.Computer.Keyboard.CtrlKeyDown Then

                JK_Form_Checked = New JK_Form_CheckedListBox
                JK_Form_Checked.Form_Text = "Wybór pól do filtrowania"


                For Each Kolumna As Kolumna_Class In Kolumy_Oddaj()

                    ' A column whose header text is missing, blank or the same as its data name is
                    ' listed under its data name; otherwise it is listed under its header text. In
                    ' both cases Value holds the data column name, and that is what goes into the
                    ' filter.
                    If IsNothing(Kolumna.ColumnHeaderText) OrElse (Kolumna.ColumnHeaderText.Trim = "" Or Kolumna.DataColumnName = Kolumna.ColumnHeaderText) Then

                        With JK_Form_Checked.CheckedListBox.Items
                            Dim Item As New ListItem

                            Item.Name = Kolumna.DataColumnName
                            Item.Value = Kolumna.DataColumnName

                            ' The filter has the form "~Nazwa~Cena", so adding a trailing "~" lets
                            ' every name be matched as "~name~". For example, "~Nazwa~Cena~"
                            ' contains "~Cena~", but it does not match "~Ce~".
                            .Add(Item, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.DataColumnName & "~"))

                        End With
                    Else

                        With JK_Form_Checked.CheckedListBox.Items
                            Dim Item As New ListItem

                            Item.Name = Kolumna.ColumnHeaderText
                            Item.Value = Kolumna.DataColumnName

                            .Add(Item, (Filtruj_TextBox_Filtr & "~").Contains("~" & Kolumna.DataColumnName & "~"))


                        End With


                    End If


                Next

                JK_Form_Checked.CheckedListBox.Sorted = True

                ' After sorting, each saved filter name is looked up by exact match against the
                ' displayed item texts and checked again. The leading "~" makes the first piece of
                ' the split an empty string.
                If Filtruj_TextBox_Filtr.Trim = "" = False Then

                    For Each zaznaczony As String In Filtruj_TextBox_Filtr.Trim.Split("~"c)

                        zaznaczenie = JK_Form_Checked.CheckedListBox.FindStringExact(zaznaczony)
                        If zaznaczenie > -1 Then JK_Form_Checked.CheckedListBox.SetItemChecked(zaznaczenie, True)

                    Next

                End If

                JK_Form_Checked.ShowDialog()

                Filtr = ""
                ' Builds the new filter as "~" plus each checked item's Value. If nothing is
                ' checked, the filter is an empty string.
                For Each aa As ListItem In JK_Form_Checked.CheckedListBox.CheckedItems

                    Filtr &= "~" & aa.Value

                Next
                JK_Form_Checked.Dispose()
                ' The filter key is joined with "." ("Form.Grid.Filtrowanie"), whereas the column
                ' keys below are joined with "#".
                JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", Filtr, False)
                Filtruj_TextBox_Filtr = Filtr
            End If

        Else

            Call _Header.Odswiez()

        End If

    End Sub

    Private Sub Filtruj_TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Enter runs the filter button's click, but only when that button exists.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            If IsNothing(_Filtruj_Button) = False Then _Filtruj_Button.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Runs only when both grids have at least one column and one row. Each header caption is taken
    ''' from the registered column's header text, or from the main grid's own caption if the
    ''' registered column has none.
    ''' </summary>
    Private Sub JKDGV_HeaderCellChanged() Handles _LocalDGV.ColumnHeaderCellChanged
        If _LocalDGV.Columns.Count < 1 Then Exit Sub
        If _LocalDGV.Rows.Count < 1 Then Exit Sub
        If _Header.Columns.Count < 1 Then Exit Sub
        If _Header.Rows.Count < 1 Then Exit Sub


        Dim Kolumna_Class As Kolumna_Class

        For Each Kolumna As DataGridViewColumn In _LocalDGV.Columns

            Kolumna_Class = Kolumna_Oddaj_KolumnaClass_ByDataColumnName(_Kolumny, Kolumna.Name)


            If IsNothing(Kolumna_Class.ColumnHeaderText) = False Then
                _Header.Columns(Kolumna.Name & "_JKDGV_Header").HeaderText = Kolumna_Class.ColumnHeaderText
            Else
                _Header.Columns(Kolumna.Name & "_JKDGV_Header").HeaderText = Kolumna.HeaderText
            End If


        Next


        ' Copies the scroll offset so the captions stay lined up over the data columns.
        _Header.HorizontalScrollingOffset = _LocalDGV.HorizontalScrollingOffset

    End Sub

    Private Sub JKDGV_ResizeRowHeader(ByVal sender As Object, ByVal e As EventArgs)
        _Header.RowHeadersWidth = _LocalDGV.RowHeadersWidth
    End Sub

    ''' <summary>
    ''' A row index below zero means the change was in a column header cell. The header grid column
    ''' is looked up by the same index, so both grids must keep their columns at matching positions.
    ''' </summary>
    Private Sub JKDGV_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then

            Dim Kolumna_Class As Kolumna_Class

            Kolumna_Class = Kolumna_Oddaj_KolumnaClass_ByDataColumnName(_Kolumny, _LocalDGV.Columns(e.ColumnIndex).Name)

            If IsNothing(Kolumna_Class.ColumnHeaderText) = False Then
                _Header.Columns(e.ColumnIndex).HeaderText = Kolumna_Class.ColumnHeaderText
            Else
                _Header.Columns(e.ColumnIndex).HeaderText = _LocalDGV.Columns(e.ColumnIndex).HeaderText
            End If

        End If

    End Sub

    ''' <summary>
    ''' Compares names case-insensitively and returns the first match. If nothing matches, it
    ''' returns a new empty Kolumna_Class instead of Nothing, so callers can test its
    ''' ColumnHeaderText directly.
    ''' </summary>
    Private Function Kolumna_Oddaj_KolumnaClass_ByDataColumnName(ByVal _Kolumny() As Kolumna_Class, ByVal _DataColumnName As String) As Kolumna_Class
        Dim Kolumna_Class As New Kolumna_Class

        For Each Kolumna As Kolumna_Class In _Kolumny

            If Kolumna.DataColumnName.ToUpper = _DataColumnName.ToUpper Then Return Kolumna

        Next

        Return Kolumna_Class
    End Function

    Private Function Kolumy_Oddaj() As Kolumna_Class()
        Return _Kolumny
    End Function

#End Region

#End Region


#Region " DataGridView "

#Region " Kolumny "

#Region " Kolumny Main "

    ''' <summary>
    ''' Changes the caller's list: a hidden "Column_ID_AutoIncrement" column is always appended, and
    ''' a "Column_CheckBox" column is appended only when check boxes are shown. Every entry in the
    ''' list is then appended to _Kolumny.
    ''' </summary>
    Public Sub Kolumny_DodajKolumny(ByVal Lista_Kolumn As List(Of Kolumna_Class))
        Dim Kolumna_Class As Kolumna_Class
        Dim New_Kolumna_Class As New Kolumna_Class

        With New_Kolumna_Class
            .DomyslnieWidoczna = False
            .DataColumnSQL = "Column_ID_AutoIncrement"
            .ColumnHeaderText = "Column_ID_AutoIncrement"
            .Typ = Typ_Kolumny.Text
            .WrapMode = False

            Lista_Kolumn.Add(New_Kolumna_Class)
        End With

        If _Pokaz_Column_CheckBox Then
            New_Kolumna_Class = New Kolumna_Class
            With New_Kolumna_Class
                .DomyslnieWidoczna = False
                .DataColumnSQL = "Column_CheckBox"
                .ColumnHeaderText = " "
                .Typ = Typ_Kolumny.Text
                .WrapMode = False

                Lista_Kolumn.Add(New_Kolumna_Class)
            End With
        End If


        ' Each pass grows _Kolumny by one slot and stores the entry in the last slot. An error is
        ' reported for that entry and the loop moves on to the next one.
        For Each _Kolumna_Class In Lista_Kolumn
            Try

                If IsNothing(_Kolumny) Then
                    ReDim Preserve _Kolumny(0)
                Else
                    ReDim Preserve _Kolumny(Kolumy_Oddaj.Length)
                End If

                ' Missing names are filled in from each other. For example, an entry with only
                ' DataColumnName "Cena" gets DataColumnSQL "Cena" and header text "Cena". Commas
                ' are then removed from the header text.
                If IsNothing(_Kolumna_Class.DataColumnSQL) Then
                    If IsNothing(_Kolumna_Class.DataColumnName) = False AndAlso _Kolumna_Class.DataColumnName.Trim <> "" Then
                        _Kolumna_Class.DataColumnSQL = _Kolumna_Class.DataColumnName
                    Else
                        _Kolumna_Class.DataColumnSQL = ""
                    End If
                End If


                If IsNothing(_Kolumna_Class.DataColumnName) OrElse _Kolumna_Class.DataColumnName.Trim = "" Then _Kolumna_Class.DataColumnName = _Kolumna_Class.DataColumnSQL
                If IsNothing(_Kolumna_Class.ColumnHeaderText) OrElse _Kolumna_Class.ColumnHeaderText.Trim = "" Then _Kolumna_Class.ColumnHeaderText = _Kolumna_Class.DataColumnName
                _Kolumna_Class.ColumnHeaderText = _Kolumna_Class.ColumnHeaderText.Replace(",", "")

                _Kolumny(_Kolumny.Length - 1) = _Kolumna_Class

            Catch ex As Exception

                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
                Form_Status_Dodaj_Opis_Debug("Błąd! (Kolumny_DodajKolumny) => " & ex.Message, False, "")

            End Try

        Next

    End Sub

    ''' <summary>
    ''' Does the same work as Kolumny_DodajKolumny, but for one column. It only does so when the
    ''' data name or the SQL name is not blank; other columns are skipped without any message.
    ''' </summary>
    Private Sub Kolumny_DodajKolumne(ByVal _Kolumna As Kolumna_Class)

        If (IsNothing(_Kolumna.DataColumnName) = False AndAlso _Kolumna.DataColumnName.Trim <> "") OrElse (IsNothing(_Kolumna.DataColumnSQL) = False AndAlso _Kolumna.DataColumnSQL.Trim <> "") Then
            Try
                If IsNothing(_Kolumny) Then
                    ReDim Preserve _Kolumny(0)
                Else
                    ReDim Preserve _Kolumny(Kolumy_Oddaj.Length)
                End If

                If IsNothing(_Kolumna.DataColumnSQL) Then
                    If IsNothing(_Kolumna.DataColumnName) = False AndAlso _Kolumna.DataColumnName.Trim <> "" Then
                        _Kolumna.DataColumnSQL = _Kolumna.DataColumnName
                    Else
                        _Kolumna.DataColumnSQL = ""
                    End If
                End If


                If IsNothing(_Kolumna.DataColumnName) OrElse _Kolumna.DataColumnName.Trim = "" Then _Kolumna.DataColumnName = _Kolumna.DataColumnSQL
                If IsNothing(_Kolumna.ColumnHeaderText) OrElse _Kolumna.ColumnHeaderText.Trim = "" Then _Kolumna.ColumnHeaderText = _Kolumna.DataColumnName
                _Kolumna.ColumnHeaderText = _Kolumna.ColumnHeaderText.Replace(",", "")

                _Kolumny(_Kolumny.Length - 1) = _Kolumna

            Catch ex As Exception

                _Bledy_Obsluga_Komunikatow_Catch("Błąd dodawania Kolumny: ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)

            End Try
        End If

    End Sub

#End Region

#Region " Kolumny DisplayIndex "

    Private Sub Kolumna_DisplayIndex_Save(e As DataGridViewColumnEventArgs)
        ' Removing "_JKDGV_Header" lets events from the header grid save under the main column's
        ' name. A column that is not frozen and sits at position 0 is saved as "999"; any other
        ' position is saved as three digits, such as "004".
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#DisplayIndex", IIf(e.Column.Frozen = False And e.Column.DisplayIndex = 0, "999", Format(e.Column.DisplayIndex, "000")), False)

    End Sub

    Private Function Kolumna_Oddaj_DisplayIndex(_parent_DGV As DataGridView, ByVal _ColumnName As String) As Integer
        Dim kolumna_DisplayIndex As String
        ' Reads the saved position, with "999" as the default, and converts it to an integer with
        ' CInt.
        kolumna_DisplayIndex = CStr(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name & "#" & _ColumnName & "#DisplayIndex", "999"))
        Return CInt(kolumna_DisplayIndex)

    End Function

    ''' <summary>
    ''' Gives the main, header and footer grids the same column order, built from the saved
    ''' positions.
    ''' </summary>
    Private Sub Kolumny_Ustaw_DisplayIndex()
        Dim kolumna_DisplayIndex As String
        Dim tablica As New List(Of String)
        Dim kolumna_Name As String

        For Each kolumna As DataGridViewColumn In _LocalDGV.Columns
            kolumna_DisplayIndex = CStr(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & kolumna.Name & "#DisplayIndex", "999"))
            If kolumna_DisplayIndex.Trim = "" = False Then
                'przepisanie do tablicy
                tablica.Add(Format(IIf(kolumna.Frozen, 1, 2), "0") & Format(CInt(kolumna_DisplayIndex), "000") & "^" & kolumna.Name)

            End If

        Next

        'sortowanie
        tablica.Sort()

        ' The column's rank in the sorted list becomes its display index in all three grids. Each
        ' grid is set in its own Try, so a column missing from one grid does not stop the others
        ' from being set.
        For i As Integer = 0 To tablica.Count - 1
            kolumna_Name = tablica.Item(i)
            kolumna_Name = kolumna_Name.Split("^"c)(1)

            ' pole usunięto ze struktury bazy ale w rejestrze się pokryy
            Try
                _LocalDGV.Columns(kolumna_Name).DisplayIndex = i
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Try
                _Header.Columns(kolumna_Name & "_JKDGV_Header").DisplayIndex = i
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                _Footer.Columns(kolumna_Name & "_JKDGV_Footer").DisplayIndex = i
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Next

    End Sub

#End Region

#Region " Kolumny Visible "

    ''' <summary>
    ''' Saves column visibility once, when the parent form closes. This requires the top-level
    ''' control to be a Form.
    ''' </summary>
    Private Sub Kolumna_Visible_Set_Handles()
        Dim ParentForm As Form

        ParentForm = CType(_LocalDGV.TopLevelControl, Form)
        AddHandler ParentForm.FormClosing, AddressOf Kolumna_Visible_Save
    End Sub

    Private Sub Kolumna_Visible_Save()

        For Each Kolumna As DataGridViewColumn In _LocalDGV.Columns
            ' Visibility is stored as "1" for visible and "0" for hidden.
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & Kolumna.Name & "#ColumnVisible", IIf(Kolumna.Visible = True, "1", "0"), False)
        Next

    End Sub

#End Region

#Region " Kolumny Szerokość "

    Private Sub Kolumna_Width_Save(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)


        ' The saved width is never below MinimumWidth. For example, a width of 10 with a minimum
        ' of 20 is saved as "20".
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "#" & _LocalDGV.Name & "#" & e.Column.Name.Replace("_JKDGV_Header", "") & "#ColumnWidth", IIf(e.Column.Width < e.Column.MinimumWidth, e.Column.MinimumWidth, e.Column.Width).ToString, False)

    End Sub

#End Region

#End Region

#End Region

#Region " Funkcje_Publiczne "

#Region " Sumowanie "

    ''' <summary>
    ''' Summing is done entirely by the footer grid.
    ''' </summary>
    Public Sub SumujKolumny()
        _Footer.JKDGV_Footer_SumujKolumny()
    End Sub

#End Region

#End Region


#Region " Pokaż check Box "

    ''' <summary>
    ''' Stores the ID values of the checked rows, not their row positions, so ZaznaczWiersze can
    ''' find the same rows after the grid is refilled. When check boxes are hidden, the list is
    ''' simply left empty.
    ''' </summary>
    Private Sub ZaznaczWierszeZapamietaj()

        pZaznaczoneWiersze.Clear()
        If _Pokaz_Column_CheckBox Then

            For Each wie In GetChecked_Dictionary()
                pZaznaczoneWiersze.Add(CInt(wie.Value.DataRow.Item("Column_ID_AutoIncrement")))
            Next

        End If

    End Sub



    ''' <summary>
    ''' Rebuilds the checked-row dictionary from the stored IDs. Each bound row whose
    ''' "Column_ID_AutoIncrement" value is in the list gets its check box set and is added to the
    ''' dictionary.
    ''' </summary>
    Private Sub ZaznaczWiersze()


        If _Pokaz_Column_CheckBox Then

            _zaznaczone_Wiersze.ClearItem()

            For Each wiersz As DataGridViewRow In _LocalDGV.Rows
                Dim _Row As DataRow

                ' DataBoundItem is read late-bound, so every bound item must expose a Row property
                ' that holds a DataRow.
                _Row = wiersz.DataBoundItem.Row
                If pZaznaczoneWiersze.Contains(CInt(_Row.Item("Column_ID_AutoIncrement"))) Then
                    wiersz.Cells("Column_CheckBox").Value = True
                    wiersz.Cells("Column_CheckBox").Value = True ' w niektórych przypadkach samo zapamiętanie wartości nie robi 'update'
                    _zaznaczone_Wiersze.AddItem(wiersz.Index, wiersz, wiersz.DataBoundItem.Row, False)
                End If
            Next

            ' Called once, after all matching rows have been added.
            _zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()

        End If

    End Sub
#End Region

#Region " pZaznaczoneWiersze "

#End Region


    ''' <summary>
    ''' ToString returns Name, so the CheckedListBox shows Name and matches FindStringExact against
    ''' it, while Value keeps the data column name.
    ''' </summary>
    Public Class ListItem

        Public Property Name As String
        Public Property Value As String

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

End Class
