' Builds ADO.NET DataSets from in-memory object collections, one for Podmioty_Class and one for
' Towary_Class. Each builder first shapes a parent table and its child tables by reflecting over
' the public instance fields of the row types, then links each child table to the parent through
' an auto-increment ID column and a DataRelation. It then walks the collection, copying field
' values into rows by matching column names to field names. ReturnFieldType supplies each column's
' data type. While rows are added, an optional progress bar is kept visible and the UI is pumped
' with DoEvents. On any exception the caller gets Nothing, after an error message is shown.
Imports FenmeRia.JK_Struktury
Imports FenmeRia.JK_Struktury.Podmioty_Class
Imports FenmeRia.JK_Struktury.Towary_Class

Public Module JK_Stuktury_do_Tabel
    ''' <summary>
    ''' Looks up a public field by name on the instance's runtime type and returns the type to use
    ''' for a DataColumn. Enum fields map to Int32, so their values are stored as numbers. If the
    ''' field is absent or the lookup throws, oo is called and Nothing is returned.
    ''' </summary>
    Private Function ReturnFieldType(_Objekt As Object, _Pole_Name As String) As Type
        Try

            Dim _Pole As System.Reflection.FieldInfo = _Objekt.GetType().GetField(_Pole_Name)
            If _Pole IsNot Nothing Then
                ' Convert.ChangeType can later turn an enum value into Int32 because enums
                ' implement IConvertible, so the column type and the stored value agree.
                If _Pole.FieldType.IsEnum Then
                    Return GetType(System.Int32)
                Else
                    Return _Pole.FieldType
                End If
            Else
                oo()
                Return Nothing
            End If

        Catch ex As Exception
            oo()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a DataSet with three tables: Podmioty, Atrybuty and Adresy. Each child row carries
    ''' its owner's Podmioty_AutoIncrement_ID, and two DataRelations (Podmioty_Atrybuty,
    ''' Podmioty_Adresy) link the children to the parent. Only the visibility of ProgressBar is
    ''' touched, never its value. Returns Nothing if any step throws.
    ''' </summary>
    Public Function Podmioty2DataSet(_Podmioty As Podmioty_Class, Optional ByRef ProgressBar As System.Windows.Forms.ToolStripProgressBar = Nothing) As DataSet


        ' When JK_Stop returns True for this method name, the name is shown in a message box
        ' before any work starts.
        If JK_Stop("Podmioty2DataSet") Then MsgBox("Podmioty2DataSet")
        Dim _DataSet As DataSet = Nothing
        Dim Export_Import_Visible As Boolean = Nothing
        Export_Import_Visible = False
        ' The bar's current visibility is saved so that both the success path and the error path
        ' can put it back as it was.
        If Not IsNothing(ProgressBar) Then
            Export_Import_Visible = ProgressBar.Visible
            ProgressBar.Visible = True
        End If
        Try
            Dim _Pozycja As Integer = 0
            ' Sets how many rows are added between DoEvents calls: 5% of the item count, but never
            ' fewer than 10. Example: 1000 items give 50, so the UI is pumped after every 51st
            ' row; 100 items give 5, which is raised to 10. CInt rounds half to even, so 250 items
            ' give 12.
            Dim _Pozycja_None As Integer = CInt(_Podmioty.Lenght() * 0.05)
            If _Pozycja_None < 10 Then _Pozycja_None = 10
            Dim _Dataset_Nowy As New DataSet

            'Uzupełniam tabelę Podmioty
            Dim _DT_Podmioty As New DataTable
            _DT_Podmioty.TableName = "Podmioty"
            _Dataset_Nowy.Tables.Add(_DT_Podmioty)
            ' Parent key for both relations. With seed 1 and step 1, the first Podmiot row gets ID
            ' 1, the second gets 2, and so on.
            _DT_Podmioty.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Podmioty.TableName & "_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .AutoIncrementSeed = 1, .Unique = True}) 'Dodaję kolumnę AutoIncrement_ID

            Dim _Podmiot As New Podmiot(True)
            ' One nullable column is created per public instance field of Podmiot, named exactly
            ' like the field; the row-filling loop later depends on that name match. A Podmiot
            ' instance is created only so ReturnFieldType has an object to reflect on.
            For Each _Pole As System.Reflection.FieldInfo In GetType(Podmiot).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                ' InStr returns 0 when the text is not found, and False compares equal to 0.
                ' Fields whose type name contains "_CLASS" in any case are therefore left out of
                ' the table; the Atrybuty and Adresy collections become child tables instead.
                If InStr(_Pole.FieldType.Name.ToUpper, "_Class".ToUpper) = False Then
                    If Not _DT_Podmioty.Columns.Contains(_Pole.Name) Then
                        ' The Contains check keeps a repeated field name from making Columns.Add
                        ' throw on a duplicate column.
                        _DT_Podmioty.Columns.Add(New DataColumn() With {.AllowDBNull = True, .DataType = ReturnFieldType(_Podmiot, _Pole.Name), .ColumnName = _Pole.Name})
                    End If
                End If
            Next

            'Uzupełniam tabelę Podmioty_Atrybuty
            Dim _DT_Podmioty_Atrybuty As New DataTable
            _DT_Podmioty_Atrybuty.TableName = "Atrybuty"

            'Dodaję kolumny Podmioty_Atrybuty 
            _DT_Podmioty_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Podmioty_Atrybuty.TableName & "_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            ' Foreign-key column named Atrybuty_Podmioty_AutoIncrement_ID. The table's own ID
            ' column above sets no seed, so it starts at the DataColumn default of 0, not 1.
            _DT_Podmioty_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Podmioty_Atrybuty.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID"})

            Dim _Atrybut As Atrybuty_Class.Atrybut = Nothing
            For Each _Pole As System.Reflection.FieldInfo In GetType(Atrybuty_Class.Atrybut).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                If InStr(_Pole.FieldType.Name.ToUpper, "_Class".ToUpper) = False Then
                    If Not _DT_Podmioty_Atrybuty.Columns.Contains(_Pole.Name) Then
                        _DT_Podmioty_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = True, .DataType = ReturnFieldType(_Atrybut, _Pole.Name), .ColumnName = _Pole.Name})
                    End If
                End If
            Next
            ' The table must belong to the same DataSet before the relation below can link one of
            ' its columns to Podmioty.
            _Dataset_Nowy.Tables.Add(_DT_Podmioty_Atrybuty)

            'Relacja Podmioty_AutoIncrement_ID - Podmioty_Atrybuty_AutoIncrement_ID
            _Dataset_Nowy.Relations.Add("Podmioty_Atrybuty", _DT_Podmioty.Columns(_DT_Podmioty.TableName & "_AutoIncrement_ID"), _DT_Podmioty_Atrybuty.Columns(_DT_Podmioty_Atrybuty.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID"))

            'Uzupełniam tabelę Podmioty_Adresy 
            Dim _DT_Podmioty_Adresy As New DataTable
            _DT_Podmioty_Adresy.TableName = "Adresy"

            'Dodaję kolumny Podmioty_Adresy 
            _DT_Podmioty_Adresy.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Podmioty_Adresy.TableName & "_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            _DT_Podmioty_Adresy.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Podmioty_Adresy.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID"})

            ' Same column-building pass as for Podmiot, applied to the address type; the result is
            ' the Adresy table, keyed by Adresy_Podmioty_AutoIncrement_ID.
            Dim _Adres_Class As New Adresy_Class.Adres(True)
            For Each _Pole As System.Reflection.FieldInfo In GetType(Adresy_Class.Adres).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                If InStr(_Pole.FieldType.Name.ToUpper, "_Class".ToUpper) = False Then
                    If Not _DT_Podmioty_Adresy.Columns.Contains(_Pole.Name) Then
                        _DT_Podmioty_Adresy.Columns.Add(New DataColumn() With {.AllowDBNull = True, .DataType = ReturnFieldType(_Adres_Class, _Pole.Name), .ColumnName = _Pole.Name})
                    End If
                End If
            Next
            ' Added to the DataSet before its relation is created, for the same reason as the
            ' Atrybuty table.
            _Dataset_Nowy.Tables.Add(_DT_Podmioty_Adresy)

            'Relacja Podmioty_AutoIncrement_ID - Podmioty_Adresy_AutoIncrement_ID
            _Dataset_Nowy.Relations.Add("Podmioty_Adresy", _DT_Podmioty.Columns(_DT_Podmioty.TableName & "_AutoIncrement_ID"), _DT_Podmioty_Adresy.Columns(_DT_Podmioty_Adresy.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID"))

            For Each _Podmiot_X In _Podmioty.Podmioty 'Dla każdego Podmiotu
                ' NewRow already fills the AutoIncrement column, so this row's ID can be read and
                ' copied into the child rows.
                Dim _DR_Podmioty As DataRow = _DT_Podmioty.NewRow 'Pobieram nowy wiersz z tabeli Podmioty

                ''Uzupełniam jednostkowy wiersz Podmiot
                For Each _Kolumna As DataColumn In _DT_Podmioty.Columns 'Dla każdej kolumny
                    ' Skips both the table's own ID and any foreign-key column; these are filled
                    ' by the DataTable or by the relation code, not from fields.
                    If InStr(_Kolumna.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = False Then
                        ' The column name is used as the field name. Every remaining column came
                        ' from a public field of the same type, so the lookup finds a field for
                        ' each one.
                        Dim _Pob_Pole As System.Reflection.FieldInfo = _Podmiot_X.GetType().GetField(_Kolumna.ColumnName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public) 'Pole
                        Dim _Pole_Value As Object = _Pob_Pole.GetValue(_Podmiot_X)  ' Wartość pola
                        ' A field holding Nothing is left unset, so the cell stays DBNull, which
                        ' the column allows.
                        If Not IsNothing(_Pole_Value) Then 'Jeśli pole nie jest Nothing
                            ' Converts the field value to the column's type, for example an enum
                            ' value to Int32. A value that cannot be converted throws, which lands
                            ' in the Catch and makes the method return Nothing.
                            _DR_Podmioty.Item(_Kolumna) = Convert.ChangeType(_Pole_Value, _Kolumna.DataType)
                        End If
                    End If
                Next

                ' The parent row is added before its children, so the ID they reference already
                ' exists in Podmioty when the relation's constraint checks the child rows.
                _DT_Podmioty.Rows.Add(_DR_Podmioty) 'Dodaję Podmiot do tabeli Podmioty

                'Licznik
                _Pozycja += 1
                ' Once more rows than the threshold have been added since the last pump, pending
                ' window messages are processed and the counter starts again. Only parent rows are
                ' counted, not attribute or address rows.
                If _Pozycja > _Pozycja_None Then
                    System.Windows.Forms.Application.DoEvents()
                    _Pozycja = 0
                End If

                'Uzupełniam tabele Atrybuty
                For Each _Atrybut_X In _Podmiot_X.Atrybuty_Class.Atrybuty 'Dla każdego Atrybutu
                    ' Each attribute of the current Podmiot becomes one row whose foreign key is
                    ' set to the parent row's ID just assigned.
                    Dim _DR_Podmioty_Atrybuty As DataRow = _DT_Podmioty_Atrybuty.NewRow ' Dodaję nowy wiersz

                    ''Uzupełnij relację
                    _DR_Podmioty_Atrybuty.Item(_DT_Podmioty_Atrybuty.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID") = _DR_Podmioty.Item(_DT_Podmioty.TableName & "_AutoIncrement_ID")

                    ''Uzupełnij jednostkowy wiersz Atrybuty
                    For Each _Kolumna As DataColumn In _DT_Podmioty_Atrybuty.Columns ' Dla każdej kolumny
                        ' Same reflection copy as for the parent row: columns are matched to
                        ' fields by name, and ID columns are skipped.
                        If InStr(_Kolumna.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = False Then
                            Dim _Pob_Pole As System.Reflection.FieldInfo = _Atrybut_X.GetType().GetField(_Kolumna.ColumnName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                            Dim _Pole_Value As Object = _Pob_Pole.GetValue(_Atrybut_X)

                            If Not IsNothing(_Pole_Value) Then 'Jeśli pole nie jest Nothing
                                _DR_Podmioty_Atrybuty.Item(_Kolumna) = Convert.ChangeType(_Pole_Value, _Kolumna.DataType)
                            End If
                        End If
                    Next
                    ' Adding the row assigns nothing further; its own ID was set by NewRow and its
                    ' parent link above.
                    _DT_Podmioty_Atrybuty.Rows.Add(_DR_Podmioty_Atrybuty)  'Dodaję wiersz do tabeli Atrybuty


                Next

                'Uzupełniam tabele Adresy
                For Each _Adresy_X In _Podmiot_X.Adresy_Class.Adresy 'Dla każdego Adresu
                    ' Address rows follow the same pattern as attribute rows, keyed to the same
                    ' parent ID.
                    Dim _DR_Podmioty_Adresy As DataRow = _DT_Podmioty_Adresy.NewRow ' Dodaję nowy wiersz

                    ''Uzupełnij relację
                    _DR_Podmioty_Adresy.Item(_DT_Podmioty_Adresy.TableName & "_" & _DT_Podmioty.TableName & "_AutoIncrement_ID") = _DR_Podmioty.Item(_DT_Podmioty.TableName & "_AutoIncrement_ID")

                    ''Uzupełnij jednostkowy wiersz Adresy
                    For Each _Kolumna As DataColumn In _DT_Podmioty_Adresy.Columns ' Dla każdej kolumny
                        If InStr(_Kolumna.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = False Then
                            Dim _Pob_Pole As System.Reflection.FieldInfo = _Adresy_X.GetType().GetField(_Kolumna.ColumnName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                            Dim _Pole_Value As Object = _Pob_Pole.GetValue(_Adresy_X)

                            If Not IsNothing(_Pole_Value) Then 'Jeśli pole nie jest Nothing
                                _DR_Podmioty_Adresy.Item(_Kolumna) = Convert.ChangeType(_Pole_Value, _Kolumna.DataType)
                            End If
                        End If
                    Next
                    _DT_Podmioty_Adresy.Rows.Add(_DR_Podmioty_Adresy)  'Dodaję wiersz do tabeli Adresy
                Next
            Next
            ' Every row is moved from Added to Unchanged, so the returned DataSet reports no
            ' pending changes for any of its three tables.
            _DT_Podmioty_Adresy.AcceptChanges()
            _DT_Podmioty_Atrybuty.AcceptChanges()
            _DT_Podmioty.AcceptChanges()

            ' Restores the saved visibility on the success path; the error path does the same at
            ' label 1414.
            If Not IsNothing(ProgressBar) Then ProgressBar.Visible = Export_Import_Visible
            ' The result is assigned only after every row has been built, so any exception leaves
            ' _DataSet as Nothing.
            _DataSet = _Dataset_Nowy

        Catch ex As Exception
            ' Shows the exception message in a red warning dialog with a single OK button,
            ' prefixed with the method name.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "#CBłąd! (Podmioty2DataSet): " & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            ' Jumps past the normal Return to the cleanup code that restores the progress bar,
            ' then returns Nothing.
            GoTo 1414

        End Try
        ' Success path; the progress bar was already restored inside the Try.
        Return _DataSet
1414:
        ' Reached only from the Catch, where _DataSet is still Nothing.
        If Not IsNothing(ProgressBar) Then ProgressBar.Visible = Export_Import_Visible
        Return _DataSet
    End Function
    ''' <summary>
    ''' Returns a DataSet with a Towary table and an Atrybuty child table, linked by the
    ''' Towary_Atrybuty relation through Atrybuty_Towary_AutoIncrement_ID. It uses the same
    ''' reflection-based column building, row copying, DoEvents pacing and error handling as
    ''' Podmioty2DataSet, and returns Nothing on failure.
    ''' </summary>
    Public Function Towary2DataSet(_Towary As Towary_Class, Optional ByRef ProgressBar As System.Windows.Forms.ToolStripProgressBar = Nothing) As DataSet

        If JK_Stop("Towary2DataSet") Then MsgBox("Towary2DataSet")
        Dim _DataSet As DataSet = Nothing
        Dim Export_Import_Visible As Boolean = Nothing
        Export_Import_Visible = False
        If Not IsNothing(ProgressBar) Then
            Export_Import_Visible = ProgressBar.Visible
            ProgressBar.Visible = True
        End If
        Try
            Dim _Pozycja As Integer = 0
            ' Unlike the Podmioty version, this counts items through the Length of the Towary
            ' array. The 5%/minimum-10 rule is unchanged; for example, 400 items give 20.
            Dim _Pozycja_None As Integer = CInt(_Towary.Towary.Length * 0.05)
            If _Pozycja_None < 10 Then _Pozycja_None = 10

            Dim _Dataset_Nowy As New DataSet

            'Uzupełniam tabelę Towary
            Dim _DT_Towary As New DataTable
            _DT_Towary.TableName = "Towary"
            ' The parent table is added to the DataSet first, so the relation can be created once
            ' the child table joins it.
            _Dataset_Nowy.Tables.Add(_DT_Towary)
            _DT_Towary.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Towary.TableName & "_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .AutoIncrementSeed = 1, .Unique = True}) 'Dodaję kolumnę AutoIncrement_ID

            ' Towar_Class is the row type, so its own name containing "_Class" does not matter;
            ' the filter below applies only to field types.
            Dim _Towar As New Towary_Class.Towar_Class(True)
            For Each _Pole As System.Reflection.FieldInfo In GetType(Towary_Class.Towar_Class).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                If InStr(_Pole.FieldType.Name.ToUpper, "_Class".ToUpper) = False Then
                    If Not _DT_Towary.Columns.Contains(_Pole.Name) Then
                        _DT_Towary.Columns.Add(New DataColumn() With {.AllowDBNull = True, .DataType = ReturnFieldType(_Towar, _Pole.Name), .ColumnName = _Pole.Name})
                    End If
                End If
            Next

            'Uzupełniam tabelę Towary_Atrybuty
            Dim _DT_Towary_Atrybuty As New DataTable
            _DT_Towary_Atrybuty.TableName = "Atrybuty"

            'Dodaję kolumny Towary_Atrybuty 
            _DT_Towary_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Towary_Atrybuty.TableName & "_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            ' Foreign-key column that holds the owning Towar row's ID.
            _DT_Towary_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = False, .DataType = GetType(System.Int32), .ColumnName = _DT_Towary_Atrybuty.TableName & "_" & _DT_Towary.TableName & "_AutoIncrement_ID"})

            Dim _Atrybut As Atrybuty_Class.Atrybut = Nothing
            For Each _Pole As System.Reflection.FieldInfo In GetType(Atrybuty_Class.Atrybut).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                If InStr(_Pole.FieldType.Name.ToUpper, "_Class".ToUpper) = False Then
                    If Not _DT_Towary_Atrybuty.Columns.Contains(_Pole.Name) Then
                        _DT_Towary_Atrybuty.Columns.Add(New DataColumn() With {.AllowDBNull = True, .DataType = ReturnFieldType(_Atrybut, _Pole.Name), .ColumnName = _Pole.Name})
                    End If
                End If
            Next
            ' Must join the DataSet before Relations.Add can link it to Towary.
            _Dataset_Nowy.Tables.Add(_DT_Towary_Atrybuty)

            'Relacja Towary_AutoIncrement_ID - Towary_Atrybuty_AutoIncrement_ID
            _Dataset_Nowy.Relations.Add("Towary_Atrybuty", _DT_Towary.Columns(_DT_Towary.TableName & "_AutoIncrement_ID"), _DT_Towary_Atrybuty.Columns(_DT_Towary_Atrybuty.TableName & "_" & _DT_Towary.TableName & "_AutoIncrement_ID"))

            ' Each Towar becomes one parent row; its attributes become child rows right after it
            ' is added.
            For Each _Towar_X In _Towary.Towary 'Dla każdego Towaru
                Dim _DR_Towaru As DataRow = _DT_Towary.NewRow 'Pobieram nowy wiersz z tabeli Towary

                ''Uzupełniam jednostkowy wiersz Towary
                For Each _Kolumna As DataColumn In _DT_Towary.Columns 'Dla każdej kolumny
                    If InStr(_Kolumna.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = False Then
                        Dim _Pob_Pole As System.Reflection.FieldInfo = _Towar_X.GetType().GetField(_Kolumna.ColumnName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public) 'Pole
                        Dim _Pole_Value As Object = _Pob_Pole.GetValue(_Towar_X)  ' Wartość pola
                        If Not IsNothing(_Pole_Value) Then 'Jeśli pole nie jest Nothing
                            _DR_Towaru.Item(_Kolumna) = Convert.ChangeType(_Pole_Value, _Kolumna.DataType)
                        End If
                    End If
                Next

                ' Added before its attribute rows, so their foreign key points at an ID already in
                ' Towary.
                _DT_Towary.Rows.Add(_DR_Towaru) 'Dodaję Towar do tabeli Towary

                'Licznik
                _Pozycja += 1
                If _Pozycja > _Pozycja_None Then
                    System.Windows.Forms.Application.DoEvents()
                    _Pozycja = 0
                End If

                'Uzupełniam tabele Atrybuty
                For Each _Atrybut_X In _Towar_X.Atrybuty 'Dla każdego Atrybutu
                    ' Each attribute row copies the parent's ID first, then its field values by
                    ' column name.
                    Dim _DR_Towary_Atrybuty As DataRow = _DT_Towary_Atrybuty.NewRow ' Dodaję nowy wiersz

                    ''Uzupełnij relację
                    _DR_Towary_Atrybuty.Item(_DT_Towary_Atrybuty.TableName & "_" & _DT_Towary.TableName & "_AutoIncrement_ID") = _DR_Towaru.Item(_DT_Towary.TableName & "_AutoIncrement_ID")

                    ''Uzupełnij jednostkowy wiersz Atrybuty
                    For Each _Kolumna As DataColumn In _DT_Towary_Atrybuty.Columns ' Dla każdej kolumny
                        If InStr(_Kolumna.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = False Then
                            Dim _Pob_Pole As System.Reflection.FieldInfo = _Atrybut_X.GetType().GetField(_Kolumna.ColumnName, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public)
                            Dim _Pole_Value As Object = _Pob_Pole.GetValue(_Atrybut_X)

                            If Not IsNothing(_Pole_Value) Then 'Jeśli pole nie jest Nothing
                                _DR_Towary_Atrybuty.Item(_Kolumna) = Convert.ChangeType(_Pole_Value, _Kolumna.DataType)
                            End If
                        End If
                    Next
                    _DT_Towary_Atrybuty.Rows.Add(_DR_Towary_Atrybuty)  'Dodaję wiersz do tabeli Atrybuty
                Next
            Next

            ' Only the Towary rows are moved to Unchanged; rows in the Atrybuty table keep the
            ' Added state.
            _DT_Towary.AcceptChanges()

            ' Restores the progress bar's visibility to the value saved on entry.
            If Not IsNothing(ProgressBar) Then ProgressBar.Visible = Export_Import_Visible
            _DataSet = _Dataset_Nowy

        Catch ex As Exception
            ' Shows the same red warning dialog as the Podmioty version, naming this method.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "#CBłąd! (Towary2DataSet): " & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            ' Skips the normal Return and goes to the cleanup at label 1414.
            GoTo 1414

        End Try
        Return _DataSet
1414:
        ' The error path restores the bar here and returns Nothing.
        If Not IsNothing(ProgressBar) Then ProgressBar.Visible = Export_Import_Visible
        Return _DataSet
    End Function
End Module
