''' <summary>
''' The main window: connects to SQL (Ustal_Connection, with the registration gate), which also logs
''' the operator in (JK_Logowanie_Do_App); when it refuses, the program ends. Then it logs in to
''' Optima, which reports its own result in the status window.
''' </summary>
Public Class Form_Glowna

    Private Sub Form_Glowna_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Ustal_Connection answers through Me.Tag (True once connected with the terms accepted and,
        ' as "Czy pokazać okno logowania do aplikacji" asks, the operator logged in by its own call
        ' of JK_Logowanie_Do_App); its return value is never set to True.
        Module_JK_Tabele.Ustal_Connection(Me, True)
        If Not True.Equals(Me.Tag) Then
            Me.Close()
            Return
        End If
        If _Wspolpraca_Z_Optima Then
            JK_Module_Optima.JK_CDN_Logowanie_OPT("", Nothing, CreateObject("CDNBase.Application"), JK_Module_Optima.JK_OPT_Login)
        End If
    End Sub

    Private Sub TSMI_ZmianaHasla_Click(sender As Object, e As EventArgs) Handles TSMI_ZmianaHasla.Click
        Using _Form As New JK_Form_Zmiana_Hasla
            _Form.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TSMI_Konfiguracja_Click(sender As Object, e As EventArgs) Handles TSMI_Konfiguracja.Click
        Using _Form As New JK_Form_Konfiguracja
            _Form.ShowDialog(Me)
        End Using
    End Sub

End Class
