Public Module JK_ODBC
    ''' <summary>
    ''' Dodaje GarlaTo_ODBC + sql_server do rejestru. GarlaTo_ODBC jest definiowane w Module_JK_Tabele jako _Serwer_Baza
    ''' </summary>
    Public Sub JK_ODBC_Dodaj()
        ' The marker value name includes the application version. When it reads "NIE" in any case,
        ' the GarlaTo_ODBC key is deleted so it is rewritten below.
        If JK_Rejestry.Rejestr_Odczytaj_DopiszJezeliNieMa("Aktualizacja ODBC " & My.Application.Info.Version.ToString, "Nie").ToString.Trim.ToUpper = "NIE" Then
            Call JK_Rejestry.Rejestr_UsunRejestrFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC")
        End If
        ' An existing DSN with a Database value is left unchanged.
        If JK_Rejestry.Rejestr_Czy_jest_FullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "Database") = False Then
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "Database", _Serwer_Baza)
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "Description", "GarlaTo ODBC")
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "Driver", "C:\Windows\system32\SQLSRV32.dll")
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "LastUser", _Serwer_User)
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\GarlaTo_ODBC", "Server", _Serwer)
            'HKEY_LOCAL_MACHINE\SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources
            Call JK_Rejestry.Rejestr_ZapiszFullPath(True, "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", "GarlaTo_ODBC", "SQL Server")
            ' "Tak" is stored only after all DSN values are written, so a write that throws leaves
            ' the marker unset.
            Call JK_Rejestry.Rejestr_Zapisz("Aktualizacja ODBC " & My.Application.Info.Version.ToString, "Tak", False)
        End If
    End Sub
End Module
