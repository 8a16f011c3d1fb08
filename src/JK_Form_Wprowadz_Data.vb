''' <summary>
''' A dialog where the user picks a date and confirms or cancels. On load it restores its position
''' from a stored "left,top" string, and it saves that string back when it closes. The OK and close
''' buttons set the dialog result. Enter or Escape in the date picker triggers those buttons. The
''' _load flag blocks resizing until loading ends; after that, the form widens to fit the label
''' whenever the label's text changes.
''' </summary>
Public Class JK_Form_Wprowadz_Data
    ''' <summary>
    ''' Stays True until the Load handler finishes, so label text set during setup does not resize
    ''' the form.
    ''' </summary>
    Dim _load As Boolean = True
    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.DialogResult = DialogResult.OK
    End Sub


    Private Sub JK_Form_Wprowadz_Data_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Rejestr_Zapisz("JK_Form_Wprowadz_Data", Me.Left & "," & Me.Top, False)
    End Sub


    Private Sub Form_Wprowadz_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' The default is the centre of the primary screen's working area, so 1920x1040 gives
        ' "960,520". The stored string is split on the comma into left and top.
        Dim Pozycja = Rejestr_Odczytaj_DopiszJezeliNieMa("JK_Form_Wprowadz_Data", Screen.PrimaryScreen.WorkingArea.Width \ 2 & "," & Screen.PrimaryScreen.WorkingArea.Height \ 2).ToString.Trim
        Me.Left = Pozycja.Split(",")(0)
        Me.Top = Pozycja.Split(",")(1)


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
        ' The label is refreshed first so its width reflects the new text, then the form is made
        ' 50 pixels wider than it.
        Me.Width = Label_Grupy.Width + 50
        Me.Refresh()
    End Sub

    Private Sub DateTimePicker1_KeyDown(sender As Object, e As KeyEventArgs) Handles DateTimePicker1.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Enter Then
            Me.DialogResult = DialogResult.OK
            Button_OK.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape goes through the close button, so the dialog ends with Cancel.
            Button_Zamknij.PerformClick()
        End If
    End Sub
End Class
