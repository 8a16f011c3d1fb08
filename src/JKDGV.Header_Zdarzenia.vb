' Event handlers and overrides for a one-row DataGridView nested in JKDGV that sits over a parent
' grid, JKDGV_Header__parentDGV. It mirrors that grid's columns, and each of its column names is
' the parent column's name plus the suffix "_JKDGV_Header". Row 0 holds an editable value per
' column, and each cell's Tag carries a Rodzaj_Filtrowania value; painting draws the matching
' icon, and a value change enables the buttons and may call Odswiez. Sort, width, display order
' and header height flow from this grid to the parent, and the parent's horizontal scroll offset
' is then copied back so both grids stay aligned. Four handlers have no Handles clause, so they
' run only once attached with AddHandler.
Imports System.ComponentModel

Imports FenmeRia.JK_Hydra

Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' Icons drawn by CellPainting, one per Rodzaj_Filtrowania value, declared Object and
        ''' converted late to Icon when assigned; any left as Nothing simply draws no icon for its
        ''' value.
        ''' </summary>
        Private JKDGV_Header_pom_Icon_RownaSie_16x16 As Object
        Private JKDGV_Header_pom_Icon_NieRowne_16x16 As Object
        Private JKDGV_Header_pom_Icon_WiekszeRowne_16x16 As Object
        Private JKDGV_Header_pom_Icon_MniejszeRowne_16x16 As Object
        Private JKDGV_Header_pom_Icon_Litera_P_16x16 As Object
        Private JKDGV_Header_pom_Icon_Litera_nieP_16x16 As Object
        Private JKDGV_Header_pom_Icon_Zawiera_16x16 As Object
        Private JKDGV_Header_pom_Icon_NieZawiera_16x16 As Object
        Private JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16 As Object
        Private JKDGV_Header_pom_Icon_KonczySieNa_16x16 As Object

        ''' <summary>
        ''' Picks one of three cases. The header cell of the checkbox column gets the child control
        ''' "DGV_Filtruj" laid over it, and the row-0 cell of that column gets
        ''' "DGV_WyczyscAllFiltr"; both keep default painting because Handled stays False. Any other
        ''' row-0 cell is painted here, with an icon added.
        ''' </summary>
        Private Sub JKDGV_Header_CellPainting(sender As DataGridView, e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex = -1 And e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" And JKDGV_Header__Pokaz_Column_CheckBox Then
                Dim rect As Rectangle = e.CellBounds

                Controls.Item("DGV_Filtruj").Top = rect.Top + 2
                Controls.Item("DGV_Filtruj").Left = rect.Left + 1
                Controls.Item("DGV_Filtruj").Height = rect.Height - 3
                Controls.Item("DGV_Filtruj").Width = rect.Width - 2

            ElseIf e.RowIndex = 0 And e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" And JKDGV_Header__Pokaz_Column_CheckBox Then
                Dim rect As Rectangle = e.CellBounds
                Controls.Item("DGV_WyczyscAllFiltr").Top = rect.Top
                Controls.Item("DGV_WyczyscAllFiltr").Left = rect.Left + 1
                Controls.Item("DGV_WyczyscAllFiltr").Height = rect.Height - 1
                Controls.Item("DGV_WyczyscAllFiltr").Width = rect.Width - 2

            ElseIf e.RowIndex = 0 And e.ColumnIndex > -1 AndAlso (Not JKDGV_Header__Pokaz_Column_CheckBox Or (Not sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" And JKDGV_Header__Pokaz_Column_CheckBox)) Then
                ' Background and content are painted first so that the icon drawn below lands on
                ' top of the cell text.
                e.PaintBackground(e.ClipBounds, True)
                e.PaintContent(e.ClipBounds)

                Dim Rodzaj_Filtrowania_Icon As Icon
                ' A cell with no Tag gets a two-element Object array whose element 0 is read by
                ' the Select below as the mode, defaulting to Zawiera.
                If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) Then
                    sender.Rows(0).Cells(e.ColumnIndex).Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False}
                End If
                ' Tag(0) is indexed late-bound on an Object, which needs Option Strict Off; any
                ' value not listed falls to the Zawiera icon.
                Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)
                    Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_RownaSie_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_NieRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_WiekszeRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_MniejszeRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.Puste
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_Litera_P_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_Litera_nieP_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_Zawiera_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_NieZawiera_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_KonczySieNa_16x16
                    Case Else
                        Rodzaj_Filtrowania_Icon = JKDGV_Header_pom_Icon_Zawiera_16x16
                End Select
                ' The 16x16 icon sits 2 pixels in from the cell's top-left corner, e.g. a cell at
                ' X=100, Y=24 gets it at 102, 26.
                If Not IsNothing(Rodzaj_Filtrowania_Icon) Then e.Graphics.DrawIcon(Rodzaj_Filtrowania_Icon, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                ' Handled = True stops the grid from painting this cell again over the custom
                ' drawing.
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' A cell turns white while it is being edited, and CellEndEdit turns it back to light
        ''' gray.
        ''' </summary>
        Private Sub JKDGV_Header_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Me.CellBeginEdit
            Dim pomCell As DataGridViewCell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pomCell.Style.BackColor = Color.White
            pomCell.Style.ApplyStyle(pomCell.Style)
        End Sub

        Private Sub JKDGV_Header_ME_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellContentClick
            If e.RowIndex = -1 Then Exit Sub
        End Sub

        Private Sub JKDGV_Header_ME_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellEndEdit
            Dim pomCell As DataGridViewCell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pomCell.Style.BackColor = Color.LightGray
            pomCell.Style.ApplyStyle(pomCell.Style)
        End Sub

        ''' <summary>
        ''' A change in a row cell recomputes whether any value is entered and can trigger Odswiez.
        ''' A change on the header row (-1) instead refreshes that column's header text.
        ''' </summary>
        Private Sub JKDGV_Header_ME_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellValueChanged
            If e.RowIndex >= 0 Then
                'EnableHead_Filtruj_Button
                If Not IsNothing(JKDGV_Header__Filtruj_Button_Kasuj) = True Or Not IsNothing(JKDGV_Header__Filtruj_Button) = True Then
                    Dim jestwartosc As Boolean = False

                    ' Scans row 0 and stops at the first cell that counts as having a value.
                    For Each Cell As DataGridViewCell In Rows(0).Cells
                        ' A checkbox column counts only when its formatted value is True; an
                        ' unchecked one skips the text test below through Continue For.
                        If TypeOf Columns(Cell.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                            If Cell.FormattedValue = True Then 'DAŁEM TYLKO FormattedValue, BO VALUEXsc
                                jestwartosc = True
                                Exit For 'Tak chcę tylko dla checkBoxa
                            Else
                                Continue For
                            End If
                        End If
                        'Filtrowania TEXT
                        If (Cell.Value & "").ToString.Trim <> "" Then
                            jestwartosc = True
                            Exit For 'Tak powinienem mieć zawsze
                        End If

                    Next

                    ' Text in the separate text box also counts, even when every row-0 cell is
                    ' empty.
                    If Not IsNothing(JKDGV_Header__Filtruj_TextBox) = True Then
                        If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then jestwartosc = True
                    End If

                    If Not IsNothing(JKDGV_Header__Filtruj_Button_Kasuj) = True Then JKDGV_Header__Filtruj_Button_Kasuj.Enabled = jestwartosc
                    If Not IsNothing(JKDGV_Header__Filtruj_Button) = True Then JKDGV_Header__Filtruj_Button.Enabled = jestwartosc
                End If

                'JEŻELI JEST WŁÓCZONE WTEDY FILTRUJE CO JAKIŚ CZAS!!!...
                If JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked = True Then Me.Odswiez()

            Else
                ' Looks up the column settings by the parent column at the same index, so column
                ' indexes in the two grids are expected to match.
                Dim pom_Kolumny As Kolumna_Class = JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(JKDGV_Header__Kolumny, JKDGV_Header__parentDGV.Columns(e.ColumnIndex).Name)
                ' A Kolumna_Class with its own ColumnHeaderText wins; otherwise the parent's
                ' header text is copied.
                If Not IsNothing(pom_Kolumny.ColumnHeaderText) Then
                    Me.Columns(e.ColumnIndex).HeaderText = pom_Kolumny.ColumnHeaderText
                Else
                    Me.Columns(e.ColumnIndex).HeaderText = JKDGV_Header__parentDGV.Columns(e.ColumnIndex).HeaderText
                End If
            End If
        End Sub

        Private Sub JKDGV_Header_DGV_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
            ClearSelection()
        End Sub

        ''' <summary>
        ''' Sorting this grid sorts the parent by the column at the same index and saves the
        ''' direction with Rejestr_ZapiszPath. The key is the top-level control name, a dot, the
        ''' parent grid name and ".Sortowanie"; the value is "ASC~" or "DESC~" plus the column name,
        ''' e.g. form F1, grid G1, column Cena ascending saves key "F1.G1.Sortowanie" with value
        ''' "ASC~Cena".
        ''' </summary>
        Private Sub JKDGV_Header_DGV_Sorted(sender As DataGridView, ByVal e As System.EventArgs)
            If Not IsNothing(sender.SortedColumn) Then
                Dim _Index As Integer = sender.SortedColumn.Index
                ' SortOrder.None matches no Case, so nothing is sorted or saved.
                Select Case sender.SortOrder
                    Case SortOrder.Ascending
                        JKDGV_Header__parentDGV.Sort(JKDGV_Header__parentDGV.Columns(_Index), ListSortDirection.Ascending)
                        Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Sortowanie", "ASC~" & JKDGV_Header__parentDGV.Columns(_Index).Name, False)
                    Case SortOrder.Descending
                        JKDGV_Header__parentDGV.Sort(JKDGV_Header__parentDGV.Columns(_Index), ListSortDirection.Descending)
                        Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Sortowanie", "DESC~" & JKDGV_Header__parentDGV.Columns(_Index).Name, False)
                End Select
            End If

            ClearSelection()
            'TEGO BRAKOWAŁO!!! HorizontalScrollingOffset
            HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
        End Sub

        ''' <summary>
        ''' A right click on the header row opens the column menu, and on row 0 the other menu. Each
        ''' menu's Tag gets {button, row, column} so its item handlers can tell which cell was
        ''' clicked.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_ME_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If e.RowIndex = -1 Then 'nagłówek
                    If Not IsNothing(Header_ContextMenuStrip_Kolumny) Then
                        Header_ContextMenuStrip_Kolumny.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Kolumny.Show(Cursor.Position)
                    End If
                Else
                    If Not IsNothing(Header_ContextMenuStrip_Filtrowanie) Then
                        Header_ContextMenuStrip_Filtrowanie.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Filtrowanie.Show(Cursor.Position)
                    End If
                End If
            End If
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' A left click starts editing at once; False leaves the existing text unselected.
                Me.BeginEdit(False)
            End If

        End Sub

        Private Sub JKDGV_Header_Me_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
            If Columns.Count < 1 Then Exit Sub
            If JKDGV_Header__parentDGV.Columns.Count < 1 Then Exit Sub

            ' The parent column is found by stripping the suffix, e.g. "Cena_JKDGV_Header" resizes
            ' parent column "Cena" to the same width.
            JKDGV_Header__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Header", "")).Width = e.Column.Width

            'TEGO BRAKOWAŁO!!! HorizontalScrollingOffset
            HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
        End Sub

        'Pomocnicza
        Private Sub JKDGV_Header_ColumnHeadersHeightChanged(sender As Object, ByVal e As System.EventArgs) Handles Me.ColumnHeadersHeightChanged
            ' The flag guards against re-entry, because setting ColumnHeadersHeight below raises
            ' this event again.
            If JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged = True Then Exit Sub
            JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged = True

            'Zmieniamy rozmiar parenta header!
            If JKDGV_Header__parentDGV.ColumnHeadersVisible = True Then
                ' A header shorter than one row height (quotient 0) gets exactly one row height,
                ' e.g. 15 with a 22-pixel row gives header 22 and total height 44.
                If ColumnHeadersHeight \ RowTemplate.Height = 0 Then
                    Height = 1 * RowTemplate.Height + RowTemplate.Height
                    ColumnHeadersHeight = 1 * RowTemplate.Height
                    If Rows.Count > 0 Then Rows(0).Height = Height - ColumnHeadersHeight
                Else
                    ' The fractional part of header/row height is rounded to 0 or 1 and added to
                    ' the whole multiple. With a 22-pixel row, 30 gives 30/22 - 1 = 0.36, so 0 and
                    ' header 22; 35 gives 0.59, so 1 and header 23.
                    Dim ColumnHeadersHeight_Ile_Columnow As Integer = Math.Round((ColumnHeadersHeight / RowTemplate.Height) - (ColumnHeadersHeight \ RowTemplate.Height), 0, MidpointRounding.AwayFromZero)
                    Dim ColumnHeadersHeight_mod As Integer = ColumnHeadersHeight \ RowTemplate.Height * RowTemplate.Height + ColumnHeadersHeight_Ile_Columnow
                    Dim Height_mod As Integer = ColumnHeadersHeight_mod + RowTemplate.Height
                    'Tylko całe wielokrotności!
                    Me.Height = Height_mod
                    ColumnHeadersHeight = ColumnHeadersHeight_mod

                    ' Headers never end up below 22 pixels, whatever the row height.
                    If ColumnHeadersHeight < 22 Then
                        ColumnHeadersHeight = 22
                        ColumnHeadersHeight = 22
                    End If
                    ' Total height is the header plus one row, and row 0 takes whatever lies below
                    ' the header.
                    Height = ColumnHeadersHeight + RowTemplate.Height

                    If Rows.Count > 0 Then Rows(0).Height = Height - ColumnHeadersHeight
                End If
            Else
                ' With the parent's headers hidden, only row 0 is shown.
                Me.Height = RowTemplate.Height
            End If

            ' The parent's header area is made as tall as this whole grid, so the grid can cover
            ' it.
            JKDGV_Header__parentDGV.ColumnHeadersHeight = Height
            ' Growing then shrinking by one pixel leaves the size unchanged but makes the parent
            ' lay out again with its new header height.
            JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width + 1, JKDGV_Header__parentDGV.Size.Height + 1)
            JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width - 1, JKDGV_Header__parentDGV.Size.Height - 1)
            JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged = False
        End Sub

        Private Sub JKDGV_Header_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)

            If JKDGV_Header__parentDGV.Columns.Contains(e.Column.Name.Replace("_JKDGV_Header", "")) Then
                Try
                    ' Only positions strictly between the first and the last are copied to the
                    ' parent; moving a column to either end changes nothing there.
                    If e.Column.DisplayIndex < Me.Columns.Count - 1 And e.Column.DisplayIndex > 0 Then
                        JKDGV_Header__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Header", "")).DisplayIndex = e.Column.DisplayIndex
                    End If

                Catch ex As Exception
                    ' A failed move is logged with the column name, the parent's current position
                    ' and the requested one, rather than raised.
                    Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Header_ColumnDisplayIndexChanged) (kolumna: " & e.Column.Name & " z: " & JKDGV_Header__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Header", "")).DisplayIndex & " na: " & e.Column.DisplayIndex & ")  => " & ex.Message, False, "")
                End Try
            Else
                Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Header_ColumnDisplayIndexChanged) => Brak kolumny: " & e.Column.Name.Replace("_JKDGV_Header", ""), False, "")
            End If

            Dim HorizontalScrollingOffset_pom As Integer = JKDGV_Header__parentDGV.HorizontalScrollingOffset
            ' Setting 0 before the parent's offset makes the grid apply the offset even when it
            ' already holds that value.
            HorizontalScrollingOffset = 0
            HorizontalScrollingOffset = HorizontalScrollingOffset_pom

        End Sub

        ''' <summary>
        ''' The grid keeps exactly one row: any extra row is removed at once and the RowsAdded event
        ''' is not raised for it.
        ''' </summary>
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            If Me.RowCount > 1 Then
                Me.Rows.RemoveAt(Me.Rows.Count - 1)
                Exit Sub
            End If
            MyBase.OnRowsAdded(e)
        End Sub

        Protected Overrides Sub OnColumnAdded(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
            ' While the add lock is set, a new column is removed only when the grid is on a form,
            ' so adds made before it has a form stay in place. The base event is not raised in
            ' either case.
            If Not JKDGV_Header__killAddColumns Then
                MyBase.OnColumnAdded(e)
            Else
                Dim pomForm As Form = FindForm()
                If Not IsNothing(pomForm) Then Columns.Remove(e.Column)
            End If
        End Sub

        ''' <summary>
        ''' While the kill flag is set, a removed column is put back at its parent column's index,
        ''' again only on a form, and ColumnRemoved is not raised.
        ''' </summary>
        Protected Overrides Sub OnColumnRemoved(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
            If Not JKDGV_Header__killRemoveColumns Then
                MyBase.OnColumnRemoved(e)
            Else
                Dim pomForm As Form = FindForm()
                If Not IsNothing(pomForm) Then
                    ' The removed column's own index is gone; a header column stands at its parent
                    ' column's index. The add lock is lifted, or OnColumnAdded removes it again.
                    Dim pomKolumna As DataGridViewColumn = JKDGV_Header__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Header", ""))
                    JKDGV_Header__killAddColumns = False
                    ' A missing parent column puts the header column at the end; Math.Min keeps
                    ' the index within range for Insert, e.g. parent index 5 with 3 columns
                    ' inserts at 3.
                    Columns.Insert(If(IsNothing(pomKolumna), Columns.Count, Math.Min(pomKolumna.Index, Columns.Count)), e.Column)
                    JKDGV_Header__killAddColumns = True
                End If
            End If
        End Sub

        ''' <summary>
        ''' The next three properties only pass through to the base and hide themselves from the
        ''' designer and IntelliSense.
        ''' </summary>
        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Overrides Property Dock As DockStyle
            Get
                Return MyBase.Dock
            End Get
            Set(value As DockStyle)
                MyBase.Dock = value
            End Set
        End Property

        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Property RowHeadersVisible As Boolean
            Get
                Return MyBase.RowHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.RowHeadersVisible = value
            End Set
        End Property

        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Property ColumnHeadersVisible As Boolean
            Get
                Return MyBase.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.ColumnHeadersVisible = value
            End Set
        End Property

        ''' <summary>
        ''' This and the next two properties always read False and ignore writes. Because they use
        ''' Shadows, this holds only through a JKDGV_Header reference; a DataGridView reference
        ''' still reaches the base properties.
        ''' </summary>
        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Property AllowUserToOrderColumns As Boolean
            Get
                Return False
            End Get
            Set(value As Boolean)
            End Set
        End Property

        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Property AllowUserToResizeColumns As Boolean
            Get
                Return False
            End Get
            Set(value As Boolean)
            End Set
        End Property

        <Browsable(False), System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)>
        Public Shadows Property AllowUserToResizeRows As Boolean
            Get
                Return False
            End Get
            Set(value As Boolean)
            End Set
        End Property

    End Class

End Class
