' Keeps a one-row footer grid under a parent DataGridView, and its cells show a sum, minimum,
' maximum or count for chosen parent columns. Each footer column is named after its parent column
' plus "_JKDGV_Footer". The footer cell's Tag holds an object array: element 0 is the aggregation
' kind and element 1 a flag. The context menu sets the kind, adds or removes the parent column
' name in JKDGV_Footer__columnsToSum and passes the setting to Rejestr_ZapiszPath; the summing
' methods then read that list and the Tags, aggregate the parent's DataTable with Compute and
' write each result into its footer cell. Handlers on the parent grid keep the footer's columns,
' widths and scroll offset in step, and they re-run the sums when rows change unless
' Wstrzymaj_Sumowanie_JKDGV_Class is True.
Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Footer
        Inherits DataGridView
        'Przypomnienie: JK_Dictionary_DataGridViewRow(Of keyInt32, DataGridViewRow_DataRow_Class)
        'JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class.Column_ID_AutoIncrement_Value 

        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Click(sender As ToolStripMenuItem, e As EventArgs)
            ' The menu's Tag is an Integer array set before the menu opens: element 1 is the
            ' footer row index and element 2 the footer column index. That same column index is
            ' also used to look up the parent column, so the two grids' columns must line up
            ' position by position.
            Dim WierszSumCell_array() As Integer = JKDGV_Footer_ContextMenuStrip_WierszSum.Tag
            ' A footer cell gets its Tag array lazily, defaulting to no aggregation with the flag
            ' False, so the Tag(0) writes below never meet Nothing.
            If IsNothing(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag) Then
                Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag = New Object() {Rodzaj_Sumowania.Brak, False}
            End If
            ' Menu item names are compared upper-cased, so differences in casing between these
            ' literals and the item names do not matter.
            Select Case sender.Name.ToUpper
                Case "TSMI_WierszSum_Minimum".ToUpper
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) = Rodzaj_Sumowania.Minimum
                    ' The name is added only once, so choosing another kind for a column that is
                    ' already summed does not make SumujKolumny aggregate it twice.
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name) = False Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    End If
                    ' Only this column is recomputed; every other footer cell keeps its current
                    ' value.
                    Me.JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    ' The saved value is the kind and the flag, with the flag written as 1 or 0,
                    ' separated by a comma. It is keyed by the top-level form name, the parent
                    ' grid name and the footer column name.
                    Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(WierszSumCell_array(2)).Name, Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(1), "1", "0"), False)
                Case "TSMI_WierszSum_Licznik".ToUpper
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) = Rodzaj_Sumowania.Licznik
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name) = False Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    End If
                    Me.JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(WierszSumCell_array(2)).Name, Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(1), "1", "0"), False)
                Case "TSMI_WierszSum_Maksimum".ToUpper
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) = Rodzaj_Sumowania.Maksimum
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name) = False Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    End If
                    Me.JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(WierszSumCell_array(2)).Name, Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(1), "1", "0"), False)
                Case "TSMI_WierszSum_Suma".ToUpper
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) = Rodzaj_Sumowania.Suma
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name) = False Then
                        JKDGV_Footer__columnsToSum.Add(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    End If
                    Me.JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(WierszSumCell_array(2)).Name, Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(1), "1", "0"), False)
                ' Brak removes the column from the summing list and blanks the cell directly
                ' instead of recomputing, because SumujKolumne_Opt returns without touching a cell
                ' whose kind is Brak.
                Case "TSMI_WierszSum_Brak".ToUpper
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) = Rodzaj_Sumowania.Brak
                    If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name) Then
                        JKDGV_Footer__columnsToSum.Remove(JKDGV_Footer__parentDGV.Columns(WierszSumCell_array(2)).Name)
                    End If
                    Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Value = Nothing
                    Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(WierszSumCell_array(2)).Name, Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(WierszSumCell_array(2)).Tag(1), "1", "0"), False)
                Case "TSMI_WierszSum_Zaznaczone".ToUpper
                    ' Copies the menu item's check state into the field SumujKolumne_Opt reads,
                    ' then recomputes every summed column, since switching between all rows and
                    ' selected rows changes each result.
                    JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = JKDGV_Footer_TSMI_WierszSum_Zaznaczone.Checked
                    JKDGV_Footer_SumujKolumny()
                Case "TSMI_WierszSum_KopiujSume".ToUpper
                    ' The value copied as text is always taken from footer row 0, not from the row
                    ' index held in element 1.
                    JK_Funkcje_DGV_CtrlC(JK_Funkcje_DGV_CtrlC_Typ.Text, Rows(0).Cells(WierszSumCell_array(2)))
                Case "TSMI_WierszSum_KasujSumy".ToUpper
                    ' Resets every footer column to Brak, clears its value and saves the reset
                    ' setting, so after the loop the summing list is empty and no column is
                    ' aggregated.
                    For jki = 0 To Columns.Count - 1
                        With Columns(jki)
                            If IsNothing(Rows(WierszSumCell_array(1)).Cells(.Index).Tag) Then
                                Rows(WierszSumCell_array(1)).Cells(.Index).Tag = New Object() {Rodzaj_Sumowania.Brak, False}
                            End If
                            Rows(WierszSumCell_array(1)).Cells(.Index).Tag(0) = Rodzaj_Sumowania.Brak
                            Rows(WierszSumCell_array(1)).Cells(.Index).Value = Nothing
                            JKDGV_Footer__columnsToSum = New List(Of String)
                            Rejestr_ZapiszPath("Ustawienia DGV", JKDGV_Footer__parentDGV.TopLevelControl.Name & "." & JKDGV_Footer__parentDGV.Name & ".WierszSum." & Me.Columns(.Index).Name, Rows(WierszSumCell_array(1)).Cells(.Index).Tag(0) & "," & IIf(Rows(WierszSumCell_array(1)).Cells(.Index).Tag(1), "1", "0"), False)
                        End With
                    Next
                Case Else
                    oo()
            End Select
        End Sub

        ''' <summary>
        ''' When the menu closes, the footer row it was opened on is repainted so it shows the newly
        ''' chosen kind and value.
        ''' </summary>
        Private Sub JKDGV_Footer_ContextMenuStrip_WierszSum_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs)
            Dim WierszSumCell_array() As Integer = JKDGV_Footer_ContextMenuStrip_WierszSum.Tag
            Me.InvalidateRow(WierszSumCell_array(1))
        End Sub

        ''' <summary>
        ''' Copies look settings from the parent and makes the footer a read-only, header-less,
        ''' unscrollable strip docked at the bottom.
        ''' </summary>
        Private Sub JKDGV_Footer_SetBaseProperties()

            Me.BackgroundColor = JKDGV_Footer__parentDGV.BackgroundColor
            Me.BorderStyle = JKDGV_Footer__parentDGV.BorderStyle
            Me.ColumnHeadersBorderStyle = JKDGV_Footer__parentDGV.ColumnHeadersBorderStyle
            MyBase.ColumnHeadersVisible = False
            Me.DefaultCellStyle = JKDGV_Footer__parentDGV.DefaultCellStyle
            Me.EditMode = DataGridViewEditMode.EditProgrammatically
            Me.EnableHeadersVisualStyles = JKDGV_Footer__parentDGV.EnableHeadersVisualStyles
            Me.GridColor = JKDGV_Footer__parentDGV.GridColor
            Me.RowHeadersDefaultCellStyle = JKDGV_Footer__parentDGV.RowHeadersDefaultCellStyle
            MyBase.RowHeadersVisible = False
            Me.ScrollBars = ScrollBars.None
            Me.AllowUserToAddRows = False
            Me.AllowUserToDeleteRows = False
            MyBase.AllowUserToOrderColumns = False
            MyBase.AllowUserToResizeColumns = False
            MyBase.AllowUserToResizeRows = False
            Me.Width = JKDGV_Footer__parentDGV.Width
            Me.ReadOnly = True
            Me.Dock = DockStyle.Bottom
            If JKDGV_Footer__parentDGV.ColumnCount > 0 Then
                ' Summing is suspended while a footer column is created for each parent column, so
                ' events raised during setup run no partial sums; it is switched back on
                ' afterwards, but no sum is computed here.
                Wstrzymaj_Sumowanie_JKDGV_Class = True
                For jki = 0 To JKDGV_Footer__parentDGV.Columns.Count - 1
                    With JKDGV_Footer__parentDGV.Columns(jki)
                        JKDGV_Footer_SetColumns(.Name)
                    End With
                Next
                Wstrzymaj_Sumowanie_JKDGV_Class = False
            End If
            Me.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            Me.AllowUserToOrderColumns = False
            Me.AllowUserToResizeColumns = False
            Me.AllowUserToResizeRows = False
            Me.MultiSelect = False
            Me.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            ' Height equals one template row, so only the single footer row is visible.
            Me.Height = Me.RowTemplate.Height
            Me.Show()
        End Sub

        ''' <summary>
        ''' Recomputes every column in the summing list. Nothing happens while summing is suspended,
        ''' or when the parent's DataSource is not itself a DataTable (for example when it is bound
        ''' through a BindingSource), because Compute needs the table.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_SumujKolumny()
            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then
                Exit Sub
            End If
            Dim jkpDT As DataTable = TryCast(JKDGV_Footer__parentDGV.DataSource, DataTable)
            If jkpDT Is Nothing Then
                Exit Sub
            End If
            For jki = 0 To JKDGV_Footer__columnsToSum.Count - 1
                ' A name in the list whose parent column has since disappeared is skipped rather
                ' than raising an error.
                If JKDGV_Footer__parentDGV.Columns.Contains(JKDGV_Footer__columnsToSum(jki)) Then
                    JKDGV_Footer_SumujKolumne_Opt(JKDGV_Footer__columnsToSum(jki), jkpDT)
                End If
            Next
            JK_Redukuj_Pamiec()
        End Sub

        ''' <summary>
        ''' Same as the list version but for one column; an empty name, a name the parent does not
        ''' have, or a missing DataTable ends it silently.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_SumujKolumny(tylkoTaKolumna As String)
            If Wstrzymaj_Sumowanie_JKDGV_Class = True Then
                Exit Sub
            End If
            If String.IsNullOrEmpty(tylkoTaKolumna) Then
                Exit Sub
            End If
            If Not JKDGV_Footer__parentDGV.Columns.Contains(tylkoTaKolumna) Then
                Exit Sub
            End If
            Dim jkpDT As DataTable = TryCast(JKDGV_Footer__parentDGV.DataSource, DataTable)
            If jkpDT Is Nothing Then
                Exit Sub
            End If
            JKDGV_Footer_SumujKolumne_Opt(tylkoTaKolumna, jkpDT)
            JK_Redukuj_Pamiec()
        End Sub

        ''' <summary>
        ''' Reads the kind from the footer cell's Tag, builds the optional row filter and aggregates
        ''' the parent column's bound data field with DataTable.Compute, then writes the result into
        ''' the footer cell. A missing or hidden footer column, a cell with no Tag, and the Brak
        ''' kind all return without touching the cell.
        ''' </summary>
        Private Sub JKDGV_Footer_SumujKolumne_Opt(columnName As String, pT As DataTable)
            Dim columnFooterName As String = String.Concat(columnName, "_JKDGV_Footer")
            If Not Columns.Contains(columnFooterName) Then
                Exit Sub
            End If
            If Columns(columnFooterName).Visible = False Then
                Exit Sub
            End If
            Dim jkC As DataGridViewCell = Rows(0).Cells(columnFooterName)
            If jkC.Tag Is Nothing Then
                Exit Sub
            End If
            Dim jkSum As Rodzaj_Sumowania = jkC.Tag(0)
            If jkSum = Rodzaj_Sumowania.Brak Then
                Exit Sub
            End If
            Dim sumValue As Object = Nothing
            Dim jkWhere As String
            If JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = True Then
                jkWhere = JKDGV_Footer_SumujKolumne_oddaj_Where()
            Else
                jkWhere = String.Empty
            End If
            ' The expression uses the DataPropertyName, which is the DataTable column name, not
            ' the grid column name; the square brackets allow names that contain spaces.
            Dim colDataName As String = JKDGV_Footer__parentDGV.Columns(columnName).DataPropertyName
            Dim colDataType As TypeCode = Type.GetTypeCode(pT.Columns(colDataName).DataType)
            ' Types not listed leave sumValue as Nothing, which clears the cell. For example, Suma
            ' on a Boolean or String column shows a blank, while Minimum and Maksimum also accept
            ' dates and text.
            Select Case jkSum
                Case Rodzaj_Sumowania.Suma
                    Select Case colDataType
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                            sumValue = pT.Compute(String.Concat("sum([", colDataName, "])"), jkWhere)
                    End Select
                Case Rodzaj_Sumowania.Minimum
                    Select Case colDataType
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal, TypeCode.DateTime, TypeCode.String
                            sumValue = pT.Compute(String.Concat("min([", colDataName, "])"), jkWhere)
                    End Select
                Case Rodzaj_Sumowania.Maksimum
                    Select Case colDataType
                        Case TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal, TypeCode.DateTime, TypeCode.String
                            sumValue = pT.Compute(String.Concat("max([", colDataName, "])"), jkWhere)
                    End Select
                Case Rodzaj_Sumowania.Licznik
                    ' Without the selection filter the count is the parent grid's row count; with
                    ' it, count([...]) counts the filtered rows whose value in this column is not
                    ' null.
                    If JKDGV_Footer__TSMI_WierszSum_Zaznaczone_Checked = False Then
                        sumValue = JKDGV_Footer__parentDGV.Rows.Count
                    Else
                        sumValue = pT.Compute(String.Concat("count([", colDataName, "])"), jkWhere)
                    End If
            End Select
            jkC.Value = sumValue
            Me.InvalidateCell(jkC)
        End Sub

        ''' <summary>
        ''' Builds the Compute filter for selected-rows mode from Column_ID_AutoIncrement. No
        ''' selection or no rows gives a filter on -99999, and all rows selected gives an empty
        ''' filter, meaning every row. Otherwise the shorter list is written. With 10 rows and 7
        ''' selected, 70 &gt; 50, so the IDs of the 3 unticked rows go into NOT IN. With 3 selected,
        ''' 30 is not above 50, so the 3 IDs from JKDGV_Footer__Zaznaczone_Wiersze go into IN.
        ''' Exactly half, 5 of 10, also uses IN.
        ''' </summary>
        Private Function JKDGV_Footer_SumujKolumne_oddaj_Where() As String
            Dim jkIle_Zaznaczonych As Integer = JKDGV_Footer__Zaznaczone_Wiersze.Count
            Dim jkIle_Wierszy As Integer = JKDGV_Footer__parentDGV.Rows.Count
            If jkIle_Zaznaczonych = 0 Or jkIle_Wierszy = 0 Then
                Return " Column_ID_AutoIncrement = -99999 "
            ElseIf jkIle_Zaznaczonych = jkIle_Wierszy And jkIle_Zaznaczonych <> 0 And jkIle_Wierszy <> 0 Then
                Return ""
            Else
                Dim jkColID As Integer = JKDGV_Footer__parentDGV.Columns("Column_ID_AutoIncrement").Index
                Dim jkColsh As Integer = JKDGV_Footer__parentDGV.Columns("Column_CheckBox").Index
                Dim jkstr As String = ""
                Dim jkp As Boolean = (jkIle_Zaznaczonych * 100 / jkIle_Wierszy) > 50 'False = mniejszosc
                ' The majority branch reads the parent's checkbox column, while the minority
                ' branch reads the selected-rows dictionary, so the two must agree for both
                ' branches to describe the same selection.
                If jkp Then
                    For jki = 0 To JKDGV_Footer__parentDGV.Rows.Count - 1
                        With JKDGV_Footer__parentDGV.Rows(jki)
                            ' A checkbox cell that is Nothing or DBNull counts as unticked, the
                            ' same as False.
                            If IsNothing(.Cells(jkColsh).Value) OrElse IsDBNull(.Cells(jkColsh).Value) OrElse .Cells(jkColsh).Value = False Then
                                jkstr += .Cells(jkColID).Value & ", "
                            End If
                        End With
                    Next
                Else
                    For Each jkKVP As KeyValuePair(Of Int32, JK_Dictionary_DataGridViewRow.DataGridViewRow_DataRow_Class) In JKDGV_Footer__Zaznaczone_Wiersze.Items
                        jkstr = jkstr & jkKVP.Value.Column_ID_AutoIncrement_Value & ", "
                    Next
                End If
                If jkstr.Trim <> "" Then
                    ' Every ID is followed by a comma, so -99999 is appended to close the list
                    ' after the last comma.
                    jkstr = " ( " & jkstr & " -99999 ) "
                    If jkp Then
                        Return " Column_ID_AutoIncrement NOT IN " & jkstr
                    Else
                        Return " Column_ID_AutoIncrement IN " & jkstr
                    End If
                Else
                    ' An empty list falls back to the same -99999 filter used when nothing is
                    ' selected.
                    Return " Column_ID_AutoIncrement = -99999 "
                End If
            End If
        End Function

        ''' <summary>
        ''' Widens the footer by the width of the parent's vertical scroll bar while that bar is
        ''' showing, and narrows it back to the parent's width when it is not.
        ''' </summary>
        Private Sub JKDGV_Footer_CheckParentVScrollBar()
            Dim jkVSB As VScrollBar = JKDGV_Footer__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault
            If jkVSB.Visible Then
                Me.Width = JKDGV_Footer__parentDGV.Width + jkVSB.Width
            Else
                Me.Width = JKDGV_Footer__parentDGV.Width
            End If
        End Sub

        ''' <summary>
        ''' Builds a read-only row tagged "spacer" and painted in the parent's background color,
        ''' also when selected, so it looks empty; its height is the footer's height plus 2.
        ''' </summary>
        Private Function JKDGV_Footer_SpacerRow() As DataGridViewRow
            Dim jkDGVR As New DataGridViewRow
            jkDGVR.DefaultCellStyle.BackColor = JKDGV_Footer__parentDGV.BackgroundColor
            jkDGVR.Tag = "spacer"
            jkDGVR.DefaultCellStyle.SelectionBackColor = JKDGV_Footer__parentDGV.BackgroundColor
            jkDGVR.ReadOnly = True
            jkDGVR.Height = Me.Height + 2
            Return jkDGVR
        End Function

        ''' <summary>
        ''' Copies the parent's horizontal scroll offset so each footer cell stays under its parent
        ''' column.
        ''' </summary>
        Private Sub JKDGV_Footer_ColumnsSizeChange()
            With JKDGV_Footer__parentDGV
                Me.HorizontalScrollingOffset = .HorizontalScrollingOffset
            End With
        End Sub

        ''' <summary>
        ''' Matches the parent's row-header width, then re-applies the scroll offset, because a
        ''' different header width shifts the columns.
        ''' </summary>
        Private Sub JKDGV_Footer_ResizeRowHeader(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles JKDGV_Footer__parentDGV.RowHeadersWidthChanged
            With JKDGV_Footer__parentDGV
                Me.RowHeadersWidth = .RowHeadersWidth
                JKDGV_Footer_ColumnsSizeChange()
            End With
        End Sub

        ''' <summary>
        ''' Mirrors a column move in the parent onto the footer column named after the moved column,
        ''' with "_JKDGV_Header" replaced by "_JKDGV_Footer". Moves to the first or last position
        ''' are not mirrored. A missing footer column or a failed assignment is only reported
        ''' through Form_Status_Dodaj_Opis_Debug.
        ''' </summary>
        Protected Friend Sub JKDGV_Footer_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
            If Me.Columns.Contains(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")) Then
                Try
                    If e.Column.DisplayIndex < Me.Columns.Count - 1 And e.Column.DisplayIndex > 0 Then
                        Me.Columns(e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer")).DisplayIndex = e.Column.DisplayIndex
                    End If
                Catch ex As Exception
                    Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => kolumna: " & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer") & " ex: " & ex.Message, False, "", False)
                End Try

            Else
                Form_Status_Dodaj_Opis_Debug("Błąd! (JKDGV_Footer_ColumnDisplayIndexChanged) => Brak kolumny: " & e.Column.Name.Replace("_JKDGV_Header", "_JKDGV_Footer"), False, "", False)
            End If
            With JKDGV_Footer__parentDGV
                ' The offset is set to 0 and then back to the parent's value, so the footer
                ' scrolls again after its columns moved even when the parent's offset did not
                ' change.
                Dim jkSOff As Integer = .HorizontalScrollingOffset
                Me.HorizontalScrollingOffset = 0
                Me.HorizontalScrollingOffset = jkSOff
            End With
        End Sub

        ''' <summary>
        ''' On each parent scroll the footer widens while the vertical bar shows and copies the
        ''' horizontal offset; unlike CheckParentVScrollBar it never narrows back. Any exception is
        ''' caught and oo is called.
        ''' </summary>
        Private Sub JKDGV_Footer_ScrollMe(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles JKDGV_Footer__parentDGV.Scroll
            Try
                Dim jkVSB As VScrollBar = JKDGV_Footer__parentDGV.Controls.OfType(Of VScrollBar).SingleOrDefault
                If jkVSB.Visible = True Then
                    Me.Width = JKDGV_Footer__parentDGV.Width + jkVSB.Width
                End If
                Me.HorizontalScrollingOffset = JKDGV_Footer__parentDGV.HorizontalScrollingOffset
            Catch ex As Exception
                oo()
            End Try
        End Sub

        Private Sub JKDGV_Footer_RemoveColumns(sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                                Handles JKDGV_Footer__parentDGV.ColumnRemoved
            ' JKDGV_Footer__killRemoveColumns is False only while the footer drops its own copy of
            ' the removed column.
            JKDGV_Footer__killRemoveColumns = False

            ' The removed column also leaves the summing list, so later sums do not look for it.
            JKDGV_Footer__columnsToSum.Remove(e.Column.Name)

            If Me.Columns.Contains(e.Column.Name & "_JKDGV_Footer") Then
                Me.Columns.Remove(e.Column.Name & "_JKDGV_Footer")
            End If
            JKDGV_Footer__killRemoveColumns = True
            JKDGV_Footer_ColumnsSizeChange()
        End Sub

        Private Sub JKDGV_Footer_ResetColumns(sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                        Handles JKDGV_Footer__parentDGV.ColumnAdded
            ' Each column added to the parent gets its footer column, and then the scroll offset
            ' is re-synced.
            JKDGV_Footer_SetColumns(e.Column.Name)
            JKDGV_Footer_ColumnsSizeChange()
        End Sub

        ''' <summary>
        ''' Runs on width and header-cell changes in the parent and copies the width to the matching
        ''' footer column, which must already exist by then.
        ''' </summary>
        Private Sub JKDGV_Footer_ReSizeCol(sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
            Handles JKDGV_Footer__parentDGV.ColumnHeaderCellChanged, JKDGV_Footer__parentDGV.ColumnWidthChanged
            If Me.Columns.Count < 1 Then
                Exit Sub
            End If
            If JKDGV_Footer__parentDGV.Columns.Count < 1 Then
                Exit Sub
            End If
            Me.Columns(e.Column.Name & "_JKDGV_Footer").Width = e.Column.Width
            JKDGV_Footer_ColumnsSizeChange()
            Me.HorizontalScrollingOffset = JKDGV_Footer__parentDGV.HorizontalScrollingOffset
        End Sub

        Private Sub JKDGV_Footer_DGV_parentDGV_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
            Handles JKDGV_Footer__parentDGV.CellMouseClick
            ' Right clicks do nothing here. Other buttons on a data row of the checkbox column
            ' toggle its value, with DBNull becoming True. The parent's column index is compared
            ' with the footer column's index, which relies on both grids having the same column
            ' order.
            If e.Button = MouseButtons.Right Then
            Else
                If e.RowIndex >= 0 AndAlso JKDGV_Footer__Pokaz_Column_CheckBox AndAlso Me.Columns.Contains(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer") AndAlso e.ColumnIndex = Me.Columns(JKDGV_Footer__Pokaz_Column_CheckBox_ColumnName & "_JKDGV_Footer").Index Then
                    If IsDBNull(JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                        JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True
                    Else
                        JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not JKDGV_Footer__parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Adding or removing rows refreshes all sums and the footer width, except while summing is
        ''' suspended.
        ''' </summary>
        Private Sub JKDGV_Footer_Parent_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) _
            Handles JKDGV_Footer__parentDGV.RowsAdded
            If Wstrzymaj_Sumowanie_JKDGV_Class = False Then
                JKDGV_Footer_SumujKolumny()
                JKDGV_Footer_CheckParentVScrollBar()
            End If
        End Sub

        Private Sub JKDGV_Footer_Parent_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) _
            Handles JKDGV_Footer__parentDGV.RowsRemoved
            If Wstrzymaj_Sumowanie_JKDGV_Class = False Then
                JKDGV_Footer_SumujKolumny()
                JKDGV_Footer_CheckParentVScrollBar()
            End If
        End Sub

        ''' <summary>
        ''' After an edit only the edited column is recomputed, and only when it is in the summing
        ''' list.
        ''' </summary>
        Private Sub JKDGV_Footer__parentDGV_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) _
            Handles JKDGV_Footer__parentDGV.CellEndEdit
            If JKDGV_Footer__columnsToSum.Contains(JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name) Then
                JKDGV_Footer_SumujKolumny(JKDGV_Footer__parentDGV.Columns(e.ColumnIndex).Name)
            End If
        End Sub


    End Class

End Class
