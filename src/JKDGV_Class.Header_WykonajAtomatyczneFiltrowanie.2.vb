' Drives a one-row filter grid that sits over a parent DataGridView. Row 0 holds one filter value
' per column, and the header's columns are matched to the parent's by index. Each value change
' re-checks whether any filter is filled in and enables or disables the filter and clear buttons
' together. When auto-search is ticked, a changed value is stored as the third item of the cell's
' Tag array and Odswiez runs. Sorting the header grid re-sorts the parent, saves the order through
' JK_Rejestry.Rejestr_ZapiszPath and realigns horizontal scrolling.
Imports System.ComponentModel
Imports FenmeRia.JKDGV_Class.JKDGV_Header

Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' Grid whose columns this header mirrors; every lookup here uses the same column index in
        ''' both grids, so both must keep the same column order.
        ''' </summary>
        Private Property JKDGV_Header__parentDGV As DataGridView
        ''' <summary>
        ''' The filter and clear buttons are optional: each is checked for Nothing before use, and
        ''' both always receive the same Enabled value.
        ''' </summary>
        Private Property JKDGV_Header__Filtruj_Button As Button
        Private Property JKDGV_Header__Filtruj_Button_Kasuj As Button
        Private Property JKDGV_Header__Filtruj_TextBox As TextBox
        ''' <summary>
        ''' Its Checked state decides whether a changed filter value triggers Odswiez at once.
        ''' </summary>
        Private Property JKDGV_Header__Filtruj_CheckBox_Autoszukanie As CheckBox

        ''' <summary>
        ''' Takes the arguments of an EditingControlShowing handler. It reads the current cell
        ''' rather than event indices, and for a combo cell it takes the text from the editing
        ''' control being shown. Any exception that escapes the inner Try is logged through
        ''' Zapisz_Log and swallowed.
        ''' </summary>
        Private Sub WykonajAtomatyczneFiltrowanie(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            Try

                Dim wybrana_kolumna As Integer = DirectCast(sender, DataGridView).CurrentCell.ColumnIndex
                Dim wybrany_wiersz As Integer = DirectCast(sender, DataGridView).CurrentCell.RowIndex

                If wybrany_wiersz >= 0 Then

                    ' Or evaluates both sides, so the scan runs when at least one button exists.
                    ' The scan of row 0 stops at the first filled cell.
                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Or Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                        Dim czy_jest_cos_wpisane As Boolean = False
                        For Each komorka_naglowka As DataGridViewCell In Me.Rows(0).Cells
                            ' Check box columns count as filled only when ticked. Every other
                            ' column counts when its value, with Nothing turned into an empty
                            ' string by the concatenation, is not blank after trimming. Example: "
                            ' " trims to "" and is ignored, while " abc" counts.
                            If TypeOf Me.Columns(komorka_naglowka.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                                If komorka_naglowka.FormattedValue = True Then
                                    czy_jest_cos_wpisane = True
                                    Exit For
                                End If
                            Else
                                If (komorka_naglowka.Value & "").ToString.Trim <> "" Then
                                    czy_jest_cos_wpisane = True
                                    Exit For
                                End If
                            End If
                        Next
                        ' Text in the separate filter text box also counts, even when every cell
                        ' in row 0 is empty.
                        If Not IsNothing(Me.JKDGV_Header__Filtruj_TextBox) Then
                            If Me.JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then czy_jest_cos_wpisane = True
                        End If

                        ' Both buttons get the same state, so the clear button is disabled
                        ' whenever nothing is filled in.
                        If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Then Me.JKDGV_Header__Filtruj_Button_Kasuj.Enabled = czy_jest_cos_wpisane
                        If Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then Me.JKDGV_Header__Filtruj_Button.Enabled = czy_jest_cos_wpisane
                    End If


                    If Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then
                        Try
                            ' The cell's Tag must be an Object array of at least three items, and
                            ' item 2 holds the value last used for filtering. A Tag of another
                            ' shape throws here, the inner Catch logs it, and no refresh happens.
                            Dim atut As Object = DirectCast(DirectCast(sender.Rows(wybrany_wiersz).Cells(wybrana_kolumna), DataGridViewTextBoxCell).Tag, Object())(2)

                            Dim pole As Object
                            If TypeOf sender.Rows(wybrany_wiersz).Cells(wybrana_kolumna) Is JK_DGV_ComboBox_Cell Then
                                ' If e.Control is not that editing control type, TryCast yields
                                ' Nothing, the property access throws and the inner Catch logs it.
                                pole = TryCast(e.Control, JK_DGV_ComboBox_Cell_EditingControl).ComboBox.Text
                            Else
                                pole = DirectCast(sender.currentcell, DataGridViewTextBoxCell).FormattedValue
                            End If
                            ' A change is when exactly one of the two is Nothing, or when the
                            ' late-bound <> finds them different. The new Tag keeps items 0 and 1
                            ' and replaces item 2, then Odswiez runs with Nie_Zmieniaj. Example:
                            ' stored "ab" and typed "abc" give a Tag ending in "abc" and one
                            ' refresh; typing "abc" again changes nothing.
                            If (IsNothing(pole) AndAlso Not IsNothing(atut)) OrElse (Not IsNothing(pole) AndAlso IsNothing(atut)) OrElse pole <> atut Then
                                'za każdym razem jeżeli się zmieni wartość
                                sender.Rows(wybrany_wiersz).Cells(wybrana_kolumna).tag = {sender.Rows(wybrany_wiersz).Cells(wybrana_kolumna).tag(0),
                                    sender.Rows(wybrany_wiersz).Cells(wybrana_kolumna).tag(1),
                                    pole}
                                Me.Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                            End If
                        Catch ex As Exception
                            Module_JK_Funkcje.Zapisz_Log()
                        End Try

                    End If
                Else

                    'to nie powinno tak być. Jeśli nie mam danych, to ten ekran ma zostać pusty
                    Dim komorka_na_dvg As Kolumny_Class.Kolumna_Class = Me.JKDGV_Header__Kolumny.Oddaj_Kolumne(Me.JKDGV_Header__parentDGV.Columns(wybrana_kolumna).Name.ToUpper)
                    ' Reached for a negative row index. The settings entry is found by the parent
                    ' column's upper-cased name. Its DGV_ColumnHeaderText is used when set,
                    ' otherwise the parent column's own header text.
                    If Not IsNothing(komorka_na_dvg.DGV_ColumnHeaderText) Then
                        Me.Columns(wybrana_kolumna).HeaderText = komorka_na_dvg.DGV_ColumnHeaderText
                    Else
                        'gdy nie mam żadnego opisu (słownik) kolumny w ustawieniach to ma dawać normalny opis headera.
                        Me.Columns(wybrana_kolumna).HeaderText = Me.JKDGV_Header__parentDGV.Columns(wybrana_kolumna).HeaderText
                    End If
                End If


            Catch ex As Exception
                Module_JK_Funkcje.Zapisz_Log()
            End Try

        End Sub


        ''' <summary>
        ''' Gives the cell a white background as soon as editing starts.
        ''' </summary>
        Private Sub JKDGV_Header_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Me.CellBeginEdit
            Dim komorka_na_dvg As DataGridViewCell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
            komorka_na_dvg.Style.BackColor() = Color.White
            komorka_na_dvg.Style.ApplyStyle(komorka_na_dvg.Style)
        End Sub

        ''' <summary>
        ''' Acts only while the cell is still in edit mode. It reads the cell's formatted value as a
        ''' String, choosing the cast by cell type, and also its raw Value.
        ''' </summary>
        Private Sub JKDGV_Header_ME_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellValidated

            If sender.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode Then


                Dim pole As String = Nothing
                If TypeOf sender.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewComboBoxCell Then
                    pole = CStr(DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell).FormattedValue)
                ElseIf TypeOf sender.Rows(e.RowIndex).Cells(e.ColumnIndex) Is DataGridViewTextBoxCell Then
                    pole = CStr(DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).FormattedValue)

                ElseIf TypeOf sender.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                    pole = CStr(DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell).FormattedValue)

                End If

                Dim sss = sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If


        End Sub

        ''' <summary>
        ''' Same button check and auto-search step as WykonajAtomatyczneFiltrowanie, but driven by
        ''' the event's row and column indices after the value has been committed.
        ''' </summary>
        Private Sub JKDGV_Header_ME_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellValueChanged
            If e.RowIndex >= 0 Then
                'jeśli wiersz to header to sprawdza filtr.

                If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Or Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                    Dim czy_jest_cos_wpisane As Boolean = False
                    For Each komorka_naglowka As DataGridViewCell In Me.Rows(0).Cells
                        If TypeOf Me.Columns(komorka_naglowka.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                            If komorka_naglowka.FormattedValue = True Then
                                czy_jest_cos_wpisane = True
                                Exit For
                            End If
                        Else
                            If (komorka_naglowka.Value & "").ToString.Trim <> "" Then
                                czy_jest_cos_wpisane = True
                                Exit For
                            End If
                        End If
                    Next
                    If Not IsNothing(Me.JKDGV_Header__Filtruj_TextBox) Then
                        If Me.JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then czy_jest_cos_wpisane = True
                    End If

                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Then Me.JKDGV_Header__Filtruj_Button_Kasuj.Enabled = czy_jest_cos_wpisane
                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then Me.JKDGV_Header__Filtruj_Button.Enabled = czy_jest_cos_wpisane
                End If


                If Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then

                    Try

                        'Filtrowanie
                        Dim atut As Object = DirectCast(CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).Tag, Object())(2)

                        Dim pole As Object
                        If TypeOf sender.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                            pole = DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).EditedFormattedValue
                            Dim ss As Object = DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).FormattedValue
                            Dim pole2 As Object = DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).Value

                            ' For a combo cell the committed Value is what gets compared and
                            ' stored, replacing the edited text read just above.
                            pole = DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).Value

                        Else
                            pole = DirectCast(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).FormattedValue
                        End If


                        ' Item 2 is replaced only when the value differs, so committing an
                        ' unchanged value does not call Odswiez again.
                        If (IsNothing(pole) AndAlso Not IsNothing(atut)) OrElse (Not IsNothing(pole) AndAlso IsNothing(atut)) OrElse pole <> atut Then
                            'za każdym razem jeżeli się zmieni wartość
                            sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag = {sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag(0),
                        sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag(1),
                        pole}
                            Me.Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                        End If
                    Catch ex As Exception
                        Module_JK_Funkcje.Zapisz_Log()
                    End Try
                End If

            Else

                'to nie powinno tak być. Jeśli nie mam danych, to ten ekran ma zostać pusty
                Dim komorka_na_dvg As Kolumny_Class.Kolumna_Class = Me.JKDGV_Header__Kolumny.Oddaj_Kolumne(Me.JKDGV_Header__parentDGV.Columns(e.ColumnIndex).Name.ToUpper)
                ' A row index below zero means a column-header cell. Its HeaderText is reset from
                ' the settings entry, or from the parent column when that entry has no text.
                If Not IsNothing(komorka_na_dvg.DGV_ColumnHeaderText) Then
                    Me.Columns(e.ColumnIndex).HeaderText = komorka_na_dvg.DGV_ColumnHeaderText
                Else
                    'gdy nie mam żadnego opisu (słownik) kolumny w ustawieniach to ma dawać normalny opis headera.
                    Me.Columns(e.ColumnIndex).HeaderText = Me.JKDGV_Header__parentDGV.Columns(e.ColumnIndex).HeaderText
                End If
            End If

        End Sub

        ''' <summary>
        ''' Clears any selection whenever the grid loses focus, so no header cell stays highlighted.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
            Me.ClearSelection()
        End Sub

        ''' <summary>
        ''' The header's sorted column index is applied to the parent grid's column with the same
        ''' index.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_Sorted(sender As DataGridView, e As EventArgs) Handles Me.Sorted
            If Not IsNothing(sender.SortedColumn) Then
                Dim oo As Integer = sender.SortedColumn.Index
                ' None does nothing. Ascending or Descending sorts the parent and saves "ASC~" or
                ' "DESC~" plus the column name. The key is the top-level control name, a dot, the
                ' parent grid name and ".Sortowanie". Example: column NAME sorted descending in
                ' grid dgv on form Main stores "DESC~NAME" under "Main.dgv.Sortowanie".
                Select Case sender.SortOrder
                    Case System.Windows.Forms.SortOrder.None
                    Case System.Windows.Forms.SortOrder.Ascending
                        Me.JKDGV_Header__parentDGV.Sort(Me.JKDGV_Header__parentDGV.Columns(oo), ListSortDirection.Ascending)
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", Me.JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Sortowanie", "ASC~" & Me.JKDGV_Header__parentDGV.Columns(oo).Name, False)
                    Case System.Windows.Forms.SortOrder.Descending
                        Me.JKDGV_Header__parentDGV.Sort(Me.JKDGV_Header__parentDGV.Columns(oo), ListSortDirection.Descending)
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", Me.JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Sortowanie", "DESC~" & Me.JKDGV_Header__parentDGV.Columns(oo).Name, False)
                End Select
            End If

            ' Runs even when no column is sorted. Both grids lose their selection, and the header
            ' takes the parent's horizontal scroll offset so its columns stay over the parent's.
            Me.ClearSelection()
            Me.JKDGV_Header__parentDGV.ClearSelection()
            Me.HorizontalScrollingOffset = Me.JKDGV_Header__parentDGV.HorizontalScrollingOffset

        End Sub


    End Class

End Class
