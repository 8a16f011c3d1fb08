' Places a one-row DataGridView inside another grid, docked at its top, where it serves as a
' filter and totals strip for that parent grid. The constructor copies the parent's look and
' mirrors each parent column as a text column whose name carries a "_JK_DGV_Header" suffix. It
' then sets the parent's column-header height to this control's height. Handlers on the parent's
' events keep widths, names, header texts, display order, scroll offset and sort in step. The
' overrides of OnColumnAdded, OnColumnRemoved and OnRowsAdded undo any change that is not made
' through the methods that lower the _kill flags. JK_DGV_Header_Oddaj_Filtr turns the typed cells
' into an SQL filter expression, and SumColumn writes formatted column totals into the same row.
Imports System.ComponentModel

Namespace JK_DGV_Header_Class
    Public Class JK_DGV_Header
        Inherits DataGridView
        Public _Czy_Administrator As Boolean = False

        ''' <summary>
        ''' The grid this control sits on. Because it is declared WithEvents, every "Handles
        ''' _parentDGV" clause below subscribes to it, and assigning a different grid moves all
        ''' those subscriptions.
        ''' </summary>
        Private WithEvents _parentDGV As DataGridView
        ''' <summary>
        ''' OnColumnAdded and OnColumnRemoved read the two column flags. While a flag is True, which
        ''' is the default, columns added to or removed from this grid are reverted. SetColumns,
        ''' RemoveColumns and OnColumnRemoved therefore clear a flag only around their own change
        ''' and raise it again afterwards.
        ''' </summary>
        Private _killParentRowAddedEvent As Boolean = False, _killAddColumns As Boolean = True, _killRemoveColumns As Boolean = True
        ''' <summary>
        ''' _autoCalc gates the parent row-removal handler. _decimalPlaces sets both the digits
        ''' shown and the rounding precision in SumColumn. _valueSuffix is appended after a space to
        ''' each total and stripped again by Value.
        ''' </summary>
        Private _autoCalc As Boolean = False, _decimalPlaces As Integer = 2, _valueSuffix As String = ""
        Private _HeaderHeader As Boolean = False, _HeaderHeaderText As String = "Razem", _HeaderHeaderBackColor As Color = Me.DefaultCellStyle.BackColor, _HeaderHeaderForeColor As Color = Color.Red
        ''' <summary>
        ''' Holds parent column names, without the suffix, whose totals are kept. The list is filled
        ''' through the ColumnToSum indexers and walked by SumAllColumns. _roundSum and
        ''' _bankersRounding choose whether SumColumn rounds and which midpoint rule it uses.
        ''' </summary>
        Private _columnsToSum As List(Of String) = New List(Of String), _roundSum As Boolean = False, _bankersRounding As Boolean = False
        Private _fColumns As JK_DGV_Header_Class_ColumnCollection
        ''' <summary>
        ''' The edit handlers enable or disable these buttons based on what the filter row holds.
        ''' Each is checked for Nothing first, so either may be left unassigned.
        ''' </summary>
        Public _Button_Filtruj, _Button_Filtruj_Kasuj As Button
        ''' <summary>
        ''' The edit handlers read this Text directly whenever a filter cell ends up blank, so it
        ''' must be assigned before that happens. A blank cell disables the buttons only while this
        ''' text box is blank too.
        ''' </summary>
        Public _TextBox_Filtruj As TextBox
        ''' <summary>
        ''' When True, every committed value in the filter row clicks _JK_DGV_Header_Button_Filtruj,
        ''' so the filter is applied as each cell is filled. The constructor overwrites this
        ''' default.
        ''' </summary>
        Public _JK_DGV_Header_Button_Filtruj_Autoszukanie As Boolean = True
        Public _JK_DGV_Header_Button_Filtruj, _JK_DGV_Header_Button_Filtruj_Kasuj As Button
        ''' <summary>
        ''' These menus are shown on right clicks and are not created here, so they must be assigned
        ''' before the first right click. Before showing a menu, the click handlers store {button,
        ''' row, column} in its Tag.
        ''' </summary>
        Public WithEvents _JK_DGV_Header_ContextMenuStrip As ContextMenuStrip
        Public WithEvents _JK_DGV_Header_ContextMenuStrip_Filtrowanie As ContextMenuStrip

        ''' <summary>
        ''' _parentDGV must be set before SetBaseProperties, which reads it throughout.
        ''' OnParentRowsAdded is called with Nothing arguments to size the width once. The three
        ''' filter arguments are stored last, so nothing run during construction sees them.
        ''' </summary>
        Public Sub New(ByRef parentDGV As DataGridView, ByVal JK_DGV_Header_Button_Filtruj_Autoszukanie As Boolean, JK_DGV_Header_Button_Filtruj As Button, JK_DGV_Header_Button_Filtruj_Kasuj As Button)
            InitLayout()
            ' For example, a parent named "dgvA" gives "dgvAJK_DGV_Header".
            Name = parentDGV.Name + "JK_DGV_Header"
            _parentDGV = parentDGV
            SetBaseProperties()
            parentDGV.Controls.Add(Me)
            OnParentRowsAdded(Nothing, Nothing)
            _JK_DGV_Header_Button_Filtruj_Autoszukanie = JK_DGV_Header_Button_Filtruj_Autoszukanie
            _JK_DGV_Header_Button_Filtruj = JK_DGV_Header_Button_Filtruj
            _JK_DGV_Header_Button_Filtruj_Kasuj = JK_DGV_Header_Button_Filtruj_Kasuj
        End Sub

        ''' <summary>
        ''' Copies the parent's appearance and permissions and builds the mirror columns. It then
        ''' sizes this control as one header band plus one row. That height becomes the parent's
        ''' header height, so the parent's own rows start below this strip.
        ''' </summary>
        Private Sub SetBaseProperties()
            BackgroundColor = _parentDGV.BackgroundColor
            BorderStyle = _parentDGV.BorderStyle
            ColumnHeadersBorderStyle = _parentDGV.ColumnHeadersBorderStyle
            DefaultCellStyle = _parentDGV.DefaultCellStyle
            ' Header sizing is fixed on both grids so that the height written at the end is not
            ' recalculated away.
            _parentDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            EnableHeadersVisualStyles = _parentDGV.EnableHeadersVisualStyles
            GridColor = _parentDGV.GridColor
            RowHeadersDefaultCellStyle = _parentDGV.RowHeadersDefaultCellStyle
            ' MyBase is used because this class shadows RowHeadersVisible and the AllowUser
            ' properties, and its own versions return False and ignore sets. MyBase reaches the
            ' real grid setting.
            MyBase.RowHeadersVisible = _parentDGV.RowHeadersVisible
            ' This strip has no scroll bars of its own. Its horizontal position follows the parent
            ' through HorizontalScrollingOffset in ScrollMe and the width handlers.
            ScrollBars = ScrollBars.None
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False

            MyBase.AllowUserToOrderColumns = _parentDGV.AllowUserToOrderColumns

            MyBase.AllowUserToResizeColumns = _parentDGV.AllowUserToResizeColumns
            MyBase.AllowUserToResizeRows = _parentDGV.AllowUserToResizeRows

            Me.Width = _parentDGV.Width

            Me.ReadOnly = False
            ' Docked to the top of the parent it was added to, the strip covers the parent's
            ' column-header band.
            Dock = DockStyle.Top
            ' With no parent columns yet, nothing is mirrored here. ResetColumns builds the
            ' mirrors later, as the parent raises ColumnAdded.
            If _parentDGV.ColumnCount > 0 Then
                SetColumns(_parentDGV)
            End If

            ' For example, a 23-pixel header and a 22-pixel row give a height of 45, and the
            ' parent's header height becomes 45. With parent headers hidden, only the 22-pixel row
            ' counts.
            If _parentDGV.ColumnHeadersVisible Then
                Me.Height = ColumnHeadersHeight + RowTemplate.Height
            Else
                Me.Height = RowTemplate.Height
            End If

            _parentDGV.ColumnHeadersHeight = Height
            Show()
        End Sub

        ''' <summary>
        ''' Turns the cell white while it is being edited. CellEndEdit restores the LightGray that
        ''' SetColumns gives every mirror column.
        ''' </summary>
        Private Sub JK_DGV_Header_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles Me.CellBeginEdit
            Dim Cell As DataGridViewCell

            Cell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Cell.Style.BackColor = Color.White
            Cell.Style.ApplyStyle(Cell.Style)
        End Sub

        Private Sub JK_DGV_Header_ME_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellContentClick
            If e.RowIndex = -1 Then Exit Sub
        End Sub

        ''' <summary>
        ''' Recolours the cell and updates the two filter buttons. A checked check box, or non-blank
        ''' text in that column, enables both. Blank text disables both only when _TextBox_Filtruj
        ''' is blank as well, so a pending text filter keeps them usable. An unchecked check box
        ''' leaves them as they were.
        ''' </summary>
        Private Sub JK_DGV_Header_ME_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellEndEdit
            Dim Cell As DataGridViewCell, lCell

            Cell = sender.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Cell.Style.BackColor = Color.LightGray
            Cell.Style.ApplyStyle(Cell.Style)
            lCell = Cell.GetContentBounds(e.RowIndex)
            If TypeOf (Cell.OwningColumn) Is DataGridViewCheckBoxColumn Then
                If Cell.FormattedValue = True Then
                    If Not IsNothing(_Button_Filtruj_Kasuj) Then _Button_Filtruj_Kasuj.Enabled = True
                    If Not IsNothing(_Button_Filtruj) Then _Button_Filtruj.Enabled = True
                End If
            Else
                ' Reads row 0 rather than e.RowIndex. OnRowsAdded keeps this grid at a single row,
                ' so row 0 is always the edited row.
                If Not Module_JK_Funkcje.JK_Nothing(Rows(0).Cells(e.ColumnIndex).Value, "").ToString.Trim = "" Then
                    If Not IsNothing(_Button_Filtruj_Kasuj) Then _Button_Filtruj_Kasuj.Enabled = True
                    If Not IsNothing(_Button_Filtruj) Then _Button_Filtruj.Enabled = True
                Else
                    If _TextBox_Filtruj.Text.Trim = "" Then
                        If Not IsNothing(_Button_Filtruj_Kasuj) Then _Button_Filtruj_Kasuj.Enabled = False
                        If Not IsNothing(_Button_Filtruj) Then _Button_Filtruj.Enabled = False
                    End If
                End If
            End If
        End Sub


        ''' <summary>
        ''' For the filter row, this applies the same button logic as CellEndEdit. With auto-search
        ''' on, it then clicks _JK_DGV_Header_Button_Filtruj so the filter runs at once. For the
        ''' header band (row -1), it copies the parent's header text instead.
        ''' </summary>
        Private Sub JK_DGV_Header_ME_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Me.CellValueChanged
            If e.RowIndex >= 0 Then
                If Not Module_JK_Funkcje.JK_Nothing(Rows(0).Cells(e.ColumnIndex).Value, "").ToString.Trim = "" Then
                    If Not IsNothing(_Button_Filtruj_Kasuj) Then _Button_Filtruj_Kasuj.Enabled = True
                    If Not IsNothing(_Button_Filtruj) Then _Button_Filtruj.Enabled = True
                Else
                    If _TextBox_Filtruj.Text.Trim = "" Then
                        If Not IsNothing(_Button_Filtruj_Kasuj) Then _Button_Filtruj_Kasuj.Enabled = False
                        If Not IsNothing(_Button_Filtruj) Then _Button_Filtruj.Enabled = False
                    End If

                End If
                If _JK_DGV_Header_Button_Filtruj_Autoszukanie Then
                    If Not IsNothing(_JK_DGV_Header_Button_Filtruj) Then _JK_DGV_Header_Button_Filtruj.PerformClick()
                End If
                Exit Sub
            Else
                Columns(e.ColumnIndex).HeaderText = Me._parentDGV.Columns(e.ColumnIndex).HeaderText
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Matches by column index. This relies on SetColumns inserting each mirror at its parent
        ''' column's index.
        ''' </summary>
        Private Sub JK_DGV_Header_parentDGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles _parentDGV.CellValueChanged
            Columns(e.ColumnIndex).HeaderText = Me._parentDGV.Columns(e.ColumnIndex).HeaderText
        End Sub

        ''' <summary>
        ''' Empties every value in the filter row but keeps each cell's Tag, so the chosen
        ''' comparison kinds survive. It does nothing before columns and the row exist.
        ''' </summary>
        Public Sub JK_DGV_Header_Wyczysc()
            Dim Cell As DataGridViewCell
            If Me.Rows.Count > 0 And Me.ColumnCount > 0 Then

                For Each Cell In Me.Rows(0).Cells()
                    Cell.Value = Nothing
                Next
            End If

        End Sub

        ''' <summary>
        ''' Walks row 0 and adds one condition for each non-Nothing cell whose parent column has a
        ''' non-blank DataPropertyName. Each condition targets the expression at index 2 of the
        ''' parent column's Tag, and conditions are joined by " and ". Boolean cells, numeric parent
        ''' columns and all other columns each have their own path. Blank or unparsable numeric
        ''' cells add nothing, and an empty result means no condition at all.
        ''' </summary>
        Public Function JK_DGV_Header_Oddaj_Filtr() As String
            Dim Cell As DataGridViewCell, resultS As String = ""
            For Each Cell In Rows(0).Cells
                If Not IsNothing(Cell.Value) Then
                    If Not Me._parentDGV.Columns(Cell.ColumnIndex).DataPropertyName.Trim = "" Then
                        ' The separator is added before the condition is known to exist, which is
                        ' why the numeric path removes it again when it skips a cell. For example,
                        ' two text cells "ab" and "cd" in Zawiera mode give "... like '%ab%' )
                        ' and  ( ... like '%cd%' ) ".
                        resultS = resultS & IIf(Not resultS.Trim = "", " and ", "")
                        If Cell.ValueType.Name = "Boolean" Then
                            ' The column's nvarchar text form is compared with '1' or '0'.
                            resultS = resultS & " CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") =  " & IIf(Cell.Value, "'1'", "'0'") & " "
                        Else
                            If Me._parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Decimal" Or Me._parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Integer" Or Me._parentDGV.Columns(Cell.ColumnIndex).ValueType.Name = "Int32" Then

                                ' Numeric filter text is normalised before parsing. Dots become
                                ' commas and spaces are dropped, so "1 234.50" becomes "1234,50".
                                ' The parse follows the current culture, so this path expects a
                                ' comma decimal separator. Text that is not a number adds no
                                ' condition.
                                Dim dVariant As String = Cell.Value.ToString.Replace(".", ",").Replace(" ", "")
                                ' An empty cell or one holding only spaces is skipped, and the
                                ' joining " and " added above is taken back.
                                Dim dValue As Double
                                ' A leading comma gets a zero in front, so ".5" becomes ",5" and
                                ' then "0,5" before parsing.
                                If dVariant.Trim = "" OrElse Not Double.TryParse(If(Mid(dVariant, 1, 1) = ",", "0" & dVariant, dVariant), dValue) Then
                                    If resultS.EndsWith(" and ") Then resultS = resultS.Substring(0, resultS.Length - 5)
                                    Continue For
                                End If
                                ' The parsed number is printed in the current culture, and commas
                                ' are turned back into dots. For example, 1234,5 becomes "1234.5",
                                ' and typing "12,00" yields "12", which is the text the
                                ' comparisons below then use.
                                Dim helpString As String = dValue.ToString.Replace(",", ".")
                                ' A cell with no Tag is treated as Zawiera, and that value is
                                ' stored on the cell. The painted icon and later calls then see
                                ' the same kind.
                                If IsNothing(Cell.Tag) Then Cell.Tag = JK_Hydra.Rodzaj_Filtrowania.Zawiera
                                Select Case Cell.Tag
                                    Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") = '" & helpString & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") <> '" & helpString & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                                        ' Only the two ordering cases on the numeric path compare
                                        ' the raw column as an unquoted number. For example, 5 in
                                        ' JestWieksze gives " ( expr >= 5 ) ". Every other case
                                        ' compares the column's nvarchar text.
                                        resultS = resultS & " ( " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & " >= " & helpString & " ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                                        resultS = resultS & " ( " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & " <= " & helpString & " ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.Puste
                                        ' The typed value is ignored. ISNULL maps NULL to '', so
                                        ' both NULL and empty columns match.
                                        resultS = resultS & " ( ISNULL(CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & "), '') like '' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                                        ' There is no ISNULL here. For a NULL column, "not (NULL
                                        ' like '')" is unknown in SQL, so such rows are left out
                                        ' along with empty ones.
                                        resultS = resultS & " ( not ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '' ) ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & helpString & "%' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                                        resultS = resultS & " ( not ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & helpString & "%' ) ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '" & helpString & "%' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & helpString & "' ) "
                                    Case Else
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & helpString & "%' ) "
                                End Select
                            Else
                                If IsNothing(Cell.Tag) Then Cell.Tag = JK_Hydra.Rodzaj_Filtrowania.Zawiera
                                ' Single quotes are doubled so the typed text stays inside its
                                ' quoted literal. For example, O'Neil becomes O''Neil.
                                Dim filterValue As String = Cell.Value.ToString.Replace("'", "''")
                                Select Case Cell.Tag
                                    Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") = '" & filterValue & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") <> '" & filterValue & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                                        ' On the text path, the ordering cases compare strings
                                        ' character by character, so '10' sorts before '9'.
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") >= '" & filterValue & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") <= '" & filterValue & "' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.Puste
                                        resultS = resultS & " ( ISNULL(CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & "), '') like '' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                                        resultS = resultS & " ( not ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '' ) ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & filterValue & "%' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                                        resultS = resultS & " ( not ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & filterValue & "%' ) ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '" & filterValue & "%' ) "
                                    Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & filterValue & "' ) "
                                    Case Else
                                        resultS = resultS & " ( CONVERT(nvarchar (max) , " & Me._parentDGV.Columns(Cell.ColumnIndex).Tag(2) & ") like '%" & filterValue & "%' ) "
                                End Select
                            End If
                        End If
                    End If
                End If
            Next
            Return resultS
        End Function

        ''' <summary>
        ''' Drops the highlight when focus leaves, so the SandyBrown selection colour from
        ''' SetColumns does not linger.
        ''' </summary>
        Public Sub DGV_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
            ClearSelection()
        End Sub


        ''' <summary>
        ''' Clicking a header on this strip sorts its single row. The same sort is then replayed on
        ''' the parent column at the same index, which is how the parent gets sorted from the strip
        ''' that covers its headers.
        ''' </summary>
        Private Sub DGV_Sorted(sender As DataGridView, e As EventArgs) Handles Me.Sorted

            Select Case sender.SortOrder
                Case SortOrder.Ascending
                    _parentDGV.Sort(_parentDGV.Columns(sender.SortedColumn.Index), ListSortDirection.Ascending)
                Case SortOrder.Descending
                    _parentDGV.Sort(_parentDGV.Columns(sender.SortedColumn.Index), ListSortDirection.Descending)
            End Select
            ClearSelection()
        End Sub

        ''' <summary>
        ''' Adds a text column for each parent column that is not yet mirrored. Names already
        ''' present are skipped, so a repeat call after a parent ColumnAdded adds only the new
        ''' column. _killAddColumns is lowered for the loop so that OnColumnAdded keeps these
        ''' inserts.
        ''' </summary>
        Public Sub SetColumns(ByVal parentsdgv As DataGridView)
            If _parentDGV.Columns.Count > 0 Then
                Dim column As DataGridViewColumn, addedColumn As DataGridViewTextBoxColumn

                _killAddColumns = False
                For Each column In parentsdgv.Columns
                    If Me.Columns.Contains(column.Name + "_JK_DGV_Header") Then Continue For
                    addedColumn = New DataGridViewTextBoxColumn()
                    addedColumn.Name = column.Name + "_JK_DGV_Header"
                    addedColumn.DataPropertyName = ""
                    addedColumn.DefaultCellStyle.BackColor = Color.LightGray
                    addedColumn.DefaultCellStyle.SelectionBackColor = Color.SandyBrown
                    addedColumn.Width = column.Width
                    addedColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    addedColumn.Resizable = column.Resizable
                    addedColumn.HeaderText = column.HeaderText
                    addedColumn.Visible = column.Visible
                    ' Inserting at the parent's index keeps both grids' indexes aligned, which the
                    ' index-based handlers rely on. For example, a parent column at index 3 lands
                    ' at 3.
                    Me.Columns.Insert(column.Index, addedColumn)
                    Me.Columns(column.Index).Frozen = column.Frozen
                    Me.Columns(column.Index).FillWeight = column.FillWeight
                    ' The single filter row is created once, as soon as the first column exists.
                    If Me.RowCount = 0 Then Me.Rows.Add()
                Next
                _killAddColumns = True
            End If
        End Sub

        ''' <summary>
        ''' Keeps the grid at exactly one row. The first row is accepted and made current without a
        ''' visible selection. Any later addition removes the last row again, and the base method is
        ''' not called for it.
        ''' </summary>
        Protected Overrides Sub OnRowsAdded(e As DataGridViewRowsAddedEventArgs)
            If RowCount <= 1 Then
                MyBase.OnRowsAdded(e)
                SelectionMode = DataGridViewSelectionMode.CellSelect
                ClearSelection()
                CurrentCell = Rows(0).Cells(0)
                Rows(0).Cells(0).Selected = False
                Enabled = True
                Me.ReadOnly = False
            Else
                Rows.RemoveAt(Rows.Count - 1)
            End If
        End Sub

        ''' <summary>
        ''' While _killAddColumns is True, an added column is removed again, but only once FindForm
        ''' returns a form. Before that, the column stays, and in both cases the base event is
        ''' skipped.
        ''' </summary>
        Protected Overrides Sub OnColumnAdded(ByVal e As DataGridViewColumnEventArgs)
            If Not _killAddColumns Then
                MyBase.OnColumnAdded(e)
            Else
                Dim FORMULARZ As Form = Me.FindForm
                If Not IsNothing(FORMULARZ) Then
                    Me.Columns.Remove(e.Column)
                End If
            End If
        End Sub

        ''' <summary>
        ''' A removal not made through RemoveColumns is undone. The column is re-inserted at the
        ''' index of the parent column whose name matches once the suffix is stripped; for example,
        ''' "Price_JK_DGV_Header" returns to the index of parent "Price". _killAddColumns is lowered
        ''' around the insert so that OnColumnAdded keeps the column.
        ''' </summary>
        Protected Overrides Sub OnColumnRemoved(ByVal e As DataGridViewColumnEventArgs)
            If Not _killRemoveColumns Then
                MyBase.OnColumnRemoved(e)
            Else
                Dim FORMULARZ As Form = Me.FindForm
                If Not IsNothing(FORMULARZ) Then
                    _killAddColumns = False
                    Me.Columns.Insert(_parentDGV.Columns(e.Column.Name.Replace("_JK_DGV_Header", "")).Index, e.Column)
                    _killAddColumns = True
                End If
            End If
        End Sub

        Private Sub ParentValChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _parentDGV.CellEndEdit

            ' Return If our auto Or addition support Is disabled.
            If Not _autoCalc Then Exit Sub

            Dim parentColumnName As String = _parentDGV.Columns(e.ColumnIndex).Name
            Dim parentIsInColList As Boolean = _columnsToSum.Contains(parentColumnName)

            ' Exit If the value did Not change For a column we're interested in the addition of.
            If _parentDGV.Rows(e.RowIndex).Cells(e.ColumnIndex).GetType().Name <> "DataGridViewTextBoxCell" Or Not parentIsInColList Then Exit Sub

        End Sub

        ''' <summary>
        ''' With AutoCalc off, this returns at once. With it on, the parent's scroll bar is
        ''' rechecked after rows are removed.
        ''' </summary>
        Private Sub ParentValChanged(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles _parentDGV.RowsRemoved

            ' Return If our auto Or addition support Is disabled.
            If Not _autoCalc Then Exit Sub

            Dim column As DataGridViewColumn
            For Each column In CType(sender, DataGridView).Columns.OfType(Of DataGridViewTextBoxColumn)()

                Dim columnContainsCol As Boolean = _columnsToSum.Contains(column.Name)
                If Not columnContainsCol Then
                End If
            Next
            CheckParentVScrollBar()

        End Sub

        ''' <summary>
        ''' Rows added to the parent can change its vertical scroll bar, so the width is rechecked.
        ''' </summary>
        Private Sub OnParentRowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles _parentDGV.RowsAdded
            CheckParentVScrollBar()
        End Sub

        ''' <summary>
        ''' A right click on the header band opens _JK_DGV_Header_ContextMenuStrip. A right click on
        ''' the filter row opens the _Filtrowanie menu. A left click starts editing at once, so a
        ''' single click is enough to type a filter.
        ''' </summary>
        Private Sub DGV_ME_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles Me.CellMouseClick
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    Me._JK_DGV_Header_ContextMenuStrip.Tag = New Integer() {e.Button, e.RowIndex, e.ColumnIndex}
                    Me._JK_DGV_Header_ContextMenuStrip.Show(Cursor.Position)
                Else
                    Me._JK_DGV_Header_ContextMenuStrip_Filtrowanie.Tag = New Integer() {e.Button, e.RowIndex, e.ColumnIndex}
                    Me._JK_DGV_Header_ContextMenuStrip_Filtrowanie.Show(Cursor.Position)
                End If
            End If
            If e.Button = MouseButtons.Left Then
                BeginEdit(False)
            End If
        End Sub

        ''' <summary>
        ''' Parent right clicks open the same two menus. The Tag array does not identify which grid
        ''' was clicked, so a parent row index arrives just as a filter-row index would.
        ''' </summary>
        Private Sub DGV_parentDGV_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles _parentDGV.CellMouseClick
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If e.RowIndex = -1 Then
                    Me._JK_DGV_Header_ContextMenuStrip.Tag = New Integer() {e.Button, e.RowIndex, e.ColumnIndex}
                    Me._JK_DGV_Header_ContextMenuStrip.Show(Cursor.Position)
                Else
                    Me._JK_DGV_Header_ContextMenuStrip_Filtrowanie.Tag = New Integer() {e.Button, e.RowIndex, e.ColumnIndex}
                    Me._JK_DGV_Header_ContextMenuStrip_Filtrowanie.Show(Cursor.Position)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies each parent column's width to the mirror at the same index, then re-aligns the
        ''' horizontal scroll. Both grids must already have rows and columns.
        ''' </summary>
        Private Sub ReSizeCol() Handles _parentDGV.ColumnWidthChanged
            If Me.Rows.Count < 1 Then Exit Sub
            If Me.Columns.Count < 1 Then Exit Sub
            If _parentDGV.Rows.Count < 1 Then Exit Sub
            If _parentDGV.Columns.Count < 1 Then Exit Sub

            For Each Column As DataGridViewColumn In _parentDGV.Columns
                Me.Columns(Column.Index).Width = Column.Width
            Next
            Me.HorizontalScrollingOffset = _parentDGV.HorizontalScrollingOffset

        End Sub
        ''' <summary>
        ''' Copies the parent's header texts by index under the same guards as the width handlers.
        ''' </summary>
        Private Sub HeaderCellChanged() Handles _parentDGV.ColumnHeaderCellChanged
            Module_JK_Funkcje.JK_Stop("HeaderCellChanged")
            If Me.Rows.Count < 1 Then Exit Sub
            If Me.Columns.Count < 1 Then Exit Sub
            If _parentDGV.Rows.Count < 1 Then Exit Sub
            If _parentDGV.Columns.Count < 1 Then Exit Sub

            For Each Column As DataGridViewColumn In _parentDGV.Columns
                Me.Columns(Column.Index).HeaderText = Column.HeaderText
            Next
            Me.HorizontalScrollingOffset = _parentDGV.HorizontalScrollingOffset

        End Sub
        ''' <summary>
        ''' The reverse of ReSizeCol: widths changed on this strip, where the visible headers are,
        ''' are pushed to the parent columns at the same indexes.
        ''' </summary>
        Private Sub ReSizeCol1() Handles Me.ColumnWidthChanged
            If Me.Rows.Count < 1 Then Exit Sub
            If Me.Columns.Count < 1 Then Exit Sub
            If _parentDGV.Rows.Count < 1 Then Exit Sub
            If _parentDGV.Columns.Count < 1 Then Exit Sub

            For Each Column As DataGridViewColumn In Me.Columns
                _parentDGV.Columns(Column.Index).Width = Column.Width
            Next
            Me.HorizontalScrollingOffset = _parentDGV.HorizontalScrollingOffset

        End Sub

        ''' <summary>
        ''' Mirrors the newly added parent column. If the parent's columns now exceed its client
        ''' width, the parent is resized by one pixel and back, which runs its resize handling while
        ''' leaving its final size unchanged.
        ''' </summary>
        Private Sub ResetColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles _parentDGV.ColumnAdded
            SetColumns(_parentDGV)
            If ColumnsOverflow() Then _parentDGV.Size = New Size(_parentDGV.Size.Width + 1, _parentDGV.Size.Height + 1) : _parentDGV.Size = New Size(_parentDGV.Size.Width - 1, _parentDGV.Size.Height - 1)
        End Sub

        ''' <summary>
        ''' Lowers _killRemoveColumns so that OnColumnRemoved accepts the removal of the matching
        ''' mirror. A missing mirror makes Remove throw, which the Catch takes, and the flag is
        ''' raised again either way.
        ''' </summary>
        Private Sub RemoveColumns(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles _parentDGV.ColumnRemoved
            _killRemoveColumns = False
            Try
                Me.Columns.Remove(e.Column.Name + "_JK_DGV_Header")
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try

            _killRemoveColumns = True
        End Sub

        Private Sub ScrollMe(ByVal sender As Object, ByVal e As EventArgs) Handles _parentDGV.Scroll
            Me.HorizontalScrollingOffset = _parentDGV.HorizontalScrollingOffset
        End Sub

        ''' <summary>
        ''' Display order is paired by name rather than by index, because DisplayIndex changes
        ''' independently of the column index. For example, moving "Price_JK_DGV_Header" to position
        ''' 2 moves parent "Price" to position 2.
        ''' </summary>
        Private Sub ShiftColumns_ME(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles Me.ColumnDisplayIndexChanged
            Try
                _parentDGV.Columns(e.Column.Name.Replace("_JK_DGV_Header", "")).DisplayIndex = e.Column.DisplayIndex
            Catch ex As Exception
                Module_JK_Funkcje.oo()

            End Try

        End Sub
        Private Sub ShiftColumns_parentDGV(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles _parentDGV.ColumnDisplayIndexChanged
            Try
                Me.Columns(e.Column.Name + "_JK_DGV_Header").DisplayIndex = e.Column.DisplayIndex
            Catch ex As Exception
                Module_JK_Funkcje.oo()
            End Try

        End Sub

        ''' <summary>
        ''' The rename is applied by index and keeps the suffix, so the name-based lookups still
        ''' pair the two columns.
        ''' </summary>
        Private Sub ChangeName(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles _parentDGV.ColumnNameChanged
            Me.Columns(e.Column.Index).Name = e.Column.Name + "_JK_DGV_Header"
        End Sub

        Private Sub ResizeRowHeader(ByVal sender As Object, ByVal e As EventArgs) Handles _parentDGV.RowHeadersWidthChanged
            Me.RowHeadersWidth = _parentDGV.RowHeadersWidth
        End Sub

        ''' <summary>
        ''' Adds up the named column over every parent row and optionally rounds the total. It then
        ''' writes the total, pl-PL formatted, plus a space and _valueSuffix, into the mirror cell.
        ''' For example, values "4" and "6" with 2 decimals and suffix "kg" give "10,00 kg".
        ''' </summary>
        Public Sub SumColumn(columnName As String)
            Dim columnTotal As Double = 0, column As String
            Dim nfi As System.Globalization.NumberFormatInfo = New System.Globalization.CultureInfo("pl-PL", False).NumberFormat

            For Each row As DataGridViewRow In _parentDGV.Rows
                column = row.Cells(columnName).Value
                ' A Nothing or unparsable value counts as 0. TryParse's result is discarded, and
                ' CDbl converts the same text again; both use the current culture.
                columnTotal += If(Double.TryParse(column, 0), CDbl(column), 0)
            Next
            nfi.NumberDecimalDigits = _decimalPlaces

            ' With 0 places, a sum of 2.5 becomes 2 under ToEven and 3 under AwayFromZero. Without
            ' _roundSum, the "N" format below still shows only _decimalPlaces digits.
            columnTotal = If(_roundSum, Math.Round(columnTotal, _decimalPlaces, If(_bankersRounding, MidpointRounding.ToEven, MidpointRounding.AwayFromZero)), columnTotal)


            Me.Rows(0).Cells(columnName + "_JK_DGV_Header").Value = columnTotal.ToString("N", nfi) + " " + _valueSuffix
        End Sub

        Public Sub SumAllColumns()
            For Each column In _columnsToSum
                SumColumn(column)
            Next
        End Sub

        ''' <summary>
        ''' While the parent's vertical scroll bar is visible, this strip is widened by that bar's
        ''' width; otherwise it takes the parent's width.
        ''' </summary>
        Private Sub CheckParentVScrollBar()
            Dim parentVScrollBar As VScrollBar = _parentDGV.Controls.OfType(Of VScrollBar)().SingleOrDefault()
            If parentVScrollBar.Visible = True Then Me.Width = _parentDGV.Width + parentVScrollBar.Width Else Me.Width = _parentDGV.Width
        End Sub

        Private Sub SyncBaseColumns()
            Dim column As DataGridViewColumn
            For Each column In _fColumns
                Me.Columns.Add(column.Name, column.HeaderText)
            Next
        End Sub

        Private Function SpacerRow() As DataGridViewRow
            Dim retRow As DataGridViewRow = New DataGridViewRow
            retRow.DefaultCellStyle.BackColor = _parentDGV.BackgroundColor
            retRow.Tag = "spacer"
            retRow.DefaultCellStyle.SelectionBackColor = Me._parentDGV.BackgroundColor
            retRow.ReadOnly = True
            retRow.Height = Height + 2

            Return retRow
        End Function

        ''' <summary>
        ''' Adds up every parent column's Width, then the row-header width when that is shown, and
        ''' compares the total with the client width. For example, 100 + 150 plus a 40-pixel row
        ''' header gives 290, which overflows a 280-pixel client area.
        ''' </summary>
        Private Function ColumnsOverflow() As Boolean
            Dim calcColWidth As Integer = 0, column As DataGridViewColumn
            For Each column In _parentDGV.Columns
                calcColWidth += column.Width
            Next

            If _parentDGV.RowHeadersVisible Then calcColWidth += _parentDGV.RowHeadersWidth

            Return calcColWidth > _parentDGV.ClientSize.Width
        End Function

        'PUBLIC PROPERTIES

        Public Property AutoCalc As Boolean
            Get
                Return _autoCalc
            End Get
            Set(ByVal value As Boolean)
                _autoCalc = value

                ' Every total is recomputed on each set, whether the value is True or False.
                SumAllColumns()
            End Set
        End Property

        Public Property ValueSuffix As String
            Get
                Return _valueSuffix
            End Get
            Set(ByVal value As String)
                _valueSuffix = value
                SumAllColumns()
            End Set
        End Property

        ''' <summary>
        ''' Keyed by parent column name and usable as the default property, for example Me("Price")
        ''' = True. Turning a column on sums it at once. Turning it off only drops the name, so the
        ''' last total stays in the cell. Sets are ignored while this grid has no columns.
        ''' </summary>
        Default Public Property ColumnToSum(ByVal columnName As String) As Boolean
            Get
                Return _columnsToSum.Contains(columnName)
            End Get
            Set(ByVal value As Boolean)
                If Me.Columns.Count < 1 Then Exit Property
                If _parentDGV.Columns.Count > 0 Then
                End If
                If value Then
                    If Not _columnsToSum.Contains(columnName) Then
                        _columnsToSum.Add(columnName)
                        SumColumn(columnName)
                    End If
                Else
                    If _columnsToSum.Contains(columnName) Then
                        _columnsToSum.Remove(columnName)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Resolves the parent column's name at this index and delegates to the name-keyed
        ''' overload.
        ''' </summary>
        Default Public Property ColumnToSum(ByVal columnIndex As Integer) As Boolean
            Get
                Return Me.ColumnToSum(_parentDGV.Columns.Item(columnIndex).Name)
            End Get
            Set(ByVal value As Boolean)
                Me.ColumnToSum(_parentDGV.Columns.Item(columnIndex).Name) = value
            End Set
        End Property

        ''' <summary>
        ''' Reads a total back by cutting off the suffix and the space before it, then parsing;
        ''' unparsable text gives 0. For example, "10,00 kg" becomes "10,00". With an empty suffix,
        ''' IndexOf returns 0, so only trimming applies.
        ''' </summary>
        Public ReadOnly Property Value(ByVal columnName As String) As Double
            Get
                Dim valString As String = Rows(0).Cells(columnName + "_JK_DGV_Header").Value & "", val As Double = 0

                valString = If(valString.IndexOf(Me._valueSuffix) > 0, valString.Substring(0, valString.IndexOf(Me._valueSuffix) - 1).Trim(), valString.Trim())

                Double.TryParse(valString, val)

                Return val
            End Get
        End Property

        Public ReadOnly Property Value(ByVal columnIndex As Integer) As Double
            Get
                Return Me.Value(_parentDGV.Columns.Item(columnIndex).Name)
            End Get
        End Property

        'OVERRIDDEN PROPERTIES

        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Overrides Property Dock As DockStyle
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal value As DockStyle)
                MyBase.Dock = value
            End Set
        End Property

        ''' <summary>
        ''' These shadowing properties hide the setting from the designer and from callers typed as
        ''' this class. Code inside the class reaches the real value through MyBase.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Overloads Property RowHeadersVisible As Boolean
            Get
                Return MyBase.RowHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                MyBase.RowHeadersVisible = value
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Overloads Property ColumnHeadersVisible As Boolean
            Get
                Return MyBase.ColumnHeadersVisible
            End Get
            Set(ByVal value As Boolean)
                MyBase.ColumnHeadersVisible = value
            End Set
        End Property


        ''' <summary>
        ''' This always returns False and discards sets. The actual grid setting is copied from the
        ''' parent through MyBase in SetBaseProperties.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Property AllowUserToOrderColumns As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Overloads Property AllowUserToResizeColumns As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property

        <EditorBrowsable(EditorBrowsableState.Never)>
        <Browsable(False)>
        Public Overloads Property AllowUserToResizeRows As Boolean
            Get
                Return False
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property


        ''' <summary>
        ''' Frees the native handles that GetHicon creates during CellPainting.
        ''' </summary>
        Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

        ''' <summary>
        ''' Paints row 0 itself: the usual background and content first, then a 16x16 icon for the
        ''' cell's comparison kind, 2 pixels in from the cell's top-left corner. Header cells keep
        ''' default painting. Setting Handled stops the grid from painting over the result.
        ''' </summary>
        Private Sub JK_DGV_Header_CellPainting(ByVal sender As DataGridView, e As DataGridViewCellPaintingEventArgs) Handles Me.CellPainting
            If e.RowIndex = 0 Then
                e.PaintBackground(e.ClipBounds, True)
                e.PaintContent(e.ClipBounds)

                If IsNothing(sender.Rows(0).Cells(e.ColumnIndex).Tag) Then sender.Rows(0).Cells(e.ColumnIndex).Tag = JK_Hydra.Rodzaj_Filtrowania.Zawiera
                Dim gIcon As Drawing.Icon
                ' The Tag is compared as text. Any value not listed falls back to the Zawiera
                ' icon.
                Select Case (sender.Rows(0).Cells(e.ColumnIndex).Tag & "").ToString
                    Case JK_Hydra.Rodzaj_Filtrowania.Rowne
                        gIcon = Drawing.Icon.FromHandle(My.Resources.RownaSie_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.NieRowne
                        gIcon = Drawing.Icon.FromHandle(My.Resources.NieRowne_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.JestWieksze
                        gIcon = Drawing.Icon.FromHandle(My.Resources.WiekszeRowne_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.JestMniejsze
                        gIcon = Drawing.Icon.FromHandle(My.Resources.MniejszeRowne_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.Puste
                        gIcon = Drawing.Icon.FromHandle(My.Resources.Litera_P_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.NiePuste
                        gIcon = Drawing.Icon.FromHandle(My.Resources.Litera_nieP_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.Zawiera
                        gIcon = Drawing.Icon.FromHandle(My.Resources.Zawiera_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.NieZawiera
                        gIcon = Drawing.Icon.FromHandle(My.Resources.NieZawiera_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.ZaczynaSieOd
                        gIcon = Drawing.Icon.FromHandle(My.Resources.ZaczynaSieOd_16x16.GetHicon)
                    Case JK_Hydra.Rodzaj_Filtrowania.KonczySieNa
                        gIcon = Drawing.Icon.FromHandle(My.Resources.KonczySieNa_16x16.GetHicon)
                    Case Else
                        gIcon = Drawing.Icon.FromHandle(My.Resources.Zawiera_16x16.GetHicon)
                End Select

                If Not IsNothing(gIcon) Then
                    e.Graphics.DrawIcon(gIcon, e.CellBounds.X + 2, e.CellBounds.Y + 2)
                    ' Each paint creates a new native icon handle, which is destroyed right after
                    ' drawing, but only on NT platforms.
                    If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(gIcon.Handle)
                End If


                e.Handled = True
            End If
        End Sub

    End Class

End Namespace
