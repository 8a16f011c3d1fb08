''' <summary>
''' Provides a DataGridView column whose cells edit numbers through JK_DGV_NUD_Cell_EditingControl.
''' The column stores Minimum, Maximum and DecimalPlaces and writes each change onto its cell
''' template as well. The grid clones that template for new cells, and Clone carries the three
''' values across. InitializeEditingControl then copies them onto the editing control each time a
''' cell enters edit mode. Cell values are typed as Double, and new rows start at 0.
''' </summary>
Public Class JK_DGV_NUD_Column
    Inherits DataGridViewColumn

    ''' <summary>
    ''' All three limits start at 0, so until Minimum and Maximum are set the allowed range is 0 to
    ''' 0.
    ''' </summary>
    Private _Minimum As Integer = 0
    Private _Maximum As Integer = 0
    Private _DecimalPlaces As Integer = 0

    Public Property Minimum() As Integer
        Get
            Return _Minimum
        End Get
        Set(value As Integer)
            _Minimum = value
            ' The template must be a non-null JK_DGV_NUD_Cell here; CType throws for any other
            ' cell type, and Cell is Nothing if the template was set to Nothing.
            Dim Cell As JK_DGV_NUD_Cell = CType(MyBase.CellTemplate, JK_DGV_NUD_Cell)
            ' Only the template is changed; cells that already exist keep their earlier limits,
            ' and cells cloned afterwards get the new ones.
            Cell.Minimum = value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
            Dim Cell As JK_DGV_NUD_Cell = CType(MyBase.CellTemplate, JK_DGV_NUD_Cell)
            Cell.Maximum = value
        End Set
    End Property

    Public Property DecimalPlaces() As Integer
        Get
            Return _DecimalPlaces
        End Get
        Set(value As Integer)
            _DecimalPlaces = value
            Dim Cell As JK_DGV_NUD_Cell = CType(MyBase.CellTemplate, JK_DGV_NUD_Cell)
            Cell.DecimalPlaces = value
        End Set
    End Property

    Public Sub New()
        ' Starting with a JK_DGV_NUD_Cell template lets the Minimum, Maximum and DecimalPlaces
        ' setters cast it from construction on.
        MyBase.New(New JK_DGV_NUD_Cell)
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate

        End Get
        Set(ByVal value As DataGridViewCell)
            'Ensure that the cell used for the template is a JK_DGV_NUD_Cell.
            If (Not (value Is Nothing) AndAlso
                    Not GetType(JK_DGV_NUD_Cell).IsAssignableFrom(value.GetType())) Then
                Throw New InvalidCastException("Must be an Integer")
            End If
            ' Nothing passes the check and is stored, as does any cell type deriving from
            ' JK_DGV_NUD_Cell.
            MyBase.CellTemplate = value
        End Set
    End Property

End Class

Public Class JK_DGV_NUD_Cell
    Inherits DataGridViewTextBoxCell


    ''' <summary>
    ''' Copied by Clone and not read anywhere else in this class.
    ''' </summary>
    Property MyCoolNewProperty As String

    Private _Minimum As Integer = 0
    Private _Maximum As Integer = 0
    Private _DecimalPlaces As Integer = 0

    Public Property Minimum() As Integer
        Get
            Return _Minimum
        End Get
        Set(value As Integer)
            _Minimum = value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return _Maximum
        End Get
        Set(value As Integer)
            _Maximum = value
        End Set
    End Property

    Public Property DecimalPlaces() As Integer
        Get
            Return _DecimalPlaces
        End Get
        Set(value As Integer)
            _DecimalPlaces = value
        End Set
    End Property

    ''' <summary>
    ''' The base Clone does not know these subclass properties, so each is copied by hand; without
    ''' this, cloned cells would fall back to 0 limits.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim Cell As JK_DGV_NUD_Cell = CType(MyBase.Clone, JK_DGV_NUD_Cell)
        Cell.Minimum = Me.Minimum
        Cell.Maximum = Me.Maximum
        Cell.DecimalPlaces = Me.DecimalPlaces
        Cell.MyCoolNewProperty = Me.MyCoolNewProperty
        Return Cell
    End Function

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)


        ' The cast holds because EditType names this control type, so the grid creates its editing
        ' control from it.
        Dim ctl As JK_DGV_NUD_Cell_EditingControl = CType(DataGridView.EditingControl, JK_DGV_NUD_Cell_EditingControl)
        ctl.EditMode = True

        ' ToString needs a non-null formatted value; an empty or all-space value becomes 0 before
        ' it reaches the control.
        If initialFormattedValue.ToString.Trim = "" Then
            initialFormattedValue = 0
        End If

        ' Limits are taken from this cell each time editing starts, so values set per column
        ' through the template apply.
        ctl.Minimum = Me.Minimum
        ctl.Maximum = Me.Maximum
        ctl.DecimalPlaces = Me.DecimalPlaces


        ' Spaces are dropped and dots turned into commas, so "1 234.5" reaches the control as the
        ' string "1234,5".
        ctl.Value = initialFormattedValue.ToString.Replace(" ", "").Replace(".", ",")

    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing contol that JK_DGV_NUD_Cell uses.

            Return GetType(JK_DGV_NUD_Cell_EditingControl)

        End Get
    End Property

    ''' <summary>
    ''' Values are Double even though the limits are Integer, so the grid treats cell contents as
    ''' Double.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that JK_DGV_NUD_Cell contains.

            Return GetType(Double)

        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return 0
        End Get
    End Property

End Class
