' Rebuilds the rows of a header grid's local table from its configured source, then resets
' selection, summing and child grids. Odswiez first honours a one-shot skip flag. Otherwise it
' disposes the "SubDGV_" child controls and reloads the public table from SQL, or sets up columns
' for one of the structure types. It then filters that table with the combined local and Where
' filter and copies the matching rows, up to an optional row limit, into the local table. Summing
' and column-width saving are paused for the whole reload and resumed both on the normal path and
' in Finally.
Imports System.Data.Sql
Imports System.Data.SqlClient

Imports System.Text.RegularExpressions
Imports System.ComponentModel.TypeDescriptor


Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView




        ''' <summary>
        ''' Medtoda uaktualnia JKDGV_Header__LokalneZrodloDanych
        ''' Można ustawić jakie ma być zaznaczenie pól w DGVHeader za pomocą zmiennej CheckBox_Zaznacz
        ''' </summary>
        Protected Friend Sub Odswiez(ByVal _CheckBox_Zaznacz As CheckBox_Zaznacz_Enum)
            ' A False flag makes this call a no-op apart from re-arming the flag, so exactly one
            ' refresh is skipped and the next call runs in full.
            If Wyczysc_Filtrowanie_CzyOdswiezac = False Then

                Wyczysc_Filtrowanie_CzyOdswiezac = True

            Else

                ' The form is held late-bound here, so the progress-bar calls below compile
                ' against any top-level control; the Try blocks absorb the failure when that
                ' control lacks these members.
                Dim Form_Pusta_Obj As Object = Me.TopLevelControl

                '================================================
                ' Jeśli widoczny jest dolny pasek stanu, to włącza Progress Bar
                Try
                    ' The progress bar is shown only when the bottom status strip is already
                    ' visible.
                    If Form_Pusta_Obj.SS_Dolny.Visible = True Then
                        Form_Pusta_Obj.TS_ProgressBar.Visible = True
                    End If
                Catch ex As Exception

                End Try

                ' Jeżeli w trakcie edytuje komorke to przerwij inaczej może utrącić na storageinfy ustawiane przez JKDGV w komorce GoToNextControllWord_SendKeysSend("{TAB}")
                If Me.IsCurrentCellInEditMode = True Then
                    ' Edit mode is ended before the rows are cleared, so the value being typed is
                    ' committed rather than left in a cell whose row is about to disappear.
                    Me.EndEdit()
                End If

                '----------------------
                ' Zdejmuj zaznaczone Wiersze JKDGV
                Me.ClearSelection()
                '----------------------

                Try
                ' Wstrzymuje sumowanie w JKDGV_Class na czas odświeżania
                Wstrzymaj_Sumowanie_JKDGV_Class = True

                ' Form_Pusta_Okno jest naszm Toplevelcontrol Form_Pusta
                Dim Form_Pusta_Okno As Form_Pusta = Me.TopLevelControl
                ' Unlike the late-bound probe above, this typed cast expects the top-level control
                ' to be a Form_Pusta and shows the bar unconditionally.
                Form_Pusta_Okno.TS_ProgressBar.Visible = True

                ' Wstrzymuje zapis szerokości kolumn z DGV do ustawień, ponieważ w trakcie przygotowywania DGV bedzie tam dodawany Column_CheckBox
                ' i wyrzucaony Column_ID_AutoIncrement "tymczasowe nazwy kolumn" które POWODUJĄ ZMIANĘ SZEROKOŚCI KOLUMN
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True
                ' Pumps pending messages so the progress bar is painted before the long reload
                ' starts.
                Application.DoEvents()


                '----------------------
                ' Czysci Lokalne dane JKDGV_Header__LokalneZrodloDanych
                JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                ' Usuwa wszystkie DGV_Podrzedne
                For i = JKDGV_Header__parentDGV.Controls.Count - 1 To 0 Step -1
                    ' Indexing runs from the last control down to 0 because disposing a control
                    ' removes it from its parent's Controls, which would shift later indices in a
                    ' forward loop.
                    Dim SubDGV As Control = JKDGV_Header__parentDGV.Controls(i)

                    ' Prefix test on the first seven characters: "SubDGV_2" matches, while
                    ' "SubDGV" (six characters) does not.
                    If Mid(SubDGV.Name, 1, Len("SubDGV_")) = "SubDGV_" Then
                        SubDGV.Visible = False
                        SubDGV.Dispose()
                    End If
                Next

                ' Lets the UI process the removals before memory is reduced.
                Application.DoEvents()
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()


                '----------------------
                ' Czysci Zaznaczone Wiersze JKDGV
                If _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Nie_Zmieniaj OrElse
                    _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_All OrElse
                    _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_Nic Then
                    ' Czyści Zaznaczenie Wierszy wszystkich
                    JKDGV_Header__Zaznaczone_Wiersze.ClearItem()
                End If
                ' For Zaznacz_Reverse the set of selected rows is kept on purpose, because the
                ' copy loop below toggles each row against it.
                Application.DoEvents()
                '----------------------


                Dim Wybrane_Kolumny_Z_Ustawien_DGV As String

                ' Pobiera Z Ustawien DGV jakie kolumny mają być wyświetlone
                Wybrane_Kolumny_Z_Ustawien_DGV = JKDGV_Header_Kolumny_Do_Pokazania(True, True)

                '----------------------
                ' Odnawia Tabele Danych                

                JKDGV_Header__LokalneZrodloDanych.BeginLoadData()

                Dim SZWF As String
                ' SZWF holds the filter coming from the local-data-table mode; it is combined with
                ' the Where clause below for every source type.
                SZWF = Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable()

                ' Only the SQL case reloads the public table; the other cases reuse the public
                ' table already held, and the structure cases only rebuild the grid columns.
                Select Case JKDGV_Header__DataSource_Type
                    ' Uzupełnia zrodlo Danych pobierając je z Bazy SQL 
                    Case DataSource_Type_Enum.SQLDataTable
                        ' With DataSource_Select_nTopRows at 50 the column list becomes " top (50)
                        ' " followed by the columns; at -1 no limit is added. The last argument
                        ' passed to Tabela_Select is 0.
                        JKDGV_Header__PubliczneZrodloDanych = Tabela_Select(IIf(DataSource_Select_nTopRows > -1, " top (" & DataSource_Select_nTopRows & ") ", "") & Wybrane_Kolumny_Z_Ustawien_DGV, JKDGV_Header__DataSource_From,
                                                                            JKDGV_Header__DataSource_Where,
                                                                            JKDGV_Header__DataSource_OrderBy,
                                                                            JKDGV_Header__DataSource_Czy_Konfiguracja,
                                                                            0)

                        ' Sprawdza Column_ID_AutoIncrement i sprawdza czy jest Column_CheckBox -> dodaje i przenumerowuje
                        Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(JKDGV_Header__PubliczneZrodloDanych)

                    ' Uzupełnia zrodlo Danych na podstawie innego zrodla danych
                    Case DataSource_Type_Enum.LocalDataTable
                        ' The local table stays the one bound to the grid (it already has the
                        ' public table's columns); only its rows are refilled below.
                        JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                    ' Each structure case passes an instance of its row type and a name to
                    ' Ustaw_kolumnyDGV to shape the columns, then clears any rows that call left
                    ' in the local table.
                    Case DataSource_Type_Enum.JK_Struktury_Pozycje_Obiekt_Wlasny_Class

                        Ustaw_kolumnyDGV(New JK_Struktury.Pozycje_Obiekt_Wlasny_Class, "Pozycje_Obiekt_Wlasny", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Podmioty
                        Dim JK_Struktury_Podmiot As JK_Struktury.Podmiot
                        ' Podmioty is the one structure case that passes Nothing instead of
                        ' JKDGV_Header__Przekazany_Obiekt.
                        Ustaw_kolumnyDGV(JK_Struktury_Podmiot, "Podmioty", Nothing)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Dokumenty
                        Dim JK_Struktury_JPK_MAG_Dokument As JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class
                        Ustaw_kolumnyDGV(JK_Struktury_JPK_MAG_Dokument, "Dokumeny_JPK_MAG", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Pozycje
                        Dim JK_Struktury_JPK_MAG_Pozycja As JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class.Pozycja_Class
                        Ustaw_kolumnyDGV(JK_Struktury_JPK_MAG_Pozycja, "Pozycje_JPK_MAG", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Dokumenty
                        Dim JK_Struktury_JPK_ST_KR_Dokument As JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class
                        Ustaw_kolumnyDGV(JK_Struktury_JPK_ST_KR_Dokument, "Dokumeny_JPK_ST_KR", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Pozycje
                        Dim JK_Struktury_JPK_ST_KR_Pozycja As JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class.Pozycja_ST_KR_Class
                        Ustaw_kolumnyDGV(JK_Struktury_JPK_ST_KR_Pozycja, "Pozycje_JPK_ST_KR", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA
                        Dim JK_Struktury_Dokumenty_HA As JK_Struktury.Dokument_HA_Class
                        Ustaw_kolumnyDGV(JK_Struktury_Dokumenty_HA, "Dokumenty_HA", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA_Czynsze
                        Dim JK_Struktury_Dokumenty_HA_Czynsze As JK_Struktury.Dokumenty_HA_Czynsze_Class
                        Ustaw_kolumnyDGV(JK_Struktury_Dokumenty_HA_Czynsze, "Dokumenty_HA_Czynsze", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokument_HA_Pozycje
                        Dim JK_Struktury_Dokument_HA_Pozycje As JK_Struktury.Dokument_HA_Class.Pozycja_HA
                        Ustaw_kolumnyDGV(JK_Struktury_Dokument_HA_Pozycje, "Pozycje_HA", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT
                        Dim JK_Struktury_Dokumenty_VAT_ As JK_Struktury.Dokument_VAT_Class
                        Ustaw_kolumnyDGV(JK_Struktury_Dokumenty_VAT_, "Dokumenty_VAT", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT_Pozycje
                        Dim JK_Struktury_Dokumenty_VAT_Pozycje As JK_Struktury.Dokument_VAT_Class.Pozycja
                        Ustaw_kolumnyDGV(JK_Struktury_Dokumenty_VAT_Pozycje, "Dokumenty_VAT_Pozycje", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_EDK
                        Dim JK_Struktury_Dokument_EDK_Class_ As JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class
                        Ustaw_kolumnyDGV(JK_Struktury_Dokument_EDK_Class_, "Dokumenty_EDK", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB
                        Dim JK_Struktury_JK_MT940_Wyciagi_Class_JK_MT940_Wyciag As JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Wyciag
                        Ustaw_kolumnyDGV(JK_Struktury_JK_MT940_Wyciagi_Class_JK_MT940_Wyciag, "Wyciagi_Bankowe", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB_Pozycje
                        Dim JK_Struktury_JK_MT940_Wyciagi_Class_JK_MT940_Pozycja As JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element
                        Ustaw_kolumnyDGV(JK_Struktury_JK_MT940_Wyciagi_Class_JK_MT940_Pozycja, "Wyciagi_Bankowe_Pozycje", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF
                        Ustaw_kolumnyDGV(New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class, "DokumentyKSeF", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF_Pozycje

                        Ustaw_kolumnyDGV(New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.FaWiersz_Class, "DokumentyKSeF_Pozycje", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    Case DataSource_Type_Enum.JK_Struktury_Towary
                        Dim JK_Struktury_Towary_Towar_Class As JK_Struktury.Towary_Class.Towar_Class
                        Ustaw_kolumnyDGV(JK_Struktury_Towary_Towar_Class, "Towary", JKDGV_Header__Przekazany_Obiekt)
                        JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                    ' No setup is done for this type; the filtering and copy below still run
                    ' against the current public table.
                    Case DataSource_Type_Enum.JK_Struktury_Dokumenty_PK

                End Select

                ' Lets the UI catch up after the data load before filtering.
                Application.DoEvents()

                Dim Wszystkie_Filtry_As_String As String
                ' Each non-empty part is wrapped in parentheses and the two are joined with "and":
                ' SZWF "a = 1" and Where "b = 2" give " ( a = 1 )  and  ( b = 2 ) ".
                Wszystkie_Filtry_As_String = IIf(SZWF.Trim <> "", " ( " & SZWF & " ) ", "") & IIf(JKDGV_Header__DataSource_Where.Trim <> "", IIf(SZWF.Trim <> "", " and ", "") & " ( " & JKDGV_Header__DataSource_Where & " ) ", "")

                ' With both parts empty, a filter that is always true keeps every row.
                If Wszystkie_Filtry_As_String.Trim = "" Then Wszystkie_Filtry_As_String = " 1 = 1 "

                ' Group by musi na koncu tabeli by regexpy nie rykoszeciły grpby ponizej
                Wszystkie_Filtry_As_String = Replace(Wszystkie_Filtry_As_String, "GROUP BY", "GROUP BY", , , CompareMethod.Text)

                ' Replace above matches case-insensitively and writes "GROUP BY", so a "group by"
                ' in any letter case is found by this split; only the text before it is kept as
                ' the row filter.
                Dim Split_Filtr As String() = JK_Split(Wszystkie_Filtry_As_String, "GROUP BY", StringSplitOptions.None)
                ' Cutting at GROUP BY also drops the closing parenthesis that wrapped the Where
                ' clause, so " ) " is re-added: Where "x = 1 GROUP BY y" yields "( x = 1" plus " )
                ' ".
                Wszystkie_Filtry_As_String = Split_Filtr(0).Trim & IIf(Split_Filtr.Length > 1, " ) ", "")


                ' The filter is applied through a DataView on the public table, so that table's
                ' rows themselves are left untouched.
                Dim dv As DataView = New DataView(JKDGV_Header__PubliczneZrodloDanych)
                dv.RowFilter = Wszystkie_Filtry_As_String

                Dim query = From drv As DataRowView In dv
                            Select drv.Row

                ' The matching rows are taken into an array in DataView order before copying.
                Dim Wiersze_Danych As DataRow() = query.ToArray

                '----------------------
                ' Dla Podrzednego Wstawia kolumny do pokazania
                ' Kolumny ktore nie mają być wyświetlone konczą sie na "-1"
                JKDGV_Header_Kolumny_Do_Pokazania(False, False)


                ' n_iTop counts rows read so far and is checked against JKDGV_Header__nTopRows in
                ' the loop.
                Dim n_iTop As Integer = 0
                ' Deadline two seconds ahead; the loop pumps messages each time it passes so the
                ' window stays responsive on large tables.
                Dim t_iTickCount As Integer = Environment.TickCount + 2000

                ' Sprawdza kolumne ID Aby Dodac dla niej Checkbox
                Dim CzyKolumna_ID As Boolean = False
                ' When the public table has a "GUID" column, its value becomes the selected-row
                ' key's GUID; otherwise a fresh Guid is generated per row.
                CzyKolumna_ID = JKDGV_Header__PubliczneZrodloDanych.Columns.Contains("GUID")

                Dim NazwaDesc As String = ""
                For Each MyRows As DataRow In Wiersze_Danych
                    n_iTop += 1
                    ' A limit of -1 copies every row; with a limit of 3 rows 1 to 3 are copied and
                    ' the fourth triggers Exit For.
                    If JKDGV_Header__nTopRows = -1 OrElse (JKDGV_Header__nTopRows > -1 And (n_iTop <= JKDGV_Header__nTopRows)) Then

                        ' TickCount is compared against the deadline, which is pushed two seconds
                        ' ahead after each pump.
                        If Environment.TickCount >= t_iTickCount Then
                            Application.DoEvents()
                            t_iTickCount = Environment.TickCount + 2000
                        End If

                        Dim newrow As DataRow = JKDGV_Header__LokalneZrodloDanych.NewRow()

                        NazwaDesc = ""
                        ' Values are copied by the public table's column names, so the local table
                        ' must contain each of those columns or the assignment fails.
                        For Pole As Integer = 0 To MyRows.ItemArray.Length - 1
                            NazwaDesc = JKDGV_Header__PubliczneZrodloDanych.Columns(Pole).ColumnName
                            newrow(NazwaDesc) = MyRows(NazwaDesc)
                        Next

                        ' Ustawia status - zaznaczenia pól
                        If JKDGV_Header__Pokaz_Column_CheckBox = True Then
                            ' With Nie_Zmieniaj or Zaznacz_Nic neither branch runs, and the row
                            ' keeps whatever Column_CheckBox value was copied from the source.
                            If _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_All Then
                                newrow("Column_CheckBox") = True
                                If CzyKolumna_ID = True Then
                                    ' Selected rows are keyed zero-based: Column_ID_AutoIncrement
                                    ' 1 is stored under key 0, with the ID itself as the second
                                    ' value.
                                    JKDGV_Header__Zaznaczone_Wiersze.AddItem(CInt(newrow("Column_ID_AutoIncrement") - 1), CInt(newrow("Column_ID_AutoIncrement")), CType(newrow("GUID"), Guid), True)
                                Else
                                    JKDGV_Header__Zaznaczone_Wiersze.AddItem(CInt(newrow("Column_ID_AutoIncrement") - 1), CInt(newrow("Column_ID_AutoIncrement")), Guid.NewGuid, True)
                                End If
                            Else
                                If _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_Reverse Then
                                    ' Reverse flips each row against the set kept from before the
                                    ' refresh: a row already present is removed and unchecked, any
                                    ' other row is added and checked.
                                    If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(newrow("Column_ID_AutoIncrement") - 1) = True Then
                                        JKDGV_Header__Zaznaczone_Wiersze.RemoveItem(CInt(newrow("Column_ID_AutoIncrement") - 1), True)
                                        newrow("Column_CheckBox") = False
                                    Else
                                        If CzyKolumna_ID = True Then
                                            JKDGV_Header__Zaznaczone_Wiersze.AddItem(CInt(newrow("Column_ID_AutoIncrement") - 1), CInt(newrow("Column_ID_AutoIncrement")), CType(newrow("GUID"), Guid), True)
                                        Else
                                            JKDGV_Header__Zaznaczone_Wiersze.AddItem(CInt(newrow("Column_ID_AutoIncrement") - 1), CInt(newrow("Column_ID_AutoIncrement")), Guid.NewGuid, True)
                                        End If
                                        newrow("Column_CheckBox") = True
                                    End If
                                End If
                            End If
                        End If
                        ' Rows are added inside BeginLoadData, which suspends notifications, index
                        ' maintenance and constraints until EndLoadData.
                        JKDGV_Header__LokalneZrodloDanych.Rows.Add(newrow)
                    Else
                        ' n_iTop only grows, so once the limit is passed no later row can qualify.
                        Exit For
                    End If

                Next
                ' Marks every copied row as Unchanged, so the refill itself is not reported as
                ' pending edits.
                JKDGV_Header__LokalneZrodloDanych.AcceptChanges()


                ' Zakonczenie Laodu Tabeli
                JKDGV_Header__LokalneZrodloDanych.EndLoadData()


                ' Memory is reduced again after the bulk copy.
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                ' Rechecks the parent's horizontal scroll bar now that rows and columns may have
                ' changed.
                JKDGV_Header_CheckParentHScrollBar()

                ' Wznawia zapis szerokości kolumn z DGV do ustawień, ponieważ w trakcie przygotowywania DGV bedzie tam dodawany Column_CheckBox
                ' i wyrzucaony Column_ID_AutoIncrement "tymczasowe nazwy kolumn" które POWODUJĄ ZMIANĘ SZEROKOŚCI KOLUMN
                JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
                ' Hides the bar shown through the typed form reference above.
                Form_Pusta_Okno.TS_ProgressBar.Visible = False
                Me.ClearSelection()
                JKDGV_Header__parentDGV.ClearSelection()

                ' The pause is lifted before Sumuj is raised, so a handler that checks the flag
                ' sees summing allowed.
                Wstrzymaj_Sumowanie_JKDGV_Class = False

                ' Przechodzi do Sumowania
                RaiseEvent Sumuj()

                ' Scrolls the parent grid back to its left edge for the new data.
                JKDGV_Header__parentDGV.HorizontalScrollingOffset = 0
                ' Shrinking by 2 and growing back forces a resize pass on the parent grid while
                ' leaving it at its original width.
                JKDGV_Header__parentDGV.Width -= 2
                JKDGV_Header__parentDGV.Width += 2

                ' Same resize nudge for the height.
                JKDGV_Header__parentDGV.Height -= 2
                JKDGV_Header__parentDGV.Height += 2

                Application.DoEvents()

                Try

                    ' Late-bound again, so a top-level control without these members is ignored
                    ' through the empty Catch.
                    If Form_Pusta_Obj.SS_Dolny.Visible = True And Form_Pusta_Obj.TS_ProgressBar.Visible = True Then
                        Form_Pusta_Obj.TS_ProgressBar.Visible = False
                    End If

                Catch ex As Exception

                End Try

                ' Child grids are refreshed only after the local table has been refilled.
                Odswiez_DGV_Podrzedne()

                Finally
                    ' EndLoadData is repeated here so an exception part-way through cannot leave
                    ' the table in load mode; on the normal path it runs a second time.
                    JKDGV_Header__LokalneZrodloDanych.EndLoadData()
                    JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
                    Wstrzymaj_Sumowanie_JKDGV_Class = False
                    Try
                        ' The bar is hidden again here, so it is not left visible when the refresh
                        ' fails.
                        Form_Pusta_Obj.TS_ProgressBar.Visible = False
                    Catch ex As Exception

                    End Try
                End Try


            End If

        End Sub



    End Class

End Class
