Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView

        Private Property JKDGV_Header__parentDGV As DataGridView

        Private Property JKDGV_Header__Filtruj_TextBox As TextBox

        Private Property JKDGV_Header__Kasuj_Button As Button

        Private Property JKDGV_Header__Kasuj_Zaznaczone_Button As Button

        Private Sub Header_ContextMenuStrip_Cells_Click(sender As ToolStripMenuItem, e As System.EventArgs)

            'Int32() {}.tag={parent.Column_CheckBox.index, e.RowIndex, e.ColumnIndex}

            Dim _ROW = CType(Header_ContextMenuStrip_Cells.Tag, Integer())

            Select Case sender.Name.ToUpper

                Case "TSMI_Cells_Zaznacz".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells("Column_CheckBox").Value = True

                        If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(_ROW(1)) = False And JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells("Column_CheckBox").Value = True Then
                            JKDGV_Header__Zaznaczone_Wiersze.AddItem(_ROW(1), JKDGV_Header__parentDGV.Rows(_ROW(1)), JKDGV_Header__parentDGV.Rows(_ROW(1)).DataBoundItem.Row, True)
                        End If

                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_Odznacz".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells("Column_CheckBox").Value = False

                        If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(_ROW(1)) = True And JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells("Column_CheckBox").Value = False Then
                            JKDGV_Header__Zaznaczone_Wiersze.RemoveItem(_ROW(1), True)
                        End If
                        RaiseEvent Sumuj()

                    End If

                Case "TSMI_Cells_ZaznaczAll".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        For Each _wiersz As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                            _wiersz.Cells("Column_CheckBox").Value = True
                            If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(_wiersz.Index) = False And _wiersz.Cells("Column_CheckBox").Value = True Then
                                JKDGV_Header__Zaznaczone_Wiersze.AddItem(_wiersz.Index, _wiersz, _wiersz.DataBoundItem.Row, False)
                            End If
                        Next

                        JKDGV_Header__Zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_OdznaczAll".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        For Each _wiersz As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                            _wiersz.Cells("Column_CheckBox").Value = False
                        Next
                        JKDGV_Header__Zaznaczone_Wiersze.ClearItem()
                        RaiseEvent Sumuj()
                    End If

                Case "TSMI_Cells_OdwrocZaznaczenie".ToUpper

                    If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                        For Each _wiersz As DataGridViewRow In JKDGV_Header__parentDGV.Rows

                            Dim _Val As Boolean
                            If IsDBNull(_wiersz.Cells("Column_CheckBox").Value) = True Then
                                _Val = False
                            Else
                                _Val = _wiersz.Cells("Column_CheckBox").Value
                            End If

                            _wiersz.Cells("Column_CheckBox").Value = Not (_Val)

                            If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(_wiersz.Index) = False And _wiersz.Cells("Column_CheckBox").Value = True Then
                                JKDGV_Header__Zaznaczone_Wiersze.AddItem(_wiersz.Index, _wiersz, _wiersz.DataBoundItem.Row, False)

                            ElseIf JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(_wiersz.Index) = True And _wiersz.Cells("Column_CheckBox").Value = False Then
                                JKDGV_Header__Zaznaczone_Wiersze.RemoveItem(_wiersz.Index, False)


                            End If
                        Next

                        JKDGV_Header__Zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
                        RaiseEvent Sumuj()

                    End If

                Case "TSMI_Cells_Usun".ToUpper
                    If IsNothing(JKDGV_Header__Kasuj_Button) = False Then
                        JKDGV_Header__Kasuj_Button.PerformClick()
                    End If

                Case "TSMI_Cells_UsunZaznaczone".ToUpper
                    If IsNothing(JKDGV_Header__Kasuj_Zaznaczone_Button) = False Then
                        JKDGV_Header__Kasuj_Zaznaczone_Button.PerformClick()
                    End If


                Case "TSMI_Cells_Dodaj".ToUpper

                Case "TSMI_Cells_DodajKopie".ToUpper

                Case "TSMI_Cells_Edytuj".ToUpper

                Case "TSMI_Cells_Kopiuj".ToUpper

                    If IsDBNull(JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells(_ROW(2)).Value) = False Then
                        JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV_CtrlC_Typ.Text, JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells(_ROW(2)))
                    End If

                Case "TSMI_Cells_FiltrujWgCelli".ToUpper

                    If IsDBNull(JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells(_ROW(2)).Value) = False Then

                        RaiseEvent ZaznaczWierszeZapamietaj()

                        Dim fil As String = JKDGV_Header__parentDGV.Rows(_ROW(1)).Cells(_ROW(2)).Value

                        Rows(0).Cells(_ROW(2)).Value = fil
                        Me.Odswiez()
                        Rows(0).Cells(_ROW(2)).Value = fil

                        Me.InvalidateCell(Rows(0).Cells(_ROW(2)))

                        RaiseEvent ZaznaczWiersze()
                        RaiseEvent Sumuj()

                    Else

                        JK_Komunikat(_Tlo.Szary, _Ikona.ICO_Informacja, "", "||Wartość NULL nie może być użyta do filtrowania w ten sposób,|zmień sposób filtrowania w nagłówku kolumny na 'PUSTE'", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak)
                    End If

                Case "TSMI_Cells_FiltrujWgCelliKasuj".ToUpper
                    RaiseEvent ZaznaczWierszeZapamietaj()

                    Rows(0).Cells(_ROW(2)).Value = ""
                    Me.Odswiez()
                    Me.InvalidateCell(Rows(0).Cells(_ROW(2)))

                    RaiseEvent ZaznaczWiersze()
                    RaiseEvent Sumuj()

                Case "TSMI_WyczyscAllFiltr".ToUpper

                    RaiseEvent ZaznaczWierszeZapamietaj()
                    Wyczysc_Filtrowanie()
                    RaiseEvent ZaznaczWiersze()
                    RaiseEvent Sumuj()

                Case "TSMI_Cells_Odswiez".ToUpper
                    Me.Odswiez()

                Case "TSMI_AutomatycznaWysokoscWierszy".ToUpper

                    If Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True Then
                        JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                        For Each i As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                            i.Height = RowTemplate.Height
                        Next
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
                    Else
                        JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                        JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
                        Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
                    End If

                    JK_Rejestry.Rejestr_Zapisz(TopLevelControl.Name & "." & Name & ".AutomatycznaWysokoscWierszy", IIf(Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True, "1", "0"), False)
                    Me.Invalidate(True)

                Case "TSMI_CieniujWiersze".ToUpper

                    If Header_TSMI_CieniujWiersze.Checked = True Then
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                        Header_TSMI_CieniujWiersze.Checked = False
                    Else
                        JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Drawing.Color.LightYellow
                        Header_TSMI_CieniujWiersze.Checked = True

                    End If

                    JK_Rejestry.Rejestr_Zapisz(TopLevelControl.Name & "." & Name & ".CieniujWiersze", IIf(Header_TSMI_CieniujWiersze.Checked = True, "1", "0"), False)
                    Me.Invalidate(True)

                Case "TSMI_UstawieniaDGV".ToUpper

                Case Else
                    Bilioteka_JK_Blad()

            End Select

        End Sub

        Public Sub Wyczysc_Filtrowanie()

            Dim resCzyJest As Boolean = False

            If IsNothing(JKDGV_Header__Filtruj_TextBox) = False Then
                If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                    JKDGV_Header__Filtruj_TextBox.Text = ""
                    resCzyJest = True
                End If
            End If

            If Rows.Count > 0 And ColumnCount > 0 Then

                For Each nCell As DataGridViewCell In Rows(0).Cells

                    If IsNothing(nCell.Value) = False Then

                        nCell.Value = Nothing
                        resCzyJest = True

                    End If

                Next

            End If

            If resCzyJest = True Then
                Me.Odswiez()
            End If

        End Sub

        Public Sub Odswiez_LokalneZrodloDanych(Optional pJKDGV_Header__LokalneZrodloDanych As DataTable = Nothing)
            If IsNothing(pJKDGV_Header__LokalneZrodloDanych) = False Then
                JKDGV_Header__LokalneZrodloDanych = pJKDGV_Header__LokalneZrodloDanych
            End If
            Odswiez()
        End Sub

        Private Function Oddaj_Filtr_DataSource_Type_Enum_SQLDataTable() As String

            Oddaj_Filtr_DataSource_Type_Enum_SQLDataTable = ""


            If Rows.Count <> 0 Then

                Dim sAnd = ""
                Dim sOr = ""


                For Each nCell As DataGridViewCell In Rows(0).Cells

                    Dim resColumnHeaderText As String = JKDGV_Header_Kolumna_Oddaj_KolumnaClass_ByDataColumnName(JKDGV_Header__Kolumny, JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).DataPropertyName).ColumnHeaderText


                    If IsNothing(resColumnHeaderText) = False Then
                        If resColumnHeaderText.Trim <> "" Then

                            If IsNothing(JKDGV_Header__Filtruj_TextBox) = False Then
                                If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                                    Dim JKDGV_Header__Filtruj_TextBox_Filtr_List As New ArrayList
                                    JKDGV_Header__Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")
                                    For Each i In JKDGV_Header__Filtruj_TextBox_Filtr.Split("~")
                                        If i.Trim <> "" Then
                                            JKDGV_Header__Filtruj_TextBox_Filtr_List.Add(i.ToUpper)
                                        End If
                                    Next

                                    If JKDGV_Header__Filtruj_TextBox_Filtr_List.IndexOf(JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).HeaderText.ToUpper) > -1 Then
                                        Dim resFiltruj_TextBox_Filtr = ""
                                        If nCell.ValueType.Name <> "Boolean" Then

                                            If JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Int32" Then
                                                Dim Cena As String = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace(".", ",").Replace(" ", "")
                                                If Cena.Trim = "" Then Cena = "0"
                                                If IsNumeric(IIf(Mid(Cena, 1, 1) = ",", "0" & Cena, Cena)) Then
                                                    Dim PomDou As Double = CDbl(IIf(Mid(Cena, 1, 1) = ",", "0" & Cena, Cena))

                                                    resFiltruj_TextBox_Filtr = PomDou.ToString.Replace(",", ".")
                                                Else
                                                    resFiltruj_TextBox_Filtr = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                                End If

                                            Else

                                                resFiltruj_TextBox_Filtr = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                            End If

                                            sOr = sOr & IIf(sOr.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & resColumnHeaderText & ")) like '%" & resFiltruj_TextBox_Filtr & "%' ) "
                                        End If
                                    End If

                                End If
                            End If

                            If ((IsNothing(nCell.Value) = True OrElse nCell.Value.ToString.Trim = "") = False) _
                            Or (IsNothing(nCell.Value) = True AndAlso IsNothing(nCell.Tag) = False AndAlso (nCell.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or nCell.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then

                                sAnd = sAnd & IIf(sAnd.Trim <> "", " and ", "")

                                If nCell.ValueType.Name = "Boolean" Then
                                    If IsNothing(nCell.Value) = True Then
                                        sAnd = sAnd & " CONVERT(nvarchar (max) , " & resColumnHeaderText & ") =  '0' "
                                    Else
                                        sAnd = sAnd & " CONVERT(nvarchar (max) , " & resColumnHeaderText & ") =  " & IIf(nCell.Value, "'1'", "'0'") & " "
                                    End If

                                Else

                                    Dim resFiltruj_TextBox_Filtr = ""


                                    If JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(nCell.ColumnIndex).ValueType.Name = "Int32" Then

                                        If IsNothing(nCell.Value) = False Then
                                            Dim Cena As String = nCell.Value.ToString.Replace(".", ",").Replace(" ", "")
                                            If Cena.Trim = "" Then Cena = "0"
                                            If IsNumeric(IIf(Mid(Cena, 1, 1) = ",", "0" & Cena, Cena)) Then
                                                Dim PomDou As Double = CDbl(IIf(Mid(Cena, 1, 1) = ",", "0" & Cena, Cena))

                                                resFiltruj_TextBox_Filtr = PomDou.ToString.Replace(",", ".")
                                            Else
                                                resFiltruj_TextBox_Filtr = nCell.Value.ToString.Trim.Replace("'", "''")
                                            End If
                                        End If

                                    Else
                                        resFiltruj_TextBox_Filtr = (nCell.Value & "").ToString.Replace("'", "''")
                                    End If

                                    sAnd = sAnd & Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(nCell, resColumnHeaderText, resFiltruj_TextBox_Filtr)

                                End If
                            End If
                        End If
                    End If

                Next

                Return IIf(sAnd.Trim <> "", " ( " & sAnd.Trim & " ) ", "") &
                       IIf(sOr.Trim <> "", IIf(sAnd.Trim <> "", " and ", "") & " ( " & sOr.Trim & " ) ", "")

            End If

        End Function




    End Class

End Class
