''' <summary>
''' Presents a login form in which each operator row of JK_Operatorzy for the running assembly
''' becomes a toggle-button tile, with the password typed underneath. Load builds the tiles and
''' preselects the operator remembered in the registry, and Kafelek_Click restyles the tiles and
''' keeps Wybrany_Operator in step with the chosen one. Button_OK_Click, which Enter in the password
''' box also triggers, looks for a row matching the application, the operator and the processed
''' password. On a match it stores the operator, copies the row's parameters into JK_Module1 and
''' closes with DialogResult.OK; otherwise it shows a warning and stays open.
''' </summary>
Public Class JK_Form_Logowanie_Kafelki
    ''' <summary>
    ''' Text of the selected tile, already trimmed and uppercased. It stays empty if no tile matched
    ''' the registry value at load and none has been clicked since.
    ''' </summary>
    Public Wybrany_Operator As String = ""
    Private Sub Form_Logowanie_flat_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so the password box is selected and focused again whenever the
        ' form regains focus.
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub
    Private Sub Form_Logowanie_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False
        JK_Czy_Demo_DLL("Form_Logowanie_Load")
        AddHandler Me.Button_OK.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Me.Button_OK.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        AddHandler Me.Button_Zamknij.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Me.Button_Zamknij.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave


        TextBox_Haslo.Text = ""
        Label_Group.Text = "Operator"

        Dim TB_Operator As DataTable
        Dim Nazwa_tabeli As String = "JK_Operatorzy"
        Dim Pole_Operator As String = "Operator"
        ' Reads only the Operator column, filtered to rows whose Aplikacja equals this assembly's
        ' name.
        TB_Operator = FenmeRia.Tabela_Select(Pole_Operator, Nazwa_tabeli, "Aplikacja ='" & My.Application.Info.AssemblyName & "'", "", False, 0)


        For Each item As DataRow In TB_Operator.Rows
            Dim Kafelek As New RadioButton
            Kafelek.Appearance = Appearance.Button
            Kafelek.AutoSize = False
            Kafelek.Width = 100
            Kafelek.Height = 80
            Kafelek.FlatStyle = FlatStyle.Flat
            Kafelek.FlatAppearance.BorderSize = 0
            Kafelek.TextAlign = ContentAlignment.MiddleCenter
            Kafelek.BackgroundImageLayout = ImageLayout.Stretch
            Kafelek.Visible = True
            ' Tile text is normalised, so a row holding " jan " becomes the tile "JAN".
            Kafelek.Text = item(Pole_Operator).ToString.Trim.ToUpper
            ' Preselects the tile whose text equals the registry "Operator" value, which defaults
            ' to "ADMIN" when the key is missing. Both sides are trimmed and uppercased, so a
            ' stored "Jan" checks the "JAN" tile. Only the background is set here; the red border
            ' and OK image come from Kafelek_Click.
            Kafelek.Checked = (Kafelek.Text = Rejestr_Odczytaj_DopiszJezeliNieMa("Operator", "ADMIN").ToString.Trim.ToUpper)
            If Kafelek.Checked = True Then
                Wybrany_Operator = Kafelek.Text
                Kafelek.BackgroundImage = My.Resources.Resources.Pomaranczowy
            Else
                Kafelek.BackgroundImage = My.Resources.Resources.Zielony
            End If

            AddHandler Kafelek.Click, AddressOf Kafelek_Click
            ' All tiles share FlowLayoutPanel1, so as radio buttons they exclude one another.
            FlowLayoutPanel1.Controls.Add(Kafelek)
        Next

        Dim Jezyk As String = Rejestr_Odczytaj("Jezyk_Interfejsu", False).ToString.Trim
        ' An empty value or "PL" keeps the designer's Polish captions. DE, US and RU replace the
        ' two labels, and any other code also leaves them unchanged.
        If Jezyk = "" Or Jezyk = "PL" Then
        ElseIf Jezyk = "DE" Then
            Label_Group.Text = "Login"
            Label_Haslo.Text = "Kennwort :"
        ElseIf Jezyk = "US" Then
            Label_Group.Text = "Login"
            Label_Haslo.Text = "Password :"
        ElseIf Jezyk = "RU" Then
            Label_Group.Text = "Войти"
            Label_Haslo.Text = "пароль :"
        End If
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub
    ''' <summary>
    ''' When Click is raised, the clicked radio button is already checked and its siblings in the
    ''' panel are unchecked. The loop then restyles every control in the panel from its Checked
    ''' state.
    ''' </summary>
    Private Sub Kafelek_Click(sender As Object, e As EventArgs)
        For Each item As Control In FlowLayoutPanel1.Controls
            If TypeOf sender Is RadioButton Then
                Dim Kafelek As RadioButton = item
                If Kafelek.Checked = True Then
                    ' Takes the text from the clicked tile, not from the loop item, so the value
                    ' matches what the user chose.
                    Me.Wybrany_Operator = sender.text



                    Kafelek.BackgroundImage = My.Resources.Resources.Pomaranczowy
                    Kafelek.FlatAppearance.BorderSize = 2
                    Kafelek.FlatAppearance.BorderColor = Color.Red
                    Kafelek.Image = My.Resources.Resources.OK_16x16
                    Kafelek.ImageAlign = ContentAlignment.TopRight
                Else
                    Kafelek.BackgroundImage = My.Resources.Resources.Zielony
                    Kafelek.Image = Nothing
                    Kafelek.FlatAppearance.BorderSize = 0
                    Kafelek.FlatAppearance.BorderColor = Color.Red

                End If
            End If
        Next
        ' Clears the password on every tile change, so a password typed for one operator is not
        ' sent for another.
        TextBox_Haslo.Text = ""
        TextBox_Haslo.Focus()
    End Sub
    Private Sub Button_Zamknij_Click(sender As Object, e As EventArgs) Handles Button_Zamknij.Click
        Me.Close()
    End Sub
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click

        Dim Nazwa_tabeli As String = "JK_Operatorzy"
        Dim Pole_Operator As String = "*"
        Dim Dane_Wej As DataTable
        Dim Warunek As String
        ' Operator and password quotes are doubled, so O'NEIL is written as 'O''NEIL'. The ODBC
        ' escape { fn UCASE } uppercases the stored name to match the uppercased selection. The
        ' password is compared in the form that JK_Kr returns for the trimmed input.
        Warunek = "Aplikacja ='" & My.Application.Info.AssemblyName & "' and " &
                        "{ fn UCASE(Operator) } ='" & Me.Wybrany_Operator.Trim.ToUpper.Replace("'", "''") & "' and Haslo='" & JK_Kr(TextBox_Haslo.Text.Trim, True, "").Replace("'", "''") & "'"

        Dane_Wej = FenmeRia.Tabela_Select(Pole_Operator, Nazwa_tabeli, Warunek, "", False, 0)

        ' Any matching row counts as a successful login, and only the first row's parameters are
        ' copied.
        If Dane_Wej.Rows.Count > 0 Then
            ' Remembers the operator so that Load preselects the same tile next time.
            Rejestr_Zapisz("Operator", Me.Wybrany_Operator.Trim, False)

            ' Numeric parameters fall back to False when the column is null, and the text ParamT_
            ' values fall back to "".
            JK_Module1.Logowanie_Param_1 = JK_Null(Dane_Wej.Rows(0).Item("Param_1"), False)
            JK_Module1.Logowanie_Param_2 = JK_Null(Dane_Wej.Rows(0).Item("Param_2"), False)
            JK_Module1.Logowanie_Param_3 = JK_Null(Dane_Wej.Rows(0).Item("Param_3"), False)
            JK_Module1.Logowanie_Param_4 = JK_Null(Dane_Wej.Rows(0).Item("Param_4"), False)
            JK_Module1.Logowanie_Param_5 = JK_Null(Dane_Wej.Rows(0).Item("Param_5"), False)
            JK_Module1.Logowanie_Param_6 = JK_Null(Dane_Wej.Rows(0).Item("Param_6"), False)
            JK_Module1.Logowanie_Param_7 = JK_Null(Dane_Wej.Rows(0).Item("Param_7"), False)
            JK_Module1.Logowanie_Param_8 = JK_Null(Dane_Wej.Rows(0).Item("Param_8"), False)
            JK_Module1.Logowanie_Param_9 = JK_Null(Dane_Wej.Rows(0).Item("Param_9"), False)


            JK_Module1.Logowanie_ParamT_1 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_1"), "")
            JK_Module1.Logowanie_ParamT_2 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_2"), "")
            JK_Module1.Logowanie_ParamT_3 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_3"), "")
            JK_Module1.Logowanie_ParamT_4 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_4"), "")
            JK_Module1.Logowanie_ParamT_5 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_5"), "")
            JK_Module1.Logowanie_ParamT_6 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_6"), "")
            JK_Module1.Logowanie_ParamT_7 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_7"), "")
            JK_Module1.Logowanie_ParamT_8 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_8"), "")
            JK_Module1.Logowanie_ParamT_9 = JK_Null(Dane_Wej.Rows(0).Item("ParamT_9"), "")

            ' Setting DialogResult tells the caller the login succeeded; closing through
            ' Button_Zamknij leaves it unset.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else

            ' After the warning the form stays open, so the user can try again or close it.
            JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Czerwony, JK_Funkcje_Graficzne._Ikona.ICO_Uwaga, "", "Błędne hasło lub operator !||Wprowadź poprawne dane lub zakończ program !", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)

        End If

    End Sub

    Public Sub New()
        InitializeComponent()
        ' Runs before Load, which queries JK_Operatorzy.
        FenmeRia.Tabela_JK_Operatorzy()
    End Sub

    Private Sub TextBox_Haslo_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Haslo.GotFocus
    End Sub

    Private Sub TextBox_Haslo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox_Haslo.KeyPress
        ' A carriage return from Enter runs the same login path as the OK button.
        If e.KeyChar = vbCr Or e.KeyChar = vbCrLf Then
            Call Button_OK_Click(sender, e)
        End If
    End Sub

    Private Sub TextBox_Haslo_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Haslo.TextChanged

    End Sub

    Private Sub JK_Form_Logowanie_Kafelki_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Once the form is first displayed, shows a grey information message about the
        ' administrator's default password.
        FenmeRia.JK_Komunikat(JK_Funkcje_Graficzne._Tlo.Szary, JK_Funkcje_Graficzne._Ikona.ICO_Informacja, "", "||" & "Domyślne hasło dla Admina to małymi literami słowo||admin", "", JK_Funkcje_Graficzne._Button_Ikona.ICO_OK, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, True, 997, Windows.Forms.DialogResult.OK, 30, "", JK_Funkcje_Graficzne._Button_Ikona.ICO_Brak, Nothing)
    End Sub
End Class
