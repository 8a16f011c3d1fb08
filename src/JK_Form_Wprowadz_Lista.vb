''' <summary>
''' A dialog with a combo box, whose position is restored from a stored "left,top" string in the
''' same way as the date dialog. Each time it is activated, it sizes itself to the label, with a
''' minimum width of 308 and a fixed height of 169. Enter in the combo box confirms the choice, and
''' Escape triggers the status-strip close item. The position is saved both when OK is clicked and
''' when the form closes.
''' </summary>
Public Class JK_Form_Wprowadz_Lista


    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Rejestr_Zapisz("JK_Form_Wprowadz_Lista", Me.Left & "," & Me.Top, False)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_Wprowadz_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Label.Refresh()

        ' With a label 200 wide, 250 is under 308, so the width becomes 308. With a label 400 wide
        ' on a form already at least 308 wide, the width becomes 450.
        If Me.Width < 308 Or Label.Width + 50 < 308 Then
            Me.Width = 308
        Else
            Me.Width = Label.Width + 50
        End If


        Me.Height = 169
        Me.Refresh()
    End Sub
    Private Sub JK_Form_Wprowadz_Lista_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Rejestr_Zapisz("JK_Form_Wprowadz_Lista", Me.Left & "," & Me.Top, False)
    End Sub

    Private Sub Form_Wprowadz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only the upper status strip is shown at start.
        SS_Gorny.Visible = True
        SS_Dolny.Visible = False
        Me.Height = 169

        Dim Pozycja = Rejestr_Odczytaj_DopiszJezeliNieMa("JK_Form_Wprowadz_Lista", Screen.PrimaryScreen.WorkingArea.Width \ 2 & "," & Screen.PrimaryScreen.WorkingArea.Height \ 2).ToString.Trim
        Me.Left = Pozycja.Split(",")(0)
        Me.Top = Pozycja.Split(",")(1)


        JK_Czy_Demo_DLL("JK_Form_Wprowadz_Lista")


        ' Only the OK button gets the hover handlers here.
        AddHandler Button_OK.MouseEnter, AddressOf JK_MouseEnter
        AddHandler Button_OK.MouseLeave, AddressOf JK_MouseLeave

    End Sub

    Private Sub Label_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Dodaj dowolny kod inicjowania po wywołaniu InitializeComponent().

    End Sub


    Private Sub Label_Click(sender As Object, e As EventArgs) Handles Label.Click

    End Sub

    Private Sub ComboBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            Button_OK.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            TSSL_Zamknij.PerformClick()
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

    End Sub
End Class
