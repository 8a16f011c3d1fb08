' Fills one shared counterparty record, coded !NIEOKREŚLONY! and loaded once per module, with a
' checked tax number, name, address, phone and email, then returns that same record. Each call
' therefore overwrites what the previous call wrote.
Option Explicit On

Imports FenmeRia.Module_Form_StatusTree
Imports FenmeRia.JK_TreeView
Imports FenmeRia.JK_Funkcje_Graficzne

Partial Public Module JK_Module_Optima

    Public Function JK_OPT_Uzyj_KNT_Nieokreslony_OLD(_JK_OPT_Sesja As Object, _czy_Dodatkowe As Boolean, _Dodatkowe As String, _NIP As String, _Nazwa As String, _KodPocztowy As String, _Miasto As String, _Ulica As String, _Telefon As String, _Email As String, Optional _Kraj As String = "Polska") As Object
        JK_Stop("JK_OPT_Uzyj_KNT_Nieokreslony_OLD")
        ' The record is fetched only while the module field is empty, so later calls reuse and
        ' overwrite the same object.
        If IsNothing(JK_OPT_Nieokreslony) Then JK_OPT_Nieokreslony = _JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='!NIEOKREŚLONY!'")


        Dim Result As New Object
        Result = Type.GetType("CDNHeal.Kontrahent")
        Result = JK_OPT_Nieokreslony

        Dim Check_NIP As Integer = 0

        Dim NIP_Oczyszczony As String = _NIP.Replace(" ", "").Replace("-", "").Trim
        Dim NIP_9 As String
        Dim NIP_11 As String
        Dim NIP_Ok As Integer
        Dim NIP_Ok_Kraj As Integer
        Dim NIP_Automatycznie_Kraj As Integer

        If Not NIP_Oczyszczony.Trim = "" Then

            ' Mid is 1-based, so for a 12-character input such as "PL1234567890" the start is 3
            ' and NIP_9 is "1234567890", while NIP_11 starts at 1 and keeps all 12 characters.
            NIP_9 = Mid(NIP_Oczyszczony, CInt(JK_MAX(NIP_Oczyszczony.Length - 9, 1)))
            NIP_11 = Mid(NIP_Oczyszczony, CInt(JK_MAX(NIP_Oczyszczony.Length - 11, 1)))

            NIP_Ok = Result.NumerNIP.SprawdzNIP("", NIP_9)
            NIP_Ok_Kraj = Result.NumerNIP.SprawdzNIP("", NIP_11)

            ' The first two characters are tried as a country code; multiplying by 0 discards the
            ' result whenever JK_NIP_oddaj_Kraj finds no country in NIP_11.
            NIP_Automatycznie_Kraj = Result.NumerNIP.SprawdzNIP(Mid(NIP_11, 1, 2), Mid(NIP_11, 3)) * IIf(Not JK_NIP.JK_NIP_oddaj_Kraj(NIP_11) = "", 1, 0)


            ' The checks are tried in a fixed order: the short form first (code 1), then the long
            ' form without a country (3), then the country-prefixed form (2).
            If NIP_Ok = 1 Then
                Check_NIP = 1
            Else
                If NIP_Ok_Kraj = 1 Then
                    Check_NIP = 3
                Else
                    If NIP_Automatycznie_Kraj = 1 Then
                        Check_NIP = 2
                    Else
                        ' When all three checks fail, the error goes to both status views and the
                        ' number is blanked.
                        Form_Status_Dodaj_Opis("#PBłędny NIP: " & NIP_Oczyszczony & " !" & "|" & "Akronimem kontrahenta będzie: !NIEOKREŚLONY!", False, "", False, False)
                        Form_StatusTree_Opis_AddNew(_TN_Status.Blad, "Błędny NIP: " & NIP_Oczyszczony & " !" & "|" & "Akronimem kontrahenta będzie: !NIEOKREŚLONY!", _TN_Poziom.Current_Node, -1, _TN_Image.Uwaga, False, _Tlo.Czerwony, _TN_Poziom.Top_of_current)
                        NIP_Oczyszczony = ""
                    End If
                End If
            End If

            If Check_NIP > 0 Then

                ' The country is cleared first so that one left over from an earlier call does not
                ' remain; only code 2 sets it again.
                Result.NumerNIP.NIPKraj = ""
                If Check_NIP = 1 Then
                    Result.NipE = NIP_9

                ElseIf Check_NIP = 3 Then
                    Result.NipE = NIP_11
                ElseIf Check_NIP = 2 Then
                    Result.NipE = Mid(NIP_11, 3)
                    Result.NumerNIP.NipE = Mid(NIP_11, 3)
                    Result.NumerNIP.NIPKraj = Mid(NIP_11, 1, 2)
                End If

            Else
                Result.NipE = ""
            End If
        Else
            Result.NipE = ""
        End If

        ' The name is cut into three 50-character parts. Text beyond 150 characters is dropped,
        ' and short names leave the later parts empty.
        Result.Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
        Result.Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
        Result.Nazwa3 = Mid(_Nazwa.Trim, 101, 50)

        ' The additional field keeps its value from the previous call on the shared record when not set here.
        If _czy_Dodatkowe Then
            Result.Adres.Dodatkowe = _Dodatkowe.Trim
            ' When additional text is given, the street, postal code and city are cleared, and
            ' only the country is kept.
            Result.Adres.Ulica = ""
            Result.Adres.KodPocztowyZKreska = ""
            Result.Adres.Miasto = ""
            Result.Adres.Kraj = _Kraj.Trim
        Else
            Result.Adres.Ulica = _Ulica.Trim
            Result.Adres.KodPocztowyZKreska = _KodPocztowy.Trim
            Result.Adres.Miasto = _Miasto.Trim
            Result.Adres.Kraj = _Kraj.Trim
        End If


        ' Phone and email are stored as given, without the trimming applied to the address fields.
        Result.Telefon = _Telefon
        Result.Email = _Email

        Return Result

    End Function

End Module
