''' <summary>
''' A status window that lists progress messages about updating SQL tables, with a module holding
''' one shared instance. AddInfo rebuilds the form if it is missing or disposed, shows it unless
''' asked to stay hidden, appends the message, selects it and reveals the progress bar. Close and
''' Hide act only when an instance exists.
''' </summary>
Public Class JK_Form_Aktualizacja_Tabel
    Private Sub JK_Form_Aktualizacja_Tabel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = True
        TSSL_ZaplacZaAplikacje.Visible = False

        TSSL_Label_Tytul.Text = "Aktualizacja tabel SQL"
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TSB_Konfig.Visible = False
        TSSL_Zamknij.Visible = False
    End Sub
End Class

Public Module JK_Form_Aktualizacja_Tabel_Module
    Public JK_Form_Aktualizacja_Tabel_Form As JK_Form_Aktualizacja_Tabel = Nothing

    Public Sub JK_Form_Aktualizacja_Tabel_Zamknij_Okno()
        If Not IsNothing(JK_Form_Aktualizacja_Tabel_Form) Then JK_Form_Aktualizacja_Tabel_Form.Close()
    End Sub

    Public Sub JK_Form_Aktualizacja_Tabel_Ukryj_Okno()
        If Not IsNothing(JK_Form_Aktualizacja_Tabel_Form) Then JK_Form_Aktualizacja_Tabel_Form.Hide()
    End Sub
    Public Sub JK_Form_Aktualizacja_Tabel_AddInfo(ByVal tekst As String, Optional ByVal ukryte As Boolean = False)
        If IsNothing(JK_Form_Aktualizacja_Tabel_Form) Then JK_Form_Aktualizacja_Tabel_Form = New JK_Form_Aktualizacja_Tabel
        ' A closed form is disposed but still referenced here, so a fresh one is needed before
        ' touching its controls.
        If JK_Form_Aktualizacja_Tabel_Form.IsDisposed Then JK_Form_Aktualizacja_Tabel_Form = New JK_Form_Aktualizacja_Tabel
        If Not ukryte Then JK_Form_Aktualizacja_Tabel_Form.Show()

        JK_Form_Aktualizacja_Tabel_Form.ListBox_Tabele.Items.Add(tekst)
        JK_Form_Aktualizacja_Tabel_Form.ListBox_Tabele.SelectedIndex = JK_Form_Aktualizacja_Tabel_Form.ListBox_Tabele.Items.Count() - 1
        If JK_Form_Aktualizacja_Tabel_Form.TS_ProgressBar.Visible = False Then
            JK_Form_Aktualizacja_Tabel_Form.TS_ProgressBar.Visible = True
        End If
        ' Lets the new line paint when this is called from a long loop on the UI thread.
        Application.DoEvents()
    End Sub
End Module
