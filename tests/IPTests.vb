Imports FenmeRia

Public Class IPTests

    <Fact>
    Public Sub Looks_up_the_public_IP_address()
        Using S As Serwer = Serwer.Uslugi(), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            R.Pilnuj("Ostatni IP")
            JK_FTP.Pobranie_Publicznego_Adresu_IP()
            Dim Koniec As Date = Now.AddSeconds(10)
            Do While JK_FTP.Pobrany_Publiczny_Adres_IP <> "127.0.0.1" AndAlso Now < Koniec
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal("127.0.0.1", JK_FTP.Pobrany_Publiczny_Adres_IP)
            Assert.Equal("127.0.0.1", JK_Rejestry.Rejestr_Odczytaj("Ostatni IP"))
        End Using
    End Sub

End Class
