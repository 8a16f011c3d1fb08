''' <summary>
''' A login dialog that checks an operator and password against the JK_Operatorzy rows of the
''' running assembly. Load fills the operator list, preselects the operator stored in the registry
''' and relabels the form for the interface language. OK, or Enter in the password box, runs one
''' query for a matching row. A match saves the operator, copies the row's parameters into the
''' shared Logowanie_ variables and closes with DialogResult.OK. A mismatch shows a red warning and
''' leaves the form open for another try.
''' </summary>
Public Class JK_Form_Logowanie
    ''' <summary>
    ''' Set only on a successful login and stays "" otherwise, so callers should check
    ''' DialogResult.OK before reading it.
    ''' </summary>
    Public Wybrany_Operator As String = ""
    Private Sub Form_Logowanie_flat_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus, so the whole password is selected and
        ' typing replaces it.
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub

    Private Sub Form_Logowanie_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Module_JK_Licencja.JK_Czy_Demo_DLL("Form_Logowanie_Load")
        AddHandler Button_OK.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_OK.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        AddHandler Button_Zamknij.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_Zamknij.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        TextBox_Haslo.Text = ""

        ' The filter on the assembly name limits the list to operators of the running application.
        ComboBox_Operator.DataSource = Module_JK_Tabele.Tabela_Select("Operator", "JK_Operatorzy", "Aplikacja ='" + My.Application.Info.AssemblyName + "'")
        ComboBox_Operator.DisplayMember = "Operator"

        ' Assigned after DataSource so it picks the stored operator, with "ADMIN" as the fallback
        ' argument; the upper-casing is harmless because the login query compares operators in
        ' upper case.
        ComboBox_Operator.Text = JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Operator", "ADMIN").ToString.Trim.ToUpper

        ' Concatenating "" turns a Nothing result into "" before Trim, so a missing setting falls
        ' into the PL case.
        Dim Jezyk As String = (JK_Rejestry.Rejestr_Odczytaj("Jezyk_Interfejsu") & "").ToString.Trim
        Select Case Jezyk
            ' Polish or unset keeps the designer's labels.
            Case "PL", ""

            Case "DE"
                Label_Group.Text = "Login"
                Label_Operator.Text = "Betreiber :"
                Label_Haslo.Text = "Kennwort :"
            Case "US"
                Label_Group.Text = "Login"
                Label_Operator.Text = "Operator :"
                Label_Haslo.Text = "Password :"
            Case "RU"
                Label_Group.Text = "Войти"
                Label_Operator.Text = "Oператор :"
                Label_Haslo.Text = "пароль :"
        End Select
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub

    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.Close()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Single quotes are doubled so values stay inside the SQL literals, e.g. o'neil becomes
        ' O''NEIL. The operator match ignores case through UCASE on both sides, but the password's
        ' JK_Kr result must match Haslo exactly.
        Dim Dt As DataTable = Module_JK_Tabele.Tabela_Select("*", "JK_Operatorzy", "Aplikacja ='" & My.Application.Info.AssemblyName & "' and { fn UCASE(Operator) } ='" & ComboBox_Operator.Text.Trim.ToUpper.Replace("'", "''") & "' and Haslo='" & Module_JK_Funkcje.JK_Kr(TextBox_Haslo.Text.Trim, True, "").ToString.Replace("'", "''") & "'")

        ' Any number of matches counts as success, but only the first row's parameters are used.
        If Dt.Rows.Count > 0 Then
            ' Saves the trimmed text as typed, not upper-cased.
            JK_Rejestry.Rejestr_Zapisz("Operator", ComboBox_Operator.Text.Trim)
            Wybrany_Operator = ComboBox_Operator.Text.Trim
            ' JK_Null's second argument is the value for a null column: False for Param_ and ""
            ' for ParamT_.
            Logowanie_Param_1 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_1"), False)
            Logowanie_Param_2 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_2"), False)
            Logowanie_Param_3 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_3"), False)
            Logowanie_Param_4 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_4"), False)
            Logowanie_Param_5 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_5"), False)
            Logowanie_Param_6 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_6"), False)
            Logowanie_Param_7 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_7"), False)
            Logowanie_Param_8 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_8"), False)
            Logowanie_Param_9 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("Param_9"), False)

            Logowanie_ParamT_1 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_1"), "")
            Logowanie_ParamT_2 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_2"), "")
            Logowanie_ParamT_3 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_3"), "")
            Logowanie_ParamT_4 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_4"), "")
            Logowanie_ParamT_5 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_5"), "")
            Logowanie_ParamT_6 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_6"), "")
            Logowanie_ParamT_7 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_7"), "")
            Logowanie_ParamT_8 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_8"), "")
            Logowanie_ParamT_9 = Module_JK_Funkcje.JK_Null(Dt.Rows(0)("ParamT_9"), "")


            ' Setting DialogResult before Close is what lets a ShowDialog caller see OK; closing
            ' through Button_Zamknij leaves it unset.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Module_Komunikat.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błędne hasło lub operator !||Wprowadź poprawne dane lub zakończ program !", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
        End If
    End Sub

    Public Sub New()


        ' To wywołanie jest wymagane przez projektanta.
        InitializeComponent()

        ' Runs before Load, so the operators table is prepared before Load and OK query it.
        Module_JK_Tabele.Tabela_JK_Operatorzy()
        ' Dodaj wszelkie inicjowania po wywołaniu metody InitializeComponent().

    End Sub

    Private Sub TextBox_Haslo_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Haslo.GotFocus

    End Sub

    Private Sub TextBox_Haslo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox_Haslo.KeyPress
        ' Enter reuses the OK handler, which ignores its sender and event arguments.
        If e.KeyChar = vbCr Then Button_OK_Click(sender, e)
    End Sub

    Private Sub TextBox_Haslo_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Haslo.TextChanged

    End Sub
End Class
