' Rebuilds the header grid's local DataTable from its configured source and then refreshes the
' controls that depend on it. Odswiez sets the summing and column-width locks, disposes child
' grids whose names start with "SubDGV_", then loads or reshapes data according to
' JKDGV_Header__DataSource_Type. It then filters the public source through a DataView and copies
' the matching rows into the local table, applying the requested checkbox selection mode. After
' that it releases the locks, raises Sumuj and refreshes the child grids. A Finally block resets
' the locks and hides the progress bar even when a step throws.
Imports System.ComponentModel
Imports System.Windows

Imports System.Xml.Serialization
Imports Ionic.Zip

Imports System.Text.RegularExpressions

Imports FenmeRia.JKDGV_Class

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl


    Partial Public Class JKDGV_Header
        Inherits DataGridView


        'SOLLAZO 25-10-2022 Konfiguracja 


        'List<DGV_Podrzedne_Class>
        'List<DGV_Podrzedne_Class>
        Public ReadOnly Property DGV_Podrzedne_DGV_Lista As List(Of DGV_Podrzedne_Class)
            Get
                ' Returns the field's list reference itself, so callers share and can change the
                ' same list instance.
                Return _DGV_Podrzedne_DGV
            End Get
        End Property


        ''' <summary>
        ''' Parent grid whose Controls collection holds the SubDGV_ child grids and whose scroll
        ''' offset and size are nudged after a refresh.
        ''' </summary>
        Private Property JKDGV_Header__parentDGV As DataGridView

        'SOLLAZO 12-02-2022 update suma 
        ''' <summary>
        ''' When Wyczysc_Filtrowanie_CzyOdswiezac is False this call only sets it to True and
        ''' returns, so exactly one refresh is skipped.
        ''' </summary>
        Protected Friend Sub Odswiez(_CheckBox_Zaznacz As CheckBox_Zaznacz_Enum)

            ';SOLLAZO 09-07-2025


            If Wyczysc_Filtrowanie_CzyOdswiezac = False Then : Wyczysc_Filtrowanie_CzyOdswiezac = True : Return : End If

            ' Typed as Object so SS_Dolny and TS_ProgressBar resolve late at run time; if the
            ' top-level form lacks them, the access throws and the empty Catch ignores it.
            Dim Okno_Nadrzedne As Object = Me.TopLevelControl

            'SOLLAZO 02-04-2025 progressBar


            Try
                ' The progress bar is shown only when the bottom status strip is already visible.
                If Okno_Nadrzedne.SS_Dolny.Visible = True Then
                    Okno_Nadrzedne.TS_ProgressBar.Visible = True
                End If
            Catch ex As Exception

            End Try


            'SOLLAZO 31-12-2023
            If IsCurrentCellInEditMode Then
                ' Commits a pending cell edit before the local table is cleared below, so the edit
                ' is not left pointing at a row that is about to vanish.
                EndEdit()
            End If

            'SOLLAZO 20-08-2025
            ClearSelection()

            ' From here on, the Finally block restores both locks and hides the progress bar
            ' whatever happens inside.
            Try
            'SOLLAZO 22-06-2022 -wstrzymanie sumowania 
            Wstrzymaj_Sumowanie_JKDGV_Class = True

            'SOLLAZO 14-06-20 blokada zapisu rozmiaru kolumn 
            Dim Forma As Form_Pusta = CType(Me.TopLevelControl, Form_Pusta)
            ' CType throws InvalidCastException if the top-level control is not a Form_Pusta, and
            ' a missing top-level control gives Nothing here; either way the Finally block still
            ' runs.
            Forma.TS_ProgressBar.Visible = True
            ' The width lock stays True for the whole rebuild and is set False again after the
            ' copy loop and in Finally; DoEvents lets the progress bar paint first.
            _Blokada_Zapisu_DGV_Columns_Width = True : System.Windows.Forms.Application.DoEvents() 'SOLLAZO 02-05-2022

            'SOLLAZO 12-08-2025
            JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

            'SOLLAZO 04-07-2022 Likwidacja DGV Podrzedne
            'SOLLAZO 2024-08-22
            For i = JKDGV_Header__parentDGV.Controls.Count - 1 To 0 Step -1
                ' Walks the indexes downward because disposing a control removes it from the
                ' parent's Controls, which shifts the later indexes; walking upward would skip
                ' controls.
                Dim CC = JKDGV_Header__parentDGV.Controls(i)
                'Teraz trzeba sprawdzić, czy jest to DGV_Podrzedne
                Dim Nazwa_Pliku_Nieprzetworzona = CC.Name
                ' Mid takes the first 7 characters: "SubDGV_12" gives "SubDGV_" and matches, while
                ' a shorter name comes back whole and can never match.
                Dim Nazwa_Pliku_Przetworzona = Mid(Nazwa_Pliku_Nieprzetworzona, 1, Len("SubDGV_"))
                If Nazwa_Pliku_Przetworzona = "SubDGV_" Then
                    CC.Visible = False
                    CC.Dispose()
                End If
            Next i
            Application.DoEvents()
            JK_Redukuj_Pamiec() 'SOLLAZO 10-07-2025

            ' The selection set is emptied for Nie_Zmieniaj, Zaznacz_All and Zaznacz_Nic; for
            ' Zaznacz_Reverse it is kept so the row loop can invert it.
            If _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Nie_Zmieniaj OrElse _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_All OrElse _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_Nic Then
                'SOLLAZO 29-07-2022  
                JKDGV_Header__Zaznaczone_Wiersze.ClearItem()
            End If


            System.Windows.Forms.Application.DoEvents() 'SOLLAZO 02-05-2022

            ' The returned column list is used only by the SQL branch, as the SELECT column list.
            Dim ColumnToSelect As String = JKDGV_Header_Kolumny_Do_Pokazania(True, True) 'SOLLAZO 09-03-2021          

            ' Suspends notifications, index upkeep and constraint checks on the local table until
            ' EndLoadData, which runs after the loop and again in Finally.
            JKDGV_Header__LokalneZrodloDanych.BeginLoadData()

            Dim FilterStr As String
            ' The filter is computed before the source branch, so every source type is filtered
            ' the same way at the DataView step.
            FilterStr = Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable()

            Select Case JKDGV_Header__DataSource_Type

                ' When DataSource_Select_nTopRows is above -1 the select list gets a TOP prefix;
                ' for example 50 gives " top (50) " followed by the columns, and -1 means no
                ' limit.
                Case DataSource_Type_Enum.SQLDataTable

                    'SOLLAZO 14-06-2022 - DataSource_From
                    'jesli podane jest np: tbl_x A left join tbl_y B nn A.GUID_Dokument=B.GUID_Dokument, to trzeba dodać nazwy kolumn z aliasami
                    JKDGV_Header__PubliczneZrodloDanych = Tabela_Select(IIf(DataSource_Select_nTopRows > -1, " top (" & DataSource_Select_nTopRows & ") ", "") & ColumnToSelect, JKDGV_Header__DataSource_From, JKDGV_Header__DataSource_Where, JKDGV_Header__DataSource_OrderBy, JKDGV_Header__DataSource_Czy_Konfiguracja, 0)
                    ' The copy loop reads Column_ID_AutoIncrement and writes Column_CheckBox by
                    ' name, so the fetched table is passed through this check first.
                    Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(JKDGV_Header__PubliczneZrodloDanych)


                Case DataSource_Type_Enum.LocalDataTable
                    ' Clone copies the schema only, with no rows, so the local table becomes an
                    ' empty table with the public source's columns and is refilled by the copy
                    ' loop.
                    JKDGV_Header__LokalneZrodloDanych = CType(JKDGV_Header__PubliczneZrodloDanych.Clone, DataTable) 'SOLLAZO 12-02-2022 update suma 

                    'SOLLAZO 06-05-2022
                    JK_Redukuj_Pamiec()

                    Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(JKDGV_Header__LokalneZrodloDanych) 'SOLLAZO 04-04-2022 

                ' Each structure case passes a fresh, empty instance of its type plus a name
                ' string to Ustaw_kolumnyDGV, then empties the local rows; the rows themselves
                ' still come from the public source in the loop.
                Case DataSource_Type_Enum.JK_Struktury_Pozycje_Obiekt_Wlasny_Class
                    Dim P As New JK_Struktury.Pozycje_Obiekt_Wlasny_Class
                    Ustaw_kolumnyDGV(P, "Pozycje_Obiekt_Wlasny", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_Podmioty
                    Dim p As New JK_Struktury.Podmiot
                    Ustaw_kolumnyDGV(p, "Podmioty", Nothing)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Dokumenty
                    Dim D As New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class
                    Ustaw_kolumnyDGV(D, "Dokumeny_JPK_MAG", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Pozycje
                    Dim P As New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class.Pozycja_Class
                    Ustaw_kolumnyDGV(P, "Pozycje_JPK_MAG", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Dokumenty
                    Dim D As New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class
                    Ustaw_kolumnyDGV(D, "Dokumeny_JPK_ST_KR", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Pozycje
                    Dim D As New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class.Pozycja_ST_KR_Class
                    Ustaw_kolumnyDGV(D, "Pozycje_JPK_ST_KR", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA
                    Dim D As New JK_Struktury.Dokument_HA_Class
                    Ustaw_kolumnyDGV(D, "Dokumenty_HA", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA_Czynsze
                    Dim D As New JK_Struktury.Dokumenty_HA_Czynsze_Class
                    Ustaw_kolumnyDGV(D, "Dokumenty_HA_Czynsze", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokument_HA_Pozycje
                    Dim D As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
                    Ustaw_kolumnyDGV(D, "Pozycje_HA", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT
                    Dim D As New JK_Struktury.Dokument_VAT_Class
                    Ustaw_kolumnyDGV(D, "Dokumenty_VAT", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_EDK
                    Dim D As New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class
                    Ustaw_kolumnyDGV(D, "Dokumenty_EDK", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB
                    Dim D As New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Wyciag
                    Ustaw_kolumnyDGV(D, "Wyciagi_Bankowe", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB_Pozycje
                    Dim D As New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element
                    Ustaw_kolumnyDGV(D, "Wyciagi_Bankowe_Pozycje", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF
                    Dim D As New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class
                    Ustaw_kolumnyDGV(D, "DokumentyKSeF", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF_Pozycje
                    Dim D As New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.FaWiersz_Class
                    Ustaw_kolumnyDGV(D, "DokumentyKSeF_Pozycje", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
                Case DataSource_Type_Enum.JK_Struktury_Towary
                    Dim D As New JK_Struktury.Towary_Class.Towar_Class
                    Ustaw_kolumnyDGV(D, "Towary", JKDGV_Header__Przekazany_Obiekt)
                    JKDGV_Header__LokalneZrodloDanych.Rows.Clear()

                Case DataSource_Type_Enum.JK_Struktury_Dokumenty_PK


            End Select


            System.Windows.Forms.Application.DoEvents() 'SOLLAZO 02-05-2022


            ' Combines the two filters; for example, FilterStr "A=1" and Where "B=2" give " ( A=1
            ' )  and  ( B=2 ) ", while only one of them gives just its own parenthesised part.
            Dim FilterStr1 = CStr(IIf(FilterStr.Trim <> "", " ( " & FilterStr & " ) ", "") & IIf(JKDGV_Header__DataSource_Where.Trim <> "", IIf(FilterStr.Trim <> "", " and ", "") & " ( " & JKDGV_Header__DataSource_Where & " ) ", ""))
            ' With both filters empty, " 1 = 1 " is always true, so the view keeps every row.
            If FilterStr1.Trim = "" Then : FilterStr1 = " 1 = 1 " : End If
            ' The Text compare is case-insensitive, so "group by" in any casing becomes upper case
            ' and the split on the literal below finds it.
            FilterStr1 = Replace(FilterStr1, "GROUP BY", "GROUP BY", 1, -1, CompareMethod.Text)

            Dim tab As String() = JK_Split(FilterStr1, "GROUP BY", StringSplitOptions.None)

            ' Keeps only the part before GROUP BY and, if one was cut off, closes the bracket
            ' opened before it: " ( B=2 GROUP BY x ) " gives "( B=2 ) ".
            FilterStr1 = tab(0).Trim & IIf(tab.Length > 1, " ) ", "")

            ' RowFilter uses DataColumn expression syntax rather than SQL, so a Where text that
            ' this syntax cannot parse throws here.
            Dim dv As New DataView(JKDGV_Header__PubliczneZrodloDanych)
            dv.RowFilter = FilterStr1
            Dim ooo As DataRow()
            ' Materialises the filtered rows into an array in view order before the local table is
            ' filled.
            ooo = dv.Cast(Of DataRowView)().Select(Function(drv) drv.Row).ToArray()

            ' Called again with both arguments False; the returned string is discarded.
            JKDGV_Header_Kolumny_Do_Pokazania(False, False) 'SOLLAZO 25-03-2022

            ' Deadline two seconds ahead, so the loop pumps the message queue at most about every
            ' two seconds.
            Dim nZnacznik2s As Integer = Environment.TickCount + 2000 'SOLLAZO 02-05-2022

            Dim Pomocnicza_Integer_0 As Integer
            Pomocnicza_Integer_0 = 0

            ' When there is a GUID column it becomes the selection entry's identifier; otherwise
            ' each selected row gets a new random Guid.
            Dim Czy_Jest_Kol_GUID = JKDGV_Header__PubliczneZrodloDanych.Columns.Contains("GUID")

            Dim NazwaKolumny As String : NazwaKolumny = ""

            'SOLLAZO 23-02-2021
            For Each row As DataRow In ooo

                ' Counts the rows from one. With JKDGV_Header__nTopRows at 100, rows 1 to 100 are
                ' added and row 101 hits Exit For; -1 copies every row.
                Pomocnicza_Integer_0 = Pomocnicza_Integer_0 + 1
                'SOLLAZO 24-07-2021 - nTopRows                                                                 
                If Me.JKDGV_Header__nTopRows = -1 OrElse (Me.JKDGV_Header__nTopRows > -1 And Pomocnicza_Integer_0 <= Me.JKDGV_Header__nTopRows) Then
                    'SOLLAZO 02-05-2022
                    If Environment.TickCount >= nZnacznik2s Then : Application.DoEvents() : nZnacznik2s = Environment.TickCount + 2000 : End If

                    Dim r As DataRow = JKDGV_Header__LokalneZrodloDanych.NewRow

                    NazwaKolumny = ""
                    ' Columns are matched by the public source's column names, so the local table
                    ' must contain every one of them; the cloned local table does.
                    For ii = 0 To row.ItemArray.Length - 1
                        NazwaKolumny = JKDGV_Header__PubliczneZrodloDanych.Columns(ii).ColumnName
                        r(NazwaKolumny) = row(NazwaKolumny)
                    Next


                    If JKDGV_Header__Pokaz_Column_CheckBox Then

                        If _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_All Then 'SOLLAZO 26-01-2023 Zaznacz wszystko
                            r("Column_CheckBox") = True
                            If Czy_Jest_Kol_GUID Then
                                ' The selection key is Column_ID_AutoIncrement minus one, so ID 5
                                ' is stored under key 4.
                                JKDGV_Header__Zaznaczone_Wiersze.AddItem(r("Column_ID_AutoIncrement") - 1, r("Column_ID_AutoIncrement"), r("GUID"), True)  'SOLLAZO 29-07-2022   
                            Else
                                JKDGV_Header__Zaznaczone_Wiersze.AddItem(r("Column_ID_AutoIncrement") - 1, r("Column_ID_AutoIncrement"), Guid.NewGuid, True)  'SOLLAZO 29-07-2022   
                            End If


                        ElseIf _CheckBox_Zaznacz = CheckBox_Zaznacz_Enum.Zaznacz_Reverse Then 'SOLLAZO 26-01-2023 Zaznacz odwrotnie 


                            ' Reverse mode toggles each row: a key already in the kept set is
                            ' removed and its box cleared, and a missing key is added and its box
                            ' ticked.
                            If JKDGV_Header__Zaznaczone_Wiersze.ContainsKey(r("Column_ID_AutoIncrement") - 1) = True Then
                                JKDGV_Header__Zaznaczone_Wiersze.RemoveItem(r("Column_ID_AutoIncrement") - 1, True)
                                r("Column_CheckBox") = False
                            Else
                                If Czy_Jest_Kol_GUID Then
                                    JKDGV_Header__Zaznaczone_Wiersze.AddItem(r("Column_ID_AutoIncrement") - 1, r("Column_ID_AutoIncrement"), r("GUID"), True)  'SOLLAZO 29-07-2022 
                                Else
                                    JKDGV_Header__Zaznaczone_Wiersze.AddItem(r("Column_ID_AutoIncrement") - 1, r("Column_ID_AutoIncrement"), Guid.NewGuid, True)  'SOLLAZO 29-07-2022 
                                End If


                                r("Column_CheckBox") = True
                            End If

                        End If
                    End If

                    JKDGV_Header__LokalneZrodloDanych.Rows.Add(r)

                Else

                    Exit For 'SOLLAZO 12-02-2022 update suma 

                End If

            Next

            ' Marks every added row Unchanged, so the refilled rows are not reported as pending
            ' additions.
            JKDGV_Header__LokalneZrodloDanych.AcceptChanges() 'SOLLAZO 12-02-2022 update suma 

            JKDGV_Header__LokalneZrodloDanych.EndLoadData() 'SOLLAZO 06-05-2022

            'SOLLAZO 06-05-2022
            JK_Redukuj_Pamiec()

            'SOLLAZO 04-07-2022 - JKDGV_Header_CheckParentHScrollBar
            JKDGV_Header_CheckParentHScrollBar()

            'SOLLAZO 14-06-20 
            _Blokada_Zapisu_DGV_Columns_Width = False : Forma.TS_ProgressBar.Visible = False

            ' Clears the selection on both this grid and its parent once the rows are in place.
            ClearSelection() 'SOLLAZO 08-02-2022 Redraw
            JKDGV_Header__parentDGV.ClearSelection() 'SOLLAZO 08-02-2022 Redraw

            'SOLLAZO 22-06-2022 -wstrzymanie sumowania 
            Wstrzymaj_Sumowanie_JKDGV_Class = False
            ' Summing is re-enabled before Sumuj is raised, so handlers run with the suspend flag
            ' already False.
            RaiseEvent Sumuj()

            'SOLLAZO 18-08-2022 bug z poziomym scrollbar
            JKDGV_Header__parentDGV.HorizontalScrollingOffset = 0
            ' Shrinking and restoring the width and height by 2 pixels leaves the size as it was
            ' while making the parent lay itself out again after the scroll offset reset.
            JKDGV_Header__parentDGV.Width = JKDGV_Header__parentDGV.Width - 2
            JKDGV_Header__parentDGV.Width = JKDGV_Header__parentDGV.Width + 2
            JKDGV_Header__parentDGV.Height = JKDGV_Header__parentDGV.Height - 2
            JKDGV_Header__parentDGV.Height = JKDGV_Header__parentDGV.Height + 2
            Application.DoEvents()

            'SOLLAZO 02-04-2025
            Try
                ' Hides the bar only when it was shown through the status strip; it is wrapped in
                ' Try because these late-bound members may not exist.
                If Okno_Nadrzedne.SS_Dolny.Visible = True And Okno_Nadrzedne.TS_ProgressBar.Visible = True Then
                    Okno_Nadrzedne.TS_ProgressBar.Visible = False
                End If
            Catch ex As Exception

            End Try


            ' Child grids are rebuilt last, after the local table is complete; the old ones were
            ' disposed at the start.
            Odswiez_DGV_Podrzedne()

            Finally
                ' On the normal path these repeat the resets done above; after an exception they
                ' keep the grid from staying with summing suspended or width saving blocked.
                JKDGV_Header__LokalneZrodloDanych.EndLoadData()
                _Blokada_Zapisu_DGV_Columns_Width = False
                Wstrzymaj_Sumowanie_JKDGV_Class = False
                Try
                    ' Late-bound like before, so a form without this member is ignored by the
                    ' empty Catch.
                    Okno_Nadrzedne.TS_ProgressBar.Visible = False
                Catch ex As Exception

                End Try
            End Try

        End Sub

    End Class

End Class
