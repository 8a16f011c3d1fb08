Imports FenmeRia

''' <summary>
''' NIP and EU VAT numbers (JK_NIP, Podmiot.NIP_rozbij_na_NIP_i_kraj) and the split of a Polish
''' one-line address (DekoderAdresuPolskiego).
''' </summary>
Public Class NIPTests

    <Theory>
    <InlineData("5260250274", True)>
    <InlineData("526-025-02-74", True)>
    <InlineData("PL 123-456-32-18", True)>
    <InlineData("5260250275", False)>
    <InlineData("1234567890", False)>
    <InlineData("526025027", False)>
    <InlineData("DE123456789", False)>
    Public Sub NIP_check_digit(nip As String, poprawny As Boolean)
        ' 1234567890 sums to a remainder of 10, which no check digit can match.
        Assert.Equal(poprawny, JK_NIP.JK_Sprawdz_NIP(nip))
    End Sub

    <Fact>
    Public Sub EU_VAT_number_gives_its_country_and_the_country_its_ISO_code()
        Assert.Equal("PL1234563218", JK_NIP.JK_NIP_usun_znaki("PL 123-456.32/18"))
        Assert.Equal("DE", JK_NIP.JK_NIP_oddaj_Kraj("de 123 456 789"))
        Assert.Equal("EL", JK_NIP.JK_NIP_oddaj_Kraj("EL094259216"))
        Assert.Equal("", JK_NIP.JK_NIP_oddaj_Kraj("1234563218"))
        Assert.Equal("", JK_NIP.JK_NIP_oddaj_Kraj("NO123456789"))

        Assert.Equal("DE", JK_NIP.JK_Oddaj_Kraj_UE_ISO("Niemcy"))
        Assert.Equal("GR", JK_NIP.JK_Oddaj_Kraj_UE_ISO("EL"))
        Assert.Equal("", JK_NIP.JK_Oddaj_Kraj_UE_ISO("Norwegia"))

        Dim kraje As New JK_NIP.Kraje_Class
        Assert.Equal("Grecja", kraje.Oddaj_Kraj_Uniwersalne("el", JK_NIP.Kraje_Class.Kraj_parametr_Enum.Nazwa))
        Assert.True(kraje.Czy_Kraj_UE(JK_NIP.Kraje_Class.Kraj_parametr_Enum.Kod_ISO, "EL"))
        Assert.False(kraje.Czy_Kraj_UE(JK_NIP.Kraje_Class.Kraj_parametr_Enum.Nazwa, "Szwajcaria"))

        Dim podmiot As New JK_Struktury.Podmiot(True)
        podmiot.NIP_rozbij_na_NIP_i_kraj("DE 123-456-789")
        Assert.Equal("DE", podmiot.Nip_Kraj)
        Assert.Equal("123456789", podmiot.Nip)
        podmiot.NIP_rozbij_na_NIP_i_kraj("526-025-02-74")
        Assert.Equal("", podmiot.Nip_Kraj)
        Assert.Equal("5260250274", podmiot.Nip)
    End Sub

    <Fact>
    Public Sub Polish_address_is_split_into_street_number_postcode_and_town()
        Dim a = JK_Module_Optima.DekoderAdresuPolskiego.Dekoduj("3 Maja 5/2 00-001 Kraków")
        Assert.Equal("3 Maja", a.Ulica)
        Assert.Equal("5/2", a.Numer)
        Assert.Equal("00-001", a.KodPocztowy)
        Assert.Equal("Kraków", a.Miasto)

        Dim b = JK_Module_Optima.DekoderAdresuPolskiego.Dekoduj("ul. Długa 12a 30-001 Kraków Nowa Huta")
        Assert.Equal("ul. Długa", b.Ulica)
        Assert.Equal("12a", b.Numer)
        Assert.Equal("Kraków Nowa Huta", b.Miasto)

        ' A comma after the number is not the shape it reads.
        Assert.Null(JK_Module_Optima.DekoderAdresuPolskiego.Dekoduj("Długa 12, 30-001 Kraków"))
    End Sub

End Class
