''' <summary>
''' Lista rozwijana z kontrolą poprawności: pole może być wymagane (Czy_Wartosc_Wymagana) albo
''' przyjmować adres e-mail (Text_Typ_Email). Waliduj sprawdza bieżący tekst i pokazuje przy liście
''' znak ostrzeżenia, gdy wartość nie przechodzi.
''' </summary>
Public Class JK_ComboBox
    Public Event ValueChanged(ByVal e As EventArgs)
    Public Event SelectedItemChanged(ByVal e As EventArgs)
    Public Sub OnSelectedItemChanged(ByVal e As EventArgs)
        RaiseEvent SelectedItemChanged(e)
    End Sub
    Public Property Czy_ReadOnly As Boolean
        Set(value As Boolean)
            _Czy_ReadOnly = value
            ComboBox.Enabled = Not value
        End Set
        Get
            Return _Czy_ReadOnly
        End Get
    End Property
    Private _Czy_ReadOnly As Boolean = False
    Public Property Czy_Wartosc_Wymagana As Boolean
        Set(value As Boolean)
            _Czy_Wartosc_Wymagana = value
            If Not _InitializeComponent Then Waliduj()
        End Set
        Get
            Return _Czy_Wartosc_Wymagana
        End Get
    End Property
    Private _Czy_Wartosc_Wymagana As Boolean = False
    Public Property Text_Typ_Email As Boolean
        Set(value As Boolean)
            _Text_Typ_Email = value
            If Not _InitializeComponent Then Waliduj()
        End Set
        Get
            Return _Text_Typ_Email
        End Get
    End Property
    Private _Text_Typ_Email As Boolean = False
    Public Property DisplayMember As String
        Set(value As String)
            _DisplayMember = value
            ComboBox.DisplayMember = value
        End Set
        Get
            Return _DisplayMember
        End Get
    End Property
    Private _DisplayMember As String
    Public Property ValueMember As String
        Set(value As String)
            _ValueMember = value
            ComboBox.ValueMember = value
        End Set
        Get
            Return _ValueMember
        End Get
    End Property
    Private _ValueMember As String
    Public Property DataSource As Object
        Set(value As Object)
            _DataSource = value
            ComboBox.DataSource = value
        End Set
        Get
            Return _DataSource
        End Get
    End Property
    Private _DataSource As Object
    Public Property AutoCompleteCustomSource As AutoCompleteStringCollection
        Set(value As AutoCompleteStringCollection)
            ' Nothing leaves the list's own (empty) collection in place.
            If value IsNot Nothing Then ComboBox.AutoCompleteCustomSource = value
        End Set
        Get
            Return ComboBox.AutoCompleteCustomSource
        End Get
    End Property
    Public Property AutoCompleteSource As AutoCompleteSource
        Set(value As AutoCompleteSource)
            ComboBox.AutoCompleteSource = value
        End Set
        Get
            Return ComboBox.AutoCompleteSource
        End Get
    End Property
    Public Property AutoCompleteMode As AutoCompleteMode
        Set(value As AutoCompleteMode)
            ComboBox.AutoCompleteMode = value
        End Set
        Get
            Return ComboBox.AutoCompleteMode
        End Get
    End Property
    Public Property DropDownStyle As ComboBoxStyle
        Set(value As ComboBoxStyle)
            ComboBox.DropDownStyle = value
        End Set
        Get
            Return ComboBox.DropDownStyle
        End Get
    End Property
    Public Property DropDownWidth As Integer
        Set(value As Integer)
            ' Zero or negative widths are clamped to 1, e.g. -5 becomes 1.
            If value <= 0 Then value = 1
            ComboBox.DropDownWidth = value
        End Set
        Get
            Return ComboBox.DropDownWidth
        End Get
    End Property
    Public Property DroppedDown As Boolean
        Set(value As Boolean)
            ' Opening a list that is not on screen yet is skipped.
            If ComboBox.IsHandleCreated AndAlso ComboBox.DroppedDown <> value Then ComboBox.DroppedDown = value
        End Set
        Get
            Return ComboBox.IsHandleCreated AndAlso ComboBox.DroppedDown
        End Get
    End Property
    Public Property SelectedIndex As Integer
        Set(value As Integer)
            ' An index outside the items means no selection.
            If value < -1 OrElse value >= ComboBox.Items.Count Then value = -1
            ComboBox.SelectedIndex = value
        End Set
        Get
            Return ComboBox.SelectedIndex
        End Get
    End Property
    Public Property SelectedValue As Object
        Set(value As Object)
            ' Selecting by value needs a bound list with a ValueMember.
            If ComboBox.DataSource Is Nothing OrElse String.IsNullOrEmpty(ComboBox.ValueMember) Then Return
            If value Is Nothing Then
                ComboBox.SelectedIndex = -1
            Else
                ComboBox.SelectedValue = value
            End If
        End Set
        Get
            Return ComboBox.SelectedValue
        End Get
    End Property
    ''' <summary>
    ''' Tekst widoczny w liście; dla listy DropDownList ustawienie tekstu wybiera pasującą pozycję.
    ''' </summary>
    Public Property CurrentText As String
        Set(value As String)
            If IsNothing(value) Then value = ""
            ComboBox.Text = value
            If Not _InitializeComponent Then Waliduj()
        End Set
        Get
            Return ComboBox.Text
        End Get
    End Property
    Public Property Text_ForeColor As System.Drawing.Color
        Set(value As System.Drawing.Color)
            _Text_ForeColor = value
            ComboBox.ForeColor = value
        End Set
        Get
            Return _Text_ForeColor
        End Get
    End Property
    Private _Text_ForeColor As System.Drawing.Color
    Public Property Text_Font As System.Drawing.Font
        Set(value As System.Drawing.Font)
            _Text_Font = value
            ComboBox.Font = value
        End Set
        Get
            Return _Text_Font
        End Get
    End Property
    Private _Text_Font As System.Drawing.Font
    ''' <summary>
    ''' True, gdy bieżący tekst przechodzi reguły: pole wymagane nie może być puste (po Trim), a
    ''' niepusty tekst pola e-mail musi być poprawnym adresem. Wynik pokazuje znak ostrzeżenia.
    ''' </summary>
    Public Function Waliduj() As Boolean
        Dim pTekst As String = ComboBox.Text.Trim
        Dim pOK As Boolean
        If pTekst = "" Then
            pOK = Not _Czy_Wartosc_Wymagana
        ElseIf _Text_Typ_Email Then
            pOK = JK_Poczta_Sprawdz_eMail(pTekst, False)
        Else
            pOK = True
        End If
        PictureBox_Walidacja.Visible = Not pOK
        Return pOK
    End Function
    Private Sub ComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox.SelectedIndexChanged
        If _InitializeComponent Then Exit Sub
        RaiseEvent SelectedItemChanged(e)
        RaiseEvent ValueChanged(e)
    End Sub
    Private Sub ComboBox_Validated(sender As Object, e As EventArgs) Handles ComboBox.Validated
        Waliduj()
    End Sub
    Sub New()
        MyBase.New()
        _InitializeComponent = True
        InitializeComponent()
        JK_Funkcje_Graficzne.JK_Dodaj_Handler_Kolorowanie_ComboBox(ComboBox)
        _InitializeComponent = False
    End Sub
    ''' <summary>
    ''' True while the control (or a derived editing control) is being built; validation waits.
    ''' </summary>
    Protected _InitializeComponent As Boolean
End Class
