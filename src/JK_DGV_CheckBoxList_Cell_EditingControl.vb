Imports System.ComponentModel

''' <summary>
''' Editing control for a multi-select checklist cell. The cell value is the checked display texts
''' joined by ";".
''' </summary>
Friend Class JK_DGV_CheckBoxList_Cell_EditingControl
    Inherits JK_CheckBoxList
    Implements IDataGridViewEditingControl

    Public Sub New()
        _InitializeComponent = True
        ' -1 means no row height has been saved, as in the combo box editor.
        _RowHeight = -1

        ' ---------------------------------------------------------------
        ' Sluzy do wyzwalania zdarzen DataGridView
        Me.Czy_ReadOnly = Me.Czy_ReadOnly
        Me.DisplayMember = Me.DisplayMember
        Me.ValueMember = Me.ValueMember
        Me.DataSource = Me.DataSource

        ' Te 4 to POTRZEBNE
        Me.DropDownWidth = Me.DropDownWidth
        ' The flag stays True while the checked-item lists are assigned their own values. The
        ' ItemCheck handler is attached only afterwards.
        Me.AktualneZaznaczone_ByDisplajText = Me.AktualneZaznaczone_ByDisplajText
        Me.AktualneZaznaczone_ByIndex = Me.AktualneZaznaczone_ByIndex

        Me.Text_ForeColor = Me.Text_ForeColor

        Me.Text_Font = Me.Text_Font
        _InitializeComponent = False

        ' CheckedListBox raises ItemCheck before the item's check state changes. The cell is
        ' marked dirty at that moment.
        AddHandler Me.CheckedListBox.ItemCheck, AddressOf Me.JK_DGV_CheckBoxList_Cell_OnValueChanged1

    End Sub

    Private WithEvents dataGridViewControl As DataGridView

    Protected Friend Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Checked texts "A", "B" give "A;B". A display text containing ";" will not split back
            ' into the same items.
            Return String.Join(";", AktualneZaznaczone_ByDisplajText)
        End Get
        Set(ByVal value As Object)
            ' Empty entries are dropped before trimming. "A;;B" gives A, B, but "A; ;B" gives A,
            ' "", B. Duplicates are kept.
            Dim t As String() = value.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)

            AktualneZaznaczone_ByDisplajText = t.Select(Function(s) s.Trim()).ToList()


        End Set
    End Property

    Protected Friend Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return String.Join(";", AktualneZaznaczone_ByDisplajText)
    End Function
 
    ''' <summary>
    ''' The cell style is not applied. Font and colour come from the control's own properties.
    ''' </summary>
    Protected Friend Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Ta metoda nic nie robi, bo po co niby ma nic robic
        ' Czcionka listy, to mozna ustawic lub wziac stad
    End Sub

    Private rowIndexNum As Integer
    Protected Friend Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal value As Integer)
            Me.rowIndexNum = value
        End Set
    End Property

    Protected Friend Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Return Not dataGridViewWantsInputKey
    End Function

    Private _RowHeight As Integer
    Private _AutoSizeRowsMode As DataGridViewAutoSizeRowsMode
    ''' <summary>
    ''' Same row enlargement as the combo box editor. Rows shorter than MinimumSize grow to it, and
    ''' the old height is saved only when the grid was not auto-sizing.
    ''' </summary>
    Protected Friend Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        If InStr(Me.dataGridViewControl.Name, "_Header") = 0 AndAlso InStr(Me.dataGridViewControl.Name, "_Footer") = 0 Then

            _AutoSizeRowsMode = Me.dataGridViewControl.AutoSizeRowsMode
            If Me.dataGridViewControl.Rows.Item(rowIndexNum).Height < Me.MinimumSize.Height Then

                If Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None Then
                    _RowHeight = Me.dataGridViewControl.Rows(rowIndexNum).Height
                Else
                    ' Reset do ustawien
                    _RowHeight = -1

                    ' Na wszelki wypadek jest w Try, bo jesli nic nie ustawiono to moze zglosic bledy
                    Try
                        Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    Catch ex As Exception
                        Module_JK_Funkcje.oo()
                    End Try
                End If
                Me.dataGridViewControl.Rows(rowIndexNum).Height = Me.MinimumSize.Height
            End If
        End If
    End Sub

    ' ------------------------------------------------------------------------------------------
    ' Zabezpieczenie wymuszające wpisanie takiej samej wartosci z listy po zmianie wartosci
    Private Sub dataGridViewControl_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dataGridViewControl.CellValidating

        ' Kontrolka nie ma zadnj wartosci znakowej, ktora mozna by bylo do jakiejkolwiek ogaczyc 
        ' AktualneZaznaczone mamy inna, ktora zawiera katalogi tj ścieżki i nie może być porodzielna 
        ' stala ta ktora jest zapisywana automatycznie np jest wartoscia domyslna

    End Sub

    Protected Friend ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' This puts back auto-sizing or the saved height, then clears the saved state either way. The
    ''' +1/-1 scroll nudge redraws the grid without moving it.
    ''' </summary>
    Private Sub dataGridViewControl_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dataGridViewControl.CellEndEdit


        ' --------------------------------------------------------
        ' Macanie listy rozwijalnej czasami "pozostawia duch" co znacznie psuje
        ' estetyke, Sprawdzałem czy jest to przez Items czy Size samej listy
        ' Stwierdziłem, że jest to przez rozmiar tekstu wpisanego, tj gdy tekst
        ' jest dłuzszy od szerokosci komórki następuje takie zdarzenie
        ' Jedyny sposob to odswieżyc całość po zakończniu zdarzenia CellEndEdit 
        ' --------------------------------------------------------

        ' Poniewaz uzyc moge dodania do procedury SQL Columns Footer na kontrolkach, aby pokazać
        ' sume zaznaczonych lub wszystkich o danej wartosci, to przy ponownym wyliczeniu powyższe
        ' się posypie

        ' W ogóle nie sprawdzam czy sa komorki typu JK_DGV_..._Cell bo 
        ' zamiania warunek ponizej jest w stosunku do kolumn tudziej komorek
        If InStr(CStr(sender.Name), "_Header") = 0 AndAlso InStr(CStr(sender.Name), "_Footer") = 0 Then

            Try

                ' Przywroc Automatyczne dopasowania ustawione w Menu
                ' Musze przejmowal te ustawienia z Menu, bo w opcjach nie sa zapisane

                Dim con1() As Object = dataGridViewControl.Controls.Find(Me.dataGridViewControl.Name & "JKDGV_Header", True)

                If con1.Length > 0 Then

                    Dim P As JKDGV_Class.JKDGV_Header = CType(con1(0), JKDGV_Class.JKDGV_Header)


                    Dim MenuItemPH As ToolStripMenuItem
                    MenuItemPH = P.Header_TSMI_AutomatycznaWysokoscWierszy
                    If MenuItemPH.Checked Then
                        Me.dataGridViewControl.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                    Else
                        Me.dataGridViewControl.Rows(rowIndexNum).Height = _RowHeight
                    End If

                End If

            Catch ex As Exception
                JK_Module1._Bledy_Obsluga_Komunikatow_Catch("#CBłąd (dataGridViewControl_CellEndEdit): ", ex, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
            End Try
            _RowHeight = -1
            _AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        End If

        ' --------------------------------------------------------
        ' Kolejny sprytny numer, aby odswiezyc widok
        ' Inaczej przy czasem nieuzywaniu myszy przewijania wskazywaczem na scrollu 
        ' jest cos takiego. tzn jest jakby pusta linia na scrollu u dolu priciem przermieszczana
        ' A gdy uzyac kólka do scrolowania to znika
        ' --------------------------------------------------------
        Try
            Me.dataGridViewControl.HorizontalScrollingOffset = Me.dataGridViewControl.HorizontalScrollingOffset + 1
            Me.dataGridViewControl.HorizontalScrollingOffset = Me.dataGridViewControl.HorizontalScrollingOffset - 1
        Catch ex As Exception
            Module_JK_Funkcje.oo()
        End Try

    End Sub

    Protected Friend Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            Me.dataGridViewControl = value
        End Set
    End Property

    Private valueIsChanged As Boolean = False
    Protected Friend Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    Private ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.Default
        End Get
    End Property

    Protected Friend Sub JK_DGV_CheckBoxList_Cell_OnValueChanged1(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Notify the DataGridView 
        ' that the contents of the cell
        ' have changed.

        Me.valueIsChanged = True
        ' This marks the cell dirty on every check or uncheck so the grid commits the joined text
        ' when the edit ends.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)

        Me.OnSelectedItemCheck(e)
    End Sub

    Private Sub JK_DGV_CheckBoxList_Cell_EditingControl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub

End Class
