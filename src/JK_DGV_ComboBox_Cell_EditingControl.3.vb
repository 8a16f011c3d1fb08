Class JK_DGV_ComboBox_Cell_EditingControl
    Inherits JK_ComboBox
    Implements IDataGridViewEditingControl
    ' Target the DataGridView.
    Private WithEvents dataGridViewControl As DataGridView

    ' Use this variable to track value changes.
    Private valueIsChanged As Boolean = False

    ' Use a variable to set the EditingControlRowIndex property.
    Private rowIndexNum As Integer
    Public Property ErrorText As String
    Private _InitializeComponent As Boolean = True
    Public Sub New()
        ' Each property is assigned its own value so its setter runs while _InitializeComponent is
        ' still True.
        Text_Font = Text_Font
        DisplayMember = DisplayMember
        ValueMember = ValueMember
        DataSource = DataSource
        AutoCompleteCustomSource = AutoCompleteCustomSource
        AutoCompleteMode = AutoCompleteMode
        AutoCompleteSource = AutoCompleteSource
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
        '-----------------------------------------
        _InitializeComponent = False
        ' The handler is attached only after the setters above have run, so their text changes do
        ' not mark the cell dirty.
        AddHandler ComboBox.TextChanged, New EventHandler(AddressOf JK_DGV_ComboBox_Cell_OnValueChanged1)
    End Sub

    '     Implements the IDataGridViewEditingControl
    '    .EditingControlFormattedValue property.

    Public Property EditingControlFormattedValue() As Object _
        Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The cell's formatted value is the typed or selected text, not SelectedValue.
            Return Me.CurrentText
        End Get
        Set(ByVal value As Object)
            Me.CurrentText = CStr(value)

        End Set
    End Property


    ' Implements the IDataGridViewEditingControl
    '.GetEditingControlFormattedValue method.
    Public Function GetEditingControlFormattedValue _
            (ByVal context As DataGridViewDataErrorContexts) As Object _
            Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.CurrentText
    End Function

    ' Implements the IDataGridViewEditingControl
    '.ApplyCellStyleToEditingControl method.
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As  _
          DataGridViewCellStyle) _
          Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    ' Implements the IDataGridViewEditingControl
    '.EditingControlRowIndex property.
    Public Property EditingControlRowIndex() As Integer _
        Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal value As Integer)
            Me.rowIndexNum = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    '.EditingControlWantsInputKey method.
    Public Function EditingControlWantsInputKey(ByVal key As Keys, _
            ByVal dataGridViewWantsInputKey As Boolean) As Boolean _
            Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' The control takes only the keys the grid does not want for itself.
        Return Not dataGridViewWantsInputKey
    End Function

    ' Implements the IDataGridViewEditingControl.PrepareEditingControlForEdit
    '    method.
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) _
        Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' A row shorter than the editor is enlarged for the edit. While AutoSizeRowsMode is on,
        ' the grid would size it back, so the mode is saved and switched off instead of saving the
        ' height.
        If dataGridViewControl.Rows(rowIndexNum).Height < MinimumSize.Height Then
            If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode
                _RowHeight = -1
                dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            Else
                _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height
            End If
            dataGridViewControl.Rows(rowIndexNum).Height = MinimumSize.Height

        End If
    End Sub
    ''' <summary>
    ''' -1 means there is no saved row height to restore.
    ''' </summary>
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    Private _RowHeight As Integer = -1
    ''' <summary>
    ''' This handles CellEndEdit for the whole grid and acts on the row saved by the last
    ''' PrepareEditingControlForEdit.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(ByVal sender As Object,
                                                ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit
        ' ErrorText is assigned only when Validated_OK fails.
        If Validated_OK() = False Then ErrorText = "Błąd danych!"
        ' A _RowHeight of -1 means the auto-size mode was saved, or that nothing was changed. In
        ' that case _AutoSizeRowsMode is None and nothing is restored.
        If _RowHeight = -1 Then
            If _AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                If dataGridViewControl.AutoSizeRowsMode <> _AutoSizeRowsMode Then
                    dataGridViewControl.AutoSizeRowsMode = _AutoSizeRowsMode
                End If
            End If
        Else
            dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
        End If
        ' Both fields are reset so the next edit starts with nothing to restore.
        _RowHeight = -1
        _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Try
            ' The offset is moved by one and back, so its net value is unchanged. Any exception
            ' from either step is ignored.
            dataGridViewControl.HorizontalScrollingOffset += 1
            dataGridViewControl.HorizontalScrollingOffset -= 1
        Catch ex As Exception

        End Try
    End Sub

    ' Implements the IDataGridViewEditingControl
    '.RepositionEditingControlOnValueChange property.
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
        Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ' Implements the IDataGridViewEditingControl
    '.EditingControlDataGridView property.
    Public Property EditingControlDataGridView() As DataGridView _
        Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            Me.dataGridViewControl = value
        End Set
    End Property


    ' Implements the IDataGridViewEditingControl
    '.EditingControlValueChanged property.
    Public Property EditingControlValueChanged() As Boolean _
        Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    ' Implements the IDataGridViewEditingControl
    '.EditingPanelCursor property.
    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    ' Detect when the value is entered in the control and set the modified
    ' flag to cause a commit on exit
    Public Sub JK_DGV_ComboBox_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        ' Marking the cell dirty makes the grid commit the value when the edit ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        OnSelectedItemChanged(e)
        ' The caret goes to the end of the text with no selection, so typing continues to append.
        ComboBox.Select(ComboBox.Text.Length, 0)
    End Sub

End Class
