Partial Public Class JKDGV_Class
    Inherits UserControl

    Partial Public Class JKDGV_Header
        Inherits DataGridView


        ''' <summary>
        ''' lista zawierajaca wszystkie DGV_Podrzedne
        ''' </summary>
        Public ReadOnly Property DGV_Podrzedne_DGV_Lista() As List(Of DGV_Podrzedne_Class)
            Get
                Return _DGV_Podrzedne_DGV
            End Get
        End Property

        ''' <summary>
        ''' dodaje do DGV_Header DGV_Podrzedne_Class utworzone za pomoca opcji DGV_Podrzedne_DGV_Ustaw 
        ''' </summary>
        ''' <param name="_DGV_Podrzedne">Struktura DGV_Podrzedne_Class</param>
        Public Sub DGV_Podrzedne_DGV_AddNew(_DGV_Podrzedne As DGV_Podrzedne_Class)
            If IsNothing(_DGV_Podrzedne_DGV) Then _DGV_Podrzedne_DGV = New List(Of DGV_Podrzedne_Class)
            _DGV_Podrzedne.DGV_Podrzedne_Oryginal_DataSource_Where = _DGV_Podrzedne.DGV_Podrzedne.DataSource_Where
            _DGV_Podrzedne_DGV.Add(_DGV_Podrzedne)
        End Sub

        ''' <summary>
        ''' Each subordinate grid shows the rows whose Pole_Podrzedne holds the Pole_Nadrzedne value
        ''' of a checked row here (none while nothing is checked), within its own original filter.
        ''' </summary>
        Private Sub Odswiez_DGV_Podrzedne()
            If IsNothing(_DGV_Podrzedne_DGV) OrElse Not JKDGV_Header__parentDGV.Columns.Contains("Column_CheckBox") Then Exit Sub
            For Each pPodrzedne As DGV_Podrzedne_Class In _DGV_Podrzedne_DGV
                Dim pWartosci As New List(Of String)
                For Each pWiersz As DataGridViewRow In JKDGV_Header__parentDGV.Rows
                    If IsDBNull(pWiersz.Cells("Column_CheckBox").Value) OrElse Not CBool(pWiersz.Cells("Column_CheckBox").Value) Then Continue For
                    Dim pWartosc As String = "'" & (pWiersz.Cells(pPodrzedne.Pole_Nadrzedne).Value & "").ToString.Replace("'", "''") & "'"
                    If Not pWartosci.Contains(pWartosc) Then pWartosci.Add(pWartosc)
                Next
                Dim pWarunek As String = IIf(pWartosci.Count > 0, " [" & pPodrzedne.Pole_Podrzedne & "] in ( " & String.Join(", ", pWartosci) & " ) ", " 1 = 0 ")
                pPodrzedne.DGV_Podrzedne.DataSource_Where = IIf(If(pPodrzedne.DGV_Podrzedne_Oryginal_DataSource_Where, "").Trim <> "", " ( " & pPodrzedne.DGV_Podrzedne_Oryginal_DataSource_Where & " ) and ", "") & pWarunek
                pPodrzedne.DGV_Podrzedne.Odswiez_DGV(False)
            Next
        End Sub

        Private Sub Sprawdz_Czy_Sa_Kolumny_Column_ID_AutoIncrement_Column_CheckBox(ByRef _Zrodlo_Danych As DataTable)
            JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            Try
                Dim _T_dtTargetTable As DataTable = _Zrodlo_Danych.Clone
                Dim _dataReader As DataTableReader
                If Not _T_dtTargetTable.Columns.Contains("Column_ID_AutoIncrement") Then
                    _T_dtTargetTable.Columns.Add(New DataColumn With {
                        .ColumnName = "Column_ID_AutoIncrement",
                        .DataType = GetType(Integer)})
                    _T_dtTargetTable.Columns("Column_ID_AutoIncrement").SetOrdinal(0)
                    _T_dtTargetTable.AcceptChanges()
                    Dim _nIDAutonewIncrement As Integer = 1
                    For _nRowTarget_tmp As Integer = 0 To _T_dtTargetTable.Rows.Count - 1 Step 1
                        With _T_dtTargetTable.Rows(_nRowTarget_tmp)
                            .Item("Column_ID_AutoIncrement") = _nIDAutonewIncrement
                            _nIDAutonewIncrement += 1
                        End With
                    Next
                    _T_dtTargetTable.Columns("Column_ID_AutoIncrement").AllowDBNull = False
                    _T_dtTargetTable.Columns("Column_ID_AutoIncrement").AutoIncrementSeed = 1
                    _T_dtTargetTable.Columns("Column_ID_AutoIncrement").AutoIncrementStep = 1
                    _T_dtTargetTable.Columns("Column_ID_AutoIncrement").AutoIncrement = True
                    _T_dtTargetTable.AcceptChanges()
                End If
                If JKDGV_Header__Pokaz_Column_CheckBox AndAlso Not _T_dtTargetTable.Columns.Contains("Column_CheckBox") Then
                    _T_dtTargetTable.Columns.Add(New DataColumn With {.ColumnName = "Column_CheckBox", .DataType = GetType(Boolean), .DefaultValue = 0})
                    _T_dtTargetTable.Columns("Column_CheckBox").SetOrdinal(0)
                End If
                _T_dtTargetTable.AcceptChanges()
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()

                _T_dtTargetTable.BeginLoadData()
                _dataReader = _Zrodlo_Danych.DefaultView.ToTable(_Zrodlo_Danych.TableName).CreateDataReader
                _T_dtTargetTable.Load(_dataReader)
                _T_dtTargetTable.EndLoadData()
                _Zrodlo_Danych = _T_dtTargetTable
                _dataReader = Nothing
                _T_dtTargetTable.Dispose()
                JK_Reduktor_Pamieci.JK_Redukuj_Pamiec()
            Catch ex As Exception
                oo()
            End Try
        End Sub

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
                   ByRef JKDGV_Header_Przekazany_Obiekt_Struktury As Object,
                   ByRef JKDGV_Header_FiltrowanieKolorami As Concurrent.ConcurrentDictionary(Of Integer, Concurrent.ConcurrentDictionary(Of Color, Boolean)))

            czy_bylo_Ustaw_kolumnyDGV = False
            _DGV_Podrzedne_DGV = New List(Of DGV_Podrzedne_Class)
            JKDGV_Header_DGV_WyczyscAllFiltr = New System.Windows.Forms.Button With {.Width = 16, .Height = 16,
                    .Image = My.Resources.Filtruj_Kasuj16x116,
                    .BackgroundImageLayout = ImageLayout.Stretch,
                    .BackgroundImage = My.Resources.Grad_niebieski_Jasny31}

            JKDGV_Header_DGV_Filtruj = New System.Windows.Forms.Button With {.Width = 16, .Height = 16,
                    .Image = My.Resources.FILTRUJ16x16,
                    .BackgroundImageLayout = ImageLayout.Stretch,
                    .BackgroundImage = My.Resources.Grad_niebieski_Jasny31}

            JKDGV_Header__killParentRowAddedEvent = False
            JKDGV_Header__killAddColumns = True
            JKDGV_Header__killRemoveColumns = True

            JKDGV_Header__Odswiez_Button = Nothing

            JKDGV_Header__Filtruj_Button = Nothing
            JKDGV_Header__Filtruj_Button_Kasuj = Nothing
            JKDGV_Header__Filtruj_TextBox = Nothing
            JKDGV_Header__Filtruj_TextBox_Filtr = ""
            JKDGV_Header__Filtruj_CheckBox_Autoszukanie = Nothing

            JKDGV_Header__Pokaz_Column_CheckBox = True

            JKDGV_Header__Dodaj_Button = Nothing
            JKDGV_Header__Duplikuj_Button = Nothing
            JKDGV_Header__Edytuj_Button = Nothing
            JKDGV_Header__Kasuj_Button = Nothing
            JKDGV_Header__Kasuj_Zaznaczone_Button = Nothing

            JKDGV_Header__czy_parentDGV_ColumnHeadersHeightChanged = False


            '' init methods
            Me.InitLayout()

            JKDGV_Header__Zaznaczone_Wiersze = JKDGV_Header_Zaznaczone_Wiersze

            JKDGV_Header__DataSource_Type = JKDGV_Header_DataSource_Type
            JKDGV_Header__LokalneZrodloDanych = JKDGV_Header_LokalneZrodloDanych
            JKDGV_Header__PubliczneZrodloDanych = JKDGV_Header_PubliczneZrodloDanych
            JKDGV_Header__Kolumny = JKDGV_Header_Kolumny

            JKDGV_Header__Lista_Kolumn_Do_Pokazania = JKDGV_Header_Lista_Kolumn_Do_Pokazania

            JKDGV_Header__DataSource_From = JKDGV_Header_DataSource_From
            JKDGV_Header__DataSource_Where = JKDGV_Header_DataSource_Where
            JKDGV_Header__DataSource_OrderBy = JKDGV_Header_DataSource_OrderBy
            JKDGV_Header__DataSource_Czy_Konfiguracja = JKDGV_Header_DataSource_Czy_Konfiguracja
            JKDGV_Header__nTopRows = JKDGV_Header_nTopRows

            JKDGV_Header__Odswiez_Button = JKDGV_Header_Odswiez_Button

            JKDGV_Header__Filtruj_Button = JKDGV_Header_Filtruj_Button
            JKDGV_Header__Filtruj_Button_Kasuj = JKDGV_Header_Filtruj_Button_Kasuj
            JKDGV_Header__Filtruj_TextBox = JKDGV_Header_Filtruj_TextBox
            JKDGV_Header__Filtruj_TextBox_Filtr = JKDGV_Header_Filtruj_TextBox_Filtr
            JKDGV_Header__Filtruj_CheckBox_Autoszukanie = JKDGV_Header_Filtruj_CheckBox_Autoszukanie

            JKDGV_Header__Pokaz_Column_CheckBox = JKDGV_Header_Pokaz_Column_CheckBox

            JKDGV_Header__Dodaj_Button = JKDGV_Header_Dodaj_Button
            JKDGV_Header__Duplikuj_Button = JKDGV_Header_Duplikuj_Button
            JKDGV_Header__Edytuj_Button = JKDGV_Header_Edytuj_Button
            JKDGV_Header__Kasuj_Button = JKDGV_Header_Kasuj_Button
            JKDGV_Header__Kasuj_Zaznaczone_Button = JKDGV_Header_Kasuj_Zaznaczone_Button

            JKDGV_Header__Przekazany_Obiekt = JKDGV_Header_Przekazany_Obiekt_Struktury
            JKDGV_Header__FiltrowanieKolorami = JKDGV_Header_FiltrowanieKolorami
            Me.Name = JKDGV_Header_parentDGV.Name & "JKDGV_Header"
            JKDGV_Header__parentDGV = JKDGV_Header_parentDGV

            Header_ContextMenuStrip_Filtrowanie_InitializeComponent()
            Header_ContextMenuStrip_Kolumny_InitializeComponent()
            Header_ContextMenuStrip_Cells_InitializeComponent()

            JKDGV_Header_SetBaseProperties()


            'dodaje header do DGV_Parent
            JKDGV_Header_parentDGV.Controls.Add(Me)

            JKDGV_Header_OnParentRowsAdded(Nothing, Nothing)


            'menu strip gora JKDGV_Header_Menu i opcja AutomatycznaWysokoscWierszy
            Dim temptext As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".AutomatycznaWysokoscWierszy", "1").ToString.Trim
            If temptext = "0" Then
                JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                For ttWiersz As Integer = 0 To JKDGV_Header__parentDGV.Rows.Count - 1 Step 1
                    With JKDGV_Header__parentDGV.Rows(ttWiersz)
                        .Height = JKDGV_Header__parentDGV.RowTemplate.Height
                    End With
                Next
                Header_TSMI_AutomatycznaWysokoscWierszy.Checked = False
            Else
                JKDGV_Header__parentDGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                JKDGV_Header__parentDGV.AutoResizeRows(DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders)
                Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True
            End If

            'menu strip gora JKDGV_Header_Menu i opcja CieniujWiersze
            temptext = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".CieniujWiersze", "1").ToString.Trim
            If temptext = "0" Then
                JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = JKDGV_Header__parentDGV.RowsDefaultCellStyle.BackColor
                Header_TSMI_CieniujWiersze.Checked = False
            Else
                JKDGV_Header__parentDGV.AlternatingRowsDefaultCellStyle.BackColor = Color.LightYellow
                Header_TSMI_CieniujWiersze.Checked = True
            End If

            'menu strip gora JKDGV_Header_Menu i opcja Wiersz_Sumowania
            temptext = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa(JKDGV_Header_parentDGV.TopLevelControl.Name & "." & JKDGV_Header_parentDGV.Name & ".Wiersz_Sumowania", "1").ToString.Trim
            Dim tempCtl As Control = JKDGV_Header__parentDGV.Controls(JKDGV_Header__parentDGV.Name & "JKDGV_Footer")
            If Not IsNothing(tempCtl) Then
                Dim tempFooter As JKDGV_Class.JKDGV_Footer = tempCtl
                If temptext = "0" Then
                    tempFooter.Visible = False
                    Header_TSMI_Wiersz_Sumowania.Checked = False
                Else
                    tempFooter.Visible = True
                    Header_TSMI_Wiersz_Sumowania.Checked = True
                End If
            End If

            JKDGV_Header__parentDGV.Invalidate(True)
            AddHandler ColumnWidthChanged, AddressOf JKDGV_Header_Me_ColumnWidthChanged
            AddHandler ColumnDisplayIndexChanged, AddressOf JKDGV_Header_ColumnDisplayIndexChanged


        End Sub

        Private WithEvents JKDGV_Header__parentDGV As DataGridView

        Dim WithEvents JKDGV_Header_DGV_WyczyscAllFiltr As Windows.Forms.Button
        Dim WithEvents JKDGV_Header_DGV_Filtruj As Windows.Forms.Button
        Private WithEvents JKDGV_Header__Odswiez_Button As Button

        Private WithEvents JKDGV_Header__Filtruj_Button As Button
        Private WithEvents JKDGV_Header__Filtruj_Button_Kasuj As Button
        Private WithEvents JKDGV_Header__Filtruj_TextBox As TextBox
        Private WithEvents JKDGV_Header__Filtruj_CheckBox_Autoszukanie As CheckBox

        Private WithEvents JKDGV_Header__Dodaj_Button As Button
        Private WithEvents JKDGV_Header__Duplikuj_Button As Button
        Private WithEvents JKDGV_Header__Edytuj_Button As Button
        Private WithEvents JKDGV_Header__Kasuj_Button As Button
        Private WithEvents JKDGV_Header__Kasuj_Zaznaczone_Button As Button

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
        Private JKDGV_Header_pom_Icon_FiltrowanieKolorami As Icon = JK_Funkcje_Graficzne.BitmapToIcon(My.Resources.Puste_16x16, False, Nothing)

        Private JKDGV_Header__FiltrowanieKolorami As New Concurrent.ConcurrentDictionary(Of Integer, Concurrent.ConcurrentDictionary(Of Color, Boolean))

        Private JKDGV_Header__Lista_Kolumn_Do_Pokazania As New List(Of String)

        Private _Kolumna_Blokada_Podczas_Odczytu_Width As Boolean = False

        Friend Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex As New Generic.Dictionary(Of String, Integer)

        Private Function JKDGV_Header_Kolumna_Oddaj_DisplayIndex(_parent_DGV As DataGridView, _ColumnName As String) As Integer
            If Not Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) Then
                Dim _temp_Kolumnax1 = JKDGV_Header__Kolumny.Oddaj_Kolumne(_ColumnName)
                Dim _temp_DisplayIndex_str As String = JK_Rejestry.Rejestr_OdczytajPath_DopiszJezeliNieMa("Ustawienia DGV", _parent_DGV.TopLevelControl.Name & "#" & _parent_DGV.Name.Replace("JKDGV_Header", "") & "#" & _ColumnName & "#DisplayIndex", IIf(Not IsNothing(_temp_Kolumnax1.Index), _temp_Kolumnax1.Index.ToString, "999"))
                If Not Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.ContainsKey(_ColumnName) Then
                    Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.Add(_ColumnName, _temp_DisplayIndex_str)
                End If
                Return _temp_DisplayIndex_str
            Else
                Dim _DisplayIndex As Integer = 999
                Private_JKDGV_Header_Kolumna_Oddaj_DisplayIndex.TryGetValue(_ColumnName, _DisplayIndex)
                Return _DisplayIndex
            End If
        End Function

        Private JKDGV_Header__DataSource_Type As DataSource_Type_Enum

        Private JKDGV_Header__Kolumny As Kolumny_Class

        Private WithEvents TimerAutomatycznegoFiltrowania As New Timer With {.Enabled = False, .Interval = 1500}
        Private _idDoOdswiezenia As Integer = -1

        Private pHistoriaSzukania As New System.Collections.Generic.Dictionary(Of String, String)


        '' czy sortowanie jest pobrane z konfiguracji czy recznie zmieniane przez uzytkownika

        Private JKDGV_Header__nTopRows As Integer
        Private JKDGV_Header__Zaznaczone_Wiersze As JK_Dictionary_DataGridViewRow

        ''zrodlo danych 
        Private JKDGV_Header__Lista_Kolumn_Do_Pobrania As List(Of String)
        Private JKDGV_Header__Lista_Kolumn_Do_Pobrania_DisplayIndex As List(Of String)

        Private JKDGV_Header__killParentRowAddedEvent As Boolean
        Private JKDGV_Header__Dodaj_Kolumny_Dodatkowe_DO_DGV As Boolean

        Private JKDGV_Header__killAddColumns As Boolean
        Private JKDGV_Header__killRemoveColumns As Boolean

        Private JKDGV_Header__LokalneZrodloDanych As DataTable


        Private JKDGV_Header_Przypisz_Zrodlo_CZY_TO_KONFIGURACJA As Boolean
        Private JKDGV_Header__Zmiana_Danych_W_Zrodle_DGV_Zaktualizuj As Boolean
        'wymagane tylko kolumny proste bez gwiazdek
        Private JKDGV_Header__Wymagane_Kolumny As List(Of String)

        Private czy_Zaznaczyc_ParentRow_Wiersz_PartenDGV As Boolean

        Private _Filtruj_Button_Rozszerz As Boolean
        Private _Odswiez_Wiersze_DGV_Rozszerz As Boolean
        Private pHistoriaSzukania_Max As Integer

        Private Header_TSMI_Kolumny_Pokaz_DropDownItems_Zaladowano As Boolean = False

        ''wlasnosci globalne
        Private Wyczysc_Filtrowanie_CzyOdswiezac As Boolean = True
    End Class
End Class
