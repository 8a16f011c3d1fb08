Public Class JK_Form_AutorMini
    '
    Private Sub JK_Form_Autor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Me.KeyDown
        ' KeyPreview is on, so these keys close the window even while a link label has focus.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Or e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub Form_Autor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = JK_Form_Autor_Text
        '
        If Not Object.Equals(JK_Logo_Autora, My.Resources.JK_soft) Then
            ' Zoom fits the replacement logo into the panel without distorting its aspect ratio.
            Panel_Logo_Autor.BackgroundImage = JK_Logo_Autora
            Panel_Logo_Autor.BackgroundImageLayout = ImageLayout.Zoom
        End If

    End Sub
    Private Sub LinkLabel_WWW_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_WWW.LinkClicked
        Try
            ' An address that cannot be opened is ignored and the window stays open.
            System.Diagnostics.Process.Start(LinkLabel_WWW.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel_EMAIL_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_EMAIL.LinkClicked
        JK_Wyslij_Poczte(LinkLabel_EMAIL.Text.Trim, "", "", True)
    End Sub

    Public Sub New()

        ' To wywołanie jest wymagane w projektancie.
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
