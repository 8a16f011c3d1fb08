''' <summary>
''' A configuration dialog for a grid held in Me.Tag, which is either a JKDGV_Class or a plain
''' DataGridView. Each entry in ListView_Lista_Opcji keeps its whole column definition in its Tag
''' array. Oddaj_Tag_Kolumny builds that array from the editor controls, and the selection handler
''' loads it back, so the two must agree on slot order. Layout values (anchor, position, size) go to
''' Me.Tag as soon as they change, once _Load is cleared at the end of Form_Load. Captions and
''' visibility reach the grid only through Zapisz_Do_Siatki when the dialog is saved. Colour rules
''' and field pickers work on their own lists and labels.
''' </summary>
Public Class Form_JK_DGV_Cfg
    ''' <summary>
    ''' True until Form_Load finishes. While it is True, every layout handler returns without
    ''' writing to Me.Tag, and the data-source radios show no warning.
    ''' </summary>
    Private _Load As Boolean = True
    ''' <summary>
    ''' The object whose public instance properties and fields Wybierz_Pole_Obiektu offers for
    ''' selection. If it is Nothing, every field picker does nothing.
    ''' </summary>
    Public _Nadrzedny_Obiekt As Object
    Public _FontName As String = "Microsoft Sans Serif"


    Private Sub Form_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes without calling Zapisz_Do_Siatki, so column captions and visibility are
        ' not applied. Anchor, position and size changes were already written to Me.Tag and stay.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyData = Keys.Enter + Keys.Control Then
            ' PerformClick routes through Button_Zapisz_Click, so the shortcut applies the list
            ' and sets DialogResult exactly as the button does.
            Button_Zapisz.PerformClick()
        End If
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' One row per interface language (code, name, empty caption), so a caption can be typed.
        For Each pJezyk As JK_Jezyk_Interfejsu_Enum In [Enum].GetValues(GetType(JK_Jezyk_Interfejsu_Enum))
            ' The enum name goes into the row and later serves as the key of each caption pair, so
            ' renaming an enum member breaks the match with captions already stored in item tags.
            DGV_Jezyk_Opcje.Rows.Add(CInt(pJezyk), pJezyk.ToString, "", "")
        Next
        ' Cleared only after the language grid is filled, so from here on every user change is
        ' pushed to Me.Tag.
        _Load = False

    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        ' The grid is updated before DialogResult is set, so a caller that sees OK can rely on the
        ' captions and visibility already being applied.
        Zapisz_Do_Siatki()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button_Dodaj_Click(sender As Object, e As EventArgs) Handles Button_Dodaj.Click
        ' Takes a snapshot of the current editor state as a new, independent tag array. Later
        ' edits in the controls do not touch this item until Button_Opcje_Zapisz is pressed.
        Dim pTag As Object() = Oddaj_Tag_Kolumny()
        Dim pItem As New ListViewItem With {.Text = Oddaj_Podpis_Kolumny(pTag), .Tag = pTag}
        ListView_Lista_Opcji.Items.Add(pItem)
        ' If an item was selected, clearing the selection raises SelectedIndexChanged with nothing
        ' selected, which blanks the editor. Selecting the new item then refills the editor from
        ' pTag, so the controls show exactly what was stored.
        ListView_Lista_Opcji.SelectedItems.Clear()
        pItem.Selected = True
    End Sub

    Private Sub Button_Usun_Click(sender As Object, e As EventArgs) Handles Button_Usun.Click
        If ListView_Lista_Opcji.SelectedItems.Count > -1 Then
            ListView_Lista_Opcji.Items.Remove(ListView_Lista_Opcji.SelectedItems(0))
        End If
        ' Updates the remove button from whatever selection is left after the removal.
        Button_Usun.Enabled = ListView_Lista_Opcji.SelectedItems.Count > 0
    End Sub

    Private Sub ListView_Lista_Opcji_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_Lista_Opcji.SelectedIndexChanged
        ' Loads the selected column's tag into the editor. The slots are read in the order written
        ' by Oddaj_Tag_Kolumny: 0 caption pairs, 1 name or SQL, 2 and 3 flags, 4 source kind.
        If ListView_Lista_Opcji.SelectedItems.Count > 0 Then

            For Each Wiersz As System.Windows.Forms.DataGridViewRow In DGV_Jezyk_Opcje.Rows
                ' Captions are blanked first, so a language with no stored pair shows empty
                ' instead of keeping the previous item's text.
                Wiersz.Cells("DGV_Jezyk_Opcje_Wartosc").Value = ""
            Next

            Dim pPodpisy As New ArrayList
            ' Takes the stored ArrayList itself from slot 0, replacing the freshly created one.
            pPodpisy = ListView_Lista_Opcji.SelectedItems(0).Tag(0)

            For Each Wiersz As System.Windows.Forms.DataGridViewRow In DGV_Jezyk_Opcje.Rows
                For Each it In pPodpisy
                    ' Each pair is (description, caption), matched against the same
                    ' DGV_Jezyk_Opcje_Opis cell that Oddaj_Tag_Kolumny used as the key. For
                    ' example, a pair whose first element equals a row's description puts its
                    ' caption into that row's value cell.
                    If it(0) = Wiersz.Cells("DGV_Jezyk_Opcje_Opis").Value Then
                        Wiersz.Cells("DGV_Jezyk_Opcje_Wartosc").Value = it(1)
                        Exit For
                    End If
                Next
            Next

            ' Slot 4 "1" means the column comes from an object field, so slot 1 goes to the field
            ' label. Otherwise slot 1 is SQL text and goes to the text box, and the other target
            ' is cleared.
            If ListView_Lista_Opcji.SelectedItems(0).Tag(4) = "1" Then
                RB_ZawartoscKolumnyPoleObiektu.Checked = True
                Label_ZawartoscKolumnyPoleObiektu.Text = ListView_Lista_Opcji.SelectedItems(0).Tag(1)
                TextBox_ZawartoscKolumnySQL.Text = ""
            Else
                RB_ZawartoscKolumnySQL.Checked = True
                Label_ZawartoscKolumnyPoleObiektu.Text = ""
                TextBox_ZawartoscKolumnySQL.Text = ListView_Lista_Opcji.SelectedItems(0).Tag(1)
            End If

            CheckBox_Glowny_Index.Checked = IIf(ListView_Lista_Opcji.SelectedItems(0).Tag(2) = "1", True, False)
            CheckBox_Kolumna_Widoczna.Checked = IIf(ListView_Lista_Opcji.SelectedItems(0).Tag(3) = "1", True, False)

            Button_Usun.Enabled = True
            Button_Opcje_Zapisz.Enabled = True
            GroupBox13.Enabled = True
            CheckBox_Kolumna_Widoczna.Enabled = True
            CheckBox_Glowny_Index.Enabled = True
        Else
            ' With nothing selected the editor is reset to defaults and locked. Button_Dodaj is
            ' disabled until CellEndEdit finds a typed caption again.
            For Each Wiersz As System.Windows.Forms.DataGridViewRow In DGV_Jezyk_Opcje.Rows
                Wiersz.Cells("DGV_Jezyk_Opcje_Wartosc").Value = ""
            Next

            Label_ZawartoscKolumnyPoleObiektu.Text = ""
            RB_ZawartoscKolumnySQL.Checked = True
            TextBox_ZawartoscKolumnySQL.Text = ""
            CheckBox_Glowny_Index.Checked = False
            CheckBox_Kolumna_Widoczna.Checked = False

            Button_Dodaj.Enabled = False
            Button_Usun.Enabled = False
            Button_Opcje_Zapisz.Enabled = False
            GroupBox13.Enabled = False
            CheckBox_Kolumna_Widoczna.Enabled = False
            CheckBox_Glowny_Index.Enabled = False

        End If

    End Sub

    Private Sub CheckBox_Anchor_Bottom_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Bottom.CheckedChanged

        If _Load Then Exit Sub

        ' The anchor is rebuilt from all four boxes, not just the toggled one, so each of the four
        ' handlers yields the same value. AnchorStyles has Top 1, Bottom 2, Left 4 and Right 8,
        ' and Nothing converts to 0. With Top and Left checked the result is 1 Or 4 = 5.
        Me.Tag.Anchor = IIf(CheckBox_Anchor_Bottom.Checked, System.Windows.Forms.AnchorStyles.Bottom, Nothing) Or
                        IIf(CheckBox_Anchor_Left.Checked, System.Windows.Forms.AnchorStyles.Left, Nothing) Or
                        IIf(CheckBox_Anchor_Right.Checked, System.Windows.Forms.AnchorStyles.Right, Nothing) Or
                        IIf(CheckBox_Anchor_Top.Checked, System.Windows.Forms.AnchorStyles.Top, Nothing)

    End Sub

    Private Sub CheckBox_Anchor_Left_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Left.CheckedChanged

        If _Load Then Exit Sub

        Me.Tag.Anchor = IIf(CheckBox_Anchor_Bottom.Checked, System.Windows.Forms.AnchorStyles.Bottom, Nothing) Or
                        IIf(CheckBox_Anchor_Left.Checked, System.Windows.Forms.AnchorStyles.Left, Nothing) Or
                        IIf(CheckBox_Anchor_Right.Checked, System.Windows.Forms.AnchorStyles.Right, Nothing) Or
                        IIf(CheckBox_Anchor_Top.Checked, System.Windows.Forms.AnchorStyles.Top, Nothing)

    End Sub

    Private Sub CheckBox_Anchor_Top_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Top.CheckedChanged

        If _Load Then Exit Sub

        Me.Tag.Anchor = IIf(CheckBox_Anchor_Bottom.Checked, System.Windows.Forms.AnchorStyles.Bottom, Nothing) Or
                        IIf(CheckBox_Anchor_Left.Checked, System.Windows.Forms.AnchorStyles.Left, Nothing) Or
                        IIf(CheckBox_Anchor_Right.Checked, System.Windows.Forms.AnchorStyles.Right, Nothing) Or
                        IIf(CheckBox_Anchor_Top.Checked, System.Windows.Forms.AnchorStyles.Top, Nothing)

    End Sub

    Private Sub CheckBox_Anchor_Right_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Right.CheckedChanged

        If _Load Then Exit Sub

        Me.Tag.Anchor = IIf(CheckBox_Anchor_Bottom.Checked, System.Windows.Forms.AnchorStyles.Bottom, Nothing) Or
                        IIf(CheckBox_Anchor_Left.Checked, System.Windows.Forms.AnchorStyles.Left, Nothing) Or
                        IIf(CheckBox_Anchor_Right.Checked, System.Windows.Forms.AnchorStyles.Right, Nothing) Or
                        IIf(CheckBox_Anchor_Top.Checked, System.Windows.Forms.AnchorStyles.Top, Nothing)

    End Sub

    Private Sub Button_Opcje_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Opcje_Zapisz.Click
        ' Without a selection there is no item to overwrite, so the button does nothing.
        If ListView_Lista_Opcji.SelectedItems.Count = 0 Then Exit Sub
        Dim pItem As ListViewItem = ListView_Lista_Opcji.SelectedItems(0)
        ' The item's whole tag is replaced from the editor, including captions for every language
        ' row. A row blanked in the grid drops its pair.
        pItem.Tag = Oddaj_Tag_Kolumny()
        ' The list text is recomputed from the new tag, so it follows the first remaining caption,
        ' or becomes empty if none is left.
        pItem.Text = Oddaj_Podpis_Kolumny(pItem.Tag)
    End Sub

    Private Sub TextBox_Zawartosc_TextChanged(sender As Object, e As EventArgs) Handles TextBox_ZawartoscKolumnySQL.TextChanged

    End Sub

    Private Sub NumericUpDown_Gora_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Gora.ValueChanged
        If _Load Then Exit Sub

        ' Value is a Decimal and is converted on late-bound assignment to the target's Top. The
        ' same applies to Left, Width and Height below.
        Me.Tag.Top = NumericUpDown_Gora.Value
    End Sub

    Private Sub NumericUpDown_Lewa_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Lewa.ValueChanged

        If _Load Then Exit Sub

        Me.Tag.Left = NumericUpDown_Lewa.Value
    End Sub

    Private Sub NumericUpDown_Szerokosc_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Szerokosc.ValueChanged

        If _Load Then Exit Sub

        Me.Tag.Width = NumericUpDown_Szerokosc.Value
    End Sub

    Private Sub NumericUpDown_Wysokosc_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Wysokosc.ValueChanged

        If _Load Then Exit Sub

        Me.Tag.Height = NumericUpDown_Wysokosc.Value
    End Sub

    Private Sub TextBox_from_LostFocus(sender As Object, e As EventArgs) Handles TextBox_ZawartoscSQLfrom.LostFocus

    End Sub

    Private Sub Button_Dzialanie_Dodaj_Click(sender As Object, e As EventArgs) Handles Button_Dzialanie_Dodaj.Click
        ' The action text lives only in the label beside the button. Wprowadz_Dzialanie reads it
        ' back from there as the starting value.
        Wprowadz_Dzialanie(Label_Dzialanie_Dodaj, "Działanie przy dodaniu wiersza")
    End Sub

    Private Sub Button_Dzialanie_Edytuj_Click(sender As Object, e As EventArgs) Handles Button_Dzialanie_Edytuj.Click
        Wprowadz_Dzialanie(Label_Dzialanie_Edytuj, "Działanie przy edycji wiersza")
    End Sub

    ''' <summary>
    ''' Button_KolorLiter and Button_KolorTla together form the preview of a colouring rule. Each colour pick is
    ''' applied to both so they never differ, and Button_KolorLiter's colours are the ones stored.
    ''' </summary>
    Private Sub Button_KolorLiter_Click(sender As Object, e As EventArgs) Handles Button_KolorLiter.Click
        ' Only a confirmed dialog changes the preview. Cancel keeps both buttons' current
        ' foreground colour.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Button_KolorLiter.ForeColor = ColorDialog1.Color
            Button_KolorTla.ForeColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub Button_KolorTla_Click(sender As Object, e As EventArgs) Handles Button_KolorTla.Click
        ' The chosen colour becomes the background of both preview buttons. Button_Dodaj_Kolor and
        ' Button_Opcje_Zapisz_Kolor store Button_KolorLiter.BackColor.
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            Button_KolorLiter.BackColor = ColorDialog1.Color
            Button_KolorTla.BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub CheckBox_Podkreslenie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Podkreslenie.CheckedChanged
        Dim MyFontStyle As New System.Drawing.FontStyle
        ' The style is rebuilt from all four boxes, with Bold 1, Italic 2, Underline 4 and
        ' Strikeout 8. For example, Underline plus Bold gives 4 Or 1 = 5. The four CheckedChanged
        ' handlers share this code, so any toggle yields the same preview font.
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)
        ' Both preview buttons get a new font at size 8.5 so that they always show the same style.
        Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
        Button_KolorTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
    End Sub

    Private Sub CheckBox_Pogrubienie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Pogrubienie.CheckedChanged
        Dim MyFontStyle As New System.Drawing.FontStyle
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)
        Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
        Button_KolorTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)

    End Sub

    Private Sub CheckBox_Kursywa_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Kursywa.CheckedChanged
        Dim MyFontStyle As New System.Drawing.FontStyle
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)
        Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
        Button_KolorTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
    End Sub

    Private Sub CheckBox_Przekreslenie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Przekreslenie.CheckedChanged
        Dim MyFontStyle As New System.Drawing.FontStyle
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)
        Button_KolorLiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
        Button_KolorTla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
    End Sub

    Private Sub Button_Dodaj_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Kolor.Click
        ' The style is computed the same way as in the preview handlers, so the added list item
        ' looks like the preview.
        Dim MyFontStyle As New System.Drawing.FontStyle
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)

        ' The list item shows sample text rendered in the rule's colours and style. The rule
        ' itself is kept only in the Tag.
        Dim kolor As New ListViewItem
        kolor.Text = "Przykladowy tekst"
        kolor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)
        kolor.ForeColor = Button_KolorLiter.ForeColor
        kolor.BackColor = Button_KolorLiter.BackColor
        ' Tag layout: 0 condition text, 1 to 4 underline, bold, italic and strikeout as 1 or 0, 5
        ' foreground ARGB, 6 background ARGB. The selection handler reads the slots in this order.
        kolor.Tag = New Object() {TextBox_Zawartosc_Koloru.Text,
                                  IIf(CheckBox_Podkreslenie.Checked, 1, 0),
                                  IIf(CheckBox_Pogrubienie.Checked, 1, 0),
                                  IIf(CheckBox_Kursywa.Checked, 1, 0),
                                  IIf(CheckBox_Przekreslenie.Checked, 1, 0),
                                  Button_KolorLiter.ForeColor.ToArgb,
                                  Button_KolorLiter.BackColor.ToArgb}
        ListView_Lista_Kolorow.Items.Add(kolor)

        ' Only the condition and styles are reset. The colours stay on Button_KolorLiter and Button_KolorTla, so the
        ' next rule starts from them. Clearing the text also disables the add button through
        ' TextChanged.
        TextBox_Zawartosc_Koloru.Text = ""
        ' Each uncheck raises its CheckedChanged handler, so the preview buttons return to a
        ' regular font.
        CheckBox_Podkreslenie.Checked = False
        CheckBox_Pogrubienie.Checked = False
        CheckBox_Kursywa.Checked = False
        CheckBox_Przekreslenie.Checked = False
    End Sub

    Private Sub Button_Opcje_Zapisz_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Opcje_Zapisz_Kolor.Click
        ' Overwrites the selected rule in place using the same seven-slot layout as
        ' Button_Dodaj_Kolor_Click. The button is enabled only while the selection handler has an
        ' item selected.
        ListView_Lista_Kolorow.SelectedItems(0).Tag = New Object() {TextBox_Zawartosc_Koloru.Text,
                                                                    IIf(CheckBox_Podkreslenie.Checked, 1, 0),
                                                                    IIf(CheckBox_Pogrubienie.Checked, 1, 0),
                                                                    IIf(CheckBox_Kursywa.Checked, 1, 0),
                                                                    IIf(CheckBox_Przekreslenie.Checked, 1, 0),
                                                                    Button_KolorLiter.ForeColor.ToArgb,
                                                                    Button_KolorLiter.BackColor.ToArgb}
        ListView_Lista_Kolorow.SelectedItems(0).ForeColor = Button_KolorLiter.ForeColor
        ListView_Lista_Kolorow.SelectedItems(0).BackColor = Button_KolorLiter.BackColor
        Dim MyFontStyle As New System.Drawing.FontStyle
        MyFontStyle = IIf(CheckBox_Podkreslenie.Checked, System.Drawing.FontStyle.Underline, 0) Or
                      IIf(CheckBox_Pogrubienie.Checked, System.Drawing.FontStyle.Bold, 0) Or
                      IIf(CheckBox_Kursywa.Checked, System.Drawing.FontStyle.Italic, 0) Or
                      IIf(CheckBox_Przekreslenie.Checked, System.Drawing.FontStyle.Strikeout, 0)
        ' The list item is restyled to match the saved flags, so the sample text reflects the
        ' rule.
        ListView_Lista_Kolorow.SelectedItems(0).Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5, MyFontStyle)

        ' Disabled after saving. It is enabled again on the next selection change that leaves a
        ' rule selected.
        Button_Opcje_Zapisz_Kolor.Enabled = False

    End Sub

    Private Sub Button_Usun_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Usun_Kolor.Click
        If ListView_Lista_Kolorow.SelectedItems.Count > -1 Then
            ListView_Lista_Kolorow.Items.Remove(ListView_Lista_Kolorow.SelectedItems(0))
        End If
        ' Reflects the selection left after the removal.
        Button_Usun_Kolor.Enabled = ListView_Lista_Kolorow.SelectedItems.Count > 0

    End Sub

    Private Sub ListView_Lista_Kolorow_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_Lista_Kolorow.SelectedIndexChanged
        If ListView_Lista_Kolorow.SelectedItems.Count > 0 Then
            ' Setting the text raises TextChanged, which enables Button_Dodaj_Kolor whenever the
            ' loaded condition is not blank.
            TextBox_Zawartosc_Koloru.Text = ListView_Lista_Kolorow.SelectedItems(0).Tag(0)
            ' Setting each box raises its CheckedChanged handler, so the preview font follows the
            ' loaded flags.
            CheckBox_Podkreslenie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(1) = "1", True, False)
            CheckBox_Pogrubienie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(2) = "1", True, False)
            CheckBox_Kursywa.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(3) = "1", True, False)
            CheckBox_Przekreslenie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(4) = "1", True, False)

            ' Slots 5 and 6 hold ARGB integers from ToArgb, and FromArgb turns them back into the
            ' same colours on both preview buttons.
            Button_KolorLiter.ForeColor = System.Drawing.Color.FromArgb(CInt(ListView_Lista_Kolorow.SelectedItems(0).Tag(5)))
            Button_KolorLiter.BackColor = System.Drawing.Color.FromArgb(CInt(ListView_Lista_Kolorow.SelectedItems(0).Tag(6)))

            Button_KolorTla.ForeColor = System.Drawing.Color.FromArgb(CInt(ListView_Lista_Kolorow.SelectedItems(0).Tag(5)))
            Button_KolorTla.BackColor = System.Drawing.Color.FromArgb(CInt(ListView_Lista_Kolorow.SelectedItems(0).Tag(6)))

            Button_Usun_Kolor.Enabled = True
            Button_Opcje_Zapisz_Kolor.Enabled = True
        Else
            ' With no rule selected the editor falls back to black on white, with no styles and an
            ' empty condition.
            TextBox_Zawartosc_Koloru.Text = ""
            CheckBox_Podkreslenie.Checked = False
            CheckBox_Pogrubienie.Checked = False
            CheckBox_Kursywa.Checked = False
            CheckBox_Przekreslenie.Checked = False
            Button_KolorLiter.ForeColor = System.Drawing.Color.Black
            Button_KolorLiter.BackColor = System.Drawing.Color.White
            Button_KolorTla.ForeColor = System.Drawing.Color.Black
            Button_KolorTla.BackColor = System.Drawing.Color.White

            Button_Dodaj_Kolor.Enabled = False
            Button_Usun_Kolor.Enabled = False
            Button_Opcje_Zapisz_Kolor.Enabled = False
        End If
    End Sub

    Private Sub TextBox_Zawartosc_Koloru_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Zawartosc_Koloru.TextChanged
        ' A condition made only of spaces does not count, so a rule cannot be added with a blank
        ' condition.
        Button_Dodaj_Kolor.Enabled = TextBox_Zawartosc_Koloru.Text.Trim <> ""
    End Sub

    Private Sub RB_nadrzednySQL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_nadrzednySQL.CheckedChanged
        ' In SQL mode the column-content choice is relabelled as an SQL column, and only the SQL
        ' group stays editable.
        If RB_nadrzednySQL.Checked Then
            RB_ZawartoscKolumnyPoleObiektu.Text = "Kolumna SQL"
            Button_ZawartoscKolumnyPoleObiektu.Text = "Kolumna"
            GR_nadrzednyObiekt.Enabled = False
            GR_nadrzednySQL.Enabled = True
        End If
    End Sub

    Private Sub RB_nadrzednyObiekt_CheckedChanged(sender As Object, e As EventArgs) Handles RB_nadrzednyObiekt.CheckedChanged
        ' In object mode the same radio and button are relabelled for an object field, and only
        ' the object group stays editable.
        If RB_nadrzednyObiekt.Checked Then
            RB_ZawartoscKolumnyPoleObiektu.Text = "Pole obiektu"
            Button_ZawartoscKolumnyPoleObiektu.Text = "Pole"
            GR_nadrzednyObiekt.Enabled = True
            GR_nadrzednySQL.Enabled = False
        End If
    End Sub

    Private Sub Button_nadrzednyObiekt_Click(sender As Object, e As EventArgs) Handles Button_nadrzednyObiekt.Click
        ' The picker writes the chosen member name into Label_nadrzednyObiekt, or leaves the label
        ' unchanged.
        Wybierz_Pole_Obiektu(Label_nadrzednyObiekt)
    End Sub

    Private Sub RB_ZawartoscSQL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscSQL.CheckedChanged
        If RB_ZawartoscSQL.Checked Then
            ' The warning is skipped while loading, so setting the initial source does not show
            ' it. It tells the user that grid columns defined as object fields must now be
            ' replaced by SQL columns.
            If Not _Load Then
                Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Po zmianie źródła danych, należy zamienić w Kolumny grida pola obiektu na kolumny SQL!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, False, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End If
            GR_ZawartoscObiekt.Enabled = False
            GR_ZawartoscSQL.Enabled = True
        End If
    End Sub

    Private Sub RB_ZawartoscObiekt_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscObiekt.CheckedChanged
        If RB_ZawartoscObiekt.Checked Then
            ' This is the same load guard as the SQL radio. Here the warning asks for SQL columns
            ' to be replaced by object fields.
            If Not _Load Then Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Po zmianie źródła danych, należy zamienić w Kolumny grida kolumny SQL na pola obiektu!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, False, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            GR_ZawartoscObiekt.Enabled = True
            GR_ZawartoscSQL.Enabled = False
        End If
    End Sub

    Private Sub Button_ZawartoscObiekt_Click(sender As Object, e As EventArgs) Handles Button_ZawartoscObiekt.Click
        Wybierz_Pole_Obiektu(Label_ZawartoscObiekt)
    End Sub

    Private Sub RB_ZawartoscKolumnyPoleObiektu_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscKolumnyPoleObiektu.CheckedChanged
        If RB_ZawartoscKolumnyPoleObiektu.Checked Then
            ' Only one of the two column-content groups can be edited at a time. Oddaj_Tag_Kolumny
            ' stores the value of whichever radio is checked.
            GB_ZawartoscKolumnyPoleObiektu.Enabled = True
            GB_ZawartoscKolumnySQL.Enabled = False
        End If
    End Sub

    Private Sub Button_ZawartoscKolumnyPoleObiektu_Click(sender As Object, e As EventArgs) Handles Button_ZawartoscKolumnyPoleObiektu.Click
        ' The selected field name lands in the label that Oddaj_Tag_Kolumny stores in slot 1 for
        ' object-field columns.
        Wybierz_Pole_Obiektu(Label_ZawartoscKolumnyPoleObiektu)
    End Sub

    Private Sub RB_ZawartoscKolumnySQL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscKolumnySQL.CheckedChanged
        If RB_ZawartoscKolumnySQL.Checked Then
            GB_ZawartoscKolumnyPoleObiektu.Enabled = False
            GB_ZawartoscKolumnySQL.Enabled = True
        End If
    End Sub

    Private Sub Button_nadrzednyPole_Click(sender As Object, e As EventArgs) Handles Button_nadrzednyPole.Click
        Wybierz_Pole_Obiektu(Label_nadrzednyPole)
    End Sub

    Private Sub DGV_Jezyk_Opcje_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Jezyk_Opcje.CellContentClick

    End Sub

    Private Sub DGV_Jezyk_Opcje_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_Jezyk_Opcje.CellEndEdit
        ' Scans every language row. Adding a column is allowed as soon as any row has a non-blank
        ' caption in cell 2. For example, one row with "Name" and the rest empty enables
        ' Button_Dodaj, and all rows empty or spaces disables it.
        Dim Opis As Boolean = False
        For Each Wiersz As System.Windows.Forms.DataGridViewRow In DGV_Jezyk_Opcje.Rows
            If Wiersz.Cells(2).Value IsNot Nothing AndAlso Wiersz.Cells(2).Value.ToString.Trim <> "" Then
                Opis = True
                Exit For
            End If
        Next

        Button_Dodaj.Enabled = Opis

    End Sub

    ''' <summary>
    ''' Tag kolumny zbudowany z edytora, w układzie czytanym przez ListView_Lista_Opcji_SelectedIndexChanged:
    ''' Tag(0) pary (opis języka, podpis) dla języków z niepustym podpisem, Tag(1) pole obiektu albo
    ''' tekst SQL, Tag(2) i Tag(3) "1"/"0" (powiązana z nad/podrzędnym, widoczna), Tag(4) "1" dla pola obiektu.
    ''' </summary>
    Private Function Oddaj_Tag_Kolumny() As Object()
        ' Only languages with a non-blank caption are stored, as (description, caption) pairs in
        ' grid row order.
        Dim pPodpisy As New ArrayList
        For Each Wiersz As System.Windows.Forms.DataGridViewRow In DGV_Jezyk_Opcje.Rows
            ' Appending "" turns a Nothing cell value into an empty string before CStr, so an
            ' untouched cell does not fail the Trim.
            Dim pPodpis As String = CStr(Wiersz.Cells("DGV_Jezyk_Opcje_Wartosc").Value & "")
            If pPodpis.Trim <> "" Then pPodpisy.Add(New Object() {Wiersz.Cells("DGV_Jezyk_Opcje_Opis").Value, pPodpis})
        Next
        ' The same radio decides both slot 1 (label text or SQL text) and slot 4, so the two slots
        ' always agree.
        Dim pCzyPoleObiektu As Boolean = RB_ZawartoscKolumnyPoleObiektu.Checked
        Return New Object() {pPodpisy,
                             IIf(pCzyPoleObiektu, Label_ZawartoscKolumnyPoleObiektu.Text, TextBox_ZawartoscKolumnySQL.Text),
                             IIf(CheckBox_Glowny_Index.Checked, "1", "0"),
                             IIf(CheckBox_Kolumna_Widoczna.Checked, "1", "0"),
                             IIf(pCzyPoleObiektu, "1", "0")}
    End Function

    ''' <summary>
    ''' Pierwszy niepusty podpis kolumny z Tag(0); pusty tekst, gdy kolumna nie ma podpisu.
    ''' </summary>
    Private Function Oddaj_Podpis_Kolumny(ByVal _Tag As Object) As String
        ' Relies on Oddaj_Tag_Kolumny having stored only non-blank pairs, so the first pair in row
        ' order normally wins. For example, if the pairs are ("A", "") and ("B", "Name"), the
        ' result is "Name".
        For Each pPara In CType(_Tag(0), ArrayList)
            If CStr(pPara(1) & "").Trim <> "" Then Return CStr(pPara(1))
        Next
        ' An empty result makes Zapisz_Do_Siatki leave the header text unchanged.
        Return ""
    End Function

    ''' <summary>
    ''' Przenosi listę kolumn na siatkę z Me.Tag: kolumna o nazwie z Tag(1) dostaje podpis i
    ''' widoczność. JKDGV_Class zmienia przy tym definicję kolumny (nagłówek) i zapisuje widoczność
    ''' w rejestrze przy zamknięciu swojego okna; zwykłej siatce widoczność zapisuje JK_Funkcje_DGV,
    ''' skąd odczytuje ją JK_Funkcje_DGV_ColumnsVisible_Read.
    ''' </summary>
    Private Sub Zapisz_Do_Siatki()
        For Each pItem As ListViewItem In ListView_Lista_Opcji.Items
            ' Slot 1 is used as the column name whether it holds an object field name or SQL text.
            Dim pNazwa As String = CStr(pItem.Tag(1) & "")
            ' Slot 3 holds the visibility flag written as "1" or "0" by Oddaj_Tag_Kolumny.
            Dim pWidoczna As Boolean = (pItem.Tag(3) = "1")
            Dim pPodpis As String = Oddaj_Podpis_Kolumny(pItem.Tag)
            If TypeOf Me.Tag Is JKDGV_Class Then
                Dim pJKDGV As JKDGV_Class = Me.Tag
                ' Columns are looked up through their header counterpart named with the
                ' "_JKDGV_Header" suffix. Names with no such column are skipped entirely.
                If Not pJKDGV._Header.Columns.Contains(pNazwa & "_JKDGV_Header") Then Continue For
                If pWidoczna Then pJKDGV.Pokaz_Kolumne(pNazwa) Else pJKDGV.Ukryj_Kolumne(pNazwa)
                If pPodpis <> "" Then pJKDGV.Ustaw_HeaderText_Kolumny(pNazwa, pPodpis)
            ElseIf TypeOf Me.Tag Is DataGridView Then
                Dim pDGV As DataGridView = Me.Tag
                ' A column of an object field that the grid lacks is added, bound to that field.
                If pItem.Tag(4) = "1" AndAlso Not pDGV.Columns.Contains(pNazwa) Then pDGV.Columns.Add(New DataGridViewTextBoxColumn With {.Name = pNazwa, .DataPropertyName = pNazwa})
                ' SQL-sourced columns are never added here, so they are updated only if the grid
                ' already has a column with that name.
                If pDGV.Columns.Contains(pNazwa) Then
                    pDGV.Columns(pNazwa).Visible = pWidoczna
                    If pPodpis <> "" Then pDGV.Columns(pNazwa).HeaderText = pPodpis
                End If
            End If
        Next
        ' Visibility is saved once after every column has been set, and only for a plain
        ' DataGridView, using the grid as the sender.
        If TypeOf Me.Tag Is DataGridView Then JK_Funkcje_DGV.JK_Funkcje_DGV_ColumnVisibleChanged_Save(Me.Tag, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Wybór pola (właściwości albo pola) obiektu przekazanego oknu (_Nadrzedny_Obiekt) w
    ''' JK_Form_Wprowadz_Lista; wybrana nazwa trafia do etykiety obok przycisku. Bez obiektu albo bez
    ''' wyboru etykieta zostaje jak była.
    ''' </summary>
    Private Sub Wybierz_Pole_Obiektu(ByVal _Etykieta As Label)
        ' Without an object there are no members to offer, so the label stays as it is.
        If IsNothing(_Nadrzedny_Obiekt) Then Exit Sub
        Using pForm As New JK_Form_Wprowadz_Lista
            pForm.Label.Text = "Pole obiektu " & _Nadrzedny_Obiekt.GetType.Name
            ' Only public instance properties and fields are listed. Methods, events and static
            ' members returned by GetMembers are filtered out.
            For Each pPole In _Nadrzedny_Obiekt.GetType.GetMembers(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                If TypeOf pPole Is Reflection.PropertyInfo OrElse TypeOf pPole Is Reflection.FieldInfo Then pForm.ComboBox1.Items.Add(pPole.Name)
            Next
            ' Preselects the label's current name, so reopening the picker starts at the previous
            ' choice.
            pForm.ComboBox1.SelectedItem = _Etykieta.Text
            ' Both confirmation and an actual selection are required, so OK with nothing chosen
            ' keeps the old label text.
            If pForm.ShowDialog(Me) = DialogResult.OK AndAlso pForm.ComboBox1.SelectedIndex > -1 Then _Etykieta.Text = pForm.ComboBox1.SelectedItem
        End Using
    End Sub

    ''' <summary>
    ''' Działanie (przy dodaniu albo edycji wiersza) wpisane w JK_Form_Wprowadz trafia do etykiety obok
    ''' przycisku; pusty tekst przywraca "_Brak działania".
    ''' </summary>
    Private Sub Wprowadz_Dzialanie(ByVal _Etykieta As Label, ByVal _Opis As String)
        Using pForm As New JK_Form_Wprowadz
            pForm.Label.Text = _Opis
            ' The sentinel text is shown as an empty editor rather than being offered for editing.
            pForm.TextBox.Text = IIf(_Etykieta.Text = "_Brak działania", "", _Etykieta.Text)
            ' Trim decides emptiness, so an entry of only spaces also becomes "_Brak działania".
            ' Any other entry is stored untrimmed.
            If pForm.ShowDialog(Me) = DialogResult.OK Then _Etykieta.Text = IIf(pForm.TextBox.Text.Trim = "", "_Brak działania", pForm.TextBox.Text)
        End Using
    End Sub
End Class
