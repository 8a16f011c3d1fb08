Imports System.Windows.Forms.DataGridViewCellStyle

Partial Public Class JKDGV
    Inherits System.Windows.Forms.UserControl
    Partial Public Class JKDGV_Header
        Inherits DataGridView


        Private Function Oddaj_Filtr1_DataSource_Type_Enum_SQLDataTable(ByRef pom_cel As DataGridViewCell,
                                                                        ByVal _JKDGV_Kolumna As String,
                                                                        ByVal pom_wartosc As String) As String
            If IsNothing(pom_cel.Tag) Then pom_cel.Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False}
            Select Case pom_cel.Tag(0)
                Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) = '" & pom_wartosc & "' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) <> '" & pom_wartosc & "' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                    Return " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, ">=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                    Return " ( " & Oddaj_Porownanie_SQLDataTable(pom_cel, _JKDGV_Kolumna, pom_wartosc, "<=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.Puste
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

                Case Else
                    Return " ( CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) like '%" & pom_wartosc & "%' ) "
            End Select

        End Function
        Private Function Oddaj_Porownanie_SQLDataTable(ByRef pom_cel As DataGridViewCell, ByVal _JKDGV_Kolumna As String, ByVal pom_wartosc As String, ByVal pom_operator As String) As String
            Select Case JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "(" & _JKDGV_Kolumna & ") " & pom_operator & " " & pom_wartosc
            End Select
            Return "CONVERT(nvarchar (max) , (" & _JKDGV_Kolumna & ")) " & pom_operator & " '" & pom_wartosc & "'"
        End Function
        Private Function Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable() As String
            Dim pom_sql As String = ""

            If Me.Rows.Count <> 0 Then
                Dim sql As String = ""
                Dim sql_Filtruj_Header_Text As String = ""
                For Each pom_cel As DataGridViewCell In Rows(0).Cells

                    Dim pom_nazwaKolumnyDataTable As String = Kolumna_Oddaj_DataColumnName_by_DataName(JKDGV_Header__parentDGV.Columns(Me.Columns(pom_cel.ColumnIndex).Name.Replace("_JKDGV_Header", "")).DataPropertyName)

                    If Not IsNothing(pom_nazwaKolumnyDataTable) AndAlso pom_nazwaKolumnyDataTable.Trim <> "" Then

                        If Not IsNothing(JKDGV_Header__Filtruj_TextBox) AndAlso JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then
                            Dim Kolumny_listaFiltrow As New ArrayList
                            JKDGV_Header__Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", Me.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")
                            For Each _Kol_Filtr As String In JKDGV_Header__Filtruj_TextBox_Filtr.Split("~")
                                If _Kol_Filtr.Trim <> "" Then
                                    Kolumny_listaFiltrow.Add(_Kol_Filtr.ToUpper)
                                End If
                            Next
                            If Kolumny_listaFiltrow.IndexOf(JKDGV_Header__parentDGV.Columns(pom_nazwaKolumnyDataTable).DataPropertyName.ToUpper) > -1 Then
                                '' dzieki temu przeszukuje kazda kolumne wpisanym tekstem
                                Dim pom_word As String = ""
                                If pom_cel.ValueType.Name = "Boolean" Then
                                    GoTo nast_linia1
                                ElseIf JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Decimal" Or
                                    JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Integer" Or
                                    JKDGV_Header__parentDGV.Columns(pom_cel.ColumnIndex).ValueType.Name = "Int32" Then

                                    Dim pom_liczba = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace(".", ",").Replace(" ", "")
                                    If pom_liczba.Trim = "" Then pom_liczba = "0"
                                    If Not IsNumeric(IIf(Mid(pom_liczba, 1, 1) = ",", "0" & pom_liczba, pom_liczba)) Then GoTo nast_linia1
                                    pom_word = CDbl(IIf(Mid(pom_liczba, 1, 1) = ",", "0" & pom_liczba, pom_liczba)).ToString.Replace(",", ".")

                                Else
                                    pom_word = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                End If

                                sql_Filtruj_Header_Text &= IIf(sql_Filtruj_Header_Text.Trim <> "", " or ", "") & " ( CONVERT( ([" & pom_nazwaKolumnyDataTable & "]) , 'System.String' ) like '%" & pom_word & "%' ) "

                            End If
                        End If
nast_linia1:

                        If (Not IsNothing(pom_cel.Value) AndAlso pom_cel.Value.ToString.Trim <> "") Or
                            (IsNothing(pom_cel.Value) AndAlso Not IsNothing(pom_cel.Tag) AndAlso (pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.Puste Or pom_cel.Tag(0) = JK_Hydra.Rodzaj_Filtrowania.NiePuste)) Then

                            sql &= IIf(sql.Trim <> "", " and ", "")

                            If pom_cel.ValueType.Name = "Boolean" Then
                                If IsNothing(pom_cel.Value) Then
                                    sql &= " CONVERT( ([" & pom_nazwaKolumnyDataTable & "]) , 'System.String' ) =  '0' "
                                Else
                                    sql &= " CONVERT( ([" & pom_nazwaKolumnyDataTable & "]) , 'System.String' ) =  " & IIf(pom_cel.Value, "'1'", "'0'") & " "
                                End If
                            Else

                                Dim pom_wartosc_filtr As String = ""
                                If JKDGV_Header__parentDGV.Columns(pom_nazwaKolumnyDataTable).ValueType.Name = "Decimal" Or
                                JKDGV_Header__parentDGV.Columns(pom_nazwaKolumnyDataTable).ValueType.Name = "Integer" Or
                                JKDGV_Header__parentDGV.Columns(pom_nazwaKolumnyDataTable).ValueType.Name = "Int32" Then
                                    If Not IsNothing(pom_cel.Value) Then
                                        Dim pom_liczba = pom_cel.Value.ToString.Replace(".", ",").Replace(" ", "").Trim
                                        If pom_liczba.Trim = "" Then pom_liczba = "0"
                                        If IsNumeric(IIf(Mid(pom_liczba, 1, 1) = ",", "0" & pom_liczba, pom_liczba)) Then
                                            pom_wartosc_filtr = CDbl(IIf(Mid(pom_liczba, 1, 1) = ",", "0" & pom_liczba, pom_liczba)).ToString.Replace(",", ".")
                                        Else
                                            pom_wartosc_filtr = pom_cel.Value.ToString.Trim.Replace("'", "''")
                                        End If
                                    End If
                                Else
                                    pom_wartosc_filtr = (pom_cel.Value & "").ToString.Replace("'", "''")
                                End If

                                sql &= Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(pom_cel,
                                                                                        pom_nazwaKolumnyDataTable,
                                                                                        pom_wartosc_filtr)
                            End If
                        End If
                    End If
                Next
                Return IIf(sql.Trim <> "", " ( " & sql.Trim & " ) ", "") & _
             IIf(sql_Filtruj_Header_Text.Trim <> "", IIf(sql.Trim <> "", " and ", "") & " ( " & sql_Filtruj_Header_Text.Trim & " ) ", "")

            End If


            Return pom_sql
        End Function

        Private Function Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(ByRef pom_cel As DataGridViewCell,
                                                                        ByVal _JKDGV_Kolumna As String,
                                                                        ByVal pom_wartosc As String) As String
            If IsNothing(pom_cel.Tag) Then pom_cel.Tag = {JK_Hydra.Rodzaj_Filtrowania.Zawiera, False}
            Select Case pom_cel.Tag(0)
                Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) = '" & pom_wartosc & "' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <> '" & pom_wartosc & "' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                    Return " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, ">=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                    Return " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, "<=") & " ) "
                Case JK_Hydra.Rodzaj_Filtrowania.Puste
                    Return " ( ISNULL(CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ), '') like '' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                    Return " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '' ) ) "

                Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                    Return " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) ) "
                Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '" & pom_wartosc & "%' ) "
                Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "' ) "

                Case Else
                    Return " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
            End Select

        End Function
        Private Function Oddaj_Porownanie_LocalDataTable(ByVal _JKDGV_Kolumna As String, ByVal pom_wartosc As String, ByVal pom_operator As String) As String
            Select Case JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "[" & _JKDGV_Kolumna & "] " & pom_operator & " " & pom_wartosc
            End Select
            Return "CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) " & pom_operator & " '" & pom_wartosc & "'"
        End Function

        Private Function Kolumna_Oddaj_DataColumnName_by_DataName(ByVal _DataName As String) As String
            Dim pom_kol As String = Nothing
            For Each _kol As Kolumna_Class In JKDGV_Header__Kolumny
                If _kol.DataColumnName.Trim.Replace(",", "").ToUpper = _DataName.Trim.ToUpper Then Return _kol.DataColumnName
            Next
            Return pom_kol
        End Function


    End Class
End Class
