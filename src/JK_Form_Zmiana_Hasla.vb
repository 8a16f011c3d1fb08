''' <summary>
''' A modal form that lets the operator named in the registry change their password. On load it
''' wires hover effects to both buttons, clears the three fields and sets the label texts for the
''' interface language. OK looks up the operator's row in JK_Operatorzy for this application, using
''' the old password after it passes through JK_Kr. If a row is found and both new entries match, it
''' writes the new value to Haslo. It then sets DialogResult to OK for the calling form and closes.
''' Every SQL value has its single quotes doubled so that it stays inside its string literal.
''' </summary>
Public Class JK_Form_Zmiana_Hasla
    ' **************************************************************
    ' *     Funkcja zmiany hasła do programu
    ' **************************************************************
    Private Sub Form_Zmiana_Hasla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' *** Sprawdzanie czy wersja demo ***********
        JK_Czy_Demo_DLL("Form_Zmiana_Hasla_Load")

        ' Dodawanie zdarzęń do butonów 
        AddHandler Button_OK.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_OK.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave
        AddHandler Button_Zamknij.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Zamknij.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        ' All three fields start empty on each load, so no earlier input is shown.
        Me.TextBox_Haslo_Nowe1.Text = ""
        Me.TextBox_Haslo_Nowe2.Text = ""
        Me.TextBox_Haslo_Stare.Text = ""
        ' *** Obsługa Języków ***********
        Dim Jezyk_System As String = (JK_Rejestry.Rejestr_Odczytaj("Jezyk_Interfejsu", False) & "").ToString.Trim
        ' Concatenating with "" turns a missing registry value into an empty string, which falls
        ' into the "" / PL case. That case, and any code not listed, since there is no Case Else,
        ' keeps the label texts set in the designer.
        Select Case Jezyk_System
            Case "", "PL"
            Case "DE"
                Label_Group.Text = "Ändern des Kennworts"
                Label_Stare_Haslo.Text = "Das aktuelle Kennwort :"
                Label_Nowe_Haslo1.Text = "Das neue Kennwort :"
                Label_Nowe_Haslo2.Text = "Wiederholen Kennwort :"
            Case "US"
                Label_Group.Text = "Changing the password"
                Label_Stare_Haslo.Text = "Current password :"
                Label_Nowe_Haslo1.Text = "New password :"
                Label_Nowe_Haslo2.Text = "Retype password :"
            Case "RU"
                Label_Group.Text = "Изменение пароля"
                Label_Stare_Haslo.Text = "Текущий пароль :"
                Label_Nowe_Haslo1.Text = "новый пароль :"
                Label_Nowe_Haslo2.Text = "Повторить пароль :"
        End Select

    End Sub
    ' **************************************************************
    ' *     Funkcja zamykania formy
    ' **************************************************************
    Private Sub Button_Zamknij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zamknij.Click
        Me.Close()
    End Sub
    ' **************************************************************
    ' *     Funkcja zmiana hasła
    ' **************************************************************
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        ' *** Sprawdzanie poprawności starego hasła ***********
        Dim tabela As DataTable = Tabela_Select("*", "JK_Operatorzy", "Aplikacja ='" & My.Application.Info.AssemblyName.Replace("'", "''") & "' and { fn UCASE(Operator) }  ='" & JK_Rejestry.Rejestr_Odczytaj("Operator", False).ToString.Trim.ToUpper.Replace("'", "''") & "' and Haslo='" & JK_Kr(TextBox_Haslo_Stare.Text.Trim, True, "").Replace("'", "''") & "'", "", False, 0)
        ' Any matching row accepts the old password. The operator name is compared in upper case
        ' on both sides, so "jan" and "JAN" match the same row, and only rows for this assembly's
        ' name are searched.
        If tabela.Rows.Count > 0 Then
            ' *** Sprawdzanie zgodności nowego hasła z nowym powtórzonym ***********
            Dim haslo1, haslo2 As String
            ' Both new entries are trimmed and passed through JK_Kr with the same arguments as the
            ' old password, so they are compared and stored in the same form the lookup used. No
            ' length rule is applied, so two empty entries count as matching.
            haslo1 = JK_Kr(TextBox_Haslo_Nowe1.Text.Trim, True, "")
            haslo2 = JK_Kr(TextBox_Haslo_Nowe2.Text.Trim, True, "")
            If haslo1 = haslo2 Then
                ' The WHERE filter repeats the lookup's application and operator conditions
                ' without the password, so it updates every row with that pair.
                Tabela_WykonajPolecenie("update JK_Operatorzy set Haslo='" & haslo1.Replace("'", "''") & "' where Aplikacja ='" & My.Application.Info.AssemblyName.Replace("'", "''") & "' and  { fn UCASE(Operator) }  ='" & JK_Rejestry.Rejestr_Odczytaj("Operator", False).ToString.Trim.ToUpper.Replace("'", "''") & "'", False, 0)
                ' *** Ustawiam DialogResult = OK dla form nadrzędnej  ***
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Zielony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "Uwaga", "Hasło zostało zmienione.", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
                ' The caller receives the DialogResult OK that was set just above.
                Me.Close()
            Else
                ' On a mismatch nothing is written and the form stays open so the entries can be
                ' typed again.
                JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Nowe hasło nie jest zgodne z potwierdzeniem !||Wprowadź poprawne dane lub zakończ zmianę hasła !", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
            End If
        Else
            ' No row was found, either because the old password is wrong or because the operator
            ' has no row for this application. Nothing is changed and the form stays open.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "|Błędne stare hasło !||Wprowadź poprawne dane lub zakończ zmianę hasła !", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, System.Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End If


    End Sub
End Class
