''' <summary>
''' JK_Logowanie_Do_App_Inicjuj registers a choice between tile and drop-down-list login forms, with
''' tiles as the default, and adds one operator parameter. JK_Logowanie_Do_App reads that choice,
''' shows the matching form as a dialog over _Form, and returns True only when the dialog returns
''' OK.
''' </summary>
Public Module JK_Logowanie_Do_App_Module
    Public Sub JK_Logowanie_Do_App_Inicjuj()

        MyApp_Par_Dodatkowe.AddNew("Logowanie Kafelkami czy Listą rozwijaną ?", "Kafelkami", "Logowanie", JK_Struktury.MyApp_Par_Dodatkowe_Class.Par_Dodatkowy.MyApp_Par_Dodatkowe_Enum_Typ_Elementow.ListBox,
                                   New String() {"Kafelkami", "Listą rozwijaną"})
        Operatorzy_Parametry.Add("Czy operator jest administratorem <Tak / Nie>")

    End Sub
    Public Function JK_Logowanie_Do_App(ByVal _Form) As Boolean
        Dim _Form_Logowanie

        Dim JK_logowanie_Domyslne_Formatka As Boolean
        ' The comparison ignores case, so kafelkami also picks the tile form; any other stored
        ' value picks JK_Form_Logowanie.
        JK_logowanie_Domyslne_Formatka = Rejestr_Odczytaj_DopiszJezeliNieMa("Logowanie Kafelkami czy Listą rozwijaną ?", "Kafelkami").ToString().ToUpper() = "Kafelkami".ToUpper()

        If JK_logowanie_Domyslne_Formatka Then
            _Form_Logowanie = New JK_Form_Logowanie_Kafelki
        Else
            _Form_Logowanie = New JK_Form_Logowanie
        End If

        _Form_Logowanie.Label_Group.Text = "Logowanie do " & My.Application.Info.AssemblyName
        _Form_Logowanie.TopMost = True
        _Form_Logowanie.TextBox_Haslo.Focus()


        If _Form_Logowanie.ShowDialog(_Form) <> DialogResult.OK Then
            Return False
        Else
            ' The forms and _Form are untyped, so their members are resolved at run time. The
            ' operator and configuration menus appear only when the trimmed Logowanie_ParamT_1
            ' equals tak in any case.
            _Form.TSMI_Operatorzy.Visible = Logowanie_ParamT_1.Trim().ToUpper() = "TAK"
            _Form.TSMI_ZmianaHasla.Visible = True
            _Form.TSMI_Konfiguracja.Visible = Logowanie_ParamT_1.Trim().ToUpper() = "TAK"
            Return True
        End If

    End Function


End Module
