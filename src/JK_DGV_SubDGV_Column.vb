''' <summary>
''' A column that configures JK_DGV_SubDGV_Cell cells. Each DataSource_ property keeps its own copy
''' of the value and also writes it into the cell template. Cells the grid creates from the template
''' afterwards therefore carry the same query settings, while cells already in the grid keep what
''' they had. The constructor supplies a new JK_DGV_SubDGV_Cell as the template, and the
''' CellTemplate setter refuses any other cell type.
''' </summary>
Public Class JK_DGV_SubDGV_Column
    Inherits DataGridViewColumn

    Dim __DataSource_AutoGenerateColumns As Boolean = True
    Public Property DataSource_AutoGenerateColumns() As Boolean
        Get
            Return __DataSource_AutoGenerateColumns
        End Get
        Set(ByVal value As Boolean)
            __DataSource_AutoGenerateColumns = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            ' The CellTemplate setter guarantees the template is a JK_DGV_SubDGV_Cell or Nothing.
            ' If it is Nothing, the cast yields Nothing and the next line throws
            ' NullReferenceException.
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_AutoGenerateColumns = value

        End Set
    End Property

    Dim __DataSource_CzyKonfiguracja As Boolean = False
    Public Property DataSource_CzyKonfiguracja() As Boolean
        Get
            Return __DataSource_CzyKonfiguracja
        End Get
        Set(ByVal value As Boolean)
            ' Setting the flag changes the template only; a cell passes the flag on to
            ' Tabela_Select when it next loads its child grid.
            __DataSource_CzyKonfiguracja = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_CzyKonfiguracja = value

        End Set
    End Property


    Dim __DataSource_OrderBy As String = ""
    Public Property DataSource_OrderBy() As String
        Get
            Return __DataSource_OrderBy
        End Get
        Set(ByVal value As String)
            __DataSource_OrderBy = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_OrderBy = value

        End Set
    End Property

    Dim __DataSource_Select As String = ""
    Public Property DataSource_Select() As String
        Get
            Return __DataSource_Select
        End Get
        Set(ByVal value As String)
            __DataSource_Select = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_Select = value

        End Set
    End Property

    Dim __DataSource_Where As String = ""
    Public Property DataSource_Where() As String
        Get
            Return __DataSource_Where
        End Get
        Set(ByVal value As String)
            __DataSource_Where = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_Where = value

        End Set
    End Property

    Dim __DataSource_Where_KolumnaParametruSQL As String = ""
    Public Property DataSource_Where_KolumnaParametruSQL() As String
        Get
            Return __DataSource_Where_KolumnaParametruSQL
        End Get
        Set(ByVal value As String)
            ' The parameter clause needs two values: this SQL column and the grid column in
            ' DataSource_Where_KolumnaParametruDGV. When both are non-blank, new cells filter
            ' their query on that pair, and leaving either one blank drops the clause.
            __DataSource_Where_KolumnaParametruSQL = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_Where_KolumnaParametruSQL = value

        End Set
    End Property

    ''' <summary>
    ''' Names the grid column whose value in the cell's row the column named in
    ''' DataSource_Where_KolumnaParametruSQL must equal, compared as text.
    ''' </summary>
    Dim __DataSource_Where_KolumnaParametruDGV As String = ""
    Public Property DataSource_Where_KolumnaParametruDGV() As String
        Get
            Return __DataSource_Where_KolumnaParametruDGV
        End Get
        Set(ByVal value As String)
            __DataSource_Where_KolumnaParametruDGV = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_Where_KolumnaParametruDGV = value

        End Set
    End Property

    Dim __DataSource_From As String = ""
    Public Property DataSource_From() As String
        Get
            Return __DataSource_From
        End Get
        Set(ByVal value As String)
            __DataSource_From = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.DataSource_From = value

        End Set
    End Property

    Dim __DataGridView As New DataGridView
    Public Property local_DataGridView() As DataGridView
        Get
            Return __DataGridView
        End Get
        Set(ByVal value As DataGridView)
            ' The grid is passed to the template only. JK_DGV_SubDGV_Cell.Clone does not copy
            ' local_DataGridView, so cells cloned from the template keep their own child grid
            ' rather than this one.
            __DataGridView = value

            Dim myDatagridViewSubDGV As JK_DGV_SubDGV_Cell
            myDatagridViewSubDGV = CType(Me.CellTemplate, JK_DGV_SubDGV_Cell)
            myDatagridViewSubDGV.local_DataGridView = value

        End Set
    End Property


    Public Sub New()
        ' Passing a new cell to the base constructor sets the template before any property setter
        ' runs. This gives the casts in the setters a JK_DGV_SubDGV_Cell to work on.
        MyBase.New(New JK_DGV_SubDGV_Cell)

    End Sub

    Public Overrides Property CellTemplate() As System.Windows.Forms.DataGridViewCell

        Get

            Return MyBase.CellTemplate

        End Get

        Set(ByVal value As System.Windows.Forms.DataGridViewCell)

            ' Nothing is accepted, as is JK_DGV_SubDGV_Cell or any type derived from it. Any other
            ' cell type raises InvalidCastException before the base setter runs, so the old
            ' template stays.
            If Not value Is Nothing AndAlso _
                Not GetType(JK_DGV_SubDGV_Cell).IsAssignableFrom(value.[GetType]()) Then

                Throw New InvalidCastException("Must be an DataGridView")

            End If

            MyBase.CellTemplate = value

        End Set

    End Property

End Class
