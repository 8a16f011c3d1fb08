' Turns the filter chosen in a header cell into DataColumn filter expressions for a locally held
' table, maps keyboard shortcuts on the parent grid to its context menu items, and defines a
' numeric-edit grid column with its cell. Both expression builders read the filter kind from
' Tag(0) of the filter cell, write a default Tag when it is empty, and return a fragment wrapped
' in parentheses. The text builder escapes LIKE patterns through Oddaj_Wartosc_Like and sends
' greater/less comparisons to Oddaj_Porownanie_LocalDataTable, which checks the grid column's
' value type. Shortcuts call PerformClick on the Header_TSMI items, so the menu Click handlers do
' the work. Limits set on the numeric column are copied into its cell template, carried to new
' cells by Clone, and passed to the editing control when editing starts.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.TypeConverter
Imports System.Reflection

Partial Public Class JKDGV_Class
    Inherits System.Windows.Forms.UserControl

    Partial Public Class JKDGV_Header
        Inherits System.Windows.Forms.DataGridView

        ''' <summary>
        ''' Builds a DataColumn expression for a local table from the filter kind kept in the cell's
        ''' Tag. The column is converted to System.String first, so every kind compares text, except
        ''' that JestWieksze and JestMniejsze include the bound and compare numeric columns as numbers.
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable(ByRef pom_cel As DataGridViewCell, ByVal _JKDGV_Kolumna As String, pom_wartosc As String) As String
            ' An empty Tag is replaced in place on the cell, so later calls find the same default:
            ' slot 0 selects the contains match, and the other two slots are not read here.
            If IsNothing(pom_cel.Tag) Then
                pom_cel.Tag = New Object() {Rodzaj_Filtrowania.Zawiera, False, Nothing}
            End If
            Dim pom_filter1 As String
            ' The LIKE form is built from the raw value before apostrophes are doubled on the next
            ' line, because Oddaj_Wartosc_Like doubles them itself. For O'Brien it gives O''Brien;
            ' built afterwards it would give O''''Brien.
            Dim pom_wartosc_like As String = Oddaj_Wartosc_Like(pom_wartosc)
            ' Doubling apostrophes keeps the value inside the single-quoted literal used by =, <>
            ' and the text comparisons. A Nothing value is left as is and joins the strings as
            ' empty text.
            If pom_wartosc IsNot Nothing Then pom_wartosc = pom_wartosc.Replace("'", "''")

            ' Tag is an Object array, so slot 0 is compared late-bound against the enum values.
            ' Any value not listed falls to Case Else, which builds the same pattern as Zawiera.
            Select Case pom_cel.Tag(0)
                Case Rodzaj_Filtrowania.Rowne
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) = '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.NieRowne
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <> '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.JestWieksze
                    ' The >= operator makes the entered bound itself match; JestMniejsze below
                    ' uses <= the same way.
                    pom_filter1 = " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, ">=") & " ) "
                Case Rodzaj_Filtrowania.JestMniejsze
                    pom_filter1 = " ( " & Oddaj_Porownanie_LocalDataTable(_JKDGV_Kolumna, pom_wartosc, "<=") & " ) "
                Case Rodzaj_Filtrowania.Puste
                    ' LIKE '' has no wildcard, so it matches only the empty string. A NULL counts
                    ' as empty.
                    pom_filter1 = " ( ISNULL(CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ), '') like '' ) "
                Case Rodzaj_Filtrowania.NiePuste
                    pom_filter1 = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '' ) ) "
                Case Rodzaj_Filtrowania.Zawiera
                    ' With the value 50% the escaped text is 50[%], so the pattern '%50[%]%'
                    ' treats the percent sign literally and matches it anywhere in the text.
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc_like & "%' ) "
                Case Rodzaj_Filtrowania.NieZawiera
                    pom_filter1 = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc_like & "%' ) ) "
                Case Rodzaj_Filtrowania.ZaczynaSieOd
                    ' The pattern has a trailing wildcard only, so the value must sit at the start
                    ' of the column text; KonczySieNa below mirrors this with a leading wildcard.
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '" & pom_wartosc_like & "%' ) "
                Case Rodzaj_Filtrowania.KonczySieNa
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc_like & "' ) "
                Case Else
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc_like & "%' ) "
            End Select

            Return pom_filter1
        End Function

        ''' <summary>
        ''' Brackets, asterisks and percent signs are each wrapped in brackets so LIKE matches them
        ''' literally, and apostrophes are doubled for the quoted literal. For example a*b'c becomes
        ''' a[*]b''c, and [ becomes [[]. A Nothing input is returned unchanged.
        ''' </summary>
        Private Shared Function Oddaj_Wartosc_Like(ByVal pom_wartosc As String) As String
            If pom_wartosc Is Nothing Then Return pom_wartosc
            Dim sb As New System.Text.StringBuilder()
            For Each c As Char In pom_wartosc
                If c = "["c OrElse c = "]"c OrElse c = "*"c OrElse c = "%"c Then
                    sb.Append("[").Append(c).Append("]")
                ElseIf c = "'"c Then
                    sb.Append("''")
                Else
                    sb.Append(c)
                End If
            Next
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' The same name is used to find the grid column and to name the table column in the
        ''' expression, so both must exist under that name. A numeric comparison is emitted only
        ''' when the grid column's value type name is in the list and the value parses.
        ''' </summary>
        Private Function Oddaj_Porownanie_LocalDataTable(ByVal _JKDGV_Kolumna As String, ByVal pom_wartosc As String, ByVal pom_operator As String) As String
            Select Case JKDGV_Header__parentDGV.Columns(_JKDGV_Kolumna).ValueType.Name
                Case "Decimal", "Integer", "Int32"
                    ' The value is inserted without quotes, so only text that passed the
                    ' invariant-culture parse reaches the expression. For 12.5 with >= this gives
                    ' [Kwota] >= 12.5, while 12,5 fails to parse and takes the text path below.
                    If Decimal.TryParse(pom_wartosc, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, Nothing) Then Return "[" & _JKDGV_Kolumna & "] " & pom_operator & " " & pom_wartosc
            End Select
            ' Text comparison orders by characters, not by magnitude, so '100' >= '9' is false
            ' here.
            Return "CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) " & pom_operator & " '" & pom_wartosc & "'"
        End Function

        ''' <summary>
        ''' Produces the same expressions as the text variant, except that JestWieksze and JestMniejsze
        ''' compare in time order when pom_wartosc parses as a date. Otherwise the column is compared
        ''' in its string form, so pom_wartosc must be written in that same format to match with Rowne.
        ''' </summary>
        Private Function Oddaj_Filtr1_DataSource_Type_Enum_LocalDataTable_DateTime(ByRef pom_cel As DataGridViewCell, ByVal _JKDGV_Kolumna As String, pom_wartosc As String) As String
            If IsNothing(pom_cel.Tag) Then
                pom_cel.Tag = New Object() {Rodzaj_Filtrowania.Zawiera, False, Nothing}
            End If
            Dim pom_filter1 As String
            ' Only apostrophes are doubled in this variant. The value goes into the LIKE patterns
            ' below without escaping, so % and * typed into it act as wildcards.
            If pom_wartosc IsNot Nothing Then pom_wartosc = pom_wartosc.Replace("'", "''")

            Select Case pom_cel.Tag(0)
                Case Rodzaj_Filtrowania.Rowne
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) = '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.NieRowne
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <> '" & pom_wartosc & "' ) "
                Case Rodzaj_Filtrowania.JestWieksze
                    Dim pom_data As Date
                    ' Date.TryParse reads the text in the current culture, and the result is
                    ' written in invariant month-first form inside # delimiters. Under a day-first
                    ' culture, 05.03.2024 becomes #03/05/2024 00:00:00#.
                    If Date.TryParse(pom_wartosc, pom_data) Then
                        ' A date entered without a time becomes midnight, so this bound includes
                        ' the whole of that day, while the <= bound below keeps only midnight of
                        ' that day.
                        pom_filter1 = " ( [" & _JKDGV_Kolumna & "] >= #" & pom_data.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# ) "
                    Else
                        ' Text that does not parse as a date is compared against the column's
                        ' string form, character by character.
                        pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) >= '" & pom_wartosc & "' ) "
                    End If
                Case Rodzaj_Filtrowania.JestMniejsze
                    Dim pom_data As Date
                    If Date.TryParse(pom_wartosc, pom_data) Then
                        pom_filter1 = " ( [" & _JKDGV_Kolumna & "] <= #" & pom_data.ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# ) "
                    Else
                        pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) <= '" & pom_wartosc & "' ) "
                    End If
                Case Rodzaj_Filtrowania.Puste
                    pom_filter1 = " ( ISNULL(CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ), '') like '' ) "
                Case Rodzaj_Filtrowania.NiePuste
                    pom_filter1 = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '' ) ) "
                Case Rodzaj_Filtrowania.Zawiera
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.NieZawiera
                    pom_filter1 = " ( not ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) ) "
                Case Rodzaj_Filtrowania.ZaczynaSieOd
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '" & pom_wartosc & "%' ) "
                Case Rodzaj_Filtrowania.KonczySieNa
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "' ) "
                Case Else
                    pom_filter1 = " ( CONVERT( ([" & _JKDGV_Kolumna & "]) , 'System.String' ) like '%" & pom_wartosc & "%' ) "
            End Select

            Return pom_filter1
        End Function

        ''' <summary>Funkcja odszukuje nazwę kolumny SQLDataColumn w oparciu o alias kolumny w dostępnej kolekcji "Kolumny"</summary>
        ''' <param name="_DataName">Ta zmienna to alias kolumny SQLDataColumn</param>
        Private Function Kolumna_Oddaj_DataColumnName_by_DataName(_DataName As String) As String
            ' Matching ignores case and surrounding spaces on both sides, and also ignores commas
            ' in the stored alias. The stored alias text is returned unchanged, so a stored "
            ' Nazwa, " matches "nazwa" and is returned with its spaces and comma.
            Return JKDGV_Header__Kolumny.Kolumny.Find(Function(p)
                                                          '' jeżeli nazwa minie się z zakładaną, to zwracam False
                                                          If p.SQL_DataColumn_Alias.Trim.Replace(",", "").ToUpper <> _DataName.Trim.ToUpper Then
                                                              Return False
                                                          End If
                                                          Return True
                                                      End Function).SQL_DataColumn_Alias
        End Function

        ''' <summary>
        ''' Shortcuts act only while no cell is being edited, so keys typed into an editor are left
        ''' to it. Each shortcut calls PerformClick on a menu item, so keyboard and menu share the
        ''' same Click handler.
        ''' </summary>
        Private Sub JKDGV_Header_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles JKDGV_Header__parentDGV.PreviewKeyDown
            If Me.JKDGV_Header__parentDGV.IsCurrentCellInEditMode = False Then

                ' These are non-short-circuit And tests, so both sides are always evaluated. The
                ' branch order matters: Ctrl+Insert is tested before plain Insert, because the
                ' Insert test does not check Control.
                If e.Control = True And e.KeyCode = Keys.A Then
                    Me.Header_TSMI_Cells_ZaznaczAll.PerformClick()

                ElseIf e.Control = True And e.KeyCode = Keys.R Then
                    Me.Header_TSMI_Cells_OdwrocZaznaczenie.PerformClick()

                ElseIf e.Control = True And e.KeyCode = Keys.O Then
                    Me.Header_TSMI_Cells_OdznaczAll.PerformClick()

                ElseIf e.Control = False And e.KeyCode = Keys.Delete Then
                    Me.Header_TSMI_Cells_Usun.PerformClick()

                ElseIf e.Control = True And e.KeyCode = Keys.Delete Then
                    Me.Header_TSMI_Cells_UsunZaznaczone.PerformClick()


                ElseIf e.Control = True And e.KeyCode = Keys.Insert Then
                    Me.Header_TSMI_Cells_DodajKopie.PerformClick()

                ElseIf e.KeyCode = Keys.Insert Then
                    Me.Header_TSMI_Cells_Dodaj.PerformClick()

                ElseIf e.KeyCode = Keys.F5 Then
                    Me.Header_TSMI_Cells_Odswiez.PerformClick()

                End If

            End If
        End Sub

        Private Sub DGV_Kolumny_KeyDown(sender As Object, e As KeyEventArgs) Handles JKDGV_Header__parentDGV.KeyDown
        End Sub

        Protected Friend Enum CheckBox_Zaznacz_Enum As Integer
            Zaznacz_Nic = 0
            Zaznacz_All = 1
            Zaznacz_Reverse = 2
            Nie_Zmieniaj = -1
        End Enum

        ''' <summary>
        ''' As a structure it is copied by value, but the copy still refers to the same JKDGV_Class
        ''' grid instance.
        ''' </summary>
        Public Structure DGV_Podrzedne_Class
            Public DGV_Podrzedne As JKDGV_Class
            Public Pole_Nadrzedne As String
            Public Pole_Podrzedne As String
            Public DGV_Podrzedne_Oryginal_DataSource_Where As String
        End Structure

        Protected Friend Delegate Sub SumujEventHandler()
        Protected Friend Delegate Sub Zapamietaj_Zaznaczone_WierszeEventHandler()
        Protected Friend Delegate Sub Zaznacz_Zapamietane_WierszeEventHandler()

    End Class

    ''' <summary>
    ''' Values are stored as Integer and 8 is not assigned, so code that converts numbers to this
    ''' enum cannot assume a contiguous range.
    ''' </summary>
    Public Enum DGV_Typ_Kolumny_Enum As Integer
        _Text = 0
        _CheckBox = 1
        _Image = 2
        _ComboBox = 3
        _Date = 4
        _DateTime = 5
        _Time = 6
        _TextMultiLine = 7
        _CheckBoxList = 9
        _NumericUpDown = 10
        _RadioButtonList = 11
        _SubDGV = 12
    End Enum

    ''' <summary>
    ''' Entries from 10 upward carry an AttributeOpis description that can be read through
    ''' reflection. SQLDataTable and LocalDataTable carry none.
    ''' </summary>
    Public Enum DataSource_Type_Enum As Integer
        SQLDataTable = 0
        LocalDataTable = 1
        <AttributeOpis(Opis:="Lista podmiotów")>
        JK_Struktury_Podmioty = 10
        <AttributeOpis(Opis:="Dokumenty HA")>
        JK_Struktury_Dokumenty_HA = 20
        <AttributeOpis(Opis:="Dokumenty HA - czynsze")>
        JK_Struktury_Dokumenty_HA_Czynsze = 21
        <AttributeOpis(Opis:="Pozycje dokumentów HA")>
        JK_Struktury_Dokument_HA_Pozycje = 25
        <AttributeOpis(Opis:="Dokumenty rejestru VAT")>
        JK_Struktury_Dokumenty_VAT = 30
        <AttributeOpis(Opis:="Pozycje dokumentów rejestru VAT")>
        JK_Struktury_Dokumenty_VAT_Pozycje = 31
        <AttributeOpis(Opis:="Dokumenty rejestru EDK")>
        JK_Struktury_Dokumenty_EDK = 35
        <AttributeOpis(Opis:="Dokumenty PK")>
        JK_Struktury_Dokumenty_PK = 40
        <AttributeOpis(Opis:="Wyciąg bankowy")>
        JK_Struktury_Dokumenty_WB = 50
        <AttributeOpis(Opis:="Wyciąg bankowy - pozycje")>
        JK_Struktury_Dokumenty_WB_Pozycje = 55
        <AttributeOpis(Opis:="Lista towarów")>
        JK_Struktury_Towary = 60
        <AttributeOpis(Opis:="Dokumenty KSeF")>
        JK_Struktury_Dokumenty_KSeF = 90
        <AttributeOpis(Opis:="Pozycje dokumentów KSeF")>
        JK_Struktury_Dokumenty_KSeF_Pozycje = 91
        <AttributeOpis(Opis:="Dokumenty JPK_MAG")>
        JK_Struktury_JPK_MAG_Dokumenty = 100
        <AttributeOpis(Opis:="Pozycje JPK_MAG")>
        JK_Struktury_JPK_MAG_Pozycje = 105
        <AttributeOpis(Opis:="Dokumenty JPK_ST")>
        JK_Struktury_JPK_ST_Dokumenty = 110
        <AttributeOpis(Opis:="Pozycje JPK_ST")>
        JK_Struktury_JPK_ST_Pozycje = 115
        <AttributeOpis(Opis:="Dokumenty JPK_ST_KR")>
        JK_Struktury_JPK_ST_KR_Dokumenty = 120
        <AttributeOpis(Opis:="Pozycje JPK_ST_KR")>
        JK_Struktury_JPK_ST_KR_Pozycje = 125
        <AttributeOpis(Opis:="Pozycje obiektu własnego")>
        JK_Struktury_Pozycje_Obiekt_Wlasny_Class = 9991
    End Enum

    Public Enum Ukryj_Menu_Enum As Integer
        TSMI_Cells_Zaznacz = 0
        TSMI_Cells_Odznacz = 1
        TSMI_Cells_ZaznaczAll = 2
        TSMI_Cells_OdznaczAll = 3
        TSMI_Cells_OdwrocZaznaczenie = 4
        TSMI_Cells_Usun = 5
        TSMI_Cells_UsunZaznaczone = 6
        TSMI_Cells_Dodaj = 7
        TSMI_Cells_DodajKopie = 8
        TSMI_Cells_Edytuj = 9
        TSMI_Cells_Kopiuj = 10
        TSMI_Cells_FiltrujWgCelli = 11
        TSMI_Cells_FiltrujWgCelliKasuj = 12
        TSMI_WyczyscAllFiltr = 13
        TSMI_Cells_Odswiez = 14
        TSMI_AutomatycznaWysokoscWierszy = 15
        TSMI_CieniujWiersze = 16
        TSMI_Wiersz_Sumowania = 17
        TSMI_UstawieniaDGV = 18
    End Enum

End Class

#Region "DataTime2_Class"
''' <summary>
''' Setting a limit on the column also writes it into the cell template. The grid clones the
''' template for new rows, so new cells pick up the setting, while cells that already exist keep
''' their own copies.
''' </summary>
Public Class JK_DGV_NUD_Column
    Inherits DataGridViewColumn

    Private _Minimum As Integer = 0
    Public Property Minimum As Integer
        Get
            Return _Minimum
        End Get
        Set(value As Integer)
            _Minimum = value
            ' The cast requires the template to be a JK_DGV_NUD_Cell; if the template were
            ' Nothing, this member access would throw.
            CType(MyBase.CellTemplate, JK_DGV_NUD_Cell).Minimum = value
        End Set
    End Property

    Private _Maximum As Integer = 0
    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
            CType(MyBase.CellTemplate, JK_DGV_NUD_Cell).Maximum = value
        End Set
    End Property

    Private _DecimalPlaces As Integer = 0
    Public Property DecimalPlaces As Integer
        Get
            Return _DecimalPlaces
        End Get
        Set(value As Integer)
            _DecimalPlaces = value
            CType(MyBase.CellTemplate, JK_DGV_NUD_Cell).DecimalPlaces = value
        End Set
    End Property

    Public Sub New()
        ' The new cell becomes the template, so the typed casts in the property setters work from
        ' construction onward.
        MyBase.New(New JK_DGV_NUD_Cell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(value As DataGridViewCell)
            ' Accepts Nothing, or a cell whose type is JK_DGV_NUD_Cell or derives from it.
            If value IsNot Nothing AndAlso Not GetType(JK_DGV_NUD_Cell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be an Integer")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

''' <summary>
''' Edits through JK_DGV_NUD_Cell_EditingControl and reports Double as its value type. Minimum,
''' Maximum and DecimalPlaces live on each cell and are passed to the editor when editing begins.
''' </summary>
Public Class JK_DGV_NUD_Cell
    Inherits DataGridViewTextBoxCell

    Public Property MyCoolNewProperty As String

    Private _Minimum As Integer = 0
    Public Property Minimum As Integer
        Get
            Return _Minimum
        End Get
        Set(value As Integer)
            _Minimum = value
        End Set
    End Property

    Private _Maximum As Integer = 0
    Public Property Maximum As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
        End Set
    End Property

    Private _DecimalPlaces As Integer = 0
    Public Property DecimalPlaces As Integer
        Get
            Return _DecimalPlaces
        End Get
        Set(value As Integer)
            _DecimalPlaces = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

    End Sub

    Public Overrides Function Clone() As Object
        ' The base Clone copies only the base cell state, so the custom properties are copied by
        ' hand; otherwise cloned cells would fall back to their defaults of 0.
        Dim dataGridViewCell = CType(MyBase.Clone(), JK_DGV_NUD_Cell)
        dataGridViewCell.Minimum = Minimum
        dataGridViewCell.Maximum = Maximum
        dataGridViewCell.DecimalPlaces = DecimalPlaces
        dataGridViewCell.MyCoolNewProperty = MyCoolNewProperty
        Return dataGridViewCell
    End Function

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The cast relies on EditType below, which makes the grid create an editing control of
        ' this type.
        Dim ctl = CType(DataGridView.EditingControl, JK_DGV_NUD_Cell_EditingControl)
        ctl.EditMode = True

        ' A blank display value is treated as 0, so CDbl below does not fail on empty text.
        If initialFormattedValue.ToString.Trim = "" Then
            initialFormattedValue = 0
        End If

        ' The limits are copied before Value is assigned below, so the control holds this cell's
        ' range when it receives the value.
        ctl.Minimum = Minimum
        ctl.Maximum = Maximum
        ctl.DecimalPlaces = DecimalPlaces

        ' Spaces are removed and dots become commas before CDbl, which parses in the current
        ' culture. Under a culture with a decimal comma, 1 234.50 becomes 1234,50 and reads as
        ' 1234.5.
        ctl.Value = CDbl(initialFormattedValue.ToString.Replace(" ", "").Replace(".", ","))

    End Sub


    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(JK_DGV_NUD_Cell_EditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType([Double])
        End Get
    End Property

    ''' <summary>
    ''' A new row starts with 0 in this column instead of an empty cell.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0
        End Get
    End Property

End Class
#End Region
