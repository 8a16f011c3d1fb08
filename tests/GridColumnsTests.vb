Imports FenmeRia

''' <summary>
''' The grid's column types. Under Mono a text-box based cell is always edited in Mono's own text
''' box (see README), so the editors of those types are driven here the way a grid drives an
''' editing control on .NET: attached to the grid, given the cell's value, then read back.
''' </summary>
Public Class GridColumnsTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
    End Sub

    ''' <summary>A window with one grid holding the given column and one row.</summary>
    Private Shared Function Siatka(kolumna As DataGridViewColumn, wartosc As Object) As DataGridView
        Dim f As New Form With {.Size = New Size(400, 200)}
        Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        kolumna.Name = "K"
        kolumna.Width = 200
        dgv.Columns.Add(kolumna)
        dgv.Rows.Add(wartosc)
        f.Controls.Add(dgv)
        f.Show()
        dgv.CurrentCell = dgv.Rows(0).Cells(0)
        Application.DoEvents()
        Return dgv
    End Function

    <Fact>
    Public Sub Text_cell_editor_validates_a_required_value_and_hands_the_text_to_the_grid()
        Dim dgv = Siatka(New JK_DGV_Column_TextBox, "")
        Try
            Using ctl As New JK_DGV_TextBox_Cell_EditingControl With {.Czy_Wartosc_Wymagana = True}
                ctl.EditingControlDataGridView = dgv
                ctl.EditingControlFormattedValue = ""
                Assert.False(ctl.Validated_OK)
                ctl.TextBox.Text = "abc"
                Assert.True(ctl.Validated_OK)
                Assert.True(ctl.EditingControlValueChanged)
                Assert.Equal("abc", ctl.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            End Using
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Text_cell_without_a_text_validates_as_empty()
        Assert.True(New JK_DGV_TextBox_Cell().Validated_OK)
        Assert.True(New JK_DGV_TextBox_Cell With {.Text_Typ_Email = True}.Validated_OK)
        Assert.False(New JK_DGV_TextBox_Cell With {.Czy_Wartosc_Wymagana = True}.Validated_OK)
    End Sub

    <Fact>
    Public Sub Combo_cell_editor_shows_the_cell_text_and_requires_a_choice()
        Dim dgv = Siatka(New JK_DGV_Column_ComboBox, "Beta")
        Try
            Using ctl As New JK_DGV_ComboBox_Cell_EditingControl
                ctl.EditingControlDataGridView = dgv
                ctl.DataSource = New List(Of JK_ComboBox_Item_From_Array_Class) From {New JK_ComboBox_Item_From_Array_Class("Alfa", 1), New JK_ComboBox_Item_From_Array_Class("Beta", 2)}
                ctl.DisplayMember = "Description"
                ctl.ValueMember = "Value"
                ctl.Czy_Wartosc_Wymagana = True
                ctl.EditingControlFormattedValue = "Beta"
                Assert.Equal(2, ctl.ComboBox.SelectedValue)
                ctl.ComboBox.SelectedIndex = 0
                Assert.Equal("Alfa", ctl.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
                Assert.True(ctl.EditingControlValueChanged)
                Assert.True(ctl.Waliduj())
                ctl.CurrentText = ""
                Assert.False(ctl.Waliduj())
            End Using
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Combo_cell_takes_new_texts_after_a_search_that_failed_on_an_item_without_a_name()
        Dim dt As New DataTable
        dt.Columns.Add("Nazwa", GetType(String))
        dt.Columns.Add("Id", GetType(Integer))
        dt.Rows.Add(DBNull.Value, 1)
        dt.Rows.Add("Beta", 2)
        Dim cell As New JK_DGV_ComboBox_Cell With {.DataSource = dt, .DisplayMember = "Nazwa", .ValueMember = "Id"}
        Try
            cell.CurrentText = "Beta"
        Catch ex As InvalidCastException
        End Try
        dt.Rows(0)("Nazwa") = "Alfa"
        cell.CurrentText = "Beta"
        Assert.Equal("Beta", cell.CurrentText)
        Assert.Equal(2, cell.SelectedValue)
    End Sub

    <Fact>
    Public Sub Combo_column_shows_the_texts_of_its_list_for_the_stored_values()
        Dim kol As New JK_DGV_Column_ComboBox
        Dim dgv = Siatka(kol, "P")
        Try
            kol.DataSource = New List(Of JK_ComboBox_Item_From_Array_Class) From {New JK_ComboBox_Item_From_Array_Class("Gotówka", "G"), New JK_ComboBox_Item_From_Array_Class("Przelew", "P")}
            kol.DisplayMember = "Description"
            kol.ValueMember = "Value"
            ' A row made before the list was given and one made after it, from the template.
            dgv.Rows.Add("G")
            Assert.Equal({"Przelew", "Gotówka"}, dgv.Rows.Cast(Of DataGridViewRow).Select(Function(w) w.Cells(0).FormattedValue))
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact(Skip:="Under Mono the editor cannot be created: its constructor shrinks the list to the 1-pixel default width and Mono's ListBox throws (README).")>
    Public Sub Check_box_list_cell_editor_reads_and_writes_A_semicolon_B()
        Dim dgv = Siatka(New JK_DGV_Column_CheckBoxList, "A;B")
        Try
            Using ctl As New JK_DGV_CheckBoxList_Cell_EditingControl
                ctl.DataSource = New List(Of String) From {"A", "B", "C"}
                dgv.FindForm.Controls.Add(ctl)
                ctl.EditingControlDataGridView = dgv
                ctl.EditingControlFormattedValue = "A;B"
                Assert.Equal({"A", "B"}, ctl.CheckedListBox.CheckedItems.Cast(Of String))
                ctl.CheckedListBox.SetItemChecked(2, True)
                Assert.True(dgv.IsCurrentCellDirty)
                GridTests.Zdarzenie(ctl.CheckedListBox, "OnLostFocus", EventArgs.Empty)
                Assert.Equal("A;B;C", ctl.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            End Using
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Numeric_cell_editor_steps_within_its_limits()
        Dim kol As New JK_DGV_NUD_Column With {.Minimum = 0, .Maximum = 10, .DecimalPlaces = 2}
        Dim dgv = Siatka(kol, 8.0)
        Try
            Dim cell = CType(dgv.Rows(0).Cells(0), JK_DGV_NUD_Cell)
            Assert.Equal(10, cell.Maximum)
            Using ctl As New JK_DGV_NUD_Cell_EditingControl
                ' what the cell hands its editor
                ctl.Minimum = cell.Minimum : ctl.Maximum = cell.Maximum : ctl.DecimalPlaces = cell.DecimalPlaces
                dgv.FindForm.Controls.Add(ctl)
                ctl.EditingControlDataGridView = dgv
                ctl.EditingControlFormattedValue = "8"
                ctl.EditingControlValueChanged = False
                For i As Integer = 1 To 3
                    Okna.Kliknij(dgv.FindForm, "Button_Plus")
                Next
                Assert.Equal(10.0, ctl.Value)
                Assert.False(ctl.Controls.Find("Button_Plus", True)(0).Enabled)
                Assert.True(ctl.EditingControlValueChanged)
                Assert.Equal("10", ctl.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Commit))
            End Using
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Check_box_with_label_column_edits_its_value_and_shows_the_label_from_the_row()
        Dim dt As New DataTable
        dt.Columns.Add("Wybor", GetType(String))
        dt.Columns.Add("Opis", GetType(String))
        dt.Rows.Add("0", "pierwszy")
        Dim kol As New JK_DGV_Column_CheckBox_Text With {.DataPropertyName = "Wybor", .Label_Text_DataPropertyName = "Opis"}
        Dim f As New Form With {.Size = New Size(400, 200)}
        Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False, .AutoGenerateColumns = False}
        dgv.Columns.Add(kol)
        f.Controls.Add(dgv)
        f.Show()
        Try
            dgv.DataSource = dt
            Application.DoEvents()
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            Assert.True(dgv.BeginEdit(False))
            Dim ctl = Assert.IsType(Of JK_DGV_CheckBox_Text_EditingControl)(dgv.EditingControl)
            Assert.Equal("pierwszy", ctl.Label_Text)
            Assert.False(ctl.Checked)
            ' The user clicks the label next to the box.
            GridTests.Zdarzenie(ctl.Controls.Find("Label1", True)(0), "OnClick", EventArgs.Empty)
            Assert.True(ctl.Checked)
            Assert.True(ctl.EditingControlValueChanged)
            Assert.True(dgv.EndEdit())
            Assert.Equal("True", dt.Rows(0)("Wybor"))
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Check_box_with_label_column_paints_and_edits_a_row_without_values_and_the_new_row()
        Dim dt As New DataTable
        dt.Columns.Add("Wybor", GetType(String))
        dt.Columns.Add("Opis", GetType(String))
        ' "True" is what the editor writes back to a text column when the box is ticked.
        dt.Rows.Add("True", "pierwszy")
        dt.Rows.Add(DBNull.Value, DBNull.Value)
        Dim kol As New JK_DGV_Column_CheckBox_Text With {.DataPropertyName = "Wybor", .Label_Text_DataPropertyName = "Opis"}
        Dim f As New Form With {.Size = New Size(400, 200)}
        Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .RowHeadersVisible = False, .AutoGenerateColumns = False}
        dgv.Columns.Add(kol)
        f.Controls.Add(dgv)
        f.Show()
        Try
            dgv.DataSource = dt
            ' Both rows and the new row below them are drawn.
            Using bmp As New Bitmap(dgv.Width, dgv.Height)
                dgv.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            For Each w In {1, 2}
                dgv.CurrentCell = dgv.Rows(w).Cells(0)
                Assert.True(dgv.BeginEdit(False))
                Assert.Equal("", Assert.IsType(Of JK_DGV_CheckBox_Text_EditingControl)(dgv.EditingControl).Label_Text)
                dgv.CancelEdit()
            Next
        Finally
            f.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Progress_bar_cell_fills_the_part_of_its_range_the_value_reaches()
        Dim dgv = Siatka(New JK_DGV_Column_ProgressBar(200, 0), 50)
        Try
            Dim cell = CType(dgv.Rows(0).Cells(0), JK_DGV_Column_ProgressBar_Cell)
            Assert.Equal(0.25, cell.Oddaj_Wypelnienie(cell.Value))
            Using bmp As New Bitmap(dgv.Width, dgv.Height)
                dgv.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
                Dim r = dgv.GetCellDisplayRectangle(0, 0, False)
                Dim y = r.Y + r.Height \ 2 + 4
                Assert.Equal(Color.FromArgb(120, 190, 120).ToArgb, bmp.GetPixel(r.X + 8, y).ToArgb)
                Assert.NotEqual(Color.FromArgb(120, 190, 120).ToArgb, bmp.GetPixel(r.X + r.Width * 3 \ 4, y).ToArgb)
            End Using
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

End Class
