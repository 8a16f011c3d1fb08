' ComboBox EditingContolCell'a 
' 2024-12-21 -> Dodanie zdarzenia KeyPress()
' 2026-04-07 -> Dodanie CellEndEdit() Wyłączenie RowHeight
Friend Class JK_DGV_ComboBox_Cell_EditingControl
    Inherits JK_ComboBox
    Implements IDataGridViewEditingControl
    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Public Sub New()
        MyBase.New()

        ' Each property is assigned to itself so that its setter runs once with the current value
        ' while _InitializeComponent is True. This includes DroppedDown and SelectedIndex.
        _InitializeComponent = True

        Text_Font = Text_Font
        DisplayMember = DisplayMember
        ValueMember = ValueMember
        DataSource = DataSource

        AutoCompleteCustomSource = AutoCompleteCustomSource
        AutoCompleteSource = AutoCompleteSource
        AutoCompleteMode = AutoCompleteMode
        DropDownStyle = DropDownStyle

        DropDownWidth = DropDownWidth
        DroppedDown = DroppedDown
        SelectedIndex = SelectedIndex
        SelectedValue = SelectedValue

        Text_ForeColor = Text_ForeColor

        Text_Typ_Email = Text_Typ_Email
        Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        Czy_ReadOnly = Czy_ReadOnly

        CurrentText = CurrentText

        _InitializeComponent = False
        ' The handler is attached after _InitializeComponent is cleared, so the self-assignments
        ' above do not mark the cell dirty.
        AddHandler ComboBox.TextChanged, AddressOf JK_DGV_ComboBox_Cell_OnValueChanged1
    End Sub

    Protected Friend Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The text passes to and from the grid unchanged, with no trimming or splitting.
            Return CurrentText
        End Get
        Set(ByVal value As Object)
            CurrentText = value
        End Set
    End Property

    Protected Friend Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return CurrentText
    End Function
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub
    Protected Friend Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property
    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Return Not dataGridViewWantsInputKey
    End Function
    Private _RowHeight As Integer = -1
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' Header and footer grids, recognised by name, never resize rows.
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode

            ' Only rows shorter than the editor's MinimumSize.Height are grown.
            If dataGridViewControl.Rows(rowIndexNum).Height < MinimumSize.Height Then

                ' A value of -1 means the height came from auto-sizing and no manual height is
                ' stored.
                If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                    _RowHeight = -1
                    Try
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try

                Else
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height

                End If
                dataGridViewControl.Rows(rowIndexNum).Height = MinimumSize.Height

            End If

        End If
    End Sub
    ''' <summary>
    ''' This runs for every cell of the grid, so the type check limits it to combo cells. A cell is
    ''' checked when it is dirty, or when this editor is marked required and the cell is being
    ''' edited. Only ErrorText is set and e.Cancel never is, so the edit still ends.
    ''' </summary>
    Private Sub dataGridViewControl_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating
        If dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode AndAlso
        (InStr(dataGridViewControl.Name, "_Header") = 0) AndAlso
        (InStr(dataGridViewControl.Name, "_Footer") = 0) AndAlso
        TypeOf dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell AndAlso
        (dataGridViewControl.IsCurrentCellDirty Or (Czy_Wartosc_Wymagana And dataGridViewControl.IsCurrentCellInEditMode)) Then
            ' When Waliduj returns False, that message takes precedence over the unsaved-data
            ' check.
            If Not Waliduj() Then
                dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Uzupełnij pole!"
            ElseIf dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString.Trim.ToUpper <> dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue.ToString.Trim.ToUpper Then
                dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Zapisz dane!"
            Else
                dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = String.Empty
            End If

        End If

    End Sub

    ''' <summary>
    ''' When the header's auto-height item is checked, DisplayedCellsExceptHeaders is switched back
    ''' on. Otherwise the stored manual height is written back. If no header control is found,
    ''' nothing is restored.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit

        If InStr(sender.Name, "_Header") = 0 AndAlso InStr(sender.Name, "_Footer") = 0 Then

            Try
                Dim h = dataGridViewControl.Controls.Find(dataGridViewControl.Name & "JKDGV_Header", True)
                If h.Length > 0 Then
                    Dim _JKDGV_Header As JKDGV_Class.JKDGV_Header = DirectCast(h(0), JKDGV_Class.JKDGV_Header)
                    With _JKDGV_Header.Header_TSMI_AutomatycznaWysokoscWierszy

                        If .Checked = True Then
                            dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                        Else
                            dataGridViewControl.Rows(Me.rowIndexNum).Height = _RowHeight
                        End If
                    End With
                End If
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try

            _RowHeight = -1
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        End If
        ' The offset ends where it started. Failures are swallowed so that ending the edit
        ' continues.
        Try
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset + 1
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset - 1

        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

    End Sub
    Protected Friend ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property
    Protected Friend Property EditingControlDataGridView As System.Windows.Forms.DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(value As System.Windows.Forms.DataGridView)
            dataGridViewControl = value
        End Set
    End Property
    Protected Friend Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property
    Private ReadOnly Property EditingPanelCursor As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property
    ''' <summary>
    ''' This runs on every text change, typing included, so each keystroke marks the cell dirty and
    ''' notifies the grid.
    ''' </summary>
    Protected Friend Sub JK_DGV_ComboBox_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        Me.OnSelectedItemChanged(e)
    End Sub
    Private Sub JK_DGV_ComboBox_Cell_EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub
End Class
