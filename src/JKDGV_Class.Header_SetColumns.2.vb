' Makes a DataGridView that sits docked at the top of a parent grid and acts as its header strip,
' with one mirror column per parent column and a single editable filter row. Mirror columns are
' named after the parent column plus "_JKDGV_Header". They are built once for all existing parent
' columns in JKDGV_Header_SetBaseProperties, then added or dropped as the parent raises
' ColumnAdded and ColumnRemoved. Each filter cell's Tag holds a three-slot array: filter kind, a
' flag, and Nothing. The kind chooses the icon painted in the cell. Parent scroll and row events
' keep this strip's width and horizontal offset in line with the parent. Typing in a filter cell
' restarts a timer, and its tick runs automatic filtering.
Imports System.ComponentModel
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.JK_Hydra
Imports FenmeRia.JK_Funkcje_DGV
Imports FenmeRia.JK_Funkcje_Sql
Imports FenmeRia.JK_Funkcje
Imports FenmeRia.JK_Rejestry
Imports FenmeRia.JK_Funkcje_Graficzne

Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' Builds the SELECT column list from JKDGV_Header__Kolumny and refills
        ''' JKDGV_Header__Lista_Kolumn_Do_Pokazania with the upper-cased aliases in the same order.
        ''' Each entry is first built as "index~sql~alias" and then split again on "~". If
        ''' JKDGV_Header__Kolumny is Nothing, the result is an empty string and the list is empty.
        ''' </summary>
        Private Function JKDGV_Header_Kolumny_Do_Pokazania(ByVal _bez_Column_ID_AutoIncrement As Boolean, ByVal _Bez_Column_CheckBox As Boolean) As String
            Dim Result As String = ""
            ' The list is replaced on every call, so it never keeps aliases from an earlier call.
            JKDGV_Header__Lista_Kolumn_Do_Pokazania = New List(Of String)
            If IsNothing(JKDGV_Header__Kolumny) = False Then
                Dim AR_Kolumny As New ArrayList
                For Each k As Kolumny_Class.Kolumna_Class In JKDGV_Header__Kolumny.Kolumny
                    If _bez_Column_ID_AutoIncrement = True AndAlso k.SQL_DataColumn_Alias = "Column_ID_AutoIncrement" Then Continue For
                    If _Bez_Column_CheckBox AndAlso k.SQL_DataColumn_Alias = "Column_CheckBox" Then Continue For
                    ' The display index is padded to three digits below, so the text sort matches
                    ' numeric order for indexes 0 to 999.
                    Dim Kolumna_Index As Integer = JKDGV_Header_Kolumna_Oddaj_DisplayIndex(Me, k.SQL_DataColumn_Alias)
                    ' An alias is written only when it is non-blank and differs from the select
                    ' expression. For example, select "a.Cena*2" with alias "Wartosc" at display
                    ' index 7 becomes "007~(a.Cena*2) as [Wartosc] ~Wartosc". Select "Nazwa" with
                    ' alias "Nazwa" becomes "007~(Nazwa)~Nazwa".
                    If IsNothing(k.SQL_DataColumn_Alias) = False AndAlso k.SQL_DataColumn_Alias.Trim <> "" AndAlso k.SQL_DataColumn_Select <> k.SQL_DataColumn_Alias Then
                        AR_Kolumny.Add(Format(Kolumna_Index, "000") & "~" & "(" & k.SQL_DataColumn_Select & ")" & " as " & "[" & k.SQL_DataColumn_Alias & "] " & "~" & k.SQL_DataColumn_Alias)
                    Else
                        AR_Kolumny.Add(Format(Kolumna_Index, "000") & "~" & "(" & k.SQL_DataColumn_Select & ")~" & k.SQL_DataColumn_Alias)
                    End If
                Next
                AR_Kolumny.Sort()
                ' Sort is ascending but this loop runs backwards, so the highest display index
                ' comes first. For entries "002~…" and "010~…", the one from index 10 is emitted
                ' before the one from index 2.
                For id As Integer = AR_Kolumny.Count - 1 To 0 Step -1
                    ' The " , " separator is added only once Result already holds text, so the
                    ' list has no leading comma.
                    If Result.Trim <> "" Then
                        Result &= " , "
                    End If
                    Result &= AR_Kolumny(id).ToString.Split("~")(1)
                    JKDGV_Header__Lista_Kolumn_Do_Pokazania.Add(AR_Kolumny(id).ToString.Split("~")(2).ToUpper)
                Next
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Copies the look of the parent grid, mirrors every parent column that already exists, and
        ''' adds the two filter buttons if the checkbox column is shown. It then sizes this strip
        ''' and gives the parent a header band of the same height. The height is computed after the
        ''' columns are added because it reads the auto-sized ColumnHeadersHeight.
        ''' </summary>
        Private Sub JKDGV_Header_SetBaseProperties()
            Me.BackgroundColor = JKDGV_Header__parentDGV.BackgroundColor
            Me.BorderStyle = JKDGV_Header__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = JKDGV_Header__parentDGV.ColumnHeadersBorderStyle
            Me.ColumnHeadersDefaultCellStyle = JKDGV_Header__parentDGV.ColumnHeadersDefaultCellStyle
            Me.DefaultCellStyle = JKDGV_Header__parentDGV.DefaultCellStyle
            ' The parent's header height is set from this control at the end of this method.
            ' Turning off its resizing keeps that value from being changed by the parent.
            JKDGV_Header__parentDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.SelectionMode = DataGridViewSelectionMode.CellSelect
            Me.SelectionMode = DataGridViewSelectionMode.CellSelect
            Me.EnableHeadersVisualStyles = JKDGV_Header__parentDGV.EnableHeadersVisualStyles
            Me.GridColor = JKDGV_Header__parentDGV.GridColor
            Me.RowHeadersDefaultCellStyle = JKDGV_Header__parentDGV.RowHeadersDefaultCellStyle
            MyBase.RowHeadersVisible = JKDGV_Header__parentDGV.RowHeadersVisible
            ' This strip shows no scrollbars of its own. Its horizontal position comes from the
            ' parent in JKDGV_Header_ScrollMe and JKDGV_Header_CheckParentHScrollBar.
            Me.ScrollBars = ScrollBars.None
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            MyBase.AllowUserToOrderColumns = True
            MyBase.AllowUserToResizeColumns = JKDGV_Header__parentDGV.AllowUserToResizeColumns
            MyBase.AllowUserToResizeRows = False
            Me.Width = JKDGV_Header__parentDGV.Width
            Me.ReadOnly = False
            Me.Dock = DockStyle.Top
            Dim n As String = JKDGV_Header__parentDGV.Name
            If JKDGV_Header__parentDGV.ColumnCount > 0 Then
                For Each c As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                    JKDGV_Header_SetColumns(c.Name)
                Next
            End If
            ' The two buttons exist only when the checkbox column is shown.
            ' JKDGV_Header_CellPainting looks them up by the Names set here and moves them over
            ' that column's cells, so the names must stay the same.
            If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                JKDGV_Header_DGV_Filtruj.Name = "DGV_Filtruj"
                JKDGV_Header_DGV_Filtruj.Visible = True
                JKDGV_Header_DGV_Filtruj.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_Filtruj.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_Filtruj.TabStop = False
                JKDGV_Header_DGV_Filtruj.BringToFront()
                AddHandler JKDGV_Header_DGV_Filtruj.Click, AddressOf WykonajFiltrowanieToolStripMenuItem_Click
                Me.Controls.Add(JKDGV_Header_DGV_Filtruj)
                JKDGV_Header_DGV_WyczyscAllFiltr.Name = "DGV_WyczyscAllFiltr"
                JKDGV_Header_DGV_WyczyscAllFiltr.Visible = True
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatStyle = FlatStyle.Flat
                JKDGV_Header_DGV_WyczyscAllFiltr.FlatAppearance.BorderSize = 0
                JKDGV_Header_DGV_WyczyscAllFiltr.TabStop = False
                JKDGV_Header_DGV_WyczyscAllFiltr.BringToFront()
                ' The clear-all button reuses the menu item's click by calling PerformClick, so
                ' both paths run the same handler.
                AddHandler JKDGV_Header_DGV_WyczyscAllFiltr.Click, AddressOf Header_TSMI_WyczyscAllFiltr.PerformClick
                Me.Controls.Add(JKDGV_Header_DGV_WyczyscAllFiltr)
            End If
            JK_Dodaj_Handler_MouseEnter_Leave(Me)
            If JKDGV_Header__parentDGV.ColumnHeadersVisible = True Then
                ' The header height is rounded down to a whole number of rows, and one row is
                ' added for the filter row. For example, with RowTemplate.Height 22 and
                ' ColumnHeadersHeight 50: 50 \ 22 = 2, so the header becomes 44 and Height becomes
                ' 22 + 44 = 66.
                Me.Height = Me.RowTemplate.Height + (Me.ColumnHeadersHeight \ Me.RowTemplate.Height) * Me.RowTemplate.Height
                Me.ColumnHeadersHeight = (Me.ColumnHeadersHeight \ Me.RowTemplate.Height) * Me.RowTemplate.Height
            Else
                ' With the parent's headers hidden, only the filter row is shown.
                Me.Height = Me.RowTemplate.Height
            End If
            JKDGV_Header__parentDGV.ColumnHeadersHeight = Me.Height
            Me.Show()
        End Sub

        ''' <summary>
        ''' Adds the mirror of one parent column, looked up by name. Nothing happens if the parent
        ''' has no columns.
        ''' </summary>
        Private Sub JKDGV_Header_SetColumns(ByVal _ColumnName As String)
            Try
                If JKDGV_Header__parentDGV.Columns.Count > 0 Then
                    ' The two flags stay in their in-progress state while the column is built. If
                    ' an exception reaches the Catch, the reset at the end is skipped and the
                    ' Catch resets them.
                    JKDGV_Header__killAddColumns = False
                    _Blokada_Zapisu_DGV_Columns_Width = True
                    Dim c As DataGridViewColumn = JKDGV_Header__parentDGV.Columns(_ColumnName)
                    ' A mirror that already exists is left alone. This lets the SetBaseProperties
                    ' loop and the ColumnAdded handler both call this method without making
                    ' duplicates.
                    If Me.Columns.Contains(c.Name & "_JKDGV_Header") = False Then
                        Dim h As New DataGridViewTextBoxColumn()
                        h.Name = c.Name & "_JKDGV_Header"
                        h.DataPropertyName = ""
                        ' The checkbox mirror is fixed at 24 px, frozen, and placed first. Its
                        ' two-line blank header text gives the header two lines of height with no
                        ' label, and the filter button is drawn over that header.
                        If h.Name = "Column_CheckBox_JKDGV_Header" Then
                            h.Resizable = DataGridViewTriState.False
                            h.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            h.Width = 24
                            h.HeaderText = " " & vbCrLf & " "
                            h.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            h.DisplayIndex = 0
                            h.Frozen = True
                        Else
                            h.Resizable = c.Resizable
                            h.DefaultCellStyle.BackColor = Color.LightGray
                            h.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                            h.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                            h.Width = c.Width
                            ' Header text comes from the column definition, found by the
                            ' upper-cased column name, when the definition has one. Otherwise it
                            ' falls back to the parent column's own header text.
                            If JKDGV_Header__Kolumny.ContainsKey(c.Name.ToUpper) Then
                                Dim _Kol As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(c.Name.ToUpper)
                                If IsNothing(_Kol.DGV_ColumnHeaderText) = False Then
                                    h.HeaderText = _Kol.DGV_ColumnHeaderText
                                Else
                                    h.HeaderText = c.HeaderText
                                End If
                            Else
                                h.HeaderText = c.HeaderText
                            End If
                            h.AutoSizeMode = c.AutoSizeMode
                            h.DisplayIndex = c.DisplayIndex
                            h.Frozen = c.Frozen
                        End If
                        h.DefaultCellStyle.ApplyStyle(h.DefaultCellStyle)
                        ' Here the definition is looked up by the column name as written, not
                        ' upper-cased. Its DGV_Zablokuj_Pokazanie_Kolumny hides the mirror even
                        ' when the parent column is visible.
                        Dim _kolumna As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(c.Name)
                        If _kolumna.DGV_Zablokuj_Pokazanie_Kolumny = True Then
                            h.Visible = False
                        Else
                            h.Visible = c.Visible
                        End If
                        Me.Columns.Add(h)
                        h.FillWeight = c.FillWeight
                        ' The single filter row is created together with the first column, because
                        ' the Tag below is written to Rows(0).
                        If Me.RowCount = 0 Then Me.Rows.Add()
                        ' The saved filter key is "<top-level control name>.<grid
                        ' name>.WierszFiltrowanie.<parent column name>". For example, form
                        ' "FormA", grid "DGV1" and column "Cena" give
                        ' "FormA.DGV1.WierszFiltrowanie.Cena".
                        Dim lf As Object = Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".WierszFiltrowanie." & h.Name.Replace("_JKDGV_Header", ""), False)
                        If IsNothing(lf) = False AndAlso lf.ToString.Trim <> "" Then
                            ' The saved value is split on commas, and its first two parts become
                            ' slots 0 and 1 as strings. A value with no comma throws at index 1
                            ' and ends in the Catch below.
                            Me.Rows(0).Cells(h.Index).Tag = New String() {lf.ToString.Split(",")(0), lf.ToString.Split(",")(1), Nothing}
                        Else
                            ' With nothing saved, the filter defaults to Zawiera with the flag
                            ' False. Slot 2 is Nothing in both branches.
                            Me.Rows(0).Cells(h.Index).Tag = New Object() {Rodzaj_Filtrowania.Zawiera, False, Nothing}
                        End If
                    End If
                    _Blokada_Zapisu_DGV_Columns_Width = False
                    JKDGV_Header__killAddColumns = True
                End If
            Catch ex As Exception
                _Blokada_Zapisu_DGV_Columns_Width = False
                JKDGV_Header__killAddColumns = True
                Module_JK_Funkcje.oo()
                MsgBox("Błąd!" & vbCrLf & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Sets a mirror column's width. A width saved under "&lt;top-level control
        ''' name&gt;#&lt;grid name&gt;#&lt;column&gt;#ColumnWidth" takes priority over cWidth. The
        ''' width is assigned only when it differs from the current one.
        ''' _Kolumna_Blokada_Podczas_Odczytu_Width is True only while this runs and is cleared on
        ''' both the normal path and the error path.
        ''' </summary>
        Private Sub JKDGV_Header_Kolumna_Width_Ustaw(ByVal _Column_Name As String, ByVal cWidth As Integer)
            Try
                _Kolumna_Blokada_Podczas_Odczytu_Width = True
                Dim _odczyt_z_rejestru As String = Rejestr_OdczytajPath("Ustawienia DGV", JKDGV_Header__parentDGV.TopLevelControl.Name & "#" & JKDGV_Header__parentDGV.Name & "#" & _Column_Name & "#ColumnWidth", False)
                If IsNothing(_odczyt_z_rejestru) = False AndAlso _odczyt_z_rejestru.Trim <> "" Then
                    ' A non-numeric saved width throws here. The message box is then shown and the
                    ' blocking flag is cleared.
                    If Me.Columns(_Column_Name & "_JKDGV_Header").Width <> _odczyt_z_rejestru Then Me.Columns(_Column_Name & "_JKDGV_Header").Width = CInt(_odczyt_z_rejestru)
                Else
                    ' Without a saved value, the width passed in by the caller is used. For
                    ' example, cWidth 120 on a column now 100 wide sets it to 120.
                    If Me.Columns(_Column_Name & "_JKDGV_Header").Width <> cWidth Then Me.Columns(_Column_Name & "_JKDGV_Header").Width = cWidth
                End If
                _Kolumna_Blokada_Podczas_Odczytu_Width = False
            Catch ex As Exception
                _Kolumna_Blokada_Podczas_Odczytu_Width = False
                MsgBox("Błąd!" & vbCrLf & ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Ending an edit, removing rows, and adding rows (the two handlers below) can all show or
        ''' hide the parent's vertical scrollbar, so each one recomputes this strip's width.
        ''' </summary>
        Private Sub JKDGV_Header_ParentValChanged(sender As Object, e As DataGridViewCellEventArgs) Handles JKDGV_Header__parentDGV.CellEndEdit
            JKDGV_Header_CheckParentVScrollBar()
        End Sub

        Private Sub JKDGV_Header_ParentValChanged(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles JKDGV_Header__parentDGV.RowsRemoved
            JKDGV_Header_CheckParentVScrollBar()
        End Sub

        Private Sub JKDGV_Header_OnParentRowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles JKDGV_Header__parentDGV.RowsAdded
            JKDGV_Header_CheckParentVScrollBar()
        End Sub

        ''' <summary>
        ''' A right-click on a parent body cell opens the cell context menu at the mouse pointer. A
        ''' right-click on the parent's header row only shows a message. Other mouse buttons are
        ''' ignored.
        ''' </summary>
        Private Sub JKDGV_Header_DGV_parentDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles JKDGV_Header__parentDGV.CellMouseClick
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    'nagłówki
                    MsgBox("coś poszło nie tak...")
                Else
                    '0-Button
                    '1-RowIndex
                    '2-ColumnIndex
                    If IsNothing(Header_ContextMenuStrip_Cells) = False Then
                        ' The Tag is set before Show, so it always describes the click that opened
                        ' the menu.
                        Header_ContextMenuStrip_Cells.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                        Header_ContextMenuStrip_Cells.Show(Cursor.Position)
                    End If

                End If
            End If
        End Sub

        ''' <summary>
        ''' After mirroring the new column, a parent whose columns are now wider than its client
        ''' area is resized by one pixel and then back. The final size is unchanged, but the parent
        ''' goes through two resize passes with the new column in place.
        ''' </summary>
        Private Sub JKDGV_Header_ResetColumns(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnAdded
            JKDGV_Header_SetColumns(e.Column.Name)
            If JKDGV_Header_ColumnsOverflow() Then
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width + 1, JKDGV_Header__parentDGV.Size.Height + 1)
                JKDGV_Header__parentDGV.Size = New Size(JKDGV_Header__parentDGV.Size.Width - 1, JKDGV_Header__parentDGV.Size.Height - 1)
            End If
        End Sub

        ''' <summary>
        ''' JKDGV_Header__killRemoveColumns is False only while the mirror is being removed. A
        ''' parent column with no mirror is skipped.
        ''' </summary>
        Private Sub JKDGV_Header_RemoveColumns(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnRemoved
            JKDGV_Header__killRemoveColumns = False
            If Me.Columns.Contains(e.Column.Name & "_JKDGV_Header") Then Me.Columns.Remove(e.Column.Name & "_JKDGV_Header")
            JKDGV_Header__killRemoveColumns = True
        End Sub

        ''' <summary>
        ''' On every parent scroll, the horizontal offset is copied so the mirror columns stay over
        ''' the parent columns. The width is widened while the vertical scrollbar is visible but is
        ''' not shrunk here. JKDGV_Header_CheckParentVScrollBar does both.
        ''' </summary>
        Private Sub JKDGV_Header_ScrollMe(sender As Object, e As EventArgs) Handles JKDGV_Header__parentDGV.Scroll
            Dim VScrollBar As VScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault
            If VScrollBar.Visible Then
                Me.Width = JKDGV_Header__parentDGV.Width + VScrollBar.Width
            End If
            Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
        End Sub

        Private Sub JKDGV_Header_ChangeName(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Header__parentDGV.ColumnNameChanged
        End Sub

        ''' <summary>
        ''' The strip spans the parent plus its vertical scrollbar when that bar is shown. For
        ''' example, a parent 400 px wide with a 17 px bar gives 417 px. Without the bar, the strip
        ''' matches the parent's width.
        ''' </summary>
        Private Sub JKDGV_Header_CheckParentVScrollBar()
            Dim VScrollBar As VScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault
            If VScrollBar.Visible Then
                Me.Width = JKDGV_Header__parentDGV.Width + VScrollBar.Width
            Else
                Me.Width = JKDGV_Header__parentDGV.Width
            End If
        End Sub

        ''' <summary>
        ''' Runs only while the parent's horizontal scrollbar is visible. It copies the parent's
        ''' offset both to this strip and to the footer grid, found among the parent's controls as
        ''' the parent's name followed by "JKDGV_Footer".
        ''' </summary>
        Private Sub JKDGV_Header_CheckParentHScrollBar()
            Dim HScrollBar As HScrollBar = JKDGV_Header__parentDGV.Controls.OfType(Of HScrollBar).SingleOrDefault
            If HScrollBar.Visible Then
                Me.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
                HScrollBar.Invalidate()
                Dim _footer As DataGridView = JKDGV_Header__parentDGV.Controls.Item(JKDGV_Header__parentDGV.Name & "JKDGV_Footer")
                _footer.HorizontalScrollingOffset = JKDGV_Header__parentDGV.HorizontalScrollingOffset
                _footer.Invalidate()
            End If
        End Sub

        ''' <summary>
        ''' Adds the widths of all parent columns, hidden ones included, plus the row header width
        ''' when row headers are shown, and compares the total with the client width. For example,
        ''' 100 + 150 + 200 + 41 = 491 against 480 gives True.
        ''' </summary>
        Private Function JKDGV_Header_ColumnsOverflow() As Boolean
            Dim cWidth As Integer = 0
            For Each dc As DataGridViewColumn In JKDGV_Header__parentDGV.Columns
                cWidth += dc.Width
            Next
            If JKDGV_Header__parentDGV.RowHeadersVisible Then cWidth += JKDGV_Header__parentDGV.RowHeadersWidth
            Return (cWidth > JKDGV_Header__parentDGV.ClientSize.Width)
        End Function

        Private Sub JKDGV_Header_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellContentDoubleClick
        End Sub

        ''' <summary>
        ''' Handles three cases. The checkbox column's header cell places the filter button inside
        ''' it with a 1–2 px inset. Its filter-row cell places the clear-all button the same way.
        ''' Every other filter-row cell is painted by hand with a filter-kind icon. Header cells of
        ''' the other columns keep the default painting.
        ''' </summary>
        Private Sub JKDGV_Header_CellPainting(ByVal sender As DataGridView, ByVal e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
            If e.RowIndex = -1 AndAlso JKDGV_Header__Pokaz_Column_CheckBox AndAlso e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" Then
                Dim cBounds As Rectangle = e.CellBounds
                Me.Controls.Item("DGV_Filtruj").Top = cBounds.Top + 2
                Me.Controls.Item("DGV_Filtruj").Left = cBounds.Left + 1
                Me.Controls.Item("DGV_Filtruj").Height = cBounds.Height - 3
                Me.Controls.Item("DGV_Filtruj").Width = cBounds.Width - 2
            ElseIf e.RowIndex = 0 AndAlso JKDGV_Header__Pokaz_Column_CheckBox AndAlso e.ColumnIndex > -1 AndAlso sender.Columns(e.ColumnIndex).Name = "Column_CheckBox_JKDGV_Header" Then
                Dim cBounds As Rectangle = e.CellBounds
                Me.Controls.Item("DGV_WyczyscAllFiltr").Top = cBounds.Top
                Me.Controls.Item("DGV_WyczyscAllFiltr").Left = cBounds.Left + 1
                Me.Controls.Item("DGV_WyczyscAllFiltr").Height = cBounds.Height - 1
                Me.Controls.Item("DGV_WyczyscAllFiltr").Width = cBounds.Width - 2
            ElseIf e.RowIndex = 0 AndAlso e.ColumnIndex > -1 AndAlso (JKDGV_Header__Pokaz_Column_CheckBox = False Or (JKDGV_Header__Pokaz_Column_CheckBox AndAlso sender.Columns(e.ColumnIndex).Name <> "Column_CheckBox_JKDGV_Header")) Then
                e.PaintBackground(e.ClipBounds, True)
                e.PaintContent(e.ClipBounds)
                ' A cell with no Tag gets the default Zawiera filter here, so the lookup of slot 0
                ' below always has an array to read.
                If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) Then
                    sender.Rows(0).Cells(e.ColumnIndex).Tag = New Object() {Rodzaj_Filtrowania.Zawiera, False, Nothing}
                End If
                Dim Rodzaj_Filtra As Object = sender.Rows(0).Cells(e.ColumnIndex).Tag(0)
                Dim _ico As System.Drawing.Icon
                ' Each filter kind has its own 16×16 icon. Any kind not listed falls back to the
                ' Zawiera icon, and if the chosen icon field is Nothing no icon is drawn.
                If Rodzaj_Filtra = Rodzaj_Filtrowania.Rowne Then        '=
                    _ico = JKDGV_Header_pom_Icon_RownaSie_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.NieRowne Then   'Nie =
                    _ico = JKDGV_Header_pom_Icon_NieRowne_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.JestWieksze Then    '<=
                    _ico = JKDGV_Header_pom_Icon_WiekszeRowne_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.JestMniejsze Then   '>=
                    _ico = JKDGV_Header_pom_Icon_MniejszeRowne_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.Puste Then      'pomniejsze '(P)uste' ma być puste
                    _ico = JKDGV_Header_pom_Icon_Litera_P_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.NiePuste Then   'pomniejsze '!(P)uste' ma nie być puste
                    _ico = JKDGV_Header_pom_Icon_Litera_nieP_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.Zawiera Then    'zawiera
                    _ico = JKDGV_Header_pom_Icon_Zawiera_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.NieZawiera Then  'nie zawiera
                    _ico = JKDGV_Header_pom_Icon_NieZawiera_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.ZaczynaSieOd Then
                    _ico = JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16
                ElseIf Rodzaj_Filtra = Rodzaj_Filtrowania.KonczySieNa Then
                    _ico = JKDGV_Header_pom_Icon_KonczySieNa_16x16
                Else
                    _ico = JKDGV_Header_pom_Icon_Zawiera_16x16
                End If
                If IsNothing(_ico) = False Then e.Graphics.DrawIcon(_ico, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                ' Uses the header column index as a parent column index. This holds because
                ' mirrors are added in the parent's column order and removed together with their
                ' column. For a sub-grid column, every displayed parent row moves its
                ' "SubDGV_<row>_<column>" control to this cell's X.
                If TypeOf (JKDGV_Header__parentDGV.Columns(e.ColumnIndex).CellTemplate) Is JK_DGV_SubDGV_Cell Then
                    For Each r As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                        If r.Displayed Then
                            Dim _sp() As Control = JKDGV_Header__parentDGV.Controls.Find("SubDGV_" & r.Index & "_" & e.ColumnIndex, True)
                            If _sp.Length > 0 Then _sp(0).Left = e.CellBounds.X
                        End If
                    Next

                End If
                ' Marking the event handled stops the default painting from drawing over the icon.
                e.Handled = True
            End If
        End Sub

        ''' <summary>
        ''' The timer fires only once per restart, because it is stopped first. Filtering runs only
        ''' if the autosearch checkbox is ticked. It uses the sender and arguments saved by the most
        ''' recent EditingControlShowing.
        ''' </summary>
        Private Sub TimerAutomatycznegoFiltrowania_Tick(sender As Object, e As EventArgs) Handles TimerAutomatycznegoFiltrowania.Tick
            TimerAutomatycznegoFiltrowania.Stop()
            If JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked Then
                WykonajAtomatyczneFiltrowanie(TimerAutomatycznegoFiltrowania_sender, TimerAutomatycznegoFiltrowania_e)
            End If
        End Sub

        ''' <summary>
        ''' Handles only a TextBox editor or the custom combo editor; any other editor is ignored.
        ''' For those, it saves the sender and arguments for the timer tick and attaches
        ''' Cell_TextChanged. Removing the handler before adding it leaves exactly one subscription
        ''' each time the editor is shown.
        ''' </summary>
        Private Sub Me_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles Me.EditingControlShowing
            Dim tx As TextBox = TryCast(e.Control, TextBox)
            Dim Jkcb As JK_DGV_ComboBox_Cell_EditingControl = TryCast(e.Control, JK_DGV_ComboBox_Cell_EditingControl)
            If tx IsNot Nothing Then
                TimerAutomatycznegoFiltrowania_sender = sender
                TimerAutomatycznegoFiltrowania_e = e
                RemoveHandler tx.TextChanged, AddressOf Cell_TextChanged    'Dzieje sie tak dlatego, że dla tego samego DGV kontrolka datagrid edit control nie ulega zmianie tylko jest usuwana dlatego trzeba deklarowac event addhaneler.... przy każdym wywolaniu ...
                AddHandler tx.TextChanged, AddressOf Cell_TextChanged 'Dzieje sie tak dlatego, że dla tego samego DGV kontrolka datagrid edit control nie ulega zmianie tylko jest usuwana dlatego trzeba deklarowac event addhaneler.... przy każdym wywolaniu ...
                ' BeginInvoke moves the focus call until after the grid has finished showing the
                ' editing control.
                Me.BeginInvoke(Sub() tx.Focus())
            ElseIf Not Jkcb Is Nothing Then
                TimerAutomatycznegoFiltrowania_sender = sender
                TimerAutomatycznegoFiltrowania_e = e
                RemoveHandler Jkcb.ComboBox.TextChanged, AddressOf Cell_TextChanged
                AddHandler Jkcb.ComboBox.TextChanged, AddressOf Cell_TextChanged
                Me.BeginInvoke(Sub() Jkcb.ComboBox.Focus())
            End If
        End Sub

        ''' <summary>
        ''' Each text change restarts the timer from zero, so filtering runs once, after typing has
        ''' paused for a full timer interval.
        ''' </summary>
        Private Sub Cell_TextChanged(sender As Object, e As EventArgs)
            TimerAutomatycznegoFiltrowania.Stop()
            TimerAutomatycznegoFiltrowania.Start()
        End Sub

    End Class

End Class
