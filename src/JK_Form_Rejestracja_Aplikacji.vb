''' <summary>
''' The registration gate of Ustal_Connection. The program is registered when the registry of the
''' program holds the NIP (with a correct check digit) and the name of the company that uses it:
''' the values "NIP" and "Nazwa" that the licence, update and mail code read as the user's data.
''' The window asks for them and stores them; "Zakończ" or Escape returns Cancel and Ustal_Connection
''' stops.
''' </summary>
Public Class JK_Form_Rejestracja_Aplikacji

    Public Function JK_Czy_Aplikacja_Zarejestrowane() As Boolean
        If Not JK_Rejestry.Rejestr_Czy_jest("NIP", False) OrElse Not JK_Rejestry.Rejestr_Czy_jest("Nazwa", False) Then Return False
        Dim _NIP As String = (JK_Rejestry.Rejestr_Odczytaj("NIP", False) & "").ToString.Trim
        Dim _Nazwa As String = (JK_Rejestry.Rejestr_Odczytaj("Nazwa", False) & "").ToString.Trim
        Return _Nazwa <> "" AndAlso _NIP <> "" AndAlso JK_NIP.JK_Sprawdz_NIP(JK_NIP.JK_NIP_usun_znaki(_NIP))
    End Function

    Private Sub JK_Form_Rejestracja_Aplikacji_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Rejestracja programu " & My.Application.Info.AssemblyName
        If JK_Rejestry.Rejestr_Czy_jest("NIP", False) Then TextBox_NIP.Text = (JK_Rejestry.Rejestr_Odczytaj("NIP", False) & "").ToString.Trim
        If JK_Rejestry.Rejestr_Czy_jest("Nazwa", False) Then TextBox_Nazwa.Text = (JK_Rejestry.Rejestr_Odczytaj("Nazwa", False) & "").ToString.Trim

        AddHandler Button_Zarejestruj.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Zarejestruj.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        AddHandler Button_Anuluj.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Anuluj.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
    End Sub

    Private Sub Button_Zarejestruj_Click(sender As Object, e As EventArgs) Handles Button_Zarejestruj.Click
        Dim _NIP As String = JK_NIP.JK_NIP_usun_znaki(TextBox_NIP.Text.Trim).Trim
        If _NIP = "" OrElse Not JK_NIP.JK_Sprawdz_NIP(_NIP) Then
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podany NIP nie jest poprawny!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            TextBox_NIP.Focus()
            Exit Sub
        End If
        If TextBox_Nazwa.Text.Trim = "" Then
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "||Podaj nazwę firmy!", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            TextBox_Nazwa.Focus()
            Exit Sub
        End If
        JK_Rejestry.Rejestr_Zapisz("NIP", _NIP, False)
        JK_Rejestry.Rejestr_Zapisz("Nazwa", TextBox_Nazwa.Text.Trim, False)
        Me.DialogResult = DialogResult.OK
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

    End Sub
End Class
