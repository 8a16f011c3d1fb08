' Keeps a one-row DataGridView docked under a parent grid, showing for each parent column a sum,
' minimum, maximum or count computed with DataTable.Compute over the parent's DataTable source.
' Each footer column is named after its parent column plus "_JKDGV_Footer", and the aggregate kind
' for that column is held in Tag(0) of its row-0 cell, which CellPainting also turns into an icon.
' Parent grid events trigger recomputation and keep the footer's widths, column order and
' horizontal offset aligned: rows added or removed, edits, value changes, scrolling, and column
' resizing, moving, adding and removing. When JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked is
' True, each aggregate is narrowed to ticked rows through a filter on Column_ID_AutoIncrement.
' While Wstrzymaj_Sumowanie_JKDGV_Class is True, every summing path here exits early.
Imports System.ComponentModel
Partial Public Class JKDGV_Class
    Inherits UserControl
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region "NEW"

#End Region

#Region "ICONY"

#End Region

#Region "REDEFINICJA IKON"

#End Region

#Region "DEKLARACJA JKDGV_Footer"

#End Region

#Region "DEKLARACJA JKDGV_Footer__parentDGV"

#End Region

#Region "SKOPIUJ WŁAŚCIWOŚCI DGV Z NADRZĘDNEGO DO JKDGV_Footer"

        ''' <summary>
        ''' Copies appearance from the parent and makes the footer a header-less, scrollbar-less,
        ''' read-only strip one row tall. The row-count guards in OnRowsAdded keep it at that single
        ''' row.
        ''' </summary>
        Private Sub JKDGV_Footer_SetBaseProperties()

            Me.BackgroundColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            Me.BorderStyle = Me.JKDGV_Footer__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = Me.JKDGV_Footer__parentDGV.ColumnHeadersBorderStyle
            MyBase.ColumnHeadersVisible = False

            Me.DefaultCellStyle = Me.JKDGV_Footer__parentDGV.DefaultCellStyle

            ' Users cannot begin an edit; cell values are written only by code, in
            ' SumujKolumne_Opt.
            Me.EditMode = DataGridViewEditMode.EditProgrammatically

            Me.EnableHeadersVisualStyles = Me.JKDGV_Footer__parentDGV.EnableHeadersVisualStyles
            Me.GridColor = Me.JKDGV_Footer__parentDGV.GridColor

            Me.RowHeadersDefaultCellStyle = Me.JKDGV_Footer__parentDGV.RowHeadersDefaultCellStyle
            MyBase.RowHeadersVisible = False

            Me.ScrollBars = ScrollBars.None

            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            ' These MyBase calls are what reach the grid, because the same-named Overloads
            ' properties at the end of the class discard any value assigned through Me.
            MyBase.AllowUserToOrderColumns = False
            MyBase.AllowUserToResizeColumns = False
            MyBase.AllowUserToResizeRows = False
            Me.Width = Me.JKDGV_Footer__parentDGV.Width
            Me.ReadOnly = True

            Me.Dock = DockStyle.Bottom

            ' Summing is switched off while footer columns are created, so any summing triggered
            ' meanwhile returns at once. Afterwards the flag is set to False, not back to whatever
            ' value it had before.
            If Me.JKDGV_Footer__parentDGV.ColumnCount > 0 Then
                Wstrzymaj_Sumowanie_JKDGV_Class = True
                For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                    JKDGV_Footer_SetColumns(col.Name)
                Next
                Wstrzymaj_Sumowanie_JKDGV_Class = False
            End If

            Me.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            Me.AllowUserToOrderColumns = False
            Me.AllowUserToResizeColumns = False
            Me.AllowUserToResizeRows = False
            Me.MultiSelect = False

            Me.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            ' Shows exactly the summary row, since both header bands are hidden.
            Me.Height = Me.RowTemplate.Height

            Me.Show()

        End Sub

#End Region

#Region "SUMUJ KOLUMNY"

        ''' <summary>
        ''' Recomputes every tracked column that still exists in the parent. Nothing happens unless
        ''' the parent's DataSource is a DataTable itself, because TryCast yields Nothing for any
        ''' other source type.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_SumujKolumny()

            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then Exit Sub

            Dim pT As DataTable = TryCast(Me.JKDGV_Footer__parentDGV.DataSource, DataTable)
            If pT Is Nothing Then Exit Sub
            For Each columnName As String In Me.JKDGV_Footer__columnsToSum
                If Me.JKDGV_Footer__parentDGV.Columns.Contains(columnName) Then JKDGV_Footer_SumujKolumne_Opt(columnName, pT)
            Next
            JK_Redukuj_Pamiec()

        End Sub

        ''' <summary>
        ''' Recomputes a single column, used after an edit or value change in that column. An empty
        ''' name, or a name the parent lacks, returns without doing anything.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_SumujKolumny(ByVal tylkoTaKolumna As String)

            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then Exit Sub
            If String.IsNullOrEmpty(tylkoTaKolumna) = True Then Exit Sub
            If Me.JKDGV_Footer__parentDGV.Columns.Contains(tylkoTaKolumna) = False Then Exit Sub

            Dim pT As DataTable = TryCast(Me.JKDGV_Footer__parentDGV.DataSource, DataTable)
            If pT Is Nothing Then Exit Sub
            JKDGV_Footer_SumujKolumne_Opt(tylkoTaKolumna, pT)
            JK_Redukuj_Pamiec()

        End Sub

        ''' <summary>
        ''' Writes one aggregate into the footer cell paired with columnName, for example "Kwota"
        ''' paired with "Kwota_JKDGV_Footer". It skips hidden footer columns, cells that have no Tag
        ''' yet (Tag is created lazily in CellPainting), and cells whose kind is Brak.
        ''' </summary>
        Private Sub JKDGV_Footer_SumujKolumne_Opt(ByVal columnName As String, ByVal pT As DataTable)

            Dim JKDGV_Footer_ColumnName As String = columnName & "_JKDGV_Footer"

            If Me.Columns.Contains(JKDGV_Footer_ColumnName) = False Then Exit Sub
            If Me.Columns(JKDGV_Footer_ColumnName).Visible = False Then Exit Sub

            Dim cel As DataGridViewCell = Me.Rows(0).Cells(JKDGV_Footer_ColumnName)
            If cel.Tag Is Nothing Then Exit Sub

            Dim RodzajSum As JK_Hydra.Rodzaj_Sumowania = cel.Tag(0)
            If RodzajSum = JK_Hydra.Rodzaj_Sumowania.Brak Then Exit Sub
            Dim objRodzaj As Object = Nothing

            ' With tick mode off the filter is empty, so Compute covers every row of the
            ' DataTable, including rows hidden only by a filter on its view.
            Dim Where As String = If(Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = True, Me.JKDGV_Footer_SumujKolumne_oddaj_Where(), String.Empty)
            Dim parentcolumnName As String = Me.JKDGV_Footer__parentDGV.Columns(columnName).DataPropertyName
            ' The type comes from the DataTable column found through DataPropertyName, not from
            ' the grid column's name.
            Dim typKolumny As TypeCode = Type.GetTypeCode(pT.Columns(parentcolumnName).DataType)

            Select Case RodzajSum
                Case JK_Hydra.Rodzaj_Sumowania.Suma
                    Select Case typKolumny
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                            objRodzaj = pT.Compute("sum([" & parentcolumnName & "])", Where)
                    End Select
                Case JK_Hydra.Rodzaj_Sumowania.Minimum
                    Select Case typKolumny
                        ' Minimum and maximum also accept DateTime and String, which Compute
                        ' compares by their own ordering.
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal, TypeCode.DateTime, TypeCode.String
                            objRodzaj = pT.Compute("min([" & parentcolumnName & "])", Where)
                    End Select
                Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                    Select Case typKolumny
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal, TypeCode.DateTime, TypeCode.String
                            objRodzaj = pT.Compute("max([" & parentcolumnName & "])", Where)
                    End Select
                Case JK_Hydra.Rodzaj_Sumowania.Licznik
                    ' Without tick mode the count is the parent grid's row count, not a DataTable
                    ' count, so it follows what the grid holds.
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        objRodzaj = Me.JKDGV_Footer__parentDGV.Rows.Count
                    Else
                        objRodzaj = pT.Compute("count([" & parentcolumnName & "])", Where)
                    End If
            End Select
            ' Nothing or the Compute result replaces the old value. InvalidateCell repaints the
            ' cell so the icon is drawn again over the new value.
            cel.Value = objRodzaj
            Me.InvalidateCell(cel)

        End Sub

        ''' <summary>
        ''' Builds a Compute filter on Column_ID_AutoIncrement that keeps only ticked rows. It
        ''' expects the parent to have the columns Column_ID_AutoIncrement and Column_CheckBox, and
        ''' the DataTable to have Column_ID_AutoIncrement.
        ''' </summary>
        Private Function JKDGV_Footer_SumujKolumne_oddaj_Where() As String

            Dim il_ZAZNACZ As Integer = Me.JKDGV_Footer__Zaznaczone_Wiersze.Count
            Dim il_WSZYSTKO As Integer = Me.JKDGV_Footer__parentDGV.Rows.Count
            ' With nothing ticked or no rows, the filter is a condition on the ID -99999, so only
            ' a row holding that ID could match.
            If il_ZAZNACZ = 0 Or il_WSZYSTKO = 0 Then Return " Column_ID_AutoIncrement = -99999 "
            ' If every row is ticked, an empty filter covers the whole table.
            If il_ZAZNACZ = il_WSZYSTKO And il_ZAZNACZ <> 0 And il_WSZYSTKO <> 0 Then Return ""

            Dim colIND_ID As Integer = Me.JKDGV_Footer__parentDGV.Columns("Column_ID_AutoIncrement").Index
            Dim colIND_CheckBox As Integer = Me.JKDGV_Footer__parentDGV.Columns("Column_CheckBox").Index

            Dim pom_Where As String = ""
            ' The shorter list is chosen. With 100 rows and 70 ticked, 70*100/100 = 70 > 50, so
            ' the 30 unticked IDs go into NOT IN. With 40 ticked the 40 IDs go into IN. At exactly
            ' 50% (50 is not > 50) IN is used.
            Dim czy_OdwrocWybor As Boolean = ((il_ZAZNACZ * 100) / il_WSZYSTKO) > 50

            If czy_OdwrocWybor = True Then

                ' The NOT IN list is read from the grid's checkbox cells, while the IN list at 181
                ' comes from the tracked collection, so the two sources must agree.
                For Each item As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                    ' A Nothing or database null value counts as unticked, the same as False.
                    If IsNothing(item.Cells(colIND_CheckBox).Value) = True OrElse IsDBNull(item.Cells(colIND_CheckBox).Value) = True OrElse item.Cells(colIND_CheckBox).Value = False Then
                        pom_Where = pom_Where & item.Cells(colIND_ID).Value & ", "
                    End If
                Next

            Else

                For Each item In Me.JKDGV_Footer__Zaznaczone_Wiersze.Items
                    pom_Where = pom_Where & item.Value.Column_ID_AutoIncrement_Value & ", "
                Next

            End If

            If pom_Where.Trim <> "" Then

                ' The closing -99999 absorbs the trailing ", ". For example "3, 7, " becomes " (
                ' 3, 7,  -99999 ) ".
                pom_Where = " ( " & pom_Where & " -99999 ) "

                If czy_OdwrocWybor = True Then
                    Return " Column_ID_AutoIncrement NOT IN " & pom_Where
                Else
                    Return " Column_ID_AutoIncrement IN " & pom_Where
                End If

            End If
            Return " Column_ID_AutoIncrement = -99999 "

        End Function

#End Region

#Region "ZMIANA SZEROKOŚCI SPACERROW"

        ''' <summary>
        ''' Makes the footer as wide as the parent, plus the width of the parent's vertical
        ''' scrollbar while it is shown. It expects exactly one VScrollBar among the parent's child
        ''' controls.
        ''' </summary>
        Private Sub JKDGV_Footer_CheckParentVScrollBar()

            Dim myParentVScrollBar As VScrollBar = Me.JKDGV_Footer__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault
            If CBool(myParentVScrollBar.Visible) = True Then
                Me.Width = Me.JKDGV_Footer__parentDGV.Width + myParentVScrollBar.Width
            Else
                Me.Width = Me.JKDGV_Footer__parentDGV.Width
            End If

        End Sub

#End Region

#Region "SPACER ROW 2"

        ''' <summary>
        ''' Builds a read-only row tagged "spacer" that takes the parent's background colour.
        ''' Because its selection colour is the same, selecting it shows no highlight. Its height is
        ''' the footer height plus 2, for example 22 gives 24.
        ''' </summary>
        Private Function JKDGV_Footer_SpacerRow() As DataGridViewRow

            Dim sRow As New DataGridViewRow
            sRow.DefaultCellStyle.BackColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            sRow.Tag = "spacer"
            sRow.DefaultCellStyle.SelectionBackColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            sRow.ReadOnly = True
            sRow.Height = Me.Height + 2
            Return sRow

        End Function

#End Region

#Region "SET SCROLLBARS"

        ''' <summary>
        ''' Copying the parent's offset keeps each footer column directly under its parent column
        ''' after any width or layout change.
        ''' </summary>
        Private Sub JKDGV_Footer_ColumnsSizeChange()

            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset

        End Sub

        Private Sub JKDGV_Footer_ResizeRowHeader(sender As Object, e As EventArgs) Handles JKDGV_Footer__parentDGV.RowHeadersWidthChanged

            Me.RowHeadersWidth = Me.JKDGV_Footer__parentDGV.RowHeadersWidth
            JKDGV_Footer_ColumnsSizeChange()

        End Sub

        ''' <summary>
        ''' Keeps column order aligned by mapping a "_JKDGV_Header" column name to its
        ''' "_JKDGV_Footer" twin. Failures are logged through Form_Status_Dodaj_Opis_Debug rather
        ''' than thrown.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)

            If Me.Columns.Contains(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")) = True Then

                Try

                    ' Only positions strictly between the first and the last are mirrored. With 5
                    ' footer columns, a DisplayIndex of 0 or 4 is not copied.
                    If e.Column.DisplayIndex < (Me.Columns.Count - 1) And e.Column.DisplayIndex > 0 Then
                        Me.Columns(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")).DisplayIndex = e.Column.DisplayIndex
                    End If

                Catch ex As Exception
                    Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => kolumna: " _
                                                 & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer") _
                                                 & " ex: " & ex.Message, False, "", False)
                End Try

            Else

                Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => Brak kolumny: " _
                                             & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer"), False, "", False)

            End If

            Dim pozycjaX As Integer = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
            ' Setting 0 first means the next assignment is always a change, even when the offset
            ' already matched, so the footer scrolls again after the columns moved.
            Me.HorizontalScrollingOffset = 0
            Me.HorizontalScrollingOffset = pozycjaX

        End Sub

        ''' <summary>
        ''' On every parent scroll the footer widens if the vertical scrollbar is visible (it never
        ''' narrows here; CheckParentVScrollBar handles that) and takes the parent's horizontal
        ''' offset.
        ''' </summary>
        Private Sub JKDGV_Footer_ScrollMe(ByVal sender As Object, ByVal e As EventArgs) Handles JKDGV_Footer__parentDGV.Scroll

            Dim myParentVScrollBar As VScrollBar = Me.JKDGV_Footer__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault

            If CBool(myParentVScrollBar.Visible) = True Then
                Me.Width = Me.JKDGV_Footer__parentDGV.Width + myParentVScrollBar.Width
            End If

            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset

        End Sub

#End Region

#Region "REMOVE COLUMN"

        ''' <summary>
        ''' Lowers the remove lock so OnColumnRemoved lets this removal stand instead of reinserting
        ''' the column. It raises the lock again afterwards, so any other removal of a footer column
        ''' is undone.
        ''' </summary>
        Private Sub JKDGV_Footer_RemoveColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnRemoved

            Me.JKDGV_Footer__killRemoveColumns = False

            Me.JKDGV_Footer__columnsToSum.Remove(e.Column.Name)
            If Me.Columns.Contains(e.Column.Name & "_JKDGV_Footer") = True Then Me.Columns.Remove(e.Column.Name & "_JKDGV_Footer")
            Me.JKDGV_Footer__killRemoveColumns = True
            JKDGV_Footer_ColumnsSizeChange()

        End Sub

#End Region

#Region "ADD COLUMN"

        ''' <summary>
        ''' A new parent column gets its footer twin, and the footer then re-aligns its offset.
        ''' </summary>
        Private Sub JKDGV_Footer_ResetColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnAdded

            JKDGV_Footer_SetColumns(e.Column.Name)
            JKDGV_Footer_ColumnsSizeChange()

        End Sub

#End Region

#Region "RE-SIZING FOOTER COL"

        ''' <summary>
        ''' Copies the parent column's width to its footer twin, found by name, whenever the width
        ''' or the header cell changes. The guards skip this while either grid has no columns.
        ''' </summary>
        Private Sub JKDGV_Footer_ReSizeCol(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnWidthChanged, JKDGV_Footer__parentDGV.ColumnHeaderCellChanged

            If Me.Columns.Count < 1 Then Exit Sub
            If Me.JKDGV_Footer__parentDGV.Columns.Count < 1 Then Exit Sub
            Me.Columns(e.Column.Name & "_JKDGV_Footer").Width = e.Column.Width
            JKDGV_Footer_ColumnsSizeChange()
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset

        End Sub

#End Region

#Region "POKAZ/UKRYJ KOLUMNĘ"

        ''' <summary>
        ''' A left or middle click on a data row of the checkbox column flips the parent cell, and
        ''' DBNull becomes True. This compares the parent's column index with the footer column's
        ''' index, so it relies on footer columns standing at their parent's index.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_parentDGV_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles JKDGV_Footer__parentDGV.CellMouseClick

            If e.Button = MouseButtons.Right Then Exit Sub
            If e.RowIndex < 0 Then Exit Sub

            '''''''''' _POKAZ_ Pokaż_kolumnę Pokaż_Column Wyświetl_Kolumnę Wyświetl
            If Me.JKDGV_Footer__Pokaz_Column_CheckBox = True Then
                If Me.Columns.Contains(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") = True Then
                    If e.ColumnIndex = Me.Columns(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index Then
                        If IsDBNull(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = True Then
                            Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
                        Else
                            Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not (Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
                        End If
                    End If
                End If
            End If

        End Sub

#End Region

#Region "NOTYFIKACJE DGV Z NADRZĘDNEGO"

        ''' <summary>
        ''' Adding or removing parent rows changes both the totals and whether the vertical
        ''' scrollbar shows. While summing is suspended, both steps are skipped.
        ''' </summary>
        Private Sub JKDGV_Footer_Parent_RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs) Handles JKDGV_Footer__parentDGV.RowsAdded
            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then Exit Sub
            Me.JKDGV_Footer_SumujKolumny()
            Me.JKDGV_Footer_CheckParentVScrollBar()
        End Sub

        Private Sub JKDGV_Footer_Parent_RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles JKDGV_Footer__parentDGV.RowsRemoved
            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then Exit Sub
            Me.JKDGV_Footer_SumujKolumny()
            Me.JKDGV_Footer_CheckParentVScrollBar()
        End Sub

#End Region

#Region "NOTYFIKACJE KOMÓRKI Z NADRZĘDNEGO I AKTUALIZACJA SUM"

        ''' <summary>
        ''' Only tracked columns are recomputed, and only that one column.
        ''' </summary>
        Private Sub JKDGV_Footer__parentDGV_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles JKDGV_Footer__parentDGV.CellEndEdit

            If Me.JKDGV_Footer__columnsToSum.Contains(Me.JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name) = True Then
                Me.JKDGV_Footer_SumujKolumny(Me.JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name)
            End If

        End Sub

        ''' <summary>
        ''' The checkbox column updates the tracked set of ticked rows, and every other tracked
        ''' column recomputes its own total.
        ''' </summary>
        Private Sub JKDGV_Footer_ParentValChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles JKDGV_Footer__parentDGV.CellValueChanged

            '' --> Checkbox
            If Me.JKDGV_Footer__Pokaz_Column_CheckBox = True Then
                If e.ColumnIndex = Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex Then
                    If Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex).Value = True Then
                        '' True
                        If Me.JKDGV_Footer__parentDGV.Columns.Contains("GUID") = True Then
                            ' The GUID comes from the bound DataRow when the parent has a GUID
                            ' column; otherwise each tick gets a fresh Guid.NewGuid.
                            Me.JKDGV_Footer__Zaznaczone_Wiersze.AddItem(e.RowIndex, CInt(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells("Column_ID_AutoIncrement").Value), CType(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).DataBoundItem.Row.Item("GUID"), Guid), True)
                        Else
                            ' Ticked rows are keyed by row index and carry the
                            ' Column_ID_AutoIncrement value that oddaj_Where puts into the IN
                            ' list.
                            Me.JKDGV_Footer__Zaznaczone_Wiersze.AddItem(e.RowIndex, CInt(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells("Column_ID_AutoIncrement").Value), Guid.NewGuid, True)
                        End If
                    ElseIf Me.JKDGV_Footer__Zaznaczone_Wiersze.Count > 0 AndAlso Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex).Value = False Then
                        '' False
                        Me.JKDGV_Footer__Zaznaczone_Wiersze.RemoveItem(e.RowIndex, True)
                    End If
                    '''' CheckBox STOP
                    If Wstrzymaj_Sumowanie_JKDGV_Class = False Then
                        ' A tick change affects every column only when totals are limited to
                        ' ticked rows, so only then are all columns recomputed.
                        If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = True Then
                            If Me.JKDGV_Footer__columnsToSum.Count > 0 Then
                                Me.JKDGV_Footer_SumujKolumny()
                            End If
                        End If
                    End If
                    ' Leaving here keeps the checkbox column out of the normal per-column summing
                    ' below.
                    Exit Sub
                End If
            End If

            Dim columnName As String = Me.JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name

            '' --> Normal Sum
            If JKDGV_Footer__columnsToSum.Contains(columnName) = True Then
                JKDGV_Footer_SumujKolumny(columnName)
            End If

        End Sub

#End Region

#Region "MALOWANIE KOMÓREK"

        ''' <summary>
        ''' Paints the summary row itself and leaves row headers to default painting, as well as
        ''' cell (0,0) while the checkbox column is shown.
        ''' </summary>
        Private Sub JKDGV_Footer_CellPainting(sender As DataGridView, ByVal e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting

            If e.RowIndex = 0 AndAlso e.ColumnIndex = 0 AndAlso Me.JKDGV_Footer__Pokaz_Column_CheckBox = True Then Exit Sub
            If e.RowIndex <> 0 OrElse e.ColumnIndex <= -1 Then Exit Sub

            e.PaintBackground(e.ClipBounds, True)
            e.PaintContent(e.ClipBounds)

            ' A cell that has never been painted gets the default Tag {Brak, False}. Until then
            ' SumujKolumne_Opt finds no Tag and skips the column.
            If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) Then sender.Rows(0).Cells(e.ColumnIndex).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}

            ' The 16x16 Icon set is drawn when totals cover all rows, and the Image set when they
            ' cover ticked rows only, so the glyph also shows which mode is active. Any kind not
            ' listed draws the STOPY glyph.
            If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                Dim mpi As Icon

                Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)
                    Case JK_Hydra.Rodzaj_Sumowania.Brak
                        mpi = pom_Icon_Puste_16x16
                    Case JK_Hydra.Rodzaj_Sumowania.Minimum
                        mpi = pom_Icon_Min_16x16
                    Case JK_Hydra.Rodzaj_Sumowania.Licznik
                        mpi = pom_Icon_Licznik_16x16
                    Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                        mpi = pom_Icon_Max_16x16
                    Case JK_Hydra.Rodzaj_Sumowania.Suma
                        mpi = pom_Icon_SUMA_16x16
                    Case Else
                        mpi = pom_Icon_STOPY_16x16
                End Select

                If Not IsNothing(mpi) Then
                    e.Graphics.DrawIcon(mpi, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                End If
            Else
                Dim mpi As Image

                Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)
                    Case JK_Hydra.Rodzaj_Sumowania.Brak
                        mpi = pRodzaj_Sumowania_Brak
                    Case JK_Hydra.Rodzaj_Sumowania.Minimum
                        mpi = pRodzaj_Sumowania_Minimum
                    Case JK_Hydra.Rodzaj_Sumowania.Licznik
                        mpi = pRodzaj_Sumowania_Licznik
                    Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                        mpi = pRodzaj_Sumowania_Maksimum
                    Case JK_Hydra.Rodzaj_Sumowania.Suma
                        mpi = pRodzaj_Sumowania_Suma
                    Case Else
                        mpi = pRodzaj_Sumowania_STOPY
                End Select

                If Not IsNothing(mpi) Then
                    e.Graphics.DrawImage(mpi, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                End If

            End If

            ' Marking the event handled stops the grid from painting the cell again over the
            ' glyph.
            e.Handled = True

        End Sub

#End Region

#Region "PODSTAWOWE ZDARZENIA JKDGV_Footer"

#Region "FOCUS"

        Private Sub JKDGV_Footer_DGV_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
            Me.ClearSelection()
        End Sub

#End Region

#Region "SORTOWANIE"

        ''' <summary>
        ''' Sorting either grid clears the footer's selection and re-aligns its offset. Totals are
        ''' left alone because Compute does not depend on row order.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_Sorted(sender As DataGridView, e As EventArgs) Handles Me.Sorted, JKDGV_Footer__parentDGV.Sorted

            Me.ClearSelection()
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset

        End Sub

#End Region

#Region "CONTEXTOWE - MENU_JKDGV_Footer"

        ''' <summary>
        ''' A click on the summary row opens the context menu at the cursor, except in the checkbox
        ''' column (when -9999 stays as the index, no column matches). The menu's Tag carries the
        ''' button, row and column for its handlers.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_ME_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick

            Me.ClearSelection()

            Dim POKAZ_COLINDEX As Integer = -9999
            If Me.Columns.Contains(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") = True Then POKAZ_COLINDEX = Me.Columns(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index

            If e.RowIndex = 0 AndAlso Not POKAZ_COLINDEX = e.ColumnIndex Then
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Tag = {e.Button, e.RowIndex, e.ColumnIndex}
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Show(Cursor.Position)
            End If

        End Sub

#End Region

#Region "AddHandler"

        ''' <summary>
        ''' Keeps the footer at one row: whenever a second row appears, the last row is removed at
        ''' once and the base event is not raised.
        ''' </summary>
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            If Me.RowCount > 1 Then
                Me.Rows.RemoveAt(Me.Rows.Count - 1)
            Else
                MyBase.OnRowsAdded(e)
            End If
        End Sub

        ''' <summary>
        ''' While the add lock is on and the footer sits on a form, any added column is removed
        ''' again. Off a form the column stays, but the base event is not raised.
        ''' </summary>
        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)

            If Me.JKDGV_Footer__killAddColumns = False Then
                MyBase.OnColumnAdded(e)
            Else

                Dim myForm As Form = Me.FindForm

                If IsNothing(myForm) = False Then
                    Me.Columns.Remove(e.Column)
                End If

            End If

        End Sub

        ''' <summary>
        ''' While the remove lock is on and the footer sits on a form, the removed column is
        ''' reinserted. For example, if the parent column is at index 3 and the footer has 5
        ''' columns, it goes to 3; a parent index of 7 gives Min(7,5) = 5, the end.
        ''' </summary>
        Protected Overrides Sub OnColumnRemoved(e As DataGridViewColumnEventArgs)

            If Me.JKDGV_Footer__killRemoveColumns = False Then
                MyBase.OnColumnRemoved(e)
            Else

                Dim myForm As Form = Me.FindForm

                If IsNothing(myForm) = False Then
                    ' The removed column's own index is gone; a footer column stands at its parent
                    ' column's index. The add lock is lifted, or OnColumnAdded removes it again.
                    Dim pomKolumna As DataGridViewColumn = Me.JKDGV_Footer__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Footer", ""))
                    Me.JKDGV_Footer__killAddColumns = False
                    Me.Columns.Insert(If(IsNothing(pomKolumna), Me.Columns.Count, Math.Min(pomKolumna.Index, Me.Columns.Count)), e.Column)
                    Me.JKDGV_Footer__killAddColumns = True
                End If

            End If

        End Sub

#End Region

#Region "UKRYJ ZDARZENIA DLA PANELU JKDGV_Footer"

        ''' <summary>
        ''' Hidden from the designer and IntelliSense; it passes straight through to the grid's
        ''' Dock.
        ''' </summary>
        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Overrides Property Dock() As DockStyle
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal Value As DockStyle)
                MyBase.Dock = Value
            End Set
        End Property

        ''' <summary>
        ''' Overloads hides the base property only for code typed as JKDGV_Footer. A reference typed
        ''' as DataGridView still reaches the base property.
        ''' </summary>
        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property RowHeadersVisible() As Boolean
            Get
                Return MyBase.RowHeadersVisible
            End Get
            Set(ByVal Value As Boolean)
                MyBase.RowHeadersVisible = Value
            End Set
        End Property

        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property ColumnHeadersVisible() As Boolean
            Get
                Return MyBase.ColumnHeadersVisible
            End Get
            Set(ByVal Value As Boolean)
                MyBase.ColumnHeadersVisible = Value
            End Set
        End Property

        ''' <summary>
        ''' Always reads False and ignores assignments. The same holds for the two properties below,
        ''' which is why SetBaseProperties sets the real values through MyBase.
        ''' </summary>
        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property AllowUserToOrderColumns() As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property AllowUserToResizeColumns() As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <Browsable(False),
            EditorBrowsable(EditorBrowsableState.Never)> Public Overloads Property AllowUserToResizeRows() As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property


#End Region

#End Region

    End Class
End Class
