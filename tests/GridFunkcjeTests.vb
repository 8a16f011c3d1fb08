Imports FenmeRia

''' <summary>
''' Helpers for plain DataGridViews: the standalone filter header JK_DGV_Header_Class.JK_DGV_Header
''' and the module JK_Funkcje_DGV.
''' </summary>
Public Class GridFunkcjeTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno_Demo.Dispose()
    End Sub

    Private Shared Function Okno(nazwa As String) As DataGridView
        Dim f As New Form With {.Size = New Size(500, 300)}
        Dim dgv As New DataGridView With {.Name = nazwa, .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Nazwa", .HeaderText = "Nazwa", .Tag = {"", "", "t.Nazwa"}, .DataPropertyName = "Nazwa", .ValueType = GetType(String)})
        dgv.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Kwota", .HeaderText = "Kwota", .Tag = {"", "", "t.Kwota"}, .DataPropertyName = "Kwota", .ValueType = GetType(Decimal)})
        dgv.Rows.Add("Beta", 2D)
        dgv.Rows.Add("Alfa", 1D)
        f.Controls.Add(dgv)
        f.Show()
        Application.DoEvents()
        Return dgv
    End Function

    <Fact>
    Public Sub Standalone_header_builds_the_SQL_filter_and_runs_the_search_as_values_are_typed()
        Dim dgv = Okno("DGV_Naglowek")
        ' The program's users type amounts the Polish way.
        Dim kultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pl-PL")
        Try
            Dim szukaj As New Button, kasuj As New Button With {.Enabled = False}
            Dim ile_szukan As Integer = 0
            AddHandler szukaj.Click, Sub() ile_szukan += 1
            Dim h As New JK_DGV_Header_Class.JK_DGV_Header(dgv, True, szukaj, kasuj) With {._TextBox_Filtruj = New TextBox, ._Button_Filtruj_Kasuj = kasuj}
            Assert.Equal({"Nazwa_JK_DGV_Header", "Kwota_JK_DGV_Header"}, h.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
            h.Rows(0).Cells(0).Value = "O'Brien"
            Assert.Equal(1, ile_szukan)
            Assert.True(kasuj.Enabled)
            h.Rows(0).Cells(1).Tag = JK_Hydra.Rodzaj_Filtrowania.JestWieksze
            h.Rows(0).Cells(1).Value = "1,5"
            Assert.Equal(2, ile_szukan)
            Assert.Equal(" ( CONVERT(nvarchar (max) , t.Nazwa) like '%O''Brien%' )  and  ( t.Kwota >= 1.5 ) ", h.JK_DGV_Header_Oddaj_Filtr())
            h.JK_DGV_Header_Wyczysc()
            Assert.Equal("", h.JK_DGV_Header_Oddaj_Filtr())
            Assert.False(kasuj.Enabled)
            ' Sorting in the header sorts the grid.
            h.Sort(h.Columns(0), ComponentModel.ListSortDirection.Ascending)
            Assert.Equal("Alfa", dgv.Rows(0).Cells(0).Value)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultura
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Standalone_header_skips_an_emptied_or_non_numeric_amount_and_puts_an_inserted_column_in_place()
        Dim dgv = Okno("DGV_Naglowek_Kolumny")
        Dim kultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pl-PL")
        Try
            Dim h As New JK_DGV_Header_Class.JK_DGV_Header(dgv, False, Nothing, Nothing) With {._TextBox_Filtruj = New TextBox}
            h.Rows(0).Cells(0).Value = "Alfa"
            ' The user deletes the amount, then types text that is no number: neither filters.
            h.Rows(0).Cells(1).Value = ""
            Assert.Equal(" ( CONVERT(nvarchar (max) , t.Nazwa) like '%Alfa%' ) ", h.JK_DGV_Header_Oddaj_Filtr())
            h.Rows(0).Cells(1).Value = "abc"
            Assert.Equal(" ( CONVERT(nvarchar (max) , t.Nazwa) like '%Alfa%' ) ", h.JK_DGV_Header_Oddaj_Filtr())
            ' A column inserted in the middle of the grid gets its filter column in the middle too.
            dgv.Columns.Insert(1, New DataGridViewTextBoxColumn With {.Name = "Opis"})
            Assert.Equal({"Nazwa_JK_DGV_Header", "Opis_JK_DGV_Header", "Kwota_JK_DGV_Header"}, h.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultura
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub House_style_and_copying_a_cell()
        Dim dgv = Okno("DGV_Styl")
        Try
            JK_Funkcje_DGV.JK_DGV_Init(dgv)
            Assert.Equal(Color.LightYellow, dgv.AlternatingRowsDefaultCellStyle.BackColor)
            Assert.Equal(Color.LightBlue, dgv.ColumnHeadersDefaultCellStyle.BackColor)
            Assert.Equal(BorderStyle.None, dgv.BorderStyle)
            JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC_Typ.Text, dgv.Rows(1).Cells(0))
            Assert.Equal("Alfa", Clipboard.GetText())
        Finally
            dgv.FindForm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Plain_grid_column_widths_and_visibility_are_saved_and_read_back()
        Const nazwa As String = "DGV_Test_Funkcje"
        Try
            Dim dgv = Okno(nazwa)
            dgv.Columns("Nazwa").Width = 155
            dgv.Columns("Kwota").Visible = False
            JK_Funkcje_DGV.JK_Funkcje_DGV_Save_Columns_Width(dgv)
            JK_Funkcje_DGV.JK_Funkcje_DGV_ColumnVisibleChanged_Save(dgv, EventArgs.Empty)
            dgv.FindForm.Dispose()

            dgv = Okno(nazwa)
            JK_Funkcje_DGV.JK_Funkcje_DGV_Read_Columns_Width(dgv)
            JK_Funkcje_DGV.JK_Funkcje_DGV_ColumnsVisible_Read(dgv)
            Assert.Equal(155, dgv.Columns("Nazwa").Width)
            Assert.False(dgv.Columns("Kwota").Visible)
            Assert.True(dgv.Columns("Nazwa").Visible)
            dgv.FindForm.Dispose()
        Finally
            GridTests.Wyczysc_Rejestr(nazwa)
        End Try
    End Sub

    <Fact>
    Public Sub Plain_grid_with_no_stored_settings_keeps_its_columns_and_saves_widths_after_a_missing_column()
        Const nazwa As String = "DGV_Nowa_Bez_Ustawien"
        Try
            Dim dgv = Okno(nazwa)
            JK_Funkcje_DGV.JK_Funkcje_DGV_ColumnsVisible_Read(dgv)
            Assert.True(dgv.Columns("Nazwa").Visible)
            Assert.True(dgv.Columns("Kwota").Visible)
            ' A width stored for a column the grid no longer has must not stop later saves.
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", nazwa & "_Usunieta", "-1,-1,80,-1", False)
            JK_Funkcje_DGV.JK_Funkcje_DGV_Read_Column_Width(dgv, "Usunieta")
            dgv.Columns("Nazwa").Width = 144
            JK_Funkcje_DGV.JK_Funkcje_DGV_Save_Columns_Width(dgv)
            Assert.Equal("-1,-1,144,-1", JK_Rejestry.Rejestr_OdczytajPath("Ustawienia DGV", nazwa & "_Nazwa", False))
            dgv.FindForm.Dispose()
        Finally
            GridTests.Wyczysc_Rejestr(nazwa)
        End Try
    End Sub

End Class
