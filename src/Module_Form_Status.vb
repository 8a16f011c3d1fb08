''' <summary>
''' The program's status window: modules report their steps, warnings and errors here with
''' Form_Status_Dodaj_Opis. The text may start with a code: #C error, #P warning, #Z done (OK),
''' #S step (and #N, #R); see JK_Form_Status.
''' </summary>
Public Module Module_Form_Status

    ''' <summary>
    ''' The text of the last error or warning; any other message clears it.
    ''' </summary>
    Public Form_Status_Ostatni_Komunikat As String = ""
    Public Form_Status_Bledow As Integer = 0
    Public Form_Status_Ostrzezen As Integer = 0
    ''' <summary>
    ''' Set by the first error and never cleared during the run.
    ''' </summary>
    Public Form_Status_Status_Blad As Boolean = False
    ''' <summary>
    ''' Identifies this run of the program in JK_STAT (STAT_Identyfikator) and names the log file of
    ''' JK_Form_Status_Local.
    ''' </summary>
    Public STAT_Identyfikator As String = Format(Now, "yyyy-MM-dd_HH-mm-ss")
    ''' <summary>
    ''' Keeps JK_STAT in the configuration database instead of the company database.
    ''' </summary>
    Public Form_Status_Uzyj_Bazy_Konfiguracji As Boolean = False

    ''' <summary>
    ''' The status window of the program, made on first use and again after the user closed it.
    ''' </summary>
    Public Form_Status_Okno As JK_Form_Status = Nothing

    Private _Czy_Pokazywac_Debug As Object = Nothing

    ''' <summary>
    ''' Adds a message to the status window and shows the window. _Ukryj_Liste hides the list and
    ''' shows the message in the bottom label only; _Naglowek is put above the text; _Do_Logu also
    ''' writes it to the LOG file; _Ukryte adds it without showing the window.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(_Tekst As String, Optional _Ukryj_Liste As Boolean = False, Optional _Naglowek As String = "", Optional _Do_Logu As Boolean = False, Optional _Ukryte As Boolean = False)
        If Not IsNothing(Form_Status_Okno) AndAlso Not Form_Status_Okno.IsDisposed AndAlso Form_Status_Okno.InvokeRequired Then
            Form_Status_Okno.Invoke(Sub() Form_Status_Dodaj_Opis(_Tekst, _Ukryj_Liste, _Naglowek, _Do_Logu, _Ukryte))
            Exit Sub
        End If

        If IsNothing(Form_Status_Okno) OrElse Form_Status_Okno.IsDisposed Then Form_Status_Okno = New JK_Form_Status
        If Not _Ukryte AndAlso Not Form_Status_Okno.Visible Then Form_Status_Okno.Show()

        Form_Status_Okno.Form_Status_Dodaj_Opis_wew(_Tekst, _Ukryj_Liste, JK_Form_Status.Form_Status_Dodaj_Opis_Kolory.Bialy, If(_Naglowek, ""))

        If _Do_Logu Then LOG_Zapisz_do_LOGu(_Tekst, "", "Ścieżka do plików LOG")
    End Sub

    ''' <summary>
    ''' Technical messages: added only when the setting "Czy w statusie pokazywać informacje
    ''' techniczne" is Tak; a missing setting counts as Nie. The setting is
    ''' read once per run.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis_Debug(_Tekst As String, Optional _Ukryj_Liste As Boolean = False, Optional _Naglowek As String = "", Optional _Do_Logu As Boolean = False)
        If IsNothing(_Czy_Pokazywac_Debug) Then
            _Czy_Pokazywac_Debug = If(JK_Rejestry.Rejestr_Odczytaj("Czy w statusie pokazywać informacje techniczne <Tak/Nie>", False), "").ToString.Trim().ToUpper() = "TAK"
        End If
        If CBool(_Czy_Pokazywac_Debug) Then Form_Status_Dodaj_Opis(_Tekst, _Ukryj_Liste, _Naglowek, _Do_Logu, False)
    End Sub

End Module
