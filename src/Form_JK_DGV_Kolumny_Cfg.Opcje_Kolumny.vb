' Loads one grid column definition at a time into an editor and manages the editor's anchor,
' font-style and colour-rule controls. Selecting a row in DGV_Kolumny reads the Kolumna_Class kept
' in that row's Tag into the editor. If there are pending edits, the user is first asked about
' them, and keeping them restores the previous cell through a deferred call guarded by
' _Przywracanie_Komorki. The anchor and font handlers rebuild the whole value from every related
' checkbox each time one changes. Colour rules live as ListView items whose Tag is a seven-element
' array that is written on add and save and read back on selection. sprawdz_czy_mozna_zapisac
' walks the control tree to decide whether the current input can be saved.
Imports JK_Core._JK_WindowsAPI
Imports JK_Componentsx_4
Imports JK_DebugModex_4
Imports System.Data.SqlClient
Imports FenmeRia.JKDGV_Class.Kolumny_Class
Imports FenmeRia.JKDGV_Class

Partial Public Class Form_JK_DGV_Kolumny_Cfg
    Inherits Form_Pusta

    ''' <summary>
    ''' True only while the deferred call moves CurrentCell back to _DGV_Last_Cell. SelectionChanged
    ''' exits at once while it is set, so that restore does not raise the save prompt again.
    ''' </summary>
    Private _Przywracanie_Komorki As Boolean = False


    ''' <summary>
    ''' When _czy_Byly_Zmiany is set, the user is asked first. OK runs Button_Zapisz, then clears
    ''' the flag and loads the new row. Abort schedules a return to the previous cell and leaves the
    ''' flag set. Any other result drops the changes by clearing the flag and loading the new row.
    ''' </summary>
    Private Sub DGV_Kolumny_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Kolumny.SelectionChanged
        If _Przywracanie_Komorki Then Exit Sub
        If _czy_Byly_Zmiany Then
            Dim DialogResult As DialogResult = JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Pytanie, "", "||Czy zapisać zmiany w kolumnie?", "Zapisz", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zapisz, "Nie zapisuj", JK_Funkcje_Graficzne._Button_Ikona.ICO_Zamknij, True, -1, Windows.Forms.DialogResult.OK, -1, "Edytuj dalej", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)

            If DialogResult = DialogResult.OK Then
                Button_Zapisz.PerformClick()
            ElseIf DialogResult = DialogResult.Abort Then
                ' The cell change is deferred with BeginInvoke so it runs after the grid has
                ' finished its current selection change, rather than re-entering the grid from
                ' inside its own SelectionChanged event.
                Me.BeginInvoke(New MethodInvoker(Sub()
                                                     _Przywracanie_Komorki = True
                                                     Try
                                                         DGV_Kolumny.CurrentCell = _DGV_Last_Cell
                                                     Finally
                                                         _Przywracanie_Komorki = False
                                                     End Try
                                                 End Sub))
                Exit Sub
            End If
            ' Reached after OK or after any result other than Abort, so the pending edits count as
            ' handled either way.
            _czy_Byly_Zmiany = False
        End If

        ' With no selected cell, all editor group boxes and the delete button are disabled, as in
        ' the Else branch.
        If DGV_Kolumny.SelectedCells.Count > 0 Then
            Button_Usun.Enabled = True
            GroupBox_PobieranieDanych.Enabled = True
            GroupBox_PrezentacjaDanych.Enabled = True
            GroupBox_KolorowaniePola.Enabled = True
            GroupBox_Jezyki.Enabled = True
            GroupBox_Dzialania.Enabled = True

            ' Only the row of the first selected cell is used, and that row's Tag must hold a
            ' Kolumna_Class.
            Dim o As Kolumna_Class = DGV_Kolumny.Rows(DGV_Kolumny.SelectedCells(0).RowIndex).Tag

            Label_Kolumna_Index.Text = o.Index

            ' The enum value is used directly as a list position, so the item order in this combo
            ' must match the numeric values of SQL_DataColumn_Typ_Danych.
            ComboBox_SQL_DataColumn_Typ_Danych.SelectedIndex = o.SQL_DataColumn_Typ_Danych

            JK_TextBox_ZawartoscKolumnySQL.Text = o.SQL_DataColumn_Select

            JK_TextBox_SQL_DataColumn_Alias.Text = o.SQL_DataColumn_Alias

            JK_TextBox_SQL_DataColumn_Name_for_Insert_Update.Text = o.SQL_DataColumn_Name_for_Insert_Update

            CheckBox_SQL_DataColumn_Not_allow_Null.Checked = o.SQL_DataColumn_Not_allow_Null

            ' NumericUpDown.Value throws if the stored size lies outside the control's
            ' Minimum..Maximum range.
            JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Value = o.SQL_DataColumn_Wielkosc_Pola

            ' Unlike the data-type combo, this one is matched by value, so its items must be bound
            ' with integer values equal to the DGV_Typ_Kolumny enum.
            ComboBox_DGV_Typ_Kolumny.SelectedValue = CInt(o.DGV_Typ_Kolumny)

            JK_TextBox_DGV_ColumnHeaderText.Text = o.DGV_ColumnHeaderText

            JK_TextBox_DGV_Display_Format.Text = o.DGV_Display_Format

            JK_TextBox_DGV_ToolTipText.Text = o.DGV_ToolTipText

            CheckBox_Kolumna_Widoczna.Checked = o.DGV_DomyslnieWidoczna

            CheckBox_DGV_KolumnaUzytkownika.Checked = o.DGV_KolumnaUzytkownika

            CheckBox_DGV_WrapMode.Checked = o.DGV_WrapMode

            CheckBox_DGV_TylkoDoOdczytu.Checked = o.DGV_TylkoDoOdczytu

            CheckBox_DGV_Czy_Wartosc_Jest_Wymagana.Checked = o.DGV_Czy_Wartosc_Jest_Wymagana

            ' Remembered so a later Abort in the save prompt can return the user to this cell.
            _DGV_Last_Cell = DGV_Kolumny.CurrentCell
        Else
            Button_Usun.Enabled = False
            GroupBox_PobieranieDanych.Enabled = False
            GroupBox_PrezentacjaDanych.Enabled = False
            GroupBox_KolorowaniePola.Enabled = False
            GroupBox_Jezyki.Enabled = False
            GroupBox_Dzialania.Enabled = False
            _DGV_Last_Cell = DGV_Kolumny.CurrentCell
        End If
    End Sub

    ''' <summary>
    ''' The four anchor handlers are identical. Each recomputes the full AnchorStyles from all four
    ''' checkboxes, and an unchecked box contributes Nothing, that is 0. With Top and Left checked
    ''' the result is 1 Or 4 = 5. Me.Tag is an Object, so .Anchor is resolved at run time. Changes
    ''' are ignored while _Load is set.
    ''' </summary>
    Private Sub CheckBox_Anchor_Bottom_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Bottom.CheckedChanged
        If _Load Then Exit Sub
        Me.Tag.Anchor = (IIf(CheckBox_Anchor_Bottom.Checked, AnchorStyles.Bottom, Nothing) Or IIf(CheckBox_Anchor_Left.Checked, AnchorStyles.Left, Nothing) Or IIf(CheckBox_Anchor_Right.Checked, AnchorStyles.Right, Nothing) Or IIf(CheckBox_Anchor_Top.Checked, AnchorStyles.Top, Nothing))
    End Sub

    Private Sub CheckBox_Anchor_Left_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Left.CheckedChanged
        If _Load Then Exit Sub
        Me.Tag.Anchor = (IIf(CheckBox_Anchor_Bottom.Checked, AnchorStyles.Bottom, Nothing) Or IIf(CheckBox_Anchor_Left.Checked, AnchorStyles.Left, Nothing) Or IIf(CheckBox_Anchor_Right.Checked, AnchorStyles.Right, Nothing) Or IIf(CheckBox_Anchor_Top.Checked, AnchorStyles.Top, Nothing))
    End Sub

    Private Sub CheckBox_Anchor_Top_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Top.CheckedChanged
        If _Load Then Exit Sub
        Me.Tag.Anchor = (IIf(CheckBox_Anchor_Bottom.Checked, AnchorStyles.Bottom, Nothing) Or IIf(CheckBox_Anchor_Left.Checked, AnchorStyles.Left, Nothing) Or IIf(CheckBox_Anchor_Right.Checked, AnchorStyles.Right, Nothing) Or IIf(CheckBox_Anchor_Top.Checked, AnchorStyles.Top, Nothing))
    End Sub

    Private Sub CheckBox_Anchor_Right_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Anchor_Right.CheckedChanged
        If _Load Then Exit Sub
        Me.Tag.Anchor = (IIf(CheckBox_Anchor_Bottom.Checked, AnchorStyles.Bottom, Nothing) Or IIf(CheckBox_Anchor_Left.Checked, AnchorStyles.Left, Nothing) Or IIf(CheckBox_Anchor_Right.Checked, AnchorStyles.Right, Nothing) Or IIf(CheckBox_Anchor_Top.Checked, AnchorStyles.Top, Nothing))
    End Sub

    Private Sub Button_Opcje_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Opcje_Zapisz.Click
        JK__Pokazywanie_Brak_Danych()
    End Sub

    Private Sub TextBox_Zawartosc_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox_from_LostFocus(sender As Object, e As EventArgs)

    End Sub


    Private Sub Button_Dzialanie_Dodaj_Click(sender As Object, e As EventArgs) Handles Button_Dzialanie_Dodaj.Click
        JK__Pokazywanie_Brak_Danych()
    End Sub

    Private Sub Button_Dzialanie_Edytuj_Click(sender As Object, e As EventArgs) Handles Button_Dzialanie_Edytuj.Click
        JK__Pokazywanie_Brak_Danych()
    End Sub

    ''' <summary>
    ''' The chosen colour goes to both preview buttons so they stay alike. Button_KolorLiter's
    ''' colours are what later get stored in a colour rule.
    ''' </summary>
    Private Sub Button_KolorLiter_Click(sender As Object, e As EventArgs) Handles Button_KolorLiter.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Button_KolorLiter.ForeColor = ColorDialog1.Color
            Button_KolorTla.ForeColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub Button_KolorTla_Click(sender As Object, e As EventArgs) Handles Button_KolorTla.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Button_KolorLiter.BackColor = ColorDialog1.Color
            Button_KolorTla.BackColor = ColorDialog1.Color
        End If
    End Sub

    ''' <summary>
    ''' The four font handlers rebuild the full FontStyle from all four checkboxes, with 0 (Regular)
    ''' for unchecked ones. Bold and Italic give 1 Or 2 = 3. Each button gets its own new Font
    ''' instance.
    ''' </summary>
    Private Sub CheckBox_Podkreslenie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Podkreslenie.CheckedChanged
        Dim FontStyle As FontStyle = Nothing
        FontStyle = IIf(CheckBox_Podkreslenie.Checked, FontStyle.Underline, 0) Or
                    IIf(CheckBox_Pogrubienie.Checked, FontStyle.Bold, 0) Or
                    IIf(CheckBox_Kursywa.Checked, FontStyle.Italic, 0) Or
                    IIf(CheckBox_Przekreslenie.Checked, FontStyle.Strikeout, 0)

        Button_KolorLiter.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
        Button_KolorTla.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
    End Sub

    Private Sub CheckBox_Pogrubienie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Pogrubienie.CheckedChanged
        Dim FontStyle As FontStyle = Nothing
        FontStyle = IIf(CheckBox_Podkreslenie.Checked, FontStyle.Underline, 0) Or
                    IIf(CheckBox_Pogrubienie.Checked, FontStyle.Bold, 0) Or
                    IIf(CheckBox_Kursywa.Checked, FontStyle.Italic, 0) Or
                    IIf(CheckBox_Przekreslenie.Checked, FontStyle.Strikeout, 0)

        Button_KolorLiter.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
        Button_KolorTla.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
    End Sub

    Private Sub CheckBox_Kursywa_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Kursywa.CheckedChanged
        Dim FontStyle As FontStyle = Nothing
        FontStyle = IIf(CheckBox_Podkreslenie.Checked, FontStyle.Underline, 0) Or
                    IIf(CheckBox_Pogrubienie.Checked, FontStyle.Bold, 0) Or
                    IIf(CheckBox_Kursywa.Checked, FontStyle.Italic, 0) Or
                    IIf(CheckBox_Przekreslenie.Checked, FontStyle.Strikeout, 0)

        Button_KolorLiter.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
        Button_KolorTla.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
    End Sub

    Private Sub CheckBox_Przekreslenie_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Przekreslenie.CheckedChanged
        Dim FontStyle As FontStyle = Nothing
        FontStyle = IIf(CheckBox_Podkreslenie.Checked, FontStyle.Underline, 0) Or
                    IIf(CheckBox_Pogrubienie.Checked, FontStyle.Bold, 0) Or
                    IIf(CheckBox_Kursywa.Checked, FontStyle.Italic, 0) Or
                    IIf(CheckBox_Przekreslenie.Checked, FontStyle.Strikeout, 0)

        Button_KolorLiter.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
        Button_KolorTla.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
    End Sub

    ''' <summary>
    ''' Adds a colour rule as a preview item styled with the current font and colours. Afterwards
    ''' the condition and style boxes are cleared. Clearing the text disables this button through
    ''' TextChanged, and unchecking the boxes resets the preview fonts. The colours are left as they
    ''' are.
    ''' </summary>
    Private Sub Button_Dodaj_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Kolor.Click
        Dim FontStyle As FontStyle = Nothing
        FontStyle = IIf(CheckBox_Podkreslenie.Checked, FontStyle.Underline, 0) Or
                    IIf(CheckBox_Pogrubienie.Checked, FontStyle.Bold, 0) Or
                    IIf(CheckBox_Kursywa.Checked, FontStyle.Italic, 0) Or
                    IIf(CheckBox_Przekreslenie.Checked, FontStyle.Strikeout, 0)

        Dim lvi As New ListViewItem()
        lvi.Text = "Przykladowy tekst"
        lvi.Font = New Drawing.Font("Microsoft Sans Serif", 8.5, FontStyle)
        lvi.ForeColor = Button_KolorLiter.ForeColor
        lvi.BackColor = Button_KolorLiter.BackColor
        ' Tag layout is read back by position in SelectedIndexChanged. Index 0 is the condition
        ' text. Indexes 1 to 4 are 1 or 0 for underline, bold, italic and strikeout. Indexes 5 and
        ' 6 are the fore and back colours as ARGB integers.
        lvi.Tag = New Object() {TextBox_Warunek_Koloru.Text,
                   IIf(CheckBox_Podkreslenie.Checked, 1, 0),
                   IIf(CheckBox_Pogrubienie.Checked, 1, 0),
                   IIf(CheckBox_Kursywa.Checked, 1, 0),
                   IIf(CheckBox_Przekreslenie.Checked, 1, 0),
                   Button_KolorLiter.ForeColor.ToArgb,
                   Button_KolorLiter.BackColor.ToArgb}

        ListView_Lista_Kolorow.Items.Add(lvi)
        TextBox_Warunek_Koloru.Text = ""
        CheckBox_Podkreslenie.Checked = False
        CheckBox_Pogrubienie.Checked = False
        CheckBox_Kursywa.Checked = False
        CheckBox_Przekreslenie.Checked = False
    End Sub

    ''' <summary>
    ''' Overwrites the first selected item's Tag and colours in the same seven-element layout. A
    ''' selection must exist, because SelectedItems(0) throws on an empty collection.
    ''' SelectedIndexChanged enables this button only when an item is selected.
    ''' </summary>
    Private Sub Button_Opcje_Zapisz_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Opcje_Zapisz_Kolor.Click
        ListView_Lista_Kolorow.SelectedItems(0).Tag = New Object() {TextBox_Warunek_Koloru.Text,
                                                       IIf(CheckBox_Podkreslenie.Checked, 1, 0),
                                                       IIf(CheckBox_Pogrubienie.Checked, 1, 0),
                                                       IIf(CheckBox_Kursywa.Checked, 1, 0),
                                                       IIf(CheckBox_Przekreslenie.Checked, 1, 0),
                                                       Button_KolorLiter.ForeColor.ToArgb,
                                                       Button_KolorLiter.BackColor.ToArgb}
        ListView_Lista_Kolorow.SelectedItems(0).ForeColor = Button_KolorLiter.ForeColor
        ListView_Lista_Kolorow.SelectedItems(0).BackColor = Button_KolorLiter.BackColor

        ' Disabled after saving until another selection change enables it again.
        Button_Opcje_Zapisz_Kolor.Enabled = False
    End Sub

    Private Sub Button_Usun_Kolor_Click(sender As Object, e As EventArgs) Handles Button_Usun_Kolor.Click
        ' Only the first selected item is removed, and only when something is selected.
        If ListView_Lista_Kolorow.SelectedItems.Count > 0 Then ListView_Lista_Kolorow.Items.Remove(ListView_Lista_Kolorow.SelectedItems(0))

        Button_Usun_Kolor.Enabled = ListView_Lista_Kolorow.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Copies the selected rule's Tag back into the editor. Setting the checkboxes fires the font
    ''' handlers, so the preview buttons take on the rule's style.
    ''' </summary>
    Private Sub ListView_Lista_Kolorow_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView_Lista_Kolorow.SelectedIndexChanged
        If ListView_Lista_Kolorow.SelectedItems.Count > 0 Then
            TextBox_Warunek_Koloru.Text = ListView_Lista_Kolorow.SelectedItems(0).Tag(0)
            ' The stored Integer 1 is compared with the String "1" through late binding on the
            ' Object Tag, which converts the string to a number, so 1 = "1" is True.
            CheckBox_Podkreslenie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(1) = "1", True, False)
            CheckBox_Pogrubienie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(2) = "1", True, False)
            CheckBox_Kursywa.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(3) = "1", True, False)
            CheckBox_Przekreslenie.Checked = IIf(ListView_Lista_Kolorow.SelectedItems(0).Tag(4) = "1", True, False)

            ' Tag(5) and Tag(6) hold the ARGB integers saved by Button_Dodaj_Kolor or
            ' Button_Opcje_Zapisz_Kolor.
            Button_KolorLiter.ForeColor = Drawing.Color.FromArgb(ListView_Lista_Kolorow.SelectedItems(0).Tag(5))
            Button_KolorLiter.BackColor = Drawing.Color.FromArgb(ListView_Lista_Kolorow.SelectedItems(0).Tag(6))

            Button_KolorTla.ForeColor = Drawing.Color.FromArgb(ListView_Lista_Kolorow.SelectedItems(0).Tag(5))
            Button_KolorTla.BackColor = Drawing.Color.FromArgb(ListView_Lista_Kolorow.SelectedItems(0).Tag(6))

            Button_Usun_Kolor.Enabled = True
            Button_Opcje_Zapisz_Kolor.Enabled = True
        Else
            TextBox_Warunek_Koloru.Text = ""
            CheckBox_Podkreslenie.Checked = False
            CheckBox_Pogrubienie.Checked = False
            CheckBox_Kursywa.Checked = False
            CheckBox_Przekreslenie.Checked = False
            Button_KolorLiter.ForeColor = Color.Black
            Button_KolorLiter.BackColor = Color.White
            Button_KolorTla.ForeColor = Color.Black
            Button_KolorTla.BackColor = Color.White

            Button_Dodaj_Kolor.Enabled = False
            Button_Usun_Kolor.Enabled = False
            Button_Opcje_Zapisz_Kolor.Enabled = False
        End If
    End Sub

    Private Sub TextBox_Zawartosc_Koloru_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Warunek_Koloru.TextChanged
        ' Only a condition with visible text enables adding. For example, "   " trims to "" and
        ' keeps the button disabled.
        Button_Dodaj_Kolor.Enabled = TextBox_Warunek_Koloru.Text.Trim <> ""
    End Sub


    Private Sub RB_nadrzednySQL_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub RB_nadrzednyObiekt_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button_nadrzednyObiekt_Click(sender As Object, e As EventArgs)
        JK__Pokazywanie_Brak_Danych()
    End Sub

    Private Sub RB_ZawartoscSQL_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub RB_ZawartoscObiekt_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button_ZawartoscObiekt_Click(sender As Object, e As EventArgs)
        JK__Pokazywanie_Brak_Danych()
    End Sub

    ''' <summary>
    ''' Both radio handlers fire when the choice switches. Only the newly checked radio's handler
    ''' acts, which swaps which of the two source group boxes is enabled.
    ''' </summary>
    Private Sub RB_ZawartoscKolumnyPoleObiektu_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscKolumnyPoleObiektu.CheckedChanged
        If RB_ZawartoscKolumnyPoleObiektu.Checked = True Then
            GB_ZawartoscKolumnyPoleObiektu.Enabled = True
            GB_ZawartoscKolumnySQL.Enabled = False
        End If
    End Sub

    Private Sub Button_ZawartoscKolumnyPoleObiektu_Click(sender As Object, e As EventArgs) Handles Button_ZawartoscKolumnyPoleObiektu.Click
        JK__Pokazywanie_Brak_Danych()
    End Sub

    Private Sub RB_ZawartoscKolumnySQL_CheckedChanged(sender As Object, e As EventArgs) Handles RB_ZawartoscKolumnySQL.CheckedChanged
        If RB_ZawartoscKolumnySQL.Checked = True Then
            GB_ZawartoscKolumnyPoleObiektu.Enabled = False
            GB_ZawartoscKolumnySQL.Enabled = True
        End If
    End Sub

    Private Sub Button_nadrzednyPole_Click(sender As Object, e As EventArgs)
        JK__Pokazywanie_Brak_Danych()
    End Sub

    Private Sub DGV_Jezyk_Opcje_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Jezyk_Opcje.CellContentClick

    End Sub

    ''' <summary>
    ''' After each edit, all rows are scanned, and Button_Dodaj is enabled if any third cell (index
    ''' 2) holds non-blank text. Nothing and whitespace-only values count as empty.
    ''' </summary>
    Private Sub DGV_Jezyk_Opcje_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Jezyk_Opcje.CellEndEdit
        Dim _czy_ok As Boolean = False
        For Each row As DataGridViewRow In DGV_Jezyk_Opcje.Rows
            If row.Cells(2).Value IsNot Nothing AndAlso row.Cells(2).Value.ToString.Trim <> "" Then
                _czy_ok = True
                Exit For
            End If
        Next
        Button_Dodaj.Enabled = _czy_ok
    End Sub

    ''' <summary>
    ''' Locks the column list while a new column is entered and puts the editor back to its
    ''' defaults.
    ''' </summary>
    Private Sub Button_Dodaj_Kolumne_Click(sender As Object, e As EventArgs) Handles Button_Dodaj_Kolumne.Click
        GroupBox_Lista_Kolumn.Enabled = False
        WyczyscPola()
    End Sub

    ''' <summary>
    ''' The change flag is cleared before ClearSelection. The SelectionChanged that ClearSelection
    ''' raises therefore skips the save prompt and takes the no-selection branch, which disables the
    ''' editor groups.
    ''' </summary>
    Private Sub Button_Cofnij_Zmiany_Click(sender As Object, e As EventArgs) Handles Button_Cofnij_Zmiany.Click
        _czy_Byly_Zmiany = False
        DGV_Kolumny.ClearSelection()
        GroupBox_Lista_Kolumn.Enabled = True
    End Sub

    ''' <summary>
    ''' Resets only some fields: data type String, source from an object field (its handler enables
    ''' that group), alias empty, nulls not allowed, size 50.
    ''' </summary>
    Private Sub WyczyscPola()
        Label_Kolumna_Index.Text = ""

        ComboBox_SQL_DataColumn_Typ_Danych.SelectedValue = Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_String

        RB_ZawartoscKolumnyPoleObiektu.Checked = True

        JK_TextBox_SQL_DataColumn_Alias.Text = ""

        CheckBox_SQL_DataColumn_Not_allow_Null.Checked = True

        JK_NumericUpDown_SQL_DataColumn_Wielkosc_Pola.Value = 50
    End Sub

    ''' <summary>
    ''' Walks child controls depth first. An enabled JK_TextBox fails if its validation picture is
    ''' visible or Validated_OK is False. An enabled ComboBox fails with SelectedIndex -1. Any other
    ''' control is searched recursively, but JK_TextBox and ComboBox children are not.
    ''' Control.Enabled also reports False inside a disabled parent, so fields in a disabled group
    ''' box are skipped.
    ''' </summary>
    Private Function sprawdz_czy_mozna_zapisac(_Control As Control, Optional _sprawdz_czy_mozna_zapisac As Boolean = True) As Boolean
        For Each o As Control In _Control.Controls
            If TypeOf (o) Is JK_TextBox Then
                Dim JK_TextBox As JK_TextBox = o

                If JK_TextBox.Enabled Then
                    If JK_TextBox.Validated_PictureBox_Visible Then
                        ' Exit For leaves only this level's loop. The caller keeps scanning its
                        ' remaining siblings.
                        _sprawdz_czy_mozna_zapisac = False
                        Exit For
                    ElseIf JK_TextBox.Validated_OK = False Then
                        _sprawdz_czy_mozna_zapisac = False
                        Exit For
                    End If
                End If

            ElseIf TypeOf (o) Is ComboBox Then
                Dim ComboBox As ComboBox = o

                If ComboBox.Enabled And ComboBox.SelectedIndex = -1 Then
                    _sprawdz_czy_mozna_zapisac = False
                    Exit For
                End If
            Else
                ' The current result is passed down, and inner calls can only turn it to False.
                ' Once any nested control fails, for example an invalid JK_TextBox inside a
                ' GroupBox, the False reaches the top even if later siblings pass.
                _sprawdz_czy_mozna_zapisac = sprawdz_czy_mozna_zapisac(o, _sprawdz_czy_mozna_zapisac)
            End If
        Next
        Return _sprawdz_czy_mozna_zapisac
    End Function
End Class
