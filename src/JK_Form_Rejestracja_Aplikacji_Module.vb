Public Module JK_Form_Rejestracja_Aplikacji_Module

    ''' <summary>
    ''' True: Ustal_Connection does not ask for the registration (JK_Form_Rejestracja_Aplikacji).
    ''' False by default, and nothing in the program sets it.
    ''' </summary>
    Public JK_Form_Rejestracja_Aplikacji_Pomin As Boolean = False

End Module
