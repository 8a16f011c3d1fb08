' Merges Podmiot data into a Podmiot, taken either from GUS or from another Podmiot record. It
' also copies a Podmiot's NIP, name and address onto a late-bound VAT document, and adds
' attributes to late-bound documents and HA objects. Both update functions share one rule set,
' chosen by JK_KNT_Aktualizuj_z_GUS_Enum: Dopisanie_Brakujacych_Danych keeps each non-blank
' existing value and fills only blanks, and any other value overwrites NIP, name and address from
' the source. Problems these functions detect or catch are reported rather than raised: through
' Module_Form_Status.Form_Status_Dodaj_Opis with a "#P" prefix, as a False result, or as a message
' string starting with "#Błąd".
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Serialization.Formatters
Partial Public Module JK_Module_Optima
    ''' <summary>
    ''' Looks the Podmiot up in GUS and merges the result into the returned Podmiot according to
    ''' Dzialanie. Form_Wolajacy is only passed on to the lookup. When there is neither a Polish NIP
    ''' nor a REGON, or the lookup reports an error, rPodmiot is returned without any change made
    ''' here.
    ''' </summary>
    Public Function JK_Aktualizuj_Podmiot_z_GUS(ByVal _Podmiot As JK_Struktury.Podmiot, ByVal Dzialanie As JK_KNT_Aktualizuj_z_GUS_Enum, Optional Form_Wolajacy As Form = Nothing) As JK_Struktury.Podmiot

        Dim rPodmiot As JK_Struktury.Podmiot = _Podmiot

        'dodane 20240430: zabezpieczenie, aby nie było szukania w gus gdy nie jest to płatnik
        If (_Podmiot.Nip.Trim <> "" And (_Podmiot.Nip_Kraj.Trim.ToUpper = "PL" Or _Podmiot.Nip_Kraj.Trim = "")) Or (If(_Podmiot.Regon, "").Trim <> "") Then

            Dim wPodmiot As JK_Struktury.Podmiot

            ' A NIP counts as Polish when Nip_Kraj is "PL" in any letter case or is blank. Such a
            ' NIP wins over REGON, so a Podmiot with both is searched by NIP only, while a foreign
            ' NIP with a REGON falls through to the REGON search.
            If _Podmiot.Nip.Trim <> "" And (_Podmiot.Nip_Kraj.Trim.ToUpper = "PL" Or _Podmiot.Nip_Kraj.Trim = "") Then

                wPodmiot = JK_Gus.JK_GUS_PobierzDaneJedenPodstawowe(_Podmiot.Nip, JK_Gus.ParWyszukiwaniaJeden.Nip, Form_Wolajacy)

            Else

                wPodmiot = JK_Gus.JK_GUS_PobierzDaneJedenPodstawowe(_Podmiot.Regon, JK_Gus.ParWyszukiwaniaJeden.Regon, Form_Wolajacy)

            End If


            ' The lookup signals failure through the name itself: a Nazwa containing "Błąd!" is
            ' treated as error text, not as a company name, and nothing is merged.
            If InStr(wPodmiot.Nazwa, "Błąd!") = 0 Then

                ' Fill-in mode: each field keeps its trimmed existing value unless that is blank
                ' or Nothing, in which case the trimmed GUS value is used; NIP is not changed in
                ' this branch.
                If Dzialanie = JK_KNT_Aktualizuj_z_GUS_Enum.Dopisanie_Brakujacych_Danych Then

                    ' Names are compared trimmed and upper-cased, so "abc sp. z o.o. " against
                    ' "ABC SP. Z O.O." leaves the name parts alone; any other difference replaces
                    ' them through Nazwa_rozbij_na_123, even though the other fields only fill
                    ' blanks.
                    If _Podmiot.Nazwa.Trim.ToUpper <> wPodmiot.Nazwa.Trim.ToUpper Then
                        rPodmiot.Nazwa_rozbij_na_123(wPodmiot.Nazwa)
                    End If

                    ' Example: an existing Regon of "  " with a GUS Regon of "123" gives "123",
                    ' while an existing " 456 " gives "456" whatever GUS returned. IIf evaluates
                    ' both branches, which is harmless here because each side coalesces Nothing to
                    ' an empty string first.
                    rPodmiot.Regon = IIf(If(_Podmiot.Regon, "").Trim <> "", If(_Podmiot.Regon, "").Trim, If(wPodmiot.Regon, "").Trim)
                    rPodmiot.Adres.Ulica = IIf(If(_Podmiot.Adres.Ulica, "").Trim <> "", If(_Podmiot.Adres.Ulica, "").Trim, If(wPodmiot.Adres.Ulica, "").Trim)
                    rPodmiot.Adres.NrDomu = IIf(If(_Podmiot.Adres.NrDomu, "").Trim <> "", If(_Podmiot.Adres.NrDomu, "").Trim, If(wPodmiot.Adres.NrDomu, "").Trim)
                    rPodmiot.Adres.NrLokalu = IIf(If(_Podmiot.Adres.NrLokalu, "").Trim <> "", If(_Podmiot.Adres.NrLokalu, "").Trim, If(wPodmiot.Adres.NrLokalu, "").Trim)

                    rPodmiot.Adres.KodPocztowy = IIf(If(_Podmiot.Adres.KodPocztowy, "").Trim <> "", If(_Podmiot.Adres.KodPocztowy, "").Trim, If(wPodmiot.Adres.KodPocztowy, "").Trim)
                    rPodmiot.Adres.Miasto = IIf(If(_Podmiot.Adres.Miasto, "").Trim <> "", If(_Podmiot.Adres.Miasto, "").Trim, If(wPodmiot.Adres.Miasto, "").Trim)
                    rPodmiot.Adres.Kraj = IIf(If(_Podmiot.Adres.Kraj, "").Trim <> "", If(_Podmiot.Adres.Kraj, "").Trim, If(wPodmiot.Adres.Kraj, "").Trim)
                    rPodmiot.Adres.Telefon = IIf(If(_Podmiot.Adres.Telefon, "").Trim <> "", If(_Podmiot.Adres.Telefon, "").Trim, If(wPodmiot.Adres.Telefon, "").Trim)
                    rPodmiot.Adres.Email = IIf(If(_Podmiot.Adres.Email, "").Trim <> "", If(_Podmiot.Adres.Email, "").Trim, If(wPodmiot.Adres.Email, "").Trim)

                Else
                    ' Overwrite mode: NIP, name parts and address fields are taken from GUS even
                    ' when GUS returns them blank, so an existing street is cleared if GUS has
                    ' none. Regon is not assigned in this branch and keeps the input value.
                    rPodmiot.NIP_rozbij_na_NIP_i_kraj(If(wPodmiot.Nip, "").Trim)
                    rPodmiot.Nazwa_rozbij_na_123(wPodmiot.Nazwa)

                    rPodmiot.Adres.Ulica = If(wPodmiot.Adres.Ulica, "").Trim
                    rPodmiot.Adres.NrDomu = If(wPodmiot.Adres.NrDomu, "").Trim
                    rPodmiot.Adres.NrLokalu = If(wPodmiot.Adres.NrLokalu, "").Trim

                    rPodmiot.Adres.KodPocztowy = If(wPodmiot.Adres.KodPocztowy, "").Trim
                    rPodmiot.Adres.Miasto = If(wPodmiot.Adres.Miasto, "").Trim
                    rPodmiot.Adres.Kraj = If(wPodmiot.Adres.Kraj, "").Trim
                    rPodmiot.Adres.Telefon = If(wPodmiot.Adres.Telefon, "").Trim
                    rPodmiot.Adres.Email = If(wPodmiot.Adres.Email, "").Trim

                End If

            Else

                ' In this case wPodmiot.Nazwa carries the error text, which is sent to the status
                ' list behind the "#P" prefix.
                Module_Form_Status.Form_Status_Dodaj_Opis("#P" & wPodmiot.Nazwa, False, "", False, False)

            End If

        End If

        Return rPodmiot

    End Function

    ''' <summary>
    ''' Applies the same merge rules as JK_Aktualizuj_Podmiot_z_GUS, but the source is a Podmiot the
    ''' caller already holds. There is therefore no NIP/REGON guard, no lookup and no error check on
    ''' the source name. _Podmiot_Aktualizujacy has no modifier, which in VB means ByVal.
    ''' </summary>
    Public Function JK_Aktualizuj_Podmiot_z_Podmiotu(ByVal _Podmiot_Do_Aktualizacji As JK_Struktury.Podmiot, _Podmiot_Aktualizujacy As JK_Struktury.Podmiot, ByVal Dzialanie As JK_KNT_Aktualizuj_z_GUS_Enum) As JK_Struktury.Podmiot


        Dim rPodmiot As JK_Struktury.Podmiot = _Podmiot_Do_Aktualizacji

        If Dzialanie = JK_KNT_Aktualizuj_z_GUS_Enum.Dopisanie_Brakujacych_Danych Then

            ' As in the GUS variant, a name that differs after trimming and upper-casing replaces
            ' all name parts, while the fields below only fill blanks.
            If _Podmiot_Do_Aktualizacji.Nazwa.Trim.ToUpper <> _Podmiot_Aktualizujacy.Nazwa.Trim.ToUpper Then
                rPodmiot.Nazwa_rozbij_na_123(_Podmiot_Aktualizujacy.Nazwa)
            End If

            rPodmiot.Regon = IIf(If(_Podmiot_Do_Aktualizacji.Regon, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Regon, "").Trim, If(_Podmiot_Aktualizujacy.Regon, "").Trim)
            rPodmiot.Adres.Ulica = IIf(If(_Podmiot_Do_Aktualizacji.Adres.Ulica, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.Ulica, "").Trim, If(_Podmiot_Aktualizujacy.Adres.Ulica, "").Trim)
            rPodmiot.Adres.NrDomu = IIf(If(_Podmiot_Do_Aktualizacji.Adres.NrDomu, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.NrDomu, "").Trim, If(_Podmiot_Aktualizujacy.Adres.NrDomu, "").Trim)
            rPodmiot.Adres.NrLokalu = IIf(If(_Podmiot_Do_Aktualizacji.Adres.NrLokalu, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.NrLokalu, "").Trim, If(_Podmiot_Aktualizujacy.Adres.NrLokalu, "").Trim)

            rPodmiot.Adres.KodPocztowy = IIf(If(_Podmiot_Do_Aktualizacji.Adres.KodPocztowy, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.KodPocztowy, "").Trim, If(_Podmiot_Aktualizujacy.Adres.KodPocztowy, "").Trim)
            rPodmiot.Adres.Miasto = IIf(If(_Podmiot_Do_Aktualizacji.Adres.Miasto, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.Miasto, "").Trim, If(_Podmiot_Aktualizujacy.Adres.Miasto, "").Trim)
            rPodmiot.Adres.Kraj = IIf(If(_Podmiot_Do_Aktualizacji.Adres.Kraj, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.Kraj, "").Trim, If(_Podmiot_Aktualizujacy.Adres.Kraj, "").Trim)
            rPodmiot.Adres.Telefon = IIf(If(_Podmiot_Do_Aktualizacji.Adres.Telefon, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.Telefon, "").Trim, If(_Podmiot_Aktualizujacy.Adres.Telefon, "").Trim)
            rPodmiot.Adres.Email = IIf(If(_Podmiot_Do_Aktualizacji.Adres.Email, "").Trim <> "", If(_Podmiot_Do_Aktualizacji.Adres.Email, "").Trim, If(_Podmiot_Aktualizujacy.Adres.Email, "").Trim)
        Else
            ' Overwrite mode copies NIP, name and address from the source even when they are
            ' blank. Regon and AdresDodatkowy are not assigned and keep the values of
            ' _Podmiot_Do_Aktualizacji.
            rPodmiot.NIP_rozbij_na_NIP_i_kraj(If(_Podmiot_Aktualizujacy.Nip, "").Trim)
            rPodmiot.Nazwa_rozbij_na_123(_Podmiot_Aktualizujacy.Nazwa)

            rPodmiot.Adres.Ulica = If(_Podmiot_Aktualizujacy.Adres.Ulica, "").Trim
            rPodmiot.Adres.NrDomu = If(_Podmiot_Aktualizujacy.Adres.NrDomu, "").Trim
            rPodmiot.Adres.NrLokalu = If(_Podmiot_Aktualizujacy.Adres.NrLokalu, "").Trim
            rPodmiot.Adres.KodPocztowy = If(_Podmiot_Aktualizujacy.Adres.KodPocztowy, "").Trim
            rPodmiot.Adres.Miasto = If(_Podmiot_Aktualizujacy.Adres.Miasto, "").Trim
            rPodmiot.Adres.Kraj = If(_Podmiot_Aktualizujacy.Adres.Kraj, "").Trim
            rPodmiot.Adres.Telefon = If(_Podmiot_Aktualizujacy.Adres.Telefon, "").Trim
            rPodmiot.Adres.Email = If(_Podmiot_Aktualizujacy.Adres.Email, "").Trim

        End If

        Return rPodmiot

    End Function

    ''' <summary>
    ''' Writes the Podmiot onto a late-bound VAT document: NIP and its country first, then names and
    ''' address into either the buyer fields (Nazwa1..3, PodAdres) or the Platnik fields, as
    ''' selected by _Czy_Platnik. Returns True when every assignment succeeds and False after
    ''' logging the exception.
    ''' </summary>
    Public Function JK_OPT_Podstaw_dane_Podmiotu_dla_VAT(ByRef rDokument_VAT As Object, ByVal _Podmiot As JK_Struktury.Podmiot, ByVal _Czy_Platnik As Boolean) As Boolean

        JK_Stop("JK_OPT_Podstaw_dane_Podmiotu_dla_VAT")

        Try

            'Czy_Platnik = False to kupujący

            rDokument_VAT.KntNumerNIP.NIPKraj = _Podmiot.Nip_Kraj
            ' The NIP and its country are written untrimmed and before the branch, so both roles
            ' fill the same KntNumerNIP fields.
            rDokument_VAT.KntNumerNIP.Nip = _Podmiot.Nip

            If _Czy_Platnik = False Then
                rDokument_VAT.Nazwa1 = If(_Podmiot.Nazwa1, "").Trim
                rDokument_VAT.Nazwa2 = If(_Podmiot.Nazwa2, "").Trim
                rDokument_VAT.Nazwa3 = If(_Podmiot.Nazwa3, "").Trim
                rDokument_VAT.PodAdres.Ulica = If(_Podmiot.Adres.Ulica, "").Trim
                rDokument_VAT.PodAdres.NrDomu = If(_Podmiot.Adres.NrDomu, "").Trim
                rDokument_VAT.PodAdres.NrLokalu = If(_Podmiot.Adres.NrLokalu, "").Trim
                ' The postal code is written to KodPocztowyZKreska in both branches, trimmed but
                ' otherwise as stored in the Podmiot.
                rDokument_VAT.PodAdres.KodPocztowyZKreska = If(_Podmiot.Adres.KodPocztowy, "").Trim
                rDokument_VAT.PodAdres.Miasto = If(_Podmiot.Adres.Miasto, "").Trim
                rDokument_VAT.PodAdres.Kraj = If(_Podmiot.Adres.Kraj, "").Trim
                rDokument_VAT.PodAdres.Dodatkowe = If(_Podmiot.Adres.AdresDodatkowy, "").Trim
            Else
                rDokument_VAT.PlatnikNazwa1 = If(_Podmiot.Nazwa1, "").Trim
                rDokument_VAT.PlatnikNazwa2 = If(_Podmiot.Nazwa2, "").Trim
                rDokument_VAT.PlatnikNazwa3 = If(_Podmiot.Nazwa3, "").Trim
                rDokument_VAT.PlatnikAdres.Ulica = If(_Podmiot.Adres.Ulica, "").Trim
                rDokument_VAT.PlatnikAdres.NrDomu = If(_Podmiot.Adres.NrDomu, "").Trim
                rDokument_VAT.PlatnikAdres.NrLokalu = If(_Podmiot.Adres.NrLokalu, "").Trim
                rDokument_VAT.PlatnikAdres.KodPocztowyZKreska = If(_Podmiot.Adres.KodPocztowy, "").Trim
                rDokument_VAT.PlatnikAdres.Miasto = If(_Podmiot.Adres.Miasto, "").Trim
                rDokument_VAT.PlatnikAdres.Kraj = If(_Podmiot.Adres.Kraj, "").Trim
                rDokument_VAT.PlatnikAdres.Dodatkowe = If(_Podmiot.Adres.AdresDodatkowy, "").Trim
            End If
            Return True

        Catch ex As Exception

            ' Fields assigned before the failure stay set on the document; a missing name part or
            ' address field is filled in as empty and does not fail.
            Module_Form_Status.Form_Status_Dodaj_Opis("#PBłąd (JK_OPT_Podstaw_dane_Podmiotu_dla_VAT) " & ex.Message, False, "", False, False)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Appends a new attribute, identified by its code, to Dokument.Atrybuty. It returns a status
    ''' line instead of raising: "Dodano atrybut: KOD = value" on success, or a text starting with
    ''' "#Błąd" on failure.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Atrybut_Dokumentu(ByRef Dokument As Object, ByVal KodAtr As String, WartoscATR As String, Optional Czy_Typ_DataTime As Boolean = False) As String

        Dim nAtrybut As Object

        Try

            'Atrybuty dokumentu
            nAtrybut = Dokument.Atrybuty.AddNew()
            nAtrybut.Kod = KodAtr

            ' Date values are parsed with CDate, which follows the current culture, and then
            ' converted by JK_Data_to_Data_Clarion. A string CDate cannot parse ends in the Catch,
            ' and the attribute already created by AddNew is not removed here.
            If Czy_Typ_DataTime = True Then
                nAtrybut.Wartosc = JK_Data_to_Data_Clarion(CDate(WartoscATR.Trim))
            Else
                nAtrybut.Wartosc = WartoscATR.Trim
            End If
            ' The message repeats WartoscATR as passed in, untrimmed, and for dates it shows the
            ' original text rather than the converted value.
            Return "Dodano atrybut: " & KodAtr & " = " & WartoscATR

        Catch ex As Exception

            Return "#Błąd Dodaj_Atrybut_Dokumentu => " & ex.Message

        End Try

    End Function

    ''' <summary>
    ''' Works like the code-based overload, but the attribute definition is chosen by its integer ID
    ''' through DeAID. Overload resolution picks this version when an Integer is passed.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Atrybut_Dokumentu(ByRef Dokument As Object, ByVal AtrID As Integer, WartoscATR As String, Optional Czy_Typ_DataTime As Boolean = False) As String

        Dim nAtrybut As Object
        Try

            'Atrybuty dokumentu
            nAtrybut = Dokument.Atrybuty.AddNew()
            ' Kod is not set here, so the message reads it back from the attribute object after
            ' the definition's ID was assigned.
            nAtrybut.DeAID = AtrID

            If Czy_Typ_DataTime = True Then
                nAtrybut.Wartosc = JK_Data_to_Data_Clarion(CDate(WartoscATR.Trim))
            Else
                nAtrybut.Wartosc = WartoscATR.Trim
            End If
            Return "Dodano atrybut: " & nAtrybut.Kod & " = " & WartoscATR

        Catch ex As Exception

            Return "#Błąd Dodaj_Atrybut_Dokumentu => " & ex.Message

        End Try

    End Function


    ''' <summary>
    ''' Adds each attribute with a non-blank Wartosc to Obiekt_HA through the single-attribute
    ''' JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA, passing Typ_Obiektu, Czy_Dzielic_Na_Wiele_Atr and
    ''' Czy_Aktualizowac_Jezeli_Jest on unchanged. A failed attribute does not stop the loop; it is
    ''' reported on Forma_Wolajaca only when a form was given.
    ''' </summary>
    Public Function JK_OPT_Dodaj_Atrybuty_Do_Obiektu_HA(ByRef Obiekt_HA As Object, ByVal Typ_Obiektu As JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA_Enum_TypObiektu, ByVal Czy_Dzielic_Na_Wiele_Atr As Boolean, _Atrybuty() As JK_Struktury.Atrybuty_Class.Atrybut, Optional Forma_Wolajaca As Form_Pusta = Nothing, Optional Czy_Aktualizowac_Jezeli_Jest As Boolean = False) As Boolean


        If IsNothing(_Atrybuty) = False Then
            For Each pAtrybut As JK_Struktury.Atrybuty_Class.Atrybut In _Atrybuty
                ' Concatenating with "" turns a Nothing value into an empty string, so attributes
                ' without a value are skipped before any status update or call.
                If (pAtrybut.Wartosc & "").ToString.Trim <> "" Then
                    If IsNothing(Forma_Wolajaca) = False Then Forma_Wolajaca.TSL_Status_Ustaw_Ikone(My.Resources.STOPY_16x16, False, False)
                    ' On a False result the status text names the failed attribute's code, and the
                    ' warning icon replaces the one set just before the attempt.
                    If JK_OPT_Dodaj_Atrybut_Do_Obiektu_HA(Obiekt_HA, Typ_Obiektu, Czy_Dzielic_Na_Wiele_Atr, pAtrybut.Kod, pAtrybut.Wartosc, Czy_Aktualizowac_Jezeli_Jest) = False Then
                        If IsNothing(Forma_Wolajaca) = False Then
                            Forma_Wolajaca.TSL_Status.Text = "Błąd dodawania atrybutu: " & vbNewLine & pAtrybut.Kod
                            Forma_Wolajaca.TSL_Status_Ustaw_Ikone(My.Resources.Uwaga_24x24, True, False)
                        End If
                    End If
                End If
            Next
        End If

    End Function



End Module
