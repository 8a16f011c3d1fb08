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
''' Editing control the grid hosts for JK_DGV_ComboBox_Cell. The cell value is the control's current
''' text, not the selected value.
''' </summary>
Friend Class JK_DGV_ComboBox_Cell_EditingControl
    Inherits FenmeRia.JK_ComboBox
    Implements IDataGridViewEditingControl

#Region "PRIVATE & SHARED F.Y.E.L.D.S JKDGV_Cell_ComboBox.EditingControl "
    Private WithEvents dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
#End Region

#Region "KONSTRUKTOR"

    Public Sub New()
        MyBase.New()
        _InitializeComponent = True
        _RowHeight = -1

        ' Each property is assigned its own current value so that its setter runs once. The
        ' assignments run while _InitializeComponent is True.
        Me.Text_Font = Text_Font 'odpala brak tego propa w pliku Desinger ? albo ? poprostu

        Me.DisplayMember = DisplayMember
        Me.ValueMember = ValueMember
        Me.DataSource = DataSource

        Me.AutoCompleteCustomSource = AutoCompleteCustomSource
        Me.AutoCompleteSource = AutoCompleteSource
        Me.AutoCompleteMode = AutoCompleteMode

        Me.DropDownStyle = DropDownStyle
        Me.DropDownWidth = DropDownWidth
        ' DroppedDown, SelectedIndex and SelectedValue are also reassigned, so the list state the
        ' base control has at construction is kept.
        Me.DroppedDown = DroppedDown
        Me.SelectedIndex = SelectedIndex
        Me.SelectedValue = SelectedValue

        Me.Text_ForeColor = Text_ForeColor
        Me.Text_Typ_Email = Text_Typ_Email
        Me.Czy_Wartosc_Wymagana = Czy_Wartosc_Wymagana
        Me.Czy_ReadOnly = Czy_ReadOnly
        'jeżeli będę chciał tego uzyć to a edytorze, edytor może tylko obrabiać tekst ale jeżeli listowałem do BD to trzeba wtedy jakąś ID??? sory nawet konia z kopytami nie musze tego mówić
        Me.CurrentText = CurrentText

        _InitializeComponent = False

        ' TextChanged is hooked after construction, so the assignments above never mark the cell
        ' dirty. After that, every typed character and every selection marks it.
        AddHandler ComboBox.TextChanged, AddressOf JK_DGV_ComboBox_Cell_OnValueChanged1
    End Sub
#End Region

#Region "IMPLEMENTACJA INTERFEJSU IDataGridViewEditingControl - IDataGridViewEditingControl"
    Protected Friend Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' Returns the text, so both typed values and picked items reach the cell as strings.
        Return CurrentText
    End Function
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl

    End Sub
    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' The control takes a key only when the grid does not want it.
        Return Not dataGridViewWantsInputKey
    End Function
    ''' <summary>
    ''' Grids whose name contains "_Header" or "_Footer" are skipped. Otherwise a row shorter than
    ''' MinimumSize.Height is enlarged until CellEndEdit.
    ''' </summary>
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
            'Możliwe że jest ustawione AutoSize easic zażynio mi cały podgląd (Wysokość wiersza nie zmniejsza się po zmianie TYPU KONTROLKI).
            _AutoSizeRowsMode = dataGridViewControl.AutoSizeRowsMode
            If dataGridViewControl.Rows(rowIndexNum).Height < Me.MinimumSize.Height Then
                'Jezeli COMBOZioM jest większy niż wiersz, zeruj i nie pozwalaj na zwiększenie wysokości wierszy ale do momentu wyjścia z komórki

                '"Automatyczne dostosowa.. Wysokość Wierszy"
                If dataGridViewControl.AutoSizeRowsMode <> DataGridViewAutoSizeRowsMode.None Then

                    ' No height is saved while auto-sizing is on. CellEndEdit restores the layout
                    ' through the header's auto-height option instead.
                    _RowHeight = -1
                    Try
                        ' Auto-sizing is switched off so the manual height below is not
                        ' recalculated. A failure here is passed to oo().
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                Else
                    ' Example: a 22 px row with MinimumSize.Height 30 is raised to 30, and 22 is
                    ' kept in _RowHeight.
                    _RowHeight = dataGridViewControl.Rows(rowIndexNum).Height
                End If
                dataGridViewControl.Rows(rowIndexNum).Height = Me.MinimumSize.Height
            End If
        End If
    End Sub

#End Region

#Region "PRIVATE FUNCTIONS" '
    ''' <summary>
    ''' Marks a JK_DGV_ComboBox_Cell in edit mode. A failed Waliduj() shows "Uzupełnij pole!". Text
    ''' that differs from the committed value shows "Zapisz dane!". Otherwise the error is cleared.
    ''' </summary>
    Private Sub dataGridViewControl_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating
        'W zdarzeniu CellValidating oraz ValueChanged właściwość EditedFormattedValue przechowuje wartość kontrolki, a nie komórki, Nie wymaga przeformatowania, W zdarzeniu CellEndEdit właściwość EditedFormattedValue jest pustym ciągiem,
        'Me.dataGridViewControl.IsCurrentRowDirty() - W zdarzeniu CellEndEdit wartość właściwości IsCurrentRowDirty jest jeszcze True
        If (dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).IsInEditMode = True) Then
            If InStr(dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(dataGridViewControl.Name, "_Footer") = 0 Then
                'Jeżeli nie Header Lub Footer

                If TypeOf dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex) Is JK_DGV_ComboBox_Cell Then
                    'Jeżeli Combo

                    If dataGridViewControl.IsCurrentCellDirty Or (Me.Czy_Wartosc_Wymagana And dataGridViewControl.IsCurrentCellInEditMode) Then

                        'metody w Waliduj() dodają do komórki dataGridViewControl...rows(i).cells(j).errortext = "xcxcxcxcxcxc"
                        If Waliduj() = False Then
                            dataGridViewControl.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Uzupełnij pole!"
                        Else
                            ' Case and outer spaces are ignored, so " abc" and "ABC" clear the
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
    ''' Undoes the row layout change from PrepareEditingControlForEdit, then redraws.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit
        If InStr(sender.Name, "_Header") = 0 AndAlso InStr(sender.Name, "_Footer") = 0 Then
            'Jeżeli skończę pisać to ustawiam

            Try
                ' The header is looked up by the name grid name + "JKDGV_Header" in nested
                ' controls, and the first match is used. Without a match the row stays enlarged.
                Dim con1 = dataGridViewControl.Controls.Find(dataGridViewControl.Name & "JKDGV_Header", True)

                If con1.Length > 0 Then
                    Dim aaa As JKDGV_Class.JKDGV_Header
                    aaa = con1(0)

                    '"Auto Dopasuj wysokość wierszy"
                    If aaa.Header_TSMI_AutomatycznaWysokoscWierszy.Checked = True Then
                        ' Re-enabling auto-sizing recalculates all displayed rows, including the
                        ' enlarged one.
                        dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                    Else
                        dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
                    End If
                End If
            Catch ex As Exception
                _Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, _Tlo.Czerwony, _Ikona.ICO_Uwaga)
            End Try
            ' Clears the saved height so it cannot carry over into the next edit.
            _RowHeight = -1

            'nie wiem czy to do czegoś służy ale nie normalny to przypisuję.
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None


            'JEŻELI SIĘ Z COMBO PRZECHODZI NA INNĄ KOLUMNĘ TO RYSUJE Z PRZESUNIĘCIEM COMBOBOXA WIĘC MUSZĘ GO CCHWILOWO SCROLLNĄĆ.
        End If
        ' Runs for every grid, including header and footer. The one-pixel scroll and back forces a
        ' horizontal redraw, and a failure is passed to oo().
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
            Return CurrentText
        End Get
        Set(ByVal value As Object)
            ' The value is taken as the text. Only the text is stored here, without any list
            ' index.
            CurrentText = value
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
    ''' The grid keeps the control's position and size while the text changes.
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
    ''' Marks the cell dirty on each text change, so the grid commits on leave. The grid must
    ''' already be assigned through EditingControlDataGridView.
    ''' </summary>
    Protected Friend Sub JK_DGV_ComboBox_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As EventArgs)
        valueIsChanged = True
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        OnSelectedItemChanged(e)
    End Sub

    Private Sub JK_DGV_ComboBox_Cell_EditingControl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress

    End Sub

    '"IsCurrentCellDirty()"
    'Podnosi zdarzenie (ValueChanged) EditingControlValueChanged. Podnosząc to zdarzenie, formant informuje o tym, że jego wartość została zmieniona. Program DataGridView reaguje na edytowany formant poprzez ustawienie właściwości tego programu IsCurrentCellDirty wartości true. 
    'Właściwość IsCurrentCellDirty Właściwość pobiera wartość wskazującą, czy wartość bieżącej komórki została zmieniona, ale nie zatwierdzona. 
    'Uwaga: Ustawienie właściwości IsCurrentCellDirty na true w celu wymuszenia zatwierdzania edytowanej wartości nie wyzwala zdarzenia CellValueChanged. W celu wyzwolenia zdarzenia lub obliczenia wszelkich innych działań opartych na nowej wartości, użyj metody CommitEdit z wartościami parametru ustawionymi tak, aby zatwierdzić zmianę bieżącej komórki. 
    'Ta właściwość wskazuje, czy nowa wartości została wpisana — nawet wtedy, gdy wartość bieżącej komórki została przywrócona do oryginalnej.
End Class
