' Builds a DataColumn expression string (the syntax used by DataView.RowFilter and
' DataTable.Select) that filters the grid when it is backed by a local DataTable. The expression
' comes from the header row's per-column filter cells and from an optional quick-search text box.
' Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable walks the cells of header row 0 and resolves
' each one to a data column alias through Kolumna_Oddaj_DataColumnName_by_DataName. It then hands
' each filled cell to Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable, which uses
' Oddaj_Porownanie_LocalDataTable for range comparisons. The state these steps share is each
' header cell's Tag array, whose element 0 holds the filter mode. The same class also maps
' keyboard shortcuts on the parent grid to header menu items and declares the enums the control
' uses.
Imports FenmeRia.JK_Hydra
Imports FenmeRia.Module_JK_Funkcje
Partial Public Class JKDGV_Class
    Inherits UserControl
    ''' <summary>
    ''' Określa źródło danych DGV
    ''' </summary>
    Enum DataSource_Type_Enum
        ''' <summary>
        ''' SQLDataTable and LocalDataTable take the implicit values 0 and 1. The remaining members
        ''' carry explicit values with gaps of 5 or 10, which leaves room to add members between
        ''' neighbours without changing any existing value. AttributeOpis gives each member a
        ''' readable label.
        ''' </summary>
        SQLDataTable
        LocalDataTable

        <AttributeOpis(Opis:="Lista podmiotów")>
        JK_Struktury_Podmioty = 10

        <AttributeOpis(Opis:="Dokumenty HA")>
        JK_Struktury_Dokumenty_HA = 20

        <AttributeOpis(Opis:="Dokumenty HA - czynsze")>
        JK_Struktury_Dokumenty_HA_Czynsze = 21

        <AttributeOpis(Opis:="Pozycje dokumentów HA")>
        JK_Struktury_Dokument_HA_Pozycje = 25

        <AttributeOpis(Opis:="Dokumenty rejestru VAT")>
        JK_Struktury_Dokumenty_VAT = 30

        <AttributeOpis(Opis:="Dokumenty rejestru EDK")>
        JK_Struktury_Dokumenty_EDK = 35

        <AttributeOpis(Opis:="Dokumenty PK")>
        JK_Struktury_Dokumenty_PK = 40

        <AttributeOpis(Opis:="Wyciąg bankowy")>
        JK_Struktury_Dokumenty_WB = 50

        <AttributeOpis(Opis:="Wyciąg bankowy - pozycje")>
        JK_Struktury_Dokumenty_WB_Pozycje = 55

        <AttributeOpis(Opis:="Lista towarów")>
        JK_Struktury_Towary = 60

        <AttributeOpis(Opis:="Dokumenty KSeF")>
        JK_Struktury_Dokumenty_KSeF = 90

        <AttributeOpis(Opis:="Pozycje dokumentów KSeF")>
        JK_Struktury_Dokumenty_KSeF_Pozycje = 91

        <AttributeOpis(Opis:="Dokumenty JPK_MAG")>
        JK_Struktury_JPK_MAG_Dokumenty = 100

        <AttributeOpis(Opis:="Pozycje JPK_MAG")>
        JK_Struktury_JPK_MAG_Pozycje = 105

        <AttributeOpis(Opis:="Dokumenty JPK_ST")>
        JK_Struktury_JPK_ST_Dokumenty = 110

        <AttributeOpis(Opis:="Pozycje JPK_ST")>
        JK_Struktury_JPK_ST_Pozycje = 115

        <AttributeOpis(Opis:="Dokumenty JPK_ST_KR")>
        JK_Struktury_JPK_ST_KR_Dokumenty = 120

        <AttributeOpis(Opis:="Pozycje JPK_ST_KR")>
        JK_Struktury_JPK_ST_KR_Pozycje = 125

        <AttributeOpis(Opis:="Pozycje obiektu własnego")>
        JK_Struktury_Pozycje_Obiekt_Wlasny_Class = 9991

    End Enum


    ''' <summary>
    ''' _Text through _TextMultiLine take the implicit values 0 to 7, and _CheckBoxList jumps to 9.
    ''' No member has the value 8, so converting an integer to this enum cannot assume a contiguous
    ''' range.
    ''' </summary>
    Enum DGV_Typ_Kolumny_Enum
        _Text

        ''' <summary>
        ''' Tworzy komórkę CheckBox
        ''' </summary>
        _CheckBox

        ''' <summary>
        ''' Tworzy komórkę zawierającą Image
        ''' </summary>
        _Image

        ''' <summary>
        ''' Tworzy komórkę ComboBox
        ''' </summary>
        _ComboBox

        ''' <summary>
        ''' Tworzy komórkę na dane typu Date
        ''' </summary>
        _Date

        ''' <summary>
        ''' Tworzy komórkę na dane typu DateTime
        ''' </summary>
        _DateTime

        ''' <summary>
        ''' Tworzy komórkę na dane typu Time
        ''' </summary>
        _Time

        ''' <summary>
        ''' Tworzy komórkę TextBox - wielie linii
        ''' </summary>
        _TextMultiLine

        ''' <summary>
        ''' Tworzy komórkę z listą CheclBox
        ''' </summary>
        _CheckBoxList = 9

        ''' <summary>
        ''' Tworzy komórkę wyboru Numeric
        ''' </summary>
        _NumericUpDown = 10

        _RadioButtonList = 11

        _SubDGV = 12

    End Enum


    ''' <summary>
    ''' The 19 members take the implicit values 0 to 18 in declaration order. Inserting a member
    ''' anywhere but the end shifts the value of every member after it.
    ''' </summary>
    Public Enum Ukryj_Menu_Enum
        TSMI_Cells_Zaznacz
        TSMI_Cells_Odznacz
        TSMI_Cells_ZaznaczAll
        TSMI_Cells_OdznaczAll
        TSMI_Cells_OdwrocZaznaczenie
        TSMI_Cells_Usun
        TSMI_Cells_UsunZaznaczone
        TSMI_Cells_Dodaj
        TSMI_Cells_DodajKopie
        TSMI_Cells_Edytuj
        TSMI_Cells_Kopiuj
        TSMI_Cells_FiltrujWgCelli
        TSMI_Cells_FiltrujWgCelliKasuj
        TSMI_WyczyscAllFiltr
        TSMI_Cells_Odswiez
        TSMI_AutomatycznaWysokoscWierszy
        TSMI_CieniujWiersze
        TSMI_Wiersz_Sumowania
        TSMI_UstawieniaDGV
    End Enum

    Partial Class JKDGV_Header
        Inherits DataGridView


        ''' <summary>
        ''' This is a value type, so assigning it copies the three strings and the JKDGV_Class
        ''' reference, not the grid that the reference points to.
        ''' </summary>
        Public Structure DGV_Podrzedne_Class
            Dim DGV_Podrzedne As JKDGV_Class
            Dim Pole_Nadrzedne As String
            Dim Pole_Podrzedne As String
            Dim DGV_Podrzedne_Oryginal_DataSource_Where As String

        End Structure

        ''' <summary>
        ''' Zaznacz_Nic, Zaznacz_All and Zaznacz_Reverse take 0, 1 and 2, while Nie_Zmieniaj is -1.
        ''' An unassigned field of this type therefore defaults to Zaznacz_Nic, not to Nie_Zmieniaj.
        ''' </summary>
        Protected Friend Enum CheckBox_Zaznacz_Enum
            Zaznacz_Nic
            Zaznacz_All
            Zaznacz_Reverse
            Nie_Zmieniaj = -1
        End Enum

#Region "Filtr SQL"

        ''' <summary>
        ''' Returns an empty string when the header grid has no rows. Otherwise each header cell
        ''' with a usable condition contributes one "and" term, and each quick-search column
        ''' contributes one "or" term. As a side effect, a header cell whose Tag was Nothing gets a
        ''' default Tag.
        ''' </summary>
        Private Function Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable() As String
            Dim pom_Filtr As String = ""
            If Rows.Count = 0 Then
                Return pom_Filtr
            End If

            Dim pom_Filtr1 As String = ""
            Dim pom_Filtr2 As String = ""

            For Each Cell As DataGridViewCell In Rows(0).Cells
                ' A header column is named after its parent column plus "_JKDGV_Header", so
                ' stripping the suffix finds the parent column. For example, "Kwota_JKDGV_Header"
                ' maps to "Kwota". That column's DataPropertyName is then matched to a configured
                ' alias. Columns with no alias, or a blank one, are skipped entirely, including
                ' for quick search.
                Dim _JKDGV_Kolumna As String = Kolumna_Oddaj_DataColumnName_by_DataName(JKDGV_Header__parentDGV.Columns(Me.Columns(Cell.ColumnIndex).Name.Replace("_JKDGV_Header", "")).DataPropertyName)
                If IsNothing(_JKDGV_Kolumna) Then
                    Continue For
                End If
                If _JKDGV_Kolumna.Trim = "" Then
                    Continue For
                End If

                If Not IsNothing(JKDGV_Header__Filtruj_TextBox) Then
                    If JKDGV_Header__Filtruj_TextBox.Text.Trim <> "" Then


                        'kontrola filtrowania - kolumny wybrane na TS
                        Dim pom_listFiltrowanie As New ArrayList
                        ' The set of quick-search columns is read again for every header cell. It
                        ' comes from a stored setting under "Ustawienia DGV", keyed by the
                        ' top-level control's name and the parent grid's name plus ".Filtrowanie",
                        ' with "" as the default. Entries are separated by "~", and blanks are
                        ' dropped. For example, "Kwota~Nazwa" becomes KWOTA and NAZWA.
                        JKDGV_Header__Filtruj_TextBox_Filtr = Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", Me.TopLevelControl.Name & "." & JKDGV_Header__parentDGV.Name & ".Filtrowanie", "")
                        For Each S In JKDGV_Header__Filtruj_TextBox_Filtr.Split("~")
                            If S.Trim <> "" Then pom_listFiltrowanie.Add(S.ToUpper)
                        Next

                        ' Matching is on upper case, so it ignores case. A column gets a
                        ' quick-search term only when its DataPropertyName is in the list, so an
                        ' empty setting produces no quick-search terms at all.
                        If pom_listFiltrowanie.IndexOf(JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).DataPropertyName.ToUpper) > -1 Then
                            Dim pom_FiltrWartosc As String = ""

                            ' Boolean header cells never receive a quick-search term.
                            If Cell.ValueType.Name = "Boolean" Then

                            Else
                                If JKDGV_Header__parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Int32" Then

                                    ' The search text is normalised for numeric columns: "."
                                    ' becomes ",", spaces are removed, and a leading comma gets a
                                    ' "0" in front. CDbl then parses the text with the current
                                    ' culture, and the result's "," is turned back into "." for
                                    ' the expression. Under a culture with a comma decimal
                                    ' separator, " .5" becomes ",5", then "0,5", then 0.5, then
                                    ' "0.5".
                                    Dim _tekst As String = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace(".", ",").Replace(" ", "")
                                    If _tekst.Trim = "" Then _tekst = "0"

                                    Try
                                        pom_FiltrWartosc = CDbl(IIf(Mid(_tekst, 1, 1) = ",", "0" & _tekst, _tekst)).ToString.Replace(",", ".")

                                        pom_Filtr2 &= IIf(pom_Filtr2.Trim <> "", " or ", "") & " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_FiltrWartosc & "%' ) "

                                    Catch ex As Exception
                                        ' If the text does not parse as a number, oo() is called
                                        ' and this column adds no quick-search term, while the
                                        ' other columns still add theirs.
                                        oo()
                                    End Try

                                Else
                                    ' Single quotes are doubled so that the text stays inside the
                                    ' string literal. For example, O'Brien becomes O''Brien.
                                    pom_FiltrWartosc = JKDGV_Header__Filtruj_TextBox.Text.Trim.Replace("'", "''")
                                    pom_Filtr2 &= IIf(pom_Filtr2.Trim <> "", " or ", "") & " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_FiltrWartosc & "%' ) "

                                End If


                            End If

                        End If

                    End If
                End If

                Dim pom_Value As Boolean = Not IsNothing(Cell.Value) AndAlso Cell.Value.ToString.Trim <> "" Or (IsNothing(Cell.Value) AndAlso Not IsNothing(Cell.Tag) AndAlso (Cell.Tag(0) = Rodzaj_Filtrowania.Puste Or Cell.Tag(0) = Rodzaj_Filtrowania.NiePuste))
                ' A header cell takes part when it holds non-blank text, or when it is empty but
                ' its Tag(0) mode is Puste or NiePuste, since those two modes need no value.
                ' AndAlso binds tighter than Or, so the test reads as (has text) Or (is empty with
                ' one of those modes).
                If Not IsNothing(Cell.Value) AndAlso Cell.Value.ToString.Trim <> "" Or (IsNothing(Cell.Value) AndAlso Not IsNothing(Cell.Tag) AndAlso (Cell.Tag(0) = Rodzaj_Filtrowania.Puste Or Cell.Tag(0) = Rodzaj_Filtrowania.NiePuste)) Then
                    ' " and " is added only after an earlier condition, so the first condition has
                    ' no leading operator.
                    pom_Filtr1 &= IIf(pom_Filtr1.Trim <> "", " and ", "")

                    If Cell.ValueType.Name = "Boolean" Then
                        If IsNothing(Cell.Value) Then
                            ' An empty Boolean cell reaches this line only in Puste or NiePuste
                            ' mode. It is compared with '0' and does not go through the mode
                            ' handling.
                            pom_Filtr1 &= " CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) =  '0' "
                        Else
                            ' A checked cell compares with '1' and an unchecked one with '0'. The
                            ' mode held in Tag is not consulted for Boolean cells.
                            pom_Filtr1 &= " CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) =  " & IIf(Cell.Value, "'1'", "'0'") & " "
                        End If

                    Else
                        Dim pom_FiltrWartosc As String = ""

                        If JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Decimal" Or JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Integer" Or JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name = "Int32" Then

                            ' When the cell value is Nothing, which happens only in Puste or
                            ' NiePuste mode, pom_FiltrWartosc stays "", and those modes do not use
                            ' it.
                            If Not IsNothing(Cell.Value) Then
                                Dim _Cell_Value As String = Cell.Value.ToString.Replace(".", ",").Replace(" ", "").Trim
                                If _Cell_Value.Trim = "" Then _Cell_Value = "0"
                                Try
                                    ' This uses the same normalisation as the quick search. For
                                    ' example, "1 000,25" becomes "1000,25", which becomes
                                    ' "1000.25". Text that fails to parse, such as "abc", falls
                                    ' back to the raw trimmed text with doubled quotes, so the
                                    ' text-matching modes still receive a value.
                                    pom_FiltrWartosc = CDbl(IIf(Mid(_Cell_Value, 1, 1) = ",", "0" & _Cell_Value, _Cell_Value)).ToString.Replace(",", ".")
                                Catch ex As Exception
                                    pom_FiltrWartosc = Cell.Value.ToString.Trim.Replace("'", "''")
                                End Try
                            End If

                            pom_Filtr1 &= Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(Cell, _JKDGV_Kolumna, pom_FiltrWartosc)
                        Else
                            ' Concatenating "" turns Nothing into an empty string, so an empty
                            ' cell in Puste or NiePuste mode does not fail here.
                            pom_FiltrWartosc = (Cell.Value & "").ToString.Replace("'", "''")

                            pom_Filtr1 &= Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(Cell, _JKDGV_Kolumna, pom_FiltrWartosc)
                        End If


                    End If

                End If


            Next

            ' Each header cell condition is joined with "and", and the quick-search terms with
            ' "or", and the two groups with "and", so the quick search narrows what the header
            ' filters leave. For example, "A and B" with "C or D" gives " ( A and B )  and  ( C or
            ' D ) ". The result is empty when neither part has a condition.
            pom_Filtr = IIf(pom_Filtr1.Trim <> "", " ( " & pom_Filtr1.Trim & " ) ", "") & IIf(pom_Filtr2.Trim <> "", (IIf(pom_Filtr1.Trim <> "", " and ", "") & " ( " & pom_Filtr2.Trim & " ) "), "")

            Return pom_Filtr

        End Function

        ''' <summary>
        ''' Turns one header cell into one parenthesised condition, chosen by the mode in Tag(0).
        ''' pom_wartosc must already have its quotes escaped, because it is inserted verbatim. The
        ''' cell is passed ByRef, and a Nothing Tag is replaced by {Zawiera, False, Nothing}, so the
        ''' cell keeps the Zawiera mode afterwards.
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(ByRef pom_cel As DataGridViewCell, _JKDGV_Kolumna As String, pom_wartosc As String) As String

            Dim pom_Filtr As String = ""
            If IsNothing(pom_cel.Tag) Then
                pom_cel.Tag = {Rodzaj_Filtrowania.Zawiera, False, Nothing}
            End If

            Select Case pom_cel.Tag(0)
                Case Rodzaj_Filtrowania.Rowne
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) = '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.NieRowne
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <> '" & pom_wartosc & "' ) "
                ' JestWieksze and JestMniejsze are inclusive (>=, <=). Numeric columns compare as
                ' numbers; other columns compare the column's text form.
                Case Rodzaj_Filtrowania.JestWieksze
                    pom_Filtr = " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, ">=") & " ) "
                Case Rodzaj_Filtrowania.JestMniejsze
                    pom_Filtr = " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, "<=") & " ) "
                Case Rodzaj_Filtrowania.Puste
                    ' ISNULL maps a null value to '', so both null values and empty strings match.
                    pom_Filtr = " ( ISNULL(CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ), '') like '' ) "
                Case Rodzaj_Filtrowania.NiePuste
                    pom_Filtr = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '' ) ) "
                Case Rodzaj_Filtrowania.Zawiera
                    ' This is a substring match. Wildcard characters typed into the value are not
                    ' escaped, so they keep their wildcard meaning.
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.NieZawiera
                    pom_Filtr = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) ) "
                Case Rodzaj_Filtrowania.ZaczynaSieOd
                    ' This is a prefix match: the value must start the column's text.
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.KonczySieNa
                    ' This is a suffix match: the value must end the column's text.
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "' ) "
                ' Any unrecognised mode behaves like Zawiera.
                Case Else
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
            End Select
            Return pom_Filtr

        End Function

        ''' <summary>
        ''' For a column whose value type is one of the listed numeric names, a value that parses
        ''' with the invariant culture (dot as the decimal mark) gives a bare numeric comparison.
        ''' For example, "12.5" with "&gt;=" gives "[Kwota] &gt;= 12.5". Every other case compares
        ''' text, which orders characters rather than numbers, so "9" counts as greater than "10".
        ''' </summary>
        Private Function Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna As String, pom_wartosc As String, pom_operator As String) As String
            Select Case JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "[" & _JKDGV_Kolumna & "] " & pom_operator & " " & pom_wartosc
            End Select
            Return "CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) " & pom_operator & " '" & pom_wartosc & "'"
        End Function

        ''' <summary>
        ''' Builds the same expressions as the non-date version above, keyed on the same Tag(0)
        ''' mode, except that JestWieksze and JestMniejsze compare in time order when pom_wartosc
        ''' parses as a date.
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable_DateTime(ByRef pom_cel As DataGridViewCell, _JKDGV_Kolumna As String, pom_wartosc As String) As String

            Dim pom_Filtr As String = ""
            If IsNothing(pom_cel.Tag) Then
                pom_cel.Tag = {Rodzaj_Filtrowania.Zawiera, False, Nothing}
            End If

            Select Case pom_cel.Tag(0)
                Case Rodzaj_Filtrowania.Rowne
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) = '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.NieRowne
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <> '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.JestWieksze
                    Dim pom_data As Date
                    If Date.TryParse(pom_wartosc, pom_data) Then
                        ' Date.TryParse reads the input with the current culture. The parsed value
                        ' is then written as a # literal in invariant MM/dd/yyyy HH:mm:ss form,
                        ' with the month first whatever the user's culture. Text that does not
                        ' parse falls back to a text comparison.
                        pom_Filtr = " ( [" & _JKDGV_Kolumna & "] >= #" & pom_data.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# ) "
                    Else
                        pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) >= '" & pom_wartosc & "' ) "
                    End If
                Case Rodzaj_Filtrowania.JestMniejsze
                    Dim pom_data As Date
                    If Date.TryParse(pom_wartosc, pom_data) Then
                        pom_Filtr = " ( [" & _JKDGV_Kolumna & "] <= #" & pom_data.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# ) "
                    Else
                        pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <= '" & pom_wartosc & "' ) "
                    End If
                Case Rodzaj_Filtrowania.Puste
                    pom_Filtr = " ( ISNULL(CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ), '') like '' ) "
                Case Rodzaj_Filtrowania.NiePuste
                    pom_Filtr = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '' ) ) "
                Case Rodzaj_Filtrowania.Zawiera
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.NieZawiera
                    pom_Filtr = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) ) "
                Case Rodzaj_Filtrowania.ZaczynaSieOd
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.KonczySieNa
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "' ) "
                Case Else
                    pom_Filtr = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
            End Select
            Return pom_Filtr

        End Function


#End Region

#Region "Funkcje"
        ''' <summary>
        ''' Matching ignores case and compares the alias (trimmed, commas removed, upper case) with
        ''' the data name (trimmed, upper case). The alias is returned exactly as stored, so "
        ''' Kwota," matches "kwota" and returns " Kwota,". With duplicate aliases, List.Find returns
        ''' the first match.
        ''' </summary>
        Private Function Kolumna_Oddaj_DataColumnName_by_DataName(_DataName As String) As String
            Dim pom_wynik As String = Nothing

            pom_wynik = JKDGV_Header__Kolumny.Kolumny.Find(Function(p)
                                                               Return p.SQL_DataColumn_Alias.Trim.Replace(",", "").ToUpper = _DataName.Trim.ToUpper
                                                           End Function).SQL_DataColumn_Alias

            Return pom_wynik

        End Function

#End Region
#Region "ParentDGVWydarzenia"
        ''' <summary>
        ''' Shortcuts act only while the parent grid is not editing a cell, so keys reach the cell
        ''' editor during editing. Each shortcut fires the matching header menu item through
        ''' PerformClick. The Ctrl+Delete and Ctrl+Insert tests come before the plain Delete and
        ''' Insert tests, because the plain tests look only at KeyCode and would otherwise also
        ''' catch the Ctrl combinations.
        ''' </summary>
        Private Sub JKDGV_Header_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles JKDGV_Header__parentDGV.PreviewKeyDown
            If JKDGV_Header__parentDGV.IsCurrentCellInEditMode Then

            Else
                If e.Control AndAlso e.KeyCode = Keys.A Then
                    Header_TSMI_Cells_ZaznaczAll.PerformClick()

                ElseIf e.Control AndAlso e.KeyCode = Keys.R Then
                    Header_TSMI_Cells_OdwrocZaznaczenie.PerformClick()

                ElseIf e.Control AndAlso e.KeyCode = Keys.O Then
                    Header_TSMI_Cells_OdznaczAll.PerformClick()

                ElseIf e.Control AndAlso e.KeyCode = Keys.Delete Then
                    Header_TSMI_Cells_UsunZaznaczone.PerformClick()

                ElseIf e.KeyCode = Keys.Delete Then
                    Header_TSMI_Cells_Usun.PerformClick()

                ElseIf e.Control AndAlso e.KeyCode = Keys.Insert Then
                    Header_TSMI_Cells_DodajKopie.PerformClick()
                ElseIf e.KeyCode = Keys.Insert Then
                    Header_TSMI_Cells_Dodaj.PerformClick()

                ElseIf e.KeyCode = Keys.F5 Then
                    Header_TSMI_Cells_Odswiez.PerformClick()

                End If
            End If
        End Sub

        Private Sub DGV_Kolumny_KeyDown(sender As Object, e As KeyEventArgs) Handles JKDGV_Header__parentDGV.KeyDown

        End Sub
#End Region


        Protected Friend Delegate Sub SumujEventHandler()

        Protected Friend Delegate Sub Zapamietaj_Zaznaczone_WierszeEventHandler()

        Protected Friend Delegate Sub Zaznacz_Zapamietane_WierszeEventHandler()


#Region "Menu"

#End Region
    End Class

End Class
