''' <summary>
''' Shows the licence agreement or the warranty terms (the caller puts the RTF into RichTextBox1).
''' "Akceptuję" closes with DialogResult.OK, "Nie akceptuję", Escape or closing the window with
''' Cancel; JK_Licencja_Akceptacja / JK_Gwarancja_Akceptacja record the answer.
''' </summary>
Public Class JK_Form_Licencja

    Private Sub JK_Form_Licencja_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler Button_Akceptuje.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Akceptuje.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        AddHandler Button_Nie_Akceptuje.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Nie_Akceptuje.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

    End Sub
End Class
