''' <summary>
''' A plain DataGridViewColumn whose cells are JK_DGV_TextBox_Cell instances, supplied through the
''' base constructor and enforced by the CellTemplate setter. The rest of the class holds
''' column-level settings in private fields. This class itself does not copy those values into the
''' template or into existing cells; the matching properties on the cell carry per-cell behaviour.
''' </summary>
Public Class JK_DGV_Column_TextBox

    Inherits DataGridViewColumn

    Public Sub New()
        ' Passing the template to the base constructor means each row the grid adds starts from a
        ' clone of a JK_DGV_TextBox_Cell.
        MyBase.New(New JK_DGV_TextBox_Cell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is allowed, and any subclass of JK_DGV_TextBox_Cell passes the
            ' IsAssignableFrom test. Every other cell type throws.
            If value IsNot Nothing AndAlso Not GetType(JK_DGV_TextBox_Cell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be an TextBox")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    Private _CustomFormat As String = ""
    Public Property CustomFormat As String
        Get
            Return _CustomFormat
        End Get
        Set(value As String)
            _CustomFormat = value
        End Set
    End Property
    Private _MultiLine As Boolean = False
    Public Property MultiLine As Boolean
        Get
            Return _MultiLine
        End Get
        Set(value As Boolean)
            _MultiLine = value
        End Set
    End Property
    Private _ScrollBars_Horizontal As Boolean = False
    Public Property ScrollBars_Horizontal As Boolean
        Get
            Return _ScrollBars_Horizontal
        End Get
        Set(value As Boolean)
            _ScrollBars_Horizontal = value
        End Set
    End Property
    Private _Text_Typ_Email As Boolean = False
    Public Property Text_Typ_Email As Boolean
        Get
            Return _Text_Typ_Email
        End Get
        Set(value As Boolean)
            _Text_Typ_Email = value
        End Set
    End Property
    Private _Pokaz_Ramke As Boolean = False
    Public WriteOnly Property Pokaz_Ramke As Boolean
        Set(value As Boolean)
            _Pokaz_Ramke = value
        End Set
    End Property
    ''' <summary>
    ''' Until it is set, this holds the Color default, Color.Empty.
    ''' </summary>
    Private _TextBox_ForeColor As Color
    Public Property TextBox_ForeColor() As Color
        Get
            Return _TextBox_ForeColor
        End Get
        Set(ByVal value As Color)
            _TextBox_ForeColor = value
        End Set
    End Property
    Private _TextBox_TextAlign As HorizontalAlignment
    Public Property TextBox_TextAlign() As HorizontalAlignment
        Get
            Return _TextBox_TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            ' Values outside the three named alignments are stored as Left. For example, an
            ' integer cast such as CType(5, HorizontalAlignment) is stored as Left.
            If Value <> HorizontalAlignment.Center And Value <> HorizontalAlignment.Left And Value <> HorizontalAlignment.Right Then
                _TextBox_TextAlign = HorizontalAlignment.Left
            Else
                _TextBox_TextAlign = Value
            End If
        End Set
    End Property

    Private _TextBox_Text As String
    Public Property TextBox_Text() As String
        Get
            Return _TextBox_Text
        End Get
        Set(ByVal value As String)
            _TextBox_Text = value
        End Set
    End Property

End Class
