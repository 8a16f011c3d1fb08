' Keeps the bound grid _LocalDGV in step with its edits: it re-ticks remembered rows, swaps in an
' editor on double-click, and passes finished edits back to the data. Zaznacz_Zapamietane_Wiersze
' ticks the checkbox column for rows whose Column_ID_AutoIncrement is in pZaznaczoneWiersze and
' rebuilds _zaznaczone_Wiersze from those rows. On a double-click, the handler finds the column's
' Kolumna_Class description in _Kolumny_New by alias, replaces the clicked cell with a custom cell
' chosen by DGV_Typ_Kolumny, and starts editing. When editing ends, DGV_CellEndEdit restores the
' row height and branches on those same custom cell types. For text cells it calls
' Aktualizuj_Dane_W_Przekazany_Obiekt_Struktury, which writes the value, matched by GUID, into
' both _Przekazany_Obiekt_Struktury and the header's public DataTable.
Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

#Region "PuleseTimer_Counter Area"

#End Region

#Region "JKDGV_Class - ADO.NET Table, References, etc..."

#End Region

#Region "JKDGV_Class - My functions IN/OUT"
#Region "JKDGV_Class - 'Zaznacz_Wiersze'"
    '•==> Funkcja Oznaczająca wczesniej oznaczane wiersze po wyśweitleniu listy Listy.

    Private Sub Zaznacz_Zapamietane_Wiersze()
        ' Nothing runs unless the checkbox column is shown. The selection list is cleared first,
        ' so it is rebuilt only from the rows ticked below.
        If _Pokaz_Column_CheckBox = True Then
            Call _zaznaczone_Wiersze.ClearItem()

            ' The grid's DataSource is read as a DataTable, so the grid must be bound directly to
            ' a DataTable for this assignment to succeed.
            Dim _TDataDGV As DataTable = _LocalDGV.DataSource
            ' Counts rows whose checkbox data column is True, using the column's DataPropertyName
            ' and not the grid column name; for example, three ticked rows give 3.
            Dim _LocalSum = _TDataDGV.Compute("count([" & _LocalDGV.Columns("Column_CheckBox").DataPropertyName & "])", _LocalDGV.Columns("Column_CheckBox").DataPropertyName & " = True ")


            ' The loop runs when at least one table row already has the checkbox column True, or
            ' when a list of remembered IDs is set, so remembered rows are re-ticked on a fresh
            ' list too.
            If _LocalSum > 0 OrElse IsNothing(pZaznaczoneWiersze) = False Then
                ' Each grid row reaches its underlying DataRow through its bound DataRowView. Rows
                ' whose ID appears in the remembered list are ticked.
                For Each _tDGVRow As DataGridViewRow In _LocalDGV.Rows
                    If pZaznaczoneWiersze.Contains(_tDGVRow.DataBoundItem.Row.Item("Column_ID_AutoIncrement")) Then
                        _tDGVRow.Cells("Column_CheckBox").Value = True
                        _tDGVRow.Cells("Column_CheckBox").Value = True     ' True - Potrzebuje dla pewności !!!
                        ' With a GUID column, the row's stored GUID is recorded. Without one, a
                        ' fresh Guid.NewGuid is used, so such entries get a different GUID on
                        ' every call.
                        If _LocalDGV.Columns.Contains("GUID") = True Then
                            Call _zaznaczone_Wiersze.AddItem(_tDGVRow.Index, _tDGVRow.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), CType(_tDGVRow.DataBoundItem.Row.Item("GUID"), Guid), False)
                        Else
                            Call _zaznaczone_Wiersze.AddItem(_tDGVRow.Index, _tDGVRow.DataBoundItem.Row.Item("Column_ID_AutoIncrement"), Guid.NewGuid, False)
                        End If
                    End If
                Next
            End If

            Call _zaznaczone_Wiersze.Ustaw_Enabled_Lista_Of_Object_For_Change_Enabled()        ' Ważne dla starych tabel

            Call _TDataDGV.Dispose()
            _LocalSum = Nothing
            Call JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        End If
    End Sub
#End Region

#End Region

#Region "JKDGV_Class - Header"

#Region "JKDGV_Class - Variables"
#End Region
#End Region

#Region "JKDGV_Class - (Not Working Now, only for Future) JKDGV_Header_DGV_parentDGV_CellMouseDoubleClick for 'Egzemplarze' column"
    ''' <summary>
    ''' Turns a double-clicked data cell into an editing cell suited to its column, then opens it.
    ''' This only happens when the checkbox column is shown, grid editing is on and the column is
    ''' not read-only.
    ''' </summary>
    Private Sub JKDGV_Header_DGV_parentDGV_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _LocalDGV.CellMouseDoubleClick
        ' A right double-click does nothing. The header row and the row headers (-1) and cells
        ' already in edit mode are skipped too.
        If e.Button = MouseButtons.Right Then

        ElseIf e.RowIndex <> -1 AndAlso e.ColumnIndex <> -1 AndAlso _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode = False Then
            ' Clicks on the two checkbox columns are excluded, so ticking rows never opens an
            ' editor.
            If _Pokaz_Column_CheckBox = True AndAlso _LocalDGV.Columns(e.ColumnIndex).Name <> "Column_CheckBox_JKDGV_Header" AndAlso _LocalDGV.Columns(e.ColumnIndex).Name <> "Column_CheckBox" Then



                ' pKolumna starts as a new, empty description, so it is never Nothing. When no
                ' alias matches, the Select Case below runs on that object's default values.
                Dim pKolumna As New Kolumny_Class.Kolumna_Class
                Dim pColumn As DataGridViewColumn = _LocalDGV.Columns(e.ColumnIndex)

                '•==> Poszukiwanie właściwości Kolumny po parametrze Alias danej kolumny z parametrem Name z DGV. - Jeżeli wartości sa zgodne to zwracany jest właściwy rekord z właściwościami formatowania w klasie "DGV_Typ_Formatowanie".
                For Each _tKolumna As Kolumny_Class.Kolumna_Class In _Kolumny_New.Kolumny
                    ' The match ignores case and surrounding spaces: an alias " Nazwa " matches a
                    ' grid column "NAZWA". The first match wins.
                    If _tKolumna.SQL_DataColumn_Alias.Trim.ToUpper = pColumn.Name.Trim.ToUpper Then : pKolumna = _tKolumna : Exit For : End If
                Next

                ' Editing needs both the grid-wide DGV_Czy_EditOnGrid flag and a column not marked
                ' read-only.
                If DGV_Czy_EditOnGrid = True AndAlso IsNothing(pKolumna) = False AndAlso pKolumna.DGV_TylkoDoOdczytu = False Then
                    ' pValue is the clicked cell's own value; it seeds the text, checkbox, image,
                    ' date and numeric editors. The combo box is seeded from pCellData instead,
                    ' which is read below from the column named by the alias, or by the select
                    ' name when the alias is Nothing.
                    Dim pValue As Object = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    Dim pCellNameWithIndex As String = "" : Dim pCellData As Object

                    ' The value is read from the row that was double-clicked.
                    If IsNothing(pKolumna.SQL_DataColumn_Alias) = False Then : pCellNameWithIndex = "Name_" & _LocalDGV.Rows(e.RowIndex).Cells(pKolumna.SQL_DataColumn_Alias).ColumnIndex : pCellData = _LocalDGV.Rows(e.RowIndex).Cells(pKolumna.SQL_DataColumn_Alias).Value
                    Else : pCellNameWithIndex = "Name_" & _LocalDGV.Rows(e.RowIndex).Cells(pKolumna.SQL_DataColumn_Select).ColumnIndex : pCellData = _LocalDGV.Rows(e.RowIndex).Cells(pKolumna.SQL_DataColumn_Select).Value : End If

                    ' The replacement cell depends on the column type. _SubDGV, _CheckBoxList and
                    ' _RadioButtonList have empty cases, and since VB cases never fall through,
                    ' they open no editor.
                    Select Case pKolumna.DGV_Typ_Kolumny
                        Case DGV_Typ_Kolumny_Enum._Text
                            Dim NewTextCell As New JK_DGV_TextBox_Cell
                            ' Concatenating with "" turns a Nothing value into an empty string
                            ' before it reaches the text box.
                            NewTextCell.TextBox_Text = pValue & "" ' Pokazanie w komórce tekstu a nie ID.
                            NewTextCell.TextBox_TextAlign = 64
                            NewTextCell.ToolTipText = pKolumna.DGV_ToolTipText
                            NewTextCell.Czy_Wartosc_Wymagana = pKolumna.DGV_Czy_Wartosc_Jest_Wymagana
                            ' Putting a new cell object into the row and then calling
                            ' BeginEdit(False) opens its editor on the current cell without
                            ' selecting all of its content.
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewTextCell
                            _LocalDGV.BeginEdit(False)

                        Case DGV_Typ_Kolumny_Enum._CheckBox
                            Dim NewCheckBoxCell As New JK_DGV_CheckBox_Text_Cell
                            ' The label is tied to the data column named in the column
                            ' description; an unset name becomes "".
                            NewCheckBoxCell.Label_Text_DataPropertyName = pKolumna._CheckBox_Label_Text_DisplayDataColumnSQL & ""
                            NewCheckBoxCell.Label_Text = pValue & "" ' Pokazanie w komórce tekstu a nie ID.
                            ' The value is stored as text, so a Boolean True is held as "True".
                            NewCheckBoxCell.Value = pValue & ""
                            NewCheckBoxCell.FlatStyle = FlatStyle.Flat
                            NewCheckBoxCell.Label_Text_Align = ContentAlignment.MiddleRight
                            NewCheckBoxCell.CheckBox_Align = JK_CheckBox.CheckBox_Align_Enum.Left
                            NewCheckBoxCell.ToolTipText = pKolumna.DGV_ToolTipText
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewCheckBoxCell
                            _LocalDGV.BeginEdit(False)

                        Case DGV_Typ_Kolumny_Enum._Image
                            Dim pImage As Image
                            ' Integer values are icon codes mapped to 16x16 resources, and unknown
                            ' codes fall back to the empty image. Any other value must be a Byte()
                            ' of image data, or the cast below throws.
                            If TypeOf pValue Is Integer Then
                                Select Case pValue
                                    Case JK_Funkcje_Graficzne._TN_Image.Puste : pImage = My.Resources.Puste_16x16
                                    Case JK_Funkcje_Graficzne._TN_Image.Dzwonek : pImage = My.Resources.DZWONEK_16x16
                                    Case JK_Funkcje_Graficzne._TN_Image.Flaga_Czerwona : pImage = My.Resources.FLAGA_CZERWONA_16x16
                                    Case JK_Funkcje_Graficzne._TN_Image.Pieniadze : pImage = My.Resources.Pieniadze_16x16
                                    Case Else : pImage = My.Resources.Puste_16x16
                                End Select
                            Else
                                pImage = JK_Funkcje_Graficzne.JK_Byte_Array_To_Image(CType(pValue, Byte()))
                            End If

                            Dim NewImageCelll As New DataGridViewImageCell()
                            NewImageCelll.Value = pImage
                            ' Zoom scales the image to fit the cell while keeping its aspect
                            ' ratio.
                            NewImageCelll.ImageLayout = DataGridViewImageCellLayout.Zoom
                            NewImageCelll.ToolTipText = pKolumna.DGV_ToolTipText
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewImageCelll
                            _LocalDGV.BeginEdit(False)

                        Case DGV_Typ_Kolumny_Enum._ComboBox
                            Dim pArray_TDT As DataTable
                            Dim pDescription As Object
                            Dim pValueCF As Object
                            Try
                                Dim pListOfDistinctMemeberCBox As New ArrayList
                                Dim pListDataWithValueParam As New List(Of JK_ComboBox_Item_From_Array_Class)
                                Dim NewComboBoxCell As New JK_DGV_ComboBox_Cell

                                ' Items come from an SQL query when _ComboBox_DataColumnSQL is not
                                ' blank, and otherwise from the fixed list
                                ' _ComboBox_DisplayDataValues.
                                If IsNothing(pKolumna._ComboBox_DataColumnSQL) = False AndAlso pKolumna._ComboBox_DataColumnSQL.Trim <> "" Then
                                    Try
                                        ' The query result arrives as a DataTable, whose rows are
                                        ' read by the display and value column names from the
                                        ' description.
                                        pArray_TDT = Module_JK_Tabele.Tabela_WykonajPolecenie_ExecuteReader(pKolumna._ComboBox_DataColumnSQL, False, 0)

                                        If pArray_TDT.Rows.Count > 0 Then
                                            pDescription = ""

                                            ' When a value column is named, each item pairs the
                                            ' display text with that value, falling back to the
                                            ' display text when the value is DBNull, Nothing or
                                            ' blank. For example, rows (Kraków, 12), (Kraków, 15)
                                            ' and (Gdańsk, DBNull) give Kraków→12 and
                                            ' Gdańsk→Gdańsk.
                                            If IsNothing(pKolumna._ComboBox_ValueDataColumnSQL) = False AndAlso pKolumna._ComboBox_ValueDataColumnSQL.Trim <> "" Then
                                                For Each tDataRowrParam As DataRow In pArray_TDT.Rows
                                                    pDescription = tDataRowrParam.Item(pKolumna._ComboBox_DisplayDataColumnSQL)
                                                    ' Rows with a DBNull display text are skipped.
                                                    ' Duplicates are judged by display text alone, so
                                                    ' the first row's value is kept.
                                                    If IsDBNull(pDescription) = False AndAlso pListOfDistinctMemeberCBox.Contains(pDescription) = False Then
                                                        pListOfDistinctMemeberCBox.Add(pDescription)
                                                        pValueCF = tDataRowrParam.Item(pKolumna._ComboBox_ValueDataColumnSQL)
                                                        If IsDBNull(pValueCF) = False AndAlso IsNothing(pValueCF) = False AndAlso pValueCF.ToString.Trim <> "" Then
                                                            pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class(pDescription, pValueCF))
                                                        Else
                                                            pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class(pDescription, pDescription))
                                                        End If
                                                    End If
                                                Next
                                            Else
                                                ' Without a value column, each item's value is its
                                                ' display text.
                                                For Each tDataRowrParam As DataRow In pArray_TDT.Rows
                                                    pDescription = tDataRowrParam.Item(pKolumna._ComboBox_DisplayDataColumnSQL)
                                                    If IsDBNull(pDescription) = False AndAlso pListOfDistinctMemeberCBox.Contains(pDescription) = False Then
                                                        pListOfDistinctMemeberCBox.Add(pDescription)
                                                        pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class(pDescription, pDescription))
                                                    End If
                                                Next
                                            End If
                                        Else
                                            ' An empty result gives a single placeholder item
                                            ' whose value is Nothing, so the drop-down is never
                                            ' empty.
                                            pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class("Brak dostępnych wartości!", Nothing))
                                        End If

                                        ' DisplayMember and ValueMember name the Description and
                                        ' Value properties of JK_ComboBox_Item_From_Array_Class as
                                        ' strings, so renaming those properties breaks the
                                        ' binding.
                                        Dim pComboBoxCell As New JK_DGV_ComboBox_Cell
                                        pComboBoxCell.DataSource = pListDataWithValueParam
                                        pComboBoxCell.DisplayMember = "Description"
                                        pComboBoxCell.ValueMember = "Value"
                                        NewComboBoxCell = pComboBoxCell

                                    Catch ex As Exception
                                        ' On a query failure no editor is opened.
                                        oo()
                                        Exit Sub
                                    End Try
                                Else
                                    Try
                                        ' The fixed list is deduplicated, keeping the first
                                        ' occurrence, and each item's value equals its text. A
                                        ' missing or empty list gives the placeholder item.
                                        If IsNothing(pKolumna._ComboBox_DisplayDataValues) = False AndAlso pKolumna._ComboBox_DisplayDataValues.Count > 0 Then
                                            For Each pComboBoxMember As String In pKolumna._ComboBox_DisplayDataValues
                                                If pListOfDistinctMemeberCBox.Contains(pComboBoxMember) = False Then
                                                    pListOfDistinctMemeberCBox.Add(pComboBoxMember)
                                                    pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class(pComboBoxMember, pComboBoxMember))
                                                End If
                                            Next
                                        Else
                                            pListDataWithValueParam.Add(New JK_ComboBox_Item_From_Array_Class("Brak dostępnych wartości!", Nothing))
                                        End If

                                        Dim pComboBoxCell As New JK_DGV_ComboBox_Cell
                                        pComboBoxCell.DataSource = pListDataWithValueParam
                                        pComboBoxCell.DisplayMember = "Description"
                                        pComboBoxCell.ValueMember = "Value"
                                        NewComboBoxCell = pComboBoxCell

                                    Catch ex As Exception
                                        ' If this step throws, NewComboBoxCell remains the empty
                                        ' cell created at the top, and the editor still opens with
                                        ' no items.
                                        oo()
                                    End Try
                                End If

                                ' The column description travels with the cell in its Tag.
                                NewComboBoxCell.Tag = pKolumna
                                NewComboBoxCell.Czy_Wartosc_Wymagana = pKolumna.DGV_Czy_Wartosc_Jest_Wymagana
                                NewComboBoxCell.AutoCompleteMode = AutoCompleteMode.Suggest
                                NewComboBoxCell.AutoCompleteSource = AutoCompleteSource.ListItems
                                ' DropDownList limits the choice to the listed items; typing only
                                ' suggests matching entries.
                                NewComboBoxCell.DropDownStyle = ComboBoxStyle.DropDownList

                                ' Null or DBNull data leaves nothing selected. Otherwise the
                                ' current text is set from the alias column's data.
                                If IsDBNull(pCellData) = True OrElse IsNothing(pCellData) = True Then
                                    NewComboBoxCell.SelectedIndex = -1
                                Else
                                    NewComboBoxCell.CurrentText = pCellData
                                End If

                                ' The drop-down is twice the alias column's width: a 120-pixel
                                ' column gives a 240-pixel list.
                                NewComboBoxCell.DropDownWidth = _LocalDGV.Columns(pKolumna.SQL_DataColumn_Alias).Width * 2
                                ' Keeps the grid's font family but fixes the size at 9.5 points.
                                NewComboBoxCell.Text_Font = New Font(_LocalDGV.Font.Name, 9.5F)
                                NewComboBoxCell.Czy_ReadOnly = pKolumna.DGV_TylkoDoOdczytu
                                _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewComboBoxCell
                                _LocalDGV.BeginEdit(False)
                            Catch ex As Exception
                                oo()
                            End Try

                        ' All three date and time kinds share one editor, and DGV_Display_Format
                        ' decides which parts it shows.
                        Case DGV_Typ_Kolumny_Enum._DateTime, DGV_Typ_Kolumny_Enum._Date, DGV_Typ_Kolumny_Enum._Time
                            Dim NewDateTimeCell As New JK_DGV_DateTime_Cell() With {
                                .CustomFormat = pKolumna.DGV_Display_Format,
                                .Value = pValue,
                                .ToolTipText = pKolumna.DGV_ToolTipText
                            }

                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewDateTimeCell
                            _LocalDGV.BeginEdit(False)

                        Case DGV_Typ_Kolumny_Enum._TextMultiLine
                            Dim NewTextMultiLineCell As New JK_DGV_TextBox_Cell
                            NewTextMultiLineCell.TextBox_Text = pValue & "" ' Pokazanie w komórce tekstu a nie ID.
                            NewTextMultiLineCell.MultiLine = True
                            NewTextMultiLineCell.TextBox_TextAlign = 64
                            NewTextMultiLineCell.ToolTipText = pKolumna.DGV_ToolTipText
                            NewTextMultiLineCell.Czy_Wartosc_Wymagana = pKolumna.DGV_Czy_Wartosc_Jest_Wymagana
                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewTextMultiLineCell
                            _LocalDGV.BeginEdit(False)

                        Case DGV_Typ_Kolumny_Enum._SubDGV

                        Case DGV_Typ_Kolumny_Enum._CheckBoxList
                        Case DGV_Typ_Kolumny_Enum._RadioButtonList
                        Case DGV_Typ_Kolumny_Enum._NumericUpDown
                            ' Decimal places and bounds come from the column description; the
                            ' starting value is the clicked cell's value.
                            Dim NewNumericUpDownCell As New JK_DGV_NUD_Cell() With
                                {
                                    .DecimalPlaces = pKolumna._NumericUpDown_DecimalPlaces,
                                    .Minimum = pKolumna._NumericUpDown_Minimum,
                                    .Maximum = pKolumna._NumericUpDown_Maximum,
                                    .Value = pValue,
                                    .ToolTipText = pKolumna.DGV_ToolTipText
                                }

                            _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) = NewNumericUpDownCell
                            _LocalDGV.BeginEdit(False)
                    End Select


                End If
            End If
        End If
    End Sub
#End Region

#Region "JKDGV_Class - Locol & Glob Data Table - DGV_CellEndEdit"

#Region "JKDGV_Class - Variables"
    '•==> Variables & Flag to check db parametres about data change on grid.

#End Region

    ''' <summary>
    ''' Runs when editing ends on a cell. It restores the row height and reads the cell's error text
    ''' for each custom cell type, and only text cells pass their edited value on to the data.
    ''' </summary>
    Private Sub DGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles _LocalDGV.CellEndEdit
        _LocalDGV.Rows(e.RowIndex).MinimumHeight = _LocalDGV.RowTemplate.MinimumHeight
        ' The height is the larger of the remembered edit height and the template minimum. With
        ' _LastCurrentEditRowHeight 18 and a minimum of 22, the row gets 22; with 40, it gets 40.
        _LocalDGV.Rows(e.RowIndex).Height = IIf(_LastCurrentEditRowHeight < _LocalDGV.Rows(e.RowIndex).MinimumHeight, _LocalDGV.Rows(e.RowIndex).MinimumHeight, _LastCurrentEditRowHeight)
        Dim pErrorTextIsNotNothing As Boolean = False

        ' The branch follows the cell's runtime type. Any other cell, such as a plain
        ' DataGridViewImageCell, goes to the final Else.
        If TypeOf _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
            Dim pCell As JK_DGV_ComboBox_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pErrorTextIsNotNothing = (pCell.ErrorText <> String.Empty)

        ElseIf TypeOf _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_TextBox_Cell Then
            Dim pCell As JK_DGV_TextBox_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pErrorTextIsNotNothing = (pCell.ErrorText <> String.Empty)
            ' Single-line and multi-line text editors are both JK_DGV_TextBox_Cell, so both send
            ' their value on from here.
            Call Aktualizuj_Dane_W_Przekazany_Obiekt_Struktury(e.RowIndex, e.ColumnIndex, pCell.Value)

        ElseIf TypeOf _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_DateTime_Cell Then
            Dim pCell As JK_DGV_DateTime_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pErrorTextIsNotNothing = (pCell.ErrorText <> String.Empty)

        ElseIf TypeOf _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_CheckBox_Text_Cell Then
            Dim pCell As JK_DGV_CheckBox_Text_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pErrorTextIsNotNothing = (pCell.ErrorText <> String.Empty)

        ElseIf TypeOf _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_NUD_Cell Then
            Dim pCell As JK_DGV_NUD_Cell = _LocalDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            pErrorTextIsNotNothing = (pCell.ErrorText <> String.Empty)

        Else : oo()
        End If

    End Sub

    ''' <summary>
    ''' Finds the element of _Przekazany_Obiekt_Struktury whose GUID matches the row's GUID cell. It
    ''' writes the converted new value into that element's field named by the column's
    ''' DataPropertyName, then copies the raw value into the header table row with the same GUID. It
    ''' does nothing without a GUID column.
    ''' </summary>
    Private Sub Aktualizuj_Dane_W_Przekazany_Obiekt_Struktury(_RowIndex As Integer, _ColumnIndex As Integer, _NewValue As Object)
        Try
            If _LocalDGV.Columns.Contains("GUID") = True Then
                Dim _pKlasaTablicStruktur As New JK_Struktury
                ' _Przekazany_Obiekt_Struktury is walked as an array from 0 to Length - 1. Each
                ' element is read into _pStructElement and, once changed, stored back into the
                ' same slot.
                For pi As Integer = 0 To CType(_Przekazany_Obiekt_Struktury, Array).Length - 1
                    Dim _pStructElement As Object = _Przekazany_Obiekt_Struktury(pi)
                    If _pKlasaTablicStruktur.Oddaj_Wartosci_Struktury(_pStructElement, "GUID") = _LocalDGV.Rows(_RowIndex).Cells("GUID").Value Then

                        ' Conversion follows the column's ValueType. For Int32 and Double, "." is
                        ' replaced by "," before CInt or CDbl parse with the current culture. In a
                        ' culture that uses a decimal comma, "12.7" becomes "12,7", CInt gives 13,
                        ' and the field receives "13".
                        Select Case _LocalDGV.Columns(_ColumnIndex).ValueType.FullName
                            Case "System.String"
                                _pKlasaTablicStruktur.Ustaw_Wartosc_Struktury(_pStructElement, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, "" & _NewValue, _pStructElement.GetType)
                            Case "System.Int32"
                                _pKlasaTablicStruktur.Ustaw_Wartosc_Struktury(_pStructElement, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, CInt(("" & _NewValue).ToString.Replace(".", ",")) & "", _pStructElement.GetType)
                            Case "System.Double"
                                _pKlasaTablicStruktur.Ustaw_Wartosc_Struktury(_pStructElement, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, CDbl(("" & _NewValue).ToString.Replace(".", ",")) & "", _pStructElement.GetType)
                            Case "System.DateTime"
                                _pKlasaTablicStruktur.Ustaw_Wartosc_Struktury(_pStructElement, _LocalDGV.Columns(_ColumnIndex).DataPropertyName, JK_Data_Parse("" & _NewValue, "") & "", _pStructElement.GetType)
                            ' Byte[] and Boolean columns leave the element unchanged, yet the
                            ' value is still copied into the header table below.
                            Case "System.Byte[]"

                            Case "System.Boolean"

                            Case Else
                                oo()
                        End Select

                        _Przekazany_Obiekt_Struktury(pi) = _pStructElement
                        ' BeginLoadData suspends notifications, index upkeep and constraints while
                        ' the row changes. EndLoadData in the Finally block restores them even if
                        ' the assignment throws.
                        _Header.JKDGV_Header__PubliczneZrodloDanych.BeginLoadData()
                        Try
                            For Each _DataRow As DataRow In _Header.JKDGV_Header__PubliczneZrodloDanych.Rows
                                ' The first header row whose GUID matches receives _NewValue
                                ' unconverted, in the column named by DataPropertyName.
                                If _DataRow.Item("GUID") = _LocalDGV.Rows(_RowIndex).Cells("GUID").Value Then
                                    _DataRow.Item(_LocalDGV.Columns(_ColumnIndex).DataPropertyName) = _NewValue
                                    Exit For
                                End If
                            Next
                        Finally
                            _Header.JKDGV_Header__PubliczneZrodloDanych.EndLoadData()
                        End Try

                        ' A successful update clears the cell's error text, and only the first
                        ' matching element is changed.
                        _LocalDGV.Rows(_RowIndex).Cells(_ColumnIndex).ErrorText = ""
                        Exit For
                    End If
                Next


            Else
                oo()
            End If
        Catch ex As Exception
            oo()
            ' After any failure, the exception message becomes the cell's error text, provided the
            ' structure array is set.
            If IsNothing(_Przekazany_Obiekt_Struktury) = False Then _LocalDGV.Rows(_RowIndex).Cells(_ColumnIndex).ErrorText = ex.Message
        End Try

    End Sub

#End Region


End Class
