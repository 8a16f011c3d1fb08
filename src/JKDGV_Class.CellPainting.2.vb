' Handles the grid's painting and layout. For each painted cell it positions the embedded sub-grid
' controls, chooses word wrap from the measured text height, and sets the font colour and style by
' evaluating DataColumn expressions against a one-row copy of the bound DataRow. The Scroll
' handler shows or hides those sub-grid controls, and RowPrePaint keeps a minimum row height while
' the header's automatic-height option is off. The file also builds the ordered SELECT column
' list, stores the edit-on-grid checkbox state, and enables or disables the action buttons on
' selection change. dtJednegoWiersza is shared by every paint call, and its cached expression
' columns live on it.
Imports System.Data.SqlClient
Imports System.Drawing.Font
Imports System.Drawing.FontFamily
Imports FenmeRia.JKDGV_Class.Kolumny_Class.Kolumna_Class
Imports FenmeRia.Module_JK_Funkcje

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    Protected Friend Property _Footer As JKDGV_Footer
    ''' <summary>
    ''' CellPainting and RowPrePaint read the automatic-row-height menu item from this header to
    ''' decide wrapping and minimum row height.
    ''' </summary>
    Protected Friend Property _Header As JKDGV_Header


#Region "CheckBox z gora"
    Private Sub _Czy_EditOnGrid_CheckedChanged(sender As Object, e As EventArgs) Handles _Czy_EditOnGrid.CheckedChanged

        ' The setting is stored as "1" or "0" under a key made of the top-level control's name,
        ' the grid's name and a fixed suffix. The grid must therefore already sit inside a
        ' top-level control when the checkbox changes.
        JK_Rejestry.Rejestr_ZapiszPath("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".DGV_Czy_EditOnGrid", IIf(_Czy_EditOnGrid.Checked, "1", "0"), False)

        If _Czy_EditOnGrid.Checked = True Then
            _Czy_EditOnGrid.Image = My.Resources.CheckBox_Checked_16x16
        Else
            _Czy_EditOnGrid.Image = My.Resources.CheckBox_UnChecked_16x16
        End If
        ' The private property below mirrors the checkbox, so the rest of the class reads the flag
        ' without touching the control.
        DGV_Czy_EditOnGrid = _Czy_EditOnGrid.Checked

    End Sub

    Private Property DGV_Czy_EditOnGrid As Boolean

#End Region

#Region "Kolumny pokazywanie ukrywanie"
    Protected Friend Shared Property Wstrzymaj_Sumowanie_JKDGV_Class As Boolean
        Get
            Return _Wstrzymaj_Sumowanie
        End Get
        Set(value As Boolean)
            _Wstrzymaj_Sumowanie = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the list lazily with both exclusions off, the first time it is found empty. If no
    ''' columns exist, the list stays empty and is rebuilt on every call.
    ''' </summary>
    Private Function Lista_Kolumn_Do_Pokazania() As List(Of String)
        If _Lista_Kolumn_Do_Pokazania.Count = 0 Then
            Kolumny_Do_Pokazania(False, False)
        End If
        Return _Lista_Kolumn_Do_Pokazania
    End Function
    ''' <summary>
    ''' Returns a comma-separated SELECT list and, as a side effect, replaces
    ''' _Lista_Kolumn_Do_Pokazania with the upper-cased aliases in the same order. Both flags drop
    ''' the matching technical column from both outputs.
    ''' </summary>
    Public Function Kolumny_Do_Pokazania(_bez_Column_ID_AutoIncrement As Boolean, _Bez_Column_CheckBox As Boolean) As String
        Dim sRet As String = ""

        _Lista_Kolumn_Do_Pokazania = New List(Of String)

        If Not IsNothing(_Kolumny_New) Then
            Dim atablica As New ArrayList

            For Each Kolumna In _Kolumny_New.Kolumny
                ' VB evaluates And before Or, so each flag is paired only with its own alias test.
                If (_bez_Column_ID_AutoIncrement And Kolumna.SQL_DataColumn_Alias = "Column_ID_AutoIncrement" Or _Bez_Column_CheckBox And Kolumna.SQL_DataColumn_Alias = "Column_CheckBox") = True Then Continue For
                Dim DisplayIndex As Integer = Kolumna_Oddaj_DisplayIndex(_LocalDGV, Kolumna.SQL_DataColumn_Alias)
                If IsNothing(Kolumna.SQL_DataColumn_Alias) OrElse Kolumna.SQL_DataColumn_Alias.Trim = "" Or Kolumna.SQL_DataColumn_Select = Kolumna.SQL_DataColumn_Alias Then
                    ' When there is no alias, or the select text equals the alias, no "as [...]"
                    ' clause is added. Each entry is "NNN~(select)~alias", so a plain sort orders
                    ' the entries by display index.
                    atablica.Add(Format(DisplayIndex, "000") & "~" & "(" & Kolumna.SQL_DataColumn_Select & ")~" & Kolumna.SQL_DataColumn_Alias)
                Else
                    ' An aliased column yields an entry like "004~(a.Kod) as [KOD] ~KOD". The text
                    ' between the first two tildes is what lands in the SELECT list.
                    atablica.Add(Format(DisplayIndex, "000") & "~" & "(" & Kolumna.SQL_DataColumn_Select & ")" & " as [" & Kolumna.SQL_DataColumn_Alias & "] ~" & Kolumna.SQL_DataColumn_Alias)
                End If
            Next
            ' The "000" padding makes string order match numeric order for indexes 0–999: "002"
            ' sorts before "010", whereas unpadded "2" would sort after "10".
            atablica.Sort()

            ' Walking backwards emits the entries in descending display-index order. With indexes
            ' 2 and 10, the column at 10 comes first in both the string and the list.
            For i = atablica.Count - 1 To 0 Step -1
                If sRet.Trim <> "" Then sRet &= " , "
                sRet &= atablica(i).ToString.Split("~")(1)
                _Lista_Kolumn_Do_Pokazania.Add(atablica(i).ToString.Split("~")(2).ToUpper)
            Next
        End If
        Return sRet
    End Function

#End Region

#Region "xxxx"
    Private Sub _LocalDGV_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles _LocalDGV.CellBeginEdit

    End Sub
#End Region

#Region "Kolorowanie  i Dostosowanie wysokości"


    ''' <summary>
    ''' Clones only the schema of the first row's table, once. Every later paint reuses this table,
    ''' so all bound rows are expected to share that schema.
    ''' </summary>
    Private Sub InicjalizujTabeleWiersza(oryginalnyWiersz As DataRow)
        If dtJednegoWiersza Is Nothing AndAlso oryginalnyWiersz IsNot Nothing Then
            dtJednegoWiersza = oryginalnyWiersz.Table.Clone()
        End If
    End Sub
    Private Sub _LocalDGV_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles _LocalDGV.CellPainting

        '#Region "Ustawianie wszystkich subDVG w aktulanym widoku z rekordami"
        For Each Column As DataGridViewColumn In _LocalDGV.Columns
            ' Sub-grid controls are found by the name "SubDGV_{row}_{column}". This loop runs on
            ' every cell paint, header cells included, and resizes each displayed one to one pixel
            ' less than its cell's display rectangle.
            If TypeOf Column.CellTemplate Is JK_DGV_SubDGV_Cell Then
                For Each Wiersz As DataGridViewRow In _LocalDGV.Rows
                    Dim _controls As Control() = _LocalDGV.Controls.Find("SubDGV_" & Wiersz.Index & "_" & Column.Index, False)
                    If _controls.Length > 0 Then
                        If Wiersz.Displayed Then
                            Dim _CelDisplayRect As Rectangle = _LocalDGV.GetCellDisplayRectangle(Column.Index, Wiersz.Index, True)
                            _controls(0).Left = _CelDisplayRect.X
                            _controls(0).Top = _CelDisplayRect.Y
                            _controls(0).Width = _CelDisplayRect.Width - 1
                            _controls(0).Height = _CelDisplayRect.Height - 1
                        Else
                            ' Rows scrolled out of view only get their control hidden here. Making
                            ' it visible again is left to the Scroll handler.
                            _controls(0).Visible = False
                        End If
                    End If
                Next
            End If
        Next
        '#End Region

        '#Region "Formatowanie kolorow wiersza i debugowanie"
        If e.ColumnIndex >= 0 AndAlso _Kolumny_New.ContainsKey(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper) Then
            Dim Kolumna As Kolumny_Class.Kolumna_Class
            ' Column settings are looked up by the upper-cased grid column name, which is the same
            ' key style used for _Lista_Kolumn_Do_Pokazania.
            Kolumna = _Kolumny_New.Oddaj_Kolumne(_LocalDGV.Columns(e.ColumnIndex).Name.ToUpper)

            ' Image columns skip both wrapping and colouring.
            If Kolumna.SQL_DataColumn_Typ_Danych <> Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Image Then
                Dim _oDataGridViewTriState As Object

                '#Region "Zawijanie słow"
                _oDataGridViewTriState = IIf(Kolumna.DGV_WrapMode = True, DataGridViewTriState.True, DataGridViewTriState.False)

                ' With automatic row height off, wrapping is switched off whenever the text,
                ' measured at the cell's width, would be taller than the cell. For example, a
                ' 40-pixel measurement in a 22-pixel cell turns wrap off. Otherwise the column's
                ' own DGV_WrapMode applies.
                If _Header.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False Then
                    Dim MySG As New StringFormat
                    MySG.Alignment = StringAlignment.Far
                    MySG.LineAlignment = StringAlignment.Far
                    MySG.FormatFlags = StringFormatFlags.LineLimit

                    Dim requiredSize As SizeF = e.Graphics.MeasureString(e.FormattedValue, e.CellStyle.Font, e.CellBounds.Size.Width, MySG)
                    MySG.Dispose()

                    If requiredSize.Height > e.CellBounds.Height Then
                        If Not e.CellStyle.WrapMode = DataGridViewTriState.False Then
                            e.CellStyle.WrapMode = DataGridViewTriState.False
                        End If
                    ElseIf requiredSize.Height <= e.CellBounds.Height Then
                        If e.CellStyle.WrapMode <> _oDataGridViewTriState Then
                            e.CellStyle.WrapMode = _oDataGridViewTriState
                        End If
                    Else
                        If Not e.CellStyle.WrapMode = DataGridViewTriState.False Then
                            e.CellStyle.WrapMode = DataGridViewTriState.False
                        End If
                    End If
                Else
                    ' With automatic height on, the column's wrap setting always applies, whatever
                    ' the text size.
                    If e.CellStyle.WrapMode <> _oDataGridViewTriState Then
                        e.CellStyle.WrapMode = _oDataGridViewTriState
                    End If
                End If
                '#End Region

                '#Region "Kolorowanie rekordow"

                If Not IsNothing(Kolumna.DGV_Display_Font_Color_Warunek) AndAlso Kolumna.DGV_Display_Font_Color_Warunek.Trim <> "" Then
                    Dim _ColorName As Color
                    ' The condition string has the form "ColorName^expression". A name that
                    ' Color.FromName does not recognise gives a colour that is not a known colour,
                    ' and the whole rule is skipped.
                    _ColorName = Color.FromName(Kolumna.DGV_Display_Font_Color_Warunek.Split("^")(0))
                    If _ColorName.IsKnownColor = True Then
                        Dim _Warunek_Kolorowania As String = Kolumna.DGV_Display_Font_Color_Warunek.Split("^")(1)
                        Dim _Value As String = If(e.Value Is Nothing, "", e.Value.ToString.Trim)
                        Dim wynikWarunku As Boolean = False
                        Try

                            ' The late-bound DataBoundItem.Row expects rows bound to DataRowView.
                            ' Any failure here lands in the Catch and leaves the colour unchanged.
                            Dim zaladowanyWiersz As DataRow = _LocalDGV.Rows(e.RowIndex).DataBoundItem.Row
                            InicjalizujTabeleWiersza(zaladowanyWiersz)
                            ' Clearing before ImportRow keeps exactly one row in the table, so
                            ' Compute and Rows(0) always see the cell's current row.
                            dtJednegoWiersza.Rows.Clear()
                            dtJednegoWiersza.ImportRow(zaladowanyWiersz)

                            Dim _Compute As Object
                            Dim _WarunekX = _Warunek_Kolorowania
                            ' "@@" in the expression stands for the cell's text as a quoted
                            ' literal, with single quotes doubled. For example, A'B becomes
                            ' 'A''B'. A multi-line value uses its second non-empty line, and an
                            ' empty value becomes ''.
                            If InStr(_WarunekX, "@@") > 0 Then
                                Dim wartoscDlaSZUKAJ As String = ""
                                If _Value.Trim <> "" Then

                                    Dim _Rows As String() = JK_Split(_Value, vbCrLf, StringSplitOptions.RemoveEmptyEntries)

                                    If _Rows.Length = 1 Then
                                        wartoscDlaSZUKAJ = "'" & _Rows(0).Replace("'", "''") & "'"
                                    Else
                                        wartoscDlaSZUKAJ = "'" & _Rows(1).Replace("'", "''") & "'"
                                    End If
                                Else
                                    wartoscDlaSZUKAJ = "''"
                                End If
                                _WarunekX = _Warunek_Kolorowania.Replace("@@", wartoscDlaSZUKAJ)
                                _Compute = dtJednegoWiersza.Compute(_WarunekX, Nothing)
                            Else
                                ' Without "@@", the expression becomes a computed column named
                                ' after the grid column index and is added only once. A later
                                ' change to the condition for that index is not picked up while
                                ' the cached table lives.
                                If Not dtJednegoWiersza.Columns.Contains("exp_" & e.ColumnIndex) Then
                                    dtJednegoWiersza.Columns.Add(New DataColumn With {.ColumnName = "exp_" & e.ColumnIndex, .Expression = _Warunek_Kolorowania})
                                End If
                                _Compute = dtJednegoWiersza.Rows(0)("exp_" & e.ColumnIndex)
                            End If

                            ' The result is read as a Boolean directly, as the string "True", or
                            ' as an integer equal to 1. Null or DBNull counts as false.
                            If _Compute IsNot Nothing AndAlso Not IsDBNull(_Compute) Then
                                If TypeOf _Compute Is Boolean Then
                                    ' Jeśli DataTable.Compute zwróci czystego Boolean (może się zdarzyć przy niektórych wyrażeniach)
                                    wynikWarunku = CBool(_Compute)
                                ElseIf TypeOf _Compute Is String Then
                                    ' Standardowy przypadek: DataTable.Compute zwraca String "True" lub "False"
                                    wynikWarunku = (_Compute = "True")
                                Else
                                    ' Przypadek fallback, jeśli zwróci to coś innego (np. liczbę 1/0), bezpiecznie konwertujemy na Boolean
                                    wynikWarunku = (Convert.ToInt32(_Compute) = 1)
                                End If
                            Else
                                wynikWarunku = False
                            End If

                        Catch ex As Exception
                            ' Obsługa błędu w przypadku złego formatu danych
                            wynikWarunku = False
                        End Try

                        ' Właściwe ustawianie koloru czcionki na podstawie wyniku warunku
                        If wynikWarunku = True Then
                            ' Only the colour changes here. A false result leaves the style
                            ' untouched.
                            e.CellStyle.ForeColor = _ColorName
                        End If
                    End If
                End If
                ' Each rule in the list is evaluated on its own, in list order. A later matching
                ' rule overwrites the colour and font set by an earlier one, including the colour
                ' from the single-condition block above.
                If Not IsNothing(Kolumna.Warunki_Kolorowanie_Cel) AndAlso Kolumna.Warunki_Kolorowanie_Cel.Count > 0 Then
                    For Each item As Kolumny_Class.Kolumna_Class.Warunki_Kolorowanie_Cel_Class In Kolumna.Warunki_Kolorowanie_Cel
                        Dim _ColorName As Color
                        _ColorName = Color.FromName(item.Kolor_Czcionki_Pola)
                        If _ColorName.IsKnownColor = True Then
                            Dim _Warunek_Kolorowania As String = item.Warunek
                            Dim _Value As String = If(e.Value Is Nothing, "", e.Value.ToString.Trim)
                            Dim wynikWarunku As Boolean = False
                            Try
                                Dim _Compute2 As Object
                                Dim zaladowanyWiersz As DataRow = _LocalDGV.Rows(e.RowIndex).DataBoundItem.Row
                                InicjalizujTabeleWiersza(zaladowanyWiersz)
                                dtJednegoWiersza.Rows.Clear()
                                dtJednegoWiersza.ImportRow(zaladowanyWiersz)


                                Dim _WarunekX = _Warunek_Kolorowania
                                If InStr(_WarunekX, "@@") > 0 Then
                                    Dim wartoscDlaSZUKAJ As String = ""
                                    If _Value.Trim <> "" Then
                                        Dim _Rows As String() = JK_Split(_Value, vbCrLf, StringSplitOptions.RemoveEmptyEntries)
                                        If _Rows.Length = 1 Then
                                            wartoscDlaSZUKAJ = "'" & _Rows(0).Replace("'", "''") & "'"
                                        Else
                                            wartoscDlaSZUKAJ = "'" & _Rows(1).Replace("'", "''") & "'"
                                        End If
                                    Else
                                        wartoscDlaSZUKAJ = "''"
                                    End If
                                    _WarunekX = _Warunek_Kolorowania.Replace("@@", wartoscDlaSZUKAJ)
                                    _Compute2 = dtJednegoWiersza.Compute(_WarunekX, Nothing)
                                Else
                                    ' Każdy warunek ma własną kolumnę wyrażenia
                                    Dim _NazwaKolumnyExp As String = "exp_" & e.ColumnIndex & "_" & Kolumna.Warunki_Kolorowanie_Cel.IndexOf(item)
                                    If Not dtJednegoWiersza.Columns.Contains(_NazwaKolumnyExp) Then
                                        dtJednegoWiersza.Columns.Add(New DataColumn With {.ColumnName = _NazwaKolumnyExp, .Expression = _Warunek_Kolorowania})
                                    End If
                                    _Compute2 = dtJednegoWiersza.Rows(0)(_NazwaKolumnyExp)
                                End If

                                If _Compute2 IsNot Nothing AndAlso Not IsDBNull(_Compute2) Then
                                    If TypeOf _Compute2 Is Boolean Then
                                        ' Jeśli DataTable.Compute zwróci czystego Boolean (może się zdarzyć przy niektórych wyrażeniach)
                                        wynikWarunku = CBool(_Compute2)
                                    ElseIf TypeOf _Compute2 Is String Then
                                        ' Standardowy przypadek: DataTable.Compute zwraca String "True" lub "False"
                                        wynikWarunku = (_Compute2 = "True")
                                    Else
                                        ' Przypadek fallback, jeśli zwróci to coś innego (np. liczbę 1/0), bezpiecznie konwertujemy na Boolean
                                        wynikWarunku = (Convert.ToInt32(_Compute2) = 1)
                                    End If
                                Else
                                    wynikWarunku = False
                                End If

                            Catch ex As Exception
                                ' Obsługa błędu w przypadku złego formatu danych
                                wynikWarunku = False
                            End Try
                            ' Właściwe ustawianie koloru czcionki na podstawie wyniku warunku
                            If wynikWarunku = True Then
                                e.CellStyle.ForeColor = _ColorName
                                Dim style = FontStyle.Regular ' Domyślny styl
                                ' Style flags are combined with Or. Bold plus italic gives Bold Or
                                ' Italic, and no flags leave Regular.
                                If item.Styl_Czcionki_Pogrubienie Then style = style Or FontStyle.Bold
                                If item.Styl_Czcionki_Kursywa Then style = style Or FontStyle.Italic
                                If item.Styl_Czcionki_Podkreslenie Then style = style Or FontStyle.Underline
                                If item.Styl_Czcionki_Przekreslenie Then style = style Or FontStyle.Strikeout
                                ' Jeśli żaden styl nie jest ustawiony na True, domyślnie pozostaje Regular
                                ' Tworzymy nowy obiekt czcionki, zachowując rodzinę i rozmiar, ale z wybranym stylem
                                e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, style)

                            End If
                        End If
                    Next
                End If
                '#End Region

            End If
        End If
        '#End Region

    End Sub

    ''' <summary>
    ''' Complements CellPainting by setting each sub-grid control's visibility to whether its row is
    ''' currently displayed. This is the only handler shown that makes such controls visible again.
    ''' </summary>
    Private Sub _LocalDGV_Scroll(sender As Object, e As ScrollEventArgs) Handles _LocalDGV.Scroll
        '#Region "Ustawianie subDVG w aktulanym widoku z rekordami"
        For Each Column As DataGridViewColumn In _LocalDGV.Columns
            If TypeOf Column.CellTemplate Is JK_DGV_SubDGV_Cell Then
                For Each Wiersz As DataGridViewRow In _LocalDGV.Rows
                    Dim _controls As Control() = _LocalDGV.Controls.Find("SubDGV_" & Wiersz.Index & "_" & Column.Index, False)
                    If _controls.Length > 0 Then
                        _controls(0).Visible = Wiersz.Displayed
                    End If
                Next
            End If
        Next
        '#End Region
    End Sub

    ''' <summary>
    ''' While automatic row height is off, any row drawn shorter than the row template is raised to
    ''' the template height. For example, an 18-pixel row becomes 22 when the template is 22. Rows
    ''' are never shrunk, and nothing happens if the header is absent.
    ''' </summary>
    Private Sub _LocalDGV_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles _LocalDGV.RowPrePaint

        If Not IsNothing(_Header) Then
            If _Header.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False Then
                'aktualne wrysowywany wiersz
                If _LocalDGV.Rows(e.RowIndex).Height < _LocalDGV.RowTemplate.Height Then
                    _LocalDGV.Rows(e.RowIndex).Height = _LocalDGV.RowTemplate.Height
                End If
            Else
                'zostaw bez zmian
            End If
        End If
    End Sub


    Private Sub _LocalDGV_SelectionChanged(sender As Object, e As EventArgs) Handles _LocalDGV.SelectionChanged
        ' With no cells, rows or columns selected, the remembered row height becomes -1 and the
        ' delete, delete-selected, duplicate and edit buttons are disabled. Each button is touched
        ' only if it exists.
        If (_LocalDGV.SelectedCells.Count <= 0 AndAlso _LocalDGV.SelectedRows.Count <= 0) AndAlso _LocalDGV.SelectedColumns.Count <= 0 Then

            _LastCurrentEditRowHeight = -1
            If Not IsNothing(_Kasuj_Button) Then _Kasuj_Button.Enabled = False
            If Not IsNothing(_Kasuj_Zaznaczone_Button) Then _Kasuj_Zaznaczone_Button.Enabled = False
            If Not IsNothing(_Duplikuj_Button) Then _Duplikuj_Button.Enabled = False
            If Not IsNothing(_Edytuj_Button) Then _Edytuj_Button.Enabled = False

            Exit Sub
        End If


        ' Remembers the height of the row holding the first selected cell, then enables the same
        ' buttons.
        _LastCurrentEditRowHeight = _LocalDGV.Rows(_LocalDGV.SelectedCells(0).RowIndex).Height
        If Not IsNothing(_Kasuj_Button) Then _Kasuj_Button.Enabled = True
        If Not IsNothing(_Kasuj_Zaznaczone_Button) Then _Kasuj_Zaznaczone_Button.Enabled = True
        If Not IsNothing(_Duplikuj_Button) Then _Duplikuj_Button.Enabled = True
        If Not IsNothing(_Edytuj_Button) Then _Edytuj_Button.Enabled = True
    End Sub


#End Region

End Class
