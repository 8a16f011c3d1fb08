''' <summary>
''' Holds a description string paired with a value of any type; the constructor sets both, and
''' read-write properties can change either one later.
''' </summary>
Public Class JK_ComboBox_Item_From_Array_Class
    Private _Description As String
    Private _Value As Object

    Public Sub New(ByVal Description As String, ByVal Value As Object)
        _Description = Description
        _Value = Value
    End Sub

    Public Property Description As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property

    ''' <summary>
    ''' Because the value is typed Object, value types are boxed when stored and callers must cast
    ''' them back.
    ''' </summary>
    Public Property Value As Object
        Get
            Return _Value
        End Get
        Set(value As Object)
            _Value = value
        End Set
    End Property

End Class
