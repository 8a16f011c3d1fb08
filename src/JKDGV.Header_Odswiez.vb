' Reloads the rows shown by a header grid nested in JKDGV, and builds that header grid around a
' parent DataGridView. The constructor stores the caller's column list, data tables, filter
' settings and buttons in fields, adds itself as a child of the parent grid, and applies
' row-height and row-shading settings read through JK_Rejestry. Odswiez then fills the local
' DataTable from the public one. For SQLDataTable it first fetches the public table with
' Tabela_Select and prepends helper columns; for LocalDataTable it uses the public table as it
' stands. In both cases rows are picked with a combined filter and copied column by column into
' the local table, capped by the top-rows count.
Partial Public Class JKDGV
    Inherits UserControl

    Partial Public Class JKDGV_Header : Inherits DataGridView
        ''' <summary>
        ''' Declared WithEvents so the Handles clauses on the Paint handlers below attach to
        ''' whichever Button the constructor assigns here.
        ''' </summary>
        Private WithEvents JKDGV_Header_DGV_WyczyscAllFiltr As Button
        Private WithEvents JKDGV_Header_DGV_Filtruj As Button
        ''' <summary>
        ''' Set to Nothing and then to the caller's refresh button during construction.
        ''' </summary>
        Private WithEvents JKDGV_Header__Odswiez_Button As Button

        ''' <summary>
        ''' Empties the local table and the selected-row set, rebuilds the local table from the
        ''' public table for the current data source type, and shows the main form's progress bar
        ''' while it runs. For the JK_Struktury types nothing is reloaded, so the local table stays
        ''' empty.
        ''' </summary>
        Sub Odswiez()
            Dim myIndexList() As String
            Dim myFormName As String
            Dim oMainForm As Form_Pusta
            Dim myRowsCount As Integer
            Dim myRowPlus As System.Data.DataRow
            Dim myKolumnPlus As System.Data.DataColumn

            ' The control must sit on a Form_Pusta. Otherwise CType throws here, before the Try,
            ' and neither the flag nor the progress bar is touched.
            oMainForm = CType(Me.TopLevelControl, Form_Pusta)
            oMainForm.TS_ProgressBar.Visible = True
            ' This flag and the progress bar are set back in the Finally at the end of the method,
            ' so an exception that escapes the Select Case still resets both.
            JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = True
            Try
            Application.DoEvents()

            ' Clears the old rows and the selected rows before any reload, so a branch that loads
            ' nothing leaves an empty grid rather than stale rows.
            Me.JKDGV_Header__LokalneZrodloDanych.Rows.Clear()
            Me.JKDGV_Header__Zaznaczone_Wiersze.ClearItem()

            Application.DoEvents()

            ' W pierwszej kolejnosci zrobie pobranie DataSource
            ' jezeli sa to TS to nie jest potrzebne
            ' jezeli sa to rozne rzeczy to tak ( jako termifikacja tabeli )

            myRowsCount = 0

            Select Case Me.JKDGV_Header__DataSource_Type
                Case DataSource_Type_Enum.SQLDataTable
                    ' The string returned here is passed to Tabela_Select as its first argument,
                    ' ahead of the FROM, WHERE and ORDER BY settings.
                    myFormName = Me.JKDGV_Header_Kolumny_Do_Pokazania(True, True)

                    Me.JKDGV_Header__PubliczneZrodloDanych = _
                        Tabela_Select(myFormName, Me.JKDGV_Header__DataSource_From, Me.JKDGV_Header__DataSource_Where, Me.JKDGV_Header__DataSource_OrderBy, Me.JKDGV_Header__DataSource_Czy_Konfiguracja, 0)

                    Try
                        With Me.JKDGV_Header__PubliczneZrodloDanych

                            Dim myFirstTable As DataTable
                            ' Clone copies only the schema, so the helper columns can be added
                            ' before any data is loaded.
                            myFirstTable = .Clone

                            ' Adds a non-null Int32 column numbered from 1 in steps of 1 and moves
                            ' it to position 0. When Load fills the table below, rows receive 1,
                            ' 2, 3 and so on in load order.
                            If myFirstTable.Columns.Contains("Column_ID_AutoIncrement") = False Then
                                myFirstTable.Columns.Add(New System.Data.DataColumn With {.ColumnName = "Column_ID_AutoIncrement", _
                                                                                          .AutoIncrementStep = 1, _
                                                                                          .AutoIncrementSeed = 1, _
                                                                                          .AutoIncrement = True, _
                                                                                          .AllowDBNull = False, _
                                                                                          .DataType = GetType(System.Int32)})
                                myFirstTable.Columns("Column_ID_AutoIncrement").SetOrdinal(0)
                            End If

                            ' When enabled, the Boolean Column_CheckBox is also moved to position
                            ' 0, so it ends up before Column_ID_AutoIncrement. Loaded rows leave
                            ' it as DBNull.
                            If Me.JKDGV_Header__Pokaz_Column_CheckBox = True Then
                                If myFirstTable.Columns.Contains("Column_CheckBox") = False Then
                                    myFirstTable.Columns.Add(New System.Data.DataColumn With {.ColumnName = "Column_CheckBox", .DataType = GetType(System.Boolean)})
                                    myFirstTable.Columns("Column_CheckBox").SetOrdinal(0)
                                End If
                            End If
                            myFirstTable.AcceptChanges()

                            Dim dtReader As System.Data.DataTableReader
                            ' Reads the data through DefaultView.ToTable, so the rows come in the
                            ' view's current order and filter. Load then matches them into
                            ' myFirstTable by column name.
                            dtReader = Me.JKDGV_Header__PubliczneZrodloDanych.DefaultView.ToTable(Me.JKDGV_Header__PubliczneZrodloDanych.TableName).CreateDataReader
                            myFirstTable.Load(dtReader)
                            ' Replaces the field's table. A caller who passed the original table
                            ' to the constructor still holds the old object.
                            Me.JKDGV_Header__PubliczneZrodloDanych = myFirstTable
                        End With
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try

                    ' BeginLoadData suspends notifications, index upkeep and constraint checks on
                    ' the local table until EndLoadData is called after the copy loops.
                    Me.JKDGV_Header__LokalneZrodloDanych.BeginLoadData()

                    Dim myWhere As String
                    myWhere = Me.Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable
                    Dim myGroupByWhere As String


                    ' Joins the filter-box condition and the configured WHERE, each wrapped in
                    ' parentheses, with "and" only when both are present. For example, "x > 1" and
                    ' "y = 2" give " ( x > 1 )  and  ( y = 2 ) ". When both are blank, " 1 = 1 "
                    ' selects every row.
                    myGroupByWhere = IIf(myWhere.Trim <> "", " ( " & myWhere & " ) ", "") & IIf(Me.JKDGV_Header__DataSource_Where.Trim <> "", IIf(myWhere.Trim <> "", " and ", "") & " ( " & Me.JKDGV_Header__DataSource_Where & " ) ", "")
                    If myGroupByWhere.Trim = "" Then
                        myGroupByWhere = " 1 = 1 "
                    End If

                    ' With CompareMethod.Text the search ignores case, so any spelling such as
                    ' "group by" is rewritten as upper-case "GROUP BY" for the split that follows.
                    myGroupByWhere = Replace(myGroupByWhere, "GROUP BY", "GROUP BY", 1, -1, CompareMethod.Text)

                    myIndexList = JK_Split(myGroupByWhere, "GROUP BY", StringSplitOptions.None)

                    ' Keeps only the text before GROUP BY. Because the WHERE was wrapped in
                    ' parentheses, cutting it also drops the closing one, which is added back. For
                    ' example, " ( a = 1 GROUP BY b ) " gives "( a = 1" and then "( a = 1 ) ".
                    Dim myWhereGroup As String = myIndexList(0).Trim & IIf(myIndexList.Length > 1, " ) ", "")
                    Dim myRows() As DataRow = Me.JKDGV_Header__PubliczneZrodloDanych.Select(myWhereGroup)
                    ' Called with False, False after the rows are chosen. Its return value is
                    ' ignored, and the copy loops below then read
                    ' JKDGV_Header__Lista_Kolumn_Do_Pokazania.
                    Me.JKDGV_Header_Kolumny_Do_Pokazania(False, False)

                    ' A value of -1 or less means no cap. Otherwise at most nTopRows rows are
                    ' copied: a cap of 100 over 40 matching rows copies 40, and a cap of 0 copies
                    ' none.
                    If Me.JKDGV_Header__nTopRows > -1 Then

                        For iRow As Integer = 0 To Math.Min(Me.JKDGV_Header__nTopRows, myRows.Length) - 1

                            myRowsCount += 1
                            ' Lets the UI process messages once the counter passes 500. The
                            ' counter is then reset, so this happens about every 501 copied rows.
                            If myRowsCount > 500 Then
                                Application.DoEvents()
                                myRowsCount = 0
                            End If

                            myRowPlus = Me.JKDGV_Header__LokalneZrodloDanych.NewRow()

                            For Each myKolumnPlus In myRows(iRow).Table.Columns
                                ' Only columns whose upper-cased name appears in the list are
                                ' copied, so the list must hold upper-case names. The local table
                                ' needs a column of the same name, or the DataRow indexer throws.
                                ' Columns not copied keep their default values.
                                If Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania.Contains(myKolumnPlus.ColumnName.ToUpper) = True Then
                                    myRowPlus.Item(myKolumnPlus.ColumnName) = myRows(iRow).Item(myKolumnPlus.ColumnName)
                                End If
                            Next

                            Me.JKDGV_Header__LokalneZrodloDanych.Rows.Add(myRowPlus)
                        Next
                    Else
                        ' Without a cap, every row returned by Select is copied using the same
                        ' per-column rule as the capped loop.
                        For Each myRowPlus1 In myRows

                            myRowsCount += 1
                            If myRowsCount > 500 Then
                                Application.DoEvents()
                                myRowsCount = 0
                            End If

                            myRowPlus = Me.JKDGV_Header__LokalneZrodloDanych.NewRow()

                            For Each myKolumnPlus In myRowPlus1.Table.Columns
                                If Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania.Contains(myKolumnPlus.ColumnName.ToUpper) = True Then
                                    myRowPlus.Item(myKolumnPlus.ColumnName) = myRowPlus1.Item(myKolumnPlus.ColumnName)
                                End If
                            Next

                            Me.JKDGV_Header__LokalneZrodloDanych.Rows.Add(myRowPlus)
                        Next
                    End If

                    Me.JKDGV_Header__LokalneZrodloDanych.EndLoadData()

                    Module_JK_Funkcje.oo()

                ' For these structure types no branch body runs, so the local table stays as
                ' cleared above.
                Case DataSource_Type_Enum.JK_Struktury_Podmioty, DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT, DataSource_Type_Enum.JK_Struktury_Dokumenty_PK, DataSource_Type_Enum.JK_Struktury_Dokumenty_HA
                ' For a local table the public table is not fetched or extended. The combined
                ' filter is applied as it is, with no GROUP BY handling.
                Case DataSource_Type_Enum.LocalDataTable
                    Me.JKDGV_Header__LokalneZrodloDanych.BeginLoadData()

                    Dim myWhere As String
                    myWhere = Me.Oddaj_Filtr_DataSource_Type_Enum_LocalDataTable
                    Dim myGroupByWhere As String

                    myGroupByWhere = IIf(myWhere.Trim <> "", " ( " & myWhere & " ) ", "") & IIf(Me.JKDGV_Header__DataSource_Where.Trim <> "", IIf(myWhere.Trim <> "", " and ", "") & " ( " & Me.JKDGV_Header__DataSource_Where & " ) ", "")
                    If myGroupByWhere.Trim = "" Then
                        myGroupByWhere = " 1 = 1 "
                    End If

                    Dim myRows() As DataRow = Me.JKDGV_Header__PubliczneZrodloDanych.Select(myGroupByWhere)
                    Me.JKDGV_Header_Kolumny_Do_Pokazania(False, False)
                    ' Same cap rule as the SQL branch: -1 or less copies all selected rows,
                    ' otherwise the smaller of nTopRows and the match count.
                    If Me.JKDGV_Header__nTopRows > -1 Then

                        For iRow As Integer = 0 To Math.Min(Me.JKDGV_Header__nTopRows, myRows.Length) - 1

                            myRowsCount += 1
                            If myRowsCount > 500 Then
                                Application.DoEvents()
                                myRowsCount = 0
                            End If

                            myRowPlus = Me.JKDGV_Header__LokalneZrodloDanych.NewRow()

                            For Each myKolumnPlus In myRows(iRow).Table.Columns
                                If Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania.Contains(myKolumnPlus.ColumnName.ToUpper) = True Then
                                    myRowPlus.Item(myKolumnPlus.ColumnName) = myRows(iRow).Item(myKolumnPlus.ColumnName)
                                End If
                            Next

                            Me.JKDGV_Header__LokalneZrodloDanych.Rows.Add(myRowPlus)
                        Next
                    Else
                        For Each myRowPlus1 In myRows

                            myRowsCount += 1
                            If myRowsCount > 500 Then
                                Application.DoEvents()
                                myRowsCount = 0
                            End If

                            myRowPlus = Me.JKDGV_Header__LokalneZrodloDanych.NewRow()

                            For Each myKolumnPlus In myRowPlus1.Table.Columns
                                If Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania.Contains(myKolumnPlus.ColumnName.ToUpper) = True Then
                                    myRowPlus.Item(myKolumnPlus.ColumnName) = myRowPlus1.Item(myKolumnPlus.ColumnName)
                                End If
                            Next

                            Me.JKDGV_Header__LokalneZrodloDanych.Rows.Add(myRowPlus)
                        Next
                    End If

                    Me.JKDGV_Header__LokalneZrodloDanych.EndLoadData()
            End Select

            Finally
            JK_Funkcje_DGV._Blokada_Zapisu_DGV_Columns_Width = False
            oMainForm.TS_ProgressBar.Visible = False
            End Try

            ' Processes pending messages after the flag and the progress bar have been reset, so
            ' the bar's hiding is shown at once.
            Application.DoEvents()


        End Sub

        ''' <summary>
        ''' Most arguments are ByRef but are only copied into fields. The tables, the list and the
        ''' controls are reference types, so the header works on the caller's own objects. The
        ''' fields get defaults first and are then overwritten from the arguments.
        ''' </summary>
        Public Sub New(ByRef JKDGV_Header_parentDGV As DataGridView, _
                       ByRef JKDGV_Header_Kolumny() As Kolumna_Class, _
                       ByRef JKDGV_Header_Lista_Kolumn_Do_Pokazania As List(Of String), _
                       ByRef JKDGV_Header_DataSource_From As String, _
                       ByRef JKDGV_Header_Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow, _
                       ByRef JKDGV_Header_PubliczneZrodloDanych As DataTable,
                       ByRef JKDGV_Header_LokalneZrodloDanych As DataTable, _
                       ByRef JKDGV_Header_DataSource_Type As DataSource_Type_Enum, _
                       ByRef JKDGV_Header_DataSource_Where As String, _
                       ByRef JKDGV_Header_DataSource_OrderBy As String, _
                       ByRef JKDGV_Header_DataSource_Czy_Konfiguracja As Boolean, _
                       ByRef JKDGV_Header_nTopRows As Integer, _
                       ByRef JKDGV_Header_Filtruj_Button As Button, _
                       ByRef JKDGV_Header_Filtruj_Button_Kasuj As Button, _
                       ByRef JKDGV_Header_Filtruj_TextBox As TextBox, _
                       ByRef JKDGV_Header_Filtruj_TextBox_Filtr As String, _
                       ByRef JKDGV_Header_Filtruj_CheckBox_Autoszukanie As CheckBox, _
                       ByRef JKDGV_Header_Odswiez_Button As Button, _
                       ByRef JKDGV_Header_Pokaz_Column_CheckBox As Boolean, _
                       ByRef JKDGV_Header_Dodaj_Button As Button, _
                       ByRef JKDGV_Header_Duplikuj_Button As Button, _
                       ByRef JKDGV_Header_Edytuj_Button As Button, _
                       ByRef JKDGV_Header_Kasuj_Button As Button, _
                       ByRef JKDGV_Header_Kasuj_Zaznaczone_Button As Button)


            ' Creates two 16x16 image buttons and stores them in the WithEvents fields, which
            ' connects their Paint handlers.
            Dim myxFiltrujButton As New Button
            With myxFiltrujButton
                .Width = 16
                .Height = 16
                .Image = My.Resources.Filtruj_Kasuj16x116
                .BackgroundImageLayout = ImageLayout.Stretch
                .BackgroundImage = My.Resources.Grad_niebieski_Jasny31
                Me.JKDGV_Header_DGV_WyczyscAllFiltr = myxFiltrujButton
            End With

            Dim myxFiltrujButton1 As New Button
            With myxFiltrujButton1
                .Width = 16
                .Height = 16
                .Image = My.Resources.FILTRUJ16x16
                .BackgroundImageLayout = ImageLayout.Stretch
                .BackgroundImage = My.Resources.Grad_niebieski_Jasny31
                Me.JKDGV_Header_DGV_Filtruj = myxFiltrujButton1
            End With


            ' Flags checked elsewhere in the class. Here, column add and remove are suppressed,
            ' while the parent's row-added handling is left on.
            Me.JKDGV_Header__killParentRowAddedEvent = False

            Me.JKDGV_Header__killAddColumns = True
            Me.JKDGV_Header__killRemoveColumns = True

            ' These defaults only hold until the matching arguments are assigned further down.
            Me.JKDGV_Header__Odswiez_Button = Nothing

            Me.JKDGV_Header__Filtruj_Button = Nothing
            Me.JKDGV_Header__Filtruj_Button_Kasuj = Nothing
            Me.JKDGV_Header__Filtruj_TextBox = Nothing
            Me.JKDGV_Header__Filtruj_TextBox_Filtr = ""
            Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie = Nothing

            Me.JKDGV_Header__Pokaz_Column_CheckBox = True

            Me.JKDGV_Header__Dodaj_Button = Nothing
            Me.JKDGV_Header__Duplikuj_Button = Nothing
            Me.JKDGV_Header__Edytuj_Button = Nothing
            Me.JKDGV_Header__Kasuj_Button = Nothing
            Me.JKDGV_Header__Kasuj_Zaznaczone_Button = Nothing

            JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged = False

            ' Converts each condition bitmap resource into an Icon once, at construction, through
            ' JK_Funkcje_Graficzne.BitmapToIcon.
            Me.JKDGV_Header_pom_Icon_RownaSie_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.RownaSie_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_NieRowne_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.NieRowne_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_WiekszeRowne_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.WiekszeRowne_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_MniejszeRowne_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.MniejszeRowne_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_Litera_P_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Litera_P_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_Litera_nieP_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Litera_nieP_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_Zawiera_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Zawiera_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_NieZawiera_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.NieZawiera_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.ZaczynaSieOd_16x16, False, Nothing)
            Me.JKDGV_Header_pom_Icon_KonczySieNa_16x16 = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.KonczySieNa_16x16, False, Nothing)

            ' Soon replaced by the caller's list, so the header and the caller share one list
            ' instance.
            Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania = New List(Of String)

            Me._Kolumna_Blokada_Podczas_Odczytu_Width = False

            Me.InitLayout()

            Me.JKDGV_Header__Zaznaczone_Wiersze = JKDGV_Header_Zaznaczone_Wiersze
            Me.JKDGV_Header__DataSource_Type = JKDGV_Header_DataSource_Type
            Me.JKDGV_Header__LokalneZrodloDanych = JKDGV_Header_LokalneZrodloDanych
            Me.JKDGV_Header__PubliczneZrodloDanych = JKDGV_Header_PubliczneZrodloDanych
            Me.JKDGV_Header__Kolumny = JKDGV_Header_Kolumny
            Me.JKDGV_Header__Lista_Kolumn_Do_Pokazania = JKDGV_Header_Lista_Kolumn_Do_Pokazania
            Me.JKDGV_Header__DataSource_From = JKDGV_Header_DataSource_From

            Me.JKDGV_Header__DataSource_Where = JKDGV_Header_DataSource_Where
            Me.JKDGV_Header__DataSource_OrderBy = JKDGV_Header_DataSource_OrderBy
            Me.JKDGV_Header__DataSource_Czy_Konfiguracja = JKDGV_Header_DataSource_Czy_Konfiguracja
            Me.JKDGV_Header__nTopRows = JKDGV_Header_nTopRows

            Me.JKDGV_Header__Odswiez_Button = JKDGV_Header_Odswiez_Button

            Me.JKDGV_Header__Filtruj_Button = JKDGV_Header_Filtruj_Button
            Me.JKDGV_Header__Filtruj_Button_Kasuj = JKDGV_Header_Filtruj_Button_Kasuj

            Me.JKDGV_Header__Filtruj_TextBox = JKDGV_Header_Filtruj_TextBox
            Me.JKDGV_Header__Filtruj_TextBox_Filtr = JKDGV_Header_Filtruj_TextBox_Filtr
            Me.JKDGV_Header__Filtruj_CheckBox_Autoszukanie = JKDGV_Header_Filtruj_CheckBox_Autoszukanie

            Me.JKDGV_Header__Pokaz_Column_CheckBox = JKDGV_Header_Pokaz_Column_CheckBox

            Me.JKDGV_Header__Dodaj_Button = JKDGV_Header_Dodaj_Button
            Me.JKDGV_Header__Duplikuj_Button = JKDGV_Header_Duplikuj_Button
            Me.JKDGV_Header__Edytuj_Button = JKDGV_Header_Edytuj_Button
            Me.JKDGV_Header__Kasuj_Button = JKDGV_Header_Kasuj_Button
            Me.JKDGV_Header__Kasuj_Zaznaczone_Button = JKDGV_Header_Kasuj_Zaznaczone_Button

            ' The name is derived from the parent grid, for example "dgvMain" gives
            ' "dgvMainJKDGV_Header".
            MyBase.Name = JKDGV_Header_parentDGV.Name & "JKDGV_Header"

            ' The parent grid is stored before the three context-menu initializers and the base
            ' property setup run.
            Me.JKDGV_Header__parentDGV = JKDGV_Header_parentDGV
            Me.Header_ContextMenuStrip_Filtrowanie_InitializeComponent()
            Me.Header_ContextMenuStrip_Kolumny_InitializeComponent()
            Me.Header_ContextMenuStrip_Cells_InitializeComponent()

            Me.JKDGV_Header_SetBaseProperties()
            ' Makes the header a child control of the parent grid, so it is drawn inside it.
            JKDGV_Header_parentDGV.Controls.Add(Me)

            ' Calls the parent row-added handler directly with Nothing arguments, so it runs once
            ' for the rows the parent already has.
            Me.JKDGV_Header_OnParentRowsAdded(Nothing, Nothing)

            ' Builds the setting key from the top-level form name, the grid name and the setting,
            ' for example "Form1.dgv1.AutomatycznaWysokoscWierszy", passing "1" as the default.
            ' The parent must already be on a form, or TopLevelControl is Nothing and this throws.
            Dim myAutomatycznaWysokoscWierszy As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".AutomatycznaWysokoscWierszy", "1").ToString.Trim
            ' Only the exact value "0" turns automatic row height off. Any other value, including
            ' the default "1", turns it on.
            If myAutomatycznaWysokoscWierszy = "0" Then
                Me.JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                ' Turning auto-size off keeps the heights rows already have, so each row is set
                ' back to the template height.
                For Each myRow As DataGridViewRow In Me.JKDGV_Header__parentDGV.Rows()
                    myRow.Height = Me.JKDGV_Header__parentDGV.RowTemplate.Height
                Next
                Me.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            Else
                Me.JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                ' Setting the mode alone does not resize existing rows, so they are resized once
                ' here, skipping headers.
                Me.JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)


                Me.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
            End If

            Dim myCieniujWiersze As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".CieniujWiersze", "1").ToString.Trim
            ' A value of "0" copies the normal row back colour into the alternating style, so rows
            ' show no banding. Otherwise alternate rows are light yellow.
            If myCieniujWiersze = "0" Then
                Me.JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Me.JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                Me.Header_TSMI_CieniujWiersze.Checked = False
            Else
                Me.JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                Me.Header_TSMI_CieniujWiersze.Checked = True
            End If

            ' Passing True also invalidates child controls, including this header, so both repaint
            ' with the new row settings.
            Me.JKDGV_Header__parentDGV.Invalidate(True)

            ' Attached with AddHandler at the very end, so column width and order changes made
            ' during construction do not reach these handlers.
            AddHandler Me.ColumnWidthChanged, AddressOf JKDGV_Header_ColumnWidthChanged
            AddHandler Me.ColumnDisplayIndexChanged, AddressOf JKDGV_Header_ColumnDisplayIndexChanged
        End Sub


#Region " Eventy Header_DGV "

        Private Sub JKDGV_Header_DGV_WyczyscAllFiltr_Paint(sender As Object, e As PaintEventArgs) Handles JKDGV_Header_DGV_WyczyscAllFiltr.Paint

        End Sub

        Private Sub JKDGV_Header_DGV_Filtruj_Paint(sender As Object, e As PaintEventArgs) Handles JKDGV_Header_DGV_Filtruj.Paint

        End Sub

        Private Sub JKDGV_Header_Sorted(sender As Object, e As EventArgs) Handles Me.Sorted


        End Sub

        Private Sub JKDGV_Header_ColumnHeadersHeightChanged(sender As Object, e As EventArgs) Handles Me.ColumnHeadersHeightChanged

        End Sub
#End Region


        Private Sub JKDGV_Header_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)
        End Sub

        Private Sub JKDGV_Header_ColumnDisplayIndexChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs)

        End Sub

    End Class
End Class
