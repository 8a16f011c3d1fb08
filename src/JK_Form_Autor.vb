''' <summary>
''' The author / activation window. JK_Czy_Demo and JK_Czy_Demo_DLL show it while the program runs
''' as DEMO; JK_Czy_Data_Produkcji_OK and Ustal_Connection show it when the support (asysta) has run
''' out or runs out soon. It only informs: closing it changes nothing in the licence.
''' </summary>
Public Class JK_Form_Autor

    Private _Czy_Przypomnienie_O_Asyscie As Boolean = False

    Private Sub JK_Form_Autor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = JK_Form_Autor_Text
        PictureBox1.Image = JK_Logo_Autora
        PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
        LinkLabel_WWW.Text = JK_strona_WWW
        LinkLabel_EMAIL.Text = JK_Poczta_Adres_Dla_Bledow

        Label_Licencja.Text = "Licencja udzielona dla: " & _Licencja_Text & vbCrLf & vbCrLf &
                              "Wersja: " & _Licencja_Wersja & " do: " & _Licencja_Data_Licencji & vbCrLf &
                              "Asysta: " & _Licencja_Asysta

        Button_Zaplac.Visible = Not _Button_ZaplacZaAplikacje_Ukrywaj_Zawsze

        ' The callers that remind about the support write "NIE" under this value just before
        ' showing the window, and show it again while it is not "TAK" or 10 days after the date.
        _Czy_Przypomnienie_O_Asyscie = _Licencja_Wersja <> "DEMO" AndAlso _Licencja_Asysta <> "DEMO" AndAlso
            JK_Rejestry.Rejestr_Czy_jest("Czy przeczytany komunikat o Asyście", False) AndAlso
            JK_Rejestry.Rejestr_Odczytaj("Czy przeczytany komunikat o Asyście", False).ToString.Trim.ToUpper <> "TAK"
        CheckBox_Przeczytalem.Visible = _Czy_Przypomnienie_O_Asyscie

        AddHandler Button1.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button1.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        AddHandler Button_Zaplac.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Zaplac.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
    End Sub

    Private Sub JK_Form_Autor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button_Zaplac_Click(sender As Object, e As EventArgs) Handles Button_Zaplac.Click
        PayNow_Module.JK_PayNow_New()
    End Sub

    Private Sub LinkLabel_WWW_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_WWW.LinkClicked
        Try
            System.Diagnostics.Process.Start(LinkLabel_WWW.Text)
        Catch ex As Exception
            ' An address that cannot be opened is ignored and the window stays open.
        End Try
    End Sub

    Private Sub LinkLabel_EMAIL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_EMAIL.LinkClicked
        JK_Wyslij_Poczte(LinkLabel_EMAIL.Text.Trim, "", "", True)
    End Sub

    Private Sub JK_Form_Autor_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If _Czy_Przypomnienie_O_Asyscie AndAlso CheckBox_Przeczytalem.Checked Then
            JK_Rejestry.Rejestr_Zapisz("Czy przeczytany komunikat o Asyście", "TAK", False)
            JK_Rejestry.Rejestr_Zapisz("Czy przeczytany komunikat o Asyście (data)", Format(Now, "yyyy-MM-dd"), False)
        End If
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane w projektancie.
        InitializeComponent()

    End Sub
End Class
