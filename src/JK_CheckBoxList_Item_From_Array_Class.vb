''' <summary>
''' Pairs a display text with a value object of any type. The constructor fills both, and each
''' property reads or replaces its backing field without checks, so Nothing and empty text are
''' stored as given.
''' </summary>
Friend Class JK_CheckBoxList_Item_From_Array_Class
    Public Sub New(ByVal Description As String, ByVal Value As Object)
        _Description = Description
        _Value = Value
    End Sub

    Private _Description As String
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

    Private _Value As Object
    Public Property Value() As Object
        Get
            Return _Value
        End Get
        Set(ByVal value As Object)
            _Value = value
        End Set
    End Property

End Class
