' Turns a DataGridView supplied by the caller into a managed grid; the control itself only serves
' as the host object. The constructor loads the data into _PubliczneZrodloDanych, either through
' Tabela_Select or from a DataTable the caller passes in, and adds a hidden numbering column and
' an optional check-box column. It then binds a copy of that table to the grid and attaches the
' caller's buttons, text box and check box, creating placeholders for the ones left out. A
' JKDGV_Header and a JKDGV_Footer are placed inside the grid and share the same tables and
' marked-row dictionary, then column layout is applied and the header's events are hooked up.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class JKDGV
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs when disposing the designer
        ' components throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        ' 
        ' JKDGV
        ' 
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0F, 13.0F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "JKDGV"
        Me.Size = New System.Drawing.Size(786, 480)
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The grid belongs to the caller and is only referenced here; the header and footer are added
    ''' to this grid's Controls rather than to this UserControl.
    ''' </summary>
    Private WithEvents _LocalDGV As DataGridView
    ''' <summary>
    ''' The same dictionary instance is handed to both the header and the footer, so marks made
    ''' through one are seen by the other.
    ''' </summary>
    Dim _zaznaczone_Wiersze As New JK_Dictionary_DataGridViewRow
    Dim _Pokaz_Column_CheckBox As Boolean = True

    ''' <summary>
    ''' Holds the full loaded data including the added helper columns; the grid is never bound to
    ''' this table directly.
    ''' </summary>
    Dim _PubliczneZrodloDanych As New DataTable
    ''' <summary>
    ''' Set to a Copy of the public table and used as the grid's DataSource, so changes to the
    ''' grid's rows do not reach the public table.
    ''' </summary>
    Dim _LokalneZrodloDanych As New DataTable
    Dim _DataSource_Type As DataSource_Type_Enum
    Dim _nTopRows As Integer = -1
    Dim _DataSource_Select As String = ""
    Dim _DataSource_From As String = ""
    Dim _DataSource_Where As String = ""
    Dim _DataSource_OrderBy As String = ""
    ''' <summary>
    ''' Passed unchanged to Tabela_Select and to the header.
    ''' </summary>
    Dim _Czy_Konfiguracja As Boolean = False

#Region "Controls"
    ''' <summary>
    ''' Stays Nothing when the caller gives no text box, because no placeholder is created for it,
    ''' unlike the other filter controls.
    ''' </summary>
    Private WithEvents _Filtruj_TextBox As TextBox
    Private WithEvents _Odswiez_Button As Button
    Private WithEvents _Filtruj_Button As Button
    Private WithEvents _Filtruj_Button_Kasuj As Button
    Private WithEvents _Filtruj_CheckBox_Autoszukanie As CheckBox

    ''' <summary>
    ''' The add, duplicate, edit and delete buttons get no handlers in this file; they are only
    ''' passed on to the header.
    ''' </summary>
    Private WithEvents _Kasuj_Button As Button
    Private WithEvents _Dodaj_Button As Button
    Private WithEvents _Kasuj_Zaznaczone_Button As Button
    Private WithEvents _Duplikuj_Button As Button
    Private WithEvents _Edytuj_Button As Button
#End Region

    Dim _Lista_Kolumn_Do_Pokazania As New List(Of String)
    Dim _Kolumny() As Kolumna_Class


    Public Sub New(ByRef __DGV As DataGridView,
                   ByVal Lista_Kolumn As List(Of Kolumna_Class),
                   Optional ByRef Filtruj_Button As Button = Nothing,
                   Optional ByRef Filtruj_Button_Kasuj As Button = Nothing,
                   Optional ByRef Filtruj_TextBox As TextBox = Nothing,
                   Optional ByRef Filtruj_CheckBox_Autoszukanie As CheckBox = Nothing,
                   Optional ByRef Odswiez_Button As Button = Nothing,
                   Optional ByRef Pokaz_Column_CheckBox As Boolean = True,
                   Optional ByRef Dodaj_Button As Button = Nothing,
                   Optional ByRef Duplikuj_Button As Button = Nothing,
                   Optional ByRef Edytuj_Button As Button = Nothing,
                   Optional ByRef Kasuj_Button As Button = Nothing,
                   Optional ByRef Kasuj_Zaznaczone_Button As Button = Nothing,
                   Optional ByRef DataSource_Type As DataSource_Type_Enum = DataSource_Type_Enum.SQLDataTable,
                   Optional ByRef PubliczneZrodloDanych As DataTable = Nothing,
                   Optional ByRef DataSourceFrom As String = Nothing,
                   Optional ByRef DataSourceWhere As String = Nothing,
                   Optional ByRef DataSourceOrderBy As String = Nothing,
                   Optional ByRef DataSourceCzyKonfiguracja As Boolean = False,
                   Optional ByRef DataSourceSelectnTopRows As Integer = -1)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        DataSource_From = DataSourceFrom
        DataSource_Where = DataSourceWhere
        DataSource_OrderBy = DataSourceOrderBy
        DataSource_Czy_Konfiguracja = DataSourceCzyKonfiguracja
        DataSource_Select_nTopRows = DataSourceSelectnTopRows

        Dim Property_Information As System.Reflection.PropertyInfo
        Dim Target_Type As Type = __DGV.[GetType]()
        ' DoubleBuffered is protected on Control, so reflection with NonPublic is the only way to
        ' switch it on from outside the grid's own class.
        Property_Information = Target_Type.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        Property_Information.SetValue(__DGV, True, Nothing)


        ' Auto sizing is turned off so that column widths and row heights stay fixed at the values
        ' set later, for example the row height of 18 and the check-box column width of 24.
        __DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        __DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        __DGV.AllowUserToOrderColumns = False
        __DGV.AllowUserToResizeColumns = True
        __DGV.AllowUserToResizeRows = True


        _LocalDGV = __DGV
        JK_Funkcje_DGV.JK_Funkcje_DGV_Set_Default_Colors(_LocalDGV)
        _LocalDGV.RowTemplate.Height = 18
        _LocalDGV.MultiSelect = False

        _DataSource_Type = DataSource_Type
        _Pokaz_Column_CheckBox = Pokaz_Column_CheckBox

        ' When no table is passed in, the empty DataTable from the field initializer is kept.
        If Not IsNothing(PubliczneZrodloDanych) Then
            _PubliczneZrodloDanych = PubliczneZrodloDanych
        End If

        Kolumny_DodajKolumny(Lista_Kolumn)

        Select Case _DataSource_Type
            Case DataSource_Type_Enum.SQLDataTable
                Dim __Kolumny_DoPokazania As String = Kolumny_Do_Pokazania(True, True)
                ' The returned table has no helper columns, so a schema Clone is extended with
                ' them and the rows are then loaded into it.
                _PubliczneZrodloDanych = Tabela_Select(__Kolumny_DoPokazania, _DataSource_From, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, 0)
                Try
                    Dim dt As DataTable = _PubliczneZrodloDanych.Clone

                    ' Calling SetOrdinal(0) for the ID column and then for the check-box column
                    ' leaves the order Column_CheckBox, Column_ID_AutoIncrement, then the queried
                    ' columns.
                    If Not dt.Columns.Contains("Column_ID_AutoIncrement") Then
                        With dt.Columns
                            .Add(New DataColumn With {
                                               .ColumnName = "Column_ID_AutoIncrement",
                                               .AutoIncrementStep = 1,
                                               .AutoIncrementSeed = 1,
                                               .AutoIncrement = True,
                                               .AllowDBNull = False,
                                               .DataType = GetType(Integer)})
                        End With
                        dt.Columns("Column_ID_AutoIncrement").SetOrdinal(0)
                    End If

                    If _Pokaz_Column_CheckBox Then
                        If Not dt.Columns.Contains("Column_CheckBox") Then
                            With dt.Columns
                                .Add(New DataColumn With {
                                               .ColumnName = "Column_CheckBox",
                                               .DataType = GetType(Boolean)})
                            End With
                            dt.Columns("Column_CheckBox").SetOrdinal(0)
                        End If
                    End If

                    ' Accepting changes on the still-empty clone gives Load a table with no
                    ' pending changes to merge against.
                    dt.AcceptChanges()

                    ' The rows are read in DefaultView order and matched to dt's columns by name.
                    ' The auto-increment column numbers them from seed 1 with step 1, so 3 rows
                    ' get IDs 1, 2 and 3, while Column_CheckBox is left DBNull.
                    Dim dr As DataTableReader = _PubliczneZrodloDanych.DefaultView.ToTable(_PubliczneZrodloDanych.TableName).CreateDataReader
                    dt.Load(dr)
                    _PubliczneZrodloDanych = dt
                Catch ex As Exception
                    ' If any step throws, _PubliczneZrodloDanych keeps the table from
                    ' Tabela_Select without the helper columns.
                    oo()
                End Try
            Case DataSource_Type_Enum.LocalDataTable

                ' Here the ID column is not moved, so it ends up after the caller's columns; only
                ' the check-box column is forced to position 0.
                If Not _PubliczneZrodloDanych.Columns.Contains("Column_ID_AutoIncrement") Then
                    With _PubliczneZrodloDanych.Columns
                        .Add(New DataColumn With {
                            .ColumnName = "Column_ID_AutoIncrement",
                            .AutoIncrementStep = 1,
                            .AutoIncrementSeed = 1,
                            .AutoIncrement = True,
                            .AllowDBNull = False,
                            .DataType = GetType(Integer)})
                    End With
                End If
                If _Pokaz_Column_CheckBox Then
                    If Not _PubliczneZrodloDanych.Columns.Contains("Column_CheckBox") Then
                        With _PubliczneZrodloDanych.Columns
                            .Add(New DataColumn With {
                                               .ColumnName = "Column_CheckBox",
                                               .DataType = GetType(Boolean)})
                        End With
                        _PubliczneZrodloDanych.Columns("Column_CheckBox").SetOrdinal(0)
                    End If
                End If

                _PubliczneZrodloDanych.AcceptChanges()
                ' Every row is renumbered 1 to Count whatever value the column held before; for
                ' example, row index 4 gets 5. The AcceptChanges that follows keeps the
                ' renumbering from leaving rows marked Modified.
                For i = 0 To _PubliczneZrodloDanych.Rows.Count - 1
                    _PubliczneZrodloDanych.Rows(i)("Column_ID_AutoIncrement") = i + 1
                Next
                _PubliczneZrodloDanych.AcceptChanges()


        End Select

        ' Copy takes both schema and rows, so the grid's table starts identical to the public
        ' table but changes independently after that.
        _LokalneZrodloDanych = _PubliczneZrodloDanych.Copy

        oo()

        ' Because the parameter is ByRef, the placeholder button is written back into the caller's
        ' variable, and handlers can always be attached without null checks.
        If IsNothing(Filtruj_Button) Then
            Filtruj_Button = New Button With {.Name = "tmp_Filtruj_Button"}
        End If

        _Filtruj_Button = Filtruj_Button
        AddHandler _Filtruj_Button.Click, AddressOf _Filtruj_Button_Click

        If IsNothing(Filtruj_Button_Kasuj) Then
            Filtruj_Button_Kasuj = New Button With {.Name = "tmp_Filtruj_Button_Kasuj"}
        End If
        _Filtruj_Button_Kasuj = Filtruj_Button_Kasuj
        AddHandler _Filtruj_Button_Kasuj.Click, AddressOf _Filtruj_Button_Kasuj_Click

        If Not IsNothing(Filtruj_TextBox) Then
            _Filtruj_TextBox = Filtruj_TextBox
            AddHandler _Filtruj_TextBox.TextChanged, AddressOf _Filtruj_TextBox_TextChanged
            AddHandler _Filtruj_TextBox.MouseClick, AddressOf _Filtruj_TextBox_MouseClick
            AddHandler _Filtruj_TextBox.KeyDown, AddressOf _Filtruj_TextBox_KeyDown
            If Not IsNothing(_Filtruj_Button) Then
                AddHandler _Filtruj_Button.MouseClick, AddressOf _Filtruj_Button_MouseClick
            End If

            ' The saved filter text is looked up under a key made from the top-level control's
            ' name, the grid's name and ".Filtrowanie", with "" as the default. This only happens
            ' when a text box was supplied.
            Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", "")

        End If

        If IsNothing(Filtruj_CheckBox_Autoszukanie) Then
            ' The placeholder check box starts Checked, so when the caller supplies none it always
            ' reads as checked.
            Filtruj_CheckBox_Autoszukanie = New CheckBox With {.Name = "tmp_Filtruj_CheckBox_Autoszukanie", .Checked = True}
        End If

        _Filtruj_CheckBox_Autoszukanie = Filtruj_CheckBox_Autoszukanie
        AddHandler _Filtruj_CheckBox_Autoszukanie.CheckedChanged, AddressOf _Filtruj_CheckBox_Autoszukanie_CheckedChanged

        If IsNothing(Odswiez_Button) Then
            Odswiez_Button = New Button With {.Name = "tmp_Button_Odswiez"}
        End If
        _Odswiez_Button = Odswiez_Button
        AddHandler _Odswiez_Button.Click, AddressOf _Odswiez_Button_Click

        If IsNothing(Dodaj_Button) Then
            Dodaj_Button = New Button With {.Name = "tmp_Dodaj_Button"}
        End If
        _Dodaj_Button = Dodaj_Button

        If IsNothing(Duplikuj_Button) Then
            Duplikuj_Button = New Button With {.Name = "tmp_Duplikuj_Button"}
        End If
        _Duplikuj_Button = Duplikuj_Button

        If IsNothing(Edytuj_Button) Then
            Edytuj_Button = New Button With {.Name = "tmp_Edytuj_Button"}
        End If
        _Edytuj_Button = Edytuj_Button

        If IsNothing(Kasuj_Button) Then
            Kasuj_Button = New Button With {.Name = "tmp_Kasuj_Button"}
        End If
        _Kasuj_Button = Kasuj_Button


        If IsNothing(Kasuj_Zaznaczone_Button) Then
            Kasuj_Zaznaczone_Button = New Button With {.Name = "tmp_Kasuj_Zaznaczone_Button"}
        End If
        _Kasuj_Zaznaczone_Button = Kasuj_Zaznaczone_Button

        _LocalDGV.DataSource = _LokalneZrodloDanych


        If _Pokaz_Column_CheckBox Then
            ' The Add only runs when the bound table produced no such column; the settings below
            ' apply in both cases.
            If Not _LocalDGV.Columns.Contains("Column_CheckBox") Then
                Try
                    _LocalDGV.Columns.Add("Column_CheckBox", " " & vbCrLf & " ")
                Catch ex As Exception
                    oo()
                End Try
            End If
            _LocalDGV.Columns("Column_CheckBox").Resizable = DataGridViewTriState.[False]
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.ApplyStyle(_LocalDGV.Columns("Column_CheckBox").DefaultCellStyle)

            _LocalDGV.Columns("Column_CheckBox").Width = 24
            _LocalDGV.Columns("Column_CheckBox").HeaderText = " " & vbCrLf & " "
            _LocalDGV.Columns("Column_CheckBox").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            ' Display index 0 together with Frozen keeps the check-box column pinned at the left
            ' edge during horizontal scrolling.
            _LocalDGV.Columns("Column_CheckBox").DisplayIndex = 0
            _LocalDGV.Columns("Column_CheckBox").Frozen = True
        End If

        ' The ID column stays hidden and cannot be sorted, so it is not shown to users.
        If Not _LocalDGV.Columns.Contains("Column_ID_AutoIncrement") Then
            Try
                _LocalDGV.Columns.Add("Column_ID_AutoIncrement", "Column_ID_AutoIncrement")
                _LocalDGV.Columns("Column_ID_AutoIncrement").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                _LocalDGV.Columns("Column_ID_AutoIncrement").SortMode = DataGridViewColumnSortMode.NotSortable
                _LocalDGV.Columns("Column_ID_AutoIncrement").Visible = False

            Catch ex As Exception
                oo()
            End Try
        End If


        ' The header receives the same DataTable, dictionary and control references, not copies,
        ' so any changes it makes act directly on this control's data and inputs.
        _Header = New JKDGV_Header(_LocalDGV, _Kolumny,
                                   _Lista_Kolumn_Do_Pokazania,
                                   _DataSource_From, _zaznaczone_Wiersze, _PubliczneZrodloDanych, _LokalneZrodloDanych,
                                   _DataSource_Type, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, _nTopRows,
                                   _Filtruj_Button, _Filtruj_Button_Kasuj, _Filtruj_TextBox, Filtruj_TextBox_Filtr, _Filtruj_CheckBox_Autoszukanie, _Odswiez_Button, _Pokaz_Column_CheckBox,
                                   _Dodaj_Button, _Duplikuj_Button, _Edytuj_Button, _Kasuj_Button, _Kasuj_Zaznaczone_Button)

        _LocalDGV.Controls.Add(_Header)

        _Footer = New JKDGV_Footer(_LocalDGV, _zaznaczone_Wiersze, _Pokaz_Column_CheckBox)
        _LocalDGV.Controls.Add(_Footer)


        ' Visibility and width are applied column by column first; display order is set afterwards
        ' for all columns at once by Kolumny_Ustaw_DisplayIndex.
        For Each __Kolumna As DataGridViewColumn In _LocalDGV.Columns
            JKDGV_Kolumna_Visible_Ustaw(__Kolumna.Name)
            JKDGV_Kolumna_Width_Ustaw(__Kolumna.Name)
        Next

        Kolumny_Ustaw_DisplayIndex()
        Me.Invalidate(True)

        ' Hooking these events requires _Header to exist already, because AddHandler on the event
        ' of a Nothing reference throws.
        AddHandler _Header.ColumnWidthChanged, AddressOf _LocalDGV_ColumnWidthChanged
        AddHandler _Header.ColumnDisplayIndexChanged, AddressOf _LocalDGV_ColumnDisplayIndexChanged
        AddHandler _Header.ColumnDisplayIndexChanged, AddressOf _LocalDGV_ColumnHeaderMouseClick
        Kolumna_Visible_Set_Handles()

        AddHandler _Header.Sumuj, AddressOf SumujKolumny
        AddHandler _Header.ZaznaczWiersze, AddressOf ZaznaczWiersze
        AddHandler _Header.ZaznaczWierszeZapamietaj, AddressOf ZaznaczWierszeZapamietaj


        ' DoEvents processes pending window messages, so the grid and its embedded header and
        ' footer are laid out and painted before the constructor returns.
        Application.DoEvents()
    End Sub


    Dim pZaznaczoneWiersze As New List(Of Integer)

#Region "Filtrowanie"

    ''' <summary>
    ''' Holds the saved filter text read in the constructor and hands it to the header; it stays ""
    ''' when no text box was given.
    ''' </summary>
    Dim Filtruj_TextBox_Filtr As String = ""


#End Region

End Class
