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
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_Wprowadz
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
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_WprowadzMemo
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
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_Wprowadz_Data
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
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_Wprowadz_Liczba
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
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_Wprowadz_Lista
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
            Dim ok_bez_wyboru As Boolean = True
            Okna.Gdy_Otwarte(Of JK_Form_ListBox)(
                Sub(o)
                    ok_bez_wyboru = o.Button_OK.Enabled
                    o.ListBox.SelectedIndex = 1
                    Okna.Kliknij(o, "Button_OK")
                End Sub)
            Assert.Equal(DialogResult.OK, f.ShowDialog())
            Assert.False(ok_bez_wyboru)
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

    ''' <summary>
    ''' Ticks changed and the window closed without OK: the dialog asks whether to save; "Zapisz"
    ''' keeps the ticks with OK, "Nie zapisuj" leaves Cancel.
    ''' </summary>
    <Fact>
    Public Sub CheckedListBox_asks_to_save_changes_when_closed_without_OK()
        For Each przycisk In {"OK_Button", "NO_Button"}
            Using b = Okna.Bezpiecznik(), f As New JK_Form_CheckedListBox With {.WlasneZapisywanieDanych = True}
                f.Item_Add("Numer", False)
                f.Item_Add("Data", False)
                Dim pytanie As String = ""
                Okna.Gdy_Otwarte(Of JK_Form_CheckedListBox)(
                    Sub(o)
                        o.CheckedListBox.SetItemChecked(1, True)
                        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(
                            Sub(k)
                                pytanie = k.Label1.Text
                                Okna.Kliknij(k, przycisk)
                            End Sub)
                        Okna.Kliknij(o, "TSSL_Zamknij")
                    End Sub)
                Assert.Equal(If(przycisk = "OK_Button", DialogResult.OK, DialogResult.Cancel), f.ShowDialog())
                Assert.Contains("Wprowadzono zmiany, czy zapisać je?", pytanie)
                Assert.Equal({"Data"}, f.Item_GetChecked().Select(Function(i) CStr(i._Items)))
            End Using
        Next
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

#Region " Messages "

    ''' <summary>
    ''' Each of the three buttons gives its own answer: OK, Cancel (No) and the other button (Abort).
    ''' </summary>
    <Fact>
    Public Sub Komunikat_returns_the_button_the_user_clicked()
        Using b = Okna.Bezpiecznik()
            Dim tekst As String = ""
            Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(
                Sub(k)
                    tekst = k.Label1.Text
                    Okna.Kliknij(k, "Inne_Button")
                End Sub)
            Dim wynik = JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Pytanie, "", "||Zapisać zmiany?|Dokument jest otwarty",
                                     "Zapisz", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zapisz, "Nie zapisuj", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak,
                                     True, -1, DialogResult.OK, -1, "Pokaż", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            Assert.Equal(Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Inne, wynik)
            Assert.Equal(vbNewLine & vbNewLine & "Zapisać zmiany?" & vbNewLine & "Dokument jest otwarty", tekst)

            Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(k) Okna.Kliknij(k, "NO_Button"))
            Assert.Equal(Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Cancel,
                         JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Usunąć?", "Tak", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "Nie"))
        End Using
    End Sub

    ''' <summary>
    ''' A timed message does not wait for the user: the call returns at once and the window closes
    ''' itself when its time is up.
    ''' </summary>
    <Fact>
    Public Sub Komunikat_with_a_time_closes_itself()
        Using b = Okna.Bezpiecznik()
            Dim start As Date = Now
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Dodano nowe parametry!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK,
                         "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, 1)
            Dim okno As JK_Form_Komunikat = Application.OpenForms.OfType(Of JK_Form_Komunikat)().Single(Function(k) k.Visible)
            Assert.Equal("Okno zamknie się za: 1", okno.FlowLayoutPanel1.Controls("Label_Odswiez").Text)
            Do While Not okno.IsDisposed AndAlso (Now - start).TotalSeconds < 5
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.True(okno.IsDisposed)
            Assert.InRange((Now - start).TotalSeconds, 0.9, 5)
        End Using
    End Sub

    ''' <summary>
    ''' "Don't show again" on a message with an ID: later calls with that ID show nothing and give
    ''' the caller's default answer.
    ''' </summary>
    <Fact>
    Public Sub Komunikat_not_shown_again_gives_the_default_answer()
        Dim zapisane As Object = JK_Rejestry.Rejestr_Odczytaj("Pomijaj komunikaty nr", False)
        Try
            Using b = Okna.Bezpiecznik()
                Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(
                    Sub(k)
                        k.CheckBox_NiePokazujWiecej.Checked = True
                        Okna.Kliknij(k, "NO_Button")
                    End Sub)
                Assert.Equal(Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Cancel,
                             JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "Nowa wersja jest dostępna", "Pobierz", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK,
                                          "Później", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, 90417, DialogResult.OK))

                ' A window here would stay open until the fuse closes it, and the answer would differ.
                Assert.Equal(Module_Komunikat.JK_Komunikat_DialogResult_Enum.Button_Ok,
                             JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "Nowa wersja jest dostępna", "Pobierz", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK,
                                          "Później", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, 90417, DialogResult.OK))
            End Using
        Finally
            If IsNothing(zapisane) Then JK_Rejestry.Rejestr_Usun("Pomijaj komunikaty nr") Else JK_Rejestry.Rejestr_Zapisz("Pomijaj komunikaty nr", zapisane)
        End Try
    End Sub

#End Region

#Region " Registration "

    ''' <summary>
    ''' The registration window that Ustal_Connection shows: a NIP with a wrong check digit is
    ''' refused with a message, the correct one is stored with the company name.
    ''' </summary>
    <Fact>
    Public Sub Rejestracja_refuses_a_wrong_NIP_and_accepts_a_correct_one()
        Dim nip As Object = JK_Rejestry.Rejestr_Odczytaj("NIP", False)
        Dim nazwa As Object = JK_Rejestry.Rejestr_Odczytaj("Nazwa", False)
        JK_Rejestry.Rejestr_Usun("NIP")
        JK_Rejestry.Rejestr_Usun("Nazwa")
        Try
            Using b = Okna.Bezpiecznik(), f As New JK_Form_Rejestracja_Aplikacji
                Assert.False(f.JK_Czy_Aplikacja_Zarejestrowane())
                Dim komunikat As String = ""
                Dim po_zlym_nipie As Boolean = True
                Okna.Gdy_Otwarte(Of JK_Form_Rejestracja_Aplikacji)(
                    Sub(o)
                        o.TextBox_NIP.Text = "526-025-09-96"
                        o.TextBox_Nazwa.Text = "Piekarnia Sp. z o.o."
                        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(
                            Sub(k)
                                komunikat = k.Label1.Text
                                Okna.Kliknij(k, "OK_Button")
                            End Sub)
                        Okna.Kliknij(o, "Button_Zarejestruj")
                        po_zlym_nipie = o.JK_Czy_Aplikacja_Zarejestrowane() OrElse Not o.Visible
                        o.TextBox_NIP.Text = "526-025-09-95"
                        Okna.Kliknij(o, "Button_Zarejestruj")
                    End Sub)
                Assert.Equal(DialogResult.OK, f.ShowDialog())
                Assert.Contains("NIP nie jest poprawny", komunikat)
                Assert.False(po_zlym_nipie)
                Assert.True(f.JK_Czy_Aplikacja_Zarejestrowane())
                Assert.Equal("5260250995", JK_Rejestry.Rejestr_Odczytaj("NIP", False))
                Assert.Equal("Piekarnia Sp. z o.o.", JK_Rejestry.Rejestr_Odczytaj("Nazwa", False))
            End Using
        Finally
            If IsNothing(nip) Then JK_Rejestry.Rejestr_Usun("NIP") Else JK_Rejestry.Rejestr_Zapisz("NIP", nip)
            If IsNothing(nazwa) Then JK_Rejestry.Rejestr_Usun("Nazwa") Else JK_Rejestry.Rejestr_Zapisz("Nazwa", nazwa)
        End Try
    End Sub

#End Region

#Region " Status windows "

    ''' <summary>
    ''' The codes of Form_Status_Dodaj_Opis: #C counts an error, #P a warning, both keep the last
    ''' message; the summary under the list shows the counts. OK only hides the window, which keeps
    ''' its messages for the next call.
    ''' </summary>
    <Fact>
    Public Sub Status_counts_errors_and_warnings_from_the_message_codes()
        Dim bledow As Integer = Module_Form_Status.Form_Status_Bledow
        Dim ostrzezen As Integer = Module_Form_Status.Form_Status_Ostrzezen
        Dim blad As Boolean = Module_Form_Status.Form_Status_Status_Blad
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo()
            Try
                Form_Status_Dodaj_Opis("#SImport faktur")
                Dim okno As JK_Form_Status = Module_Form_Status.Form_Status_Okno
                Assert.True(okno.Visible)
                Assert.Equal("", Module_Form_Status.Form_Status_Ostatni_Komunikat)

                Form_Status_Dodaj_Opis("#PFV/2: brak NIP|pominięto kontrahenta")
                Assert.Equal("FV/2: brak NIP|pominięto kontrahenta", Module_Form_Status.Form_Status_Ostatni_Komunikat)
                Assert.Equal(ostrzezen + 1, Module_Form_Status.Form_Status_Ostrzezen)
                Assert.Contains("Ostrzeżeń: 1 ;   Błędów: 0", okno.TSL_StatusBledow.Text)

                Form_Status_Dodaj_Opis("#CNie zapisano dokumentu", False, "FV/3")
                Assert.Equal(bledow + 1, Module_Form_Status.Form_Status_Bledow)
                Assert.True(Module_Form_Status.Form_Status_Status_Blad)
                Assert.Contains("Ostrzeżeń: 1 ;   Błędów: 1", okno.TSL_StatusBledow.Text)
                Assert.Equal(Color.Red, okno.TSL_StatusBledow.ForeColor)
                Dim linie = okno.LV_Opis.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToList()
                Assert.Equal({"Import faktur", "FV/2: brak NIP", "pominięto kontrahenta", "FV/3", "Nie zapisano dokumentu"}, linie.Skip(linie.Count - 5))
                Assert.Equal(Color.Red, okno.LV_Opis.Items(okno.LV_Opis.Items.Count - 1).ForeColor)

                Okna.Kliknij(okno, "TSB_Ok")
                Assert.False(okno.Visible)
                Form_Status_Dodaj_Opis("#ZZapisano 2 dokumenty", True)
                Assert.Same(okno, Module_Form_Status.Form_Status_Okno)
                Assert.True(okno.Visible)
                Assert.False(okno.LV_Opis.Visible)
                Assert.Equal("Zapisano 2 dokumenty", okno.TSL_Status.Text)
                Assert.Equal("", Module_Form_Status.Form_Status_Ostatni_Komunikat)
            Finally
                If Not IsNothing(Module_Form_Status.Form_Status_Okno) Then Module_Form_Status.Form_Status_Okno.Close()
                Module_Form_Status.Form_Status_Bledow = bledow
                Module_Form_Status.Form_Status_Ostrzezen = ostrzezen
                Module_Form_Status.Form_Status_Status_Blad = blad
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Messages nest under the current one; an error colours its ancestors up to the root, and the
    ''' radio buttons filter the tree to errors or warnings.
    ''' </summary>
    <Fact>
    Public Sub StatusTree_nests_messages_and_filters_errors_and_warnings()
        ' A program without a database: the messages are numbered and kept by this run.
        Dim sql As Boolean = Module_JK_Tabele._Czy_Jest_SQL
        Module_JK_Tabele._Czy_Jest_SQL = False
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo()
            Try
                Dim import_ = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "Import faktur", JK_TreeView._TN_Poziom.Top_of_Top, 0, JK_Funkcje_Graficzne._TN_Image.Puste, False, JK_Funkcje_Graficzne._Tlo.Bialy)
                Dim fv1 = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, "FV/1", JK_TreeView._TN_Poziom.Current_Node, 0, JK_Funkcje_Graficzne._TN_Image.Puste, False, JK_Funkcje_Graficzne._Tlo.Bialy)
                Dim blad = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, "Brak kontrahenta", JK_TreeView._TN_Poziom.Current_Node, 0, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_current)
                Dim uwaga = Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, "Brak NIP", JK_TreeView._TN_Poziom.Parent_of_current, 0, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy)

                Dim okno As JK_Form_StatusTree = Module_Form_StatusTree.Form_StatusTree_Okno
                Assert.True(okno.Visible)
                Dim wezel = Function(id As Integer) okno.TreeView1.Nodes.Find(id.ToString, True).FirstOrDefault()
                Assert.Same(wezel(import_), wezel(fv1).Parent)
                Assert.Same(wezel(fv1), wezel(blad).Parent)
                Assert.Same(wezel(fv1), wezel(uwaga).Parent)
                Assert.Equal(Color.OrangeRed, wezel(import_).BackColor)
                Assert.Equal(Color.OrangeRed, wezel(fv1).BackColor)

                okno.RB_Bledy.Checked = True
                Assert.NotNull(wezel(blad))
                Assert.NotNull(wezel(fv1))
                Assert.Null(wezel(uwaga))

                okno.RB_Ostrzezenia.Checked = True
                Assert.Null(wezel(blad))
                Assert.NotNull(wezel(uwaga))

                okno.RB_Wszystko.Checked = True
                Form_StatusTree_Opis_Zmien(JK_TreeView._TN_Status.Normalny, "NIP uzupełniony", JK_TreeView._TN_Poziom.Specific_Node, uwaga, JK_Funkcje_Graficzne._TN_Image.OK, False, JK_Funkcje_Graficzne._Tlo.Zielony)
                Assert.EndsWith("] NIP uzupełniony", wezel(uwaga).Text)
                Assert.Equal(Color.YellowGreen, wezel(uwaga).BackColor)
                Assert.Same(wezel(fv1), wezel(uwaga).Parent)
            Finally
                If Not IsNothing(Module_Form_StatusTree.Form_StatusTree_Okno) Then Module_Form_StatusTree.Form_StatusTree_Okno.Close()
                Module_JK_Tabele._Czy_Jest_SQL = sql
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' JK_Form_Status_Local writes each message to this run's log file; a message with a header
    ''' goes under the message of that text, also after a reload, and the error and warning
    ''' filters, alone or together, rebuild the tree from the file.
    ''' </summary>
    <Fact>
    Public Sub Status_Local_logs_to_the_file_and_filters_errors_from_it()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "LOG_" & Guid.NewGuid.ToString("N"))
        Dim sciezka As Object = JK_Rejestry.Rejestr_Odczytaj("Ścieżka do plików LOG", False)
        Dim identyfikator As String = Module_Form_Status.STAT_Identyfikator
        Dim bledow As Integer = Module_Form_Status.Form_Status_Bledow
        Dim ostrzezen As Integer = Module_Form_Status.Form_Status_Ostrzezen
        Dim blad As Boolean = Module_Form_Status.Form_Status_Status_Blad
        JK_Rejestry.Rejestr_Zapisz("Ścieżka do plików LOG", folder)
        Module_Form_Status.STAT_Identyfikator = "test_" & Guid.NewGuid.ToString("N")
        Try
            Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), f As New JK_Form_Status_Local
                f.Show()
                Dim import_ = f.ZapiszKomunikatDoPlikuTekstowego("#SImport faktur", "")
                Dim brak = f.ZapiszKomunikatDoPlikuTekstowego("#CBrak kontrahenta FV/1", "Import faktur")
                Dim nip = f.ZapiszKomunikatDoPlikuTekstowego("#PFV/2 bez NIP", "Import faktur")
                Application.DoEvents()
                Assert.Equal(import_ + 1, brak)
                Assert.Equal(bledow + 1, Module_Form_Status.Form_Status_Bledow)
                Assert.Equal("FV/2 bez NIP", Module_Form_Status.Form_Status_Ostatni_Komunikat)
                Dim grupa As TreeNode = f.TreeView1.Nodes.Find(import_.ToString, False).Single()
                Assert.Equal({brak.ToString, nip.ToString}, grupa.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name))

                Dim plik As String = JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_SciezkaPlikuLogu
                Dim start As Date = Now
                Do Until IO.File.Exists(plik) AndAlso IO.File.ReadAllLines(plik).Length = 3 OrElse (Now - start).TotalSeconds > 5
                    Threading.Thread.Sleep(50)
                Loop
                Assert.StartsWith(folder, plik)
                Assert.Equal(3, IO.File.ReadAllLines(plik).Length)

                f.CheckBox_PokazBledy.Checked = True
                Dim pokazane = f.TreeView1.Nodes.Find(import_.ToString, False).Single()
                Assert.Equal({brak.ToString}, pokazane.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name))
                Assert.EndsWith("] Brak kontrahenta FV/1", pokazane.Nodes(0).Text)
                Assert.Equal(1, Module_Form_Status.Form_Status_Bledow)
                Assert.Equal(1, Module_Form_Status.Form_Status_Ostrzezen)

                ' Unchecking errors leaves warnings only; showing the list again keeps errors and
                ' warnings both.
                Dim nazwy = Function() f.TreeView1.Nodes.Find(import_.ToString, False).Single().Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name)
                f.CheckBox_PokazOstrzezenia.Checked = True
                f.CheckBox_PokazBledy.Checked = False
                Assert.Equal({nip.ToString}, nazwy())
                f.CheckBox_PokazBledy.Checked = True
                Okna.Kliknij(f, "Button_Ukryj_Pokaz") : Okna.Kliknij(f, "Button_Ukryj_Pokaz")
                Assert.Equal({brak.ToString, nip.ToString}, nazwy())
                Okna.Kliknij(f, "Button_Ukryj_Pokaz") : Okna.Kliknij(f, "Button_pokazListe")
                Assert.Equal({brak.ToString, nip.ToString}, nazwy())
                ' A message logged after the reload goes under the reloaded message of its header.
                Dim brak3 = f.ZapiszKomunikatDoPlikuTekstowego("#CBrak kontrahenta FV/3", "Import faktur")
                Application.DoEvents()
                Assert.Equal(import_.ToString, f.TreeView1.Nodes.Find(brak3.ToString, True).Single().Parent?.Name)

                f.Close()
            End Using
        Finally
            Module_Form_Status.STAT_Identyfikator = identyfikator
            Module_Form_Status.Form_Status_Bledow = bledow
            Module_Form_Status.Form_Status_Ostrzezen = ostrzezen
            Module_Form_Status.Form_Status_Status_Blad = blad
            If IsNothing(sciezka) Then JK_Rejestry.Rejestr_Usun("Ścieżka do plików LOG") Else JK_Rejestry.Rejestr_Zapisz("Ścieżka do plików LOG", sciezka)
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>
    ''' Aktualizuj_Status marks a message done; rebuilding the tree from the log (as the filters do)
    ''' keeps the updated message in its group, also for a group whose text has line breaks or
    ''' square brackets. The next run's ID counter starts above every ID in the log.
    ''' </summary>
    <Fact>
    Public Sub Status_Local_keeps_an_updated_message_in_its_group_after_reloading()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "LOG_" & Guid.NewGuid.ToString("N"))
        Dim sciezka As Object = JK_Rejestry.Rejestr_Odczytaj("Ścieżka do plików LOG", False)
        Dim identyfikator As String = Module_Form_Status.STAT_Identyfikator
        JK_Rejestry.Rejestr_Zapisz("Ścieżka do plików LOG", folder)
        Module_Form_Status.STAT_Identyfikator = "test_" & Guid.NewGuid.ToString("N")
        Try
            ' A log line the reload cannot read shows a message box; closing it lets the test fail, not hang.
            Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo(), m = Okna.Zawsze_Gdy_Otwarte(Of Form)(Sub(o) If o.GetType().Name = "MessageBoxForm" Then o.Close()),
                  f As New JK_Form_Status_Local
                f.Show()
                Dim import_ = f.ZapiszKomunikatDoPlikuTekstowego("#SImport faktur", "")
                Dim zapis = f.ZapiszKomunikatDoPlikuTekstowego("#SZapisuję FV/1", "Import faktur")
                Application.DoEvents()
                f.Aktualizuj_Status(zapis, "Zapisano FV/1")
                Assert.Equal(3, CInt(f.TreeView1.Nodes.Find(zapis.ToString, True).Single().Tag))
                Dim eksport = f.ZapiszKomunikatDoPlikuTekstowego("#SEksport" & Environment.NewLine & "FV/1", "")
                Dim wyslano = f.ZapiszKomunikatDoPlikuTekstowego("#ZWysłano FV/1", "Eksport" & Environment.NewLine & "FV/1")

                Dim plik As String = JK_Form_Status_Local_Module.JK_Form_Status_Local_Module_SciezkaPlikuLogu
                Dim start As Date = Now
                Do Until IO.File.Exists(plik) AndAlso IO.File.ReadAllLines(plik).Length = 5 OrElse (Now - start).TotalSeconds > 5
                    Threading.Thread.Sleep(50)
                Loop
                f.CheckBox_PokazBledy.Checked = True
                f.CheckBox_PokazAll.Checked = True

                Dim wezel As TreeNode = f.TreeView1.Nodes.Find(zapis.ToString, True).Single()
                Assert.EndsWith("] Zapisano FV/1", wezel.Text)
                Assert.NotNull(wezel.Parent)
                Assert.Equal(import_.ToString, wezel.Parent.Name)
                Dim wyslane As TreeNode = f.TreeView1.Nodes.Find(wyslano.ToString, True).Single()
                Assert.Equal(eksport.ToString, wyslane.Parent.Name)
                Assert.EndsWith("] Eksport" & Environment.NewLine & "FV/1", wyslane.Parent.Text)

                ' A message in square brackets, and a message under it, can be updated; update lines
                ' ending the log do not take the next run's ID counter back to an ID in use.
                Dim fv3 = f.ZapiszKomunikatDoPlikuTekstowego("#S[FV/3]", "")
                Dim zapis3 = f.ZapiszKomunikatDoPlikuTekstowego("#SZapisuję FV/3", "[FV/3]")
                Application.DoEvents()
                f.Aktualizuj_Status(zapis3, "Zapisano FV/3")
                f.Aktualizuj_Status(fv3, "[FV/3] zapisana")
                Assert.EndsWith("] [FV/3] zapisana", f.TreeView1.Nodes.Find(fv3.ToString, True).Single().Text)
                UpdateTests.Czekaj(Function() IO.File.ReadAllLines(plik).Length = 9)
                Assert.Equal(zapis3, f.PobierzOstatnieUzyteIDZPliku(plik))
                f.Close()
            End Using
        Finally
            Module_Form_Status.STAT_Identyfikator = identyfikator
            If IsNothing(sciezka) Then JK_Rejestry.Rejestr_Usun("Ścieżka do plików LOG") Else JK_Rejestry.Rejestr_Zapisz("Ścieżka do plików LOG", sciezka)
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        End Try
    End Sub

#End Region

#Region " Photo compression "

    Private Shared Sub Zapisz_Zdjecie(plik As String, szerokosc As Integer, wysokosc As Integer, format As Imaging.ImageFormat)
        Dim los As New Random(7)
        Using bmp As New Bitmap(szerokosc, wysokosc), g As Graphics = Graphics.FromImage(bmp)
            For i As Integer = 1 To 60
                Using pedzel As New SolidBrush(Color.FromArgb(los.Next(256), los.Next(256), los.Next(256)))
                    g.FillEllipse(pedzel, los.Next(szerokosc), los.Next(wysokosc), los.Next(50, 300), los.Next(50, 300))
                End Using
            Next
            For i As Integer = 1 To szerokosc * wysokosc \ 8
                bmp.SetPixel(los.Next(szerokosc), los.Next(wysokosc), Color.FromArgb(los.Next(256), los.Next(256), los.Next(256)))
            Next
            bmp.Save(plik, format)
        End Using
    End Sub

    ''' <summary>
    ''' Every photo of a folder is shrunk until it fits the byte limit and saved to the target
    ''' folder as "_name.EXT", PNG staying PNG and JPEG staying JPEG, with the proportions kept.
    ''' </summary>
    <Fact>
    Public Sub KomprsjaZdjec_shrinks_the_photos_of_a_folder_below_the_byte_limit()
        Dim zrodlo As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zdjecia_" & Guid.NewGuid.ToString("N")) & IO.Path.DirectorySeparatorChar
        Dim cel As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zdjecia_mniejsze_" & Guid.NewGuid.ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(zrodlo)
        IO.Directory.CreateDirectory(cel)
        Zapisz_Zdjecie(zrodlo & "dom.jpg", 1200, 900, Imaging.ImageFormat.Jpeg)
        Zapisz_Zdjecie(zrodlo & "ogrod.jpg", 900, 1200, Imaging.ImageFormat.Jpeg)
        Zapisz_Zdjecie(zrodlo & "plan.png", 800, 600, Imaging.ImageFormat.Png)
        Const limit As Integer = 60000
        JK_Form_KomprsjaZdjec_Module.GenerujZdjecia_BLAD = False
        Try
            Using b = Okna.Bezpiecznik(30000)
                For Each plik As String In IO.Directory.GetFiles(zrodlo)
                    Assert.True(New IO.FileInfo(plik).Length > limit)
                    JK_Kompresuj_Zdjecie(zrodlo, IO.Path.GetFileName(plik), cel, CInt(New IO.FileInfo(plik).Length), limit, 10)
                Next
            End Using
            Assert.False(JK_Form_KomprsjaZdjec_Module.GenerujZdjecia_BLAD)
            Assert.Equal({"_dom.JPG", "_ogrod.JPG", "_plan.PNG"}, IO.Directory.GetFiles(cel).Select(Function(p) IO.Path.GetFileName(p)).OrderBy(Function(n) n))
            For Each para In {({"dom.jpg", "_dom.JPG"}), ({"ogrod.jpg", "_ogrod.JPG"}), ({"plan.png", "_plan.PNG"})}
                Using przed As Image = Image.FromFile(zrodlo & para(0)), po As Image = Image.FromFile(cel & para(1))
                    Assert.True(New IO.FileInfo(cel & para(1)).Length <= limit, para(1))
                    Assert.True(po.Width < przed.Width AndAlso po.Height < przed.Height, para(1))
                    Assert.Equal(przed.Width / przed.Height, po.Width / po.Height, 0.02)
                    Assert.Equal(If(para(0).EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg), po.RawFormat)
                End Using
            Next
        Finally
            If Not IsNothing(Module_Form_Status.Form_Status_Okno) Then Module_Form_Status.Form_Status_Okno.Close()
            IO.Directory.Delete(zrodlo, True)
            IO.Directory.Delete(cel, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shrinking to dimensions stops when both sides fit the box, or when one does if only one has
    ''' to.
    ''' </summary>
    <Fact>
    Public Sub KomprsjaZdjec_shrinks_a_photo_to_fit_the_given_size()
        Dim zrodlo As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zdjecia_" & Guid.NewGuid.ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(zrodlo)
        Zapisz_Zdjecie(zrodlo & "dom.jpg", 1000, 800, Imaging.ImageFormat.Jpeg)
        Try
            Using b = Okna.Bezpiecznik(30000)
                JK_Kompresuj_Zdjecie_Do_Wymiarow(zrodlo, "dom.jpg", zrodlo & "oba", 0, 800, 700, True, 10)
                JK_Kompresuj_Zdjecie_Do_Wymiarow(zrodlo, "dom.jpg", zrodlo & "jeden", 0, 800, 700, False, 10)
            End Using
            Using oba As Image = Image.FromFile(zrodlo & "oba_dom.JPG"), jeden As Image = Image.FromFile(zrodlo & "jeden_dom.JPG")
                Assert.True(oba.Width <= 800 AndAlso oba.Height <= 700, oba.Size.ToString)
                Assert.True(oba.Width > 800 * 0.9 OrElse oba.Height > 700 * 0.9, oba.Size.ToString)
                Assert.True(jeden.Width <= 800 OrElse jeden.Height <= 700, jeden.Size.ToString)
                Assert.True(jeden.Width > oba.Width, jeden.Size.ToString)
            End Using
        Finally
            If Not IsNothing(Module_Form_Status.Form_Status_Okno) Then Module_Form_Status.Form_Status_Okno.Close()
            IO.Directory.Delete(zrodlo, True)
        End Try
    End Sub

    ''' <summary>
    ''' A shrunk photo that can't be written to the target folder is reported as an error.
    ''' </summary>
    <Fact>
    Public Sub KomprsjaZdjec_reports_a_photo_it_cannot_save()
        Dim zrodlo As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zdjecia_" & Guid.NewGuid.ToString("N")) & IO.Path.DirectorySeparatorChar
        IO.Directory.CreateDirectory(zrodlo)
        Zapisz_Zdjecie(zrodlo & "dom.jpg", 400, 300, Imaging.ImageFormat.Jpeg)
        JK_Form_KomprsjaZdjec_Module.GenerujZdjecia_BLAD = False
        Try
            Using b = Okna.Bezpiecznik(30000)
                JK_Kompresuj_Zdjecie(zrodlo, "dom.jpg", zrodlo & "brak" & IO.Path.DirectorySeparatorChar, 0, 10000000, 10)
            End Using
            Assert.True(JK_Form_KomprsjaZdjec_Module.GenerujZdjecia_BLAD)
        Finally
            If Not IsNothing(Module_Form_Status.Form_Status_Okno) Then Module_Form_Status.Form_Status_Okno.Close()
            IO.Directory.Delete(zrodlo, True)
        End Try
    End Sub

#End Region

#Region " Help, author and small windows "

    ''' <summary>
    ''' Pokaz_Pomoc_flat opens the help window (not another form) and tells when the help file
    ''' next to the program is missing.
    ''' </summary>
    <Fact>
    Public Sub Pomoc_flat_shows_the_help_window()
        Using b = Okna.Bezpiecznik(), d = Okna.Zamykaj_Okno_Demo()
            Dim przed = Application.OpenForms.OfType(Of JK_Form_Pomoc)().ToList()
            Pokaz_Pomoc_flat("Pomoc.rtf")
            Dim pomoc As JK_Form_Pomoc = Application.OpenForms.OfType(Of JK_Form_Pomoc)().Except(przed).Single()
            Try
                Assert.True(pomoc.Visible)
                Assert.StartsWith("Brak pliku pomocy!", pomoc.RichTextBox1.Text)
                Assert.EndsWith("_Pomoc.rtf", pomoc.RichTextBox1.Text)
            Finally
                pomoc.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The author label in the title strip of every Form_Pusta window opens the small author
    ''' window, which the user closes.
    ''' </summary>
    <Fact>
    Public Sub AutorMini_opens_from_the_title_strip_and_closes()
        Using b = Okna.Bezpiecznik(), f As New JK_Form_ListBox
            Dim tytul As String = Nothing
            Okna.Gdy_Otwarte(Of JK_Form_ListBox)(
                Sub(o)
                    Okna.Gdy_Otwarte(Of JK_Form_AutorMini)(
                        Sub(a)
                            tytul = a.Text
                            Okna.Kliknij(a, "Button1")
                        End Sub)
                    Okna.Kliknij(o, "TSSL_Autor")
                    Okna.Kliknij(o, "TSSL_Zamknij")
                End Sub)
            Assert.Equal(DialogResult.Cancel, f.ShowDialog())
            Assert.Equal(JK_Form_Autor_Text, tytul)
            Assert.Empty(Application.OpenForms.OfType(Of JK_Form_AutorMini)())
        End Using
    End Sub

    ''' <summary>
    ''' The table update window collects the steps, the newest selected; after it is closed the next
    ''' step opens a new one.
    ''' </summary>
    <Fact>
    Public Sub Aktualizacja_Tabel_lists_the_steps_and_reopens_after_closing()
        Using b = Okna.Bezpiecznik()
            Try
                JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli CFG...")
                JK_Form_Aktualizacja_Tabel_AddInfo("Zakończono aktualizację tabeli CFG.")
                Dim okno As JK_Form_Aktualizacja_Tabel = JK_Form_Aktualizacja_Tabel_Form
                Assert.True(okno.Visible)
                Assert.Equal("Aktualizacja tabel SQL", okno.TSSL_Label_Tytul.Text)
                Assert.Equal("Zakończono aktualizację tabeli CFG.", okno.ListBox_Tabele.SelectedItem)

                JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
                Assert.True(okno.IsDisposed)
                JK_Form_Aktualizacja_Tabel_AddInfo("Aktualizacja tabeli STAT...", True)
                Assert.NotSame(okno, JK_Form_Aktualizacja_Tabel_Form)
                Assert.False(JK_Form_Aktualizacja_Tabel_Form.Visible)
                Assert.Equal({"Aktualizacja tabeli STAT..."}, JK_Form_Aktualizacja_Tabel_Form.ListBox_Tabele.Items.Cast(Of String)())
            Finally
                JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
            End Try
        End Using
    End Sub

#End Region

#Region " Wait and progress "

    ''' <summary>
    ''' The wait window stands centred on its owner while the job runs, shows the new text and hides
    ''' at the end; the same window serves the next job.
    ''' </summary>
    <Fact>
    Public Sub Wait_shows_centred_on_the_owner_and_hides()
        Using b = Okna.Bezpiecznik(), wlasciciel As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(100, 80, 600, 400)}, czekaj As New JK_Wait
            wlasciciel.Show()
            czekaj.Pokaz("czekaj...", FormStartPosition.CenterParent, wlasciciel)
            Assert.True(czekaj.Visible)
            Assert.Same(wlasciciel, czekaj.Owner)
            Assert.Equal(New Point(100 + (600 - czekaj.Width) \ 2, 80 + (400 - czekaj.Height) \ 2), czekaj.Location)
            czekaj.Ustaw_Tekst("Pobieranie: 40 %")
            Assert.Equal("Pobieranie: 40 %", czekaj.Label.Text)
            czekaj.Ukryj()
            Assert.False(czekaj.Visible)
            czekaj.Pokaz("czekaj...", FormStartPosition.CenterParent, wlasciciel)
            Assert.True(czekaj.Visible)
            czekaj.Ukryj()
            wlasciciel.Close()
        End Using
    End Sub

    ''' <summary>
    ''' JK_Progres_Pokaz_Center_Form centres the progress window on the calling form and keeps it
    ''' repainting from its worker; JK_Progres_Ukryj stops the worker and closes it, and a second call
    ''' on the error path does nothing.
    ''' </summary>
    <Fact>
    Public Sub Progress_shows_over_the_calling_form_and_hides()
        Using b = Okna.Bezpiecznik(), forma As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(50, 40, 800, 500)}
            forma.Show()
            Dim postep As New JK_Progress
            JK_Progres_Pokaz_Center_Form(forma, postep)
            Assert.True(postep.Visible)
            Assert.Equal(New Point(50 + (800 - postep.Width) \ 2, 40 + (500 - postep.Height) \ 2), postep.Location)
            Assert.True(postep.BackgroundWorker1.IsBusy)

            JK_Progres_Ukryj(postep)
            Assert.True(postep.IsDisposed)
            Dim start As Date = Now
            Do While postep.BackgroundWorker1.IsBusy AndAlso (Now - start).TotalSeconds < 3
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            Assert.False(postep.BackgroundWorker1.IsBusy)
            JK_Progres_Ukryj(postep)
            forma.Close()
        End Using
    End Sub

#End Region

End Class
