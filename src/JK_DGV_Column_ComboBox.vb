Public Class JK_DGV_Column_ComboBox
    Inherits DataGridViewColumn

    Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
    Public Property AutoCompleteMode As AutoCompleteMode
    Public Property AutoCompleteSource As AutoCompleteSource
    Public Property DropDownStyle As ComboBoxStyle

    Private _DisplayMember As String
    Private _ValueMember As String
    Private _DataSource As Object

    Public Property DisplayMember As String
        Get
            Return _DisplayMember
        End Get
        Set(value As String)
            _DisplayMember = value
            Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property

    Public Property ValueMember As String
        Get
            Return _ValueMember
        End Get
        Set(value As String)
            _ValueMember = value
            Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property

    Public Shadows Property DataSource As Object
        Get
            Return _DataSource
        End Get
        Set(value As Object)
            _DataSource = value
            Ustaw_Liste_W_Komorkach(Me, _DataSource, _DisplayMember, _ValueMember)
        End Set
    End Property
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
            ' Nothing is accepted. Any other template passes only if it is a JK_DGV_ComboBox_Cell
            ' or derives from it; otherwise the set throws.
            If Not (value Is Nothing) AndAlso Not GetType(JK_DGV_ComboBox_Cell).IsAssignableFrom(value.GetType()) Then
                Throw New InvalidCastException("Must be an combobox")
            End If

            MyBase.CellTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' Hands the column's list and its member names to the cell template (so rows added later get
    ''' them) and to every cell of the template's type already in the column. Used by both list
    ''' columns (combo and check-box list).
    ''' </summary>
    Friend Shared Sub Ustaw_Liste_W_Komorkach(_Kolumna As DataGridViewColumn, _DataSource As Object, _DisplayMember As String, _ValueMember As String)
        Dim pKomorki As New List(Of Object) From {_Kolumna.CellTemplate}
        If _Kolumna.DataGridView IsNot Nothing AndAlso _Kolumna.Index > -1 Then
            For Each pWiersz As DataGridViewRow In _Kolumna.DataGridView.Rows
                If pWiersz.Cells(_Kolumna.Index).GetType Is _Kolumna.CellTemplate.GetType Then pKomorki.Add(pWiersz.Cells(_Kolumna.Index))
            Next
        End If
        For Each pKomorka In pKomorki
            pKomorka.DataSource = _DataSource
            pKomorka.DisplayMember = _DisplayMember
            pKomorka.ValueMember = _ValueMember
        Next
    End Sub

End Class
