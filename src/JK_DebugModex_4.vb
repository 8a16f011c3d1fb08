''' <summary>
''' Debug hooks: parameterless procedures called in Catch and Case Else branches so a breakpoint can
''' be set on them. They do nothing (like Module_JK_Funkcje.oo).
''' </summary>
Public Module JK_DebugModex_4

    Public Sub JK__Pokazywanie_Brak_Danych()
    End Sub

    Public Sub Pusta_Procedura()
    End Sub

    Public Sub Pusta_Instrukcja()
    End Sub

    Public Sub JK_error()
    End Sub

    Public Sub JK_Error_Message()
    End Sub

    Public Sub bbKomunikat_Error()
    End Sub

    Public Sub Bilioteka_JK_Blad()
    End Sub

    Public Sub Wywolaj_Info()
    End Sub

    Public Sub Obsluga_Pomocnicza()
    End Sub

    Public Sub JK_Michal()
    End Sub

    Public Sub B00_Dodaj_Opis()
    End Sub

    Public Sub Pusta_Operacja()
    End Sub

    Public Sub Optymalizuj()
    End Sub

End Module
