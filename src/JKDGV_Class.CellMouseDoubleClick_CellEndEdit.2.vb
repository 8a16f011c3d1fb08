' Turns a double-click on a data cell into in-grid editing, pushes text edits back into the passed
' data, and re-ticks remembered rows in the checkbox column. On double-click, the clicked column's
' description is looked up in _Kolumny_New by alias. A typed editing cell (text, checkbox with
' label, image, combo, date/time, multiline or numeric) is built from that description and the
' current value, swapped into the grid in place of the clicked cell, and editing starts at once.
' When editing ends, the row height is restored from _LastCurrentEditRowHeight and the cell's
' error text is checked. For text cells only, the new value is written into the matching element
' of _Przekazany_Obiekt_Struktury and into the header's public DataTable, with rows matched by the
' GUID column. Zaznacz_Zapamietane_Wiersze independently rebuilds _zaznaczone_Wiersze from the IDs
' held in pZaznaczoneWiersze.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports FenmeRia.JK_Struktury
Partial Public Class JKDGV_Class
    Inherits UserControl

    ''' <summary>
    ''' Re-ticks the checkbox column for every grid row whose Column_ID_AutoIncrement is in
    ''' pZaznaczoneWiersze, and rebuilds _zaznaczone_Wiersze to hold exactly those rows.
    ''' </summary>
    Private Sub Zaznacz_Zapamietane_Wiersze()
        ' When the checkbox column is hidden, the method does nothing at all, not even clearing
        ' the list.
        If _Pokaz_Column_CheckBox = True Then
            ' The list is cleared first, so after the loop it holds only remembered rows that are
            ' present in the grid now.
            _zaznaczone_Wiersze.ClearItem()
            ' The cast requires the grid's DataSource to be a DataTable; the Compute below counts
            ' rows whose checkbox column is True.
            Dim TB As DataTable = _LocalDGV.DataSource
            ' Remembered rows are re-ticked also when no row has the checkbox column set True,
            ' e.g. on a freshly loaded list.
            Dim K = TB.Compute("count([" & _LocalDGV.Columns("Column_CheckBox").DataPropertyName & "])", _LocalDGV.Columns("Column_CheckBox").DataPropertyName & " = True ")
            'Zaznaczone wiersze z JKDGV_Class
            If K > 0 OrElse IsNothing(pZaznaczoneWiersze) = False Then
                For Each Row As DataGridViewRow In _LocalDGV.Rows
                    ' The ID is read from the DataRow behind the grid row (the DataRowView's Row),
                    ' not from a grid cell, so the column does not need to be visible.
                    If pZaznaczoneWiersze.Contains(Row.DataBoundItem.Row.Item("Column_ID_AutoIncrement")) = True Then
                        Row.Cells("Column_CheckBox").Value = True
                        Row.Cells("Column_CheckBox").Value = True
                        If _LocalDGV.Columns.Contains("GUID") = True Then
                            ' Each entry stores the grid row index, the ID and the row's GUID.
                            _zaznaczone_Wiersze.AddItem(Row.Index, Row.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), Row.DataBoundItem.Row.Item("GUID"), False)
                        Else
                            ' Without a GUID column, a fresh Guid is created on every call, so the
                            ' same row gets a different GUID each time the rows are re-ticked.
                            _zaznaczone_Wiersze.AddItem(Row.Index, Row.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), System.Guid.NewGuid, False)
                        End If
                    End If
                Next
            End If
            '##########################

            _zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()
            TB.Dispose()
            K = Nothing
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        End If
    End Sub

    ''' <summary>
    ''' Opens an in-place editor for the double-clicked data cell. Every successful branch replaces
    ''' the cell object itself and then calls BeginEdit.
    ''' </summary>
    Private Sub JKDGV_Header_DGV_parentDGV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _LocalDGV.CellMouseDoubleClick
        ' A right-button double-click never starts editing.
        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If
        ' Clicks on the row-header column (index -1) are ignored, as is a cell already in edit
        ' mode, so a second double-click does not replace a live editor; clicks on the
        ' column-header row (RowIndex -1) pass here but are stopped by the next check.
        If e.ColumnIndex = -1 OrElse (e.RowIndex <> -1 AndAlso _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode = True) Then
            Exit Sub
        End If
        ' Editing is offered only while the checkbox column is shown, and never on either checkbox
        ' column itself.
        If e.RowIndex <> -1 AndAlso _Pokaz_Column_CheckBox = True AndAlso _LocalDGV.Columns(e.ColumnIndex).Name <> "Column_CheckBox_JKDGV_Header" AndAlso _LocalDGV.Columns(e.ColumnIndex).Name <> "Column_CheckBox" Then
            Dim xKolumna As Kolumny_Class.Kolumna_Class = Nothing
            Dim Kol As DataGridViewColumn = _LocalDGV.Columns(e.ColumnIndex)
            'Szukanie kolumny w kolekcji
            For Each J In _Kolumny_New.Kolumny
                ' Matching ignores case and surrounding spaces: an alias " Cena " matches a column
                ' named "CENA". Only the first match is used.
                If J.SQL_DataColumn_Alias.Trim.ToUpper = Kol.Name.Trim.ToUpper Then
                    xKolumna = J
                    Exit For
                End If
            Next
            '#####################################
            If DGV_Czy_EditOnGrid = True AndAlso IsNothing(xKolumna) = False AndAlso xKolumna.DGV_TylkoDoOdczytu = False Then
                ' The value is captured before the cell is swapped, because the new editing cell
                ' starts empty and is seeded from it.
                Dim vCellValue As Object = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                Dim _Name As String = ""
                Dim _Value As Object = Nothing
                If Not IsNothing(xKolumna.SQL_DataColumn_Alias) Then
                    ' These read the row that was double-clicked.
                    _Name = "Name_" & _LocalDGV.Rows(e.RowIndex).Cells(xKolumna.SQL_DataColumn_Alias).ColumnIndex
                    _Value = _LocalDGV.Rows(e.RowIndex).Cells(xKolumna.SQL_DataColumn_Alias).Value
                Else
                    ' Used only when the column has no alias; the cell is then looked up by
                    ' SQL_DataColumn_Select instead.
                    _Name = "Name_" & _LocalDGV.Rows(e.RowIndex).Cells(xKolumna.SQL_DataColumn_Select).ColumnIndex
                    _Value = _LocalDGV.Rows(e.RowIndex).Cells(xKolumna.SQL_DataColumn_Select).Value
                End If

                ' Each handled type builds its editor, puts it into the clicked cell, calls
                ' BeginEdit(False) so that text is not pre-selected, and jumps to label x to
                ' leave.
                Select Case xKolumna.DGV_Typ_Kolumny
                    Case DGV_Typ_Kolumny_Enum._Text
                        ' Concatenating with "" turns a Nothing value into an empty string before
                        ' it reaches the text box.
                        Dim CE As New JK_DGV_TextBox_Cell With {.TextBox_Text = vCellValue & "", .TextBox_TextAlign = ContentAlignment.MiddleRight, .ToolTipText = xKolumna.DGV_ToolTipText, .Czy_Wartosc_Wymagana = xKolumna.DGV_Czy_Wartosc_Jest_Wymagana}
                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    Case DGV_Typ_Kolumny_Enum._CheckBox
                        ' The checkbox cell gets the value both as its label text and as its
                        ' value, and a separate data property name for the label.
                        Dim CE As New JK_DGV_CheckBox_Text_Cell With {.Label_Text_DataPropertyName = xKolumna._CheckBox_Label_Text_DisplayDataColumnSQL, .Label_Text = vCellValue & "", .Value = vCellValue & "", .FlatStyle = FlatStyle.Flat, .Label_Text_Align = ContentAlignment.MiddleRight, .CheckBox_Align = JK_CheckBox.CheckBox_Align_Enum.Left, .ToolTipText = xKolumna.DGV_ToolTipText}
                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    Case DGV_Typ_Kolumny_Enum._Image
                        Dim KAFELEK As Image
                        ' An Integer is treated as an image code and mapped to one of the 16x16
                        ' resources; any code not listed falls back to Puste_16x16.
                        If TypeOf vCellValue Is Integer Then
                            Select Case vCellValue
                                Case JK_Funkcje_Graficzne._TN_Image.Puste
                                    KAFELEK = My.Resources.Puste_16x16
                                Case JK_Funkcje_Graficzne._TN_Image.Dzwonek
                                    KAFELEK = My.Resources.DZWONEK_16x16
                                Case JK_Funkcje_Graficzne._TN_Image.Flaga_Czerwona
                                    KAFELEK = My.Resources.FLAGA_CZERWONA_16x16
                                Case JK_Funkcje_Graficzne._TN_Image.Pieniadze
                                    KAFELEK = My.Resources.Pieniadze_16x16
                                Case Else
                                    KAFELEK = My.Resources.Puste_16x16
                            End Select
                        Else
                            ' Any non-Integer value is handed to JK_Byte_Array_To_Image as image
                            ' bytes.
                            KAFELEK = JK_Funkcje_Graficzne.JK_Byte_Array_To_Image(vCellValue)
                        End If

                        Dim CE As New DataGridViewImageCell With {.Value = KAFELEK, .ImageLayout = DataGridViewImageCellLayout.Zoom, .ToolTipText = xKolumna.DGV_ToolTipText}

                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    Case DGV_Typ_Kolumny_Enum._ComboBox
                        Try
                            ' DisplayList_TMP holds the display texts already added, so duplicates
                            ' are skipped and the first occurrence of a text wins.
                            Dim DisplayList_TMP As New ArrayList
                            Dim NewColl As New List(Of JK_ComboBox_Item_From_Array_Class)
                            Dim CE As New JK_DGV_ComboBox_Cell
                            If IsNothing(xKolumna._ComboBox_DataColumnSQL) = False AndAlso xKolumna._ComboBox_DataColumnSQL.Trim <> "" Then
                                Try
                                    ' The lookup query runs again on every double-click of a combo
                                    ' cell, so the list reflects the database at that moment.
                                    Dim TB As DataTable = Tabela_WykonajPolecenie_ExecuteReader(xKolumna._ComboBox_DataColumnSQL, False, 0)
                                    If TB.Rows.Count > 0 Then

                                        Dim xX As String = ""
                                        ' With a value column, each item pairs the display text
                                        ' with its value. Example: rows (Kraków,5), (Kraków,7),
                                        ' (Gdańsk,DBNull) give the items Kraków→5 and
                                        ' Gdańsk→Gdańsk, because a blank or null value falls back
                                        ' to the display text.
                                        If IsNothing(xKolumna._ComboBox_ValueDataColumnSQL) = False AndAlso xKolumna._ComboBox_ValueDataColumnSQL.Trim <> "" Then

                                            For Each y As DataRow In TB.Rows
                                                ' Rows whose display column is DBNull are skipped
                                                ' entirely.
                                                If IsDBNull(y(xKolumna._ComboBox_DisplayDataColumnSQL)) = False Then
                                                    xX = y(xKolumna._ComboBox_DisplayDataColumnSQL)
                                                    If DisplayList_TMP.Contains(xX) = False Then
                                                        DisplayList_TMP.Add(xX)
                                                        Dim xY = y(xKolumna._ComboBox_ValueDataColumnSQL)
                                                        If IsDBNull(xY) = False AndAlso IsNothing(xY) = False AndAlso xY.ToString.Trim <> "" Then
                                                            NewColl.Add(New JK_ComboBox_Item_From_Array_Class(xX, xY))
                                                        Else
                                                            NewColl.Add(New JK_ComboBox_Item_From_Array_Class(xX, xX))
                                                        End If

                                                    End If
                                                End If
                                            Next

                                        Else
                                            For Each y As DataRow In TB.Rows
                                                If IsDBNull(y(xKolumna._ComboBox_DisplayDataColumnSQL)) = False Then
                                                    xX = y(xKolumna._ComboBox_DisplayDataColumnSQL)
                                                    If DisplayList_TMP.Contains(xX) = False Then
                                                        DisplayList_TMP.Add(xX)
                                                        NewColl.Add(New JK_ComboBox_Item_From_Array_Class(xX, xX))
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' An empty query result yields a single placeholder item
                                        ' whose value is Nothing.
                                        NewColl.Add(New JK_ComboBox_Item_From_Array_Class("Brak dostępnych wartości!", Nothing))
                                    End If

                                    ' CE is replaced only when the query succeeds. If it throws,
                                    ' no editor is opened.
                                    CE = New JK_DGV_ComboBox_Cell With {.DataSource = NewColl, .DisplayMember = "Description", .ValueMember = "Value"}
                                Catch ex As Exception
                                    Module_JK_Funkcje.oo()
                                    Exit Sub
                                End Try

                            Else
                                Try
                                    ' Without a query, the list comes from the column's fixed
                                    ' _ComboBox_DisplayDataValues, deduplicated in the same way.
                                    If IsNothing(xKolumna._ComboBox_DisplayDataValues) = False AndAlso xKolumna._ComboBox_DisplayDataValues.Count > 0 Then

                                        For Each y As String In xKolumna._ComboBox_DisplayDataValues
                                            If DisplayList_TMP.Contains(y) = False Then
                                                DisplayList_TMP.Add(y)
                                                NewColl.Add(New JK_ComboBox_Item_From_Array_Class(y, y))
                                            End If
                                        Next
                                    Else
                                        ' When there are no fixed values either, the same
                                        ' placeholder item is shown.
                                        DisplayList_TMP.Add("Brak dostępnych wartości!")
                                        NewColl.Add(New JK_ComboBox_Item_From_Array_Class("Brak dostępnych wartości!", Nothing))
                                    End If

                                    CE = New JK_DGV_ComboBox_Cell With {.DataSource = NewColl, .DisplayMember = "Description", .ValueMember = "Value"}
                                Catch ex As Exception
                                    ' If building the fixed list fails, CE keeps the plain cell
                                    ' created above and the editor still opens with it.
                                    Module_JK_Funkcje.oo()
                                End Try

                            End If
                            ' The column description travels with the cell in Tag.
                            CE.Tag = xKolumna
                            CE.Czy_Wartosc_Wymagana = xKolumna.DGV_Czy_Wartosc_Jest_Wymagana
                            CE.AutoCompleteMode = AutoCompleteMode.Suggest
                            CE.AutoCompleteSource = AutoCompleteSource.ListItems
                            CE.DropDownStyle = ComboBoxStyle.DropDownList
                            ' A null or DBNull value leaves nothing selected; any other value is
                            ' selected by its text through CurrentText.
                            If IsDBNull(_Value) = True OrElse IsNothing(_Value) Then
                                CE.SelectedIndex = -1
                            ElseIf IsDBNull(_Value) = False AndAlso IsNothing(_Value) = False Then
                                CE.CurrentText = _Value
                            End If

                            ' The drop-down is twice the column width; the column is looked up by
                            ' alias here, not by e.ColumnIndex.
                            CE.DropDownWidth = _LocalDGV.Columns(xKolumna.SQL_DataColumn_Alias).Width * 2
                            CE.Text_Font = New Font(_LocalDGV.Font.Name, 9.5)
                            ' This is always False here, because the editing branch is entered
                            ' only for columns that are not read-only.
                            CE.Czy_ReadOnly = xKolumna.DGV_TylkoDoOdczytu
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                            _LocalDGV.BeginEdit(False)
                            GoTo x
                        Catch ex As Exception
                            Module_JK_Funkcje.oo()
                        End Try
                    Case DGV_Typ_Kolumny_Enum._Date, DGV_Typ_Kolumny_Enum._DateTime, DGV_Typ_Kolumny_Enum._Time
                        ' The date, date-time and time types share one editor; the column's
                        ' display format decides which parts are shown.
                        Dim CE As New JK_DGV_DateTime_Cell With {.CustomFormat = xKolumna.DGV_Display_Format, .Value = vCellValue, .ToolTipText = xKolumna.DGV_ToolTipText}
                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    Case DGV_Typ_Kolumny_Enum._TextMultiLine
                        Dim CE As New JK_DGV_TextBox_Cell With {.TextBox_Text = vCellValue & "", .MultiLine = True, .TextBox_TextAlign = ContentAlignment.MiddleRight, .ToolTipText = xKolumna.DGV_ToolTipText, .Czy_Wartosc_Wymagana = xKolumna.DGV_Czy_Wartosc_Jest_Wymagana}
                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    ' SubDGV, CheckBoxList and RadioButtonList have empty cases, so
                    ' double-clicking such a column opens no editor and the original cell stays.
                    Case DGV_Typ_Kolumny_Enum._SubDGV
                    Case DGV_Typ_Kolumny_Enum._CheckBoxList
                    Case DGV_Typ_Kolumny_Enum._RadioButtonList
                    Case DGV_Typ_Kolumny_Enum._NumericUpDown
                        ' The numeric editor takes its decimal places and range from the column
                        ' description and starts from the cell's current value.
                        Dim CE As New JK_DGV_NUD_Cell With {.DecimalPlaces = xKolumna._NumericUpDown_DecimalPlaces, .Minimum = xKolumna._NumericUpDown_Minimum, .Maximum = xKolumna._NumericUpDown_Maximum, .Value = vCellValue, .ToolTipText = xKolumna.DGV_ToolTipText}
                        _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = CE
                        _LocalDGV.BeginEdit(False)
                        GoTo x
                    Case Else
                        Exit Select
                End Select
            End If
        End If
' Target of every GoTo above; nothing follows it, so the jump simply ends the handler.
x:
    End Sub

    ''' <summary>
    ''' Runs after any cell edit finishes: it restores the row height, then inspects the cell's
    ''' error text according to the editor type.
    ''' </summary>
    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles _LocalDGV.CellEndEdit
        ' The minimum height is reset to the template's minimum first, so a minimum raised for the
        ' editor cannot keep the row tall.
        _LocalDGV.Rows(e.RowIndex).MinimumHeight = _LocalDGV.RowTemplate.MinimumHeight
        ' The height goes back to the pre-edit height but never below the minimum. Example: with a
        ' minimum of 22, a last height of 18 gives 22 and a last height of 40 gives 40.
        _LocalDGV.Rows(e.RowIndex).Height = IIf(_LastCurrentEditRowHeight < _LocalDGV.Rows(e.RowIndex).MinimumHeight, _LocalDGV.Rows(e.RowIndex).MinimumHeight, _LastCurrentEditRowHeight)
        Dim Czy_ErrorText As Boolean = False
        If TypeOf (_LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_ComboBox_Cell Then
            Dim JK_ErrortText As JK_DGV_ComboBox_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If JK_ErrortText.ErrorText <> String.Empty Then
                Czy_ErrorText = True
            End If
        ElseIf TypeOf (_LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_TextBox_Cell Then
            Dim JK_ErrortText As JK_DGV_TextBox_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If JK_ErrortText.ErrorText <> String.Empty Then
                Czy_ErrorText = True
            End If
            ' Only text cells pass their value on to the structure array and the header table, and
            ' this call is made even when the cell has error text.
            Aktualizuj_Dane_W_Przekazany_Obiekt_Struktury(e.RowIndex, e.ColumnIndex, JK_ErrortText.Value)
        ElseIf TypeOf (_LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_DateTime_Cell Then
            Dim JK_ErrortText As JK_DGV_DateTime_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If JK_ErrortText.ErrorText <> String.Empty Then
                Czy_ErrorText = True
            End If
        ElseIf TypeOf (_LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_CheckBox_Text_Cell Then
            Dim JK_ErrortText As JK_DGV_CheckBox_Text_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If JK_ErrortText.ErrorText <> String.Empty Then
                Czy_ErrorText = True
            End If
        ElseIf TypeOf (_LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)) Is JK_DGV_NUD_Cell Then
            Dim JK_ErrortText As JK_DGV_NUD_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If JK_ErrortText.ErrorText <> String.Empty Then
                Czy_ErrorText = True
            End If
        Else
            ' Every other cell type, including image cells and cells that got no editor, goes to
            ' oo.
            Module_JK_Funkcje.oo()
        End If
    End Sub

    ''' <summary>
    ''' Finds the passed structure whose GUID equals the row's GUID and sets the member named by the
    ''' column's DataPropertyName, converted by the column's ValueType. It then updates the matching
    ''' row of the header's public table. A GUID column is required, the passed object must be an
    ''' array, and an exception is shown as the cell's error text when an object was passed.
    ''' </summary>
    Private Sub Aktualizuj_Dane_W_Przekazany_Obiekt_Struktury(ByVal _RowIndex As Integer, ByVal _ColumnIndex As Integer, ByVal _NewValue As Object)
        Try
            ' Without a GUID column, rows cannot be matched to structures, so nothing is updated.
            If _LocalDGV.Columns.Contains("GUID") = True Then
                Dim ST As New JK_Struktury
                ' The cast throws when the passed object is not an array, and the Catch below
                ' handles it; an empty array gives xI = -1 and the loop does not run.
                Dim xI As Integer = CType(_Przekazany_Obiekt_Struktury, Array).Length - 1
                For I As Integer = 0 To xI
                    Dim ST_One As Object = _Przekazany_Obiekt_Struktury(I)
                    ' The comparison is late-bound on Object values, and only the first structure
                    ' with a matching GUID is updated, because of the Exit For below.
                    If ST.Oddaj_Wartosci_Struktury(ST_One, "GUID") = _LocalDGV.Rows(_RowIndex).Cells("GUID").Value Then
                        ' The conversion is chosen by the grid column's ValueType; each converted
                        ' value is then passed on as a string.
                        Select Case _LocalDGV.Columns(_ColumnIndex).ValueType.FullName
                            Case "System.String"
                                ST.Ustaw_Wartosc_Struktury(ST_One, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, "" & _NewValue, ST_One.GetType)
                            Case "System.Int32"
                                ' Dots are replaced with commas before conversion, so input typed
                                ' with a dot separator is read like input typed with a comma.
                                ST.Ustaw_Wartosc_Struktury(ST_One, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, CInt(("" & _NewValue).ToString.Replace(".", ",")) & "", ST_One.GetType)
                            Case "System.Double"
                                ST.Ustaw_Wartosc_Struktury(ST_One, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, CDbl(("" & _NewValue).ToString.Replace(".", ",")) & "", ST_One.GetType)
                            Case "System.DateTime"
                                ST.Ustaw_Wartosc_Struktury(ST_One, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, JK_Data_Parse("" & _NewValue, "") & "", ST_One.GetType)
                            ' Byte[] and Boolean columns set nothing in the structure, but the
                            ' element is still written back and the table row is still updated.
                            Case "System.Byte[]"
                            Case "System.Boolean"
                            Case Else
                                Module_JK_Funkcje.oo()
                        End Select
                        ' ST_One is stored back into slot I, so the array holds the object on
                        ' which the member was set.
                        _Przekazany_Obiekt_Struktury(I) = ST_One
                        ' BeginLoadData suspends notifications and index maintenance while the row
                        ' changes; the Finally guarantees EndLoadData runs even if the assignment
                        ' throws.
                        _Header.JKDGV_Header__PubliczneZrodloDanych.BeginLoadData()
                        Try
                        For Each x As DataRow In _Header.JKDGV_Header__PubliczneZrodloDanych.Rows
                            ' The first table row with the same GUID receives the raw new value,
                            ' not the converted one.
                            If x.Item("GUID") = _LocalDGV.Rows(_RowIndex).Cells("GUID").Value Then
                                x.Item(_LocalDGV.Columns(_ColumnIndex).DataPropertyName) = _NewValue
                                Exit For
                            End If
                        Next
                        Finally
                        _Header.JKDGV_Header__PubliczneZrodloDanych.EndLoadData()
                        End Try
                        ' A successful update clears any error text left on the cell by an earlier
                        ' failure.
                        _LocalDGV.Rows(_RowIndex).Cells(_ColumnIndex).ErrorText = ""
                        Exit For
                    End If
                Next
            Else
                Module_JK_Funkcje.oo()
            End If
        Catch ex As Exception
            Module_JK_Funkcje.oo()
            ' The exception message is shown on the cell only when there is a passed object;
            ' otherwise the failure goes only to oo.
            If IsNothing(_Przekazany_Obiekt_Struktury) = False Then _LocalDGV.Rows(_RowIndex).Cells(_ColumnIndex).ErrorText = ex.Message
        End Try
    End Sub
End Class
