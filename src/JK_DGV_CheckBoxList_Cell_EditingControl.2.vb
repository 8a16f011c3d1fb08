' CheckBoxList EditingContolCell'a 
' 2024-12-21 -> Dodanie zdarzenia KeyPress()
' 2026-04-07 -> Dodanie CellEndEdit() Wyłączenie RowHeight
Friend Class JK_DGV_CheckBoxList_Cell_EditingControl
    Inherits JK_CheckBoxList
    Implements IDataGridViewEditingControl
    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Public Sub New()
        ' Each property is assigned to itself so that its setter runs once with the current value
        ' while _InitializeComponent is True.
        _InitializeComponent = True

        Czy_ReadOnly = Czy_ReadOnly
        DisplayMember = DisplayMember
        ValueMember = ValueMember
        DataSource = DataSource

        DropDownWidth = DropDownWidth
        AktualneZaznaczone_ByDisplajText = AktualneZaznaczone_ByDisplajText
        AktualneZaznaczone_ByIndex = AktualneZaznaczone_ByIndex

        Text_ForeColor = Text_ForeColor
        Text_Font = Text_Font

        _InitializeComponent = False
        ' The handler is attached only after _InitializeComponent is cleared, so the
        ' self-assignments above never mark the cell dirty.
        AddHandler CheckedListBox.ItemCheck, AddressOf JK_DGV_CheckBoxList_Cell_OnValueChanged1
    End Sub
    ''' <summary>
    ''' Przetwarza od góry czy wartości pomiędzy separatorami
    ''' </summary>
    ''' <remarks>Funkcja pobira dane od (i zwraca do) siatki.</remarks>
    Protected Friend Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' The selected display texts are joined with no spaces, so {"A", "B"} gives "A;B".
            ' This must match GetEditingControlFormattedValue.
            Return String.Join(";", AktualneZaznaczone_ByDisplajText)
        End Get
        Set(ByVal value As Object)
            ' Empty pieces are dropped before trimming, so a blank piece survives as an empty
            ' string: "A; ;B" gives "A", "", "B".
            Dim _AktualneZaznaczone() As String = value.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

            AktualneZaznaczone_ByDisplajText = _AktualneZaznaczone.Select(Function(s) s.Trim).ToList()
        End Set
    End Property
    Protected Friend Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return String.Join(";", AktualneZaznaczone_ByDisplajText)
    End Function
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

    End Sub
    Protected Friend Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property
    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Return Not dataGridViewWantsInputKey
    End Function
    Private _RowHeight As Integer = -1
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

        ' InStr returns 0 when the text is not found, so header and footer grids never resize
        ' rows.
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode

            ' Rows only grow, up to the editor's MinimumSize.Height. Taller rows are left alone.
            If dataGridViewControl.Rows(rowIndexNum).Height < MinimumSize.Height Then

                ' Under auto-sizing there is no manual height to keep, so _RowHeight stays -1. The
                ' mode comes back later from the header's menu item.
                If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then
                    _RowHeight = -1
                    Try
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try

                Else
                    ' The manual row height is remembered so that CellEndEdit can put it back.
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height

                End If
                dataGridViewControl.Rows(rowIndexNum).Height = MinimumSize.Height

            End If

        End If
    End Sub
    Private Sub dataGridViewControl_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating

    End Sub
    ''' <summary>
    ''' This is bound with Handles, so it runs for every CellEndEdit in the grid, not only for cells
    ''' using this editor. The header is found by the grid name + "JKDGV_Header". Without that
    ''' header no height is restored.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit

        If InStr(sender.Name, "_Header") = 0 AndAlso InStr(sender.Name, "_Footer") = 0 Then

            Try
                Dim h = dataGridViewControl.Controls.Find(dataGridViewControl.Name & "JKDGV_Header", True)
                If h.Length > 0 Then
                    Dim _JKDGV_Header As JKDGV_Class.JKDGV_Header = DirectCast(h(0), JKDGV_Class.JKDGV_Header)
                    With _JKDGV_Header.Header_TSMI_AutomatycznaWysokoscWierszy

                        If .Checked = True Then
                            dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                        Else
                            dataGridViewControl.Rows(Me.rowIndexNum).Height = _RowHeight
                        End If
                    End With
                End If
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try

            ' This reset makes the next edit start with no stored height.
            _RowHeight = -1
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        End If
        Try
            ' The offset ends where it started. Any failure is swallowed so that ending the edit
            ' is not interrupted.
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset + 1
            dataGridViewControl.HorizontalScrollingOffset = dataGridViewControl.HorizontalScrollingOffset - 1

        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

    End Sub
    Protected Friend ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property
    Protected Friend Property EditingControlDataGridView As System.Windows.Forms.DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(value As System.Windows.Forms.DataGridView)
            dataGridViewControl = value
        End Set
    End Property
    Protected Friend Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property
    Private ReadOnly Property EditingPanelCursor As System.Windows.Forms.Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property
    ''' <summary>
    ''' ItemCheck fires before the item's check state changes, so the new selection is read later
    ''' through the formatted value, not here. NotifyCurrentCellDirty makes the grid treat the cell
    ''' as edited.
    ''' </summary>
    Protected Friend Sub JK_DGV_CheckBoxList_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        Me.OnSelectedItemCheck(e)
    End Sub
    Private Sub JK_DGV_CheckBoxList_Cell_EditingControl_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
    End Sub
End Class
