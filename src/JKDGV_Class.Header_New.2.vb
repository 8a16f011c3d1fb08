' Part of a DataGridView subclass, nested in a user control, that sits as a header inside a host
' grid. The constructor stores references to the host grid's column definitions, data sources,
' filter box and action buttons, and builds three context menus. It then adds itself to the host's
' Controls and applies the row-height, row-shading and summary-footer settings read from the
' registry under keys built from the form and grid names. A helper rebuilds a DataTable so that it
' carries a numbering column, and optionally a check box column, filled in the order of the
' table's default view. Each column's display position is read from the registry once and then
' cached by column name.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.ComponentModel
Imports FenmeRia.JKBAZA_Class
Imports System.ServiceModel
Imports FenmeRia.JK_Tytan_Class
Imports FenmeRia.WlasneScaly_Class

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits System.Windows.Forms.DataGridView

        Private czy_bylo_Ustaw_kolumnyDGV As Boolean = False
        ''' <summary>
        ''' Dependent grids registered through DGV_Podrzedne_DGV_AddNew; the list is created at
        ''' declaration and recreated there if it is ever Nothing.
        ''' </summary>
        Private _DGV_Podrzedne_DGV As New List(Of DGV_Podrzedne_Class)

        Public Sub DGV_Podrzedne_DGV_AddNew(_DGV_Podrzedne As DGV_Podrzedne_Class)
            If IsNothing(_DGV_Podrzedne_DGV) Then _DGV_Podrzedne_DGV = New List(Of DGV_Podrzedne_Class)
            ' The dependent grid's current where clause is captured at registration time, so later
            ' edits to that grid's DataSource_Where do not change the stored original. Adding the
            ' same object twice re-captures it and stores it twice, since List allows duplicates.
            _DGV_Podrzedne.DGV_Podrzedne_Oryginal_DataSource_Where = _DGV_Podrzedne.DGV_Podrzedne.DataSource_Where
            _DGV_Podrzedne_DGV.Add(_DGV_Podrzedne)
        End Sub

        Private Sub Odswiez_DGV_Podrzedne()

        End Sub

        ''' <summary>
        ''' Przebudowanie tabeli, ze względu na dodanie kolumny autonumeracji odpowiadającej za odtworzenie takiej samej kolejności
        ''' </summary>
        ''' <param name="_Zrodlo_Danych"></param>
        Private Sub Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(ByRef _Zrodlo_Danych As System.Data.DataTable)
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            Try
                ' DataTable.Clone copies only the schema, so the new columns are added to an empty
                ' table and the rows are loaded into it afterwards.
                Dim Clone_Zrodlo As Data.DataTable = _Zrodlo_Danych.Clone

                'Dodaj Column_ID_AutoIncrement
                If Clone_Zrodlo.Columns.Contains("Column_ID_AutoIncrement") = False Then
                    Clone_Zrodlo.Columns.Add(New DataColumn() With {.ColumnName = "Column_ID_AutoIncrement", .DataType = GetType(Integer)})
                    ' Both added columns are moved to ordinal 0, and the check box column is moved
                    ' last. Example: source columns A, B become Column_ID_AutoIncrement, A, B, and
                    ' then Column_CheckBox, Column_ID_AutoIncrement, A, B.
                    Clone_Zrodlo.Columns.Item("Column_ID_AutoIncrement").SetOrdinal(0)
                    Clone_Zrodlo.AcceptChanges()

                    Dim nCount As System.Int32 = 1
                    ' The clone has no rows yet, so this loop assigns nothing here. The numbers
                    ' for the loaded rows come from the AutoIncrement settings made below.
                    For Each row As Data.DataRow In Clone_Zrodlo.Rows
                        row.Item("Column_ID_AutoIncrement") = nCount
                        nCount = nCount + 1
                    Next

                    Clone_Zrodlo.Columns.Item("Column_ID_AutoIncrement").AllowDBNull = False
                    Clone_Zrodlo.Columns.Item("Column_ID_AutoIncrement").AutoIncrementSeed = 1
                    Clone_Zrodlo.Columns.Item("Column_ID_AutoIncrement").AutoIncrementStep = 1
                    ' Seed 1 and step 1 give loaded rows that lack this column the values 1, 2, 3…
                    ' in the order the reader supplies them. If the source already has the column,
                    ' this whole block is skipped and its existing values are kept.
                    Clone_Zrodlo.Columns.Item("Column_ID_AutoIncrement").AutoIncrement = True
                    Clone_Zrodlo.AcceptChanges()
                End If

                ' The check box column is added only when the header was built with
                ' JKDGV_Header_Pokaz_Column_CheckBox set to True, and only if the table does not
                ' already have it.
                If Me.JKDGV_Header__Pokaz_Column_CheckBox = True Then
                    If Clone_Zrodlo.Columns.Contains("Column_CheckBox") = False Then
                        Clone_Zrodlo.Columns.Add(New DataColumn() With {.ColumnName = "Column_CheckBox", .DataType = GetType(Boolean), .DefaultValue = 0})
                        Clone_Zrodlo.Columns.Item("Column_CheckBox").SetOrdinal(0)
                    End If
                End If

                Clone_Zrodlo.AcceptChanges()

                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
                Clone_Zrodlo.BeginLoadData()
                ' DefaultView.ToTable copies the rows in the view's current sort and filter. The
                ' numbering therefore records the order the user sees, and rows hidden by the
                ' view's RowFilter are not carried into the rebuilt table.
                Dim pom_reader As System.Data.DataTableReader = _Zrodlo_Danych.DefaultView.ToTable(_Zrodlo_Danych.TableName).CreateDataReader
                ' Load matches the reader's columns to the clone's columns by name. The two added
                ' columns are absent from the reader, so they receive auto-increment or default
                ' values.
                Clone_Zrodlo.Load(pom_reader)
                Clone_Zrodlo.EndLoadData()
                ' ByRef replaces the caller's table reference with the rebuilt clone. If an
                ' exception is raised before this line, the caller keeps the original table and
                ' Wywolaj_Info is called instead.
                _Zrodlo_Danych = Clone_Zrodlo
                pom_reader = Nothing
                Clone_Zrodlo.Dispose()
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            Catch ex As Exception
                Wywolaj_Info()
            End Try
        End Sub

#Region "JKDGV_Header"
#Region "JKDGV_Header"

#Region "Osobny kod na Klasę JKDGV_Header"


#Region "Old"


        ''' <summary>
        ''' Every argument is ByRef, but only this instance's fields are assigned, so the caller's
        ''' variables are not changed here. The order matters: the fields are set first, then the
        ''' menus are built, then the control is added to the host, and only after that are the
        ''' stored settings applied.
        ''' </summary>
        Public Sub New(ByRef JKDGV_Header_parentDGV As DataGridView,
ByRef JKDGV_Header_Kolumny As Kolumny_Class,
ByRef JKDGV_Header_Lista_Kolumn_Do_Pokazania As List(Of String),
ByRef JKDGV_Header_DataSource_From As String,
ByRef JKDGV_Header_Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow,
ByRef JKDGV_Header_PubliczneZrodloDanych As DataTable,
ByRef JKDGV_Header_LokalneZrodloDanych As DataTable,
ByRef JKDGV_Header_DataSource_Type As DataSource_Type_Enum,
ByRef JKDGV_Header_DataSource_Where As String,
ByRef JKDGV_Header_DataSource_OrderBy As String,
ByRef JKDGV_Header_DataSource_Czy_Konfiguracja As Boolean,
ByRef JKDGV_Header_nTopRows As Integer,
ByRef JKDGV_Header_Filtruj_Button As Button,
ByRef JKDGV_Header_Filtruj_Button_Kasuj As Button,
ByRef JKDGV_Header_Filtruj_TextBox As TextBox,
ByRef JKDGV_Header_Filtruj_TextBox_Filtr As String,
ByRef JKDGV_Header_Filtruj_CheckBox_Autoszukanie As CheckBox,
ByRef JKDGV_Header_Odswiez_Button As Button,
ByRef JKDGV_Header_Pokaz_Column_CheckBox As Boolean,
ByRef JKDGV_Header_Dodaj_Button As Button,
ByRef JKDGV_Header_Duplikuj_Button As Button,
ByRef JKDGV_Header_Edytuj_Button As Button,
ByRef JKDGV_Header_Kasuj_Button As Button,
ByRef JKDGV_Header_Kasuj_Zaznaczone_Button As Button,
ByRef JKDGV_Header_Przekazany_Obiekt_Struktury As Object
)
            InitLayout()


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

            Me.JKDGV_Header__Przekazany_Obiekt = JKDGV_Header_Przekazany_Obiekt_Struktury
            ' The control name is the host grid's name followed by "JKDGV_Header", e.g. "dgvA"
            ' becomes "dgvAJKDGV_Header". JKDGV_Header_Kolumna_Oddaj_DisplayIndex strips this
            ' suffix again when it builds registry keys.
            Me.Name = JKDGV_Header_parentDGV.Name & "JKDGV_Header"


            Me.JKDGV_Header__parentDGV = JKDGV_Header_parentDGV

            Header_ContextMenuStrip_Filtrowanie_InitializeComponent()
            Header_ContextMenuStrip_Kolumny_InitializeComponent()
            Header_ContextMenuStrip_Cells_InitializeComponent()

            JKDGV_Header_SetBaseProperties()
            JKDGV_Header_parentDGV.Controls.Add(Me)

            ' The rows-added handler is called directly with Nothing for both sender and
            ' arguments, so it must not depend on them.
            JKDGV_Header_OnParentRowsAdded(Nothing, Nothing)

            ' The host grid's TopLevelControl is dereferenced, so the host must already be placed
            ' on a form when this constructor runs. Key example: form "frmA" with grid "dgvA"
            ' gives "frmA.dgvA.AutomatycznaWysokoscWierszy", read with default "1".
            Dim pomstr As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".AutomatycznaWysokoscWierszy", "1").ToString.Trim

            ' Only the exact value "0" turns automatic row height off; any other stored value
            ' turns it on.
            If pomstr = "0" Then
                Me.JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Switching AutoSizeRowsMode to None does not shrink rows that were already sized,
                ' so each existing row is reset to the template height.
                For Each row As DataGridViewRow In Me.JKDGV_Header__parentDGV.Rows
                    row.Height = Me.JKDGV_Header__parentDGV.RowTemplate.Height
                Next

                Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            Else
                Me.JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                Me.JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
                Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
            End If

            pomstr = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".CieniujWiersze", "1").ToString.Trim

            If pomstr = "0" Then

                ' Shading is turned off by giving alternating rows the same back color as ordinary
                ' rows.
                Me.JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Me.JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                Header_TSMI_CieniujWiersze.Checked = False
            Else
                Me.JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                Header_TSMI_CieniujWiersze.Checked = True
            End If

            pomstr = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".Wiersz_Sumowania", "1").ToString.Trim

            ' The footer is found by the naming rule host name & "JKDGV_Footer". If no such
            ' control exists, the setting is still read but neither the footer nor the menu check
            ' mark is changed.
            Dim pom As Control = Me.JKDGV_Header__parentDGV.Controls.Item(Me.JKDGV_Header__parentDGV.Name & "JKDGV_Footer")
            If Not IsNothing(pom) Then
                Dim pomJKDGVDGV_Footer As JKDGV_Footer = pom
                If pomstr = "0" Then
                    pomJKDGVDGV_Footer.Visible = False
                    Header_TSMI_Wiersz_Sumowania.Checked = False
                Else
                    pomJKDGVDGV_Footer.Visible = True
                    Header_TSMI_Wiersz_Sumowania.Checked = True
                End If
            End If

            ' Invalidate(True) repaints the host grid and its child controls, including this
            ' header, after the settings above have been applied.
            Me.JKDGV_Header__parentDGV.Invalidate(True)

            ' These handlers are attached last, so width and display-index changes made during
            ' setup do not reach them.
            AddHandler ColumnWidthChanged, AddressOf JKDGV_Header_Me_ColumnWidthChanged
            AddHandler ColumnDisplayIndexChanged, AddressOf JKDGV_Header_ColumnDisplayIndexChanged
        End Sub


#Region "Objekty do Wyczyść and Filtruj"
        ''' <summary>
        ''' Created at field initialization as 16x16 image buttons, before the constructor body
        ''' runs.
        ''' </summary>
        Private WithEvents JKDGV_Header_DGV_WyczyscAllFiltr As New System.Windows.Forms.Button() With {.Width = 16, .Height = 16, .Image = My.Resources.Filtruj_Kasuj16x116, .BackgroundImageLayout = ImageLayout.Stretch, .BackgroundImage = My.Resources.Grad_niebieski_Jasny31}


        Private WithEvents JKDGV_Header_DGV_Filtruj As New System.Windows.Forms.Button() With {.Width = 16, .Height = 16, .Image = My.Resources.FILTRUJ16x16, .BackgroundImageLayout = ImageLayout.Stretch, .BackgroundImage = My.Resources.Grad_niebieski_Jasny31}

#End Region

        Private JKDGV_Header__killParentRowAddedEvent As Boolean = False
        Private JKDGV_Header__killAddColumns As Boolean = True
        Private JKDGV_Header__killRemoveColumns As Boolean = True

        ''' <summary>
        ''' Declared WithEvents, so any Handles-clause handlers follow whichever external buttons
        ''' the constructor assigns to these fields.
        ''' </summary>
        Private WithEvents JKDGV_Header__Odswiez_Button As Button = Nothing, JKDGV_Header__Filtruj_Button As Button = Nothing, JKDGV_Header__Filtruj_Button_Kasuj As Button = Nothing, JKDGV_Header__Filtruj_TextBox As TextBox = Nothing
        Private JKDGV_Header__Filtruj_TextBox_Filtr As String = ""
        Private JKDGV_Header__Pokaz_Column_CheckBox As Boolean = True

        Private WithEvents JKDGV_Header__Dodaj_Button As Button = Nothing, JKDGV_Header__Duplikuj_Button As Button = Nothing, JKDGV_Header__Edytuj_Button As Button = Nothing, JKDGV_Header__Kasuj_Button As Button = Nothing, JKDGV_Header__Kasuj_Zaznaczone_Button As Button = Nothing

        Private JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged As Boolean = False

        ''' <summary>
        ''' The operator icons are converted from bitmaps once per header instance, when its fields
        ''' are initialized.
        ''' </summary>
        Private JKDGV_Header_pom_Icon_RownaSie_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.RownaSie_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_NieRowne_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.NieRowne_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_WiekszeRowne_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.WiekszeRowne_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_MniejszeRowne_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.MniejszeRowne_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_Litera_P_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Litera_P_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_Litera_nieP_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Litera_nieP_16x16, False, Nothing)

        Private JKDGV_Header_pom_Icon_Zawiera_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Zawiera_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_NieZawiera_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.NieZawiera_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_ZaczynaSieOd_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.ZaczynaSieOd_16x16, False, Nothing)
        Private JKDGV_Header_pom_Icon_KonczySieNa_16x16 As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.KonczySieNa_16x16, False, Nothing)


        Private JKDGV_Header_Kolumna_Oddaj_DisplayIndex_OLD As List(Of System.Tuple(Of String, Integer))
#End Region

        Private Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex As New System.Collections.Generic.Dictionary(Of String, Int32)

        ''' <summary>
        ''' On the first call for a column name, the value is read from registry path "Ustawienia
        ''' DGV" under a key like "frmA#dgvA#Nazwa#DisplayIndex". The default is the column's Index,
        ''' or "999", and the result is cached. Entries are only ever added, so later registry
        ''' changes for a cached column are not seen here.
        ''' </summary>
        Private Function JKDGV_Header_Kolumna_Oddaj_DisplayIndex(_parent_DGV As DataGridView, _ColumnName As String) As Integer
            If Not Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) Then
                Dim pomKolumna As Kolumny_Class.Kolumna_Class = JKDGV_Header__Kolumny.Oddaj_Kolumne(_ColumnName)
                ' CInt on the stored text throws if the registry holds a non-numeric value.
                Dim pomDisplayIndex As String = CStr(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name.Replace("JKDGV_Header", "") & "#" & _ColumnName & "#DisplayIndex", IIf(Not IsNothing(pomKolumna.Index), pomKolumna.Index.ToString, "999")))
                If Not Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) Then Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(_ColumnName, CInt(pomDisplayIndex))
                Return CInt(pomDisplayIndex)
            Else
                ' Only a column that is already in the cache reaches this branch, so
                ' TryGetValue returns the cached value.
                Dim pomIndex As Integer = 999
                Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(_ColumnName, pomIndex)
                Return pomIndex
            End If
        End Function


#End Region

        ''' <summary>
        ''' Created disabled with a 1500 ms interval, so it ticks only after something enables it.
        ''' </summary>
        Private TimerAutomatycznegoFiltrowania As Timer = New Timer() With {.Enabled = False, .Interval = 1500}

        Private pHistoriaSzukania As New Dictionary(Of String, String)

#End Region


#Region "Osobny kod na Klasę DGV"



#End Region

#End Region

    End Class


End Class
