''' <summary>
''' A text-box-based grid column whose cell template must be a JK_DGV_Column_ProgressBar_Cell, with
''' Maximum and Mimimum limits kept on that template. The constructor installs the template first,
''' so the later limit assignments have a cell to write to. Each limit setter writes the template.
''' When the column belongs to a grid, it then copies the value into this column's cell in every
''' row, so existing rows and new rows cloned from the template agree.
''' </summary>
Public Class JK_DGV_Column_ProgressBar
    Inherits DataGridViewTextBoxColumn
    Public Sub New(Optional ByVal _Maximum As Integer = 100,
       Optional ByVal _Mimimum As Integer = 0)
        ' This must run before the limits are set below, because their getters and setters cast
        ' CellTemplate. With the defaults 100 and 0, a plain New() gives a range of 0 to 100.
        Me.CellTemplate = New JK_DGV_Column_ProgressBar_Cell
        Me.Maximum = _Maximum
        Me.Mimimum = _Mimimum
    End Sub
    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Any other cell type is rejected, so the CType casts in Maximum and Mimimum cannot
            ' fail. Nothing also fails the TypeOf test and throws.
            If Not (TypeOf value Is JK_DGV_Column_ProgressBar_Cell) Then
                Throw New InvalidCastException _
                       ("Proszę określić obiekt JK_DGV_Column_ProgressBar_Cell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return CType(CellTemplate, JK_DGV_Column_ProgressBar_Cell).Maximum
        End Get
        Set(ByVal _Maximum_Value As Integer)
            ' An unchanged value skips the walk over every row. The comparison reads the
            ' template's value, not the rows' values.
            If Me.Maximum = _Maximum_Value Then
                Return
            End If
            CType(CellTemplate, JK_DGV_Column_ProgressBar_Cell).Maximum = _Maximum_Value
            If Me.DataGridView Is Nothing Then
                Return
            End If
            Dim _Dane_Count As Integer = Me.DataGridView.RowCount
            For _Nr As Integer = 0 To _Dane_Count - 1
                ' SharedRow returns the row without unsharing it, so rows that share one cell
                ' object keep sharing it while the loop updates that object.
                Dim _DGV_Row As DataGridViewRow = Me.DataGridView.Rows.SharedRow(_Nr)
                CType(_DGV_Row.Cells(Me.Index), JK_DGV_Column_ProgressBar_Cell).Maximum = _Maximum_Value
            Next
        End Set
    End Property
    Public Property Mimimum() As Integer
        Get
            Return CType(CellTemplate, JK_DGV_Column_ProgressBar_Cell).Mimimum
        End Get
        Set(ByVal _Mimimum_Value As Integer)
            If Me.Mimimum = _Mimimum_Value Then
                Return
            End If
            CType(CellTemplate, JK_DGV_Column_ProgressBar_Cell).Mimimum = _Mimimum_Value
            If Me.DataGridView Is Nothing Then
                Return
            End If
            Dim _Dane_Count As Integer = Me.DataGridView.RowCount
            For _Nr As Integer = 0 To _Dane_Count - 1
                Dim _DGV_Row As DataGridViewRow = Me.DataGridView.Rows.SharedRow(_Nr)
                CType(_DGV_Row.Cells(Me.Index), JK_DGV_Column_ProgressBar_Cell).Mimimum = _Mimimum_Value
            Next
        End Set
    End Property
End Class
