''' <summary>
''' Komórka daty/czasu. Wartość pokazuje się w formacie CustomFormat (np. "yyyy-MM-dd HH:mm"),
''' a edytuje ją DateTimePicker w tym samym formacie.
''' </summary>
Public Class JK_DGV_DateTime_Cell
    Inherits DataGridViewTextBoxCell

    Private _CustomFormat As String = "yyyy-MM-dd"
    ''' <summary>
    ''' Pusty format oznacza samą datę "yyyy-MM-dd".
    ''' </summary>
    Public Property CustomFormat As String
        Get
            Return _CustomFormat
        End Get
        Set(value As String)
            If IsNothing(value) OrElse value.Trim = "" Then value = "yyyy-MM-dd"
            _CustomFormat = value
            Me.Style.Format = value
        End Set
    End Property

    Public Overrides Function Clone() As Object
        Dim pCell As JK_DGV_DateTime_Cell = CType(MyBase.Clone(), JK_DGV_DateTime_Cell)
        pCell.CustomFormat = Me.CustomFormat
        Return pCell
    End Function

    ''' <summary>
    ''' Data z wartości komórki: Date wprost, tekst przez Date.TryParse; inaczej Nothing.
    ''' </summary>
    Public Shared Function Oddaj_Date(ByVal _Value As Object) As Nullable(Of Date)
        If IsNothing(_Value) OrElse IsDBNull(_Value) Then Return Nothing
        If TypeOf _Value Is Date Then Return CDate(_Value)
        Dim pData As Date
        If Date.TryParse(_Value.ToString, pData) Then Return pData
        Return Nothing
    End Function

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim ctl As JK_DGV_DateTime_Cell_EditingControl = CType(DataGridView.EditingControl, JK_DGV_DateTime_Cell_EditingControl)
        ctl.Format = DateTimePickerFormat.Custom
        ctl.CustomFormat = Me.CustomFormat
        ' An empty or unreadable cell starts editing at today's date.
        Dim pData As Nullable(Of Date) = Oddaj_Date(Me.Value)
        If Not pData.HasValue Then pData = Oddaj_Date(initialFormattedValue)
        ctl.Value = IIf(pData.HasValue, pData.GetValueOrDefault, Date.Now)
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(JK_DGV_DateTime_Cell_EditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Date)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return DBNull.Value
        End Get
    End Property
End Class

''' <summary>
''' DateTimePicker, którym siatka edytuje JK_DGV_DateTime_Cell.
''' </summary>
Public Class JK_DGV_DateTime_Cell_EditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        Me.Format = DateTimePickerFormat.Custom
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Value.ToString(Me.CustomFormat)
        End Get
        Set(value As Object)
            Dim pData As Nullable(Of Date) = JK_DGV_DateTime_Cell.Oddaj_Date(value)
            If pData.HasValue Then Me.Value = pData.Value
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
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
    ''' Klawisze poruszania się po polach daty zostają w kontrolce.
    ''' </summary>
    Public Function EditingControlWantsInputKey(key As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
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

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        valueIsChanged = True
        If Not IsNothing(EditingControlDataGridView) Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub
End Class
