' Drives the painting and behaviour of the wrapped grid `_LocalDGV`. It stores the edit-on-grid
' checkbox in the registry. It builds the SQL select list of columns, ordered by grid display
' index. It repositions embedded sub-grid controls and sets each cell's wrap mode. It colours cell
' text from condition expressions. Each condition is evaluated against `dtJednegoWiersza`, a
' one-row copy of the bound row that is shared by every cell and both colouring passes. The scroll
' handler shows or hides the sub-grids, and row pre-paint keeps each row at least as tall as the
' row template.
Imports System.Data.SqlClient
Imports FenmeRia.Module_JK_Funkcje

Partial Public Class JKDGV_Class
    Inherits UserControl

    ''' <summary>
    ''' The setting is saved under a key made from the top-level form name and the grid name, e.g.
    ''' "Form1.dgvMain.DGV_Czy_EditOnGrid", as "1" or "0". Each grid on each form therefore keeps
    ''' its own value. The registry write happens before the checkbox image and the in-memory flag
    ''' are updated.
    ''' </summary>
    Private Sub _Czy_EditOnGrid_CheckedChanged(sender As Object, e As EventArgs) Handles _Czy_EditOnGrid.CheckedChanged
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".DGV_Czy_EditOnGrid", IIf(_Czy_EditOnGrid.Checked, "1", "0"), False)
        If _Czy_EditOnGrid.Checked Then
            _Czy_EditOnGrid.Image = My.Resources.CheckBox_Checked_16x16
        Else
            _Czy_EditOnGrid.Image = My.Resources.CheckBox_UnChecked_16x16
        End If

        ' The property is updated last, so it follows the checkbox state that was just written to
        ' the registry.
        DGV_Czy_EditOnGrid = _Czy_EditOnGrid.Checked
    End Sub
    Private Property DGV_Czy_EditOnGrid As Boolean
        Get
            Return _DGV_Czy_EditOnGrid
        End Get
        Set(value As Boolean)
            _DGV_Czy_EditOnGrid = value
        End Set
    End Property

    ''' <summary>
    ''' These toolbar controls are declared WithEvents so that Handles clauses in this class bind to
    ''' them. Assigning a new instance to one of these fields moves its handlers to the new control.
    ''' </summary>
    Protected Friend WithEvents _Filtruj_TextBox As TextBox
    Protected Friend WithEvents _Odswiez_Button As Button
    Protected Friend WithEvents _Filtruj_Button As Button
    Protected Friend WithEvents _Filtruj_Button_Kasuj As Button
    Protected Friend WithEvents _Filtruj_CheckBox_Autoszukanie As CheckBox
    Protected Friend WithEvents _Czy_EditOnGrid As CheckBox
    Protected Friend WithEvents _Kasuj_Button As Button
    Protected Friend WithEvents _Dodaj_Button As Button
    Protected Friend WithEvents _Kasuj_Zaznaczone_Button As Button
    Protected Friend WithEvents _Duplikuj_Button As Button
    Protected Friend WithEvents _Edytuj_Button As Button

    ''' <summary>
    ''' The property is Shared, so its backing field is shared as well. Setting it on one grid
    ''' changes the flag for every JKDGV_Class instance in the process.
    ''' </summary>
    Protected Friend Shared Property Wstrzymaj_Sumowanie_JKDGV_Class As Boolean
        Get
            Return _Wstrzymaj_Sumowanie
        End Get
        Set(value As Boolean)
            _Wstrzymaj_Sumowanie = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily fills the alias list by building the select list with both special columns included.
    ''' If `_Kolumny_New` is Nothing or has no columns, the list stays empty and it is rebuilt on
    ''' every call.
    ''' </summary>
    Private Function Lista_Kolumn_Do_Pokazania() As List(Of String)
        If _Lista_Kolumn_Do_Pokazania.Count = 0 Then
            Kolumny_Do_Pokazania(False, False)
        End If

        Return _Lista_Kolumn_Do_Pokazania
    End Function

    ''' <summary>
    ''' Returns a comma-separated SQL select list and refills `_Lista_Kolumn_Do_Pokazania` with the
    ''' upper-cased aliases in the same order. Each column becomes a sortable string of the form
    ''' "displayIndex~selectPart~alias". When `_Kolumny_New` is Nothing, the result is "" and the
    ''' list is empty.
    ''' </summary>
    Public Function Kolumny_Do_Pokazania(_bez_Column_ID_AutoIncrement As Boolean, _Bez_Column_CheckBox As Boolean) As String
        Dim _tekst As String = ""
        _Lista_Kolumn_Do_Pokazania = New List(Of String)
        If Not IsNothing(_Kolumny_New) Then
            Dim alKolumn As New ArrayList
            For Each _Kolumna In _Kolumny_New.Kolumny
                ' Setting the flags drops the special aliases "Column_ID_AutoIncrement" and
                ' "Column_CheckBox" from both the text and the list.
                If (_bez_Column_ID_AutoIncrement And _Kolumna.SQL_DataColumn_Alias = "Column_ID_AutoIncrement") Or
                    (_Bez_Column_CheckBox And _Kolumna.SQL_DataColumn_Alias = "Column_CheckBox") Then
                    Continue For
                End If
                Dim iDisplayIndex As Integer = Kolumna_Oddaj_DisplayIndex(_LocalDGV, _Kolumna.SQL_DataColumn_Alias)
                ' No "as" clause is added when the alias is missing or blank, or when it equals
                ' the select expression. For example, select "Nazwa" with alias "Nazwa" gives
                ' "(Nazwa)". Select "a.Nazwa" with alias "Towar" gives "(a.Nazwa) as [Towar] ".
                If IsNothing(_Kolumna.SQL_DataColumn_Alias) OrElse _Kolumna.SQL_DataColumn_Alias.Trim = "" Or _Kolumna.SQL_DataColumn_Select = _Kolumna.SQL_DataColumn_Alias Then
                    ' The display index is zero-padded to three digits so that the string sort
                    ' below orders by number. For example, 2 becomes "002" and 10 becomes "010",
                    ' so "002" sorts before "010".
                    alKolumn.Add(Format(iDisplayIndex, "000") & "~" & "(" & _Kolumna.SQL_DataColumn_Select & ")" & "~" & _Kolumna.SQL_DataColumn_Alias)
                Else
                    alKolumn.Add(Format(iDisplayIndex, "000") & "~" & "(" & _Kolumna.SQL_DataColumn_Select & ") as [" & _Kolumna.SQL_DataColumn_Alias & "] " & "~" & _Kolumna.SQL_DataColumn_Alias)
                End If
            Next
            ' This is an ascending string sort. The loop below walks it backwards, so the column
            ' with the highest display index comes first in both the text and the list.
            alKolumn.Sort()
            For i As Integer = alKolumn.Count - 1 To 0 Step -1
                If _tekst.Trim <> "" Then
                    _tekst &= " , "
                End If
                ' Field 1 of the entry is the SQL fragment and field 2 is the alias. A "~" inside
                ' either value would move these fields.
                _tekst &= alKolumn(i).ToString.Split("~")(1)
                _Lista_Kolumn_Do_Pokazania.Add(alKolumn(i).ToString.Split("~")(2).ToUpper)
            Next
        End If

        Return _tekst

    End Function

    Private Sub _LocalDGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles _LocalDGV.CellBeginEdit

    End Sub

    ''' <summary>
    ''' A schema-only copy of the bound table, used as a scratch table that holds one row at a time
    ''' for evaluating colour conditions. It is shared by all cells and is cleared and refilled on
    ''' every use.
    ''' </summary>
    Private WithEvents dtJednegoWiersza As DataTable ' ✅ DOBRA - tylko struktura

    ''' <summary>
    ''' Clones the schema only the first time it is called with a non-null row. Later calls leave
    ''' the existing clone as it is, even when the row comes from a different table. If the row is
    ''' Nothing, the table stays Nothing and the next use throws inside the callers' Try blocks.
    ''' </summary>
    Private Sub InicjalizujTabeleWiersza(oryginalnyWiersz As DataRow)
        If dtJednegoWiersza Is Nothing Then
            If oryginalnyWiersz IsNot Nothing Then
                dtJednegoWiersza = oryginalnyWiersz.Table.Clone() ' ✅ Kopiuje schemat
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once per painted cell. First it lays out every sub-grid control. Then, for data cells
    ''' of known, non-image columns, it sets the wrap mode and applies two passes of conditional
    ''' font colouring. The second pass runs after the first, so it overrides the first pass's
    ''' colour, font and tooltip.
    ''' </summary>
    Private Sub _LocalDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles _LocalDGV.CellPainting
        For Each _Kolumna As DataGridViewColumn In _LocalDGV.Columns
            'Rozwiazania tymczasowe.
            If TypeOf _Kolumna.CellTemplate Is JK_DGV_SubDGV_Cell Then
                For Each _Wiersz As DataGridViewRow In _LocalDGV.Rows
                    ' Sub-grid controls are found by the name "SubDGV_{rowIndex}_{columnIndex}"
                    ' among the grid's direct child controls. Rows with no such control are
                    ' skipped. This scans every column and row on every cell paint.
                    Dim _DGV_Control_SubDGV As Control() = _LocalDGV.Controls.Find("SubDGV_" & _Wiersz.Index & "_" & _Kolumna.Index, False)
                    If _DGV_Control_SubDGV.Length > 0 Then
                        If _Wiersz.Displayed Then
                            ' The control is sized one pixel smaller than the cell, e.g. a 100x22
                            ' cell gives a 99x21 control, which leaves the grid line visible.
                            Dim _rect As Rectangle = _LocalDGV.GetCellDisplayRectangle(_Kolumna.Index, _Wiersz.Index, True)
                            _DGV_Control_SubDGV(0).Left = _rect.X
                            _DGV_Control_SubDGV(0).Top = _rect.Y
                            _DGV_Control_SubDGV(0).Width = _rect.Width - 1
                            _DGV_Control_SubDGV(0).Height = _rect.Height - 1

                        Else
                            ' Painting only hides controls of rows that are not displayed.
                            ' `_LocalDGV_Scroll` is what sets Visible back from Displayed.
                            _DGV_Control_SubDGV(0).Visible = False
                        End If

                    End If

                Next
            End If

        Next

        ' Header cells (index -1) carry no row to colour.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Exit Sub
        'Rozwiazanie tymczasowe.
        If _Kolumny_New.ContainsKey(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper) = True Then
            ' Grid column names are looked up upper-cased, the same form in which
            ' `Kolumny_Do_Pokazania` stores aliases.
            Dim _Kolumna As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper)

            If _Kolumna.SQL_DataColumn_Typ_Danych = Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Image Then
                Exit Sub
            End If
            ' The column's configured wrap setting. It is used when automatic row height is on, or
            ' when the text fits the cell.
            Dim _WrapMode As Object = IIf(_Kolumna.DGV_WrapMode, DataGridViewTriState.[True], DataGridViewTriState.[False])

            ' With automatic row height off, rows keep a fixed height. The text is measured at the
            ' cell width, and if its wrapped height exceeds the cell, wrapping is turned off for
            ' this paint. For example, text measuring 34 px tall in a 22 px cell is drawn
            ' unwrapped, while text measuring 15 px tall uses the column's setting.
            If Not _Header.Header_TSMI_AutomatycznaWysokoscWierszy.Checked Then
                Dim sf As New StringFormat

                sf.Alignment = StringAlignment.Far
                sf.LineAlignment = StringAlignment.Far
                sf.FormatFlags = StringFormatFlags.LineLimit
                ' `MeasureString` limits the layout to the cell width, so the returned height is
                ' the wrapped height of the formatted value.
                Dim _Szerokosc_Wiersza = e.Graphics.MeasureString(e.FormattedValue, e.CellStyle.Font, e.CellBounds.Size.Width, sf)
                sf.Dispose()

                If _Szerokosc_Wiersza.Height > e.CellBounds.Height Then
                    If e.CellStyle.WrapMode <> DataGridViewTriState.False Then
                        e.CellStyle.WrapMode = DataGridViewTriState.False
                    End If

                ElseIf _Szerokosc_Wiersza.Height <= e.CellBounds.Height Then

                    If e.CellStyle.WrapMode <> _WrapMode Then
                        e.CellStyle.WrapMode = _WrapMode
                    End If
                Else

                    If e.CellStyle.WrapMode <> DataGridViewTriState.False Then
                        e.CellStyle.WrapMode = DataGridViewTriState.False
                    End If
                End If

            Else
                If e.CellStyle.WrapMode <> _WrapMode Then
                    e.CellStyle.WrapMode = _WrapMode
                End If

            End If

            ' Conditions are stored as "Color^Expression[^FontStyle[^ToolTip]]" entries separated
            ' by "~". For example, "Red^@@ = 'X'^Bold^Marked" colours a cell red and bold, with
            ' the tooltip "Marked", when its text is X. Entries whose colour name is not a known
            ' colour are skipped. Each matching entry overwrites the style set by earlier ones.
            If Not IsNothing(_Kolumna.DGV_Display_Font_Color_Warunek) AndAlso _Kolumna.DGV_Display_Font_Color_Warunek.Trim <> "" Then
                For Each _Warunek_Kolor As String In _Kolumna.DGV_Display_Font_Color_Warunek.Split("~")
                    Dim _Kolory_Warunki As String() = _Warunek_Kolor.Split("^")
                    Dim _Kolor As Color = Color.FromName(_Kolory_Warunki(0))
                    If _Kolor.IsKnownColor Then
                        Dim _Warunek As String = _Kolory_Warunki(1)
                        ' This uses e.Value, the raw cell value, not the formatted one. It is read
                        ' before the Try, so a failure here is not caught.
                        Dim _Kolor_Pola As String = e.Value.ToString.Trim
                        Dim _Pokoloruj_Wiersz As Boolean = False
                        Try
                            Dim _Wynik_Evaluacji As Object = Nothing

                            ' Assumes the bound item is a DataRowView. The call is late-bound, and
                            ' any failure falls into the Catch, which leaves the cell uncoloured.
                            Dim dr As DataRow = _LocalDGV.Rows(e.RowIndex).DataBoundItem.Row

                            ' Inicjalizuj TYLKO RAZ jeśli trzeba
                            InicjalizujTabeleWiersza(dr)

                            ' ✅ CZYŚĆ PRZED KAŻDYM UŻYCIEM!
                            dtJednegoWiersza.Rows.Clear()

                            ' ✅ Import aktualnego wiersza
                            dtJednegoWiersza.ImportRow(dr)

                            Dim _Expression As String = _Warunek
                            ' "@@" is replaced with the cell's own text as a quoted literal for
                            ' the DataTable expression syntax, with single quotes doubled. For
                            ' example, O'Brien becomes 'O''Brien'. When the text has several
                            ' non-empty lines, the second line is used. Empty text becomes ''.
                            If InStr(_Expression, "@@") > 0 Then
                                'Jesli zawiera parametr to podstaw tam nazwe kolumny
                                Dim _Parametr_Wartosc As String = ""

                                If _Kolor_Pola.Trim <> "" Then
                                    Dim i1Wiersze As String() = JK_Split(_Kolor_Pola, vbNewLine, StringSplitOptions.RemoveEmptyEntries)
                                    If i1Wiersze.Length = 1 Then
                                        _Parametr_Wartosc = "'" & i1Wiersze(0).Replace("'", "''") & "'"
                                    Else
                                        _Parametr_Wartosc = "'" & i1Wiersze(1).Replace("'", "''") & "'"
                                    End If
                                Else
                                    _Parametr_Wartosc = "''"
                                End If


                                '                            Operators .. = ^ *, /, %, +, -, <, >, <=, >=, <>
                                '                            Character \ - Used to escape characters ['*',']','%'] in like clause.
                                '.function[arguments]
                                '                                                Char(value) Integer expression representing a Unicode character code, not nullable
                                'IsNull(checkExpression,replacementValue) Returns the first non-null value.
                                'Convert(expression, typeName) Converts value to typeName.
                                'Len(string) Returns the length of string.
                                'Iif(expr,truepart,falsepart) Immediate if. If the expr is true, then it returns the truepart; otherwise, it returns the falsepart.
                                _Expression = _Warunek.Replace("@@", _Parametr_Wartosc)
                                ' The substituted expression is evaluated by `DataTable.Compute`
                                ' against the one-row scratch table. Any exception makes the
                                ' condition false.
                                _Wynik_Evaluacji = dtJednegoWiersza.Compute(_Expression, Nothing)
                            Else
                                ' Sprawdz czy nie Istnieje
                                If Not dtJednegoWiersza.Columns.Contains("exp_" & e.ColumnIndex) Then
                                    ' Expressions without "@@" go through a temporary computed
                                    ' column named after the grid column index. Its value for row
                                    ' 0 is read, and then the column is removed so that the schema
                                    ' matches the clone again for the next condition.
                                    Dim NewColumn As New DataColumn() With {
                                            .ColumnName = "exp_" & e.ColumnIndex,
                                            .Expression = _Warunek  ' <-- Ustawiamy wyrażenie
                                        }
                                    dtJednegoWiersza.Columns.Add(NewColumn)
                                End If
                                _Wynik_Evaluacji = dtJednegoWiersza.Rows(0)("exp_" & e.ColumnIndex)
                                dtJednegoWiersza.Columns.Remove("exp_" & e.ColumnIndex)
                            End If

                            ' The result is true for Boolean True, for the exact string "True", or
                            ' for any other value that converts to the integer 1. For example,
                            ' "Iif(Ilosc > 0, 1, 0)" colours the cell when Ilosc is positive.
                            ' Nothing, DBNull and other values mean no colouring.
                            If _Wynik_Evaluacji IsNot Nothing AndAlso Not IsDBNull(_Wynik_Evaluacji) Then
                                If TypeOf _Wynik_Evaluacji Is Boolean Then
                                    _Pokoloruj_Wiersz = CBool(_Wynik_Evaluacji)
                                Else
                                    If TypeOf _Wynik_Evaluacji Is String Then
                                        _Pokoloruj_Wiersz = (_Wynik_Evaluacji = "True")
                                    Else
                                        _Pokoloruj_Wiersz = (Convert.ToInt32(_Wynik_Evaluacji) = 1)
                                    End If

                                End If

                            End If

                        Catch ex As Exception
                            _Pokoloruj_Wiersz = False
                        End Try
                        If _Pokoloruj_Wiersz Then
                            e.CellStyle.ForeColor = _Kolor
                            e.CellStyle.SelectionForeColor = _Kolor
                            If _Kolory_Warunki.Length > 2 Then
                                ' The third field is parsed case-insensitively as FontStyle, so
                                ' "bold" or "Bold, Italic" are accepted. A bad name throws here,
                                ' outside the Try.
                                Dim fsStyl As FontStyle = [Enum].Parse(GetType(FontStyle), _Kolory_Warunki(2), True)
                                e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, fsStyl)
                            End If
                            If _Kolory_Warunki.Length > 3 Then
                                ' The fourth field becomes the cell tooltip. Appending "" turns a
                                ' Nothing field into an empty string.
                                _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = _Kolory_Warunki(3) & ""
                            End If


                        End If

                    End If



                Next
            End If

            ' This second pass uses typed condition objects in place of the packed string. It
            ' evaluates them with the same "@@" substitution, computed-column step and result
            ' rules as the first pass.
            If Not IsNothing(_Kolumna.Warunki_Kolorowanie_Cel) Then
                If _Kolumna.Warunki_Kolorowanie_Cel.Count > 0 Then
                    Dim _Tekst_Pola As String = e.Value.ToString.Trim
                    Dim _Pokoloruj_Pole As Boolean = False
                    Dim _Expression As Object = Nothing
                    Dim _Parametr_Wartosc As String = ""
                    Dim _Styl As FontStyle
                    ' The tooltip is cleared before the loop. A tooltip set by the first pass is
                    ' therefore lost unless a condition in this pass matches.
                    _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = ""
                    For Each _Warunek As Warunki_Kolorowanie_Cel_Class In _Kolumna.Warunki_Kolorowanie_Cel

                        ' A condition whose colour name is not a known colour is skipped entirely,
                        ' and its font flags are not applied.
                        Dim _Kolor As Color = Color.FromName(_Warunek.Kolor_Czcionki_Pola)
                        If Not _Kolor.IsKnownColor Then Continue For

                        Dim _Warunek_Str As String = _Warunek.Warunek
                        _Pokoloruj_Pole = False

                        Try

                            _Expression = Nothing

                            Dim dr As DataRow = _LocalDGV.Rows(e.RowIndex).DataBoundItem.Row

                            ' Inicjalizuj TYLKO RAZ jeśli trzeba
                            InicjalizujTabeleWiersza(dr)

                            ' ✅ CZYŚĆ PRZED KAŻDYM UŻYCIEM!
                            dtJednegoWiersza.Rows.Clear()

                            ' ✅ Import aktualnego wiersza
                            dtJednegoWiersza.ImportRow(dr)

                            Dim _Expression_Str As String = _Warunek_Str
                            If InStr(_Expression_Str, "@@") > 0 Then
                                'Jesli zawiera parametr to podstaw tam nazwe kolumny
                                _Parametr_Wartosc = ""

                                If _Tekst_Pola.Trim <> "" Then
                                    Dim i1Wiersze As String() = JK_Split(_Tekst_Pola, vbNewLine, StringSplitOptions.RemoveEmptyEntries)
                                    If i1Wiersze.Length = 1 Then
                                        _Parametr_Wartosc = "'" & i1Wiersze(0).Replace("'", "''") & "'"
                                    Else
                                        _Parametr_Wartosc = "'" & i1Wiersze(1).Replace("'", "''") & "'"
                                    End If
                                Else
                                    _Parametr_Wartosc = "''"
                                End If


                                '                            Operators .. = ^ *, /, %, +, -, <, >, <=, >=, <>
                                '                            Character \ - Used to escape characters ['*',']','%'] in like clause.
                                '.function[arguments]
                                '                                                Char(value) Integer expression representing a Unicode character code, not nullable
                                'IsNull(checkExpression,replacementValue) Returns the first non-null value.
                                'Convert(expression, typeName) Converts value to typeName.
                                'Len(string) Returns the length of string.
                                'Iif(expr,truepart,falsepart) Immediate if. If the expr is true, then it returns the truepart; otherwise, it returns the falsepart.
                                _Expression_Str = _Warunek_Str.Replace("@@", _Parametr_Wartosc)
                                _Expression = dtJednegoWiersza.Compute(_Expression_Str, Nothing)
                            Else
                                ' Sprawdz czy nie Istnieje
                                If Not dtJednegoWiersza.Columns.Contains("exp_" & e.ColumnIndex) Then
                                    Dim NewColumn As New DataColumn() With {
                                            .ColumnName = "exp_" & e.ColumnIndex,
                                            .Expression = _Warunek_Str  ' <-- Ustawiamy wyrażenie
                                        }
                                    dtJednegoWiersza.Columns.Add(NewColumn)
                                End If
                                _Expression = dtJednegoWiersza.Rows(0)("exp_" & e.ColumnIndex)
                                dtJednegoWiersza.Columns.Remove("exp_" & e.ColumnIndex)
                            End If

                            If _Expression IsNot Nothing AndAlso Not IsDBNull(_Expression) Then
                                If TypeOf _Expression Is Boolean Then
                                    _Pokoloruj_Pole = CBool(_Expression)
                                Else
                                    If TypeOf _Expression Is String Then
                                        _Pokoloruj_Pole = (_Expression = "True")
                                    Else
                                        _Pokoloruj_Pole = (Convert.ToInt32(_Expression) = 1)
                                    End If

                                End If
                            End If

                        Catch ex As Exception
                            _Pokoloruj_Pole = False
                        End Try

                        If _Pokoloruj_Pole Then
                            e.CellStyle.ForeColor = _Kolor
                            e.CellStyle.SelectionForeColor = _Kolor
                            ' `_Styl` is declared outside the loop and never reset. Font flags
                            ' from every matching condition accumulate, while colour and tooltip
                            ' come from the last match. For example, a Bold match followed by an
                            ' Italic match draws the text bold italic.
                            If _Warunek.Styl_Czcionki_Pogrubienie Then _Styl = _Styl Or FontStyle.Bold
                            If _Warunek.Styl_Czcionki_Kursywa Then _Styl = _Styl Or FontStyle.Italic
                            If _Warunek.Styl_Czcionki_Podkreslenie Then _Styl = _Styl Or FontStyle.Underline
                            If _Warunek.Styl_Czcionki_Przekreslenie Then _Styl = _Styl Or FontStyle.Strikeout
                            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, _Styl)
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = _Warunek.Cell_ToolTipText & ""
                        End If

                    Next
                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Sets each sub-grid control's visibility to whether its row is displayed. This is the
    ''' counterpart to the painting handler, which only positions controls and hides them.
    ''' </summary>
    Private Sub _LocalDGV_Scroll(sender As Object, e As ScrollEventArgs) Handles _LocalDGV.Scroll
        For Each _Kolumna As DataGridViewColumn In _LocalDGV.Columns
            'Rozwiazania tymczasowe.
            If TypeOf _Kolumna.CellTemplate Is JK_DGV_SubDGV_Cell Then
                For Each _Wiersz As DataGridViewRow In _LocalDGV.Rows
                    Dim _DGV_Control_SubDGV As Control() = _LocalDGV.Controls.Find("SubDGV_" & _Wiersz.Index & "_" & _Kolumna.Index, False)
                    If _DGV_Control_SubDGV.Length > 0 Then
                        _DGV_Control_SubDGV(0).Visible = _Wiersz.Displayed
                    End If

                Next
            End If

        Next
    End Sub

    ''' <summary>
    ''' With automatic row height off, every row about to be painted is raised to at least the row
    ''' template height. Rows that are already taller keep their height.
    ''' </summary>
    Private Sub _LocalDGV_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles _LocalDGV.RowPrePaint
        If Not IsNothing(_Header) Then

            If _Header.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False Then
                If _LocalDGV.Rows(e.RowIndex).Height < _LocalDGV.RowTemplate.Height Then
                    _LocalDGV.Rows(e.RowIndex).Height = _LocalDGV.RowTemplate.Height
                End If

            End If


        End If

    End Sub
    Private Sub DostosujOstatniWiersz()

    End Sub
End Class
