' Editing control for JK_DGV_HTML_Cell that shows the cell's HTML in the WebBrowser1 inherited
' from JK_HTML and implements the grid's editing contract. The grid sets
' EditingControlDataGridView and EditingControlRowIndex before calling
' PrepareEditingControlForEdit, which reads both to grow a short row to the control's minimum
' height. The value handed back to the grid is the browser's current DocumentText.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Friend Class JK_DGV_HTML_Cell_EditingControl
    Inherits JK_HTML
    Implements IDataGridViewEditingControl
    ''' <summary>
    ''' This field is set through EditingControlDataGridView, and WithEvents attaches the handlers
    ''' below to whichever grid is assigned.
    ''' </summary>
    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Private _InitializeComponent As Boolean = True
    ''' <summary>
    ''' Holds the row sizing from before PrepareEditingControlForEdit. _RowHeight is -1 when
    ''' auto-sizing was switched off, and otherwise holds the row's height before growing.
    ''' </summary>
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    Private _RowHeight As Integer = -1
    Public Sub New()
        _InitializeComponent = False
    End Sub
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Reads and writes go straight to the browser, so the value is whatever HTML it holds
            ' at that moment.
            Return Me.WebBrowser1.DocumentText
        End Get
        Set(value As Object)
            Me.WebBrowser1.DocumentText = value
        End Set
    End Property
    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.WebBrowser1.DocumentText
    End Function
    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font and the two colours are copied from the cell style.
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
    End Sub
    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(value As Integer)
            rowIndexNum = value
        End Set
    End Property
    Public Function EditingControlWantsInputKey(key As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Keys the grid claims stay with the grid, and every other key goes to the control.
        Return Not dataGridViewWantsInputKey
    End Function
    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' Header and footer grids, recognised by name, keep their row heights.
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode      'Zapamiętanie oryg. wiersze rozciągane automatycznie
            ' Example: a 22-pixel row with a MinimumSize height of 100 is raised to 100, while a
            ' row already 100 or taller is left as it is.
            If dataGridViewControl.Rows(rowIndexNum).Height < Me.MinimumSize.Height Then  'Jest mniejsza wysokość NIŻ zdefiniowana przez TextBox!
                If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                    _RowHeight = -1
                    Try
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None    'Trzeba wyłączyć by można było rozciągnąć ręcznie lub programistycznie
                    Catch ex As System.Exception
                        Call oo()
                        ' Continue processing.
                    End Try
                Else
                    ' With auto-sizing already off, the original height is stored instead of the
                    ' -1 marker.
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height
                End If
                dataGridViewControl.Rows(rowIndexNum).Height = Me.MinimumSize.Height
            End If
        End If
    End Sub
    Private Sub dataGridViewControl_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating

    End Sub
    Private Sub dataGridViewControl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit

    End Sub
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False tells the grid not to reposition the control when its value changes.
            Return False
        End Get
    End Property
    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property
    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            ' The grid sets and reads this flag to track whether the edited value needs
            ' committing.
            Return Me.valueIsChanged
        End Get
        Set(value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property
    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The grid shows the control's own cursor over the editing panel.
            Return MyBase.Cursor
        End Get
    End Property
End Class
