' Defines a nested DataGridView subclass, JKDGV_Header, together with the right-click cell menu it
' uses. Header_ContextMenuStrip_Cells_InitializeComponent creates each menu item with its icon,
' caption and shortcut, then arranges the items into groups with separators, plus a view-settings
' submenu. It must run before the menu can open, because the Opening handler reads and writes
' these fields. When the menu opens, the handler reads a column index from the strip's Tag and
' cancels the menu for the checkbox column. It then sets each item's Enabled from the parent
' grid's selection, the checkbox-column flag and the state of the external buttons.
Partial Public Class JKDGV_Class
    Partial Public Class JKDGV_Header
        Inherits System.Windows.Forms.DataGridView
        ''' <summary>
        ''' Protected Friend lets derived types and any code in the same assembly, including the
        ''' outer JKDGV_Class, subscribe to this event.
        ''' </summary>
        Protected Friend Event Sumuj As SumujEventHandler

#Region "Context_Menu_Strip() dla Rows"
        ''' <summary>
        ''' Enabled states are computed here and nowhere else in this class, so between openings
        ''' each item keeps the state from the last time the menu was shown. That includes whether
        ''' its shortcut key responds.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_Opening(sender As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs) Handles Header_ContextMenuStrip_Cells.Opening
            ' The selection is counted on the parent grid held in JKDGV_Header__parentDGV, not on
            ' this header grid. Every "needs a selection" item below keys off this one value.
            Dim czyZaznaczone As Boolean = JKDGV_Header__parentDGV.SelectedCells.Count > 0
            ' Tag must already hold an Integer array with at least three elements. Nothing or a
            ' shorter array throws here, before any item state is updated.
            Dim Indexy() As Integer = Header_ContextMenuStrip_Cells.Tag
            ' Element 2 is used as a column index of this grid. Right-clicking the checkbox column
            ' cancels the menu, but the lines below still run and update the items' Enabled
            ' states.
            If Columns(Indexy(2)).Name = "Column_CheckBox_JKDGV_Header" Then e.Cancel = True
            '
            Header_TSMI_Cells_Zaznacz.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
            ' All five check-mark items follow the same flag, so they are usable only while the
            ' checkbox column is shown.
            Header_TSMI_Cells_Odznacz.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
            Header_TSMI_Cells_ZaznaczAll.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
            Header_TSMI_Cells_OdznaczAll.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
            Header_TSMI_Cells_OdwrocZaznaczenie.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
            '
            Header_TSMI_Cells_Usun.Enabled = czyZaznaczone And Not IsNothing(JKDGV_Header__Kasuj_Button) AndAlso JKDGV_Header__Kasuj_Button.Enabled
            ' Precedence groups this as (selection And flag And button not Nothing) AndAlso
            ' button.Enabled. When the button is Nothing the left side is False, so .Enabled is
            ' never read and no null reference occurs.
            Header_TSMI_Cells_UsunZaznaczone.Enabled = czyZaznaczone And JKDGV_Header__Pokaz_Column_CheckBox And Not IsNothing(JKDGV_Header__Kasuj_Zaznaczone_Button) AndAlso JKDGV_Header__Kasuj_Zaznaczone_Button.Enabled
            '
            Header_TSMI_Cells_Dodaj.Enabled = Not IsNothing(JKDGV_Header__Dodaj_Button) AndAlso JKDGV_Header__Dodaj_Button.Enabled
            ' Same pattern as the delete items. Example: with a selection but no duplicate button,
            ' True And False gives False, AndAlso short-circuits and the item is disabled.
            Header_TSMI_Cells_DodajKopie.Enabled = czyZaznaczone And Not IsNothing(JKDGV_Header__Duplikuj_Button) AndAlso JKDGV_Header__Duplikuj_Button.Enabled
            ' Editing needs a selected cell and an enabled edit button, and a missing button
            ' disables the item.
            Header_TSMI_Cells_Edytuj.Enabled = czyZaznaczone And Not IsNothing(JKDGV_Header__Edytuj_Button) AndAlso JKDGV_Header__Edytuj_Button.Enabled
            '
            Header_TSMI_Cells_Kopiuj.Enabled = czyZaznaczone
            '
            Header_TSMI_Cells_FiltrujWgCelli.Enabled = czyZaznaczone
            Header_TSMI_Cells_FiltrujWgCelliKasuj.Enabled = True
        End Sub
        ''' <summary>
        ''' Both row-selection events are Protected Friend like Sumuj, so the outer control can
        ''' attach handlers.
        ''' </summary>
        Protected Friend Event Zapamietaj_Zaznaczone_Wiersze As Zapamietaj_Zaznaczone_WierszeEventHandler
        Protected Friend Event Zaznacz_Zapamietane_Wiersze As Zaznacz_Zapamietane_WierszeEventHandler

#Region "Designer"
        ''' <summary>
        ''' Creates the strip and every item field. The Opening handler dereferences these fields,
        ''' so this must run before the strip is shown.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_InitializeComponent()
            ' The strip is registered with its own new Container rather than a form's components
            ' collection.
            Me.Header_ContextMenuStrip_Cells = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            Me.Header_TSMI_Cells_Zaznacz = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Odznacz = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_ZaznaczAll = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_OdznaczAll = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_OdwrocZaznaczenie = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Usun = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_UsunZaznaczone = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Dodaj = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_DodajKopie = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Edytuj = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Kopiuj = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_FiltrujWgCelli = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_WyczyscAllFiltr = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Cells_Odswiez = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_AutomatycznaWysokoscWierszy = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_CieniujWiersze = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_Wiersz_Sumowania = New System.Windows.Forms.ToolStripMenuItem()
            Me.Header_TSMI_UstawieniaDGV = New System.Windows.Forms.ToolStripMenuItem()
            '
            'ContextMenuStrip_Cells
            '
            Me.Header_ContextMenuStrip_Cells.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_Cells_FiltrujWgCelli, Me.Header_TSMI_Cells_FiltrujWgCelliKasuj, Me.Header_TSMI_WyczyscAllFiltr, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator1"}, Me.Header_TSMI_Cells_Odswiez, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator2"}, Me.Header_TSMI_Cells_Dodaj, Me.Header_TSMI_Cells_DodajKopie, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator3"}, Me.Header_TSMI_Cells_Edytuj, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator4"}, Me.Header_TSMI_Cells_Usun, Me.Header_TSMI_Cells_UsunZaznaczone, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator5"}, Me.Header_TSMI_Cells_Zaznacz, Me.Header_TSMI_Cells_Odznacz, Me.Header_TSMI_Cells_ZaznaczAll, Me.Header_TSMI_Cells_OdznaczAll, Me.Header_TSMI_Cells_OdwrocZaznaczenie, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator6"}, Me.Header_TSMI_Cells_Kopiuj, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator7"}, Me.Header_TSMI_UstawieniaDGV})
            ' The list just added fixes the on-screen order: filtering, refresh, add and
            ' duplicate, edit, delete, check-mark actions, copy, then the settings submenu. Seven
            ' separators split the groups.
            Me.Header_ContextMenuStrip_Cells.Name = "ContextMenuStrip_Cells"
            ' The strip size is overridden by the items' own sizes at layout time, and each
            ' top-level item here is given a width of 186.
            Me.Header_ContextMenuStrip_Cells.Size = New System.Drawing.Size(187, 224)
            '
            'TSMI_Cells_Zaznacz
            '
            Me.Header_TSMI_Cells_Zaznacz.Image = My.Resources.CheckBox_Checked_16x16
            Me.Header_TSMI_Cells_Zaznacz.Name = "TSMI_Cells_Zaznacz"
            Me.Header_TSMI_Cells_Zaznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Zaznacz.Text = "zaznacz"
            '
            'TSMI_Cells_Odznacz
            '
            Me.Header_TSMI_Cells_Odznacz.Image = My.Resources.CheckBox_UnChecked_16x16
            Me.Header_TSMI_Cells_Odznacz.Name = "TSMI_Cells_Odznacz"
            Me.Header_TSMI_Cells_Odznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odznacz.Text = "odznacz"
            '
            'TSMI_Cells_ZaznaczAll
            '
            Me.Header_TSMI_Cells_ZaznaczAll.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.CheckBox_Checked_16x16, 1, 1, 12, 12, My.Resources.CheckBox_Checked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_ZaznaczAll.Name = "TSMI_Cells_ZaznaczAll"
            Me.Header_TSMI_Cells_ZaznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_ZaznaczAll.Text = "zaznacz wszystkie"
            ' Ctrl+A is attached to checking all rows. Like every shortcut here, it works only
            ' while the item is enabled.
            Me.Header_TSMI_Cells_ZaznaczAll.ShortcutKeys = Keys.Control Or Keys.A
            '
            'TSMI_Cells_OdznaczAll
            '
            Me.Header_TSMI_Cells_OdznaczAll.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.CheckBox_UnChecked_16x16, 1, 1, 12, 12, My.Resources.CheckBox_UnChecked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_OdznaczAll.Name = "TSMI_Cells_OdznaczAll"
            Me.Header_TSMI_Cells_OdznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdznaczAll.Text = "odznacz wszystkie"
            ' Ctrl+O is used for clearing all check marks.
            Me.Header_TSMI_Cells_OdznaczAll.ShortcutKeys = Keys.Control Or Keys.O
            '
            'TSMI_Cells_OdwrocZaznaczenie
            '
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Image = My.Resources.CheckBox_Reverse_16x16
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Name = "TSMI_Cells_OdwrocZaznaczenie"
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Text = "odwróć zaznaczenia"
            ' Ctrl+R inverts the check marks, paired with the reverse-checkbox icon.
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.ShortcutKeys = Keys.Control Or Keys.R
            '
            'TSMI_Cells_Usun
            '
            Me.Header_TSMI_Cells_Usun.Image = My.Resources.KOSZ16x16
            Me.Header_TSMI_Cells_Usun.Name = "TSMI_Cells_Usun"
            Me.Header_TSMI_Cells_Usun.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Usun.Text = "usuń"
            Me.Header_TSMI_Cells_Usun.ShortcutKeys = Keys.Delete
            '
            'TSMI_Cells_UsunZaznaczone
            '
            Me.Header_TSMI_Cells_UsunZaznaczone.Image = My.Resources.KOSZ_checked_16x16
            Me.Header_TSMI_Cells_UsunZaznaczone.Name = "TSMI_Cells_UsunZaznaczone"
            Me.Header_TSMI_Cells_UsunZaznaczone.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_UsunZaznaczone.Text = "usuń zaznaczone"
            Me.Header_TSMI_Cells_UsunZaznaczone.ShortcutKeys = Keys.Control Or Keys.Delete
            '
            'TSMI_Cells_Dodaj
            '
            Me.Header_TSMI_Cells_Dodaj.Image = My.Resources.PLUS_16x16
            Me.Header_TSMI_Cells_Dodaj.Name = "TSMI_Cells_Dodaj"
            Me.Header_TSMI_Cells_Dodaj.Size = New System.Drawing.Size(186, 22)
            ' No shortcut is assigned, so adding is reachable only through the menu or the
            ' external add button.
            Me.Header_TSMI_Cells_Dodaj.Text = "dodaj"
            '
            'TSMI_Cells_DodajKopie
            '
            Me.Header_TSMI_Cells_DodajKopie.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(My.Resources.PLUS, -5, -2, 32, 32, My.Resources.Kopiuj_16x16, 12, 12, 24, 24, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            Me.Header_TSMI_Cells_DodajKopie.Name = "TSMI_Cells_DodajKopie"
            Me.Header_TSMI_Cells_DodajKopie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_DodajKopie.Text = "duplikuj pozycję"
            '
            'TSMI_Cells_Edytuj
            '
            Me.Header_TSMI_Cells_Edytuj.Image = My.Resources.LUPA_16x16
            Me.Header_TSMI_Cells_Edytuj.Name = "TSMI_Cells_Edytuj"
            Me.Header_TSMI_Cells_Edytuj.Size = New System.Drawing.Size(186, 22)
            ' Shares its enabling rule with the external edit button, and no shortcut is set.
            Me.Header_TSMI_Cells_Edytuj.Text = "podgląd / edycja"
            '
            'TSMI_Cells_Kopiuj
            '
            Me.Header_TSMI_Cells_Kopiuj.Image = My.Resources.Kopiuj_16x16
            Me.Header_TSMI_Cells_Kopiuj.Name = "TSMI_Cells_Kopiuj"
            Me.Header_TSMI_Cells_Kopiuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Kopiuj.Text = "kopiuj komórkę do schowka"
            ' Ctrl+C is bound to copying the cell to the clipboard. The item is enabled only when
            ' the parent grid has a selection.
            Me.Header_TSMI_Cells_Kopiuj.ShortcutKeys = Keys.Control Or Keys.C
            '
            'TSMI_Cells_FiltrujWgCelli
            '
            Me.Header_TSMI_Cells_FiltrujWgCelli.Image = My.Resources.FILTRUJ16x16
            Me.Header_TSMI_Cells_FiltrujWgCelli.Name = "TSMI_Cells_FiltrujWgCelli"
            Me.Header_TSMI_Cells_FiltrujWgCelli.Size = New System.Drawing.Size(186, 22)
            ' Filtering by the cell's value needs a selected cell, per the Opening handler.
            Me.Header_TSMI_Cells_FiltrujWgCelli.Text = "filtruj wg wartości komórki"
            '
            'TSMI_Cells_FiltrujWgCelliKasuj
            '
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Image = My.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Name = "TSMI_Cells_FiltrujWgCelliKasuj"
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Size = New System.Drawing.Size(186, 22)
            ' The per-column clear and the clear-all item below share the same image resource.
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Text = "wyczyść filtr kolumny"
            '
            'TSMI_WyczyscAllFiltr
            '
            Me.Header_TSMI_WyczyscAllFiltr.Image = My.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_WyczyscAllFiltr.Name = "TSMI_WyczyscAllFiltr"
            Me.Header_TSMI_WyczyscAllFiltr.Size = New System.Drawing.Size(186, 22)
            ' The Opening handler never changes this item's Enabled state, so it keeps the default
            ' state it was created with.
            Me.Header_TSMI_WyczyscAllFiltr.Text = "usuń wszystkie filtry"
            '
            'TSMI_Cells_Odswiez
            '
            Me.Header_TSMI_Cells_Odswiez.Image = My.Resources.ODSWIEZ_16x16
            Me.Header_TSMI_Cells_Odswiez.Name = "TSMI_Cells_Odswiez"
            Me.Header_TSMI_Cells_Odswiez.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odswiez.Text = "odśwież"
            ' F5 refreshes. Like the filter-clear-all item, it is never disabled by the Opening
            ' handler.
            Me.Header_TSMI_Cells_Odswiez.ShortcutKeys = Keys.F5
            '
            'TSMI_AutomatycznaWysokoscWierszy
            '
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            ' Checked and CheckState are set together so the two stay consistent. CheckOnClick is
            ' left at its default, so clicking does not flip the mark by itself.
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.CheckState = CheckState.Unchecked
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Name = "TSMI_AutomatycznaWysokoscWierszy"
            ' The three view-settings items use width 231, because they sit in the submenu rather
            ' than the top-level list.
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Text = "Automatyczna wysokość wierszy"
            '
            'TSMI_CieniujWiersze
            '
            Me.Header_TSMI_CieniujWiersze.Checked = True
            ' Row shading starts out marked as on.
            Me.Header_TSMI_CieniujWiersze.CheckState = CheckState.Checked
            Me.Header_TSMI_CieniujWiersze.Name = "TSMI_CieniujWiersze"
            Me.Header_TSMI_CieniujWiersze.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_CieniujWiersze.Text = "Cieniuj wiersze"
            '
            'TSMI_Wiersz_Sumowania
            '
            Me.Header_TSMI_Wiersz_Sumowania.Checked = True
            ' The summing-row toggle also starts marked as on.
            Me.Header_TSMI_Wiersz_Sumowania.CheckState = CheckState.Checked
            Me.Header_TSMI_Wiersz_Sumowania.Name = "TSMI_Wiersz_Sumowania"
            Me.Header_TSMI_Wiersz_Sumowania.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_Wiersz_Sumowania.Text = "Pokaż / Ukryj wiersz sumowania"
            '
            'TSMI_UstawieniaDGV
            '
            Me.Header_TSMI_UstawieniaDGV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_AutomatycznaWysokoscWierszy, Me.Header_TSMI_CieniujWiersze, Me.Header_TSMI_Wiersz_Sumowania})
            ' The three toggles were added only as drop-down children of this item, so they appear
            ' nowhere in the top-level list.
            Me.Header_TSMI_UstawieniaDGV.Name = "TSMI_UstawieniaDGV"
            Me.Header_TSMI_UstawieniaDGV.Size = New System.Drawing.Size(290, 22)
            Me.Header_TSMI_UstawieniaDGV.Text = "Ustawienia widoku"
            '
            Me.Header_ContextMenuStrip_Cells.ResumeLayout(False)
        End Sub

        ''' <summary>
        ''' WithEvents is required for the Handles clause on the Opening handler. Replacing this
        ''' field after setup moves the handler to the new instance.
        ''' </summary>
        Friend WithEvents Header_ContextMenuStrip_Cells As ContextMenuStrip
        Friend WithEvents Header_TSMI_Cells_Zaznacz As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Odznacz As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_ZaznaczAll As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_OdznaczAll As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_OdwrocZaznaczenie As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Usun As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_UsunZaznaczone As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Dodaj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_DodajKopie As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Edytuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Kopiuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_FiltrujWgCelli As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_FiltrujWgCelliKasuj As ToolStripMenuItem
        Friend WithEvents Header_TSMI_WyczyscAllFiltr As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Cells_Odswiez As ToolStripMenuItem
        Friend WithEvents Header_TSMI_UstawieniaDGV As ToolStripMenuItem
        Friend WithEvents Header_TSMI_CieniujWiersze As ToolStripMenuItem
        Friend WithEvents Header_TSMI_AutomatycznaWysokoscWierszy As ToolStripMenuItem
        Friend WithEvents Header_TSMI_Wiersz_Sumowania As ToolStripMenuItem

#End Region
#End Region '===========================================================

#Region "Przyciski menu"

#End Region
        ''' <summary>
        ''' Read by the Opening handler to enable the check-mark items and delete-checked. It
        ''' defaults to False, so those items stay disabled until it is set.
        ''' </summary>
        Private JKDGV_Header__Pokaz_Column_CheckBox As Boolean

    End Class
End Class
