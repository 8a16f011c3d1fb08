' Builds the right-click menu for the grid's cells and decides, each time it opens, which entries
' can be used. The initialisation method creates the ContextMenuStrip and its items. It groups
' them with separators, nests three view toggles under a settings submenu, and routes each leaf
' item's Click to one shared handler, Header_ContextMenuStrip_Cells_Click, which must tell actions
' apart by sender. The Opening handler reads the menu's Tag as an integer array and cancels the
' menu when Tag(2) points at the checkbox column. Otherwise it enables items from the parent
' grid's cell selection, the checkbox-column flag and the enabled state of linked buttons, so Tag
' must be filled before the menu is shown.
Option Explicit On
Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Windows.Forms.AxHost
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports FenmeRia.JK_UC_Container_DGV
Imports FenmeRia.JK_Funkcje_Tekstowe
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.JK_Funkcje_DataAccess
Imports FenmeRia.JKDGV_Class
Imports FenmeRia.JKDGV_Class.JKDGV_Header
Imports FenmeRia.JKDGV_Class.JKDGV_Footer
Imports FenmeRia.JKDGV_Class.JKDGV_CellEdytor
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl


    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "ContextMenuStrip_Cells"

#Region " WINDOWS FORM DESIGNER "

        ''' <summary>
        ''' This must run before the menu is first shown, because it both creates the items and
        ''' subscribes their events. Each call makes fresh item objects with fresh subscriptions and
        ''' overwrites the fields, so the previous objects keep their own handlers.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_InitializeComponent()
            Me.Header_ContextMenuStrip_Cells = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            ' Enablement is worked out on every opening rather than once here, so item states
            ' follow the selection and button states at the moment of the right-click.
            AddHandler Me.Header_ContextMenuStrip_Cells.Opening, AddressOf Header_ContextMenuStrip_Cells_Opening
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
            'ContextMenuStrip_Cells
            Me.Header_ContextMenuStrip_Cells.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_Cells_FiltrujWgCelli, Me.Header_TSMI_Cells_FiltrujWgCelliKasuj, Me.Header_TSMI_WyczyscAllFiltr, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator1"}, Me.Header_TSMI_Cells_Odswiez, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator2"}, Me.Header_TSMI_Cells_Dodaj, Me.Header_TSMI_Cells_DodajKopie, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator3"}, Me.Header_TSMI_Cells_Edytuj, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator4"}, Me.Header_TSMI_Cells_Usun, Me.Header_TSMI_Cells_UsunZaznaczone, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator5"}, Me.Header_TSMI_Cells_Zaznacz, Me.Header_TSMI_Cells_Odznacz, Me.Header_TSMI_Cells_ZaznaczAll, Me.Header_TSMI_Cells_OdznaczAll, Me.Header_TSMI_Cells_OdwrocZaznaczenie, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator6"}, Me.Header_TSMI_Cells_Kopiuj, New System.Windows.Forms.ToolStripSeparator() With {.Name = "ToolStripSeparator7"}, Me.Header_TSMI_UstawieniaDGV})
            ' The AddRange order above sets the on-screen order: filters, refresh, add and
            ' duplicate, edit, delete, selection commands, copy, then the settings submenu. The
            ' three view toggles are not in this list; they are attached under
            ' Header_TSMI_UstawieniaDGV further down.
            Me.Header_ContextMenuStrip_Cells.Name = "ContextMenuStrip_Cells"
            Me.Header_ContextMenuStrip_Cells.Size = New System.Drawing.Size(187, 224)
            'TSMI_Cells_Zaznacz
            Me.Header_TSMI_Cells_Zaznacz.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_Checked_16x16
            Me.Header_TSMI_Cells_Zaznacz.Name = "TSMI_Cells_Zaznacz"
            Me.Header_TSMI_Cells_Zaznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Zaznacz.Text = "zaznacz"
            ' Every leaf item uses this same Click handler, so adding a new item means wiring it
            ' here and also recognising it inside Header_ContextMenuStrip_Cells_Click.
            AddHandler Me.Header_TSMI_Cells_Zaznacz.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Odznacz
            Me.Header_TSMI_Cells_Odznacz.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_UnChecked_16x16
            Me.Header_TSMI_Cells_Odznacz.Name = "TSMI_Cells_Odznacz"
            Me.Header_TSMI_Cells_Odznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odznacz.Text = "odznacz"
            AddHandler Me.Header_TSMI_Cells_Odznacz.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_ZaznaczAll
            Me.Header_TSMI_Cells_ZaznaczAll.Image = JK_Polacz_Image(My.Resources.CheckBox_Checked_16x16, 1, 1, 12, 12, My.Resources.CheckBox_Checked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_ZaznaczAll.Name = "TSMI_Cells_ZaznaczAll"
            Me.Header_TSMI_Cells_ZaznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_ZaznaczAll.Text = "zaznacz wszystkie"
            ' Ctrl+A, Ctrl+O and Ctrl+R are set on the three bulk-selection items. Like their menu
            ' entries, they are meant to act only when the Opening handler has left the item
            ' enabled.
            Me.Header_TSMI_Cells_ZaznaczAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
            AddHandler Me.Header_TSMI_Cells_ZaznaczAll.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_OdznaczAll
            Me.Header_TSMI_Cells_OdznaczAll.Image = JK_Polacz_Image(My.Resources.CheckBox_UnChecked_16x16, 1, 1, 12, 12, My.Resources.CheckBox_UnChecked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_OdznaczAll.Name = "TSMI_Cells_OdznaczAll"
            Me.Header_TSMI_Cells_OdznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdznaczAll.Text = "odznacz wszystkie"
            Me.Header_TSMI_Cells_OdznaczAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
            AddHandler Me.Header_TSMI_Cells_OdznaczAll.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_OdwrocZaznaczenie
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_Reverse_16x16
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Name = "TSMI_Cells_OdwrocZaznaczenie"
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Text = "odwróć zaznaczenia"
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
            AddHandler Me.Header_TSMI_Cells_OdwrocZaznaczenie.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Usun
            Me.Header_TSMI_Cells_Usun.Image = Global.FenmeRia.My.Resources.Resources.KOSZ16x16
            Me.Header_TSMI_Cells_Usun.Name = "TSMI_Cells_Usun"
            Me.Header_TSMI_Cells_Usun.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Usun.Text = "usuń"
            ' Delete removes a single entry and Ctrl+Delete (on the next item) removes all checked
            ' entries. The two shortcuts differ only by the Control modifier.
            Me.Header_TSMI_Cells_Usun.ShortcutKeys = System.Windows.Forms.Keys.Delete
            AddHandler Me.Header_TSMI_Cells_Usun.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_UsunZaznaczone
            Me.Header_TSMI_Cells_UsunZaznaczone.Image = Global.FenmeRia.My.Resources.Resources.KOSZ_checked_16x16
            Me.Header_TSMI_Cells_UsunZaznaczone.Name = "TSMI_Cells_UsunZaznaczone"
            Me.Header_TSMI_Cells_UsunZaznaczone.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_UsunZaznaczone.Text = "usuń zaznaczone"
            Me.Header_TSMI_Cells_UsunZaznaczone.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Delete), System.Windows.Forms.Keys)
            AddHandler Me.Header_TSMI_Cells_UsunZaznaczone.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Dodaj
            Me.Header_TSMI_Cells_Dodaj.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
            Me.Header_TSMI_Cells_Dodaj.Name = "TSMI_Cells_Dodaj"
            Me.Header_TSMI_Cells_Dodaj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Dodaj.Text = "dodaj"
            AddHandler Me.Header_TSMI_Cells_Dodaj.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_DodajKopie
            Me.Header_TSMI_Cells_DodajKopie.Image = JK_Polacz_Image(My.Resources.PLUS, -5, -2, 32, 32, My.Resources.Kopiuj_16x16, 12, 12, 24, 24, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_32x32)
            Me.Header_TSMI_Cells_DodajKopie.Name = "TSMI_Cells_DodajKopie"
            Me.Header_TSMI_Cells_DodajKopie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_DodajKopie.Text = "duplikuj pozycję"
            AddHandler Me.Header_TSMI_Cells_DodajKopie.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Edytuj
            Me.Header_TSMI_Cells_Edytuj.Image = Global.FenmeRia.My.Resources.Resources.LUPA_16x16
            Me.Header_TSMI_Cells_Edytuj.Name = "TSMI_Cells_Edytuj"
            Me.Header_TSMI_Cells_Edytuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Edytuj.Text = "podgląd / edycja"
            AddHandler Me.Header_TSMI_Cells_Edytuj.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Kopiuj
            Me.Header_TSMI_Cells_Kopiuj.Image = Global.FenmeRia.My.Resources.Resources.Kopiuj_16x16
            Me.Header_TSMI_Cells_Kopiuj.Name = "TSMI_Cells_Kopiuj"
            Me.Header_TSMI_Cells_Kopiuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Kopiuj.Text = "kopiuj komórkę do schowka"
            Me.Header_TSMI_Cells_Kopiuj.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
            AddHandler Me.Header_TSMI_Cells_Kopiuj.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_FiltrujWgCelli
            Me.Header_TSMI_Cells_FiltrujWgCelli.Image = Global.FenmeRia.My.Resources.Resources.FILTRUJ16x16
            Me.Header_TSMI_Cells_FiltrujWgCelli.Name = "TSMI_Cells_FiltrujWgCelli"
            Me.Header_TSMI_Cells_FiltrujWgCelli.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_FiltrujWgCelli.Text = "filtruj wg wartości komórki"
            AddHandler Me.Header_TSMI_Cells_FiltrujWgCelli.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_FiltrujWgCelliKasuj
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Name = "TSMI_Cells_FiltrujWgCelliKasuj"
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Text = "wyczyść filtr kolumny"
            AddHandler Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_WyczyscAllFiltr
            Me.Header_TSMI_WyczyscAllFiltr.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_WyczyscAllFiltr.Name = "TSMI_WyczyscAllFiltr"
            Me.Header_TSMI_WyczyscAllFiltr.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_WyczyscAllFiltr.Text = "usuń wszystkie filtry"
            AddHandler Me.Header_TSMI_WyczyscAllFiltr.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Cells_Odswiez
            Me.Header_TSMI_Cells_Odswiez.Image = Global.FenmeRia.My.Resources.Resources.ODSWIEZ_16x16
            Me.Header_TSMI_Cells_Odswiez.Name = "TSMI_Cells_Odswiez"
            Me.Header_TSMI_Cells_Odswiez.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odswiez.Text = "odśwież"
            Me.Header_TSMI_Cells_Odswiez.ShortcutKeys = System.Windows.Forms.Keys.F5
            AddHandler Me.Header_TSMI_Cells_Odswiez.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_AutomatycznaWysokoscWierszy
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.CheckState = System.Windows.Forms.CheckState.Unchecked
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Name = "TSMI_AutomatycznaWysokoscWierszy"
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Text = "Automatyczna wysokość wierszy"
            AddHandler Me.Header_TSMI_AutomatycznaWysokoscWierszy.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_CieniujWiersze
            Me.Header_TSMI_CieniujWiersze.Checked = True
            Me.Header_TSMI_CieniujWiersze.CheckState = System.Windows.Forms.CheckState.Checked
            Me.Header_TSMI_CieniujWiersze.Name = "TSMI_CieniujWiersze"
            Me.Header_TSMI_CieniujWiersze.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_CieniujWiersze.Text = "Cieniuj wiersze"
            AddHandler Me.Header_TSMI_CieniujWiersze.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_Wiersz_Sumowania
            Me.Header_TSMI_Wiersz_Sumowania.Checked = True
            Me.Header_TSMI_Wiersz_Sumowania.CheckState = System.Windows.Forms.CheckState.Checked
            Me.Header_TSMI_Wiersz_Sumowania.Name = "TSMI_Wiersz_Sumowania"
            Me.Header_TSMI_Wiersz_Sumowania.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_Wiersz_Sumowania.Text = "Pokaż / Ukryj wiersz sumowania"
            AddHandler Me.Header_TSMI_Wiersz_Sumowania.Click, AddressOf Header_ContextMenuStrip_Cells_Click
            'TSMI_UstawieniaDGV
            Me.Header_TSMI_UstawieniaDGV.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_AutomatycznaWysokoscWierszy, Me.Header_TSMI_CieniujWiersze, Me.Header_TSMI_Wiersz_Sumowania})
            Me.Header_TSMI_UstawieniaDGV.Name = "TSMI_UstawieniaDGV"
            Me.Header_TSMI_UstawieniaDGV.Size = New System.Drawing.Size(290, 22)
            Me.Header_TSMI_UstawieniaDGV.Text = "Ustawienia widoku"
            Me.Header_ContextMenuStrip_Cells.ResumeLayout(False)
        End Sub

#End Region

        ''' <summary>
        ''' Runs on every opening, before the menu appears. A cancel here stops the menu from
        ''' showing, and the remaining assignments still run but have no visible effect in that
        ''' case.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_Opening(sender As ContextMenuStrip, e As CancelEventArgs)
            '    'parent DGV
            Dim czyJestCoDoZaznaczeniaOUsuniecia As Boolean = JKDGV_Header__parentDGV.SelectedCells.Count > 0
            ' Tag is set elsewhere and must hold an Integer array of at least three entries. Index
            ' 2 is used as a column index into this grid's Columns, so a missing Tag or a short
            ' array fails here, before any item state is set.
            Dim tabCells_Ctag As Integer() = CType(Header_ContextMenuStrip_Cells.Tag, Integer())

            ' A right-click on the column named Column_CheckBox_JKDGV_Header shows no menu at all.
            ' For example, Tag = {a, b, 0} with column 0 being that checkbox column sets e.Cancel
            ' to True.
            If Me.Columns(tabCells_Ctag(2)).Name = "Column_CheckBox_JKDGV_Header" Then e.Cancel = True

            With Me
                ' The five selection items depend only on whether the checkbox column is shown,
                ' not on the current selection. With the column hidden, they are disabled even
                ' when cells are selected.
                .Header_TSMI_Cells_Zaznacz.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
                .Header_TSMI_Cells_Odznacz.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
                .Header_TSMI_Cells_ZaznaczAll.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
                .Header_TSMI_Cells_OdznaczAll.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
                .Header_TSMI_Cells_OdwrocZaznaczenie.Enabled = JKDGV_Header__Pokaz_Column_CheckBox
                ' In VB, Not binds tighter than And, and And and AndAlso share one level evaluated
                ' left to right. The expression therefore reads ((selection And button exists)
                ' AndAlso button.Enabled). When the button is Nothing, the left side is False and
                ' Enabled is never read.
                .Header_TSMI_Cells_Usun.Enabled = czyJestCoDoZaznaczeniaOUsuniecia And Not IsNothing(JKDGV_Header__Kasuj_Button) AndAlso JKDGV_Header__Kasuj_Button.Enabled
                ' It needs all four conditions together: a selection, the checkbox column shown,
                ' the delete-checked button existing, and that button enabled. The same
                ' short-circuit grouping as the line above keeps a missing button from being
                ' touched.
                .Header_TSMI_Cells_UsunZaznaczone.Enabled = czyJestCoDoZaznaczeniaOUsuniecia And JKDGV_Header__Pokaz_Column_CheckBox And Not IsNothing(JKDGV_Header__Kasuj_Zaznaczone_Button) AndAlso JKDGV_Header__Kasuj_Zaznaczone_Button.Enabled
                ' Adding does not depend on the selection, so it stays available on an empty grid
                ' as long as the add button exists and is enabled.
                .Header_TSMI_Cells_Dodaj.Enabled = Not IsNothing(JKDGV_Header__Dodaj_Button) AndAlso JKDGV_Header__Dodaj_Button.Enabled
                ' Duplicate and edit each mirror their linked button and also need at least one
                ' selected cell in the parent grid.
                .Header_TSMI_Cells_DodajKopie.Enabled = czyJestCoDoZaznaczeniaOUsuniecia And Not IsNothing(JKDGV_Header__Duplikuj_Button) AndAlso JKDGV_Header__Duplikuj_Button.Enabled
                .Header_TSMI_Cells_Edytuj.Enabled = czyJestCoDoZaznaczeniaOUsuniecia And Not IsNothing(JKDGV_Header__Edytuj_Button) AndAlso JKDGV_Header__Edytuj_Button.Enabled
                ' Copy to clipboard and filter-by-cell-value have no linked button. They only need
                ' at least one selected cell in the parent grid.
                .Header_TSMI_Cells_Kopiuj.Enabled = czyJestCoDoZaznaczeniaOUsuniecia
                .Header_TSMI_Cells_FiltrujWgCelli.Enabled = czyJestCoDoZaznaczeniaOUsuniecia
                ' Clearing the column filter is always offered, even with nothing selected, so a
                ' filter that left the grid empty can still be removed from this menu.
                .Header_TSMI_Cells_FiltrujWgCelliKasuj.Enabled = True
            End With
        End Sub


#End Region

#Region "Delegaty; Eventy"

#End Region

    End Class

End Class
