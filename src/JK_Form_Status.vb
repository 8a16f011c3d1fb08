Imports System.Data.SqlClient

''' <summary>
''' Status window: a list of timestamped messages with a summary of errors and warnings below it.
''' A message may start with a two-character code, the same as in JK_Form_Status_Local:
''' #C error, #P warning, #Z done (OK), #N, #R, #S step/information; text without a code is plain.
''' Each message is also stored in the JK_STAT table when a database connection is open.
''' </summary>
Public Class JK_Form_Status

    ''' <summary>
    ''' Background of a message line.
    ''' </summary>
    Public Enum Form_Status_Dodaj_Opis_Kolory
        Bialy
        Szary
        Zielony
        Pomaranczowy
        Czerwony
    End Enum

    ''' <summary>
    ''' Identifies the job whose messages this window shows; stored as STAT_Identyfikator. Empty
    ''' means the program's own Module_Form_Status.STAT_Identyfikator.
    ''' </summary>
    Public _Identyfikator As String = ""

    Private _Bledow As Integer = 0
    Private _Ostrzezen As Integer = 0

    Private Sub JK_Form_Status_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = JK_Ikona_Programu
        TSSL_ZaplacZaAplikacje.Visible = False
        TSB_Konfig.Visible = False
    End Sub

    ''' <summary>
    ''' OK only hides the window, so the same window keeps collecting messages and can be shown
    ''' again.
    ''' </summary>
    Private Sub TSB_Ok_Click(sender As Object, e As EventArgs) Handles TSB_Ok.Click
        Me.Hide()
    End Sub

    Public Sub Ustaw_Tytul_Formatki(_Tytul As String)
        Me.Text = _Tytul
    End Sub

    ''' <summary>
    ''' Translates the message into the interface language and adds it; a leading code is kept out
    ''' of the translation.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis_Jezyk(_Tekst As String)
        Dim _Kod As String = ""
        If Form_Status_Kod(_Tekst) > 0 Then
            _Kod = Mid(_Tekst, 1, 2)
            _Tekst = Mid(_Tekst, 3)
        End If
        Form_Status_Dodaj_Opis_wew(_Kod & JK_Jezyk_Interfejsu_Oddaj(_Tekst), False, Form_Status_Dodaj_Opis_Kolory.Bialy)
    End Sub

    ''' <summary>
    ''' Adds one message. Errors (#C) and warnings (#P) are counted, both in this window and in
    ''' Module_Form_Status, and the last of them is kept in Form_Status_Ostatni_Komunikat. With
    ''' _Ukryj_Liste the list is hidden and the message shows in the bottom status label only; the
    ''' next message without it shows the list again. Lines split at "|" and line breaks.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis_wew(_Tekst As String, _Ukryj_Liste As Boolean, _Kolor As Form_Status_Dodaj_Opis_Kolory, Optional _Naglowek As String = "")
        If IsNothing(_Tekst) Then _Tekst = ""

        Dim _Status As Integer = Form_Status_Kod(_Tekst)
        If _Status > 0 Then _Tekst = Mid(_Tekst, 3)

        Select Case _Status
            Case 1
                _Bledow += 1
                Module_Form_Status.Form_Status_Bledow += 1
                Module_Form_Status.Form_Status_Status_Blad = True
                Module_Form_Status.Form_Status_Ostatni_Komunikat = _Tekst
            Case 2
                _Ostrzezen += 1
                Module_Form_Status.Form_Status_Ostrzezen += 1
                Module_Form_Status.Form_Status_Ostatni_Komunikat = _Tekst
            Case Else
                Module_Form_Status.Form_Status_Ostatni_Komunikat = ""
        End Select

        Dim _Pelny_Tekst As String = If(_Naglowek.Trim = "", _Tekst, _Naglowek.Trim & vbCrLf & _Tekst)

        If _Ukryj_Liste Then
            LV_Opis.Visible = False
            TSL_Status.Text = _Pelny_Tekst.Replace("|", vbCrLf)
        Else
            LV_Opis.Visible = True
            Dim _Godzina As String = Format(Now, "HH:mm:ss")
            Dim _Linie() As String = _Pelny_Tekst.Replace(vbCrLf, "|").Replace(vbLf, "|").Split("|"c)
            Dim _Wiersz As ListViewItem = Nothing
            LV_Opis.BeginUpdate()
            For Each _Linia As String In _Linie
                _Wiersz = LV_Opis.Items.Add(_Godzina)
                _Wiersz.SubItems.Add(_Linia)
                _Wiersz.UseItemStyleForSubItems = True
                _Wiersz.BackColor = Form_Status_Kolor_Tla(_Kolor)
                _Wiersz.ForeColor = Form_Status_Kolor_Tekstu(_Status)
                ' Only the first line of a message carries the time.
                _Godzina = ""
            Next
            LV_Opis.EndUpdate()
            _Wiersz.EnsureVisible()
        End If

        If _Bledow > 0 Then
            TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Stwierdzono błędy!") & $"   Ostrzeżeń: {_Ostrzezen} ;   Błędów: {_Bledow}"
            TSL_StatusBledow.ForeColor = Color.Red
        ElseIf _Ostrzezen > 0 Then
            TSL_StatusBledow.Text = JK_Jezyk_Interfejsu_Oddaj("!!! UWAGA !!! Pojawiły się ostrzeżenia!") & $"   Ostrzeżeń: {_Ostrzezen} ;   Błędów: {_Bledow}"
            TSL_StatusBledow.ForeColor = Color.FromArgb(192, 64, 0)
        End If

        Zapisz_Do_Tabeli_STAT(_Pelny_Tekst, _Status)

        ' Long jobs call this on the UI thread; the list repaints between their steps.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The status number of a message code: 1 #C error, 2 #P warning, 3 #Z, 4 #N, 5 #R, 6 #S, and
    ''' 0 for text without a known code.
    ''' </summary>
    Public Shared Function Form_Status_Kod(_Tekst As String) As Integer
        Select Case Mid(If(_Tekst, ""), 1, 2)
            Case "#C" : Return 1
            Case "#P" : Return 2
            Case "#Z" : Return 3
            Case "#N" : Return 4
            Case "#R" : Return 5
            Case "#S" : Return 6
            Case Else : Return 0
        End Select
    End Function

    Private Function Form_Status_Kolor_Tekstu(_Status As Integer) As Color
        Select Case _Status
            Case 1 : Return Color.Red
            Case 2 : Return Color.FromArgb(192, 64, 0)
            Case 3 : Return Color.Green
            Case 4 : Return Color.RoyalBlue
            Case 5 : Return Color.Purple
            Case 6 : Return Color.DimGray
            Case Else : Return Color.Black
        End Select
    End Function

    Private Function Form_Status_Kolor_Tla(_Kolor As Form_Status_Dodaj_Opis_Kolory) As Color
        Select Case _Kolor
            Case Form_Status_Dodaj_Opis_Kolory.Szary : Return Color.LightGray
            Case Form_Status_Dodaj_Opis_Kolory.Zielony : Return Color.YellowGreen
            Case Form_Status_Dodaj_Opis_Kolory.Pomaranczowy : Return Color.Orange
            Case Form_Status_Dodaj_Opis_Kolory.Czerwony : Return Color.OrangeRed
            Case Else : Return Color.White
        End Select
    End Function

    ''' <summary>
    ''' Stores the message in JK_STAT (created by Tabeal_STAT) of the database picked by
    ''' Form_Status_Uzyj_Bazy_Konfiguracji. Without an open connection nothing is stored.
    ''' </summary>
    Private Sub Zapisz_Do_Tabeli_STAT(_Komunikat As String, _Status As Integer)
        If Not _Czy_Jest_SQL Then Exit Sub
        Dim _Polaczenie As SqlConnection = If(Module_Form_Status.Form_Status_Uzyj_Bazy_Konfiguracji, Connection_Konfiguracja, Connection_Baza)
        If IsNothing(_Polaczenie) OrElse _Polaczenie.State <> ConnectionState.Open Then Exit Sub
        Try
            Using _Polecenie As New SqlCommand("INSERT INTO dbo.JK_STAT (STAT_Aplikacja, STAT_Stanowisko, STAT_Godzina, STAT_Komunikat, STAT_Status, STAT_Identyfikator) VALUES (@Aplikacja, @Stanowisko, @Godzina, @Komunikat, @Status, @Identyfikator)", _Polaczenie)
                _Polecenie.Parameters.AddWithValue("@Aplikacja", My.Application.Info.AssemblyName.Trim)
                _Polecenie.Parameters.AddWithValue("@Stanowisko", My.Computer.Name.Trim)
                _Polecenie.Parameters.AddWithValue("@Godzina", Now)
                _Polecenie.Parameters.AddWithValue("@Komunikat", _Komunikat)
                _Polecenie.Parameters.AddWithValue("@Status", _Status)
                _Polecenie.Parameters.AddWithValue("@Identyfikator", If(_Identyfikator.Trim = "", Module_Form_Status.STAT_Identyfikator, _Identyfikator))
                _Polecenie.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Not reported through the error handling: it writes to this window again, so a broken
            ' table would loop. The message itself is already in the list.
        End Try
    End Sub

End Class
