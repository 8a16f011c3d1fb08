Imports FenmeRia

''' <summary>
''' Test support: sets the program's registry values through its own JK_Rejestry and puts back what was
''' there (or removes the value) on Dispose, so no later test reads them.
''' </summary>
Public NotInheritable Class Rejestr_Testu
    Implements IDisposable

    Private ReadOnly Poprzednie As New Dictionary(Of String, Object)

    Public Sub Ustaw(Nazwa As String, Wartosc As Object)
        If Not Poprzednie.ContainsKey(Nazwa) Then Poprzednie(Nazwa) = JK_Rejestry.Rejestr_Odczytaj(Nazwa, False)
        JK_Rejestry.Rejestr_Zapisz(Nazwa, Wartosc, False)
    End Sub

    ''' <summary>Remembers a value the code under test may write, to put it back on Dispose.</summary>
    Public Sub Pilnuj(Nazwa As String)
        If Not Poprzednie.ContainsKey(Nazwa) Then Poprzednie(Nazwa) = JK_Rejestry.Rejestr_Odczytaj(Nazwa, False)
    End Sub

    ''' <summary>Removes the value for the test (a machine without it), to put it back on Dispose.</summary>
    Public Sub Usun(Nazwa As String)
        Pilnuj(Nazwa)
        JK_Rejestry.Rejestr_Usun(Nazwa)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each P In Poprzednie
            If IsNothing(P.Value) Then JK_Rejestry.Rejestr_Usun(P.Key) Else JK_Rejestry.Rejestr_Zapisz(P.Key, P.Value, False)
        Next
    End Sub

End Class
