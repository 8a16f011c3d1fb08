''' <summary>
''' The window behind Module_Komunikat.JK_Komunikat. The module fills the texts, icons and buttons.
''' OK_Button gives DialogResult.OK, NO_Button No and Inne_Button Abort (JK_Komunikat_DialogResult_Enum);
''' Escape closes with Cancel.
''' </summary>
Public Class JK_Form_Komunikat

    ''' <summary>Time in milliseconds after which the window closes itself.</summary>
    Public Czas_Do_zamkniecia_Okna As Integer = 0
    ''' <summary>True: the window closes itself after Czas_Do_zamkniecia_Okna.</summary>
    Public Czas_Do_zamkniecia_Okna_Enabled As Boolean = False
    ''' <summary>True: the label "Label_Odswiez" that JK_Komunikat adds to FlowLayoutPanel1 counts the seconds down.</summary>
    Public Odswiez_Enabled As Boolean = False
    ''' <summary>ID of the message; with CheckBox_NiePokazujWiecej ticked it goes to "Pomijaj komunikaty nr".</summary>
    Public ID_Komunikatu As Integer = -1

    Private _Koniec As Date

    Private Sub JK_Form_Komunikat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The height follows the text: the label grows downward from under the status strip.
        Dim _Wysokosc_Tresci As Integer = Math.Max(Label1.Bottom, PictureBox1.Bottom) + 8
        Me.ClientSize = New Size(Me.ClientSize.Width, _Wysokosc_Tresci + If(CheckBox_NiePokazujWiecej.Visible, CheckBox_NiePokazujWiecej.Height, 0) + FlowLayoutPanel1.Height)

        For Each _Button As Button In {OK_Button, NO_Button, Inne_Button}
            AddHandler _Button.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
            AddHandler _Button.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        Next
    End Sub

    Private Sub JK_Form_Komunikat_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Czas_Do_zamkniecia_Okna_Enabled AndAlso Czas_Do_zamkniecia_Okna > 0 Then
            _Koniec = Now.AddMilliseconds(Czas_Do_zamkniecia_Okna)
            Timer_Zamknij.Interval = Czas_Do_zamkniecia_Okna
            Timer_Zamknij.Enabled = True
            Timer_Odswiez.Enabled = Odswiez_Enabled
        End If
    End Sub

    Private Sub Timer_Zamknij_Tick(sender As Object, e As EventArgs) Handles Timer_Zamknij.Tick
        Timer_Zamknij.Enabled = False
        Timer_Odswiez.Enabled = False
        Me.Close()
    End Sub

    Private Sub Timer_Odswiez_Tick(sender As Object, e As EventArgs) Handles Timer_Odswiez.Tick
        Dim _Label As Control = FlowLayoutPanel1.Controls("Label_Odswiez")
        If Not IsNothing(_Label) Then
            _Label.Text = "Okno zamknie się za: " & Math.Max(0, CInt(Math.Ceiling((_Koniec - Now).TotalSeconds)))
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click, NO_Button.Click, Inne_Button.Click
        Me.DialogResult = CType(sender, Button).DialogResult
        ' A modal window closes on DialogResult; one shown with Show (timed or until the end of the
        ' program) has to be closed here.
        If Not Me.Modal Then Me.Close()
    End Sub

    Private Sub JK_Form_Komunikat_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            If Not Me.Modal Then Me.Close()
        ElseIf e.KeyCode = Keys.Enter AndAlso OK_Button.Visible AndAlso Not TypeOf Me.ActiveControl Is Button Then
            OK_Button.PerformClick()
        End If
    End Sub

    Private Sub TSSL_Poczta_Click(sender As Object, e As EventArgs) Handles TSSL_Poczta.Click
        JK_Wyslij_Poczte(JK_Poczta_Adres_Dla_Bledow, My.Application.Info.AssemblyName & " - komunikat", Label1.Text, True)
    End Sub

    Private Sub JK_Form_Komunikat_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Timer_Zamknij.Enabled = False
        Timer_Odswiez.Enabled = False
        If CheckBox_NiePokazujWiecej.Checked AndAlso ID_Komunikatu > -1 Then
            ' Same format JK_Komunikat reads: IDs joined by "," with no spaces.
            Dim _Lista As String = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Pomijaj komunikaty nr", "0").ToString.Trim
            If Array.IndexOf(_Lista.Split(","), ID_Komunikatu.ToString) = -1 Then
                JK_Rejestry.Rejestr_Zapisz("Pomijaj komunikaty nr", _Lista & "," & ID_Komunikatu.ToString, False)
            End If
        End If
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

    End Sub
End Class
