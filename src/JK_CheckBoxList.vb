''' <summary>
''' Wraps a CheckedListBox in a user control and exposes its binding, font, colour and width
''' settings. Each setter keeps a backing copy and pushes the value into the inner list. Checked
''' items can be set by display text or by index. Both selection lists are rebuilt from the real
''' check states only when the list loses focus. Item checks are re-raised as SelectedItemCheck and
''' ValueChanged, and loss of focus is re-raised as LostFocus_CheckBoxList.
''' </summary>
Public Class JK_CheckBoxList
    Public Event ValueChanged(ByVal e As EventArgs) '<-- Dla user control jest inaczej niż dla developerów! Nie muszę konczyć budowy takiego kontrolera, dziadwy zbuduje mi ten kod!
    Public Event SelectedItemCheck(ByVal e As EventArgs) '<-- Dla user control jest inaczej niż dla developerów! Nie muszę konczyć budowy takiego kontrolera, dziadwy zbuduje mi ten kod!
    Public Event LostFocus_CheckBoxList(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Lets outside code raise SelectedItemCheck without a real item check taking place.
    ''' </summary>
    Public Sub OnSelectedItemCheck(ByVal e As EventArgs)
        RaiseEvent SelectedItemCheck(e)
    End Sub
    Public Property Czy_ReadOnly As Boolean
        Set(value As Boolean)
            _Czy_ReadOnly = value
            ' Read-only is done by disabling the whole control, so the user cannot focus or check
            ' anything while it is True.
            Me.Enabled = Not value
        End Set
        Get
            Return _Czy_ReadOnly
        End Get
    End Property
    Private _Czy_ReadOnly As Boolean = False
    Public Property DisplayMember As String
        Set(value As String)
            _DisplayMember = value
            CheckedListBox.DisplayMember = value
        End Set
        Get
            Return _DisplayMember
        End Get
    End Property
    Private _DisplayMember As String
    Public Property ValueMember As String
        Set(value As String)
            _ValueMember = value
            CheckedListBox.ValueMember = value
        End Set
        Get
            Return _ValueMember
        End Get
    End Property
    Private _ValueMember As String
    Public Property DataSource As Object
        Set(value As Object)
            _DataSource = value
            CheckedListBox.DataSource = value
        End Set
        Get
            Return _DataSource
        End Get
    End Property
    Private _DataSource As Object
    Public Property DropDownWidth As Integer
        Set(value As Integer)
            ' Zero or negative widths are clamped to 1 before being applied to the control's
            ' Width.
            If value <= 0 Then value = 1
            _DropDownWidth = value
            Me.Width = value
        End Set
        Get
            Return _DropDownWidth
        End Get
    End Property
    Private _DropDownWidth As Integer
    Public Property AktualneZaznaczone_ByDisplajText As List(Of String)
        Set(value As List(Of String))
            _AktualneZaznaczone_ByDisplajText = value
            ' An item is checked only when its display text is in the list, so a Nothing list
            ' unchecks every item. Each SetItemChecked call goes through the ItemCheck handler, so
            ' the control's events can fire during this loop.
            For i = 0 To CheckedListBox.Items.Count - 1
                CheckedListBox.SetItemChecked(i, _AktualneZaznaczone_ByDisplajText IsNot Nothing AndAlso _AktualneZaznaczone_ByDisplajText.Contains(CheckedListBox.GetItemText(CheckedListBox.Items(i))))
            Next
        End Set
        Get
            Return _AktualneZaznaczone_ByDisplajText
        End Get
    End Property
    Private _AktualneZaznaczone_ByDisplajText As List(Of String)
    Public Property AktualneZaznaczone_ByIndex As List(Of Integer)
        '_AktualneZaznaczone_ByDisplajText Ustawi się sam na zmianę
        Set(value As List(Of Integer))
            _AktualneZaznaczone_ByIndex = value
            ' Only indexes 0 to Count-1 are visited, so out-of-range entries are ignored. For
            ' example, {0, 5} with three items checks item 0 and unchecks items 1 and 2.
            For i = 0 To CheckedListBox.Items.Count - 1
                CheckedListBox.SetItemChecked(i, _AktualneZaznaczone_ByIndex.Contains(i))
            Next
        End Set
        Get
            Return _AktualneZaznaczone_ByIndex
        End Get
    End Property
    Private _AktualneZaznaczone_ByIndex As List(Of Integer)
    Public Property Text_ForeColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            _Text_ForeColor = value
            CheckedListBox.ForeColor = value
        End Set
        Get
            Return _Text_ForeColor
        End Get
    End Property
    Private _Text_ForeColor As System.Drawing.Color
    Public Property Text_Font As System.Drawing.Font
        Set(value As System.Drawing.Font)
            _Text_Font = value
            CheckedListBox.Font = value
        End Set
        Get
            Return _Text_Font
        End Get
    End Property
    Private _Text_Font As System.Drawing.Font
    ''' <summary>
    ''' ItemCheck fires before the new state is stored. Handlers reading GetItemChecked here see the
    ''' old state, while e (an ItemCheckEventArgs) carries NewValue.
    ''' </summary>
    Private Sub CheckedListBox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox.ItemCheck
        RaiseEvent SelectedItemCheck(e)
        RaiseEvent ValueChanged(e)
    End Sub
    Sub New()
        MyBase.New()
        _InitializeComponent = True
        InitializeComponent()
        JK_Funkcje_Graficzne.JK_Dodaj_Handler_Kolorowanie_ComboBox(CheckedListBox)
        _InitializeComponent = False
    End Sub
    Private Sub CheckedListBox_LostFocus(sender As Object, e As EventArgs) Handles CheckedListBox.LostFocus
        ' Both lists are replaced with fresh ones built from the current checks. For example,
        ' items A, B and C with A and C checked give {0, 2} and {"A", "C"}. The setters do not
        ' sync the two lists with each other; only this rebuild does.
        _AktualneZaznaczone_ByDisplajText = New List(Of String)
        _AktualneZaznaczone_ByIndex = New List(Of Integer)
        For i = 0 To CheckedListBox.Items.Count - 1
            If CheckedListBox.GetItemChecked(i) Then
                _AktualneZaznaczone_ByIndex.Add(i)
                _AktualneZaznaczone_ByDisplajText.Add(CheckedListBox.GetItemText(CheckedListBox.Items(i)))
            End If
        Next
        RaiseEvent LostFocus_CheckBoxList(Me, e)
    End Sub
    ''' <summary>
    ''' True only while the constructor runs InitializeComponent and the handler setup, and False
    ''' afterwards.
    ''' </summary>
    Protected _InitializeComponent As Boolean
End Class
