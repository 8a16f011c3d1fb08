Option Explicit On
Option Infer Off

Imports FenmeRia.JK_Struktury
Imports FenmeRia.JK_Funkcje_Graficzne

Imports System.IO
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Public Module JK_Module_Optima

    ''' <summary>
    ''' Maps the segments of an external full document number onto the numerator by position. The
    ''' numbering template and the external number are both split on "/", and each placeholder's
    ''' index in the template picks the segment at the same index in the external number. Numerator
    ''' is typed Object, so its members are bound at run time.
    ''' </summary>
    Public Sub Ustaw_Obcy_NumerPelny(ByRef Numerator As Object, ByVal Obcy_NumerPelny As String)
        ' Spliter stosowany przy imporcie faktur z Shopera
        Dim cTable() As String = Obcy_NumerPelny.ToString.Split("/")
        Dim ToReplace() As String = Numerator.DefinicjaDokumentu.Numeracja.Split("/")
        ' The lengths are compared after the removal, so "@brak" segments never need a counterpart
        ' in the external number.
        ToReplace = ToReplace.Except({"@brak"}).ToArray
        ' Example: the template "@numer/@rejestr/@brak" becomes {"@numer", "@rejestr"}, and the
        ' external "15/FA" splits into {"15", "FA"}. The lengths match, so NumerNr gets "15" and
        ' Rejestr gets "FA". Except also yields distinct elements only, so a segment repeated in
        ' the template counts once. When the lengths differ, only a status message is added and
        ' the numerator is left unchanged.
        If cTable.Length = ToReplace.Length Then
            'Dopasowanie numeru
            If ToReplace(0) = "@numerS" OrElse ToReplace(0) = "@numer" Then
                ' The first template position holding "@numerS" or "@numer" wins. If none of the
                ' first four does, the fifth external segment is taken without checking the
                ' template. The checks stop at the first match, so only the indexes up to that
                ' match are read.
                Numerator.NumerNr = cTable(0)
            ElseIf ToReplace(1) = "@numerS" OrElse ToReplace(1) = "@numer" Then
                Numerator.NumerNr = cTable(1)
            ElseIf ToReplace(2) = "@numerS" OrElse ToReplace(2) = "@numer" Then
                Numerator.NumerNr = cTable(2)
            ElseIf ToReplace(3) = "@numerS" OrElse ToReplace(3) = "@numer" Then
                Numerator.NumerNr = cTable(3)
            Else
                Numerator.NumerNr = cTable(4)
            End If
            'Dopasowanie Rejestru
            If InStr(Numerator.DefinicjaDokumentu.Numeracja, "@rejestr") > 0 Then
                If ToReplace(0) = "@rejestr" Then
                    Numerator.Rejestr = cTable(0)
                ElseIf ToReplace(1) = "@rejestr" Then
                    Numerator.Rejestr = cTable(1)
                ElseIf ToReplace(2) = "@rejestr" Then
                    Numerator.Rejestr = cTable(2)
                ElseIf ToReplace(3) = "@rejestr" Then
                    Numerator.Rejestr = cTable(3)
                ElseIf ToReplace(4) = "@rejestr" Then
                    Numerator.Rejestr = cTable(4)
                End If
            End If
            ' Same positional lookup as for the register, writing the matching segment into
            ' Magazyn under the same rules.
            If InStr(Numerator.DefinicjaDokumentu.Numeracja, "@magazyn") > 0 Then
                If ToReplace(0) = "@magazyn" Then
                    Numerator.Magazyn = cTable(0)
                ElseIf ToReplace(1) = "@magazyn" Then
                    Numerator.Magazyn = cTable(1)
                ElseIf ToReplace(2) = "@magazyn" Then
                    Numerator.Magazyn = cTable(2)
                ElseIf ToReplace(3) = "@magazyn" Then
                    Numerator.Magazyn = cTable(3)
                ElseIf ToReplace(4) = "@magazyn" Then
                    Numerator.Magazyn = cTable(4)
                End If
            End If
        Else
            'Nie dopasowanie formatów numeru dokumentu
            Form_Status_Dodaj_Opis("#CZłe dopasowanie formatów numerów dokumentu! Użyję domyślnej numeracji z Optimy." & vbCrLf & "Obcy numer pełny: " & Obcy_NumerPelny & " <> format Optimy: " & Numerator.DefinicjaDokumentu.Numeracja.ToString.Replace("@brak/", "").Replace("/@brak", ""), False, "", False, False)
        End If
    End Sub

    ''' <summary>
    ''' Returns the non-zero parts of the ICDNBase.dll assembly version, joined with no separators.
    ''' Returns "Brak Optimy!" when the file is not found, and the text "False" after an error.
    ''' </summary>
    Public Function Oddaj_Wersje_Optimy() As String
        ' The search covers the ICDNBase folder under the 64-bit GAC of the Windows directory,
        ' walking every subfolder below it.
        Try
            ' A missing folder throws and ends in the Catch. If several copies are found, only the
            ' first returned path is read.
            Dim Predefiniowana_Sciezka_do_Okien() As String = IO.Directory.GetFiles(System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\assembly\" & "GAC_64\ICDNBase\", "ICDNBase.dll", IO.SearchOption.AllDirectories)
            If Predefiniowana_Sciezka_do_Okien.Length > 0 Then
                Dim myAssemblyName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(Predefiniowana_Sciezka_do_Okien(0))
                Dim s As String = myAssemblyName.FullName
                Dim cTable() As String = s.Split(",")
                ' The second comma-separated part of FullName is "Version=a.b.c.d", and the text
                ' after "=" is kept.
                Dim Version As String = cTable(1).Split("=")(1)
                Dim Wersja As String = IIf(Version.Split(CChar("."))(0).Trim = "0", "", Version.Split(CChar("."))(0)) &
                                       IIf(Version.Split(CChar("."))(1).Trim = "0", "", Version.Split(CChar("."))(1)) &
                                       IIf(Version.Split(CChar("."))(2).Trim = "0", "", Version.Split(CChar("."))(2)) &
                                       IIf(Version.Split(CChar("."))(3).Trim = "0", "", Version.Split(CChar("."))(3))
                Return Wersja
            Else
                Return "Brak Optimy!"
            End If
        Catch ex As Exception
            ' Any exception from the folder search, from reading the assembly name or from
            ' indexing the split parts ends here. A red dialog shows the message first, then the
            ' message is written to the log.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "Zamknij program !", _Button_Ikona.ICO_Zamknij, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: " & ex.Message, "", "Ścieżka do plików LOG")
            Return CStr(False)
        End Try
    End Function

    ''' <summary>
    ''' When ICDNBase.dll is not found, no message is shown and the function returns the default
    ''' False.
    ''' </summary>
    Public Function Sprawdz_Wersje_Optimy(ByVal _Application_Version As String, Optional ByVal _Czy_Pokazac_Komunikat As Boolean = False, Optional _Czy_Application_Exit As Boolean = False) As Boolean
        Try
            ' Same lookup as in Oddaj_Wersje_Optimy, but a found file is compared with the version
            ' passed in rather than returned as text.
            Dim Predefiniowana_Sciezka_do_Okien() As String = IO.Directory.GetFiles(System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\assembly\" & "GAC_64\ICDNBase\", "ICDNBase.dll", IO.SearchOption.AllDirectories)
            If Predefiniowana_Sciezka_do_Okien.Length > 0 Then
                Dim myAssemblyName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(Predefiniowana_Sciezka_do_Okien(0))
                Dim s As String = myAssemblyName.FullName
                Dim cTable() As String = s.Split(",")
                Dim Version As String = cTable(1).Split("=")(1)
                ' The first three parts are always joined, even when they are zero, and only the
                ' fourth is dropped when it is "0". Example: "2021.5.1.0" gives "202151".
                Dim Wersja As String = Version.Split(CChar("."))(0) &
                                       Version.Split(CChar("."))(1) &
                                       Version.Split(CChar("."))(2) &
                                       IIf(Version.Split(CChar("."))(3).Trim = "0", "", Version.Split(CChar("."))(3))
                ' The expected value joins the first three dot parts of _Application_Version, so
                ' "2021.5.1.3" also gives "202151" and the versions match. A value with fewer than
                ' three parts throws here and returns False from the Catch.
                If Wersja <> _Application_Version.Split(CChar("."))(0) & _Application_Version.Split(CChar("."))(1) & _Application_Version.Split(CChar("."))(2) Then
                    Dim _Optima_Version As String = cTable(1).Split("=")(1)
                    ' CInt drops leading zeros for display, so "2021.05.1.0" is shown as
                    ' "2021.5.1.0". A non-numeric part throws and ends in the Catch.
                    _Optima_Version = CInt(_Optima_Version.Split(CChar("."))(0)) & "." & CInt(_Optima_Version.Split(CChar("."))(1)) & "." & CInt(_Optima_Version.Split(CChar("."))(2)) & "." & CInt(_Optima_Version.Split(CChar("."))(3))
                    If _Czy_Pokazac_Komunikat Then
                        JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Aplikacja " & My.Application.Info.AssemblyName & " (v. " & _Application_Version.ToString & ") ||przeznaczona jest do współpracy z Optimą w wersji " & _Application_Version.Split(CChar("."))(0) & "." & _Application_Version.Split(CChar("."))(1) & "." & _Application_Version.Split(CChar("."))(2) & " !||Ty posiadasz Optimę w wersji " & _Optima_Version & "|||Zaktualizuj aplikację do właściwej wersji !||Inne wersje znajdziesz na stronie " & JK_strona_WWW, "Zamknij program !", _Button_Ikona.ICO_Zamknij, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                    End If
                    ' Application.Exit does not stop this method, so False is still returned to
                    ' the caller.
                    If _Czy_Application_Exit Then Application.Exit()
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ' Errors always show this dialog, whatever _Czy_Pokazac_Komunikat says, and the method
            ' returns False without calling Application.Exit.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "Zamknij program !", _Button_Ikona.ICO_Zamknij, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: " & ex.Message, "", "Ścieżka do plików LOG")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks against this assembly's own version. On a mismatch it always shows the message and
    ''' closes the application.
    ''' </summary>
    Public Function Sprawdz_Wersje_Optimy() As Boolean
        ' Same folder search and four-part join as the overload that takes a version string.
        Try
            Dim Predefiniowana_Sciezka_do_Okien() As String = IO.Directory.GetFiles(System.Environment.GetEnvironmentVariable("windir") & "\Microsoft.NET\assembly\" & "GAC_64\ICDNBase\", "ICDNBase.dll", IO.SearchOption.AllDirectories)
            If Predefiniowana_Sciezka_do_Okien.Length > 0 Then
                Dim myAssemblyName As System.Reflection.AssemblyName = System.Reflection.AssemblyName.GetAssemblyName(Predefiniowana_Sciezka_do_Okien(0))
                Dim s As String = myAssemblyName.FullName
                Dim cTable() As String = s.Split(",")
                Dim Version As String = cTable(1).Split("=")(1)
                Dim Wersja As String = Version.Split(CChar("."))(0) &
                                       Version.Split(CChar("."))(1) &
                                       Version.Split(CChar("."))(2) &
                                       IIf(Version.Split(CChar("."))(3).Trim = "0", "", Version.Split(CChar("."))(3))
                ' Example: an application version 2021.5.1.7 yields "202151", which matches Optima
                ' "2021.5.1.0", because the application's revision number is not part of the
                ' comparison.
                If Wersja <> CStr(My.Application.Info.Version.Major) & CStr(My.Application.Info.Version.Minor) & CStr(My.Application.Info.Version.Build) Then
                    Dim _Optima_Version As String = cTable(1).Split("=")(1)
                    ' This is the same display layout as the other overload, but without CInt, so
                    ' leading zeros are kept.
                    _Optima_Version = _Optima_Version.Split(CChar("."))(0) & "." & _Optima_Version.Split(CChar("."))(1) & "." & _Optima_Version.Split(CChar("."))(2) & "." & _Optima_Version.Split(CChar("."))(3)
                    JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Aplikacja " & My.Application.Info.AssemblyName & " (v. " & My.Application.Info.Version.ToString & ") ||przeznaczona jest do współpracy z Optimą w wersji " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build & " !||Ty posiadasz Optimę w wersji " & _Optima_Version & "|||Zaktualizuj aplikację do właściwej wersji !||Inne wersje znajdziesz na stronie " & JK_strona_WWW, "Zamknij program !", _Button_Ikona.ICO_Zamknij, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
                    Application.Exit()
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ' An exception here shows the dialog and returns False, but unlike a version mismatch
            ' it does not close the application.
            JK_Komunikat(_Tlo.Czerwony, _Ikona.ICO_Informacja, "", "|Błąd: ||" & ex.Message, "Zamknij program !", _Button_Ikona.ICO_Zamknij, "", _Button_Ikona.ICO_Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona.ICO_Brak, Nothing)
            LOG_Zapisz_do_LOGu("Błąd: " & ex.Message, "", "Ścieżka do plików LOG")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the dialog modally, and the call returns only after the user closes it.
    ''' </summary>
    Public Sub JK_Licencje_Baz()
        Dim form_Baz As New JK_Form_Licencje_Baz
        ' The DialogResult returned by ShowDialog is discarded, so the caller cannot tell how the
        ' dialog was closed.
        form_Baz.ShowDialog()

    End Sub

    ''' <summary>
    ''' Module-level state shared by every caller of the module. These members are typed Object, so
    ''' their members are resolved at run time.
    ''' </summary>
    Public JK_OPT_Sesja As Object
    Public JK_OPT_Login As Object
    Public JK_OPT_Aplikacja As Object
    Public JK_OPT_Nieokreslony As Object
    ''' <summary>
    ''' Starts as Nothing until assigned.
    ''' </summary>
    Public Klucz_HASP As JK_Struktury.Klucz_HASP_Class
    ''' <summary>
    ''' Both flags start False.
    ''' </summary>
    Public JK_OPT_Czy_Wymagany_Klucz_Partnerski As Boolean = False
    Public JK_CDN_Logowanie_OPT_Czy_Zalogowano As Boolean = False
    ''' <summary>
    ''' Visible only inside this module and starts as Nothing.
    ''' </summary>
    Private AutoNumerowanieKontrahentow As Object = Nothing

End Module
