' Builds filter expressions from the first row of the header grid and the shared search text box,
' in two dialects: Transact-SQL for a SQL-backed source and DataColumn expression syntax for a
' local DataTable. Each builder walks the cells of Rows(0) and maps each cell to its source
' column. When the search text is non-empty and the column appears in a "~"-separated list read
' from the registry, it adds an OR'd LIKE clause. It adds an AND'd clause for each cell that holds
' a filter value or an empty/not-empty mode. The kind of match comes from element 0 of the cell's
' Tag array, which the SQL helper fills with a contains default on first use.
Option Explicit On
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.IO.File
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl


    Partial Public Class JKDGV_Header
        Inherits DataGridView




        ''' <summary>
        ''' Returns "" when nothing applies, otherwise a parenthesised predicate ready to drop into
        ''' a WHERE clause; each column adds at most one search clause and one filter clause.
        ''' </summary>
        Private Function Oddaj_Filtr_DataSource_Type_Enum_SQLDataTable() As String
            Dim _return As String = ""
            ' Without a filter row there are no cells to read, so the result stays empty.
            If Rows.Count = 0 Then
            Else

                Dim pom_wynik As String = ""
                Dim pom_wynik3 As String = ""
                ' Only row 0 is read; it holds the filter values, one cell per header column.
                For i2 = 0 To Rows(0).Cells.Count - 1
                    Dim _cel As DataGridViewCell
                    _cel = Rows(0).Cells(i2)

                    ' The SQL expression for the column is the DGV_ColumnHeaderText of the entry
                    ' that Oddaj_Kolumne returns for the parent column's upper-cased
                    ' DataPropertyName; a Nothing or blank expression gives that column no clause.
                    Dim _JKDGV_Kolumna = JKDGV_Header__Kolumny.Oddaj_Kolumne(JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).DataPropertyName.ToUpper).DGV_ColumnHeaderText
                    If IsNothing(_JKDGV_Kolumna) = False Then
                        If _JKDGV_Kolumna.Trim <> "" Then

                            ' wywołanie filtra z TextBox.Text
                            If IsNothing(JKDGV_Header__Filtruj_TextBox) = False Then
                                If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                                    Dim arrayLista As New ArrayList
                                    ' The list of searchable columns is reread for every cell and
                                    ' stored in the shared field. Its key joins the top-level
                                    ' control's name, the parent grid's name and ".Filtrowanie",
                                    ' with "" as the default, so an absent setting searches no
                                    ' column.
                                    JKDGV_Header__Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", Me.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")


                                    ' Entries are split on "~", blanks are dropped and the rest
                                    ' upper-cased, so the match against header text ignores case;
                                    ' e.g. "Nazwa~~Kod" yields NAZWA and KOD.
                                    For Each FiltrText As String In JKDGV_Header__Filtruj_TextBox_Filtr.Split("~")
                                        If FiltrText.Trim <> "" Then
                                            arrayLista.Add(FiltrText.ToUpper)
                                        End If
                                    Next
                                    ' The column is searched only if its upper-cased header text
                                    ' is in that list.
                                    If arrayLista.IndexOf(JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).HeaderText.ToUpper) > -1 Then
                                        Dim pom_wynik2 As String = ""
                                        ' Boolean columns are never searched by text.
                                        If _cel.ValueType.Name = "Boolean" Then
                                        Else

                                            If JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Int32" Then
                                                ' Dots become commas and spaces are removed, so "1
                                                ' 234.5" becomes "1234,5"; a leading comma gets a 0,
                                                ' as ",5" becomes "0,5". CDbl parses with the
                                                ' current culture, and commas in the result turn
                                                ' back into dots, giving "1234.5" and "0.5" where
                                                ' that culture's decimal separator is a comma.
                                                Dim pom_wart As String = JKDGV_Header__Filtruj_TextBox.Text.Trim().Replace(".", ",").Replace(" ", "")
                                                If pom_wart.Trim = "" Then pom_wart = "0"
                                                Try
                                                    pom_wynik2 = CDbl(IIf(Mid(pom_wart, 1, 1) = ",", "0" & pom_wart, pom_wart)).ToString.Replace(",", ".")
                                                    pom_wynik3 &= IIf(pom_wynik3.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wynik2 & "%' ) "
                                                Catch ex As Exception
                                                    ' Text that CDbl cannot parse adds no search clause
                                                    ' for this column.
                                                    Module_JK_Funkcje.oo()
                                                End Try
                                            ElseIf JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Date" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "DateTime" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Time" Then
                                                ' Date-like columns search for the text after
                                                ' JK_Data_Parse and then JK_Data_to_Data_Clarion; an
                                                ' empty result is searched as "0".
                                                Dim pom_wart As String = JK_Data_to_Data_Clarion(JK_Data_Parse(JKDGV_Header__Filtruj_TextBox.Text, "").Value)
                                                If pom_wart.Trim = "" Then pom_wart = "0"
                                                pom_wynik2 = pom_wart
                                                pom_wynik3 &= IIf(pom_wynik3.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wynik2 & "%' ) "
                                            Else
                                                ' Free text has its single quotes doubled so it
                                                ' stays inside the SQL string literal, e.g. O'Neil
                                                ' becomes O''Neil.
                                                pom_wynik2 = JKDGV_Header__Filtruj_TextBox.Text.Trim().Replace("'", "''")
                                                pom_wynik3 &= IIf(pom_wynik3.Trim <> "", " or ", "") & " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wynik2 & "%' ) "

                                            End If


                                        End If


                                    End If
                                End If

                            End If

                            ' ------------------------------------------------------------


                            If (Not IsNothing(_cel.Value) AndAlso _cel.Value.ToString.Trim <> "") Or (IsNothing(_cel.Value) AndAlso Not IsNothing(_cel.Tag) AndAlso (_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or _cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then
                                ' A cell takes part when its value has non-blank text, or when it
                                ' has no value but its Tag asks for Puste or NiePuste, the two
                                ' modes that need no value.
                                If (Not IsNothing(_cel.Value) AndAlso _cel.Value.ToString.Trim <> "") Or (IsNothing(_cel.Value) AndAlso Not IsNothing(_cel.Tag) AndAlso (_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or _cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then
                                    ' The separator is added before the branch, so every clause
                                    ' after the first is preceded by " and ".
                                    pom_wynik &= IIf(pom_wynik.Trim <> "", " and ", "")
                                    If _cel.ValueType.Name = "Boolean" Then
                                        If IsNothing(_cel.Value) Then
                                            ' A Boolean cell without a value matches false; the
                                            ' bit column converts to '1' or '0', and the checked
                                            ' state is compared against that.
                                            pom_wynik &= " CONVERT(nvarchar (max) , " & _JKDGV_Kolumna & ") =  '0' "
                                        Else
                                            pom_wynik &= " CONVERT(nvarchar (max) , " & _JKDGV_Kolumna & ") =  " & IIf(CBool(_cel.Value), "'1'", "'0'") & " "
                                        End If
                                    Else
                                        Dim pom_wart As String = ""
                                        If JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Int32" Then
                                            If IsNothing(_cel.Value) = False Then
                                                Dim _value = _cel.Value.ToString.Replace(".", ",").Replace(" ", "")
                                                If _value.Trim = "" Then _value = "0"
                                                ' Same normalisation as the search text. A
                                                ' non-numeric cell value is compared as text.
                                                Try
                                                    pom_wart = CDbl(IIf(Mid(_value, 1, 1) = ",", "0" & _value, _value)).ToString.Replace(",", ".")
                                                Catch ex As Exception
                                                    pom_wart = _cel.Value.ToString.Trim
                                                End Try
                                            End If
                                        Else
                                            ' Concatenating with "" turns a missing value into an
                                            ' empty string.
                                            pom_wart = (_cel.Value & "").ToString
                                        End If
                                        ' The helper below chooses the comparison mode and does
                                        ' the quoting; it may also set the cell's default Tag.
                                        pom_wynik &= Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(_cel, _JKDGV_Kolumna, pom_wart)
                                    End If
                                End If
                            End If

                        End If
                    End If

                Next
                ' Column filters are ANDed and search matches are ORed, then the two groups are
                ' joined by AND. For example, cells on A and B plus a search over C and D give "( A
                ' and B ) and ( C or D )", so a row passes if it meets every column filter and
                ' matches the search in any listed column.
                _return = IIf(pom_wynik.Trim <> "", " ( " & pom_wynik.Trim & " ) ", "") & IIf(pom_wynik3.Trim <> "", IIf(pom_wynik.Trim <> "", " and ", "") & " ( " & pom_wynik3.Trim & " ) ", "")
            End If

            Return _return
        End Function

        ''' <summary>
        ''' The cell is passed ByRef and its Tag may be set here, so a cell with no mode keeps the
        ''' contains mode afterwards. Example: Tag(0) ZaczynaSieOd with value "AB" yields " (
        ''' CONVERT(nvarchar (max) , (col)) like 'AB%' ) ".
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(ByRef pom_cel As DataGridViewCell, ByVal _JKDGV_Kolumna As String, pom_wartosc As String) As String
            If IsNothing(pom_cel.Tag) = True Then pom_cel.Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False, Nothing}
            ' Quotes are doubled here, once for all modes; callers pass the cell text unescaped.
            If pom_wartosc IsNot Nothing Then pom_wartosc = pom_wartosc.Replace("'", "''")

            Select Case pom_cel.Tag(0)
                Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) = '" & pom_wartosc & "' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) <> '" & pom_wartosc & "' ) "
                ' These include equality. Numeric columns compare as numbers; other columns compare
                ' as text.
                Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                    Return " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, ">=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                    Return " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, "<=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.Puste
                    ' A NULL column counts as empty for Puste, and NiePuste does not select it.
                    Return " ( ISNULL(CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")), '') like '' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                    Return " ( not ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '' ) ) "
                Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                    Return " ( not ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) ) "
                Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '" & pom_wartosc & "%' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "' ) "
            End Select
            ' A Tag(0) value outside the listed modes falls back to a contains match.
            Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) "
        End Function

        ''' <summary>
        ''' Returns a bare comparison without outer parentheses; the caller wraps it.
        ''' </summary>
        Private Function Oddaj_Porownanie_SQLDataTable(pom_cel As DataGridViewCell, _JKDGV_Kolumna As String, pom_wartosc As String, pom_operator As String) As String
            Select Case Me.JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    ' The caller has already turned numeric values into dot-decimal text, so the
                    ' invariant parse accepts them and the column is compared as a number; e.g.
                    ' "12.5" with ">=" gives "(col) >= 12.5".
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "(" & _JKDGV_Kolumna & ") " & pom_operator & " " & pom_wartosc
            End Select
            ' Any other value is compared as text under string ordering, so '9' sorts after '10'.
            Return "CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) " & pom_operator & " '" & pom_wartosc & "'"
        End Function


        ''' <summary>
        ''' Follows the same walk as the SQL builder, but the output uses DataColumn expression
        ''' syntax, with bracketed column names converted through CONVERT(..., 'System.String').
        ''' There is no date branch, so date columns are searched as plain text.
        ''' </summary>
        Private Function Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable() As String
            Dim _return As String = ""
            If Rows.Count = 0 Then
            Else

                Dim pom_wynik As String = ""
                Dim pom_wynik3 As String = ""
                For i2 = 0 To Rows(0).Cells.Count - 1
                    Dim _cel As DataGridViewCell
                    _cel = Rows(0).Cells(i2)

                    ' Header columns are named after their parent column plus "_JKDGV_Header".
                    ' Stripping the suffix finds the parent column, whose DataPropertyName is
                    ' mapped to the data column name used in the expression.
                    Dim _JKDGV_Kolumna = Kolumna_Oddaj_DataColumnName_by_DataName(JKDGV_Header__parentDGV.Columns(Columns(_cel.ColumnIndex).Name.Replace("_JKDGV_Header", "")).DataPropertyName)
                    If IsNothing(_JKDGV_Kolumna) = False Then
                        If _JKDGV_Kolumna.Trim <> "" Then

                            ' wywołanie filtra z TextBox.Text
                            If IsNothing(JKDGV_Header__Filtruj_TextBox) = False Then
                                If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                                    Dim arrayLista As New ArrayList
                                    JKDGV_Header__Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", Me.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")


                                    For Each FiltrText As String In JKDGV_Header__Filtruj_TextBox_Filtr.Split("~")
                                        If FiltrText.Trim <> "" Then
                                            arrayLista.Add(FiltrText.ToUpper)
                                        End If
                                    Next
                                    ' Unlike the SQL builder, the searchable list is matched
                                    ' against the DataPropertyName of the parent column whose name
                                    ' equals the data column name, not against the header text.
                                    If arrayLista.IndexOf(JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).DataPropertyName.ToUpper) > -1 Then
                                        Dim pom_wynik2 As String = ""
                                        If _cel.ValueType.Name = "Boolean" Then
                                        Else

                                            If JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(_cel.ColumnIndex).ValueType.Name = "Int32" Then
                                                Dim pom_wart As String = JKDGV_Header__Filtruj_TextBox.Text.Trim().Replace(".", ",").Replace(" ", "")
                                                If pom_wart.Trim = "" Then pom_wart = "0"
                                                Try
                                                    pom_wynik2 = CDbl(IIf(Mid(pom_wart, 1, 1) = ",", "0" & pom_wart, pom_wart)).ToString.Replace(",", ".")
                                                    ' Brackets let data column names that contain spaces
                                                    ' or symbols appear in the expression.
                                                    pom_wynik3 &= IIf(pom_wynik3.Trim <> "", " or ", "") & " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wynik2 & "%' ) "
                                                Catch ex As Exception
                                                    Module_JK_Funkcje.oo()
                                                End Try
                                            Else
                                                pom_wynik2 = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                                pom_wynik3 &= IIf(pom_wynik3.Trim <> "", " or ", "") & " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wynik2 & "%' ) "

                                            End If


                                        End If


                                    End If
                                End If

                            End If

                            ' ------------------------------------------------------------

                            If (Not IsNothing(_cel.Value) AndAlso _cel.Value.ToString.Trim <> "") Or (IsNothing(_cel.Value) AndAlso Not IsNothing(_cel.Tag) AndAlso (_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or _cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then
                                If (Not IsNothing(_cel.Value) AndAlso _cel.Value.ToString.Trim <> "") Or (IsNothing(_cel.Value) AndAlso Not IsNothing(_cel.Tag) AndAlso (_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or _cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then
                                    pom_wynik &= IIf(pom_wynik.Trim <> "", " and ", "")
                                    If _cel.ValueType.Name = "Boolean" Then
                                        If IsNothing(_cel.Value) Then
                                            pom_wynik &= " CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) =  '0' "
                                        Else
                                            pom_wynik &= " CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) =  " & IIf(CBool(_cel.Value), "'1'", "'0'") & " "
                                        End If
                                    Else
                                        Dim pom_wart As String = ""
                                        ' The numeric type here is read from the parent column
                                        ' whose name equals the data column name.
                                        If JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Int32" Then
                                            If IsNothing(_cel.Value) = False Then
                                                Dim _value = _cel.Value.ToString.Replace(".", ",").Replace(" ", "").Trim
                                                If _value.Trim = "" Then _value = "0"
                                                Try
                                                    pom_wart = CDbl(IIf(Mid(_value, 1, 1) = ",", "0" & _value, _value)).ToString.Replace(",", ".")
                                                Catch ex As Exception
                                                    pom_wart = _cel.Value.ToString.Trim
                                                End Try
                                            End If
                                            ' Both branches hand the mode and the value to
                                            ' Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable,
                                            ' which produces the expression clause.
                                            pom_wynik &= Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(_cel, _JKDGV_Kolumna, pom_wart)
                                        Else
                                            pom_wart = (_cel.Value & "").ToString
                                            pom_wynik &= Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(_cel, _JKDGV_Kolumna, pom_wart)
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                Next
                ' The two groups are joined as in the SQL builder; the result is "" when no filter
                ' or search applies.
                _return = IIf(pom_wynik.Trim <> "", " ( " & pom_wynik.Trim & " ) ", "") & IIf(pom_wynik3.Trim <> "", IIf(pom_wynik.Trim <> "", " and ", "") & " ( " & pom_wynik3.Trim & " ) ", "")
            End If

            Return _return
        End Function


    End Class

End Class
