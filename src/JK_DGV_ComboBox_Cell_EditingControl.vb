Imports System.ComponentModel

Public Module JK_DGV_Module
    Public Structure Warunki_Kolorowanie_Cel_Class
        Public Priorytet As Integer
        Public Warunek As String
        Public Warunek_SQL As String
        Public Kolor_Tla_Pola As Object
        Public Kolor_Czcionki_Pola As Object
        Public Styl_Czcionki_Podkreslenie As Boolean
        Public Styl_Czcionki_Kursywa As Boolean
        Public Styl_Czcionki_Pogrubienie As Boolean
        Public Styl_Czcionki_Przekreslenie As Boolean
        Public Ikona As Icon
        Public Cell_ToolTipText As String

    End Structure
End Module


Friend Class JK_DGV_ComboBox_Cell_EditingControl
    Inherits JK_ComboBox
    Implements IDataGridViewEditingControl

    Public Sub New()
        ' The flag stays True while each property below is assigned its own current value, so each
        ' setter runs once with the default. The TextChanged handler is attached only after the
        ' flag is cleared and the constructor ends.
        _InitializeComponent = True

        ' ---------------------------------------------------------------
        ' jakies niezbedne domyslne wartosci
        _RowHeight = -1
        Me.Text_Font = Me.Text_Font
        '
        ' ---------------------------------------------------------------
        ' Sluzy do wyzwalania zdarzen DataGridView
        Me.DisplayMember = Me.DisplayMember
        Me.ValueMember = Me.ValueMember
        Me.DataSource = Me.DataSource
        '
        ' ---------------------------------------------------------------
        ' te właściwości są potrzebne przy zmianie wartości
        Me.AutoCompleteCustomSource = Me.AutoCompleteCustomSource
        Me.AutoCompleteSource = Me.AutoCompleteSource
        Me.AutoCompleteMode = Me.AutoCompleteMode
        Me.DropDownStyle = Me.DropDownStyle
        Me.DropDownWidth = Me.DropDownWidth
        Me.DroppedDown = Me.DroppedDown
        Me.SelectedIndex = Me.SelectedIndex
        Me.SelectedValue = Me.SelectedValue

        Me.Text_ForeColor = Me.Text_ForeColor

        Me.Text_Typ_Email = Me.Text_Typ_Email
        Me.Czy_Wartosc_Wymagana = Me.Czy_Wartosc_Wymagana
        Me.Czy_ReadOnly = Me.Czy_ReadOnly

        ' To jest aktualna wartorata w Formatowanym stanie tzn
        Me.CurrentText = Me.CurrentText
        ' ---------------------------------------------------------------()

        _InitializeComponent = False

        ' This is attached last because EditingControlDataGridView is still Nothing during
        ' construction, and the handler calls into it.
        AddHandler Me.ComboBox.TextChanged, AddressOf Me.JK_DGV_ComboBox_Cell_OnValueChanged1

    End Sub

    Private WithEvents dataGridViewControl As DataGridView

    Protected Friend Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The grid reads and writes the formatted text (CurrentText), not SelectedValue.
            Return Me.CurrentText
        End Get
        Set(ByVal value As Object)
            Me.CurrentText = CStr(value)
        End Set
    End Property

    Protected Friend Function GetEditingControlFormattedValue(ByVal context As  _
    DataGridViewDataErrorContexts) As Object _
    Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

        Return Me.CurrentText

    End Function

    ''' <summary>
    ''' This is left empty, so the cell's style is never applied. Font and colour come from
    ''' Text_Font and Text_ForeColor.
    ''' </summary>
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As  _
    DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Private rowIndexNum As Integer
    Protected Friend Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal value As Integer)
            Me.rowIndexNum = value
        End Set
    End Property

    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal  _
    dataGridViewWantsInputKey As Boolean) As Boolean _
    Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' Keys the grid asks for, such as arrows, Tab and Enter, stay with the grid for cell
        ' navigation. All other keys go to the combo box.
        Return Not dataGridViewWantsInputKey
    End Function

    Private _RowHeight As Integer
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    ''' <summary>
    ''' This runs each time a cell enters edit mode, after the grid has set
    ''' EditingControlDataGridView and EditingControlRowIndex. A row shorter than the control's
    ''' MinimumSize is enlarged to it, e.g. row 22, minimum 30 gives a row of 30. Grids whose Name
    ''' contains "_Header" or "_Footer" are left alone.
    ''' </summary>
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements  _
    IDataGridViewEditingControl.PrepareEditingControlForEdit

        If InStr(Me.dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(Me.dataGridViewControl.Name, "_Footer") = 0 Then

            _AutoSizeRowsMode = Me.dataGridViewControl.AutoSizeRowsMode
            If Me.dataGridViewControl.Rows.Item(rowIndexNum).Height < Me.MinimumSize.Height Then

                ' The old height can be restored only when the grid was not auto-sizing. Otherwise
                ' the sentinel stays and auto-sizing is switched off so the row can take a fixed
                ' height.
                If Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None Then
                    _RowHeight = Me.dataGridViewControl.Rows(rowIndexNum).Height
                Else
                    ' Reset do ustawien
                    _RowHeight = -1

                    ' Na wszelki wypadek jest w Try, bo jesli nic nie ustawiono to moze zglosic bledy
                    Try
                        Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                End If
                Me.dataGridViewControl.Rows(rowIndexNum).Height = Me.MinimumSize.Height
            End If

        End If

    End Sub

    ' ------------------------------------------------------------------------------------------
    ' Zabezpieczenie wymuszające wpisanie takiej samej wartosci z listy po zmianie wartosci
    Private Sub dataGridViewControl_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating
        ' CellValidating fires for every cell of the grid, so the cell must be in edit mode and be
        ' a JK_DGV_ComboBox_Cell before anything is marked.
        If Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode Then

            ' Działania walidacyjne wykonywane są w tym miejscu

            If InStr(Me.dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(Me.dataGridViewControl.Name, "_Footer") = 0 Then
                If TypeOf Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                    ' The check runs when the cell is dirty, or when a value is required and the
                    ' cell is being edited. Or evaluates both sides.
                    If (Me.dataGridViewControl.IsCurrentCellDirty = True) Or (Me.Czy_Wartosc_Wymagana = True And Me.dataGridViewControl.IsCurrentCellInEditMode = True) Then
                        ' Validation only sets ErrorText. e.Cancel is never set, so the user can
                        ' always leave the cell.
                        If Me.Waliduj = False Then
                            Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Uzupełnij pole!"
                        Else
                            ' Saved and edited text are compared trimmed and upper-cased, so "
                            ' abc" and "ABC" count as unchanged and clear the error.
                            If Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString.Trim.ToUpper <> Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue.ToString.Trim.ToUpper Then
                                Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Zapisz dane!"
                            Else
                                ' Reset 
                                Me.dataGridViewControl.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).ErrorText = String.Empty
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This undoes what PrepareEditingControlForEdit did to the row height. Header and footer grids
    ''' are skipped by name, as there.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit

        ' --------------------------------------------------------
        ' Macanie listy rozwijalnej czasami "pozostawia duch" co znacznie psuje
        ' estetyke, Sprawdzałem czy jest to przez Items czy Size samej listy
        ' Stwierdziłem, że jest to przez rozmiar tekstu wpisanego, tj gdy tekst
        ' jest dłuzszy od szerokosci komórki następuje takie zdarzenie
        ' Jedyny sposob to odswieżyc całość po zakończniu zdarzenia CellEndEdit 
        ' --------------------------------------------------------

        ' Poniewaz uzyc moge dodania do procedury SQL Columns Footer na kontrolkach, aby pokazać
        ' sume zaznaczonych lub wszystkich o danej wartosci, to przy ponownym wyliczeniu powyższe
        ' się posypie

        ' W ogóle nie sprawdzam czy sa komorki typu JK_DGV_..._Cell bo 
        ' zamiania warunek ponizej jest w stosunku do kolumn tudziej komorek
        If InStr(CStr(sender.Name), "_Header") = 0 AndAlso InStr(CStr(sender.Name), "_Footer") = 0 Then

            Try

                ' Przywroc Automatyczne dopasowania ustawione w Menu
                ' Musze przejmowal te ustawienia z Menu, bo w opcjach nie sa zapisane

                Dim con1() As Object = dataGridViewControl.Controls.Find(Me.dataGridViewControl.Name & "JKDGV_Header", True)

                ' Without such a header, the row keeps the height it was given for editing.
                If con1.Length > 0 Then

                    Dim P As JKDGV_Class.JKDGV_Header = CType(con1(0), JKDGV_Class.JKDGV_Header)


                    Dim MenuItemPH As ToolStripMenuItem
                    MenuItemPH = P.Header_TSMI_AutomatycznaWysokoscWierszy
                    ' The header menu's automatic row height choice decides here: re-enable
                    ' auto-sizing, or put back the height saved before editing.
                    If MenuItemPH.Checked Then
                        Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                    Else
                        Me.dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
                    End If

                End If

            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
            ' The saved state is cleared whether the restore worked or failed, so the next edit
            ' starts from the sentinel.
            _RowHeight = -1
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        End If

        ' --------------------------------------------------------
        ' Kolejny sprytny numer, aby odswiezyc widok
        ' Inaczej przy czasem nieuzywaniu myszy przewijania wskazywaczem na scrollu 
        ' jest cos takiego. tzn jest jakby pusta linia na scrollu u dolu priciem przermieszczana
        ' A gdy uzyac kólka do scrolowania to znika
        ' --------------------------------------------------------
        Try
            ' Offset +1 then -1 leaves the scroll position where it was but forces the grid to
            ' redraw. Any exception from this nudge is swallowed.
            Me.dataGridViewControl.HorizontalScrollingOffset = Me.dataGridViewControl.HorizontalScrollingOffset + 1
            Me.dataGridViewControl.HorizontalScrollingOffset = Me.dataGridViewControl.HorizontalScrollingOffset - 1
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

    End Sub

    Protected Friend ReadOnly Property RepositionEditingControlOnValueChange As Boolean _
    Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange

        Get
            ' The control stays in place when the value changes.
            Return False
        End Get

    End Property

    Protected Friend Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            Me.dataGridViewControl = value
        End Set
    End Property

    Private valueIsChanged As Boolean = False
    Protected Friend Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    Private ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.Default
        End Get
    End Property

    ' Tak samo tu
    Protected Friend Sub JK_DGV_ComboBox_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Notify the DataGridView 
        ' that the contents of the cell
        ' have changed.
        Me.valueIsChanged = True
        ' This runs on every text change, including each typed character. It marks the current
        ' cell dirty so the grid will read GetEditingControlFormattedValue when committing.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)

        ' Metoda przed deklaracja w Control
        ' Zdarzenie SelectedValueChanged w tym komponencie
        Me.OnSelectedItemChanged(e)
    End Sub

    Private Sub JK_DGV_ComboBox_Cell_EditingControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

End Class
