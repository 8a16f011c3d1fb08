' Shows a login window where each operator of the current application appears as a tile, and
' checks the chosen operator and the typed text against the JK_Operatorzy table. Load builds one
' button-style RadioButton per row, stores the row in its Tag and pre-selects the operator saved
' in the registry. Tile clicks and the initial selection both update Wybrany_Operator and restyle
' the tiles. Button_OK_Click then queries the table again. On a match it saves the operator,
' copies the row's parameters into the Logowanie_ variables and closes with DialogResult.OK.
Imports FenmeRia.JK_Rejestry
Imports FenmeRia.JK_Funkcje_Graficzne

Public Class JK_Form_Logowanie_Kafelki
    Public Sub New()
        InitializeComponent()
        ' Runs in the constructor, so it finishes before Load reads JK_Operatorzy.
        Module_JK_Tabele.Tabela_JK_Operatorzy()
    End Sub
    ''' <summary>
    ''' Stays empty until a tile is checked. An empty value makes the OK query look for an operator
    ''' named ''.
    ''' </summary>
    Public Wybrany_Operator As String = ""
    ''' <summary>
    ''' Selecting all the text whenever the form regains focus lets new typing replace the old
    ''' entry.
    ''' </summary>
    Private Sub Form_Logowanie_flat_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Me.Activated
        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub

    Private Sub Form_Logowanie_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False  'Aby nie blokował naciśnięć klawiatury
        JK_Czy_Demo_DLL("Form_Logowanie_Load")

        ' The condition is the constant True, so the hover handlers are always attached.
        If True Then ''Zewnętrzne źródło IMG 
            AddHandler Button_OK.MouseEnter, AddressOf JK_MouseEnter
            AddHandler Button_OK.MouseLeave, AddressOf JK_MouseLeave
            AddHandler Button_Zamknij.MouseEnter, AddressOf JK_MouseEnter
            AddHandler Button_Zamknij.MouseLeave, AddressOf JK_MouseLeave
        End If

        TextBox_Haslo.Text = ""
        Label_Group.Text = "Operator"


        ' The filter on the assembly name limits the tiles to operators of the running
        ' application.
        Dim T As DataTable = Tabela_Select("*", "JK_Operatorzy", "Aplikacja ='" & My.Application.Info.AssemblyName & "'", "", False, 0)
        For Each pozycja As DataRow In T.Rows

            Dim pom As New RadioButton
            pom.Appearance = Appearance.Button
            pom.AutoSize = False
            pom.Width = 100
            pom.Height = 80
            pom.FlatStyle = FlatStyle.Flat
            pom.FlatAppearance.BorderSize = 0
            pom.TextAlign = ContentAlignment.MiddleCenter
            pom.BackgroundImageLayout = ImageLayout.Stretch
            pom.Visible = True

            pom.Text = pozycja.Item("Operator").ToString.Trim.ToUpper
            ' Both sides are trimmed and upper-cased, so a saved "admin " still matches the tile
            ' "ADMIN". "ADMIN" is passed as the default for the registry read.
            pom.Checked = pom.Text = Rejestr_Odczytaj_DopiszJezeliNieMa("Operator", "ADMIN").ToString.Trim.ToUpper
            ' The whole DataRow is kept on the tile. PokazWylaczenieLogowania later reads its
            ' ParamT columns through late binding.
            pom.Tag = pozycja

            If pom.Checked Then
                Wybrany_Operator = pom.Text
                pom.BackgroundImage = My.Resources.Pomaranczowy
                PokazWylaczenieLogowania(pom)
            Else
                pom.BackgroundImage = My.Resources.Zielony
            End If

            AddHandler pom.Click, AddressOf Kafelek_Click

            FlowLayoutPanel1.Controls.Add(pom)

        Next
        ''Ustawptienie języka aplikacji
        Dim jezyk As String = (Rejestr_Odczytaj("Jezyk_Interfejsu", False) & "").ToString.Trim
        ' An empty value or "PL" keeps the texts set above. An unlisted code also falls through
        ' Select Case with no change.
        If jezyk <> "" And jezyk <> "PL" Then
            Select Case jezyk
                Case "DE"
                    Label_Group.Text = "Login"
                    Label_Haslo.Text = "Kennwort :"
                Case "US"
                    Label_Group.Text = "Login"
                    Label_Haslo.Text = "Password :"
                Case "RU"
                    'Rosja
                    Label_Group.Text = "Войти"
                    Label_Haslo.Text = "пароль :"
            End Select
        End If


        TextBox_Haslo.SelectAll()
        TextBox_Haslo.Focus()
    End Sub
    ''' <summary>
    ''' Shows row 1 of TableLayoutPanel1 only for operators whose admin flag is "TAK". The checkbox
    ''' is cleared on every call, so a choice made for one operator does not carry over to another.
    ''' </summary>
    Private Sub PokazWylaczenieLogowania(pom As RadioButton)
        Dim pokaz As Boolean = False
        Dim row As RowStyle = Me.TableLayoutPanel1.RowStyles(1)

        CheckBox1.Checked = False

        ' The position reported by IndexOf for the admin question picks the column. 0, 1 or 2
        ' selects ParamT_1, ParamT_2 or ParamT_3. For example, position 1 with ParamT_2 = "tak"
        ' gives "TAK" and shows the row. Any other position leaves it hidden.
        If Operatorzy_Parametry.IndexOf("Czy operator jest administratorem <Tak / Nie>") = 0 AndAlso JK_Null(pom.Tag.Item("ParamT_1"), "").ToString.ToUpper = "TAK" Then pokaz = True
        If Operatorzy_Parametry.IndexOf("Czy operator jest administratorem <Tak / Nie>") = 1 AndAlso JK_Null(pom.Tag.Item("ParamT_2"), "").ToString.ToUpper = "TAK" Then pokaz = True
        If Operatorzy_Parametry.IndexOf("Czy operator jest administratorem <Tak / Nie>") = 2 AndAlso JK_Null(pom.Tag.Item("ParamT_3"), "").ToString.ToUpper = "TAK" Then pokaz = True

        ' A height of 0 with Absolute sizing collapses the row instead of removing it, so it can
        ' reappear on the next selection.
        If pokaz Then
            row.SizeType = SizeType.Absolute
            row.Height = 57
        Else
            row.SizeType = SizeType.Absolute
            row.Height = 0
        End If
    End Sub


    ''' <summary>
    ''' Restyles every tile from its Checked state. Radio buttons in one container uncheck each
    ''' other, so the clicked tile is the one drawn orange with a red border and icon, and the
    ''' others go back to green.
    ''' </summary>
    Private Sub Kafelek_Click(sender As Object, e As EventArgs)
        For Each pom As Control In FlowLayoutPanel1.Controls
            If TypeOf sender Is RadioButton Then

                Dim pom1 As RadioButton = pom
                If pom1.Checked Then
                    ' The name is read from sender by late binding, not from the loop variable.
                    Wybrany_Operator = sender.text
                    pom1.BackgroundImage = My.Resources.Pomaranczowy
                    pom1.FlatAppearance.BorderSize = 2
                    pom1.FlatAppearance.BorderColor = Color.Red
                    pom1.Image = My.Resources.OK_16x16
                    pom1.ImageAlign = ContentAlignment.TopRight
                    PokazWylaczenieLogowania(pom1)
                Else
                    pom1.BackgroundImage = My.Resources.Zielony
                    pom1.Image = Nothing
                    pom1.FlatAppearance.BorderSize = 0
                    pom1.FlatAppearance.BorderColor = Color.Red
                End If
            End If
        Next
        ' Clearing the entry on each tile change stops text typed for one operator from being sent
        ' for another.
        Me.TextBox_Haslo.Text = ""
        Me.TextBox_Haslo.Focus()
    End Sub

    Private Sub Button_Zamknij_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button_Zamknij.Click
        Close()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' Operator names are compared upper-cased on both sides through the ODBC UCASE escape.
        ' Apostrophes are doubled so they stay inside the SQL literals.
        Dim T As DataTable = Tabela_Select("*", "JK_Operatorzy", "Aplikacja ='" & My.Application.Info.AssemblyName & "' and { fn UCASE(Operator) } ='" & Wybrany_Operator.Trim.ToUpper.Replace("'", "''") & "' and Haslo='" & JK_Kr(TextBox_Haslo.Text.Trim, True, "").Replace("'", "''") & "'", "", False, 0)
        If T.Rows.Count > 0 Then
            Rejestr_Zapisz("Operator", Wybrany_Operator.Trim, False)
            If CheckBox1.Checked Then
                Rejestr_Zapisz("Czy pokazać okno logowania do aplikacji", "Nie", False)
            End If
            ' Param_1 to Param_9 are passed to JK_Null with False and ParamT_1 to ParamT_9 with
            ' "". The results go into variables declared outside this form, so they outlive it.
            Logowanie_Param_1 = JK_Null(T.Rows(0).Item("Param_1"), False)
            Logowanie_Param_2 = JK_Null(T.Rows(0).Item("Param_2"), False)
            Logowanie_Param_3 = JK_Null(T.Rows(0).Item("Param_3"), False)
            Logowanie_Param_4 = JK_Null(T.Rows(0).Item("Param_4"), False)
            Logowanie_Param_5 = JK_Null(T.Rows(0).Item("Param_5"), False)
            Logowanie_Param_6 = JK_Null(T.Rows(0).Item("Param_6"), False)
            Logowanie_Param_7 = JK_Null(T.Rows(0).Item("Param_7"), False)
            Logowanie_Param_8 = JK_Null(T.Rows(0).Item("Param_8"), False)
            Logowanie_Param_9 = JK_Null(T.Rows(0).Item("Param_9"), False)

            Logowanie_ParamT_1 = JK_Null(T.Rows(0).Item("ParamT_1"), "")
            Logowanie_ParamT_2 = JK_Null(T.Rows(0).Item("ParamT_2"), "")
            Logowanie_ParamT_3 = JK_Null(T.Rows(0).Item("ParamT_3"), "")
            Logowanie_ParamT_4 = JK_Null(T.Rows(0).Item("ParamT_4"), "")
            Logowanie_ParamT_5 = JK_Null(T.Rows(0).Item("ParamT_5"), "")
            Logowanie_ParamT_6 = JK_Null(T.Rows(0).Item("ParamT_6"), "")
            Logowanie_ParamT_7 = JK_Null(T.Rows(0).Item("ParamT_7"), "")
            Logowanie_ParamT_8 = JK_Null(T.Rows(0).Item("ParamT_8"), "")
            Logowanie_ParamT_9 = JK_Null(T.Rows(0).Item("ParamT_9"), "")

            ' Setting OK before Close lets the caller of ShowDialog tell a login from
            ' Button_Zamknij, which closes without setting a result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Close()
        Else
            ' On failure the form stays open and the typed text is kept.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Uwaga, "", "Błędne hasło lub operator !||Wprowadź poprawne dane lub zakończ program !", "", _
                         _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, -1, Windows.Forms.DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
        End If
    End Sub

    Private Sub TextBox_Haslo_GotFocus(sender As Object, e As EventArgs) Handles TextBox_Haslo.GotFocus

    End Sub

    Private Sub TextBox_Haslo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox_Haslo.KeyPress
        ' Enter in the entry box takes the same path as the OK button.
        If e.KeyChar = vbCr Then
            Button_OK_Click(sender, e)
        End If
    End Sub


    Private Sub TextBox_Haslo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles TextBox_Haslo.TextChanged

    End Sub

    Private Sub JK_Form_Logowanie_Kafelki_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs every time the form is first shown, after Load has built the tiles.
        JK_Komunikat(_Tlo.Szary, _Ikona.ICO_Informacja, "", "||Domyślne hasło dla Admina to małymi literami słowo||admin", "", _
                     _Button_Ikona.ICO_OK, "", _Button_Ikona.ICO_Brak, True, 997, Windows.Forms.DialogResult.OK, 30, "", _Button_Ikona.ICO_Brak, Nothing)

    End Sub

End Class
