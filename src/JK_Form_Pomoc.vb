''' <summary>
''' Shows the help text in a window: on load it shows the upper status strip, hides the lower one,
''' sets the program icon and fills the rich text box.
''' </summary>
Public Class JK_Form_Pomoc

    Public _Plik_Pomocy As String

    Private Sub Button_Drukuj_Click(sender As Object, e As EventArgs) Handles Button_Drukuj.Click

    End Sub

    Private Sub Form_Pomoc_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        SS_Gorny.Visible = True
        SS_Dolny.Visible = False


        Me.Icon = JK_Ikona_Programu
        TSSL_Autor.Image = JK_Ikona_Programu.ToBitmap
        ' The file is looked up beside the executable and named after the assembly, so an assembly
        ' named Prog reads Prog_Pomoc.rtf. If the file is absent, the box shows a missing-file
        ' message instead.
        If FileIO.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf") = True Then
            RichTextBox1.LoadFile(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf")
        Else
            RichTextBox1.Text = JK_Jezyk_Interfejsu_Oddaj("Brak pliku pomocy!" & vbCrLf & vbCrLf &
            "Brakujący plik : " & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & "_Pomoc.rtf")
        End If

        RichTextBox1.Refresh()

    End Sub



End Class
