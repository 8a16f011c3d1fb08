''' <summary>
''' Common base window: borderless, with its own title strip (SS_Gorny) holding the window name,
''' options, minimise, maximise and close labels, and a bottom strip (SS_Dolny) holding the status
''' text TSL_Status, a progress bar and the version. Modules receive it as the calling window and
''' write their progress into TSL_Status.
''' </summary>
Public Class Form_Pusta

    ''' <summary>
    ''' Offset of the cursor from the window corner while the window is dragged by its title strip.
    ''' </summary>
    Private _Przesuwanie As Boolean = False
    Private _Przesuwanie_Od As Point

    Public Sub New()
        InitializeComponent()

        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap
        TSSL_Wersja.Text = "v" & My.Application.Info.Version.ToString
    End Sub

    ''' <summary>
    ''' The title strip shows the window's Text; callers may still overwrite the label afterwards.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        TSSLabel_NazwaOkna.Text = Me.Text
    End Sub

    ''' <summary>
    ''' Starts dragging the window. Children hook their own title labels to it with AddHandler.
    ''' The moves arrive through SS_Gorny, which holds the mouse while the button is down.
    ''' </summary>
    Protected Sub TSSLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles TSSLabel_NazwaOkna.MouseDown, TSSL_Label_Tytul.MouseDown
        If e.Button <> MouseButtons.Left Or Me.WindowState = FormWindowState.Maximized Then Exit Sub
        _Przesuwanie = True
        _Przesuwanie_Od = New Point(Control.MousePosition.X - Me.Left, Control.MousePosition.Y - Me.Top)
    End Sub

    Private Sub SS_Gorny_MouseMove(sender As Object, e As MouseEventArgs) Handles SS_Gorny.MouseMove
        If _Przesuwanie AndAlso e.Button = MouseButtons.Left Then
            Me.Location = New Point(Control.MousePosition.X - _Przesuwanie_Od.X, Control.MousePosition.Y - _Przesuwanie_Od.Y)
        End If
    End Sub

    Private Sub SS_Gorny_MouseUp(sender As Object, e As MouseEventArgs) Handles SS_Gorny.MouseUp
        _Przesuwanie = False
    End Sub

    Private Sub TSSL_Zamknij_Click(sender As Object, e As EventArgs) Handles TSSL_Zamknij.Click
        Me.Close()
    End Sub

    Private Sub TSSL_Minimize_Click(sender As Object, e As EventArgs) Handles TSSL_Minimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub TSSL_Maximize_Click(sender As Object, e As EventArgs) Handles TSSL_Maximize.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub TSSL_Autor_Click(sender As Object, e As EventArgs) Handles TSSL_Autor.Click
        Using _Autor As New JK_Form_AutorMini
            _Autor.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TSB_Konfig_Click(sender As Object, e As EventArgs) Handles TSB_Konfig.Click
        _Form_Opcje.Show(SS_Gorny, TSB_Konfig.Bounds.Left, TSB_Konfig.Bounds.Bottom)
    End Sub

    Private Sub ZaplacZaAplikacje_Click(sender As Object, e As EventArgs) Handles TSSL_ZaplacZaAplikacje.Click, TSMI_ZaplacZaAplikacje.Click
        PayNow_Module.JK_PayNow_New()
    End Sub

    ''' <summary>
    ''' Sets the icon of the status label. _Czy_Pauza lets the window repaint and holds it for half a
    ''' second so a warning can be read; _Czy_Do_Statusu also writes the label's text to the status
    ''' window.
    ''' </summary>
    Public Sub TSL_Status_Ustaw_Ikone(_Ikona As Image, Optional _Czy_Pauza As Boolean = False, Optional _Czy_Do_Statusu As Boolean = False)
        TSL_Status.Image = _Ikona
        SS_Dolny.Refresh()
        If _Czy_Do_Statusu Then Module_Form_Status.Form_Status_Dodaj_Opis(TSL_Status.Text, False, "", False, False)
        If _Czy_Pauza Then
            Application.DoEvents()
            Threading.Thread.Sleep(500)
        End If
    End Sub

End Class

Public Module Form_Pusta_Module

    ''' <summary>
    ''' Sets the text and icon of the calling window's status label. A missing window is skipped, so
    ''' modules can be run without one.
    ''' </summary>
    Public Sub TSL_Status_Ustaw_IkoneTekst(_Form As Form_Pusta, _Ikona As Image, _Tekst As String, Optional _Czy_Pauza As Boolean = False, Optional _Czy_Do_Statusu As Boolean = False)
        If IsNothing(_Form) Then Exit Sub
        _Form.TSL_Status.Text = _Tekst
        _Form.TSL_Status_Ustaw_Ikone(_Ikona, _Czy_Pauza, _Czy_Do_Statusu)
    End Sub

End Module
