' Builds the grid's column layout and its DataTable data source, either from a prepared list of
' column descriptions or from the fields of a data object. Ustaw_Kolumny_ZrodloDanych_i_DGV
' creates a fresh _ZrodloDanych table. Ustaw_Kolumny_Kolumny_DataTable then merges the object's
' fields with any extra columns from Lista_Kolumn, adds one DataColumn per usable field and
' rebuilds Lista_Kolumn through Ustaw_KolumnyDGV, and the rebuilt list is handed to
' Kolumny_DodajKolumny. Ustaw_KolumnyDGV2 is a separate path that clears _LocalDGV and adds grid
' columns straight from a column list. Lista_Kolumn is passed ByRef along the DataTable path, so
' the caller's variable ends up pointing at the rebuilt list.
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization


Partial Public Class JKDGV_Class
    Inherits UserControl

#Region "ŻRÓDŁO DANYCH JKDGV_CLASS"


#Region "Ustaw_KolumnyDGV2"
    ''' <summary>
    ''' Rebuilds _LocalDGV's columns from Lista_Kolumn in list order, mapping each DGV_Typ_Kolumny
    ''' to a grid column type. Every column is bound by DataPropertyName to its SQL_DataColumn_Alias
    ''' and named after it. Lista_Kolumn.Kolumny must not be Nothing here, and the list itself is
    ''' only read, never replaced.
    ''' </summary>
    Public Sub Ustaw_KolumnyDGV2(ByRef Lista_Kolumn As JKDGV_Class.Kolumny_Class)

        'Usuwam kolumny z DataGridView
        For i = (_LocalDGV.Columns.Count - 1) To 0 Step -1
            ' Indices run from last to first so RemoveAt never shifts a column not yet visited;
            ' with three columns the loop checks 2, 1, 0. Columns named Column_CheckBox or
            ' Column_ID_AutoIncrement survive the clear, which is why the checkbox below is only
            ' added when missing.
            If _LocalDGV.Columns(i).Name = "Column_CheckBox" Or _LocalDGV.Columns(i).Name = "Column_ID_AutoIncrement" Then
                oo()
            Else
                'Powoduje, że jest Error w JK_Struktury z tego powodu, że próba znalezci w klasie Column_CheckBox - ale ja go NIE usuwam, a odznaczam aby wybrano automatyczne generowanie kolumn
                _LocalDGV.Columns.RemoveAt(i)
            End If
        Next i


        ' Columns are appended in list order, so display order follows Lista_Kolumn, apart from
        ' the checkbox column, which asks for display index 0.
        For Each Kolumny As JKDGV_Class.Kolumny_Class.Kolumna_Class In Lista_Kolumn.Kolumny
            Select Case Kolumny.DGV_Typ_Kolumny
                Case DGV_Typ_Kolumny_Enum._CheckBox
                    ' A _CheckBox column becomes a real checkbox only when its alias is exactly
                    ' Column_CheckBox (case-sensitive comparison); any other alias with this type
                    ' falls back to a text column below.
                    If Kolumny.SQL_DataColumn_Alias = "Column_CheckBox" Then
                        ' The Contains check keeps the grid at a single selection column, both
                        ' when the clear above kept one and when the list names it more than once.
                        If _LocalDGV.Columns.Contains("Column_CheckBox") = False Then
                            Dim Kol_CheckBox As New DataGridViewCheckBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                            Kol_CheckBox.Resizable = DataGridViewTriState.False
                            Kol_CheckBox.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            ' DataSourceNullValue is what the grid writes back to the bound source
                            ' when the cell value is null, so the source receives False instead of
                            ' DBNull.
                            Kol_CheckBox.DefaultCellStyle.DataSourceNullValue = False
                            Kol_CheckBox.DefaultCellStyle.ApplyStyle(Kol_CheckBox.DefaultCellStyle)
                            ' The fixed 24-pixel width holds because Resizable is off and
                            ' AutoSizeMode is None.
                            Kol_CheckBox.Width = 24
                            ' A space, a line break and a space leave the header visually blank.
                            Kol_CheckBox.HeaderText = " " & vbCrLf & " "
                            Kol_CheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            Kol_CheckBox.DisplayIndex = 0
                            ' DisplayIndex 0 together with Frozen pins the checkbox at the left
                            ' edge, so it stays visible while the grid scrolls horizontally.
                            Kol_CheckBox.Frozen = True
                            Kol_CheckBox.DataPropertyName = Kolumny.SQL_DataColumn_Alias
                            ' ReadOnly stops the user toggling the box by editing the cell
                            ' directly; values can still be set from code.
                            Kol_CheckBox.ReadOnly = True
                            'Jeżeli istnieje - to nie pojawia się tyle razy, ile razy czytam POLA ze Struktury
                            _LocalDGV.Columns.Add(Kol_CheckBox)
                        End If
                    Else
                        Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                        _LocalDGV.Columns.Add(Kol_Text)
                    End If

                ' _CheckBoxList, _ComboBox, _Date, _DateTime, _NumericUpDown, _RadioButtonList and
                ' _Time all get a plain text column, so their values are shown as text without a
                ' specialised editor.
                Case DGV_Typ_Kolumny_Enum._CheckBoxList
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._ComboBox
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._SubDGV
                    ' The sub-grid column carries the sub-query pieces (select, from, where, order
                    ' by) and the pair of columns that link a parent row to the sub-query
                    ' parameter, all copied unchanged from the column description.
                    Dim Kol_Subdgv As New JK_DGV_SubDGV_Column With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText,
                        .DataSource_AutoGenerateColumns = Kolumny._SubDGV_AutoGenerateColumns, .DataSource_CzyKonfiguracja = Kolumny._SubDGV_CzyKonfiguracja,
                        .DataSource_OrderBy = Kolumny._SubDGV_OrderBy, .DataSource_Select = Kolumny._SubDGV_Select, .DataSource_Where = Kolumny._SubDGV_Where, .DataSource_From = Kolumny._SubDGV_From,
                        .DataSource_Where_KolumnaParametruSQL = Kolumny._SubDGV_Where_KolumnaParametruSQL, .DataSource_Where_KolumnaParametruDGV = Kolumny._SubDGV_Where_KolumnaParametruDGV}
                    _LocalDGV.Columns.Add(Kol_Subdgv)

                Case DGV_Typ_Kolumny_Enum._Date
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._DateTime
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._Image
                    Dim Kol_Img As New DataGridViewImageColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    ' NullValue shows the blank resource image for null cells instead of the
                    ' grid's default missing-image placeholder.
                    Kol_Img.DefaultCellStyle.NullValue = My.Resources.Puste_16x16
                    Kol_Img.DefaultCellStyle.ApplyStyle(Kol_Img.DefaultCellStyle)
                    _LocalDGV.Columns.Add(Kol_Img)

                Case DGV_Typ_Kolumny_Enum._NumericUpDown
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._RadioButtonList
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                Case DGV_Typ_Kolumny_Enum._Time
                    Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                    _LocalDGV.Columns.Add(Kol_Text)

                ' Any other type value is treated like _CheckBox: a real checkbox for the
                ' Column_CheckBox alias, otherwise a text column.
                Case Else
                    If Kolumny.SQL_DataColumn_Alias = "Column_CheckBox" Then
                        If _LocalDGV.Columns.Contains("Column_CheckBox") = False Then
                            Dim Kol_CheckBox As New DataGridViewCheckBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                            Kol_CheckBox.Resizable = DataGridViewTriState.False
                            Kol_CheckBox.DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            Kol_CheckBox.DefaultCellStyle.DataSourceNullValue = False
                            Kol_CheckBox.DefaultCellStyle.ApplyStyle(Kol_CheckBox.DefaultCellStyle)
                            Kol_CheckBox.Width = 24
                            Kol_CheckBox.HeaderText = " " & vbCrLf & " "
                            Kol_CheckBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                            Kol_CheckBox.DisplayIndex = 0
                            Kol_CheckBox.Frozen = True
                            Kol_CheckBox.DataPropertyName = Kolumny.SQL_DataColumn_Alias
                            Kol_CheckBox.ReadOnly = True
                            _LocalDGV.Columns.Add(Kol_CheckBox)
                        End If
                    Else
                        Dim Kol_Text As New DataGridViewTextBoxColumn With {.Name = Kolumny.SQL_DataColumn_Alias, .DataPropertyName = Kolumny.SQL_DataColumn_Alias, .HeaderText = Kolumny.DGV_ColumnHeaderText}
                        _LocalDGV.Columns.Add(Kol_Text)
                    End If
            End Select
        Next
    End Sub
#End Region 'STARE
#Region " - ŻRÓDŁO DANYCH i KOLUMNY DGV"

#Region "Ustaw_Kolumny_ZrodloDanych_i_DGV"


#Region "Ustaw_Kolumny_ZrodloDanych_i_DGV"
    ''' <summary>
    ''' Ustawia kolumny ZrodloDanych i DataGridView od podanego OBIEKTU wejściowego (dokument As ....). Jeżeli obiekt zawiera List(Of) typu innego niż String - to jest pomijane.
    ''' </summary>
    ''' <param name="Lista_Kolumn"></param>
    ''' <param name="dokument"></param>
    ''' <remarks></remarks>
    Private Sub Ustaw_Kolumny_ZrodloDanych_i_DGV(ByRef Lista_Kolumn As JKDGV_Class.Kolumny_Class, ByRef dokument As Object, ByVal Nazwa_Tabeli As String)

        '1. Ustawiam DataTable

        _ZrodloDanych = New DataTable With {.TableName = Nazwa_Tabeli}
        ' Marks the table's source kind as Obiekt_Danych in its ExtendedProperties, so code
        ' reading _ZrodloDanych can tell its schema came from an object.
        _ZrodloDanych.ExtendedProperties.Add("Typ_Zrodla_Danych", "Obiekt_Danych")

        ' _ZrodloDanych must already be the new table here, because the callee adds its columns to
        ' that field; the empty parentName keeps top-level column names unprefixed. On return
        ' Lista_Kolumn has been replaced by the list rebuilt from the object's fields.
        Ustaw_Kolumny_Kolumny_DataTable(Lista_Kolumn, dokument, "")

        ' Receives the rebuilt list, not the one the caller passed in, because the previous call
        ' reassigned the ByRef parameter.
        Kolumny_DodajKolumny(Lista_Kolumn)

    End Sub
#End Region 'NOWE

#Region "Ustaw_Kolumny_Kolumny_DataTable"
    ''' <summary>
    ''' Dodaje do DataTable kolumny zgodne ze strukturą obiektu i z Listą_Kolumn
    ''' </summary>
    ''' <param name="Lista_Kolumn"></param>
    ''' <param name="dokument"></param>
    ''' <param name="parentName"></param>
    ''' <remarks></remarks>
    Private Sub Ustaw_Kolumny_Kolumny_DataTable(ByRef Lista_Kolumn As JKDGV_Class.Kolumny_Class, ByRef dokument As Object, ByVal parentName As String)

        '1. Powstaną nowe obiekty Kolumna_Class i dołączony zostanie obiekt Object
        Dim Struktury As New JK_Struktury

        ' The fields are copied into a local list, so synthetic columns can be appended below
        ' without touching the collection Oddaj_Pola_Struktury returned.
        Dim Lista_Parametry_Struktury As New List(Of JK_Struktury.Parametry_Struktury)
        Lista_Parametry_Struktury.AddRange(Struktury.Oddaj_Pola_Struktury(dokument))

        Dim Jest_Kolumna As Boolean
        '2. Sprawdzam czy udostępnione Kolumny_Class zawieraja wszystkie pola - jeżeli nie ma - to dopisuję.
        If Not IsNothing(Lista_Kolumn) Then
            ' Either Lista_Kolumn or its Kolumny may be Nothing; then only the object's own fields
            ' are used.
            If Not IsNothing(Lista_Kolumn.Kolumny) Then
                '1. Będę opierał się na Lista_Parametry_Struktury
                For Each LK As JKDGV_Class.Kolumny_Class.Kolumna_Class In Lista_Kolumn.Kolumny
                    Jest_Kolumna = False
                    For Each LPS As JK_Struktury.Parametry_Struktury In Lista_Parametry_Struktury
                        ' Matching is case-insensitive, so alias Nazwa matches field NAZWA; each
                        ' alias must be non-null, since ToUpper is called on it.
                        If LK.SQL_DataColumn_Alias.ToUpper = LPS.fieldName.ToUpper Then
                            Jest_Kolumna = True
                            Exit For
                        End If
                    Next
                    ' A column that the list names but the object lacks becomes a synthetic field,
                    ' so it still gets a DataColumn and a grid column.
                    If Jest_Kolumna = False Then
                        '3. Dodaję Parametr
                        Dim Type_Name As String = "System.String"
                        '1. Jezeli istnieje Typ_Kolumny - to na jego podstawie tworzę najpierw Typ_Kolumny
                        Select Case LK.SQL_DataColumn_Typ_Danych
                            ' Decimal maps to Double and AutoIncrement to Int32, and Image is
                            ' stored as a byte array. Typ_XML keeps the String default.
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_String
                                Type_Name = "System.String"
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_AutoIncrement, JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Integer
                                Type_Name = "System.Int32"
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Decimal
                                Type_Name = "System.Double"
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_DataTime
                                Type_Name = "System.DateTime"
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Image
                                Type_Name = "System.Byte[]"
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_Bit
                                Type_Name = "System.Boolean"
                            ' Any type value not named in this Select also keeps the String
                            ' default.
                            Case JKDGV_Class.Kolumny_Class.Kolumna_Class.SQL_DataColumn_Typ_Danych_Enum.Typ_XML
                        End Select

                        ' Type.GetType resolves these names without an assembly qualifier because
                        ' they all belong to the core library, including the array name
                        ' System.Byte[].
                        Dim Kolumna As Type = Type.GetType(Type_Name)
                        ' IsClass and IsList are derived from the type name, and none of the names
                        ' chosen above contain _Class or List`1, so synthetic fields always take
                        ' the plain DataColumn path below. Every display, NumericUpDown and
                        ' sub-grid setting is copied from LK into the attributes, so the rebuilt
                        ' column keeps them, and Typ_Obiektu is fixed to PoleDanych.
                        Dim Param_Str As New JK_Struktury.Parametry_Struktury With {.fieldName = LK.SQL_DataColumn_Alias, .typFullName = Kolumna.FullName, .typName = Kolumna.Name, .type = Kolumna, .IsClass = Strings.InStr(Kolumna.Name, "_Class") > 0, .IsList = Strings.InStr(Kolumna.Name, "List`1") > 0,
                            .Atrybuty = New JK_Struktury.Attribute_Parametry_Struktury With {.DGV_CellAlignment = LK.DGV_CellAlignment, .DGV_ColumnHeaderText = LK.DGV_ColumnHeaderText, .DGV_Display_Format = LK.DGV_Display_Format, .DGV_Display_Font_Color_Warunek = LK.DGV_Display_Font_Color_Warunek, .DGV_DomyslnieWidoczna = LK.DGV_DomyslnieWidoczna, .DGV_ToolTipText = LK.DGV_ToolTipText, .DGV_TylkoDoOdczytu = LK.DGV_TylkoDoOdczytu, .DGV_Typ_Kolumny = LK.DGV_Typ_Kolumny, .DGV_WrapMode = LK.DGV_WrapMode, .DGV_Zablokuj_Pokazanie_Kolumny = LK.DGV_Zablokuj_Pokazanie_Kolumny, .SQL_DataColumn_Typ_Danych = LK.SQL_DataColumn_Typ_Danych, .Typ_Obiektu = JK_Struktury.Attribute_Parametry_Struktury.Typ_Obiektu_Enum.PoleDanych, ._NumericUpDown_DecimalPlaces = LK._NumericUpDown_DecimalPlaces, ._NumericUpDown_Maximum = LK._NumericUpDown_Maximum, ._NumericUpDown_Minimum = LK._NumericUpDown_Minimum, ._SubDGV_AutoGenerateColumns = LK._SubDGV_AutoGenerateColumns, ._SubDGV_CzyKonfiguracja = LK._SubDGV_CzyKonfiguracja, ._SubDGV_From = LK._SubDGV_From, ._SubDGV_OrderBy = LK._SubDGV_OrderBy, ._SubDGV_Select = LK._SubDGV_Select, ._SubDGV_Where = LK._SubDGV_Where, ._SubDGV_Where_KolumnaParametruDGV = LK._SubDGV_Where_KolumnaParametruDGV, ._SubDGV_Where_KolumnaParametruSQL = LK._SubDGV_Where_KolumnaParametruSQL}}
                        ' Appended after the object's fields, so synthetic columns come last in
                        ' the table and grid. For example, alias Suma with Typ_Decimal that the
                        ' object lacks becomes a System.Double field added at the end.
                        Lista_Parametry_Struktury.Add(Param_Str)

                    End If
                Next
            End If
        End If


        ' The caller's list is replaced here through ByRef; from now on it holds only the entries
        ' Ustaw_KolumnyDGV adds for fields that get a DataColumn, so descriptions for skipped
        ' fields are dropped.
        Lista_Kolumn = New JKDGV_Class.Kolumny_Class 'Czyścimy Lista_Kolumn
        ' Fields are classified in order: class-typed arrays go to oo(), other class-typed fields
        ' and List(Of String) fields produce no column, and everything else gets a DataColumn.
        ' Only this last group is passed to Ustaw_KolumnyDGV.
        For Each PS As JK_Struktury.Parametry_Struktury In Lista_Parametry_Struktury
            'Muszę stworzyć Kolumny i odpowiednie Typy.....
            '1. Jeżeli Typ jest String to OK - kolumna jest tworzona - Ale obiekt Kolumna_Class nie jest taworzony - Ale będzie taworzony w Ustaw_KolumnyDGV
            '2. Jeżeli Typ jest List(Of) - sprawdzam czy jest to Typ String. Jezeli Typ to Lista Stringów - to trzeba je połączyć za pomocą przecinków. W bazie musi być pole typu Tekst (max) lub Varchar(max) - czyli VARCHAR(MAX), NTEXT, TEXT.
            '3. Jeżeli Typ jest innej klasy - to pomijam - bo w takich przypadkach są uzywane Subtabele lub Subdokumenty.
            If PS.IsClass = True And Strings.InStr(PS.type.FullName, "[]") > 0 Then
                'Klasa ale nie może być Tablicą
                oo()
            ElseIf PS.IsClass = True And Strings.InStr(PS.type.FullName, "[]") = 0 Then
                'Inna klasa - pomijam
            ElseIf PS.IsList = True And Strings.InStr(PS.typFullName, "System.Collections.Generic.List`1[[System.String,") > 0 Then
                'Jeżeli Typ jest List(Of) - sprawdzam czy jest to Typ String. Jezeli Typ to Lista Stringów - to trzeba je połączyć za pomocą przecinków. W bazie musi być pole typu Tekst (max) lub Varchar(max) - czyli VARCHAR(MAX), NTEXT, TEXT.
                'Trzeba odseparować pola tablicowe List(Of String) i sprawdzić to typ danych - bo w SQL jeżeli ma istnieć - to musi być wieloliniowy
                'Nie tworzę takich pól
            Else
                ' Image fields are stored as byte arrays, and the caption gets an Image prefix, so
                ' field Logo has caption ImageLogo. Column names get parentName and a double
                ' underscore in front when parentName is not blank; parentName Adres and field
                ' Miasto give Adres__Miasto.
                If PS.typFullName.ToUpper = "System.Drawing.Image".ToUpper Then
                    _ZrodloDanych.Columns.Add(New DataColumn With {.Caption = "Image" & PS.fieldName, .ColumnName = CStr(IIf(parentName.Trim <> "", parentName & "__", "")) & PS.fieldName, .DataType = Type.GetType("System.Byte[]")})
                ElseIf Strings.InStr(PS.typFullName, "System.Nullable`1[[System.DateTime,") > 0 Then
                    ' DataColumn does not accept Nullable(Of T) as its DataType, so nullable
                    ' DateTime is stored as DateTime. When the type name contains a nested
                    ' JK_Struktury type, the column becomes String and its caption is the full
                    ' type name, a # and the field name.
                    _ZrodloDanych.Columns.Add(New DataColumn With {.Caption = CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, PS.typFullName & "#", "")) & PS.fieldName, .ColumnName = CStr(IIf(parentName.Trim <> "", parentName & "__", "")) & PS.fieldName, .DataType = Type.GetType(CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, "System.String", "System.DateTime")))})
                ElseIf Strings.InStr(PS.typFullName, "System.Nullable`1[[System.Int32,") > 0 Then
                    ' The same rule applies to nullable Int32: it is stored as Int32, unless the
                    ' type name refers to a nested JK_Struktury type, in which case it is stored
                    ' as String.
                    _ZrodloDanych.Columns.Add(New DataColumn With {.Caption = CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, PS.typFullName & "#", "")) & PS.fieldName, .ColumnName = CStr(IIf(parentName.Trim <> "", parentName & "__", "")) & PS.fieldName, .DataType = Type.GetType(CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, "System.String", "System.Int32")))})
                ElseIf Strings.InStr(PS.typFullName, "System.Nullable`1[[System.Double,") > 0 Then
                    ' The same rule applies to nullable Double: it is stored as Double, or as
                    ' String when a nested JK_Struktury type appears in the type name.
                    _ZrodloDanych.Columns.Add(New DataColumn With {.Caption = CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, PS.typFullName & "#", "")) & PS.fieldName, .ColumnName = CStr(IIf(parentName.Trim <> "", parentName & "__", "")) & PS.fieldName, .DataType = Type.GetType(CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, "System.String", "System.Double")))})
                Else
                    ' Every other type is taken from the field's own type, and a nullable type
                    ' is stored as its underlying type.
                    _ZrodloDanych.Columns.Add(New DataColumn With {.Caption = CStr(IIf(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, PS.typFullName & "#", "")) & PS.fieldName, .ColumnName = CStr(IIf(parentName.Trim <> "", parentName & "__", "")) & PS.fieldName, .DataType = If(Strings.InStr(PS.typFullName, "FenmeRia.JK_Struktury+") > 0, GetType(String), If(Nullable.GetUnderlyingType(PS.type), PS.type))})
                End If
                '4. Tworzy strukture danych
                Ustaw_KolumnyDGV(Lista_Kolumn, PS, parentName)
            End If

        Next
        ' AcceptChanges commits any pending row changes so that existing rows start as Unchanged;
        ' the columns added above stay in place.
        _ZrodloDanych.AcceptChanges()

    End Sub
#End Region 'NOWE

#End Region

#End Region

#Region " - ŹRÓDŁO DANYCH"

#Region "Proste_ZrodloDanych_Czytaj"

#End Region

#End Region 'GOTOWE

#End Region

End Class
