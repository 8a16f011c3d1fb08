''' <summary>
''' Form that, on load, titles itself with the assembly name and may replace its picture with
''' JK_Logo_Autora.
''' </summary>
Public Class JK_Form_Licencje
    Private Sub Form_Licencje_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.AssemblyName.Trim
        ' Only assigns JK_Logo_Autora when Object.Equals finds it differs from the JK_soft
        ' resource.
        If Not Object.Equals(JK_Logo_Autora, My.Resources.JK_soft) Then
            PictureBox1.Image = JK_Logo_Autora

        End If

    End Sub
End Class
