''' <summary>
''' An editing control for JK_DGV_SubDGV_Cell, built as a DataGridView that implements the grid's
''' editing-control contract. It keeps only the row index, the owning grid and a changed flag, all
''' set and read by the grid. Its formatted value is always the text "1" and setting it has no
''' effect, so the grid always reads back "1".
''' </summary>
Friend Class JK_DGV_SubDGV_EditingControl
    Inherits System.Windows.Forms.DataGridView
    Implements System.Windows.Forms.IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return "1"
        End Get
        Set(value As Object)
        End Set

    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return "1"
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Modifier bits are masked off first, so Shift+Enter counts as Enter. Enter and Space
        ' always stay with this control. Any other key goes to the control only when the grid does
        ' not want it, so Tab with dataGridViewWantsInputKey True returns False and the grid
        ' handles it.
        Select Case key And Keys.KeyCode
            Case Keys.Enter, Keys.Space
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False tells the grid not to re-lay out the editing control when its value changes.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The cursor shown over the editing panel is this control's own cursor.
            Return MyBase.Cursor
        End Get
    End Property

    Public Sub OnValueChanged1(e As EventArgs)
        ' Marks the owning grid's current cell dirty, so the grid treats the edit as a change to
        ' commit. EditingControlDataGridView must already have been set by the grid.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

End Class
