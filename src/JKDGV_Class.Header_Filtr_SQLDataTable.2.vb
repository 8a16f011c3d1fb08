' Builds the SQL filter text for a grid whose data comes from an SQL data table, from two sources:
' the first grid row, where each cell holds a per-column filter value, and a quick-search text
' box. The main function walks the cells of row 0 and maps each one to a SQL column name. It adds
' an AND condition from the cell's value and the filter kind kept in the cell's Tag. It also adds
' an OR condition when the quick-search text applies to that column. A second function writes the
' condition for each filter kind, and it passes greater/less comparisons to a third function,
' which picks a numeric or text comparison from the column's value type.
Partial Public Class JKDGV_Class
    Inherits UserControl

    ''' <summary>
    ''' Główny punkt tabeli gdzie ustawiona jest obsługa zapisywania - ładowania danych filtrów ciągów w kontrolce
    ''' </summary>
    Partial Public Class JKDGV_Header
        Inherits DataGridView

#Region "Klasa JKDGV_Header - Filtrowanie zawartości DGV - SQL"



        ''' <summary>
        ''' Returns "" when the grid has no rows or when no cell produced a condition. It reads
        ''' cells from this grid but reads column metadata from JKDGV_Header__parentDGV by the
        ''' cell's ColumnIndex, so the column indexes of both grids must line up.
        ''' </summary>
        Private Function Oddaj_Filtr_DataSource_Type_Enum_SQLDataTable() As String
            Dim Result As String = ""


            'Oddaje filtr stringowy zbudowany z wiersza filtrów i pola szybkiego filtrowania
            If Me.Rows.Count = 0 Then

            Else
                ' Filtr1 collects the header-row conditions, and Filtr2 collects the quick-search
                ' conditions.
                Dim Filtr1 As String = ""
                Dim Filtr2 As String = ""
                For Each pom_cel As DataGridViewCell In Me.Rows(0).Cells
                    ' The upper-cased DataPropertyName is looked up in the column list. Its
                    ' DGV_ColumnHeaderText is then placed verbatim into the SQL text as the
                    ' column.
                    Dim _JKDGV_Kolumna As String = Me.JKDGV_Header__Kolumny.Oddaj_Kolumne(Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).DataPropertyName.ToUpper).DGV_ColumnHeaderText

                    ' A cell whose column has no SQL name adds nothing to either filter.
                    If IsNothing(_JKDGV_Kolumna) OrElse (_JKDGV_Kolumna.Trim = "") Then
                        Continue For
                    End If

                    'Filtr na zawartosc 
                    Dim Pom_Filtruj_TextBox1_Jest_Filtr As Boolean
                    If Not IsNothing(Me.JKDGV_Header__Filtruj_TextBox) Then
                        If Me.JKDGV_Header__Filtruj_TextBox.Text.Trim = "" Then
                            'Brak filtra
                        Else
                            Dim Array_Filtr_na_Kolumny As New ArrayList
                            ' The list of quick-search columns is read again for every cell, from
                            ' the "Ustawienia DGV" settings under the top-level control name, the
                            ' parent grid name and ".Filtrowanie", with "" as the default. The
                            ' list is also kept in JKDGV_Header__Filtruj_TextBox_Filtr.
                            Me.JKDGV_Header__Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", Me.TopLevelControl.Name & "." & Me.JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")

                            ' Blank entries are dropped and the rest are upper-cased. For example,
                            ' "Name~~City" gives NAME and CITY, which are compared with the parent
                            ' column's HeaderText rather than with its DataPropertyName.
                            For Each pom_ar As String In Me.JKDGV_Header__Filtruj_TextBox_Filtr.Split(Chr(126))     'Znak  "~" 

                                If pom_ar.Trim <> "" Then
                                    Array_Filtr_na_Kolumny.Add(pom_ar.ToUpper)
                                End If
                            Next
                            If Array_Filtr_na_Kolumny.IndexOf(Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).HeaderText.ToUpper) > -1 Then
                                Dim _JKDGV_Wartosc As String = ""
                                ' Boolean columns never take part in the quick search.
                                If pom_cel.ValueType.Name = "Boolean" Then

                                ElseIf Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Decimal" _
                                  Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Integer" _
                                   Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Int32" Then
                                    ' Dots become commas and spaces are removed, so "1 234.5"
                                    ' becomes "1234,5". A leading comma gets a "0" in front (",5"
                                    ' becomes "0,5"). CDbl reads the text in the current culture,
                                    ' and commas in its output are turned back into dots for SQL.
                                    ' If CDbl fails, no quick-search condition is added for this
                                    ' column.
                                    Dim pom_filtr As String = Me.JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace(".", ",").Replace(" ", "")
                                    If pom_filtr.Trim = "" Then
                                        pom_filtr = "0"
                                    End If
                                    Try
                                        _JKDGV_Wartosc = CDbl(IIf(Mid(pom_filtr, 1, 1) = ",", "0" & pom_filtr, pom_filtr)).ToString.Replace(",", ".")
                                        Filtr2 &= IIf(Filtr2.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & _JKDGV_Wartosc & "%' ) "
                                    Catch ex As Exception
                                        oo()
                                    End Try
                                ElseIf Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Date" _
                               Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "DateTime" Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Time" Then
                                    ' The search text is parsed as a date by JK_Data_Parse and
                                    ' converted by JK_Data_to_Data_Clarion. An empty result is
                                    ' searched as "0".
                                    Dim pom_filtr As String = JK_Data_to_Data_Clarion(JK_Data_Parse(Me.JKDGV_Header__Filtruj_TextBox.Text, "").Value)
                                    If pom_filtr.Trim = "" Then
                                        pom_filtr = "0"
                                    End If
                                    _JKDGV_Wartosc = pom_filtr
                                    Filtr2 &= IIf(Filtr2.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & _JKDGV_Wartosc & "%' ) "
                                Else
                                    ' Single quotes are doubled so the text stays inside the LIKE
                                    ' literal. The LIKE wildcards % and _ are not escaped, so they
                                    ' keep their wildcard meaning.
                                    _JKDGV_Wartosc = Me.JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                    Filtr2 &= IIf(Filtr2.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & _JKDGV_Wartosc & "%' ) "
                                End If


                            End If
                        End If




                    End If

                    ' A cell filters when its value is not blank, or when it has no value but its
                    ' Tag kind is Puste or NiePuste, because those two kinds need no value. The
                    ' next line repeats the same test.
                    Pom_Filtruj_TextBox1_Jest_Filtr = ((Not IsNothing(pom_cel.Value) AndAlso pom_cel.Value.ToString.Trim <> "") Or (IsNothing(pom_cel.Value) AndAlso Not IsNothing(pom_cel.Tag) AndAlso (pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)))

                    If (Not IsNothing(pom_cel.Value) AndAlso pom_cel.Value.ToString.Trim <> "") Or (IsNothing(pom_cel.Value) AndAlso Not IsNothing(pom_cel.Tag) AndAlso (pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then

                        ' " and " is added only once a previous condition exists.
                        Filtr1 &= IIf(Filtr1.Trim <> "", " and ", "")
                        If pom_cel.ValueType.Name = "Boolean" Then
                            ' A Boolean cell with no value can only get here through a Puste or
                            ' NiePuste Tag, and it is compared with '0'. Otherwise True gives '1'
                            ' and False gives '0'.
                            If IsNothing(pom_cel.Value) Then
                                Filtr1 &= " CONVERT(nvarchar (max) , " & _JKDGV_Kolumna & ") = " & " '0' "
                            Else
                                Filtr1 &= " CONVERT(nvarchar (max) , " & _JKDGV_Kolumna & ") = " & " " & IIf(pom_cel.Value, "'1'", "'0'") & " "
                            End If
                        Else
                            Dim _JKDGV_Wartosc As String = ""
                            ' Uses the same normalization as the quick search. In a culture with a
                            ' comma decimal separator, "12.50" becomes "12,50", then 12.5, then
                            ' "12.5". When the value is Nothing, _JKDGV_Wartosc stays "".
                            If Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Decimal" _
                                    Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Integer" _
                                     Or Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Int32" Then
                                If Not IsNothing(pom_cel.Value) Then
                                    Dim pom_filtr As String = pom_cel.Value.ToString.Replace(".", ",").Replace(" ", "")
                                    If pom_filtr.Trim = "" Then
                                        pom_filtr = "0"
                                    End If
                                    ' A header value that CDbl cannot read is compared as text.
                                    Try
                                        _JKDGV_Wartosc = CDbl(IIf(Mid(pom_filtr, 1, 1) = ",", "0" & pom_filtr, pom_filtr)).ToString.Replace(",", ".")
                                    Catch ex As Exception
                                        _JKDGV_Wartosc = pom_cel.Value.ToString.Trim
                                    End Try
                                End If
                            Else
                                ' Appending "" turns a Nothing value into an empty string before
                                ' ToString.
                                _JKDGV_Wartosc = ((pom_cel.Value & "")).ToString
                            End If

                            ' Quote escaping and the choice of condition happen in the helper,
                            ' based on the cell's Tag.
                            Filtr1 &= Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(pom_cel, _JKDGV_Kolumna, _JKDGV_Wartosc)
                        End If
                    End If

                Next  'Petla Each
                ' Header-row conditions are joined with AND, and quick-search conditions with OR.
                ' The two groups are then joined with AND, so a row passes if it meets every header
                ' filter and matches the search text in any listed column. Example: "(A and B) and
                ' (C or D)".
                Result = IIf(Filtr1.Trim <> "", " ( " & Filtr1.Trim & " ) ", "") & IIf(Filtr2.Trim <> "", IIf(Filtr1.Trim <> "", " and ", "") & " ( " & Filtr2.Trim & " ) ", "")

                'Oddaje filtr w formacie SQL, zwraca : CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & _JKDGV_Wartosc & "%'                 
            End If
            Return Result
        End Function




        ''' <summary>
        ''' Expects the Tag to be an array whose element 0 is the filter kind. A missing Tag is
        ''' replaced with {Zawiera, False, Nothing} and stored on the cell, so later calls see the
        ''' default. Quotes in the value are doubled here, so callers pass raw text. Each result is
        ''' wrapped in parentheses so it can be joined with " and " safely.
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(ByRef pom_cel As DataGridViewCell, _JKDGV_Kolumna As String, pom_wartosc As String) As String
            If IsNothing(pom_cel.Tag) Then
                pom_cel.Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}
            End If
            If Not IsNothing(pom_wartosc) Then
                pom_wartosc = pom_wartosc.Replace("'", "''")
            End If
            Dim Result As String
            ' The Case Else branch treats any kind not listed here like Zawiera.
            Select Case pom_cel.Tag(0)
                Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) = '" & pom_wartosc & "' ) "

                Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) <> '" & pom_wartosc & "' ) "

                Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                    ' Numeric columns compare as numbers; other columns compare as text.
                    Result = " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, ">=") & " ) "

                Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                    Result = " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, "<=") & " ) "

                Case JK_Hydra.Rodzaj_Filtrowania.Puste
                    ' LIKE '' matches only an empty string. A NULL column counts as empty for
                    ' Puste, and NiePuste does not select it.
                    Result = " ( ISNULL(CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")), '') like '' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                    Result = " ( not ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '' ) ) "
                ' For example, the value "ab" gives "( CONVERT(nvarchar (max) , (col)) like '%ab%'
                ' )".
                Case JK_Hydra.Rodzaj_Filtrowania.Zawiera

                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                    Result = " ( not ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) ) "
                Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '" & pom_wartosc & "%' ) "    'Selection StartWith
                Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "' ) " 'Selection EndsWith
                Case Else

                    Result = " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) "

            End Select

            Return Result
        End Function

        ''' <summary>
        ''' For Decimal, Integer and Int32 columns, the comparison is numeric only when the value
        ''' parses as an invariant-culture number, such as the dot form the caller produces. For
        ''' example, "12.5" with "&gt;=" gives "(col) &gt;= 12.5". An empty or unparsable value
        ''' falls back to comparing nvarchar text, where "10" sorts before "9".
        ''' </summary>
        Private Function Oddaj_Porownanie_SQLDataTable(pom_cel As DataGridViewCell, _JKDGV_Kolumna As String, pom_wartosc As String, pom_operator As String) As String
            Select Case Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "(" & _JKDGV_Kolumna & ") " & pom_operator & " " & pom_wartosc
            End Select
            Return "CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) " & pom_operator & " '" & pom_wartosc & "'"
        End Function






#End Region


    End Class

End Class
