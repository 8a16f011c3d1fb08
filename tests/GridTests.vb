Imports FenmeRia
Imports Microsoft.Win32

''' <summary>
''' The grid JKDGV_Class as a program window uses it: a DataGridView laid out like the program's
''' forms (JK_Form_ImportVAT: no row headers, no new row, read-only) on a Form_Pusta, with the
''' filter text box and buttons handed to the grid.
''' </summary>
Public Class GridTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
    End Sub

    Friend Class Okno
        Implements IDisposable
        Public F As Form_Pusta
        Public DGV As DataGridView
        Public TB As TextBox
        Public Filtruj As Button
        Public Kasuj As Button
        Public G As JKDGV_Class

        Public ReadOnly Property H As JKDGV_Class.JKDGV_Header
            Get
                Return G._Header
            End Get
        End Property
        Public ReadOnly Property S As JKDGV_Class.JKDGV_Footer
            Get
                Return G._Footer
            End Get
        End Property

        ''' <summary>Values of one column in the rows the grid shows.</summary>
        Public Function Wartosci(kolumna As String) As String()
            Return DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(kolumna).Value & "")).ToArray
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            F.Dispose()
        End Sub
    End Class

    Friend Shared Function Tabela() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Nazwa", GetType(String))
        dt.Columns.Add("Kwota", GetType(Decimal))
        dt.Rows.Add("Alfa", 10D)
        dt.Rows.Add("Beta", 20.5D)
        dt.Rows.Add("Gamma", 30D)
        dt.Rows.Add("Delta", 4D)
        Return dt
    End Function

    Friend Shared Function Kolumna(nazwa As String, Optional typ As JKDGV_Class.DGV_Typ_Kolumny_Enum = JKDGV_Class.DGV_Typ_Kolumny_Enum._Text) As JKDGV_Class.Kolumny_Class.Kolumna_Class
        Return New JKDGV_Class.Kolumny_Class.Kolumna_Class With {.DGV_DomyslnieWidoczna = True, .SQL_DataColumn_Alias = nazwa, .SQL_DataColumn_Select = nazwa, .DGV_ColumnHeaderText = nazwa, .DGV_Typ_Kolumny = typ}
    End Function

    Friend Shared Function Kolumny() As JKDGV_Class.Kolumny_Class
        Dim k As New JKDGV_Class.Kolumny_Class
        k.AddNew(Kolumna("Nazwa"))
        Dim kw = Kolumna("Kwota")
        kw.DGV_Display_Format = "N2"
        k.AddNew(kw)
        Return k
    End Function

    ''' <summary>
    ''' Opens the window and places the grid on it, bound to a copy of the table, or with
    ''' zrodlo_SQL to the query on that FROM (and warunek_SQL as its WHERE) in the company database.
    ''' </summary>
    Friend Shared Function Otworz(nazwa As String, Optional k As JKDGV_Class.Kolumny_Class = Nothing, Optional dt As DataTable = Nothing, Optional tylko_odczyt As Boolean = True,
                                  Optional zrodlo_SQL As String = Nothing, Optional warunek_SQL As String = Nothing) As Okno
        Dim o As New Okno
        o.F = New Form_Pusta With {.Name = nazwa, .Size = New Size(640, 360), .StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}
        o.DGV = New DataGridView With {.Name = "DGV", .Location = New Point(4, 30), .Size = New Size(620, 260), .AllowUserToAddRows = False, .RowHeadersVisible = False, .MultiSelect = False, .ReadOnly = tylko_odczyt}
        o.TB = New TextBox With {.Name = "TextBox_Filtruj", .Location = New Point(4, 296), .Width = 300}
        o.Filtruj = New Button With {.Name = "Button_Filtruj", .Location = New Point(310, 294)}
        o.Kasuj = New Button With {.Name = "Button_FiltrujKasuj", .Location = New Point(390, 294)}
        o.F.Controls.AddRange({o.DGV, o.TB, o.Filtruj, o.Kasuj})
        o.F.Show()
        o.G = New JKDGV_Class(o.DGV, If(k, Kolumny()), Nothing, o.Filtruj, o.Kasuj, o.TB, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing,
                              If(zrodlo_SQL Is Nothing, JKDGV_Class.DataSource_Type_Enum.LocalDataTable, JKDGV_Class.DataSource_Type_Enum.SQLDataTable), Nothing, zrodlo_SQL, warunek_SQL, Nothing, False, -1,
                              If(dt, Tabela()), Nothing)
        Application.DoEvents()
        Return o
    End Function

    ''' <summary>Removes what a window of this name left in the registry.</summary>
    Friend Shared Sub Wyczysc_Rejestr(nazwa As String)
        Dim sciezka As String = "GarlaTo\" & GetType(JKDGV_Class).Assembly.GetName().Name
        For Each k As String In {sciezka, sciezka & "\Ustawienia DGV"}
            Using klucz As RegistryKey = Registry.CurrentUser.OpenSubKey(k, True)
                If klucz Is Nothing Then Continue For
                For Each v As String In klucz.GetValueNames()
                    If v.StartsWith(nazwa & ".") OrElse v.StartsWith(nazwa & "#") OrElse v.StartsWith(nazwa & "_") Then klucz.DeleteValue(v)
                Next
            End Using
        Next
    End Sub

    ''' <summary>Types a value into the filter cell of a column, as a user does (click, type, Enter).</summary>
    Friend Shared Sub Wpisz_Filtr(o As Okno, kolumna As String, tekst As String)
        o.H.CurrentCell = o.H.Rows(0).Cells(kolumna & "_JKDGV_Header")
        o.H.BeginEdit(False)
        o.H.EditingControl.Text = tekst
        o.H.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>Picks an item of a context menu for a cell, as the grid's mouse handler does.</summary>
    Friend Shared Sub Menu(menu As ContextMenuStrip, wiersz As Integer, kolumna As Integer, pozycja As ToolStripMenuItem)
        menu.Tag = New Integer() {CInt(MouseButtons.Right), wiersz, kolumna}
        pozycja.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Filter_row_narrows_rows_by_the_chosen_operator()
        Using o = Otworz("Form_Test_Grid_Filtr")
            Try
                Assert.Equal({"Alfa", "Beta", "Gamma", "Delta"}, o.Wartosci("Nazwa"))
                Wpisz_Filtr(o, "Nazwa", "et")
                Assert.Equal({"Beta"}, o.Wartosci("Nazwa"))
                ' "is equal" on the amount column
                Wpisz_Filtr(o, "Nazwa", "")
                Dim kw As Integer = o.H.Columns("Kwota_JKDGV_Header").Index
                Menu(o.H.Header_ContextMenuStrip_Filtrowanie, 0, kw, o.H.Header_TSMI_Rowne)
                Wpisz_Filtr(o, "Kwota", "30")
                Assert.Equal({"Gamma"}, o.Wartosci("Nazwa"))
                ' "is greater or equal" compares the text (the grid's rule), here on the name
                Wpisz_Filtr(o, "Kwota", "")
                Menu(o.H.Header_ContextMenuStrip_Filtrowanie, 0, o.H.Columns("Nazwa_JKDGV_Header").Index, o.H.Header_TSMI_JestWieksze)
                Wpisz_Filtr(o, "Nazwa", "C")
                Assert.Equal({"Gamma", "Delta"}, o.Wartosci("Nazwa"))
                ' the clear button brings every row back
                o.Kasuj.PerformClick()
                Application.DoEvents()
                Assert.Equal(4, o.DGV.Rows.Count)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Filter_row_takes_a_quote_and_text_in_an_amount_column()
        Dim dt = Tabela()
        dt.Rows.Add("O'Brien", 7D)
        Using o = Otworz("Form_Test_Grid_Filtr_Znaki", dt:=dt)
            Try
                Wpisz_Filtr(o, "Nazwa", "O'B")
                Assert.Equal({"O'Brien"}, o.Wartosci("Nazwa"))
                ' letters in the amount filter find no amount, and the filter button still runs
                Wpisz_Filtr(o, "Nazwa", "")
                Wpisz_Filtr(o, "Kwota", "10 szt.")
                o.Filtruj.PerformClick()
                Application.DoEvents()
                Assert.Empty(o.Wartosci("Nazwa"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Filter_row_compares_amounts_as_numbers_and_empty_takes_missing_names()
        Dim dt = Tabela()
        dt.Rows.Add(DBNull.Value, 5D)
        Using o = Otworz("Form_Test_Grid_Filtr_Liczby", dt:=dt)
            Try
                Menu(o.H.Header_ContextMenuStrip_Filtrowanie, 0, o.H.Columns("Kwota_JKDGV_Header").Index, o.H.Header_TSMI_JestWieksze)
                Wpisz_Filtr(o, "Kwota", "9")
                Assert.Equal({"Alfa", "Beta", "Gamma"}, o.Wartosci("Nazwa"))
                Wpisz_Filtr(o, "Kwota", "")
                Menu(o.H.Header_ContextMenuStrip_Filtrowanie, 0, o.H.Columns("Nazwa_JKDGV_Header").Index, o.H.Header_TSMI_Puste)
                Assert.Equal({""}, o.Wartosci("Nazwa"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    ''' <summary>Raises a protected mouse or key event of a control, as the user's click or key does.</summary>
    Friend Shared Sub Zdarzenie(c As Control, metoda As String, e As EventArgs)
        c.GetType().GetMethod(metoda, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub Quick_search_looks_in_the_columns_picked_for_it()
        Using o = Otworz("Form_Test_Grid_Szukaj")
            Try
                ' Right click on the filter button: the user ticks the column to search in and
                ' closes the picker without saving it to the settings file.
                Okna.Gdy_Otwarte(Of JK_Form_CheckedListBox)(
                    Sub(d)
                        For i As Integer = 0 To d.CheckedListBox.Items.Count - 1
                            If d.CheckedListBox.Items(i).ToString = "Nazwa" Then d.CheckedListBox.SetItemChecked(i, True)
                        Next
                        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k) Okna.Kliknij(k, "NO_Button"))
                        d.Close()
                    End Sub)
                Zdarzenie(o.Filtruj, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
                o.TB.Text = "mm"
                Zdarzenie(o.TB, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal({"Gamma"}, o.Wartosci("Nazwa"))
                ' The search reaches only the picked columns: an amount finds nothing.
                o.TB.Text = "20"
                o.Filtruj.PerformClick()
                Application.DoEvents()
                Assert.Empty(o.Wartosci("Nazwa"))
                ' The search narrows what the filter row leaves: "a" is in every name.
                o.TB.Text = "a"
                Wpisz_Filtr(o, "Nazwa", "ta")
                Assert.Equal({"Beta", "Delta"}, o.Wartosci("Nazwa"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    ''' <summary>Chooses the kind of total for a column in the footer's menu.</summary>
    Friend Shared Sub Suma(o As Okno, kolumna As String, pozycja As ToolStripMenuItem)
        Menu(o.S.JKDGV_Footer_ContextMenuStrip_WierszSum, 0, o.S.Columns(kolumna & "_JKDGV_Footer").Index, pozycja)
    End Sub

    Friend Shared Function Stopka(o As Okno, kolumna As String) As Object
        Return o.S.Rows(0).Cells(kolumna & "_JKDGV_Footer").Value
    End Function

    <Fact>
    Public Sub Footer_sums_counts_and_finds_min_max_of_all_or_checked_rows()
        Using o = Otworz("Form_Test_Grid_Suma")
            Try
                ' The totals row sits at the bottom of the grid.
                Assert.Equal(o.DGV.ClientSize.Height, o.S.Bottom)
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Suma)
                Assert.Equal(64.5D, Stopka(o, "Kwota"))
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Maksimum)
                Assert.Equal(30D, Stopka(o, "Kwota"))
                Suma(o, "Nazwa", o.S.JKDGV_Footer_TSMI_WierszSum_Minimum)
                Assert.Equal("Alfa", Stopka(o, "Nazwa"))
                Suma(o, "Nazwa", o.S.JKDGV_Footer_TSMI_WierszSum_Licznik)
                Assert.Equal(4, Stopka(o, "Nazwa"))
                ' Only checked rows: tick Beta and Delta through the row menu.
                For Each w As Integer In {1, 3}
                    Menu(o.H.Header_ContextMenuStrip_Cells, w, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Next
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Zaznaczone)
                Assert.Equal(20.5D, Stopka(o, "Kwota"))
                Assert.Equal(2, Stopka(o, "Nazwa"))
                ' The footer follows the filter row.
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Zaznaczone)
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Suma)
                Wpisz_Filtr(o, "Nazwa", "ta")
                Assert.Equal(24.5D, Stopka(o, "Kwota"))
                Assert.Equal(2, Stopka(o, "Nazwa"))
                ' The choice is kept for the next time the window opens.
                Assert.Equal("4,0", JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", o.F.Name & ".DGV.WierszSum.Kwota_JKDGV_Footer"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Footer_totals_of_checked_rows_take_an_empty_tick_as_unticked()
        ' The table brings its own tick column, left empty in the rows nobody ticked.
        Dim dt = Tabela()
        dt.Columns.Add("Column_CheckBox", GetType(Boolean))
        Using o = Otworz("Form_Test_Grid_Suma_Puste", dt:=dt)
            Try
                For Each w As Integer In {0, 1, 3}
                    Menu(o.H.Header_ContextMenuStrip_Cells, w, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Next
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Suma)
                Suma(o, "Kwota", o.S.JKDGV_Footer_TSMI_WierszSum_Zaznaczone)
                Assert.Equal(34.5D, Stopka(o, "Kwota"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Checked_rows_are_given_back_and_enable_the_controls_that_need_them()
        Using o = Otworz("Form_Test_Grid_Zaznacz")
            Try
                Dim usun As New Button
                o.G.Dodaj_Control_Do_EnabledAfterCheck(usun)
                Menu(o.H.Header_ContextMenuStrip_Cells, 2, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Assert.True(usun.Enabled)
                Assert.Equal({"Gamma"}, o.G.Oddaj_Zaznaczone_Wiersze("Nazwa").Cast(Of String))
                Dim d = o.G.Oddaj_Zaznaczone_Wiersze()
                Assert.Equal({2}, d.Keys)
                Assert.Equal(3, d(2).Column_ID_AutoIncrement_Value)
                ' Reverse the ticks (Ctrl+R in the grid).
                Menu(o.H.Header_ContextMenuStrip_Cells, 0, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_OdwrocZaznaczenie)
                Assert.Equal({"Alfa", "Beta", "Delta"}, o.G.Oddaj_Zaznaczone_Wiersze("Nazwa").Cast(Of String))
                Assert.Equal(3, o.G.GetChecked_Dictionary.Count)
                ' Untick all.
                Menu(o.H.Header_ContextMenuStrip_Cells, 0, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_OdznaczAll)
                Assert.Empty(o.G.Oddaj_Zaznaczone_Wiersze("Nazwa"))
                Assert.False(usun.Enabled)
                ' Tick all from code, as program windows do.
                o.G.Zaznacz_Wszystkie_Rekordy()
                Application.DoEvents()
                Assert.Equal(4, o.G.Oddaj_Zaznaczone_Wiersze().Count)
                Assert.Equal(4, o.G.Oddaj_Zaznaczone_Wiersze_By_GUID().Distinct.Count)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Ticked_rows_stay_ticked_when_the_list_is_filtered_by_a_cell_value()
        Using o = Otworz("Form_Test_Grid_Filtr_Zaznaczone")
            Try
                For Each w As Integer In {1, 3}
                    Menu(o.H.Header_ContextMenuStrip_Cells, w, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Next
                Menu(o.H.Header_ContextMenuStrip_Cells, 1, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_FiltrujWgCelli)
                Assert.Equal({"Beta"}, o.Wartosci("Nazwa"))
                Assert.Equal({"Beta"}, o.G.Oddaj_Zaznaczone_Wiersze("Nazwa").Cast(Of String))
                Assert.Equal(1, o.G.GetChecked_Dictionary.Count)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Column_layout_is_saved_per_window_and_restored_when_it_opens_again()
        Const nazwa As String = "Form_Test_Grid_Uklad"
        Try
            Using o = Otworz(nazwa)
                ' The user widens "Nazwa", moves "Kwota" first and hides it, and sorts by name
                ' downwards, all in the header.
                o.H.Columns("Nazwa_JKDGV_Header").Width = 177
                o.H.Columns("Kwota_JKDGV_Header").DisplayIndex = 1
                Menu(o.H.Header_ContextMenuStrip_Kolumny, -1, o.H.Columns("Kwota_JKDGV_Header").Index, o.H.Header_TSMI_Kolumny_Ukryj)
                o.H.Sort(o.H.Columns("Nazwa_JKDGV_Header"), ComponentModel.ListSortDirection.Descending)
                Assert.Equal(177, o.DGV.Columns("Nazwa").Width)
                Assert.False(o.DGV.Columns("Kwota").Visible)
                Assert.Equal({"Gamma", "Delta", "Beta", "Alfa"}, o.Wartosci("Nazwa"))
                o.F.Close()
            End Using
            Using o = Otworz(nazwa)
                Assert.Equal(177, o.DGV.Columns("Nazwa").Width)
                Assert.False(o.DGV.Columns("Kwota").Visible)
                Assert.False(o.S.Columns("Kwota_JKDGV_Footer").Visible)
                ' The moved column's place is read back (Mono's DataGridView itself places columns
                ' moved to the left one slot off, so the grid's order is not compared here).
                Assert.Equal(1, o.H.Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex("Kwota"))
                Assert.Equal({"Gamma", "Delta", "Beta", "Alfa"}, o.Wartosci("Nazwa"))
                ' "show default columns" brings it back
                Menu(o.H.Header_ContextMenuStrip_Kolumny, -1, o.H.Columns("Nazwa_JKDGV_Header").Index, o.H.Header_TSMI_Kolumny_Pokaz_Domyslne)
                Assert.True(o.DGV.Columns("Kwota").Visible)
            End Using
        Finally
            Wyczysc_Rejestr(nazwa)
        End Try
    End Sub

    <Fact>
    Public Sub A_new_caption_keeps_the_columns_lock_on_showing_it()
        Dim k = Kolumny()
        Dim kw = k.Oddaj_Kolumne("Kwota")
        kw.DGV_Zablokuj_Pokazanie_Kolumny = True
        k.Kolumny(1) = kw
        Using o = Otworz("Form_Test_Grid_Podpis", k)
            Try
                o.G.Ustaw_HeaderText_Kolumny("Kwota", "Kwota netto")
                Assert.Equal("Kwota netto", k.Oddaj_Kolumne("Kwota").DGV_ColumnHeaderText)
                Assert.True(k.Oddaj_Kolumne("Kwota").DGV_Zablokuj_Pokazanie_Kolumny)
                ' The hidden ID column the grid adds is locked too, and a caption leaves it so.
                k.Zmien_Parametry_Kolumny(o.DGV, "Column_ID_AutoIncrement", _DGV_ColumnHeaderText:="ID")
                Assert.True(k.Oddaj_Kolumne("Column_ID_AutoIncrement").DGV_Zablokuj_Pokazanie_Kolumny)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Cells_are_coloured_by_the_column_conditions()
        Dim k = Kolumny()
        Dim kw = k.Oddaj_Kolumne("Kwota")
        kw.Warunki_Kolorowanie_Cel = New List(Of Warunki_Kolorowanie_Cel_Class) From {
            New Warunki_Kolorowanie_Cel_Class With {.Warunek = "Kwota > 15", .Kolor_Czcionki_Pola = "Red", .Styl_Czcionki_Pogrubienie = True, .Cell_ToolTipText = "duża kwota"}}
        k.Kolumny(k.Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index("Kwota")) = kw
        Dim nz = k.Oddaj_Kolumne("Nazwa")
        nz.DGV_Display_Font_Color_Warunek = "Blue^@@ like 'A%'^Italic^na A"
        k.Kolumny(k.Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index("Nazwa")) = nz
        Using o = Otworz("Form_Test_Grid_Kolory", k)
            Try
                o.G.Odswiez_DGV(False)
                Dim kolory = o.G.Filtrowanie_po_Kolorach_Oddaj_Kolory_Kolumny(o.DGV.Columns("Kwota").Index)
                Assert.Contains(Color.Red, kolory)
                Assert.Equal({"", "duża kwota", "duża kwota", ""}, o.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Kwota").ToolTipText))
                Assert.Contains(Color.Blue, o.G.Filtrowanie_po_Kolorach_Oddaj_Kolory_Kolumny(o.DGV.Columns("Nazwa").Index))
                Assert.Equal("na A", o.DGV.Rows(0).Cells("Nazwa").ToolTipText)
                Assert.Equal("", o.DGV.Rows(1).Cells("Nazwa").ToolTipText)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Each_colour_condition_of_a_column_is_evaluated_with_its_own_expression()
        Dim k = Kolumny()
        Dim kw = k.Oddaj_Kolumne("Kwota")
        kw.DGV_Display_Font_Color_Warunek = "Red^Kwota > 25^Bold^duża~Blue^Kwota < 5^Italic^mała"
        k.Kolumny(k.Oddaj_Kolumne_By_SQL_DataColumn_Alias_ret_Index("Kwota")) = kw
        Using o = Otworz("Form_Test_Grid_Kolory_Dwa", k)
            Try
                o.G.Odswiez_DGV(False)
                o.DGV.Refresh()
                Application.DoEvents()
                Assert.Equal({"", "", "duża", "mała"}, o.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Kwota").ToolTipText))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub A_row_added_to_the_shown_table_gets_the_next_row_number()
        Using o = Otworz("Form_Test_Grid_Numer")
            Try
                Dim dt = CType(o.DGV.DataSource, DataTable)
                Dim r = dt.NewRow()
                r("Nazwa") = "Epsilon"
                r("Kwota") = 5D
                dt.Rows.Add(r)
                Assert.Equal(5, CInt(r("Column_ID_AutoIncrement")))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    ''' <summary>A position of the program's own kind, with an amount that may be missing.</summary>
    Public Class Pozycja_Testowa
        Public Nazwa As String
        Public Kwota As Decimal?
    End Class

    <Fact>
    Public Sub Grid_over_own_positions_takes_nullable_fields_and_listed_XML_columns()
        Dim k As New JKDGV_Class.Kolumny_Class
        k.AddNew(Kolumna("Nazwa"))
        Dim x = Kolumna("Opis")
        x.SQL_DataColumn_Typ_Danych = JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_XML
        k.AddNew(x)
        Dim pozycje = {New Pozycja_Testowa With {.Nazwa = "Alfa", .Kwota = 10D}, New Pozycja_Testowa With {.Nazwa = "Beta"}}
        Using f As New Form_Pusta With {.Name = "Form_Test_Grid_Obiekt", .Size = New Size(640, 360)}
            Try
                Dim dgv As New DataGridView With {.Name = "DGV", .Size = New Size(620, 260), .AllowUserToAddRows = False, .RowHeadersVisible = False, .ReadOnly = True}
                f.Controls.Add(dgv)
                f.Show()
                Dim g As New JKDGV_Class(dgv, k, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing,
                                         JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Pozycje_Obiekt_Wlasny_Class, Nothing, Nothing, Nothing, Nothing, False, -1, Nothing, pozycje)
                Application.DoEvents()
                Dim dt = CType(dgv.DataSource, DataTable)
                Assert.Equal(GetType(Decimal), dt.Columns("Kwota").DataType)
                Assert.True(dt.Columns.Contains("Opis"))
            Finally
                Wyczysc_Rejestr(f.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Double_click_with_edit_on_grid_opens_the_editor_of_the_column_type()
        Dim dt As New DataTable
        For Each n In {"T", "N", "C", "B", "D", "M"} : dt.Columns.Add(n, If(n = "N", GetType(Decimal), If(n = "D", GetType(Date), GetType(String)))) : Next
        For i As Integer = 1 To 6 : dt.Rows.Add("abc", 1.5D, "A", "1", New Date(2024, 1, 2), "x") : Next
        Dim k As New JKDGV_Class.Kolumny_Class
        k.AddNew(Kolumna("T"))
        k.AddNew(Kolumna("N", JKDGV_Class.DGV_Typ_Kolumny_Enum._NumericUpDown))
        Dim c = Kolumna("C", JKDGV_Class.DGV_Typ_Kolumny_Enum._ComboBox)
        c._ComboBox_DisplayDataValues = New List(Of String) From {"A", "B"}
        k.AddNew(c)
        k.AddNew(Kolumna("B", JKDGV_Class.DGV_Typ_Kolumny_Enum._CheckBox))
        k.AddNew(Kolumna("D", JKDGV_Class.DGV_Typ_Kolumny_Enum._Date))
        k.AddNew(Kolumna("M", JKDGV_Class.DGV_Typ_Kolumny_Enum._TextMultiLine))
        Using o = Otworz("Form_Test_Grid_Edycja", k, dt, False)
            Try
                Dim klik = Sub(r As Integer, n As String)
                               o.DGV.CurrentCell = o.DGV.Rows(r).Cells(n)
                               Zdarzenie(o.DGV, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(o.DGV.Columns(n).Index, r, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
                           End Sub
                ' Editing in the grid is off until the user ticks it.
                klik(0, "T")
                Assert.False(o.DGV.IsCurrentCellInEditMode)
                o.G._Czy_EditOnGrid.Checked = True
                ' One row per type: Mono inserts the new cell instead of replacing the old one,
                ' which shifts the rest of that row (see README).
                Dim oczekiwane As New Dictionary(Of String, Type) From {
                    {"T", GetType(JK_DGV_TextBox_Cell)}, {"N", GetType(JK_DGV_NUD_Cell)}, {"C", GetType(JK_DGV_ComboBox_Cell)},
                    {"B", GetType(JK_DGV_CheckBox_Text_Cell)}, {"D", GetType(JK_DGV_DateTime_Cell)}, {"M", GetType(JK_DGV_TextBox_Cell)}}
                Dim w As Integer = 0
                For Each p In oczekiwane
                    klik(w, p.Key)
                    Assert.IsType(p.Value, o.DGV.Rows(w).Cells(p.Key))
                    Assert.True(o.DGV.IsCurrentCellInEditMode, p.Key)
                    o.DGV.CancelEdit()
                    w += 1
                Next
                Assert.True(CType(o.DGV.Rows(5).Cells("M"), JK_DGV_TextBox_Cell).MultiLine)
                Assert.Equal("1", JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", o.F.Name & ".DGV.DGV_Czy_EditOnGrid"))
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Combo_editor_of_a_fixed_list_starts_on_the_cell_value()
        Dim dt As New DataTable
        dt.Columns.Add("C", GetType(String))
        dt.Rows.Add("A") : dt.Rows.Add("B")
        Dim k As New JKDGV_Class.Kolumny_Class
        Dim c = Kolumna("C", JKDGV_Class.DGV_Typ_Kolumny_Enum._ComboBox)
        c._ComboBox_DisplayDataValues = New List(Of String) From {"A", "B"}
        k.AddNew(c)
        Using o = Otworz("Form_Test_Grid_Edycja_Lista", k, dt, False)
            Try
                o.G._Czy_EditOnGrid.Checked = True
                o.DGV.CurrentCell = o.DGV.Rows(1).Cells("C")
                Zdarzenie(o.DGV, "OnCellMouseDoubleClick", New DataGridViewCellMouseEventArgs(o.DGV.Columns("C").Index, 1, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
                Assert.Equal(1, CType(o.DGV.Rows(1).Cells("C"), JK_DGV_ComboBox_Cell).SelectedIndex)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Subordinate_grid_shows_the_rows_of_the_checked_master_rows()
        Dim pozycje As New DataTable
        pozycje.Columns.Add("Nazwa", GetType(String))
        pozycje.Columns.Add("Towar", GetType(String))
        pozycje.Rows.Add("Alfa", "śruba") : pozycje.Rows.Add("Alfa", "nakrętka") : pozycje.Rows.Add("Gamma", "O'Ring")
        Dim kp As New JKDGV_Class.Kolumny_Class
        kp.AddNew(Kolumna("Nazwa")) : kp.AddNew(Kolumna("Towar"))
        Using o = Otworz("Form_Test_Grid_Podrzedne")
            Try
                Dim dgv2 As New DataGridView With {.Name = "DGV_Pozycje", .Location = New Point(330, 30), .Size = New Size(290, 200), .AllowUserToAddRows = False, .RowHeadersVisible = False, .ReadOnly = True}
                o.DGV.Width = 320
                o.F.Controls.Add(dgv2)
                Dim g2 As New JKDGV_Class(dgv2, kp, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing,
                                          JKDGV_Class.DataSource_Type_Enum.LocalDataTable, Nothing, Nothing, Nothing, Nothing, False, -1, pozycje, Nothing)
                o.G.DGV_Podrzedne_DGV_AddNew(New JKDGV_Class.JKDGV_Header.DGV_Podrzedne_Class With {.DGV_Podrzedne = g2, .Pole_Nadrzedne = "Nazwa", .Pole_Podrzedne = "Nazwa"})
                Dim towary = Function() dgv2.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Towar").Value)).ToArray
                Assert.Equal(3, towary().Length)
                Menu(o.H.Header_ContextMenuStrip_Cells, 0, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Assert.Equal({"śruba", "nakrętka"}, towary())
                Menu(o.H.Header_ContextMenuStrip_Cells, 2, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Assert.Equal({"śruba", "nakrętka", "O'Ring"}, towary())
                Menu(o.H.Header_ContextMenuStrip_Cells, 0, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Odznacz)
                Assert.Equal({"O'Ring"}, towary())
                ' A master refresh clears the ticks, and with them the subordinate rows.
                o.Filtruj.PerformClick()
                Application.DoEvents()
                Assert.Empty(towary())
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Rows_ticked_by_GUID_replace_the_earlier_ticks()
        Dim dt = Tabela()
        dt.Columns.Add("GUID", GetType(Guid))
        For Each r As DataRow In dt.Rows : r("GUID") = Guid.NewGuid : Next
        Using o = Otworz("Form_Test_Grid_GUID", dt:=dt)
            Try
                Menu(o.H.Header_ContextMenuStrip_Cells, 0, o.DGV.Columns("Nazwa").Index, o.H.Header_TSMI_Cells_Zaznacz)
                Dim wybrane As New List(Of Guid) From {CType(dt.Rows(1)("GUID"), Guid), CType(dt.Rows(3)("GUID"), Guid)}
                o.G.Ustaw_Zaznaczone_Wiersze_By_GUID(wybrane)
                Application.DoEvents()
                Assert.Equal({"Beta", "Delta"}, o.G.Oddaj_Zaznaczone_Wiersze("Nazwa").Cast(Of String))
                Assert.Equal(2, o.G.GetChecked_Dictionary.Count)
            Finally
                Wyczysc_Rejestr(o.F.Name)
            End Try
        End Using
    End Sub

End Class
