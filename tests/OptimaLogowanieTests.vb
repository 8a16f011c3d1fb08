Imports FenmeRia

''' <summary>Logging in to and out of Optima (the stand-in) and the Optima version check.</summary>
<Collection("SQL")>
Public Class OptimaLogowanieTests
    Inherits Optima_Srodowisko

    Public Sub New(_S As SqlSerwer)
        MyBase.New(_S)
    End Sub

    <Fact>
    Public Sub Program_start_logs_in_to_Optima_only_when_no_module_is_required()
        ' The operator and the company are those of Optima's configuration database; the HASP key
        ' grants no module, so the default list (KB;KP) is refused.
        For Each Moduly In {"", "KB;KP"}
            JK_Rejestry.Rejestr_Zapisz(Wymagane_Moduly, Moduly)
            Using Glowna As New Form_Glowna
                Dim Okna_Startu = S.Uruchom(Glowna)
                Assert.True(True.Equals(Glowna.Tag), String.Join(vbLf, Okna_Startu))
            End Using
            Assert.Equal(Moduly = "", JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
            JK_Module_Optima.Wylogowanie(Nothing, True)
        Next
    End Sub

    <Fact>
    Public Sub Login_with_the_operator_from_the_registry_and_logout()
        Assert.True(Zaloguj(), Module_Form_Status.Form_Status_Ostatni_Komunikat)
        Assert.True(JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
        Dim Login As Object = JK_Module_Optima.JK_OPT_Login
        Assert.NotNull(Login.CreateSession())
        ' The login works in Optima's folder, as Optima's objects expect.
        Assert.Equal(IO.Path.GetFullPath(Sciezka_Optimy).TrimEnd("/"c, "\"c), IO.Path.GetFullPath(Environment.CurrentDirectory).TrimEnd("/"c, "\"c))

        JK_Module_Optima.Wylogowanie(Nothing, True)

        Assert.False(JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
        Assert.Null(JK_Module_Optima.JK_OPT_Login)
        Assert.ThrowsAny(Of Exception)(Function() Login.CreateSession())
    End Sub

    <Fact>
    Public Sub Login_asking_for_modules_the_HASP_key_lacks_is_refused()
        JK_Rejestry.Rejestr_Zapisz(Wymagane_Moduly, "HA;KB")
        Assert.False(Zaloguj())
        Assert.False(JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
    End Sub

    <Fact>
    Public Sub Login_with_a_wrong_password_is_refused()
        JK_Rejestry.Rejestr_Zapisz("Nakladka_Haslo", Module_JK_Funkcje.JK_Kr("zle", True, ""))
        Assert.False(Zaloguj())
        Assert.False(JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
    End Sub

    <Fact>
    Public Sub Login_requiring_a_partner_key_is_refused_without_one()
        JK_Module_Optima.JK_OPT_Czy_Wymagany_Klucz_Partnerski = True
        Dim Komunikat As String = Nothing
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                   Komunikat = f.Label1.Text
                                                   Okna.Kliknij(f, "OK_Button")
                                               End Sub)
        Assert.False(Zaloguj())
        Assert.Contains("klucz partnerski", Komunikat)
        Assert.False(JK_Module_Optima.JK_CDN_Logowanie_OPT_Czy_Zalogowano)
    End Sub

    <Fact>
    Public Sub Version_of_Optima_is_read_from_ICDNBase_under_windir()
        Dim Windows As String = IO.Path.Combine(Folder, "Windows")
        Dim Gac As String = Windows & "\Microsoft.NET\assembly\GAC_64\ICDNBase\"
        IO.Directory.CreateDirectory(Gac)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ICDNBase", "ICDNBase.dll"), IO.Path.Combine(Gac, "ICDNBase.dll"))
        Environment.SetEnvironmentVariable("windir", Windows)

        Assert.Equal("202451", JK_Module_Optima.Oddaj_Wersje_Optimy())
        ' The program (2024.5.1.x) is made for this Optima; another release is refused.
        Assert.True(JK_Module_Optima.Sprawdz_Wersje_Optimy(GetType(JK_Module_Optima).Assembly.GetName.Version.ToString))
        Assert.False(JK_Module_Optima.Sprawdz_Wersje_Optimy("2023.0.1.0"))
    End Sub

    <Fact>
    Public Sub Message_of_another_Optima_release_shows_its_version_with_dots()
        Dim Windows As String = IO.Path.Combine(Folder, "Windows")
        Dim Gac As String = IO.Path.Combine(Windows, "Microsoft.NET", "assembly", "GAC_64", "ICDNBase")
        IO.Directory.CreateDirectory(Gac)
        ' ICDNBase.dll of Optima 2023.70.0.0.
        Dim Nazwa As New Reflection.AssemblyName("ICDNBase") With {.Version = New Version(2023, 70, 0, 0)}
        Dim Dll = AppDomain.CurrentDomain.DefineDynamicAssembly(Nazwa, Reflection.Emit.AssemblyBuilderAccess.Save, Gac)
        Dll.DefineDynamicModule("ICDNBase", "ICDNBase.dll")
        Dll.Save("ICDNBase.dll")
        Environment.SetEnvironmentVariable("windir", Windows)
        Dim Komunikat As String = Nothing
        Okna.Gdy_Otwarte(Of JK_Form_Komunikat)(Sub(f)
                                                   Komunikat = f.Label1.Text
                                                   Okna.Kliknij(f, "OK_Button")
                                               End Sub)

        Assert.False(JK_Module_Optima.Sprawdz_Wersje_Optimy())
        Assert.Contains("Ty posiadasz Optimę w wersji 2023.70.0.0", Komunikat)
        ' A program made for that release (its build part is 0) is accepted.
        Assert.True(JK_Module_Optima.Sprawdz_Wersje_Optimy("2023.70.0.0"))
    End Sub

End Class
