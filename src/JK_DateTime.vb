''' <summary>
''' Pole daty i czasu złożone z osobnych pól: rok, miesiąc, dzień, godzina i minuta. Pola godziny i
''' minuty są widoczne tylko wtedy, gdy CustomFormat zawiera godzinę (H/h) i minuty (m). Wklejenie
''' tekstu do dowolnego pola (JK_TextBox_Paste) rozkłada datę na wszystkie pola.
''' </summary>
Public Class JK_DateTime

    Private _CustomFormat As String = "yyyy-MM-dd HH:mm"
    Public Property CustomFormat As String
        Get
            Return _CustomFormat
        End Get
        Set(value As String)
            If IsNothing(value) OrElse value.Trim = "" Then value = "yyyy-MM-dd HH:mm"
            _CustomFormat = value
            Dim pCzyGodzina As Boolean = value.Contains("H") OrElse value.Contains("h")
            TextBox_Godzina.Visible = pCzyGodzina
            Label_Dwukropek.Visible = pCzyGodzina AndAlso value.Contains("m")
            TextBox_Minuta.Visible = Label_Dwukropek.Visible
        End Set
    End Property

    ''' <summary>
    ''' Data z pól; pola niewidoczne liczą się jako 0, a pola, z których nie da się złożyć daty, dają Nothing.
    ''' </summary>
    Public Property Value As Nullable(Of Date)
        Get
            Dim pRok, pMiesiac, pDzien, pGodzina, pMinuta As Integer
            If Not Integer.TryParse(TextBox_Rok.Text, pRok) OrElse Not Integer.TryParse(TextBox_Miesiac.Text, pMiesiac) OrElse Not Integer.TryParse(TextBox_Dzien.Text, pDzien) Then Return Nothing
            If TextBox_Godzina.Visible AndAlso Not Integer.TryParse(TextBox_Godzina.Text, pGodzina) Then Return Nothing
            If TextBox_Minuta.Visible AndAlso Not Integer.TryParse(TextBox_Minuta.Text, pMinuta) Then Return Nothing
            Try
                Return New Date(pRok, pMiesiac, pDzien, pGodzina, pMinuta, 0)
            Catch ex As ArgumentOutOfRangeException
                Return Nothing
            End Try
        End Get
        Set(value As Nullable(Of Date))
            If value.HasValue Then
                TextBox_Rok.Text = Format(value.Value.Year, "0000")
                TextBox_Miesiac.Text = Format(value.Value.Month, "00")
                TextBox_Dzien.Text = Format(value.Value.Day, "00")
                TextBox_Godzina.Text = Format(value.Value.Hour, "00")
                TextBox_Minuta.Text = Format(value.Value.Minute, "00")
            Else
                TextBox_Rok.Text = ""
                TextBox_Miesiac.Text = ""
                TextBox_Dzien.Text = ""
                TextBox_Godzina.Text = ""
                TextBox_Minuta.Text = ""
            End If
        End Set
    End Property

    Sub New()
        InitializeComponent()
        CustomFormat = _CustomFormat
    End Sub

End Class
