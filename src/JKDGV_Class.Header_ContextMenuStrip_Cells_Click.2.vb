' Handles clicks on the cell context menu of a header grid that sits over a parent DataGridView.
' The handler picks its action by the clicked item's name, and reads the target row and column
' indices from the menu's Tag. Row checkbox items change the parent grid's Column_CheckBox cells
' or call Odswiez with a selection mode. Edit items click the linked buttons. Filter items write
' into row 0 of this header grid, and view items toggle row height, shading and the footer, saving
' each choice through Rejestr_Zapisz.
#Disable Warning BC42016 ' Konwersja z typu „Integer” na typ „Single”.
#Disable Warning BC42016 ' Konwersja z typu „Integer” na typ „Single”.

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl



    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' The grid whose rows the cell menu acts on. It is read in every row, copy and view case,
        ''' so it must be set before the menu can be used.
        ''' </summary>
        Private Property JKDGV_Header__parentDGV As DataGridView
        ''' <summary>
        ''' The linked controls below may be Nothing. The menu cases that use a button test for that
        ''' and then do nothing, and Wyczysc_Filtrowanie skips the text box.
        ''' </summary>
        Private Property JKDGV_Header__Filtruj_TextBox As TextBox
        Private Property JKDGV_Header__Dodaj_Button As Button
        Private Property JKDGV_Header__Duplikuj_Button As Button
        Private Property JKDGV_Header__Edytuj_Button As Button
        Private Property JKDGV_Header__Kasuj_Button As Button
        Private Property JKDGV_Header__Kasuj_Zaznaczone_Button As Button

#Region "Eventy"



#End Region

        ''' <summary>
        ''' Each Case compares both sides after ToUpper, so item names match without regard to case.
        ''' Indeksy(1) is used as the parent grid row index and Indeksy(2) as the column index, so
        ''' the Tag must hold at least three integers.
        ''' </summary>
        Private Sub Header_ContextMenuStrip_Cells_Click(sender As ToolStripMenuItem, e As EventArgs)

            Dim Indeksy() As Integer = Header_ContextMenuStrip_Cells.Tag
            ' Lets pending window messages, such as the menu closing, be processed before the
            ' chosen action runs.
            Application.DoEvents()

            Select Case sender.Name.ToUpper
                Case "TSMI_Cells_Zaznacz".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        'Tutaj bez sumy, suma po zaznaczeniu jest niżej,
                        JKDGV_Class.Wstrzymaj_Sumowanie_JKDGV_Class = False
                        ' Checks one row only and then refreshes the dependent grids.
                        JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells("Column_CheckBox").Value = True
                        Odswiez_DGV_Podrzedne()
                    End If

                Case "TSMI_Cells_Odznacz".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        'Tutaj bez sumy, suma po zaznaczeniu jest niżej,
                        JKDGV_Class.Wstrzymaj_Sumowanie_JKDGV_Class = False
                        JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells("Column_CheckBox").Value = False
                        Odswiez_DGV_Podrzedne()
                    End If

                Case "TSMI_Cells_ZaznaczAll".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        ' The select-all, select-none and invert items go through Odswiez with the
                        ' matching enum value rather than setting cells here, so they do nothing
                        ' when the checkbox column is hidden.
                        Me.Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_All)
                    End If

                Case "TSMI_Cells_OdznaczAll".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        Me.Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Nic)
                    End If

                Case "TSMI_Cells_OdwrocZaznaczenie".ToUpper
                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        Me.Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Reverse)
                    End If


                Case "TSMI_Cells_Usun".ToUpper
                    If Not IsNothing(JKDGV_Header__Kasuj_Button) Then
                        ' PerformClick runs the button's own Click handlers, so the actual add,
                        ' copy, edit or delete logic lives there. Sumuj is raised only when the
                        ' button exists.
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
                    ' DBNull cells are skipped, so nothing is copied for a database null.
                    If Not IsDBNull(JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells(Indeksy(2)).Value) Then
                        JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV.JK_Funkcje_DGV_CtrlC_Typ.Text, JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells(Indeksy(2)))
                    End If


                Case "TSMI_Cells_FiltrujWgCelli".ToUpper
                    ' Both Nothing and DBNull are rejected. For those cells the user gets a
                    ' message to switch the column filter to 'PUSTE' instead.
                    If Not IsNothing(JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells(Indeksy(2)).Value) AndAlso Not IsDBNull(JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells(Indeksy(2)).Value) Then
                        ' Row selection is remembered before the filter changes and restored after
                        ' it, so filtering does not lose which rows were selected.
                        RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                        Dim WartoscFiltrowania = JKDGV_Header__parentDGV.Rows(Indeksy(1)).Cells(Indeksy(2)).Value.ToString
                        ' Row 0 of the header grid holds the per-column filter text, so writing
                        ' the cell value here sets the filter for that column.
                        Me.Rows(0).Cells(Indeksy(2)).Value = WartoscFiltrowania
                        ' The history key is the column index padded to five digits plus the
                        ' trimmed upper-case value. For example, column 3 and " abc " give key
                        ' "00003_ABC" with stored value "abc". A key already present or a blank
                        ' value is not added again.
                        If Not IsNothing(WartoscFiltrowania) AndAlso Not pHistoriaSzukania.ContainsKey(Format(Indeksy(2), "00000") & "_" & (WartoscFiltrowania & "").ToString.Trim.ToUpper) And ((WartoscFiltrowania & "").ToString.Trim <> "") Then
                            pHistoriaSzukania.Add(Format(Indeksy(2), "00000") & "_" & (WartoscFiltrowania & "").ToString.Trim.ToUpper, (WartoscFiltrowania & "").ToString.Trim)
                        End If

                        Me.InvalidateCell(Me.Rows(0).Cells(Indeksy(2)))
                        RaiseEvent Zaznacz_Zapamietane_Wiersze()
                        RaiseEvent Sumuj()
                    Else
                        Module_Komunikat.JK_Komunikat(_Tlo.Szary, _Ikona.ICO_Informacja, "", "||Wartość NULL nie może być użyta do filtrowania w ten sposób,|zmień sposób filtrowania w nagłówku kolumny na 'PUSTE'", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                    End If

                Case "TSMI_Cells_FiltrujWgCelliKasuj".ToUpper
                    RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                    ' The filter cell's Tag is a three-element array. A Puste or NiePuste filter
                    ' kind cannot be cleared just by blanking the text, so it is reset to Zawiera.
                    If Me.Rows(0).Cells(Indeksy(2)).Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste OrElse Me.Rows(0).Cells(Indeksy(2)).Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Then
                        Me.Rows(0).Cells(Indeksy(2)).Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, Me.Rows(0).Cells(Indeksy(2)).Tag(1), Nothing}
                        ' The registry key joins the form name, this grid's name without
                        ' "JKDGV_Header", ".WierszFiltrowanie." and the column name without
                        ' "_JKDGV_Header". The value is the filter kind, a comma, and 1 or 0 from
                        ' the Tag's second element.
                        Rejestr_ZapiszPath("Ustawienia DGV", Me.TopLevelControl.Name & "." & Me.Name.Replace("JKDGV_Header", "") & ".WierszFiltrowanie." & Me.Columns(Indeksy(2)).Name.Replace("_JKDGV_Header", ""), Me.Rows(0).Cells(Indeksy(2)).Tag(0) & "," & IIf(CBool(Me.Rows(0).Cells(Indeksy(2)).Tag(1)), "1", "0"), False)
                    Else
                        ' Other filter kinds keep their kind and second element. Only the third
                        ' element is cleared.
                        Me.Rows(0).Cells(Indeksy(2)).Tag = {Me.Rows(0).Cells(Indeksy(2)).Tag(0), Me.Rows(0).Cells(Indeksy(2)).Tag(1), Nothing}
                    End If

                    Me.Rows(0).Cells(Indeksy(2)).Value = ""
                    Me.InvalidateCell(Me.Rows(0).Cells(Indeksy(2)))
                    RaiseEvent Zaznacz_Zapamietane_Wiersze()
                    RaiseEvent Sumuj()

                Case "TSMI_WyczyscAllFiltr".ToUpper
                    RaiseEvent Zapamietaj_Zaznaczone_Wiersze()
                    ' False is passed so the clearing itself does not trigger a refresh. One
                    ' explicit Odswiez follows instead.
                    Me.Wyczysc_Filtrowanie(False)
                    Me.Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
                    RaiseEvent Zaznacz_Zapamietane_Wiersze()
                    RaiseEvent Sumuj()

                Case "TSMI_Cells_Odswiez".ToUpper
                    Me.Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

                Case "TSMI_AutomatycznaWysokoscWierszy".ToUpper
                    ' The item's current Checked state decides the direction, and the code flips
                    ' it by hand afterwards.
                    If Header_TSMI_AutomatycznaWysokoscWierszy.Checked Then
                        If JKDGV_Header__parentDGV.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                            Try
                                ' AutoSizeRowsMode is changed only when it is not already None,
                                ' and any exception from the change is caught.
                                JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                            Catch ex As Exception
                                Module_JK_Funkcje.oo()
                            End Try
                        End If
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
                        For Each MyRow As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                            ' With auto sizing off, rows keep the heights it gave them, so each
                            ' row is reset to the template height.
                            MyRow.Height = JKDGV_Header__parentDGV.RowTemplate.Height
                        Next
                    Else
                        JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                        ' AutoResizeRows is called at once so the visible rows fit their content
                        ' without waiting for the next layout.
                        JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
                    End If
                    Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".AutomatycznaWysokoscWierszy", IIf(Header_TSMI_AutomatycznaWysokoscWierszy.Checked, "1", "0"), False)
                    Me.Invalidate(True)

                Case "TSMI_CieniujWiersze".ToUpper
                    If Header_TSMI_CieniujWiersze.Checked = True Then
                        ' Turning shading off copies the normal row back color to alternate rows,
                        ' so both kinds of row look the same.
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                        Header_TSMI_CieniujWiersze.Checked = False
                    Else
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                        Header_TSMI_CieniujWiersze.Checked = True
                    End If
                    Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".CieniujWiersze", IIf(Header_TSMI_CieniujWiersze.Checked, "1", "0"), False)
                    Me.Invalidate(True)

                Case "TSMI_Wiersz_Sumowania".ToUpper

                    ' The footer is looked up among the parent grid's child controls by the parent
                    ' name plus "JKDGV_Footer". If none is found, the click changes nothing and
                    ' nothing is saved.
                    Dim ctrlRPT As Control = JKDGV_Header__parentDGV.Controls(JKDGV_Header__parentDGV.Name & "JKDGV_Footer")

                    If Not IsNothing(ctrlRPT) Then
                        Dim JKDGV_Footer_Wstawiony As JKDGV_Footer = ctrlRPT

                        If Header_TSMI_Wiersz_Sumowania.Checked = True Then
                            JKDGV_Footer_Wstawiony.Visible = False
                            Header_TSMI_Wiersz_Sumowania.Checked = False
                        Else
                            JKDGV_Footer_Wstawiony.Visible = True
                            Header_TSMI_Wiersz_Sumowania.Checked = True
                        End If
                        Rejestr_Zapisz(Me.TopLevelControl.Name & "." & Me.Name & ".Wiersz_Sumowania", IIf(Header_TSMI_Wiersz_Sumowania.Checked, "1", "0"), False)
                        Me.Invalidate(True)
                    End If

                ' This empty case does nothing, but it keeps the item from falling through to Case
                ' Else.
                Case "TSMI_UstawieniaDGV".ToUpper

                Case Else
                    Module_JK_Funkcje.oo()
            End Select


        End Sub

#Region "Tak sobie- mała kolekcja funkcji potrzebnych w tym miejscu"


        ''' <summary>
        ''' Clears the filter text box and every row 0 filter cell. CzyOdswiezac is written to
        ''' Wyczysc_Filtrowanie_CzyOdswiezac around each change, so code that reacts to those
        ''' changes can tell whether a refresh is wanted.
        ''' </summary>
        Protected Friend Sub Wyczysc_Filtrowanie(CzyOdswiezac As Boolean)
            If Not IsNothing(JKDGV_Header__Filtruj_TextBox) Then
                If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                    JKDGV_Header__Filtruj_TextBox.Text = ""
                    Wyczysc_Filtrowanie_CzyOdswiezac = CzyOdswiezac
                End If
            End If

            If Me.Rows.Count > 0 And Me.ColumnCount > 0 Then
                ' An open editor is committed first, so the cell being edited is cleared along
                ' with the others rather than keeping its text.
                If Me.IsCurrentCellInEditMode Then
                    Me.EndEdit()
                End If
                For Each ct As DataGridViewCell In Me.Rows(0).Cells
                    If Not IsNothing(ct.Tag) Then
                        ' Applies the same Tag reset as the single-column clear, but the result is
                        ' not saved to the registry here.
                        If ct.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste OrElse ct.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Then
                            ct.Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, ct.Tag(1), Nothing}
                        Else
                            ct.Tag = {ct.Tag(0), ct.Tag(1), Nothing}
                        End If
                    End If

                    If Not IsNothing(ct.Value) Then
                        Wyczysc_Filtrowanie_CzyOdswiezac = CzyOdswiezac
                        ct.Value = Nothing
                        ' The flag goes back to True after each cell is cleared, so later edits
                        ' made by the user are treated as wanting a refresh.
                        Wyczysc_Filtrowanie_CzyOdswiezac = True
                    End If
                Next
            End If
        End Sub

#End Region

        ''' <summary>
        ''' A non-Nothing object replaces the stored data object. podstaw_Nothing wins over it: the
        ''' stored object becomes Nothing and the refresh clears all checkboxes. Otherwise the
        ''' refresh keeps the current checkbox state.
        ''' </summary>
        Protected Friend Sub Odswiez_LokalneZrodloDanych(ByRef Optional _Obiekt_Danych As Object = Nothing, Optional podstaw_Nothing As Boolean = False)

            If Not IsNothing(_Obiekt_Danych) Then

                JKDGV_Header__Przekazany_Obiekt = _Obiekt_Danych

            End If
            If podstaw_Nothing Then
                JKDGV_Header__Przekazany_Obiekt = Nothing
                Odswiez(CheckBox_Zaznacz_Enum.Zaznacz_Nic)
            Else
                Odswiez(CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
            End If
        End Sub

    End Class


End Class
