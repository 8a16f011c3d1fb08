' Ends the Optima session and validates tax identification numbers. Wylogowanie clears the login
' flag, asks the application object to log out and unlock, drops the login and application
' references, then reports the result either to a caller-supplied object or to the status forms.
' SprawdzNIP matches a number against a per-country pattern and, for Polish or country-less input,
' passes it to CzyPoprawnyNIP for the checksum test.
Imports FenmeRia.JK_TreeView
Imports FenmeRia.JK_Funkcje_Graficzne
Imports FenmeRia.Module_Form_Status
Imports FenmeRia.Module_Form_StatusTree
Imports FenmeRia.Module_Ini_Lng
Imports FenmeRia.Module_Ini_Ustawienia

Partial Public Module JK_Module_Optima


#Region "Poszczególne procedury"

#Region "Wylogowywanie"
    Public Sub Wylogowanie(Optional ByVal Kieruj_Komunikaty_Do_Obiektu As Object = Nothing, Optional ByVal WylaczycPokazywanieKomunikatow As Boolean = False)
        Try

            ' The flag is cleared before the calls below, so it reads False even if they throw.
            JK_CDN_Logowanie_OPT_Czy_Zalogowano = False

            ' Logout and unlock each have their own Try, so a failing logout still lets unlock
            ' run, and neither error stops the references being released.
            Try
                JK_OPT_Aplikacja.LoginOut()
            Catch ex As Exception
                oo()
            End Try
            Try
                JK_OPT_Aplikacja.UnlockApp()
            Catch ex As Exception

            End Try


            JK_OPT_Login = Nothing
            JK_OPT_Aplikacja = Nothing

            If WylaczycPokazywanieKomunikatow = False Then
                If IsNothing(Kieruj_Komunikaty_Do_Obiektu) <> True Then
                    ' This call is resolved at run time on whatever object was passed; if it
                    ' fails, the outer Catch swallows the error.
                    Kieruj_Komunikaty_Do_Obiektu.Status_Dodaj_Opis("#ZWylogowano z Optimy.")
                Else
                    Form_Status_Dodaj_Opis("#ZWylogowano z Optimy.", False, "", False, False)

                    Form_StatusTree_Opis_AddNew(_TN_Status.Normalny, "Wylogowano z Optimy.", _TN_Poziom.Top_of_Top, -1, _TN_Image.OK, False, _Tlo.Zielony, _TN_Poziom.Top_of_Top)
                End If
            End If
        Catch ex As Exception

        End Try

        ' DoEvents sits outside the Try, so pending UI messages are processed even after an error.
        Application.DoEvents()
    End Sub
#End Region

#Region "Weryfikacja NIP"
    Private Function CzyPoprawnyNIP(nip As String) As Boolean
        nip = nip.Replace("-", "").Replace(" ", "")

        Dim kodKraju As Integer
        ' Up to two leading non-digit characters are dropped, so "PL1234563218" becomes
        ' "1234563218".
        If Not Int32.TryParse(Mid(nip, 1, 1), kodKraju) Then
            nip = Mid(nip, 2)
            If Not Int32.TryParse(Mid(nip, 1, 1), kodKraju) Then
                nip = Mid(nip, 2)
            End If
        End If

        If nip.Length <> 10 Then Return False

        Dim nipTab As Int32() = New Int32(9) {}
        For i = 0 To 9
            If Not Int32.TryParse(nip(i).ToString(), nipTab(i)) Then
                Return False
            End If
        Next i

        Dim tabWag As Int32() = New Int32() {6, 5, 7, 2, 3, 4, 5, 6, 7}

        Dim sum As Int32 = 0
        For i = 0 To 8
            sum += nipTab(i) * tabWag(i)
        Next i
        ' Example: digits 1234563218 give the weighted sum 118, and 118 Mod 11 = 8, which matches
        ' the last digit. A remainder of 10 can never equal a digit.
        Dim control As Int32 = sum Mod 11

        If control = 10 Then Return False

        Return (control = nipTab(9))
    End Function

    Public Function SprawdzNIP(kodKraju As String, nip As String) As Boolean
        nip = nip.Replace(" ", "").Replace("-", "").ToUpper()
        kodKraju = kodKraju.ToUpper()

        If kodKraju.Trim() <> "" Then

            Dim wzorceNIP As New Dictionary(Of String, String) From {
                {"AT", "^U\d{8}$"}, {"BE", "^[01]\d{9}$"}, {"BG", "^\d{9,10}$"}, {"HR", "^\d{11}$"},
                {"CY", "^\d{8}[A-Z]$"}, {"CZ", "^\d{8,10}$"}, {"DK", "^\d{8}$"}, {"EE", "^\d{9}$"},
                {"FI", "^\d{8}$"}, {"FR", "^[A-Z0-9]{2}\d{9}$"}, {"GR", "^\d{9}$"}, {"ES", "^[A-Z0-9]\d{7}[A-Z0-9]$"},
                {"NL", "^\d{9}B\d{2}$"}, {"IE", "^\d{7}[A-W][A-W]?$"}, {"LT", "^(\d{9}|\d{12})$"},
                {"LU", "^\d{8}$"}, {"LV", "^\d{11}$"}, {"MT", "^\d{8}$"}, {"DE", "^\d{9}$"},
                {"PL", "^\d{10}$"}, {"PT", "^\d{9}$"}, {"RO", "^\d{2,10}$"}, {"SK", "^\d{10}$"},
                {"SI", "^\d{8}$"}, {"SE", "^\d{12}$"}, {"HU", "^\d{8}$"}, {"IT", "^\d{11}$"}
            }

            ' The table is keyed by "GR", so the "EL" form is mapped onto it.
            If kodKraju = "EL" Then kodKraju = "GR"

            If wzorceNIP.ContainsKey(kodKraju) Then
                ' The pattern is tested against the whole cleaned number, so a number that still
                ' carries its country prefix fails here.
                If Not Text.RegularExpressions.Regex.IsMatch(nip, wzorceNIP(kodKraju)) Then
                    Return False
                End If

                ' Only Polish numbers get the checksum test; other listed countries pass on the
                ' pattern alone.
                If kodKraju <> "PL" Then Return True

                Return CzyPoprawnyNIP(nip.Replace(kodKraju, ""))
            End If

            ' Country codes missing from the table are rejected.
            Return False
        Else
            Return CzyPoprawnyNIP(nip)
        End If
    End Function

#End Region

#End Region


End Module
