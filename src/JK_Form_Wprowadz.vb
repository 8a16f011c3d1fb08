Public Class JK_Form_Wprowadz

#Disable Warning BC42109 ' Zdarzenie "Click" nie może obsługiwać wielu zdarzeń
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
#Enable Warning BC42109 ' Zdarzenie "Click" nie może obsługiwać wielu zdarzeń

        ' The position is stored as "Left,Top", for example "120,80". Form_Wprowadz_Load splits
        ' this on the comma, so both places must keep the same format.
        Rejestr_Zapisz("JK_Form_Wprowadz_Position", Me.Left & "," & Me.Top, False)

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Form_Wprowadz_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
#Enable Warning BC42105 ' Funkcja nie zwraca wartości dla wszystkich ścieżek do kodu
        Label.Refresh()

        ' The width becomes 308 when the form is narrower than 308 or the label width plus 50 is
        ' under 308. Otherwise it is label width plus 50, so a label 400 wide gives 450.
        If Me.Width < 308 _
        Or Label.Width + 50 < 308 Then
            Me.Width = 308
        Else
            Me.Width = Label.Width + 50
        End If

        Me.Height = 169

        Me.Refresh()

    End Sub

    Private Sub JK_Form_Wprowadz_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Saving on every close, including Escape, makes the next dialog open at the last place.
        Rejestr_Zapisz("JK_Form_Wprowadz_Position", Me.Left & "," & Me.Top, False)

#Enable Warning BC42105 ' Funkcja nie zwraca wartości dla wszystkich ścieżek do kodu
    End Sub

    Private Sub Form_Wprowadz_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SS_Gorny.Visible = True
        SS_Dolny.Visible = False

        Me.Height = 169

        ' With no stored value, the fallback is half the primary working area, for example
        ' "960,520" for 1920x1040.
        Dim _Position As String = Rejestr_Odczytaj_DopiszJezeliNieMa("JK_Form_Wprowadz_Position", Screen.PrimaryScreen.WorkingArea.Width \ 2 & "," & Screen.PrimaryScreen.WorkingArea.Height \ 2).ToString.Trim

        ' A stored value without a comma fails at index (1). A non-numeric part fails the implicit
        ' conversion to Integer.
        Me.Left = _Position.Split(",")(0)
        Me.Top = _Position.Split(",")(1)

        JK_Czy_Demo_DLL("Form_Wprowadz_Load")

        AddHandler Button_OK.MouseEnter,
            AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_OK.MouseLeave,
            AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

    End Sub

#Disable Warning BC42105 ' Funkcja nie zwraca wartości dla wszystkich ścieżek do kodu
    Private Sub Label_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Dodaj dowolny kod inicjujący po wywołaniu funkcji InitializeComponent().

    End Sub

#Disable Warning BC42109 ' Zdarzenie "Click" nie może obsługiwać wielu zdarzeń
    Private Sub Label_Click(sender As Object, e As EventArgs) Handles Label.Click

    End Sub

#Enable Warning BC42105 ' Funkcja nie zwraca wartości dla wszystkich ścieżek do kodu

#Enable Warning BC42109 ' Zdarzenie "Click" nie może obsługiwać wielu zdarzeń
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox.KeyDown
#Enable Warning BC42109 ' Zdarzenie "Click" nie może obsługiwać wielu zdarzeń


        ' Keys.Return and Keys.Enter have the same value, so either test matches the Enter key.
        If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Enter Then

            Me.DialogResult = Windows.Forms.DialogResult.OK

            Button_OK.PerformClick()

        ElseIf e.KeyCode = Keys.Escape Then

            TSSL_Zamknij.PerformClick()

        End If

    End Sub

    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox.KeyPress

    End Sub

#Enable Warning BC42105 ' Funkcja nie zwraca wartości dla wszystkich ścieżek do kodu
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox.TextChanged

    End Sub
End Class
