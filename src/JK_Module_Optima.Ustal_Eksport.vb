' Works out a business entity's transaction type from its NIP and country data. It first fills in
' any of the three country fields (Nip_Kraj, Adres.Kraj, Adres.Kraj_ISO) that are empty, using
' Kraje_Class.Oddaj_Kraj_Uniwersalne on the others. Podmiot is ByRef and its fields are assigned,
' so the caller keeps the completed values. A null entity is returned as domestic without any
' lookup.
Partial Public Module JK_Module_Optima

    '-------------------------------------------------------------------------------
    Public Function Ustal_Eksport(ByRef Podmiot As JK_Struktury.Podmiot) As JK_Struktury.RodzajTransakcji_Enum
        ''' <summary>
        ''' Funkcja ustalająca eksport - poprawnie działająca z kontrahentami ze zdefiniowanym kodem ISO a nie kodem EU
        ''' </summary>

        If IsNothing(Podmiot) = True Then Return JK_Struktury.RodzajTransakcji_Enum.Krajowa

        Dim Kraj As JK_NIP.Kraje_Class = New JK_NIP.Kraje_Class

        'Uzupełniam kraj jeżeli jest pusty
        If Podmiot.Nip_Kraj = "" AndAlso (IsNothing(Podmiot.Adres.Kraj) = False AndAlso Podmiot.Adres.Kraj <> "") Then
            ' Nip_Kraj is stored as an ISO code, taken from the address country name first.
            Podmiot.Nip_Kraj = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Adres.Kraj, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO)
        ElseIf Podmiot.Nip_Kraj = "" AndAlso (IsNothing(Podmiot.Adres.Kraj_ISO) = False OrElse Podmiot.Adres.Kraj_ISO = "") Then
            Podmiot.Nip_Kraj = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Adres.Kraj_ISO, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO)
        End If

        If Podmiot.Adres.Kraj = "" AndAlso (IsNothing(Podmiot.Nip_Kraj) = False AndAlso Podmiot.Nip_Kraj <> "") Then
            ' The address country is stored as a full name (Nazwa) and prefers the Nip_Kraj just
            ' filled above, so the order of these blocks matters.
            Podmiot.Adres.Kraj = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Nip_Kraj, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Nazwa)
        ElseIf Podmiot.Adres.Kraj = "" AndAlso (IsNothing(Podmiot.Adres.Kraj_ISO) = False OrElse Podmiot.Adres.Kraj_ISO = "") Then
            Podmiot.Adres.Kraj = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Adres.Kraj_ISO, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Nazwa)
        End If

        If Podmiot.Adres.Kraj_ISO = "" AndAlso (IsNothing(Podmiot.Nip_Kraj) = False OrElse Podmiot.Nip_Kraj = "") Then
            Podmiot.Adres.Kraj_ISO = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Nip_Kraj, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO)
        ElseIf Podmiot.Adres.Kraj_ISO = "" AndAlso (IsNothing(Podmiot.Adres.Kraj) = False OrElse Podmiot.Adres.Kraj = "") Then
            Podmiot.Adres.Kraj_ISO = Kraj.Oddaj_Kraj_Uniwersalne(Podmiot.Adres.Kraj, JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO)
        End If

        ' Only the trimmed, upper-cased Nip_Kraj decides EU membership; the other two fields
        ' matter only through the fill-in steps above.
        Dim czy_kraj_UE = Kraj.Czy_Kraj_UE(JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO, Podmiot.Nip_Kraj.Trim.ToUpper)

        ' Example: Nip "123" with Nip_Kraj "de" becomes "DE"; if that is EU, the result is
        ' intra-community. With a NIP and a non-EU country the result is export. With no NIP and
        ' an EU country other than PL the result is OSS.
        If Podmiot.Nip.Trim <> "" And Podmiot.Nip_Kraj.Trim.ToUpper <> "PL" And czy_kraj_UE = True Then
            Return JK_Struktury.RodzajTransakcji_Enum.Dostawa_NabycieWewnatrzwspolnotowa
        ElseIf Podmiot.Nip.Trim <> "" And czy_kraj_UE = False Then
            Return JK_Struktury.RodzajTransakcji_Enum.Eksport_Import
        ElseIf Podmiot.Nip_Kraj.Trim.ToUpper <> "PL" And Podmiot.Nip.Trim = "" And czy_kraj_UE = True Then
            Return JK_Struktury.RodzajTransakcji_Enum.Procedura_OSS
        Else
            Return JK_Struktury.RodzajTransakcji_Enum.Krajowa
        End If

    End Function


End Module
