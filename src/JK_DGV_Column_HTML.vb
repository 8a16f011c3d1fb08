' Column type whose cells are JK_DGV_HTML_Cell; the cell passed to the base constructor is the
' template for new cells.
Imports System.Windows.Forms
Public Class JK_DGV_Column_HTML
    Inherits DataGridViewColumn
    Public Sub New()
        MyBase.New(New JK_DGV_HTML_Cell())
    End Sub
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is accepted, and so is JK_DGV_HTML_Cell or any subclass of it; any other
            ' cell type throws.
            If value IsNot Nothing AndAlso Not GetType(JK_DGV_HTML_Cell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be an HTML")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
