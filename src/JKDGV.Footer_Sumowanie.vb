' Shows a one-row footer of column aggregates under a parent DataGridView and keeps the footer's
' look, column widths, column order and horizontal scroll in step with that parent. Each parent
' column X maps to a footer column named "X_JKDGV_Footer". Only names held in
' JKDGV_Footer__columnsToSum are aggregated, and the kind (sum, minimum, maximum, count or none)
' comes from the footer cell's Tag. Handlers on the parent's row, cell, click and column events
' re-run the aggregation or re-align the footer, and a ticked-only mode limits every aggregate to
' rows whose checkbox column is True. Results go into footer row 0, so that row must exist before
' any aggregation runs.
Imports System.CodeDom
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.Windows

Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Footer
        Inherits DataGridView


        ''' <summary>
        ''' Copies the parent's colours, borders and cell styles so the footer reads as part of the
        ''' same grid. It hides headers and scrollbars, makes the footer read-only, docks it at the
        ''' bottom and builds one footer column per parent column that already exists.
        ''' </summary>
        Private Sub JKDGV_Footer_SetBaseProperties()
            Me.BackgroundColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            Me.BorderStyle = Me.JKDGV_Footer__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = Me.JKDGV_Footer__parentDGV.ColumnHeadersBorderStyle
            MyBase.ColumnHeadersVisible = False
            Me.DefaultCellStyle = Me.JKDGV_Footer__parentDGV.DefaultCellStyle
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.EnableHeadersVisualStyles = Me.JKDGV_Footer__parentDGV.EnableHeadersVisualStyles
            Me.GridColor = Me.JKDGV_Footer__parentDGV.GridColor
            Me.RowHeadersDefaultCellStyle = Me.JKDGV_Footer__parentDGV.RowHeadersDefaultCellStyle
            MyBase.RowHeadersVisible = False
            Me.ScrollBars = System.Windows.Forms.ScrollBars.None
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            MyBase.AllowUserToOrderColumns = False
            MyBase.AllowUserToResizeColumns = False
            MyBase.AllowUserToResizeRows = False
            Me.Width = Me.JKDGV_Footer__parentDGV.Width
            Me.ReadOnly = True
            Me.Dock = DockStyle.Bottom
            ' Parent columns added later are mirrored by JKDGV_Footer_ResetColumns through the
            ' ColumnAdded event, so this loop only covers columns present at setup.
            If Me.JKDGV_Footer__parentDGV.ColumnCount > 0 Then
                For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                    JKDGV_Footer_SetColumns(col.Name)
                Next
            End If
            Me.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            Me.AllowUserToOrderColumns = False
            Me.AllowUserToResizeColumns = False
            Me.AllowUserToResizeRows = False
            Me.MultiSelect = False
            Me.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ' The height equals one template row, so exactly the single aggregate row is visible.
            Me.Height = Me.RowTemplate.Height
            Me.Show()
        End Sub

        ''' <summary>
        ''' Public entry point that recomputes every summed column, in the parent's column order.
        ''' </summary>
        Public Sub JKDGV_Footer_SumujKolumny()
            For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                If JKDGV_Footer__columnsToSum.Contains(col.Name) Then JKDGV_Footer_SumujKolumne(col.Name)
            Next
        End Sub
        ''' <summary>
        ''' Recomputes one footer cell from the parent's rows. A hidden footer column or the Brak
        ''' kind returns without touching the cell. A data type and kind pair that no branch matches
        ''' writes Nothing, which blanks the cell.
        ''' </summary>
        Private Sub JKDGV_Footer_SumujKolumne(columnName As String)

            ' A missing or hidden footer column is skipped before its Tag is read.
            If Not Me.Columns.Contains(columnName & "_JKDGV_Footer") OrElse Not Me.Columns(columnName & "_JKDGV_Footer").Visible Then Exit Sub

            Dim colJKDGV_Footer As DataGridViewCell = Me.Rows(0).Cells(columnName & "_JKDGV_Footer")

            ' The aggregation kind is the first element of the footer cell's Tag.
            Dim rodzaj_sumowania As JK_Hydra.Rodzaj_Sumowania = colJKDGV_Footer.Tag(0)

            If IsNothing(rodzaj_sumowania) Then rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Brak


            Dim suma As Object = Nothing
            If rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Brak Then Exit Sub
            ' The parent's DataSource is used as a DataTable. The type test reads the DataTable
            ' column bound through DataPropertyName, not the grid column.
            Dim dt As DataTable = Me.JKDGV_Footer__parentDGV.DataSource
            Dim col_Name As String = columnName
            Dim dataType As String = dt.Columns(Me.JKDGV_Footer__parentDGV.Columns(col_Name).DataPropertyName).DataType.Name

            ' Sum branch. Null cells add 0. In ticked-only mode, a row counts only when its
            ' checkbox cell is True, and DBNull there counts as unticked. Example: values 2,
            ' DBNull and 3.5 give 5.5. With no rows, suma stays Nothing and the cell is left
            ' blank.
            If (dataType = "Int32" Or dataType = "Decimal" Or dataType = "Integer" Or dataType = "Double") And rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Suma Then
                Dim Sum As Double = 0
                Dim vals As Double = 0
                For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                    If IsDBNull(r.Cells(col_Name).Value) OrElse IsNothing(r.Cells(col_Name).Value) Then
                        vals = 0.0
                    Else
                        vals = CDbl(r.Cells(col_Name).Value)
                    End If

                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        ' Each value goes through a string round trip with Double.TryParse before
                        ' it is added. Nothing plus a number gives the number, so the first
                        ' addition needs no seed.
                        If Double.TryParse(vals, Sum) Then suma += Sum
                    Else
                        Dim a_Select As Boolean = False
                        If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                            a_Select = False
                        Else
                            a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                        End If
                        If a_Select = True And Double.TryParse(vals, Sum) Then suma += Sum
                    End If
                Next


            ElseIf (dataType = "Int32" Or dataType = "Decimal" Or dataType = "Integer" Or dataType = "Double") And rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Minimum Then
                ' An empty grid leaves suma as Nothing. Otherwise, outside ticked-only mode, the
                ' first row's value is the seed, with a null seed taken as 0.
                If Me.JKDGV_Footer__parentDGV.Rows.Count > 0 Then
                    ' In ticked-only mode the seed is Nothing, so the first ticked row sets it. If
                    ' no row is ticked, the cell is left blank.
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = True Then
                        suma = Nothing
                    ElseIf IsDBNull(Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value) OrElse IsNothing(Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value) Then
                        suma = 0
                    Else
                        suma = Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value
                    End If

                    Dim vals As Double
                    For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                        If IsDBNull(r.Cells(col_Name).Value) OrElse IsNothing(r.Cells(col_Name).Value) Then
                            vals = 0.0
                        Else
                            vals = CDbl(r.Cells(col_Name).Value)
                        End If
                        If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                            ' The seed is the first row itself, so comparing it again in the loop
                            ' does no harm.
                            If (suma > vals) Then suma = vals
                        Else
                            Dim a_Select As Boolean = False
                            If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                                a_Select = False
                            Else
                                a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                            End If
                            If a_Select = True AndAlso (IsNothing(suma) OrElse suma > vals) Then suma = vals
                        End If
                    Next
                End If


            ElseIf (dataType = "Int32" Or dataType = "Decimal" Or dataType = "Integer" Or dataType = "Double") And rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Maksimum Then

                Dim vals As Double
                For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                    If IsDBNull(r.Cells(col_Name).Value) OrElse IsNothing(r.Cells(col_Name).Value) Then
                        vals = 0.0
                    Else
                        vals = CDbl(r.Cells(col_Name).Value)
                    End If
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        If (IsNothing(suma) OrElse suma < vals) Then suma = vals
                    Else
                        Dim a_Select As Boolean = False
                        If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                            a_Select = False
                        Else
                            a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                        End If
                        If a_Select = True AndAlso (IsNothing(suma) OrElse suma < vals) Then suma = vals
                    End If
                Next


            ElseIf (dataType = "String") And (rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Minimum) Then
                ' String minimum. Values are compared as text through late-bound comparison. A
                ' null cell becomes "", so one empty row makes the minimum "".
                If Me.JKDGV_Footer__parentDGV.Rows.Count > 0 Then
                    ' Outside ticked-only mode, the seed for the string minimum is the first row's
                    ' text, and a null becomes an empty string.
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = True Then
                        suma = Nothing
                    ElseIf IsDBNull(Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value) OrElse IsNothing(Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value) Then
                        suma = ""
                    Else
                        suma = Me.JKDGV_Footer__parentDGV.Rows(0).Cells(col_Name).Value
                    End If

                    Dim vals As String
                    For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                        If IsDBNull(r.Cells(col_Name).Value) OrElse IsNothing(r.Cells(col_Name).Value) Then
                            vals = ""
                        Else
                            vals = r.Cells(col_Name).Value
                        End If
                        If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                            ' Outside ticked-only mode suma is never Nothing here, because the
                            ' seed above is always set.
                            If (suma > vals) Then suma = vals
                        Else
                            Dim a_Select As Boolean = False
                            If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                                a_Select = False
                            Else
                                a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                            End If
                            If a_Select = True AndAlso (IsNothing(suma) OrElse suma > vals) Then suma = vals
                        End If
                    Next
                End If


            ElseIf (dataType = "String") And (rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Maksimum) Then
                ' The string maximum starts at "", so an empty grid, or ticked-only mode with
                ' nothing ticked, shows an empty cell instead of a blank one.
                suma = ""
                Dim vals As String
                For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                    If IsDBNull(r.Cells(col_Name).Value) OrElse IsNothing(r.Cells(col_Name).Value) Then
                        vals = ""
                    Else
                        vals = r.Cells(col_Name).Value
                    End If
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        If (suma < vals) Then suma = vals
                    Else
                        Dim a_Select As Boolean = False
                        If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                            a_Select = False
                        Else
                            a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                        End If
                        If a_Select = True AndAlso (suma < vals) Then suma = vals
                    End If
                Next
            ElseIf rodzaj_sumowania = JK_Hydra.Rodzaj_Sumowania.Licznik Then
                For Each r As DataGridViewRow In Me.JKDGV_Footer__parentDGV.Rows
                    If Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        suma += 1

                    Else
                        Dim a_Select As Boolean = False
                        If IsDBNull(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value) Then
                            a_Select = False
                        Else
                            a_Select = CBool(r.Cells(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value)
                        End If
                        If a_Select = True Then
                            suma += 1
                        End If
                    End If
                Next
            End If
            Me.Rows(0).Cells(columnName & "_JKDGV_Footer").Value = suma
            ' Forces the footer row to repaint so the new value shows at once.
            Me.InvalidateRow(0)

        End Sub
        ''' <summary>
        ''' Widens the footer by the parent's vertical scrollbar width while that bar is visible, so
        ''' the footer spans the same area as the parent. The bar is looked up among the parent's
        ''' child controls, and at most one is expected.
        ''' </summary>
        Private Sub JKDGV_Footer_CheckParentVScrollBar()
            Dim vsb As VScrollBar = Me.JKDGV_Footer__parentDGV.Controls.OfType(Of VScrollBar)().SingleOrDefault
            If vsb.Visible = True Then
                Me.Width = Me.JKDGV_Footer__parentDGV.Width + vsb.Width
            Else
                Me.Width = Me.JKDGV_Footer__parentDGV.Width
            End If
        End Sub
        ''' <summary>
        ''' Builds a read-only row painted in the parent's background colour, including when
        ''' selected. It is tagged "spacer" and is two pixels taller than the footer.
        ''' </summary>
        Private Function JKDGV_Footer_SpacerRow() As DataGridViewRow
            Dim spcR As DataGridViewRow = New DataGridViewRow
            spcR.DefaultCellStyle.BackColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            spcR.Tag = "spacer"
            spcR.DefaultCellStyle.SelectionBackColor = Me.JKDGV_Footer__parentDGV.BackgroundColor
            spcR.ReadOnly = True
            spcR.Height = Me.Height + 2
            Return spcR
        End Function
        ''' <summary>
        ''' Growing the parent by one pixel and shrinking it back forces it to redo its layout after
        ''' a column or header change. The footer's scroll offset is then copied again, because the
        ''' layout pass can move the parent's offset.
        ''' </summary>
        Private Sub JKDGV_Footer_ColumnsSizeChange()
            Me.JKDGV_Footer__parentDGV.Size = New Size(Me.JKDGV_Footer__parentDGV.Size.Width + 1, Me.JKDGV_Footer__parentDGV.Size.Height + 1)
            Me.JKDGV_Footer__parentDGV.Size = New Size(Me.JKDGV_Footer__parentDGV.Size.Width - 1, Me.JKDGV_Footer__parentDGV.Size.Height - 1)
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub
        ''' <summary>
        ''' Keeps the footer's row-header width equal to the parent's so the footer columns line up
        ''' under the parent's columns.
        ''' </summary>
        Private Sub JKDGV_Footer_ResizeRowHeader(sender As Object, e As EventArgs) Handles JKDGV_Footer__parentDGV.RowHeadersWidthChanged
            Me.RowHeadersWidth = Me.JKDGV_Footer__parentDGV.RowHeadersWidth
            JKDGV_Footer_ColumnsSizeChange()
        End Sub
        Private Sub JKDGV_Footer_ChangeName(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnNameChanged
        End Sub
        ''' <summary>
        ''' Receives events from a header grid whose column names end in "_JKDGV_Header" and maps
        ''' each one to the matching footer column. The footer column moves only when the new
        ''' display index lies strictly between the first and the last position. A missing column or
        ''' a failed move is written to the debug status instead of being raised.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs)
            If Me.Columns.Contains(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")) Then

                Try
                    If e.Column.DisplayIndex < Me.Columns.Count - 1 And e.Column.DisplayIndex > 0 Then
                        Me.Columns(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")).DisplayIndex = e.Column.DisplayIndex
                    End If
                Catch ex As Exception
                    Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => kolumna: " & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer") & " ex: " & ex.Message, False, "")
                End Try
            Else
                Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => Brak kolumny: " & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer"), False, "")
            End If

            ' Setting the offset to 0 and then back to the parent's value makes the footer redraw
            ' at the correct position after columns have been reordered.
            Dim t As Integer = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
            Me.HorizontalScrollingOffset = 0
            Me.HorizontalScrollingOffset = t
        End Sub
        Private Sub JKDGV_Footer_ScrollMe(sender As Object, e As EventArgs) Handles JKDGV_Footer__parentDGV.Scroll
            ' Horizontal scrolling of the parent is mirrored so the aggregates stay under their
            ' columns.
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub
        Private Sub JKDGV_Footer_RemoveColumns(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnRemoved
            ' JKDGV_Footer__killRemoveColumns is held False while the footer drops its own column,
            ' then set back to True.
            JKDGV_Footer__killRemoveColumns = False
            ' The removed name is also taken out of JKDGV_Footer__columnsToSum, so it is no longer
            ' aggregated if a column of that name is added later.
            JKDGV_Footer__columnsToSum.Remove(e.Column.Name)
            If Me.Columns.Contains(e.Column.Name & "_JKDGV_Footer") Then
                Me.Columns.Remove(e.Column.Name & "_JKDGV_Footer")
            End If
            JKDGV_Footer__killRemoveColumns = True

            JKDGV_Footer_ColumnsSizeChange()
        End Sub
        ''' <summary>
        ''' Each column added to the parent gets a footer column through JKDGV_Footer_SetColumns,
        ''' followed by a layout refresh.
        ''' </summary>
        Private Sub JKDGV_Footer_ResetColumns(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnAdded
            JKDGV_Footer_SetColumns(e.Column.Name)
            JKDGV_Footer_ColumnsSizeChange()

        End Sub
        ''' <summary>
        ''' Fires on both a header cell change and a width change. It copies the parent column's
        ''' width to its footer column, and it returns early when either grid has no columns.
        ''' </summary>
        Private Sub JKDGV_Footer_ReSizeCol(sender As Object, e As DataGridViewColumnEventArgs) Handles JKDGV_Footer__parentDGV.ColumnHeaderCellChanged, JKDGV_Footer__parentDGV.ColumnWidthChanged
            If Me.Columns.Count < 1 Then Exit Sub
            If Me.JKDGV_Footer__parentDGV.Columns.Count < 1 Then Exit Sub
            Me.Columns(e.Column.Name & "_JKDGV_Footer").Width = e.Column.Width
            JKDGV_Footer_ColumnsSizeChange()
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub
        ''' <summary>
        ''' A left or middle click on a data row's checkbox column flips the tick. A DBNull tick
        ''' becomes True. The click is matched by comparing the parent's column index with the
        ''' footer checkbox column's index, so both grids need the same column order.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_parentDGV_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles JKDGV_Footer__parentDGV.CellMouseClick
            If e.Button <> Windows.Forms.MouseButtons.Right Then
                If e.RowIndex >= 0 AndAlso Me.JKDGV_Footer__Pokaz_Column_CheckBox = True AndAlso Me.Columns.Contains(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") AndAlso e.ColumnIndex = Me.Columns(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index Then
                    If IsDBNull(JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then

                        JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
                    Else
                        JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                    ' JKDGV_Footer__Zaznaczone_Wiersze is keyed by row index. A row is added when
                    ' it becomes ticked and is not yet there, and removed when it becomes unticked
                    ' and is present, which keeps it free of duplicates.
                    If Not Me.JKDGV_Footer__Zaznaczone_Wiersze.ContainsKey(e.RowIndex) And JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value = True Then
                        Me.JKDGV_Footer__Zaznaczone_Wiersze.AddItem(e.RowIndex, Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex), JKDGV_Footer__parentDGV.Rows(e.RowIndex).DataBoundItem.Row, True)

                    ElseIf Me.JKDGV_Footer__Zaznaczone_Wiersze.ContainsKey(e.RowIndex) And JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName).Value = False Then
                        Me.JKDGV_Footer__Zaznaczone_Wiersze.RemoveItem(e.RowIndex, True)
                    End If

                    ' Every summed column is recomputed, because the ticks change what counts in
                    ' ticked-only mode.
                    For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                        If JKDGV_Footer__columnsToSum.Contains(col.Name) Then JKDGV_Footer_SumujKolumne(col.Name)
                    Next
                End If
            End If
        End Sub
        ''' <summary>
        ''' New rows can change every aggregate and can bring up the parent's vertical scrollbar, so
        ''' both are refreshed.
        ''' </summary>
        Private Sub JKDGV_Footer_Parent_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles JKDGV_Footer__parentDGV.RowsAdded
            For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                If JKDGV_Footer__columnsToSum.Contains(col.Name) Then JKDGV_Footer_SumujKolumne(col.Name)
            Next
            JKDGV_Footer_CheckParentVScrollBar()
        End Sub
        ''' <summary>
        ''' Removing rows can change every aggregate and can hide the parent's vertical scrollbar,
        ''' so both are refreshed.
        ''' </summary>
        Private Sub JKDGV_Footer_Parent_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles JKDGV_Footer__parentDGV.RowsRemoved
            For Each col As DataGridViewColumn In Me.JKDGV_Footer__parentDGV.Columns
                If JKDGV_Footer__columnsToSum.Contains(col.Name) Then JKDGV_Footer_SumujKolumne(col.Name)
            Next
            JKDGV_Footer_CheckParentVScrollBar()
        End Sub
        ''' <summary>
        ''' Only the column of the changed cell is recomputed. It runs on both CellValueChanged and
        ''' CellEndEdit, so one edit can recompute the same column twice.
        ''' </summary>
        Private Sub JKDGV_Footer_ParentValChanged(sender As Object, e As DataGridViewCellEventArgs) Handles JKDGV_Footer__parentDGV.CellValueChanged, JKDGV_Footer__parentDGV.CellEndEdit
            If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name) Then JKDGV_Footer_SumujKolumne(JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name)
        End Sub
    End Class
End Class
