' Keeps a grid of filter cells in step with the parent grid it sits above. Edits in its rows
' enable or disable the filter and clear buttons, depending on whether any filter value is
' present. When auto-search is checked, a changed value is stored in the cell's Tag and Odswiez is
' called. Changes in the column header row reload the header text from the column list or the
' parent grid. Sorting the header re-sorts the parent by the same column index and saves the
' order, and focus loss or sorting clears the selection.
Imports FenmeRia.Rejestr_Operacje_Class

Imports System.ComponentModel
Partial Public Class JKDGV_Class
    Inherits UserControl



    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "DEKLARACJE___ZMIENNYCH__ListaRoboczaProperty_......................................."


#End Region


#Region "TABELA NAGLOWEK................................................................"
        ''' <summary>
        ''' Its arguments are those of EditingControlShowing, so it runs while the cell editor is
        ''' shown. A combo box cell's value is therefore read from the editing control's text, not
        ''' from the cell. The rest mirrors JKDGV_Header_ME_CellValueChanged below.
        ''' </summary>
        Private Sub WykonajAtomatyczneFiltrowanie(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            Try

                Dim ColumnIndex As Integer = CType(sender, DataGridView).CurrentCell.ColumnIndex
                Dim RowIndex As Integer = CType(sender, DataGridView).CurrentCell.RowIndex
                If RowIndex >= 0 Then
                    ' Or evaluates both tests. The scan runs only when at least one of the two
                    ' buttons exists to take the result.
                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Or Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                        Dim czyJestWartosc_WKolumnie As Boolean = False

                        ' Row 0 is the filter row. A check box filter cell counts when it is
                        ' checked. Any other filter cell counts when it is not blank.
                        For Each Celll As DataGridViewCell In Me.Rows(0).Cells
                            If TypeOf Me.Columns(Celll.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                                If Celll.FormattedValue = True Then
                                    czyJestWartosc_WKolumnie = True
                                    Exit For
                                End If
                            Else
                                ' Appending "" turns a Nothing value into an empty string before
                                ' trimming, so an unset cell counts as blank.
                                If (Celll.Value & "").ToString.Trim <> "" Then
                                    czyJestWartosc_WKolumnie = True
                                    Exit For
                                End If
                            End If
                        Next


                        ' The free-text filter box also counts, so the buttons stay enabled while
                        ' it holds text even if every filter cell is blank.
                        If Not IsNothing(Me.JKDGV_Header__Filtruj_TextBox) Then
                            If Me.JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                                czyJestWartosc_WKolumnie = True
                            End If
                        End If

                        ' Both buttons get the same state: enabled when any filter value is
                        ' present, disabled when none is.
                        If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Then
                            Me.JKDGV_Header__Filtruj_Button_Kasuj.Enabled = czyJestWartosc_WKolumnie
                        End If

                        If Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                            Me.JKDGV_Header__Filtruj_Button.Enabled = czyJestWartosc_WKolumnie
                        End If
                    End If

                    If Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then
                        Try
                            Dim Value1 As Object
                            Dim Value2 As Object

                            ' Element 2 of the cell's Tag array holds the value last used for
                            ' filtering. Elements 0 and 1 are carried over unchanged when the
                            ' array is replaced. A Tag that is not such an array throws, which
                            ' lands in the inner Catch and skips the refresh.
                            Value1 = CType(CType(sender.Rows(RowIndex).Cells(ColumnIndex), DataGridViewTextBoxCell).Tag, Object())(2)

                            If TypeOf sender.Rows(RowIndex).Cells(ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                                Value2 = TryCast(e.Control, JK_DGV_ComboBox_Cell_EditingControl).ComboBox.Text
                            Else
                                Value2 = CType(sender.currentcell, DataGridViewTextBoxCell).FormattedValue
                            End If


                            ' The two null tests catch a value appearing or disappearing, and the
                            ' final <> catches a changed value. Example: Tag {a, b, "kow"} and
                            ' typed text "kowal" give Tag {a, b, "kowal"} and one call to Odswiez.
                            ' Typing "kowal" again finds both equal and skips it.
                            If (IsNothing(Value2) And Not IsNothing(Value1)) OrElse (Not IsNothing(Value2) AndAlso IsNothing(Value1)) OrElse Value2 <> Value1 Then

                                sender.Rows(RowIndex).Cells(ColumnIndex).tag = {sender.Rows(RowIndex).Cells(ColumnIndex).tag(0), sender.Rows(RowIndex).Cells(ColumnIndex).tag(1), Value2}
                                Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                            End If
                        Catch ex As Exception
                            ' A failure here goes to oo only after the buttons above have already
                            ' been updated.
                            oo()
                        End Try


                    End If
                Else
                    ' A negative row index means the column header itself. Its text is looked up
                    ' in the column list by the upper-cased name of the parent column at the same
                    ' index, so header and parent columns must line up by position.
                    Dim Kolumna As JKDGV_Class.Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(Me.JKDGV_Header__parentDGV.Columns(ColumnIndex).Name.ToUpper)
                    ' When the column list gives no text, the parent grid's header text is copied
                    ' instead.
                    If Not IsNothing(Kolumna.DGV_ColumnHeaderText) Then
                        Me.Columns(ColumnIndex).HeaderText = Kolumna.DGV_ColumnHeaderText
                    Else
                        Me.Columns(ColumnIndex).HeaderText = Me.JKDGV_Header__parentDGV.Columns(ColumnIndex).HeaderText
                    End If
                End If
            Catch ex As Exception
                oo()
            End Try
        End Sub
        ''' <summary>
        ''' The cell being edited gets a white background on its own style, whatever color the
        ''' filter row had.
        ''' </summary>
        Private Sub JKDGV_Header_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles Me.CellBeginEdit
            Dim Celll As DataGridViewCell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)


            Celll.Style.BackColor = Color.White
            Celll.Style.ApplyStyle(Celll.Style)

        End Sub
        Private Sub JKDGV_Header_ME_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellValidated

            If sender.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode Then

                Dim Text1 As String = Nothing
                If TypeOf (sender.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is DataGridViewComboBoxCell Then
                    Text1 = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell).FormattedValue
                Else
                    If TypeOf (sender.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is DataGridViewTextBoxCell Then
                        Text1 = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).FormattedValue
                    Else
                        If TypeOf (sender.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_ComboBox_Cell Then
                            Text1 = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell).FormattedValue
                        End If
                    End If
                End If

                Dim value As Object = sender.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            End If

        End Sub
        ''' <summary>
        ''' Same checks as WykonajAtomatyczneFiltrowanie, but run after the value is committed. A
        ''' combo box cell therefore contributes its Value rather than the editor's text, and the
        ''' scan matches cells to columns by position i.
        ''' </summary>
        Private Sub JKDGV_Header_ME_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles Me.CellValueChanged

            If e.RowIndex >= 0 Then
                If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Or Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                    Dim czyJestWartosc_WKolumnie As Boolean = False

                    For i As Integer = 0 To Me.Rows(0).Cells.Count - 1
                        Dim Celll As DataGridViewCell = Me.Rows(0).Cells(i)
                        If TypeOf Me.Columns(i) Is DataGridViewCheckBoxColumn Then
                            If Celll.FormattedValue = True Then
                                czyJestWartosc_WKolumnie = True
                                Exit For
                            End If
                        Else
                            If (Celll.Value & "").ToString.Trim <> "" Then
                                czyJestWartosc_WKolumnie = True
                                Exit For
                            End If
                        End If
                    Next


                    If Not IsNothing(Me.JKDGV_Header__Filtruj_TextBox) Then
                        If Me.JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                            czyJestWartosc_WKolumnie = True
                        End If
                    End If

                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button_Kasuj) Then
                        Me.JKDGV_Header__Filtruj_Button_Kasuj.Enabled = czyJestWartosc_WKolumnie
                    End If

                    If Not IsNothing(Me.JKDGV_Header__Filtruj_Button) Then
                        Me.JKDGV_Header__Filtruj_Button.Enabled = czyJestWartosc_WKolumnie
                    End If
                End If


                If Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then
                    Try
                        ' Element 2 of the Tag is the value stored by the last refresh. A cell
                        ' that is not a text box cell, or that has no such Tag, throws into the
                        ' Catch below.
                        Dim Value1 As Object = CType(CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).Tag, Object())(2)
                        Dim Value2 As Object

                        If TypeOf sender.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                            Dim EditedFormattedValue As Object = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).EditedFormattedValue
                            Dim FFormattedValue As Object = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).FormattedValue
                            Dim Value As Object = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).Value
                            Value2 = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), JK_DGV_ComboBox_Cell).Value
                        Else
                            Value2 = CType(sender.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewTextBoxCell).FormattedValue
                        End If


                        ' Only an actual change against the stored value triggers Odswiez. A
                        ' value-changed event that brings back the same value does not refresh
                        ' again.
                        If (IsNothing(Value2) And Not IsNothing(Value1)) OrElse (Not IsNothing(Value2) AndAlso IsNothing(Value1)) OrElse Value2 <> Value1 Then
                            sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag = {sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag(0), sender.Rows(e.RowIndex).Cells(e.ColumnIndex).tag(1), Value2}

                            Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                        End If
                    Catch ex As Exception
                        oo()
                    End Try
                End If
            Else
                ' With e.RowIndex below zero the change is in the column header, and its text is
                ' rebuilt the same way as in WykonajAtomatyczneFiltrowanie.
                Dim Kolumna As JKDGV_Class.Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(Me.JKDGV_Header__parentDGV.Columns(e.ColumnIndex).Name.ToUpper)
                If Not IsNothing(Kolumna.DGV_ColumnHeaderText) Then
                    Me.Columns(e.ColumnIndex).HeaderText = Kolumna.DGV_ColumnHeaderText
                Else
                    Me.Columns(e.ColumnIndex).HeaderText = Me.JKDGV_Header__parentDGV.Columns(e.ColumnIndex).HeaderText
                End If
            End If

        End Sub
        ''' <summary>
        ''' Clearing the selection on focus loss leaves no highlighted filter cell when the user
        ''' moves to another control.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
            Me.ClearSelection()
        End Sub
        ''' <summary>
        ''' The header grid's sort is passed on to the parent grid by column index, so both grids
        ''' need the same column order.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_Sorted(ByVal sender As DataGridView, ByVal e As System.EventArgs) Handles Me.Sorted
            If Not IsNothing(sender.SortedColumn) Then
                Dim Index As Integer = sender.SortedColumn.Index

                ' SortOrder.None matches neither case, so the parent is not sorted and nothing is
                ' saved.
                Select Case sender.SortOrder
                    Case System.Windows.Forms.SortOrder.Ascending
                        JKDGV_Header__parentDGV.Sort(JKDGV_Header__parentDGV.Columns(Index), ListSortDirection.Ascending)
                        ' The order is saved under "Ustawienia DGV" with the key
                        ' toplevel.grid.Sortowanie and the value direction~column. Example: form
                        ' Form1, grid Lista and column Nazwa ascending give the key
                        ' Form1.Lista.Sortowanie and the value ASC~Nazwa.
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name + "." + JKDGV_Header__parentDGV.Name + ".Sortowanie", "ASC~" + JKDGV_Header__parentDGV.Columns(Index).Name, False)
                    Case System.Windows.Forms.SortOrder.Descending
                        JKDGV_Header__parentDGV.Sort(JKDGV_Header__parentDGV.Columns(Index), ListSortDirection.Descending)
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name + "." + JKDGV_Header__parentDGV.Name + ".Sortowanie", "DESC~" + JKDGV_Header__parentDGV.Columns(Index).Name, False)
                End Select
            End If
            ' Selection is cleared in both grids, so no row stays highlighted after the sort.
            Me.ClearSelection()
            JKDGV_Header__parentDGV.ClearSelection()

            ' Copying the parent's horizontal offset keeps the header columns above the matching
            ' parent columns after the sort.
            Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset

        End Sub
#End Region

    End Class

End Class
