Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl
    'Header DGV
    Partial Public Class JKDGV_Header
        Inherits DataGridView

        ''' <summary>
        ''' Ładuje do publicznego źródła danych po jednym wierszu na element przekazanego obiektu
        ''' (tablicy lub listy struktur JK_Struktury). Przeniesione z
        ''' JKDGV_Class.Header_Ustaw_kolumnyDGV.2.vb, który zostaje poza budową.
        ''' </summary>
        Private Sub Ustaw_kolumnyDGV(ByRef Obiekt As Object, ByVal _nazwa_Tabeli As String, ByRef Obiekt_Wypelniony_Danymi As Object)
            'Stworzenie tabeli i zaladowanie do JKDGV

            If czy_bylo_Ustaw_kolumnyDGV = True Then Exit Sub

            JKDGV_Header__PubliczneZrodloDanych.Rows.Clear()

            ' After Rows.Clear the column still continues from its last generated value. Switching
            ' auto-increment off and setting seed and step to -1 and then back to 1 makes the
            ' reloaded rows number from 1 again.
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrement = False
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrementSeed = -1
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrementStep = -1
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrementSeed = 1
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrementStep = 1
            JKDGV_Header__PubliczneZrodloDanych.Columns("Column_ID_AutoIncrement").AutoIncrement = True
            ' The cleared state becomes the baseline, so no deleted rows are left pending.
            JKDGV_Header__PubliczneZrodloDanych.AcceptChanges()

            Dim countRows As Integer = 0
            Dim totalRows As Integer = 0
            Dim czy_Blad_Wczytania As Boolean = False
            Try
                Dim czy_Wyjac_Nazwy_Kolumn As Boolean = False
                Dim struktur_wiersza As New List(Of JK_Struktury.Parametry_Struktury)
                Dim zAll As Integer = -1
                JKDGV_Header__PubliczneZrodloDanych.BeginLoadData()

                Dim struktura As New JK_Struktury
                ' Arrays expose Length and collections expose Count, both read by late binding. If
                ' neither exists, zAll stays -1 and progress is shown without a total.
                If Not IsNothing(Obiekt_Wypelniony_Danymi) Then
                    Try
                        zAll = CInt(Obiekt_Wypelniony_Danymi.Length)
                    Catch ex As Exception
                        Try
                            zAll = CInt(Obiekt_Wypelniony_Danymi.count)
                        Catch ex2 As Exception
                            oo()
                        End Try
                    End Try
                End If
                ' Without a known count, the first status text appears only after 20 rows.
                If zAll > -1 Then TSL_Status_Ustaw_IkoneTekst(CType(JKDGV_Header__parentDGV.TopLevelControl, Form_Pusta), My.Resources.STOPY_16x16, "Wczytywanie danych...", False, False)

                Dim struktura_Column_CheckBox As New JK_Struktury
                If Not IsNothing(Obiekt_Wypelniony_Danymi) Then
                    For Each wiersz_src In Obiekt_Wypelniony_Danymi
                        'Pobranie struktury wiersza obiektu
                        If czy_Wyjac_Nazwy_Kolumn = False Then
                            ' The field layout is read from the first element only, so every
                            ' element must have the same shape. On an empty collection the loop
                            ' never runs and the table stays empty.
                            struktur_wiersza = struktura.Oddaj_Pola_Struktury(wiersz_src)
                            czy_Wyjac_Nazwy_Kolumn = True
                        End If
                        'Budowa jednego wiersza do DGV
                        Dim drNew As DataRow = JKDGV_Header__PubliczneZrodloDanych.NewRow
                        ' Values are set inside one edit so the row is validated once, at EndEdit.
                        drNew.BeginEdit()
                        Ustaw_kolumnyDGV_Wartosci(drNew, wiersz_src, "", struktur_wiersza, struktura_Column_CheckBox)
                        drNew.EndEdit()
                        JKDGV_Header__PubliczneZrodloDanych.Rows.Add(drNew)


                        ' countRows is the batch counter and totalRows the running total shown to
                        ' the user.
                        countRows += 1
                        totalRows += 1
                        ' Status is refreshed every 20 rows to keep repaint cost low. For example,
                        ' with 45 elements the text changes at 20 and 40, showing "20 z 45" and
                        ' "40 z 45".
                        If countRows >= 20 Then
                            countRows = 0
                            If zAll = -1 Then TSL_Status_Ustaw_IkoneTekst(CType(JKDGV_Header__parentDGV.TopLevelControl, Form_Pusta), My.Resources.STOPY_16x16, "Wczytywanie danych...", False, False) Else TSL_Status_Ustaw_IkoneTekst(CType(JKDGV_Header__parentDGV.TopLevelControl, Form_Pusta), My.Resources.STOPY_16x16, "Wczytywanie danych (" & totalRows & " z " & zAll & ")...", False, False)
                            ' Pending window messages are handled here, so the status bar repaints
                            ' and the window keeps responding during a long load.
                            Application.DoEvents()
                        End If
                    Next
                End If


                ' The loaded rows are marked Unchanged, so later edits are tracked against the
                ' loaded data.
                JKDGV_Header__PubliczneZrodloDanych.AcceptChanges()
                ' This ends the BeginLoadData started above. Notifications, index upkeep and
                ' constraint checks resume here.
                JKDGV_Header__PubliczneZrodloDanych.EndLoadData()

                'Zwolnienie nieuzywanej pamięci RAM
                JK_Redukuj_Pamiec()
                ' The loading text is cleared only on success. After an exception the last
                ' progress text stays in the status bar.
                TSL_Status_Ustaw_IkoneTekst(CType(JKDGV_Header__parentDGV.TopLevelControl, Form_Pusta), My.Resources.Puste_16x16, "", False, False)
            Catch ex As Exception
                oo()
                czy_Blad_Wczytania = True
                JKDGV_Header__PubliczneZrodloDanych.Rows.Clear()
                JKDGV_Header__PubliczneZrodloDanych.EndLoadData()
            End Try

            'Zwolnienie nieuzywanej pamięci RAM
            JK_Redukuj_Pamiec()


            ' This runs whether or not the load succeeded, before the once-only flag is set.
            Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(JKDGV_Header__PubliczneZrodloDanych)

            If Not czy_Blad_Wczytania Then czy_bylo_Ustaw_kolumnyDGV = True
        End Sub

        ''' <summary>
        ''' Przepisuje do wiersza wartości pól jednego elementu struktury. Kolumny noszą nazwy pól
        ''' (z przedrostkiem _Prefix i "__", gdy przedrostek nie jest pusty), tak jak je tworzy
        ''' Ustaw_Kolumny_Kolumny_DataTable; pola bez kolumny (podklasy, listy) są pomijane.
        ''' Brak wartości zapisuje się jako DBNull, obraz jako bajty, a do kolumn tekstowych trafia
        ''' tekst wartości (np. nazwa wartości enum).
        ''' </summary>
        Private Sub Ustaw_kolumnyDGV_Wartosci(ByVal drNew As DataRow, ByVal wiersz_src As Object, ByVal _Prefix As String, ByVal struktur_wiersza As List(Of JK_Struktury.Parametry_Struktury), ByVal _Struktura As JK_Struktury)
            For Each PS As JK_Struktury.Parametry_Struktury In struktur_wiersza
                Dim pNazwa As String = CStr(IIf(_Prefix.Trim <> "", _Prefix & "__", "")) & PS.fieldName
                If Not drNew.Table.Columns.Contains(pNazwa) Then Continue For
                Dim pKolumna As DataColumn = drNew.Table.Columns(pNazwa)
                Dim pWartosc As Object = _Struktura.Oddaj_Wartosci_Struktury(wiersz_src, PS.fieldName)
                If IsNothing(pWartosc) OrElse IsDBNull(pWartosc) Then
                    drNew(pKolumna) = DBNull.Value
                ElseIf TypeOf pWartosc Is Image Then
                    drNew(pKolumna) = New ImageConverter().ConvertTo(pWartosc, GetType(Byte()))
                ElseIf pKolumna.DataType Is GetType(String) Then
                    drNew(pKolumna) = pWartosc.ToString
                Else
                    drNew(pKolumna) = pWartosc
                End If
            Next
        End Sub
    End Class
End Class
