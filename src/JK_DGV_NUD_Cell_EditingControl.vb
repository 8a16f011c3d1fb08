''' <summary>
''' Kontrolka edycji komórki liczbowej JK_DGV_NUD_Cell: JK_NumericUpDown w trybie edycji (przyciski
''' minus/plus). Zmiana wartości oznacza komórkę jako zmienioną, a siatka zapisuje Value.
''' </summary>
Public Class JK_DGV_NUD_Cell_EditingControl
    Inherits JK_NumericUpDown
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        MyBase.New()
        AddHandler ValueChanged, AddressOf JK_DGV_NUD_Cell_OnValueChanged1
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Value.ToString
        End Get
        Set(value As Object)
            Dim pWartosc As Double
            If Not IsNothing(value) AndAlso Double.TryParse(value.ToString.Replace(" ", "").Replace(ChrW(160), ""), pWartosc) Then Me.Value = pWartosc
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Value.ToString
    End Function

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font_Text = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ''' <summary>
    ''' Strzałki góra/dół, cyfry i klawisze edycji zostają w kontrolce; resztę obsługuje siatka.
    ''' </summary>
    Public Function EditingControlWantsInputKey(key As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case key And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete, Keys.Back
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Private Sub JK_DGV_NUD_Cell_OnValueChanged1(ByVal e As EventArgs)
        ' Before the grid attaches the control there is no cell to mark.
        If IsNothing(EditingControlDataGridView) Then Exit Sub
        valueIsChanged = True
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        OnValueChanged11(e)
    End Sub
End Class
