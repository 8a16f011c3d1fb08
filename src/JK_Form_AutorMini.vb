''' <summary>
''' Shows a small author dialog. Its caption comes from JK_Form_Autor_Text, and its logo panel shows
''' JK_Logo_Autora only when that image differs from the JK_soft resource. The links open the web
''' address or a mail message, and Enter, Escape or the button close it.
''' </summary>
Public Class JK_Form_AutorMini
    '
    Private Sub JK_Form_AutorMini_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Me.KeyDown
        ' Keys.Enter and Keys.Return have the same value, so the second test repeats the first.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Or e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    Private Sub JK_Form_AutorMini_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = JK_Form_Autor_Text
        '
        Using domyslnyLogo As Image = My.Resources.JK_soft
            ' The panel keeps its designer image unless the author logo differs pixel for pixel
            ' from the JK_soft resource; the Using disposes the resource image once the check is
            ' done.
            If Not JK_Obrazy_Rowne(JK_Logo_Autora, domyslnyLogo) Then
                Panel_Logo_Autor.BackgroundImage = JK_Logo_Autora
                Panel_Logo_Autor.BackgroundImageLayout = ImageLayout.Zoom
            End If
        End Using

    End Sub
    Private Sub LinkLabel_WWW_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_WWW.LinkClicked
        Try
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

    Private Shared Function JK_Obrazy_Rowne(ByVal a As Image, ByVal b As Image) As Boolean
        ' Two Nothing values count as equal and one Nothing as unequal. Images of the same size
        ' are copied to bitmaps and scanned row by row, stopping at the first differing pixel, so
        ' two identical 2x2 images take four comparisons and return True.
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        If a Is b Then Return True
        If a.Size <> b.Size Then Return False
        Using ba As New Bitmap(a), bb As New Bitmap(b)
            For y As Integer = 0 To ba.Height - 1
                For x As Integer = 0 To ba.Width - 1
                    If ba.GetPixel(x, y) <> bb.GetPixel(x, y) Then Return False
                Next
            Next
        End Using
        Return True
    End Function
End Class
