''' <summary>
''' A progress panel for a long import or export: it shows a bar with text, three caption labels,
''' pause/stop/close buttons and counters for notes (Uwagi) and errors (Bledy). The caller sets the
''' maximum and value as the work advances and polls Akcja_Stop and Akcja_Pause between steps.
''' Status_Dodaj_Opis sends each message to a JK_Form_Status window, created on demand and kept in
''' one field. A "#" prefix on the message picks the bar's text colour and can raise a counter.
''' Clicking either counter opens that window, titled from the three labels.
''' </summary>
Public Class JK_ProgressBar_Import_Export
    ''' <summary>
    ''' Set by the Stop button or Pokaz_Button_Zamknij and never cleared here, so a stop is final
    ''' for this control.
    ''' </summary>
    Public Property Akcja_Stop As Boolean = False
    ''' <summary>
    ''' Flipped by the pause/play button; the running work is expected to wait while it is True.
    ''' </summary>
    Public Property Akcja_Pause As Boolean = False
    Property Identyfikator_Procesu_Okna_Statusu As String = ""
    Public Uwagi As Integer = 0
    Public Bledy As Integer = 0
    'System.Windows.Forms.Timer
    Private WithEvents _Pause_Timer As New Timer With {.Enabled = False, .Interval = 500}
    ''' <summary>
    ''' Starts True, so the first tick shows the Play image; it is not reset between pauses.
    ''' </summary>
    Dim _Pause_Timer_Ikona_Puste As Boolean = True
    Dim _Form_Status_Formatka As New JK_Form_Status
    Public Czy_w_statusie_pokazywac_informacje_techniczne As Boolean = False
    ''' <summary>
    ''' Untyped, so it can stay Nothing as a "registry not read yet" marker before it holds the
    ''' Boolean result.
    ''' </summary>
    Dim _Czy_Form_Status_Dodaj_Opis_Debug = Nothing

    Public Sub New()
        InitializeComponent()
        JK_ProgressBar_w_Text1.Value = 0
        Me.Height = 50
        ' Panel2 follows the control's height; the Resize handler keeps them equal afterwards.
        Panel2.Height = Me.Height
        ' Tick passes sender and e, but VB's relaxed delegates let the parameterless
        ' Pause_Zmien_Ikone handle it.
        AddHandler _Pause_Timer.Tick, AddressOf Pause_Zmien_Ikone
    End Sub

    Public Property Tekst_Align As JK_ProgressBar_w_Text.TextAlign_Enum
        Get
            Return JK_ProgressBar_w_Text1.TextAlign
        End Get
        Set
            JK_ProgressBar_w_Text1.TextAlign = Value
            JK_ProgressBar_w_Text1.Odswiez()
        End Set
    End Property

    ''' <summary>
    ''' Colour codes match Status_Dodaj_Opis: 1 orange (note), 2 red (error), 3 to 6 other colours;
    ''' any other value, including -1 and 0, gives black.
    ''' </summary>
    Public Sub Tekst_Set(Tekst As String, Status_Bledu As Integer)
        Select Case Status_Bledu
            Case Is = 3
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.YellowGreen
            Case Is = 4
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.LightBlue
            Case Is = 5
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.Plum
            Case Is = 6
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.LightGray
            Case Is = 2
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.Red
            Case Is = 1
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.Orange
            Case Else
                JK_ProgressBar_w_Text1.Tekst_ForeColor = Color.Black
        End Select

        JK_ProgressBar_w_Text1.Tekst = Tekst
        JK_ProgressBar_w_Text1.Odswiez()
    End Sub

    Public Property Ustaw_Opis1 As String
        Get
            Return Label_Opis1.Text
        End Get
        Set
            Label_Opis1.Text = Value
            JK_ProgressBar_w_Text1.Odswiez()
        End Set
    End Property

    Public Property Ustaw_Opis2 As String
        Get
            Return Label_Opis2.Text
        End Get
        Set
            Label_Opis2.Text = Value
            JK_ProgressBar_w_Text1.Odswiez()
        End Set
    End Property

    Public Property Ustaw_Opis3 As String
        Get
            Return Label_Opis3.Text
        End Get
        Set
            Label_Opis3.Text = Value
            JK_ProgressBar_w_Text1.Odswiez()
        End Set
    End Property

    Public Sub Width_Set(Width As Integer)
        Me.Width = Width
        JK_ProgressBar_w_Text1.Odswiez()
    End Sub

    Public Sub Odswiez()
        JK_ProgressBar_w_Text1.Odswiez()
    End Sub

    Public Sub Wartosc_Set(Wartosc As Integer)
        JK_ProgressBar_w_Text1.Value = Wartosc
        JK_ProgressBar_w_Text1.Odswiez()
    End Sub

    ''' <summary>
    ''' Does not refresh, so the bar redraws with the new maximum on the next Odswiez or
    ''' Wartosc_Set.
    ''' </summary>
    Public Sub Wartosc_Max(MaxValue As Integer)
        JK_ProgressBar_w_Text1.MaxValue = MaxValue
    End Sub

    ''' <summary>
    ''' ile may be any integer. The count is shown on the button, bold up to 9999 and regular from
    ''' 10000, e.g. 9999+1 turns regular. Bold is checked first, so a new Font is built only when
    ''' the style changes.
    ''' </summary>
    Public Sub Uwagi_add(Optional ile As Integer = 1)
        Uwagi = Uwagi + ile
        Button_Uwagi.Text = Uwagi
        If Uwagi > 9999 Then
            If Button_Uwagi.Font.Bold Then Button_Uwagi.Font = New Font(Button_Uwagi.Font, FontStyle.Regular)
        Else
            If Not Button_Uwagi.Font.Bold Then Button_Uwagi.Font = New Font(Button_Uwagi.Font, FontStyle.Bold)
        End If
    End Sub

    Public Sub Bledy_add(Optional ile As Integer = 1)
        Bledy = Bledy + ile
        Button_Bledy.Text = Bledy
        If Bledy > 9999 Then
            ' Both new fonts are built from Button_Uwagi's font, so Button_Bledy takes on that
            ' button's family and size.
            If Button_Bledy.Font.Bold Then Button_Bledy.Font = New Font(Button_Uwagi.Font, FontStyle.Regular)
        Else
            If Not Button_Bledy.Font.Bold Then Button_Bledy.Font = New Font(Button_Uwagi.Font, FontStyle.Bold)
        End If
    End Sub

    Private Sub Pause_Zmien_Ikone()
        ' Alternates the empty and Play images on each tick to make the blink.
        If _Pause_Timer_Ikona_Puste = False Then
            Button_Pause_Play.Image = My.Resources.Puste_16x16
            _Pause_Timer_Ikona_Puste = True
        Else
            Button_Pause_Play.Image = My.Resources.Play_16x16
            _Pause_Timer_Ikona_Puste = False
        End If
    End Sub

    Private Sub Button_Pause_Play_Click(sender As Object, e As EventArgs) Handles Button_Pause_Play.Click
        ' Resuming stops the blink and shows Pause; pausing starts the timer and shows Play at
        ' once.
        If Akcja_Pause = True Then
            Akcja_Pause = False
            _Pause_Timer.Enabled = False
            Button_Pause_Play.Image = My.Resources.Pause_16x16
        Else
            Akcja_Pause = True
            _Pause_Timer.Enabled = True
            Button_Pause_Play.Image = My.Resources.Play_16x16
        End If
        ' Takes focus back onto this control after the click.
        Me.Focus()
    End Sub
    Private Sub Button_Stop_Click(sender As Object, e As EventArgs) Handles Button_Stop.Click
        ' Hiding Stop and Pause/Play leaves only Close, so no further pause toggling is possible.
        Akcja_Stop = True
        Button_Stop.Visible = False
        Button_Pause_Play.Visible = False
        Button_Zamknij.Visible = True
    End Sub

    ''' <summary>
    ''' Lets the caller end the run the same way a Stop click does, e.g. when the work finishes.
    ''' </summary>
    Public Sub Pokaz_Button_Zamknij()
        Akcja_Stop = True
        Button_Stop.Visible = False
        Button_Pause_Play.Visible = False
        Button_Zamknij.Visible = True
    End Sub

    Private Sub JK_ProgressBar_Import_Export_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        JK_Funkcje_Graficzne.JK_Usun_Handler_MouseEnter_Leave(Button_Bledy)
        JK_Funkcje_Graficzne.JK_Usun_Handler_MouseEnter_Leave(Button_Uwagi)
    End Sub

    Private Sub JK_ProgressBar_Import_Export_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Panel2.Height = Me.Height
    End Sub


    ''' <summary>
    ''' Shared by both counter buttons. A closed, disposed status window is replaced by a new one.
    ''' </summary>
    Private Sub Button_Uwagi_Click(sender As Object, e As EventArgs) Handles Button_Uwagi.Click, Button_Bledy.Click
        If IsNothing(_Form_Status_Formatka) Then _Form_Status_Formatka = New JK_Form_Status
        If _Form_Status_Formatka.IsDisposed Then _Form_Status_Formatka = New JK_Form_Status

        _Form_Status_Formatka._Identyfikator = Identyfikator_Procesu_Okna_Statusu

        ' Title example: labels "Import", "", "plik" give "Import plik"; with "A" in the middle it
        ' becomes "Import [A] plik".
        _Form_Status_Formatka.Ustaw_Tytul_Formatki(Label_Opis1.Text.Trim & IIf(Label_Opis2.Text.Trim = "", " ", " [" & Label_Opis2.Text.Trim & "] ") & Label_Opis3.Text.Trim)

        If _Form_Status_Formatka.Visible = False Then _Form_Status_Formatka.Show()
        _Form_Status_Formatka.Form_Status_Dodaj_Opis_wew("Żądanie pokazanie okna statusu.", False, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
        _Form_Status_Formatka.Focus()
    End Sub

    Public Sub Pokaz_Okno_Statusu()
        ' The handler ignores sender and e, so Nothing is accepted.
        Button_Uwagi_Click(Nothing, Nothing)
    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' The status window gets the whole text, prefix included, in white. It is created here if
    ''' needed but not shown.
    ''' </summary>
    Public Sub Status_Dodaj_Opis(Tekst As String, Optional _Ukryj_Liste As Boolean = False)
        If IsNothing(_Form_Status_Formatka) OrElse _Form_Status_Formatka.IsDisposed Then _Form_Status_Formatka = New JK_Form_Status With {._Identyfikator = Identyfikator_Procesu_Okna_Statusu}
        _Form_Status_Formatka.Form_Status_Dodaj_Opis_wew(Tekst, _Ukryj_Liste, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy)
        ' Stays -1, which means black, when the text has no "#" prefix.
        Dim Status_Bledu As Integer = -1

        ' Two-character prefixes are stripped before display, e.g. "#Pplik" shows "plik" in orange
        ' and adds one note; an unknown one such as "#X" gives black and keeps the prefix.
        If Mid(Tekst, 1, 1) = "#" Then
            Select Case Mid(Tekst, 1, 2)
                Case Is = "#Z"
                    Status_Bledu = 3
                    Tekst = Mid(Tekst, 3)
                Case Is = "#N"
                    Status_Bledu = 4
                    Tekst = Mid(Tekst, 3)
                Case Is = "#R"
                    Status_Bledu = 5
                    Tekst = Mid(Tekst, 3)
                Case Is = "#S"
                    Status_Bledu = 6
                    Tekst = Mid(Tekst, 3)
                Case Is = "#C"
                    Status_Bledu = 2
                    Tekst = Mid(Tekst, 3)
                    Bledy_add()
                Case Is = "#P"
                    Status_Bledu = 1
                    Tekst = Mid(Tekst, 3)
                    Uwagi_add()
                Case Else
                    Status_Bledu = 0
            End Select
        End If
        Tekst_Set(Tekst, Status_Bledu)
    End Sub

    Public Sub Status_Dodaj_Opis_Debug(Tekst As String, Optional _Ukryj_Liste As Boolean = False)
        ' The registry is read on the first call only: a trimmed, case-insensitive "TAK" enables
        ' output. That result overwrites the public field once; later calls use whatever the field
        ' holds.
        If IsNothing(_Czy_Form_Status_Dodaj_Opis_Debug) Then
            Czy_w_statusie_pokazywac_informacje_techniczne = JK_Rejestry.Rejestr_Odczytaj("Czy w statusie pokazywać informacje techniczne <Tak/Nie>", False).ToString.Trim().ToUpper() = "TAK"
            _Czy_Form_Status_Dodaj_Opis_Debug = Czy_w_statusie_pokazywac_informacje_techniczne
        End If
        If Czy_w_statusie_pokazywac_informacje_techniczne Then
            Status_Dodaj_Opis(Tekst, _Ukryj_Liste)
        End If
    End Sub


End Class
