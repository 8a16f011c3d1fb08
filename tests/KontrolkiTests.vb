Imports FenmeRia

''' <summary>
''' The program's own controls: what each adds over the WinForms control it is built from.
''' </summary>
Public Class KontrolkiTests
    Implements IDisposable

    Private ReadOnly _Okno_Demo As IDisposable = Okna.Zamykaj_Zawsze(Of JK_Form_Autor)("Button1")
    Private ReadOnly _Okno As New Form With {.Name = "Form_Test_Kontrolki", .Size = New Size(500, 400), .StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}

    Public Sub Dispose() Implements IDisposable.Dispose
        _Okno.Dispose()
        _Okno_Demo.Dispose()
    End Sub

    ''' <summary>Places the control on the test window and shows it.</summary>
    Private Function Pokaz(Of T As Control)(c As T) As T
        _Okno.Controls.Add(c)
        If Not _Okno.Visible Then _Okno.Show()
        Application.DoEvents()
        Return c
    End Function

    <Fact>
    Public Sub JK_TextBox_checks_required_and_email_values_and_filters_keys_of_number_fields()
        Dim t = Pokaz(New JK_TextBox With {.Czy_Wartosc_Wymagana = True, .Text_Typ_Email = True})
        Assert.False(t.Validated_OK)
        t.TextBox.Text = "adam@firma.pl"
        Assert.True(t.Validated_OK)
        Assert.Equal("adam@firma.pl", t.Text)
        t.TextBox.Text = "adam(at)firma"
        Assert.False(t.Validated_OK)

        Dim n = Pokaz(New JK_TextBox With {.Typ_TextBox = JK_TextBox.Typ_TextBox_ENUM.Liczba_Bez_Przecinka_Dodatnia})
        Dim klawisz = Function(k As Keys) As Boolean
                          Dim e As New KeyEventArgs(k)
                          GridTests.Zdarzenie(n.TextBox, "OnKeyDown", e)
                          Return e.SuppressKeyPress
                      End Function
        Assert.False(klawisz(Keys.D5))
        Assert.True(klawisz(Keys.A))
        Assert.True(klawisz(Keys.OemMinus))
        Assert.False(klawisz(Keys.Back))
    End Sub

    <Fact>
    Public Sub JK_CheckBoxList_ticks_items_by_text_and_reports_the_ticks_when_left()
        Dim c = Pokaz(New JK_CheckBoxList)
        ' (Mono's ListBox refuses a DataSource while SelectionMode is None, see README.)
        c.CheckedListBox.Items.Clear()
        c.CheckedListBox.Items.AddRange({"A", "B", "C"})
        c.AktualneZaznaczone_ByDisplajText = New List(Of String) From {"C", "A"}
        Assert.Equal({"A", "C"}, c.CheckedListBox.CheckedItems.Cast(Of String))
        c.CheckedListBox.SetItemChecked(0, False)
        GridTests.Zdarzenie(c.CheckedListBox, "OnLostFocus", EventArgs.Empty)
        Assert.Equal({"C"}, c.AktualneZaznaczone_ByDisplajText)
        Assert.Equal({2}, c.AktualneZaznaczone_ByIndex)
    End Sub

    <Fact>
    Public Sub JK_CheckBoxList_OK_Zamknij_gives_the_ticked_items_and_takes_Enter_as_OK()
        Dim c = Pokaz(New JK_CheckBoxList_OK_Zamknij)
        c.Item_AddRange({New JK_CheckBoxList_OK_Zamknij._Item_Class With {._Items = "jeden", ._Checked = True},
                         New JK_CheckBoxList_OK_Zamknij._Item_Class With {._Items = "dwa", ._Checked = False}})
        c.Item_Add("trzy", True)
        Assert.Equal({"jeden", "trzy"}, c.Item_GetChecked().Select(Function(i) CStr(i._Items)))
        ' Enter confirms the list (the host enables OK).
        c.Button_OK.Enabled = True
        GridTests.Zdarzenie(c.CheckedListBox, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(2, c.Item_GetChecked().Length)
    End Sub

    <Fact>
    Public Sub JK_NumericUpDown_steps_with_its_buttons_within_the_limits_and_shows_the_number_formatted()
        Dim n = Pokaz(New JK_NumericUpDown With {.Minimum = 0, .Maximum = 2000, .DecimalPlaces = 2, .EditMode = True})
        n.Value = 1998.5
        Okna.Kliknij(_Okno, "Button_Plus")
        Assert.Equal(1999.5, n.Value)
        Okna.Kliknij(_Okno, "Button_Plus")
        Assert.Equal(2000.0, n.Value)
        Assert.False(n.Controls.Find("Button_Plus", True)(0).Enabled)
        Okna.Kliknij(_Okno, "Button_Minus")
        Assert.Equal(1999.0, n.Value)
        Assert.Equal(Format(1999.0, "### ### ### ##0.00"), n.Controls.Find("Label1", True)(0).Text)
    End Sub

    <Fact>
    Public Sub JK_RB_in_the_same_parent_act_as_one_group()
        Dim p = Pokaz(New Panel With {.Dock = DockStyle.Fill})
        Dim a As New JK_RB With {.Name = "RB_A", .RB_Text = "A"}
        Dim b As New JK_RB With {.Name = "RB_B", .RB_Text = "B", .Top = 40}
        p.Controls.AddRange({a, b})
        a.RB_Checked = True
        ' A click anywhere in B's frame picks B.
        GridTests.Zdarzenie(b.Panel1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        Assert.True(b.RB_Checked)
        Assert.False(a.RB_Checked)
    End Sub

    <Fact>
    Public Sub JK_TabControl_shows_the_clicked_page_and_moves_off_a_page_being_hidden()
        Dim t = Pokaz(New JK_TabControl With {.Dock = DockStyle.Fill})
        Assert.Equal(1, t.JK_TabControl_Page_Add("Druga"))
        Assert.Equal(2, t.JK_TabControl_Page_Add("Trzecia"))
        Assert.Equal(3, t.JK_TabControl_TabPages.Count)
        Dim druga = t.JK_TabControl_TabPages(1)
        druga.RadioButton.PerformClick()
        Assert.True(druga.Panel.Visible)
        Assert.False(t.JK_TabControl_TabPages(0).Panel.Visible)
        ' A repaint of part of the page draws the border on the page's edge only.
        Using bmp As New Bitmap(druga.Panel.Width, druga.Panel.Height), g = Graphics.FromImage(bmp)
            t.GetType().GetMethod("Panel_Paint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(t, {druga.Panel, New PaintEventArgs(g, New Rectangle(50, 50, 20, 20))})
            Assert.NotEqual(Color.Blue.ToArgb, bmp.GetPixel(50, 60).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(0, 60).ToArgb)
        End Using
        t.JK_TabControl_Page_Visibled(1, False)
        Assert.False(druga.RadioButton.Visible)
        Assert.False(druga.RadioButton.Checked)
        Assert.True(t.JK_TabControl_TabPages(0).RadioButton.Checked OrElse t.JK_TabControl_TabPages(2).RadioButton.Checked)
        ' The page checked in its place shows its panel, and the hidden page's panel goes.
        Assert.False(druga.Panel.Visible)
        Assert.True(t.JK_TabControl_TabPages.Single(Function(p) p.RadioButton.Checked).Panel.Visible)
        ' A page chosen from code shows its panel in place of the one shown before.
        t.JK_TabControl_Page_Select(2)
        Assert.True(t.JK_TabControl_TabPages(2).Panel.Visible)
        Assert.False(t.JK_TabControl_TabPages(0).Panel.Visible)
    End Sub

    ''' <summary>Stands for the window that owns a JK_Panel and takes its messages.</summary>
    Public Class Wlasciciel
        Public Klikniety As String = ""
        Public Sub JK_Panel_Button_Klik(sender As Object, e As EventArgs)
            Klikniety = CType(sender, Button).Name
        End Sub
    End Class

    <Fact>
    Public Sub JK_Panel_folds_up_and_passes_its_button_clicks_to_the_owner()
        Dim w As New Wlasciciel
        Dim p = Pokaz(New JK_Panel With {.JK_Panel_Wolajacy = w, .JK_Panel_Buttons_Count = 2})
        p.JK_Panel_Button2.Enabled = True
        Okna.Kliknij(_Okno, "JK_Panel_Button2")
        Assert.Equal("JK_Panel_Button2", w.Klikniety)
        p.JK_Panel_Button_Zwin_Rozwin.Tag = 1
        p.JK_Panel_Button_Zwin_Rozwin.PerformClick()
        Assert.Equal(20, p.Height)
        p.JK_Panel_Button_Zwin_Rozwin.PerformClick()
        Assert.Equal(31 + 2 * 40, p.Height)
        ' A click on a check box cell of its list ticks it.
        Dim r = p.DataGridView.Rows.Add(False)
        GridTests.Zdarzenie(p.DataGridView, "OnCellClick", New DataGridViewCellEventArgs(0, r))
        Assert.Equal(True, p.DataGridView.Rows(r).Cells(0).Value)
    End Sub

    <Fact>
    Public Sub JK_Panel_stays_folded_when_shown_again_and_takes_a_click_on_a_row_header()
        Dim p = Pokaz(New JK_Panel With {.JK_Panel_Buttons_Count = 2})
        p.JK_Panel_Button_Zwin_Rozwin.Tag = 1
        p.JK_Panel_Button_Zwin_Rozwin.PerformClick()
        ' Switching tabs hides and shows the panel.
        p.Visible = False
        p.Visible = True
        Assert.Equal(20, p.Height)
        Dim r = p.DataGridView.Rows.Add(False)
        ' Mono's own OnCellClick cannot take a row header, so the panel's handler gets the click.
        p.GetType().GetMethod("JK_Panel_DataGridView_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p, {p.DataGridView, New DataGridViewCellEventArgs(-1, r)})
        Assert.Equal(False, p.DataGridView.Rows(r).Cells(0).Value)
    End Sub

    <Fact>
    Public Sub JK_PictureBox_gives_the_space_of_a_hidden_label_to_the_picture()
        Dim p = Pokaz(New JK_PictureBox With {.Label_Text = "foto.jpg"})
        Dim z_podpisem = p.PictureBox.Height
        p.Label_Visible = False
        Assert.True(p.PictureBox.Height > z_podpisem)
        Assert.Equal(p.Label.Top + p.Label.Height, p.PictureBox.Top + p.PictureBox.Height)
    End Sub

    <Fact>
    Public Sub JK_Progress_is_shown_centred_on_its_window_turning_and_stops_when_hidden()
        Pokaz(New Label)
        Dim p As New JK_Progress
        JK_Progress_Module.JK_Progres_Pokaz_Center_Form(_Okno, p)
        Assert.True(p.Visible)
        Assert.True(p.BackgroundWorker1.IsBusy)
        Assert.Equal(_Okno.Left + (_Okno.Width - p.Width) \ 2, p.Left)
        JK_Progress_Module.JK_Progres_Ukryj(p)
        Dim koniec = Now.AddSeconds(5)
        While p.BackgroundWorker1.IsBusy AndAlso Now < koniec
            Application.DoEvents()
        End While
        Assert.False(p.BackgroundWorker1.IsBusy)
        Assert.False(p.Visible)
    End Sub

    <Fact>
    Public Sub JK_ProgressBar_w_Text_fills_the_done_part_and_counts_by_itself()
        Dim b = Pokaz(New JK_ProgressBar_w_Text With {.Width = 200, .Height = 30, .Tekst = ""})
        b.Value = 50
        Using bmp As New Bitmap(200, 30)
            b.DrawToBitmap(bmp, New Rectangle(0, 0, 200, 30))
            Assert.Equal(Color.GreenYellow.ToArgb, bmp.GetPixel(40, 15).ToArgb)
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(160, 15).ToArgb)
            ' Thousands of records on the bar: half of them done fill half of it.
            b.MaxValue = 3000
            b.Value = 1500
            b.DrawToBitmap(bmp, New Rectangle(0, 0, 200, 30))
            Assert.Equal(Color.GreenYellow.ToArgb, bmp.GetPixel(40, 15).ToArgb)
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(160, 15).ToArgb)
            b.MaxValue = 100
        End Using
        b.Value = b.MaxValue - 1
        b.AutoIncrement = True
        Dim koniec = Now.AddSeconds(3)
        While b.Value <> 1 AndAlso Now < koniec
            Application.DoEvents()
        End While
        b.AutoIncrement = False
        Assert.Equal(1, b.Value)
    End Sub

    <Fact>
    Public Sub JK_ProgressBar_Import_Export_counts_errors_and_warnings_and_takes_stop_and_pause()
        Dim p = Pokaz(New JK_ProgressBar_Import_Export With {.Width = 480})
        p.Status_Dodaj_Opis("#CNie ma kontrahenta")
        p.Status_Dodaj_Opis("#PBrak NIP")
        p.Status_Dodaj_Opis("#PBrak adresu")
        Assert.Equal(1, p.Bledy)
        Assert.Equal(2, p.Uwagi)
        Assert.Equal("2", p.Controls.Find("Button_Uwagi", True)(0).Text)
        Assert.Equal("Brak adresu", p.JK_ProgressBar_w_Text1.Tekst)
        Assert.Equal(Color.Orange, p.JK_ProgressBar_w_Text1.Tekst_ForeColor)
        ' The user closes the status window; what the job writes next is in it when shown again.
        p.Pokaz_Okno_Statusu()
        Application.OpenForms.OfType(Of JK_Form_Status)().Last().Close()
        p.Status_Dodaj_Opis("#PBrak kodu")
        p.Pokaz_Okno_Statusu()
        Assert.Contains("Brak kodu", Application.OpenForms.OfType(Of JK_Form_Status)().Last().LV_Opis.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        Okna.Kliknij(_Okno, "Button_Pause_Play")
        Assert.True(p.Akcja_Pause)
        Okna.Kliknij(_Okno, "Button_Pause_Play")
        Assert.False(p.Akcja_Pause)
        Okna.Kliknij(_Okno, "Button_Stop")
        Assert.True(p.Akcja_Stop)
        Assert.True(p.Controls.Find("Button_Zamknij", True)(0).Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is JK_Form_Status Then f.Close()
        Next
    End Sub

    <Fact>
    Public Sub JK_TreeView_builds_the_status_tree_from_rows()
        Dim tv = Pokaz(New TreeView With {.Dock = DockStyle.Fill})
        Dim dt As New DataTable
        For Each k In {"StatusTree_ParentID", "StatusTree_ID", "StatusTree_Status"} : dt.Columns.Add(k, GetType(Integer)) : Next
        For Each k In {"StatusTree_Komunikat", "StatusTree_Ikona"} : dt.Columns.Add(k, GetType(String)) : Next
        dt.Rows.Add(-1, 1, 0, "Import", "Plus")
        dt.Rows.Add(1, 2, 0, "Plik 1", "OK")
        dt.Rows.Add(1, 3, 0, "Plik 2", "Uwaga")
        dt.Rows.Add(3, 4, 0, "Błąd w pozycji", "Piorun")
        Assert.Equal(4, JK_TreeView.JK_TreeView_Wczytaj_From_DataTable(tv, dt))
        Assert.Equal(1, tv.Nodes.Count)
        Assert.EndsWith("Import", tv.Nodes(0).Text)
        Assert.Equal(2, tv.Nodes(0).Nodes.Count)
        Assert.EndsWith("Błąd w pozycji", tv.Nodes(0).Nodes(1).Nodes(0).Text)
        Assert.Equal(1, JK_TreeView._Top_of_current)
        Assert.Equal(3, JK_TreeView._Parent_of_current)
    End Sub

    <Fact(Skip:="Under Mono the control's window procedure calls user32 ShowScrollBar, which Mono lacks; the window closes on its first paint (README).")>
    Public Sub JK_TreeNode_fills_from_help_nodes_and_opens_and_selects_them()
        Dim t = Pokaz(New JK_TreeNode With {.Dock = DockStyle.Fill})
        Dim korzen As New JK_Struktury.Help_TreeNode_Class With {.Name = "root"}
        Dim faktura As New JK_Struktury.Help_TreeNode_Class With {.Name = "Faktura", .Opis = "Dokument", .Poziom = 0}
        faktura.Nodes.Add(New JK_Struktury.Help_TreeNode_Class With {.Name = "NIP", .Opis = "Numer NIP", .Poziom = 1})
        korzen.Nodes.Add(faktura)
        t.Wypelnij(korzen)
        Application.DoEvents()
        Dim wezel = t.Node_GetNode(0)
        Dim dziecko = t.Node_GetNode(1)
        Assert.Contains("Faktura", wezel.Text)
        Assert.False(dziecko.Visible)
        Dim klikniety As JK_TreeNode.Node_Class = Nothing
        AddHandler t.Node_Click, Sub(n, e) klikniety = n
        GridTests.Zdarzenie(wezel, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
        Assert.True(dziecko.Visible)
        GridTests.Zdarzenie(dziecko, "OnClick", EventArgs.Empty)
        Assert.Same(dziecko, klikniety)
        Assert.Same(dziecko, t.Node_GetSelected())
    End Sub

    <Fact>
    Public Sub JK_TreeNode_opens_each_level_on_the_first_double_click_and_sends_keys_with_the_selected_node()
        ' Left unshown: under Mono the panel's first paint fails (see the test above).
        Using t As New JK_TreeNode
            Dim korzen As New JK_Struktury.Help_TreeNode_Class With {.Name = "root"}
            Dim faktura As New JK_Struktury.Help_TreeNode_Class With {.Name = "Faktura", .Poziom = 0}
            Dim nabywca As New JK_Struktury.Help_TreeNode_Class With {.Name = "Nabywca", .Poziom = 1}
            nabywca.Nodes.Add(New JK_Struktury.Help_TreeNode_Class With {.Name = "NIP", .Poziom = 2})
            faktura.Nodes.Add(nabywca)
            korzen.Nodes.Add(faktura)
            t.Wypelnij(korzen)
            Dim wezel = t.Node_GetNode(0), dziecko = t.Node_GetNode(1), wnuk = t.Node_GetNode(2)
            Dim dwuklik = Sub(n As JK_TreeNode.Node_Class) GridTests.Zdarzenie(n, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 30, 5, 0))

            t.Node_RozwinAll()
            dwuklik(wezel)
            Assert.True(dziecko.Visible)
            dwuklik(dziecko)
            Assert.True(wnuk.Visible)
            ' Closing and reopening the top level leaves the child closed: one double-click opens it.
            dwuklik(wezel) : dwuklik(wezel)
            dwuklik(dziecko)
            Assert.True(wnuk.Visible)

            ' A double-click on the child's icon closes it once.
            Dim ikona As Control = dziecko.Controls(0)
            GridTests.Zdarzenie(ikona, "OnClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            GridTests.Zdarzenie(ikona, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
            Assert.False(wnuk.Visible)

            Dim wcisniety As JK_TreeNode.Node_Class = Nothing
            AddHandler t.Node_KeyDown, Sub(n, e) wcisniety = n
            GridTests.Zdarzenie(dziecko, "OnClick", EventArgs.Empty)
            GridTests.Zdarzenie(t, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Same(dziecko, wcisniety)

            ' A new fill after clearing holds only the new labels.
            t.Node_ClearAll()
            korzen = New JK_Struktury.Help_TreeNode_Class With {.Name = "root"}
            korzen.Nodes.Add(New JK_Struktury.Help_TreeNode_Class With {.Name = "Zamówienie", .Poziom = 0})
            t.Wypelnij(korzen)
            Assert.Contains("Zamówienie", t.Node_GetNode(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub JK_Spliter_puts_back_the_saved_splitter_and_saves_a_moved_one()
        Try
            Dim s As New SplitContainer With {.Name = "SC_Test", .Dock = DockStyle.Fill, .Orientation = Orientation.Vertical}
            Pokaz(s)
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia okien", "Formatka_" & _Okno.Name & "_SplitContainer_SC_Test", "120", False)
            ' Side by side in a wide, low container and stacked in a narrow, tall one: each saved
            ' distance fits along its own direction only.
            Dim Obok = Pokaz(New SplitContainer With {.Name = "SC_Test_Obok", .Size = New Size(450, 150), .Orientation = Orientation.Vertical})
            Dim Pod = Pokaz(New SplitContainer With {.Name = "SC_Test_Pod", .Size = New Size(150, 350), .Orientation = Orientation.Horizontal})
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia okien", "Formatka_" & _Okno.Name & "_SplitContainer_SC_Test_Obok", "400", False)
            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia okien", "Formatka_" & _Okno.Name & "_SplitContainer_SC_Test_Pod", "300", False)
            JK_Spliter.JK_Spliters_Ustawienia_Początkowe(_Okno)
            Assert.Equal(120, s.SplitterDistance)
            Assert.Equal(10, s.SplitterWidth)
            Assert.Equal(400, Obok.SplitterDistance)
            Assert.Equal(300, Pod.SplitterDistance)
            ' The user drags it (the splitter has the focus then).
            s.Focus()
            s.SplitterDistance = 150
            Application.DoEvents()
            Assert.Equal("150", JK_Rejestry.Rejestr_OdczytajPath("Ustawienia okien", "Formatka_" & _Okno.Name & "_SplitContainer_SC_Test"))
        Finally
            Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("GarlaTo\" & GetType(JKDGV_Class).Assembly.GetName().Name & "\Ustawienia okien", True)
                For Each Nazwa In {"SC_Test", "SC_Test_Obok", "SC_Test_Pod"}
                    If k IsNot Nothing Then k.DeleteValue("Formatka_" & _Okno.Name & "_SplitContainer_" & Nazwa, False)
                Next
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub Title_bar_button_knows_a_click_on_it_from_the_mouse_message()
        Pokaz(New Label)
        _Okno.Location = New Point(100, 50)
        Dim b As New Module_JK_TitleBarButton.JK_Title_Button With {._Wolajacy = _Okno, .TitleBarButtonRectangle = New Rectangle(300, 6, 21, 21)}
        Dim klik = Function(x As Integer, y As Integer) As Boolean
                       Dim m = Message.Create(_Okno.Handle, Module_JK_TitleBarButton.WM_NCLBUTTONDOWN, IntPtr.Zero, New IntPtr((y << 16) Or (x And &HFFFF)))
                       Return Module_JK_TitleBarButton.JK_TitleBarButton_Button_Click(b, m)
                   End Function
        Assert.True(klik(100 + 310, 50 + 15))
        Assert.False(klik(100 + 290, 50 + 15))
        ' On a screen left of the main one the message carries a negative X.
        _Okno.Location = New Point(-400, 50)
        Assert.True(klik(-400 + 310, 50 + 15))
    End Sub

End Class
