Imports FenmeRia

Public Class FTPTests

    <Fact>
    Public Sub Uploads_the_files_of_a_folder_to_the_users_FTP()
        Dim Zrodlo As String = IO.Path.Combine(IO.Path.GetTempPath(), "ftp_zrodlo_" & Guid.NewGuid().ToString("N"))
        Dim Serwer_Katalog As String = Zrodlo & "_serwer"
        IO.Directory.CreateDirectory(Zrodlo)
        IO.File.WriteAllText(IO.Path.Combine(Zrodlo, "a.txt"), "pierwszy")
        IO.File.WriteAllText(IO.Path.Combine(Zrodlo, "b.txt"), "drugi")
        Using S As Serwer = Serwer.FTP(Serwer_Katalog, "jan", "tajne"), R As New Rejestr_Testu, Demo = Okna_Wczytane.Zamykaj_Okno_Demo()
            R.Ustaw("Adres FTP", S.Adres)
            R.Ustaw("Użytkownik FTP", "jan")
            R.Ustaw("Hasło FTP", "tajne")
            R.Ustaw("FTP Timeout (ms)", "10000")
            R.Pilnuj("FTP active <Tak/Nie>")
            R.Ustaw("Ścieżka do plików LOG", IO.Path.GetTempPath())
            Dim Wynik As String = JK_FTP.JK_FTP_Wyslij_Wiele_Plikow("*.txt", Zrodlo)
            Assert.StartsWith("Eksport na FTP przebiegł pomyślnie.", Wynik)
            Assert.Equal("pierwszy", IO.File.ReadAllText(IO.Path.Combine(Serwer_Katalog, "a.txt")))
            Assert.Equal("drugi", IO.File.ReadAllText(IO.Path.Combine(Serwer_Katalog, "b.txt")))
        End Using
        IO.Directory.Delete(Zrodlo, True) : IO.Directory.Delete(Serwer_Katalog, True)
    End Sub

End Class
