' Builds a grid controller around a DataGridView that already sits on a form, in one long
' constructor of the partial JKDGV_Class. It first configures the grid and fills _ZrodloDanych
' according to the source type: an SQL query, a copy of a local table, or a column layout taken
' from a fresh instance of a structure type. Missing optional buttons and check boxes are replaced
' by off-form placeholders, and saved per-grid settings are read under keys built from the form
' and grid names. A JKDGV_Header and a JKDGV_Footer are then created on the same checked-row
' collection and added inside the grid. Only after the real table is bound and the saved sort,
' visibility, width and order are restored are the save and summing handlers attached.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing

Partial Public Class JKDGV_Class : Inherits UserControl

    ''' <summary>
    ''' Checked rows; this one instance is handed to both the header and the footer, so all three
    ''' read and change the same set.
    ''' </summary>
    Public _zaznaczone_Wiersze As New JK_Dictionary_DataGridViewRow

    ''' <summary>
    ''' Table bound to the grid; it stays an empty new table unless the source type fills it or the
    ''' caller passes one.
    ''' </summary>
    Private _ZrodloDanych As New DataTable
    ''' <summary>
    ''' Caller's local table; in LocalDataTable mode only a copy of it is bound, so later edits to
    ''' the caller's table do not reach the grid.
    ''' </summary>
    Private _LokalneZrodloDanych As New DataTable
    Private _DataSource_Select As String = ""
    Private _DataSource_From As String = ""
    Private _DataSource_Where As String = ""
    Private _DataSource_OrderBy As String = ""


    ''' <summary>
    ''' Passed to the header together with the column definitions.
    ''' </summary>
    Private _Lista_Kolumn_Do_Pokazania As New List(Of String)

    ''' <summary>
    ''' Parameters are ByRef, so when a caller passes a variable holding Nothing for a button or
    ''' check box, the placeholder created below is written back into that variable.
    ''' </summary>
    Public Sub New(ByRef __DGV As DataGridView,
                   ByRef Lista_Kolumn As JKDGV_Class.Kolumny_Class,
                   Optional ByRef Czy_EditOnGrid As CheckBox = Nothing,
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
                   Optional ByRef DataSource_Type As JKDGV_Class.DataSource_Type_Enum = JKDGV_Class.DataSource_Type_Enum.SQLDataTable,
                   Optional ByRef _NIE_UZYWAC_PubliczneZrodloDanych As DataTable = Nothing,
                   Optional ByRef DataSourceFrom As String = Nothing,
                   Optional ByRef DataSourceWhere As String = Nothing,
                   Optional ByRef DataSourceOrderBy As String = Nothing,
                   Optional ByRef DataSourceCzyKonfiguracja As Boolean = False,
                   Optional ByRef DataSourceSelectnTopRows As Integer = -1,
                   Optional ByRef _NIE_UZYWAC_LokalneZrodloDanych As DataTable = Nothing,
                   Optional ByRef Przekazany_Obiekt_Struktury As Object = Nothing)

        InitializeComponent()

        ' These go through the DataSource_* properties rather than straight to the fields; the SQL
        ' branch below then reads the fields.
        DataSource_From = DataSourceFrom
        DataSource_Where = DataSourceWhere
        DataSource_OrderBy = DataSourceOrderBy
        DataSource_Czy_Konfiguracja = DataSourceCzyKonfiguracja
        DataSource_Select_nTopRows = DataSourceSelectnTopRows

        JK_Funkcje_Graficzne.JK_DoubleBuffered(__DGV)

        ' On a first failure the same settings are applied once more; a second failure goes to
        ' Module_JK_Funkcje.oo.
        Try
            __DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            __DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            __DGV.AllowUserToOrderColumns = False
            __DGV.AllowUserToResizeColumns = True
            __DGV.AllowUserToResizeRows = True
        Catch ex As Exception
            Try
                __DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                __DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                __DGV.AllowUserToOrderColumns = False
                __DGV.AllowUserToResizeColumns = True
                __DGV.AllowUserToResizeRows = True
            Catch ex2 As Exception
                Module_JK_Funkcje.oo()
            End Try
        End Try

        _LocalDGV = __DGV
        ' With AutoGenerateColumns off, binding a DataTable fills only columns defined on the grid
        ' beforehand, and the table's other columns stay hidden.
        _LocalDGV.AutoGenerateColumns = False
        JK_Funkcje_DGV.JK_Funkcje_DGV_Set_Default_Colors(_LocalDGV)
        _LocalDGV.RowTemplate.Height = 18
        _LocalDGV.RowTemplate.MinimumHeight = 18
        _LocalDGV.MultiSelect = False

        _DataSource_Type = DataSource_Type
        _Pokaz_Column_CheckBox = Pokaz_Column_CheckBox

        ' Each optional input replaces its default only when given, so LocalDataTable mode with no
        ' local table binds an empty copy.
        If Not IsNothing(_NIE_UZYWAC_PubliczneZrodloDanych) Then _ZrodloDanych = _NIE_UZYWAC_PubliczneZrodloDanych
        If Not IsNothing(_NIE_UZYWAC_LokalneZrodloDanych) Then _LokalneZrodloDanych = _NIE_UZYWAC_LokalneZrodloDanych
        If Not IsNothing(Przekazany_Obiekt_Struktury) Then _Przekazany_Obiekt_Struktury = Przekazany_Obiekt_Struktury

        Select Case _DataSource_Type
            Case JKDGV_Class.DataSource_Type_Enum.SQLDataTable
                Kolumny_DodajKolumny(Lista_Kolumn)
                ' Wraps the column list in a derived table so WHERE and ORDER BY act on alias xx;
                ' with nTopRows 100, columns "A,B" and From "Towary" the text is "( select  top
                ' (100) A,B FROM Towary) as xx ". The default -1 drops TOP, while 0 would give top
                ' (0) and no rows. Kolumny_DodajKolumny has already run when this text is built.
                Dim zapytanieFrom As String = "( select " & IIf(DataSource_Select_nTopRows > -1, " top (" & DataSource_Select_nTopRows & ") ", "") & Kolumny_Do_Pokazania(True, True) & " FROM " & _DataSource_From & ") as xx "
                _ZrodloDanych = Module_JK_Tabele.Tabela_Select("*", zapytanieFrom, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, 0)

            Case JKDGV_Class.DataSource_Type_Enum.LocalDataTable
                Kolumny_DodajKolumny(Lista_Kolumn)
                ' DataTable.Copy duplicates both schema and rows.
                _ZrodloDanych = _LokalneZrodloDanych.Copy

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Pozycje_Obiekt_Wlasny_Class
                Module_JK_Funkcje.oo()
                ' The passed object must be an array whose element type has a parameterless
                ' constructor, because GetElementType gives the element type and Activator creates
                ' one default instance of it for the column setup.
                Dim typObiektu As Type = _Przekazany_Obiekt_Struktury.GetType
                Dim typElementu As Type = typObiektu.GetElementType
                Dim nowyElement As Object = Activator.CreateInstance(typElementu)
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, nowyElement, "Pozycje_Obiekt_Wlasny")
                Module_JK_Funkcje.oo()

            ' Each structure case below passes a newly constructed, empty instance of its type
            ' plus a table name, so the columns come from the type and no rows are loaded here.
            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_JPK_MAG_Dokumenty
                Dim dokumentJpkMag As New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentJpkMag, "Dokumenty_JPK_MAG")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_JPK_MAG_Pozycje
                Dim pozycjaJpkMag As New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class.Pozycja_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, pozycjaJpkMag, "Pozycje_JPK_MAG")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Dokumenty
                Dim dokumentJpkStKr As New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentJpkStKr, "Dokumenty_JPK_ST_KR")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Pozycje
                Dim pozycjaJpkStKr As New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class.Pozycja_ST_KR_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, pozycjaJpkStKr, "Pozycje_JPK_ST_KR")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_HA
                Dim dokumentHA As New JK_Struktury.Dokument_HA_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentHA, "Dokumenty_HA")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_HA_Czynsze
                Dim dokumentHACzynsze As New JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentHACzynsze, "Dokumenty_HA_Czynsze")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokument_HA_Pozycje
                Dim pozycjaHA As New JK_Struktury.Dokument_HA_Class.Pozycja_HA
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, pozycjaHA, "Dokument_HA_Pozycje")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT
                Dim dokumentVAT As New JK_Struktury.Dokument_VAT_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentVAT, "Dokumenty_VAT")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_EDK
                Dim dokumentEDK As New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, dokumentEDK, "Dokumenty_EDK")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_WB
                Dim wyciag As New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Wyciag
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, wyciag, "Wyciagi_Bankowe")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_WB_Pozycje
                Dim pozycjaWyciagu As New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, pozycjaWyciagu, "Wyciagi_Bankowe_Pozycje")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF
                Dim fakturaKSeF As New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, fakturaKSeF, "DokumentyKSeF")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF_Pozycje
                Dim wierszKSeF As New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.FaWiersz_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, wierszKSeF, "DokumentyKSeF_Pozycje")

            Case JKDGV_Class.DataSource_Type_Enum.JK_Struktury_Towary
                Dim towar As New JK_Struktury.Towary_Class.Towar_Class
                Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, towar, "Towary")
        End Select

        Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(_ZrodloDanych)

        ' Placeholder controls are never placed on a form; they let the wiring below and the
        ' header hold a real object without null checks. The Click lambda reads _Header when
        ' clicked, so it works even though _Header is only assigned further down.
        If IsNothing(Filtruj_Button) Then Filtruj_Button = New Button With {.Name = "tmp_Filtruj_Button"}
        _Filtruj_Button = Filtruj_Button
        AddHandler _Filtruj_Button.Click, Sub(sender, e) _Header.Odswiez(JKDGV_Class.JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

        If IsNothing(Filtruj_Button_Kasuj) Then Filtruj_Button_Kasuj = New Button With {.Name = "tmp_Filtruj_Button_Kasuj"}
        _Filtruj_Button_Kasuj = Filtruj_Button_Kasuj
        AddHandler _Filtruj_Button_Kasuj.Click, Sub(sender, e) _Header.Wyczysc_Filtrowanie(True)

        ' The filter box handlers, tooltip, filter-button MouseClick and the saved filter text are
        ' all set up only when a text box is given.
        If Not IsNothing(Filtruj_TextBox) Then
            _Filtruj_TextBox = Filtruj_TextBox
            AddHandler _Filtruj_TextBox.TextChanged, Sub(sender, e) Filtruj_TextBox_TextChanged(sender, e)
            AddHandler _Filtruj_TextBox.MouseClick, Sub(sender, e) Filtruj_TextBox_MouseClick(sender, e)
            AddHandler _Filtruj_TextBox.KeyDown, Sub(sender, e) Filtruj_TextBox_KeyDown(sender, e)

            Dim podpowiedz As New ToolTip
            podpowiedz.SetToolTip(_Filtruj_TextBox, "Pole filtrowania." & vbCrLf & vbCrLf & "Aby skonfigurować pole filtrowania naciśnij" & vbCrLf & "CTRL i kliknij lewym przyciskiem myszy na polu filtrowania.")

            If Not IsNothing(_Filtruj_Button) Then AddHandler _Filtruj_Button.MouseClick, Sub(sender, e) Filtruj_Button_MouseClick(sender, e)

            ' Settings key is "<form name>.<grid name>.<setting>", for example
            ' "Form1.DataGridView1.Filtrowanie"; TopLevelControl must not be Nothing, so the grid
            ' has to be on a form before this constructor runs.
            Filtruj_TextBox_Filtr = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", "")
        End If

        If IsNothing(Filtruj_CheckBox_Autoszukanie) Then
            Filtruj_CheckBox_Autoszukanie = New CheckBox With {.Name = "tmp_Filtruj_CheckBox_Autoszukanie", .Checked = True}
            ' A stored "1", which is the default, means checked; any other stored value means
            ' unchecked.
            Filtruj_CheckBox_Autoszukanie.Checked = IIf(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Auto szukanie", "1") = "1", True, False)
        Else
            Filtruj_CheckBox_Autoszukanie.Checked = IIf(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Auto szukanie", "1") = "1", True, False)
            ' Only a caller-supplied check box gets the checked or unchecked image.
            If Filtruj_CheckBox_Autoszukanie.Checked Then
                Filtruj_CheckBox_Autoszukanie.Image = My.Resources.CheckBox_Checked_16x16
            Else
                Filtruj_CheckBox_Autoszukanie.Image = My.Resources.CheckBox_UnChecked_16x16
            End If
        End If
        _Filtruj_CheckBox_Autoszukanie = Filtruj_CheckBox_Autoszukanie
        ' Toggling auto search refreshes the header with the check state left as it is.
        AddHandler _Filtruj_CheckBox_Autoszukanie.CheckedChanged, Sub(sender, e) _Header.Odswiez(JKDGV_Class.JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

        If IsNothing(Odswiez_Button) Then Odswiez_Button = New Button With {.Name = "tmp_Button_Odswiez"}
        _Odswiez_Button = Odswiez_Button
        AddHandler _Odswiez_Button.Click, Sub(sender, e) _Header.Odswiez(JKDGV_Class.JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)

        ' Placeholders for the add, duplicate, edit and delete buttons start disabled.
        If IsNothing(Dodaj_Button) Then Dodaj_Button = New Button With {.Name = "tmp_Dodaj_Button", .Enabled = False}
        _Dodaj_Button = Dodaj_Button

        If IsNothing(Duplikuj_Button) Then Duplikuj_Button = New Button With {.Name = "tmp_Duplikuj_Button", .Enabled = False}
        _Duplikuj_Button = Duplikuj_Button

        If IsNothing(Edytuj_Button) Then Edytuj_Button = New Button With {.Name = "tmp_Edytuj_Button", .Enabled = False}
        _Edytuj_Button = Edytuj_Button

        If IsNothing(Kasuj_Button) Then Kasuj_Button = New Button With {.Name = "tmp_Kasuj_Button", .Enabled = False}
        _Kasuj_Button = Kasuj_Button

        If IsNothing(Czy_EditOnGrid) Then Czy_EditOnGrid = New CheckBox With {.Name = "tmp_Czy_EditOnGrid", .Checked = False}
        ' Edit-on-grid defaults to "0", unchecked; the handler is then run once with Nothing
        ' sender and args to apply that initial state, and only afterwards subscribed, so it must
        ' accept Nothing arguments.
        Czy_EditOnGrid.Checked = IIf(JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".DGV_Czy_EditOnGrid", "0") = "1", True, False)
        _Czy_EditOnGrid = Czy_EditOnGrid
        _Czy_EditOnGrid_CheckedChanged(Nothing, Nothing)
        AddHandler _Czy_EditOnGrid.CheckedChanged, AddressOf _Czy_EditOnGrid_CheckedChanged

        If IsNothing(Kasuj_Zaznaczone_Button) Then Kasuj_Zaznaczone_Button = New Button With {.Name = "tmp_Kasuj_Zaznaczone_Button"}
        _Kasuj_Zaznaczone_Button = Kasuj_Zaznaczone_Button

        Ustaw_KolumnyDGV2(Lista_Kolumn)

        Try
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            ' Binding an empty Clone first (schema, no rows) attaches the columns without any
            ' rows; the filled table is bound only after the header, footer and column styles are
            ' in place.
            Dim dtPusta As New DataTable
            dtPusta = _ZrodloDanych.Clone
            _LocalDGV.DataSource = dtPusta
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

        If _Pokaz_Column_CheckBox Then
            ' The check box column is added only if the column setup has not already created one;
            ' the settings that follow apply in both cases.
            If Not _LocalDGV.Columns.Contains("Column_CheckBox") Then
                Dim kolumnaCheckBox As New DataGridViewCheckBoxColumn
                kolumnaCheckBox.Name = "Column_CheckBox"
                kolumnaCheckBox.HeaderText = " " & vbCrLf & " "
                _LocalDGV.Columns.Add(kolumnaCheckBox)
            End If
            ' Fixed at width 24, frozen at display position 0 and read-only to normal editing;
            ' DataSourceNullValue False makes a cleared cell write False, not DBNull, back to the
            ' table.
            _LocalDGV.Columns("Column_CheckBox").Resizable = DataGridViewTriState.False
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.DataSourceNullValue = False
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.ApplyStyle(_LocalDGV.Columns("Column_CheckBox").DefaultCellStyle)
            _LocalDGV.Columns("Column_CheckBox").Width = 24
            ' A space, line break and space give a blank header two lines tall.
            _LocalDGV.Columns("Column_CheckBox").HeaderText = " " & vbCrLf & " "
            _LocalDGV.Columns("Column_CheckBox").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            _LocalDGV.Columns("Column_CheckBox").DisplayIndex = 0
            _LocalDGV.Columns("Column_CheckBox").Frozen = True
            _LocalDGV.Columns("Column_CheckBox").DataPropertyName = "Column_CheckBox"
            _LocalDGV.Columns("Column_CheckBox").ReadOnly = True
        End If

        ' Added without a DataPropertyName, hidden and unsortable; binding therefore never fills
        ' this column.
        If Not _LocalDGV.Columns.Contains("Column_ID_AutoIncrement") Then
            _LocalDGV.Columns.Add("Column_ID_AutoIncrement", "Column_ID_AutoIncrement")
            _LocalDGV.Columns("Column_ID_AutoIncrement").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            _LocalDGV.Columns("Column_ID_AutoIncrement").SortMode = DataGridViewColumnSortMode.NotSortable
            _LocalDGV.Columns("Column_ID_AutoIncrement").Visible = False
        End If

        ' Only the Case Else branch passes the structure object; the SQL and local-table branches
        ' pass Nothing in its place.
        Select Case _DataSource_Type
            Case JKDGV_Class.DataSource_Type_Enum.SQLDataTable
                _Header = New JKDGV_Class.JKDGV_Header(_LocalDGV, _Kolumny_New, _Lista_Kolumn_Do_Pokazania, _DataSource_From, _zaznaczone_Wiersze, _ZrodloDanych, _ZrodloDanych, _DataSource_Type, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, _nTopRows, _Filtruj_Button, _Filtruj_Button_Kasuj, _Filtruj_TextBox, Filtruj_TextBox_Filtr, _Filtruj_CheckBox_Autoszukanie, _Odswiez_Button, _Pokaz_Column_CheckBox, _Dodaj_Button, _Duplikuj_Button, _Edytuj_Button, _Kasuj_Button, _Kasuj_Zaznaczone_Button, Nothing)
            Case JKDGV_Class.DataSource_Type_Enum.LocalDataTable
                _Header = New JKDGV_Class.JKDGV_Header(_LocalDGV, _Kolumny_New, _Lista_Kolumn_Do_Pokazania, _DataSource_From, _zaznaczone_Wiersze, _ZrodloDanych, _ZrodloDanych, _DataSource_Type, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, _nTopRows, _Filtruj_Button, _Filtruj_Button_Kasuj, _Filtruj_TextBox, Filtruj_TextBox_Filtr, _Filtruj_CheckBox_Autoszukanie, _Odswiez_Button, _Pokaz_Column_CheckBox, _Dodaj_Button, _Duplikuj_Button, _Edytuj_Button, _Kasuj_Button, _Kasuj_Zaznaczone_Button, Nothing)
            Case Else
                _Header = New JKDGV_Class.JKDGV_Header(_LocalDGV, _Kolumny_New, _Lista_Kolumn_Do_Pokazania, _DataSource_From, _zaznaczone_Wiersze, _ZrodloDanych, _ZrodloDanych, _DataSource_Type, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, _nTopRows, _Filtruj_Button, _Filtruj_Button_Kasuj, _Filtruj_TextBox, Filtruj_TextBox_Filtr, _Filtruj_CheckBox_Autoszukanie, _Odswiez_Button, _Pokaz_Column_CheckBox, _Dodaj_Button, _Duplikuj_Button, _Edytuj_Button, _Kasuj_Button, _Kasuj_Zaznaczone_Button, _Przekazany_Obiekt_Struktury)
        End Select
        ' The header and footer are child controls of the grid itself, not of this user control.
        _LocalDGV.Controls.Add(_Header)

        _Footer = New JKDGV_Class.JKDGV_Footer(_LocalDGV, _zaznaczone_Wiersze, _Pokaz_Column_CheckBox)
        _LocalDGV.Controls.Add(_Footer)

        _LocalDGV.SuspendLayout()

        For Each kolumna As DataGridViewColumn In _LocalDGV.Columns
            ' Definitions are keyed by upper-case names, so matching a grid column to its
            ' definition ignores case.
            If _Kolumny_New.ContainsKey(kolumna.DataPropertyName.ToUpper) Then
                Dim definicjaKolumny As JKDGV_Class.Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(kolumna.DataPropertyName.ToUpper)
                If kolumna.DataPropertyName.ToUpper = "Column_CheckBox".ToUpper Then
                    ' Overrides the TopCenter alignment set earlier for the check box column.
                    kolumna.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Else
                    ' The IIf yields DataGridViewTriState values: 1 is True, but 0 is NotSet, not
                    ' False, so a column without wrapping inherits the grid's default wrap mode.
                    kolumna.DefaultCellStyle.WrapMode = IIf(definicjaKolumny.DGV_WrapMode, 1, 0)
                    ' Format and ReadOnly are changed only when the definition sets them, so an
                    ' unset value keeps what the grid column already has.
                    If Not IsNothing(definicjaKolumny.DGV_Display_Format) Then kolumna.DefaultCellStyle.Format = definicjaKolumny.DGV_Display_Format
                    kolumna.DefaultCellStyle.Alignment = definicjaKolumny.DGV_CellAlignment
                    If Not IsNothing(definicjaKolumny.DGV_TylkoDoOdczytu) Then kolumna.ReadOnly = definicjaKolumny.DGV_TylkoDoOdczytu
                End If
                kolumna.DefaultCellStyle.ApplyStyle(kolumna.DefaultCellStyle)
            End If
        Next

        ' Saved sort has the form "DIRECTION~ColumnName": "DESC~Cena" sorts header column
        ' "Cena_JKDGV_Header" descending, and any direction other than "ASC" sorts descending. A
        ' non-empty value without "~" makes Split(...)(1) throw.
        Dim sortowanie As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Sortowanie", "")
        If sortowanie.Trim <> "" Then
            If _Header.Columns.Count > 0 Then
                If _Header.Columns.Contains(sortowanie.Split("~"c)(1) & "_JKDGV_Header") Then
                    _Header.Sort(_Header.Columns(sortowanie.Split("~"c)(1) & "_JKDGV_Header"), IIf(sortowanie.Split("~"c)(0) = "ASC", ListSortDirection.Ascending, ListSortDirection.Descending))
                    ' The sort glyph is set by hand to match the restored order.
                    _Header.Columns(sortowanie.Split("~"c)(1) & "_JKDGV_Header").HeaderCell.SortGlyphDirection = IIf(sortowanie.Split("~"c)(0) = "ASC", SortOrder.Ascending, SortOrder.Descending)
                    _Header.Invalidate()
                End If
            End If
        End If

        ' Saved visibility and width are applied to every grid column by index and name, before
        ' the real data is bound.
        For Each kol As DataGridViewColumn In _LocalDGV.Columns
            JKDGV_Kolumna_Visible_Ustaw1(kol.Index, kol.Name)
            JKDGV_Kolumna_Width_Ustaw1(kol.Index, kol.Name)
        Next

        ' The flag stays True across binding and the display-order restore; SumujKolumny is then
        ' called once on its own after the flag is cleared.
        Wstrzymaj_Sumowanie_JKDGV_Class = True
        Try
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            _LocalDGV.DataSource = _ZrodloDanych
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

        ' Display order is restored after binding, while layout is still suspended.
        Kolumny_Ustaw_DisplayIndex()
        _LocalDGV.ResumeLayout()
        Wstrzymaj_Sumowanie_JKDGV_Class = False
        SumujKolumny()
        Me.Invalidate(True)

        ' These handlers are attached last, so widths and display orders changed during
        ' construction are not saved back as user changes.
        AddHandler _Header.ColumnWidthChanged, Sub(sender, e) Kolumna_Width_Save(e)
        AddHandler _Header.ColumnDisplayIndexChanged, Sub(sender, e) Kolumna_DisplayIndex_Save(e)
        ' A column move both saves the new order and makes the footer follow it.
        AddHandler _Header.ColumnDisplayIndexChanged, Sub(sender, e) _Footer.JKDGV_Footer_ColumnDisplayIndexChanged(sender, e)
        Kolumna_Visible_Set_Handles()
        ' Summing and the remember/restore of checked rows are started by the header through its
        ' events, which call back into this class.
        AddHandler _Header.Sumuj, AddressOf SumujKolumny
        AddHandler _Header.Zaznacz_Zapamietane_Wiersze, AddressOf Zaznacz_Zapamietane_Wiersze
        AddHandler _Header.Zapamietaj_Zaznaczone_Wiersze, AddressOf Zapamietaj_Zaznaczone_Wiersze

        ' Pending messages are processed first so that the selection the grid makes on binding is
        ' in place, and then cleared in both the grid and the footer.
        Application.DoEvents()
        _LocalDGV.ClearSelection()
        _Footer.ClearSelection()
    End Sub

End Class
