''' <summary>
''' Keeps the chosen interface language in a module field and saves it under the "Jezyk_Interfejsu"
''' registry key whenever it is set; text lookup returns its input unchanged whatever language is
''' chosen.
''' </summary>
Public Module Module_JK_Jezyk_Interfejsu
    ''' <summary>
    ''' Starts as PL on every load, and nothing shown reads the saved registry value back into it.
    ''' </summary>
    Private JK_Jezyk_Interfejsu As JK_Jezyk_Interfejsu_Enum = JK_Jezyk_Interfejsu_Enum.PL
    Private JK_Jezyk_Stream As New ArrayList

    Public Function JK_Jezyk_Interfejsu_Oddaj(_Tekst As String) As String
        Return _Tekst
    End Function

    Public Sub JK_Jezyk_Interfejsu_Ustaw(_JK_Jezyk_Interfejsu As JK_Jezyk_Interfejsu_Enum)
        JK_Jezyk_Interfejsu = _JK_Jezyk_Interfejsu
        JK_Rejestry.Rejestr_Zapisz("Jezyk_Interfejsu", JK_Jezyk_Interfejsu, False)
    End Sub
    Public Enum JK_Jezyk_Interfejsu_Enum As Integer
        PL = 0
        DE = 1
        US = 2
        RU = 3
    End Enum
End Module
