' Keeps program-wide shared state: the icon, logo, web addresses, author text, login parameters
' and switches that route error messages. _Bledy_Obsluga_Komunikatow_Catch builds one message from
' a caller's text and an exception. Those switches then send it to the log, a dialog and a status
' view. Ustaw_Dane_Dystrybutora replaces the branding globals and applies the icon and address to
' a given form. JK_Ustaw_Path_Aplikacji adds the program folder to the user's PATH.
Imports System.Reflection

Public Module JK_Module1

    ''' <summary>
    ''' Default icon until Ustaw_Dane_Dystrybutora replaces it, so code that runs before that call
    ''' sees this resource.
    ''' </summary>
    Public JK_Ikona_Programu As Icon = My.Resources.ZENTEZO_IC_16x161

    Public JK_strona_WWW As String = "www.serwis.producent.example"
    Public JK_strona_WWW2 As String = "www.producent.example"
    Public JK_Logo_Autora As Bitmap = My.Resources.JK_soft

    Public JK_Form_Autor_Text As String = "Autor"

#Region "Zmienne Parametry - Logowanie - CheckBox-y"
    Public Operatorzy_Parametry As New ArrayList

    ''' <summary>
    ''' Each flag pairs by number with a text field below, so Param_1 goes with ParamT_1; the
    ''' defaults are False and empty.
    ''' </summary>
    Public Logowanie_Param_1 As Boolean = False
    Public Logowanie_Param_2 As Boolean = False
    Public Logowanie_Param_3 As Boolean = False
    Public Logowanie_Param_4 As Boolean = False
    Public Logowanie_Param_5 As Boolean = False
    Public Logowanie_Param_6 As Boolean = False
    Public Logowanie_Param_7 As Boolean = False
    Public Logowanie_Param_8 As Boolean = False
    Public Logowanie_Param_9 As Boolean = False

    Public Logowanie_ParamT_1 As String = ""
    Public Logowanie_ParamT_2 As String = ""
    Public Logowanie_ParamT_3 As String = ""
    Public Logowanie_ParamT_4 As String = ""
    Public Logowanie_ParamT_5 As String = ""
    Public Logowanie_ParamT_6 As String = ""
    Public Logowanie_ParamT_7 As String = ""
    Public Logowanie_ParamT_8 As String = ""
    Public Logowanie_ParamT_9 As String = ""
#End Region

    Public DGV_Par_Dodatkowe_Old As ArrayList
    Public MyApp_Par_Dodatkowe As JK_Struktury.MyApp_Par_Dodatkowe_Class
    Public MyApp_CFG As JK_Struktury.MyApp_CFG_Parametry_Class

    'Ustawienia dla obsługi komunikatów na formach
    Public _Bledy_Do_Statusu As Boolean = False
    ''' <summary>
    ''' By default a handled error is logged and shown in a dialog but not added to the status view.
    ''' </summary>
    Public _Bledy_Do_Logu As Boolean = True
    Public _Bledy_Do_Komunikatu As Boolean = True
    ''' <summary>
    ''' Holds the full composed message, with any exception text appended, and is set before any
    ''' output happens.
    ''' </summary>
    Public _Bledy_Ostatni_Komunikat As String = ""
    Public _Czy_uzywac_komunikatow_glosowych As Boolean
    Public _Czy_Uzywac_Nowe_Okno_Statusu As Boolean

    ''' <summary>
    ''' Changes the user-level PATH only, not the machine or process scope, so this process's own
    ''' PATH stays as it was. For example, "C:\A;C:\Prog\" with the program in C:\Prog becomes
    ''' "C:\A;C:\Prog".
    ''' </summary>
    Public Sub JK_Ustaw_Path_Aplikacji()
        'Ustawia katalog aplikacji w użytkowniczych path
        Try
            Dim _PP As String = Environment.GetEnvironmentVariable("path", EnvironmentVariableTarget.User)
            ' If the user PATH variable is unset, _PP is Nothing and is treated as an empty list.
            Dim t As String() = If(_PP, "").Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim _PP_New As New List(Of String)
            For Each item As String In t
                ' Drops every entry equal to the program folder, ignoring case, so
                ' repeated calls leave the program folder in PATH only once.
                If Not String.Equals(item.Trim.TrimEnd("\"c), My.Application.Info.DirectoryPath.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then
                    _PP_New.Add(item)
                End If
            Next
            Try
                _PP_New.Add(My.Application.Info.DirectoryPath)
                Obsluga_Pomocnicza()
            Catch ex As Exception
                Obsluga_Pomocnicza()
            End Try
            Environment.SetEnvironmentVariable("path", String.Join(";", _PP_New.ToArray), EnvironmentVariableTarget.User)
            Application.DoEvents()
        Catch ex As Exception
            Obsluga_Pomocnicza()
        End Try
    End Sub

    ''' <summary>
    ''' _ex is Object and bound at run time, so any object with Message and InnerException members
    ''' works. Nothing adds no text, and only one level of inner exception is read.
    ''' </summary>
    Public Sub _Bledy_Obsluga_Komunikatow_Catch(_Komunikat As String,
                                                _ex As Object,
                                                Optional _Tlo As JK_Funkcje_Graficzne._Tlo = JK_Funkcje_Graficzne._Tlo.Czerwony,
                                                Optional _Ikona As JK_Funkcje_Graficzne._Ikona = JK_Funkcje_Graficzne._Ikona.ICO_Uwaga)
        'Obsługa błędów na formach
        'Przekaż tekst błędu, a obiekt _Ex tutaj
        If Not IsNothing(_ex) Then
            If Not IsNothing(_ex.InnerException) Then
                ' For example, "Zapis" with message "X" and inner message "Y" gives "Zapis X ===>
                ' Y".
                _Komunikat &= " " & _ex.Message & " ===> " & _ex.InnerException.Message
            Else
                _Komunikat &= " " & _ex.Message
            End If
        End If
        _Bledy_Ostatni_Komunikat = _Komunikat
        If _Bledy_Do_Logu Then LOG_Zapisz_do_LOGu(_Bledy_Ostatni_Komunikat, "", "Ścieżka do plików LOG")
        If _Bledy_Do_Komunikatu Then _
        JK_Komunikat(_Tlo,
                     _Ikona, "", Komunikat_Podziel(_Bledy_Ostatni_Komunikat, "|"), "",
                     JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "",
                     JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1,
                     DialogResult.OK, -1, "",
                     JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        ' Exception text is appended at the end, so a leading "#C" or "#P" in the caller's text
        ' survives to the prefix test below.
        If _Bledy_Do_Statusu Then
            If _Czy_Uzywac_Nowe_Okno_Statusu Then
                ' The prefix picks the node style: "#C" gives an error on red, "#P" a warning on
                ' orange, anything else normal on white. Mid from position 3 drops the two prefix
                ' characters in the prefixed branches, e.g. "#CBrak pliku" becomes "Brak pliku".
                If Mid(_Komunikat, 1, 2) = "#C" Then
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Blad, Mid(_Komunikat, 3), JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Czerwony, JK_TreeView._TN_Poziom.Top_of_Top)
                ElseIf Mid(_Komunikat, 1, 2) = "#P" Then
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Ostrzezenie, Mid(_Komunikat, 3), JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Pomaranczowy, JK_TreeView._TN_Poziom.Top_of_Top)
                Else
                    Form_StatusTree_Opis_AddNew(JK_TreeView._TN_Status.Normalny, _Komunikat, JK_TreeView._TN_Poziom.Current_Node, -1, JK_Funkcje_Graficzne._TN_Image.Uwaga, False, JK_Funkcje_Graficzne._Tlo.Bialy, JK_TreeView._TN_Poziom.Top_of_Top)
                End If
            Else
                ' The older status form gets the text unchanged, with any "#C" or "#P" prefix
                ' still in place.
                Form_Status_Dodaj_Opis(_Bledy_Ostatni_Komunikat, False, "", False, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' _Form is Object, so its members are found by name at run time. A form lacking one of them
    ''' throws there, after the globals before it have already been set.
    ''' </summary>
    Public Sub Ustaw_Dane_Dystrybutora(_Form As Object,
                                       _JK_Logo_Autora As Bitmap,
                                       _JK_Ikona_Programu As Icon,
                                       _JK_Form_Autor_Text As String,
                                       _JK_Adres_WWW As String,
                                       _JK_Poczta_Adres_Dla_Bledow As String)
        JK_Logo_Autora = _JK_Logo_Autora
        JK_Ikona_Programu = _JK_Ikona_Programu
        _Form.Icon = _JK_Ikona_Programu
        ' Visual Basic exposes WithEvents controls as properties, so checking for both a field and
        ' a property finds NotifyIcon1 however it is declared.
        If _Form.GetType().GetField("NotifyIcon1", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) IsNot Nothing OrElse _Form.GetType().GetProperty("NotifyIcon1", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance) IsNot Nothing Then
            ' The reflection check above lets forms without a NotifyIcon1 field or property skip this.
            ' TSMI_WWW below has no such check, so the form must have it.
            _Form.NotifyIcon1.Icon = _JK_Ikona_Programu
        End If
        JK_Form_Autor_Text = _JK_Form_Autor_Text
        _Form.TSMI_WWW.Text = _JK_Adres_WWW
        ' Both address globals get the same value, so their different defaults are lost after this
        ' call.
        JK_strona_WWW = _JK_Adres_WWW
        JK_strona_WWW2 = _JK_Adres_WWW
        JK_Poczta_Adres_Dla_Bledow = _JK_Poczta_Adres_Dla_Bledow
    End Sub


End Module
