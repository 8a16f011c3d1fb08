Imports FenmeRia

''' <summary>
''' The program's dialogs, opened the way their callers open them and answered as a user would.
''' </summary>
Public Class DialogiTests

    <Fact>
    Public Sub Kalendarz_returns_the_chosen_date_on_OK()
        Using f As New JK_Form_Kalendarz
            f.Value = New Date(2024, 2, 29)
            Okna.Gdy_Otwarte(Of JK_Form_Kalendarz)(Sub(o) Okna.Kliknij(o, "Button_OK"))
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(New Date(2024, 2, 29), f.Value)
        End Using
    End Sub

#Region " Input dialogs "

    ''' <summary>
    ''' Filled and read the way Rejestr_Odczytaj_Sciezka_Optima asks for the Optima folder.
    ''' </summary>
    <Fact>
    Public Sub Wprowadz_hands_back_the_typed_text_on_OK()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_Wprowadz
            Okna.Zamknij_Okno_Demo()
            f.Label.Text = "Podaj ścieżkę do Optimy"
            f.TextBox.Text = "C:\Program Files (x86)\Comarch ERP Optima"
            Okna.Gdy_Otwarte(Of JK_Form_Wprowadz)(
                Sub(o)
                    o.TextBox.Text = "D:\Optima"
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("D:\Optima", f.TextBox.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WprowadzMemo_hands_back_the_typed_lines_on_OK()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_WprowadzMemo
            Okna.Zamknij_Okno_Demo()
            f.Label.Text = "Uwagi do dokumentu"
            Okna.Gdy_Otwarte(Of JK_Form_WprowadzMemo)(
                Sub(o)
                    o.TextBox.Text = "pierwsza" & vbCrLf & "druga"
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal({"pierwsza", "druga"}, f.TextBox.Lines)
        End Using
    End Sub

    <Fact>
    Public Sub Wprowadz_Data_hands_back_the_chosen_date_and_Zamknij_cancels()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_Wprowadz_Data
            Okna.Zamknij_Okno_Demo()
            f.Label_Grupy.Text = "Data dokumentu"
            Okna.Gdy_Otwarte(Of JK_Form_Wprowadz_Data)(
                Sub(o)
                    o.DateTimePicker1.Value = New Date(2025, 12, 31)
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(New Date(2025, 12, 31), f.DateTimePicker1.Value.Date)

            Okna.Gdy_Otwarte(Of JK_Form_Wprowadz_Data)(Sub(o) Okna.Kliknij(o, "Button_Zamknij"))
            Assert.Equal(DialogResult.Cancel, f.ShowDialog())
        End Using
    End Sub

    <Fact>
    Public Sub Wprowadz_Liczba_hands_back_the_number()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_Wprowadz_Liczba
            Okna.Zamknij_Okno_Demo()
            f.Label_Grupy.Text = "Ilość"
            Okna.Gdy_Otwarte(Of JK_Form_Wprowadz_Liczba)(
                Sub(o)
                    o.NumericUpDown.Value = 42
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(42D, f.NumericUpDown.Value)
        End Using
    End Sub

    <Fact>
    Public Sub Wprowadz_Lista_hands_back_the_chosen_item()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_Wprowadz_Lista
            Okna.Zamknij_Okno_Demo()
            f.Label.Text = "Magazyn"
            f.ComboBox1.Items.AddRange({"MAG", "HURT", "DETAL"})
            Okna.Gdy_Otwarte(Of JK_Form_Wprowadz_Lista)(
                Sub(o)
                    o.ComboBox1.SelectedItem = "HURT"
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("HURT", f.ComboBox1.SelectedItem)
        End Using
    End Sub

    ''' <summary>
    ''' The hour arrow carries over midnight into the next day; a typed minute above 59 is cut to 59
    ''' when the box is left.
    ''' </summary>
    <Fact>
    Public Sub Zegar_sets_the_time_with_the_arrows_and_typed_minutes()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_Zegar
            f.Value = New Date(2024, 3, 10, 23, 30, 0)
            Okna.Gdy_Otwarte(Of JK_Form_Zegar)(
                Sub(o)
                    Okna.Kliknij(o, "Button_Godzina_Up")
                    o.TextBox_Minuta.Focus()
                    o.TextBox_Minuta.Text = "75"
                    o.TextBox_Godzina.Focus()
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(New Date(2024, 3, 11, 0, 59, 0), f.Value)
            Assert.Equal("00", f.TextBox_Godzina.Text)
            Assert.Equal("59", f.TextBox_Minuta.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Form_test, the window for checking the custom controls, opens with its sample values; its
    ''' JK_Kalendarz gives the day picked in it.
    ''' </summary>
    <Fact>
    Public Sub Form_test_opens_and_its_calendar_gives_the_picked_day()
        Using b = Okna.Bezpiecznik(), f As New Form_test
            f.Show()
            Application.DoEvents()
            Assert.Equal(1000, f.JK_ProgressBar_Import_Export1.JK_ProgressBar_w_Text1.MaxValue)
            Assert.Equal(New Date(2023, 1, 12), f.JK_Kalendarz1.Value)
            f.JK_Kalendarz1.MonthCalendar1.SetDate(New Date(2024, 5, 6))
            Assert.Equal(New Date(2024, 5, 6), f.JK_Kalendarz1.Value)
            f.Close()
        End Using
    End Sub

#End Region

#Region " Lists "

    <Fact>
    Public Sub ListBox_returns_OK_with_the_chosen_item_and_Cancel_when_closed()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_ListBox With {.Form_Text = "Wybierz kontrahenta"}
            f.Item_Add("ALFA")
            f.Item_Add("BETA")
            f.Item_Add("GAMMA")
            Okna.Gdy_Otwarte(Of JK_Form_ListBox)(
                Sub(o)
                    Assert.False(o.Button_OK.Enabled)
                    o.ListBox.SelectedIndex = 1
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal("BETA", f.ListBox.SelectedItem)
            Assert.Equal("Wybierz kontrahenta", f.SS_Gorny.Items("TSS_Form_Text").Text)
        End Using
        Using b = Okna.Bezpiecznik(), f As New JK_Form_ListBox
            f.Item_Add("ALFA")
            Okna.Gdy_Otwarte(Of JK_Form_ListBox)(
                Sub(o)
                    o.ListBox.SelectedIndex = 0
                    Okna.Kliknij(o, "TSSL_Zamknij")
                End Sub)
            Assert.Equal(DialogResult.Cancel, f.ShowDialog())
        End Using
    End Sub

    ''' <summary>
    ''' With WlasneZapisywanieDanych the caller keeps the result itself (no settings database): the
    ''' user's ticks come back from Item_GetChecked.
    ''' </summary>
    <Fact>
    Public Sub CheckedListBox_hands_back_the_ticked_items()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_CheckedListBox With {.Form_Text = "Kolumny", .Pokaz_Przycisk_OK = True, .WlasneZapisywanieDanych = True}
            f.Item_Add("Numer", True)
            f.Item_Add("Data", False)
            f.Item_Add("Kwota", False)
            Okna.Gdy_Otwarte(Of JK_Form_CheckedListBox)(
                Sub(o)
                    o.CheckedListBox.SetItemChecked(0, False)
                    o.CheckedListBox.SetItemChecked(2, True)
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal({"Kwota"}, f.Item_GetChecked().Select(Function(i) CStr(i._Items)))
        End Using
    End Sub

    <Fact>
    Public Sub TreeView_hands_back_the_id_and_text_of_the_chosen_node()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_TreeView With {.Form_Text = "Grupy towarów", .Pokaz_Przycisk_OK = True}
            Dim korzen As TreeNode = f.TreeView1.Nodes.Add("1", "Wszystkie")
            f.Node_Add(korzen, "Napoje", "12", False)
            f.Node_Add(korzen, "Pieczywo", "13", False)
            Okna.Gdy_Otwarte(Of JK_Form_TreeView)(
                Sub(o)
                    o.TreeView1.SelectedNode = korzen.Nodes("13")
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.Equal(13, f.Wynik._ID)
            Assert.Equal("Pieczywo", f.Wynik._Tekst)
        End Using
    End Sub

#End Region

End Class
