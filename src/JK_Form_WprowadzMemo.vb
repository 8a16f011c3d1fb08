''' <summary>
''' Dialog form with a label and text box that widens itself to fit the label and remembers its
''' screen position. Load reads a "left,top" string stored under the key JK_Form_Wprowadz_Position.
''' Both OK and form closing write the current position back under that same key.
''' </summary>
Public Class JK_Form_WprowadzMemo

    Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_OK.Click
        ' The position is saved before DialogResult is set, because setting it closes the modal
        ' form.
        Rejestr_Zapisz("JK_Form_Wprowadz_Position", Me.Left & "," & Me.Top, False)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_Wprowadz_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        Me.Label.Refresh()
        ' Width never drops below 308. A 200-wide label gives 250, so the form is 308 wide; a
        ' 300-wide label gives 350.
        If Me.Width < 308 Or (Me.Label.Width + 50) < 308 Then
            Me.Width = 308
        Else
            Me.Width = Me.Label.Width + 50
        End If
        Me.Refresh()
    End Sub

    Private Sub JK_Form_WprowadzMemo_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Rejestr_Zapisz("JK_Form_Wprowadz_Position", Me.Left & "," & Me.Top, False)
    End Sub

    Private Sub Form_Wprowadz_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.SS_Gorny.Visible = True
        Me.SS_Dolny.Visible = False
        ' The fallback is the working-area centre, so a 1920x1040 area gives "960,520".
        Dim Pozycja As String = (Rejestr_Odczytaj_DopiszJezeliNieMa("JK_Form_Wprowadz_Position", Screen.PrimaryScreen.WorkingArea.Width \ 2 & "," & Screen.PrimaryScreen.WorkingArea.Height \ 2)).ToString.Trim
        ' The string is converted to Integer, so a value with no comma fails at index 1.
        Me.Left = Pozycja.Split(","c)(0)
        Me.Top = Pozycja.Split(","c)(1)
        JK_Czy_Demo_DLL("Form_Wprowadz_Load")
        AddHandler Me.Button_OK.MouseEnter, AddressOf JK_MouseEnter
        AddHandler Me.Button_OK.MouseLeave, AddressOf JK_MouseLeave
    End Sub

    Private Sub Label_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez Projektanta windows.
        InitializeComponent()

        ' Dodaj procedurę InitializeComponent wykonywaną po wywołaniu InitializeComponent().
    End Sub

    Private Sub Label_Click(sender As Object, e As EventArgs) Handles Label.Click

    End Sub

    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Return Or e.KeyCode = System.Windows.Forms.Keys.Return Then
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Escape Then
            ' Escape acts like a click on TSSL_Zamknij.
            Me.TSSL_Zamknij.PerformClick()
        End If
    End Sub


    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox.KeyPress
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles TextBox.TextChanged

    End Sub
End Class
