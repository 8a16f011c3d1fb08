#Region "IMPORTY"
Imports System.ComponentModel '-właściwość ToolboxItem

Imports System.Data.SqlClient

Imports System.Drawing.Color
Imports System.Environment
Imports System.Net.Mail
Imports ADODB
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Ionic.Zip

Imports FenmeRia.Module1
Imports FenmeRia.Module_JK_Funkcje
Imports FenmeRia.JKDGV_Class

Imports FenmeRia.JK_SQL_Class
Imports FenmeRia.JK_Funkcje_Graficzne
#End Region

''' <summary>
''' Editing control the grid hosts for JK_DGV_CheckBoxList_Cell. Its value is the display texts of
''' the checked items joined with ";", for example "A;B;C".
''' </summary>
Friend Class JK_DGV_CheckBoxList_Cell_EditingControl
    Inherits FenmeRia.JK_CheckBoxList
    Implements IDataGridViewEditingControl

#Region "PRIVATE FIELDS JKDGV_Cell i dataGridViewControl"
    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
#End Region

#Region "KONSTRUKTOR"
    Public Sub New()
        MyBase.New()
        _InitializeComponent = True
        _RowHeight = -1

        ' Each property is assigned its own current value so that its setter runs once. The
        ' assignments are bracketed by _InitializeComponent = True and False.
        Me.Czy_ReadOnly = Czy_ReadOnly
        Me.DisplayMember = DisplayMember
        Me.ValueMember = ValueMember
        Me.DataSource = DataSource
        Me.DropDownWidth = DropDownWidth
        Me.AktualneZaznaczone_ByDisplajText = AktualneZaznaczone_ByDisplajText
        Me.AktualneZaznaczone_ByIndex = AktualneZaznaczone_ByIndex
        Me.Text_ForeColor = Text_ForeColor
        Me.Text_Font = Text_Font

        _InitializeComponent = False

        ' The ItemCheck handler is attached only after the assignments above, so checks made while
        ' constructing never mark the cell dirty.
        AddHandler CheckedListBox.ItemCheck, AddressOf JK_DGV_CheckBoxList_Cell_OnValueChanged1
    End Sub
#End Region

#Region "IMPLEMENTACJA INTERFEJSU IDataGridViewEditingControl - IDataGridViewEditingControl"
    Protected Friend Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Joined with ";" and no spaces. Items checked as "A" and "B" give "A;B".
        Return String.Join(";", Me.AktualneZaznaczone_ByDisplajText)
    End Function
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

    End Sub
    ''' <summary>
    ''' The control takes a key only when the grid does not want it, so navigation keys the grid
    ''' claims stay with the grid.
    ''' </summary>
    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Return Not dataGridViewWantsInputKey
    End Function
    ''' <summary>
    ''' Grids whose name contains "_Header" or "_Footer" keep their row height. In other grids a row
    ''' shorter than the control's MinimumSize height is enlarged for the length of the edit.
    ''' </summary>
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
            'Możliwe że jest ustawione AutoSize easic zażynio mi cały podgląd (Wysokość wiersza nie zmniejsza się po zmianie TYPU KONTROLKI).
            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode

            ' Example: a 22 px row with MinimumSize.Height 120 is set to 120, and 22 is kept in
            ' _RowHeight for CellEndEdit.
            If dataGridViewControl.Rows(rowIndexNum).Height < Me.MinimumSize.Height Then
                If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then

                    ' With auto-sizing on, no height is saved. CellEndEdit later turns auto-sizing
                    ' back on through the header menu instead.
                    _RowHeight = -1
                    Try
                        ' Auto-sizing is switched off so the manual height set below is not
                        ' recalculated. A failure here is passed to oo() and the row is still
                        ' enlarged.
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                Else
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height
                End If
                dataGridViewControl.Rows(rowIndexNum).Height = Me.MinimumSize.Height
            End If
        End If
    End Sub
#End Region

#Region "PRIVATE FUNCTIONS"
    ''' <summary>
    ''' Sets the cell's error icon only for a JK_DGV_CheckBoxList_Cell in edit mode, on a grid that
    ''' is neither header nor footer. It runs when the cell is dirty, or when a value is required.
    ''' </summary>
    Private Sub dataGridViewControl_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating
        'W zdarzeniu CellValidating oraz ValueChanged właściwość EditedFormattedValue przechowuje wartość kontrolki, a nie komórki, Nie wymaga przeformatowania, W zdarzeniu CellEndEdit właściwość EditedFormattedValue jest pustym ciągiem,

        'Me.dataGridViewControl.IsCurrentRowDirty() - W zdarzeniu CellEndEdit wartość właściwości IsCurrentRowDirty jest jeszcze True

        If dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode = True Then
            If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
                'Jeżeli nie Header Lub Footer
                If TypeOf dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_CheckBoxList_Cell Then
                    'Jeżeli CheckBoxList

                    If dataGridViewControl.IsCurrentCellDirty Or (Me.Czy_Wartosc_Wymagana And dataGridViewControl.IsCurrentCellInEditMode) Then
                        'metody w Waliduj() dodają do komórki dataGridViewControl...rows(i).cells(j).errortext = "xcxcxcxcxcxc"

                        If Waliduj() = False Then
                            ' A failed Waliduj() takes precedence over the unsaved-data marker.
                            dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Uzupełnij pole!"
                        Else
                            ' The committed and edited texts are compared without case or
                            ' surrounding spaces. "a;b " and "A;B" count as equal and clear the
                            ' error.
                            If dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue.ToString.Trim.ToUpper <> dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue.ToString.Trim.ToUpper Then
                                dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Zapisz dane!"
                            Else
                                dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = String.Empty
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the row layout changed in PrepareEditingControlForEdit, then redraws.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit
        If InStr(sender.Name, "_Header") = 0 AndAlso InStr(sender.Name, "_Footer") = 0 Then
            Try
                ' The header control is found by the name grid name + "JKDGV_Header", searching
                ' nested controls, and the first match is used. With no match the row height is
                ' left as enlarged.
                Dim con1 = dataGridViewControl.Controls.Find(dataGridViewControl.Name & "JKDGV_Header", True)

                If con1.Length > 0 Then
                    Dim aaa As JKDGV_Class.JKDGV_Header
                    aaa = con1(0)

                    '"Auto Dopasuj wysokość wierszy"
                    If aaa.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True Then
                        ' Turning auto-sizing back on recalculates every displayed row, including
                        ' the enlarged one.
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                    Else
                        dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
                    End If
                End If
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
            End Try
            ' Clears the saved height so the next edit starts with no saved value.
            _RowHeight = -1

            'nie wiem czy to do czegoś służy ale nie normalny to przypisuje.
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None


            'JEŻELI SIĘ Z COMBO PRZECHODZI NA INNĄ KOLUMNĘ TO RYSUJE Z PRZESUNIĘCIEM COMBOBOXA WIĘC MUSZĘ GO CCHWILOWO SCROLLNĄĆ.
        End If
        ' Runs for header and footer grids too. The one-pixel scroll and back forces a horizontal
        ' redraw, and a failure is passed to oo().
        Try
            dataGridViewControl.HorizontalScrollingOffset += 1
            dataGridViewControl.HorizontalScrollingOffset -= 1
        Catch ex As Exception

            Module_JK_Funkcje.oo()
        End Try
    End Sub
#End Region

#Region "IMPLEMENTACJA WŁAŚCIWOŚCI WYMAGANYCH DLA INTERFEJSU IDataGridViewEditingControl"
    Protected Friend Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return String.Join(";", Me.AktualneZaznaczone_ByDisplajText)
        End Get
        Set(ByVal value As Object)
            'Ma rzeźbić jako string.
            Dim t As String()
            ' Entries are split on ";", empty ones are dropped and each is trimmed. "A; B;;C"
            ' gives A, B, C, which the getter returns as "A;B;C".
            t = value.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Me.AktualneZaznaczone_ByDisplajText = t.Select(Function(s) s.Trim()).ToList()
        End Set
    End Property
    Protected Friend Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property
    ''' <summary>
    ''' The grid does not move or resize the control when the value changes. Row height is handled
    ''' only in Prepare and EndEdit.
    ''' </summary>
    Protected Friend ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property
    Protected Friend Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set
    End Property
    Protected Friend Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set
    End Property
    Private ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Each check marks the cell dirty, so the grid commits the value when the cell is left. The
    ''' grid must already be assigned through EditingControlDataGridView.
    ''' </summary>
    Protected Friend Sub JK_DGV_CheckBoxList_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        OnSelectedItemCheck(e)
    End Sub

    Private Sub JK_DGV_CheckBoxList_Cell_EditingControl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    '"IsCurrentCellDirty()"
    'Podnosi zdarzenie (ValueChanged) EditingControlValueChanged. Podnosząc to zdarzenie, formant informuje o tym, że jego wartość została zmieniona. Program DataGridView reaguje na edytowany formant poprzez ustawienie właściwości tego programu IsCurrentCellDirty wartości true. 
    'Właściwość IsCurrentCellDirty Właściwość pobiera wartość wskazującą, czy wartość bieżącej komórki została zmieniona, ale nie zatwierdzona. 
    'Uwaga: Ustawienie właściwości IsCurrentCellDirty na true w celu wymuszenia zatwierdzania edytowanej wartości nie wyzwala zdarzenia CellValueChanged. W celu wyzwolenia zdarzenia lub obliczenia wszelkich innych działań opartych na nowej wartości, użyj metody CommitEdit z wartościami parametru ustawionymi tak, aby zatwierdzić zmianę bieżącej komórki. 
    'Ta właściwość wskazuje, czy nowa wartości została wpisana — nawet wtedy, gdy wartość bieżącej komórki została przywrócona do oryginalnej.
End Class
