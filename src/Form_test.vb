' A test form: every event handler here is empty, and only the constructor does work. After the
' designer setup, it puts sample text on the embedded text progress bar and fills it to a fraction
' tied to the form's width.
Imports System.ComponentModel
Public Class Form_test
    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub JK_DGV_Header_TSMI_NieRowne_Click(sender As Object, e As EventArgs) Handles JK_DGV_Header_TSMI_NieRowne.Click

    End Sub

    ''' <summary>
    ''' The handler gets CancelEventArgs, so setting e.Cancel here would keep the header menu from
    ''' opening.
    ''' </summary>
    Private Sub AAAJK_DGV_Header_ContextMenuStrip_Opening(sender As Object, e As CancelEventArgs) Handles AAAJK_DGV_Header_ContextMenuStrip.Opening

    End Sub

    Private Sub JK_DGV_Header_TSMI_NieZawiera_Click(sender As Object, e As EventArgs) Handles JK_DGV_Header_TSMI_NieZawiera.Click

    End Sub

    Private Sub AAAJK_DGV_Header_ContextMenuStrip_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles AAAJK_DGV_Header_ContextMenuStrip.Closing

    End Sub

    Private Sub JK_ProgressBar_Import_Export1_Load(sender As Object, e As EventArgs)

    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        JK_ProgressBar_Import_Export1.JK_ProgressBar_w_Text1.Tekst = " test wielkości czcionek..."
        JK_ProgressBar_Import_Export1.JK_ProgressBar_w_Text1.MaxValue = 1000
        ' Integer division by 3 on the current form width: for example, a width of 800 gives 266
        ' out of the 1000 maximum.
        JK_ProgressBar_Import_Export1.JK_ProgressBar_w_Text1.Value = Me.Width \ 3

    End Sub

    Private Sub JK_ProgressBar_Import_Export1_Load_1(sender As Object, e As EventArgs) Handles JK_ProgressBar_Import_Export1.Load

    End Sub
End Class
