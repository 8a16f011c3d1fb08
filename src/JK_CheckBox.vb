''' <summary>
''' Pole wyboru z etykietą. Tekst etykiety, jej wyrównanie i strona, po której stoi pole, ustawia się
''' właściwościami; w trybie edycji (EditMode) kliknięcie zmienia stan, poza nim kontrolka tylko pokazuje
''' wartość. Zmiana stanu zgłasza ValueChanged.
''' </summary>
Public Class JK_CheckBox
    Public Enum CheckBox_Align_Enum
        Left = 0
        Right = 1
    End Enum

    Public Event ValueChanged(ByVal e As EventArgs)
    Public Event OnValueChanged(ByVal e As EventArgs)
    Public Sub OnValueChanged11(ByVal e As EventArgs)
        RaiseEvent OnValueChanged(e)
    End Sub

    Public Property Label_Text As String
        Get
            Return Label1.Text
        End Get
        Set(value As String)
            Label1.Text = value
        End Set
    End Property

    Public Property Label_Text_Align As ContentAlignment
        Get
            Return Label1.TextAlign
        End Get
        Set(value As ContentAlignment)
            ' 0 (a never-set field of the cell) is not a ContentAlignment value, so it falls back to MiddleLeft.
            If value = 0 Then value = ContentAlignment.MiddleLeft
            Label1.TextAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Nazwa kolumny DataTable, z której komórka bierze tekst etykiety; kontrolka tylko ją przechowuje.
    ''' </summary>
    Public Property Label_Text_DataPropertyName As String = ""

    Private _CheckBox_Align As CheckBox_Align_Enum = CheckBox_Align_Enum.Left
    Public Property CheckBox_Align As CheckBox_Align_Enum
        Get
            Return _CheckBox_Align
        End Get
        Set(value As CheckBox_Align_Enum)
            _CheckBox_Align = value
            CheckBox1.Dock = IIf(value = CheckBox_Align_Enum.Right, DockStyle.Right, DockStyle.Left)
        End Set
    End Property

    Private _EditMode As Boolean = False
    ''' <summary>
    ''' Poza trybem edycji kliknięcie nie zmienia stanu pola.
    ''' </summary>
    Public Property EditMode As Boolean
        Get
            Return _EditMode
        End Get
        Set(value As Boolean)
            _EditMode = value
            CheckBox1.AutoCheck = value
        End Set
    End Property

    ''' <summary>
    ''' Ustawienie stanu z kodu nie zgłasza ValueChanged: zdarzenie oznacza zmianę dokonaną przez
    ''' użytkownika (siatka oznacza wtedy komórkę jako zmienioną).
    ''' </summary>
    Public Property Checked As Boolean
        Get
            Return CheckBox1.Checked
        End Get
        Set(value As Boolean)
            _Ustawianie_Z_Kodu = True
            CheckBox1.Checked = value
            _Ustawianie_Z_Kodu = False
        End Set
    End Property
    Private _Ustawianie_Z_Kodu As Boolean = False

    Sub New()
        InitializeComponent()
        CheckBox1.AutoCheck = _EditMode
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If Not _Ustawianie_Z_Kodu Then RaiseEvent ValueChanged(e)
    End Sub

    ''' <summary>
    ''' Kliknięcie etykiety działa jak kliknięcie pola.
    ''' </summary>
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        If _EditMode Then CheckBox1.Checked = Not CheckBox1.Checked
    End Sub
End Class
