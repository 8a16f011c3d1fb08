' Turns a DataGridView supplied by the caller into a composite grid. It configures the grid and
' adds scroll-to-top and scroll-to-bottom buttons. It loads data by source type: an SQL query, a
' copy of a local DataTable, or an empty typed record used only as a column template. It then
' places a header control and a footer control inside the grid's Controls. Optional buttons and
' check boxes the caller omits become hidden placeholders, so handlers can be attached without
' null checks. Order matters: columns exist before a schema-only bind, the header is built after
' the buttons and columns, and the full data is bound with summing suspended, after which the
' stored sort, sums and header event handlers are applied.
Imports System.ComponentModel
Imports System.Drawing.Printing

Partial Public Class JKDGV_Class
    Inherits UserControl

    Private _DGV_Czy_EditOnGrid As Boolean = False

    ''' <summary>
    ''' Selection set shared by reference: the same instance is handed to both the header and the
    ''' footer, so a change made through one is seen by the other.
    ''' </summary>
    Private _zaznaczone_Wiersze As JKDGV_Class.JK_Dictionary_DataGridViewRow = New JK_Dictionary_DataGridViewRow()
    ''' <summary>
    ''' Default only; the constructor overwrites it with its Pokaz_Column_CheckBox argument before
    ''' any column work.
    ''' </summary>
    Private _Pokaz_Column_CheckBox As Boolean = True

    ''' <summary>
    ''' Full data table. It starts empty and is replaced according to the source type. It is what
    ''' the grid is finally bound to and what the header gets as its second table.
    ''' </summary>
    Private _ZrodloDanych As DataTable = New DataTable
    ''' <summary>
    ''' Read only for LocalDataTable, where a Copy of it becomes _ZrodloDanych; a Nothing argument
    ''' leaves this empty table in place.
    ''' </summary>
    Private _LokalneZrodloDanych As DataTable = New DataTable

    ''' <summary>
    ''' The constructor reads _DataSource_From, _DataSource_Where and _DataSource_OrderBy to build
    ''' the SQL query, and passes them on to the header.
    ''' </summary>
    Dim _DataSource_Select As String = "", _DataSource_From As String = "", _DataSource_Where As String = "", _DataSource_OrderBy As String = ""
    ''' <summary>
    ''' Passed both to Tabela_Select and to the header.
    ''' </summary>
    Dim _Czy_Konfiguracja As Boolean = False


    Dim pZaznaczoneWiersze As New List(Of Integer)
    ''' <summary>
    ''' Stays "" unless a filter text box is supplied, in which case it is loaded from the stored
    ''' ".Filtrowanie" setting and handed to the header.
    ''' </summary>
    Public Filtruj_TextBox_Filtr As String = ""

    ''' <summary>
    ''' Passed to the header as its third argument.
    ''' </summary>
    Private _Lista_Kolumn_Do_Pokazania As List(Of String) = New List(Of String)

    Dim _LastCurrentEditRowHeight As Integer = -1

    ''' <summary>
    ''' Handed to the header as its last argument; maps an integer key to a set of colors, each with
    ''' a Boolean flag.
    ''' </summary>
    Dim Filtrowanie_po_Kolorach_KoloryWKolumnach As System.Collections.Concurrent.ConcurrentDictionary(Of Integer, System.Collections.Concurrent.ConcurrentDictionary(Of Color, Boolean)) = New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, System.Collections.Concurrent.ConcurrentDictionary(Of Color, Boolean))



    ''' <summary>
    ''' All parameters are ByRef, so when the caller passes a variable for an omitted control, the
    ''' placeholder created below is written back into that variable. The grid must already sit on a
    ''' form, because its TopLevelControl.Name is used to build setting keys; otherwise that access
    ''' throws NullReferenceException.
    ''' </summary>
    Public Sub New(ByRef __DGV As DataGridView,
                   ByRef Lista_Kolumn As Kolumny_Class,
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
                   Optional ByRef DataSource_Type As DataSource_Type_Enum = DataSource_Type_Enum.SQLDataTable,
                   Optional ByRef _NIE_UZYWAC_PubliczneZrodloDanych As DataTable = Nothing,
                   Optional ByRef DataSourceFrom As String = Nothing,
                   Optional ByRef DataSourceWhere As String = Nothing,
                   Optional ByRef DataSourceOrderBy As String = Nothing,
                   Optional ByRef DataSourceCzyKonfiguracja As Boolean = False,
                   Optional ByRef DataSourceSelectnTopRows As Integer = -1,
                   Optional ByRef _NIE_UZYWAC_LokalneZrodloDanych As DataTable = Nothing,
                   Optional ByRef Przekazany_Obiekt_Struktury As Object = Nothing
                   )

        InitializeComponent()

        ' These must be set before the Select Case below, because the SQL branch reads the From,
        ' Where, Order By, configuration and top-rows values to build its query.
        DataSource_From = DataSourceFrom
        DataSource_Where = DataSourceWhere
        DataSource_OrderBy = DataSourceOrderBy
        DataSource_Czy_Konfiguracja = DataSourceCzyKonfiguracja
        DataSource_Select_nTopRows = DataSourceSelectnTopRows

        ' Double buffering is switched on for the grid before anything is drawn.
        JK_Funkcje_Graficzne.JK_DoubleBuffered(__DGV)

        Try
            __DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            __DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            __DGV.AllowUserToOrderColumns = False
            __DGV.AllowUserToResizeColumns = True
            __DGV.AllowUserToResizeRows = True

        Catch ex As Exception
            ' If the first attempt throws, the same assignments are tried once more; a second
            ' failure goes to oo and construction continues.
            Try
                __DGV.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                __DGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                __DGV.AllowUserToOrderColumns = False
                __DGV.AllowUserToResizeColumns = True
                __DGV.AllowUserToResizeRows = True

            Catch exx As Exception
                oo()
            End Try
        End Try

        ' From here on every grid operation goes through _LocalDGV.
        _LocalDGV = __DGV
        _LocalDGV.ScrollBars = ScrollBars.Both

        ' The arrow buttons take the width of the grid's own vertical scroll bar, so they line up
        ' with it. The width falls back to 16 when no VScrollBar child is found.
        Dim stdSzer As Integer = 16
        Dim _VScrollBar1 = _LocalDGV.Controls.OfType(Of VScrollBar)().FirstOrDefault()
        If _VScrollBar1 IsNot Nothing Then stdSzer = _VScrollBar1.Width

        ' The Contains check keeps the button from being added twice to the same grid; _skracacz
        ' is created only on this first add.
        If Not _LocalDGV.Controls.Contains(btnScrollToTop) Then
            _skracacz = New UcinaczPaska(_LocalDGV)
            'Tworzymy i dodajemy guzik do góry
            btnScrollToTop.FlatStyle = FlatStyle.Flat
            btnScrollToTop.FlatAppearance.BorderSize = 0
            btnScrollToTop.Text = ""
            btnScrollToTop.Image = My.Resources.Pierwszy_16x16
            btnScrollToTop.BackColor = Color.LightGray
            btnScrollToTop.FlatAppearance.BorderColor = Color.LightGray
            btnScrollToTop.Cursor = Cursors.Hand
            btnScrollToTop.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnScrollToTop.Height = 22
            ' The two buttons stack in the bottom-right corner. Example: for a grid 300 high, this
            ' button's Top is 300 - 22 - 22 = 256 and the bottom button's Top is 300 - 22 = 278,
            ' so this one sits directly above the other.
            btnScrollToTop.Top = _LocalDGV.Height - btnScrollToTop.Height - 22
            btnScrollToTop.Width = stdSzer
            ' Flush with the right edge of the client area; the Bottom/Right anchor keeps both
            ' buttons in that corner when the grid is resized.
            btnScrollToTop.Left = _LocalDGV.ClientRectangle.Width - btnScrollToTop.Width
            _LocalDGV.Controls.Add(btnScrollToTop)
            btnScrollToTop.Visible = True
            btnScrollToTop.BringToFront()
        End If

        ' Same guard and styling as the top button, but placed on the bottom edge.
        If Not _LocalDGV.Controls.Contains(btnScrollToBottom) Then
            'Tworzymy i dodajemy guzik w dół
            btnScrollToBottom.FlatStyle = FlatStyle.Flat
            btnScrollToBottom.FlatAppearance.BorderSize = 0
            btnScrollToBottom.Text = ""
            btnScrollToBottom.Image = My.Resources.Ostatni_16x16
            btnScrollToBottom.BackColor = Color.LightGray
            btnScrollToBottom.FlatAppearance.BorderColor = Color.LightGray
            btnScrollToBottom.Cursor = Cursors.Hand
            btnScrollToBottom.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            btnScrollToBottom.Height = 22
            btnScrollToBottom.Top = _LocalDGV.Height - btnScrollToBottom.Height
            btnScrollToBottom.Width = stdSzer
            btnScrollToBottom.Left = _LocalDGV.ClientRectangle.Width - btnScrollToBottom.Width
            _LocalDGV.Controls.Add(btnScrollToBottom)
            btnScrollToBottom.Visible = True
            btnScrollToBottom.BringToFront()
        End If

        ' Columns come only from the column definitions, never from the bound table's schema, so
        ' extra data columns do not appear as grid columns.
        _LocalDGV.AutoGenerateColumns = False
        Call JK_Funkcje_DGV_Set_Default_Colors(_LocalDGV)

        ' Rows are fixed at 18 pixels by default, with MinimumHeight set to the same value.
        _LocalDGV.RowTemplate.Height = 18
        _LocalDGV.RowTemplate.MinimumHeight = 18
        _LocalDGV.MultiSelect = False

        _DataSource_Type = DataSource_Type
        _Pokaz_Column_CheckBox = Pokaz_Column_CheckBox

        ' A Nothing argument leaves the empty DataTable from the field initializer in place.
        If Not IsNothing(_NIE_UZYWAC_PubliczneZrodloDanych) Then _ZrodloDanych = _NIE_UZYWAC_PubliczneZrodloDanych
        If Not IsNothing(_NIE_UZYWAC_LokalneZrodloDanych) Then _LokalneZrodloDanych = _NIE_UZYWAC_LokalneZrodloDanych

        If Not IsNothing(Przekazany_Obiekt_Struktury) Then
            _Przekazany_Obiekt_Struktury = Przekazany_Obiekt_Struktury
        End If

        Dim sSELECT As String
        ' Exactly one branch fills _ZrodloDanych; a value matching no Case leaves it as set above.
        Select Case _DataSource_Type
            Case DataSource_Type_Enum.SQLDataTable
                Call Kolumny_DodajKolumny(Lista_Kolumn)
                ' Example: with 50 top rows, a column list "a, b" and From "T", the text is "(
                ' select  top (50) a, b FROM T) as xx ". With -1 the top clause is empty.
                ' Tabela_Select then selects * from this derived table using the Where and Order
                ' By text, so those clauses apply to the listed columns.
                sSELECT = "( select " & IIf(DataSource_Select_nTopRows > -1, " top (" & DataSource_Select_nTopRows & ") ", "") & Kolumny_Do_Pokazania(True, True) & " FROM " & _DataSource_From & ") as xx "
                _ZrodloDanych = Tabela_Select("*", sSELECT, _DataSource_Where, _DataSource_OrderBy, _Czy_Konfiguracja, 0)


            Case DataSource_Type_Enum.LocalDataTable
                Call Kolumny_DodajKolumny(Lista_Kolumn)
                ' Copy duplicates both structure and rows, so grid edits never reach the caller's
                ' table.
                _ZrodloDanych = _LokalneZrodloDanych.Copy

            Case DataSource_Type_Enum.JK_Struktury_Pozycje_Obiekt_Wlasny_Class
                oo()
                ' The passed object must be an array, since only its element type is used. For a
                ' non-array type GetElementType returns Nothing and CreateInstance throws. The
                ' element type needs a public parameterless constructor.
                ' This empty instance acts only as a template for the columns. It is never added
                ' as a row.
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, Activator.CreateInstance(_Przekazany_Obiekt_Struktury.GetType.GetElementType), "Pozycje_Obiekt_Wlasny")
                oo()

            ' Each typed branch passes a new empty record and a table name; only the record's type
            ' is used to shape the columns and the source table.
            Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Dokumenty
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class, "Dokumenty_JPK_MAG")

            Case DataSource_Type_Enum.JK_Struktury_JPK_MAG_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Plik_JPK_MAG_Class.Dokument_v01_Class.Pozycja_Class, "Pozycje_JPK_MAG")

            Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Dokumenty
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class, "Dokumenty_JPK_ST_KR")

            Case DataSource_Type_Enum.JK_Struktury_JPK_ST_KR_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Plik_JPK_ST_KR_Class.Dokument_v01_Class.Pozycja_ST_KR_Class, "Pozycje_JPK_ST_KR")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokument_HA_Class, "Dokumenty_HA")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_HA_Czynsze
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokumenty_HA_Czynsze_Class.Dokument_HA_Czynsze_Class, "Dokumenty_HA_Czynsze")

            Case DataSource_Type_Enum.JK_Struktury_Dokument_HA_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokument_HA_Class.Pozycja_HA, "Dokument_HA_Pozycje")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokument_VAT_Class, "Dokumenty_VAT")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_VAT_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokument_VAT_Class.Pozycja, "Dokumenty_VAT_Pozycje")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_EDK
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Dokumenty_EDK_Class.Dokument_EDK_Class, "Dokumenty_EDK")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Wyciag, "Wyciagi_Bankowe")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_WB_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.JK_MT940_Wyciagi_Class.JK_MT940_Pozycja_Element, "Wyciagi_Bankowe_Pozycje")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class, "DokumentyKSeF")

            Case DataSource_Type_Enum.JK_Struktury_Dokumenty_KSeF_Pozycje
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.JK_Dokumenty_KSeF_Class.Faktura_KSeF_Class.FaWiersz_Class, "DokumentyKSeF_Pozycje")

            Case DataSource_Type_Enum.JK_Struktury_Towary
                Call Ustaw_Kolumny_ZrodloDanych_i_DGV(Lista_Kolumn, New JK_Struktury.Towary_Class.Towar_Class, "Towary")

        End Select
        '
        'Zabezpieczenie, jeśli nie ma kolumn Column_ID_AutoIncrement oraz Column_CheckBox
        Call Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(_ZrodloDanych)

        ' The placeholder button is on no form, so the user can never click it, but the header
        ' still receives a non-null button. The lambda reads _Header at click time, so it works
        ' even though the header is created further down.
        If IsNothing(Filtruj_Button) Then Filtruj_Button = New Button With {.Name = "tmp_Filtruj_Button"}
        _Filtruj_Button = Filtruj_Button
        AddHandler _Filtruj_Button.Click,
            Sub(sender As System.Object, e As System.EventArgs)
                _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
            End Sub

        If IsNothing(Filtruj_Button_Kasuj) Then Filtruj_Button_Kasuj = New Button With {.Name = "tmp_Filtruj_Button_Kasuj"}
        _Filtruj_Button_Kasuj = Filtruj_Button_Kasuj
        AddHandler _Filtruj_Button_Kasuj.Click,
            Sub(sender As System.Object, e As System.EventArgs)
                ' Clears the filtering through the header, passing True.
                _Header.Wyczysc_Filtrowanie(True)
            End Sub

        ' Unlike the buttons, no placeholder is made for a missing text box; _Filtruj_TextBox then
        ' stays unset and is passed to the header as such.
        If Not IsNothing(Filtruj_TextBox) Then
            _Filtruj_TextBox = Filtruj_TextBox
            AddHandler _Filtruj_TextBox.TextChanged, AddressOf Filtruj_TextBox_TextChanged
            AddHandler _Filtruj_TextBox.MouseClick, AddressOf Filtruj_TextBox_MouseClick
            AddHandler _Filtruj_TextBox.KeyDown, AddressOf Filtruj_TextBox_KeyDown

            Dim newToolTip As System.Windows.Forms.ToolTip
            newToolTip = New System.Windows.Forms.ToolTip()
            newToolTip.SetToolTip(_Filtruj_TextBox, "Pole filtrowania." & vbCrLf & vbCrLf & "Aby skonfigurować pole filtrowania naciśnij" & vbCrLf & "CTRL i kliknij lewym przyciskiem myszy na polu filtrowania.")

            If Not IsNothing(_Filtruj_Button) Then
                AddHandler _Filtruj_Button.MouseClick, AddressOf Filtruj_Button_MouseClick
            End If
            ' The setting key is the form name, grid name and suffix joined with dots. Example:
            ' form "FormA" and grid "dgv1" give "FormA.dgv1.Filtrowanie". The default "" applies
            ' when no value is stored.
            Filtruj_TextBox_Filtr = CType(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Filtrowanie", ""), String)
        End If

        '###################################################################################################################################

        If IsNothing(Filtruj_CheckBox_Autoszukanie) Then
            ' The placeholder gets no image because it is never shown; its state still comes from
            ' the stored ".Auto szukanie" value, with a default of "1", which means checked.
            Filtruj_CheckBox_Autoszukanie = New CheckBox With {.Name = "tmp_Filtruj_CheckBox_Autoszukanie", .Checked = True}
            Filtruj_CheckBox_Autoszukanie.Checked = If(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Auto szukanie", "1") = "1", True, False)

        Else
            Filtruj_CheckBox_Autoszukanie.Checked = If(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Auto szukanie", "1") = "1", True, False)

            ' A supplied check box shows its state through an image chosen here.
            If Filtruj_CheckBox_Autoszukanie.Checked Then
                Filtruj_CheckBox_Autoszukanie.Image = My.Resources.CheckBox_Checked_16x16
            Else
                Filtruj_CheckBox_Autoszukanie.Image = My.Resources.CheckBox_UnChecked_16x16
            End If
        End If
        _Filtruj_CheckBox_Autoszukanie = Filtruj_CheckBox_Autoszukanie
        ' Toggling auto-search refreshes the header without changing row check marks.
        AddHandler _Filtruj_CheckBox_Autoszukanie.CheckedChanged,
            Sub(sender As System.Object, e As System.EventArgs)
                _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
            End Sub

        If IsNothing(Odswiez_Button) Then Odswiez_Button = New Button With {.Name = "tmp_Button_Odswiez"}
        _Odswiez_Button = Odswiez_Button
        AddHandler _Odswiez_Button.Click,
            Sub(sender As System.Object, e As System.EventArgs)
                _Header.Odswiez(JKDGV_Header.CheckBox_Zaznacz_Enum.Nie_Zmieniaj)
            End Sub


        'Przyciski pozycji dodaj, kasuj, edytuj
        If IsNothing(Dodaj_Button) Then Dodaj_Button = New Button With {.Name = "tmp_Dodaj_Button", .Enabled = False}
        ' Placeholders for the item buttons start disabled.
        _Dodaj_Button = Dodaj_Button

        If IsNothing(Duplikuj_Button) Then Duplikuj_Button = New Button With {.Name = "tmp_Duplikuj_Button", .Enabled = False}
        _Duplikuj_Button = Duplikuj_Button

        If IsNothing(Edytuj_Button) Then Edytuj_Button = New Button With {.Name = "tmp_Edytuj_Button", .Enabled = False}
        _Edytuj_Button = Edytuj_Button

        If IsNothing(Kasuj_Button) Then Kasuj_Button = New Button With {.Name = "tmp_Kasuj_Button", .Enabled = False}
        _Kasuj_Button = Kasuj_Button

        'False gdy nie wyedytujemy komórki, powstaje ona w trybie edycji tylko raz, po kliknięciu w nią kursorem
        'True gdy wejdziemy w tryb edycji, nawet pojedyncze wejście, klikniecie
        If IsNothing(Czy_EditOnGrid) Then Czy_EditOnGrid = New CheckBox With {.Name = "tmp_Czy_EditOnGrid", .Checked = False}
        ' The stored value defaults to "0", so edit-on-grid is off unless "1" was saved.
        Czy_EditOnGrid.Checked = If(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".DGV_Czy_EditOnGrid", "0") = "1", True, False)
        _Czy_EditOnGrid = Czy_EditOnGrid
        ' Calling the handler directly applies the loaded state once. It is subscribed only
        ' afterwards, so this initial call is not followed by a second, event-driven one.
        _Czy_EditOnGrid_CheckedChanged(Nothing, Nothing)
        AddHandler _Czy_EditOnGrid.CheckedChanged, AddressOf _Czy_EditOnGrid_CheckedChanged

        ' This placeholder, unlike the other item buttons, is created enabled.
        If IsNothing(Kasuj_Zaznaczone_Button) Then Kasuj_Zaznaczone_Button = New Button With {.Name = "tmp_Kasuj_Zaznaczone_Button"}
        _Kasuj_Zaznaczone_Button = Kasuj_Zaznaczone_Button


        '###################################################################################################################################

        Call Ustaw_KolumnyDGV2(Lista_Kolumn)

        ' A Clone carries structure but no rows, so the grid binds its columns against the schema
        ' without loading the data yet; the rows are bound further down.
        Try
            Call JK_Redukuj_Pamiec()
            Dim _dt As DataTable
            _dt = New DataTable
            _dt = _ZrodloDanych.Clone
            _LocalDGV.DataSource = _dt
            Call JK_Redukuj_Pamiec()

        Catch ex As Exception
            oo()
        End Try

        ' The check-box column is added only when missing, then fixed at width 24, frozen at
        ' display position 0 and bound to the data column "Column_CheckBox".
        If _Pokaz_Column_CheckBox Then
            If Not _LocalDGV.Columns.Contains("Column_CheckBox") Then
                Dim _CB As New System.Windows.Forms.DataGridViewCheckBoxColumn
                _CB.Name = "Column_CheckBox"
                _CB.HeaderText = " " & vbNewLine & " "
                _LocalDGV.Columns.Add(_CB)
            End If
            _LocalDGV.Columns("Column_CheckBox").Resizable = DataGridViewTriState.False
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
            ' When a cell holds null, False is what gets written back to the data source.
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.DataSourceNullValue = False
            _LocalDGV.Columns("Column_CheckBox").DefaultCellStyle.ApplyStyle(_LocalDGV.Columns("Column_CheckBox").DefaultCellStyle)
            _LocalDGV.Columns("Column_CheckBox").Width = 24
            _LocalDGV.Columns("Column_CheckBox").HeaderText = " " & vbNewLine & " "
            _LocalDGV.Columns("Column_CheckBox").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            _LocalDGV.Columns("Column_CheckBox").DisplayIndex = 0
            _LocalDGV.Columns("Column_CheckBox").Frozen = True
            _LocalDGV.Columns("Column_CheckBox").DataPropertyName = "Column_CheckBox"
            ' ReadOnly stops direct editing of the check box cells.
            _LocalDGV.Columns("Column_CheckBox").ReadOnly = True
        End If

        ' A hidden, non-sortable ID column is guaranteed to exist even when no definition created
        ' it.
        If Not _LocalDGV.Columns.Contains("Column_ID_AutoIncrement") Then
            _LocalDGV.Columns.Add("Column_ID_AutoIncrement", "Column_ID_AutoIncrement")
            _LocalDGV.Columns("Column_ID_AutoIncrement").AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            _LocalDGV.Columns("Column_ID_AutoIncrement").SortMode = DataGridViewColumnSortMode.NotSortable
            _LocalDGV.Columns("Column_ID_AutoIncrement").Visible = False
        End If


        Select Case _DataSource_Type
            Case DataSource_Type_Enum.SQLDataTable
                ' The header keeps the full data (public) apart from the table bound to the grid
                ' (local): for SQL the public one is re-queried on each refresh, for local tables
                ' and typed records it is a copy. The next-to-last argument is the passed object.
                _Header = New JKDGV_Header(_LocalDGV,
                                    _Kolumny_New,
                                    _Lista_Kolumn_Do_Pokazania,
                                    _DataSource_From,
                                    _zaznaczone_Wiersze,
                                    _ZrodloDanych,
                                    _ZrodloDanych,
                                    _DataSource_Type,
                                    _DataSource_Where,
                                    _DataSource_OrderBy,
                                    _Czy_Konfiguracja,
                                    _nTopRows,
                                    _Filtruj_Button,
                                    _Filtruj_Button_Kasuj,
                                    _Filtruj_TextBox,
                                    Filtruj_TextBox_Filtr,
                                    _Filtruj_CheckBox_Autoszukanie,
                                    _Odswiez_Button,
                                    _Pokaz_Column_CheckBox,
                                    _Dodaj_Button,
                                    _Duplikuj_Button,
                                    _Edytuj_Button,
                                    _Kasuj_Button,
                                    _Kasuj_Zaznaczone_Button,
                                    Nothing,
                                    Filtrowanie_po_Kolorach_KoloryWKolumnach)
            ' Same as the SQL call except for the sixth argument.
            Case DataSource_Type_Enum.LocalDataTable
                _Header = New JKDGV_Header(_LocalDGV,
                                    _Kolumny_New,
                                    _Lista_Kolumn_Do_Pokazania,
                                    _DataSource_From,
                                    _zaznaczone_Wiersze,
                                    _ZrodloDanych.Copy,
                                    _ZrodloDanych,
                                    _DataSource_Type,
                                    _DataSource_Where,
                                    _DataSource_OrderBy,
                                    _Czy_Konfiguracja,
                                    _nTopRows,
                                    _Filtruj_Button,
                                    _Filtruj_Button_Kasuj,
                                    _Filtruj_TextBox,
                                    Filtruj_TextBox_Filtr,
                                    _Filtruj_CheckBox_Autoszukanie,
                                    _Odswiez_Button,
                                    _Pokaz_Column_CheckBox,
                                    _Dodaj_Button,
                                    _Duplikuj_Button,
                                    _Edytuj_Button,
                                    _Kasuj_Button,
                                    _Kasuj_Zaznaczone_Button,
                                    Nothing,
                                    Filtrowanie_po_Kolorach_KoloryWKolumnach)

            ' Only this branch passes the structure object. It is Nothing unless the caller
            ' supplied Przekazany_Obiekt_Struktury.
            Case Else
                _Header = New JKDGV_Header(_LocalDGV,
                                    _Kolumny_New,
                                    _Lista_Kolumn_Do_Pokazania,
                                    _DataSource_From,
                                    _zaznaczone_Wiersze,
                                    _ZrodloDanych.Copy,
                                    _ZrodloDanych,
                                    _DataSource_Type,
                                    _DataSource_Where,
                                    _DataSource_OrderBy,
                                    _Czy_Konfiguracja,
                                    _nTopRows,
                                    _Filtruj_Button,
                                    _Filtruj_Button_Kasuj,
                                    _Filtruj_TextBox,
                                    Filtruj_TextBox_Filtr,
                                    _Filtruj_CheckBox_Autoszukanie,
                                    _Odswiez_Button,
                                    _Pokaz_Column_CheckBox,
                                    _Dodaj_Button,
                                    _Duplikuj_Button,
                                    _Edytuj_Button,
                                    _Kasuj_Button,
                                    _Kasuj_Zaznaczone_Button,
                                    _Przekazany_Obiekt_Struktury,
                                    Filtrowanie_po_Kolorach_KoloryWKolumnach)
        End Select
        ' The header lives inside the grid's own Controls collection, like the scroll buttons.
        _LocalDGV.Controls.Add(_Header)

        ' The footer receives the same selection set as the header.
        _Footer = New JKDGV_Footer(_LocalDGV,
                                   _zaznaczone_Wiersze,
                                   _Pokaz_Column_CheckBox)

        _LocalDGV.Controls.Add(_Footer)

        ' Layout is suspended across the style loop and the data bind, and resumed once after the
        ' stored sort.
        _LocalDGV.SuspendLayout()
        For Each obj As System.Windows.Forms.DataGridViewColumn In _LocalDGV.Columns
            ' .NET gives a bound column the type of its data column; Mono leaves it Nothing, and the
            ' filter row reads it.
            If IsNothing(obj.ValueType) AndAlso _ZrodloDanych.Columns.Contains(obj.DataPropertyName) Then obj.ValueType = _ZrodloDanych.Columns(obj.DataPropertyName).DataType
            ' Definitions are looked up by the upper-cased DataPropertyName, so matching ignores
            ' case; columns with no definition keep the grid's defaults.
            If _Kolumny_New.ContainsKey(obj.DataPropertyName.ToUpper) Then
                Dim _kol As Kolumny_Class.Kolumna_Class = _Kolumny_New.Oddaj_Kolumne(obj.DataPropertyName.ToUpper)
                If obj.DataPropertyName.ToUpper = "Column_CheckBox".ToUpper Then
                    obj.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Else
                    ' The values are DataGridViewTriState numbers: True maps to 1 (True) and False
                    ' to 0, which is NotSet, so a non-wrapping column inherits the grid's wrap
                    ' mode rather than forcing it off.
                    obj.DefaultCellStyle.WrapMode = IIf(_kol.DGV_WrapMode = True, 1, 0)
                    If Not IsNothing(_kol.DGV_Display_Format) Then obj.DefaultCellStyle.Format = _kol.DGV_Display_Format
                    obj.DefaultCellStyle.Alignment = _kol.DGV_CellAlignment
                    ' ReadOnly is changed only when the definition sets a value.
                    If Not IsNothing(_kol.DGV_TylkoDoOdczytu) Then obj.ReadOnly = _kol.DGV_TylkoDoOdczytu
                End If
                obj.DefaultCellStyle.ApplyStyle(obj.DefaultCellStyle)
            End If
        Next

        ' Each column's stored visibility and width are applied by index and name.
        For Each column As DataGridViewColumn In _LocalDGV.Columns
            Call JKDGV_Kolumna_Visible_Ustaw1(column.Index, column.Name)
            Call JKDGV_Kolumna_Width_Ustaw1(column.Index, column.Name)
        Next

        ' The flag stays raised across the full bind and is cleared before a single explicit
        ' SumujKolumny call.
        Wstrzymaj_Sumowanie_JKDGV_Class = True
        Try
            Call JK_Redukuj_Pamiec()
            ' The full table is bound here; it is the same object the header received as its
            ' second table.
            _LocalDGV.DataSource = _ZrodloDanych
            Call JK_Redukuj_Pamiec()
        Catch ex As Exception
            oo()
        End Try

        ' The saved column order is applied after binding.
        Call Kolumny_Ustaw_DisplayIndex()

        ' The stored sort is applied once the data is bound (binding drops an earlier sort).
        ' The stored value has the form "ASC~Name" or "DESC~Name". Any prefix other than "ASC"
        ' sorts descending. Example: "DESC~Kwota" sorts the header column "Kwota_JKDGV_Header"
        ' descending.
        Dim _SortowaneHeader As String = CType(Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _LocalDGV.TopLevelControl.Name & "." & _LocalDGV.Name & ".Sortowanie", ""), String)
        ' The stored value must contain "~", because element 1 of the split is read without a
        ' check.
        If _SortowaneHeader.Trim <> "" Then
            ' The sort is applied only when the header has columns and contains the named one;
            ' otherwise the stored value is ignored.
            If _Header.Columns.Count > 0 Then
                If _Header.Columns.Contains(_SortowaneHeader.Split("~")(1) & "_JKDGV_Header") Then
                    _Header.Sort(_Header.Columns(_SortowaneHeader.Split("~")(1) & "_JKDGV_Header"), IIf(_SortowaneHeader.Split("~")(0) = "ASC", System.ComponentModel.ListSortDirection.Ascending, System.ComponentModel.ListSortDirection.Descending))
                    ' The glyph is set by hand to match the direction used in the Sort call just
                    ' above.
                    _Header.Columns(_SortowaneHeader.Split("~")(1) & "_JKDGV_Header").HeaderCell.SortGlyphDirection = IIf(_SortowaneHeader.Split("~")(0) = "ASC", System.Windows.Forms.SortOrder.Ascending, System.Windows.Forms.SortOrder.Descending)
                    _Header.Invalidate()
                End If
            End If
        End If

        _LocalDGV.ResumeLayout()
        Wstrzymaj_Sumowanie_JKDGV_Class = False

        ' Sums are computed once, after the flag is cleared.
        Call SumujKolumny()
        ' True also invalidates the child controls.
        Me.Invalidate(True)

        '###################################################################################################################################
        AddHandler _Header.ColumnWidthChanged,
            Sub(sender As System.Object, e As DataGridViewColumnEventArgs)
                Kolumna_Width_Save(e)
            End Sub
        '###################################################################################################################################
        AddHandler _Header.ColumnDisplayIndexChanged,
            Sub(sender As System.Object, e As DataGridViewColumnEventArgs)
                Kolumna_DisplayIndex_Save(e)
            End Sub
        AddHandler _Header.ColumnDisplayIndexChanged, AddressOf _Footer.JKDGV_Footer_ColumnDisplayIndexChanged
        ' Handlers that save column visibility are hooked here.
        Call Kolumna_Visible_Set_Handles()
        '###################################################################################################################################
        AddHandler _Header.Sumuj, AddressOf SumujKolumny
        '###################################################################################################################################
        AddHandler _Header.Zaznacz_Zapamietane_Wiersze, AddressOf Zaznacz_Zapamietane_Wiersze
        AddHandler _Header.Zapamietaj_Zaznaczone_Wiersze, AddressOf Zapamietaj_Zaznaczone_Wiersze

        ' Pending window messages are run before the selections are cleared.
        System.Windows.Forms.Application.DoEvents()

        ' Binding can leave a current cell selected; both grids start with no selection.
        _LocalDGV.ClearSelection()
        _Footer.ClearSelection()

    End Sub


End Class
