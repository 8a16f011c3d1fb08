' A footer grid nested in JKDGV_Class that follows a parent DataGridView and keeps a single
' summary row. When the parent's cell values change, it updates a collection of checked rows and
' recomputes column aggregates. It also paints each cell of its own row 0 with a picture chosen
' from the aggregation kind stored in that cell's Tag, and opens a context menu when row 0 is
' clicked. Overrides cap the grid at one row and, while the kill flags are set, undo column
' additions and removals. Sorting either grid copies the parent's horizontal scroll offset.
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

#Region "---------------------------------------------------------- Klasa JKDGV_Footer"
    Partial Public Class JKDGV_Footer
        Inherits DataGridView

#Region "-------------------------------------------------------- Pola i zmienne Klasy JKDGV_Footer"


#End Region

#Region "-------------------------------------------------------- Obsługa Zdarzeń Klasy JKDGV_Footer"
        ''' <summary>
        ''' There are two paths. A change in the shown checkbox column updates the checked-rows
        ''' collection and may recompute every summed column. A change in any other column
        ''' recomputes only that column, and only if it is in the list of columns to sum.
        ''' </summary>
        Private Sub JKDGV_Footer_ParentValChanged(sender As Object, e As DataGridViewCellEventArgs) Handles JKDGV_Footer__parentDGV.CellValueChanged

            If Me.JKDGV_Footer__Pokaz_Column_CheckBox AndAlso e.ColumnIndex = Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex Then
                If Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex).Value = True Then
                    ' With a GUID column, the key comes from the bound data row. Without one, a
                    ' new Guid is made on every call, so unchecking and rechecking the same row
                    ' records a different Guid.
                    If Me.JKDGV_Footer__parentDGV.Columns.Contains("GUID") Then
                        'nie usuwaj poniższego, bo ten typ rzutowania jest konieczny do zapisu ( AddItem(Integer, Integer, Guid, Boolean) )
                        Me.JKDGV_Footer__Zaznaczone_Wiersze.AddItem(e.RowIndex, CInt(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells("Column_ID_AutoIncrement").Value), CType(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).DataBoundItem.Row.Item("GUID"), Guid), True)

                    Else
                        ' The row index and the Column_ID_AutoIncrement value are stored alongside
                        ' the Guid. The CInt conversion requires that column to exist in the
                        ' parent.
                        Me.JKDGV_Footer__Zaznaczone_Wiersze.AddItem(e.RowIndex, CInt(Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells("Column_ID_AutoIncrement").Value), Guid.NewGuid, True)
                    End If
                ElseIf Me.JKDGV_Footer__Zaznaczone_Wiersze.Count > 0 AndAlso Me.JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnIndex).Value = False Then
                    ' Removal is skipped when the collection is already empty, and it needs the
                    ' cell value to compare equal to False.
                    Me.JKDGV_Footer__Zaznaczone_Wiersze.RemoveItem(e.RowIndex, True)
                End If

                ' This runs after the add or remove, so the recomputed sums see the updated
                ' checked rows. It is skipped while summing is suspended, when checked-row mode is
                ' off, or when no columns are listed.
                If Not JKDGV_Class.Wstrzymaj_Sumowanie_JKDGV_Class AndAlso Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked AndAlso Me.JKDGV_Footer__columnsToSum.Count > 0 Then

                    Me.JKDGV_Footer_SumujKolumny()

                End If
            Else
                ' The column is matched by its name in the parent grid.
                If Me.JKDGV_Footer__columnsToSum.Contains(Me.JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name) Then
                    Me.JKDGV_Footer_SumujKolumny(Me.JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name)
                End If
            End If


        End Sub

        ''' <summary>
        ''' Only cells of row 0 with a real column are custom-drawn. The row header (ColumnIndex
        ''' -1), other rows and the hidden checkbox cell keep default painting because Handled stays
        ''' False.
        ''' </summary>
        Private Sub JKDGV_Footer_CellPainting(sender As DataGridView, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting

            If e.RowIndex = 0 AndAlso e.ColumnIndex = 0 AndAlso Me.JKDGV_Footer__Pokaz_Column_CheckBox Then
                'jeżeli ukryte to niczego nie rób

            ElseIf e.RowIndex = 0 AndAlso e.ColumnIndex > -1 Then

                e.PaintBackground(e.ClipBounds, True)

                e.PaintContent(e.ClipBounds)

                ' A missing Tag is filled lazily with {Brak, False}. Element 0 is the aggregation
                ' kind read by both Select blocks below, so a fresh cell shows the Brak picture.
                If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) Then
                    sender.Rows(0).Cells(e.ColumnIndex).Tag = New Object() {JK_Hydra.Rodzaj_Sumowania.Brak, False}
                End If

                ' Two picture sets exist. Icons are used when checked-row mode is off and images
                ' when it is on, so the picture also shows which mode is active.
                If Not Me.JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked Then

                    Dim pom As System.Drawing.Icon

                    Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)

                        Case JK_Hydra.Rodzaj_Sumowania.Brak
                            pom = CType(pom_Icon_Puste_16x16, System.Drawing.Icon)
                        Case JK_Hydra.Rodzaj_Sumowania.Minimum
                            pom = CType(pom_Icon_Min_16x16, System.Drawing.Icon)
                        Case JK_Hydra.Rodzaj_Sumowania.Licznik
                            pom = CType(pom_Icon_Licznik_16x16, System.Drawing.Icon)
                        Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                            pom = CType(pom_Icon_Max_16x16, System.Drawing.Icon)
                        Case JK_Hydra.Rodzaj_Sumowania.Suma
                            pom = CType(pom_Icon_SUMA_16x16, System.Drawing.Icon)
                        ' Any value not matched above, STOPY included, falls here.
                        Case Else 'JK_Hydra.Rodzaj_Sumowania.STOPY
                            pom = CType(pom_Icon_STOPY_16x16, System.Drawing.Icon)
                    End Select

                    If Not IsNothing(pom) Then
                        ' The icon is drawn 2 pixels in from the top-left corner of the cell, over
                        ' the content painted above.
                        e.Graphics.DrawIcon(pom, e.CellBounds.X + 2, e.CellBounds.Y + 2)

                    End If
                Else

                    Dim pom As System.Drawing.Image

                    Select Case sender.Rows(0).Cells(e.ColumnIndex).Tag(0)

                        Case JK_Hydra.Rodzaj_Sumowania.Brak
                            pom = CType(pRodzaj_Sumowania_Brak, System.Drawing.Image)
                        Case JK_Hydra.Rodzaj_Sumowania.Minimum
                            pom = CType(pRodzaj_Sumowania_Minimum, System.Drawing.Image)
                        Case JK_Hydra.Rodzaj_Sumowania.Licznik
                            pom = CType(pRodzaj_Sumowania_Licznik, System.Drawing.Image)
                        Case JK_Hydra.Rodzaj_Sumowania.Maksimum
                            pom = CType(pRodzaj_Sumowania_Maksimum, System.Drawing.Image)
                        Case JK_Hydra.Rodzaj_Sumowania.Suma
                            pom = CType(pRodzaj_Sumowania_Suma, System.Drawing.Image)
                        Case Else 'JK_Hydra.Rodzaj_Sumowania.STOPY
                            pom = CType(pRodzaj_Sumowania_STOPY, System.Drawing.Image)
                    End Select

                    If Not IsNothing(pom) Then
                        e.Graphics.DrawImage(pom, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                    End If

                End If
                ' Setting Handled stops the grid's default painting, which would otherwise paint
                ' over the background, content and picture drawn here.
                e.Handled = True
            End If
        End Sub

        Private Sub JKDGV_Footer_DGV_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
            ' Clearing the selection on focus loss keeps the footer from showing a highlighted
            ' cell.
            Me.ClearSelection()
        End Sub

        ''' <summary>
        ''' This handles the Sorted event of both grids. Copying the parent's offset keeps footer
        ''' columns lined up under the parent's columns.
        ''' </summary>
        Private Sub JKDGV_Footer_DGV_Sorted(sender As DataGridView, e As EventArgs) Handles JKDGV_Footer__parentDGV.Sorted, Me.Sorted
            Me.ClearSelection()
            Me.HorizontalScrollingOffset = Me.JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub

        Private Sub JKDGV_Footer_DGV_ME_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
            Me.ClearSelection()

            ' -9999 marks "no checkbox column in the footer". Event column indexes are never below
            ' -1, so no click matches it.
            Dim idx As Integer = -9999
            If Me.Columns.Contains(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") Then
                idx = Me.Columns(Me.JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index
            End If

            ' The menu opens for row 0 everywhere except the footer's checkbox column. A
            ' row-header click (column -1) also passes this test.
            If e.RowIndex = 0 AndAlso Not idx = e.ColumnIndex Then
                ' The menu's Tag carries the mouse button as an Integer plus the clicked row and
                ' column, for the menu's own handlers to read.
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Tag = {CType(e.Button, Integer), e.RowIndex, e.ColumnIndex}
                Me.JKDGV_Footer_ContextMenuStrip_WierszSum.Show(System.Windows.Forms.Cursor.Position)
            End If
        End Sub
#End Region

#Region "-------------------------------------------------------- Nadpisane metody wbudowane Klasy śledzącej klasę JKDGV_Class do obsługi JKDGV_Footer"

        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)

            ' The row count already includes the new rows. For example, a footer with 1 row that
            ' gets another reaches 2, and the last row is removed. The base method and the
            ' RowsAdded event run only while the count is 1 or less.
            If Me.RowCount > 1 Then
                Me.Rows.RemoveAt(Me.Rows.Count - 1)
            Else
                MyBase.OnRowsAdded(e)
            End If

        End Sub

        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            ' While killAddColumns is set, a new column is taken out again and ColumnAdded is not
            ' raised. This only happens once the control sits on a form, so columns added before
            ' it has a form stay.
            If Not Me.JKDGV_Footer__killAddColumns Then
                MyBase.OnColumnAdded(e)

            Else
                If Not IsNothing(Me.FindForm) Then
                    Me.Columns.Remove(e.Column)
                End If
            End If

        End Sub

        Protected Overrides Sub OnColumnRemoved(e As DataGridViewColumnEventArgs)
            ' While killRemoveColumns is set on a control that sits on a form, the removed column
            ' is put back, and ColumnRemoved is not raised.
            If Not Me.JKDGV_Footer__killRemoveColumns Then
                MyBase.OnColumnRemoved(e)
            Else
                If Not IsNothing(Me.FindForm) Then
                    ' The removed column's own index is gone; a footer column stands at its parent
                    ' column's index. The add lock is lifted, or OnColumnAdded removes it again.
                    Dim pomKolumna As DataGridViewColumn = Me.JKDGV_Footer__parentDGV.Columns(e.Column.Name.Replace("_JKDGV_Footer", ""))
                    Me.JKDGV_Footer__killAddColumns = False
                    ' Example: "Kwota_JKDGV_Footer" is removed, the parent's "Kwota" is at index
                    ' 3, and the footer now has 2 columns, so it goes back at Min(3, 2) = 2. With
                    ' no matching parent column it is appended.
                    Me.Columns.Insert(If(IsNothing(pomKolumna), Me.Columns.Count, Math.Min(pomKolumna.Index, Me.Columns.Count)), e.Column)
                    Me.JKDGV_Footer__killAddColumns = True
                End If
            End If
        End Sub

#End Region

#Region "-------------------------------------------------------- Ukrycie zbędnych properties  JKDGV_Footer"

        ''' <summary>
        ''' Dock is hidden from the designer and editor lists but still passes straight through to
        ''' the base property.
        ''' </summary>
        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overrides Property Dock() As DockStyle
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal value As DockStyle)
                MyBase.Dock = value
            End Set

        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Property RowHeadersVisible As Boolean
            Get
                Return MyBase.RowHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.RowHeadersVisible = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Property ColumnHeadersVisible As Boolean
            Get
                Return MyBase.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                MyBase.ColumnHeadersVisible = value
            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Property AllowUserToOrderColumns As Boolean
            Get
                ' Reading through this type always gives False and the setter discards its value.
                ' The base setting is left untouched, so it can still be changed through a
                ' DataGridView reference.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Property AllowUserToResizeColumns As Boolean
            Get
                ' Same pattern as above: column resizing reads as False here and assignments are
                ' ignored.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property

        <System.ComponentModel.Browsable(False)>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Public Overloads Property AllowUserToResizeRows As Boolean
            Get
                ' Same pattern for row resizing.
                Return False
            End Get
            Set(value As Boolean)

            End Set
        End Property
#End Region

    End Class
#End Region

End Class
