' Edits a list of value pairs stored in JK_Mapowania_Elem under one header row in JK_Mapowania,
' keyed by format, symbol, application and database acronym. The two left grids are filled from
' the public lists Wartosci_Gora and Wartosci_Dol, and choosing one value in each then pressing
' Button_Mapuj adds a pair to the right grid. Pairs can also be removed or imported from another
' database, and all such edits stay in the in-memory table until Button_Zapisz. Saving deletes
' every stored pair for the key, reinserts each row of the table and reloads it. The caller sets
' the public fields before the form loads, because Load queries with them and builds the left
' grids from the lists.
Imports FenmeRia.JK_Funkcje_Graficzne

Public Class JK_Form_Mapowanie_slim

    ''' <summary>
    ''' Defaults to the running assembly name; with symbol, format and database acronym it forms the
    ''' key that every query in this form filters on.
    ''' </summary>
    Public Mapowania_Aplikacja As String = My.Application.Info.AssemblyName
    Public Mapowania_Symbol As String = Nothing
    Public Mapowania_Format As String = ""
    Public Mapowania_KodowanieZnakow As String = ""
    ''' <summary>
    ''' Read only by Wczytaj_Mapowania_Gora during Load, so later changes to the list do not reach
    ''' the grid.
    ''' </summary>
    Public Wartosci_Gora As List(Of String) = New List(Of String)
    Public Wartosci_Dol As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Captured from _Serwer_Baza_Akronim when the form object is created, not when it loads.
    ''' </summary>
    Public Mapowania_Akronim_Bazy As String = _Serwer_Baza_Akronim
    ''' <summary>
    ''' Working copy of the pairs shown in DGV_Prawe; rows added since the last load carry negative
    ''' Prawe_ID values.
    ''' </summary>
    Private pTab_Mapowania_Prawe As DataTable = New DataTable
    ''' <summary>
    ''' Prawe_ID of each loaded row by row position; a row whose ID is DBNull leaves its slot at 0.
    ''' </summary>
    Private pTbl_Mapowania_PraweID() As Integer
    Private pTab_Mapowania_Gora As DataTable = New DataTable
    Private pTab_Mapowania_Dol As DataTable = New DataTable
    ''' <summary>
    ''' Encoded image bytes for the image column: _Dzwonek marks rows added since the last load,
    ''' _Puste marks rows read from the database.
    ''' </summary>
    Private _Dzwonek() As Byte = New Byte(0) {}
    Private _Puste() As Byte = New Byte(0) {}
    Private Sub me_Load(sender As Object, e As EventArgs) Handles Me.Load
        JK_Stop("JK_Form_Mapowanie_slim")
        SS_Dolny.Visible = False
        ' A failed table check only shows a message; loading continues either way.
        If JK_Mapowanie_Sprawdz_Tabele(False, True) = False Then Call JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "||Problem z tabelami dla mapowań!", "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)

        ' The import controls are enabled only when _Licencja_WersjaNr exceeds 1 and the shared
        ' combo exists and has items; its items are copied so SelectedItem later yields the same
        ' objects and their key.
        If _Licencja_WersjaNr > 1 AndAlso IsNothing(Control_ComboBox_Bazy_Wielofirmowosc) = False Then
            If Control_ComboBox_Bazy_Wielofirmowosc.Items.Count > 0 Then
                For Each Element In Control_ComboBox_Bazy_Wielofirmowosc.Items
                    ComboBox_Bazy_Wielofirmowosc1.Items.Add(Element)
                Next
                Button_Kopiuj_Z_Innej_Bazy.Enabled = True
                ComboBox_Bazy_Wielofirmowosc1.Enabled = True
            Else
                Button_Kopiuj_Z_Innej_Bazy.Enabled = False
                ComboBox_Bazy_Wielofirmowosc1.Enabled = False
            End If
        Else
            Button_Kopiuj_Z_Innej_Bazy.Enabled = False
            ComboBox_Bazy_Wielofirmowosc1.Enabled = False
        End If

        ' Columns are added once per form instance; the fill methods below only clear and re-add
        ' rows.
        pTab_Mapowania_Gora.Columns.Add("Lewe_Gora_Wartosc", Type.GetType("System.String"))
        pTab_Mapowania_Dol.Columns.Add("Lewe_Dol_Wartosc", Type.GetType("System.String"))

        ' The resource image is saved in its own format to a stream and the stream's buffer is
        ' kept, so it can be stored in the byte-typed image column and grid cells.
        Dim _Dzwonek_Stream As IO.MemoryStream = New IO.MemoryStream()
        Dim _Dzwonek_Pic As PictureBox = New PictureBox
        _Dzwonek_Pic.Image = My.Resources.DZWONEK_16x16
        _Dzwonek_Pic.Image.Save(_Dzwonek_Stream, _Dzwonek_Pic.Image.RawFormat)
        _Dzwonek = _Dzwonek_Stream.GetBuffer

        Dim _Puste_Stream As IO.MemoryStream = New IO.MemoryStream()
        Dim _Puste_Pic As PictureBox = New PictureBox
        _Puste_Pic.Image = My.Resources.Puste_16x16
        _Puste_Pic.Image.Save(_Puste_Stream, _Puste_Pic.Image.RawFormat)
        _Puste = _Puste_Stream.GetBuffer

        DGV_Prawe.Columns("DGV_Prawe_Image").Visible = True

        Call Wczytaj_Mapowania_Prawe()
        Call Wczytaj_Mapowania_Gora()
        Call Wczytaj_Mapowania_Dol()
    End Sub
    Private Sub Wczytaj_Mapowania_Prawe()
        ' Prawe_Image is selected as a null image so the result table has a column for the marker
        ' bytes; the trailing * adds every column of both joined tables.
        Dim Select_Element As String = " CAST(null as image) as Prawe_Image, JK_Mapowania_Elem.JK_Mapowania_Elem_ID as Prawe_ID, JK_Mapowania_Elem.JK_Mapowania_WartoscLewa as Prawe_WLewa, JK_Mapowania_Elem.JK_Mapowania_WartoscPrawa as Prawe_WPrawa, JK_Mapowania_Elem.JK_Mapowania_Dodatkowe as Prawe_Dodane, * "
        Dim Select_From As String = "JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID"
        ' Single quotes in each key value are doubled before being embedded in the SQL text.
        Dim Select_Where As String = "JK_Mapowania.JK_Mapowania_Format = N'" & Replace(Mapowania_Format, "'", "''") & "' and JK_Mapowania.JK_Mapowania_Symbol = N'" & Replace(Mapowania_Symbol, "'", "''") & "' " & " AND JK_Mapowania.JK_Mapowania_Aplikacja = N'" & Replace(Mapowania_Aplikacja, "'", "''") & "' AND JK_Mapowania_Akronim_Bazy = '" & Replace(Mapowania_Akronim_Bazy, "'", "''") & "' "

        pTab_Mapowania_Prawe = Tabela_Select(Select_Element, Select_From, Select_Where, "", True, 0)
        ' ReDim takes an upper bound, so with 3 rows the array has indices 0 to 3 and the loop
        ' fills 0 to 2.
        ReDim pTbl_Mapowania_PraweID(pTab_Mapowania_Prawe.Rows.Count)
        For i = 0 To pTab_Mapowania_Prawe.Rows.Count - 1
            If Not IsDBNull(pTab_Mapowania_Prawe.Rows(i).Item("Prawe_ID")) Then pTbl_Mapowania_PraweID(i) = pTab_Mapowania_Prawe.Rows(i).Item("Prawe_ID")
        Next
        DGV_Prawe.AutoGenerateColumns = False
        DGV_Prawe.DataSource = pTab_Mapowania_Prawe

        ' Every freshly loaded row gets the blank image, so only rows added afterwards show the
        ' bell.
        For i = 0 To DGV_Prawe.Rows.Count - 1
            DGV_Prawe.Rows(i).Cells("DGV_Prawe_Image").Value = _Puste
        Next
    End Sub
    Private Sub Wczytaj_Mapowania_Gora()
        pTab_Mapowania_Gora.Rows.Clear()
        Dim Tab_Row_g As DataRow
        For Each it As String In Wartosci_Gora
            Tab_Row_g = pTab_Mapowania_Gora.NewRow()
            Tab_Row_g("Lewe_Gora_Wartosc") = it
            pTab_Mapowania_Gora.Rows.Add(Tab_Row_g)
        Next
        ' AcceptChanges leaves the rebuilt rows marked unchanged.
        pTab_Mapowania_Gora.AcceptChanges()
        DGV_Kolumny.AutoGenerateColumns = False
        DGV_Kolumny.DataSource = pTab_Mapowania_Gora
    End Sub
    Private Sub Wczytaj_Mapowania_Dol()
        pTab_Mapowania_Dol.Rows.Clear()
        Dim Tab_Row_d As DataRow
        For Each it As String In Wartosci_Dol
            Tab_Row_d = pTab_Mapowania_Dol.NewRow()
            Tab_Row_d("Lewe_Dol_Wartosc") = it
            pTab_Mapowania_Dol.Rows.Add(Tab_Row_d)
        Next
        pTab_Mapowania_Dol.AcceptChanges()
        DGV_Lewe_Dol.AutoGenerateColumns = False
        DGV_Lewe_Dol.DataSource = pTab_Mapowania_Dol
    End Sub

    Private Sub DGV_Lewe_Gora_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Kolumny.SelectionChanged
        ' Evaluated on a selection change in either left grid; both must have a selection.
        Button_Mapuj.Enabled = DGV_Kolumny.SelectedCells.Count > 0 And DGV_Lewe_Dol.SelectedCells.Count > 0
    End Sub

    Private Sub DGV_Lewe_Dol_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Lewe_Dol.SelectionChanged
        Button_Mapuj.Enabled = DGV_Kolumny.SelectedCells.Count > 0 And DGV_Lewe_Dol.SelectedCells.Count > 0
    End Sub
    Private Sub DGV_Prawe_SelectionChanged(sender As Object, e As EventArgs) Handles DGV_Prawe.SelectionChanged
        Button_Mapuj_Usun.Enabled = DGV_Prawe.SelectedCells.Count > 0
    End Sub

    Private Sub Button_Mapuj_Click(sender As Object, e As EventArgs) Handles Button_Mapuj.Click
        If DGV_Kolumny.SelectedCells.Count > 0 And DGV_Lewe_Dol.SelectedCells.Count > 0 Then
            Dim Tab_Row_p As DataRow = pTab_Mapowania_Prawe.NewRow()

            ' Temporary ID is the smallest negative ID minus one, else -1; with rows at -1 and -3
            ' the ascending sort puts -3 first, so the new row gets -4, keeping IDs distinct for
            ' removal by ID.
            Dim Tab_Row_BaseID() As DataRow = pTab_Mapowania_Prawe.Select(" Prawe_ID < 0 ", "Prawe_ID")
            If Tab_Row_BaseID.Length > 0 Then
                Tab_Row_p("Prawe_ID") = Tab_Row_BaseID(0)("Prawe_ID") - 1
            Else
                Tab_Row_p("Prawe_ID") = -1
            End If
            ' Takes the first selected row of each grid, not the selected cell.
            Tab_Row_p("Prawe_WLewa") = DGV_Kolumny.SelectedRows(0).Cells("DGV_Lewe_Gora_Wartosc").Value
            Tab_Row_p("Prawe_WPrawa") = DGV_Lewe_Dol.SelectedRows(0).Cells("DGV_Lewe_Dol_Wartosc").Value
            Tab_Row_p("Prawe_Image") = _Dzwonek
            Button_Zapisz.Enabled = True
            pTab_Mapowania_Prawe.Rows.Add(Tab_Row_p)
            ' Row states are not used by saving, which rewrites every row, so changes are accepted
            ' at once.
            pTab_Mapowania_Prawe.AcceptChanges()
            DGV_Prawe.AutoGenerateColumns = False
            DGV_Prawe.DataSource = pTab_Mapowania_Prawe

        End If
    End Sub

    Private Sub Button_Mapuj_Usun_Click(sender As Object, e As EventArgs) Handles Button_Mapuj_Usun.Click
        If DGV_Prawe.SelectedCells.Count > 0 Then
            For Each it As DataRow In pTab_Mapowania_Prawe.Rows
                ' Matches on the ID cell of the row holding the first selected cell; leaving the
                ' loop right after Remove avoids continuing to enumerate a collection that just
                ' changed.
                If it("Prawe_ID") = DGV_Prawe.Rows(DGV_Prawe.SelectedCells(0).RowIndex).Cells("DGV_Prawe_ID").Value Then
                    pTab_Mapowania_Prawe.Rows.Remove(it)
                    Exit For
                End If
            Next
            pTab_Mapowania_Prawe.AcceptChanges()
            DGV_Prawe.AutoGenerateColumns = False
            DGV_Prawe.DataSource = pTab_Mapowania_Prawe
            Button_Zapisz.Enabled = True
        End If
    End Sub
    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        Dim Where_Main As String = "JK_Mapowania.JK_Mapowania_Format = N'" & Replace(Mapowania_Format, "'", "''") & "' and JK_Mapowania.JK_Mapowania_Symbol = N'" & Replace(Mapowania_Symbol, "'", "''") & "' " & " AND JK_Mapowania.JK_Mapowania_Aplikacja = N'" & Replace(Mapowania_Aplikacja, "'", "''") & "' AND JK_Mapowania_Akronim_Bazy = '" & Replace(Mapowania_Akronim_Bazy, "'", "''") & "' "
        ' Removes all pairs for the key through the join; the header row in JK_Mapowania is kept
        ' and reused below.
        Tabela_WykonajPolecenie(" DELETE FROM JK_Mapowania_Elem FROM JK_Mapowania INNER JOIN JK_Mapowania_Elem ON JK_Mapowania.JK_Mapowania_ID = JK_Mapowania_Elem.JK_MapowaniaID WHERE " & Where_Main & " ", True, 0)
        Dim Tab_Base As DataTable = Tabela_Select("JK_Mapowania_ID", "dbo.JK_Mapowania", Where_Main, "", True, 0)
        Dim JK_Mapowania_ID As Integer = 0
        ' A header row is inserted only when none exists for the key, and Tabela_Insert's return
        ' value becomes the parent ID; separator and sheet name are written as empty strings.
        If Tab_Base.Rows.Count = 0 Then
            Dim Insert_Col As String = "JK_Mapowania_Aplikacja, JK_Mapowania_Symbol, JK_Mapowania_Format, JK_Mapowania_KodowanieZnakow, JK_Mapowania_Separator, JK_Mapowania_Nazwa_Arkusza, JK_Mapowania_Akronim_Bazy"
            Dim Insert_Val As String = "N'" & Replace(Mapowania_Aplikacja, "'", "''") & "',N'" & Replace(Mapowania_Symbol, "'", "''") & "',N'" & Replace(Mapowania_Format, "'", "''") & "','" & Replace(Mapowania_KodowanieZnakow, "'", "''") & "','','','" & Replace(Mapowania_Akronim_Bazy, "'", "''") & "'"
            JK_Mapowania_ID = Tabela_Insert("dbo.JK_Mapowania", Insert_Col, Insert_Val, "JK_Mapowania_ID", "JK_Mapowania_ID", True, 0)
        Else
            JK_Mapowania_ID = Tab_Base.Rows(0)("JK_Mapowania_ID")
        End If
        Dim Insert_ColE As String = "JK_MapowaniaID, JK_Mapowania_WartoscLewa, JK_Mapowania_WartoscPrawa, JK_Mapowania_Dodatkowe"
        Dim Insert_ValE As String = ""
        Dim Dodatkowe As Boolean = False

        For Each it As DataRow In pTab_Mapowania_Prawe.Rows
            ' Added rows have no Prawe_Dodane value, and False is passed as the fallback, so they
            ' are written with 0; loaded rows keep their stored flag.
            Dodatkowe = JK_Null(it("Prawe_Dodane"), False)
            ' Temporary negative IDs are not written; each pair is inserted separately under the
            ' header ID.
            Insert_ValE = JK_Mapowania_ID & ",N'" & it("Prawe_WLewa").ToString.Replace("'", "''") & "',N'" & it("Prawe_WPrawa").ToString.Replace("'", "''") & "'," & IIf(Dodatkowe, 1, 0)
            Tabela_Insert("JK_Mapowania_Elem", Insert_ColE, Insert_ValE, "JK_Mapowania_Elem_ID", "JK_Mapowania_Elem_ID", True, 0)
        Next
        ' Reloading replaces the table, so rows get their stored IDs and the blank image again.
        Call Wczytaj_Mapowania_Prawe()
        Button_Zapisz.Enabled = False
    End Sub

    Private Sub Button_Kopiuj_Z_Innej_Bazy_Click(sender As Object, e As EventArgs) Handles Button_Kopiuj_Z_Innej_Bazy.Click
        ' Runs only when the combo text is not blank; the source acronym comes from the selected
        ' item's key.
        If ComboBox_Bazy_Wielofirmowosc1.Text.Trim <> "" Then
            ' Same key as the current mapping except that the database acronym is the selected
            ' source.
            Dim Where As String = "JK_Mapowania.JK_Mapowania_Format = N'" & Replace(Mapowania_Format, "'", "''") & "' and JK_Mapowania.JK_Mapowania_Symbol = N'" & Replace(Mapowania_Symbol, "'", "''") & "' " & " AND JK_Mapowania.JK_Mapowania_Aplikacja = N'" & Replace(Mapowania_Aplikacja, "'", "''") & "' and JK_Mapowania_Akronim_Bazy = '" & Replace(CStr(ComboBox_Bazy_Wielofirmowosc1.SelectedItem.key), "'", "''") & "' "
            Dim Tab_Mapowania As DataTable = Tabela_WykonajPolecenie_ExecuteReader("select  JK_Mapowania_Elem.JK_Mapowania_WartoscLewa, JK_Mapowania_Elem.JK_Mapowania_WartoscPrawa  from dbo.JK_Mapowania_Elem INNER JOIN dbo.JK_Mapowania ON JK_Mapowania_Elem.JK_MapowaniaID = JK_Mapowania.JK_Mapowania_ID where " & Where, True, 0)
            If Tab_Mapowania.Rows.Count > 0 Then
                For Each it_Mapowania As DataRow In Tab_Mapowania.Rows
                    Dim Tab_Row_p As DataRow = pTab_Mapowania_Prawe.NewRow()

                    ' The ID rule is applied per imported row, so with no earlier negatives three
                    ' imports get -1, -2 and -3.
                    Dim Tab_Row_BaseID() As DataRow = pTab_Mapowania_Prawe.Select(" Prawe_ID < 0 ", "Prawe_ID")
                    If Tab_Row_BaseID.Length > 0 Then
                        Tab_Row_p("Prawe_ID") = Tab_Row_BaseID(0)("Prawe_ID") - 1
                    Else
                        Tab_Row_p("Prawe_ID") = -1
                    End If
                    Tab_Row_p("Prawe_WLewa") = it_Mapowania("JK_Mapowania_WartoscLewa")
                    Tab_Row_p("Prawe_WPrawa") = it_Mapowania("JK_Mapowania_WartoscPrawa")
                    Tab_Row_p("Prawe_Image") = _Dzwonek
                    ' Imported pairs are appended to the existing rows and nothing is written
                    ' until Button_Zapisz is pressed.
                    pTab_Mapowania_Prawe.Rows.Add(Tab_Row_p)
                Next
                Button_Zapisz.Enabled = True
                pTab_Mapowania_Prawe.AcceptChanges()
                DGV_Prawe.AutoGenerateColumns = False
                DGV_Prawe.DataSource = pTab_Mapowania_Prawe
                Call JK_Komunikat(_Tlo.Zielony, _Ikona.ICO_Informacja, "", "||Zaimportowano mapowania z bazy: " & ComboBox_Bazy_Wielofirmowosc1.SelectedItem.key, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            Else
                ' An empty source produces only a message and leaves the table unchanged.
                Call JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "||Brak ustalonych mapowań w bazie: " & ComboBox_Bazy_Wielofirmowosc1.SelectedItem.key, "", _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            End If
        End If

    End Sub
End Class
