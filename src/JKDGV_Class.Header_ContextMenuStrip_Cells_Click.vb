' Handles clicks from the header grid's cell context menu and carries the chosen action out on the
' parent grid. The actions are ticking rows, running add, delete, duplicate and edit through
' buttons assigned from outside, copying a cell, filtering by a cell's value, and toggling row
' height, shading and the summary footer. The menu's Tag carries the clicked row and column
' indexes. Row 0 of this header grid is the filter row, and each of its cells keeps the filter
' text in Value and a filter-mode array in Tag. Filter changes are wrapped between
' Zapamietaj_Zaznaczone_Wiersze and Zaznacz_Zapamietane_Wiersze and followed by Sumuj, and display
' toggles are saved to the registry.
Imports System.ComponentModel.Design
Imports System.Drawing.Printing
Imports FenmeRia.JK_Funkcje_DGV
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView


        ''' <summary>
        ''' A branch runs only when the clicked item's Name equals its Case text, ignoring case,
        ''' because both sides are upper-cased. A handled item whose Name takes another form falls
        ''' through to Case Else.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_Click(sender As ToolStripMenuItem, e As EventArgs) Handles _
            Header_TSMI_Cells_Zaznacz.Click, Header_TSMI_Cells_Odznacz.Click, Header_TSMI_Cells_ZaznaczAll.Click, Header_TSMI_Cells_OdznaczAll.Click,
            Header_TSMI_Cells_OdwrocZaznaczenie.Click, Header_TSMI_Cells_Usun.Click, Header_TSMI_Cells_UsunZaznaczone.Click, Header_TSMI_Cells_Dodaj.Click,
            Header_TSMI_Cells_DodajKopie.Click, Header_TSMI_Cells_Edytuj.Click, Header_TSMI_Cells_Kopiuj.Click, Header_TSMI_Cells_FiltrujWgCelli.Click,
            Header_TSMI_Cells_FiltrujWgCelliKasuj.Click, Header_TSMI_WyczyscAllFiltr.Click, Header_TSMI_Cells_Odswiez.Click,
            Header_TSMI_AutomatycznaWysokoscWierszy.Click, Header_TSMI_CieniujWiersze.Click, Header_TSMI_Wiersz_Sumowania.Click
            ' The menu's Tag array is read here: index 1 is used as the parent-grid row index and
            ' index 2 as the column index in both grids. Index 0 is not read in this method.
            Dim dRC As Integer() = Header_ContextMenuStrip_Cells.Tag
            Application.DoEvents()
            Select Case sender.Name.ToUpper
                Case "TSMI_Cells_Zaznacz".ToUpper
                    ' Ticking a single row only happens while the checkbox column is shown,
                    ' because the Column_CheckBox cell is addressed by name.
                    If JKDGV_Header__Pokaz_Column_CheckBox Then
                        Wstrzymaj_Sumowanie_JKDGV_Class = False
                        JKDGV_Header__parentDGV.Rows(dRC(1)).Cells("Column_CheckBox").Value = True
                        Odswiez_DGV_Podrzedne()
                    End If
                Case "TSMI_Cells_Odznacz".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox Then
                        Wstrzymaj_Sumowanie_JKDGV_Class = False
                        JKDGV_Header__parentDGV.Rows(dRC(1)).Cells("Column_CheckBox").Value = False
                        Odswiez_DGV_Podrzedne()
                    End If
                Case "TSMI_Cells_ZaznaczAll".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox Then
                        ' Bulk tick changes go through Odswiez with a selection mode rather than
                        ' editing cells one by one.
                        Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_All)
                    End If
                Case "TSMI_Cells_OdznaczAll".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox Then
                        Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Nic)
                    End If
                Case "TSMI_Cells_OdwrocZaznaczenie".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox Then
                        Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Reverse)
                    End If

                Case "TSMI_Cells_Usun".ToUpper
                    ' Row actions are delegated to externally assigned buttons through
                    ' PerformClick. If a button was never assigned, the menu item does nothing,
                    ' and Sumuj is raised only after a click was actually performed.
                    If Not IsNothing(JKDGV_Header__Kasuj_Button) Then
                        JKDGV_Header__Kasuj_Button.PerformClick()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_UsunZaznaczone".ToUpper
                    If Not IsNothing(JKDGV_Header__Kasuj_Zaznaczone_Button) Then
                        JKDGV_Header__Kasuj_Zaznaczone_Button.PerformClick()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_Dodaj".ToUpper
                    If Not IsNothing(JKDGV_Header__Dodaj_Button) Then
                        JKDGV_Header__Dodaj_Button.PerformClick()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_DodajKopie".ToUpper
                    If Not IsNothing(JKDGV_Header__Duplikuj_Button) Then
                        JKDGV_Header__Duplikuj_Button.PerformClick()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_Edytuj".ToUpper
                    If Not IsNothing(JKDGV_Header__Edytuj_Button) Then
                        JKDGV_Header__Edytuj_Button.PerformClick()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_Kopiuj".ToUpper
                    ' DBNull cells are not copied. A Nothing value is not filtered out here.
                    If Not IsDBNull(JKDGV_Header__parentDGV.Rows(dRC(1)).Cells(dRC(2)).Value) Then
                        JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV_CtrlC_Typ.Text, JKDGV_Header__parentDGV.Rows(dRC(1)).Cells(dRC(2)))
                    End If

                Case "TSMI_Cells_FiltrujWgCelli".ToUpper
                    ' Both Nothing and DBNull are rejected, and the user gets the message in the
                    ' Else branch instead.
                    If Not IsNothing(JKDGV_Header__parentDGV.Rows(dRC(1)).Cells(dRC(2)).Value) AndAlso Not IsDBNull(JKDGV_Header__parentDGV.Rows(dRC(1)).Cells(dRC(2)).Value) Then
                        RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                        Dim _wartosc As String
                        _wartosc = JKDGV_Header__parentDGV.Rows(dRC(1)).Cells(dRC(2)).Value.ToString
                        ' Writing the clicked cell's text into filter row 0 of the same column is
                        ' what applies the filter.
                        Rows(0).Cells(dRC(2)).Value = _wartosc
                        ' The search history key is the column index padded to five digits, then
                        ' "_", then the trimmed upper-cased value. For column 3 and value " abc ",
                        ' the key is "00003_ABC" and the stored value is "abc". Existing keys and
                        ' blank-after-trim values are skipped, so Add never throws on a duplicate.
                        If Not IsNothing(_wartosc) AndAlso Not pHistoriaSzukania.ContainsKey(Format$(dRC(2), "00000") & "_" & If(_wartosc, "").ToString.Trim.ToUpper) And If(_wartosc, "").ToString.Trim <> "" Then
                            pHistoriaSzukania.Add(Format$(dRC(2), "00000") & "_" & If(_wartosc, "").ToString.Trim.ToUpper, If(_wartosc, "").ToString.Trim)
                        End If

                        InvalidateCell(Rows(0).Cells(dRC(2)))
                        RaiseEvent Zaznacz_Zapamietane_Wiersze()
                        RaiseEvent Sumuj()
                    Else
                        JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||Wartość NULL nie może być użyta do filtrowania w ten sposób,|zmień sposób filtrowania w nagłówku kolumny na 'PUSTE'", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                    End If

                Case "TSMI_Cells_FiltrujWgCelliKasuj".ToUpper
                    RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                    ' This reads Tag(0) with no null check, so the filter cell in this column must
                    ' already carry its mode array.
                    If Rows(0).Cells(dRC(2)).Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste OrElse Rows(0).Cells(dRC(2)).Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Then
                        ' A Puste or NiePuste mode is reset to Zawiera and keeps flag Tag(1). The
                        ' new mode and the flag are saved as "mode,1" or "mode,0", under a key
                        ' built from the top-level name, this control's name without
                        ' "JKDGV_Header", and the column name without "_JKDGV_Header".
                        Rows(0).Cells(dRC(2)).Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, Rows(0).Cells(dRC(2)).Tag(1), Nothing}
                        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", Me.TopLevelControl.Name & "." &
                                       Me.Name.Replace("JKDGV_Header", "") & ".WierszFiltrowanie." & Columns(dRC(2)).Name.Replace("_JKDGV_Header", ""), Rows(0).Cells(dRC(2)).Tag(0) & "," &
                                                        IIf(Rows(0).Cells(dRC(2)).Tag(1), "1", "0"), False)
                    Else
                        ' Other modes keep their mode and flag, and only the third slot is
                        ' cleared.
                        Rows(0).Cells(dRC(2)).Tag = {Rows(0).Cells(dRC(2)).Tag(0), Rows(0).Cells(dRC(2)).Tag(1), Nothing}
                    End If

                    Rows(0).Cells(dRC(2)).Value = ""
                    InvalidateCell(Rows(0).Cells(dRC(2)))
                    RaiseEvent Zaznacz_Zapamietane_Wiersze()
                    RaiseEvent Sumuj()


                Case "TSMI_WyczyscAllFiltr".ToUpper
                    RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                    ' Clearing is called with False so the per-cell value changes carry that flag.
                    ' The single Odswiez call that follows does the refresh.
                    Wyczysc_Filtrowanie(False)
                    Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
                    RaiseEvent Zaznacz_Zapamietane_Wiersze()
                    RaiseEvent Sumuj()
                Case "TSMI_Cells_Odswiez".ToUpper
                    Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                Case "TSMI_AutomatycznaWysokoscWierszy".ToUpper
                    If Header_TSMI_AutomatycznaWysokoscWierszy.Checked Then
                        ' Autosizing is switched off first, so the template heights assigned below
                        ' are not recalculated away.
                        If JKDGV_Header__parentDGV.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                            Try
                                JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                            Catch ex As Exception
                                oo()
                            End Try

                        End If
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
                        ' Every row is reset to RowTemplate.Height, including rows whose height
                        ' was changed earlier.
                        For i As Integer = 0 To JKDGV_Header__parentDGV.Rows.Count - 1
                            With JKDGV_Header__parentDGV.Rows(i)
                                .Height = JKDGV_Header__parentDGV.RowTemplate.Height
                            End With

                        Next
                    Else
                        JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                        JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
                    End If
                    ' The new check state is saved as "1" or "0" under "<top-level name>.<this
                    ' name>.AutomatycznaWysokoscWierszy".
                    JK_Rejestry.Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".AutomatycznaWysokoscWierszy", IIf(Header_TSMI_AutomatycznaWysokoscWierszy.Checked, "1", "0"), False)
                    Me.Invalidate(True)
                Case "TSMI_CieniujWiersze".ToUpper
                    If Header_TSMI_CieniujWiersze.Checked Then
                        ' Giving alternating rows the normal row back colour removes the visible
                        ' banding without removing the style.
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                        Header_TSMI_CieniujWiersze.Checked = False
                    Else
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                        Header_TSMI_CieniujWiersze.Checked = True
                    End If
                    JK_Rejestry.Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".CieniujWiersze", IIf(Header_TSMI_CieniujWiersze.Checked, "1", "0"), False)
                    Me.Invalidate(True)
                Case "TSMI_Wiersz_Sumowania".ToUpper
                    Dim Footer As Control
                    ' The footer is looked up among the parent grid's child controls by the
                    ' parent's name followed by "JKDGV_Footer". If none is found, the check state
                    ' and the registry stay unchanged.
                    Footer = JKDGV_Header__parentDGV.Controls(Me.JKDGV_Header__parentDGV.Name & "JKDGV_Footer")
                    If Not IsNothing(Footer) Then
                        ' DirectCast throws if a control with that name exists but is not a
                        ' JKDGV_Footer.
                        With DirectCast(Footer, JKDGV_Footer)
                            If Header_TSMI_Wiersz_Sumowania.Checked Then
                                .Visible = False
                                Header_TSMI_Wiersz_Sumowania.Checked = False
                            Else
                                .Visible = True
                                Header_TSMI_Wiersz_Sumowania.Checked = True
                            End If
                            JK_Rejestry.Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".Wiersz_Sumowania", IIf(Header_TSMI_Wiersz_Sumowania.Checked, "1", "0"), False)
                            Me.Invalidate(True)
                        End With
                    End If
                Case "TSMI_UstawieniaDGV".ToUpper
                    ' The settings item is given no action in this handler.
                    Exit Sub
                Case Else
                    oo()

            End Select
        End Sub

        ''' <summary>
        ''' Clears every filter on this header: the external filter text box and each cell of filter
        ''' row 0. CzyOdswiezac is handed through the Wyczysc_Filtrowanie_CzyOdswiezac field to
        ''' whatever reacts to those changes.
        ''' </summary>
        Protected Friend Sub Wyczysc_Filtrowanie(CzyOdswiezac As Boolean)
            If Not IsNothing(JKDGV_Header__Filtruj_TextBox) Then
                ' The flag is set only when the text box actually held non-blank text and was
                ' cleared.
                If Not JKDGV_Header__Filtruj_TextBox.Text.Trim = "" Then
                    JKDGV_Header__Filtruj_TextBox.Text = ""
                    Wyczysc_Filtrowanie_CzyOdswiezac = CzyOdswiezac
                End If
            End If
            If Me.Rows.Count > 0 And Me.ColumnCount > 0 Then
                ' A pending edit is ended first, so a value being typed is not written back after
                ' the cell has been cleared.
                If Me.IsCurrentCellInEditMode Then Me.EndEdit()
                For i As Integer = 0 To Me.Rows(0).Cells.Count - 1
                    With Me.Rows(0).Cells(i)
                        If Not IsNothing(.Tag) Then
                            ' The double negation reduces to "mode is NiePuste or
                            ' FiltrowanieKolorami". Such cells, and Puste cells in the next
                            ' branch, drop back to Zawiera. All others keep their mode. In every
                            ' case flag Tag(1) is kept and the third slot is cleared.
                            If Not (Not .Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste AndAlso Not .Tag(0) = JK_Hydra.Rodzaj_Filtrowania.FiltrowanieKolorami) Then
                                .Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, .Tag(1), Nothing}
                            ElseIf .Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Then
                                .Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, .Tag(1), Nothing}
                            Else
                                .Tag = {.Tag(0), .Tag(1), Nothing}
                            End If
                        End If
                        If Not IsNothing(.Value) Then
                            ' The caller's flag is in force only while this cell's Value is being
                            ' cleared, and afterwards it is set back to True. So later value
                            ' changes from elsewhere see True.
                            Wyczysc_Filtrowanie_CzyOdswiezac = CzyOdswiezac
                            .Value = Nothing
                            Wyczysc_Filtrowanie_CzyOdswiezac = True
                        End If
                    End With
                Next

            End If

        End Sub

        ''' <summary>
        ''' Stores a new data object only when one is passed, then refreshes. With podstaw_Nothing
        ''' the stored object is cleared, even if one was just passed, and all ticks are removed.
        ''' Otherwise the ticks are left as they are.
        ''' </summary>
        Protected Friend Sub Odswiez_LokalneZrodloDanych(Optional ByRef _Obiekt_Danych As Object = Nothing, Optional podstaw_Nothing As Boolean = False)
            If Not IsNothing(_Obiekt_Danych) Then JKDGV_Header__Przekazany_Obiekt = _Obiekt_Danych

            If podstaw_Nothing Then
                JKDGV_Header__Przekazany_Obiekt = Nothing
                Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Nic)
            Else
                Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

            End If
        End Sub

    End Class


End Class
