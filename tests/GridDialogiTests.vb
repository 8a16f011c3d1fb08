Imports FenmeRia

''' <summary>The grid's column configuration windows and what their save leaves behind.</summary>
Public Class GridDialogiTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly _Bezpiecznik As New Timer With {.Interval = 20000}

    Public Sub New()
        ' A test never hangs: whatever window is still open after 20 s is closed.
        AddHandler _Bezpiecznik.Tick, Sub()
                                          _Bezpiecznik.Stop()
                                          For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                              f.Close()
                                          Next
                                      End Sub
        _Bezpiecznik.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Bezpiecznik.Dispose()
        _Okno_Demo.Dispose()
    End Sub

    <Fact>
    Public Sub Column_definition_window_saves_the_edited_column_into_the_grids_list()
        Dim k = GridTests.Kolumny()
        Dim kw = k.Oddaj_Kolumne("Kwota")
        kw.SQL_DataColumn_Name_for_Insert_Update = "kwota_netto"
        k.Kolumny(1) = kw
        Using f As New Form_JK_DGV_Kolumny_Cfg(k)
            Okna.Gdy_Otwarte(Of Form_JK_DGV_Kolumny_Cfg)(
                Sub(o)
                    o.DGV_Kolumny.CurrentCell = o.DGV_Kolumny.Rows(1).Cells(0)
                    Assert.Equal("Kwota", o.JK_TextBox_SQL_DataColumn_Alias.Text)
                    Assert.Equal("kwota_netto", o.JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text)
                    o.JK_TextBox_DGV_ColumnHeaderText.Text = "Kwota netto"
                    o.JK_TextBox_DGV_Display_Format.Text = "N0"
                    o.CheckBox_DGV_TylkoDoOdczytu.Checked = True
                    Okna.Kliknij(o, "Button_Zapisz")
                    Assert.Equal("Kwota netto", o.DGV_Kolumny.Rows(1).Cells(0).Value)
                    o.Close()
                End Sub)
            f.ShowDialog()
        End Using
        kw = k.Oddaj_Kolumne("Kwota")
        Assert.Equal("Kwota netto", kw.DGV_ColumnHeaderText)
        Assert.Equal("N0", kw.DGV_Display_Format)
        Assert.True(kw.DGV_TylkoDoOdczytu)
        Assert.Equal("kwota_netto", kw.SQL_DataColumn_Name_for_Insert_Update)
        Assert.Equal(2, k.Kolumny.Count)
    End Sub

    <Fact>
    Public Sub Grid_settings_window_saves_column_captions_and_visibility_to_the_grid()
        Const nazwa As String = "DGV_Test_Cfg"
        Dim okno As New Form With {.Size = New Size(400, 200)}
        Dim dgv As New DataGridView With {.Name = nazwa, .Dock = DockStyle.Fill}
        dgv.Columns.Add("Nazwa", "Nazwa")
        dgv.Columns.Add("Kwota", "Kwota")
        okno.Controls.Add(dgv)
        okno.Show()
        Try
            Using f As New Form_JK_DGV_Cfg With {.Tag = dgv}
                Okna.Gdy_Otwarte(Of Form_JK_DGV_Cfg)(
                    Sub(o)
                        ' The user types the Polish caption, names the column and leaves it hidden.
                        Wpisz_Podpis(o.DGV_Jezyk_Opcje, "Kwota brutto")
                        o.TextBox_ZawartoscKolumnySQL.Text = "Kwota"
                        o.CheckBox_Kolumna_Widoczna.Checked = False
                        Okna.Kliknij(o, "Button_Dodaj")
                        Okna.Kliknij(o, "Button_Zapisz")
                    End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
            End Using
            Assert.Equal("Kwota brutto", dgv.Columns("Kwota").HeaderText)
            Assert.False(dgv.Columns("Kwota").Visible)
            Assert.True(dgv.Columns("Nazwa").Visible)
            ' The saved visibility is what the grid reads when it opens again.
            dgv.Columns("Kwota").Visible = True
            JK_Funkcje_DGV.JK_Funkcje_DGV_ColumnsVisible_Read(dgv)
            Assert.False(dgv.Columns("Kwota").Visible)
        Finally
            okno.Dispose()
            GridTests.Wyczysc_Rejestr(nazwa)
        End Try
    End Sub

    ''' <summary>The user picks a field of the object given to the window for the column's content.</summary>
    Private Shared Sub Wybierz_Pole(o As Form_JK_DGV_Cfg, pole As String)
        Okna.Gdy_Otwarte(Of JK_Form_Wprowadz_Lista)(
            Sub(l)
                l.ComboBox1.SelectedItem = pole
                Okna.Kliknij(l, "Button_OK")
            End Sub)
        Okna.Kliknij(o, "Button_ZawartoscKolumnyPoleObiektu")
    End Sub

    ''' <summary>The user types a caption for the first language listed (PL) in a column window's language grid.</summary>
    Private Shared Sub Wpisz_Podpis(jezyki As DataGridView, podpis As String)
        Assert.Equal("PL", jezyki.Rows(0).Cells("DGV_Jezyk_Opcje_Opis").Value)
        jezyki.CurrentCell = jezyki.Rows(0).Cells("DGV_Jezyk_Opcje_Wartosc")
        jezyki.BeginEdit(False)
        jezyki.EditingControl.Text = podpis
        jezyki.EndEdit()
    End Sub

    <Fact>
    Public Sub Grid_settings_window_adds_columns_of_fields_picked_from_the_given_object_one_after_the_other()
        Const nazwa As String = "DGV_Test_Cfg_Pole"
        Dim okno As New Form With {.Size = New Size(400, 200)}
        Dim dgv As New DataGridView With {.Name = nazwa, .Dock = DockStyle.Fill, .AutoGenerateColumns = False}
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Value", .DataPropertyName = "Value"})
        okno.Controls.Add(dgv)
        okno.Show()
        dgv.DataSource = New List(Of JK_ComboBox_Item_From_Array_Class) From {New JK_ComboBox_Item_From_Array_Class("Gotówka", "G")}
        Try
            Using f As New Form_JK_DGV_Cfg With {.Tag = dgv, ._Nadrzedny_Obiekt = New JK_ComboBox_Item_From_Array_Class("", Nothing)}
                Okna.Gdy_Otwarte(Of Form_JK_DGV_Cfg)(
                    Sub(o)
                        Wpisz_Podpis(o.DGV_Jezyk_Opcje, "Forma płatności")
                        Okna.Kliknij(o, "Button_Dodaj")
                        ' The added column is edited as the others: its content becomes a field of the object.
                        o.RB_ZawartoscKolumnyPoleObiektu.Checked = True
                        Wybierz_Pole(o, "Description")
                        Assert.Equal("Description", o.Label_ZawartoscKolumnyPoleObiektu.Text)
                        o.CheckBox_Kolumna_Widoczna.Checked = True
                        Okna.Kliknij(o, "Button_Opcje_Zapisz")
                        ' A second column added after it: what the user edits and saves now is the new column alone.
                        Wpisz_Podpis(o.DGV_Jezyk_Opcje, "Kod")
                        Okna.Kliknij(o, "Button_Dodaj")
                        Wybierz_Pole(o, "Value")
                        Okna.Kliknij(o, "Button_Opcje_Zapisz")
                        Okna.Kliknij(o, "Button_Zapisz")
                    End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
            End Using
            Application.DoEvents()
            Assert.Equal("Forma płatności", dgv.Columns("Description").HeaderText)
            Assert.Equal("Kod", dgv.Columns("Value").HeaderText)
            Assert.True(dgv.Columns("Description").Visible)
            Assert.Equal("Gotówka", dgv.Rows(0).Cells("Description").FormattedValue)
        Finally
            okno.Dispose()
            GridTests.Wyczysc_Rejestr(nazwa)
        End Try
    End Sub

    <Fact>
    Public Sub Grid_settings_window_passes_over_a_column_the_grid_lacks_and_applies_the_others()
        Using o = GridTests.Otworz("Form_Test_Grid_Cfg")
            Try
                Using f As New Form_JK_DGV_Cfg With {.Tag = o.G}
                    Okna.Gdy_Otwarte(Of Form_JK_DGV_Cfg)(
                        Sub(c)
                            Wpisz_Podpis(c.DGV_Jezyk_Opcje, "Bez pola")
                            Okna.Kliknij(c, "Button_Dodaj")
                            Wpisz_Podpis(c.DGV_Jezyk_Opcje, "Kwota brutto")
                            c.TextBox_ZawartoscKolumnySQL.Text = "Kwota"
                            Okna.Kliknij(c, "Button_Dodaj")
                            Okna.Kliknij(c, "Button_Zapisz")
                        End Sub)
                    Assert.Equal(DialogResult.OK, f.ShowDialog())
                End Using
                Assert.Equal("Kwota brutto", o.H.Columns("Kwota_JKDGV_Header").HeaderText)
            Finally
                GridTests.Wyczysc_Rejestr(o.F.Name)
                ' The grid's footer leaves the shared block on saving plain grids' column widths set.
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Column_definition_window_leaves_no_group_of_the_previous_type_on_for_the_image_flag_type()
        Dim liczba_po_liczbie, liczba_po_obrazku, format_po_obrazku As Boolean
        Using f As New Form_JK_DGV_Kolumny_Cfg(GridTests.Kolumny())
            Okna.Gdy_Otwarte(Of Form_JK_DGV_Kolumny_Cfg)(
                Sub(o)
                    o.ComboBox_DGV_Typ_Kolumny.SelectedIndex = JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.Liczba_Naturalna
                    liczba_po_liczbie = o.GroupBox_Kolumna_Typ_Liczba.Enabled
                    o.ComboBox_DGV_Typ_Kolumny.SelectedIndex = JKDGV_Class.Kolumny_Class.Kolumna_Class.Type_of_Data.BOOL_Image
                    liczba_po_obrazku = o.GroupBox_Kolumna_Typ_Liczba.Enabled
                    format_po_obrazku = o.GroupBox_DGV_Display_Format.Enabled
                    o.Close()
                End Sub)
            f.ShowDialog()
        End Using
        Assert.True(liczba_po_liczbie)
        Assert.False(liczba_po_obrazku)
        Assert.False(format_po_obrazku)
    End Sub

    <Fact>
    Public Sub Column_definition_window_adds_a_column_with_the_typed_caption_to_the_callers_list()
        Dim k = GridTests.Kolumny()
        Using f As New Form_JK_DGV_Kolumny_Cfg(k)
            Okna.Gdy_Otwarte(Of Form_JK_DGV_Kolumny_Cfg)(
                Sub(o)
                    o.DGV_Kolumny.CurrentCell = o.DGV_Kolumny.Rows(0).Cells(0)
                    Wpisz_Podpis(o.DGV_Jezyk_Opcje, "Uwagi")
                    Okna.Kliknij(o, "Button_Dodaj")
                    ' The new column is the one the editor now shows.
                    Assert.Equal(2, o.DGV_Kolumny.CurrentCell.RowIndex)
                    Assert.Equal("Uwagi", o.JK_TextBox_DGV_ColumnHeaderText.Text)
                    o.Close()
                End Sub)
            f.ShowDialog()
        End Using
        Assert.Equal(3, k.Kolumny.Count)
        Assert.Equal("Uwagi", k.Kolumny(2).DGV_ColumnHeaderText)
        Assert.True(k.Kolumny(2).DGV_KolumnaUzytkownika)
    End Sub

End Class
