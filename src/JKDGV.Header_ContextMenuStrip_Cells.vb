' Builds the right-click menu for the header grid's cells and, each time it opens, decides which
' of its entries can be used. The initialisation method creates every menu item, places them in
' groups split by separators, gives each an image and a Polish caption, and attaches its Click
' handler. Two view options sit in a nested submenu rather than on the top level. The Opening
' handler reads an Integer array from the menu's Tag and uses element 2 as a column index of this
' grid, so the Tag must be filled in before the menu is shown. From that column, the parent grid's
' current selection, the checkbox-column flag and the presence of the action button references, it
' cancels the menu or sets the Enabled state of each item.
Imports FenmeRia.JKDGV.JKDGV_Header
Imports FenmeRia.JKDGV.Kolumna_Class

Partial Public Class JKDGV
    Inherits Global.System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "Menu kontekstowe komórek"

        ''' <summary>
        ''' Must run before the menu is first shown, because every item field used by the Opening
        ''' handler is assigned here. The items are created before the AddRange call so that the
        ''' collection receives real item references rather than Nothing.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_InitializeComponent()
            Me.Header_ContextMenuStrip_Cells = New ContextMenuStrip(New System.ComponentModel.Container())
            ' Attaching Opening before the items exist is fine, because the event fires only when
            ' the menu is displayed, and by then the whole method has run.
            AddHandler Me.Header_ContextMenuStrip_Cells.Opening, AddressOf Header_ContextMenuStrip_Cells_Opening
            Me.Header_TSMI_Cells_Zaznacz = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Odznacz = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_ZaznaczAll = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_OdznaczAll = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_OdwrocZaznaczenie = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Usun = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_UsunZaznaczone = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Dodaj = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_DodajKopie = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Edytuj = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Kopiuj = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_FiltrujWgCelli = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj = New ToolStripMenuItem()
            Me.Header_TSMI_WyczyscAllFiltr = New ToolStripMenuItem()
            Me.Header_TSMI_Cells_Odswiez = New ToolStripMenuItem()
            Me.Header_TSMI_AutomatycznaWysokoscWierszy = New ToolStripMenuItem()
            Me.Header_TSMI_CieniujWiersze = New ToolStripMenuItem()
            Me.Header_TSMI_UstawieniaDGV = New ToolStripMenuItem()
            '
            'ContextMenuStrip_Cells
            '
            Me.Header_ContextMenuStrip_Cells.Items.AddRange(New ToolStripItem() {
                                                             Me.Header_TSMI_Cells_FiltrujWgCelli,
                                                             Me.Header_TSMI_Cells_FiltrujWgCelliKasuj,
                                                             Me.Header_TSMI_WyczyscAllFiltr,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Odswiez,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Dodaj,
                                                             Me.Header_TSMI_Cells_DodajKopie,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Edytuj,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Usun,
                                                             Me.Header_TSMI_Cells_UsunZaznaczone,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Zaznacz,
                                                             Me.Header_TSMI_Cells_Odznacz,
                                                             Me.Header_TSMI_Cells_ZaznaczAll,
                                                             Me.Header_TSMI_Cells_OdznaczAll,
                                                             Me.Header_TSMI_Cells_OdwrocZaznaczenie,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_Cells_Kopiuj,
                                                             New ToolStripSeparator(),
                                                             Me.Header_TSMI_UstawieniaDGV})
            ' The AddRange above sets the on-screen order: filtering at the top, then refresh, add
            ' and duplicate, edit, delete, check marks, copy, and the settings submenu last. Each
            ' separator is a new anonymous instance with no field, so only the named items can be
            ' toggled later.
            Me.Header_ContextMenuStrip_Cells.Name = "ContextMenuStrip_Cells"
            Me.Header_ContextMenuStrip_Cells.Size = New System.Drawing.Size(187, 224)
            '
            'TSMI_Cells_Zaznacz
            '
            Me.Header_TSMI_Cells_Zaznacz.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_Checked_16x16
            Me.Header_TSMI_Cells_Zaznacz.Name = "TSMI_Cells_Zaznacz"
            Me.Header_TSMI_Cells_Zaznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Zaznacz.Text = "zaznacz"
            ' Handlers are attached with AddHandler rather than Handles because these items are
            ' created at run time in this method, not declared WithEvents.
            AddHandler Me.Header_TSMI_Cells_Zaznacz.Click, AddressOf Header_TSMI_Cells_Zaznacz_Click
            '
            'TSMI_Cells_Odznacz
            '
            Me.Header_TSMI_Cells_Odznacz.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_UnChecked_16x16
            Me.Header_TSMI_Cells_Odznacz.Name = "TSMI_Cells_Odznacz"
            Me.Header_TSMI_Cells_Odznacz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odznacz.Text = "odznacz"
            AddHandler Me.Header_TSMI_Cells_Odznacz.Click, AddressOf Header_TSMI_Cells_Odznacz_Click
            '
            'TSMI_Cells_ZaznaczAll
            '
            Me.Header_TSMI_Cells_ZaznaczAll.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(Global.FenmeRia.My.Resources.Resources.CheckBox_Checked_16x16, 1, 1, 12, 12, Global.FenmeRia.My.Resources.Resources.CheckBox_Checked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_ZaznaczAll.Name = "TSMI_Cells_ZaznaczAll"
            Me.Header_TSMI_Cells_ZaznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_ZaznaczAll.Text = "zaznacz wszystkie"
            AddHandler Me.Header_TSMI_Cells_ZaznaczAll.Click, AddressOf Header_TSMI_Cells_ZaznaczAll_Click
            '
            'TSMI_Cells_OdznaczAll
            '
            Me.Header_TSMI_Cells_OdznaczAll.Image = JK_Funkcje_Graficzne.JK_Polacz_Image(Global.FenmeRia.My.Resources.Resources.CheckBox_UnChecked_16x16, 1, 1, 12, 12, Global.FenmeRia.My.Resources.Resources.CheckBox_UnChecked_16x16, 4, 4, 12, 12, JK_Funkcje_Graficzne.JK_Img_Struc.Size.Wielkosc_Image_16x16)
            Me.Header_TSMI_Cells_OdznaczAll.Name = "TSMI_Cells_OdznaczAll"
            Me.Header_TSMI_Cells_OdznaczAll.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdznaczAll.Text = "odznacz wszystkie"
            AddHandler Me.Header_TSMI_Cells_OdznaczAll.Click, AddressOf Header_TSMI_Cells_OdznaczAll_Click
            '
            'TSMI_Cells_OdwrocZaznaczenie
            '
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Image = Global.FenmeRia.My.Resources.Resources.CheckBox_Reverse_16x16
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Name = "TSMI_Cells_OdwrocZaznaczenie"
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Text = "odwróć zaznaczenia"
            AddHandler Me.Header_TSMI_Cells_OdwrocZaznaczenie.Click, AddressOf Header_TSMI_Cells_OdwrocZaznaczenie_Click
            '
            'TSMI_Cells_Usun
            '
            Me.Header_TSMI_Cells_Usun.Image = Global.FenmeRia.My.Resources.Resources.KOSZ16x16
            Me.Header_TSMI_Cells_Usun.Name = "TSMI_Cells_Usun"
            Me.Header_TSMI_Cells_Usun.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Usun.Text = "usuń"
            AddHandler Me.Header_TSMI_Cells_Usun.Click, AddressOf Header_TSMI_Cells_Usun_Click
            '
            'TSMI_Cells_UsunZaznaczone
            '
            Me.Header_TSMI_Cells_UsunZaznaczone.Image = Global.FenmeRia.My.Resources.Resources.KOSZ_checked_16x16
            Me.Header_TSMI_Cells_UsunZaznaczone.Name = "TSMI_Cells_UsunZaznaczone"
            Me.Header_TSMI_Cells_UsunZaznaczone.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_UsunZaznaczone.Text = "usuń zaznaczone"
            AddHandler Me.Header_TSMI_Cells_UsunZaznaczone.Click, AddressOf Header_TSMI_Cells_UsunZaznaczone_Click
            '
            'TSMI_Cells_Dodaj
            '
            Me.Header_TSMI_Cells_Dodaj.Image = Global.FenmeRia.My.Resources.Resources.PLUS_16x16
            Me.Header_TSMI_Cells_Dodaj.Name = "TSMI_Cells_Dodaj"
            Me.Header_TSMI_Cells_Dodaj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Dodaj.Text = "dodaj"
            AddHandler Me.Header_TSMI_Cells_Dodaj.Click, AddressOf Header_TSMI_Cells_Dodaj_Click
            '
            'TSMI_Cells_DodajKopie
            '
            Me.Header_TSMI_Cells_DodajKopie.Image = Global.FenmeRia.My.Resources.Resources.Kopiuj_z_innego_16x16
            Me.Header_TSMI_Cells_DodajKopie.Name = "TSMI_Cells_DodajKopie"
            Me.Header_TSMI_Cells_DodajKopie.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_DodajKopie.Text = "duplikuj pozycję"
            AddHandler Me.Header_TSMI_Cells_DodajKopie.Click, AddressOf Header_TSMI_Cells_DodajKopie_Click
            '
            'TSMI_Cells_Edytuj
            '
            Me.Header_TSMI_Cells_Edytuj.Image = Global.FenmeRia.My.Resources.Resources.LUPA_16x16
            Me.Header_TSMI_Cells_Edytuj.Name = "TSMI_Cells_Edytuj"
            Me.Header_TSMI_Cells_Edytuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Edytuj.Text = "podgląd / edycja"
            AddHandler Me.Header_TSMI_Cells_Edytuj.Click, AddressOf Header_TSMI_Cells_Edytuj_Click
            '
            'TSMI_Cells_Kopiuj
            '
            Me.Header_TSMI_Cells_Kopiuj.Image = Global.FenmeRia.My.Resources.Resources.Kopiuj_16x16
            Me.Header_TSMI_Cells_Kopiuj.Name = "TSMI_Cells_Kopiuj"
            Me.Header_TSMI_Cells_Kopiuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Kopiuj.Text = "kopiuj wartości komórki do schowka"
            AddHandler Me.Header_TSMI_Cells_Kopiuj.Click, AddressOf Header_TSMI_Cells_Kopiuj_Click
            '
            'TSMI_Cells_FiltrujWgCelli
            '
            Me.Header_TSMI_Cells_FiltrujWgCelli.Image = Global.FenmeRia.My.Resources.Resources.FILTRUJ16x16
            Me.Header_TSMI_Cells_FiltrujWgCelli.Name = "TSMI_Cells_FiltrujWgCelli"
            Me.Header_TSMI_Cells_FiltrujWgCelli.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_FiltrujWgCelli.Text = "filtruj wg wartości komórki"
            AddHandler Me.Header_TSMI_Cells_FiltrujWgCelli.Click, AddressOf Header_TSMI_Cells_FiltrujWgCelli_Click
            '
            'TSMI_Cells_FiltrujWgCelliKasuj
            '
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            ' Both filter-clearing entries use the same icon, so only their captions tell them
            ' apart: this one clears the clicked column's filter, the next clears every filter.
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Name = "TSMI_Cells_FiltrujWgCelliKasuj"
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Text = "wyczyść filtr kolumny"
            AddHandler Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Click, AddressOf Header_TSMI_Cells_FiltrujWgCelliKasuj_Click
            '
            'TSMI_WyczyscAllFiltr
            '
            Me.Header_TSMI_WyczyscAllFiltr.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            Me.Header_TSMI_WyczyscAllFiltr.Name = "TSMI_WyczyscAllFiltr"
            Me.Header_TSMI_WyczyscAllFiltr.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_WyczyscAllFiltr.Text = "usuń wszystkie filtry"
            AddHandler Me.Header_TSMI_WyczyscAllFiltr.Click, AddressOf Header_TSMI_WyczyscAllFiltr_Click
            '
            'TSMI_Cells_Odswiez
            '
            Me.Header_TSMI_Cells_Odswiez.Image = Global.FenmeRia.My.Resources.Resources.ODSWIEZ_16x16
            Me.Header_TSMI_Cells_Odswiez.Name = "TSMI_Cells_Odswiez"
            Me.Header_TSMI_Cells_Odswiez.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Cells_Odswiez.Text = "odśwież"
            AddHandler Me.Header_TSMI_Cells_Odswiez.Click, AddressOf Header_TSMI_Cells_Odswiez_Click
            '
            ' AutomatycznaWysokoscWierszy
            '
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            ' Checked and CheckState describe the same state and are set together to keep them
            ' consistent. CheckOnClick is left at its default of False, so clicking does not move
            ' the check mark by itself; any toggle must come from the Click handler.
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.CheckState = CheckState.Unchecked
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Name = "TSMI_AutomatycznaWysokoscWierszy"
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_AutomatycznaWysokoscWierszy.Text = "Automatyczna wysokość wierszy"
            AddHandler Me.Header_TSMI_AutomatycznaWysokoscWierszy.Click, AddressOf Header_TSMI_AutomatycznaWysokoscWierszy_Click
            '
            'CieniujWiersze
            '
            Me.Header_TSMI_CieniujWiersze.Checked = True
            ' Row shading starts in the checked state, so it is the default-on option, unlike
            ' automatic row height above.
            Me.Header_TSMI_CieniujWiersze.CheckState = CheckState.Checked
            Me.Header_TSMI_CieniujWiersze.Name = "TSMI_CieniujWiersze"
            Me.Header_TSMI_CieniujWiersze.Size = New System.Drawing.Size(231, 22)
            Me.Header_TSMI_CieniujWiersze.Text = "Cieniuj wiersze"
            AddHandler Me.Header_TSMI_CieniujWiersze.Click, AddressOf Header_TSMI_CieniujWiersze_Click
            '
            'TSMI_UstawieniaDGV
            '
            Me.Header_TSMI_UstawieniaDGV.DropDownItems.AddRange(New ToolStripItem() {Me.Header_TSMI_AutomatycznaWysokoscWierszy, Me.Header_TSMI_CieniujWiersze})
            Me.Header_TSMI_UstawieniaDGV.Name = "TSMI_UstawieniaDGV"
            Me.Header_TSMI_UstawieniaDGV.Size = New System.Drawing.Size(290, 22)
            Me.Header_TSMI_UstawieniaDGV.Text = "Ustawienia widoku"
            Me.Header_ContextMenuStrip_Cells.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Runs on every opening, before the menu is drawn. The Tag must hold an Integer array with
        ''' at least three elements, and element 2 must be a valid index into this grid's Columns.
        ''' If the Tag is Nothing, DirectCast returns Nothing and b(2) throws. If the array is
        ''' shorter, or the index is out of range, the lookup throws as well.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_Opening(sender As ContextMenuStrip, e As System.ComponentModel.CancelEventArgs)
            ' Selection is read from the parent grid, not from this header grid, so every
            ' selection-dependent item follows the cells selected there. For example, with zero
            ' selected cells, delete, duplicate, edit, copy and filter-by-value are all disabled.
            Dim zaznaczenie As Boolean = (Me.JKDGV_Header__parentDGV.SelectedCells.Count > 0)
            Dim b As Integer() = DirectCast(Me.Header_ContextMenuStrip_Cells.Tag, Integer())
            ' Right-clicking over the checkbox column suppresses the menu. Setting e.Cancel does
            ' not end the method, so the remaining Enabled assignments still run, but they have no
            ' visible effect until the next opening recomputes them.
            If (Me.Columns(b(2)).Name = "Column_CheckBox_JKDGV_Header") Then e.Cancel = True

            ' The five check-mark items depend on one flag only. They are enabled whenever the
            ' checkbox column is shown, even with nothing selected, and disabled as a group when
            ' it is hidden.
            Me.Header_TSMI_Cells_Zaznacz.Enabled = Me.JKDGV_Header__Pokaz_Column_CheckBox
            Me.Header_TSMI_Cells_Odznacz.Enabled = Me.JKDGV_Header__Pokaz_Column_CheckBox
            Me.Header_TSMI_Cells_ZaznaczAll.Enabled = Me.JKDGV_Header__Pokaz_Column_CheckBox
            Me.Header_TSMI_Cells_OdznaczAll.Enabled = Me.JKDGV_Header__Pokaz_Column_CheckBox
            Me.Header_TSMI_Cells_OdwrocZaznaczenie.Enabled = Me.JKDGV_Header__Pokaz_Column_CheckBox

            ' Each action item needs a selection and a non-Nothing button reference. For example,
            ' with cells selected but no delete button assigned, "usuń" stays disabled. And is the
            ' non-short-circuit operator, so both operands are always evaluated, which has no side
            ' effects on Booleans.
            Me.Header_TSMI_Cells_Usun.Enabled = zaznaczenie And Not IsNothing(Me.JKDGV_Header__Kasuj_Button)
            ' Deleting checked rows needs three conditions at once: a selection, a visible
            ' checkbox column, and an assigned button. If any one is missing, the item stays
            ' disabled.
            Me.Header_TSMI_Cells_UsunZaznaczone.Enabled = zaznaczenie And Me.JKDGV_Header__Pokaz_Column_CheckBox And Not IsNothing(Me.JKDGV_Header__Kasuj_Zaznaczone_Button)
            ' Adding ignores the selection entirely and only needs its button reference, so it can
            ' be used on an empty grid.
            Me.Header_TSMI_Cells_Dodaj.Enabled = Not IsNothing(Me.JKDGV_Header__Dodaj_Button)
            Me.Header_TSMI_Cells_DodajKopie.Enabled = zaznaczenie And Not IsNothing(Me.JKDGV_Header__Duplikuj_Button)
            Me.Header_TSMI_Cells_Edytuj.Enabled = zaznaczenie And Not IsNothing(Me.JKDGV_Header__Edytuj_Button)
            ' Copying to the clipboard needs only a selection and no button reference.
            Me.Header_TSMI_Cells_Kopiuj.Enabled = zaznaczenie

            'Jeśli w kniagłówku z kolumny z formatującym filtrowaniem głównym kliknięął prawym przyciskiem to ukrywam filtrowanie w MenuStrip
            'Opcje te dostępne są w kolumnach typu tekst; pozostałe mają opcję z filtrowaniem standardowym
            Dim A = JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(Me.JKDGV_Header__Kolumny, Me.Columns(b(2)).Name.Replace("_JKDGV_Header", ""))
            ' In Visual Basic, = binds tighter than Not, so this reads as Not (A.Typ = Text). The
            ' first branch therefore covers every column type except text.
            If Not A.Typ = FenmeRia.JKDGV.Typ_Kolumny.Text Then
                'Kolumnay inne niż tekst
                Me.Header_TSMI_Cells_FiltrujWgCelli.Enabled = False
                ' For non-text columns, both per-column filter entries are disabled regardless of
                ' selection. The "clear all filters" item is not touched here, so it keeps its
                ' current Enabled state.
                Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Enabled = False
            Else
                'Kolumny tekstowe
                Me.Header_TSMI_Cells_FiltrujWgCelli.Enabled = zaznaczenie
                ' Clearing a column filter needs no cell value, so it is enabled even without a
                ' selection. Filtering by value, set just above, needs a selected cell to take the
                ' value from.
                Me.Header_TSMI_Cells_FiltrujWgCelliKasuj.Enabled = True
            End If
        End Sub
#End Region

#Region "EVENTS DLA JKDGV_Header"
#End Region
    End Class
End Class
