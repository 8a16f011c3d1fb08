' Builds the two context menus attached to the grid header's filter row and handles the filter
' menu: one menu sets how a column's filter value is compared, the other offers hiding and showing
' columns. Both filter handlers read the filter menu's Tag as an integer array, taking element 1
' as a row index and element 2 as a column index, so that Tag must be filled in before the menu
' opens. Each targeted filter cell keeps its state in its own Tag as a two-item array {filter
' kind, Boolean flag}, created on first use with Zawiera and False. Opening puts a check mark on
' the stored kind. A click changes the kind or clears the value, writes kind and flag to the
' registry, repaints the cell and may refresh the grid.
Option Explicit On

Imports FenmeRia.JK_Hydra
Imports Microsoft.VisualBasic

Partial Public Class JKDGV
    Inherits System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits System.Windows.Forms.DataGridView

#Region " Metody "

#Region " 03. Obsługa kolumn "

        '===================================================================================================
        '===================================================================================================
        '=================================  03. Obsługa kolumn  ============================================
        '===================================================================================================
        '===================================================================================================



#Region " - WSZYSTKIE - KONTROLKI W MENU KONTEKSTOWYM "

#Region " Filtrowanie "

        ''' <summary>
        ''' Creates the filter menu and its items and assigns them to the WithEvents fields, which
        ''' is what connects the Opening and Click handlers below, so it must run before the menu is
        ''' used. Items appear in this order: clear, separator, the eight comparison and text-match
        ''' kinds, separator, then empty and not empty.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_InitializeComponent()
            Me.Header_ContextMenuStrip_Filtrowanie = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            Me.Header_TSMI_WyczyscFiltrKolumny = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Rowne = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NieRowne = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_JestWieksze = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_JestMniejsze = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Puste = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NiePuste = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Zawiera = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_NieZawiera = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_ZaczynaSieOd = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_KonczySieNa = New System.Windows.Forms.ToolStripMenuItem
            ' Layout is suspended while items are added and sized; the matching
            ' ResumeLayout(False) is at the end of this method.
            Me.Header_ContextMenuStrip_Filtrowanie.SuspendLayout()
            '
            'ContextMenuStrip_Filtrowanie
            '
            Me.Header_ContextMenuStrip_Filtrowanie.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_WyczyscFiltrKolumny, _
                    New System.Windows.Forms.ToolStripSeparator, _
                    Me.Header_TSMI_Rowne, _
                    Me.Header_TSMI_NieRowne, _
                    Me.Header_TSMI_JestWieksze, _
                    Me.Header_TSMI_JestMniejsze, _
                    Me.Header_TSMI_Zawiera, _
                    Me.Header_TSMI_NieZawiera, _
                    Me.Header_TSMI_ZaczynaSieOd, _
                    Me.Header_TSMI_KonczySieNa, _
                    New System.Windows.Forms.ToolStripSeparator, _
                    Me.Header_TSMI_Puste, _
                    Me.Header_TSMI_NiePuste})
            Me.Header_ContextMenuStrip_Filtrowanie.Name = "ContextMenuStrip_Filtrowanie"
            Me.Header_ContextMenuStrip_Filtrowanie.Size = New System.Drawing.Size(187, 224)
            '
            'Header_TSMI_WyczyscFiltrKolumny
            '
            Me.Header_TSMI_WyczyscFiltrKolumny.Image = Global.FenmeRia.My.Resources.Resources.Filtruj_Kasuj16x116
            ' The Click handler matches item Names, not their Texts, and ignores case, so renaming
            ' an item here needs the same change in its Case label.
            Me.Header_TSMI_WyczyscFiltrKolumny.Name = "TSMI_WyczyscFiltrKolumny"
            Me.Header_TSMI_WyczyscFiltrKolumny.Size = New System.Drawing.Size(186, 22)
            ' The clear item gets no Tag, unlike the kind items below; clicking it empties the
            ' cell value and leaves the stored kind as it is.
            Me.Header_TSMI_WyczyscFiltrKolumny.Text = "wyczyść filtr kolumny"
            '
            'Header_TSMI_Rowne
            '
            Me.Header_TSMI_Rowne.Image = Global.FenmeRia.My.Resources.Resources.RownaSie_16x16
            Me.Header_TSMI_Rowne.Name = "TSMI_Rowne"
            Me.Header_TSMI_Rowne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Rowne.Text = "jest równe"
            ' Each kind item's Tag holds the Rodzaj_Filtrowania value it stands for, the same
            ' values the Opening handler compares with the cell's stored kind.
            Me.Header_TSMI_Rowne.Tag = Rodzaj_Filtrowania.Rowne
            '
            'Header_TSMI_NieRowne
            '
            Me.Header_TSMI_NieRowne.Image = Global.FenmeRia.My.Resources.Resources.NieRowne_16x16
            Me.Header_TSMI_NieRowne.Name = "TSMI_NieRowne"
            Me.Header_TSMI_NieRowne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NieRowne.Text = "nie jest równe"
            Me.Header_TSMI_NieRowne.Tag = Rodzaj_Filtrowania.NieRowne
            '
            'Header_TSMI_JestWieksze
            '
            Me.Header_TSMI_JestWieksze.Image = Global.FenmeRia.My.Resources.Resources.WiekszeRowne_16x16
            Me.Header_TSMI_JestWieksze.Name = "TSMI_JestWieksze"
            Me.Header_TSMI_JestWieksze.Size = New System.Drawing.Size(186, 22)
            ' The visible text says greater or equal, so users see JestWieksze as an inclusive
            ' comparison; JestMniejsze below is labelled the same way.
            Me.Header_TSMI_JestWieksze.Text = "jest większe lub równe"
            Me.Header_TSMI_JestWieksze.Tag = Rodzaj_Filtrowania.JestWieksze
            '
            'Header_TSMI_JestMniejsze
            '
            Me.Header_TSMI_JestMniejsze.Image = Global.FenmeRia.My.Resources.Resources.MniejszeRowne_16x16
            Me.Header_TSMI_JestMniejsze.Name = "TSMI_JestMniejsze"
            Me.Header_TSMI_JestMniejsze.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_JestMniejsze.Text = "jest mniejsze lub równe"
            Me.Header_TSMI_JestMniejsze.Tag = Rodzaj_Filtrowania.JestMniejsze
            '
            'Header_TSMI_Puste
            '
            Me.Header_TSMI_Puste.Image = Global.FenmeRia.My.Resources.Resources.Litera_P_16x16
            Me.Header_TSMI_Puste.Name = "TSMI_Puste"
            Me.Header_TSMI_Puste.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Puste.Text = "jest puste"
            Me.Header_TSMI_Puste.Tag = Rodzaj_Filtrowania.Puste
            '
            'Header_TSMI_NiePuste
            '
            Me.Header_TSMI_NiePuste.Image = Global.FenmeRia.My.Resources.Resources.Litera_nieP_16x16
            Me.Header_TSMI_NiePuste.Name = "TSMI_NiePuste"
            Me.Header_TSMI_NiePuste.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NiePuste.Text = "nie jest puste"
            Me.Header_TSMI_NiePuste.Tag = Rodzaj_Filtrowania.NiePuste
            '
            'Header_TSMI_Zawiera
            '
            Me.Header_TSMI_Zawiera.Image = Global.FenmeRia.My.Resources.Resources.Zawiera_16x16
            Me.Header_TSMI_Zawiera.Name = "TSMI_Zawiera"
            Me.Header_TSMI_Zawiera.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Zawiera.Text = "zawiera"
            Me.Header_TSMI_Zawiera.Tag = Rodzaj_Filtrowania.Zawiera
            '
            'Header_TSMI_NieZawiera
            '
            Me.Header_TSMI_NieZawiera.Image = Global.FenmeRia.My.Resources.Resources.NieZawiera_16x16
            Me.Header_TSMI_NieZawiera.Name = "TSMI_NieZawiera"
            Me.Header_TSMI_NieZawiera.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_NieZawiera.Text = "nie zawiera"
            Me.Header_TSMI_NieZawiera.Tag = Rodzaj_Filtrowania.NieZawiera
            '
            'Header_TSMI_ZaczynaSieOd
            '
            Me.Header_TSMI_ZaczynaSieOd.Image = Global.FenmeRia.My.Resources.Resources.ZaczynaSieOd_16x16
            Me.Header_TSMI_ZaczynaSieOd.Name = "TSMI_ZaczynaSieOd"
            Me.Header_TSMI_ZaczynaSieOd.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_ZaczynaSieOd.Text = "zaczyna się od"
            Me.Header_TSMI_ZaczynaSieOd.Tag = Rodzaj_Filtrowania.ZaczynaSieOd
            '
            'Header_TSMI_KonczySieNa
            '
            Me.Header_TSMI_KonczySieNa.Image = Global.FenmeRia.My.Resources.Resources.KonczySieNa_16x16
            Me.Header_TSMI_KonczySieNa.Name = "TSMI_KonczySieNa"
            Me.Header_TSMI_KonczySieNa.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_KonczySieNa.Text = "kończy się na"
            Me.Header_TSMI_KonczySieNa.Tag = Rodzaj_Filtrowania.KonczySieNa
            ' ResumeLayout(False) ends the suspension without forcing an immediate layout pass.
            Me.Header_ContextMenuStrip_Filtrowanie.ResumeLayout(False)

        End Sub

        ''' <summary>
        ''' Runs each time the filter menu is about to open. It may cancel the menu for the checkbox
        ''' column or for a non-text column, then makes sure the target cell has a filter Tag and
        ''' checks the item that matches the stored kind.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_Opening(sender As System.Windows.Forms.ContextMenuStrip, e As System.ComponentModel.CancelEventArgs) Handles Header_ContextMenuStrip_Filtrowanie.Opening

            Dim Info_IndexWiersza_IndexKolumny() As Integer

            ' The menu's Tag must hold an Int32 array of at least three elements, with element 2 a
            ' valid column index, because it is used to index Columns straight away on the next
            ' lines.
            Info_IndexWiersza_IndexKolumny = DirectCast(Header_ContextMenuStrip_Filtrowanie.Tag, Int32())

            ' Setting e.Cancel does not leave the method; the checks and check-mark updates below
            ' still run, and only the display of the menu is stopped.
            If Me.Columns.Item(Info_IndexWiersza_IndexKolumny(2)).Name = "Column_CheckBox_JKDGV_Header" Then
                e.Cancel = True
            End If

            ' The grid column name without its _JKDGV_Header suffix is looked up among the column
            ' descriptors: a grid column named Nazwa_JKDGV_Header is looked up as Nazwa. The menu
            ' is cancelled unless that descriptor's Typ is Text.
            If JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(Me.JKDGV_Header__Kolumny, Columns(Info_IndexWiersza_IndexKolumny(2)).Name.Replace("_JKDGV_Header", "")).Typ <> Typ_Kolumny.Text Then
                e.Cancel = True
            End If

            ' Both indices are checked against -1 before the cell is touched; And evaluates both
            ' sides, which does no harm here because both are plain comparisons.
            If Info_IndexWiersza_IndexKolumny(1) > -1 And Info_IndexWiersza_IndexKolumny(2) > -1 Then

                ' A cell without a Tag gets the default {Zawiera, False}, the same default the
                ' Click handler uses, so an untouched filter cell opens with contains checked.
                If IsNothing(Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag) Then
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag = {Rodzaj_Filtrowania.Zawiera, False}
                End If


                ' One menu serves every filter cell, so all checks are cleared first; otherwise
                ' the mark from the previously opened cell would remain.
                Header_TSMI_Rowne.Checked = False
                Header_TSMI_NieRowne.Checked = False
                Header_TSMI_JestWieksze.Checked = False
                Header_TSMI_JestMniejsze.Checked = False
                Header_TSMI_Puste.Checked = False
                Header_TSMI_NiePuste.Checked = False
                Header_TSMI_Zawiera.Checked = False
                Header_TSMI_NieZawiera.Checked = False
                Header_TSMI_ZaczynaSieOd.Checked = False
                Header_TSMI_KonczySieNa.Checked = False

                ' Tag is an Object array read late-bound. A stored kind that matches no Case
                ' leaves every item unchecked, and the clear item is never checked.
                Select Case Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0)
                    Case Rodzaj_Filtrowania.Rowne
                        Header_TSMI_Rowne.Checked = True
                    Case Rodzaj_Filtrowania.NieRowne
                        Header_TSMI_NieRowne.Checked = True
                    Case Rodzaj_Filtrowania.JestWieksze
                        Header_TSMI_JestWieksze.Checked = True
                    Case Rodzaj_Filtrowania.JestMniejsze
                        Header_TSMI_JestMniejsze.Checked = True
                    Case Rodzaj_Filtrowania.Puste
                        Header_TSMI_Puste.Checked = True
                    Case Rodzaj_Filtrowania.NiePuste
                        Header_TSMI_NiePuste.Checked = True
                    Case Rodzaj_Filtrowania.Zawiera
                        Header_TSMI_Zawiera.Checked = True
                    Case Rodzaj_Filtrowania.NieZawiera
                        Header_TSMI_NieZawiera.Checked = True
                    Case Rodzaj_Filtrowania.ZaczynaSieOd
                        Header_TSMI_ZaczynaSieOd.Checked = True
                    Case Rodzaj_Filtrowania.KonczySieNa
                        Header_TSMI_KonczySieNa.Checked = True
                End Select

            End If

        End Sub

        ''' <summary>
        ''' One click handler serves all eleven filter items. It updates the target cell's Tag or
        ''' Value according to the clicked item, then saves the cell's kind and flag to the registry
        ''' under the section Ustawienia DGV. The key joins the top-level control name, this grid's
        ''' name without JKDGV_Header, WierszFiltrowanie and the column name without _JKDGV_Header:
        ''' form FormA, grid ListaJKDGV_Header and column Nazwa_JKDGV_Header give
        ''' FormA.Lista.WierszFiltrowanie.Nazwa. The value is the kind, a comma, then 1 or 0 for the
        ''' flag.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Filtrowanie_Click(sender As System.Windows.Forms.ToolStripMenuItem, e As System.EventArgs) Handles _
                                                                                                                        Header_TSMI_Rowne.Click, _
                                                                                                                        Header_TSMI_NieRowne.Click, _
                                                                                                                        Header_TSMI_JestWieksze.Click, _
                                                                                                                        Header_TSMI_JestMniejsze.Click, _
                                                                                                                        Header_TSMI_Puste.Click, _
                                                                                                                        Header_TSMI_NiePuste.Click, _
                                                                                                                        Header_TSMI_Zawiera.Click, _
                                                                                                                        Header_TSMI_NieZawiera.Click, _
                                                                                                                        Header_TSMI_ZaczynaSieOd.Click, _
                                                                                                                        Header_TSMI_KonczySieNa.Click, _
                                                                                                                        Header_TSMI_WyczyscFiltrKolumny.Click

            Dim Info_IndexWiersza_IndexKolumny() As Integer

            ' Reads the same row and column indices the Opening handler used; both must point at
            ' an existing cell, because every step below indexes Rows and Cells with them
            ' directly.
            Info_IndexWiersza_IndexKolumny = DirectCast(Header_ContextMenuStrip_Filtrowanie.Tag, Int32())

            If IsNothing(Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag) Then
                ' This default matches the one in Opening. If "clear" is the first click on
                ' an untouched cell, Zawiera is saved as its kind.
                Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag = {Rodzaj_Filtrowania.Zawiera, False}
            End If


            ' Each item's Name is upper-cased and compared with upper-cased literals, so the match
            ' ignores case. A name with no matching Case changes nothing, but the cell is still
            ' saved and repainted.
            Select Case sender.Name.ToUpper

                Case "TSMI_Rowne".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.Rowne
                Case "TSMI_NieRowne".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.NieRowne
                Case "TSMI_JestWieksze".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.JestWieksze
                Case "TSMI_JestMniejsze".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.JestMniejsze
                Case "TSMI_Puste".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.Puste
                    ' Empty and not empty take no operand, so the typed filter value is cleared
                    ' when the kind is set.
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Value = Nothing
                Case "TSMI_NiePuste".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.NiePuste
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Value = Nothing
                Case "TSMI_Zawiera".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.Zawiera
                Case "TSMI_NieZawiera".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.NieZawiera
                Case "TSMI_ZaczynaSieOd".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.ZaczynaSieOd
                Case "TSMI_KonczySieNa".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) = Rodzaj_Filtrowania.KonczySieNa
                ' Clearing only sets the cell value to Nothing; the kind in Tag(0) and the flag in
                ' Tag(1) stay, and both are still written to the registry afterwards.
                Case "TSMI_WyczyscFiltrKolumny".ToUpper
                    Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Value = Nothing
            End Select


            '---------------------------------

            JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", Me.TopLevelControl.Name & "." & Me.Name.Replace("JKDGV_Header", "") & ".WierszFiltrowanie." & Me.Columns.Item(Info_IndexWiersza_IndexKolumny(2)).Name.Replace("_JKDGV_Header", ""), _
                                                        Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(0) & "," & IIf(Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)).Tag(1), "1", "0"), False)

            ' Forces the cell to repaint so its new kind and value are drawn without waiting for
            ' another paint.
            InvalidateCell(Me.Rows(Info_IndexWiersza_IndexKolumny(1)).Cells(Info_IndexWiersza_IndexKolumny(2)))

            ' When the auto-search checkbox is ticked, Odswiez is called at once so the new filter
            ' setting takes effect right away; otherwise this handler triggers no refresh.
            If JKDGV_Header__Filtruj_CheckBox_Autoszukanie.Checked = True Then Odswiez()

        End Sub

#End Region ' Filtrowanie
#Region " Kolumny "

        ''' <summary>
        ''' Builds the column menu with four items: hide column, show column, show all columns and
        ''' show default columns. It only creates, names and labels the items and gives them images;
        ''' it wires no handlers to them.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Kolumny_InitializeComponent()
            Me.Header_ContextMenuStrip_Kolumny = New System.Windows.Forms.ContextMenuStrip(New System.ComponentModel.Container())
            Me.Header_TSMI_Kolumny_Ukryj = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz_All = New System.Windows.Forms.ToolStripMenuItem
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne = New System.Windows.Forms.ToolStripMenuItem()
            '
            'ContextMenuStrip_Kolumny
            '
            Me.Header_ContextMenuStrip_Kolumny.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Header_TSMI_Kolumny_Ukryj, Me.Header_TSMI_Kolumny_Pokaz, Me.Header_TSMI_Kolumny_Pokaz_All, Header_TSMI_Kolumny_Pokaz_Domyslne})
            Me.Header_ContextMenuStrip_Kolumny.Name = "ContextMenuStrip_Kolumny"
            Me.Header_ContextMenuStrip_Kolumny.Size = New System.Drawing.Size(187, 224)
            '
            'Header_TSMI_Kolumny_Ukryj
            '
            Me.Header_TSMI_Kolumny_Ukryj.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Minus_16x16
            Me.Header_TSMI_Kolumny_Ukryj.Name = "TSMI_Kolumny_Ukryj"
            Me.Header_TSMI_Kolumny_Ukryj.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Ukryj.Text = "ukryj kolumnę"
            '
            'Header_TSMI_Kolumny_Pokaz
            '
            Me.Header_TSMI_Kolumny_Pokaz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {})
            ' The show item's drop-down is created empty by the AddRange above, so it has no
            ' column entries when this method returns.
            Me.Header_TSMI_Kolumny_Pokaz.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Plus_16x16
            Me.Header_TSMI_Kolumny_Pokaz.Name = "TSMI_Kolumny_Pokaz"
            Me.Header_TSMI_Kolumny_Pokaz.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz.Text = "pokaż kolumnę"
            '
            'Header_TSMI_Kolumny_Pokaz_All
            '
            Me.Header_TSMI_Kolumny_Pokaz_All.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Wiele_16x16
            Me.Header_TSMI_Kolumny_Pokaz_All.Name = "TSMI_Kolumny_Pokaz_All"
            Me.Header_TSMI_Kolumny_Pokaz_All.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz_All.Text = "pokaż wszystkie kolumny"
            '
            'Header_TSMI_Kolumny_Pokaz_Domyslne
            '
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Image = Global.FenmeRia.My.Resources.Resources.Kolumna_Wiele_16x16
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Name = "TSMI_Kolumny_Pokaz_Domyslne"
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Size = New System.Drawing.Size(186, 22)
            Me.Header_TSMI_Kolumny_Pokaz_Domyslne.Text = "pokaż domyślne kolumny"
            ' ResumeLayout(False) finishes the setup without forcing a layout pass.
            Me.Header_ContextMenuStrip_Kolumny.ResumeLayout(False)

        End Sub

#End Region 'Kolumny

#End Region '- WSZYSTKIE KONTROLKI W MENU KONTEKSTOWYM 


#End Region ' Obsługa kolumn


#End Region '  Metody 


    End Class

End Class
