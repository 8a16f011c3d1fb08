' Builds the grid's column set and its backing DataTable from column definitions and from the
' fields of a data object. Ustaw_Kolumny_ZrodloDanych_i_DGV creates a fresh _ZrodloDanych table.
' It fills the table's columns through Ustaw_Kolumny_Kolumny_DataTable and then hands the rebuilt
' definition list to Kolumny_DodajKolumny. Ustaw_Kolumny_Kolumny_DataTable merges the fields of
' the object with definitions that have no matching field, adds a DataColumn per plain field and
' passes each such field to Ustaw_KolumnyDGV. Ustaw_KolumnyDGV2 separately rebuilds the columns of
' _LocalDGV straight from a definition list, keeping existing columns named Column_CheckBox or
' Column_ID_AutoIncrement. Both paths use SQL_DataColumn_Alias as the column name, which ties grid
' columns to table columns of the same name.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports FenmeRia.JKDGV_Class.Kolumny_Class
Imports FenmeRia.Module_JK_Funkcje

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Replaces the columns of _LocalDGV with columns built from Lista_Kolumn.Kolumny, appended in
    ''' list order. Each new column gets SQL_DataColumn_Alias as both Name and DataPropertyName, so
    ''' a bound grid fills it from the data column of that name. The column kind follows
    ''' DGV_Typ_Kolumny, but most kinds end up as a plain text box column in this method.
    ''' </summary>
    Public Sub Ustaw_KolumnyDGV2(ByRef Lista_Kolumn As Kolumny_Class)
        '__________________________________________________________
        Dim ImageColumn As DataGridViewImageColumn

        ' Walks from the last index down because RemoveAt shifts every later column left; counting
        ' upward would skip the column that moves into a freed index.
        For Kolumna_Index = _LocalDGV.Columns.Count - 1 To 0 Step -1

            ' Columns with these two names survive every rebuild; every other column is removed
            ' before the new ones are added.
            If _LocalDGV.Columns(Kolumna_Index).Name = "Column_CheckBox" Or _LocalDGV.Columns(Kolumna_Index).Name = "Column_ID_AutoIncrement" Then
                Module_JK_Funkcje.oo()
            Else
                _LocalDGV.Columns.RemoveAt(Kolumna_Index)
            End If
        Next

        ' Columns are appended in definition order, so the grid order follows Lista_Kolumn except
        ' where DisplayIndex is set explicitly below.
        For Each Kolumn_Param In Lista_Kolumn.Kolumny

            Select Case Kolumn_Param.DGV_Typ_Kolumny

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._CheckBox
                    ' Only a definition aliased Column_CheckBox becomes a real check box column;
                    ' any other check box definition is shown as a text box column.
                    If Kolumn_Param.SQL_DataColumn_Alias = "Column_CheckBox" Then
                        ' The check box column may have survived the removal loop above, so it is
                        ' added only when no column of that name is present, which keeps a single
                        ' such column in the grid.
                        If Not _LocalDGV.Columns.Contains("Column_CheckBox") Then
                            Dim wsk_Column_CheckBox = New DataGridViewCheckBoxColumn With
                                    {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                     .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                     .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}

                            wsk_Column_CheckBox.Resizable = DataGridViewTriState.False
                            wsk_Column_CheckBox.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            ' With DataSourceNullValue set to False, a cell cleared to null writes
                            ' False back to the bound data instead of DBNull.
                            wsk_Column_CheckBox.DefaultCellStyle.DataSourceNullValue = False
                            wsk_Column_CheckBox.DefaultCellStyle.ApplyStyle(wsk_Column_CheckBox.DefaultCellStyle)
                            wsk_Column_CheckBox.Width = 24
                            ' Overrides the header text set in the initializer with blanks on two
                            ' lines, so the 24-pixel column shows no caption text.
                            wsk_Column_CheckBox.HeaderText = " " & vbCrLf & " "
                            wsk_Column_CheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            ' DisplayIndex 0 together with Frozen places the column first on
                            ' screen and keeps it in view while the grid scrolls horizontally.
                            wsk_Column_CheckBox.DisplayIndex = 0
                            wsk_Column_CheckBox.Frozen = True
                            wsk_Column_CheckBox.DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias
                            ' ReadOnly stops the user from toggling the tick by editing the cell
                            ' directly.
                            wsk_Column_CheckBox.ReadOnly = True
                            _LocalDGV.Columns.Add(wsk_Column_CheckBox)
                        End If
                    Else
                        Dim wsk_Column_CheckBox = New DataGridViewTextBoxColumn With
                                {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                 .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                 .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}

                        _LocalDGV.Columns.Add(wsk_Column_CheckBox)
                    End If

                ' Check box list, combo box, date, date-time, numeric up-down, radio button list
                ' and time definitions all become plain text box columns here; only the alias and
                ' header text are taken from the definition.
                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._CheckBoxList
                    Dim wsk_Column_List = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_List)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._ComboBox
                    Dim wsk_Column_ComboBox = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_ComboBox)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._SubDGV
                    ' The sub-grid column receives the definition's _SubDGV_ settings (select,
                    ' from, where, order by, and the SQL and grid parameter columns used by the
                    ' where clause) as its data source settings.
                    Dim wsk_Column_SubDGV = New JK_DGV_SubDGV_Column With
                                {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                 .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                 .HeaderText = Kolumn_Param.DGV_ColumnHeaderText,
                                 .DataSource_AutoGenerateColumns = Kolumn_Param._SubDGV_AutoGenerateColumns,
                                 .DataSource_CzyKonfiguracja = Kolumn_Param._SubDGV_CzyKonfiguracja,
                                 .DataSource_OrderBy = Kolumn_Param._SubDGV_OrderBy,
                                 .DataSource_Select = Kolumn_Param._SubDGV_Select,
                                 .DataSource_Where = Kolumn_Param._SubDGV_Where,
                                 .DataSource_From = Kolumn_Param._SubDGV_From,
                                 .DataSource_Where_KolumnaParametruSQL = Kolumn_Param._SubDGV_Where_KolumnaParametruSQL,
                                 .DataSource_Where_KolumnaParametruDGV = Kolumn_Param._SubDGV_Where_KolumnaParametruDGV
                                 }
                    _LocalDGV.Columns.Add(wsk_Column_SubDGV)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._Date
                    Dim wsk_Column_Date = New DataGridViewTextBoxColumn With
                                    {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                     .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                     .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_Date)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._DateTime
                    Dim wsk_Column_DateTime = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_DateTime)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._Image
                    ImageColumn = New DataGridViewImageColumn With
                        {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                         .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                         .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}

                    ' Cells whose value is null show the Puste_16x16 resource image instead of the
                    ' grid's default picture for a missing image.
                    ImageColumn.DefaultCellStyle.NullValue = My.Resources.Puste_16x16

                    ImageColumn.DefaultCellStyle.ApplyStyle(ImageColumn.DefaultCellStyle)
                    _LocalDGV.Columns.Add(ImageColumn)


                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._NumericUpDown
                    Dim wsk_Column_NumericUpDown = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}

                    _LocalDGV.Columns.Add(wsk_Column_NumericUpDown)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._RadioButtonList
                    Dim wsk_Column_RadioButtonList = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_RadioButtonList)

                Case JKDGV_Class.DGV_Typ_Kolumny_Enum._Time
                    Dim wsk_Column_Time = New DataGridViewTextBoxColumn With
                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(wsk_Column_Time)

                ' Definitions of any other kind get the same handling as the check box case. The
                ' Column_CheckBox alias gets the single frozen check box column, and any other
                ' alias gets a text box column.
                Case Else

                    If Kolumn_Param.SQL_DataColumn_Alias = "Column_CheckBox" Then
                        If Not _LocalDGV.Columns.Contains("Column_CheckBox") Then
                            Dim wsk_Column_CheckBox = New DataGridViewCheckBoxColumn With
                                    {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                     .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                     .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}

                            wsk_Column_CheckBox.Resizable = DataGridViewTriState.False
                            wsk_Column_CheckBox.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            wsk_Column_CheckBox.DefaultCellStyle.DataSourceNullValue = False
                            wsk_Column_CheckBox.DefaultCellStyle.ApplyStyle(wsk_Column_CheckBox.DefaultCellStyle)
                            wsk_Column_CheckBox.Width = 24
                            wsk_Column_CheckBox.HeaderText = " " & vbCrLf & " "
                            wsk_Column_CheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            wsk_Column_CheckBox.DisplayIndex = 0
                            wsk_Column_CheckBox.Frozen = True
                            wsk_Column_CheckBox.DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias
                            wsk_Column_CheckBox.ReadOnly = True
                            _LocalDGV.Columns.Add(wsk_Column_CheckBox)
                        End If
                    Else
                        Dim wsk_Column_T0 = New DataGridViewTextBoxColumn With
                                            {.Name = Kolumn_Param.SQL_DataColumn_Alias,
                                             .DataPropertyName = Kolumn_Param.SQL_DataColumn_Alias,
                                             .HeaderText = Kolumn_Param.DGV_ColumnHeaderText}
                        _LocalDGV.Columns.Add(wsk_Column_T0)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Starts a new _ZrodloDanych table named Nazwa_Tabeli, so the field no longer refers to any
    ''' earlier table when the columns are rebuilt from dokument and Lista_Kolumn. Lista_Kolumn is
    ''' passed ByRef through the helper. The list given to Kolumny_DodajKolumny, and left in the
    ''' caller's variable, is therefore the new one built there, not the one passed in.
    ''' </summary>
    Private Sub Ustaw_Kolumny_ZrodloDanych_i_DGV(ByRef Lista_Kolumn As Kolumny_Class, ByRef dokument As Object, Nazwa_Tabeli As String)
        'Na podstawie uzyskanych kolumn stworzyc nowe Table Source
        'Do kazdej kolumny dorzucic Extended

        '_______________________________________________________________________
        _ZrodloDanych = New DataTable

        _ZrodloDanych.TableName = Nazwa_Tabeli

        ' The extended property records, on the table itself, that its rows come from a data
        ' object, so code reading the table can check this key.
        _ZrodloDanych.ExtendedProperties.Add("Typ_Zrodla_Danych", "Obiekt_Danych")

        ' An empty parentName makes the top-level column names equal to the plain field names,
        ' with no prefix.
        Ustaw_Kolumny_Kolumny_DataTable(Lista_Kolumn, dokument, "")
        '_______________________________________________________________________

        Kolumny_DodajKolumny(Lista_Kolumn)
    End Sub

    ''' <summary>
    ''' Collects the fields of dokument and appends each definition from Lista_Kolumn that has no
    ''' field of the same name. It then adds a DataColumn to _ZrodloDanych for each plain field and
    ''' passes that field to Ustaw_KolumnyDGV. Class-typed fields and string lists get no column. On
    ''' return Lista_Kolumn refers to a new list holding whatever Ustaw_KolumnyDGV adds to it.
    ''' </summary>
    Private Sub Ustaw_Kolumny_Kolumny_DataTable(ByRef Lista_Kolumn As Kolumny_Class, ByRef dokument As Object, parentName As String)
        'Na potrzeby przygotowania listy kolumny przeszukuje cala hierarchie obiektu dokument i na tej podstawie tworzy liste kolumn do wyświetlania
        'Rekurencyjne wyciaganie wszystkich Pol.
        'Pomija kolekcje i klasy. 
        Dim Struktura_obiektu As New JK_Struktury
        Dim listapol As New List(Of JK_Struktury.Parametry_Struktury)

        listapol.AddRange(Struktura_obiektu.Oddaj_Pola_Struktury(dokument))

        ' When no definition list is given, the columns come from the fields of dokument alone.
        If Not IsNothing(Lista_Kolumn) AndAlso Not IsNothing(Lista_Kolumn.Kolumny) Then
            'Dodaj kolumny listy jezeli w Lista_Refleksji nie ma definicji dla tych kolumn

            For Each ColRow In Lista_Kolumn.Kolumny
                Dim isExisting As Boolean = False
                For Each Item In listapol
                    ' Names are compared in upper case, so an alias Nazwa matches a field NAZWA,
                    ' and then the field from dokument is kept and the definition is not added.
                    If ColRow.SQL_DataColumn_Alias.ToUpper = Item.fieldName.ToUpper Then
                        isExisting = True
                        Exit For
                    End If
                Next

                If Not isExisting Then
                    Dim typStr As String = ""

                    ' Maps the SQL data kind to a .NET type name; for example Typ_Decimal becomes
                    ' System.Double, and both Typ_Integer and Typ_AutoIncrement become
                    ' System.Int32.
                    Select Case ColRow.SQL_DataColumn_Typ_Danych

                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_String
                            typStr = "System.String"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_AutoIncrement
                            typStr = "System.Int32"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Integer
                            typStr = "System.Int32"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Decimal
                            typStr = "System.Double"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_DataTime
                            typStr = "System.DateTime"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Image
                            typStr = "System.Byte[]"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Bit
                            typStr = "System.Boolean"
                        Case Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_XML
                            'Zablokowane odnotwanie danych. Pole XML nie jest przetwarzane
                    End Select

                    Dim typ As Type = Type.GetType(typStr)
                    ' A definition whose type name does not resolve to a Type is dropped instead
                    ' of producing a column.
                    If IsNothing(typ) Then Continue For
                    Dim Parametry_Struktury_Cl As New JK_Struktury.Parametry_Struktury
                    Parametry_Struktury_Cl.fieldName = ColRow.SQL_DataColumn_Alias
                    Parametry_Struktury_Cl.typFullName = typ.FullName
                    Parametry_Struktury_Cl.typName = typ.Name
                    Parametry_Struktury_Cl.type = typ
                    ' For the System types chosen above, the names contain neither _Class nor
                    ' List`1, so both flags are False and the merged entry always reaches the
                    ' column-building branch below.
                    Parametry_Struktury_Cl.IsClass = (InStr(typ.Name, "_Class") > 0)
                    Parametry_Struktury_Cl.IsList = (InStr(typ.Name, "List`1") > 0)
                    ' Copies the definition's display, numeric and sub-grid settings onto the
                    ' merged entry, so Ustaw_KolumnyDGV later sees them; Typ_Obiektu is fixed to
                    ' PoleDanych.
                    Parametry_Struktury_Cl.Atrybuty = New JK_Struktury.Attribute_Parametry_Struktury
                    'Skopiowanie parametrów dla pola
                    With Parametry_Struktury_Cl.Atrybuty
                        .DGV_CellAlignment = ColRow.DGV_CellAlignment
                        .DGV_ColumnHeaderText = ColRow.DGV_ColumnHeaderText
                        .DGV_Display_Format = ColRow.DGV_Display_Format
                        .DGV_Display_Font_Color_Warunek = ColRow.DGV_Display_Font_Color_Warunek
                        .DGV_DomyslnieWidoczna = ColRow.DGV_DomyslnieWidoczna
                        .DGV_ToolTipText = ColRow.DGV_ToolTipText
                        .DGV_TylkoDoOdczytu = ColRow.DGV_TylkoDoOdczytu
                        .DGV_Typ_Kolumny = ColRow.DGV_Typ_Kolumny
                        .DGV_WrapMode = ColRow.DGV_WrapMode
                        .DGV_Zablokuj_Pokazanie_Kolumny = ColRow.DGV_Zablokuj_Pokazanie_Kolumny
                        .SQL_DataColumn_Typ_Danych = ColRow.SQL_DataColumn_Typ_Danych
                        .Typ_Obiektu = JK_Struktury.Attribute_Parametry_Struktury.Typ_Obiektu_Enum.PoleDanych
                        ._NumericUpDown_DecimalPlaces = ColRow._NumericUpDown_DecimalPlaces
                        ._NumericUpDown_Maximum = ColRow._NumericUpDown_Maximum
                        ._NumericUpDown_Minimum = ColRow._NumericUpDown_Minimum
                        ._SubDGV_AutoGenerateColumns = ColRow._SubDGV_AutoGenerateColumns
                        ._SubDGV_CzyKonfiguracja = ColRow._SubDGV_CzyKonfiguracja
                        ._SubDGV_From = ColRow._SubDGV_From
                        ._SubDGV_OrderBy = ColRow._SubDGV_OrderBy
                        ._SubDGV_Select = ColRow._SubDGV_Select
                        ._SubDGV_Where = ColRow._SubDGV_Where
                        ._SubDGV_Where_KolumnaParametruDGV = ColRow._SubDGV_Where_KolumnaParametruDGV
                        ._SubDGV_Where_KolumnaParametruSQL = ColRow._SubDGV_Where_KolumnaParametruSQL
                    End With

                    listapol.Add(Parametry_Struktury_Cl)
                End If
            Next

        End If

        ' Lista_Kolumn is ByRef, so this replaces the caller's list with an empty one. From here
        ' it is refilled only through Ustaw_KolumnyDGV, and definitions dropped above for an
        ' unresolved type are not carried over.
        Lista_Kolumn = New Kolumny_Class


        For Each ColRow In listapol

            ' Class-typed fields are split by whether the full type name marks an array. Non-array
            ' class fields and List(Of String) fields fall through the empty branches and get
            ' neither a DataColumn nor a grid definition.
            If ColRow.IsClass And InStr(ColRow.type.FullName, "[]") > 0 Then 'Uwaga. Dodane te dane
                '1.check Klasa
                'Byte()
                Module_JK_Funkcje.oo()
            ElseIf ColRow.IsClass And InStr(ColRow.type.FullName, "[]") = 0 Then

            ElseIf ColRow.IsList And InStr(ColRow.typFullName, "System.Collections.Generic.List`1[[System.String,") > 0 Then

            Else
                '2.Kolumny - tu wyciagnac kolumny z JK_SQL (wiele Tabel) + rekurencja + klucze glowne i klucze obce.

                If ColRow.typFullName.ToUpper = "System.Drawing.Image".ToUpper Then
                    ' An image field is stored as raw bytes: the column type is Byte() and the
                    ' caption is Image followed by the field name. A non-blank parentName is
                    ' joined to the field name with a double underscore, so parentName Adres and
                    ' field Miasto give Adres__Miasto, while a blank or all-space parentName gives
                    ' just Miasto.
                    _ZrodloDanych.Columns.Add(New DataColumn With {
                                              .Caption = "Image" + ColRow.fieldName,
                                              .ColumnName = IIf(parentName.Trim <> "", parentName & "__", "") & ColRow.fieldName,
                                              .DataType = Type.GetType("System.Byte[]")
                                              })
                ElseIf InStr(ColRow.typFullName, "System.Nullable`1[[System.DateTime,") > 0 Then

                    ' A nullable DateTime becomes a DateTime column. When the type name contains
                    ' FenmeRia.JK_Struktury+, the column becomes a String column instead, and its
                    ' caption is prefixed with the full type name and #.
                    _ZrodloDanych.Columns.Add(New DataColumn With {
                                              .Caption = IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0, ColRow.typFullName & "#", "") & ColRow.fieldName,
                                              .ColumnName = IIf(parentName.Trim <> "", parentName & "__", "") & ColRow.fieldName,
                                              .DataType = Type.GetType(
                                              IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0,
                                              "System.String",
                                              "System.DateTime"))
                                              })
                ElseIf InStr(ColRow.typFullName, "System.Nullable`1[[System.Int32,") > 0 Then

                    ' Nullable Int32 follows the same rule as the date case, with Int32 as the
                    ' non-string column type.
                    _ZrodloDanych.Columns.Add(New DataColumn With {
                                              .Caption = IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0, ColRow.typFullName & "#", "") & ColRow.fieldName,
                                              .ColumnName = IIf(parentName.Trim <> "", parentName & "__", "") & ColRow.fieldName,
                                              .DataType = Type.GetType(
                                              IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0,
                                              "System.String",
                                              "System.Int32"))
                                              })
                Else
                    ' Other fields use the underlying type of a Nullable(Of T), or the field type
                    ' itself otherwise. For example, Nullable(Of Decimal) gives a System.Decimal
                    ' column and Boolean gives a System.Boolean column. A type name containing
                    ' FenmeRia.JK_Struktury+ again forces a String column with the type name and #
                    ' in the caption.
                    _ZrodloDanych.Columns.Add(New DataColumn With {
                                              .Caption = IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0, ColRow.typFullName & "#", "") & ColRow.fieldName,
                                              .ColumnName = IIf(parentName.Trim <> "", parentName & "__", "") & ColRow.fieldName,
                                              .DataType = Type.GetType(
                                              IIf(InStr(ColRow.typFullName, "FenmeRia.JK_Struktury+") > 0,
                                              "System.String",
                                              If(Nullable.GetUnderlyingType(ColRow.type) Is Nothing, ColRow.typFullName, Nullable.GetUnderlyingType(ColRow.type).FullName)))
                                              })
                End If

                ' Each field that received a DataColumn is also passed to Ustaw_KolumnyDGV with
                ' the new Lista_Kolumn and the same parentName, so table columns and rebuilt
                ' definitions come out in the same order.
                Ustaw_KolumnyDGV(Lista_Kolumn, ColRow, parentName)

            End If
        Next


        ' Accepting changes after the schema is built gives the table a clean change state, so
        ' row-state tracking afterwards reflects only edits made from this point on.
        _ZrodloDanych.AcceptChanges()

    End Sub

End Class
