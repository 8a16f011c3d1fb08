''' <summary>
''' Dialog that reports OK or Cancel through DialogResult, set by its two buttons or by Enter and
''' Escape in the number box. It restores its screen position from a stored "left,top" string and
''' saves that string again when it closes.
''' </summary>
Public Class JK_Form_Wprowadz_Liczba
    ''' <summary>
    ''' Stays True until Load finishes, so label text changes made while loading don't resize the
    ''' form.
    ''' </summary>
    Dim _load As Boolean = True

    Private Sub Button_Zamknij_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Zamknij.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub JK_Form_Wprowadz_Liczba_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Rejestr_Zapisz("JK_Form_Wprowadz_Liczba", CStr(Me.Left) & "," & CStr(Me.Top), False)
    End Sub

    Private Sub Form_Wprowadz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim obszar As String
        ' The second argument is the fallback position: half of a 1920x1040 working area gives
        ' "960,520".
        obszar = Rejestr_Odczytaj_DopiszJezeliNieMa("JK_Form_Wprowadz_Liczba", CStr(Screen.PrimaryScreen.WorkingArea.Width \ 2) & "," & CStr(Screen.PrimaryScreen.WorkingArea.Height \ 2)).ToString.Trim
        ' The stored text must hold two comma-separated integers, or CInt or the index will throw.
        Me.Left = CInt(obszar.Split(","c)(0))
        Me.Top = CInt(obszar.Split(","c)(1))

        JK_Czy_Demo_DLL("Form_Wprowadz_Load")

        AddHandler Button_OK.MouseEnter, AddressOf JK_MouseEnter
        AddHandler Button_OK.MouseLeave, AddressOf JK_MouseLeave

        AddHandler Button_Zamknij.MouseEnter, AddressOf JK_MouseEnter
        AddHandler Button_Zamknij.MouseLeave, AddressOf JK_MouseLeave

        _load = False
    End Sub

    Private Sub Label_Grupy_Click(sender As Object, e As EventArgs) Handles Label_Grupy.Click

    End Sub

    Private Sub Label_Grupy_TextChanged(sender As Object, e As EventArgs) Handles Label_Grupy.TextChanged
        If _load Then Exit Sub
        Label_Grupy.Refresh()
        ' The form is kept 50 pixels wider than the label.
        Me.Width = Label_Grupy.Width + 50
        Me.Refresh()
    End Sub

    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub NumericUpDown_KeyDown(sender As Object, e As KeyEventArgs) Handles NumericUpDown.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ' Enter sets OK directly, then also runs the OK button's handler.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Button_OK.PerformClick()
        Else
            ' Escape goes through the close button, which sets Cancel.
            If e.KeyCode = Keys.Escape Then Button_Zamknij.PerformClick()
        End If
    End Sub

    Private Sub NumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown.ValueChanged

    End Sub
End Class
