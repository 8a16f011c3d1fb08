Public Class JK_DGV_Column_ComboBox
    Inherits DataGridViewColumn

    Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
    Public Property AutoCompleteMode As AutoCompleteMode
    Public Property AutoCompleteSource As AutoCompleteSource
    Public Property DropDownStyle As ComboBoxStyle

    Public Property DisplayMember As String
    Public Property ValueMember As String
    Public Shadows Property DataSource As Object
    Public Shadows Property SelectedText As String
    Public Property DropDownWidth As Integer


    ''' <summary>
    ''' The cell passed here becomes the column's initial template, so new cells in this column are
    ''' combo cells.
    ''' </summary>
    Public Sub New()
        MyBase.New(New JK_DGV_ComboBox_Cell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is accepted. Any other template passes only if JK_DGV_ComboBox_Cell can be
            ' assigned to its type; otherwise the set throws.
            If Not (value Is Nothing) AndAlso Not value.GetType().IsAssignableFrom(GetType(JK_DGV_ComboBox_Cell)) Then
                Throw New InvalidCastException("Must be an combobox")
            End If

            MyBase.CellTemplate = value
        End Set
    End Property

End Class
