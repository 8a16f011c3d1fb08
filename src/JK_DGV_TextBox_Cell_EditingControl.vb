' Serves as the text box a DataGridView hosts while a text cell is edited, passing text between
' cell and control through the IDataGridViewEditingControl contract. Typing fires the inner
' TextBox's TextChanged, which flags the value as changed and marks the grid's current cell dirty
' so the grid will commit it. When editing starts the row may be grown to the control's minimum
' height, with automatic row sizing switched off. CellEndEdit restores the height or auto-sizing,
' and CellValidating sets the cell's error text. Grids whose Name contains "_Header" or "_Footer"
' skip the row-height and validation steps.
Partial Class JK_DGV_TextBox_Cell_EditingControl
    Inherits JK_TextBox
    Implements IDataGridViewEditingControl

    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Private _InitializeComponent As Boolean = True
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    ''' <summary>
    ''' -1 means no height is saved to restore; it is set only when auto-sizing was already off, and
    ''' is reset to -1 after every CellEndEdit on an ordinary grid.
    ''' </summary>
    Private _RowHeight As Integer = -1
    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property
    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' A non-blank CustomFormat passes the text through VB Format before the grid receives
            ' it, while a blank or whitespace format returns CurrentText unchanged;
            ' GetEditingControlFormattedValue gives the same result.
            If CustomFormat.Trim <> "" Then
                Return Format(CurrentText, CustomFormat)
            Else
                Return CurrentText
            End If
        End Get
        Set(value As Object)
            TextBox.Text = value
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        If CustomFormat.Trim <> "" Then
            Return Format(CurrentText, CustomFormat)
        Else
            Return CurrentText
        End If
    End Function

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

        Font = dataGridViewCellStyle.Font
        TextBox.Font = dataGridViewCellStyle.Font

        ForeColor = dataGridViewCellStyle.ForeColor
        BackColor = dataGridViewCellStyle.BackColor

    End Sub

    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(value As Integer)
            rowIndexNum = value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(key As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey

        ' In multiline mode Enter and the vertical navigation keys stay in the box, so the user
        ' can add and move between lines; any other key falls out of the Select and the function
        ' returns False, the Boolean default, leaving that key to the grid.
        If MultiLine Then

            Select Case key

                Case Keys.Enter, Keys.Up, Keys.Down, Keys.PageUp, Keys.PageDown
                    Return True

                Case Else
            End Select
        Else
            ' In single-line mode the control takes a key only when the grid does not want it.
            Return Not dataGridViewWantsInputKey
        End If


    End Function

    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then

            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode

            If dataGridViewControl.Rows(rowIndexNum).Height < MinimumSize.Height Then
                ' Comparing the enum to Nothing tests for any mode other than None (value zero).
                ' With auto-sizing on, sizing is switched off so the new height sticks, and no
                ' height is saved. With it already off, the current height is saved; for example,
                ' a 22 px row with a MinimumSize.Height of 60 becomes 60 px and goes back to 22 at
                ' CellEndEdit.
                If dataGridViewControl.AutoSizeRowsMode <> Nothing Then
                    _RowHeight = -1
                    Try
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                Else
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height
                End If

                dataGridViewControl.Rows(rowIndexNum).Height = MinimumSize.Height

            End If
        End If

    End Sub


    Public Sub New()
        ' Assigning each property to itself re-runs its setter once with its current value, before
        ' _InitializeComponent turns False.
        CustomFormat = CustomFormat
        MultiLine = MultiLine

        ScrollBars_Horizontal = ScrollBars_Horizontal
        Text_Typ_Email = Text_Typ_Email

        Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        Czy_ReadOnly = Czy_ReadOnly
        Text_ForeColor = Text_ForeColor
        TextBox_TextAlign = TextBox_TextAlign

        _InitializeComponent = False

        ' This hook is the only place valueIsChanged becomes True and the cell is marked dirty
        ' while typing.
        AddHandler TextBox.TextChanged, AddressOf JK_DGV_TextBox_Cell_OnValueChanged1
    End Sub


    Private Sub dataGridViewControl_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then

            If TypeOf dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_TextBox_Cell Then
                ' And binds tighter than Or, so the check runs when the cell is dirty, or when a
                ' value is required and the cell is in edit mode; both sides are always evaluated.
                If dataGridViewControl.IsCurrentCellDirty Or Czy_Wartosc_Wymagana And dataGridViewControl.IsCurrentCellInEditMode Then

                    If Waliduj() = True Then

                        ' Values are compared trimmed and upper-cased, so " abc" and "ABC" count
                        ' as equal and clear the error text; error text never cancels validation
                        ' here.
                        If dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString.Trim.ToUpper <> dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue.ToString.Trim.ToUpper Then
                            dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Zapisz dane!"
                        Else
                            dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = String.Empty
                        End If

                    Else
                        dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Uzupełnij pole!"
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub dataGridViewControl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit

        dataGridViewControl.InvalidateCell(e.ColumnIndex, e.RowIndex)
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then


            Try
                ' The search covers all nested controls for the grid's Name plus "JKDGV_Header".
                ' If none is found, neither auto-sizing nor the saved height is applied, but the
                ' state below is still reset.
                Dim _Kontrolki = dataGridViewControl.Controls.Find(dataGridViewControl.Name & "JKDGV_Header", True)
                If _Kontrolki.Length > 0 Then

                    ' The implicit conversion throws if the found control is another type; the
                    ' Catch reports the failure.
                    Dim _JKDGV_Header As JKDGV_Class.JKDGV_Header = _Kontrolki(0)

                    Dim _ToolStripMenuItem_AutoSizeRows As ToolStripMenuItem = _JKDGV_Header.Header_TSMI_AutomatycznaWysokoscWierszy
                    If _ToolStripMenuItem_AutoSizeRows.Checked = True Then
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                    Else
                        If _RowHeight >= 0 Then
                            dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
                        End If
                    End If
                End If
            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
            _RowHeight = -1
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End If


        Try
            ' Moving the horizontal offset one pixel and back makes the grid redo its scrolled
            ' layout; if the offset cannot move, the exception is swallowed.
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset + 1
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset - 1
        Catch ex As Exception
        End Try

    End Sub

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property
    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(value As Boolean)
            valueIsChanged = value
        End Set
    End Property
    Public Sub JK_DGV_TextBox_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        ' Marking the cell dirty makes IsCurrentCellDirty true, which CellValidating checks; the
        ' event is then passed on to TextBox_TextChanged.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        TextBox_TextChanged(e)
    End Sub

End Class
