''' <summary>
''' Edits outgoing mail settings held in a store that is read through Rejestr_Czy_jest and
''' Rejestr_Odczytaj and written through JK_Rejestry.Rejestr_Zapisz. On load, the SMTP_Wylaczone
''' flag sets the simple-sending checkbox. That checkbox's CheckedChanged handler either clears and
''' disables the account fields, or enables them and refills them from the store, using defaults
''' where values are missing. OK always saves the flag, saves the account fields only when simple
''' sending is off, and then closes with DialogResult.OK. On save the password is wrapped in date
''' and time text and passed twice through JK_Kr; the load path reverses both steps.
''' </summary>
Public Class JK_Form_Poczta_SMTP_Ustawienia

    Private Sub Form_Poczta_SMTP_Ustawienia_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SS_Gorny.Visible = True
        SS_Dolny.Visible = False
        jK_Czy_Demo_DLL("Form_Poczta_SMTP_Ustawienia_Load")

        AddHandler Button_OK.MouseEnter, AddressOf JK_Funkcje_Graficzne.JK_MouseEnter
        AddHandler Button_OK.MouseLeave, AddressOf JK_Funkcje_Graficzne.JK_MouseLeave

        ' The stored flag is compared with the text True, so any other stored value leaves simple
        ' sending unticked.
        If Rejestr_Czy_jest("SMTP_Wylaczone", False) = True Then
            CheckBox_ProstaWysylka.Checked = Rejestr_Odczytaj("SMTP_Wylaczone", False) = "True"
            ' Assigning Checked raises CheckedChanged only when the value actually changes, so the
            ' handler is called directly to make the fields match the flag in every case.
            Call CheckBox_ProstaWysylka_CheckedChanged(sender, e)
        Else
            ' With no stored flag, simple sending is recorded as on and the box is ticked, so a
            ' first run starts without SMTP.
            JK_Rejestry.Rejestr_Zapisz("SMTP_Wylaczone", True, False)
            CheckBox_ProstaWysylka.Checked = True
        End If
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        JK_Rejestry.Rejestr_Zapisz("SMTP_Wylaczone", CheckBox_ProstaWysylka.Checked, False)
        ' Simple sending clears and disables the account fields, so they are saved only when it
        ' is off; the stored account stays for when SMTP sending is switched back on.
        If Not CheckBox_ProstaWysylka.Checked Then
            JK_Rejestry.Rejestr_Zapisz("SMTP_eMail", TextBox_eMail.Text.Trim, False)
            JK_Rejestry.Rejestr_Zapisz("SMTP_Login", TextBox_Login.Text.Trim, False)
            ' The password gets a 10-character date prefix (yyyy@MM=dd is 4+1+2+1+2) and an
            ' 8-character time suffix (HH#mm@ss is 2+1+2+1+2) before two JK_Kr passes with True;
            ' the reading code in CheckedChanged depends on these exact lengths.
            JK_Rejestry.Rejestr_Zapisz("SMTP_Pass", Module_JK_Funkcje.JK_Kr(Module_JK_Funkcje.JK_Kr(Format(Now, "yyyy@MM=dd") &
                                       TextBox_Haslo.Text.Trim() & Format(Now, "HH#mm@ss"), True, ""), True, ""), False)
            JK_Rejestry.Rejestr_Zapisz("SMTP_Host", TextBox_Host.Text.Trim, False)

            JK_Rejestry.Rejestr_Zapisz("Service Provider Name (SPN)", TextBox_SPN.Text.Trim, False)

            JK_Rejestry.Rejestr_Zapisz("SMTP_uwierzytelnienia_klienta", IIf(CheckBox_Uwierzytelnienia_Klienta.Checked,
                                   "TAK", "NIE"), False)
            JK_Rejestry.Rejestr_Zapisz("SMTP_SSL", IIf(CheckBox_SSL.Checked, "TAK", "NIE"), False)
            JK_Rejestry.Rejestr_Zapisz("SMTP_port", NumericUpDown1.Value, False)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CheckBox_ProstaWysylka_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_ProstaWysylka.CheckedChanged
        ' The fields are cleared on screen only; OK does not save them while this is ticked, so
        ' the stored account data stays.
        If CheckBox_ProstaWysylka.Checked Then
            TextBox_eMail.Text = ""
            TextBox_Haslo.Text = ""
            TextBox_Host.Text = ""
            TextBox_Login.Text = ""
            TextBox_SPN.Text = ""

            ' Labels are disabled together with their fields so the whole account group shows as
            ' inactive.
            Label_Haslo.Enabled = False: Label_Operator.Enabled = False
            Label1.Enabled = False: Label2.Enabled = False
            TextBox_eMail.Enabled = False: TextBox_Haslo.Enabled = False
            TextBox_Host.Enabled = False: TextBox_Login.Enabled = False
            TextBox_SPN.Enabled = False
            CheckBox_Uwierzytelnienia_Klienta.Enabled = False: CheckBox_SSL.Enabled = False
            NumericUpDown1.Enabled = False
        Else
            Label_Haslo.Enabled = True: Label_Operator.Enabled = True
            Label1.Enabled = True: Label2.Enabled = True
            TextBox_eMail.Enabled = True: TextBox_Haslo.Enabled = True
            TextBox_Host.Enabled = True: TextBox_Login.Enabled = True
            TextBox_SPN.Enabled = True
            CheckBox_Uwierzytelnienia_Klienta.Enabled = True: CheckBox_SSL.Enabled = True
            NumericUpDown1.Enabled = True

            If Rejestr_Czy_jest("SMTP_eMail", False) = True Then
                TextBox_eMail.Text = Rejestr_Odczytaj("SMTP_eMail", False)
            Else
                TextBox_eMail.Text = ""
            End If

            If Rejestr_Czy_jest("SMTP_Login", False) = True Then
                TextBox_Login.Text = Rejestr_Odczytaj("SMTP_Login", False)
            Else
                TextBox_Login.Text = ""
            End If

            If Rejestr_Czy_jest("SMTP_Pass", False) = True Then
                Dim tmp As String
                ' Reverses the save by running two JK_Kr passes with False, then strips the date
                ' and time wrapping.
                tmp = JK_Kr(JK_Kr(Rejestr_Odczytaj("SMTP_Pass", False), False, ""), False, "")
                ' Mid is 1-based, so starting at position 11 drops the 10-character date prefix.
                tmp = Mid(tmp, 11)
                ' Drops the 8-character time suffix; for example, a 24-character decoded string
                ' leaves 24-10-8 = 6 characters of password.
                tmp = Mid(tmp, 1, tmp.Length - 8)
                TextBox_Haslo.Text = tmp
            Else
                TextBox_Haslo.Text = ""
            End If

            If Rejestr_Czy_jest("SMTP_Host", False) = True Then
                TextBox_Host.Text = Rejestr_Odczytaj("SMTP_Host", False)
            Else
                TextBox_Host.Text = ""
            End If


            If Rejestr_Czy_jest("Service Provider Name (SPN)", False) = True Then
                TextBox_SPN.Text = Rejestr_Odczytaj("Service Provider Name (SPN)", False)
            Else
                ' The host is filled just above, so the default SPN is built from it; for example,
                ' host mail gives SMTPSVC/mail.
                TextBox_SPN.Text = "SMTPSVC/" & TextBox_Host.Text
            End If

            If Rejestr_Czy_jest("SMTP_uwierzytelnienia_klienta", False) = True Then
                ' Stored TAK/NIE text is compared after ToUpper, so tak also ticks the box and any
                ' other value leaves it clear.
                CheckBox_Uwierzytelnienia_Klienta.Checked = IIf(Rejestr_Odczytaj("SMTP_uwierzytelnienia_klienta", False).ToString().ToUpper() = "TAK", True, False)
            Else
                CheckBox_Uwierzytelnienia_Klienta.Checked = False
            End If

            If Rejestr_Czy_jest("SMTP_SSL", False) = True Then
                CheckBox_SSL.Checked = IIf(Rejestr_Odczytaj("SMTP_SSL", False).ToString().ToUpper() = "TAK", True, False)
            Else
                CheckBox_SSL.Checked = False
            End If

            If Rejestr_Czy_jest("SMTP_port", False) = True Then
                NumericUpDown1.Value = Rejestr_Odczytaj("SMTP_port", False)
            Else
                ' Without a stored port the field starts at 25, the standard SMTP port.
                NumericUpDown1.Value = 25
            End If

        End If
    End Sub

End Class
