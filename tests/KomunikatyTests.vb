Imports FenmeRia

Public Class KomunikatyTests

    <Fact>
    Public Sub Receives_the_vendors_notices_for_this_program()
        ' As Sprawdz_Komunikaty asks when no notice is stored yet (storing them and JK_Form_Komunikaty need
        ' the database).
        Using S As Serwer = Serwer.Uslugi(), Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            Assert.Equal("1^2024-04-02^Nowa wersja programu jest dostępna do pobrania.^2^2024-05-06^Przerwa techniczna serwisu w sobotę 11 maja od 8:00 do 10:00.^",
                         JK_Komunikacja.JK_Komunikacja_Odbierz_JK_Komunikaty(-1, PayNow_Module.Signature_Key, PayNow_Module.Api_Key, 1))
        End Using
    End Sub

End Class
