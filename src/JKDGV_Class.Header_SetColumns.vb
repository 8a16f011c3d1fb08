' Turns a DataGridView into a header band for a parent grid. The header repeats the parent's style
' and columns, adding one column per parent column with the name suffix "_JKDGV_Header", plus a
' single row whose cells hold filter settings. Handlers on the parent's events keep that band in
' step: columns are added and removed with the parent's, and the width and horizontal scroll
' offset follow the parent's. CellPainting draws an icon for each column's filter kind in that
' row, and places the filter and clear-all buttons over the checkbox column. Typing in a filter
' cell restarts a timer, and its tick runs automatic filtering when the autosearch checkbox is
' checked.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Menu
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.StatusBar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Ionic.Zip

Partial Public Class JKDGV_Class
    Inherits UserControl
    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' Builds the column part of a SQL select, ordered by display index, and refills
        ''' JKDGV_Header__Lista_Kolumn_Do_Pokazania with the upper-cased aliases in the same order.
        ''' If JKDGV_Header__Kolumny is Nothing, it returns "" and the list stays empty.
        ''' </summary>
        Private Function JKDGV_Header_Kolumny_Do_Pokazania(ByVal _bez_Column_ID_AutoIncrement As Boolean, ByVal _Bez_Column_CheckBox As Boolean) As String
            Dim _Lista_Kolumn As String = ""                    'It tu wypełnia listę
            JKDGV_Header__Lista_Kolumn_Do_Pokazania = New List(Of String)

            If IsNothing(JKDGV_Header__Kolumny) = False Then

                Dim _ArList As New ArrayList
                For i As Integer = 0 To JKDGV_Header__Kolumny.Kolumny.Count - 1

                    Dim _oddaj_kolumne As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Kolumny(i)
                    ' The two flags let callers drop the identity and checkbox columns, which have
                    ' no SQL select of their own in the result.
                    If _bez_Column_ID_AutoIncrement = True AndAlso _oddaj_kolumne.SQL_DataColumn_Alias = "Column_ID_AutoIncrement" Then Continue For
                    If _Bez_Column_CheckBox = True AndAlso _oddaj_kolumne.SQL_DataColumn_Alias = "Column_CheckBox" Then Continue For
                    ' The display index comes from a lookup that takes this header grid as its
                    ' argument, and it becomes the sort key for the entry.
                    Dim idx As Integer = JKDGV_Header_Kolumna_Oddaj_DisplayIndex(Me, _oddaj_kolumne.SQL_DataColumn_Alias)
                    ' Each entry has the form "NNN~(select)~alias". An "as [alias]" clause is
                    ' written only when the alias is set and differs from the select text, and an
                    ' empty alias gives a bare "(select)". The select and alias must not contain
                    ' "~", since the entry is split on it later.
                    If IsNothing(_oddaj_kolumne.SQL_DataColumn_Alias) = False AndAlso _oddaj_kolumne.SQL_DataColumn_Alias.Trim <> "" Then
                        If _oddaj_kolumne.SQL_DataColumn_Select = _oddaj_kolumne.SQL_DataColumn_Alias Then
                            ' Example: index 2, with select and alias both "Name", gives
                            ' "002~(Name)~Name".
                            _ArList.Add(Format(idx, "000") & "~(" & _oddaj_kolumne.SQL_DataColumn_Select & ")~" & _oddaj_kolumne.SQL_DataColumn_Alias)
                        Else
                            ' Example: index 5, select "a.Kwota", alias "Kwota" gives
                            ' "005~(a.Kwota) as [Kwota] ~Kwota".
                            _ArList.Add(Format(idx, "000") & "~(" & _oddaj_kolumne.SQL_DataColumn_Select & ") as [" & _oddaj_kolumne.SQL_DataColumn_Alias & "] ~" & _oddaj_kolumne.SQL_DataColumn_Alias)
                        End If
                    Else
                        _ArList.Add(Format(idx, "000") & "~(" & _oddaj_kolumne.SQL_DataColumn_Select & ")~" & _oddaj_kolumne.SQL_DataColumn_Alias)
                    End If

                Next

                ' The three-digit zero padding makes the string sort match numeric order for
                ' indexes 0 to 999.
                _ArList.Sort()

                ' The loop walks the sorted list backwards, so the highest display index comes
                ' first. Using the two examples above, the result is "(a.Kwota) as [Kwota]  ,
                ' (Name)" and the alias list is KWOTA, NAME.
                For i As Integer = _ArList.Count - 1 To 0 Step -1
                    If _Lista_Kolumn.Trim <> "" Then _Lista_Kolumn &= " , "
                    _Lista_Kolumn &= _ArList(i).ToString.Split("~")(1)
                    ' Field 2 is the alias. It is stored upper-cased, so later comparisons against
                    ' this list do not depend on case.
                    JKDGV_Header__Lista_Kolumn_Do_Pokazania.Add(_ArList(i).ToString.Split("~")(2).ToUpper)       'zawartośc aliasu
                Next

            End If
            Return _Lista_Kolumn
        End Function
        'Przepisywanie właściwości  z ParentKolumny
        Private Sub JKDGV_Header_SetBaseProperties()
            ' Copies the parent's colors, borders and cell styles, so the header band looks like
            ' part of the parent grid.
            Me.BackgroundColor = JKDGV_Header__parentDGV.BackgroundColor
            Me.BorderStyle = JKDGV_Header__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = JKDGV_Header__parentDGV.ColumnHeadersBorderStyle
            Me.ColumnHeadersDefaultCellStyle = JKDGV_Header__parentDGV.ColumnHeadersDefaultCellStyle
            Me.DefaultCellStyle = JKDGV_Header__parentDGV.DefaultCellStyle
            ' The parent's header height must not auto-size, because it is set by hand to this
            ' control's height at the end of this method.
            JKDGV_Header__parentDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing 'Z jakichś względów wyłącza wysokość wierszy w Header 
            'i blokuje pole edycj1i sprzed czasów....
            Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            ' Cells are edited only when code starts the edit. Both the EditMode and SelectionMode
            ' assignments are repeated, and the repeat has no extra effect.
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.SelectionMode = DataGridViewSelectionMode.CellSelect
            Me.SelectionMode = DataGridViewSelectionMode.CellSelect
            Me.EnableHeadersVisualStyles = JKDGV_Header__parentDGV.EnableHeadersVisualStyles
            Me.GridColor = JKDGV_Header__parentDGV.GridColor
            Me.RowHeadersDefaultCellStyle = JKDGV_Header__parentDGV.RowHeadersDefaultCellStyle
            Me.RowHeadersVisible = JKDGV_Header__parentDGV.RowHeadersVisible
            ' No scrollbars of its own. The horizontal position is copied from the parent in
            ' JKDGV_Header_ScrollMe.
            Me.ScrollBars = ScrollBars.None
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            ' The user may drag columns in the header. JKDGV_Header_Kolumny_Do_Pokazania reads
            ' display indexes from this grid.
            Me.AllowUserToOrderColumns = True
            Me.AllowUserToResizeColumns = JKDGV_Header__parentDGV.AllowUserToResizeColumns
            Me.AllowUserToResizeRows = False
            ' Starts at the parent's width. JKDGV_Header_CheckParentVScrollBar later widens it by
            ' the scrollbar width.
            Me.Width = JKDGV_Header__parentDGV.Width
            Me.ReadOnly = False
            Me.Dock = DockStyle.Top

            'Przepisywanie kolumn
            Dim _nazwa_kolumny As String = JKDGV_Header__parentDGV.Name
            ' Mirrors the columns the parent already has. Columns added later arrive through the
            ' ColumnAdded handler, JKDGV_Header_ResetColumns.
            If JKDGV_Header__parentDGV.ColumnCount > 0 Then
                For i As Integer = 0 To JKDGV_Header__parentDGV.Columns.Count - 1
                    JKDGV_Header_SetColumns(JKDGV_Header__parentDGV.Columns(i).Name)
                Next
            End If

            ' The filter and clear-all buttons exist only when the checkbox column is shown. Their
            ' size and position are set in CellPainting, over that column's header cell and its
            ' row 0 cell.
            If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                JKDGV_Header_DGV_Filtruj.Name = "DGV_Filtruj"
                JKDGV_Header_DGV_Filtruj.Visible = True
                JKDGV_Header_DGV_Filtruj.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_Filtruj.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_Filtruj.TabStop = False
                JKDGV_Header_DGV_Filtruj.BringToFront()
                ' The filter button opens the filtering menu.
                AddHandler JKDGV_Header_DGV_Filtruj.Click, AddressOf DataGridView_FiltrowanieMenu
                Me.Controls.Add(JKDGV_Header_DGV_Filtruj)

                JKDGV_Header_DGV_WyczyscAllFiltr.Name = "DGV_WyczyscAllFiltr"
                JKDGV_Header_DGV_WyczyscAllFiltr.Visible = True
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_WyczyscAllFiltr.TabStop = False
                JKDGV_Header_DGV_WyczyscAllFiltr.BringToFront()
                ' The clear-all button is wired to the menu item's PerformClick, so both run the
                ' same clear-all code.
                AddHandler JKDGV_Header_DGV_WyczyscAllFiltr.Click, AddressOf Header_TSMI_WyczyscAllFiltr.PerformClick
                Me.Controls.Add(JKDGV_Header_DGV_WyczyscAllFiltr)
            End If

            JK_Funkcje_Graficzne.JK_Dodaj_Handler_MouseEnter_Leave(Me)

            If JKDGV_Header__parentDGV.ColumnHeadersVisible = True Then
                ' Rounds the header height down to a whole number of rows and adds one row for the
                ' filters. Example: row height 22 and an auto-sized header of 50 give 50\22 = 2,
                ' so the header is 44 and the control is 66.
                Me.Height = Me.RowTemplate.Height + ((Me.ColumnHeadersHeight \ Me.RowTemplate.Height) * Me.RowTemplate.Height)
                Me.ColumnHeadersHeight = (Me.ColumnHeadersHeight \ Me.RowTemplate.Height) * Me.RowTemplate.Height
            Else
                ' With parent headers hidden, the band is only the single filter row.
                Me.Height = Me.RowTemplate.Height
            End If
            ' The parent's header area is made exactly as tall as this control, header rows and
            ' filter row together.
            Me.JKDGV_Header__parentDGV.ColumnHeadersHeight = Me.Height

            Me.Show()

        End Sub
        ''' <summary>
        ''' Adds one header column matching the named parent column. Nothing is added when a header
        ''' column with that name already exists, so calls from both JKDGV_Header_SetBaseProperties
        ''' and ColumnAdded do not make duplicates.
        ''' </summary>
        Private Sub JKDGV_Header_SetColumns(ByVal _ColumnName As String)
            Try

                ' An unknown name leaves i as Nothing, and i.Name then throws. The Catch resets
                ' both flags and shows the error.
                If JKDGV_Header__parentDGV.Columns.Count > 0 Then

                    'tu kopiuję kolumny
                    JKDGV_Header__killAddColumns = False
                    ' The width-save lock and the killAddColumns flag are cleared again on both
                    ' the normal path and the Catch path, so neither stays set after a failure.
                    JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True   'Podczas przypisywania width do Column zdarza się że Width nie pobiera poprawnego ale się zmienia.
                    Dim i As DataGridViewColumn = JKDGV_Header__parentDGV.Columns(_ColumnName)
                    If Not Me.Columns.Contains(i.Name & "_JKDGV_Header") Then

                        Dim newCol As New DataGridViewTextBoxColumn

                        newCol.Name = i.Name & "_JKDGV_Header"
                        ' Unbound column: the cells hold only the filter text and their Tag.
                        newCol.DataPropertyName = ""
                        ' The checkbox column is fixed at 24 px wide, frozen at display index 0
                        ' and not resizable. Its header text is two blank lines, so an auto-sized
                        ' header is at least two text lines tall there.
                        If newCol.Name = "Column_CheckBox_JKDGV_Header" Then     'Nie jest tak łatwo bo to zintegrowane z Screamo
                            newCol.Resizable = DataGridViewTriState.False
                            newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            newCol.Width = 24
                            newCol.HeaderText = " " & vbNewLine & " "
                            newCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            newCol.DisplayIndex = 0
                            newCol.Frozen = True
                        Else
                            ' Other columns copy the parent's size, order, frozen state and resize
                            ' rule. They get a gray background, SandyBrown selection and
                            ' right-aligned text.
                            newCol.Resizable = i.Resizable
                            newCol.DefaultCellStyle.BackColor = Color.LightGray
                            newCol.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                            newCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            newCol.Width = i.Width
                            ' The column definitions are keyed by the upper-cased name. A defined
                            ' DGV_ColumnHeaderText takes priority over the parent's header text.
                            If JKDGV_Header__Kolumny.ContainsKey(i.Name.ToUpper) = True Then
                                Dim Kolumna As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(i.Name.ToUpper)
                                If IsNothing(Kolumna.DGV_ColumnHeaderText) = False Then newCol.HeaderText = Kolumna.DGV_ColumnHeaderText Else newCol.HeaderText = i.HeaderText
                            Else
                                newCol.HeaderText = i.HeaderText
                            End If
                            newCol.AutoSizeMode = i.AutoSizeMode
                            newCol.DisplayIndex = i.DisplayIndex
                            newCol.Frozen = i.Frozen
                        End If
                        newCol.DefaultCellStyle.ApplyStyle(newCol.DefaultCellStyle)
                        ' A column blocked in its definition is hidden even when visible in the
                        ' parent. Otherwise it follows the parent's visibility.
                        If JKDGV_Header__Kolumny.Oddaj_Kolumne(i.Name).DGV_Zablokuj_Pokazanie_Kolumny = True Then newCol.Visible = False Else newCol.Visible = i.Visible
                        Me.Columns.Add(newCol)
                        ' FillWeight is copied after Add, once the column belongs to this grid.
                        newCol.FillWeight = i.FillWeight
                        'Dodaję jeden wiersz aby wypełnić dodane kolumny
                        If Me.RowCount = 0 Then Me.Rows.Add
                        'teraz czas na wypełnianie tagami 
                        'trzeba nazwę kolumny [a może powinienem sprawdzić ColumnIndex??]
                        Dim _wartosc_Rejestru As Object = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".WierszFiltrowanie." & newCol.Name.Replace("_JKDGV_Header", ""), False)

                        ' A saved setting is read from the path Form.Grid.WierszFiltrowanie.Column
                        ' as comma-separated text. Its first two fields fill Tag slots 0 and 1 as
                        ' strings, and slot 2 starts empty. CellPainting reads slot 0 to choose
                        ' the icon.
                        If IsNothing(_wartosc_Rejestru) = False AndAlso _wartosc_Rejestru.ToString.Trim <> "" Then
                            Dim rejestr() As String = _wartosc_Rejestru.ToString.Split(",")
                            Me.Rows(0).Cells(newCol.Index).Tag = New String() {rejestr(0), rejestr(1), Nothing}
                        Else
                            '0 - SOLLAZO rodzji Filtrowania , 1 - bool - Ignor_Spacje, 2 - Object
                            Me.Rows(0).Cells(newCol.Index).Tag = New Object() {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}

                        End If


                    End If
                    ' Normal exit: width saving is allowed again and column adding is marked as
                    ' finished.
                    JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
                    JKDGV_Header__killAddColumns = True
                End If
            Catch ex As Exception
                ' The same resets as the normal path, so a failed mirror does not leave width
                ' saving blocked.
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
                JKDGV_Header__killAddColumns = True
                JK_Error_Message()
            End Try

        End Sub
        ''' <summary>
        ''' Sets a header column's width from a saved value when one exists, otherwise from cWidth.
        ''' Its keys use "#" separators (Form#Grid#Column#ColumnWidth), unlike the "."-separated
        ''' filter keys.
        ''' </summary>
        Private Sub JKDGV_Header_Kolumna_Width_Ustaw(ByVal _Column_Name As String, ByVal cWidth As Integer)
            Try
                ' The flag is raised while the width is applied, so width-change handling can tell
                ' a restore from a user drag.
                _Kolumna_Blokada_Podczas_Odczytu_Width = True
                'Ustawienie tego co uaktywni ColumnWidthChanged
                Dim wartosc_Rejestru As String = JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "#" & JKDGV_Header__parentDGV.Name & "#" & _Column_Name & "#ColumnWidth", False)
                If IsNothing(wartosc_Rejestru) = False AndAlso wartosc_Rejestru.Trim <> "" Then
                    'Wartość przechowywaona w rejestrze ma wartość liczbową
                    If Columns(_Column_Name & "_JKDGV_Header").Width <> CDbl(wartosc_Rejestru) Then Columns(_Column_Name & "_JKDGV_Header").Width = wartosc_Rejestru
                Else
                    ' Example: with nothing saved, cWidth 80 and a current width of 80, nothing is
                    ' changed.
                    If Columns(_Column_Name & "_JKDGV_Header").Width <> cWidth Then Columns(_Column_Name & "_JKDGV_Header").Width = cWidth
                End If
                _Kolumna_Blokada_Podczas_Odczytu_Width = False
            Catch ex As Exception
                ' Clears the flag on failure too, then shows the message.
                _Kolumna_Blokada_Podczas_Odczytu_Width = False
                MsgBox("Błąd!" & vbNewLine & ex.Message)
            End Try
        End Sub

#Region "Checking Scroll BAra"
        'Funkcje wykrywające wyświetlenie/schowanie ScrolBara z klientaSQL/OtherPayee - ScrollBar na klientach SQL
        Private Sub JKDGV_Header_ParentValChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles JKDGV_Header__parentDGV.CellEndEdit
            ' Ending a cell edit can change row heights, so the parent's vertical scrollbar is
            ' checked again.
            JKDGV_Header_CheckParentVScrollBar()
        End Sub
        Private Sub JKDGV_Header_ParentValChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles JKDGV_Header__parentDGV.RowsRemoved
            ' Removing rows may hide the parent's vertical scrollbar, so the header width is
            ' recomputed.
            JKDGV_Header_CheckParentVScrollBar()
        End Sub
        Private Sub JKDGV_Header_OnParentRowsAdded(ByVal sender As Object, e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles JKDGV_Header__parentDGV.RowsAdded
            ' Adding rows may show the parent's vertical scrollbar, so the header width is
            ' recomputed.
            JKDGV_Header_CheckParentVScrollBar()
        End Sub
        Private Sub JKDGV_Header_DGV_parentDGV_CellMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles JKDGV_Header__parentDGV.CellMouseClick
            ' A right-click on a data cell opens the cell menu at the cursor. A right-click on the
            ' header row (RowIndex -1) shows a message instead.
            If e.Button = MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    MsgBox("coś poszło nie tak...")
                Else
                    'pokazuję tylko w przypadku gdy nie została zablokowana...
                    If IsNothing(Header_ContextMenuStrip_Cells) = False Then
                        ' The menu's Tag carries the button, row and column, so the menu handlers
                        ' know which cell was clicked.
                        Header_ContextMenuStrip_Cells.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Cells.Show(Cursor.Position)
                    End If
                End If
            End If
        End Sub
        Private Sub JKDGV_Header_ResetColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnAdded
            ' Mirrors the new parent column first, then checks whether all columns together are
            ' now wider than the parent.
            JKDGV_Header_SetColumns(e.Column.Name)
            If JKDGV_Header_ColumnsOverflow() = True Then
                'resize parent - bardzo głupio to zrobiłem..... ale koniecznie trzeba wywołać zdarzenie Resize
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width + 1, JKDGV_Header__parentDGV.Size.Height + 1)
                ' Growing and then shrinking by 1 px leaves the size unchanged but raises Resize
                ' twice.
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width - 1, JKDGV_Header__parentDGV.Size.Height - 1)
            End If

        End Sub
        Private Sub JKDGV_Header_RemoveColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnRemoved
            ' killRemoveColumns is False only while the matching header column is removed. A
            ' parent column with no header copy is ignored.
            JKDGV_Header__killRemoveColumns = False
            If Me.Columns.Contains(e.Column.Name & "_JKDGV_Header") = True Then Me.Columns.Remove(e.Column.Name & "_JKDGV_Header")
            JKDGV_Header__killRemoveColumns = True
        End Sub
        Private Sub JKDGV_Header_ScrollMe(ByVal sender As Object, ByVal e As EventArgs) Handles JKDGV_Header__parentDGV.Scroll
            ' Takes the parent grid's single VScrollBar child control.
            Dim myScollBar As VScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of VScrollBar)().SingleOrDefault
            ' Widens the header by the scrollbar width when the scrollbar is visible. Unlike
            ' JKDGV_Header_CheckParentVScrollBar, it never narrows the header back.
            If myScollBar.Visible = True Then
                'Jest widuczny pasek przewijania w parentDGV
                Me.Width = JKDGV_Header__parentDGV.Width + myScollBar.Width
            End If
            Try
                ' Copies the parent's horizontal offset, so the header columns stay lined up with
                ' the parent's columns.
                Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
            Catch ex As Exception
                JK_Error_Message()
            End Try
        End Sub
        Private Sub JKDGV_Header_ChangeName(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnNameChanged
        End Sub
        ''' <summary>
        ''' Makes the header as wide as the parent plus the visible vertical scrollbar. Example: a
        ''' 600 px parent with a 17 px scrollbar gives 617, and with the scrollbar hidden it gives
        ''' 600.
        ''' </summary>
        Private Sub JKDGV_Header_CheckParentVScrollBar()

            Dim myScollBar As VScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of VScrollBar)().SingleOrDefault
            If myScollBar.Visible = True Then
                'Jest widuczny pasek przewijania w parentDGV
                Me.Width = JKDGV_Header__parentDGV.Width + myScollBar.Width
            Else
                Me.Width = JKDGV_Header__parentDGV.Width
            End If

        End Sub
        Private Sub JKDGV_Header_CheckParentHScrollBar()
            ' Only when the horizontal bar is visible, it copies the parent's offset to this
            ' header and to the footer grid. The footer is found among the parent's child controls
            ' under the name ParentName & "JKDGV_Footer".
            Dim myScrollBar As HScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of HScrollBar)().SingleOrDefault
            If myScrollBar.Visible = True Then

                Try
                    Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
                    myScrollBar.Invalidate()
                    Dim DGVFooter As DataGridView = CType(JKDGV_Header__parentDGV.Controls(JKDGV_Header__parentDGV.Name & "JKDGV_Footer"), DataGridView)
                    DGVFooter.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
                    DGVFooter.Invalidate()
                Catch ex As Exception
                    JK_Error_Message()
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Sums the Width of every parent column, hidden ones included, and adds the row header
        ''' width when row headers are visible. It returns True when the sum is larger than the
        ''' parent's client width. Example: 200 + 150 + 300 plus 41 for row headers is 691, which is
        ''' more than 680, so it returns True.
        ''' </summary>
        Private Function JKDGV_Header_ColumnsOverflow() As Boolean

            'licze szerokość kolumn i porównuje z oszerokością DGV 
            Dim szerokoscKolumn As Integer = 0
            For i As Integer = 0 To JKDGV_Header__parentDGV.Columns.Count - 1
                szerokoscKolumn = szerokoscKolumn + JKDGV_Header__parentDGV.Columns(i).Width
            Next
            If JKDGV_Header__parentDGV.RowHeadersVisible = True Then
                szerokoscKolumn = szerokoscKolumn + JKDGV_Header__parentDGV.RowHeadersWidth
            End If
            If szerokoscKolumn > JKDGV_Header__parentDGV.ClientSize.Width Then
                'alert alert 
                Return True
            Else
                Return False
            End If

        End Function
#End Region

        Private Sub JKDGV_Header_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellContentDoubleClick
        End Sub

        ''' <summary>
        ''' Three cases are handled: the checkbox column's header cell places the filter button, its
        ''' row 0 cell places the clear-all button, and the row 0 cells of other columns are painted
        ''' with a filter-kind icon. All other cells get default painting.
        ''' </summary>
        Private Sub JKDGV_Header_CellPainting(sender As DataGridView, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
            Dim RowIndex As Integer = e.RowIndex
            Dim ColumnIndex As Integer = e.ColumnIndex
            If RowIndex = -1 AndAlso JKDGV_Header__Pokaz_Column_CheckBox = True AndAlso e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" Then
                'Nagłówek
                'pobieram rectangla
                Dim prostokat As Rectangle = e.CellBounds
                ' The button sits inside the cell, 2 px from the top and 1 px in from each side.
                ' Example: a 24x44 cell at (0,0) gives a button at top 2, left 1, 22 wide and 41
                ' high.
                Me.Controls("DGV_Filtruj").Top = prostokat.Top + 2
                Me.Controls("DGV_Filtruj").Left = prostokat.Left + 1
                Me.Controls("DGV_Filtruj").Height = prostokat.Height - 3
                Me.Controls("DGV_Filtruj").Width = prostokat.Width - 2
            ElseIf e.RowIndex = 0 AndAlso JKDGV_Header__Pokaz_Column_CheckBox = True AndAlso e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" Then
                Dim prostokat As Rectangle = e.CellBounds
                ' The clear-all button covers the checkbox column's row 0 cell, with a 1 px inset
                ' at the sides and at the bottom.
                Me.Controls("DGV_WyczyscAllFiltr").Top = prostokat.Top
                Me.Controls("DGV_WyczyscAllFiltr").Left = prostokat.Left + 1
                Me.Controls("DGV_WyczyscAllFiltr").Height = prostokat.Height - 1
                Me.Controls("DGV_WyczyscAllFiltr").Width = prostokat.Width - 2
            ElseIf e.RowIndex = 0 AndAlso e.ColumnIndex > -1 AndAlso ((JKDGV_Header__Pokaz_Column_CheckBox = False) Or (JKDGV_Header__Pokaz_Column_CheckBox = True AndAlso sender.Columns(e.ColumnIndex).Name <> "Column_CheckBox_JKDGV_Header")) Then
                'Nurek
                e.PaintBackground(e.ClipBounds, True)
                ' Background and content are painted before the icon, so the icon is drawn on top
                ' of the filter text.
                e.PaintContent(e.ClipBounds)

                ' A cell with no Tag gets the default filter settings (Zawiera, not ignoring
                ' spaces) before element 0 is read.
                If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) = True Then
                    sender.Rows(0).Cells(e.ColumnIndex).Tag = New Object() {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}
                End If
                Dim _Icon As Icon
                'Tagiem powinn być ROdzaj filtrowania
                Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)
                    Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                        _Icon = JKDGV_Header_pom_Icon_RownaSie_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                        _Icon = JKDGV_Header_pom_Icon_NieRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                        _Icon = JKDGV_Header_pom_Icon_WiekszeRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                        _Icon = JKDGV_Header_pom_Icon_MniejszeRowne_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.Puste
                        _Icon = JKDGV_Header_pom_Icon_Litera_P_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                        _Icon = JKDGV_Header_pom_Icon_Litera_nieP_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                        _Icon = JKDGV_Header_pom_Icon_Zawiera_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                        _Icon = JKDGV_Header_pom_Icon_NieZawiera_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                        _Icon = JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16
                    Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                        _Icon = JKDGV_Header_pom_Icon_KonczySieNa_16x16
                    ' The color-filter icon comes from the image of the first checked color menu
                    ' item and is kept in JKDGV_Header_pom_Icon_FiltrowanieKolorami. When no item
                    ' is checked, the previously kept icon is used.
                    Case JK_Hydra.Rodzaj_Filtrowania.FiltrowanieKolorami
                        _Icon = JKDGV_Header_pom_Icon_FiltrowanieKolorami
                        For mm As Integer = 0 To Header_TSMI_FiltrowanieKolorami.DropDownItems.Count - 1
                            Dim pMenuItem As ToolStripMenuItem = Header_TSMI_FiltrowanieKolorami.DropDownItems(mm)
                            If pMenuItem.Checked = True Then
                                _Icon = JK_Funkcje_Graficzne.BitmapToIcon(pMenuItem.Image, False, Nothing)
                                JKDGV_Header_pom_Icon_FiltrowanieKolorami = _Icon
                                Exit For
                            End If
                        Next
                    Case Else
                        ' A filter kind not listed here shows the Zawiera icon.
                        _Icon = JKDGV_Header_pom_Icon_Zawiera_16x16
                End Select
                'Tu rysuję ikonkę z tagów Filtrowania
                If IsNothing(_Icon) = False Then
                    ' The icon is drawn 2 px inside the cell's top-left corner.
                    e.Graphics.DrawIcon(_Icon, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                End If
                'koniec przegonki z ikonami
                If TypeOf Me.JKDGV_Header__parentDGV.Columns(e.ColumnIndex).CellTemplate Is JK_DGV_SubDGV_Cell Then
                    For i As Integer = 0 To Me.JKDGV_Header__parentDGV.Rows.Count - 1
                        Dim _Wiersz As DataGridViewRow = Me.JKDGV_Header__parentDGV.Rows(i)
                        If _Wiersz.Displayed = True Then
                            Dim _DGV_Control_SubDGV() As Control = Me.JKDGV_Header__parentDGV.Controls.Find("SubDGV_" & _Wiersz.Index & "_" & e.ColumnIndex, True)
                            If _DGV_Control_SubDGV.Length > 0 Then _DGV_Control_SubDGV(0).Left = e.CellBounds.X
                        End If
                    Next
                End If

                ' Handled stops the grid from painting over the custom background, text and icon.
                e.Handled = True
            Else
            End If
        End Sub

#Region "Automatyczne wykonywanie filtrowania"
        Private Sub TimerAutomatycznegoFiltrowania_Tick(sender As Object, e As EventArgs) Handles TimerAutomatycznegoFiltrowania.Tick
            ' The timer is stopped first, so each pause in typing gives one filtering run.
            TimerAutomatycznegoFiltrowania.Stop()
            If JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked = True Then
                ' Filtering runs only when autosearch is checked. It uses the sender and event
                ' args saved when the editing control was shown.
                WykonajAtomatyczneFiltrowanie(TimerAutomatycznegoFiltrowania_sender, TimerAutomatycznegoFiltrowania_e)
            End If
        End Sub

        Private Sub Me_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles Me.EditingControlShowing
            'Kiedy jest zainicjowana edycja komóki sprawdzam czy nie jest to TextBox + zakładam mu Handlera "TextChanged"
            Dim dgvTextBoxEditing As TextBox = TryCast(e.Control, TextBox)
            ' Text and combo editing controls are both hooked. Any other editor type gets no
            ' automatic filtering.
            Dim dgvComboBoxEditing As JK_DGV_ComboBox_Cell_EditingControl = TryCast(e.Control, JK_DGV_ComboBox_Cell_EditingControl)
            If dgvTextBoxEditing IsNot Nothing Then
                'Tu wstawiam kontrolki @TextBox...

                TimerAutomatycznegoFiltrowania_sender = sender
                ' The sender and args are saved for the timer tick, which has no way to get the
                ' edit's own arguments.
                TimerAutomatycznegoFiltrowania_e = e
                ' DataGridView reuses its editing controls. Removing the handler before adding it
                ' keeps one TextChanged handler per control, instead of one more on each edit.
                RemoveHandler dgvTextBoxEditing.TextChanged, AddressOf Cell_TextChanged
                AddHandler dgvTextBoxEditing.TextChanged, AddressOf Cell_TextChanged
                ' SelectAll is deferred with BeginInvoke until the grid has finished setting up
                ' the editor, so the new selection is not replaced.
                Me.BeginInvoke(Sub() dgvTextBoxEditing.SelectAll())
            ElseIf dgvComboBoxEditing IsNot Nothing Then


                TimerAutomatycznegoFiltrowania_sender = sender
                TimerAutomatycznegoFiltrowania_e = e
                RemoveHandler dgvComboBoxEditing.ComboBox.TextChanged, AddressOf Cell_TextChanged
                AddHandler dgvComboBoxEditing.ComboBox.TextChanged, AddressOf Cell_TextChanged
                ' Same deferred SelectAll for the combo's text part.
                Me.BeginInvoke(Sub() dgvComboBoxEditing.ComboBox.SelectAll())
            End If

        End Sub
        Private Sub Cell_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

            'Uruchamiam timer
            TimerAutomatycznegoFiltrowania.Stop()
            ' Stop and then Start restarts the interval, so each keystroke pushes the filtering
            ' back until typing pauses for one full interval.
            TimerAutomatycznegoFiltrowania.Start()

        End Sub
#End Region

    End Class
End Class
