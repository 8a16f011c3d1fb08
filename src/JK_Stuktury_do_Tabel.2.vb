' Turns in-memory collections of entities (Podmioty with their attributes and addresses, Towary
' with their attributes) into a DataSet with one parent table and related child tables, for
' display or further processing. Table columns are built by reflection from each structure's
' public instance fields, skipping fields whose type name contains "_Class", which hold nested
' collections that get their own child tables. Rows are then filled by reading, for each non-ID
' column, the field of the same name and converting its value to the column type. Each child row
' gets its parent's auto-increment ID, and a named DataRelation ties the two tables. On any
' exception a message is shown and the function returns Nothing; an optional progress bar is made
' visible during the work and its earlier visibility is restored afterwards.
Imports System.Reflection

Public Module JK_Stuktury_do_Tabel

    ''' <summary>
    ''' Gives the column type for a named public field of the object's runtime type; enum fields map
    ''' to Int32, so their values are stored as numbers. A missing field or any exception yields
    ''' Nothing after calling oo.
    ''' </summary>
    Private Function ReturnFieldType(_Objekt As Object, _Pole_Name As String) As Type
        Try

            Dim Pole As FieldInfo = _Objekt.GetType.GetField(_Pole_Name)

            If Not Pole Is Nothing Then

                If Pole.FieldType.IsEnum Then
                    Return GetType(Int32)
                Else
                    Return Pole.FieldType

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

    Public Function Podmioty2DataSet(ByVal _Podmioty As JK_Struktury.Podmioty_Class,
                                     Optional ByRef ProgressBar As System.Windows.Forms.ToolStripProgressBar = Nothing) As System.Data.DataSet

        ' When JK_Stop returns True for this method name, a message box with that name appears
        ' before any work starts.
        If JK_Stop("Podmioty2DataSet") Then MsgBox("Podmioty2DataSet")
        ' Setting the function's name to Nothing is what the Catch path returns, because only the
        ' success path reaches an explicit Return.
        Podmioty2DataSet = Nothing

        Dim CzyWidoczny As Boolean = Nothing
        CzyWidoczny = False

        If Not IsNothing(ProgressBar) Then
            CzyWidoczny = ProgressBar.Visible
            ProgressBar.Visible = True
        End If

        Try

            'ProgressBar2
            Dim ProgressBar2 As Integer = 0
            ' The Double product 0.05 × count is implicitly rounded to Integer, e.g. 1000 entities
            ' give 50; anything below 10 (for instance 100 entities give 5) is raised to 10.
            Dim Progress_Jump As Integer = _Podmioty.Lenght() * (5 / 100)  'Procent procent
            If Progress_Jump < 10 Then Progress_Jump = 10

            'Tworze DaneSet
            Dim DS As New DataSet

            'Twórz Tabele.
            Dim dt_Podmioty As New DataTable
            dt_Podmioty.TableName = "Podmioty"
            DS.Tables.Add(dt_Podmioty)      'Dodaje Tabele do DS

            ' The primary key of the parent table: seed 1 and step 1, so the first Podmiot row
            ' gets 1, the next 2, and so on; children point at this value.
            dt_Podmioty.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Podmioty.TableName}_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .AutoIncrementSeed = 1, .Unique = True})

            Dim Podmiot As JK_Struktury.Podmiot = New JK_Struktury.Podmiot(True)

            For Each F As System.Reflection.FieldInfo In GetType(JK_Struktury.Podmiot).GetFields(BindingFlags.Public Or BindingFlags.Instance)

                ' Fields whose type name contains "_CLASS" (case-insensitive) are nested
                ' collections and get no column here. The Contains check below avoids the
                ' duplicate-name exception Columns.Add would throw.
                If InStr(F.FieldType.Name.ToUpper, "_Class".ToUpper) = 0 Then

                    If Not dt_Podmioty.Columns.Contains(F.Name) Then
                        ' The type comes from ReturnFieldType on a sample instance, so enum fields
                        ' become Int32 columns. AllowDBNull True lets fields that hold Nothing
                        ' stay empty in the row.
                        dt_Podmioty.Columns.Add(New DataColumn With {.AllowDBNull = True, .DataType = ReturnFieldType(Podmiot, F.Name), .ColumnName = F.Name})
                    End If

                End If

            Next

            'Tablica - Atrybuty - Tworzenie
            Dim dt_Atrybuty As New DataTable
            dt_Atrybuty.TableName = "Atrybuty"
            ' No seed is given here, so the DataColumn default seed of 0 applies and the first
            ' attribute row gets ID 0.
            dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Atrybuty.TableName}_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            ' Foreign key to the parent row; AllowDBNull False means each child row must have it
            ' set before Rows.Add.
            dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Atrybuty.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID"})

            Dim Atrybut As New JK_Struktury.Atrybuty_Class.Atrybut

            For Each F As System.Reflection.FieldInfo In GetType(JK_Struktury.Atrybuty_Class.Atrybut).GetFields(BindingFlags.Public Or BindingFlags.Instance)

                If InStr(F.FieldType.Name.ToUpper, "_Class".ToUpper) = 0 Then

                    If Not dt_Atrybuty.Columns.Contains(F.Name) Then
                        dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = True, .DataType = ReturnFieldType(Atrybut, F.Name), .ColumnName = F.Name})
                    End If

                End If

            Next
            'Tablica - Atrybuty - Tworzenie

            DS.Tables.Add(dt_Atrybuty)              'Dodaj tabele do Data Set.
            ' The relation adds a unique constraint on the parent ID and a foreign key on the
            ' child column, so a child row can only be added after its parent row is in the table.
            DS.Relations.Add("Podmioty_Atrybuty", dt_Podmioty.Columns($"{dt_Podmioty.TableName}_AutoIncrement_ID"), dt_Atrybuty.Columns($"{dt_Atrybuty.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID"))

            'Tablica - Adresy - Tworzenie
            Dim dt_Adresy As New DataTable
            dt_Adresy.TableName = "Adresy"
            dt_Adresy.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Adresy.TableName}_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            dt_Adresy.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Adresy.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID"})

            Dim Adresy As New JK_Struktury.Adresy_Class.Adres(True)

            For Each F As System.Reflection.FieldInfo In GetType(JK_Struktury.Adresy_Class.Adres).GetFields(BindingFlags.Public Or BindingFlags.Instance)

                If InStr(F.FieldType.Name.ToUpper, "_Class".ToUpper) = 0 Then
                    If Not dt_Adresy.Columns.Contains(F.Name) Then
                        dt_Adresy.Columns.Add(New DataColumn With {.AllowDBNull = True, .DataType = ReturnFieldType(Adresy, F.Name), .ColumnName = F.Name})
                    End If
                End If

            Next
            'Tablica - Adresy - Tworzenie

            DS.Tables.Add(dt_Adresy)                        'Dodaj tabele do Data Setu.
            DS.Relations.Add("Podmioty_Adresy", dt_Podmioty.Columns($"{dt_Podmioty.TableName}_AutoIncrement_ID"), dt_Adresy.Columns($"{dt_Adresy.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID"))


            ' Each Podmiot becomes one parent row, followed by its attribute and address rows; the
            ' parent is added first to satisfy the relation constraints.
            For Each P In _Podmioty.Podmioty
                Dim Nowy_Wiersz_Podmiot As DataRow = dt_Podmioty.NewRow

                For Each PC As DataColumn In dt_Podmioty.Columns
                    ' Both the own ID and the foreign key column contain "_AUTOINCREMENT_ID"; they
                    ' are filled by the table or set explicitly, not read from fields.
                    If InStr(PC.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = 0 Then
                        ' The field is looked up on the runtime type by the column's name. If no
                        ' such field exists, F_P_c is Nothing, GetValue throws, and the whole
                        ' conversion ends in the Catch.
                        Dim F_P_c As FieldInfo = CType(P, Object).GetType.GetField(PC.ColumnName, BindingFlags.Public Or BindingFlags.Instance)
                        Dim Wart As Object = Nothing : Wart = F_P_c.GetValue(P)

                        If Not IsNothing(Wart) Then
                            ' ChangeType turns the field value into the column type, e.g. an enum
                            ' value into its Int32 number; a field holding Nothing leaves the cell
                            ' as DBNull.
                            Nowy_Wiersz_Podmiot.Item(PC) = System.Convert.ChangeType(Wart, PC.DataType)
                        End If

                    End If
                Next

                dt_Podmioty.Rows.Add(Nowy_Wiersz_Podmiot)

                ProgressBar2 += 1
                ' The counter must exceed the jump, so with a jump of 50 DoEvents runs on every
                ' 51st entity, letting the UI process messages during long loops.
                If ProgressBar2 > Progress_Jump Then
                    Application.DoEvents()
                    ProgressBar2 = 0
                End If


                'Atrybuty

                For Each A In P.Atrybuty_Class.Atrybuty
                    Dim Atr As DataRow = dt_Atrybuty.NewRow

                    ' Copies the parent's auto-increment ID, which was assigned when the parent
                    ' row was created, into the child's foreign key so the relation links them.
                    Atr.Item($"{dt_Atrybuty.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID") = Nowy_Wiersz_Podmiot.Item($"{dt_Podmioty.TableName}_AutoIncrement_ID")

                    For Each C As DataColumn In dt_Atrybuty.Columns
                        If InStr(C.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = 0 Then
                            ' Same lookup as for the parent: each non-ID column is read from the
                            ' attribute's field of the same name on its runtime type.
                            Dim F_P_C_Adr As FieldInfo = CType(A, Object).GetType.GetField(C.ColumnName, BindingFlags.Public Or BindingFlags.Instance)
                            Dim Wart As Object : Wart = F_P_C_Adr.GetValue(A)

                            If Not IsNothing(Wart) Then
                                Atr.Item(C) = System.Convert.ChangeType(Wart, C.DataType)
                            End If

                        End If
                    Next
                    ' Adding succeeds only because the foreign key set above matches a parent row
                    ' already in dt_Podmioty.
                    dt_Atrybuty.Rows.Add(Atr)

                Next

                'Atrybuty


                'Adresy
                For Each A In P.Adresy_Class.Adresy

                    Dim Adres As DataRow = dt_Adresy.NewRow
                    ' Each address row is linked to the current Podmiot through its ID, the same
                    ' way as attributes.
                    Adres.Item($"{dt_Adresy.TableName}_{dt_Podmioty.TableName}_AutoIncrement_ID") = Nowy_Wiersz_Podmiot.Item($"{dt_Podmioty.TableName}_AutoIncrement_ID")

                    For Each C As DataColumn In dt_Adresy.Columns
                        If InStr(C.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = 0 Then
                            Dim F_P_C_Adr As FieldInfo = CType(A, Object).GetType.GetField(C.ColumnName, BindingFlags.Public Or BindingFlags.Instance)
                            Dim Wart As Object : Wart = F_P_C_Adr.GetValue(A)

                            If Not IsNothing(Wart) Then
                                Adres.Item(C) = System.Convert.ChangeType(Wart, C.DataType)
                            End If

                        End If
                    Next
                    ' Added after the parent row, so the Podmioty_Adresy foreign key finds its
                    ' parent.
                    dt_Adresy.Rows.Add(Adres)

                Next
                'Adresy

            Next

            ' Marks the rows of these three tables as Unchanged, so GetChanges on them returns no
            ' pending inserts.
            dt_Adresy.AcceptChanges()
            dt_Atrybuty.AcceptChanges()
            dt_Podmioty.AcceptChanges()

            ' Restores the visibility the progress bar had on entry before the DataSet is
            ' returned.
            If Not IsNothing(ProgressBar) Then ProgressBar.Visible = CzyWidoczny
            Return DS

        Catch ex As Exception
            ' The exception is not rethrown: the message is shown and the function falls through
            ' to return Nothing.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "#CBłąd! (Podmioty2DataSet): " & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End Try

        ' Only reached after an exception; restores the progress bar state there too.
        If Not IsNothing(ProgressBar) Then ProgressBar.Visible = CzyWidoczny

    End Function

    ''' <summary>
    ''' Same scheme as Podmioty2DataSet, for Towary with a single child table of attributes.
    ''' </summary>
    Public Function Towary2DataSet(ByVal _Towary As JK_Struktury.Towary_Class,
                                     Optional ByRef ProgressBar As System.Windows.Forms.ToolStripProgressBar = Nothing) As System.Data.DataSet

        If JK_Stop("Towary2DataSet") Then MsgBox("Towary2DataSet")
        Towary2DataSet = Nothing

        Dim CzyWidoczny As Boolean = Nothing
        CzyWidoczny = False

        If Not IsNothing(ProgressBar) Then
            CzyWidoczny = ProgressBar.Visible
            ProgressBar.Visible = True
        End If

        Try

            'ProgressBar2
            Dim ProgressBar2 As Integer = 0
            ' Uses the length of the Towary array; for example 400 items give 20, and 120 items
            ' give 6, which is raised to 10.
            Dim Progress_Jump As Integer = _Towary.Towary.Length * (5 / 100)  'Procent procent
            If Progress_Jump < 10 Then Progress_Jump = 10

            'Tworze DaneSet
            Dim DS As New DataSet

            'Twórz Tabele.
            Dim dt_Towary As New DataTable
            dt_Towary.TableName = "Towary"
            DS.Tables.Add(dt_Towary)      'Dodaje Tabele do DS

            ' Parent key of Towary, starting at 1 with step 1; attribute rows refer to it.
            dt_Towary.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Towary.TableName}_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .AutoIncrementSeed = 1, .Unique = True})

            Dim Towar As JK_Struktury.Towary_Class.Towar_Class = New JK_Struktury.Towary_Class.Towar_Class(True)

            For Each F As System.Reflection.FieldInfo In GetType(JK_Struktury.Towary_Class.Towar_Class).GetFields(BindingFlags.Public Or BindingFlags.Instance)

                ' Nested collection fields, whose type name contains "_CLASS", are left out of the
                ' Towary columns.
                If InStr(F.FieldType.Name.ToUpper, "_Class".ToUpper) = 0 Then

                    If Not dt_Towary.Columns.Contains(F.Name) Then
                        dt_Towary.Columns.Add(New DataColumn With {.AllowDBNull = True, .DataType = ReturnFieldType(Towar, F.Name), .ColumnName = F.Name})
                    End If

                End If

            Next

            'Tablica - Atrybuty - Tworzenie
            Dim dt_Atrybuty As New DataTable
            dt_Atrybuty.TableName = "Atrybuty"
            ' No seed is set, so the first attribute row gets the default starting ID of 0.
            dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Atrybuty.TableName}_AutoIncrement_ID", .AutoIncrement = True, .AutoIncrementStep = 1, .Unique = True})
            dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = False, .DataType = Type.GetType("System.Int32"), .ColumnName = $"{dt_Atrybuty.TableName}_{dt_Towary.TableName}_AutoIncrement_ID"})

            Dim Atrybut As New JK_Struktury.Atrybuty_Class.Atrybut

            For Each F As System.Reflection.FieldInfo In GetType(JK_Struktury.Atrybuty_Class.Atrybut).GetFields(BindingFlags.Public Or BindingFlags.Instance)

                If InStr(F.FieldType.Name.ToUpper, "_Class".ToUpper) = 0 Then

                    If Not dt_Atrybuty.Columns.Contains(F.Name) Then
                        dt_Atrybuty.Columns.Add(New DataColumn With {.AllowDBNull = True, .DataType = ReturnFieldType(Atrybut, F.Name), .ColumnName = F.Name})
                    End If

                End If

            Next
            'Tablica - Atrybuty - Tworzenie

            DS.Tables.Add(dt_Atrybuty)              'Dodaj tabele do Data Set.
            ' Requires each attribute row's foreign key to match a Towary row already added, which
            ' the loop below ensures by adding the Towar row first.
            DS.Relations.Add("Towary_Atrybuty", dt_Towary.Columns($"{dt_Towary.TableName}_AutoIncrement_ID"), dt_Atrybuty.Columns($"{dt_Atrybuty.TableName}_{dt_Towary.TableName}_AutoIncrement_ID"))


            For Each T In _Towary.Towary
                Dim Nowy_Wiersz As DataRow = dt_Towary.NewRow

                For Each PC As DataColumn In dt_Towary.Columns
                    If InStr(PC.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = 0 Then
                        ' Reads the field matching the column name from the Towar's runtime type;
                        ' a missing field throws and leads to the Catch.
                        Dim F_T_c As FieldInfo = CType(T, Object).GetType.GetField(PC.ColumnName, BindingFlags.Public Or BindingFlags.Instance)
                        Dim Wart As Object = Nothing : Wart = F_T_c.GetValue(T)

                        If Not IsNothing(Wart) Then
                            Nowy_Wiersz.Item(PC) = System.Convert.ChangeType(Wart, PC.DataType)
                        End If

                    End If
                Next

                dt_Towary.Rows.Add(Nowy_Wiersz)

                ProgressBar2 += 1
                ' DoEvents runs once the counter passes Progress_Jump, then the counter starts
                ' again from zero.
                If ProgressBar2 > Progress_Jump Then
                    Application.DoEvents()
                    ProgressBar2 = 0
                End If


                'Atrybuty

                For Each A In T.Atrybuty
                    Dim Atr As DataRow = dt_Atrybuty.NewRow

                    ' Links the attribute row to the current Towar through its auto-increment ID.
                    Atr.Item($"{dt_Atrybuty.TableName}_{dt_Towary.TableName}_AutoIncrement_ID") = Nowy_Wiersz.Item($"{dt_Towary.TableName}_AutoIncrement_ID")

                    For Each C As DataColumn In dt_Atrybuty.Columns
                        If InStr(C.ColumnName.ToUpper, "_AutoIncrement_ID".ToUpper) = 0 Then
                            Dim F_P_C_Adr As FieldInfo = CType(A, Object).GetType.GetField(C.ColumnName, BindingFlags.Public Or BindingFlags.Instance)
                            Dim Wart As Object : Wart = F_P_C_Adr.GetValue(A)

                            If Not IsNothing(Wart) Then
                                Atr.Item(C) = System.Convert.ChangeType(Wart, C.DataType)
                            End If

                        End If
                    Next
                    dt_Atrybuty.Rows.Add(Atr)

                Next

            Next

            ' Only the Towary rows are marked Unchanged here; the attribute rows keep their Added
            ' state.
            dt_Towary.AcceptChanges()

            If Not IsNothing(ProgressBar) Then ProgressBar.Visible = CzyWidoczny
            Return DS

        Catch ex As Exception
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "#CBłąd! (Towary2DataSet): " & ex.Message, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End Try

        ' Reached only when an exception occurred; restores the progress bar's visibility before
        ' returning Nothing.
        If Not IsNothing(ProgressBar) Then ProgressBar.Visible = CzyWidoczny

    End Function

End Module
